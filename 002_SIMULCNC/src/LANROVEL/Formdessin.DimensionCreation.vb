' Builds dimension annotations for the drawing form. The arrowhead routines draw barbs for linear,
' arc and radial dimensions during a paint pass. The génèrecotation routines turn the current
' picks into a measured value and a stored record. They share form-level arrays: cotn holds the
' kind of each pick (1 a free point, 2 an entity, 3 a placement point), cotfonc holds that pick's
' coordinates or its entity index into tableaudessin, and PXYcotation receives the geometry.
' Callers must fill cotn and cotfonc first, and each generator writes PXYcotation slots 3 to 10
' before it calls enregistrecotation with a kind code from 1 to 4 and the label text.
Imports LANROVEL.Formdessin
Imports System.Drawing.Drawing2D

Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "flêches des cotes"
    ''' <summary>
    ''' Draws an arrowhead with its tip at (X1,y1) as two strokes of length longueurcotvar, one on
    ''' each side of angle. Coordinates are multiplied by zoom here and passed to dessine with the
    ''' origine offsets, so callers pass unzoomed model values.
    ''' </summary>
    Sub dessine_flêche(ByRef X1 As Single, ByRef y1 As Single, ByRef angle As Single, ByVal cou As Short, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim x2 As Single
        Dim y2 As Single
        Dim x3 As Single
        Dim angle1 As Single
        Dim angle2 As Single

        angle1 = anglecotvar
        ' Halving makes anglecotvar the full opening between the two barbs: anglecotvar 30 puts
        ' each barb 15 either side of angle, in the units that radians converts to.
        angle1 = angle1 * radians / 2
        angle2 = angle - angle1
        x2 = X1 + longueurcotvar * Math.Cos(angle2)
        y2 = y1 + longueurcotvar * Math.Sin(angle2)
        dessine(e, x2 * zoom, y2 * zoom, X1 * zoom, y1 * zoom, 0, 0, 1, cou, origine.Left, origine.Top, "", 0)
        angle2 = angle + angle1
        x3 = X1 + longueurcotvar * Math.Cos(angle2)
        ' y2 is reused for the second barb's end because the first barb has already been drawn;
        ' only the x end gets its own variable, x3.
        y2 = y1 + longueurcotvar * Math.Sin(angle2)
        dessine(e, x3 * zoom, y2 * zoom, X1 * zoom, y1 * zoom, 0, 0, 1, cou, origine.Left, origine.Top, "", 0)

    End Sub
    ''' <summary>
    ''' Puts an arrowhead at each end of a linear dimension line. Each direction is the
    ''' distancerayon result for the midpoint and that end, so the two calls use mirrored argument
    ''' pairs. This makes both arrowheads follow the same rule from the shared midpoint.
    ''' </summary>
    Public Sub dessineligneflêche(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByVal e As System.Windows.Forms.PaintEventArgs, Optional ByVal cou As Short = 4)
        Dim Xm As Single
        Dim ym As Single
        Dim angle As Single
        Xm = (X1 + x2) / 2
        ym = (y1 + y2) / 2
        angle = distancerayon(Xm, ym, X1, y1, 0)
        dessine_flêche(X1, y1, angle, cou, e)
        angle = distancerayon(Xm, ym, x2, y2, 0)
        dessine_flêche(x2, y2, angle, cou, e)
    End Sub
    ''' <summary>
    ''' Puts an arrowhead at each end of an arc dimension. The start direction is A1 turned by +90
    ''' and the end direction is A2 turned by -90, both scaled by the same radians factor that
    ''' dessine_flêche applies to anglecotvar, so the two ends turn in opposite senses.
    ''' </summary>
    Public Sub dessineangleflêche(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef A1 As Single, ByRef A2 As Single, ByVal e As System.Windows.Forms.PaintEventArgs, Optional ByVal cou As Short = 4)
        Dim angle As Single
        angle = A1 + 90 * radians
        dessine_flêche(X1, y1, angle, cou, e)
        angle = A2 - 90 * radians
        dessine_flêche(x2, y2, angle, cou, e)
    End Sub
    ''' <summary>
    ''' Puts a single arrowhead on the circle of radius r around (Xr,yr), at the point reached along
    ''' the distancerayon angle between the pick (X1,y1) and the centre. The arrowhead direction is
    ''' then recomputed between that circle point and the centre.
    ''' </summary>
    Public Sub dessinerayonflêche(ByRef Xr As Single, ByRef yr As Single, ByRef r As Single, ByRef X1 As Single, ByRef y1 As Single, ByVal e As System.Windows.Forms.PaintEventArgs, Optional ByVal cou As Short = 4)
        Dim angle As Single, X As Single, y As Single, angle2 As Single
        angle = distancerayon(X1, y1, Xr, yr, 0)
        ' For example, with centre (0,0), r = 5 and an angle of 0, the tip lands at (5,0).
        X = Xr + r * Math.Cos(angle)
        y = yr + r * Math.Sin(angle)
        angle2 = distancerayon(X, y, Xr, yr, 0)
        dessine_flêche(X, y, angle2, cou, e)

    End Sub
