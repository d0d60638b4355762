' Builds an angle dimension between two picked lines, and draws the temporary preview of a
' dimension while its text is being placed, both inside the Formdessin form. génèrecotationangle
' reads the picked entity indices from cotfonc and intersects the two lines. It turns the click
' position and the line ends into directions and chooses the arc through a code from codeangle. It
' then fills PXYcotation and calls enregistrecotation with the degree text. cotationmove_ent reads
' the same cotn/cotfonc pick state, plus the entity type in tableaudessin row 1, and draws leader
' lines with a provisional label. Both methods use On Error Resume Next, so a failing step lets
' execution continue with whatever values are left.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "mesureangle"

    ''' <summary>
    ''' Needs two picked entities that are both type 1 in tableaudessin, plus a pick sequence of
    ''' 2,2,3,3 in cotn. Otherwise it returns without storing anything.
    ''' </summary>
    Private Sub génèrecotationangle()
        On Error Resume Next
        Dim angdep As Single
        Dim angfin As Single
        Dim angle As Single
        Dim angdepart As Single
        Dim nbarc As Single
        Dim sens As Short
        Dim codeango As String

        Dim nbl As Short
        Dim pyta0 As Single
        Dim rayon1 As Single
        Dim rayon2 As Single
        Dim rayon3 As Single
        Dim rayon4 As Single
        Dim rayon5 As Single
        Dim compar As Short
        Dim pt1inter As CadPoint

        ' nbl counts the satisfied conditions: one for the two lines having an intersection
        ' computed, one for the click sequence. Only a count of exactly 2 continues, so both are
        ' required.
        nbl = 0
        'arrété des droites
        If tableaudessin(1, cotfonc(0, 1)) = 1 And _
        tableaudessin(1, cotfonc(1, 1)) = 1 Then
            intersectionrenvoie(tableaudessin(3, cotfonc(0, 1)), _
            tableaudessin(4, cotfonc(0, 1)), _
            tableaudessin(5, cotfonc(0, 1)), _
            tableaudessin(6, cotfonc(0, 1)), _
            tableaudessin(3, cotfonc(1, 1)), _
            tableaudessin(4, cotfonc(1, 1)), _
            tableaudessin(5, cotfonc(1, 1)), _
            tableaudessin(6, cotfonc(1, 1)), pt1inter)
            nbl = 1
        End If
        'droite cliquée
        Dim px, py As Object
        Dim mx, my, pyx, pyy As Single
        ' cotfonc row 2 holds the clicked point that decides which of the four angular sectors
        ' around the intersection is dimensioned.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Then
            mx = cotfonc(2, 1)
            my = cotfonc(2, 2)

            pyx = px
            pyy = py
            nbl += 1

        End If

        ' If the first block fails and the second passes, nbl is 1 and nothing is recorded.
        If nbl <> 2 Then
            Exit Sub
        End If
        ' pyta0 is the click's distance from the intersection and is stored later in
        ' PXYcotation(7). rayon1 uses param 0 for the click direction, while the four line
        ' endpoints use param 1.
        pyta0 = distancepyta(mx, my, pt1inter.X, pt1inter.Y)
        rayon1 = distancerayon(mx, my, pt1inter.X, pt1inter.Y, 0)
        rayon2 = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), pt1inter.X, pt1inter.Y, 1)
        rayon3 = distancerayon(tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), pt1inter.X, pt1inter.Y, 1)
        rayon4 = distancerayon(tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), pt1inter.X, pt1inter.Y, 1)
        rayon5 = distancerayon(tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), pt1inter.X, pt1inter.Y, 1)
        ' nbd counts endpoints for which distancerayon returned the -9 sentinel, for example an
        ' endpoint lying on the intersection itself.
        Dim nbd As Short

        If rayon2 = -9 Then
            nbd = nbd + 1
        End If
        If rayon3 = -9 Then
            nbd = nbd + 1
        End If
        If rayon4 = -9 Then
            nbd = nbd + 1
        End If
        If rayon5 = -9 Then
            nbd += 1
        End If

        ' Only a single missing end is rebuilt, from the opposite end of the same line plus 180 *
        ' radians and normalised by NoAn. With two or more sentinels nbd keeps its count (2 to 4)
        ' and is passed to codeangle unchanged.
        If nbd = 1 Then
            If rayon2 = -9 Then
                rayon2 = rayon3 + (180 * radians)
                rayon2 = NoAn(rayon2)
            End If
            If rayon3 = -9 Then
                rayon3 = rayon2 + (180 * radians)
                rayon3 = NoAn(rayon3)
            End If
            If rayon4 = -9 Then
                rayon4 = rayon5 + (180 * radians)
                rayon4 = NoAn(rayon4)
            End If
            If rayon5 = -9 Then
                rayon5 = rayon4 + (180 * radians)
                rayon5 = NoAn(rayon5)
            End If

            ' After one end is filled in, the case is treated like the normal four-end case.
            nbd = 0
        End If

        'angle start et angle end
        angdep = anglecompris(rayon1, rayon2, rayon3)
        angfin = anglecompris(rayon1, rayon4, rayon5)

        ' compar is 7 when angdep > angfin and 8 otherwise. The case strings below end in the same
        ' 7 or 8.
        If angdep > angfin Then
            compar = 7
        Else
            compar = 8

        End If
        codeango = codeangle(rayon1, angdep, angfin, nbd, compar)

        ' The three Select blocks test the same string, and each code string appears in at most
        ' one of them. A code listed nowhere leaves angle, angdepart and sens at 0, which gives a
        ' text of "0°".
        Select Case codeango
            Case "1328", "2428"
                angle = angfin
                angdepart = angdep
                sens = 1
            Case "2328", "1428"
                angle = angdep
                angdepart = angfin
                sens = 0

        End Select
        Select Case codeango
            Case "1327"
                angle = angdep
                angdepart = angfin
                sens = 1
            Case "2327"
                angle = angfin
                angdepart = angdep
                sens = 0
            Case "1427"
                angle = angfin
                angdepart = angdep
                sens = 0
            Case "2427"
                angle = angdep
                angdepart = angfin
                sens = 1
        End Select
        Select Case codeango
            Case "1308", "2408"
                angle = angfin
                angdepart = angdep
                sens = 1
            Case "2308"
                angle = angdep
                angdepart = angfin
                sens = 0
            Case "1407"
                angle = angfin
                angdepart = angdep
                sens = 0
            Case "1307", "2407"
                angle = angdep
                angdepart = angfin
                sens = 1

        End Select

        ' Worked example: angle 0.5 and angdepart 0.9 give -0.4, made positive as 0.4. With sens =
        ' 1 the arc becomes 360 * radians - 0.4, the complementary sweep. The result is then
        ' scaled by degrées and rounded to 2 decimals.
        nbarc = angle - angdepart
        If nbarc < 0 Then
            nbarc = nbarc * -1

        End If
        If sens = 1 Then
            nbarc = (360 * radians) - nbarc

        End If
        nbarc = nbarc * degrées
        nbarc = Math.Round(nbarc, 2)

        Dim txt As String
        txt = CType(nbarc, String)
        txt += "°"
        ' Slots 3 to 11 of PXYcotation carry the intersection, the two arc bounds, the click
        ' distance, both entity indices and cotfonc row 3. enregistrecotation is called with kind
        ' 5 after they are filled, so they must be set first.
        PXYcotation(3) = pt1inter.X
        PXYcotation(4) = pt1inter.Y
        PXYcotation(5) = angle
        PXYcotation(6) = angdepart
        PXYcotation(7) = pyta0
        PXYcotation(8) = cotfonc(0, 1)
        PXYcotation(9) = cotfonc(3, 1)
        PXYcotation(10) = cotfonc(3, 2)
        PXYcotation(11) = cotfonc(1, 1)
        enregistrecotation(5, txt)

    End Sub
