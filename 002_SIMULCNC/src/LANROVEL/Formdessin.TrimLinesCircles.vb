' Trims drawing entities at their intersections and adjusts the view of the drawing. A two-circle
' search walks a point around one circle of the pair held in fichierfonction. Each crossing that
' also lies within both entities' angular spans goes to enregistre_intersections. The line and
' circle trims read intersections from fichierintersec, split the clicked entity there, delete it
' with supprent and re-add the unclicked pieces through XYCORDO and enregistre_type. The code
' shares the table tableaudessin, whose row 1 holds each column's type: 0 ends the list and 255
' marks a removed entry.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    '----------------------------------------------------------------------------
    '
    '			TOUCHE DES LIGNES et cercle AVANT AJUSTEMENT
    '
    '----------------------------------------------------------------------------
    Private Sub ajustercerclecercle()
        ' Row 1 of fichierfonction gives each entity's type, rows 3/4 its centre and row 5 its
        ' radius. The search moves a point around the first circle and takes as a crossing any
        ' point whose distance to the second centre equals the second radius. There are two
        ' sweeps, one with the angle rising from 0 and one with it falling from 0. Each sweep has
        ' a coarse pass and a fine pass.
        On Error Resume Next
        Dim angle As Single
        Dim angle1 As Single
        Dim angle2 As Single
        Dim angle3 As Single
        Dim valeurtest As Single
        Dim cptrcercle, cptrcercle2 As Short
        Dim pas1, pas2 As Single
        Dim testx2, testy2 As Single

        ' This counter is never reset, so all four loops share one budget of 20000 steps. Running
        ' out leaves the sub at once, and no crossing that has not yet been recorded is stored.
        Dim iterations As Double
        Dim x, y As Single

        ' The fine step is one hundredth of the coarse step. A sweep up to 362 times radians takes
        ' 362/0.2 = 1810 coarse steps, whatever value radians holds.
        pas1 = 0.2 * radians
        pas2 = 0.002 * radians
        x = fichierfonction(5, 1)
        y = fichierfonction(5, 2)
        ' Same radius and same centre mean the same circle, which has no separate crossing points,
        ' so nothing is searched.
        If x = y And fichierfonction(3, 1) = fichierfonction(3, 2) And fichierfonction(4, 1) = fichierfonction(4, 2) Then
            Exit Sub
        End If


        ' This flag is set to 1 when a rising sweep passes 362 times radians without a match. It
        ' is never cleared afterwards, so once the first sweep gives up, the later fine pass is
        ' skipped and neither sweep records anything.
        Dim declicpremtentative As Byte

        ' The coarse pass stops where the distance rounds to the same whole number as the second
        ' radius. Example: centres (0,0) and (10,0), both with radius 10. The point at angle θ
        ' lies 20·sin(θ/2) from (10,0), which first rounds to 10 near θ = 56.7°, a little before
        ' the true crossing at 60°, the point (5, 8.66).
        Do Until Math.Round(valeurtest) = Math.Round(y)
            iterations += 1
            ' Calculate the X, Y coordinates of the first Point of the Circle
            testx2 = x * Math.Cos(angle) + fichierfonction(3, 1)
            testy2 = x * Math.Sin(angle) + fichierfonction(4, 1)

            ' Calculate the distance from the second Point of the Circle
            ' to the first Point
            valeurtest = (testx2 - fichierfonction(3, 2)) * (testx2 - fichierfonction(3, 2))
            valeurtest += (fichierfonction(4, 2) - testy2) * (fichierfonction(4, 2) - testy2)
            valeurtest = Math.Sqrt(valeurtest)


            angle += pas1
            ' Setting valeurtest to the rounded target makes the Do Until condition true, so the
            ' loop ends as "no crossing".
            If Math.Round(angle, 1) >= Math.Round(362 * radians, 1) Then
                valeurtest = Math.Round(y)
                declicpremtentative = 1
            End If

            ' Have we spun 360 degrees on the Circle??
            ' If so, no need to test any more

            If iterations > 20000 Then
                Exit Sub
            End If
        Loop

        ' The angle was advanced after the matching point was tested, so subtracting one coarse
        ' step puts it back on that point. The fine step then moves forward until the distance
        ' equals the second radius to two decimals, from about 56.7° up to 60° in the example.
        If declicpremtentative = 0 Then
            angle -= pas1
            Do Until Math.Round(valeurtest, 2) = Math.Round(y, 2)
                iterations += 1
                ' Calculate the X, Y coordinates of the first Point of the Circle
                testx2 = x * Math.Cos(angle) + fichierfonction(3, 1)
                testy2 = x * Math.Sin(angle) + fichierfonction(4, 1)

                ' Calculate the distance from the second Point of the Circle
                ' to the first Point
                valeurtest = (testx2 - fichierfonction(3, 2)) * (testx2 - fichierfonction(3, 2))
                valeurtest += (fichierfonction(4, 2) - testy2) * (fichierfonction(4, 2) - testy2)
                valeurtest = Math.Sqrt(valeurtest)


                angle += pas2
                If Math.Round(angle, 1) >= Math.Round(362 * radians, 1) Then
                    valeurtest = Math.Round(y)
                    declicpremtentative = 1
                End If

                ' Have we spun 360 degrees on the Circle??
                ' If so, no need to test any more

                If iterations > 20000 Then
                    Exit Sub
                End If
            Loop
        End If
        Dim d, e As Single

        ' For type 3 the point must fall in an angular range built from rows 6 and 7. Any other
        ' type accepts the point outright.
        If fichierfonction(1, 1) = 3 Then
            ' The range runs from row 6 to row 6 plus row 7, wrapped past 360, and both ends are
            ' then mirrored as 360 minus the value. Example: 30 and 60 give 90, mirrored to 270
            ' and 330, so 270..330 passes. Values 330 and 60 give 30 and 330, and the wrap test
            ' below accepts angles up to 30 or from 330.
            angle2 = Math.Round(fichierfonction(6, 1), 2)
            angle3 = Math.Round(fichierfonction(7, 1), 2)
            angle3 = angle2 + angle3
            If angle3 > 360 Then
                angle3 = angle3 - 360
            End If
            angle3 = 360 - angle3
            angle2 = 360 - angle2
            e = testx2 - fichierfonction(3, 1)
            d = testy2 - fichierfonction(4, 1)
            ' This is the point's direction from this centre, the agl2L result scaled by degrées
            ' and rounded to two decimals to match the bounds.
            angle1 = agl2L(e, d) * degrées
            angle1 = Math.Round(angle1, 2)

            If angle1 <= angle2 And angle1 >= angle3 And angle2 >= angle3 Then cptrcercle = 2
            If angle2 <= angle3 Then
                If angle1 <= angle2 Or angle1 >= angle3 Then cptrcercle = 2
            End If

        Else
            cptrcercle = 2
        End If


        If fichierfonction(1, 2) = 3 Then
            angle2 = Math.Round(fichierfonction(6, 2), 2)
            angle3 = Math.Round(fichierfonction(7, 2), 2)
            angle3 = angle2 + angle3
            If angle3 > 360 Then
                angle3 = angle3 - 360
            End If
            angle3 = 360 - angle3
            angle2 = 360 - angle2
            d = testx2 - fichierfonction(3, 2)
            e = testy2 - fichierfonction(4, 2)
            angle1 = agl2L(d, e) * degrées
            angle1 = Math.Round(angle1, 2)
            If angle1 <= angle2 And angle1 >= angle3 And angle2 >= angle3 Then cptrcercle2 = 2
            If angle2 <= angle3 Then
                If angle1 <= angle2 Or angle1 >= angle3 Then cptrcercle2 = 2
            End If
        Else
            cptrcercle2 = 2
        End If

        ' A point is recorded only when the coarse pass did not give up, the distance matches to
        ' two decimals and both span tests passed. The row 10 values of both entities are passed
        ' along with the point.
        If declicpremtentative = 0 And Math.Round(valeurtest, 2) = Math.Round(y, 2) And cptrcercle = 2 And cptrcercle2 = 2 Then 'touche avec le premier point
            enregistre_intersections(testx2, testy2, fichierfonction(10, 1), fichierfonction(10, 2))
        End If

        ' The second sweep clears the state but keeps iterations and declicpremtentative. The
        ' angle now falls from 0, which reaches the crossing on the other side, (5, -8.66) in the
        ' example.
        valeurtest = 0
        angle = 0
        cptrcercle = 0
        cptrcercle2 = 0

        Do Until Math.Round(valeurtest) = Math.Round(y)
            iterations += 1
            ' Calculate the X, Y coordinates of the first Point of the Circle
            testx2 = x * Math.Cos(angle) + fichierfonction(3, 1)
            testy2 = x * Math.Sin(angle) + fichierfonction(4, 1)

            ' Calculate the distance from the second Point of the Circle
            ' to the first Point
            valeurtest = (testx2 - fichierfonction(3, 2)) * (testx2 - fichierfonction(3, 2))
            valeurtest += (fichierfonction(4, 2) - testy2) * (fichierfonction(4, 2) - testy2)
            valeurtest = Math.Sqrt(valeurtest)

            angle -= pas1
            If Math.Round(angle, 1) >= Math.Round(362 * radians, 1) Then
                valeurtest = Math.Round(y)
                declicpremtentative = 1
            End If
            ' Have we spun 360 degrees on the Circle??
            ' If so, no need to test any more

            If iterations > 20000 Then
                Exit Sub
            End If
        Loop


        ' Adding back one coarse step returns to the matching point, and the fine step then moves
        ' downward.
        If declicpremtentative = 0 Then
            angle += pas1
            Do Until Math.Round(valeurtest, 2) = Math.Round(y, 2)
                iterations += 1
                testx2 = x * Math.Cos(angle) + fichierfonction(3, 1)
                testy2 = x * Math.Sin(angle) + fichierfonction(4, 1)
                ' Calculate the distance from the second Point of the Circle
                ' to the first Point
                valeurtest = (testx2 - fichierfonction(3, 2)) * (testx2 - fichierfonction(3, 2))
                valeurtest += (fichierfonction(4, 2) - testy2) * (fichierfonction(4, 2) - testy2)
                valeurtest = Math.Sqrt(valeurtest)
                angle -= pas2
                If Math.Round(angle, 1) >= Math.Round(362 * radians, 1) Then
                    valeurtest = Math.Round(y)
                    declicpremtentative = 1
                End If
                ' Have we spun 360 degrees on the Circle??
                ' If so, no need to test any more

                If iterations > 20000 Then
                    Exit Sub
                End If
            Loop
        End If


        ' The span tests run again for the second point. Both counters were reset above, so the
        ' first sweep's results do not carry over.
        If fichierfonction(1, 1) = 3 Then
            angle2 = Math.Round(fichierfonction(6, 1), 2)
            angle3 = Math.Round(fichierfonction(7, 1), 2)
            angle3 = angle2 + angle3
            If angle3 > 360 Then
                angle3 = angle3 - 360
            End If
            angle3 = 360 - angle3
            angle2 = 360 - angle2
            e = testx2 - fichierfonction(3, 1)
            d = testy2 - fichierfonction(4, 1)
            angle1 = agl2L(e, d) * degrées
            angle1 = Math.Round(angle1, 2)
            If angle1 <= angle2 And angle1 >= angle3 And angle2 >= angle3 Then cptrcercle = 2
            If angle2 <= angle3 Then
                If angle1 <= angle2 Or angle1 >= angle3 Then cptrcercle = 2
            End If
        Else
            cptrcercle = 2
        End If

        If fichierfonction(1, 2) = 3 Then
            angle2 = Math.Round(fichierfonction(6, 2), 2)
            angle3 = Math.Round(fichierfonction(7, 2), 2)
            angle3 = angle2 + angle3
            If angle3 > 360 Then
                angle3 = angle3 - 360
            End If
            angle3 = 360 - angle3
            angle2 = 360 - angle2
            e = testx2 - fichierfonction(3, 2)
            d = testy2 - fichierfonction(4, 2)
            angle1 = agl2L(e, d) * degrées
            angle1 = Math.Round(angle1, 2)
            If angle1 <= angle2 And angle1 >= angle3 And angle2 >= angle3 Then cptrcercle2 = 2
            If angle2 <= angle3 Then
                If angle1 <= angle2 Or angle1 >= angle3 Then cptrcercle2 = 2
            End If
        Else
            cptrcercle2 = 2
        End If

        If declicpremtentative = 0 And Math.Round(valeurtest, 2) = Math.Round(y, 2) And cptrcercle = 2 And cptrcercle2 = 2 Then 'touche avec le premier point
            enregistre_intersections(testx2, testy2, fichierfonction(10, 1), fichierfonction(10, 2))
        End If

    End Sub

    ''' <summary>
    ''' This is a quick reject before a line/circle intersection. It builds the square box centre ±
    ''' radius and returns 1 when both line endpoints (rows 3/4 and 5/6) lie beyond the same side of
    ''' it, otherwise 0. It is only a prefilter: for centre (0,0) and radius 5, a line from (6,0) to
    ''' (8,3) gives 1, but one from (4,6) to (6,4) gives 0 although it stays about 7.07 from the
    ''' centre. With no declared return type, the result comes back as Object.
    ''' </summary>
    Function touche_ligne_cercle(ByRef ligne As Short, ByRef cercle As Short)
        Dim ximini, ximaxi, yminy, ymaxy As Single

        ximini = tableaudessin(3, cercle) - tableaudessin(5, cercle)
        ximaxi = tableaudessin(3, cercle) + tableaudessin(5, cercle)
        yminy = tableaudessin(4, cercle) - tableaudessin(5, cercle)
        ymaxy = tableaudessin(4, cercle) + tableaudessin(5, cercle)

        'comparaisons des limites

        'x1 et x2 <ximin
        If tableaudessin(3, ligne) < ximini And tableaudessin(5, ligne) < ximini Then
            Return 1 'pas dans le cercle on passe a un autre tour
        End If
        'x1 et x2 > ximax
        If tableaudessin(3, ligne) > ximaxi And tableaudessin(5, ligne) > ximaxi Then
            Return 1
        End If
        'y1 et y2 > ymay
        If tableaudessin(4, ligne) > ymaxy And tableaudessin(6, ligne) > ymaxy Then
            Return 1
        End If
        'y1 et y2 < yminy
        If tableaudessin(4, ligne) < yminy And tableaudessin(6, ligne) < yminy Then
            Return 1
        End If
        'sinon oui il y a une possible intersection on continue
        Return 0
    End Function

    '----------------------------------------------------------------------------
    '
    '			ZOOM MAXI
    '
    '----------------------------------------------------------------------------
    Sub zoométendu()
        ' Fits the whole drawing into Dessin_image. It grows a bounding box over lines (both
        ' endpoints) and over types 2 and 3 (the centre ± radius box), pads the box, and keeps the
        ' smaller per-axis scale. ScrollBar.Value raises an error for a value outside
        ' Minimum–Maximum, and On Error Resume Next then continues to the zoom and refresh lines.
        On Error Resume Next
        Dim x1, y1 As Single
        Dim i As Short
        Dim x As Byte
        Dim maxix, maxiy, minix, miny As Single
        Dim coefecartx, coefecarty, coefecart As Single
        ' At least two entities are needed; with fewer, the view is left as it is.
        If tableaudessin(1, 0) = 0 Or tableaudessin(1, 1) = 0 Then
            Exit Sub
        End If
        While tableaudessin(1, i) <> 0
            If tableaudessin(1, i) = 1 Then 'recherche ligne
                ' A line seen first seeds the box as -2..2 on both axes, so that square is always
                ' included. A circle seen first seeds the box with its own extent instead.
                If x = 0 Then
                    maxix = 2
                    maxiy = 2
                    minix = -2
                    miny = -2
                    x = 1
                End If
                If tableaudessin(3, i) > maxix Then
                    maxix = tableaudessin(3, i)
                End If
                If tableaudessin(5, i) > maxix Then
                    maxix = tableaudessin(5, i)
                End If
                If tableaudessin(3, i) < minix Then
                    minix = tableaudessin(3, i)
                End If
                If tableaudessin(5, i) < minix Then
                    minix = tableaudessin(5, i)
                End If
                If tableaudessin(4, i) > maxiy Then
                    maxiy = tableaudessin(4, i)
                End If
                If tableaudessin(6, i) > maxiy Then
                    maxiy = tableaudessin(6, i)
                End If
                If tableaudessin(4, i) < miny Then
                    miny = tableaudessin(4, i)
                End If
                If tableaudessin(6, i) < miny Then
                    miny = tableaudessin(6, i)
                End If
            End If
            If tableaudessin(1, i) = 2 Or tableaudessin(1, i) = 3 Then 'recherche cercle
                If x = 0 Then
                    maxix = tableaudessin(3, i) + tableaudessin(5, i)
                    maxiy = tableaudessin(4, i) + tableaudessin(5, i)
                    minix = tableaudessin(3, i) - tableaudessin(5, i)
                    miny = tableaudessin(4, i) - tableaudessin(5, i)
                    x = 1
                End If
                If tableaudessin(3, i) + tableaudessin(5, i) > maxix Then
                    maxix = tableaudessin(3, i) + tableaudessin(5, i)
                End If
                If tableaudessin(3, i) - tableaudessin(5, i) > maxix Then
                    maxix = tableaudessin(3, i) - tableaudessin(5, i)
                End If
                If tableaudessin(4, i) + tableaudessin(5, i) > maxiy Then
                    maxiy = tableaudessin(4, i) + tableaudessin(5, i)
                End If
                If tableaudessin(4, i) - tableaudessin(5, i) > maxiy Then
                    maxiy = tableaudessin(4, i) - tableaudessin(5, i)
                End If
                If tableaudessin(4, i) + tableaudessin(5, i) < miny Then
                    miny = tableaudessin(4, i) + tableaudessin(5, i)
                End If
                If tableaudessin(4, i) - tableaudessin(5, i) < miny Then
                    miny = tableaudessin(4, i) - tableaudessin(5, i)
                End If
                If tableaudessin(3, i) + tableaudessin(5, i) < minix Then
                    minix = tableaudessin(3, i) + tableaudessin(5, i)
                End If
                If tableaudessin(3, i) - tableaudessin(5, i) < minix Then
                    minix = tableaudessin(3, i) - tableaudessin(5, i)
                End If
            End If
            i = i + 1
        End While
        ' Each bound grows by one fifteenth of its own value, e.g. maxix 150 becomes 160 and maxiy
        ' 90 becomes 96.
        maxix = maxix + (maxix / 15)
        minix = minix - (minix / 15)
        maxiy = maxiy + (maxiy / 15)
        miny = miny - (miny / 15)
        ' These are pixels per drawing unit for each axis. Example: lines over 0..150 by 0..90
        ' with the -2 seed pad to x -1.8667..160 and y -1.8667..96. An 800x600 image then gives
        ' 800/161.87 ≈ 4.942 and 600/97.87 ≈ 6.131, so 4.942 is kept.
        coefecartx = Dessin_image.Width / (maxix - minix)
        coefecarty = Dessin_image.Height / (maxiy - miny)
        If coefecartx <= coefecarty Then
            coefecart = Math.Round(coefecartx, 3)
        Else
            coefecart = Math.Round(coefecarty, 3)
        End If
        ' The origin is where drawing point (0,0) lands on screen, with minix on the left edge and
        ' maxiy on the top edge, since drawing y grows upward. In the example, Left ≈ 9.22 and Top
        ' ≈ 474.4.
        x1 = minix * coefecart * -1
        y1 = maxiy * coefecart
        origine.Left = x1
        origine.Top = y1
        zoom = coefecart
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top
        ' The zoom is reduced after the origin and scroll bars are set. The drawing therefore
        ' shrinks to 85% around the same origin, about 4.2 in the example.
        zoom = zoom * 0.85
        Dessin_image.Refresh()
    End Sub

    '----------------------------------------------------------------------------
    '
    '			ZOOM SOURIS TRAJET
    '
    '----------------------------------------------------------------------------

    Sub zoomtrajet()
        ' Centres the view on trapoint at the current zoom. Screen x is origin.Left plus X·zoom
        ' and screen y is origin.Top minus Y·zoom. Example: an 800x600 image, trapoint (10,20) and
        ' zoom 2 give Left 380 and Top 340, which puts the point at (400,300).
        origine.Left = (Dessin_image.Width / 2) - (trapoint.X * zoom)
        origine.Top = (Dessin_image.Height / 2) + (trapoint.Y * zoom)
        Dessin_image.Refresh()
    End Sub

    '----------------------------------------------------------------------------
    '
    '			SUPPRESSION CARTOUCHE DANS LE FICHIER DXF RESULTAT
    '
    '----------------------------------------------------------------------------
    Sub Supprimercartouche()
        ' Entries are marked 255 with their fields zeroed rather than given type 0. The scans here
        ' stop at the first 0, so a middle entry set to 0 would hide every entry after it.
        Dim i As Short
        While tableaudessin(1, i) <> 0
            Select Case tableaudessin(1, i)
                Case 11, 12, 13 'supprimer les types 11,12,13
                    tableaudessin(1, i) = 255
                    tableaudessin(2, i) = 0
                    tableaudessin(3, i) = 0
                    tableaudessin(4, i) = 0
                    tableaudessin(5, i) = 0
                    tableaudessin(6, i) = 0
                    tableaudessin(7, i) = 0
                    tableaudessin(8, i) = 0
                    tableaudessin(9, i) = 0
            End Select
            i = i + 1
        End While
        i = 0
        While fichiercotation(1, i) <> 0
            If fichiercotation(1, i) = 7 Then
                fichiercotation(1, i) = 255
                fichiercotation(2, i) = 0
                fichiercotation(3, i) = 0
                fichiercotation(4, i) = 0
                fichiercotation(5, i) = 0
                fichiercotation(6, i) = 0
                fichiercotation(7, i) = 0
                fichiercotation(8, i) = 0
                fichiercotation(9, i) = 0
                fichiercotation(10, i) = 0
                fichiercotation(11, i) = 0
            End If
            i = i + 1
        End While
    End Sub

    '----------------------------------------------------------------------------
    '
    '			AJUSTAGE DES ENTITES
    '
    '----------------------------------------------------------------------------
    Sub ajustage(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)
        '*********************************************************************
        '*
        '*			PHASE 1 RECHERCHE DES LIGNES ET ENREGISTRE LES
        '*			INTERSECTIONS AVANT ET APRES À L'ENTITE CONCERNEE
        '*
        '*			PHASE 2 SUPPRESSION DE L'ENTITE ET RÉINTEGRATION D'EUX
        '*			NOUVELLES ENTITES (entites avant proche + courte et
        '*			entites apres proche + courte)
        '*
        '**********************************************************************
        On Error Resume Next
        ' Trims line cc at the piece under the click (sx, sy). The line's intersections are sorted
        ' by distance from its first endpoint and cut the line into consecutive pieces. The
        ' clicked piece is dropped and the others are re-added as new lines. With no usable
        ' intersection the whole line is deleted; if no piece is hit, nothing changes.
        Dim i, j, compteurintertab, maxcomptaj, cptinterdutab, autorisationajust As Short
        Dim ligne As CadLine
        Dim dist, distcorrecte As Single
        Dim iterateur1 As Short
        Dim valeurinter As CadPoint
        Dim valeurclick As Single
        'Tableu numero 1 avec intersections entre 2 points
        Dim tabintersectaj(200, 4) As Single

        ligne.p1.X = tableaudessin(3, cc)
        ligne.p1.Y = tableaudessin(4, cc)
        ligne.p2.X = tableaudessin(5, cc)
        ligne.p2.Y = tableaudessin(6, cc)
        'on lit une a une toutes les lignes du fichier avec intersections
        Do While fichierintersec(3, i) <> 0
            valeurinter.X = fichierintersec(1, i)
            valeurinter.Y = fichierintersec(2, i)
            'si l'entité en question est touchee a la bonne intersection :
            If fichierintersec(3, i) <> 255 And (fichierintersec(4, i) = cc And controleligneajust(ligne, valeurinter) = 1 Or fichierintersec(5, i) = cc And controleligneajust(ligne, valeurinter) = 1) Then
                'ET SI SI ET SI LE POINT D'INTERSEC NEST PAS LE POINT DE BASE
                If Math.Round(fichierintersec(1, i), 2) <> Math.Round(tableaudessin(3, cc), 2) Or Math.Round(fichierintersec(2, i), 2) <> Math.Round(tableaudessin(4, cc), 2) Then
                    'ET SI SI ET SI LE POINT D'INTERSEC NEST PAS LE POINT DE BASE
                    If Math.Round(fichierintersec(1, i), 2) <> Math.Round(tableaudessin(5, cc), 2) Or Math.Round(fichierintersec(2, i), 2) <> Math.Round(tableaudessin(6, cc), 2) Then
                        'on stocke les x1 y1 du point intersection dans le tableau d'intersections
                        tabintersectaj(compteurintertab, 1) = fichierintersec(1, i)
                        tabintersectaj(compteurintertab, 2) = fichierintersec(2, i)
                        tabintersectaj(compteurintertab, 3) = distancepyta(fichierintersec(1, i), fichierintersec(2, i), tableaudessin(3, cc), tableaudessin(4, cc))
                        tabintersectaj(compteurintertab, 4) = 1
                        compteurintertab = compteurintertab + 1
                        maxcomptaj = maxcomptaj + 1 'nombre de points intersectes
                        autorisationajust = 1
                    End If
                End If 'ajout test intersect disjonct2 28 09 2008
            End If
            i = i + 1
        Loop
        'on arrete si aucune intersection rencontree
        If autorisationajust = 0 Then
            supprent(cc)
            Dessin_image.Refresh()
            Exit Sub
        End If
        'initialisation tableau 2 desordonne
        Dim OXYcoord2(200, 4) As Single
        compteurintertab = 0
        dist = tabintersectaj(0, 3)
        While tabintersectaj(compteurintertab, 4) <> 0
            If tabintersectaj(compteurintertab, 3) > dist Then
                dist = tabintersectaj(compteurintertab, 3)
            End If
            compteurintertab = compteurintertab + 1
        End While
        distcorrecte = dist
        compteurintertab = 0
        ' This is a selection sort. Each scan takes the unused row with the smallest distance, and
        ' with <= the last of equal distances wins. At the state-0 end row the chosen row is
        ' copied into OXYcoord2 and flagged 2, dist is reset to the maximum and the scan restarts
        ' at 0. For example, distances 7 and 3 come out as 3, then 7.
        While cptinterdutab < maxcomptaj
            If tabintersectaj(compteurintertab, 3) <= dist And tabintersectaj(compteurintertab, 4) = 1 Then
                j = compteurintertab
                dist = tabintersectaj(compteurintertab, 3)
            End If
            If tabintersectaj(compteurintertab, 4) = 0 Then
                valeurclick = 1
                OXYcoord2(cptinterdutab, 1) = tabintersectaj(j, 1)
                OXYcoord2(cptinterdutab, 2) = tabintersectaj(j, 2)
                OXYcoord2(cptinterdutab, 3) = tabintersectaj(j, 3)
                OXYcoord2(cptinterdutab, 4) = 1
                tabintersectaj(j, 4) = 2
                cptinterdutab = cptinterdutab + 1
                dist = distcorrecte
            End If
            'on avance des 2 cases sachant que le premier est trouve et que tabintersectaj(0,4)=2
            If tabintersectaj(compteurintertab, 4) = 1 Or tabintersectaj(compteurintertab, 4) = 2 Then
                compteurintertab = compteurintertab + 1
            End If
            If valeurclick = 1 Then
                compteurintertab = 0
                valeurclick = 0
            End If
        End While
        ' Each piece is a row from one (x,y) to another, plus a flag. The pieces run from p1 to
        ' the nearest intersection, from each intersection to the previous one, and from the
        ' farthest intersection to p2, so n intersections make n+1 rows. Example: line
        ' (0,0)–(10,0) cut at x=3 and x=7 gives (3,0)–(0,0), (7,0)–(3,0) and (7,0)–(10,0).
        Dim Oxycoord(400, 5) As Single
        Oxycoord(0, 1) = OXYcoord2(0, 1)
        Oxycoord(0, 2) = OXYcoord2(0, 2)
        Oxycoord(0, 3) = tableaudessin(3, cc)
        Oxycoord(0, 4) = tableaudessin(4, cc)
        Oxycoord(0, 5) = 1
        Dim pente As Double
        Dim valeur As Object
        Dim xxx, yyy As Single
        xxx = OXYcoord2(0, 1)
        yyy = OXYcoord2(0, 2)
        compteurintertab = 1
        While OXYcoord2(compteurintertab, 4) <> 0
            Oxycoord(compteurintertab, 1) = OXYcoord2(compteurintertab, 1)
            Oxycoord(compteurintertab, 2) = OXYcoord2(compteurintertab, 2)
            Oxycoord(compteurintertab, 3) = xxx
            Oxycoord(compteurintertab, 4) = yyy
            Oxycoord(compteurintertab, 5) = 1
            xxx = OXYcoord2(compteurintertab, 1)
            yyy = OXYcoord2(compteurintertab, 2)
            compteurintertab = compteurintertab + 1
        End While
        Oxycoord(compteurintertab, 1) = xxx
        Oxycoord(compteurintertab, 2) = yyy
        Oxycoord(compteurintertab, 3) = tableaudessin(5, cc)
        Oxycoord(compteurintertab, 4) = tableaudessin(6, cc)
        Oxycoord(compteurintertab, 5) = 1
        '+++++++++++++++++++++++++++++++++++
        compteurintertab = 0
        iterateur1 = -1
        'on part du premier element avec une entite puis ligne1
        Do Until Oxycoord(compteurintertab, 5) = 0
            valeur = 4 'valeur de largeur pour affich entite
            ' The slope's sign is reversed (y1 − y2 over x2 − x1). For a vertical piece the Double
            ' division gives an infinity or NaN rather than an error, and the vertical case below
            ' handles such a piece.
            pente = (Oxycoord(compteurintertab, 2) - Oxycoord(compteurintertab, 4)) / (Oxycoord(compteurintertab, 3) - Oxycoord(compteurintertab, 1))
            'fiup
            If Int((sx - Oxycoord(compteurintertab, 1)) * pente) < (Oxycoord(compteurintertab, 2) - sy + valeur) And Int((sx - Oxycoord(compteurintertab, 1)) * pente) > (Oxycoord(compteurintertab, 2) - sy - valeur) And sx < Oxycoord(compteurintertab, 3) And sx > Oxycoord(compteurintertab, 1) Then
                iterateur1 = compteurintertab
            End If
            'fidown
            If Int((sx - Oxycoord(compteurintertab, 1)) * pente) < (Oxycoord(compteurintertab, 2) - sy + valeur) And Int((sx - Oxycoord(compteurintertab, 1)) * pente) > (Oxycoord(compteurintertab, 2) - sy - valeur) And sx > Oxycoord(compteurintertab, 3) And sx < Oxycoord(compteurintertab, 1) Then
                iterateur1 = compteurintertab
            End If
            'cas vertical
            If Math.Round(sx) = Math.Round(Oxycoord(compteurintertab, 1)) And Math.Round(sx) = Math.Round(Oxycoord(compteurintertab, 3)) Then
                If Oxycoord(compteurintertab, 2) > Oxycoord(compteurintertab, 4) Then
                    If sy < Oxycoord(compteurintertab, 2) And sy > Oxycoord(compteurintertab, 4) Then
                        iterateur1 = compteurintertab
                    End If
                Else
                    If sy > Oxycoord(compteurintertab, 2) And sy < Oxycoord(compteurintertab, 4) Then
                        iterateur1 = compteurintertab
                    End If
                End If
            End If
            compteurintertab = compteurintertab + 1
        Loop 'jusqua dernier element fichier 2 x3 et y3
        'les différents tests concernant la position sont passes voir si il y a eu detection
        If iterateur1 = -1 Then Exit Sub
        ' Every piece except the clicked one is rebuilt through XYCORDO rows 0 and 1 and stored by
        ' enregistre_type(1, 0). Pieces whose ends coincide at two decimals are skipped. In the
        ' example, (3,0)–(0,0) and (7,0)–(10,0) remain.
        supprent(cc)
        compteurintertab = 0
        While Oxycoord(compteurintertab, 5) <> 0
            If compteurintertab <> iterateur1 Then
                XYCORDO(0, 1) = Oxycoord(compteurintertab, 1)
                XYCORDO(0, 2) = Oxycoord(compteurintertab, 2)
                XYCORDO(1, 1) = Oxycoord(compteurintertab, 3)
                XYCORDO(1, 2) = Oxycoord(compteurintertab, 4)
                If Math.Round(XYCORDO(0, 1), 2) = Math.Round(XYCORDO(1, 1), 2) And Math.Round(XYCORDO(0, 2), 2) = Math.Round(XYCORDO(1, 2), 2) Then
                    XYCORDO(0, 1) = 0
                    XYCORDO(0, 2) = 0
                    XYCORDO(1, 1) = 0
                    XYCORDO(1, 2) = 0
                Else
                    enregistre_type(1, 0)
                End If
            End If
            compteurintertab = compteurintertab + 1
        End While
    End Sub

    '----------------------------------------------------------------------------
    '
    '			AJUSTAGE DES ENTITES
    '
    '----------------------------------------------------------------------------
    Sub ajustagecercle(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)


        '*********************************************************************
        '*
        '*			PHASE 1 RECHERCHE DES LIGNES ET ENREGISTRE
        '*			LES INTERSECTIONS AVANT ET APRES À L'ENTITE CONCERNEE
        '*
        '*			PHASE 2 SUPPRESSION DE L'ENTITE ET RÉINTEGRATION
        '*			D'EUX NOUVELLES ENTITES
        '*			(entite avant proche + courte et entite apres proche + courte)
        '*
        '**********************************************************************
        On Error Resume Next
        ' Trims circle or arc cc at the arc piece under the click (sx, sy). Each intersection of
        ' cc becomes a value around the centre, and the values are sorted and de-duplicated.
        ' Pieces run between consecutive values and wrap from the last value back to the first. cc
        ' is then deleted and every piece except the clicked one is re-added as type 3.
        Dim i, j, compteurdesinter, maxcomptaj, interdutab, autorisationajust As Short
        Dim x1, y1, x2, y2, dist0, test1 As Single
        Dim mi, ranger, iterateur1 As Short
        Dim distcorrecte, rayonclick, distance As Single
        Dim Oxycoord1(,), Oxycoord(,) As Single

        Dim tabintersectaj(200, 4) As Single

        While fichierintersec(3, i) <> 0
            'antécédence
            If fichierintersec(3, i) <> 255 And (fichierintersec(4, i) = cc Or fichierintersec(5, i) = cc) Then
                tabintersectaj(compteurdesinter, 1) = fichierintersec(1, i)
                tabintersectaj(compteurdesinter, 2) = fichierintersec(2, i)
                'sauvegarde dans un 3 eme val le rayon du cercle en question
                tabintersectaj(compteurdesinter, 3) = distancerayon(fichierintersec(1, i), fichierintersec(2, i), tableaudessin(3, cc), tableaudessin(4, cc), 0)

                tabintersectaj(compteurdesinter, 4) = 1

                compteurdesinter = compteurdesinter + 1
                maxcomptaj = maxcomptaj + 1 'donc 0 ou 1 selon le nombre d'encadrement
                interdutab = interdutab + 1
            End If
            i = i + 1
        End While
        ' A closed circle needs two cuts to form pieces, so with fewer hits the entity is deleted
        ' outright.
        If interdutab < 2 Then
            supprent(cc)
            Dessin_image.Refresh()
            Exit Sub
        End If

        Dim OXYcoord2(200, 4) As Single
        compteurdesinter = 0
        dist0 = tabintersectaj(0, 3)
        While tabintersectaj(compteurdesinter, 4) <> 0
            If tabintersectaj(compteurdesinter, 3) > dist0 Then
                dist0 = tabintersectaj(compteurdesinter, 3)
            End If
            compteurdesinter = compteurdesinter + 1
        End While
        distcorrecte = dist0
        compteurdesinter = 0
        While j < maxcomptaj
            If tabintersectaj(compteurdesinter, 3) <= dist0 And tabintersectaj(compteurdesinter, 4) = 1 Then
                mi = compteurdesinter
                dist0 = tabintersectaj(compteurdesinter, 3)
            End If
            If tabintersectaj(compteurdesinter, 4) = 0 Then
                autorisationajust = 1
                OXYcoord2(j, 3) = tabintersectaj(mi, 3)
                OXYcoord2(j, 4) = 1
                tabintersectaj(mi, 4) = 2
                j = j + 1
                dist0 = distcorrecte
            End If
            'on avance des 2 cases sachant que le premier est trouve et que tabintersectaj(0,4)=2
            If tabintersectaj(compteurdesinter, 4) = 1 Or tabintersectaj(compteurdesinter, 4) = 2 Then

                compteurdesinter = compteurdesinter + 1

            End If
            If autorisationajust = 1 Then
                compteurdesinter = 0
                autorisationajust = 0
            End If
        End While

        ' Consecutive values equal at two decimals collapse into one, e.g. sorted 10, 10, 50, 120
        ' become 10, 50, 120.
        ReDim Oxycoord1(200, 4)
        test1 = OXYcoord2(0, 3)
        Oxycoord1(0, 3) = OXYcoord2(0, 3) 'le dernier rayon le plus grand est egal au premier trouve`
        Oxycoord1(0, 4) = 1
        autorisationajust = 1
        ranger = 1
        'tant que la ligne numero est differente de 0

        While OXYcoord2(ranger, 4) <> 0
            If Math.Round(OXYcoord2(ranger, 3), 2) = Math.Round(test1, 2) Then
                OXYcoord2(ranger, 4) = 2
            Else
                Oxycoord1(autorisationajust, 3) = OXYcoord2(ranger, 3)
                Oxycoord1(autorisationajust, 4) = 1
                autorisationajust = autorisationajust + 1
            End If
            test1 = OXYcoord2(ranger, 3) 'prend l'ancien rayon jaune devient bleu
            ranger = ranger + 1
        End While

        'la procedure d'intersection des points concerne le point de depart et fin d'un cercle
        '(différent d'une ligne) donc efforçons nous à ajouter ce point
        'apres chacune intersection

        ReDim Oxycoord(200, 6)
        ' Each row holds centre x, centre y, radius, start value, end value and a flag. The first
        ' row goes from the first value to the second, middle rows go from each value to the next,
        ' and the last row wraps back to the first value: 10–50, 50–120, 120–10.
        Oxycoord(0, 1) = tableaudessin(3, cc)
        Oxycoord(0, 2) = tableaudessin(4, cc)
        Oxycoord(0, 3) = tableaudessin(5, cc)
        Oxycoord(0, 4) = Oxycoord1(0, 3)
        Oxycoord(0, 5) = Oxycoord1(1, 3)
        Oxycoord(0, 6) = 1
        test1 = Oxycoord1(1, 3)
        dist0 = Oxycoord1(0, 3)
        compteurdesinter = 1
        ' With exactly two values the loop is skipped and row 1 becomes second-to-first, e.g.
        ' 10–50 and 50–10.
        If maxcomptaj > 2 Then
            While Oxycoord1(compteurdesinter, 4) <> 0
                If Oxycoord1(compteurdesinter + 1, 4) <> 0 Then
                    Oxycoord(compteurdesinter, 1) = tableaudessin(3, cc)
                    Oxycoord(compteurdesinter, 2) = tableaudessin(4, cc)
                    Oxycoord(compteurdesinter, 3) = tableaudessin(5, cc)
                    Oxycoord(compteurdesinter, 4) = test1
                    Oxycoord(compteurdesinter, 5) = Oxycoord1(compteurdesinter + 1, 3)
                    Oxycoord(compteurdesinter, 6) = 1
                    test1 = Oxycoord1(compteurdesinter + 1, 3)
                End If
                compteurdesinter = compteurdesinter + 1
            End While
            compteurdesinter = compteurdesinter - 1
        End If
        Oxycoord(compteurdesinter, 1) = tableaudessin(3, cc)
        Oxycoord(compteurdesinter, 2) = tableaudessin(4, cc)
        Oxycoord(compteurdesinter, 3) = tableaudessin(5, cc)
        Oxycoord(compteurdesinter, 4) = test1
        Oxycoord(compteurdesinter, 5) = dist0
        Oxycoord(compteurdesinter, 6) = 1

        compteurdesinter = 0
        iterateur1 = -1
        Do Until Oxycoord(compteurdesinter, 6) = 0
            'on calcule la distance du point x,y par rapport au centre du cercle
            rayonclick = (sx - tableaudessin(3, cc)) * (sx - tableaudessin(3, cc))
            rayonclick += (tableaudessin(4, cc) - sy) * (tableaudessin(4, cc) - sy)
            rayonclick = Math.Sqrt(rayonclick)
            rayonclick = Math.Round(rayonclick)

            If rayonclick = Math.Round(tableaudessin(5, cc)) Then  'on a bien clique sur le cercle
                y1 = Math.Round(Oxycoord(compteurdesinter, 4), 2)
                y2 = Math.Round(Oxycoord(compteurdesinter, 5), 2)
                'on obtient l'angle clique par rapport au rayon supp
                x2 = sx - tableaudessin(3, cc)
                distance = sy - tableaudessin(4, cc)
                x1 = agl2L(x2, distance)
                x1 = (Math.Round(x1, 2))
                ' A piece with start <= end holds the angles between them. One with start >= end
                ' wraps through 0 and holds angles at or above the start or at or below the end. A
                ' click at 80 against 10–50, 50–120, 120–10 selects row 1.
                If x1 >= y1 And x1 <= y2 And y1 <= y2 Then
                    iterateur1 = compteurdesinter
                End If
                If y1 >= y2 Then
                    If x1 >= y1 Or x1 <= y2 Then
                        iterateur1 = compteurdesinter
                    End If
                End If
            End If
            compteurdesinter = compteurdesinter + 1
        Loop
        If iterateur1 = -1 Then Exit Sub
        supprent(cc)
        compteurdesinter = 0
        While Oxycoord(compteurdesinter, 6) <> 0
            If compteurdesinter <> iterateur1 Then
                XYCORDO(0, 1) = Oxycoord(compteurdesinter, 1)
                XYCORDO(0, 2) = Oxycoord(compteurdesinter, 2)
                XYCORDO(1, 1) = Oxycoord(compteurdesinter, 3)
                XYCORDO(1, 2) = Oxycoord(compteurdesinter, 5)
                XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                ' XYCORDO(1,2) becomes the negated end in degrees and (2,1) becomes end minus
                ' start; each is then wrapped into 0..360, and (2,1) is computed before (1,2) is
                ' wrapped. Example: start 30° and end 90° give 270 and 60; start 300° and end 30°
                ' give 330 and 90.
                XYCORDO(2, 1) = (Oxycoord(compteurdesinter, 4) * degrées + XYCORDO(1, 2)) * -1
                If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                enregistre_type(3, 0)
            End If
            compteurdesinter = compteurdesinter + 1
        End While
        Dessin_image.Refresh()

    End Sub

End Class
End Namespace
