' Prints the stored dimension annotations onto a print page, and holds a few menu and button
' handlers for the drawing form. dessinecotationimp walks the fichiercotation table one column at
' a time. For each annotation type it builds extension lines and a dimension line or arc, shifting
' every drawing coordinate by the offsets in fichierimprime(5) and (6) and multiplying by
' renvoieechelle before handing it to dessineimp. Arrowheads are added through
' dessineligneflêcheimp, dessinerayonflêcheimp and dessineangleflêcheimp, which take unconverted
' drawing coordinates and all end in dessine_flêcheimp, which applies the same offset and scale
' itself. The remaining handlers only set outil, call zoomEtendu or call end_outil.
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32
Imports System.Math
Imports System.Drawing.Drawing2D


Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each column nbrcot of fichiercotation is one annotation: row 1 holds its type (1 to 5) and
    ''' rows 3 to 8 hold its points and parameters. The loop stops at the first column whose type is
    ''' 0, so the table must end with such a column. A column with any other nonzero type draws
    ''' nothing and is skipped.
    ''' </summary>
    Private Sub dessinecotationimp(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' With millimetre page units, every value this method and the arrow helpers pass to
        ' dessineimp is read as millimetres on paper.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        Dim decalagex As Single, decalagey As Single, nbrcot As Short
        Dim coo(12) As Single
        ' The same two offsets are read again in dessine_flêcheimp, so the arrowheads line up with
        ' the lines drawn here.
        decalagex = fichierimprime(5)
        decalagey = fichierimprime(6)
        nbrcot = 0
        Do While fichiercotation(1, nbrcot) <> 0
            Select Case fichiercotation(1, nbrcot)
                Case 1
                    Dim angle As Single
                    ' Despite the variable's name, row 8 is the Y level of a horizontal dimension
                    ' line, and both extension lines run vertically from the measured points to
                    ' that level.
                    angle = fichiercotation(8, nbrcot)
                    ' X becomes (x - decalagex) * scale. Y is stored as (-y + decalagey) * scale
                    ' and negated again in the call, so it reaches dessineimp as (y - decalagey) *
                    ' scale. For y = 10, decalagey = 4 and a scale of 2, coo(4) is -12 and 12 is
                    ' passed.
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(6) = ((angle * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (fichiercotation(5, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(6, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (fichiercotation(5, nbrcot) - decalagex) * renvoieechelle()
                    coo(6) = ((angle * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((angle * -1) + decalagey) * renvoieechelle()
                    coo(5) = (fichiercotation(5, nbrcot) - decalagex) * renvoieechelle()
                    coo(6) = ((angle * -1) + decalagey) * renvoieechelle()
                    ' Dimension line along the row-8 level, spanning from the X of the first point
                    ' to the X of the second.
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    ' Arrow endpoints are given in drawing coordinates, not converted ones,
                    ' because the arrow helpers do their own offset and scaling.
                    Call dessineligneflêcheimp(fichiercotation(3, nbrcot), angle, fichiercotation(5, nbrcot), angle, e, 4)
                Case 2
                    Dim angle As Single
                    ' Mirror of case 1: row 7 is the X of a vertical dimension line, and the
                    ' extension lines run horizontally from each point to it.
                    angle = fichiercotation(7, nbrcot)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (angle - decalagex) * renvoieechelle()
                    coo(6) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (fichiercotation(5, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(6, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (angle - decalagex) * renvoieechelle()
                    coo(6) = ((fichiercotation(6, nbrcot) * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (angle - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (angle - decalagex) * renvoieechelle()
                    coo(6) = ((fichiercotation(6, nbrcot) * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    Call dessineligneflêcheimp(angle, fichiercotation(4, nbrcot), angle, fichiercotation(6, nbrcot), e, 4)
                Case 3
                    Dim p1Parral As ModuleStructure.CadLine
                    Dim angle As Single
                    angle = distancerayon(fichiercotation(3, nbrcot), fichiercotation(4, nbrcot), fichiercotation(5, nbrcot), fichiercotation(6, nbrcot), 0)
                    angle = angle * degrées
                    If (angle > 90 And angle < 271) Then angle = angle - 180
                    ' parral_ligne fills p1Parral from both measured points and rows 7 and 8. Each
                    ' extension line then joins a measured point to the matching end of that line,
                    ' and the dimension line and arrows follow p1Parral itself.
                    Call parral_ligne(fichiercotation(3, nbrcot), fichiercotation(4, nbrcot), fichiercotation(5, nbrcot), fichiercotation(6, nbrcot), fichiercotation(7, nbrcot), fichiercotation(8, nbrcot), p1Parral)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (p1Parral.p1.X - decalagex) * renvoieechelle()
                    coo(6) = ((p1Parral.p1.Y * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (fichiercotation(5, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(6, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (p1Parral.p2.X - decalagex) * renvoieechelle()
                    coo(6) = ((p1Parral.p2.Y * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (p1Parral.p1.X - decalagex) * renvoieechelle()
                    coo(4) = ((p1Parral.p1.Y * -1) + decalagey) * renvoieechelle()
                    coo(5) = (p1Parral.p2.X - decalagex) * renvoieechelle()
                    coo(6) = ((p1Parral.p2.Y * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    Call dessineligneflêcheimp(p1Parral.p1.X, p1Parral.p1.Y, p1Parral.p2.X, p1Parral.p2.Y, e, 4)
                Case 4
                    Dim angle As Single, angle2 As Single
                    ' Rows 7 and 8 are the X and Y where a leader line starting at the centre
                    ' (rows 3, 4) ends.
                    angle = fichiercotation(7, nbrcot)
                    angle2 = fichiercotation(8, nbrcot)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (angle - decalagex) * renvoieechelle()
                    coo(6) = ((angle2 * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    ' The short tail is 3 drawing units long before scaling. It goes right when
                    ' the leader end lies right of tableaudessin(3, n) and left otherwise, where n
                    ' is row 6 rounded by CInt, so row 6 must be a valid tableaudessin column.
                    If angle > tableaudessin(3, CInt(fichiercotation(6, nbrcot))) Then
                        coo(3) = (angle - decalagex) * renvoieechelle()
                        coo(4) = ((angle2 * -1) + decalagey) * renvoieechelle()
                        coo(5) = (angle + 3 - decalagex) * renvoieechelle()
                        coo(6) = ((angle2 * -1) + decalagey) * renvoieechelle()
                        Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    Else
                        coo(3) = (angle - decalagex) * renvoieechelle()
                        coo(4) = ((angle2 * -1) + decalagey) * renvoieechelle()
                        coo(5) = (angle - 3 - decalagex) * renvoieechelle()
                        coo(6) = ((angle2 * -1) + decalagey) * renvoieechelle()
                        Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    End If
                    ' Row 5 is passed as the radius, so the arrowhead sits on the circle of that
                    ' radius around the centre, on the line toward the leader end.
                    Call dessinerayonflêcheimp(fichiercotation(3, nbrcot), fichiercotation(4, nbrcot), fichiercotation(5, nbrcot), fichiercotation(7, nbrcot), fichiercotation(8, nbrcot), e, 4)
                Case 5
                    ' Angular dimension around the centre in rows 3 and 4 with radius row 7. Rows
                    ' 5 and 6 are start and end angles in radians, as fed to Cos and Sin, and p1
                    ' and p2 are the arc's two ends.
                    Dim p1 As ModuleStructure.CadPoint, p2 As ModuleStructure.CadPoint
                    p1.X = (Cos(fichiercotation(5, nbrcot)) * fichiercotation(7, nbrcot)) + fichiercotation(3, nbrcot)
                    p1.Y = (Sin(fichiercotation(5, nbrcot)) * fichiercotation(7, nbrcot)) + fichiercotation(4, nbrcot)
                    p2.X = (Cos(fichiercotation(6, nbrcot)) * fichiercotation(7, nbrcot)) + fichiercotation(3, nbrcot)
                    p2.Y = (Sin(fichiercotation(6, nbrcot)) * fichiercotation(7, nbrcot)) + fichiercotation(4, nbrcot)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (p1.X - decalagex) * renvoieechelle()
                    coo(6) = ((p1.Y * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = ((fichiercotation(4, nbrcot) * -1) + decalagey) * renvoieechelle()
                    coo(5) = (p2.X - decalagex) * renvoieechelle()
                    coo(6) = ((p2.Y * -1) + decalagey) * renvoieechelle()
                    Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                    Dim angle As Single
                    angle = fichiercotation(6, nbrcot)
                    angle = angle * degrées * -1
                    Dim angledeb As Single
                    ' If degrées turns radians into degrees, a start of 0 and an end of pi/2 give
                    ' angle = -90 and angledeb = 90. After wrapping negatives, the arc call
                    ' receives 270 and 90.
                    angledeb = (fichiercotation(5, nbrcot) * degrées + angle) * -1
                    If angledeb < 0 Then angledeb = 360 + angledeb
                    If angle < 0 Then angle = 360 + angle
                    coo(3) = (fichiercotation(3, nbrcot) - decalagex) * renvoieechelle()
                    coo(4) = (fichiercotation(4, nbrcot) * -1 + decalagey) * renvoieechelle()
                    ' The radius is scaled but not offset, since it is a length and not a
                    ' position.
                    Call dessineimp(e, coo(3), coo(4) * -1, fichiercotation(7, nbrcot) * renvoieechelle(), angle, angledeb, 0, 3, 4, 0, 0, "", 6)
                    ' Arrowheads at the two arc ends, oriented from the raw start and end angles.
                    Call dessineangleflêcheimp(p1.X, p1.Y, p2.X, p2.Y, fichiercotation(5, nbrcot), fichiercotation(6, nbrcot), e, 4)
            End Select
            ' Advances to the next column even for unknown types, so the walk always reaches the
            ' terminating zero.
            nbrcot = nbrcot + 1
        Loop
    End Sub
    ''' <summary>
    ''' Draws an arrowhead as two strokes of length longueurcotvar leaving the tip (X1, y1), one on
    ''' each side of the direction angle. The ByRef arguments are only read here.
    ''' </summary>
    Public Sub dessine_flêcheimp(ByRef X1 As Single, ByRef y1 As Single, ByRef angle As Single, ByVal cou As Short, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim x2 As Single, y2 As Single, decalagex As Single, decalagey As Single, anglecot As Single
        Dim angletrait As Single
        decalagex = fichierimprime(5)
        decalagey = fichierimprime(6)
        Dim coo(12) As Single
        ' Half of the full opening anglecotvar, converted with radians, so the two strokes
        ' together span anglecotvar.
        anglecot = anglecotvar * radians / 2
        angletrait = angle - anglecot
        x2 = X1 + longueurcotvar * Cos(angletrait)
        y2 = y1 + longueurcotvar * Sin(angletrait)
        coo(3) = (x2 - decalagex) * renvoieechelle()
        coo(4) = ((y2 * -1) + decalagey) * renvoieechelle()
        coo(5) = (X1 - decalagex) * renvoieechelle()
        coo(6) = ((y1 * -1) + decalagey) * renvoieechelle()
        Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
        angletrait = angle + anglecot
        x2 = X1 + longueurcotvar * Cos(angletrait)
        y2 = y1 + longueurcotvar * Sin(angletrait)
        coo(3) = (x2 - decalagex) * renvoieechelle()
        coo(4) = ((y2 * -1) + decalagey) * renvoieechelle()
        coo(5) = (X1 - decalagex) * renvoieechelle()
        coo(6) = ((y1 * -1) + decalagey) * renvoieechelle()
        Call dessineimp(e, coo(3), coo(4) * -1, coo(5), coo(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
    End Sub
    ''' <summary>
    ''' Places an arrowhead at each end of the segment, oriented by the angle distancerayon gives
    ''' between the segment's midpoint and that end.
    ''' </summary>
    Public Sub dessineligneflêcheimp(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs, Optional ByVal cou As Short = 4)
        Dim anglecative As Single, xmouse As Single, ymouse As Single
        xmouse = (X1 + x2) / 2
        ymouse = (y1 + y2) / 2
        anglecative = distancerayon(xmouse, ymouse, X1, y1, 0)
        Call dessine_flêcheimp(X1, y1, anglecative, cou, e)
        anglecative = distancerayon(xmouse, ymouse, x2, y2, 0)
        Call dessine_flêcheimp(x2, y2, anglecative, cou, e)
    End Sub
    ''' <summary>
    ''' Offsets each arc angle by a quarter turn in opposite senses, so both heads lie along the
    ''' arc's tangent at its ends.
    ''' </summary>
    Public Sub dessineangleflêcheimp(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef A1 As Single, ByRef A2 As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs, Optional ByVal cou As Short = 4)
        Call dessine_flêcheimp(X1, y1, A1 + (90 * radians), cou, e)
        Call dessine_flêcheimp(x2, y2, A2 - (90 * radians), cou, e)
    End Sub
    ''' <summary>
    ''' Finds the point at distance r from the centre (Xr, yr) along the angle distancerayon gives
    ''' for the leader point and the centre. It then orients the arrowhead by the angle between that
    ''' point and the centre.
    ''' </summary>
    Public Sub dessinerayonflêcheimp(ByRef Xr As Single, ByRef yr As Single, ByRef r As Single, ByRef X1 As Single, ByRef y1 As Single, ByVal e As System.Drawing.Printing.PrintPageEventArgs, Optional ByVal cou As Short = 4)
        Dim Xt As Single, yt As Single, angle As Single
        angle = distancerayon(X1, y1, Xr, yr, 0)
        Xt = Xr + (r * Cos(angle))
        yt = yr + (r * Sin(angle))
        angle = distancerayon(Xt, yt, Xr, yr, 0)
        dessine_flêcheimp(Xt, yt, angle, cou, e)
    End Sub
    ''' <summary>
    ''' Sets the current tool mode to 50.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 50
    End Sub
    ''' <summary>
    ''' Sets the current tool mode to 51.
    ''' </summary>
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 51
    End Sub
    ''' <summary>
    ''' Fits the view to the whole drawing.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        zoomEtendu()
    End Sub
    ''' <summary>
    ''' Ends whatever tool is active; the button handlers below do the same.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        end_outil()
    End Sub
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub
    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub
End Class
End Namespace
