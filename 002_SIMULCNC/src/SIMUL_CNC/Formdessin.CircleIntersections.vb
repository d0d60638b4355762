' Finds the points where a line meets a circle or arc, or where two circles or arcs meet, and
' passes each valid point to enregistre_intersections. It also tests whether a line can touch a
' circle at all and fits the whole drawing into the picture box. Both intersection routines read
' the shared array fichierfonction. Column 1 holds the circle or arc: centre in rows 3 and 4,
' radius in row 5, arc angles in rows 6 and 7, type in row 1. Column 2 holds the line's end points
' in rows 3 to 6, or the second circle. Most steps are numeric walks with rounding and step caps,
' not closed-form solutions, and On Error Resume Next makes any failing statement be skipped.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    'Tableaux contenants les variables pour le calcul 
    'le tableau des données à afficher
    'variable de zoom

    Private Sub ajustercercleligne(ByRef cont1 As Single, ByRef cont2 As Single, ByRef po As Byte)
        'Ajuste un cercle autour d'une ligne


        On Error Resume Next

        ' boo1 collects the two tests a point must pass. It is set to 2 when the point is on the
        ' arc, or always for a full circle, and 1 is added when the point lies within the line
        ' segment. A point is recorded only when boo1 reaches 3.
        Dim boo1 As Short

        Dim res1 As Single
        Dim res2, point1, point2 As Single
        Dim res3, res4 As Single
        Dim res5 As Double
        Dim res6, resu, res7 As Single
        Dim resul, comp6 As Double

        Dim choix As Byte = 1
        ' Later lines compute y as res6 * res1 + res2, so res1 works as the slope and res2 as the
        ' intercept of the line through the two end points in column 2.
        res1 = FonctionGeometrique.TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), choix)

        choix = 2
        res2 = FonctionGeometrique.TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), choix)

        ' res4 starts as the circle radius and is the distance the walks below must reach. Once a
        ' point is found it is reused as a 3-unit tolerance.
        res4 = fichierfonction(5, 1)
        ' resul caps each stepping loop at 400 iterations. When the cap is reached, Exit Sub
        ' leaves the whole procedure and nothing more is recorded.
        resul = 400

        Dim delta1 As Single
        Dim delta2 As Single

        ' Special case in which both line ends and the circle centre share the same y, rounded to
        ' 3 decimals: a horizontal line through the centre. The two crossings are then exactly
        ' centre x plus and minus the radius, so no search is needed.
        If Math.Round(fichierfonction(4, 2), 3) = Math.Round(fichierfonction(6, 2), 3) And Math.Round(fichierfonction(4, 2), 3) = Math.Round(fichierfonction(4, 1), 3) And Math.Round(fichierfonction(6, 2), 3) = Math.Round(fichierfonction(4, 1), 3) Then

            ' First crossing: for a centre at (50, 20) and radius 10, res6 = 60 and resu = 20.
            res6 = fichierfonction(3, 1) + fichierfonction(5, 1)
            resu = fichierfonction(4, 1)
            ' Type 3 marks an arc. The candidate must be at radius distance from the centre and
            ' its angle must lie inside the arc's span; any other type counts as a full circle and
            ' passes at once.
            If fichierfonction(1, 1) = 3 Then
                comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                comp6 = Math.Sqrt(comp6)
                comp6 = Math.Round(comp6)
                If comp6 = Math.Round(fichierfonction(5, 1)) Then
                    point1 = Math.Round(fichierfonction(6, 1), 2)
                    point2 = Math.Round(fichierfonction(7, 1), 2)
                    point2 = point1 + point2
                    ' The arc end is start plus sweep, wrapped once past 360. Both ends are then
                    ' mirrored as 360 minus the angle. Example: start 30 and sweep 90 give point2
                    ' = 360 - 120 = 240 and point1 = 330, so angles 240 to 330 pass.
                    If point2 > 360 Then point2 = point2 - 360
                    point2 = 360 - point2
                    point1 = 360 - point1
                    delta1 = res6 - fichierfonction(3, 1)
                    delta2 = resu - fichierfonction(4, 1)
                    res3 = FonctionGeometrique.AGL2L(delta1, delta2) * degrées
                    res3 = Math.Round(res3, 2)
                    ' When the mirrored span wraps through 0 (start 300, sweep 90 give point1 = 60
                    ' and point2 = 330), the second test accepts angles up to 60 or from 330
                    ' upward instead.
                    If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                    If point1 <= point2 Then
                        If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                    End If
                End If

            Else
                boo1 = 2
            End If

            ' The x must lie strictly between the two line end x values in either order, so a
            ' crossing exactly at an end point is not counted.
            If res6 < (fichierfonction(3, 2)) And res6 > (fichierfonction(5, 2)) Or res6 > (fichierfonction(3, 2)) And res6 < (fichierfonction(5, 2)) Then boo1 = boo1 + 1
            If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))
            boo1 = 0
            '----------------------

            res6 = (fichierfonction(3, 1)) - (fichierfonction(5, 1))
            ' Second crossing, at centre x minus the radius, goes through the same arc and segment
            ' tests; boo1 was reset to 0 just before.
            resu = fichierfonction(4, 1)
            If fichierfonction(1, 1) = 3 Then
                comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                comp6 = Math.Sqrt(comp6)
                comp6 = Math.Round(comp6)
                If comp6 = Math.Round(fichierfonction(5, 1)) Then
                    point1 = Math.Round(fichierfonction(6, 1), 2)
                    point2 = Math.Round(fichierfonction(7, 1), 2)
                    point2 = point1 + point2
                    If point2 > 360 Then point2 = point2 - 360
                    point2 = 360 - point2
                    point1 = 360 - point1
                    ' The names delta1 and delta2 swap roles here, but the x offset is still the
                    ' first argument to AGL2L, as in the first crossing.
                    delta2 = res6 - fichierfonction(3, 1)
                    delta1 = resu - fichierfonction(4, 1)
                    res3 = FonctionGeometrique.AGL2L(delta2, delta1) * degrées
                    res3 = Math.Round(res3, 2)
                    If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                    If point1 <= point2 Then
                        If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                    End If
                End If

            Else
                boo1 = 2
            End If

            If res6 < (fichierfonction(3, 2)) And res6 > (fichierfonction(5, 2)) Or res6 > (fichierfonction(3, 2)) And res6 < (fichierfonction(5, 2)) Then boo1 = boo1 + 1
            If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))

            ' ajuster cercle a ligne

        ElseIf fichierfonction(3, 2) <> fichierfonction(5, 2) Then
            'le cas d'intersection d'une ligne non o ou verticale est entrepris ici

            If res1 = 0 Or Math.Sqrt(((fichierfonction(3 + po, 2) - fichierfonction(3, 1)) * (fichierfonction(3 + po, 2) - fichierfonction(3, 1)))) > Math.Sqrt((fichierfonction(4, 1) - fichierfonction(4 + po, 2)) * (fichierfonction(4, 1) - fichierfonction(4 + po, 2))) Then 'faire premier test sur x

                ' debut exploration par x  a partir de depart

                res6 = fichierfonction(3 + po, 2)
                ' x-stepping branch, chosen when the line is horizontal (res1 = 0) or the start
                ' point is farther from the centre in x than in y. po selects the start point: 0
                ' uses rows 3 and 4 of column 2, 2 uses rows 5 and 6. For a horizontal line y
                ' stays at the start point's y.
                resu = res6 * res1 + res2
                If res1 = 0 Then resu = fichierfonction(4 + po, 2)
                res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                res7 = Math.Sqrt(res7)

                ' When the start point already sits at radius distance, res6 and resu are set to
                ' 0. This skips the coarse loop, and the check after it then skips refinement and
                ' recording, so this call records no crossing at its own start point.
                If Math.Round(res7) = Math.Round(res4) Then
                    res6 = 0
                    resu = 0
                End If

                ' Coarse walk: x advances by cont1 until the distance to the centre rounds to the
                ' same whole number as the radius. The sign of cont1 sets the direction of travel.
                Do While Math.Round(res7) <> Math.Round(res4)

                    res6 = res6 + cont1
                    resu = res6 * res1 + res2
                    If res1 = 0 Then resu = fichierfonction(4 + po, 2)
                    res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                    res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                    res7 = Math.Sqrt(res7)

                    res5 = res5 + 1
                    If res5 = resul Then Exit Sub
                Loop

                res5 = 0
                ' Steps back one coarse step so that the fine walk with cont2 starts just before
                ' the whole-number match. It then walks until the distance equals the radius to 2
                ' decimals.
                If Not res6 = 0 Or Not resu = 0 Then
                    res6 = res6 - cont1
                    resu = res6 * res1 + res2
                    If res1 = 0 Then resu = fichierfonction(4 + po, 2)
                    res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                    res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                    res7 = Math.Sqrt(res7)

                    Do Until Math.Round(res7, 2) = Math.Round(res4, 2)
                        res6 = res6 + cont2
                        resu = res6 * res1 + res2
                        If res1 = 0 Then resu = fichierfonction(4 + po, 2)
                        res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                        res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                        res7 = Math.Sqrt(res7)

                        res5 = res5 + 1 'compteur pour eviter boucles infinies
                        If res5 = resul Then Exit Sub
                    Loop

                    ' The arc test here works as in the horizontal case and uses the refined point
                    ' (res6, resu).
                    If fichierfonction(1, 1) = 3 Then
                        comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                        comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                        comp6 = Math.Sqrt(comp6)
                        comp6 = Math.Round(comp6)
                        If comp6 = Math.Round(fichierfonction(5, 1)) Then
                            point1 = Math.Round(fichierfonction(6, 1), 2)
                            point2 = Math.Round(fichierfonction(7, 1), 2)
                            point2 = point1 + point2
                            If point2 > 360 Then point2 = point2 - 360
                            point2 = 360 - point2
                            point1 = 360 - point1
                            delta1 = res6 - fichierfonction(3, 1)
                            delta2 = resu - fichierfonction(4, 1)
                            res3 = FonctionGeometrique.AGL2L(delta1, delta2) * degrées
                            res3 = Math.Round(res3, 2)
                            If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                            If point1 <= point2 Then
                                If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                            End If
                        End If 'dans cercle
                    Else
                        boo1 = 2 'arc
                    End If

                    res4 = 3
                    'res4 est utilisé pour definir le pas de touche de la ligne avec le cercle cad le nbr de pixel calculé pour que la ligne soit touchee par le cercle
                    'bien que dans le cadre du cercle
                    res5 = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))
                    ' res5 is reused as minus the slope. The y drop from the start point over
                    ' (res6 - start x) is compared with the real y drop within the 3-unit
                    ' tolerance in res4. Example: start (0, 100), end (10, 80), res6 = 5: res5 = 2
                    ' and Int(10) must lie between 100 - resu - 3 and 100 - resu + 3, that is resu
                    ' between 87 and 93. The x must also lie strictly inside the segment; the next
                    ' line handles segments drawn right to left.
                    If Int((res6 - fichierfonction(3, 2)) * res5) < fichierfonction(4, 2) - resu + res4 And Int((res6 - fichierfonction(3, 2)) * res5) > fichierfonction(4, 2) - resu - res4 And res6 < fichierfonction(5, 2) And res6 > fichierfonction(3, 2) Then boo1 = boo1 + 1
                    If Int((res6 - fichierfonction(3, 2)) * res5) < fichierfonction(4, 2) - resu + res4 And Int((res6 - fichierfonction(3, 2)) * res5) > fichierfonction(4, 2) - resu - res4 And res6 > fichierfonction(5, 2) And res6 < fichierfonction(3, 2) Then boo1 = boo1 + 1
                    ' For a segment whose two end x values round to the candidate x, the x tests
                    ' above cannot hold, so the candidate y is checked against the y span instead.
                    If Math.Round(res6) = Math.Round(fichierfonction(3, 2)) And Math.Round(res6) = Math.Round(fichierfonction(5, 2)) Then
                        If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                            If resu < fichierfonction(4, 2) And resu > fichierfonction(6, 2) Then boo1 = boo1 + 1
                        Else
                            If resu > fichierfonction(4, 2) And resu < fichierfonction(6, 2) Then boo1 = boo1 + 1
                        End If
                    End If
                    If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))
                    ' fin exploration x

                End If

            Else
                '   exploration x( faire premier test sur y)

                resu = fichierfonction(4 + po, 2)
                ' y-stepping branch, used when the start point is farther from the centre in y
                ' than in x. Here y is the stepped value and x comes back from the slope and
                ' intercept as (y - res2) / res1.
                res6 = (resu - res2) / res1
                ' A computed x of exactly 0 is replaced by the start point's x. The same
                ' substitution follows every x computation in this branch.
                If res6 = 0 Then res6 = fichierfonction(3 + po, 2)
                res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                res7 = Math.Sqrt(res7)

                ' Same start-point flag as in the x branch: a start already at radius distance
                ' leaves res6 and resu at 0, so nothing is refined or recorded.
                If Math.Round(res7) = Math.Round(res4) Then
                    res6 = 0 ' si le debut recommence au meme  point.
                    resu = 0
                End If
                ' Coarse walk along y by cont1 until the rounded distance matches the rounded
                ' radius, capped at resul steps.
                Do While Math.Round(res7) <> Math.Round(res4)

                    resu = resu + cont1
                    res6 = (resu - res2) / res1
                    If res6 = 0 Then res6 = fichierfonction(3 + po, 2)
                    res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                    res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                    res7 = Math.Sqrt(res7)
                    res5 = res5 + 1
                    If res5 = resul Then Exit Sub

                Loop
                res5 = 0

                ' Steps back one coarse y step, then walks y by cont2 until the distance equals
                ' the radius to 2 decimals.
                If Not res6 = 0 Or Not resu = 0 Then 'si le debut se produit au point de depart

                    resu = resu - cont1
                    res6 = (resu - res2) / res1
                    If res6 = 0 Then res6 = fichierfonction(3 + po, 2)
                    res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                    res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                    res7 = Math.Sqrt(res7)

                    Do Until Math.Round(res7, 2) = Math.Round(res4, 2)

                        resu = resu + cont2
                        res6 = (resu - res2) / res1
                        If res6 = 0 Then res6 = fichierfonction(3 + po, 2)
                        res7 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                        res7 = res7 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                        res7 = Math.Sqrt(res7)
                        res5 = res5 + 1
                        If res5 = resul Then Exit Sub
                    Loop

                    If fichierfonction(1, 1) = 3 Then
                        comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                        comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                        comp6 = Math.Sqrt(comp6)
                        comp6 = Math.Round(comp6)
                        If comp6 = Math.Round(fichierfonction(5, 1)) Then
                            point1 = Math.Round(fichierfonction(6, 1), 2)
                            point2 = Math.Round(fichierfonction(7, 1), 2)
                            point2 = point1 + point2
                            If point2 > 360 Then point2 = point2 - 360
                            point2 = 360 - point2
                            point1 = 360 - point1
                            delta2 = res6 - fichierfonction(3, 1)
                            delta1 = resu - fichierfonction(4, 1)
                            res3 = FonctionGeometrique.AGL2L(delta2, delta1) * degrées
                            res3 = Math.Round(res3, 2)
                            If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                            If point1 <= point2 Then
                                If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                            End If
                        End If 'dans cercle
                    Else
                        boo1 = 2
                    End If
                    ' After the arc test, res4 becomes the 3-unit tolerance for the same segment
                    ' tests as in the x branch.
                    res4 = 3
                    'res4 est utilisé pour definir le pas de touche de la ligne avec le cercle cad le nbr de pixel calculé pour que la ligne soit touchee par le cercle
                    'bien que dans le cadre du cercle
                    res5 = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))
                    If Int((res6 - fichierfonction(3, 2)) * res5) < fichierfonction(4, 2) - resu + res4 And Int((res6 - fichierfonction(3, 2)) * res5) > fichierfonction(4, 2) - resu - res4 And res6 < fichierfonction(5, 2) And res6 > fichierfonction(3, 2) Then boo1 = boo1 + 1
                    If Int((res6 - fichierfonction(3, 2)) * res5) < fichierfonction(4, 2) - resu + res4 And Int((res6 - fichierfonction(3, 2)) * res5) > fichierfonction(4, 2) - resu - res4 And res6 > fichierfonction(5, 2) And res6 < fichierfonction(3, 2) Then boo1 = boo1 + 1

                    If Math.Round(res6) = Math.Round(fichierfonction(3, 2)) And Math.Round(res6) = Math.Round(fichierfonction(5, 2)) Then
                        If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                            If resu < fichierfonction(4, 2) And resu > fichierfonction(6, 2) Then boo1 = boo1 + 1
                        Else
                            If resu > fichierfonction(4, 2) And resu < fichierfonction(6, 2) Then boo1 = boo1 + 1
                        End If
                    End If
                    If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))
                    'fin exploration par y
                End If


            End If


        ElseIf fichierfonction(3, 2) = fichierfonction(5, 2) Then
            ' fin ligne non verticale chaque cas d'intersection obliques est traité avant
            'ligne verte-cas ou la ligne associ'e a un defaut de calcul

            res6 = fichierfonction(3, 2)
            ' Vertical line branch: x is fixed at the line's x and the two crossings are centre y
            ' plus and minus the square root of radius squared minus the x offset squared.
            ' Example: centre (0, 0), radius 5, line x = 3 gives res7 = 4, so y = 4 and y = -4.
            res7 = ((fichierfonction(3, 1) - fichierfonction(3, 2)) * (fichierfonction(3, 1) - fichierfonction(3, 2)))
            res5 = (fichierfonction(5, 1) * fichierfonction(5, 1))
            ' If the line lies farther than one radius from the centre, Math.Sqrt of a negative
            ' gives NaN. Every comparison with NaN is false, so neither point reaches boo1 = 3 and
            ' nothing is recorded.
            res7 = Math.Sqrt(res5 - res7)
            resu = fichierfonction(4, 1) + res7

            boo1 = 0
            If fichierfonction(1, 1) = 3 Then
                comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                comp6 = Math.Sqrt(comp6)
                comp6 = Math.Round(comp6)
                If comp6 = Math.Round(fichierfonction(5, 1)) Then
                    point1 = Math.Round(fichierfonction(6, 1), 2)
                    point2 = Math.Round(fichierfonction(7, 1), 2)
                    point2 = point1 + point2
                    If point2 > 360 Then point2 = point2 - 360
                    point2 = 360 - point2
                    point1 = 360 - point1
                    delta1 = res6 - fichierfonction(3, 1)
                    delta2 = resu - fichierfonction(4, 1)
                    res3 = FonctionGeometrique.AGL2L(delta1, delta2) * degrées
                    res3 = Math.Round(res3, 2)
                    If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                    If point1 <= point2 Then
                        If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                    End If
                End If 'dans cercle
            Else
                boo1 = 2 'arc
            End If
            ' The y must lie strictly between the line's two end y values in either order; end
            ' points themselves are excluded.
            If resu > fichierfonction(4, 2) And resu < fichierfonction(6, 2) Or resu < fichierfonction(4, 2) And resu > fichierfonction(6, 2) Then boo1 = boo1 + 1
            If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))

            ' Second crossing below the centre; boo1 is reset so the first point's result does not
            ' carry over.
            resu = fichierfonction(4, 1) - res7
            boo1 = 0
            If fichierfonction(1, 1) = 3 Then
                comp6 = ((res6 - fichierfonction(3, 1)) * (res6 - fichierfonction(3, 1)))
                comp6 = comp6 + ((fichierfonction(4, 1) - resu) * (fichierfonction(4, 1) - resu))
                comp6 = Math.Sqrt(comp6)
                comp6 = Math.Round(comp6)
                If comp6 = Math.Round(fichierfonction(5, 1)) Then
                    point1 = Math.Round(fichierfonction(6, 1), 2)
                    point2 = Math.Round(fichierfonction(7, 1), 2)
                    point2 = point1 + point2
                    If point2 > 360 Then point2 = point2 - 360
                    point2 = 360 - point2
                    point1 = 360 - point1
                    delta2 = res6 - fichierfonction(3, 1)
                    delta1 = resu - fichierfonction(4, 1)
                    res3 = FonctionGeometrique.AGL2L(delta2, delta1) * degrées
                    res3 = Math.Round(res3, 2)
                    If res3 <= point1 And res3 >= point2 And point1 >= point2 Then boo1 = 2
                    If point1 <= point2 Then
                        If res3 <= point1 Or res3 >= point2 Then boo1 = 2
                    End If
                End If 'dans cercle
            Else
                boo1 = 2 'arc
            End If
            If resu > fichierfonction(4, 2) And resu < fichierfonction(6, 2) Or resu < fichierfonction(4, 2) And resu > fichierfonction(6, 2) Then boo1 = boo1 + 1
            If boo1 = 3 Then enregistre_intersections(res6, resu, fichierfonction(10, 1), fichierfonction(10, 2))

        End If 'fin ligne vertical ou non 
    End Sub
    ''' <summary>
    ''' Finds up to two crossings of circle 1 (column 1) and circle 2 (column 2). It walks an angle
    ''' around circle 1 and measures each point's distance to circle 2's centre until that distance
    ''' equals circle 2's radius: first with increasing angle, then with decreasing angle, each time
    ''' coarse then fine.
    ''' </summary>
    Private Sub ajustercerclecercle()

        On Error Resume Next

        Dim tourComplet As Short
        Dim boo1 As Short

        Dim boo2 As Short
        Dim res4 As Double
        Dim res6, res8, ress As Single
        Dim res9 As Single
        Dim res10 As Single
        Dim point1, point2 As Single
        Dim delta1, delta2 As Single

        ' degRes is the coarse angle step and defin the fine step, 100 times smaller; both are
        ' scaled by ModuleStructure.Radians before being passed to Cos and Sin.
        Dim degRes As Single = 0.2 * ModuleStructure.Radians
        Dim defin As Single = 0.002 * ModuleStructure.Radians
        Dim res5, res3 As Single

        res5 = fichierfonction(5, 1)
        res3 = fichierfonction(5, 2)


        ' Two circles with equal radius and the same centre would match at every angle, so the
        ' method leaves at once.
        If res5 = res3 And fichierfonction(3, 1) = fichierfonction(3, 2) And fichierfonction(4, 1) = fichierfonction(4, 2) Then Exit Sub
        ' Coarse walk: the point on circle 1 is computed at angle res10, then the angle advances.
        ' The loop ends when the rounded distance to circle 2's centre equals circle 2's rounded
        ' radius.
        Do While Math.Round(ress) <> Math.Round(res3)
            res4 = res4 + 1

            res6 = (res5 * Math.Cos(res10)) + fichierfonction(3, 1)
            res8 = (res5 * Math.Sin(res10)) + fichierfonction(4, 1)

            ress = ((res6 - fichierfonction(3, 2)) * (res6 - fichierfonction(3, 2)))
            ress = ress + ((fichierfonction(4, 2) - res8) * (fichierfonction(4, 2) - res8))
            ress = Math.Sqrt(ress)
            res10 = res10 + degRes
            ' Once the angle passes 362 scaled units, ress is forced equal to the target to end
            ' the loop and tourComplet is set. This marks a full turn with no match, and that turn
            ' blocks both refinement and recording.
            If Math.Round(res10, 1) >= Math.Round(362 * ModuleStructure.Radians, 1) Then ress = Math.Round(res3) : tourComplet = 1
            ' res4 counts iterations across all four walks and is never reset, so the 20000-step
            ' budget is shared. Exceeding it leaves the method and discards any crossing not yet
            ' recorded.
            If res4 > 20000 Then Exit Sub
        Loop
        If tourComplet = 0 Then
            ' Steps the angle back one coarse step, then advances by defin until the distance
            ' matches circle 2's radius to 2 decimals.
            res10 = res10 - degRes
            Do Until Math.Round(ress, 2) = Math.Round(res3, 2)
                res4 = res4 + 1
                res6 = (res5 * Math.Cos(res10)) + fichierfonction(3, 1)
                res8 = (res5 * Math.Sin(res10)) + fichierfonction(4, 1)

                ress = ((res6 - fichierfonction(3, 2)) * (res6 - fichierfonction(3, 2)))
                ress = ress + ((fichierfonction(4, 2) - res8) * (fichierfonction(4, 2) - res8))
                ress = Math.Sqrt(ress)
                res10 = res10 + (defin)
                If Math.Round(res10, 1) >= Math.Round(362 * ModuleStructure.Radians, 1) Then ress = Math.Round(res3) : tourComplet = 1

                If res4 > 20000 Then Exit Sub
            Loop
        End If

        ' When circle 1 is an arc (type 3), the found point's angle around centre 1 must fall
        ' inside its mirrored span, tested as in ajustercercleligne; otherwise boo1 = 2 directly.
        If fichierfonction(1, 1) = 3 Then
            point1 = Math.Round(fichierfonction(6, 1), 2)
            point2 = Math.Round(fichierfonction(7, 1), 2)
            point2 = point1 + point2
            If point2 > 360 Then point2 = point2 - 360
            point2 = 360 - point2
            point1 = 360 - point1
            delta1 = res6 - fichierfonction(3, 1)
            delta2 = res8 - fichierfonction(4, 1)
            res9 = FonctionGeometrique.AGL2L(delta1, delta2) * degrées
            res9 = Math.Round(res9, 2)
            If res9 <= point1 And res9 >= point2 And point1 >= point2 Then boo1 = 2
            If point1 <= point2 Then
                If res9 <= point1 Or res9 >= point2 Then boo1 = 2
            End If
        Else
            boo1 = 2
        End If

        ' The same arc test for circle 2, using the point's angle around centre 2, sets boo2.
        If fichierfonction(1, 2) = 3 Then
            point1 = Math.Round(fichierfonction(6, 2), 2)
            point2 = Math.Round(fichierfonction(7, 2), 2)
            point2 = point1 + point2
            If point2 > 360 Then point2 = point2 - 360
            point2 = 360 - point2
            point1 = 360 - point1
            delta2 = res6 - fichierfonction(3, 2)
            delta1 = res8 - fichierfonction(4, 2)
            res9 = FonctionGeometrique.AGL2L(delta2, delta1) * degrées
            res9 = Math.Round(res9, 2)
            If res9 <= point1 And res9 >= point2 And point1 >= point2 Then boo2 = 2
            If point1 <= point2 Then
                If res9 <= point1 Or res9 >= point2 Then boo2 = 2
            End If
        Else
            boo2 = 2
        End If

        ' A point is recorded only when no full turn happened, the distance matched to 2 decimals,
        ' and it lies on both arcs.
        If tourComplet = 0 And Math.Round(ress, 2) = Math.Round(res3, 2) And boo1 = 2 And boo2 = 2 Then enregistre_intersections(res6, res8, fichierfonction(10, 1), fichierfonction(10, 2))
        ' Resets the distance, angle and arc flags so that the second walk starts again from angle
        ' 0 and goes the other way; tourComplet and the step counter res4 are kept.
        ress = 0
        res10 = 0
        boo1 = 0
        boo2 = 0
        ' Reverse walk: the angle decreases by degRes, so it reaches the crossing on the other
        ' side of angle 0 first.
        Do While Math.Round(ress) <> Math.Round(res3)
            res4 = res4 + 1
            res6 = (res5 * Math.Cos(res10)) + fichierfonction(3, 1)
            res8 = (res5 * Math.Sin(res10)) + fichierfonction(4, 1)

            ress = ((res6 - fichierfonction(3, 2)) * (res6 - (fichierfonction(3, 2))))
            ress = ress + ((fichierfonction(4, 2) - res8) * (fichierfonction(4, 2) - res8))
            ress = Math.Sqrt(ress)
            res10 = res10 - degRes
            If Math.Round(res10, 1) >= Math.Round(362 * ModuleStructure.Radians, 1) Then ress = Math.Round(res3) : tourComplet = 1
            If res4 > 20000 Then Exit Sub
        Loop
        If tourComplet = 0 Then
            ' Steps the angle forward one coarse step, then refines by subtracting defin until the
            ' distance matches to 2 decimals.
            res10 = res10 + (degRes)
            Do Until Math.Round(ress, 2) = Math.Round(res3, 2)
                res4 = res4 + 1
                res6 = (res5 * Math.Cos(res10)) + fichierfonction(3, 1)
                res8 = (res5 * Math.Sin(res10)) + fichierfonction(4, 1)

                ress = ((res6 - fichierfonction(3, 2)) * (res6 - (fichierfonction(3, 2))))
                ress = ress + ((fichierfonction(4, 2) - res8) * (fichierfonction(4, 2) - res8))
                ress = Math.Sqrt(ress)
                res10 = res10 - (defin)
                If Math.Round(res10, 1) >= Math.Round(362 * ModuleStructure.Radians, 1) Then ress = Math.Round(res3) : tourComplet = 1
                If res4 > 20000 Then Exit Sub
            Loop
        End If

        If fichierfonction(1, 1) = 3 Then
            point1 = Math.Round(fichierfonction(6, 1), 2)
            point2 = Math.Round(fichierfonction(7, 1), 2)
            point2 = point1 + point2
            If point2 > 360 Then point2 = point2 - 360
            point2 = 360 - point2
            point1 = 360 - point1
            delta1 = res6 - fichierfonction(3, 1)
            delta2 = res8 - fichierfonction(4, 1)
            res9 = FonctionGeometrique.AGL2L(delta1, delta2) * degrées
            res9 = Math.Round(res9, 2)
            If res9 <= point1 And res9 >= point2 And point1 >= point2 Then boo1 = 2
            If point1 <= point2 Then
                If res9 <= point1 Or res9 >= point2 Then boo1 = 2
            End If
        Else
            boo1 = 2
        End If
        If fichierfonction(1, 2) = 3 Then
            point1 = Math.Round(fichierfonction(6, 2), 2)
            point2 = Math.Round(fichierfonction(7, 2), 2)
            point2 = point1 + point2
            If point2 > 360 Then point2 = point2 - 360
            point2 = 360 - point2
            point1 = 360 - point1
            delta2 = res6 - fichierfonction(3, 2)
            delta1 = res8 - fichierfonction(4, 2)
            res9 = FonctionGeometrique.AGL2L(delta2, delta1) * degrées
            res9 = Math.Round(res9, 2)
            If res9 <= point1 And res9 >= point2 And point1 >= point2 Then boo2 = 2
            If point1 <= point2 Then
                If res9 <= point1 Or res9 >= point2 Then boo2 = 2
            End If
        Else
            boo2 = 2
        End If
        ' Same recording rule as for the first crossing. A tourComplet left set by the first walk
        ' also blocks this record.
        If tourComplet = 0 And Math.Round(ress, 2) = Math.Round(res3, 2) And boo1 = 2 And boo2 = 2 Then enregistre_intersections(res6, res8, fichierfonction(10, 1), fichierfonction(10, 2))

    End Sub


    ''' <summary>
    ''' Coarse rejection test on tableaudessin entries: returns 1 when both line end points lie
    ''' beyond the same side of the circle's bounding square, else 0. A 0 means only that contact is
    ''' possible, since a line crossing a corner of the square can still miss the circle.
    ''' </summary>
    Public Function touche_ligne_cercle(ByRef ligne As Short, ByRef cercle As Short)
        ' cette fonction teste quand la ligne et le contour du cercle ont des objets communs
        'test des extremited minimum et maximum de la ligne  et du cercle
        'l'enveloppe de la ligne et du cercle ces extrem'e doivent obligatoirement s'intersecter
        ' pour que la ligne puisse toucher le cercle . ce test est indispensable avant 
        'de jouer sur les boucles de x et de y 

        Dim v1, v2, v3, v4 As Single
        'enveloppe du cercle en x et en y
        v1 = tableaudessin(3, cercle) - tableaudessin(5, cercle) 'xmin
        ' The bounding square spans centre plus and minus radius in each axis. For centre (10, 10)
        ' and radius 5 that is 5 to 15 in both x and y.
        v2 = tableaudessin(3, cercle) + tableaudessin(5, cercle) 'xmax
        v3 = tableaudessin(4, cercle) - tableaudessin(5, cercle) 'ymin
        v4 = tableaudessin(4, cercle) + tableaudessin(5, cercle) 'ymax

        'on verifie si la ligne est a l'exterieur des diviseurs du cercle dans ces cas , 
        'pas d'intersection inutile de continuer d'avoir l'intersection
        If tableaudessin(3, ligne) < v1 And tableaudessin(5, ligne) < v1 Then Return 1 'xmin
        If tableaudessin(3, ligne) > v2 And tableaudessin(5, ligne) > v2 Then Return 1 'xmax
        If tableaudessin(4, ligne) > v4 And tableaudessin(6, ligne) > v4 Then Return 1 'ymax
        If tableaudessin(4, ligne) < v3 And tableaudessin(6, ligne) < v3 Then Return 1 'ymin
        Return 0

    End Function


    ''' <summary>
    ''' Sets zoom and origine so that the whole drawing fits the picture box with the same scale on
    ''' both axes, centres it in the spare axis, then scrolls and redraws.
    ''' </summary>
    Public Sub zoomEtendu()
        'affiche le dessin entier dans l'image
        'en tenant compte du rapport hauteur largeur 

        On Error Resume Next
        'aucune valeur pour le dessin,  sortie
        If tableaudessin(1, 0) = 0 Or tableaudessin(1, 1) = 0 Then Exit Sub
        Dim Horizontal As Single
        Dim Vertical As Single
        Dim zoomTemp As Single 'va contenir la valeur du zoom minimal
        ' The extremes z_xmini, z_xmaxi, z_ymini and z_ymaxi are read right after this call.
        calculExtremitees()
        Dim largeur As Single
        Dim hauteur As Single
        ' The width is xmax - xmin; for example, -20 and 80 give 100.
        largeur = z_xmaxi - z_xmini
        hauteur = z_ymaxi - z_ymini

        'calcul du zoom minimal nécessaire pour contenir le dessin vertical ou Horizontal
        Horizontal = (Dessin_image.Width - VScrollBar1.Width) / largeur
        Vertical = (Dessin_image.Height - HScrollBar1.Height) / hauteur

        ' The smaller ratio is kept so that both dimensions fit; with the values above zoom is 6.
        If Horizontal <= Vertical Then
            zoomTemp = Math.Round(Horizontal, 3)

        Else
            zoomTemp = Math.Round(Vertical, 3)

        End If


        Dim LeftTemp As Single
        Dim LeftTemp2 As Integer
        Dim LargImage As Integer
        Dim LargDessin As Integer
        ' origin x puts xmin at the left edge: xmin = -20 and zoom 6 give 120 pixels.
        LeftTemp = z_xmini * zoomTemp * -1
        LargImage = Dessin_image.Width - VScrollBar1.Width 'on tient comnpte de la position des barres de defilement 
        LargDessin = largeur * zoomTemp

        ' With zoom 6 the drawing is 600 of 800 pixels wide, so 100 pixels are added on the left
        ' and the origin moves to 220.
        If LargDessin < LargImage Then 'une marge sera necessaire en x

            LeftTemp = LeftTemp + ((LargImage - LargDessin) / 2)
        End If
        LeftTemp2 = LeftTemp


        Dim TopTemp As Single
        Dim TopTemp2 As Integer
        Dim HauteurImage As Integer
        Dim HauteurDessin As Integer
        ' The y origin sits ymax * zoom below the top, so ymax reaches the top edge: ymax 80 and
        ' zoom 6 give 480.
        TopTemp = z_ymaxi * zoomTemp
        HauteurImage = Dessin_image.Height - HScrollBar1.Height
        HauteurDessin = hauteur * zoomTemp

        If HauteurDessin < HauteurImage Then 'une marge sera necessaire en y

            ' With a vertical margin, the origin is put ymax * zoom below the top of the centred
            ' box: the margin plus ymax * zoom.
            TopTemp2 = (HauteurImage - HauteurDessin) / 2
            TopTemp = TopTemp2 + TopTemp
        End If

        TopTemp2 = TopTemp
        origine.Left = LeftTemp2
        origine.Top = TopTemp2

        'cas du tour , le z est horizontal
        If (ModuleGlobal.FormG.typecnc2.SelectedIndex = 1) Then
            Dim tempZ As Integer
            ' For the lathe setting (index 1), origine.Top is kept at least 85% of the image
            ' height down: a 620-pixel image gives 527.
            tempZ = Dessin_image.Height - (Dessin_image.Height * 0.15)

            If origine.Top < tempZ Then
                origine.Top = tempZ
            End If
        End If

        zoom = zoomTemp

        ' The scroll bars are set from the origin computed with the full zoom. A value outside a
        ' bar's range raises an error that On Error Resume Next skips.
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top
        ' The stored zoom is cut to 90% after the origin and scroll bars were set, so the redraw
        ' uses the smaller scale with the same origin.
        zoom = zoom * 0.9
        Dessin_image.Refresh()


    End Sub


End Class
End Namespace
