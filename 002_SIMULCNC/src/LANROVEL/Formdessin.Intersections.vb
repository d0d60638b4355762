' Finds where two drawing entities cross and records each crossing point in the shared
' fichierintersec table. Both entities are read from the shared fichierfonction table: column 1
' holds the first entity and column 2 the second. ajusterentité solves two straight segments
' directly. ajustercercleligne handles a circle or arc in column 1 against a segment in column 2,
' searching along the segment in steps. Both pass each accepted point to enregistre_intersections,
' together with the row-10 values of the two entities. fichierfonction must be filled before
' either routine is called, and the only output is what is written into fichierintersec.
Imports LANROVEL.Module1
Imports LANROVEL.Modulefonction1

Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Intersects the two segments in columns 1 and 2, where rows 3/4 hold the start x/y and rows
    ''' 5/6 the end x/y. The crossing is computed into b (x) and c (y). z records which case
    ''' produced it: 0 for the general case, 1 to 4 for vertical or horizontal combinations. z then
    ''' selects the matching inside test further down, and the point is stored only when it lies
    ''' strictly inside both segments.
    ''' </summary>
    Private Sub ajusterentité()
        ''''''''''cet fonction est spécialement pour remplir le fichier fonction de dessin
        'avec ses points d'intersection et cella apres avoir remplir ses entités(pour que
        'l'usinage se fait par une seule traversée de fraise '

        On Error Resume Next

        ' a/e and d/f receive the values from TROUVEAB for segment 1 and segment 2, and b/c end up
        ' as the crossing's x/y. j/k are copies of the crossing used by the tolerance tests.
        Dim a, b, c, d, e, f, j, k As Single      'variable temporaires utilisé pour calculer les intersectionspos que cela pourait interferer 
        'avec les variable utilisé pour remplire le fichier fonction 
        Dim i As Short
        ' Reaches 2 when the point lies on segment 1 and gains 1 more for segment 2, so only a
        ' value of 3 or more leads to storage. It starts at 0 because VB initialises locals.
        Dim compteur As Short
        Dim pente As Double
        Dim z As Short = 0

        ' Case z = 1 is segment 1 vertical and segment 2 horizontal, so the crossing needs no
        ' equation. Example: (5,0)-(5,10) against (0,3)-(8,3) gives b = 5 and c = 3.
        If fichierfonction(3, 1) = fichierfonction(5, 1) Then 'si ligne vertical
            If fichierfonction(4, 2) = fichierfonction(6, 2) Then 'si ligne horizantale
                c = fichierfonction(4, 2)
                b = fichierfonction(3, 1)
                z = 1
            End If
        End If

        ' Case z = 2 is the mirror of z = 1: segment 2 is vertical and segment 1 horizontal, so x
        ' comes from segment 2 and y from segment 1.
        If fichierfonction(3, 2) = fichierfonction(5, 2) Then
            If fichierfonction(4, 1) = fichierfonction(6, 1) Then
                c = fichierfonction(4, 1)
                b = fichierfonction(3, 2)
                z = 2
            End If
        End If

        'ley calculs des valeures des intesect(pas de transformation du fichier)
        If fichierfonction(3, 1) = fichierfonction(5, 1) Then
            ' Case z = 3 is segment 1 vertical and segment 2 not horizontal. y is read from
            ' segment 2's equation y = x*a + e at segment 1's x. The <> test keeps this case apart
            ' from z = 1.
            If fichierfonction(4, 2) <> fichierfonction(6, 2) Then
                a = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 1)
                e = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 2)
                c = fichierfonction(3, 1) * a + e
                b = fichierfonction(3, 1)
                z = 3
            End If
        End If

        ' Case z = 4 mirrors z = 3 with the columns swapped. When several of these tests hold at
        ' once, as with two vertical segments, the later block overwrites b, c and z.
        If fichierfonction(3, 2) = fichierfonction(5, 2) Then
            If fichierfonction(4, 1) <> fichierfonction(6, 1) Then
                a = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                e = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)
                c = fichierfonction(3, 2) * a + e
                b = fichierfonction(3, 2)
                z = 4
            End If
        End If

        ' General case. When segment 2 is horizontal to 3 decimals, it is passed to
        ' TROUVECOORXYINTER as d = 0 and f = its y, so the helper still receives two equations.
        ' Selector 1 fills c (y) and selector 2 fills b (x).
        If z = 0 Then
            If Math.Round(fichierfonction(4, 2), 3) = Math.Round(fichierfonction(6, 2), 3) Then
                a = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                e = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)
                d = 0
                f = fichierfonction(6, 2)
                c = TROUVECOORXYINTER(a, e, d, f, 1)
                b = TROUVECOORXYINTER(a, e, d, f, 2)
            Else
                ' Both segments are sloped: each one's pair from TROUVEAB is passed to
                ' TROUVECOORXYINTER.
                a = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                e = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)
                d = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 1)
                f = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 2)
                c = TROUVECOORXYINTER(a, e, d, f, 1)
                b = TROUVECOORXYINTER(a, e, d, f, 2)
            End If
        End If
        '//////////////////////////////////////////////////////////////////////

        If z = 0 Then

            k = c
            j = b
            ' From here, an error in the slope test jumps to L0 instead of resuming at the next
            ' line. The L0 block then runs the test for a vertical segment.
            On Error GoTo L0
            i = 3
            ' pente is the negative of segment 1's slope, so (j - x1)*pente roughly equals y1 - k
            ' when (j,k) lies on the line. The check accepts a band of ±3, exclusive, after Int
            ' truncation. Example: for (0,0)-(10,10), pente = -1, and the point (4,4) gives
            ' Int(-4) = -4, which falls inside (-7,-1); x = 4 is also strictly between 0 and 10.
            pente = (fichierfonction(4, 1) - fichierfonction(6, 1)) / (fichierfonction(5, 1) - fichierfonction(3, 1))
            If Int((j - fichierfonction(3, 1)) * pente) < fichierfonction(4, 1) - k + i And Int((j - fichierfonction(3, 1)) * pente) > fichierfonction(4, 1) - k - i And j < fichierfonction(5, 1) And j > fichierfonction(3, 1) Then
                compteur = 2
            End If
            ' Same test for a segment drawn right to left, with the end x smaller than the start
            ' x.
            If Int((j - fichierfonction(3, 1)) * pente) < fichierfonction(4, 1) - k + i And Int((j - fichierfonction(3, 1)) * pente) > fichierfonction(4, 1) - k - i And j > fichierfonction(5, 1) And j < fichierfonction(3, 1) Then
                compteur = 2
            End If

