' Arc tool drawn with three clicks: the centre, then a point fixing radius and start angle, then a
' point fixing the sweep. arccercle_fonction steps clickoutil from 0 to 3 and stores each result
' in XYCORDO, and arccercle_move reads that same state to preview the line and arc while the mouse
' moves.
Imports System.Math
Namespace SIMUL_CNC
Module gestion_outil
	Sub arccercle_fonction(ByVal px As Single, ByVal py As Single, ByRef acrocer As Byte)
		'PRIMITIVE ARC PAR L'ANGLE ET LE RAYON
		'declaration des constantes
		radians = 0.017453292
		degrées = 57.29578
		' angle et rayon
		If clickoutil = 2 Then
			Dim x1, y1, angle As Single
			x1 = px - XYCORDO(0, 1)
			y1 = py - XYCORDO(0, 2)
			angle = 360 - (agl2L(x1, y1) * degrées)
			' Sweep is measured from the start angle and wrapped once: start 90 and end 45 give
			' 315, while start 30 and end 100 give 430, wrapped to 70.
			angle = 360 - XYCORDO(1, 2) + angle
			If angle > 360 Then angle -= 360
			XYCORDO(2, 1) = angle
			clickoutil = 3

		ElseIf clickoutil = 1 Then
			'determine l'angle et le rayons du cercles
			Dim t1, x1, y1, angle, raycercl As Single
			x1 = px - XYCORDO(0, 1)
			y1 = py - XYCORDO(0, 2)
			t1 = x1 * x1 + y1 * y1
			raycercl = Sqrt(t1)
			XYCORDO(1, 1) = raycercl
			angle = 360 - (agl2L(x1, y1) * degrées)
			XYCORDO(1, 2) = angle
			clickoutil = 2

		ElseIf clickoutil = 0 Then
			clickoutil = 1
			XYCORDO(0, 1) = px
			XYCORDO(0, 2) = py
		End If

	End Sub
	Sub arccercle_move(ByVal ED As PictureBox, ByVal px As Single, ByVal py As Single,
					   ByVal ol As Single, ByVal ot As Single, ByVal zo As Single)
		If outil = 3 And clickoutil = 1 Then
			dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, px * zo, py * zo, 0, 0, 1, 1, ol, ot, "")
		End If
		If outil = 3 And clickoutil = 2 Then
			Dim angle, raycercl As Single
			Dim x1 As Single
			Dim y1 As Single
			x1 = px - XYCORDO(0, 1)
			y1 = py - XYCORDO(0, 2)
			dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, px * zo, py * zo, 0, 0, 1, 1, ol, ot, "")
			angle = 360 - (agl2L(x1, y1) * degrées)
			angle = 360 - XYCORDO(1, 2) + angle
			If angle > 360 Then angle -= 360
			' Centre and radius are scaled by zo, but the start angle XYCORDO(1, 2) is not, since
			' it is an angle.
			dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, XYCORDO(1, 1) * zo, XYCORDO(1, 2), angle, 0, 3, 1, ol, ot, "")
		End If
	End Sub
End Module
End Namespace
