' Builds automatic fillets and chamfers between two selected drawing entities stored as columns of
' tableaudessin, previews perpendicular and tangent construction lines while the pointer hovers,
' and handles Escape and a few small control events. XYCORDO is shared working state: on entry to
' the fillet and chamfer routines it holds the two entity indexes in (0,1) and (0,2) and the size
' in (1,1). Both routines overwrite those slots with the geometry of the new entity before calling
' enregistre_type. After endpoints are trimmed, each touched entity goes through
' supprimerintersect, recherche_intersections and REtroumilieu in that order, then the selection
' is cleared and Dessin_image repainted. The hover routine leaves its computed point in
' memfonction.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Rounded fillet: finds the corner shared by the two selected lines and places a centre on the
    ''' angle bisector at the distance where a circle of radius XYCORDO(1,1) touches both lines. It
    ''' then trims both lines to the touch points and records the arc between them, or appends a
    ''' message to Messages and exits when the rounded endpoints share no point.
    ''' </summary>
    Public Sub Rayon_automatique()
        ' A runtime error in any later step is skipped and execution continues with the next
        ' statement, so tableaudessin can be left partly updated.
        On Error Resume Next

        clickoutil = 0
        deselectionne()
        ' An X coordinate of exactly 0 at either end of either entity is written back as 0.02
        ' before anything is read, so the stored drawing changes, not only the local copies.
        If tableaudessin(3, XYCORDO(0, 1)) = 0 Then tableaudessin(3, XYCORDO(0, 1)) = 0.02
        If tableaudessin(5, XYCORDO(0, 1)) = 0 Then tableaudessin(5, XYCORDO(0, 1)) = 0.02
        If tableaudessin(3, XYCORDO(0, 2)) = 0 Then tableaudessin(3, XYCORDO(0, 2)) = 0.02
        If tableaudessin(5, XYCORDO(0, 2)) = 0 Then tableaudessin(5, XYCORDO(0, 2)) = 0.02

        Dim pointG, point1r1fin, point1r2fin, pointr As CadPoint
        Dim ptr1, ptr2 As CadLine
        Dim intersectcodé As Short
        Dim angle As Single
        Dim rayon As Single
        Dim alfi As Single
        Dim ang1 As Single
        Dim ang2 As Single
        Dim a, b, c, angling As Single
        Dim g As Short
        Dim r, t As Short

        ' t and r keep the two entity indexes because XYCORDO(0,1) and XYCORDO(0,2) are
        ' overwritten with the arc centre further down.
        t = XYCORDO(0, 1)
        r = XYCORDO(0, 2)

        Dim r1, r2 As CadPoint
        ' Endpoints are rounded to one decimal so that ends which nearly coincide compare equal in
        ' the corner tests below; the trimmed coordinates written back later are not rounded.
        r1.X = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 1)
        r1.Y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 1)
        r2.X = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 1)
        r2.Y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 1)

        Dim q1, q2 As CadPoint
        q1.X = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 1)
        q1.Y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 1)
        q2.X = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 1)
        q2.Y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 1)


        ' When both lines start at the same point, q1 and q2 are swapped so the case is handled as
        ' r1 = q2 (code 2); g = 1 records that the shared end of the second entity is really its
        ' start, in columns 3 and 4.
        If r1.X = q1.X And r1.Y = q1.Y And intersectcodé = 0 Then

            r1.X = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 1)
            r1.Y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 1)
            r2.X = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 1)
            r2.Y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 1)


            q2.X = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 1)
            q2.Y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 1)
            q1.X = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 1)
            q1.Y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 1)

            g = 1
        End If

        ptr1.p1.X = r1.X
        ptr1.p1.Y = r1.Y
        ptr1.p2.X = r2.X
        ptr1.p2.Y = r2.Y

        ptr2.p1.X = q1.X
        ptr2.p1.Y = q1.Y
        ptr2.p2.X = q2.X
        ptr2.p2.Y = q2.Y


        ' Each corner case sets pointG to the shared point and ang1, ang2 to the directions
        ' pointing away from it along each line; only the first matching case runs because each
        ' test also requires intersectcodé = 0.
        If r1.X = q2.X And r1.Y = q2.Y And intersectcodé = 0 Then
            intersectcodé = 2
            pointG.X = r1.X
            pointG.Y = r1.Y
            b = r2.X - r1.X
            c = r2.Y - r1.Y
            ang1 = agl2L(b, c)

            b = q1.X - q2.X
            c = q1.Y - q2.Y
            ang2 = agl2L(b, c)
        End If

        If r2.X = q1.X And r2.Y = q1.Y And intersectcodé = 0 Then
            intersectcodé = 3
            pointG.X = r2.X
            pointG.Y = r2.Y
            b = r1.X - r2.X
            c = r1.Y - r2.Y
            ang1 = agl2L(b, c)

            b = q2.X - q1.X
            c = q2.Y - q1.Y
            ang2 = agl2L(b, c)

        End If

        If r2.X = q2.X And r2.Y = q2.Y And intersectcodé = 0 Then
            intersectcodé = 4
            pointG.X = r2.X
            pointG.Y = r2.Y
            b = r1.X - r2.X
            c = r1.Y - r2.Y
            ang1 = agl2L(b, c)

            b = q1.X - q2.X
            c = q1.Y - q2.Y
            ang2 = agl2L(b, c)
        End If

        If intersectcodé = 0 Then

            Messages &= " - les deux lignes n'ont pas de point commun "


            Exit Sub
        End If


        ' angle is the bisector of the two directions and alfi the angle between them. Past ±180°,
        ' alfi is replaced by its 360° complement and the bisector flipped, so it points into the
        ' smaller opening. Example: ang1 = 10°, ang2 = 300°: alfi 290° becomes 70°, angle 155°
        ' becomes 335°, halfway between 300° and 370°.
        alfi = ang2 - ang1
        angle = ang1 + alfi / 2

        If alfi > (180 * radians) Then
            angle += (180 * radians)
            alfi = (360 * radians) - alfi
        End If
        If alfi < (-180 * radians) Then
            angle -= (180 * radians)
            alfi = (360 * radians) + alfi
        End If


        ' Distance from corner to centre is radius / sin(half opening). Example: radius 10 in a
        ' 90° corner gives 10 / sin 45° ≈ 14.14, which puts the centre 10 from each line.
        rayon = XYCORDO(1, 1) / Math.Sin(alfi / 2)
        If rayon < 0 Then rayon *= -1

        ' XYCORDO(0,1) and (0,2) receive first the corner, then the fillet centre, replacing the
        ' entity indexes saved in t and r.
        XYCORDO(0, 1) = pointG.X
        XYCORDO(0, 2) = pointG.Y
        a = XYCORDO(0, 1) + (rayon * Math.Cos(angle))
        b = XYCORDO(0, 2) + (rayon * Math.Sin(angle))

        XYCORDO(0, 1) = a
        XYCORDO(0, 2) = b

        pointr.X = a
        pointr.Y = b

        ' droiteperpenpoint fills point1r1fin and point1r2fin from each line and the centre; these
        ' two points become the new trimmed line ends and the arc ends.
        droiteperpenpoint(ptr1, pointr, point1r1fin)
        droiteperpenpoint(ptr2, pointr, point1r2fin)

        ' ang1 and ang2 are the directions from the centre to those two points; they are then
        ' ordered so ang1 ≤ ang2.
        b = point1r1fin.X - pointr.X
        c = point1r1fin.Y - pointr.Y
        ang1 = agl2L(b, c)

        b = point1r2fin.X - pointr.X
        c = point1r2fin.Y - pointr.Y
        ang2 = agl2L(b, c)


        angling = ang2 - ang1

        If angling < 0 Then
            angle = ang1
            ang1 = ang2
            ang2 = angle
        End If

        angling = ang2 - ang1

        ' Which angle is stored as the start depends on whether the counter-clockwise span from
        ' ang1 to ang2 exceeds 180°.
        If angling > 180 * radians Then
            XYCORDO(1, 2) = ang2
            XYCORDO(2, 1) = ang1
        Else
            XYCORDO(1, 2) = ang1
            XYCORDO(2, 1) = ang2
        End If

        a = XYCORDO(1, 2)

        b = XYCORDO(2, 1)

        ' The values become degrees with their sign reversed: XYCORDO(1,2) = −b and XYCORDO(2,1) =
        ' b − a, each wrapped once by adding 360 if negative. Example: a = 0, b = 90°:
        ' XYCORDO(1,2) = −90 → 270, XYCORDO(2,1) = 90.
        XYCORDO(1, 2) = b
        XYCORDO(1, 2) *= degrées * (-1)
        XYCORDO(2, 1) = (a * degrées + XYCORDO(1, 2)) * (-1)
        If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
        If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)

        ' enregistre_type is called with type 3 once the centre in XYCORDO(0,·), the radius in
        ' XYCORDO(1,1) and the two degree values are in place.
        enregistre_type(3, Color.Black, 0, 0)

        'determination du point le plus proche du traitement

        Select Case intersectcodé

            ' The touch points overwrite the shared ends; columns 3-4 are an entity's start and
            ' 5-6 its end. With g = 1 the shared end of r is its start, otherwise its end.
            Case 2
                If g = 0 Then
                    tableaudessin(3, t) = point1r1fin.X
                    tableaudessin(4, t) = point1r1fin.Y
                    tableaudessin(5, r) = point1r2fin.X
                    tableaudessin(6, r) = point1r2fin.Y

                Else
                    tableaudessin(3, t) = point1r1fin.X
                    tableaudessin(4, t) = point1r1fin.Y
                    tableaudessin(3, r) = point1r2fin.X
                    tableaudessin(4, r) = point1r2fin.Y
                End If
            Case 3

                tableaudessin(5, t) = point1r1fin.X
                tableaudessin(6, t) = point1r1fin.Y
                tableaudessin(3, r) = point1r2fin.X
                tableaudessin(4, r) = point1r2fin.Y


            Case 4

                tableaudessin(5, t) = point1r1fin.X
                tableaudessin(6, t) = point1r1fin.Y
                tableaudessin(5, r) = point1r2fin.X
                tableaudessin(6, r) = point1r2fin.Y

        End Select

        ' g is reset before each call because it is passed ByRef and the callee may change it; for
        ' each entity the old intersections are removed, new ones searched, then the midpoint
        ' refreshed.
        g = t
        supprimerintersect(g)
        g = t
        recherche_intersections(g)

        g = r
        supprimerintersect(g)
        g = r
        recherche_intersections(g)

        g = t
        REtroumilieu(g)

        g = r
        REtroumilieu(g)
        deselectionne()

        Dessin_image.Refresh()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Stores in rows 7 and 8 the midpoint of the points in rows 3-4 and 5-6 of entity a, so it
    ''' must run after those rows change.
    ''' </summary>
    Public Sub REtroumilieu(ByRef a As Short)
        tableaudessin(7, a) = (tableaudessin(3, a) + tableaudessin(5, a)) / 2
        tableaudessin(8, a) = (tableaudessin(4, a) + tableaudessin(6, a)) / 2
    End Sub

    Public Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        end_outil()

    End Sub
    ''' <summary>
    ''' Chamfer: steps the distance XYCORDO(1,1) from the shared corner back along each line, moves
    ''' each shared end to that point and records a straight line joining the two new ends. Exits
    ''' silently when the lines share no endpoint.
    ''' </summary>
    Public Sub chanfrein_automatique()
        On Error Resume Next

        clickoutil = 0
        deselectionne()
        Dim r1, r2, q1, q2, pointG, pointG1, pointG2 As CadPoint
        Dim ptr1, ptr2 As CadLine
        Dim intersectcodé As Short
        Dim angle1, angle2 As Single
        Dim a, b As Single
        Dim r, t, s As Short

        t = XYCORDO(0, 1)
        r = XYCORDO(0, 2)

        ' Entity t is read with its start into q2 and its end into q1, while r keeps start r1 and
        ' end r2; rounding to three decimals lets nearly equal ends match.
        q2.X = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 3)
        q2.Y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 3)
        q1.X = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 3)
        q1.Y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 3)

        r1.X = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 3)
        r1.Y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 3)
        r2.X = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 3)
        r2.Y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 3)

        ptr1.p1.X = q2.X
        ptr1.p1.Y = q2.Y
        ptr1.p2.X = q1.X
        ptr1.p2.Y = q1.Y

        ptr2.p1.X = r1.X
        ptr2.p1.Y = r1.Y
        ptr2.p2.X = r2.X
        ptr2.p2.Y = r2.Y

        ' Codes 1 to 4 name which ends meet: start of t with start of r, start of t with end of r,
        ' end of t with start of r, end of t with end of r. angle1 and angle2 point from the
        ' corner along each line.
        If q2.X = r1.X And q2.Y = r1.Y And intersectcodé = 0 Then
            intersectcodé = 1
            pointG.X = q2.X
            pointG.Y = q2.Y
            a = q1.X - q2.X
            b = q1.Y - q2.Y
            angle1 = agl2L(a, b)
            a = r2.X - r1.X
            b = r2.Y - r1.Y
            angle2 = agl2L(a, b)
        End If
        If q2.X = r2.X And q2.Y = r2.Y And intersectcodé = 0 Then
            intersectcodé = 2
            pointG.X = q2.X
            pointG.Y = q2.Y
            a = q1.X - q2.X
            b = q1.Y - q2.Y
            angle1 = agl2L(a, b)
            a = r1.X - r2.X
            b = r1.Y - r2.Y
            angle2 = agl2L(a, b)

        End If
        If q1.X = r1.X And q1.Y = r1.Y And intersectcodé = 0 Then
            intersectcodé = 3
            pointG.X = q1.X
            pointG.Y = q1.Y
            a = q2.X - q1.X
            b = q2.Y - q1.Y
            angle1 = agl2L(a, b)
            a = r2.X - r1.X
            b = r2.Y - r1.Y
            angle2 = agl2L(a, b)

        End If
        If q1.X = r2.X And q1.Y = r2.Y And intersectcodé = 0 Then
            intersectcodé = 4
            pointG.X = q1.X
            pointG.Y = q1.Y
            a = q2.X - q1.X
            b = q2.Y - q1.Y
            angle1 = agl2L(a, b)
            a = r1.X - r2.X
            b = r1.Y - r2.Y
            angle2 = agl2L(a, b)


        End If

        If intersectcodé = 0 Then
            Exit Sub
        End If
        ' Example: corner (0, 0), t along +X, r along +Y, distance 5: pointG1 = (5, 0) and pointG2
        ' = (0, 5). The distance is measured along the lines, not along the chamfer.
        pointG1.X = pointG.X + (XYCORDO(1, 1) * Math.Cos(angle1))
        pointG1.Y = pointG.Y + (XYCORDO(1, 1) * Math.Sin(angle1))
        pointG2.X = pointG.X + (XYCORDO(1, 1) * Math.Cos(angle2))
        pointG2.Y = pointG.Y + (XYCORDO(1, 1) * Math.Sin(angle2))

        Select Case intersectcodé

            Case 1

                tableaudessin(3, t) = pointG1.X
                tableaudessin(4, t) = pointG1.Y
                tableaudessin(3, r) = pointG2.X
                tableaudessin(4, r) = pointG2.Y

            Case 2

                tableaudessin(3, t) = pointG1.X
                tableaudessin(4, t) = pointG1.Y
                tableaudessin(5, r) = pointG2.X
                tableaudessin(6, r) = pointG2.Y

            Case 3

                tableaudessin(5, t) = pointG1.X
                tableaudessin(6, t) = pointG1.Y
                tableaudessin(3, r) = pointG2.X
                tableaudessin(4, r) = pointG2.Y

            Case 4

                tableaudessin(5, t) = pointG1.X
                tableaudessin(6, t) = pointG1.Y
                tableaudessin(5, r) = pointG2.X
                tableaudessin(6, r) = pointG2.Y

        End Select

        ' The new segment's ends replace the entity indexes and the distance in XYCORDO before
        ' enregistre_type records it with type 1.
        XYCORDO(0, 1) = pointG1.X
        XYCORDO(0, 2) = pointG1.Y
        XYCORDO(1, 1) = pointG2.X
        XYCORDO(1, 2) = pointG2.Y


        enregistre_type(1, Color.Black, 0, 0)

        s = t
        supprimerintersect(s)
        s = t
        recherche_intersections(s)

        s = r
        supprimerintersect(s)
        s = r
        recherche_intersections(s)

        s = t
        REtroumilieu(s)
        s = r
        REtroumilieu(s)
        deselectionne()

        Dessin_image.Refresh()
        Exit Sub
    End Sub

    ''' <summary>
    ''' Escape cancels the current tool: Supprimer runs, tool and click counters return to 0,
    ''' TextBox1 is cleared, the snap values are zeroed and the accrocherond marker is moved onto
    ''' the drawing origin.
    ''' </summary>
    Public Sub VALC_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)


        If e.KeyValue = Keys.Escape Then

            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            ' The snap coordinate 0 is scaled by zoom from origine; Y is subtracted from
            ' origine.Top, the inverse of X, and half the marker size is removed so its centre
            ' lands on the point.
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            deselectionne()

            Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Clicking either text box opens the Fontselect dialog modally.
    ''' </summary>
    Public Sub TextBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Fontselect.ShowDialog()
    End Sub

    Public Sub TextBox3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Fontselect.ShowDialog()
    End Sub

    Public Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dessin_image.Refresh()
    End Sub

    Public Sub TextBox4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Same reset as VALC_KeyDown plus clearing texteprovisoire(0); the TextBox2, NumericUpDown1
    ''' and TextBox4 handlers below repeat this body exactly, so a change to the Escape reset must
    ''' be made in each.
    ''' </summary>
    Public Sub TextBox3_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = Keys.Escape Then

            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            deselectionne()
            texteprovisoire(0) = 0

            Exit Sub

        End If
    End Sub

    Private Sub TextBox2_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = Keys.Escape Then

            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            deselectionne()
            texteprovisoire(0) = 0

            Exit Sub

        End If
    End Sub

    Private Sub NumericUpDown1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = Keys.Escape Then

            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            deselectionne()
            texteprovisoire(0) = 0

            Exit Sub

        End If
    End Sub

    Private Sub TextBox4_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = Keys.Escape Then

            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            deselectionne()
            texteprovisoire(0) = 0

            Exit Sub

        End If
    End Sub
    ''' <summary>
    ''' Hover feedback while a tool is active: finds the entity under (sx, sy) and, depending on
    ''' outil and clickoutil, highlights it and draws a preview from the clicked point in
    ''' XYCORDO(0,1..2), leaving the computed end in memfonction. Nothing happens when no entity is
    ''' under the pointer.
    ''' </summary>
    Public Sub subrillanceentitéeajustée(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim pointé As Short = -1

        pointé = survole_entitée(sx, sy)

        If pointé = -1 Then Exit Sub


        ' With outil 7 the hovered entity is only highlighted (row 9 = 4); execution still reaches
        ' the tests below, which need other tool numbers.
        If outil = 7 Then
            deselectionne()
            tableaudessin(9, pointé) = 4
            Dessin_image.Refresh()
        End If

        Dim drap As Short
        Dim Xf, YF, x1, y1, x2, y2, x3, x4, l, l2, MI, MI2 As Single
        Dim b As CadPoint
        Dim a As CadLine
        Dim c As Short
        Dim d As Byte

        ' With outil 50 after one click over a line (row 1 = 1), the preview runs from the clicked
        ' point to the end (Xf, YF) computed on the line.
        If outil = 50 And clickoutil = 1 And Not pointé = -1 Then
            If tableaudessin(1, pointé) = 1 Then

                deselectionne()
                tableaudessin(9, pointé) = 4
                Dessin_image.Refresh()
                ' A vertical line gives (line X, clicked Y) and a horizontal one (clicked X, line
                ' Y), both the foot of the perpendicular; drap = 1 skips the general case. A
                ' zero-length line matches both tests and keeps the horizontal result.
                If tableaudessin(3, pointé) = tableaudessin(5, pointé) Then
                    Xf = tableaudessin(3, pointé)
                    YF = XYCORDO(0, 2)
                    drap = 1
                End If

                If tableaudessin(4, pointé) = tableaudessin(6, pointé) Then
                    Xf = XYCORDO(0, 1)
                    YF = tableaudessin(4, pointé)
                    drap = 1
                End If
                ' General case: droiteperpen gives two values from the picked line and the clicked
                ' point (selectors 1 and 2), TROUVEAB two values for the line itself, and
                ' TROUVECOORXYINTER combines the four, selector 2 returning X and 1 returning Y.
                If drap = 0 Then

                    b.X = XYCORDO(0, 1)
                    b.Y = XYCORDO(0, 2)
                    a.p1.X = tableaudessin(3, pointé)
                    a.p1.Y = tableaudessin(4, pointé)
                    a.p2.X = tableaudessin(5, pointé)
                    a.p2.Y = tableaudessin(6, pointé)
                    c = 1
                    MI = droiteperpen(a, b, c)
                    c = 2
                    MI2 = droiteperpen(a, b, c)

                    x1 = tableaudessin(3, pointé)
                    y1 = tableaudessin(4, pointé)
                    x2 = tableaudessin(5, pointé)
                    y2 = tableaudessin(6, pointé)
                    d = 1
                    l = TROUVEAB(x1, y1, x2, y2, d)
                    d = 2
                    l2 = TROUVEAB(x1, y1, x2, y2, d)

                    d = 2
                    Xf = TROUVECOORXYINTER(MI, MI2, l, l2, d)
                    d = 1
                    YF = TROUVECOORXYINTER(MI, MI2, l, l2, d)

                End If
                ' The preview is drawn directly on Dessin_image; memfonction(1..2) receive the
                ' end, (3..4) the clicked point and (5) the entity index.
                dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, Xf * zoom, YF * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")

                memfonction(1) = Xf
                memfonction(2) = YF

                memfonction(3) = XYCORDO(0, 1)
                memfonction(4) = XYCORDO(0, 2)
                memfonction(5) = pointé

            End If

        End If

        ' VB evaluates And before Or, so this means outil 51 with a hovered entity of type 3 or 2.
        ' It builds the tangent from the clicked point to a circle with centre in rows 3-4 and
        ' radius in row 5.
        If outil = 51 And Not pointé = -1 And tableaudessin(1, pointé) = 3 Or outil = 51 And Not pointé = -1 And tableaudessin(1, pointé) = 2 Then
            deselectionne()
            Dessin_image.Refresh()
            tableaudessin(9, pointé) = 4
            x1 = (XYCORDO(0, 1) - tableaudessin(3, pointé)) * (XYCORDO(0, 1) - tableaudessin(3, pointé))
            y1 = (XYCORDO(0, 2) - tableaudessin(4, pointé)) * (XYCORDO(0, 2) - tableaudessin(4, pointé))
            ' y1 becomes the distance d to the centre, l2 the tangent length √(d² − R²), x1 =
            ' atan(R / l2). Example: point (0, 0), centre (10, 0), R = 6: d = 10, l2 = 8, x1 ≈
            ' 36.87°. With the point inside the circle, d² − R² is negative and Math.Sqrt returns
            ' NaN.
            y1 = Math.Sqrt(x1 + y1)

            x4 = tableaudessin(5, pointé)
            l2 = Math.Sqrt((y1 * y1) - (x4 * x4))

            x1 = Math.Atan(x4 / l2)
            x2 = tableaudessin(3, pointé) - XYCORDO(0, 1)
            y2 = tableaudessin(4, pointé) - XYCORDO(0, 2)
            x2 = agl2L(x2, y2)

            x3 = sx - XYCORDO(0, 1)
            MI2 = sy - XYCORDO(0, 2)
            MI2 = agl2L(x3, MI2)
            ' The side is picked by comparing the pointer's direction angle with the centre
            ' direction; in the example a greater angle gives x2 = 36.87° and tangent point (6.4,
            ' 4.8), which lies 6 from the centre.
            If MI2 > x2 Then
                x2 += x1
            Else
                x2 -= x1
            End If

            Xf = XYCORDO(0, 1) + (l2 * Math.Cos(x2))
            YF = XYCORDO(0, 2) + (l2 * Math.Sin(x2))


            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, Xf * zoom, YF * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")

            memfonction(1) = Xf
            memfonction(2) = YF

            memfonction(3) = XYCORDO(0, 1)
            memfonction(4) = XYCORDO(0, 2)
            memfonction(5) = pointé


        End If

        ' With outil 11 after two clicks, the same perpendicular preview as outil 50 is drawn, but
        ' only the end point is stored, in memfonction(1..2).
        If outil = 11 And clickoutil = 2 And Not pointé = -1 Then
            If tableaudessin(1, pointé) = 1 Then

                deselectionne()
                tableaudessin(9, pointé) = 4
                Dessin_image.Refresh()
                If tableaudessin(3, pointé) = tableaudessin(5, pointé) Then
                    Xf = tableaudessin(3, pointé)
                    YF = XYCORDO(0, 2)
                    drap = 1
                End If

                If tableaudessin(4, pointé) = tableaudessin(6, pointé) Then
                    Xf = XYCORDO(0, 1)
                    YF = tableaudessin(4, pointé)
                    drap = 1
                End If
                If drap = 0 Then

                    b.X = XYCORDO(0, 1)
                    b.Y = XYCORDO(0, 2)
                    a.p1.X = tableaudessin(3, pointé)
                    a.p1.Y = tableaudessin(4, pointé)
                    a.p2.X = tableaudessin(5, pointé)
                    a.p2.Y = tableaudessin(6, pointé)
                    c = 1
                    MI = droiteperpen(a, b, c)
                    c = 2
                    MI2 = droiteperpen(a, b, c)

                    x1 = tableaudessin(3, pointé)
                    y1 = tableaudessin(4, pointé)
                    x2 = tableaudessin(5, pointé)
                    y2 = tableaudessin(6, pointé)
                    d = 1
                    l = TROUVEAB(x1, y1, x2, y2, d)
                    d = 2
                    l2 = TROUVEAB(x1, y1, x2, y2, d)

                    d = 2
                    Xf = TROUVECOORXYINTER(MI, MI2, l, l2, d)
                    d = 1
                    YF = TROUVECOORXYINTER(MI, MI2, l, l2, d)

                End If
                dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, Xf * zoom, YF * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")
                memfonction(1) = Xf
                memfonction(2) = YF
            End If
        End If
    End Sub


    ''' <summary>
    ''' Resets the click counter and cotn(0..3), then clears the selection.
    ''' </summary>
    Public Sub appelcot()

        clickoutil = 0
        cotn(0) = 0
        cotn(1) = 0
        cotn(2) = 0
        cotn(3) = 0
        deselectionne()
    End Sub


    ''' <summary>
    ''' Draws an arrowhead at (X1, y1) as two strokes of length longueurcotvar, at anglecotvar/2
    ''' either side of angle; the strokes extend toward angle, so the tip points the opposite way.
    ''' rayon and angle2 hold the X and Y of a stroke's far end.
    ''' </summary>
    Public Sub dessine_flêche(ByRef X1 As Single, ByRef y1 As Single, ByRef angle As Single, ByVal cou As Short, ByVal e As System.Drawing.Graphics)
        Dim alpha, rayon, angle2 As Single
        Dim teta As Single

        alpha = anglecotvar
        ' anglecotvar is in degrees; multiplying by radians/2 gives half the opening in radians.
        ' Example: anglecotvar = 30, angle = 0, length 3: strokes end at (X1 + 2.90, y1 − 0.78)
        ' then (X1 + 2.90, y1 + 0.78).
        alpha *= radians / 2
        teta = angle - alpha
        rayon = X1 + (longueurcotvar * Math.Cos(teta))
        angle2 = y1 + (longueurcotvar * Math.Sin(teta))

        ' Drawing coordinates are scaled by zoom here, while the origin offsets are passed
        ' separately.
        dessine(e, rayon * zoom, angle2 * zoom, X1 * zoom, y1 * zoom, 0, 0, 1, cou, origine.Left, origine.Top, "", 0)
        teta = angle + alpha
        rayon = X1 + (longueurcotvar * Math.Cos(teta))
        angle2 = y1 + (longueurcotvar * Math.Sin(teta))

        dessine(e, rayon * zoom, angle2 * zoom, X1 * zoom, y1 * zoom, 0, 0, 1, cou, origine.Left, origine.Top, "", 0)

    End Sub

End Class
End Namespace
