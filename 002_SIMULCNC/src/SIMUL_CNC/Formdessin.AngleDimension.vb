' Builds angular dimensions between two picked entities, and draws live previews of length,
' diameter and radius labels while the pointer moves. Both routines are driven by the shared
' selection arrays cotn and cotfonc and by the entity table tableaudessin. génèrecotationangle
' intersects the two entities and measures directions around that point. It then classifies the
' case through codeangle and hands the result to enregistrecotation through PXYcotation.
' cotationmove_ent reads the same selection state but only draws temporary geometry and text
' through dessinepb and texteprovi, scaled by zoom and offset by origine. Both use On Error Resume
' Next, so a failing helper call does not stop them, and later steps run with whatever values were
' left.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "cotation"
    ''' <summary>
    ''' Records anything only when both selected entities have type code 1 in row 1 of tableaudessin
    ''' and cotn holds the pattern 2,2,3,3; otherwise pencount stays below 2 and the sub exits
    ''' early.
    ''' </summary>
    Private Sub génèrecotationangle()
        Dim sxp As Object = 0
        Dim syp As Object = 0
        Dim c1d As Single
        Dim c2d As Single
        Dim sxpd As Single
        Dim sypd As Single
        Dim pencount As Short
        ' From here any runtime error, including one raised inside a helper, continues at the next
        ' statement, so cspt1 or an angle may keep an earlier or default value instead of aborting
        ' the sub.
        On Error Resume Next
        Dim cspt1 As CadPoint
        Dim rc As Single
        Dim ac1 As Single
        Dim ac2 As Single
        Dim ac1c As Single
        Dim ac2c As Single
        Dim ac3c As Single
        Dim ac4c As Single
        Dim totale As Single
        Dim champ As String
        Dim code0 As Short
        Dim code2 As Single
        Dim code3 As Single
        Dim code4 As Short
        Dim codea As Single
        Dim codeb As Single
        Dim code5 As Short

        ' cotfonc(0,1) and cotfonc(1,1) are the indexes of the two entities; rows 3 to 6 hold
        ' their start and end coordinates, and intersectionrenvoie returns the crossing point in
        ' cspt1.
        If (tableaudessin(1, cotfonc(0, 1)) = 1) And (tableaudessin(1, cotfonc(1, 1)) = 1) Then

            'SI LIGNE FAIT LE EDGE

            intersectionrenvoie(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), cspt1)

            ' pencount counts satisfied preconditions; each of the two blocks adds one, and both
            ' are required below.
            pencount = 1
        End If
        If (cotn(0) = 2) And (cotn(1) = 2) And (cotn(2) = 3) And (cotn(3) = 3) Then
            ' The third selection, cotfonc(2,...), is the pick point that decides which of the
            ' angles between the two entities gets measured.
            sxpd = cotfonc(2, 1)
            sypd = cotfonc(2, 2)
            c1d = syp
            c2d = sxp
            pencount = pencount + 1
        End If
        If (pencount <> 2) Then Exit Sub
        ' rc, the distance from the pick point to the intersection, is stored in PXYcotation(7)
        ' next to the intersection and the two bounding angles.
        rc = distancepyta(sxpd, sypd, cspt1.X, cspt1.Y)
        ' ac1 is the pick point's direction seen from the intersection (flag 0); ac1c to ac4c are
        ' the four endpoint directions, computed with flag 1, which can come back as -9.
        ac1 = distancerayon(sxpd, sypd, cspt1.X, cspt1.Y, 0)
        ac1c = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), cspt1.X, cspt1.Y, 1)
        ac2c = distancerayon(tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), cspt1.X, cspt1.Y, 1)
        ac3c = distancerayon(tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), cspt1.X, cspt1.Y, 1)
        ac4c = distancerayon(tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), cspt1.X, cspt1.Y, 1)
        'ON RAMENE SI < 0
        If ac1c = -9 Then
            ' code5 counts how many endpoint directions came back as -9.
            code5 = code5 + 1
        End If
        If ac2c = -9 Then
            code5 = code5 + 1
        End If
        If ac3c = -9 Then
            code5 = code5 + 1
        End If
        If ac4c = -9 Then
            code5 = code5 + 1
        End If
        ' With exactly one -9, the missing direction is rebuilt from the other end of the same
        ' entity plus 180 * radians, normalised by NoAn, and code5 is reset so codeangle sees
        ' nothing missing; with two or more, the -9 values and the count pass on unchanged.
        If code5 = 1 Then
            If ac1c = -9 Then
                ac1c = ac2c + 180 * radians
                ac1c = NoAn(ac1c)
            End If
            If ac2c = -9 Then
                ac2c = ac1c + 180 * radians
                ac2c = NoAn(ac2c)
            End If
            If ac3c = -9 Then
                ac3c = ac4c + 180 * radians
                ac3c = NoAn(ac3c)
            End If
            If ac4c = -9 Then
                ac4c = ac3c + 180 * radians
                ac4c = NoAn(ac4c)
            End If
            code5 = 0
        End If
        'ON CHERCHE LE DESSUS/DESSOUS ANGLE
        codea = anglecompris(ac1, ac1c, ac2c)
        codeb = anglecompris(ac1, ac3c, ac4c)

        ' code0 records which of the two angles is larger (7 or 8) and is one input of the
        ' classification string.
        If codea > codeb Then
            code0 = 7
        Else
            code0 = 8
        End If
        ' codeangle returns a four-character code; the blocks below map each known code to an
        ' ordered pair code2, code3 and to code4, where code4 = 1 means the complement to 360 *
        ' radians is measured instead of the plain difference.
        champ = codeangle(ac1, codea, codeb, code5, code0)
        If champ = "1328" Or champ = "2428" Then
            code2 = codeb
            code3 = codea
            code4 = 1
            ' The GoTo jumps only skip the remaining comparisons; each label is also reached by
            ' falling through, so all checks form one chain, and a code that matches none leaves
            ' code2, code3 and code4 at zero, giving the label 0°.
            GoTo suiteangle
        End If
        If champ = "2328" Or champ = "1428" Then
            code2 = codea
            code3 = codeb
            code4 = 0
            GoTo suiteangle
        End If
suiteangle:
        If champ = "1327" Then
            code2 = codea
            code3 = codeb
            code4 = 1
            GoTo suiteangle2
        End If
        If champ = "2327" Then
            code2 = codeb
            code3 = codea
            code4 = 0
            GoTo suiteangle2
        End If
        If champ = "1427" Then
            code2 = codeb
            code3 = codea
            code4 = 0
            GoTo suiteangle2
        End If
        If champ = "2427" Then
            code2 = codea
            code3 = codeb
            code4 = 1
            GoTo suiteangle2
        End If

suiteangle2:
        If champ = "1308" Or champ = "2408" Then
            code2 = codeb
            code3 = codea
            code4 = 1
            GoTo suiteangle3
        End If
        If champ = "2308" Then
            code2 = codea
            code3 = codeb
            code4 = 0
            GoTo suiteangle3
        End If
        If champ = "1407" Then
            code2 = codeb
            code3 = codea
            code4 = 0
            GoTo suiteangle3
        End If
        If champ = "1307" Or champ = "2407" Then
            code2 = codea
            code3 = codeb
            code4 = 1
            GoTo suiteangle3
        End If

suiteangle3:
        ' The absolute difference makes the order of code2 and code3 irrelevant for the value,
        ' though the order still matters in PXYcotation(5) and (6); with code4 = 1, a difference
        ' of a quarter of 360 * radians becomes three quarters of it before degrées converts it
        ' and rounding keeps two decimals.
        totale = code2 - code3
        If totale < 0 Then
            totale = totale * -1
        End If
        If code4 = 1 Then
            totale = 360 * radians - totale
        End If
        totale = totale * degrées
        totale = CSng(Math.Round(CDbl(totale), 2))
        'on rajoute la typo
        champ = CStr(totale)
        champ = champ & "°"
        ' Slots 3 to 11 pass the intersection, the ordered bounding angles, the radius, both
        ' entity indexes and the cotfonc(3,...) pair to enregistrecotation, which receives kind 5
        ' and the label.
        PXYcotation(3) = cspt1.X
        PXYcotation(4) = cspt1.Y
        PXYcotation(5) = code2
        PXYcotation(6) = code3
        PXYcotation(7) = rc
        PXYcotation(8) = cotfonc(0, 1)
        PXYcotation(9) = cotfonc(3, 1)
        PXYcotation(10) = cotfonc(3, 2)
        PXYcotation(11) = cotfonc(1, 1)
        enregistrecotation(5, champ)

    End Sub
    ''' <summary>
    ''' Draws a temporary preview for one selected entity (cotn(0) = 2) while the pointer is at sx,
    ''' sy; the branch is chosen from cotn(1) and the entity's type code in row 1, where 1 gives a
    ''' length label, 2 a Ø label and 3 an R or M label. With cotn(1) = 0 the geometry follows the
    ''' pointer, with 3 it uses the stored point cotfonc(1,...), while the text always follows the
    ''' pointer; nothing is stored, and nothing is drawn when no condition matches.
    ''' </summary>
    Private Sub cotationmove_ent(ByRef sx As Single, ByRef sy As Single)
        Dim valtext As Single

        On Error Resume Next
        Dim sizevariable2 As Single
        sizevariable2 = sizevariable
        On Error Resume Next
        Dim sx2 As Single
        Dim sy2 As Single
        Dim code0 As Short
        Dim cadligne0 As CadLine
        Dim codetxt0 As Single
        Dim codedebut0 As Single
        Dim lamp As Short
        Dim lamptxt As String
        Dim champ As String
        Dim angletxt As Single

        If (cotn(0) = 2) AndAlso (cotn(1) = 0) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 1) Then
            ' The label value is the endpoint-to-endpoint result of distancepyta, made positive
            ' and rounded to two decimals.
            codetxt0 = distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))
            If codetxt0 < 0 Then
                codetxt0 = codetxt0 * -1
            End If
            codetxt0 = CSng(Math.Round(CDbl(codetxt0), 2))
            lamptxt = CStr(codetxt0)
            lamp = 0
            ' The text angle follows the entity's direction in degrees; directions strictly
            ' between 90 and 271 are turned by 180 so the text does not read upside down, then the
            ' sign is flipped for texteprovi, e.g. 120 becomes -60 then 60, and 30 becomes -30.
            angletxt = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), lamp)
            angletxt = angletxt * degrées
            If angletxt > 90 And angletxt < 271 Then
                angletxt = angletxt - 180
            End If
            angletxt = angletxt * -1


            ' parral_ligne fills cadligne0 from the entity ends and the pointer; the three
            ' dessinepb calls join each entity end to the matching cadligne0 end and draw
            ' cadligne0 itself, all multiplied by zoom with origine as offset.
            parral_ligne(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), sx, sy, cadligne0)
            dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, cadligne0.p1.X * zoom, cadligne0.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, tableaudessin(5, cotfonc(0, 1)) * zoom, tableaudessin(6, cotfonc(0, 1)) * zoom, cadligne0.p2.X * zoom, cadligne0.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, cadligne0.p1.X * zoom, cadligne0.p1.Y * zoom, cadligne0.p2.X * zoom, cadligne0.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
            texteprovi(angletxt, lamptxt, "arial black", coteta, sx, sy)
        Else
            If (cotn(0) = 2) AndAlso (cotn(1) = 3) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 1) Then
                codetxt0 = distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))
                If codetxt0 < 0 Then
                    codetxt0 = codetxt0 * -1
                End If
                codetxt0 = CSng(Math.Round(CDbl(codetxt0), 2))
                lamptxt = CStr(codetxt0)
                lamp = 0
                angletxt = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), lamp)
                angletxt = angletxt * degrées
                If angletxt > 90 And angletxt < 271 Then
                    angletxt = angletxt - 180
                End If
                angletxt = angletxt * -1
                ' Same as the pointer case, but cadligne0 is built from the stored point
                ' cotfonc(1,...), so the lines stay fixed while only the text moves with sx, sy.
                parral_ligne(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), cotfonc(1, 1), cotfonc(1, 2), cadligne0)
                dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, cadligne0.p1.X * zoom, cadligne0.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, tableaudessin(5, cotfonc(0, 1)) * zoom, tableaudessin(6, cotfonc(0, 1)) * zoom, cadligne0.p2.X * zoom, cadligne0.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cadligne0.p1.X * zoom, cadligne0.p1.Y * zoom, cadligne0.p2.X * zoom, cadligne0.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                texteprovi(angletxt, lamptxt, "arial black", coteta, sx, sy)
            Else
                If (cotn(0) = 2) AndAlso (cotn(1) = 0) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 2) Then
                    ' Row 5 is doubled for the Ø label, e.g. 12.5 gives Ø25.
                    codetxt0 = tableaudessin(5, cotfonc(0, 1)) * 2
                    codetxt0 = CSng(Math.Round(CDbl(codetxt0), 2))
                    lamptxt = "Ø"
                    champ = CStr(codetxt0)
                    lamptxt = lamptxt & champ
                    sx2 = sx
                    sy2 = sy
                    ' A leader runs from the entity's row 3/4 point to the anchor, then a 3-unit
                    ' horizontal stroke points away from that point: rightward when the anchor
                    ' lies to its right, otherwise leftward.
                    dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, sx2 * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    If sx2 > tableaudessin(3, cotfonc(0, 1)) Then
                        dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 + 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Else
                        dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 - 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    End If

                    texteprovi(0, lamptxt, "arial black", coteta, sx, sy)
                End If
                ' This test stands apart from the previous one; its Else holds the type 3
                ' branches, which also run after the type 2 pointer case but then match nothing.
                If (cotn(0) = 2) AndAlso (cotn(1) = 3) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 2) Then
                    codetxt0 = tableaudessin(5, cotfonc(0, 1)) * 2
                    codetxt0 = CSng(Math.Round(CDbl(codetxt0), 2))
                    lamptxt = "Ø"
                    champ = CStr(codetxt0)
                    lamptxt = lamptxt & champ
                    ' The leader ends at the stored point instead of the pointer; the label is
                    ' still drawn at sx, sy.
                    sx2 = cotfonc(1, 1)
                    sy2 = cotfonc(1, 2)
                    dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, sx2 * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    If sx2 > tableaudessin(3, cotfonc(0, 1)) Then
                        dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 + 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Else
                        dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 - 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    End If

                    texteprovi(0, lamptxt, "arial black", coteta, sx, sy)
                Else
                    If (cotn(0) = 2) AndAlso (cotn(1) = 0) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 3) Then
                        codetxt0 = CSng(tableaudessin(5, cotfonc(0, 1)))
                        codetxt0 = Math.Round(CDbl(codetxt0), 2)
                        ' Exact Single comparisons of rows 6 and 7 with 0.01 and 270.01 switch the
                        ' label to M with row 5 doubled; any other values give R with row 5 as is,
                        ' e.g. 4 gives M8 or R4.
                        If (tableaudessin(6, cotfonc(0, 1)) = 0.01F) And (tableaudessin(7, cotfonc(0, 1)) = 270.01F) Then
                            lamptxt = "M"
                            champ = CStr(codetxt0 * 2)
                            lamptxt = lamptxt & champ
                        Else
                            lamptxt = "R"
                            champ = CStr(codetxt0)
                            lamptxt = lamptxt & champ
                        End If
                        sx2 = sx
                        sy2 = sy
                        dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, sx2 * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        'TRAIT SOULIGNAGE
                        If sx2 > tableaudessin(3, cotfonc(0, 1)) Then
                            dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 + 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        Else
                            dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 - 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        End If
                        texteprovi(0, lamptxt, "arial black", coteta, sx, sy)
                    End If
                    If (cotn(0) = 2) AndAlso (cotn(1) = 3) AndAlso (tableaudessin(1, cotfonc(0, 1)) = 3) Then
                        codetxt0 = CSng(tableaudessin(5, cotfonc(0, 1)))
                        codetxt0 = Math.Round(CDbl(codetxt0), 2)
                        ' Same M/R choice as the pointer case; only the anchor of the leader
                        ' differs.
                        If (tableaudessin(6, cotfonc(0, 1)) = 0.01F) And (tableaudessin(7, cotfonc(0, 1)) = 270.01F) Then
                            lamptxt = "M"
                            champ = CStr(codetxt0 * 2)
                            lamptxt = lamptxt & champ
                        Else
                            lamptxt = "R"
                            champ = CStr(codetxt0)
                            lamptxt = lamptxt & champ
                        End If
                        ' Leader and stroke are anchored at the stored point, the text at the
                        ' pointer.
                        sx2 = cotfonc(1, 1)
                        sy2 = cotfonc(1, 2)
                        dessinepb(Dessin_image, tableaudessin(3, cotfonc(0, 1)) * zoom, tableaudessin(4, cotfonc(0, 1)) * zoom, sx2 * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        'TRAIT SOULIGNAGE
                        If sx2 > tableaudessin(3, cotfonc(0, 1)) Then
                            dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 + 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        Else
                            dessinepb(Dessin_image, sx2 * zoom, sy2 * zoom, (sx2 - 3) * zoom, sy2 * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                        End If
                        texteprovi(0, lamptxt, "arial black", coteta, sx, sy)
                    End If
                End If
            End If
        End If


    End Sub
#End Region

End Class
End Namespace
