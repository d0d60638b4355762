' Automatic fillet and chamfer between two drawn lines that share an end point, hover previews for
' the perpendicular and tangent tools, and Escape handlers that cancel the current tool. The
' routines share the form's state: tableaudessin is the entity table indexed by entity id (row 1
' type, rows 3 to 6 the two end points, rows 7 and 8 the midpoint, row 9 the highlight state),
' XYCORDO carries the selected ids and the distance in and is then reused to pass the new entity's
' geometry out, and memfonction keeps hover results. Fillet and chamfer find the shared corner,
' compute new end points, write them back, record the new entity, then rebuild intersections and
' midpoints before redrawing.
Option Strict Off
Option Explicit On
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    'declarationd des variables'


    Sub Rayon_automatique()

        ' Any runtime error is skipped and execution continues with the next statement, so the
        ' table can be left partly updated.
        On Error Resume Next
        clickoutil = 0
        déselectionne() ' on deselectionne tout

        ' A zero x coordinate at either end of both selected lines is replaced by 0.02 and written
        ' back into the table, before the common point is checked, so this change stays even when
        ' the routine later exits.
        If tableaudessin(3, XYCORDO(0, 1)) = 0 Then tableaudessin(3, XYCORDO(0, 1)) = 0.02
        If tableaudessin(5, XYCORDO(0, 1)) = 0 Then tableaudessin(5, XYCORDO(0, 1)) = 0.02

        If tableaudessin(3, XYCORDO(0, 2)) = 0 Then tableaudessin(3, XYCORDO(0, 2)) = 0.02
        If tableaudessin(5, XYCORDO(0, 2)) = 0 Then tableaudessin(5, XYCORDO(0, 2)) = 0.02

        Dim ax, ay, bx, by As Single ' coordonnees point selectionné
        Dim rayon As Single
        Dim angle1, angle2, difference, milieu As Single
        Dim x1, y1 As Single


        Dim idligne1, idligne2 As Short
        Dim p As CadPoint
        Dim pointdepart As CadPoint
        Dim bpoint As Short
        Dim bempl As Short
        Dim ligne1 As CadLine
        Dim ligne2 As CadLine
        ' The two entity ids are copied now because XYCORDO(0, 1) and XYCORDO(0, 2) are
        ' overwritten with coordinates further down.
        idligne1 = XYCORDO(0, 1)
        idligne2 = XYCORDO(0, 2)
        ' Coordinates are rounded to one decimal before the exact equality tests below, so ends
        ' such as 10.04 and 9.96 both become 10.0 and count as the same point.
        p.x = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 1) ' point 1 de la premiere ligne
        p.Y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 1)
        Dim i1p2, i2p1, i2p2 As CadPoint
        i1p2.x = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 1) ' point2 de la premiere ligne
        i1p2.y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 1)

        i2p1.x = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 1) ' point 1 de la 2eme  ligne
        i2p1.y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 1)

        i2p2.x = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 1) ' point 2 de la 2eme  ligne
        i2p2.y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 1)

        If p.x = i2p1.x And p.y = i2p1.y And bpoint = 0 Then ' si les premier et 3 eme points de chaque lignes sont identiques
            p.x = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 1) ' point 1 de la premiere ligne
            p.y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 1)

            i1p2.x = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 1) ' point 2 de la premiere ligne
            i1p2.y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 1)

            i2p2.x = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 1) ' point 1 de la 2eme  ligne
            i2p2.y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 1)

            i2p1.x = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 1) ' point 2 de la 2eme  ligne
            i2p1.y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 1)
            bempl = 1
        End If


        ' The working lines are built after the possible swap, so ligne2 can have its ends
        ' reversed compared with the table.
        ligne1.p1.x = p.x
        ligne1.p1.y = p.y
        ligne1.p2.x = i1p2.x
        ligne1.p2.y = i1p2.y

        ligne2.p1.x = i2p1.x
        ligne2.p1.y = i2p1.y
        ligne2.p2.x = i2p2.x
        ligne2.p2.y = i2p2.y
        If p.X = i2p2.X And p.Y = i2p2.Y And bpoint = 0 Then  ' P point 1 de la premiere ligne 1
            bpoint = 2
            pointdepart.x = p.x
            pointdepart.Y = p.Y
            ax = i1p2.x - p.x  ' point 2  de la premiere ligne
            ay = i1p2.y - p.y
            angle1 = agl2L(ax, ay)


            bx = i2p1.x - i2p2.x  ' point 1  de la  ouxiement ligne
            by = i2p1.y - i2p2.y
            angle2 = agl2L(bx, by)

        End If
        If i1p2.x = i2p1.x And i1p2.y = i2p1.y And bpoint = 0 Then
            bpoint = 3
            pointdepart.x = i1p2.x
            pointdepart.Y = i1p2.y
            ax = p.x - i1p2.x
            ay = p.y - i1p2.y
            angle1 = agl2L(ax, ay)


            bx = i2p2.x - i2p1.x
            by = i2p2.y - i2p1.y
            angle2 = agl2L(bx, by)

        End If
        ' Case 4: both lines end at the same point.
        If i1p2.x = i2p2.x And i1p2.y = i2p2.y And bpoint = 0 Then
            bpoint = 4
            pointdepart.x = i1p2.x
            pointdepart.Y = i1p2.y
            ax = p.x - i1p2.x
            ay = p.y - i1p2.y
            angle1 = agl2L(ax, ay)


            bx = i2p1.x - i2p2.x
            by = i2p1.y - i2p2.y
            angle2 = agl2L(bx, by)

        End If
        ' Without a shared end the routine stops after the message, leaving the lines unchanged
        ' apart from the 0.02 substitution above.
        If bpoint = 0 Then
            MsgBox("les deux lignes n'ont pas de point commun ")
            Exit Sub
        End If

        ' milieu is the mean of the two directions, i.e. the bisector of the corner, and
        ' difference is the signed angle between the lines.
        difference = angle2 - angle1


        milieu = angle1 + difference / 2


        '-------------------------------------------
        If difference > 180 * radians Then
            ' A gap over half a turn means the average points outside the corner, so the bisector
            ' is turned half a turn and the gap replaced by its complement; example: angle1 = 10°,
            ' angle2 = 350° gives difference 340°, milieu 180° turned to 0°, difference 20°.
            milieu = milieu + 180 * radians
            difference = 360 * radians - difference
        End If
        If difference < -180 * radians Then
            milieu = milieu - 180 * radians
            difference = 360 * radians + difference

        End If

        '------------------------------------
        rayon = XYCORDO(1, 1) / Math.Sin(difference / 2)


        ' rayon, the radius XYCORDO(1, 1) divided by the sine of half the corner angle, is the
        ' distance from the corner to the fillet centre along the bisector; its sign is dropped
        ' because a negative gap gives a negative sine.
        If rayon < 0 Then rayon = rayon * -1

        ' From here XYCORDO(0, 1) and XYCORDO(0, 2) no longer hold ids: they first take the corner
        ' and then the fillet centre.
        XYCORDO(0, 1) = pointdepart.x
        XYCORDO(0, 2) = pointdepart.y
        x1 = XYCORDO(0, 1) + rayon * Math.Cos(milieu)
        y1 = XYCORDO(0, 2) + rayon * Math.Sin(milieu)



        XYCORDO(0, 1) = x1
        XYCORDO(0, 2) = y1

        Dim pfl1, pfl2, ptan As CadPoint
        ptan.x = x1
        ptan.Y = y1

        ' pfl1 and pfl2 receive the points droiteperpenpoint gives for each line from the centre;
        ' they become the new line ends and the ends of the arc.
        droiteperpenpoint(ligne1, ptan, pfl1)
        droiteperpenpoint(ligne2, ptan, pfl2)

        ' The directions from the centre to both new ends are measured so the arc's start and end
        ' angles can be set.
        ax = pfl1.x - ptan.x
        ay = pfl1.y - ptan.y
        angle1 = agl2L(ax, ay)

        ax = pfl2.x - ptan.x
        ay = pfl2.y - ptan.y
        angle2 = agl2L(ax, ay)

        difference = angle2 - angle1
        ' The two angles are put in ascending order by swapping, using milieu as a temporary.
        If difference < 0 Then
            milieu = angle1
            angle1 = angle2
            angle2 = milieu
        End If
        difference = angle2 - angle1
        ' If the ascending span exceeds half a turn, the angles are stored the other way round so
        ' the arc covers the short side of the corner.
        If difference > 180 * radians Then
            XYCORDO(1, 2) = angle2
            XYCORDO(2, 1) = angle1
        Else
            XYCORDO(1, 2) = angle1
            XYCORDO(2, 1) = angle2
        End If
        'appel de  la  fonction choix de type de ligne'
        ax = XYCORDO(1, 2)
        ' The pair is turned into degrees: XYCORDO(1, 2) becomes the negated start angle and
        ' XYCORDO(2, 1) the sweep (end minus start); example: start 0, end π/2 gives start −90,
        ' sweep 90.
        ay = XYCORDO(2, 1)
        XYCORDO(1, 2) = ay
        XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
        XYCORDO(2, 1) = (ax * degrées + XYCORDO(1, 2)) * -1
        ' A negative result is brought into 0 to 360 by adding 360, so −90 becomes 270.
        If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
        If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)


        ' At this call XYCORDO holds the centre in (0, 1) and (0, 2), the radius in (1, 1), the
        ' start angle in (1, 2) and the sweep in (2, 1).
        enregistre_type(3, 0)

        ' The shared end of each line, chosen by the case found above, is moved to its tangent
        ' point, which trims both lines back to the arc.
        Select Case bpoint
            Case 2
                If bempl = 0 Then
                    tableaudessin(3, idligne1) = pfl1.x
                    tableaudessin(4, idligne1) = pfl1.y

                    tableaudessin(5, idligne2) = pfl2.x
                    tableaudessin(6, idligne2) = pfl2.y
                Else
                    tableaudessin(3, idligne1) = pfl1.x
                    tableaudessin(4, idligne1) = pfl1.y

                    tableaudessin(3, idligne2) = pfl2.x
                    tableaudessin(4, idligne2) = pfl2.y
                End If


            Case 3
                tableaudessin(5, idligne1) = pfl1.x
                tableaudessin(6, idligne1) = pfl1.y

                tableaudessin(3, idligne2) = pfl2.x
                tableaudessin(4, idligne2) = pfl2.y
            Case 4
                tableaudessin(5, idligne1) = pfl1.x
                tableaudessin(6, idligne1) = pfl1.y

                tableaudessin(5, idligne2) = pfl2.x
                tableaudessin(6, idligne2) = pfl2.y

        End Select

        ' Each line's intersection records are removed and searched again because its end has
        ' moved.
        supprimerintersect(idligne1)
        recherche_intersections(idligne1)
        supprimerintersect(idligne2)
        recherche_intersections(idligne2)
        ' The stored midpoints are recomputed from the new ends.
        REtroumilieu(idligne1)
        REtroumilieu(idligne2)
        déselectionne()

        Dessin_image.Refresh()

    End Sub
    ''' <summary>
    ''' Writes the midpoint of entity a into rows 7 and 8 as the mean of its end points; example:
    ''' ends (0,0) and (10,4) give (5,2).
    ''' </summary>
    Public Sub REtroumilieu(ByRef a As Short)

        tableaudessin(7, a) = (tableaudessin(3, a) + tableaudessin(5, a)) / 2
        tableaudessin(8, a) = (tableaudessin(4, a) + tableaudessin(6, a)) / 2
    End Sub
    ''' <summary>
    ''' Ends the active drawing tool through end_outil.
    ''' </summary>
    Public Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub
    ''' <summary>
    ''' Automatic chamfer: the two lines in XYCORDO(0, 1) and XYCORDO(0, 2) must share an end; each
    ''' is shortened by the distance in XYCORDO(1, 1) from that corner and the new segment between
    ''' the cut points is recorded.
    ''' </summary>
    Sub chanfrein_automatique()
        ' Runtime errors are skipped, so a failing step leaves the lines as far as the code got.
        On Error Resume Next

        clickoutil = 0
        déselectionne() ' on deselectionne tout

        Dim ax, ay As Single
        Dim angle1, angle2 As Single

        Dim idligne1, idligne2 As Short
        Dim p As CadPoint
        Dim bpoint As Short
        Dim ligne1 As CadLine
        Dim ligne2 As CadLine
        idligne1 = XYCORDO(0, 1)
        idligne2 = XYCORDO(0, 2)
        ' Rounding here is to three decimals, finer than the fillet's one decimal, so ends must
        ' match more closely to count as shared.
        p.x = Math.Round(tableaudessin(3, XYCORDO(0, 1)), 3) ' point 1 de la premiere ligne
        p.y = Math.Round(tableaudessin(4, XYCORDO(0, 1)), 3)
        Dim i1p2, i2p1, i2p2 As CadPoint
        i1p2.x = Math.Round(tableaudessin(5, XYCORDO(0, 1)), 3) ' point2 de la premiere ligne
        i1p2.y = Math.Round(tableaudessin(6, XYCORDO(0, 1)), 3)

        i2p1.x = Math.Round(tableaudessin(3, XYCORDO(0, 2)), 3) ' point 1 de la 2eme  ligne
        i2p1.y = Math.Round(tableaudessin(4, XYCORDO(0, 2)), 3)

        i2p2.x = Math.Round(tableaudessin(5, XYCORDO(0, 2)), 3) ' point 2 de la 2eme  ligne
        i2p2.y = Math.Round(tableaudessin(6, XYCORDO(0, 2)), 3)

        ligne1.p1.x = p.x
        ligne1.p1.y = p.y
        ligne1.p2.x = i1p2.x
        ligne1.p2.y = i1p2.y

        ligne2.p1.x = i2p1.x
        ligne2.p1.y = i2p1.y
        ligne2.p2.x = i2p2.x
        ligne2.p2.y = i2p2.y
        Dim pointdepart1 As CadPoint

        '----------------------------------------
        If p.x = i2p1.x And p.y = i2p1.y And bpoint = 0 Then
            ' Four cases cover every way two ends can meet; case 1 is both lines starting at the
            ' same point and needs no swap, unlike the fillet.
            bpoint = 1
            pointdepart1.x = p.x
            pointdepart1.y = p.y

            ax = i1p2.x - p.x  ' point 2  de la premiere ligne
            ay = i1p2.y - p.y
            angle1 = agl2L(ax, ay)
            ax = i2p2.x - i2p1.x
            ay = i2p2.y - i2p1.y
            angle2 = agl2L(ax, ay)
        End If


        '--------------------------------------------
        If p.x = i2p2.x And p.y = i2p2.y And bpoint = 0 Then  ' P point 1 de la premiere ligne 1
            bpoint = 2
            pointdepart1.x = p.x
            pointdepart1.y = p.y

            ax = i1p2.x - p.x  ' point 2  de la premiere ligne
            ay = i1p2.y - p.y
            angle1 = agl2L(ax, ay)
            ax = i2p1.x - i2p2.x
            ay = i2p1.y - i2p2.y
            angle2 = agl2L(ax, ay)
        End If
        '----------------------------------------
        If i1p2.x = i2p1.x And i1p2.y = i2p1.y And bpoint = 0 Then
            bpoint = 3
            pointdepart1.x = i1p2.x
            pointdepart1.y = i1p2.y

            ax = p.x - i1p2.x
            ay = p.y - i1p2.y
            angle1 = agl2L(ax, ay)
            ax = i2p2.x - i2p1.x
            ay = i2p2.y - i2p1.y
            angle2 = agl2L(ax, ay)
        End If
        '--------------------------------------------

        If i1p2.x = i2p2.x And i1p2.y = i2p2.y And bpoint = 0 Then
            bpoint = 4
            pointdepart1.x = i1p2.x
            pointdepart1.y = i1p2.y

            ax = p.x - i1p2.x
            ay = p.y - i1p2.y
            angle1 = agl2L(ax, ay)
            ax = i2p1.x - i2p2.x
            ay = i2p1.y - i2p2.y
            angle2 = agl2L(ax, ay)
        End If
        ' With no shared end the routine returns without any message and without changing the
        ' table.
        If bpoint = 0 Then
            Exit Sub
        End If


        '------------------------------------
        Dim pz1, pz2 As CadPoint
        pz1.x = pointdepart1.x + XYCORDO(1, 1) * Math.Cos(angle1)
        pz1.y = pointdepart1.y + XYCORDO(1, 1) * Math.Sin(angle1)

        pz2.x = pointdepart1.x + XYCORDO(1, 1) * Math.Cos(angle2)
        pz2.y = pointdepart1.y + XYCORDO(1, 1) * Math.Sin(angle2)


        ' XYCORDO(0, 1) and XYCORDO(0, 2) are still the entity ids here, so this write must come
        ' before they are overwritten below.
        Select Case bpoint
            Case 1
                tableaudessin(3, XYCORDO(0, 1)) = pz1.x
                tableaudessin(4, XYCORDO(0, 1)) = pz1.y

                tableaudessin(3, XYCORDO(0, 2)) = pz2.x
                tableaudessin(4, XYCORDO(0, 2)) = pz2.y
            Case 2
                tableaudessin(3, XYCORDO(0, 1)) = pz1.x
                tableaudessin(4, XYCORDO(0, 1)) = pz1.y

                tableaudessin(5, XYCORDO(0, 2)) = pz2.x
                tableaudessin(6, XYCORDO(0, 2)) = pz2.y
            Case 3
                tableaudessin(5, XYCORDO(0, 1)) = pz1.x
                tableaudessin(6, XYCORDO(0, 1)) = pz1.y

                tableaudessin(3, XYCORDO(0, 2)) = pz2.x
                tableaudessin(4, XYCORDO(0, 2)) = pz2.y
            Case 4
                tableaudessin(5, XYCORDO(0, 1)) = pz1.x
                tableaudessin(6, XYCORDO(0, 1)) = pz1.y

                tableaudessin(5, XYCORDO(0, 2)) = pz2.x
                tableaudessin(6, XYCORDO(0, 2)) = pz2.y
        End Select

        ' XYCORDO is reused to hold the two ends of the chamfer segment, pz1 then pz2, when
        ' enregistre_type(1, 0) is called.
        XYCORDO(0, 1) = pz1.x
        XYCORDO(0, 2) = pz1.y

        XYCORDO(1, 1) = pz2.x
        XYCORDO(1, 2) = pz2.y

        enregistre_type(1, 0)

        ' Both trimmed lines get their intersections rebuilt and their midpoints recomputed before
        ' the redraw.
        supprimerintersect(idligne1)
        recherche_intersections(idligne1)
        supprimerintersect(idligne2)
        recherche_intersections(idligne2)
        REtroumilieu(idligne1)
        REtroumilieu(idligne2)
        déselectionne()

        Dessin_image.Refresh()

    End Sub
    ''' <summary>
    ''' Escape cancels the current tool: Supprimer is called, tool and click counters are reset, the
    ''' input box is cleared, the snap marker returns to the canvas origin and the selection is
    ''' cleared.
    ''' </summary>
    Public Sub VALC_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)


        If e.KeyValue = Keys.Escape Then
            Supprimer()
            outil = 0
            clickoutil = 0
            TextBox1.Text = ""

            ' With a zero coordinate the marker is centred on the origin control's position,
            ' whatever the zoom.
            accrocherond.Left = ((0 * zoom) + origine.Left) - accrocherond.Width / 2
            accrocherond.Top = (origine.Top - (0 * zoom) - accrocherond.Height / 2)
            accrox = 0
            accroy = 0
            déselectionne()

        End If
    End Sub

    ''' <summary>
    ''' Clicking this box opens the font selection dialog, as does TextBox3.
    ''' </summary>
    Public Sub TextBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Fontselect.ShowDialog()
    End Sub

    Public Sub TextBox3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Fontselect.ShowDialog()
    End Sub

    ''' <summary>
    ''' Any change of the value redraws the canvas.
    ''' </summary>
    Public Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dessin_image.Refresh()

    End Sub

    Public Sub TextBox4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Same Escape reset as VALC_KeyDown, with texteprovisoire(0) also set to zero.
    ''' </summary>
    Public Sub TextBox3_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyValue = Keys.Escape Then
            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""

            accrocherond.Left = ((0 * zoom) + origine.Left) - accrocherond.Width / 2
            accrocherond.Top = (origine.Top - (0 * zoom) - accrocherond.Height / 2)
            accrox = 0
            accroy = 0
            déselectionne()
            texteprovisoire(0) = 0


        End If
    End Sub

    ''' <summary>
    ''' Same Escape reset, including texteprovisoire(0).
    ''' </summary>
    Private Sub TextBox2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyValue = Keys.Escape Then
            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""

            accrocherond.Left = ((0 * zoom) + origine.Left) - accrocherond.Width / 2
            accrocherond.Top = (origine.Top - (0 * zoom) - accrocherond.Height / 2)
            accrox = 0
            accroy = 0
            déselectionne()
            texteprovisoire(0) = 0


        End If
    End Sub

    ''' <summary>
    ''' Same Escape reset, including texteprovisoire(0).
    ''' </summary>
    Private Sub NumericUpDown1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyValue = Keys.Escape Then
            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""

            accrocherond.Left = ((0 * zoom) + origine.Left) - accrocherond.Width / 2
            accrocherond.Top = (origine.Top - (0 * zoom) - accrocherond.Height / 2)
            accrox = 0
            accroy = 0
            déselectionne()
            texteprovisoire(0) = 0


        End If
    End Sub

    ''' <summary>
    ''' Same Escape reset, including texteprovisoire(0).
    ''' </summary>
    Private Sub TextBox4_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyValue = Keys.Escape Then
            Supprimer()

            outil = 0
            clickoutil = 0
            TextBox1.Text = ""

            accrocherond.Left = ((0 * zoom) + origine.Left) - accrocherond.Width / 2
            accrocherond.Top = (origine.Top - (0 * zoom) - accrocherond.Height / 2)
            accrox = 0
            accroy = 0
            déselectionne()
            texteprovisoire(0) = 0


        End If
    End Sub
    ''' <summary>
    ''' Runs for a hover position (sx, sy): finds the entity under it and, depending on the active
    ''' tool and click count, highlights it and previews a perpendicular foot or a tangent point
    ''' from the first clicked point in XYCORDO(0, 1), XYCORDO(0, 2).
    ''' </summary>
    Sub subrillanceentitéeajustée(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim px, py, pdx, pdy, pox, poy, perpendx, perpendy, intersx, intersy As Single
        Dim id As Short
        id = -1
        ' survole_entitée returns −1 when nothing is under the point, and the routine stops there.
        id = survole_entitée(sx, sy)
        If id = -1 Then Exit Sub
        ' Tool 7 only highlights the hovered entity by setting row 9 to 4 after clearing other
        ' selections.
        If outil = 7 Then
            déselectionne()
            tableaudessin(9, id) = 4

            Dessin_image.Refresh()

        End If

        ' Tool 50 after its first click previews the foot of the perpendicular from the first
        ' point onto a hovered line.
        If outil = 50 And clickoutil = 1 And id <> -1 Then
            If tableaudessin(1, id) = 1 Then ' cas ou la ligne est horizontale ou verticale
                déselectionne()
                tableaudessin(9, id) = 4

                Dessin_image.Refresh()
                Dim type As Short
                ' Example for a vertical line: from (5,0) to (5,10) with first point (2,3), the
                ' foot is (5,3); if a line's ends are equal in both x and y, the horizontal test
                ' wins.
                If tableaudessin(3, id) = tableaudessin(5, id) Then ' cas ou la ligne est verticale
                    intersx = tableaudessin(3, id)
                    intersy = XYCORDO(0, 2)
                    type = 1

                End If
                If tableaudessin(4, id) = tableaudessin(6, id) Then ' cas ou la ligne est horizontale
                    intersx = XYCORDO(0, 1)
                    intersy = tableaudessin(4, id)
                    type = 1
                End If
                ' type is still 0 only for a slanted line, which goes through the general
                ' computation below.
                If type = 0 Then
                    Dim pointdepart As CadPoint
                    Dim ligne As CadLine
                    Dim mem As Short
                    pointdepart.X = XYCORDO(0, 1)
                    pointdepart.Y = XYCORDO(0, 2)
                    ligne.p1.X = tableaudessin(3, id)
                    ligne.p1.Y = tableaudessin(4, id)
                    ligne.p2.X = tableaudessin(5, id)
                    ligne.p2.Y = tableaudessin(6, id)


                    mem = 1 ' creation de la ligne perpendic positive ou negative
                    ' Each helper is called twice with only mem changed, once for each value
                    ' needed.
                    perpendx = droiteperpen(ligne, pointdepart, mem)

                    mem = 2
                    perpendy = droiteperpen(ligne, pointdepart, mem)

                    pdx = tableaudessin(3, id)
                    pdy = tableaudessin(4, id)

                    pox = tableaudessin(5, id)
                    poy = tableaudessin(6, id)

                    mem = 1
                    px = TROUVEAB(pdx, pdy, pox, poy, mem)

                    mem = 2
                    py = TROUVEAB(pdx, pdy, pox, poy, mem)
                    mem = 2
                    intersx = TROUVECOORXYINTER(perpendx, perpendy, px, py, mem)
                    mem = 1
                    intersy = TROUVECOORXYINTER(perpendx, perpendy, px, py, mem)

                End If
                ' A preview line is drawn from the first point to the foot, both scaled by zoom
                ' and offset by the origin control.
                dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, intersx * zoom, intersy * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")
                ' memfonction keeps the foot (1, 2), the first point (3, 4) and the line id (5)
                ' for use after this hover.
                memfonction(1) = intersx
                memfonction(2) = intersy


                'coordonnees point de canevas du premier point cliqué
                memfonction(3) = XYCORDO(0, 1)
                memfonction(4) = XYCORDO(0, 2)
                memfonction(5) = id

            End If
        End If

        ' Tool 51 previews the tangent from the first point to a hovered entity of type 2 or 3,
        ' whose centre is in rows 3 and 4 and whose radius is in row 5.
        If outil = 51 And id <> -1 Then
            If tableaudessin(1, id) = 3 Or tableaudessin(1, id) = 2 Then

                déselectionne()

                Dessin_image.Refresh()
                tableaudessin(9, id) = 4
                'cherche la distance entre centre et point de tangence'
                Dim dist, longueurTangente, angle, anglecercletangente, dep, dx, dy As Single
                ' dist is the distance from the first point to the centre; it must exceed the
                ' radius for the square roots below to be real.
                dx = (XYCORDO(0, 1) - tableaudessin(3, id)) * (XYCORDO(0, 1) - tableaudessin(3, id))
                dy = (XYCORDO(0, 2) - tableaudessin(4, id)) * (XYCORDO(0, 2) - tableaudessin(4, id))
                dist = Math.Sqrt(dx + dy)
                ' The angle computed next, atan(radius / √(dist² − radius²)), is the angle at the
                ' first point between the line to the centre and the tangent line.
                longueurTangente = tableaudessin(5, id)
                'on cherche l'angle de decalage du point de tangence'
                angle = Math.Atan(longueurTangente / (Math.Sqrt(dist * dist - longueurTangente * longueurTangente)))
                'on cherche l'angle de la droite cercle centre point de tangence'
                anglecercletangente = agl2L(tableaudessin(3, id) - XYCORDO(0, 1), tableaudessin(4, id) - XYCORDO(0, 2))
                'on cherche si on va a gauche ou a droite, donc ajouter ou soustraire'
                dep = agl2L(sx - XYCORDO(0, 1), sy - XYCORDO(0, 2))

                ' The side of the tangent follows the cursor: if its direction from the first
                ' point is greater than the direction to the centre the offset is added, otherwise
                ' subtracted.
                If dep > anglecercletangente Then
                    anglecercletangente = anglecercletangente + angle
                Else
                    anglecercletangente = anglecercletangente - angle
                End If

                ' Example: first point (0,0), centre (10,0), radius 6: dist 10, tangent length 8,
                ' offset 36.87°, tangent point (6.4,4.8), which lies 6 from the centre.
                px = XYCORDO(0, 1) + (Math.Sqrt(dist * dist - longueurTangente * longueurTangente)) * (Math.Cos(anglecercletangente))
                py = XYCORDO(0, 2) + (Math.Sqrt(dist * dist - longueurTangente * longueurTangente)) * (Math.Sin(anglecercletangente))

                'on affiche'
                dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, px * zoom, py * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")
                ' Same memfonction layout as tool 50: tangent point, first point, entity id.
                memfonction(1) = px
                memfonction(2) = py


                'coordonnees point de canevas du premier point cliqué
                memfonction(3) = XYCORDO(0, 1)
                memfonction(4) = XYCORDO(0, 2)

                memfonction(5) = id

            End If
        End If
        ' Tool 11 at its second click gives the same perpendicular preview but stores only the
        ' foot in memfonction(1) and memfonction(2).
        If outil = 11 And clickoutil = 2 And id <> -1 Then
            If tableaudessin(1, id) = 1 Then ' cas ou la ligne est horizontale ou verticale
                déselectionne()
                tableaudessin(9, id) = 4

                Dessin_image.Refresh()
                Dim type As Short
                If tableaudessin(3, id) = tableaudessin(5, id) Then ' cas ou la ligne est verticale
                    intersx = tableaudessin(3, id)
                    intersy = XYCORDO(0, 2)
                    type = 1

                End If
                If tableaudessin(4, id) = tableaudessin(6, id) Then ' cas ou la ligne est horizontale
                    intersx = XYCORDO(0, 1)
                    intersy = tableaudessin(4, id)
                    type = 1
                End If
                If type = 0 Then
                    Dim pointdepart As CadPoint
                    Dim ligne As CadLine
                    Dim mem As Short
                    pointdepart.X = XYCORDO(0, 1)
                    pointdepart.Y = XYCORDO(0, 2)
                    ligne.p1.X = tableaudessin(3, id)
                    ligne.p1.Y = tableaudessin(4, id)
                    ligne.p2.X = tableaudessin(5, id)
                    ligne.p2.Y = tableaudessin(6, id)


                    mem = 1 ' creation de la ligne perpendic positive ou negative
                    perpendx = droiteperpen(ligne, pointdepart, mem)

                    mem = 2
                    perpendy = droiteperpen(ligne, pointdepart, mem)

                    pdx = tableaudessin(3, id)
                    pdy = tableaudessin(4, id)

                    pox = tableaudessin(5, id)
                    poy = tableaudessin(6, id)

                    mem = 1
                    px = TROUVEAB(pdx, pdy, pox, poy, mem)

                    mem = 2
                    py = TROUVEAB(pdx, pdy, pox, poy, mem)
                    mem = 2
                    intersx = TROUVECOORXYINTER(perpendx, perpendy, px, py, mem)
                    mem = 1
                    intersy = TROUVECOORXYINTER(perpendx, perpendy, px, py, mem)

                End If
                dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, intersx * zoom, intersy * zoom, 0, 0, 1, 7, origine.Left, origine.Top, "")
                memfonction(1) = intersx
                memfonction(2) = intersy
            End If

        End If


    End Sub
    ''' <summary>
    ''' Prepares a new dimension: click count and the four cotn entries are set to zero and the
    ''' selection cleared.
    ''' </summary>
    Public Sub appelcot()
        'appel de la fonction pour coter'
        clickoutil = 0

        cotn(0) = 0
        cotn(1) = 0
        cotn(2) = 0
        cotn(3) = 0

        déselectionne()

    End Sub
End Class
End Namespace