L0:
            ' Used for a vertical segment 1. j, rounded to 2 decimals, must equal both end x
            ' values rounded to whole numbers, and k must lie strictly between the two end y
            ' values in either order.
            If Math.Round(j, 2) = Math.Round(fichierfonction(3, 1)) And Math.Round(j, 2) = Math.Round(fichierfonction(5, 1)) Then
                If fichierfonction(4, 1) > fichierfonction(6, 1) Then
                    If k < fichierfonction(4, 1) And k > fichierfonction(6, 1) Then
                        compteur = 2
                    End If
                Else
                    If k > fichierfonction(4, 1) And k < fichierfonction(6, 1) Then
                        compteur = 2
                    End If
                End If
            End If

            ' Same tests on segment 2, which add 1 instead of setting the counter. The counter
            ' therefore reaches 3 only when both segments accept the point.
            On Error GoTo L1
            i = 3
            pente = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))
            If Int((j - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - k + i And Int((j - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - k - i And j < fichierfonction(5, 2) And j > fichierfonction(3, 2) Then
                compteur = compteur + 1
            End If
            If Int((j - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - k + i And Int((j - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - k - i And j > fichierfonction(5, 2) And j < fichierfonction(3, 2) Then
                compteur = compteur + 1
            End If
L1:
            ' Vertical fallback for segment 2, reached either directly or after an error in its
            ' slope test.
            If Math.Round(j, 2) = Math.Round(fichierfonction(3, 2)) And Math.Round(j, 2) = Math.Round(fichierfonction(5, 2)) Then
                If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                    If k < fichierfonction(4, 2) And k > fichierfonction(6, 2) Then
                        compteur = compteur + 1
                    End If
                Else
                    If k > fichierfonction(4, 2) And k < fichierfonction(6, 2) Then
                        compteur = compteur + 1
                    End If
                End If
            End If
        End If

        ' z = 1: x is already on segment 1 and y on segment 2 by construction. Only x inside
        ' segment 2's x range and y inside segment 1's y range remain to check. The inequalities
        ' are strict, so a crossing exactly at an endpoint is not stored.
        If compteur < 3 And z = 1 Then
            If (b > fichierfonction(3, 2) And b < fichierfonction(5, 2)) Or (b < fichierfonction(3, 2) And b > fichierfonction(5, 2)) Then
                If (c > fichierfonction(4, 1) And c < fichierfonction(6, 1)) Or (c < fichierfonction(4, 1) And c > fichierfonction(6, 1)) Then
                    compteur = 3
                End If
            End If
        End If
        ' z = 2: the same checks with the columns swapped.
        If compteur < 3 And z = 2 Then
            If (b > fichierfonction(3, 1) And b < fichierfonction(5, 1)) Or (b < fichierfonction(3, 1) And b > fichierfonction(5, 1)) Then
                If (c > fichierfonction(4, 2) And c < fichierfonction(6, 2)) Or (c < fichierfonction(4, 2) And c > fichierfonction(6, 2)) Then
                    compteur = 3
                End If
            End If
        End If

        ' z = 4: segment 1 is sloped, so y must lie inside both segments' y ranges, besides x
        ' lying inside segment 1's x range.
        If compteur < 3 And z = 4 Then
            If (b > fichierfonction(3, 1) And b < fichierfonction(5, 1)) Or (b < fichierfonction(3, 1) And b > fichierfonction(5, 1)) Then
                If (c > fichierfonction(4, 2) And c < fichierfonction(6, 2)) Or (c < fichierfonction(4, 2) And c > fichierfonction(6, 2)) Then
                    If (c > fichierfonction(4, 1) And c < fichierfonction(6, 1)) Or (c < fichierfonction(4, 1) And c > fichierfonction(6, 1)) Then
                        compteur = 3
                    End If
                End If
            End If
        End If

        ' z = 3: mirror of the z = 4 checks.
        If compteur < 3 And z = 3 Then
            If (b > fichierfonction(3, 2) And b < fichierfonction(5, 2)) Or (b < fichierfonction(3, 2) And b > fichierfonction(5, 2)) Then
                If (c > fichierfonction(4, 1) And c < fichierfonction(6, 1)) Or (c < fichierfonction(4, 1) And c > fichierfonction(6, 1)) Then
                    If (c > fichierfonction(4, 2) And c < fichierfonction(6, 2)) Or (c < fichierfonction(4, 2) And c > fichierfonction(6, 2)) Then
                        compteur = 3
                    End If
                End If
            End If
        End If
        ' Passes both entities' row-10 values so the stored point is tied to the pair that
        ' produced it.
        If compteur >= 3 Then
            enregistre_intersections(b, c, fichierfonction(10, 1), fichierfonction(10, 2))
        End If

    End Sub

    ''' <summary>
    ''' Writes one crossing into fichierintersec. Row 1 holds x, row 2 holds y, row 3 a marker and
    ''' rows 4/5 the two row-10 values. A slot whose row-3 marker is 255 is reused; otherwise the
    ''' first slot whose marker is 0 is filled.
    ''' </summary>
    Private Sub enregistre_intersections(ByRef IX As Single, ByRef IY As Single, ByRef repère As Single, ByRef repère2 As Single)
        'cet procedure elle enregistre les intersections dans fichierintersec mais par ordre(repéres)

        Dim ind As Short
        ' Bracketed because Case is a keyword. -1 means no slot marked 255 was seen. The scan
        ' overwrites it on each match, so the last such slot wins.
        Dim [case] As Short = -1

        ind = 0

        ' The table must hold a 0 in row 3 after its used slots, because that 0 ends the scan.
        ' Example: markers 1,255,1,0 lead to a write at index 1, and markers 1,1,0 lead to a write
        ' at index 2.
        While fichierintersec(3, ind) <> 0

            If fichierintersec(3, ind) = 255 Then
                [case] = ind
            End If
            ind = ind + 1
        End While

        If [case] <> -1 Then
            ind = [case]
        End If

        ' Coordinates are stored rounded to 3 decimals, and the marker becomes 1, so the next scan
        ' steps over this slot.
        fichierintersec(1, ind) = Math.Round(IX, 3)
        fichierintersec(2, ind) = Math.Round(IY, 3)
        fichierintersec(3, ind) = 1
        fichierintersec(4, ind) = repère
        fichierintersec(5, ind) = repère2

    End Sub

    ''' <summary>
    ''' Column 1 holds the centre x/y in rows 3/4 and the radius in row 5. When row 1 equals 3, the
    ''' point must also fall within the angle range given by rows 6 and 7. cont1 is the coarse step
    ''' and cont2 the fine step of the search along the segment. po offsets the endpoint rows: 0
    ''' reads rows 3/4 and 2 reads rows 5/6.
    ''' </summary>
    Private Sub ajustercercleligne(ByRef cont1 As Single, ByRef cont2 As Single, ByRef po As Byte)
        'cette fonction repond a la question est ce que le cercle intersect ligne

        On Error Resume Next

        Dim az As Single 'teta min
        Dim bz As Single 'teta max
        Dim r As Single 'angle du point d'intersection
        Dim compteur As Single
        Dim X5 As Single ' valeurs des powers pour déterminer le repére
        Dim i As Short
        Dim a As Single
        Dim pente As Double
        Dim Intery As Double
        Dim Interx5 As Single
        Dim Y3, x3, y4 As Single

        ' Reused further down as the ±3 tolerance of the on-segment test.
        Dim ind As Byte = 1

        Dim f As Single
        Dim compteur2 As Double
        Dim k As Single
        Dim n As Single

        ' a and f are used as the segment's equation n = k*a + f throughout the search.
        a = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 1)
        f = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 2)
        ' Y3 is the radius that each trial point's distance from the centre is compared with.
        Y3 = fichierfonction(5, 1)
        ' Cap on the iterations of each search loop. A loop that never matches the radius leaves
        ' the Sub after 400 steps without recording anything.
        compteur2 = 400

        'si la ligne est une ligne horizontale passante par le centre du cercle
        '///////////////////////////////////////////////////////////////////////////
        If Math.Round(fichierfonction(4, 2), 3) = Math.Round(fichierfonction(6, 2), 3) And Math.Round(fichierfonction(4, 2), 3) = Math.Round(fichierfonction(4, 1), 3) And Math.Round(fichierfonction(6, 2), 3) = Math.Round(fichierfonction(4, 1), 3) Then
            k = fichierfonction(3, 1) + fichierfonction(5, 1)
            n = fichierfonction(4, 1)


            ' Only when row 1 equals 3 is the point also checked against the angle range.
            ' Otherwise the whole circle counts and i is set to 2 at once.
            If fichierfonction(1, 1) = 3 Then

                ' By construction, this distance equals the radius, so the test passes up to
                ' rounding.
                X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                X5 = Math.Sqrt(X5)
                X5 = Math.Round(X5)

                If X5 = Math.Round(fichierfonction(5, 1)) Then

                    ' bz becomes start + sweep, wrapped once past 360. Example: start 300 and
                    ' sweep 120 give 420, which wraps to 60.
                    az = Math.Round(fichierfonction(6, 1), 2)
                    bz = Math.Round(fichierfonction(7, 1), 2)
                    bz = az + bz
                    If bz > 360 Then
                        bz = bz - 360
                    End If

                    ' Mirroring both limits as 360 minus each swaps their order. Start 30 with
                    ' sweep 90 becomes the interval 240..330, and the wrapped example above
                    ' becomes az = 60, bz = 300.
                    bz = 360 - bz
                    az = 360 - az
                    '_______________________________________________________________
                    x3 = k - fichierfonction(3, 1)
                    y4 = n - fichierfonction(4, 1)

                    ' r is the point's direction from the centre, scaled by degrées and rounded to
                    ' 2 decimals so it can be compared with the limits.
                    r = agl2L(x3, y4) * degrées
                    r = Math.Round(r, 2)

                    ' Without a wrap (az >= bz), r must lie in bz..az. With a wrap, it must be at
                    ' most az or at least bz, so the range 60/300 accepts 0..60 and 300..360. A
                    ' full sweep gives az = bz, which accepts every r.
                    If r <= az And r >= bz And az >= bz Then
                        i = 2
                    End If
                    If az <= bz Then
                        If r <= az Or r >= bz Then
                            i = 2
                        End If
                    End If
                End If
            Else
                i = 2
            End If

            ' The crossing must also lie strictly between the segment's end x values. That adds
            ' the third point needed for storage.
            If (k < fichierfonction(3, 2) And k > fichierfonction(5, 2)) Or (k > fichierfonction(3, 2) And k < fichierfonction(5, 2)) Then
                i = i + 1
            End If
            If i = 3 Then
                enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
            End If

            '///////////////////////////////////////////////////////////////////////////

            i = 0

            ' Second crossing at centre x minus radius, checked in the same way after i is reset.
            k = fichierfonction(3, 1) - fichierfonction(5, 1)
            n = fichierfonction(4, 1)

            If fichierfonction(1, 1) = 3 Then
                X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                X5 = Math.Sqrt(X5)
                X5 = Math.Round(X5)

                If X5 = Math.Round(fichierfonction(5, 1)) Then
                    az = Math.Round(fichierfonction(6, 1), 2)
                    bz = Math.Round(fichierfonction(7, 1), 2)
                    bz = az + bz
                    If bz > 360 Then
                        bz = bz - 360
                    End If
                    bz = 360 - bz
                    az = 360 - az
                    '_______________________________________________________________
                    y4 = k - fichierfonction(3, 1)
                    x3 = n - fichierfonction(4, 1)

                    ' The argument order matches the first point: the x offset comes first, even
                    ' though the variable names are swapped.
                    r = agl2L(y4, x3) * degrées
                    r = Math.Round(r, 2)

                    If r <= az And r >= bz And az >= bz Then
                        i = 2
                    End If
                    If az <= bz Then
                        If r <= az Or r >= bz Then
                            i = 2
                        End If
                    End If
                End If
            Else
                i = 2
            End If

            If (k < fichierfonction(3, 2) And k > fichierfonction(5, 2)) Or (k > fichierfonction(3, 2) And k < fichierfonction(5, 2)) Then
                i = i + 1
            End If

            If i = 3 Then
                enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
            End If

            '///////////////////////////////////////////////////////////////////////////
            Exit Sub
        End If

        ' For a non-vertical segment, the crossing is found numerically. The search walks from the
        ' chosen endpoint along the segment until the distance from the centre matches the radius.
        If fichierfonction(3, 2) <> fichierfonction(5, 2) Then

            ' It steps along x when the endpoint is farther from the centre horizontally than
            ' vertically, and along y otherwise. This keeps each step moving the point
            ' substantially.
            If (fichierfonction(3 + po, 2) - fichierfonction(3, 1)) * (fichierfonction(3 + po, 2) - fichierfonction(3, 1)) > (fichierfonction(4, 1) - fichierfonction(4 + po, 2)) * (fichierfonction(4, 1) - fichierfonction(4 + po, 2)) Then
                k = fichierfonction(3 + po, 2)

                n = k * a + f
                ' A horizontal segment keeps the endpoint's y, so it does not depend on the value
                ' TROUVEAB returns for it.
                If a = 0 Then
                    n = fichierfonction(4 + po, 2)
                End If

                Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                Interx5 = Math.Sqrt(Interx5)

                ' An endpoint already on the circle, to the nearest unit, is marked with k = n =
                ' 0. That skips the refinement below, so nothing is stored from this call.
                If Math.Round(Interx5) = Math.Round(Y3) Then
                    k = 0
                    n = 0
                End If

                ' Coarse search: move by cont1 until the rounded distance equals the rounded
                ' radius. The sign of cont1 must point toward the circle, or the cap ends the Sub.
                ' Example: centre (0,0), radius 10, line y = 6 from (25,6) with cont1 = -1 stops
                ' at k = 8, where the distance is 10.
                While Math.Round(Interx5) <> Math.Round(Y3)

                    k = k + cont1
                    n = k * a + f
                    If a = 0 Then
                        n = fichierfonction(4 + po, 2)
                    End If
                    Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    Interx5 = Math.Sqrt(Interx5)
                    compteur = compteur + 1

                    If compteur = compteur2 Then
                        Exit Sub
                    End If

                End While
                compteur = 0
                '.................................................
                If k <> 0 Or n <> 0 Then
                    ' Step back one coarse step, to k = 9 in the example, so the fine search
                    ' starts before the crossing rather than past it.
                    k = k - cont1
                    n = k * a + f
                    If a = 0 Then
                        n = fichierfonction(4 + po, 2)
                    End If
                    Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    Interx5 = Math.Sqrt(Interx5)

                    ' Fine search to 2 decimals. It must match within 400 steps of cont2, so
                    ' cont1/cont2 must stay below about 400. In the example, cont2 = -0.01 needs
                    ' about 100 steps to go from 9 to 8. A step large enough to jump over the
                    ' match runs to the cap.
                    While Math.Round(Interx5, 2) <> Math.Round(Y3, 2)
                        k = k + cont2
                        n = k * a + f
                        If a = 0 Then
                            n = fichierfonction(4 + po, 2)
                        End If
                        Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                        Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                        Interx5 = Math.Sqrt(Interx5)
                        compteur = compteur + 1
                        If compteur = compteur2 Then            'verification pour eviter la bocle infini
                            Exit Sub
                        End If
                    End While

                    ' Same arc-range test as above, applied to the refined point.
                    If fichierfonction(1, 1) = 3 Then

                        X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                        X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                        X5 = Math.Sqrt(X5)
                        X5 = Math.Round(X5)

                        If X5 = Math.Round(fichierfonction(5, 1)) Then
                            az = Math.Round(fichierfonction(6, 1), 2)
                            bz = Math.Round(fichierfonction(7, 1), 2)
                            bz = az + bz
                            If bz > 360 Then
                                bz = bz - 360
                            End If
                            bz = 360 - bz
                            az = 360 - az
                            '_______________________________________________________________
                            y4 = k - fichierfonction(3, 1)
                            x3 = n - fichierfonction(4, 1)

                            r = agl2L(y4, x3) * degrées
                            r = Math.Round(r, 2)

                            If r <= az And r >= bz And az >= bz Then
                                i = 2
                            End If
                            If az <= bz Then
                                If r <= az Or r >= bz Then
                                    i = 2
                                End If
                            End If
                        End If
                    Else
                        i = 2
                    End If

                    '/////////////////////////////////////////////////////////////////////////

                    ind = 3
                    ' Same ±3 on-segment band as in ajusterentité, with ind as the tolerance.
                    ' Together with the arc test, it brings i to 3.
                    pente = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))
                    If Int((k - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - n + ind And Int((k - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - n - ind And k < fichierfonction(5, 2) And k > fichierfonction(3, 2) Then
                        i = i + 1
                    End If
                    If Int((k - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - n + ind And Int((k - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - n - ind And k > fichierfonction(5, 2) And k < fichierfonction(3, 2) Then
                        i = i + 1
                    End If

                    ' Covers a segment whose two ends round to the same whole x: the point's y
                    ' must then lie strictly between the end y values.
                    If Math.Round(k) = Math.Round(fichierfonction(3, 2)) And Math.Round(k) = Math.Round(fichierfonction(5, 2)) Then
                        If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                            If n < fichierfonction(4, 2) And n > fichierfonction(6, 2) Then
                                i = i + 1
                            End If
                        Else
                            If n > fichierfonction(4, 2) And n < fichierfonction(6, 2) Then
                                i = i + 1
                            End If
                        End If
                    End If
                    '//////////////////////////////////////////////////////////////////////////

                    If i = 3 Then
                        enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
                    End If

                End If
            Else
                ' Steps along y instead. x is recovered as (n - f)/a, and the endpoint's x is
                ' substituted when that gives 0.
                n = fichierfonction(4 + po, 2)
                k = (n - f) / a
                If k = 0 Then
                    k = fichierfonction(3 + po, 2)
                End If
                Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                Interx5 = Math.Sqrt(Interx5)

                If Math.Round(Interx5) = Math.Round(Y3) Then
                    k = 0
                    n = 0
                End If

                ' Coarse search along y, with the same cap and the same need for cont1 to point
                ' toward the circle.
                While Math.Round(Interx5) <> Math.Round(Y3)

                    n = n + cont1
                    k = (n - f) / a
                    If k = 0 Then
                        k = fichierfonction(3 + po, 2)
                    End If
                    Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    Interx5 = Math.Sqrt(Interx5)
                    compteur = compteur + 1

                    If compteur = compteur2 Then
                        Exit Sub
                    End If

                End While
                compteur = 0
                '.................................................
                If k <> 0 Or n <> 0 Then
                    ' Back up one coarse step before the fine search, as in the x branch.
                    n = n - cont1
                    k = (n - f) / a
                    If k = 0 Then
                        k = fichierfonction(3 + po, 2)
                    End If
                    Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    Interx5 = Math.Sqrt(Interx5)

                    ' Fine search along y to 2 decimals, with the same 400-step limit.
                    While Math.Round(Interx5, 2) <> Math.Round(Y3, 2)
                        n = n + cont2
                        k = (n - f) / a
                        If k = 0 Then
                            k = fichierfonction(3 + po, 2)
                        End If
                        Interx5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                        Interx5 = Interx5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                        Interx5 = Math.Sqrt(Interx5)
                        compteur = compteur + 1
                        If compteur = compteur2 Then
                            Exit Sub
                        End If
                    End While
                    If fichierfonction(1, 1) = 3 Then
                        '///////////////////////////////////////////////////////////////////////////

                        X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                        X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                        X5 = Math.Sqrt(X5)
                        X5 = Math.Round(X5)

                        If X5 = Math.Round(fichierfonction(5, 1)) Then
                            az = Math.Round(fichierfonction(6, 1), 2)
                            bz = Math.Round(fichierfonction(7, 1), 2)
                            bz = az + bz
                            If bz > 360 Then
                                bz = bz - 360
                            End If
                            bz = 360 - bz
                            az = 360 - az
                            '_______________________________________________________________
                            y4 = k - fichierfonction(3, 1)
                            x3 = n - fichierfonction(4, 1)

                            r = agl2L(y4, x3) * degrées
                            r = Math.Round(r, 2)

                            If r <= az And r >= bz And az >= bz Then
                                i = 2
                            End If
                            If az <= bz Then
                                If r <= az Or r >= bz Then
                                    i = 2
                                End If
                            End If
                        End If
                    Else
                        i = 2
                    End If

                    ind = 3
                    ' On-segment band check, identical to the x branch.
                    pente = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))
                    If Int((k - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - n + ind And Int((k - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - n - ind And k < fichierfonction(5, 2) And k > fichierfonction(3, 2) Then
                        i = i + 1
                    End If
                    If Int((k - fichierfonction(3, 2)) * pente) < fichierfonction(4, 2) - n + ind And Int((k - fichierfonction(3, 2)) * pente) > fichierfonction(4, 2) - n - ind And k > fichierfonction(5, 2) And k < fichierfonction(3, 2) Then
                        i = i + 1
                    End If

                    If Math.Round(k) = Math.Round(fichierfonction(3, 2)) And Math.Round(k) = Math.Round(fichierfonction(5, 2)) Then
                        If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                            If n < fichierfonction(4, 2) And n > fichierfonction(6, 2) Then
                                i = i + 1
                            End If
                        Else
                            If n > fichierfonction(4, 2) And n < fichierfonction(6, 2) Then
                                i = i + 1
                            End If
                        End If
                    End If
                    '//////////////////////////////////////////////////////////////////////////

                    If i = 3 Then
                        enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
                    End If
                End If
            End If

        Else

            ' For a vertical segment, the crossings follow directly from the half chord. Example:
            ' centre (0,0), radius 5 and x = 3 give 3 and the points (3,4) and (3,-4).
            If fichierfonction(3, 2) = fichierfonction(5, 2) Then

                k = fichierfonction(3, 2)
                ' When the line misses the circle, r² - dx² is negative and Math.Sqrt returns NaN.
                ' Every later comparison is then false, so nothing is stored.
                Interx5 = (fichierfonction(3, 1) - fichierfonction(3, 2)) * (fichierfonction(3, 1) - fichierfonction(3, 2))
                Intery = fichierfonction(5, 1) * fichierfonction(5, 1)
                Interx5 = Math.Sqrt(Intery - Interx5)
                n = fichierfonction(4, 1) + Interx5

                i = 0
                If fichierfonction(1, 1) = 3 Then
                    '///////////////////////////////////////////////////////////////////////////

                    X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    X5 = Math.Sqrt(X5)
                    X5 = Math.Round(X5)

                    If X5 = Math.Round(fichierfonction(5, 1)) Then
                        az = Math.Round(fichierfonction(6, 1), 2)
                        bz = Math.Round(fichierfonction(7, 1), 2)
                        bz = az + bz
                        If bz > 360 Then
                            bz = bz - 360
                        End If
                        bz = 360 - bz
                        az = 360 - az
                        '_______________________________________________________________
                        x3 = k - fichierfonction(3, 1)
                        y4 = n - fichierfonction(4, 1)

                        r = agl2L(x3, y4) * degrées
                        r = Math.Round(r, 2)

                        If r <= az And r >= bz And az >= bz Then
                            i = 2
                        End If
                        If az <= bz Then
                            If r <= az Or r >= bz Then
                                i = 2
                            End If
                        End If
                    End If
                Else
                    i = 2
                End If

                ' The point must lie strictly between the segment's end y values.
                If (n > fichierfonction(4, 2) And n < fichierfonction(6, 2)) Or (n < fichierfonction(4, 2) And n > fichierfonction(6, 2)) Then
                    i = i + 1
                End If
                If i = 3 Then
                    enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
                End If

                ' Lower crossing: reuses the half chord already computed and repeats the checks
                ' after i is reset.
                n = fichierfonction(4, 1) - Interx5


                i = 0
                If fichierfonction(1, 1) = 3 Then
                    '///////////////////////////////////////////////////////////////////////////

                    X5 = (k - fichierfonction(3, 1)) * (k - fichierfonction(3, 1))
                    X5 = X5 + (fichierfonction(4, 1) - n) * (fichierfonction(4, 1) - n)
                    X5 = Math.Sqrt(X5)
                    X5 = Math.Round(X5)

                    If X5 = Math.Round(fichierfonction(5, 1)) Then
                        az = Math.Round(fichierfonction(6, 1), 2)
                        bz = Math.Round(fichierfonction(7, 1), 2)
                        bz = az + bz
                        If bz > 360 Then
                            bz = bz - 360
                        End If
                        bz = 360 - bz
                        az = 360 - az
                        '_______________________________________________________________
                        x3 = k - fichierfonction(3, 1)
                        y4 = n - fichierfonction(4, 1)

                        r = agl2L(x3, y4) * degrées
                        r = Math.Round(r, 2)

                        If r <= az And r >= bz And az >= bz Then
                            i = 2
                        End If
                        If az <= bz Then
                            If r <= az Or r >= bz Then
                                i = 2
                            End If
                        End If
                    End If
                Else
                    i = 2
                End If

                If (n > fichierfonction(4, 2) And n < fichierfonction(6, 2)) Or (n < fichierfonction(4, 2) And n > fichierfonction(6, 2)) Then
                    i = i + 1
                End If
                If i = 3 Then
                    enregistre_intersections(k, n, fichierfonction(10, 1), fichierfonction(10, 2))
                End If

            End If
        End If
    End Sub

End Class
End Namespace
