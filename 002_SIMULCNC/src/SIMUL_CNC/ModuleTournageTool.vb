' Draws one of several fixed outlines, chosen by a number, as connected red and blue line segments
' anchored at a given point. Each outline is held as hard-coded moves in outline units, multiplied
' by a quarter of the outline scale. Each running point is mapped to the screen by offsetting it
' from a PictureBox's Left and Top and multiplying by the view zoom, with Y flipped so that
' positive Y goes up. tracoutil and the Graphics overload of tracoutilbox draw the same shapes for
' numbers 1 to 5, and only tracoutil also draws 6 to 8. The PictureBox overload of tracoutilbox
' makes a temporary Graphics for the control and hands it on; nothing is kept between calls.
Namespace SIMUL_CNC
Module ModuleTournageTool
    ''' <summary>
    ''' Traces outline number outilselect with its first vertex at p, given in drawing units. Every
    ''' segment is mapped as (o.Left + x*zoom, o.Top - y*zoom). For example, with o.Left = 100,
    ''' o.Top = 200 and zom = 2, a vertex at (10, 5) lands on pixel (120, 190). An outilselect that
    ''' matches no Case draws nothing and raises no error.
    ''' </summary>
    Public Sub tracoutil(pic As System.Drawing.Graphics, p As PointF, outilselect As Short, zoomoutil As Single, o As PictureBox, zom As Single)
        Dim x, y As Single

        ' zoomoutil is passed ByVal, so quartering it changes only the local copy. Every offset
        ' below, and the value handed to drawLineSimple, uses the quartered value. A caller
        ' passing 4 therefore gets offsets in plain drawing units, with 7.35 staying 7.35.
        zoomoutil = zoomoutil / 4

        Dim zoom As Single
        ' Same value as zom; the case 6 calls pass zom itself, so both paths scale identically.
        zoom = zom

        ' In every case red marks the segments drawn from and around p, and blue the rest of the
        ' outline. The Using block disposes both pens once the Select ends, whichever case ran.
        Using Pen As New Pen(Color.Red, 2), PenB As New Pen(Color.Blue, 2)
        Select Case outilselect
            Case 1
                ' Pattern used in cases 1 to 5 and 7 to 8: (x1, y1) keeps the previous vertex, (x,
                ' y) advances by a scaled offset, and one DrawLine joins them. Here x runs 7.35,
                ' 7.89, 11.22, 17.08, 17.08, 4.54, 4.54, 3.15, 1.73, 0 and y runs 2.93, 5.33,
                ' 5.33, 15.33, 48.16, 48.16, 15.33, 8.29, 7.72, 0 (times the quartered scale). The
                ' outline therefore closes exactly on p.
                x = p.X
                y = p.Y
                x = x + 7.35 * zoomoutil
                y = y + 2.93 * zoomoutil
                ' The first segment starts at p itself, because there is no saved previous vertex
                ' yet.
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)
                Dim x1, y1 As Single
                x1 = x
                y1 = y
                x = x + 0.54 * zoomoutil
                y = y + 2.4 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 3.33 * zoomoutil
                ' Only x moves, so this blue segment is horizontal at y = 5.33, from x = 7.89 to x
                ' = 11.22.
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 5.86 * zoomoutil
                y = y + 10 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y + 32.83 * zoomoutil
                ' The x = x line keeps the side vertical: 32.83 up from y = 15.33 to y = 48.16.
                ' The matching step down below brings y back to 15.33.
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 12.54 * zoomoutil
                y = y
                ' Top edge, 12.54 wide, from x = 17.08 back to x = 4.54.
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 32.83 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.39 * zoomoutil
                y = y - 7.04 * zoomoutil
                ' The blue part ends at (3.15, 8.29), which is where the red part resumes.
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.42 * zoomoutil
                y = y - 0.57 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.73 * zoomoutil
                y = y - 7.72 * zoomoutil
                ' This closing red segment cancels the running offsets exactly (1.73 - 1.73 and
                ' 7.72 - 7.72), so it ends on p.
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)



                ' A move with no drawing. From p, +3.15 and +8.29 land back on the vertex (3.15,
                ' 8.29) where blue met red, so the two red segments that follow start on an
                ' existing corner.
                x = x + 3.15 * zoomoutil
                y = y + 8.29 * zoomoutil
                x1 = x
                y1 = y
                x = x + 5.93 * zoomoutil
                y = y + 2.36 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 1.19 * zoomoutil
                y = y - 5.33 * zoomoutil
                ' Ends at (7.89, 5.32), 0.01 below the vertex (7.89, 5.33) reached by the second
                ' segment. This inner red line therefore joins two corners of the red part.
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Same stepping as case 1, but the outline extends to the right of p and below it. The
            ' blue part reaches x = 82.13 and y = -10.84 in outline units before coming back. The
            ' last outer red segment ends at (-0.01, -0.02), within rounding of p.
            Case 3
                Dim x1, y1 As Single
                x = p.X
                y = p.Y
                x = x + 7.04 * zoomoutil
                y = y - 0.15 * zoomoutil
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 0.53 * zoomoutil
                y = y - 2.2 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 3.35 * zoomoutil
                y = y + 1.19 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                ' Long horizontal run from x = 10.92 to x = 82.13. The return run of 70.88 stops
                ' at x = 11.25, 0.33 short of the start, before the two slanted blue steps.
                x = x + 71.21 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 9.68 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 70.88 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 4.8 * zoomoutil
                y = y + 1 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 3.33 * zoomoutil
                y = y + 2.97 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.47 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.66 * zoomoutil
                y = y + 6.85 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' A move with no drawing to (3.14, -6.90), next to the vertex (3.12, -6.87) where
                ' blue met red. From there the two red segments end at (7.58, -2.37), next to the
                ' vertex (7.57, -2.35).
                x = x + 3.15 * zoomoutil
                y = y - 6.88 * zoomoutil

                x1 = x
                y1 = y
                x = x + 5.57 * zoomoutil
                y = y - 0.12 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 1.13 * zoomoutil
                y = y + 4.65 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' A red rectangle 2 wide and 10.92 tall has its lower-left corner on p. The blue part
            ' leaves from the rectangle's upper-left corner and returns to its upper-right corner:
            ' 10.92 + 37.39 - 32.83 - 4.56 = 10.92, and 0 + 7.27 - 5.27 = 2.
            Case 2
                x = p.X
                y = p.Y
                x = x + 2 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1 As Single
                Dim y1 As Single
                x1 = x
                y1 = y
                x = x
                y = y + 10.92 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 2 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x
                y = y - 10.92 * zoomoutil
                ' After this fourth side the running point is back at p.
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' The rectangle ended at p, so y is lifted back to its top-left corner (0, 10.92)
                ' without drawing before the blue part starts.
                x = x
                y = y + 10.92 * zoomoutil
                x1 = x
                y1 = y
                x = x
                y = y + 37.39 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 7.27 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 32.83 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)


                x1 = x
                y1 = y
                x = x - 5.27 * zoomoutil
                y = y - 4.56 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            ' Case Is = 4 matches the same value as Case 4. A red rectangle 2.38 wide and 5.23
            ' deep hangs below p. The blue outline runs x 0, 0, 5.92, 79.00, 79.00, 5.09, 2.38 and
            ' y -5.23, -11.09, -17.04, -17.04, -7.40, -7.40, -5.23, leaving the lower-left corner
            ' and closing on the lower-right one.
            Case Is = 4

                x = p.X
                y = p.Y
                x = x + 2.38 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1 As Single
                Dim y1 As Single
                x1 = x
                y1 = y
                x = x
                y = y - 5.23 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 2.38 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x
                y = y + 5.23 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' The rectangle's last side ended at p, so the point drops back to the lower-left
                ' corner (0, -5.23) without drawing.
                x = x
                y = y - 5.23 * zoomoutil
                x1 = x
                y1 = y
                x = x
                y = y - 5.86 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 5.92 * zoomoutil
                y = y - 5.95 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 73.08 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)


                x1 = x
                y1 = y
                x = x
                y = y + 9.64 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 73.91 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 2.71 * zoomoutil
                y = y + 2.17 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Two red legs leave p at +60 and -60 degrees, and each is carried on by a blue line
            ' running right.
            Case Is = 5

                ' Math.PI / 180 is narrowed to Single. The Double results of Math.Sin and Math.Cos
                ' are narrowed again on assignment.
                Dim DegToRad As Single = Math.PI / 180
                Dim [Long] As Single = zoomoutil * 2
                ' Dividing by sin 60° makes each leg rise or fall exactly 2 scaled units: Long*sin
                ' 60° = 2z and Long*cos 60° = 2z/√3. With zoomoutil = 4 (so z = 1), Long ≈ 2.309
                ' and the leg ends at (p.X + 1.155, p.Y + 2).
                [Long] = [Long] / Math.Sin(60 * DegToRad)
                x = p.X + [Long] * Math.Cos(60 * DegToRad)
                y = p.Y + [Long] * Math.Sin(60 * DegToRad)


                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1, y1 As Single
                x1 = x
                y1 = y
                ' 500 is added in drawing units and not multiplied by zoomoutil. The blue line's
                ' on-screen length is therefore 500*zoom pixels whatever the outline scale, for
                ' example 1000 pixels at zoom 2.
                x = x + 500
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' cos(-60°) equals cos 60°, so this leg ends at the same x as the first and at y =
                ' p.Y - 2z.
                x = p.X + [Long] * Math.Cos(-60 * DegToRad)
                y = p.Y + [Long] * Math.Sin(-60 * DegToRad)
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 500
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

        ' Vertices here are fixed coordinates relative to p, scaled by drawLineSimple, instead of
        ' a running point. Red edges go from p through (2, 4) and (-2, 4) up to y = 10 at x = 6
        ' and x = -2. A blue rectangle spanning x -2 to 8 and y 10 to 50 sits on top of them, and
        ' (6, 10) lies on its bottom edge.
        Case Is = 6

            drawLineSimple(pic, Pen, o, p, New PointF(0, 0), New PointF(2, 4), zom, zoomoutil)
            drawLineSimple(pic, Pen, o, p, New PointF(2, 4), New PointF(6, 4), zom, zoomoutil)
            drawLineSimple(pic, Pen, o, p, New PointF(6, 4), New PointF(6, 10), zom, zoomoutil)

            drawLineSimple(pic, Pen, o, p, New PointF(0, 0), New PointF(-2, 4), zom, zoomoutil)
            drawLineSimple(pic, Pen, o, p, New PointF(-2, 4), New PointF(-2, 10), zom, zoomoutil)

            drawLineSimple(pic, PenB, o, p, New PointF(-2, 10), New PointF(8, 10), zom, zoomoutil)
            drawLineSimple(pic, PenB, o, p, New PointF(8, 10), New PointF(8, 50), zom, zoomoutil)
            drawLineSimple(pic, PenB, o, p, New PointF(-2, 10), New PointF(-2, 50), zom, zoomoutil)
            drawLineSimple(pic, PenB, o, p, New PointF(-2, 50), New PointF(8, 50), zom, zoomoutil)

        ' Same outline as case 2 moved left by 2 scaled units. Starting at x1 = p.X - 2z puts the
        ' rectangle's lower-right corner, not its lower-left, on p, and the blue part then rises
        ' from x = p.X - 2z.
        Case Is = 7
            Dim x1 As Single
            x1 = (p.X - 2 * zoomoutil)
            x = x1
            y = p.Y
            x = x + 2 * zoomoutil
            y = y
            ' The start point uses x1 and p.Y, which equal the current (x, y) before the step.
            pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

            Dim x2, y2 As Single
            x2 = x
            y2 = y
            x = x
            y = y + 10.92 * zoomoutil
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            x2 = x
            y2 = y
            x = x - 2 * zoomoutil
            y = y
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            x2 = x
            y2 = y
            x = x
            y = y - 10.92 * zoomoutil
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x = x
            y = y + 10.92 * zoomoutil
            x2 = x
            y2 = y
            x = x
            y = y + 37.39 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x2 = x
            y2 = y
            x = x + 7.27 * zoomoutil
            y = y
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x2 = x
            y2 = y
            x = x
            y = y - 32.83 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)


            x2 = x
            y2 = y
            x = x - 5.27 * zoomoutil
            y = y - 4.56 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)
        ' Shifts by 1 scaled unit instead of 2, so the 2-wide rectangle is centred on p and spans
        ' p.X - z to p.X + z. The rest follows case 2.
        Case Is = 8
            Dim x1 As Single
            x1 = (p.X - 1 * zoomoutil)
            x = x1
            y = p.Y
            x = x + 2 * zoomoutil
            y = y
            pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

            Dim x2, y2 As Single
            x2 = x
            y2 = y
            x = x
            y = y + 10.92 * zoomoutil
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            x2 = x
            y2 = y
            x = x - 2 * zoomoutil
            y = y
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            x2 = x
            y2 = y
            x = x
            y = y - 10.92 * zoomoutil
            pic.DrawLine(Pen, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x = x
            y = y + 10.92 * zoomoutil
            x2 = x
            y2 = y
            x = x
            y = y + 37.39 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x2 = x
            y2 = y
            x = x + 7.27 * zoomoutil
            y = y
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            x2 = x
            y2 = y
            x = x
            y = y - 32.83 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)


            x2 = x
            y2 = y
            x = x - 5.27 * zoomoutil
            y = y - 4.56 * zoomoutil
            pic.DrawLine(PenB, o.Left + x2 * zoom, o.Top - y2 * zoom, o.Left + x * zoom, o.Top - y * zoom)

        End Select
        End Using
    End Sub


    ''' <summary>
    ''' Draws one segment between P1 and P2, given in outline units relative to posi. Each point is
    ''' scaled by zoomoutil, added to posi, then mapped as o.Left + X*zoom, o.Top - Y*zoom. The
    ''' caller passes the already quartered zoomoutil. Example: posi (10, 0), P2 (8, 50), zoomoutil
    ''' 1, zoom 2 and o at (100, 200) give the pixel (136, 100).
    ''' </summary>
    Private Sub drawLineSimple(pic As System.Drawing.Graphics, pen As Pen, o As PictureBox, posi As PointF, P1 As PointF, P2 As PointF, zoom As Single, zoomoutil As Single)
        pic.DrawLine(pen, o.Left + (posi.X + P1.X * zoomoutil) * zoom, o.Top - (posi.Y + P1.Y * zoomoutil) * zoom, o.Left + (posi.X + P2.X * zoomoutil) * zoom, o.Top - (posi.Y + P2.Y * zoomoutil) * zoom)
    End Sub

    ''' <summary>
    ''' Creates a Graphics for the control pic and passes it to the Graphics overload, and the Using
    ''' disposes it after the call. Lines drawn through CreateGraphics go straight to the control's
    ''' surface and are not kept, so a later repaint of pic replaces them. The origin still comes
    ''' from o, not from pic.
    ''' </summary>
    Public Sub tracoutilbox(pic As PictureBox, p As PointF, outilselect As Short, zoomoutil As Single, o As PictureBox, zom As Single)
        Using g As System.Drawing.Graphics = pic.CreateGraphics()
            tracoutilbox(g, p, outilselect, zoomoutil, o, zom)
        End Using
    End Sub

    ''' <summary>
    ''' Repeats tracoutil's geometry and screen mapping for outilselect 1 to 5 only. Values 6, 7, 8
    ''' and every other number reach the empty Case Else and draw nothing.
    ''' </summary>
    Public Sub tracoutilbox(pic As System.Drawing.Graphics, p As PointF, outilselect As Short, zoomoutil As Single, o As PictureBox, zom As Single)
        Dim x, y As Single

        ' Quarters only this method's ByVal copy. The PictureBox overload passes its own
        ' unquartered value, so the scale is divided once per call.
        zoomoutil = zoomoutil / 4

        Dim zoom As Single
        zoom = zom

        ' Both pens are created per call and disposed when the Select finishes.
        Using Pen As New Pen(Color.Red, 2), PenB As New Pen(Color.Blue, 2)
        Select Case outilselect
            ' Same vertices as tracoutil case 1: the outline closes on p after the blue part, and
            ' an inner red line follows.
            Case 1
                x = p.X
                y = p.Y
                x = x + 7.35 * zoomoutil
                y = y + 2.93 * zoomoutil
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)
                Dim x1, y1 As Single
                x1 = x
                y1 = y
                x = x + 0.54 * zoomoutil
                y = y + 2.4 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 3.33 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 5.86 * zoomoutil
                y = y + 10 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y + 32.83 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 12.54 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 32.83 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.39 * zoomoutil
                y = y - 7.04 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.42 * zoomoutil
                y = y - 0.57 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.73 * zoomoutil
                y = y - 7.72 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' A move with no drawing back to the blue/red corner (3.15, 8.29), the start of
                ' the inner red line.
                x = x + 3.15 * zoomoutil
                y = y + 8.29 * zoomoutil
                x1 = x
                y1 = y
                x = x + 5.93 * zoomoutil
                y = y + 2.36 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 1.19 * zoomoutil
                y = y - 5.33 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Same rightward, below-p outline as tracoutil case 3, ending within 0.02 of p before
            ' its inner red line.
            Case 3
                Dim x1, y1 As Single
                x = p.X
                y = p.Y
                x = x + 7.04 * zoomoutil
                y = y - 0.15 * zoomoutil
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 0.53 * zoomoutil
                y = y - 2.2 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x + 3.35 * zoomoutil
                y = y + 1.19 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 71.21 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 9.68 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 70.88 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 4.8 * zoomoutil
                y = y + 1 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 3.33 * zoomoutil
                y = y + 2.97 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.47 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 1.66 * zoomoutil
                y = y + 6.85 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' A move with no drawing to (3.14, -6.90), beside the blue/red corner, so the next
                ' two red segments form the inner line.
                x = x + 3.15 * zoomoutil
                y = y - 6.88 * zoomoutil

                x1 = x
                y1 = y
                x = x + 5.57 * zoomoutil
                y = y - 0.12 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 1.13 * zoomoutil
                y = y + 4.65 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Red 2 × 10.92 rectangle on p, with the blue part closing back on its upper-right
            ' corner, as in tracoutil case 2.
            Case 2
                x = p.X
                y = p.Y
                x = x + 2 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1 As Single
                Dim y1 As Single
                x1 = x
                y1 = y
                x = x
                y = y + 10.92 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 2 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x
                y = y - 10.92 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' Lifts the point from p to the rectangle's top-left corner without drawing.
                x = x
                y = y + 10.92 * zoomoutil
                x1 = x
                y1 = y
                x = x
                y = y + 37.39 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 7.27 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x
                y = y - 32.83 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)


                x1 = x
                y1 = y
                x = x - 5.27 * zoomoutil
                y = y - 4.56 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

            ' Red 2.38 × 5.23 rectangle below p and a blue outline running right to x = 79.00,
            ' closing on the rectangle's lower-right corner.
            Case Is = 4

                x = p.X
                y = p.Y
                x = x + 2.38 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1 As Single
                Dim y1 As Single
                x1 = x
                y1 = y
                x = x
                y = y - 5.23 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x - 2.38 * zoomoutil
                y = y
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
                x1 = x
                y1 = y
                x = x
                y = y + 5.23 * zoomoutil
                pic.DrawLine(Pen, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                ' Drops the point from p to the rectangle's lower-left corner without drawing.
                x = x
                y = y - 5.23 * zoomoutil
                x1 = x
                y1 = y
                x = x
                y = y - 5.86 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 5.92 * zoomoutil
                y = y - 5.95 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 73.08 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)


                x1 = x
                y1 = y
                x = x
                y = y + 9.64 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 73.91 * zoomoutil
                y = y
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x - 2.71 * zoomoutil
                y = y + 2.17 * zoomoutil
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Two legs at ±60° that each rise or fall exactly 2 scaled units, each extended 500
            ' drawing units to the right in blue.
            Case Is = 5

                Dim DegToRad As Single = Math.PI / 180
                Dim [Long] As Single = zoomoutil * 2
                [Long] = [Long] / Math.Sin(60 * DegToRad)
                x = p.X + [Long] * Math.Cos(60 * DegToRad)
                y = p.Y + [Long] * Math.Sin(60 * DegToRad)


                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                Dim x1, y1 As Single
                x1 = x
                y1 = y
                ' Unscaled by zoomoutil, as in tracoutil, so the blue length depends only on zoom.
                x = x + 500
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x = p.X + [Long] * Math.Cos(-60 * DegToRad)
                y = p.Y + [Long] * Math.Sin(-60 * DegToRad)
                pic.DrawLine(Pen, o.Left + p.X * zoom, o.Top - p.Y * zoom, o.Left + x * zoom, o.Top - y * zoom)

                x1 = x
                y1 = y
                x = x + 500
                pic.DrawLine(PenB, o.Left + x1 * zoom, o.Top - y1 * zoom, o.Left + x * zoom, o.Top - y * zoom)
            ' Any number other than 1 to 5 leaves pic untouched.
            Case Else

        End Select
        End Using
    End Sub

End Module
End Namespace
