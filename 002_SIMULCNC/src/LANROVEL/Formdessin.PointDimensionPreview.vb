' Draws the live preview of a dimension between a picked point and either a straight entity or a
' circular one while the cursor moves. It uses the shared pick state: cotn holds what kind each
' pick slot is, and cotfonc holds the coordinates or drawing-table index stored for each slot.
' Each routine first resolves the two measured points xp1,yp1 and xp2,yp2 from tableaudessin. It
' then chooses a horizontal, vertical or aligned dimension from where the cursor lies (two picks)
' or where a third pick lies (three picks). Lines go through dessinepb scaled by zoom and offset
' by origine, and the rounded value text goes through texteprovi at the cursor position; On Error
' Resume Next swallows any runtime error.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "variables"
#End Region

#Region "variables de cotations"
#End Region

    ''' <summary>
    ''' Preview for the line-to-point case; it draws nothing unless one slot is a point and the
    ''' other is a table entry of kind 1, in either pick order.
    ''' </summary>
    Private Sub cotationmove2_ent_lignepoint(ByRef sx As Single, ByRef sy As Single)
        '**** cotation entre une ligne et un point ***
        On Error Resume Next

        Dim valeur As String
        Dim xp1 As Single
        Dim yp1 As Single
        Dim xp2 As Single
        Dim yp2 As Single

        Dim ligne1 As CadLine
        Dim ligne2 As CadLine
        Dim point1 As CadPoint
        Dim angle As Single
        Dim lecotemm As Single
        Dim lesize As Single
        Dim poi As CadPoint
        Dim j As Short

        lesize = sizevariable

        ' j is a found flag: it stays 0, and the routine exits, unless one of the two pick orders
        ' below matches.
        j = 0
        ' Order point first, entity second: cotfonc(0,1) and cotfonc(0,2) are the point's X and Y,
        ' while cotfonc(1,1) is the row index into tableaudessin, whose rows 3 to 6 hold the two
        ' endpoints.
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            'récup ligne
            ligne1.p1.X = tableaudessin(3, cotfonc(1, 1))
            ligne1.p1.Y = tableaudessin(4, cotfonc(1, 1))
            ligne1.p2.X = tableaudessin(5, cotfonc(1, 1))
            ligne1.p2.Y = tableaudessin(6, cotfonc(1, 1))

            'recup point
            poi.X = cotfonc(0, 1)
            poi.Y = cotfonc(0, 2)

            'trouve droite perpen-pt
            droiteperpenpoint(ligne1, poi, point1)

            xp1 = cotfonc(0, 1)
            yp1 = cotfonc(0, 2)
            ' The measured segment runs from the picked point to point1 as filled by
            ' droiteperpenpoint, so the value is measured point to line rather than point to an
            ' endpoint.
            xp2 = point1.X
            yp2 = point1.Y

            j = 1
        End If

        ' Mirror of the block above for the reverse pick order, with slot 1 holding the point and
        ' slot 0 the table index; the two orders exclude each other, so at most one block sets the
        ' points.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 1 Then
            'récup ligne
            ligne1.p1.X = tableaudessin(3, cotfonc(0, 1))
            ligne1.p1.Y = tableaudessin(4, cotfonc(0, 1))
            ligne1.p2.X = tableaudessin(5, cotfonc(0, 1))
            ligne1.p2.Y = tableaudessin(6, cotfonc(0, 1))

            'recup point
            poi.X = cotfonc(1, 1)
            poi.Y = cotfonc(1, 2)

            'trouve droite perpen-pt
            droiteperpenpoint(ligne1, poi, point1)

            xp1 = cotfonc(1, 1)
            yp1 = cotfonc(1, 2)
            xp2 = point1.X
            yp2 = point1.Y

            j = 1
        End If

        If j = 0 Then Exit Sub


        'cotationage entre ligne et pt parrallele au x
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 0 Then
            GoTo goto10
        End If

        If cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 0 Then
