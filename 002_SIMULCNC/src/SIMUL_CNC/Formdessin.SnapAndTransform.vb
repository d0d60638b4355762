' Snaps a drawing-space position to nearby features of the part, and applies whole-part
' transforms. accrocheligne reads the entity table tableaudessin and the intersection table
' fichierintersec, then places the accrocherond marker and records the snapped point in accrox and
' accroy. The transform routines work only on entries whose row 9 flag is 1. For each one they
' stage new geometry in XYCORDO and pass it to enregistre_type. DoubleProfil sets the required
' order: select, rotate, select again, mirror, then move trajectoire to match. Every table scan
' stops at the first entry whose row 1 type is 0.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region " gestion du dessin "

    ''' <summary>
    ''' Tests (sx, sy) against every snap candidate in a fixed order: black entities, then
    ''' intersections, then the origin. Each match overwrites accrox, accroy, élement and the marker
    ''' position, so the last match wins. Comparisons use Math.Round, so points match when they
    ''' round to the same whole units; for example 10.4 and 9.6 both give 10.
    ''' </summary>
    Private Sub accrocheligne(ByRef sx As Single, ByRef sy As Single)
        Dim i, t, compt As Short
        Dim lrv1, lrv2, x, y As Single
        ' In the entity scan, a statement that raises an error is skipped and the scan carries on
        ' with the next statement.
        On Error Resume Next
        compt = 0
        ' Row 1 holds the entity type (1 = two points, 2 = centre and radius, 3 = centre, radius,
        ' start angle and added angle); 0 ends the table.
        While tableaudessin(1, compt) <> 0
            ' Only entities drawn in black can be snapped to; any other colour is passed over.
            If tableauColor(compt).ToArgb = Color.Black.ToArgb Then
                Select Case tableaudessin(1, compt)
                    Case 3
                        If Math.Round(sx) = Math.Round(tableaudessin(3, compt)) And Math.Round(sy) = Math.Round(tableaudessin(4, compt)) Then
                            ' Drawing to screen conversion, centred on the marker, with Y
                            ' inverted: x = 10, zoom = 2, origine.Left = 100 and a marker width of
                            ' 8 give Left = 20 + 100 - 4 = 116.
                            accrocherond.Left = tableaudessin(3, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(4, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(3, compt)
                            accroy = tableaudessin(4, compt)
                            t = 1
                            élement = " centre "
                        End If

                        ' Distance from the pointer to the centre, rounded to a whole number. If
                        ' it equals the rounded radius, the pointer lies on the curve.
                        lrv2 = (sx - tableaudessin(3, compt)) * (sx - tableaudessin(3, compt))
                        lrv2 += (tableaudessin(4, compt) - sy) * (tableaudessin(4, compt) - sy)
                        lrv2 = Math.Sqrt(lrv2)
                        lrv2 = Math.Round(lrv2)
                        ' Being on the curve first snaps to the centre. The angle tests below may
                        ' then replace that with an end point.
                        If lrv2 = Math.Round(tableaudessin(5, compt)) Then
                            accrocherond.Left = tableaudessin(3, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(4, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(3, compt)
                            accroy = tableaudessin(4, compt)
                            t = 1
                            élement = " centre "


                            x = sx - tableaudessin(3, compt)
                            y = sy - tableaudessin(4, compt)
                            ' The pointer's angle about the centre is flipped to 360*radians minus
                            ' itself, which puts it in the same convention as the stored start
                            ' angle in row 6.
                            lrv1 = CSng(agl2L(x, y))
                            lrv1 = 360 * radians - lrv1


                            lrv2 = tableaudessin(6, compt) * radians
                            ' Angles are compared after rounding to one decimal in radians, so
                            ' 0.52 and 0.48 both become 0.5 and count as equal.
                            If Math.Round(lrv1, 1) = Math.Round(lrv2, 1) Then

                                lrv2 = 360 * radians - lrv2
                                ' Rebuilds the start point from the centre and the radius, using
                                ' the flipped angle, so that the marker sits exactly on the stored
                                ' end and not on the pointer.
                                accroy = (Math.Sin(lrv2) * tableaudessin(5, compt)) + tableaudessin(4, compt)
                                accrox = (Math.Cos(lrv2) * tableaudessin(5, compt)) + tableaudessin(3, compt)
                                t = 1

                                accrocherond.Left = accrox * zoom + origine.Left - (accrocherond.Width) / 2
                                accrocherond.Top = origine.Top - accroy * zoom - (accrocherond.Height) / 2
                                élement = " extrémitée "
                            End If


                            ' The second end is the start angle plus the added angle in row 7,
                            ' wrapped once past a full turn: 300 + 90 = 390 degrees becomes 30
                            ' degrees.
                            lrv2 = tableaudessin(6, compt) * radians + tableaudessin(7, compt) * radians
                            If lrv2 > 360 * radians Then lrv2 -= 360 * radians

                            If Math.Round(lrv1, 1) = Math.Round(lrv2, 1) Then

                                lrv2 = 360 * radians - lrv2
                                accroy = (Math.Sin(lrv2) * tableaudessin(5, compt)) + tableaudessin(4, compt)
                                accrox = (Math.Cos(lrv2) * tableaudessin(5, compt)) + tableaudessin(3, compt)
                                t = 1

                                accrocherond.Left = accrox * zoom + origine.Left - (accrocherond.Width) / 2
                                accrocherond.Top = origine.Top - accroy * zoom - (accrocherond.Height) / 2
                                élement = " extrémitée "
                            End If

                        End If
                    ' Type 2 entries snap only to their centre. This happens whether the pointer
                    ' is on the centre or anywhere on the circumference.
                    Case 2
                        If Math.Round(sx) = Math.Round(tableaudessin(3, compt)) And Math.Round(sy) = Math.Round(tableaudessin(4, compt)) Then
                            accrocherond.Left = tableaudessin(3, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(4, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(3, compt)
                            accroy = tableaudessin(4, compt)
                            t = 1
                            élement = " centre "
                        End If

                        lrv1 = (sx - tableaudessin(3, compt)) * (sx - tableaudessin(3, compt))
                        lrv1 += (tableaudessin(4, compt) - sy) * (tableaudessin(4, compt) - sy)
                        lrv1 = Math.Sqrt(lrv1)
                        lrv1 = Math.Round(lrv1)
                        If lrv1 = Math.Round(tableaudessin(5, compt)) Then
                            accrocherond.Left = tableaudessin(3, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(4, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(3, compt)
                            accroy = tableaudessin(4, compt)
                            t = 1
                            élement = " centre "
                        End If


                    ' Type 1 entries snap to either end point: rows 3 and 4 hold the first, rows 5
                    ' and 6 the second.
                    Case 1
                        If Math.Round(sx) = Math.Round(tableaudessin(3, compt)) And Math.Round(sy) = Math.Round(tableaudessin(4, compt)) Then
                            accrocherond.Left = tableaudessin(3, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(4, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(3, compt)
                            accroy = tableaudessin(4, compt)
                            t = 1
                            élement = " extrémitée "
                        End If
                        If Math.Round(sx) = Math.Round(tableaudessin(5, compt)) And Math.Round(sy) = Math.Round(tableaudessin(6, compt)) Then
                            accrocherond.Left = tableaudessin(5, compt) * zoom + origine.Left - (accrocherond.Width) / 2
                            accrocherond.Top = origine.Top - tableaudessin(6, compt) * zoom - (accrocherond.Height) / 2
                            accrox = tableaudessin(5, compt)
                            accroy = tableaudessin(6, compt)
                            t = 1
                            élement = " extrémitée "
                        End If

                End Select
            End If
            compt += 1
        End While

        ' From here on, an error jumps to L1, which resumes at L2 and so moves on to the next
        ' intersection row.
        On Error GoTo L1

        ' i starts at 0 by default. A nonzero row 3 marks a used intersection row.
        While fichierintersec(3, i) <> 0
            ' Rows whose row 3 value is 255 are still scanned but are never snapped to.
            If Math.Round(sx) = Math.Round(fichierintersec(1, i)) And Math.Round(sy) = Math.Round(fichierintersec(2, i)) And fichierintersec(3, i) <> 255 Then
                accrocherond.Left = fichierintersec(1, i) * zoom + origine.Left - (accrocherond.Width) / 2
                accrocherond.Top = origine.Top - fichierintersec(2, i) * zoom - accrocherond.Height / 2
                accrox = fichierintersec(1, i)
                accroy = fichierintersec(2, i)
                t = 1
                élement = " intersection "
            End If
L2:         i += 1
        End While

        ' The origin test runs last, so near (0, 0) it overrides every earlier match.
        If Math.Round(sx) = 0 And Math.Round(sy) = 0 Then
            accroy = 0
            accrox = 0
            t = 1
            élement = "    origine "
            accrocherond.Left = origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - accrocherond.Height / 2
        End If

        ' The picture is refreshed only when some snap was found (t was set).
        If t = 1 Then Dessin_image.Refresh()
        Exit Sub
L1:
        Resume L2
    End Sub


#End Region

#Region "modification de toute la pièce"

    ''' <summary>
    ''' The second CadselectAll is needed because rotation_pro replaces the selected entities. The
    ''' new ones have to be flagged before mirroir_pro, which only processes entries whose row 9
    ''' flag is 1. MoveTargetAll then gives trajectoire the same rotate-then-reflect change.
    ''' </summary>
    Sub DoubleProfil()
        CadselectAll()
        rotation_pro()
        CadselectAll()
        mirroir_pro()
        MoveTargetAll()
    End Sub

    ''' <summary>
    ''' Sets the row 9 selection flag on every entry up to the first type-0 row.
    ''' </summary>
    Sub CadselectAll()
        Dim i As Integer
        While tableaudessin(1, i) <> 0
            tableaudessin(9, i) = 1
            i += 1
        End While
    End Sub
    ''' <summary>
    ''' Turns all 50000 trajectoire points by 90*radians about (0, 0) with rotationpoint. The loop
    ''' does not stop at a table end marker.
    ''' </summary>
    Sub MoveTargetAll()
        Dim i As Integer
        Dim centre, target, result As CadPoint
        centre.X = 0
        centre.Y = 0
        Dim angle As Single = 90 * radians

        While i < 50000

            target.X = trajectoire(i).X
            target.Y = trajectoire(i).Y
            rotationpoint(centre, target, angle, result)
            ' Negating X after the turn reflects the path across x = 0, the line that chemin lies
            ' on in mirroir_pro.
            trajectoire(i).X = result.X * -1
            trajectoire(i).Y = result.Y
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' Passes each selected entity through mirorpoint with the line chemin, saves the result as a
    ''' new black entity, and sets the original's type to 0.
    ''' </summary>
    Sub mirroir_pro()
        ' STOPS stays at 1 for the whole pass and is reset to 0 just before end_outil.
        STOPS = 1

        Dim centre, target As CadPoint
        Dim x, y, L, L2, agl1, agl2, tt, lrv3 As Single
        Dim num As Short
        Dim i As Short
        Dim chemin As CadLine

        ' chemin runs from (0, 0) to (0, -100), so it lies on the line x = 0.
        chemin.p1.X = 0
        chemin.p1.Y = 0
        chemin.p2.X = 0
        chemin.p2.Y = -100
        While tableaudessin(1, i) <> 0
            If tableaudessin(9, i) = 1 Then
                Select Case tableaudessin(1, i)
                    Case 1

                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        ' mirorpoint returns the new point in its third argument, which is reused
                        ' as an output buffer here.
                        mirorpoint(chemin, target, centre)
                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        target.X = tableaudessin(5, i)
                        target.Y = tableaudessin(6, i)
                        mirorpoint(chemin, target, centre)
                        XYCORDO(1, 1) = centre.X
                        XYCORDO(1, 2) = centre.Y
                        num = 1
                        ' Row 10 of the source entity is carried over to the new entity unchanged.
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                        tableaudessin(1, i) = 0

                    Case 2


                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)

                        mirorpoint(chemin, target, centre)
                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        ' For a type 2 entity only the centre is moved. The radius in row 5 is
                        ' copied as it is.
                        XYCORDO(1, 1) = tableaudessin(5, i)
                        num = 2
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                        tableaudessin(1, i) = 0

                    Case 3


                        agl1 = tableaudessin(6, i)
                        agl2 = tableaudessin(7, i)

                        ' Remembers the special angle pair 0.01 and 270.01 so that it can be
                        ' written back unchanged once the angles have been rebuilt.
                        If agl1 = 0.01F And agl2 = 270.01F Then tt = 1 Else tt = 0

                        ' End angle in radians = start plus added angle, wrapped once past a full
                        ' turn, as in accrocheligne.
                        lrv3 = agl1 * radians + agl2 * radians
                        If lrv3 > 360 * radians Then lrv3 -= 360 * radians

                        ' agl2 now holds the start angle and agl1 the end angle. Both are then
                        ' flipped to 360*radians minus themselves, to match the convention used to
                        ' rebuild end points.
                        agl2 = agl1 * radians
                        agl1 = lrv3

                        agl2 = 360 * radians - agl2
                        agl1 = 360 * radians - agl1
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        mirorpoint(chemin, target, centre)

                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        XYCORDO(1, 1) = tableaudessin(5, i)

                        ' Rebuilds the end point from the centre and radius, sends it through
                        ' mirorpoint, and takes its angle about the new centre. The angle is kept
                        ' for now in XYCORDO(2, 1).
                        y = (Math.Sin(agl1) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl1) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        mirorpoint(chemin, target, centre)
                        L = centre.X - XYCORDO(0, 1)
                        L2 = centre.Y - XYCORDO(0, 2)
                        XYCORDO(2, 1) = CSng(agl2L(L, L2))

                        ' The start point is handled the same way, and its angle goes into
                        ' XYCORDO(1, 2).
                        y = (Math.Sin(agl2) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl2) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        mirorpoint(chemin, target, centre)
                        L = centre.X - XYCORDO(0, 1)
                        L2 = centre.Y - XYCORDO(0, 2)
                        XYCORDO(1, 2) = CSng(agl2L(L, L2))

                        ' The ends swap roles here: the new start is the negated angle of the old
                        ' start, and the added angle is the old start's angle minus the old end's
                        ' angle, both converted with degrées.
                        agl1 = XYCORDO(1, 2)
                        agl2 = XYCORDO(2, 1)
                        XYCORDO(1, 2) = agl2

                        XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                        XYCORDO(2, 1) = (agl1 * degrées + XYCORDO(1, 2)) * -1

                        ' Negative results are brought into range by adding 360; for example, -90
                        ' becomes 270.
                        If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                        If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                        ' The remembered 0.01 and 270.01 pair replaces whatever was computed.
                        If tt = 1 Then
                            XYCORDO(1, 2) = 0.01
                            XYCORDO(2, 1) = 270.01
                        End If

                        num = 3
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                        tableaudessin(1, i) = 0

                End Select
            End If
            i += 1
        End While
        STOPS = 0
        end_outil()
    End Sub
    ''' <summary>
    ''' Turns each selected entity by 90*radians about (0, 0) using rotationpoint. It saves a black
    ''' copy and removes the source with supprent. Arcs are rebuilt in the same way as in
    ''' mirroir_pro, but with the start point processed first.
    ''' </summary>
    Sub rotation_pro()
        STOPS = 1
        Dim centre, target, result As CadPoint
        Dim x, y, L, agl1, agl2, lrv1, lrv2, L1, L2 As Single
        Dim num As Short
        Dim i As Short

        centre.X = 0
        centre.Y = 0
        ' The angle is given in the radians unit used by rotationpoint. The same value is used in
        ' MoveTargetAll, so the drawing and trajectoire turn by the same amount.
        Dim angle As Single = 90 * radians
        While tableaudessin(1, i) <> 0
            If tableaudessin(9, i) = 1 Then
                Select Case tableaudessin(1, i)
                    Case 1
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        rotationpoint(centre, target, angle, result)
                        XYCORDO(0, 1) = result.X
                        XYCORDO(0, 2) = result.Y
                        target.X = tableaudessin(5, i)
                        target.Y = tableaudessin(6, i)
                        rotationpoint(centre, target, angle, result)
                        XYCORDO(1, 1) = result.X
                        XYCORDO(1, 2) = result.Y
                        num = 1
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)

                    Case 2
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        rotationpoint(centre, target, angle, result)
                        XYCORDO(0, 1) = result.X
                        XYCORDO(0, 2) = result.Y
                        XYCORDO(1, 1) = tableaudessin(5, i)
                        num = 2
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)

                    Case 3
                        agl1 = tableaudessin(6, i)
                        agl2 = tableaudessin(7, i)

                        lrv1 = agl1 * radians + agl2 * radians
                        If lrv1 > 360 * radians Then lrv1 -= 360 * radians
                        agl2 = agl1 * radians
                        agl1 = lrv1


                        agl2 = 360 * radians - agl2
                        agl1 = 360 * radians - agl1
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        rotationpoint(centre, target, angle, result)

                        XYCORDO(0, 1) = result.X
                        XYCORDO(0, 2) = result.Y
                        XYCORDO(1, 1) = tableaudessin(5, i)

                        ' The start point is rotated first, and its angle about the rotated centre
                        ' goes into XYCORDO(2, 1).
                        y = (Math.Sin(agl2) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl2) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        rotationpoint(centre, target, angle, result)
                        L1 = result.X - XYCORDO(0, 1)
                        L2 = result.Y - XYCORDO(0, 2)
                        XYCORDO(2, 1) = CSng(agl2L(L1, L2))

                        ' The end point is rotated next, and its angle goes into XYCORDO(1, 2).
                        y = (Math.Sin(agl1) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl1) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        rotationpoint(centre, target, angle, result)
                        L1 = result.X - XYCORDO(0, 1)
                        L2 = result.Y - XYCORDO(0, 2)
                        XYCORDO(1, 2) = CSng(agl2L(L1, L2))

                        ' The start stays the start: the new start angle is the negated angle of
                        ' the start point, and the added angle is the start angle minus the end
                        ' angle, in degrees.
                        agl1 = XYCORDO(1, 2)
                        agl2 = XYCORDO(2, 1)
                        XYCORDO(1, 2) = agl2
                        XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                        XYCORDO(2, 1) = (agl1 * degrées + XYCORDO(1, 2)) * -1

                        If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                        If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                        num = 3
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                End Select
                ' supprent runs for every selected entry, including entries of a type not handled
                ' above, which are removed without a copy being saved.
                supprent(i)
            End If
            i += 1
        End While
        ' Unlike mirroir_pro, no angle pair is restored here, so 0.01 and 270.01 go through the
        ' general calculation.
        STOPS = 0
        end_outil()
    End Sub
    ''' <summary>
    ''' Does the same as mirroir_pro, but leaves the original entities' types as they are, so the
    ''' originals remain and the new entities are added alongside them.
    ''' </summary>
    Sub mirroir_pro_copy()
        STOPS = 1

        Dim centre, target As CadPoint
        Dim x, y, L, L2, agl1, agl2, tt, lrv3 As Single
        Dim num As Short
        Dim i As Short
        Dim chemin As CadLine

        chemin.p1.X = 0
        chemin.p1.Y = 0
        chemin.p2.X = 0
        chemin.p2.Y = -100
        While tableaudessin(1, i) <> 0
            If tableaudessin(9, i) = 1 Then
                Select Case tableaudessin(1, i)
                    Case 1
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        mirorpoint(chemin, target, centre)
                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        target.X = tableaudessin(5, i)
                        target.Y = tableaudessin(6, i)
                        mirorpoint(chemin, target, centre)
                        XYCORDO(1, 1) = centre.X
                        XYCORDO(1, 2) = centre.Y
                        num = 1
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                    Case 2
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        mirorpoint(chemin, target, centre)
                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        XYCORDO(1, 1) = tableaudessin(5, i)
                        num = 2
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                    Case 3
                        agl1 = tableaudessin(6, i)
                        agl2 = tableaudessin(7, i)
                        ' The 0.01 and 270.01 pair is kept in the same way as in mirroir_pro.
                        If agl1 = 0.01F And agl2 = 270.01F Then tt = 1 Else tt = 0
                        lrv3 = agl1 * radians + agl2 * radians
                        If lrv3 > 360 * radians Then lrv3 -= 360 * radians
                        agl2 = agl1 * radians
                        agl1 = lrv3
                        agl2 = 360 * radians - agl2
                        agl1 = 360 * radians - agl1
                        target.X = tableaudessin(3, i)
                        target.Y = tableaudessin(4, i)
                        mirorpoint(chemin, target, centre)
                        XYCORDO(0, 1) = centre.X
                        XYCORDO(0, 2) = centre.Y
                        XYCORDO(1, 1) = tableaudessin(5, i)
                        y = (Math.Sin(agl1) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl1) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        mirorpoint(chemin, target, centre)
                        L = centre.X - XYCORDO(0, 1)
                        L2 = centre.Y - XYCORDO(0, 2)
                        XYCORDO(2, 1) = CSng(agl2L(L, L2))
                        y = (Math.Sin(agl2) * tableaudessin(5, i)) + tableaudessin(4, i)
                        x = (Math.Cos(agl2) * tableaudessin(5, i)) + tableaudessin(3, i)
                        target.X = x
                        target.Y = y
                        mirorpoint(chemin, target, centre)
                        L = centre.X - XYCORDO(0, 1)
                        L2 = centre.Y - XYCORDO(0, 2)
                        XYCORDO(1, 2) = CSng(agl2L(L, L2))
                        agl1 = XYCORDO(1, 2)
                        agl2 = XYCORDO(2, 1)
                        XYCORDO(1, 2) = agl2
                        XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                        XYCORDO(2, 1) = (agl1 * degrées + XYCORDO(1, 2)) * -1
                        If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                        If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                        If tt = 1 Then
                            XYCORDO(1, 2) = 0.01
                            XYCORDO(2, 1) = 270.01
                        End If
                        num = 3
                        enregistre_type(num, Color.Black, tableaudessin(10, i), 0)
                End Select
            End If
            i += 1
        End While
        STOPS = 0
        end_outil()
    End Sub

#End Region

End Class
End Namespace
