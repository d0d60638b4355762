' Draws the live preview of a dimension between a picked point and a picked drawing entity while
' the mouse moves; one routine handles line entities, the other entities whose type code is 2 or
' 3. Both read the shared pick state (cotn for what was picked in which order, cotfonc for picked
' coordinates or entity indices) and entity data from tableaudessin, settle on two end points,
' then choose horizontal, vertical or aligned dimensioning. With two picks the dimension line
' follows the cursor; once a third pick sits in cotfonc row 2 the line is placed there instead.
' Each figure is scaled by zoom and drawn through dessinepb, and the value text goes through
' texteprovi at the cursor.
Imports Microsoft.VisualBasic

Imports System.Math

Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Preview for a point paired with a line entity (type code 1); sx, sy are the cursor position
    ''' in drawing units and are only read.
    ''' </summary>
    Private Sub cotationmove2_ent_lignepoint(ByRef sx As Single, ByRef sy As Single)

        ' Any runtime error makes execution continue at the next line, so a failing lookup or draw
        ' leaves the preview partly drawn instead of stopping the mouse handler.
        On Error Resume Next
        Dim ss = sizevariable

        Dim ang As Single

        Dim ligne1 As ModuleStructure.CadLine
        Dim texte As String
        Dim cote As Single
        Dim pox, poy, pdestx, pdesty As Single
        Dim lg1 As ModuleStructure.CadLine
        Dim pc As ModuleStructure.CadPoint
        Dim pc2 As ModuleStructure.CadPoint
        ' Stays 0 unless one of the two pick orders below matches, which is what the early exit
        ' relies on.
        Dim retour As Short

        ' Point picked first (cotn(0)=1, coordinates in cotfonc(0,1) and cotfonc(0,2)) and the
        ' entity second (its index in cotfonc(1,1)); tableaudessin rows 3 to 6 hold that line's
        ' two end points.
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            lg1.p1.X = tableaudessin(3, cotfonc(1, 1))
            lg1.p1.Y = tableaudessin(4, cotfonc(1, 1))
            lg1.p2.X = tableaudessin(5, cotfonc(1, 1))
            lg1.p2.Y = tableaudessin(6, cotfonc(1, 1))
            pc.X = cotfonc(0, 1)
            pc.Y = cotfonc(0, 2)
            ' pc2 is filled by droiteperpenpoint from the line and the picked point; it becomes
            ' the far end of the dimension.
            droiteperpenpoint(lg1, pc, pc2)
            pox = cotfonc(0, 1)
            poy = cotfonc(0, 2)
            pdestx = pc2.X
            pdesty = pc2.Y
            retour = 1
        End If
        ' Same setup with the picks in the opposite order, so the point comes from cotfonc row 1
        ' and the entity index from cotfonc(0,1).
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 1 Then
            lg1.p1.X = tableaudessin(3, cotfonc(0, 1))
            lg1.p1.Y = tableaudessin(4, cotfonc(0, 1))
            lg1.p2.X = tableaudessin(5, cotfonc(0, 1))
            lg1.p2.Y = tableaudessin(6, cotfonc(0, 1))
            pc.X = cotfonc(1, 1)
            pc.Y = cotfonc(1, 2)
            droiteperpenpoint(lg1, pc, pc2)
            pox = cotfonc(1, 1)
            poy = cotfonc(1, 2)
            pdestx = pc2.X
            pdesty = pc2.Y
            retour = 1
        End If
        If retour = 0 Then Exit Sub
        ' And binds tighter than Or, so this reads as (point, entity, no third pick) or (entity,
        ' point, no third pick).
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 0 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 0 Then
            ' Horizontal dimension when the cursor x lies strictly between the two ends; with ends
            ' (10,5) and (40,25) and the cursor at (20,50) the value is |10-40| = 30.
            If sx > pox And sx < pdestx And clickoutil <> 6 Or sx < pox And sx > pdestx And clickoutil <> 6 Then
                cote = pox - pdestx
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                ' Each coordinate is multiplied by zoom before drawing, with the origin offset
                ' passed separately; the three segments are the two extension lines from each end
                ' down to the cursor y and the dimension line itself.
                dessinepb(Dessin_image, pox * zoom, poy * zoom, pox * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, pdestx * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pox * zoom, sy * zoom, pdestx * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(0, texte, "arial black", coteta, sx, sy)
                Exit Sub
            ElseIf sy > poy And sy < pdesty And clickoutil <> 6 Or sy < poy And sy > pdesty And clickoutil <> 6 Then
                cote = poy - pdesty
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, sx * zoom, poy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, sx * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, sx * zoom, poy * zoom, sx * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                ' 270 rotates the value text to run along the vertical dimension line.
                texteprovi(270, texte, "arial black", coteta, sx, sy)
                Exit Sub
            Else
                ' Cursor outside both ranges: an aligned dimension whose value is the distancepyta
                ' result rounded to two decimals.
                cote = distancepyta(pox, poy, pdestx, pdesty)
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                ' retour is reset before being handed to distancerayon; its role as a found flag
                ' is over here.
                retour = 0
                ang = distancerayon(pox, poy, pdestx, pdesty, retour)
                ang = ang * degrées
                ' Folds the angle so the text never reads upside down: 135 becomes -45 and then 45
                ' after the sign flip, while 45 becomes -45.
                If ang > 90 And ang < 271 Then ang -= 180
                ang = -ang
                ' parral_ligne derives ligne1 from the two ends and the cursor; its p1 and p2 are
                ' joined back to the matching ends as extension lines.
                parral_ligne(pox, poy, pdestx, pdesty, sx, sy, ligne1)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(ang, texte, "arial black", coteta, sx, sy)
            End If
        End If

        ' Third pick recorded; cotn(2) cannot be both 0 and 3, so at most one of the two main
        ' blocks runs.
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 0 Then
            ' Same horizontal, vertical, aligned choice, but tested against the third pick in
            ' cotfonc(2,1) and cotfonc(2,2) instead of the cursor.
            If cotfonc(2, 1) > pox And cotfonc(2, 1) < pdestx Or cotfonc(2, 1) < pox And cotfonc(2, 1) > pdestx Then
                cote = pox - pdestx
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, pox * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, pdestx * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pox * zoom, cotfonc(2, 2) * zoom, pdestx * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                ' The dimension line is fixed at the third pick's y, but the text is still placed
                ' at the cursor.
                texteprovi(0, texte, "arial black", coteta, sx, sy)
            ElseIf cotfonc(2, 2) > poy And cotfonc(2, 2) < pdesty And clickoutil <> 6 Or cotfonc(2, 2) < poy And cotfonc(2, 2) > pdesty And clickoutil <> 6 Then
                cote = poy - pdesty
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, cotfonc(2, 1) * zoom, poy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, cotfonc(2, 1) * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, poy * zoom, cotfonc(2, 1) * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(270, texte, "arial black", coteta, sx, sy)
            Else
                cote = distancepyta(pox, poy, pdestx, pdesty)
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                retour = 0
                ang = distancerayon(pox, poy, pdestx, pdesty, retour)
                ang = ang * degrées
                If ang > 90 And ang < 271 Then ang -= 180
                ang = -ang
                ' The aligned dimension line is placed through the third pick rather than the
                ' cursor.
                parral_ligne(pox, poy, pdestx, pdesty, cotfonc(2, 1), cotfonc(2, 2), ligne1)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(ang, texte, "arial black", coteta, sx, sy)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Preview for a point paired with an entity whose type code is 2 or 3; the far end is that
    ''' entity's coordinates in tableaudessin rows 3 and 4, with no projection step.
    ''' </summary>
    Private Sub cotationmove2_ent_cerclepoint(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim ss = sizevariable
        Dim ang As Single

        Dim ligne1 As ModuleStructure.CadLine
        Dim texte As String
        Dim cote As Single
        Dim pox, poy, pdestx, pdesty As Single
        Dim retour As Short


        ' Point first, entity second; the Or joins two tests that differ only in the accepted type
        ' code.
        If cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 2 Or cotn(0) = 1 And cotn(1) = 2 And tableaudessin(1, cotfonc(1, 1)) = 3 Then
            pox = cotfonc(0, 1)
            poy = cotfonc(0, 2)
            pdestx = tableaudessin(3, cotfonc(1, 1))
            pdesty = tableaudessin(4, cotfonc(1, 1))
            retour = 1
        End If
        ' Mirror case with the entity picked first, so the point is read from cotfonc row 1.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 2 Or cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 3 Then
            pox = cotfonc(1, 1)
            poy = cotfonc(1, 2)
            pdestx = tableaudessin(3, cotfonc(0, 1))
            pdesty = tableaudessin(4, cotfonc(0, 1))
            retour = 1
        End If
        ' Neither pick order matched, so nothing is drawn.
        If retour = 0 Then Exit Sub
        ' From here the logic matches the line version: two picks follow the cursor, horizontal
        ' first, then vertical, then aligned.
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 0 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 0 Then
            If sx > pox And sx < pdestx And clickoutil <> 6 Or sx < pox And sx > pdestx And clickoutil <> 6 Then
                cote = pox - pdestx
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, pox * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, pdestx * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pox * zoom, sy * zoom, pdestx * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(0, texte, "arial black", coteta, sx, sy)
                Exit Sub
            ElseIf sy > poy And sy < pdesty And clickoutil <> 6 Or sy < poy And sy > pdesty And clickoutil <> 6 Then
                cote = poy - pdesty
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, sx * zoom, poy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, sx * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, sx * zoom, poy * zoom, sx * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(270, texte, "arial black", coteta, sx, sy)
                Exit Sub
            Else
                ' Aligned fallback; the angle fold and sign flip below keep the text readable, as
                ' in the line version.
                cote = distancepyta(pox, poy, pdestx, pdesty)
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                retour = 0
                ang = distancerayon(pox, poy, pdestx, pdesty, retour)
                ang = ang * degrées
                If ang > 90 And ang < 271 Then ang -= 180
                ang = -ang
                parral_ligne(pox, poy, pdestx, pdesty, sx, sy, ligne1)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(ang, texte, "arial black", coteta, sx, sy)
            End If
        End If

        ' Third pick present, so the dimension line is positioned by cotfonc row 2 while the text
        ' still follows the cursor.
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Or cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 0 Then
            If cotfonc(2, 1) > pox And cotfonc(2, 1) < pdestx Or cotfonc(2, 1) < pox And cotfonc(2, 1) > pdestx Then
                cote = pox - pdestx
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, pox * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, pdestx * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pox * zoom, cotfonc(2, 2) * zoom, pdestx * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(0, texte, "arial black", coteta, sx, sy)
            ElseIf cotfonc(2, 2) > poy And cotfonc(2, 2) < pdesty And clickoutil <> 6 Or cotfonc(2, 2) < poy And cotfonc(2, 2) > pdesty And clickoutil <> 6 Then
                cote = poy - pdesty
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, cotfonc(2, 1) * zoom, poy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, cotfonc(2, 1) * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, poy * zoom, cotfonc(2, 1) * zoom, pdesty * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(270, texte, "arial black", coteta, sx, sy)
            Else
                cote = distancepyta(pox, poy, pdestx, pdesty)
                If cote < 0 Then cote = -cote
                cote = Round(cote, 2)
                texte = CStr(cote)
                retour = 0
                ang = distancerayon(pox, poy, pdestx, pdesty, retour)
                ang = ang * degrées
                If ang > 90 And ang < 271 Then ang -= 180
                ang = -ang
                ' ligne1 is built through the third pick, and its ends are joined back to the
                ' point and the entity coordinates.
                parral_ligne(pox, poy, pdestx, pdesty, cotfonc(2, 1), cotfonc(2, 2), ligne1)
                dessinepb(Dessin_image, pox * zoom, poy * zoom, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, pdestx * zoom, pdesty * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                dessinepb(Dessin_image, ligne1.p1.X * zoom, ligne1.p1.Y * zoom, ligne1.p2.X * zoom, ligne1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "") 'ligne aux
                texteprovi(ang, texte, "arial black", coteta, sx, sy)
            End If
        End If
    End Sub

End Class
End Namespace
