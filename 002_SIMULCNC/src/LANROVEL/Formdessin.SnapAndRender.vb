' Snaps a drawing-space point to nearby features and paints the drawing, the origin symbol, the
' snap marker and the moving path position onto the form. accrocheligne compares the point with
' grid nodes, rows of tableaudessin, entries of fichierintersec and the origin. It stores the
' chosen point in accrox/accroy with a label in élement, moves the accrocherond control and
' refreshes Dessin_image. The paint routines read the same shared arrays together with zoom and
' origine. DESSINEtype draws the entities, then the origin, then, when toolbar button 0 is pushed,
' the marker that DESSINEaccro builds from accrox, accroy and élement. DESSINEtraject draws
' trapoint only while Timertraject runs.
Option Strict Off
Option Explicit On

Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Snaps (sx, sy) to a feature whose coordinates share its integer parts. For example, sx=12.7
    ''' matches an endpoint at 12.2 but not one at 13.1. The grid is tried first and returns on its
    ''' first hit. After that, entities, intersections and the origin are all tested without
    ''' stopping, so the last match in that order wins. sx and sy are only read. B1 records whether
    ''' anything matched, so the canvas is refreshed once.
    ''' </summary>
    Private Sub accrocheligne(ByRef sx As Single, ByRef sy As Single)
        Dim dist, sxo, syo, angle, agljavelot As Single
        Dim X As Short
        Dim Y As Short
        Dim U As Short
        Dim B1 As Short
        Dim ifraise As Short

        ' In the grid and entity scans a runtime error, such as an index beyond an array bound, is
        ' skipped and execution continues at the next statement.
        On Error Resume Next
        ' Grid snapping runs only while toolbar button 1 is pushed. Y starts at 0 because a local
        ' Short defaults to zero.
        If fr.ToolBar1.Buttons(1).Pushed = True Then
            X = 0
            ' Walks a 31 by 31 block of nodes: Y runs from 0 to 30 for each X from 0 to 30, then X
            ' advances and Y resets.
            Do While X < 31
                If Int(sx) = Int(fichiergrille(X, Int(Y)).X) And Int(sy) = Int(fichiergrille(X, Int(Y)).Y) Then
                    ' The marker is placed at world x times zoom plus origine.Left, and at
                    ' origine.Top minus world y times zoom, so y grows upward. Half the marker
                    ' size is then subtracted to centre it. For x=10, zoom=2, origine.Left=100 and
                    ' a width of 8 this gives 100+20-4=116.
                    Dim posX As Integer = fichiergrille(X, Int(Y)).X * zoom + origine.Left - accrocherond.Width / 2
                    Dim posY As Integer = origine.Top - fichiergrille(X, Int(Y)).Y * zoom - accrocherond.Height / 2
                    accrocherond.Left = posX
                    accrocherond.Top = posY
                    accrox = fichiergrille(X, Int(Y)).X
                    accroy = fichiergrille(X, Int(Y)).Y
                    ' The label gives the node relative to grillex/grilley, rounded to two
                    ' decimals.
                    Dim sX2 As String = CStr(Math.Round(fichiergrille(X, Int(Y)).X - grillex, 2))
                    Dim sY2 As String = CStr(Math.Round(fichiergrille(X, Int(Y)).Y - grilley, 2))
                    élement = " x " + sX2 + " y " + sY2
                    Dessin_image.Refresh()
                    ' Returning here makes a grid hit take precedence over every entity,
                    ' intersection and origin snap.
                    Return
                End If

                If Y > 29 Then
                    X += 1
                    Y = 0
                Else

                    Y += 1

                End If
            Loop

        End If
        X = 0
        ' Rows are scanned until one whose type field 1 is 0, which ends the list. Fields as read
        ' here: type 3 is an arc with centre (3,4), radius 5, start angle 6 and sweep 7. Type 2 is
        ' a circle with centre (3,4) and radius 5. Type 1 is a segment with ends (3,4) and (5,6)
        ' and middle (7,8).
        Do While tableaudessin(1, X) <> 0
            Select Case tableaudessin(1, X)
                Case 3  ' arc de cercle
                    If Int(sx) = Int(tableaudessin(3, X)) And Int(sy) = Int(tableaudessin(4, X)) Then
                        Dim posX As Integer = tableaudessin(3, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(4, X) * zoom - accrocherond.Height / 2

                        accrocherond.Left = posX
                        accrocherond.Top = posY


                        accrox = tableaudessin(3, X)
                        accroy = tableaudessin(4, X)
                        B1 = 1
                        élement = " centre "
                    End If

                    ' The distance to the centre, rounded to a whole unit, is compared with the
                    ' rounded radius, so a point within about half a unit of the curve counts as
                    ' on it. For example, centre (0,0), radius 10 and point (6,8.2) give 10.16,
                    ' which rounds to 10, a hit.
                    dist = (sx - tableaudessin(3, X)) * (sx - tableaudessin(3, X))

                    dist = dist + ((tableaudessin(4, X) - sy) * (tableaudessin(4, X) - sy))
                    dist = Math.Sqrt(dist)
                    dist = Math.Round(dist)

                    If dist = Math.Round(tableaudessin(5, X)) Then
                        Dim posX As Integer = tableaudessin(3, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(4, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(3, X)
                        accroy = tableaudessin(4, X)
                        B1 = 1
                        élement = " centre "
                        ' A point on the curve first snaps to the centre. Its angle about the
                        ' centre is then tested against both arc ends, and a matching end replaces
                        ' the centre.
                        sxo = sx - tableaudessin(3, X)
                        syo = sy - tableaudessin(4, X)

                        agljavelot = Modulefonction1.agl2L(sxo, syo)
                        ' The agl2L result is mirrored by subtracting it from 360*radians, so it
                        ' can be compared with the start angle, which is scaled by radians. Both
                        ' values are rounded to one decimal, which sets the tolerance.
                        agljavelot = 360 * radians - agljavelot
                        angle = tableaudessin(6, X) * radians

                        If Math.Round(agljavelot, 1) = Math.Round(angle, 1) Then
                            ' The angle is mirrored back before cos and sin place the end at the
                            ' centre plus the radius along that direction.
                            angle = 360 * radians - angle
                            accroy = Math.Sin(angle) * tableaudessin(5, X) + tableaudessin(4, X)
                            accrox = Math.Cos(angle) * tableaudessin(5, X) + tableaudessin(3, X)

                            B1 = 1
                            posX = accrox * zoom + origine.Left - accrocherond.Width / 2
                            posY = origine.Top - accroy * zoom - accrocherond.Height / 2
                            accrocherond.Left = posX
                            accrocherond.Top = posY
                            élement = " extrémitée "

                        End If
                        ' The other end lies at start plus sweep, wrapped once if the sum passes
                        ' 360*radians.
                        angle = tableaudessin(6, X) * radians + tableaudessin(7, X) * radians
                        If angle > 360 * radians Then
                            angle = angle - 360 * radians
                        End If

                        If Math.Round(agljavelot, 1) = Math.Round(angle, 1) Then
                            angle = 360 * radians - angle
                            accroy = Math.Sin(angle) * tableaudessin(5, X) + tableaudessin(4, X)
                            accrox = Math.Cos(angle) * tableaudessin(5, X) + tableaudessin(3, X)
                            B1 = 1
                            posX = accrox * zoom + origine.Left - accrocherond.Width / 2
                            posY = origine.Top - accroy * zoom - accrocherond.Height / 2
                            accrocherond.Left = posX
                            accrocherond.Top = posY
                            élement = " extrémitée "

                        End If
                    End If
                ' A full circle snaps only to its centre, both when the point is on the centre and
                ' when it passes the rounded radius test.
                Case 2
                    If Int(sx) = Int(tableaudessin(3, X)) And Int(sy) = Int(tableaudessin(4, X)) Then
                        Dim posX As Integer = tableaudessin(3, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(4, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(3, X)
                        accroy = tableaudessin(4, X)
                        B1 = 1
                        élement = " centre "
                    End If
                    dist = (sx - tableaudessin(3, X)) * (sx - tableaudessin(3, X))
                    dist = dist + ((tableaudessin(4, X) - sy) * (tableaudessin(4, X) - sy))
                    dist = Math.Sqrt(dist)
                    dist = Math.Round(dist)
                    If dist = Math.Round(tableaudessin(5, X)) Then
                        Dim posX As Integer = tableaudessin(3, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(4, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(3, X)
                        accroy = tableaudessin(4, X)
                        B1 = 1
                        élement = " centre "

                    End If
                ' A segment offers both ends and its stored middle. Each test overwrites the one
                ' before, so where cells coincide the middle wins.
                Case 1
                    If Int(sx) = Int(tableaudessin(3, X)) And Int(sy) = Int(tableaudessin(4, X)) Then
                        Dim posX As Integer = tableaudessin(3, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(4, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(3, X)
                        accroy = tableaudessin(4, X)
                        B1 = 1
                        élement = " extrémitée "
                    End If

                    If Int(sx) = Int(tableaudessin(5, X)) And Int(sy) = Int(tableaudessin(6, X)) Then

                        Dim posX As Integer = tableaudessin(5, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(6, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(5, X)
                        accroy = tableaudessin(6, X)
                        B1 = 1
                        élement = " extrémitée "

                    End If

                    If Int(sx) = Int(tableaudessin(7, X)) And Int(sy) = Int(tableaudessin(8, X)) Then
                        Dim posX As Integer = tableaudessin(7, X) * zoom + origine.Left - accrocherond.Width / 2
                        Dim posY As Integer = origine.Top - tableaudessin(8, X) * zoom - accrocherond.Height / 2
                        accrocherond.Left = posX
                        accrocherond.Top = posY
                        accrox = tableaudessin(7, X)
                        accroy = tableaudessin(8, X)
                        B1 = 1
                        élement = " milieu "
                    End If
            End Select
            ' Because the scan never stops early, later rows override earlier hits.
            X = X + 1
        Loop

        ' During the intersection scan any runtime error jumps to L1, which moves on to the next
        ' entry.
        On Error GoTo L1
        U = 0
        GoTo L2
L0:
        ' Field 1 holds x and field 2 holds y. Entries whose field 3 is 255 are skipped, and a
        ' field 3 of 0 ends the list at L2.
        If Int(sx) = Int(fichierintersec(1, U)) And Int(sy) = Int(fichierintersec(2, U)) And fichierintersec(3, U) <> 255 Then
            Dim posX As Integer = fichierintersec(1, U) * zoom + origine.Left - accrocherond.Width / 2
            Dim posY As Integer = origine.Top - fichierintersec(2, U) * zoom - accrocherond.Height / 2
            accrocherond.Left = posX
            accrocherond.Top = posY
            accrox = fichierintersec(1, U)
            accroy = fichierintersec(2, U)
            B1 = 1
            élement = " intersection "
        End If
L1:
        U = U + 1
L2:
        ' Loop test placed after the body: it starts at U=0 and jumps back to L0 while field 3 is
        ' non-zero.
        If fichierintersec(3, U) <> 0 Then GoTo L0
        ' Int floors, so the origin cell covers 0 <= x < 1 and 0 <= y < 1; a value of -0.3 gives
        ' -1 and does not snap. This test runs last, so it overrides any other hit in the same
        ' cell.
        If Int(sx) = 0 And Int(sy) = 0 Then
            accroy = 0
            accrox = 0
            B1 = 1
            élement = "    origine "
            Dim posX As Integer = origine.Left - accrocherond.Width / 2
            Dim posY As Integer = origine.Top - accrocherond.Height / 2
            accrocherond.Left = posX
            accrocherond.Top = posY
        End If

        ' Dessin_image is repainted only when something matched. The grid path has already
        ' refreshed before returning.
        If B1 = 1 Then Dessin_image.Refresh()
    End Sub

    ''' <summary>
    ''' Paints dimensions first, then every row on a visible layer, then the origin and optionally
    ''' the snap marker, so later items sit on top. Nothing is drawn while STOPS is 1.
    ''' </summary>
    Private Sub DESSINEtype(ByVal e As PaintEventArgs)
        Dim X As Short
        Dim couleur As Short

        Dim ratiox As Single
        Dim ratioy As Single

        ' Offsets added to the positions of type 11 to 13 rows after division by renvoieechelle().
        ratiox = fichierimprime(5)
        ratioy = fichierimprime(6)

        If STOPS = 1 Then Exit Sub
        dessinecotation(e)
        couleur = 1


        Do While tableaudessin(1, X) <> 0

            ' Field 9 picks the colour: 0 gives 1, 3 gives 3 and 4 gives 7. Any other value keeps
            ' the previous row's colour, which starts at 1.
            If tableaudessin(9, X) = 0 Then couleur = 1
            If tableaudessin(9, X) = 3 Then couleur = 3
            If tableaudessin(9, X) = 4 Then couleur = 7

            Dim acalq As Short
            ' Field 2 indexes fichiercalque, and a row is drawn only when that layer has 1 in its
            ' row 2.
            acalq = fichiercalque(2, tableaudessin(2, X))
            If acalq = 1 Then

                Select Case tableaudessin(1, X)
                    Case 1
                        ' Types 1 and 2 pass all six values scaled by zoom, with field 10 as the
                        ' last argument.
                        Module_graphique.dessine(e, tableaudessin(3, X) * zoom, tableaudessin(4, X) * zoom, tableaudessin(5, X) * zoom, tableaudessin(6, X) * zoom, tableaudessin(7, X) * zoom, tableaudessin(8, X) * zoom, 1, couleur, origine.Left, origine.Top, "", tableaudessin(10, X))
                    Case 2
                        Module_graphique.dessine(e, tableaudessin(3, X) * zoom, tableaudessin(4, X) * zoom, tableaudessin(5, X) * zoom, tableaudessin(6, X) * zoom, tableaudessin(7, X) * zoom, tableaudessin(8, X) * zoom, 2, couleur, origine.Left, origine.Top, "", tableaudessin(10, X))
                    Case 3
                        ' For arcs only the centre and radius are zoomed. Fields 6 to 8, the first
                        ' two being the start angle and sweep used by the snap code, pass through
                        ' unscaled.
                        Module_graphique.dessine(e, tableaudessin(3, X) * zoom, tableaudessin(4, X) * zoom, tableaudessin(5, X) * zoom, tableaudessin(6, X), tableaudessin(7, X), tableaudessin(8, X), 3, couleur, origine.Left, origine.Top, "", tableaudessin(10, X))
                    Case 11
                        ' Types 11 to 13 are drawn with kinds 1, 2 and 3. Their coordinates are
                        ' divided by renvoieechelle() and shifted by ratiox/ratioy before zooming,
                        ' and they pass 0 as the last argument.
                        Module_graphique.dessine(e, (((tableaudessin(3, X)) / renvoieechelle()) + ratiox) * zoom, (((tableaudessin(4, X)) / renvoieechelle()) + ratioy) * zoom, (((tableaudessin(5, X)) / renvoieechelle()) + ratiox) * zoom, (((tableaudessin(6, X)) / renvoieechelle()) + ratioy) * zoom, (tableaudessin(7, X)) * zoom, tableaudessin(8, X) * zoom, 1, couleur, origine.Left, origine.Top, "", 0)
                    Case 12
                        ' For type 12 only the first point is shifted; fields 5 and 6 are divided
                        ' and zoomed without the offset.
                        Module_graphique.dessine(e, (((tableaudessin(3, X)) / renvoieechelle()) + ratiox) * zoom, (((tableaudessin(4, X)) / renvoieechelle()) + ratioy) * zoom, (((tableaudessin(5, X)) / renvoieechelle()) * zoom), ((tableaudessin(6, X)) / renvoieechelle()) * zoom, tableaudessin(7, X) * zoom, tableaudessin(8, X) * zoom, 2, couleur, origine.Left, origine.Top, "", 0)
                    Case 13
                        Module_graphique.dessine(e, (((tableaudessin(3, X)) / renvoieechelle()) + ratiox) * zoom, (((tableaudessin(4, X)) / renvoieechelle()) + ratioy) * zoom, ((tableaudessin(5, X)) / renvoieechelle()) * zoom, (tableaudessin(6, X)), tableaudessin(7, X), tableaudessin(8, X), 3, couleur, origine.Left, origine.Top, "", 0)
                End Select


            End If
            X = X + 1
        Loop
        DESSINEorigine(e)
        If fr.ToolBar1.Buttons(0).Pushed = True Then DESSINEaccro(e)


    End Sub
    ''' <summary>
    ''' Draws the élement text beside the snapped point, then a circle of radius 5 around it. The
    ''' offsets and radius are added after zooming, so they keep the same size at any zoom.
    ''' </summary>
    Private Sub DESSINEaccro(ByVal e As PaintEventArgs)

        Module_graphique.dessine(e, accrox * zoom + 2, accroy * zoom + 10, 0, 0, 0, 0, 4, 7, origine.Left, origine.Top, élement, 0)
        Module_graphique.dessine(e, accrox * zoom, accroy * zoom, 5, 0, 0, 0, 2, 5, origine.Left, origine.Top, "", 0)

    End Sub

    ''' <summary>
    ''' Draws the path position trapoint while Timertraject is enabled. When typecnc has index 1 and
    ''' step evolutraject is non-zero, tracoutil draws the tool from that step's two diatour values;
    ''' every other case draws a circle.
    ''' </summary>
    Private Sub DESSINEtraject(ByVal e As PaintEventArgs)
        Dim postravu As Point
        Dim d1 As Single

        If Timertraject.Enabled = True Then
            If fr.typecnc.SelectedIndex = 1 Then
                If evolutraject <> 0 Then
                    postravu.X = trapoint.X
                    postravu.Y = trapoint.Y
                    tracoutil(e, postravu, diatour(evolutraject, 1), diatour(evolutraject, 0), origine, zoom)
                Else
                    ' With no active step, a fixed circle of 8 marks the position.
                    Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, 8, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                End If
            Else
                If evolutraject <> 0 Then
                    ' The circle size follows diatra for the active step, times zoom. Zero or
                    ' negative results fall back to 2, so the mark stays visible.
                    d1 = diatra(evolutraject) * zoom
                    If d1 <= 0 Then d1 = 2
                    Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, d1, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                Else

                    Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, 8, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                End If

            End If
            ' Crosshair option: four lines of 500 drawing units from the point, one in each axis
            ' direction.
            If fr.MenuItem9.Checked = True Then
                Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, (trapoint.X + 500) * zoom, trapoint.Y * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
                Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, trapoint.X * zoom, (trapoint.Y + 500) * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
                Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, (trapoint.X - 500) * zoom, trapoint.Y * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
                Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom, trapoint.X * zoom, (trapoint.Y - 500) * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
            End If
            ' Readout option: text such as "x 12.35 y 4.2" placed 10 units off the point after
            ' zooming.
            If fr.MenuItem10.Checked = True Then
                Dim affichx As String = CStr(Math.Round(trapoint.X, 2))
                affichx = "x " + affichx
                affichx = affichx + " y "

                Dim affichy As String = CStr(Math.Round(trapoint.Y, 2))
                affichx = affichx + affichy
                Module_graphique.dessine(e, trapoint.X * zoom, trapoint.Y * zoom - 10, 0, 0, 0, 0, 4, 15, origine.Left, origine.Top, affichx, 0)

            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws the origin symbol at (0,0) with no length multiplied by zoom, so it keeps one size at
    ''' every zoom. Three circles of radius 10, 9.5 and 9.3 form a thick ring.
    ''' </summary>
    Private Sub DESSINEorigine(ByVal e As PaintEventArgs)
        Module_graphique.dessine(e, 0, 0, 10, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 9.5, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 9.3, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        ' Four spokes of length 9 along the axes.
        Module_graphique.dessine(e, 0, 0, 0, 9, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 0, -9, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 9, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -9, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        ' Spokes of length about 10, in colours 4 and 6, fan out every 11.25 degrees through the
        ' first and third quadrants and shade those quarters of the ring.
        Module_graphique.dessine(e, 0, 0, 7.07, 7.07, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 9.23, 3.82, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 3.82, 9.23, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 9.8, 1.95, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 1.95, 9.8, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 8.31, 5.55, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 5.55, 8.31, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -7.07, -7.07, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -9.23, -3.82, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -3.82, -9.23, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -9.8, -1.95, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -1.95, -9.8, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -8.31, -5.55, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, -5.55, -8.31, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        ' Axis lines of length 40 along positive x and y, with their labels drawn next.
        Module_graphique.dessine(e, 0, 0, 40, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        Module_graphique.dessine(e, 0, 0, 0, 40, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        ' The labels depend on typecnc: index 0 names the vertical axis y and the horizontal axis
        ' x. Any other index names them x and z.
        If fr.typecnc.SelectedIndex = 0 Then
            Module_graphique.dessine(e, 0, 50, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "y +", 0)
            Module_graphique.dessine(e, 40, 0, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "x +", 0)
        Else
            Module_graphique.dessine(e, 0, 50, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "x +", 0)
            Module_graphique.dessine(e, 40, 0, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "z +", 0)
        End If

    End Sub
End Class
End Namespace
