' Draws one of five fixed outlines onto a paint event's Graphics, chosen by outilselect. Each
' outline is a chain of line segments in model units, where each segment starts at the previous
' segment's end and its offset is multiplied by a quarter of zoomoutil. Each endpoint is mapped to
' the screen as (o.Left + x*z, o.Top - y*z), so model y grows upward from the PictureBox's
' top-left location. Red segments start at the anchor point p, and blue ones trace the rest of the
' outline.
Option Strict Off
Option Explicit On
Namespace LANROVEL
Module Module2
	
    ''' <summary>
    ''' p is the anchor in model units, zoomoutil sizes the outline, and zom scales every model
    ''' coordinate to pixels. An outilselect outside 1 to 5 draws nothing. Example: with zoomoutil
    ''' 8, zom 1, o at (10,200) and p at (0,0), the first segment of outline 1 runs from screen
    ''' (10,200) to (24.7,194.14).
    ''' </summary>
    Public Sub tracoutil(ByVal pic As System.Windows.Forms.PaintEventArgs, ByVal p As Point, ByVal outilselect As Short, ByVal zoomoutil As Single, ByVal o As PictureBox, ByVal zom As Single)
        Dim redPen As Pen
		Dim bluePen As Pen
        Dim xtemp, ytemp As Single
		Dim xtp, ytp As Single
		' zoomoutil is passed ByVal, so this quartering does not change the caller's value. A
		' value of 8 gives 2, so the offset 7.35 below becomes 14.7 model units.
		zoomoutil = zoomoutil / 4
        Dim z As Single = zom
        redPen = New Pen(Color.Red, 2)
		bluePen = New Pen(Color.Blue, 2)

		
		If outilselect = 1 Then 
			' xtemp/ytemp hold the running end of the chain, and xtp/ytp hold the start of the
			' segment about to be drawn.
			xtemp = p.X : ytemp = p.Y
			xtemp = xtemp + 7.35 * zoomoutil
			ytemp = ytemp + 2.93 * zoomoutil
			' The first segment of every outline starts at p itself rather than at a stored point.
			pic.Graphics.DrawLine(redPen,  (o.left + p.X * z ),(o.top  -p.Y * z ) , (o.left + xtemp * z ) , (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 0.54 * zoomoutil
			ytemp = ytemp + 2.4 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ) , (o.left + xtemp * z ) , (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 3.33 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ) , (o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 5.86 * zoomoutil
			ytemp = ytemp + 10 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ) , (o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp + 32.83 * zoomoutil
			pic.Graphics.DrawLine ( bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 12.54 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine ( bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 32.83 * zoomoutil
			pic.Graphics.DrawLine ( bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.39 * zoomoutil
			ytemp = ytemp - 7.04 * zoomoutil
			pic.Graphics.DrawLine ( bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.42 * zoomoutil
			ytemp = ytemp - 0.57 * zoomoutil
			pic.Graphics.DrawLine ( redPen,(o.left + xtp * z ), (o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.73 * zoomoutil
			ytemp = ytemp - 7.72 * zoomoutil
			pic.Graphics.DrawLine ( redPen,(o.left + xtp * z ), (o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			
			' The eight segments above sum to zero in both axes (for example
			' 7.35+0.54+3.33+5.86-12.54-1.39-1.42-1.73 = 0), so the chain is back at p. These two
			' lines move without drawing, so the following red stroke starts at
			' p+(3.15,8.29)*zoomoutil.
			xtemp = xtemp + 3.15 * zoomoutil
			ytemp = ytemp + 8.29 * zoomoutil
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 5.93 * zoomoutil
			ytemp = ytemp + 2.36 * zoomoutil
			pic.Graphics.DrawLine ( redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.19 * zoomoutil
			ytemp = ytemp - 5.33 * zoomoutil
			pic.Graphics.DrawLine ( redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
		ElseIf outilselect = 3 Then 
			' Unlike outline 1, this chain's offsets sum to about (-0.01,-0.02)*zoomoutil. Its
			' last drawn segment therefore ends slightly short of p rather than exactly on it.
			xtemp = p.X : ytemp = p.Y
			xtemp = xtemp + 7.04 * zoomoutil
			ytemp = ytemp - 0.15 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + p.X * z ),(o.top  -p.Y * z ),(o.left + xtemp * z ),(o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 0.53 * zoomoutil
			ytemp = ytemp - 2.2 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 3.35 * zoomoutil
			ytemp = ytemp + 1.19 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 71.21 * zoomoutil
			ytemp = ytemp 
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 9.68 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 70.88 * zoomoutil
			ytemp = ytemp 
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 4.8 * zoomoutil
			ytemp = ytemp + 1 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 3.33 * zoomoutil
			ytemp = ytemp + 2.97 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.47 * zoomoutil
			ytemp = ytemp 
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.66 * zoomoutil
			ytemp = ytemp + 6.85 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			' This is a move without drawing, to the start of a second red stroke at
			' (+1.49,-0.03)*zoomoutil from p.
			xtemp = xtemp + 3.15 * zoomoutil
			ytemp = ytemp - 6.88 * zoomoutil
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 5.57 * zoomoutil
			ytemp = ytemp - 0.12 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 1.13 * zoomoutil
			ytemp = ytemp + 4.65 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
		ElseIf outilselect = 2 Then 
			' These first four red segments trace a 2 by 10.92 rectangle above p and return
			' exactly to p.
			xtemp = p.X : ytemp = p.Y
			xtemp = xtemp + 2 * zoomoutil
			ytemp = ytemp 
			pic.Graphics.DrawLine (redPen,(o.left + p.X * z ),(o.top  -p.Y * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp + 10.92 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 2 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 10.92 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			' This jumps without drawing to the rectangle's top-left corner. The blue chain then
			' ends at p+(7.27-5.27, 10.92+37.39-32.83-4.56) = p+(2,10.92), which is the
			' rectangle's top-right corner, so the outline meets it.
			xtemp = xtemp 
			ytemp = ytemp + 10.92 * zoomoutil
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp + 37.39 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 7.27 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 32.83 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 5.27 * zoomoutil
			ytemp = ytemp - 4.56 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
		ElseIf outilselect = 4 Then 
			' These red segments trace a 2.38 by 5.23 rectangle below p, ending back at p.
			xtemp = p.X : ytemp = p.Y
			xtemp = xtemp + 2.38 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (redPen,(o.left + p.X * z ),(o.top  -p.Y * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 5.23 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 2.38 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp + 5.23 * zoomoutil
			pic.Graphics.DrawLine (redPen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			' This moves without drawing to the rectangle's bottom-left corner. The blue chain's
			' offsets sum to (2.38,-5.23) from p, so it ends at the bottom-right corner and joins
			' the rectangle.
			xtemp = xtemp 
			ytemp = ytemp - 5.23 * zoomoutil
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp - 5.86 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 5.92 * zoomoutil
			ytemp = ytemp - 5.95 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 73.08 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp 
			ytemp = ytemp + 9.64 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 73.91 * zoomoutil
			ytemp = ytemp
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp - 2.71 * zoomoutil
			ytemp = ytemp + 2.17 * zoomoutil
			pic.Graphics.DrawLine (bluePen,(o.left + xtp * z ),(o.top  -ytp * z ),(o.left + xtemp * z ), (o.top  -ytemp * z ))
		ElseIf outilselect = 5 Then 
			' This is the degrees-to-radians factor (about pi/180) as a Single, used because
			' Math.Sin and Math.Cos take radians.
			Dim conversion As Single = 0.0174532905769348
			Dim [long] As Single
			[long] = zoomoutil * 2
			' Dividing by sin 60° makes each arm's vertical rise exactly 2*zoomoutil. Example:
			' zoomoutil 4 becomes 1 after quartering, so long = 2/0.866 = 2.309 and the arm ends
			' at p+(1.155,2).
			[long] = [long] / System.Math.Sin(60 * conversion)
			' Math returns Double, and Option Strict Off lets it narrow silently into the Single
			' coordinates.
			xtemp = p.X + [long] * System.Math.Cos(60 * conversion)
			ytemp = p.Y + [long] * System.Math.Sin(60 * conversion)
			pic.Graphics.DrawLine(redPen, (o.left + p.X * z), (o.top - p.Y * z), (o.left + xtemp * z), (o.top - ytemp * z))
			xtp = xtemp : ytp = ytemp
			' This 500-unit run is not scaled by zoomoutil, only by zom, so its on-screen length
			' depends on z alone.
			xtemp = xtemp + 500
			pic.Graphics.DrawLine(bluePen, (o.left + xtp * z), (o.top - ytp * z), (o.left + xtemp * z), (o.top - ytemp * z))
			' The mirrored arm at -60° ends at p+(1.155,-2*zoomoutil). Together with the first arm
			' it forms a V opening in +x, with each arm extended by its own blue line.
			xtemp = p.X + [long] * System.Math.Cos(-60 * conversion)
			ytemp = p.Y + [long] * System.Math.Sin(-60 * conversion)
			pic.Graphics.DrawLine(redPen, (o.left + p.X * z), (o.top - p.Y * z), (o.left + xtemp * z), (o.top - ytemp * z))
			xtp = xtemp : ytp = ytemp
			xtemp = xtemp + 500
			pic.Graphics.DrawLine(bluePen, (o.left + xtp * z), (o.top - ytp * z), (o.left + xtemp * z), (o.top - ytemp * z))

		End If
		' The pens are disposed after the If block, so this runs for every outilselect value,
		' including ones that drew nothing.
		redPen.Dispose()
		bluePen.Dispose()
	End Sub
End Module
End Namespace
