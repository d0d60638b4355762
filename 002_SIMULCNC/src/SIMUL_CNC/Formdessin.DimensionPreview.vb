' Draws the temporary dimension preview while the mouse moves after two drawing entities have been
' picked: either the distance between a line (type code 1 in row 1 of tableaudessin) and an entity
' of type 2 or 3, or the angle between two lines. Both methods read entity coordinates from
' tableaudessin at the column indices stored in cotfonc(0,1) and cotfonc(1,1), and use cotn as
' pick-state flags. When cotn(2) is 0 the dimension position follows the cursor sx, sy; when
' cotn(2) is 3 it is the point already stored in cotfonc(2,1), cotfonc(2,2). Lines and arcs go
' through dessinepb onto Dessin_image, scaled by zoom and offset by origine. Labels go through
' texteprovi in font coteta, anchored at the cursor.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Previews a linear dimension between a line and a type 2/3 entity, whose rows 3 and 4 give
    ''' the point measured from. Under On Error Resume Next a failing index or helper is skipped and
    ''' the remaining steps still run with whatever values they already hold.
    ''' </summary>
    Private Sub cotationmove2_ent_lignecercle(ByRef sx As Single, ByRef sy As Single)
        'cotation ligne cercle
        On Error Resume Next
        Dim valeur As String
        Dim d As Single
        Dim baxi As ModuleStructure.CadLine

        Dim sx2, sy2, sx3, sy3 As Single
        Dim pentep1, pentep2 As ModuleStructure.CadPoint
        Dim valcot As Single
        Dim t1 As Short

        ' The first pick is the type 2/3 entity and the second is the line; the line becomes baxi
        ' and the entity's point becomes pentep1.
        If (tableaudessin(1, cotfonc(0, 1)) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Or tableaudessin(1, cotfonc(0, 1)) = 3 And tableaudessin(1, cotfonc(1, 1)) = 1) Then
            baxi.p1.X = tableaudessin(3, cotfonc(1, 1))
            baxi.p1.Y = tableaudessin(4, cotfonc(1, 1))
            baxi.p2.X = tableaudessin(5, cotfonc(1, 1))
            baxi.p2.Y = tableaudessin(6, cotfonc(1, 1))
            pentep1.X = tableaudessin(3, cotfonc(0, 1))
            pentep1.Y = tableaudessin(4, cotfonc(0, 1))
            ' pentep2 is filled by droiteperpenpoint from the line and pentep1. The dimension then
            ' spans from the entity point (sx2, sy2) to pentep2 (sx3, sy3).
            droiteperpenpoint(baxi, pentep1, pentep2)
            sx2 = tableaudessin(3, cotfonc(0, 1))
            sy2 = tableaudessin(4, cotfonc(0, 1))
            sx3 = pentep2.X
            sy3 = pentep2.Y
            t1 = 1
        End If
        ' Mirror of the previous test for the opposite pick order, so either order yields the same
        ' sx2..sy3.
        If (tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 2 Or tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 3) Then
            baxi.p1.X = tableaudessin(3, cotfonc(0, 1))
            baxi.p1.Y = tableaudessin(4, cotfonc(0, 1))
            baxi.p2.X = tableaudessin(5, cotfonc(0, 1))
            baxi.p2.Y = tableaudessin(6, cotfonc(0, 1))
            pentep1.X = tableaudessin(3, cotfonc(1, 1))
            pentep1.Y = tableaudessin(4, cotfonc(1, 1))
            droiteperpenpoint(baxi, pentep1, pentep2)
            sx2 = tableaudessin(3, cotfonc(1, 1))
            sy2 = tableaudessin(4, cotfonc(1, 1))
            sx3 = pentep2.X
            sy3 = pentep2.Y
            t1 = 1
        End If
        ' t1 stays 0 when neither pick order matches (for example two lines, or two circles), so
        ' nothing is drawn.
        If t1 = 0 Then
            Exit Sub
        End If
        Dim n2 As Short
        ' The dimension position is not fixed yet, so the cursor decides both the dimension style
        ' and where the dimension line sits.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 0 Then
            ' The cursor X lies strictly between the two X values, so a horizontal dimension is
            ' drawn: two vertical extension lines down to the cursor's Y and a horizontal
            ' dimension line joining them. Example: sx2=10, sx3=40, cursor X=25 gives a value of
            ' 30.
            If sx > sx2 And sx < sx3 And clickoutil <> 6 Or sx < sx2 And sx > sx3 And clickoutil <> 6 Then
                valcot = sx2 - sx3
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                ' The value is rounded to two decimals before the implicit Single-to-String
                ' conversion, so the label uses the current culture's decimal separator.
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, sx2 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, sx3 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx2 * zoom, sy * zoom, sx3 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(0, valeur, "arial black", coteta, sx, sy)
            ElseIf sy > sy2 And sy < sy3 And clickoutil <> 6 Or sy < sy2 And sy > sy3 And clickoutil <> 6 Then
                valcot = sy2 - sy3
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, sx * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, sx * zoom, sy3 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx * zoom, sy2 * zoom, sx * zoom, sy3 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(270, valeur, "arial black", coteta, sx, sy)
            Else
                ' Aligned case: the true distance between the two points is measured along a line
                ' parallel to the segment that passes through the cursor.
                valcot = distancepyta(sx2, sy2, sx3, sy3)
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                n2 = 0
                d = distancerayon(sx2, sy2, sx3, sy3, n2)
                ' distancerayon's result is converted to degrees here.
                d = d * degrées
                ' Angles between 90 and 271 are turned by 180 and then negated so the label is not
                ' upside down. Example: 120 becomes -60 and then 60.
                If d > 90 And d < 271 Then d = d - 180
                d = d * -1
                ' parral_ligne writes into baxi, reusing the line variable, a segment parallel to
                ' (sx2,sy2)-(sx3,sy3) through the cursor. The extension lines run from each
                ' measured point to the matching end of baxi.
                Call parral_ligne(sx2, sy2, sx3, sy3, sx, sy, baxi)
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, baxi.p1.X * zoom, baxi.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, baxi.p2.X * zoom, baxi.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, baxi.p1.X * zoom, baxi.p1.Y * zoom, baxi.p2.X * zoom, baxi.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(d, valeur, "arial black", coteta, sx, sy)
            End If
        End If

        ' The position was already clicked, so the three styles are chosen from the stored point
        ' cotfonc(2,1), cotfonc(2,2) instead of the cursor, while the text is still placed at the
        ' cursor.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Then
            If cotfonc(2, 1) > sx2 And cotfonc(2, 1) < sx3 Or cotfonc(2, 1) < sx2 And cotfonc(2, 1) > sx3 Then
                valcot = sx2 - sx3
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, sx2 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, sx3 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx2 * zoom, cotfonc(2, 2) * zoom, sx3 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(0, valeur, "arial black", coteta, sx, sy)
            ElseIf cotfonc(2, 2) > sy2 And cotfonc(2, 2) < sy3 And clickoutil <> 6 Or cotfonc(2, 2) < sy2 And cotfonc(2, 2) > sy3 And clickoutil <> 6 Then
                valcot = sy2 - sy3
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, cotfonc(2, 1) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, cotfonc(2, 1) * zoom, sy3 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, sy2 * zoom, cotfonc(2, 1) * zoom, sy3 * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(270, valeur, "arial black", coteta, sx, sy)
            Else
                ' Aligned case using the stored point as the place for the parallel dimension
                ' line; the angle handling is the same as in the cursor-driven branch.
                valcot = distancepyta(sx2, sy2, sx3, sy3)
                If valcot < 0 Then
                    valcot = valcot * -1
                End If
                valcot = Math.Round(valcot, 2)
                valeur = valcot
                n2 = 0
                d = distancerayon(sx2, sy2, sx3, sy3, n2)
                d = d * degrées
                If d > 90 And d < 271 Then d = d - 180
                d = d * -1
                Call parral_ligne(sx2, sy2, sx3, sy3, cotfonc(2, 1), cotfonc(2, 2), baxi)
                dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, baxi.p1.X * zoom, baxi.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, sx3 * zoom, sy3 * zoom, baxi.p2.X * zoom, baxi.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                dessinepb(Dessin_image, baxi.p1.X * zoom, baxi.p1.Y * zoom, baxi.p2.X * zoom, baxi.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
                Call texteprovi(d, valeur, "arial black", coteta, sx, sy)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Previews an angular dimension between two picked lines: the two rays from their intersection
    ''' point bx, an arc of radius equal to the distance from bx to the position point, and the
    ''' value in degrees.
    ''' </summary>
    Private Sub cotationmove2_ent_angle(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim txtvaleur As String
        Dim v1, v2, distancexy, distancexy1 As Single
        Dim txtcode As String
        Dim pente, pente2 As Single
        Dim sx2, sy2 As Single
        Dim tan_pe, tan_ps, bx As ModuleStructure.CadPoint
        Dim d4, auxiliare, d1, d2, d3, valeur, a1 As Single
        Dim rectanglesetoile, comptedudroite, angledepart As Short
        Dim t1, t2 As Short
        ' bx and angledepart are set only when both picks are lines and both pick slots are
        ' filled. Otherwise angledepart can reach at most 1 and nothing is drawn.
        If tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 1 And cotn(0) = 2 And cotn(1) = 2 Then

            ' Only a zero result from droitesparralèle leads to intersectionrenvoie filling bx.
            If droitesparralèle(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1))) = 0 Then
                Call intersectionrenvoie(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), bx)

                angledepart = 1
            Else
                ' For parallel lines, the second pick is rewritten as a point pick (cotn(1)=1)
                ' holding the second line's first point, and the method returns. Later moves then
                ' see a non-line second pick and skip this block.
                t2 = cotfonc(1, 1)
                cotn(1) = 1
                cotfonc(1, 1) = tableaudessin(3, t2)
                cotfonc(1, 2) = tableaudessin(4, t2)
                Exit Sub

            End If
        End If

        ' The position point (sx2, sy2) comes from the cursor, or below from the stored click;
        ' either way angledepart reaches 2 only together with a valid bx.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 0 Then
            sx2 = sx
            sy2 = sy
            angledepart = angledepart + 1

        End If

        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 Then
            sx2 = cotfonc(2, 1)
            sy2 = cotfonc(2, 2)
            angledepart = angledepart + 1

        End If
        If angledepart = 2 Then

            ' distancexy is the arc radius, and distancexy1 is the direction from bx towards the
            ' position point, used to choose which side of each line is measured.
            distancexy = distancepyta(sx2, sy2, bx.X, bx.Y)
            distancexy1 = distancerayon(sx2, sy2, bx.X, bx.Y, 0)
            d1 = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), bx.X, bx.Y, 1)
            d2 = distancerayon(tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), bx.X, bx.Y, 1)
            d3 = distancerayon(tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), bx.X, bx.Y, 1)
            d4 = distancerayon(tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), bx.X, bx.Y, 1)
            ' distancerayon's result -9 is counted as a special value; d1..d4 are the directions
            ' from bx to each end of both lines.
            If d1 = -9 Then
                rectanglesetoile = rectanglesetoile + 1
            End If
            If d2 = -9 Then
                rectanglesetoile = rectanglesetoile + 1
            End If
            If d3 = -9 Then
                rectanglesetoile = rectanglesetoile + 1
            End If
            If d4 = -9 Then
                rectanglesetoile = rectanglesetoile + 1
            End If
            ' When exactly one end gives -9, its direction is replaced by the other end of the
            ' same line turned 180 degrees and normalised by NoAn. The counter is then reset, so
            ' only two or more -9 ends reach codeangle as non-zero.
            If rectanglesetoile = 1 Then

                If d1 = -9 Then
                    d1 = d2 + 180 * radians
                    d1 = NoAn(d1)

                End If
                If d2 = -9 Then
                    d2 = d1 + 180 * radians
                    d2 = NoAn(d2)
                End If
                If d3 = -9 Then
                    d3 = d4 + 180 * radians
                    d3 = NoAn(d3)
                End If
                If d4 = -9 Then
                    d4 = d3 + 180 * radians
                    d4 = NoAn(d4)
                End If
                rectanglesetoile = 0

            End If
            ' anglecompris picks, for each line, one of its two end directions relative to the
            ' position direction: v1 for the first line and v2 for the second.
            v1 = anglecompris(distancexy1, d1, d2)
            v2 = anglecompris(distancexy1, d3, d4)
            ' comptedudroite records which chosen direction is larger (7 when v1 > v2, otherwise
            ' 8) and is passed to codeangle.
            If v1 > v2 Then
                comptedudroite = 7
            Else
                comptedudroite = 8
            End If

            ' Each code listed below chooses which direction is the start (pente) and which is the
            ' end (pente2). t1=1 selects the reflex complement. A code not listed leaves pente,
            ' pente2 and t1 at 0.
            txtcode = codeangle(distancexy1, v1, v2, rectanglesetoile, comptedudroite)
            If txtcode = "1328" Or txtcode = "2428" Then
                pente = v2
                pente2 = v1
                t1 = 1
            ElseIf txtcode = "2328" Or txtcode = "1428" Then
                pente = v1
                pente2 = v2
                t1 = 0
            End If

            If txtcode = "1327" Then
                pente = v1
                pente2 = v2
                t1 = 1
            ElseIf txtcode = "2327" Then
                pente = v2
                pente2 = v1
                t1 = 0
            ElseIf txtcode = "1427" Then
                pente = v2
                pente2 = v1
                t1 = 0

            ElseIf txtcode = "2427" Then
                pente = v1
                pente2 = v2
                t1 = 1

            End If

            If txtcode = "1308" Or txtcode = "2408" Then
                pente = v2
                pente2 = v1
                t1 = 1
            ElseIf txtcode = "2308" Then
                pente = v1
                pente2 = v2
                t1 = 0
            ElseIf txtcode = "1407" Then
                pente = v2
                pente2 = v1
                t1 = 0
            ElseIf txtcode = "1307" Or txtcode = "2407" Then
                pente = v1
                pente2 = v2
                t1 = 1
            End If
            ' Example: pente 30 degrees and pente2 100 degrees give 70. With t1=1 this becomes
            ' 360-70=290, computed in radians before the conversion to degrees.
            valeur = pente - pente2
            If valeur < 0 Then
                valeur = valeur * -1
            End If
            If t1 = 1 Then
                valeur = 360 * radians - valeur
            End If
            valeur = valeur * degrées
            valeur = Math.Round(valeur, 2)

            ' The ray ends lie at radius distancexy from bx along each chosen direction, so both
            ' rays reach the arc.
            tan_pe.X = Math.Cos(pente) * distancexy + bx.X
            tan_pe.Y = Math.Sin(pente) * distancexy + bx.Y
            tan_ps.X = Math.Cos(pente2) * distancexy + bx.X
            tan_ps.Y = Math.Sin(pente2) * distancexy + bx.Y
            dessinepb(Dessin_image, bx.X * zoom, bx.Y * zoom, tan_pe.X * zoom, tan_pe.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
            dessinepb(Dessin_image, bx.X * zoom, bx.Y * zoom, tan_ps.X * zoom, tan_ps.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top)
            ' Arc start and sweep are derived in degrees with the signs flipped. Example: pente 30
            ' and pente2 100 give a start of -100, wrapped to 260, and a sweep of 70.
            auxiliare = pente2
            auxiliare = auxiliare * degrées * -1
            a1 = (pente * degrées + auxiliare) * -1
            ' Only one 360 is added, which is enough because both inputs come from single angles
            ' that are not more than a turn apart.
            If a1 < 0 Then
                a1 = 360 + a1
            End If
            If auxiliare < 0 Then
                auxiliare = 360 + auxiliare
            End If
            ' With mode 3, dessinepb takes the centre, the scaled radius, the start angle and the
            ' sweep instead of a second end point.
            dessinepb(Dessin_image, bx.X * zoom, bx.Y * zoom, distancexy * zoom, auxiliare, a1, 0, 3, 8, origine.Left, origine.Top)

            ' The rounded Single becomes text through the culture-dependent conversion, and a
            ' degree sign is appended; the label is placed unrotated at the cursor.
            txtvaleur = valeur
            txtvaleur = txtvaleur & "°"
            texteprovi(0, txtvaleur, "arial black", coteta, sx, sy)

        End If
    End Sub

End Class
End Namespace