goto10:
            ' Choice of dimension: a cursor X strictly between the two X values gives a horizontal
            ' dimension, otherwise a cursor Y strictly between the two Y values gives a vertical
            ' one, otherwise an aligned one. Example: xp1=10, xp2=40, sx=25 gives horizontal with
            ' value 30. clickoutil equal to 6 fails both tests and so always forces the aligned
            ' case.
            If (sx > xp1 And sx < xp2 And clickoutil <> 6) Or (sx < xp1 And sx > xp2 And clickoutil <> 6) Then

                ' Absolute X difference; 40-10 and 10-40 both end as 30.
                lecotemm = xp1 - xp2
                If lecotemm < 0 Then lecotemm = lecotemm * -1

                'valeur ->> limiter à deux chiffres sup?? 
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm

                ' Draws an extension line from each measured point to the cursor's Y, then the
                ' dimension line along Y=sy; world coordinates are multiplied by zoom and origine
                ' supplies the offset.
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, xp1 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, xp2 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp1 * zoom, sy * zoom, xp2 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                ' Text angle 0 for horizontal; the text is anchored at the raw cursor position,
                ' which is not multiplied by zoom.
                texteprovi(0, valeur, "arial black", coteta, sx, sy)


            ElseIf (sy > yp1 And sy < yp2 And clickoutil <> 6) Or (sy < yp1 And sy > yp2 And clickoutil <> 6) Then
                lecotemm = yp1 - yp2
                If lecotemm < 0 Then lecotemm = lecotemm * -1
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm

                ' Vertical case: the extension lines run horizontally to X=sx and the dimension
                ' line lies on X=sx between the two Y values; the text is turned to 270.
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, sx * zoom, yp1 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, sx * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, sx * zoom, yp1 * zoom, sx * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(270, valeur, "arial black", coteta, sx, sy)


            Else
                ' Aligned case: the true distance between the points, rounded the same way.
                lecotemm = distancepyta(xp1, yp1, xp2, yp2)
                If lecotemm < 0 Then lecotemm = lecotemm * -1
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm

                ' j is reset before being handed to distancerayon, since its role as a found flag
                ' is over.
                j = 0
                ' The result is multiplied by degrées and then folded so the text is not upside
                ' down. An angle in (90, 271) loses 180, then the sign is flipped: 135 becomes -45
                ' then 45, and 30 becomes -30.
                angle = distancerayon(xp1, yp1, xp2, yp2, j)
                angle *= degrées
                If angle > 90 And angle < 271 Then angle = angle - 180
                angle *= -1

                ' parral_ligne fills ligne2 with a segment through the cursor parallel to
                ' xp1..xp2; its p1 and p2 pair with the first and second measured points for the
                ' extension lines.
                parral_ligne(xp1, yp1, xp2, yp2, sx, sy, ligne2)
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, ligne2.p1.X * zoom, ligne2.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, ligne2.p2.X * zoom, ligne2.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, ligne2.p1.X * zoom, ligne2.p1.Y * zoom, ligne2.p2.X * zoom, ligne2.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(angle, valeur, "arial black", coteta, sx, sy)

            End If
        End If

        'calcul avec pt2 en perpendiculaire
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Then
            GoTo goto15
        End If
        If cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 0 Then
