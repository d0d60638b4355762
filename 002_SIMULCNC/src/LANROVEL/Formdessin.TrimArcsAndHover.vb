' Handles mouse work on the drawing: finding the line, circle or arc under a point, box-selecting
' entities, deleting an entity, and splitting an arc at its intersections so the clicked piece is
' removed. Entities are stored column by column in tableaudessin. Row 1 holds the type: 1 line, 2
' circle, 3 arc, 255 deleted, and 0 ends the list, so every scan stops at the first type 0.
' Intersections are stored the same way in fichierintersec: row 3 is the used/deleted/end flag and
' rows 4 and 5 name the two entities involved. Deletion marks rows instead of shifting them, so
' indices held elsewhere stay valid.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    '########################################################################################################################

    '########################################################################################################################
    Public Sub ajustagearccercle(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)
        'ajustage d'un arc à un cercle
        On Error Resume Next
        ' Splits arc cc at the intersection points recorded for it, then recreates every piece
        ' except the one containing the click (sx, sy). The work tables use column 3 for an angle
        ' value and column 4 as a flag (0 end, 1 live, 2 consumed), with rows 0–200. Under On
        ' Error Resume Next, any failing statement, such as an index past that range, is skipped
        ' instead of raised.
        Dim p1 As Single
        Dim p2 As Single
        Dim puissance As Single
        Dim tb(,) As Single
        Dim ind As Short
        Dim ind2 As Short
        Dim indcercle As Short
        Dim tabpoint() As Object
        Dim ind3 As Short
        Dim pointsaver As Single

        Dim tab2pointfinal(,) As Single
        Dim ind4 As Short

        Dim temp As Short
        tb = New Single(200, 4) {}

        ' tabpoint holds a copy of the entity's rows 1–7, so rewriting the angles below leaves
        ' tableaudessin untouched.
        tabpoint = New Object(11) {}
        tabpoint(1) = tableaudessin(1, cc)
        tabpoint(2) = tableaudessin(2, cc)
        tabpoint(3) = tableaudessin(3, cc)
        tabpoint(4) = tableaudessin(4, cc)
        tabpoint(5) = tableaudessin(5, cc)
        tabpoint(6) = tableaudessin(6, cc)
        tabpoint(7) = tableaudessin(7, cc)
        ' Turns start plus sweep into two end angles scaled by radians and wraps them at 360 *
        ' radians. Both are then mirrored as 360 minus the angle. Example: start 30°, sweep 60°
        ' gives ends 30° and 90°, which become tabpoint(7) = 330° and tabpoint(6) = 270°.
        p1 = tabpoint(6) * radians + tabpoint(7) * radians
        If p1 > 360 * radians Then p1 = p1 - 360 * radians
        tabpoint(7) = tabpoint(6) * radians
        tabpoint(6) = p1
        tabpoint(7) = 360 * radians - tabpoint(7)
        tabpoint(6) = 360 * radians - tabpoint(6)
        If tabpoint(7) > 360 * radians Then tabpoint(7) = tabpoint(7) - 360 * radians
        If tabpoint(6) > 360 * radians Then tabpoint(6) = tabpoint(6) - 360 * radians

        'Cherche les pt d'intersection de l'Arc
        While (fichierintersec(3, ind) <> 0)
            ' Keeps only live intersection rows (flag not 255) that name cc as either of their two
            ' entities.
            If fichierintersec(3, ind) <> 255 And (fichierintersec(4, ind) = cc Or fichierintersec(5, ind) = cc) Then
                ' A point whose distancerayon value, rounded to two decimals, equals either
                ' mirrored end angle already sits at an arc end, so it is not used as a cut point.
                If Math.Round(distancerayon(fichierintersec(1, ind), fichierintersec(2, ind), tabpoint(3), tabpoint(4), 0), 2) <> Math.Round(tabpoint(6), 2) And Math.Round(distancerayon(fichierintersec(1, ind), fichierintersec(2, ind), tabpoint(3), tabpoint(4), 0), 2) <> Math.Round(tabpoint(7), 2) Then

                    tb(ind2, 1) = fichierintersec(1, ind)
                    tb(ind2, 2) = fichierintersec(2, ind)
                    tb(ind2, 3) = distancerayon(fichierintersec(1, ind), fichierintersec(2, ind), tabpoint(3), tabpoint(4), 0)
                    ' Flag 1 marks the row live for the sort below; ind2 and indcercle both count
                    ' the collected points.
                    tb(ind2, 4) = 1
                    ind2 = ind2 + 1
                    indcercle = indcercle + 1
                    temp = temp + 1
                End If
            End If
            ind = ind + 1
        End While
        ' With no cut point, the whole entity is deleted and the routine stops.
        If temp = 0 Then
            supprent(cc)
            Dessin_image.Refresh()
            Exit Sub
        End If
        Dim tableautrie(,) As Single
        ReDim tableautrie(200, 4)
        ind2 = 0
        ' This pass finds the largest collected value, which resets the minimum search at the
        ' start of each sorting pass.
        pointsaver = tb(0, 3)
        While tb(ind2, 4) <> 0
            If tb(ind2, 3) > pointsaver Then
                pointsaver = tb(ind2, 3)
            End If
            ind2 = ind2 + 1
        End While
        p1 = pointsaver
        ind2 = 0
        ' Selection sort. Each pass scans tb up to its flag-0 terminator and remembers the
        ' smallest still-live value in ind3. At the terminator, that value is copied to
        ' tableautrie, its row is flagged 2, and the scan restarts at row 0. This repeats until
        ' indcercle values are placed in ascending order; ties use <=, so the later of two equal
        ' values is taken first.
        While ind4 < indcercle
            If tb(ind2, 3) <= pointsaver And tb(ind2, 4) = 1 Then
                ind3 = ind2
                pointsaver = tb(ind2, 3)
            End If
            If tb(ind2, 4) = 0 Then
                p2 = 1
                tableautrie(ind4, 3) = tb(ind3, 3)
                tableautrie(ind4, 4) = 1
                tb(ind3, 4) = 2
                ind4 = ind4 + 1
                pointsaver = p1
            End If
            If tb(ind2, 4) = 1 Or tb(ind2, 4) = 2 Then ind2 = ind2 + 1
            If p2 = 1 Then
                ind2 = 0
                p2 = 0
            End If
        End While

        'on elimine tous les pt trop proche deplacer les chiffres en q1

        ReDim tab2pointfinal(200, 4)
        ' The smallest value always seeds tab2pointfinal; temp then counts the cut points kept.
        If tableautrie(0, 4) <> 0 Then
            pointsaver = tableautrie(0, 3)
            tab2pointfinal(0, 3) = tableautrie(0, 3)
            tab2pointfinal(0, 4) = 1
            p2 = 1
            p1 = 1
            temp = 1
        Else
            temp = 0
        End If

        While tableautrie(p1, 4) <> 0
            ' A value equal to its predecessor at two decimals is dropped as a duplicate.
            ' pointsaver still advances, so a run of equal values keeps only its first.
            If Math.Round(tableautrie(p1, 3), 2) = Math.Round(pointsaver, 2) Then
                tableautrie(p1, 4) = 2
            Else
                ' A value equal to either arc end at two decimals is dropped as well.
                If Math.Round(tableautrie(p1, 3), 2) <> Math.Round(tabpoint(6), 2) And Math.Round(tableautrie(p1, 3), 2) <> Math.Round(tabpoint(7), 2) Then

                    tab2pointfinal(p2, 3) = tableautrie(p1, 3)
                    tab2pointfinal(p2, 4) = 1
                    p2 = p2 + 1
                    temp = temp + 1
                Else
                    tableautrie(p1, 4) = 2
                End If
            End If
            pointsaver = tableautrie(p1, 3)
            p1 = p1 + 1
        End While

        If temp = 0 Then
            supprent(cc)
            Dessin_image.Refresh()
        End If

        Dim tabfinal(,) As Single
        ReDim tabfinal(200, 6)
        ' Each tabfinal row is one piece. Columns 1–3 hold centre x, y and radius, column 5 the
        ' piece's start angle, column 4 its end angle, and column 6 = 1 is the live flag. Piece 0
        ' runs from the arc's own start to the first cut.
        tabfinal(0, 1) = tabpoint(3)
        tabfinal(0, 2) = tabpoint(4)
        tabfinal(0, 3) = tabpoint(5)
        tabfinal(0, 5) = tabpoint(7)
        tabfinal(0, 4) = tab2pointfinal(0, 3)
        tabfinal(0, 6) = 1
        p2 = tab2pointfinal(0, 3)
        ind4 = 1
        ' Each further cut closes a piece that starts at the previous cut. With the closing piece
        ' below, n cut points give n + 1 pieces.
        If temp > 1 Then
            While tab2pointfinal(ind4, 4) <> 0
                Dim nomarc As String
                nomarc = CStr(ind4)
                nomarc = "arc" & nomarc
                tabfinal(ind4, 1) = tabpoint(3)
                tabfinal(ind4, 2) = tabpoint(4)
                tabfinal(ind4, 3) = tabpoint(5)
                tabfinal(ind4, 5) = p2
                tabfinal(ind4, 4) = tab2pointfinal(ind4, 3)
                tabfinal(ind4, 6) = 1
                p2 = tab2pointfinal(ind4, 3)
                ind4 = ind4 + 1
            End While
        End If
        ' The final piece runs from the last cut to the arc's end angle. The row after it stays
        ' zero, which ends the scans that follow.
        tabfinal(ind4, 1) = tabpoint(3)
        tabfinal(ind4, 2) = tabpoint(4)
        tabfinal(ind4, 3) = tabpoint(5)
        tabfinal(ind4, 5) = p2

        tabfinal(ind4, 4) = tabpoint(6)
        tabfinal(ind4, 6) = 1
        ind4 = 0
        'trouvé le pt le plus près du clik
        temp = -1
        ind4 = 0
        While tabfinal(ind4, 6) <> 0
            ' The click must lie on the circle: its distance from the centre, rounded to a whole
            ' unit, must equal the rounded radius. This test gives the same result for every
            ' piece.
            puissance = (sx - tabpoint(3)) * (sx - tabpoint(3))
            puissance = puissance + (tabpoint(4) - sy) * (tabpoint(4) - sy)
            puissance = Math.Sqrt(puissance)
            puissance = Math.Round(puissance)
            If puissance = Math.Round(tabpoint(5)) Then
                p1 = Math.Round(tabfinal(ind4, 4), 2)
                p2 = Math.Round(tabfinal(ind4, 5), 2)
                pointsaver = sx - tabpoint(3)
                tableautrie(0, 1) = sy - tabpoint(4)
                ' The click's angle around the centre is rounded to two decimals and compared with
                ' the piece's two bounds.
                puissance = agl2L(pointsaver, tableautrie(0, 1))
                puissance = Math.Round(puissance, 2)
                ' For a normal piece, the angle must lie between end p1 and start p2 with p1 <=
                ' p2. When p1 >= p2 the piece crosses angle zero, and the click matches at or
                ' above p1 or at or below p2. A later matching piece overrides an earlier one.
                If puissance >= p1 And puissance <= p2 And p1 <= p2 Then
                    temp = ind4
                End If

                If p1 >= p2 Then
                    If puissance >= p1 Or puissance <= p2 Then
                        temp = ind4

                    End If
                End If


            End If
            ind4 = ind4 + 1
        End While

        ' A click off the arc, or outside every piece, leaves the drawing unchanged.
        If temp = -1 Then
            Exit Sub
            'erreur pas d'entité proche
        End If

        'deplace les chiffres en q1
        supprent(cc)
        ' The original entity is removed first; then each piece other than the clicked one is
        ' handed on through XYCORDO.
        ind4 = 0
        While tabfinal(ind4, 6) <> 0
            If ind4 <> temp Then


                XYCORDO(0, 1) = tabfinal(ind4, 1)
                XYCORDO(0, 2) = tabfinal(ind4, 2)
                XYCORDO(1, 1) = tabfinal(ind4, 3)
                XYCORDO(1, 2) = tabfinal(ind4, 5)
                ' The start angle is converted back with degrées and un-mirrored by negation. The
                ' sweep is the negated sum of the end angle and that value, which is start minus
                ' end. Example: piece start 310°, end 270° gives XYCORDO(1,2) = -310 and
                ' XYCORDO(2,1) = -(270 - 310) = 40. The wrap below turns the start into 50, so the
                ' piece runs from 50° for 40°.
                XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                XYCORDO(2, 1) = (tabfinal(ind4, 4) * degrées + XYCORDO(1, 2)) * -1
                ' The sweep was computed from the still-negative start before the start is
                ' wrapped; any negative result gains 360.
                If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                ' enregistre_type is called with 3, the arc type code used in tableaudessin, once
                ' all XYCORDO cells for the piece are set.
                enregistre_type(3, 0)

            End If
            ind4 = ind4 + 1
        End While

        Dessin_image.Refresh()
    End Sub

    ''' <summary>
    ''' Returns 1 when point p1 lies strictly inside segment D1 within one unit, otherwise 0. The
    ''' slope is taken with Y inverted, (y1 - y2) / (x2 - x1). The point's rise from D1.p1 is
    ''' compared with Int((p.X - x1) * slope), using a strict ±1 tolerance. Example: D1 from (0,0)
    ''' to (10,-10) has slope 1; point (5,-5) gives Int(5) = 5 against 0 - (-5) = 5, which lies
    ''' within (4, 6), and X = 5 is between 0 and 10, so the result is 1.
    ''' </summary>
    Private Function controleligneajust(ByVal D1 As CadLine, ByVal p1 As CadPoint) As Byte
        Dim coef As Single
        Dim erreurmesureclik As Single

        erreurmesureclik = 1
        ' For a vertical segment this floating-point division gives an infinite or NaN value, so
        ' the first test fails and the vertical branch below decides.
        coef = (D1.p1.Y - D1.p2.Y) / (D1.p2.X - D1.p1.X)

        If Int((p1.X - D1.p1.X) * coef) < (D1.p1.Y - p1.Y) + erreurmesureclik And _
        Int((p1.X - D1.p1.X) * coef) > (D1.p1.Y - p1.Y) - erreurmesureclik Then
            ' Both X comparisons are strict, so the endpoints themselves never count, in either
            ' direction along the segment.
            If p1.X < D1.p2.X And p1.X > D1.p1.X Then
                Return 1
            End If
            If p1.X > D1.p2.X And p1.X < D1.p1.X Then
                Return 1
            End If
        End If

        ' Vertical case: the rounded X must equal both ends, and Y must lie strictly between them,
        ' whichever end is higher.
        If Math.Round(p1.X) = Math.Round(D1.p1.X) And Math.Round(p1.X) = Math.Round(D1.p2.X) Then
            If D1.p1.Y > D1.p2.Y Then
                If p1.Y < D1.p1.Y And p1.Y > D1.p2.Y Then Return 1
            Else
                If p1.Y > D1.p1.Y And p1.Y < D1.p2.Y Then Return 1
            End If

        End If


        Return 0
    End Function
    ''' <summary>
    ''' Deletes entity e by setting its type to 255 and clearing rows 2–9. A type of 0 would instead
    ''' end every scan at this row and hide the entities after it. Intersections naming e are then
    ''' flagged too.
    ''' </summary>
    Public Sub supprent(ByVal e As Short)
        tableaudessin(1, e) = 255
        tableaudessin(2, e) = 0
        tableaudessin(3, e) = 0
        tableaudessin(4, e) = 0
        tableaudessin(5, e) = 0
        tableaudessin(6, e) = 0
        tableaudessin(7, e) = 0
        tableaudessin(8, e) = 0
        tableaudessin(9, e) = 0
        supprimerintersect(e)
    End Sub
    ''' <summary>
    ''' Returns the index of the entity under (sx, sy), or -1. Lines are checked over the whole
    ''' table first, then arcs, then circles, so a line wins over an arc or circle at the same spot.
    ''' Rows of type 255 match no case and are skipped. With no As clause, the result is an Object.
    ''' </summary>
    Public Function survole_entitée(ByVal sx As Single, ByRef sy As Single)
        Dim precision As Short    'precision de la mesure du survole
        'survole des pt
        'calcul de la distance entre le click et les différents pt
        Dim ly, lx, lxb, lyb As Single
        Dim indexpoint As Short

        '###############################################################################################
        'LINE
        '###############################################################################################

        Dim x, y As Single
        ' Both branches set precision to 0, so distances are compared in whole units at any zoom.
        If zoom > 15 Then
            precision = 0
        Else
            precision = 0
        End If
        indexpoint = 0
        While tableaudessin(1, indexpoint) <> 0
            lx = tableaudessin(3, indexpoint)
            ly = tableaudessin(4, indexpoint)
            lxb = tableaudessin(5, indexpoint)
            lyb = tableaudessin(6, indexpoint)
            Select Case tableaudessin(1, indexpoint)
                Case 1  'line
                    Dim erreurmesureclik As Short
                    Dim coef As Double
                    erreurmesureclik = 1
                    ' Same test as controleligneajust, applied to the table values: a ±1 tolerance
                    ' on the truncated rise and a strict X range, with the vertical case handled
                    ' separately.
                    coef = (ly - lyb) / (lxb - lx)
                    If Int((sx - tableaudessin(3, indexpoint)) * coef) < tableaudessin(4, indexpoint) - sy + erreurmesureclik And _
                    Int((sx - tableaudessin(3, indexpoint)) * coef) > tableaudessin(4, indexpoint) - sy - erreurmesureclik Then
                        If sx < tableaudessin(5, indexpoint) And sx > tableaudessin(3, indexpoint) Then
                            Return indexpoint
                        End If
                        If sx > tableaudessin(5, indexpoint) And sx < tableaudessin(3, indexpoint) Then
                            Return indexpoint
                        End If
                    End If
                    If Math.Round(sx) = Math.Round(tableaudessin(3, indexpoint)) And Math.Round(sx) = Math.Round(tableaudessin(5, indexpoint)) Then
                        If tableaudessin(4, indexpoint) > tableaudessin(6, indexpoint) Then
                            If sy < tableaudessin(4, indexpoint) And sy > tableaudessin(6, indexpoint) Then
                                Return indexpoint
                            End If
                        Else
                            If sy > tableaudessin(4, indexpoint) And sy < tableaudessin(6, indexpoint) Then
                                Return indexpoint
                            End If
                        End If
                    End If


            End Select
            indexpoint = indexpoint + 1
        End While
        '###############################################################################################
        'ARC
        '###############################################################################################

        Dim angle1, angle2, valeurclick As Single
        Dim d As Single
        indexpoint = 0
        While tableaudessin(1, indexpoint) <> 0
            lx = tableaudessin(3, indexpoint)
            ly = tableaudessin(4, indexpoint)
            lxb = tableaudessin(5, indexpoint)
            lyb = tableaudessin(6, indexpoint)
            Select Case tableaudessin(1, indexpoint)
                Case 3  'arc
                    valeurclick = (sx - tableaudessin(3, indexpoint)) * (sx - tableaudessin(3, indexpoint))
                    valeurclick = valeurclick + (tableaudessin(4, indexpoint) - sy) * (tableaudessin(4, indexpoint) - sy)
                    valeurclick = Math.Sqrt(valeurclick)
                    valeurclick = Math.Round(valeurclick, precision)
                    ' An arc is hit when the rounded distance from its centre equals its rounded
                    ' radius and the click's angle falls within its span.
                    If valeurclick = Math.Round(tableaudessin(5, indexpoint), precision) Then
                        angle1 = Math.Round(tableaudessin(6, indexpoint), 2)
                        angle2 = Math.Round(tableaudessin(7, indexpoint), 2)
                        ' The end angle is start plus sweep, wrapped past 360; both angles are
                        ' then mirrored as 360 minus each. Example: start 30, sweep 60 gives
                        ' angle1 = 330 and angle2 = 270, and a click at 300 satisfies 270 <= 300
                        ' <= 330.
                        angle2 = angle1 + angle2
                        If angle2 > 360 Then angle2 = angle2 - 360
                        angle2 = 360 - angle2
                        angle1 = 360 - angle1
                        ' y receives the X offset and x the Y offset, so agl2L gets (dx, dy) in
                        ' the same order as in ajustagearccercle.
                        y = sx - tableaudessin(3, indexpoint)
                        x = sy - tableaudessin(4, indexpoint)
                        d = agl2L(y, x) * degrées
                        d = Math.Round(d, 2)
                        If d <= angle1 And d >= angle2 And angle1 >= angle2 Then
                            Return indexpoint
                        End If
                        ' Arc crossing zero. Example: start 350, sweep 20 gives angle2 = 360 - 10
                        ' = 350 and angle1 = 10, so a click matches at or below 10 or at or above
                        ' 350.
                        If angle1 <= angle2 Then
                            If d <= angle1 Or d >= angle2 Then
                                Return indexpoint
                            End If
                        End If
                    End If
            End Select
            indexpoint = indexpoint + 1
        End While

        '###############################################################################################
        'CERCLE
        '###############################################################################################

        Dim valeurerr As Single
        indexpoint = 0
        While tableaudessin(1, indexpoint) <> 0
            lx = tableaudessin(3, indexpoint)
            ly = tableaudessin(4, indexpoint)
            lxb = tableaudessin(5, indexpoint)
            lyb = tableaudessin(6, indexpoint)
            Select Case tableaudessin(1, indexpoint)
                Case 2  'cercle
                    valeurerr = (sx - tableaudessin(3, indexpoint)) * (sx - tableaudessin(3, indexpoint))
                    valeurerr = valeurerr + (tableaudessin(4, indexpoint) - sy) * (tableaudessin(4, indexpoint) - sy)
                    valeurerr = Math.Sqrt(valeurerr)
                    valeurerr = Math.Round(valeurerr, precision)
                    ' A circle only needs the rounded distance from its centre to equal its
                    ' rounded radius.
                    If valeurerr = Math.Round(tableaudessin(5, indexpoint), precision) Then
                        Return indexpoint
                    End If
            End Select
            indexpoint = indexpoint + 1
        End While
        ' No line, arc or circle passes under the point.
        Return -1
    End Function

    ''' <summary>
    ''' Sets column 3 to 255 on every intersection row naming fichiersup as either entity, instead
    ''' of removing the row. This keeps row order and the 0 terminator intact. The parameter itself
    ''' is never changed.
    ''' </summary>
    Public Sub supprimerintersect(ByRef fichiersup As Short)
        Dim z As Short

        While fichierintersec(3, z) <> 0

            If fichierintersec(4, z) = fichiersup Or fichierintersec(5, z) = fichiersup Then
                fichierintersec(3, z) = 255
            End If
            z = z + 1
        End While

    End Sub
    ''' <summary>
    ''' Checks rows 0–4 of fichiertangent as circles, with the centre in columns 3 and 4 and the
    ''' radius in column 5. Returns the first row whose rounded distance from (sx, sy) equals its
    ''' rounded radius, or -1. Runtime errors are skipped by On Error Resume Next.
    ''' </summary>
    Public Function survole_tangent(ByVal sx As Single, ByRef sy As Single)
        '#####################################################################################################
        On Error Resume Next
        '#####################################################################################################

        Dim indtangent As Short
        Dim y As Single
        Do Until indtangent = 5
            y = (sx - fichiertangent(3, indtangent)) * (sx - fichiertangent(3, indtangent))
            y = y + (fichiertangent(4, indtangent) - sy) * (fichiertangent(4, indtangent) - sy)
            y = Math.Sqrt(y)
            y = Math.Round(y)

            If y = Math.Round(fichiertangent(5, indtangent)) Then
                Return indtangent
            End If
            indtangent = indtangent + 1
        Loop
        Return -1
    End Function
    ''' <summary>
    ''' Box selection between corners (sx, sy) and (sx2, sy2), which may be given in either order.
    ''' An entity gets highlight flag row 9 = 1 when all its tested coordinates lie strictly inside.
    ''' Flags already set are never cleared here.
    ''' </summary>
    Public Sub survoleselect(ByVal sx As Single, ByRef sy As Single, ByVal sx2 As Single, ByRef sy2 As Single)
        'recherche des entité svg
        Dim indexpoint As Short
        Dim j As Short
        '#####################################################################################################
        'LINE
        '#############################################################################################
        indexpoint = 0
        While tableaudessin(1, indexpoint) <> 0

            j = 0
            Select Case tableaudessin(1, indexpoint)
                Case 1  'line
                    '#####################################################################################################
                    '   end line
                    '#####################################################################################################

                    If (tableaudessin(3, indexpoint) > sx And tableaudessin(3, indexpoint) < sx2) Or (tableaudessin(3, indexpoint) < sx And tableaudessin(3, indexpoint) > sx2) Then
                        ' j counts how many of the line's four coordinates fall strictly between
                        ' the box bounds. All four are needed, so a line whose end lies on a box
                        ' edge is not selected.
                        j = j + 1
                    End If
                    If (tableaudessin(4, indexpoint) > sy And tableaudessin(4, indexpoint) < sy2) Or (tableaudessin(4, indexpoint) < sy And tableaudessin(4, indexpoint) > sy2) Then
                        j = j + 1
                    End If
                    If (tableaudessin(5, indexpoint) > sx And tableaudessin(5, indexpoint) < sx2) Or (tableaudessin(5, indexpoint) < sx And tableaudessin(5, indexpoint) > sx2) Then
                        j = j + 1
                    End If
                    If (tableaudessin(6, indexpoint) > sy And tableaudessin(6, indexpoint) < sy2) Or (tableaudessin(6, indexpoint) < sy And tableaudessin(6, indexpoint) > sy2) Then
                        j = j + 1
                    End If
                    If j >= 4 Then
                        'surligne rouge
                        tableaudessin(9, indexpoint) = 1
                    End If

                ' Circles and arcs are tested on their centre only (rows 3 and 4), so one is
                ' selected when its centre is inside the box, even if the outline crosses the
                ' edge.
                Case 2, 3
                    '#####################################################################################################
                    '   end cercle et arc
                    '#####################################################################################################

                    If (tableaudessin(3, indexpoint) > sx And tableaudessin(3, indexpoint) < sx2) Or (tableaudessin(3, indexpoint) < sx And tableaudessin(3, indexpoint) > sx2) Then
                        j = j + 1
                    End If
                    If (tableaudessin(4, indexpoint) > sy And tableaudessin(4, indexpoint) < sy2) Or (tableaudessin(4, indexpoint) < sy And tableaudessin(4, indexpoint) > sy2) Then
                        j = j + 1
                    End If
                    If j >= 2 Then
                        'surligne rouge
                        tableaudessin(9, indexpoint) = 1
                    End If

            End Select

            indexpoint = indexpoint + 1
        End While
        ' Redraws so the newly flagged entities show highlighted.
        Dessin_image.Refresh()
    End Sub

    ''' <summary>
    ''' Ends the current tool. It zeroes clickoutil, outil, all six XYCORDO cells and
    ''' texteprovisoire(0), then deselects and redraws.
    ''' </summary>
    Public Sub end_outil()
        clickoutil = 0
        outil = 0
        XYCORDO(0, 1) = 0
        XYCORDO(0, 2) = 0
        XYCORDO(1, 1) = 0
        XYCORDO(1, 2) = 0
        XYCORDO(2, 1) = 0
        XYCORDO(2, 2) = 0
        texteprovisoire(0) = 0
        déselectionne()
        Dessin_image.Refresh()
    End Sub


End Class
End Namespace