#End Region


#Region "movecotation"

    ''' <summary>
    ''' Draws only a provisional preview, nothing is stored. Each branch needs cotn(0) = 2 and picks
    ''' by cotn(1) and entity type. cotn(1) = 0 places the leader at the moving point sx/sy, cotn(1)
    ''' = 3 places it at the stored point in cotfonc row 1. In every branch the text goes at sx/sy.
    ''' Any other combination exits without drawing.
    ''' </summary>
    Private Sub cotationmove_ent(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim angle As Single
        Dim texte1, texte2 As String
        Dim cote As Single
        Dim pt1 As CadLine
        Dim sizevariable1 As Single = sizevariable

        On Error Resume Next

        Dim xx As Single
        Dim yy As Single
        Dim param As Short

        '//////////////////////////////////////
        If cotn(0) = 2 And cotn(1) = 0 And tableaudessin(1, cotfonc(0, 1)) = 1 Then
            ' For a type 1 line the label is the absolute length between its two stored endpoints,
            ' rounded to 2 decimals.
            cote = distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), _
            tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))

            If cote < 0 Then
                cote = cote * -1
            End If
            cote = Math.Round(cote, 2)
            texte1 = CType(cote, String)
            param = 0
            angle = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), _
                 tableaudessin(5, cotfonc(0, 1)), _
                 tableaudessin(6, cotfonc(0, 1)), param)
            ' Worked example: 120 becomes -60 and then 60, while 45 becomes -45. Angles strictly
            ' between 90 and 271 are turned back by 180 before the sign flip, so the label never
            ' ends up upside down.
            angle = angle * degrées
            If angle > 90 And angle < 271 Then
                angle -= 180
            End If
            angle *= -1

            ' parral_ligne returns pt1 from the line and the placement point. The three dessinepb
            ' calls draw each endpoint's link to pt1 and then pt1 itself, all scaled by zoom and
            ' offset by origine.
            parral_ligne(tableaudessin(3, cotfonc(0, 1)), _
            tableaudessin(4, cotfonc(0, 1)), _
            tableaudessin(5, cotfonc(0, 1)), _
            tableaudessin(6, cotfonc(0, 1)), _
                sx, sy, pt1)
            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                    pt1.p1.X * zoom, pt1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, tableaudessin(5, cotfonc(0, 1)) * zoom, tableaudessin(6, cotfonc(0, 1)) * zoom, _
                         pt1.p2.X * zoom, pt1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, pt1.p1.X * zoom, pt1.p1.Y * zoom, _
                  pt1.p2.X * zoom, pt1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            texteprovi(angle, texte1, "arial black", coteta, sx, sy)
        ElseIf cotn(0) = 2 And cotn(1) = 3 And tableaudessin(1, cotfonc(0, 1)) = 1 Then
            cote = distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), _
        tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))

            If cote < 0 Then
                cote = cote * -1
            End If
            cote = Math.Round(cote, 2)
            texte1 = CType(cote, String)
            param = 0
            angle = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), _
                 tableaudessin(5, cotfonc(0, 1)), _
                 tableaudessin(6, cotfonc(0, 1)), param)
            angle = angle * degrées
            If angle > 90 And angle < 271 Then
                angle -= 180
            End If
            angle *= -1

            parral_ligne(tableaudessin(3, cotfonc(0, 1)), _
            tableaudessin(4, cotfonc(0, 1)), _
            tableaudessin(5, cotfonc(0, 1)), _
            tableaudessin(6, cotfonc(0, 1)), _
                cotfonc(1, 1), cotfonc(1, 2), pt1)
            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                    pt1.p1.X * zoom, pt1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, tableaudessin(5, cotfonc(0, 1)) * zoom, tableaudessin(6, cotfonc(0, 1)) * zoom, _
                         pt1.p2.X * zoom, pt1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, pt1.p1.X * zoom, pt1.p1.Y * zoom, _
                  pt1.p2.X * zoom, pt1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            texteprovi(angle, texte1, "arial black", coteta, sx, sy)
            '//////////////////////////////////////
        ElseIf cotn(0) = 2 And cotn(1) = 0 And tableaudessin(1, cotfonc(0, 1)) = 2 Then
            ' For type 2 the label is "Ø" followed by twice the value in row 5, rounded to 2
            ' decimals.
            cote = tableaudessin(5, cotfonc(0, 1)) * 2
            cote = Math.Round(cote, 2)
            texte1 = "Ø"
            texte2 = CType(cote, String)
            texte1 += texte2
            xx = sx
            yy = sy

            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                     xx * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            ' The 3-unit horizontal tail points away from the entity's X in row 3, to the right
            ' when the leader end lies to its right and to the left otherwise.
            If xx > tableaudessin(3, cotfonc(0, 1)) Then
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx + 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            Else
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx - 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

            End If
            texteprovi(0, texte1, "arial black", coteta, sx, sy)
        ElseIf cotn(0) = 2 And cotn(1) = 3 And tableaudessin(1, cotfonc(0, 1)) = 2 Then
            cote = tableaudessin(5, cotfonc(0, 1)) * 2
            cote = Math.Round(cote, 2)
            texte1 = "Ø"
            texte2 = CType(cote, String)
            texte1 += texte2

            ' The leader is anchored at the stored point from cotfonc row 1, while the text still
            ' follows sx/sy.
            xx = cotfonc(1, 1)
            yy = cotfonc(1, 2)

            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                     xx * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            If xx > tableaudessin(3, cotfonc(0, 1)) Then
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx + 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            Else
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx - 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

            End If
            texteprovi(0, texte1, "arial black", coteta, sx, sy)
            Exit Sub
            '/////////////////////////////////////
        ElseIf cotn(0) = 2 And cotn(1) = 0 And tableaudessin(1, cotfonc(0, 1)) = 3 Then
            ' For type 3 the value in row 5 is shown with an "R" prefix. It is shown with an "M"
            ' prefix and doubled only when rows 6 and 7 hold exactly 0.01 and 270.01.
            cote = tableaudessin(5, cotfonc(0, 1))
            cote = Math.Round(cote, 2)
            If tableaudessin(6, cotfonc(0, 1)) = 0.01F And tableaudessin(7, cotfonc(0, 1)) = 270.01F Then
                texte1 = "M"
                texte2 = CType(cote * 2, String)
                texte1 += texte2
            Else
                texte1 = "R"
                texte2 = CType(cote, String)
                texte1 += texte2
            End If


            xx = sx
            yy = sy

            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                     xx * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            If xx > tableaudessin(3, cotfonc(0, 1)) Then
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx + 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            Else
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx - 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

            End If
            texteprovi(0, texte1, "arial black", coteta, sx, sy)
            Exit Sub
        ElseIf cotn(0) = 2 And cotn(1) = 3 And tableaudessin(1, cotfonc(0, 1)) = 3 Then
            cote = tableaudessin(5, cotfonc(0, 1))
            cote = Math.Round(cote, 2)
            If tableaudessin(6, cotfonc(0, 1)) = 0.01F And tableaudessin(7, cotfonc(0, 1)) = 270.01F Then
                texte1 = "M"
                texte2 = CType(cote * 2, String)
                texte1 += texte2
            Else
                texte1 = "R"
                texte2 = CType(cote, String)
                texte1 += texte2
            End If


            ' As in the Ø case, the leader goes from the entity point to the stored point, and the
            ' tail follows the same left/right rule.
            xx = cotfonc(1, 1)
            yy = cotfonc(1, 2)

            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, _
                     xx * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            If xx > tableaudessin(3, cotfonc(0, 1)) Then
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx + 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            Else
                dessinepb(Dessin_image, xx * zoom, yy * zoom, _
                          (xx - 3) * zoom, yy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

            End If
            texteprovi(0, texte1, "arial black", coteta, sx, sy)

        Else
            Exit Sub

        End If


    End Sub

#End Region



End Class
End Namespace