goto15:
            ' And binds tighter than Or, so this reads as the third pick's X lying strictly
            ' between xp1 and xp2 in either order. Unlike the vertical test, it does not look at
            ' clickoutil.
            If cotfonc(2, 1) > xp1 And cotfonc(2, 1) < xp2 Or cotfonc(2, 1) < xp1 And cotfonc(2, 1) > xp2 Then

                lecotemm = xp1 - xp2
                If lecotemm < 0 Then lecotemm = lecotemm * -1

                'valeur ->> limiter à deux chiffres sup??
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm
                ' Same horizontal layout as above, with the Y taken from the third pick.
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, xp1 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, xp2 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp1 * zoom, cotfonc(2, 2) * zoom, xp2 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(0, valeur, "arial black", coteta, sx, sy)

            ElseIf cotfonc(2, 2) > yp1 And cotfonc(2, 2) < yp2 And clickoutil <> 6 Or _
            cotfonc(2, 2) < yp1 And cotfonc(2, 2) > yp2 And clickoutil <> 6 Then


                lecotemm = yp1 - yp2
                If lecotemm < 0 Then lecotemm = lecotemm * -1

                'valeur ->> limiter à deux chiffres sup??
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm
                ' Vertical layout with the dimension line on the third pick's X.
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, cotfonc(2, 1) * zoom, yp1 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, cotfonc(2, 1) * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, yp1 * zoom, cotfonc(2, 1) * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(270, valeur, "arial black", coteta, sx, sy)

            Else
                lecotemm = distancepyta(xp1, yp1, xp2, yp2)
                If lecotemm < 0 Then lecotemm = lecotemm * -1

                'valeur ->> limiter à deux chiffres sup??
                lecotemm = Math.Round(lecotemm, 2)
                valeur = lecotemm
                j = 0
                ' Same angle fold as in the two-pick aligned case.
                angle = distancerayon(xp1, yp1, xp2, yp2, j)

                angle *= degrées
                If angle > 90 And angle < 271 Then angle = angle - 180
                angle *= -1

                ' The parallel line is placed through the third pick rather than through the
                ' cursor.
                parral_ligne(xp1, yp1, xp2, yp2, cotfonc(2, 1), cotfonc(2, 2), ligne2)
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, ligne2.p1.X * zoom, ligne2.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, ligne2.p2.X * zoom, ligne2.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, ligne2.p1.X * zoom, ligne2.p1.Y * zoom, ligne2.p2.X * zoom, ligne2.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(angle, valeur, "arial black", coteta, sx, sy)

            End If
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Preview for the circle-to-point case. The entity slot must reference a table row of kind 2
    ''' or 3, and rows 3 and 4 of that row give the second measured point; once the points are
    ''' found, the placement logic matches the line-to-point routine.
    ''' </summary>
    Private Sub cotationmove2_ent_cerclepoint(ByRef sx As Single, ByRef sy As Single)
        '**** cotation entre un cercle et un point  ***
        On Error Resume Next

        Dim valeur As String
        Dim angle As Single
        Dim lecote As Single
        Dim xp1 As Single
        Dim yp1 As Single
        Dim xp2 As Single
        Dim yp2 As Single

        Dim ligne1 As CadLine
        Dim lesize As Single
        Dim j As Short

        lesize = sizevariable

        j = 0

        ' And binds tighter than Or, so this means: point in slot 0, entity in slot 1, and an
        ' entity of kind 2 or kind 3.
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 2 Or cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 3 Then
            'récup point
            xp1 = cotfonc(0, 1)
            yp1 = cotfonc(0, 2)
            'recup point1 bord 
            xp2 = tableaudessin(3, cotfonc(1, 1))
            yp2 = tableaudessin(4, cotfonc(1, 1))
            j = 1
        End If
        ' Reverse pick order with the same kind test.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 2 Or cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 3 Then
            'récup point
            xp1 = cotfonc(1, 1)
            yp1 = cotfonc(1, 2)
            'recup point1 bord 
            xp2 = tableaudessin(3, cotfonc(0, 1))
            yp2 = tableaudessin(4, cotfonc(0, 1))
            j = 1
        End If
        ' Nothing is measured unless one pick order matched.
        If j = 0 Then Exit Sub

        'cotationage entre cercle et pt parrallele au x
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 0 Then
            GoTo goto10
        End If

        If cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 0 Then
goto10:
            ' Same horizontal, vertical or aligned choice as in the line case, based on where the
            ' cursor lies relative to the entity point and the picked point.
            If (sx > xp1 And sx < xp2 And clickoutil <> 6) Or (sx < xp1 And sx > xp2 And clickoutil <> 6) Then

                lecote = xp1 - xp2
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote

                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, xp1 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, xp2 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp1 * zoom, sy * zoom, xp2 * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(0, valeur, "arial black", coteta, sx, sy)


            ElseIf (sy > yp1 And sy < yp2 And clickoutil <> 6) Or (sy < yp1 And sy > yp2 And clickoutil <> 6) Then
                lecote = yp1 - yp2
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote

                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, sx * zoom, yp1 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, sx * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, sx * zoom, yp1 * zoom, sx * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(270, valeur, "arial black", coteta, sx, sy)

            Else
                lecote = distancepyta(xp1, yp1, xp2, yp2)
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote
                j = 0
                ' Angle folded as in the line routine: after conversion, a value in (90, 271)
                ' drops by 180, then the sign is flipped.
                angle = distancerayon(xp1, yp1, xp2, yp2, j)
                angle *= degrées
                If angle > 90 And angle < 271 Then angle = angle - 180
                angle *= -1

                ' Here ligne1 receives the parallel segment through the cursor; it does not hold a
                ' picked entity.
                parral_ligne(xp1, yp1, xp2, yp2, sx, sy, ligne1)
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(angle, valeur, "arial black", coteta, sx, sy)

            End If
        End If
        'calcul avec pt2 en perpendiculaire
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Then
            GoTo goto15
        End If
        If cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 0 Then
goto15:
            ' This X test has no clickoutil check, so it wins whenever the third pick's X lies
            ' strictly between the two points.
            If cotfonc(2, 1) > xp1 And cotfonc(2, 1) < xp2 Or cotfonc(2, 1) < xp1 And cotfonc(2, 1) > xp2 Then

                lecote = xp1 - xp2
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, xp1 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, xp2 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp1 * zoom, cotfonc(2, 2) * zoom, xp2 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(0, valeur, "arial black", coteta, sx, sy)


            ElseIf cotfonc(2, 2) > yp1 And cotfonc(2, 2) < yp2 And clickoutil <> 6 Or _
            cotfonc(2, 2) < yp1 And cotfonc(2, 2) > yp2 And clickoutil <> 6 Then


                lecote = yp1 - yp2
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote

                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, cotfonc(2, 1) * zoom, yp1 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, cotfonc(2, 1) * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, yp1 * zoom, cotfonc(2, 1) * zoom, yp2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(270, valeur, "arial black", coteta, sx, sy)


            Else
                lecote = distancepyta(xp1, yp1, xp2, yp2)
                If lecote < 0 Then lecote = lecote * -1

                'valeur ->> limiter à deux chiffres sup??
                lecote = Math.Round(lecote, 2)
                valeur = lecote
                j = 0
                angle = distancerayon(xp1, yp1, xp2, yp2, j)

                angle *= degrées
                If angle > 90 And angle < 271 Then angle = angle - 180
                angle *= -1

                ' Parallel segment through the third pick.
                parral_ligne(xp1, yp1, xp2, yp2, cotfonc(2, 1), cotfonc(2, 2), ligne1)
                dessinepb(Dessin_image, xp1 * zoom, yp1 * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, xp2 * zoom, yp2 * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                texteprovi(angle, valeur, "arial black", coteta, sx, sy)

            End If
        End If
        Exit Sub
    End Sub

End Class
End Namespace