#End Region
    ''' <summary>
    ''' Dimensions two free points given with two placement points (cotn 1,1,3,3). The third pick
    ''' picks the kind: if its x is strictly between the two point x values, the result is
    ''' horizontal kind 1; if its y is strictly between, it is vertical kind 2; otherwise it is
    ''' aligned kind 3. Any other cotn pattern records nothing.
    ''' </summary>
    Private Sub génèrecotation2points()

        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then  '= point - point - milieu - milieu --------------------- point
            Dim s As String
            Dim l As Single
            Dim I As Short
            ' And binds tighter than Or, so this reads as between-ascending Or between-descending.
            ' The comparisons are strict, so a third pick exactly on an end x fails this test and
            ' falls through. Example: points (0,0) and (10,5) with a third pick at x = 4 give kind
            ' 1 and the text "10".
            If cotfonc(2, 1) > cotfonc(0, 1) And cotfonc(2, 1) < cotfonc(1, 1) Or cotfonc(2, 1) < cotfonc(0, 1) And cotfonc(2, 1) > cotfonc(1, 1) Then
                l = cotfonc(0, 1) - cotfonc(1, 1)
                If l < 0 Then
                    l = l * -1
                End If
                ' Math.Round rounds midpoints to even by default, and the implicit
                ' Single-to-String conversion uses the current culture's decimal separator.
                l = Math.Round(l, 2)
                s = l

                ' Slots 3 to 6 hold the two measured points and slots 7 to 10 hold the two
                ' placement points. They must be set before enregistrecotation is called.
                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(1, s)
                Exit Sub
            End If
            ' This is reached only when the x test failed. With the same points and a third pick
            ' at (12,3), x lies outside 0..10 but y = 3 lies between 0 and 5, giving kind 2 with
            ' the text "5".
            If cotfonc(2, 2) > cotfonc(0, 2) And cotfonc(2, 2) < cotfonc(1, 2) Or cotfonc(2, 2) < cotfonc(0, 2) And cotfonc(2, 2) > cotfonc(1, 2) Then
                l = cotfonc(0, 2) - cotfonc(1, 2)
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(2, s)
                Exit Sub

            Else
                ' Neither coordinate of the third pick lies between the ends, for example at
                ' (12,8), so the straight distance from distancepyta is recorded as kind 3.
                l = distancepyta(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2))
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(3, s)
            End If

        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Dimensions a circle or arc (entity type 2 or 3) against a line (type 1), picked as entities
    ''' in either order. The centre, held in rows 3 and 4, is projected onto the line, whose
    ''' endpoints are in rows 3 to 6. The centre-to-foot segment then goes through the same
    ''' three-way kind choice as génèrecotation2points.
    ''' </summary>
    Private Sub génèrecotation2pointsent_lignecercle()
        ' With On Error Resume Next, any runtime error, such as an out-of-range index, moves on to
        ' the next statement instead of stopping the routine.
        On Error Resume Next
        Dim droite As CadLine

        Dim s As String
        Dim p As Single

        Dim ligne1 As Boolean
        Dim ptligne As CadPoint, projeter As CadPoint
        Dim ok As Short
        Dim X1 As Single, y1 As Single, X2 As Single, y2 As Single

        '---------------détermine la ligne ou est placés le point ligne ou cercle-----------
        If tableaudessin(1, cotfonc(0, 1)) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Or tableaudessin(1, cotfonc(0, 1)) = 3 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            ' In this case the circle or arc is the first pick and the line is the second.
            droite.p1.X = tableaudessin(3, cotfonc(1, 1))
            droite.p1.Y = tableaudessin(4, cotfonc(1, 1))
            droite.p2.X = tableaudessin(5, cotfonc(1, 1))
            droite.p2.Y = tableaudessin(6, cotfonc(1, 1))

            ptligne.X = tableaudessin(3, cotfonc(0, 1))
            ptligne.Y = tableaudessin(4, cotfonc(0, 1))


            ' droiteperpenpoint fills projeter, which is read straight afterwards as the second
            ' end of the measured segment.
            droiteperpenpoint(droite, ptligne, projeter)

            X1 = tableaudessin(3, cotfonc(0, 1))
            y1 = tableaudessin(4, cotfonc(0, 1))
            X2 = projeter.X
            y2 = projeter.Y

            ok = 1

        End If
        If tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 2 Or tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 3 Then

            ' This is the mirror case: the line is picked first and the circle or arc second.
            droite.p1.X = tableaudessin(3, cotfonc(0, 1))
            droite.p1.Y = tableaudessin(4, cotfonc(0, 1))
            droite.p2.X = tableaudessin(5, cotfonc(0, 1))
            droite.p2.Y = tableaudessin(6, cotfonc(0, 1))

            ptligne.X = tableaudessin(3, cotfonc(1, 1))
            ptligne.Y = tableaudessin(4, cotfonc(1, 1))


            droiteperpenpoint(droite, ptligne, projeter)

            X1 = tableaudessin(3, cotfonc(1, 1))
            y1 = tableaudessin(4, cotfonc(1, 1))
            X2 = projeter.X
            y2 = projeter.Y

            ok = 1

        End If
        ' ok stays 0 unless one of the two orderings matched, so any other pair of entity types
        ' produces no dimension.
        If ok = 0 Then Exit Sub
        ' Both picks must be entities (cotn 2), followed by two placement points. The third pick
        ' is tested against the centre and the foot point rather than against cotfonc values.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Then
            '                point---point -perp_ligneoucercle -perp_ligneoucercle----point

            Dim l As Single
            Dim I As Short
            If cotfonc(2, 1) > X1 And cotfonc(2, 1) < X2 Or cotfonc(2, 1) < X1 And cotfonc(2, 1) > X2 Then
                l = X1 - X2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(1, s)
                Exit Sub
            End If
            ' Example: a centre at (2,7) and a line along y = 0 give a foot at (2,0). A third pick
            ' at (5,3) fails the x test, because nothing lies strictly between 2 and 2, but y = 3
            ' lies between 0 and 7, giving kind 2 with the text "7".
            If cotfonc(2, 2) > y1 And cotfonc(2, 2) < y2 Or cotfonc(2, 2) < y1 And cotfonc(2, 2) > y2 Then
                l = y1 - y2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(2, s)
                Exit Sub

            Else
                l = distancepyta(X1, y1, X2, y2)
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(3, s)
            End If

        Else

        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' Dimensions a free point (cotn 1, coordinates in cotfonc) against a line entity (cotn 2), in
    ''' either order. The point is projected onto the line, and the segment from the point to its
    ''' foot is dimensioned with the usual three-way choice.
    ''' </summary>
    Private Sub génèrecotation2pointsent_pointligne()
        On Error Resume Next
        Dim droite As CadLine

        Dim s As String
        Dim p As Single

        Dim ligne1 As Boolean
        Dim ptligne As CadPoint, projeter As CadPoint
        Dim ok As Short
        Dim X1 As Single, y1 As Single, X2 As Single, y2 As Single

        '---------------détermine la ligne ou est placés le point ligne ou cercle-----------
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            ' This is the point-first case. The test above uses And, so the tableaudessin lookup
            ' is evaluated even when the cotn values do not match.
            droite.p1.X = tableaudessin(3, cotfonc(1, 1))
            droite.p1.Y = tableaudessin(4, cotfonc(1, 1))
            droite.p2.X = tableaudessin(5, cotfonc(1, 1))
            droite.p2.Y = tableaudessin(6, cotfonc(1, 1))

            ptligne.X = cotfonc(0, 1)
            ptligne.Y = cotfonc(0, 2)


            droiteperpenpoint(droite, ptligne, projeter)

            X1 = cotfonc(0, 1)
            y1 = cotfonc(0, 2)
            X2 = projeter.X
            y2 = projeter.Y

            ok = 1

        End If
        ' AndAlso stops at the first false term, so the table lookup runs only once cotn shows an
        ' entity in pick 0.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 1 Then

            droite.p1.X = tableaudessin(3, cotfonc(0, 1))
            droite.p1.Y = tableaudessin(4, cotfonc(0, 1))
            droite.p2.X = tableaudessin(5, cotfonc(0, 1))
            droite.p2.Y = tableaudessin(6, cotfonc(0, 1))

            ptligne.X = cotfonc(1, 1)
            ptligne.Y = cotfonc(1, 2)


            droiteperpenpoint(droite, ptligne, projeter)

            X1 = cotfonc(1, 1)
            y1 = cotfonc(1, 2)
            X2 = projeter.X
            y2 = projeter.Y

            ok = 1

        End If
        If ok = 0 Then Exit Sub
        ' Either ordering is accepted here, provided two placement points follow.
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then
            '                point---point -perp_ligneoucercle -perp_ligneoucercle----point

            Dim l As Single
            Dim I As Short
            If cotfonc(2, 1) > X1 And cotfonc(2, 1) < X2 Or cotfonc(2, 1) < X1 And cotfonc(2, 1) > X2 Then
                l = X1 - X2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(1, s)
                Exit Sub
            End If
            If cotfonc(2, 2) > y1 And cotfonc(2, 2) < y2 Or cotfonc(2, 2) < y1 And cotfonc(2, 2) > y2 Then
                l = y1 - y2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(2, s)
                Exit Sub

            Else
                l = distancepyta(X1, y1, X2, y2)
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(3, s)
            End If

        Else

        End If

        Exit Sub
    End Sub
    ''' <summary>
    ''' Dimensions a free point against the centre of a circle or arc entity, in either order. There
    ''' is no projection: the measured segment runs straight from the point to the centre, and the
    ''' radius is not used.
    ''' </summary>
    Private Sub génèrecotation2pointsent_pointcercle()
        On Error Resume Next


        Dim s As String
        Dim l As Single

        Dim ok As Short
        Dim X1 As Single, y1 As Single, X2 As Single, y2 As Single

        '---------------détermine la ligne ou est placés le point ligne ou cercle-----------
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 2 Or
           cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 3 Then
            ' In this case the point is picked first, and only the entity's centre from rows 3 and
            ' 4 is taken.
            X1 = cotfonc(0, 1)
            y1 = cotfonc(0, 2)
            X2 = tableaudessin(3, cotfonc(1, 1))
            y2 = tableaudessin(4, cotfonc(1, 1))
            ok = 1
        End If
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 2 Or
           cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 3 Then
            X1 = cotfonc(1, 1)
            y1 = cotfonc(1, 2)
            X2 = tableaudessin(3, cotfonc(0, 1))
            y2 = tableaudessin(4, cotfonc(0, 1))
            ok = 1
        End If
        ' ok is still 0 when neither ordering matched, so nothing is recorded.
        If ok = 0 Then Exit Sub
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then
            '                point---point -perp_ligneoucercle -perp_ligneoucercle----point

            Dim I As Short
            ' Example: a point at (0,0) and a centre at (6,8). A third pick at (3,20) gives kind 1
            ' with "6", one at (10,4) gives kind 2 with "8", and one at (10,20) gives kind 3 from
            ' distancepyta.
            If cotfonc(2, 1) > X1 And cotfonc(2, 1) < X2 Or cotfonc(2, 1) < X1 And cotfonc(2, 1) > X2 Then
                l = X1 - X2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(1, s)
                Exit Sub
            End If
            If cotfonc(2, 2) > y1 And cotfonc(2, 2) < y2 Or cotfonc(2, 2) < y1 And cotfonc(2, 2) > y2 Then
                l = y1 - y2
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(2, s)
                Exit Sub

            Else
                l = distancepyta(X1, y1, X2, y2)
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l

                PXYcotation(3) = X1
                PXYcotation(4) = y1
                PXYcotation(5) = X2
                PXYcotation(6) = y2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)

                enregistrecotation(3, s)
            End If

        Else

        End If
    End Sub
    ''' <summary>
    ''' Dimensions a single entity placed by two further picks (cotn 2,3,3,0). A line gives kind 3
    ''' with its length. A circle gives kind 4 labelled "Ø" with the diameter. An arc gives kind 4
    ''' labelled "R" with the radius, or "M" with the doubled radius when its rows 6 and 7 hold the
    ''' tested values.
    ''' </summary>
    Private Sub génèrecotation_ent()
        'x/y 1fois-z2 3 4 (fin)                rayon 1fois-z234 (fin)                ligne-z23 (fin) 
        If cotn(0) = 2 And cotn(1) = 3 And cotn(2) = 3 And cotn(3) = 0 Then

            '«««««««««««««««««««««««««««««««««««PROLONGATION""""""""""""""""""""""""""""""""")
            Dim s As String
            Dim l As Single
            Dim I As Short
            ' For a line, the length is taken between its stored endpoints. Slots 3 to 6 receive
            ' those endpoints and slots 7 to 10 receive the placement picks, which here are picks
            ' 1 and 2.
            If tableaudessin(1, cotfonc(0, 1)) = 1 Then
                l = distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))
                If l < 0 Then
                    l = l * -1
                End If
                l = Math.Round(l, 2)
                s = l
                PXYcotation(3) = tableaudessin(3, cotfonc(0, 1))
                PXYcotation(4) = tableaudessin(4, cotfonc(0, 1))
                PXYcotation(5) = tableaudessin(5, cotfonc(0, 1))
                PXYcotation(6) = tableaudessin(6, cotfonc(0, 1))
                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)

                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)
                enregistrecotation(3, s)
                Exit Sub
            End If

            If tableaudessin(1, cotfonc(0, 1)) = 2 Then
                ' Row 5 holds the radius, so it is doubled for the label: a radius of 12.5 gives
                ' "Ø25".
                l = tableaudessin(5, cotfonc(0, 1)) * 2
                l = Math.Round(l, 2)
                s = "Ø"
                Dim S2 As String
                S2 = l
                s = s & S2

                PXYcotation(3) = tableaudessin(3, cotfonc(0, 1))
                PXYcotation(4) = tableaudessin(4, cotfonc(0, 1))
                PXYcotation(5) = tableaudessin(5, cotfonc(0, 1))
                ' For kind 4, slots 3 to 5 hold the centre and radius, and slot 6 holds the entity
                ' index rather than a coordinate.
                PXYcotation(6) = cotfonc(0, 1)

                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)

                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)

                enregistrecotation(4, s)
                Exit Sub
            End If

            If tableaudessin(1, cotfonc(0, 1)) = 3 Then
                l = tableaudessin(5, cotfonc(0, 1))
                ' The radius is rounded before it is doubled. A radius of 2.346 becomes 2.35,
                ' giving "M4.7" on the special branch, while a radius of 3 on the other branch
                ' gives "R3".
                l = Math.Round(l, 2)
                ' This is an exact equality test on Single values, so only those exact stored
                ' values in rows 6 and 7 select the "M" label.
                If tableaudessin(6, cotfonc(0, 1)) = 0.01F And tableaudessin(7, cotfonc(0, 1)) = 270.01F Then
                    s = "M"
                    Dim S2 As String
                    S2 = l * 2
                    s = s & S2
                Else
                    s = "R"
                    Dim S2 As String
                    S2 = l
                    s = s & S2
                End If

                PXYcotation(3) = tableaudessin(3, cotfonc(0, 1))
                PXYcotation(4) = tableaudessin(4, cotfonc(0, 1))
                PXYcotation(5) = tableaudessin(5, cotfonc(0, 1))
                PXYcotation(6) = cotfonc(0, 1)

                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)

                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)

                enregistrecotation(4, s)
                Exit Sub
            End If
        End If
    End Sub

End Class
End Namespace
