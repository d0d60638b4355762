' Draws geometric primitives (line, circle, arc, text, point) on three GDI+ targets: a supplied
' Graphics, a PictureBox, or a print page. Each routine creates a pen, font and brush, adjusts
' them from style or colour codes, then branches on typedessin. Model coordinates become device
' coordinates by adding ol to x and subtracting y from ot, so model y grows upward while screen y
' grows downward. Circles and arcs use x2 as radius; arcs take y2 as start angle and x3 as sweep
' in degrees. All three objects are disposed before returning.
Namespace SIMUL_CNC
Module Module_graphique


    ''' <summary>
    ''' Takes a Color directly instead of a code. The text case always draws the fixed word
    ''' "Erreur", whatever coordinates are passed.
    ''' </summary>
    Public Sub dessineOne(ByVal PB As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal Couleur As Color, ByVal ol As Single, ByVal ot As Single) ' fonction de dessin

        Dim pen1 As New Pen(Couleur, 2) 'religne

        Dim arial_fnt As New Font("Arial", 10.0, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Create solid brush.
        Dim Brush1 As New SolidBrush(Couleur)
        ' ToArgb compares only the colour value, whereas Color equality also compares the name, so
        ' an unnamed colour with the same ARGB still matches.
        If Couleur.ToArgb = Color.BlueViolet.ToArgb Then
            pen1.Width = 0.5
        End If

        Select Case typedessin

            Case 1 'line
                ' Example: ol=100, ot=200, x1=10, y1=30 maps to pixel (110, 170).
                PB.DrawLine(pen1, ol + x1, ot - y1, ol + x2, ot - y2)

            Case 2 ' circle
                ' L'origine de l'ellipse est le point de sa boite englobante
                PB.DrawEllipse(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2))

            Case 3 'ARC
                ' When both start angle and sweep are zero, the routine leaves the Select and
                ' draws nothing.
                If y2 = 0 And x3 = 0 Then
                    Exit Select
                End If
                ' DrawArc measures angles clockwise from the positive x axis on screen. Because y
                ' is flipped, a positive sweep appears clockwise in the drawing.
                PB.DrawArc(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2), y2, x3)

            Case 4 'Texte
                PB.DrawString("Erreur", arial_fnt, Brush1, ol + x1, ot - y1)


            Case 5 ' point
                ' Unlike the other cases, the point uses raw x1 and y1 without ol or ot, so
                ' callers must pass device coordinates.
                PB.DrawLine(pen1, x1, y1, x1, y1)


            Case Else


        End Select
        ' These objects are created on every call, so disposing them here keeps repeated redraws
        ' from leaking GDI handles.
        pen1.Dispose()
        arial_fnt.Dispose()
        Brush1.Dispose()

    End Sub
    ''' <summary>
    ''' Runs styletrait first and couleur second. A couleur case overwrites the colour and width set
    ''' by the style but keeps any dash pattern, so styletrait 4 with couleur 5 gives a red dashed
    ''' pen of width 2. Style codes 7, 8 and 9 leave the initial white pen of width 2. The brush
    ''' stays black unless couleur is 4, 15, 6, 22, 23, 7, 8 or 10.
    ''' </summary>
    Public Sub dessine(ByVal PB As Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "", Optional ByVal styletrait As Short = 0)

        ' Create pen.
        Dim pen1 As New Pen(Color.White, 2) 'religne
        ' Create font and brush.
        Dim arial_fnt As New Font("Arial", 10.0, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Create solid brush.
        Dim Brush1 As New SolidBrush(Color.Black)

        ' si style de ligne
        Select Case styletrait

            Case 0
                pen1.Width = 2
                pen1.Color = Color.Black
            Case 1
                pen1.Color = Color.DarkGray
            Case 2
                pen1.Color = Color.Black
                pen1.DashPattern = tiretspe3
                ' Custom dash lengths are scaled by pen width, so the same array produces longer
                ' dashes with a thicker pen.
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            Case 3
                pen1.Color = Color.Gray
                pen1.DashPattern = tiretspe3
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            Case 4
                pen1.Width = 1
                pen1.DashPattern = tiretspe
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                pen1.Color = Color.Blue

            Case 5
                pen1.DashPattern = tiretspe2
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                pen1.Color = Color.Blue
            Case 22
                pen1.Width = 1
                pen1.Color = Color.Purple
            Case 23
                pen1.Width = 1
                pen1.Color = Color.Gray
            Case 6
                pen1.Width = 3
                pen1.Color = Color.Yellow
            Case 10
                pen1.Width = 2
                pen1.Color = Color.Red
            Case 7
            Case 8
            Case 9


        End Select

        ' couleur is a Single, so a fractional value such as 2.5 matches no case and keeps the
        ' style's pen.
        Select Case couleur

            Case 2
                pen1.Color = Color.Chartreuse
                pen1.Width = 2
            Case 3

                pen1.Color = Color.Blue
            Case 4
                pen1.Color = Color.SlateBlue
                pen1.Width = 1
                Brush1.Color = Color.SlateBlue
            Case 5
                pen1.Color = Color.Red
                pen1.Width = 2
            Case 15
                pen1.Color = Color.Red
                pen1.Width = 1
                Brush1.Color = Color.Red
            Case 6
                pen1.Color = Color.SlateBlue
                pen1.Width = 2
                Brush1.Color = Color.SlateBlue
            Case 22
                pen1.Color = Color.Purple
                pen1.Width = 1
                Brush1.Color = Color.Purple
            Case 23
                pen1.Color = Color.Gray
                pen1.Width = 1
                Brush1.Color = Color.Gray
            Case 7
                pen1.Color = Color.Coral
                pen1.Width = 1
                Brush1.Color = Color.Coral
            Case 8
                pen1.Color = Color.Green
                pen1.Width = 1
                Brush1.Color = Color.Green
            Case 9
                pen1.Color = Color.Tomato
                pen1.Width = 2

            Case 10
                pen1.Color = Color.Red
                pen1.Width = 2
                Brush1.Color = Color.Red
            Case 99
                pen1.Width = 1
                pen1.Color = Color.Gray

        End Select


        Select Case typedessin

            Case 1 'line
                PB.DrawLine(pen1, ol + x1, ot - y1, ol + x2, ot - y2)

            Case 2 ' circle
                ' L'origine de l'ellipse est le point de sa boite englobante
                PB.DrawEllipse(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2))

            Case 3 'ARC

                PB.DrawArc(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2), y2, x3)

            Case 4 'Texte
                ' The string's top-left corner sits at the transformed point. With the default
                ' empty s, nothing visible is drawn.
                PB.DrawString(s, arial_fnt, Brush1, ol + x1, ot - y1)
            Case 5 ' point
                PB.DrawLine(pen1, x1, y1, x1, y1)


            Case Else


        End Select
        pen1.Dispose()
        arial_fnt.Dispose()
        Brush1.Dispose()

    End Sub

    ''' <summary>
    ''' Uses the same geometry and colour-code approach as dessine but with its own table, and it
    ''' has no line style. The pen starts white at width 1 and the brush white, so codes outside
    ''' 1–11 draw white.
    ''' </summary>
    Public Sub dessinepb(ByVal PB As PictureBox, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "") ' fonction de dessin
        ' Create pen.
        Dim pen1 As New Pen(Color.White, 1) 'religne
        ' Create font and brush.
        Dim arial_fnt As New Font("Arial", 10.0, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Create solid brush.
        Dim Brush1 As New SolidBrush(Color.White)

        ' gestion des couleurs

        Select Case couleur


            Case 1
                pen1.Color = Color.White

            Case 2
                pen1.Color = Color.Chartreuse
                pen1.Width = 2
            Case 3

                pen1.Color = Color.Blue
            Case 4
                pen1.Color = Color.SlateBlue
                pen1.Width = 1
                Brush1.Color = Color.SlateBlue
            Case 5
                pen1.Color = Color.Coral
                pen1.Width = 4
            Case 6
                pen1.Color = Color.SlateBlue
                pen1.Width = 2
            Case 7
                pen1.Color = Color.Coral
                pen1.Width = 1
                Brush1.Color = Color.Coral
            Case 8
                pen1.Color = Color.Green
                pen1.Width = 1
                Brush1.Color = Color.Green
            Case 9
                pen1.Color = Color.Tomato
                pen1.Width = 2

            Case 10
                pen1.Color = Color.Pink
                pen1.Width = 1
            Case 11
                pen1.Color = Color.DarkTurquoise
                pen1.Width = 2

        End Select

        ' Graphics from CreateGraphics draws straight onto the control and is not kept, so the
        ' next repaint of the PictureBox erases these shapes.
        Dim g As Graphics = PB.CreateGraphics
        Select Case typedessin

            Case 1 'line
                g.DrawLine(pen1, ol + x1, ot - y1, ol + x2, ot - y2)

            Case 2 ' circle
                ' L'origine de l'ellipse est le point de sa boite englobante
                g.DrawEllipse(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2))

            Case 3 'ARC

                g.DrawArc(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2), y2, x3)

            Case 4 'Texte
                g.DrawString(s, arial_fnt, Brush1, ol + x1, ot - y1)


            Case 5 ' point
                g.DrawLine(pen1, x1, y1, x1, y1)


            Case Else


        End Select
        ' The Graphics created above belongs to this routine, so it is disposed here along with
        ' the pen, font and brush.
        g.Dispose()
        pen1.Dispose()
        arial_fnt.Dispose()
        Brush1.Dispose()

    End Sub
    ''' <summary>
    ''' Printing variant. Every style case and the initial pen and brush are black, so output is
    ''' always black; only width and dash change. The default styletrait 6 gives width 0.1.
    ''' </summary>
    Public Sub dessineimp(ByVal pb As Printing.PrintPageEventArgs, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByVal typedessin As Single, ByVal couleur As Single, ByVal ol As Single, ByVal ot As Single, Optional ByVal s As String = "", Optional ByVal styletrait As Short = 6)

        ' Create pen.
        Dim pen1 As New Pen(Color.Black, 0.1) 'religne
        ' Create font and brush.
        Dim arial_fnt As New Font("Arial", 10.0, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Create solid brush.
        Dim Brush1 As New SolidBrush(Color.Black)


        ' si style de ligne

        Select Case styletrait
            ' Widths are in the page units of the print Graphics, which are fractions of the
            ' default printer unit rather than screen pixels.
            Case 0
                pen1.Width = 0.6
                pen1.Color = Color.Black
            Case 1
                pen1.Width = 0.4
                pen1.Color = Color.Black
            Case 2
                pen1.Width = 0.2
                pen1.Color = Color.Black
            Case 3
                pen1.Width = 0.1
                pen1.Color = Color.Black
            Case 4
                pen1.Width = 0.5
                pen1.Color = Color.Black
                pen1.DashPattern = tiretspe
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            Case 5
                pen1.Width = 0.3
                pen1.Color = Color.Black
                pen1.DashPattern = tiretspe2
                pen1.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
            Case 6
                pen1.Width = 0.1
                pen1.Color = Color.Black

        End Select

        Select Case typedessin

            Case 1 'line
                pb.Graphics.DrawLine(pen1, ol + x1, ot - y1, ol + x2, ot - y2)

            Case 2 ' circle
                ' L'origine de l'ellipse est le point de sa boite englobante
                pb.Graphics.DrawEllipse(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2))

            Case 3 'ARC

                pb.Graphics.DrawArc(pen1, ol + x1 - x2, ot - y1 - x2, (x2 * 2), (x2 * 2), y2, x3)

            Case 4 'Texte
                pb.Graphics.DrawString(s, arial_fnt, Brush1, ol + x1, ot - y1)


            Case 5 ' point
                ' As in the other routines, the point ignores ol and ot.
                pb.Graphics.DrawLine(pen1, x1, y1, x1, y1)


            Case Else


        End Select
        ' The page Graphics is owned by the printing event and is not disposed here; only objects
        ' created in this routine are released.
        pen1.Dispose()
        arial_fnt.Dispose()
        Brush1.Dispose()

    End Sub

End Module
End Namespace
