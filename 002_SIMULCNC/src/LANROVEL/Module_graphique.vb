Imports Microsoft.VisualBasic
Imports System
Imports System.Math
Namespace LANROVEL
''' <summary>
''' Draws one primitive (a line, circle, arc, text or single point) with a pen picked from integer
''' codes. It can draw on three surfaces: a Paint event's Graphics, a PictureBox, or a printed page.
''' All three routines map coordinates the same way: x is shifted by ol and y is flipped around ot,
''' so callers pass positions with y growing upward. Each call creates and disposes its own pen,
''' font and brush, so nothing carries over between calls.
''' </summary>
Module Module_graphique

    ''' <summary>
    ''' Output goes to the Paint event's Graphics, so it survives only if the caller redraws it on
    ''' every paint. styletrait is applied first and couleur second, so a colour code overrides the
    ''' style's colour and often its width; for example styletrait 4 with couleur 5 draws red at
    ''' width 2 but keeps the tiretspe dash.
    ''' </summary>
    Sub dessine(ByVal PB As PaintEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
    ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "", Optional ByVal styletrait As Short = 0)

        Dim monta As New Pen(Color.White, 2)
        Dim MyFont As New System.Drawing.Font("Arial", 10, _
            FontStyle.Regular, GraphicsUnit.Pixel)
        Dim noir As New SolidBrush(Color.Black)
        ' Style codes other than 0 to 5 and 22 keep the default white 2-pixel pen, and styles 1,
        ' 2, 3 and 5 leave the width at 2.
        Select Case styletrait
            Case 0
                monta.Width = 2
                monta.Color = Color.Black
            Case 1
                monta.Color = Color.DarkGray
            Case 2
                monta.Color = Color.Black
                monta.DashPattern = tiretspe3
                monta.DashStyle = Drawing2D.DashStyle.Custom
            Case 3
                monta.Color = Color.Gray
                monta.DashPattern = tiretspe3
                monta.DashStyle = Drawing2D.DashStyle.Custom
            Case 4
                monta.Width = 1
                monta.DashPattern = tiretspe
                monta.DashStyle = Drawing2D.DashStyle.Custom
                monta.Color = Color.Blue
            Case 5
                monta.DashPattern = tiretspe2
                monta.DashStyle = Drawing2D.DashStyle.Custom
                monta.Color = Color.Blue
            Case 22
                monta.Width = 1
                monta.Color = Color.Purple
        End Select
        ' Unmatched colour codes keep the style's pen; only codes 4, 6, 7, 8, 10, 15 and 22
        ' recolour the text brush, so text is otherwise black.
        Select Case couleur
            Case 2
                monta.Color = Color.Chartreuse
                monta.Width = 2
            Case 3
                monta.Color = Color.Blue
            Case 4
                monta.Color = Color.SlateBlue
                monta.Width = 1
                noir.Color = Color.SlateBlue
            Case 5
                monta.Color = Color.Red
                monta.Width = 2
            Case 15
                monta.Color = Color.Red
                monta.Width = 1
                noir.Color = Color.Red
            Case 6
                monta.Color = Color.SlateBlue
                monta.Width = 2
                noir.Color = Color.SlateBlue
            Case 22
                monta.Color = Color.Purple
                monta.Width = 1
                noir.Color = Color.Purple
            Case 7
                monta.Color = Color.Coral
                monta.Width = 1
                noir.Color = Color.Coral
            Case 8
                monta.Color = Color.Cyan
                monta.Width = 1
                noir.Color = Color.Cyan
            Case 9
                monta.Color = Color.Tomato
                monta.Width = 2
            Case 10
                monta.Color = Color.Red
                monta.Width = 2
                noir.Color = Color.Red
           
        End Select
        ' Worked mapping: with ol = 100, ot = 200 and a point at (10, 30), the screen point is
        ' (110, 170). Code 1 draws a line to (x2, y2); codes 2 and 3 use (x1, y1) as the centre
        ' and x2 as the radius; code 4 places the text's top-left corner at the point.
        Select Case typedessin
            Case 1

                PB.Graphics.DrawLine(monta, ol + x1, ot - y1, ol + x2, ot - y2)
            Case 2
                ' The bounding box is the centre minus the radius on each axis; centre (0, 0),
                ' radius 5, ol = 100 and ot = 200 give a 10 by 10 box at (95, 195).
                PB.Graphics.DrawEllipse(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2)
            Case 3

                ' y2 is the start angle and x3 the sweep, both in degrees; GDI+ measures them
                ' clockwise in screen space, so the y flip does not mirror them.
                PB.Graphics.DrawArc(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2, y2, x3)
            Case 4
                PB.Graphics.DrawString(s, MyFont, noir, ol + x1, ot - y1)
            Case 5
                ' Code 5 uses x1 and y1 as raw pixels, without ol or ot, and draws a zero-length
                ' line there.
                PB.Graphics.DrawLine(monta, x1, y1, x1, y1)

        End Select
        monta.Dispose()
        MyFont.Dispose()
        noir.Dispose()

    End Sub
    ''' <summary>
    ''' Draws straight onto the PictureBox through CreateGraphics, so the mark is not kept and
    ''' disappears the next time the control repaints. There is no line-style parameter: the pen
    ''' starts white at width 1 and the text brush is white. Some codes differ from dessine, for
    ''' example couleur 5 gives coral at width 4 instead of red.
    ''' </summary>
    Sub dessinepb(ByVal PB As PictureBox, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
   ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "")


        Dim monta As New Pen(Color.White, 1)
        Dim MyFont As New System.Drawing.Font("Arial", 10, _
            FontStyle.Regular, GraphicsUnit.Pixel)
        Dim noir As New SolidBrush(Color.White)
        Select Case couleur
            Case 1
                monta.Color = Color.White
            Case 2
                monta.Color = Color.Chartreuse
                monta.Width = 2
            Case 3
                monta.Color = Color.Blue
            Case 4
                monta.Color = Color.SlateBlue
                monta.Width = 1
                noir.Color = Color.SlateBlue
            Case 5
                monta.Color = Color.Coral
                monta.Width = 4
            Case 6
                monta.Color = Color.SlateBlue
                monta.Width = 2
            Case 7
                monta.Color = Color.Coral
                monta.Width = 1
                noir.Color = Color.Coral
            Case 8
                monta.Color = Color.Cyan
                monta.Width = 1
                noir.Color = Color.Cyan
            Case 9
                monta.Color = Color.Tomato
                monta.Width = 2
            Case 10
                monta.Color = Color.Pink
                monta.Width = 1
        End Select
        ' A new Graphics is taken for each call and disposed after the single draw.
        Dim g As Graphics = PB.CreateGraphics()
        Select Case typedessin
            Case 1

                g.DrawLine(monta, ol + x1, ot - y1, ol + x2, ot - y2)
            Case 2
                g.DrawEllipse(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2)
            Case 3

                g.DrawArc(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2, y2, x3)
            Case 4
                g.DrawString(s, MyFont, noir, ol + x1, ot - y1)
            Case 5
                g.DrawLine(monta, x1, y1, x1, y1)

        End Select
        g.Dispose()
        monta.Dispose()
        MyFont.Dispose()
        noir.Dispose()

    End Sub

    ''' <summary>
    ''' Prints on the page's Graphics, so widths are fractional values in the page's current unit.
    ''' All strokes and text come out black whatever code is chosen; the default styletrait 6 gives
    ''' the thinnest 0.1 line.
    ''' </summary>
    Sub dessineimp(ByVal pb As System.Drawing.Printing.PrintPageEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
         ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "", Optional ByVal styletrait As Short = 6)


        Dim monta As New Pen(Color.Black, 0.1)
        Dim MyFont As New System.Drawing.Font("Arial", 10, _
            FontStyle.Regular, GraphicsUnit.Pixel)
        Dim noir As New SolidBrush(Color.Black)


        ' Solid widths step down from 0.6 through 0.4 and 0.2 to 0.1; styles 4 and 5 add the
        ' tiretspe and tiretspe2 dashes at widths 0.5 and 0.3.
        Select Case styletrait

            Case 0
                monta.Width = 0.6
                monta.Color = Color.Black
            Case 1
                monta.Width = 0.4
                monta.Color = Color.Black
            Case 2
                monta.Width = 0.2
                monta.Color = Color.Black
            Case 3
                monta.Width = 0.1
                monta.Color = Color.Black
            Case 4
                monta.Width = 0.5
                monta.Color = Color.Black
                monta.DashPattern = tiretspe
                monta.DashStyle = Drawing2D.DashStyle.Custom
            Case 5
                monta.Width = 0.3
                monta.Color = Color.Black
                monta.DashPattern = tiretspe2
                monta.DashStyle = Drawing2D.DashStyle.Custom
            Case 6
                monta.Width = 0.1
                monta.Color = Color.Black
        End Select
        Select Case typedessin
            Case 1

                pb.Graphics.DrawLine(monta, ol + x1, ot - y1, ol + x2, ot - y2)
            Case 2
                pb.Graphics.DrawEllipse(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2)
            Case 3

                pb.Graphics.DrawArc(monta, ol + x1 - x2, ot - y1 - x2, x2 * 2, x2 * 2, y2, x3)
            Case 4
                pb.Graphics.DrawString(s, MyFont, noir, ol + x1, ot - y1)
            Case 5
                pb.Graphics.DrawLine(monta, x1, y1, x1, y1)

        End Select
        monta.Dispose()
        MyFont.Dispose()
        noir.Dispose()

    End Sub

    
End Module
End Namespace
