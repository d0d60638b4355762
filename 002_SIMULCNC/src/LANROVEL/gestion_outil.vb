' Drives a three-click arc tool, using clickoutil as the step counter and the shared XYCORDO table
' as storage. The first click stores the centre, the second the radius and start angle, and the
' third the sweep angle. arccercle_move draws rubber-band previews from the same stored values
' while outil is 3, scaled by zo and offset by ol and ot.
Imports System.Math
Namespace LANROVEL
Module gestion_outil
    Public Sub arccercle_fonction(ByVal px As Single, ByVal py As Single, ByRef acrocer As Byte)
        Dim p As Single
        Dim h, o As Single

        radians = 0.0174532925
        degrées = 57.29578

        Dim angl As Single

        If clickoutil = 2 Then
            h = px - XYCORDO(0, 1)
            O = py - XYCORDO(0, 2)

            ' The cursor angle is measured like the start angle and then made relative to it. For
            ' example, a start of 30 and a cursor angle of 100 gives 360 - 30 + 100 = 430, which
            ' wraps to 70.
            angl = 360 - (agl2L(h, O) * degrées)

            angl = 360 - XYCORDO(1, 2) + angl

            If angl > 360 Then angl = angl - 360

            XYCORDO(2, 1) = angl

            clickoutil = 3
        ElseIf clickoutil = 1 Then
            h = px - XYCORDO(0, 1)
            O = py - XYCORDO(0, 2)
            p = h * h + O * O

            p = Sqrt(p)

            XYCORDO(1, 1) = p
            ' The start angle is kept in degrees, as 360 minus the agl2L angle.
            XYCORDO(1, 2) = 360 - (agl2L(h, O) * degrées)

            clickoutil = 2
        ElseIf clickoutil = 0 Then
            clickoutil = 1
            XYCORDO(0, 1) = px
            XYCORDO(0, 2) = py
        End If
    End Sub
    Public Sub arccercle_move(ByVal ED As PictureBox, ByVal px As Single, ByVal py As Single, ByVal ol As Single, ByVal ot As Single, ByVal zo As Single)
        If outil = 3 And clickoutil = 1 Then
            ' After the first click, the preview is a line from the centre to the cursor.
            dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, px * zo, py * zo, 0, 0, 1, 1, ol, ot, "")
        End If
        If outil = 3 And clickoutil = 2 Then

            Dim molevi As Single
            Dim h, o As Single

            h = px - XYCORDO(0, 1)
            O = py - XYCORDO(0, 2)

            dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, px * zo, py * zo, 0, 0, 1, 1, ol, ot, "")

            molevi = 360 - (agl2L(h, O) * degrées)

            molevi = 360 - XYCORDO(1, 2) + molevi

            If molevi > 360 Then molevi = molevi - 360
            ' The preview arc uses the stored centre, radius and start angle with the live sweep.
            ' Unlike the other values, the start angle is not multiplied by zo.
            dessinepb(ED, XYCORDO(0, 1) * zo, XYCORDO(0, 2) * zo, XYCORDO(1, 1) * zo, XYCORDO(1, 2), molevi, 0, 3, 1, ol, ot, "")
        End If

    End Sub
End Module
End Namespace
