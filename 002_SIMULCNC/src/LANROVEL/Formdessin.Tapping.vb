' Draws the dimensions, tangent previews and intersection markers of the drawing form while it
' paints, and builds tapped-hole (thread) figures. The paint routines read shared row tables
' (fichiercotation, fichiertangent, fichierintersec). They scale each drawing-unit coordinate by
' zoom and pass origine.Left/Top to dessine. The tapping path always calls mrenvoie first to fill
' taraudval from a picked radius. Prenvoie and the parallel/extension helpers then derive the hole
' axis from XYCORDO. DESSINEtaraudage only previews that figure on Dessin_image, while
' génèretaraudage records the same pieces as entities through enregistre_type, overwriting XYCORDO
' as it goes.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Paints each row of fichiercotation whose layer flag, fichiercalque column 2 at the layer
    ''' index held in the row's column 2, equals 1. Column 1 of the row picks horizontal, vertical,
    ''' oblique, radius or angle. Rows are read from index 0 up to the first row whose column 1 is
    ''' 0, so the table needs a zero row after its last dimension. With On Error Resume Next, a
    ''' failing statement is skipped instead of ending the paint.
    ''' </summary>
    Private Sub dessinecotation(ByVal e As System.Windows.Forms.PaintEventArgs)
        'dessine les elements de cotations
        On Error Resume Next
        Dim i As Int16
        Dim cotfl As Int16
        Dim rayon As Single
        Dim m As Single
        Dim x4 As Single
        Dim y4 As Single
        Dim tamp2 As Single
        Dim point1 As CadPoint
        Dim point2 As CadPoint
        Dim droite As CadLine
        Dim tailtext As Single
        '
        tailtext = sizevariable
        Do While fichiercotation(1, i) <> 0
            ' Any layer flag other than 1 falls through both Select blocks, so the row is skipped
            ' but i still advances.
            cotfl = fichiercalque(2, fichiercotation(2, i))
            Select Case cotfl
                Case 1
                    Select Case fichiercotation(1, i) ' type 1
                        Case 1 '"hori"
                            tailtext = sizevariable
                            m = fichiercotation(11, i) + 2
                            ' Columns 3-4 and 5-6 are the two measured points and column 8 is the
                            ' Y of the dimension line. Each point gets a vertical extension line
                            ' down or up to y4, then the dimension line joins them at y4 and gets
                            ' arrows.
                            y4 = fichiercotation(8, i)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, fichiercotation(3, i) * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, fichiercotation(5, i) * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, fichiercotation(3, i) * zoom, y4 * zoom, fichiercotation(5, i) * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessineligneflêche(fichiercotation(3, i), y4, fichiercotation(5, i), y4, e, 4)
                        Case 2 '"vert"
                            m = fichiercotation(11, i) + 2
                            tailtext = sizevariable
                            ' This mirrors the horizontal case: column 7 is the X of the dimension
                            ' line, and the extension lines run horizontally to it.
                            x4 = fichiercotation(7, i)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, x4 * zoom, fichiercotation(4, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, x4 * zoom, fichiercotation(6, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, x4 * zoom, fichiercotation(4, i) * zoom, x4 * zoom, fichiercotation(6, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            tailtext = sizevariable
                            dessineligneflêche(x4, fichiercotation(4, i), x4, fichiercotation(6, i), e, 4)
                        Case 3 'oblique"
                            tailtext = sizevariable
                            rayon = distancerayon(fichiercotation(3, i), fichiercotation(4, i), _
                                                  fichiercotation(5, i), fichiercotation(6, i), 0)
                            rayon = rayon * degrées
                            If rayon > 90 And rayon < 271 Then rayon = rayon - 180
                            ' parral_ligne returns in droite a segment parallel to the measured
                            ' one, placed using columns 7-8. Each measured point is joined to the
                            ' matching end of droite, and droite itself carries the arrows.
                            parral_ligne(fichiercotation(3, i), fichiercotation(4, i), fichiercotation(5, i), fichiercotation(6, i), fichiercotation(7, i), fichiercotation(8, i), droite)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, droite.p1.X * zoom, droite.p1.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, droite.p2.X * zoom, droite.p2.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, droite.p1.X * zoom, droite.p1.Y * zoom, droite.p2.X * zoom, droite.p2.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            tailtext = sizevariable
                            dessineligneflêche(droite.p1.X, droite.p1.Y, droite.p2.X, droite.p2.Y, e, 4)
                        Case 4 '"rayon"
                            tailtext = sizevariable
                            m = fichiercotation(11, i) + 2
                            ' Radius: a leader runs from the point in columns 3-4 to the placement
                            ' point in columns 7-8. Column 6 holds a row index into tableaudessin,
                            ' whose column 3 is compared with x4 to choose the side of the
                            ' shoulder.
                            x4 = fichiercotation(7, i)
                            y4 = fichiercotation(8, i)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, x4 * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            ' The shoulder is 3 drawing units long and points away from that X.
                            ' For example, a stored X of 10 with x4 = 14 draws the shoulder from
                            ' 14 to 17, while x4 = 6 draws it from 6 to 3.
                            If x4 > tableaudessin(3, (fichiercotation(6, i))) Then
                                dessine(e, x4 * zoom, y4 * zoom, (x4 + 3) * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            Else
                                dessine(e, x4 * zoom, y4 * zoom, (x4 - 3) * zoom, y4 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            End If
                            tailtext = sizevariable
                            dessinerayonflêche(fichiercotation(3, i), fichiercotation(4, i), _
                                               fichiercotation(5, i), fichiercotation(7, i), _
                                               fichiercotation(8, i), e, 4)
                        Case 5 '"angle"
                            tailtext = sizevariable
                            m = 2
                            ' Angle: columns 5 and 6 are angles in radians, since Cos/Sin take
                            ' them directly. Column 7 is the radius and columns 3-4 the vertex.
                            ' point1 and point2 are where the two rays reach that radius.
                            point1.X = Cos(fichiercotation(5, i)) * fichiercotation(7, i) + fichiercotation(3, i)
                            point1.Y = Sin(fichiercotation(5, i)) * fichiercotation(7, i) + fichiercotation(4, i)
                            point2.X = Cos(fichiercotation(6, i)) * fichiercotation(7, i) + fichiercotation(3, i)
                            point2.Y = Sin(fichiercotation(6, i)) * fichiercotation(7, i) + fichiercotation(4, i)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, point1.X * zoom, point1.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, point2.X * zoom, point2.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", False)
                            Dim pt0 As Single
                            Dim pt1 As Single
                            pt0 = fichiercotation(6, i)
                            ' pt0 is the second angle in degrees with its sign flipped, and pt1 is
                            ' the difference (second minus first) in degrees. Each is lifted by
                            ' 360 once if negative. For example, 30° and 90° give pt0 = -90 → 270
                            ' and pt1 = 60.
                            pt0 = pt0 * degrées * -1
                            pt1 = (fichiercotation(5, i) * degrées + pt0) * -1
                            If pt1 < 0 Then pt1 = 360 + pt1
                            If pt0 < 0 Then pt0 = 360 + pt0
                            ' Shape type 3 is given the zoomed radius as its fourth argument and
                            ' pt0, pt1 as its angle arguments, to draw the arc between the rays.
                            dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, fichiercotation(7, i) * zoom, pt0, pt1, 0, 3, 4, origine.Left, origine.Top, "", False)
                            tailtext = sizevariable
                            dessineangleflêche(point1.X, point1.Y, point2.X, point2.Y, _
                                               fichiercotation(5, i), fichiercotation(6, i), _
                                               e, 4)
                    End Select
            End Select
            i = i + 1
        Loop
    End Sub
    Private Sub DESSINEtangent(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim i As Int16
        ' The preview appears only while outil is 52 and clickoutil is 3. Rows 0 to 3 are each
        ' drawn as shape type 2 in colour 7. The first three values come from fichiertangent
        ' columns 3-5 and the rest from tableaudessin columns 6-8 of the same row index.
        If outil = 52 And clickoutil = 3 Then
            i = 0 : dessine(e, fichiertangent(3, i) * zoom, fichiertangent(4, i) * zoom, fichiertangent(5, i) * zoom, tableaudessin(6, i) * zoom, _
                            tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, 7, origine.Left, origine.Top, "", False)
            i = 1 : dessine(e, fichiertangent(3, i) * zoom, fichiertangent(4, i) * zoom, fichiertangent(5, i) * zoom, tableaudessin(6, i) * zoom, _
                           tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, 7, origine.Left, origine.Top, "", False)
            i = 2 : dessine(e, fichiertangent(3, i) * zoom, fichiertangent(4, i) * zoom, fichiertangent(5, i) * zoom, tableaudessin(6, i) * zoom, _
                           tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, 7, origine.Left, origine.Top, "", False)
            i = 3 : dessine(e, fichiertangent(3, i) * zoom, fichiertangent(4, i) * zoom, fichiertangent(5, i) * zoom, tableaudessin(6, i) * zoom, _
                           tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, 7, origine.Left, origine.Top, "", False)
        End If
    End Sub
    Private Sub intersectiondess(ByVal e As System.Windows.Forms.PaintEventArgs)
        'dessine les intersections avec le zoom courant
        Dim i As Int16
        Dim xo As Single
        Dim yo As Single

        On Error GoTo erre
        ' Rows are scanned until column 3 is 0. A column 3 of 255 marks an intersection not to
        ' show, so that row is passed over without drawing.
        Do While fichierintersec(3, i) <> 0
            If fichierintersec(3, i) <> 255 Then ' pas vu!
                xo = fichierintersec(1, i) * zoom
                yo = fichierintersec(2, i) * zoom
                ' Only the centre is multiplied by zoom. The radius 2.5 is passed unscaled, so the
                ' marker keeps the same size at every zoom.
                dessine(e, xo, yo, 2.5, 0, 0, 0, 2, 5, origine.Left, origine.Top, "", False)
            End If
' An error inside the loop body jumps here, so the row is abandoned and the scan moves to the next
' index.
erre:
            i = i + 1
        Loop
    End Sub
    ''' <summary>
    ''' Previews a tapped hole on Dessin_image for the current click step. Steps 1 and 2 show the
    ''' end view (circle, arc and size label), and step 3 adds the side view. The side view draws
    ''' the threaded walls, the deeper hole walls and the pointed bottom along the axis from
    ''' XYCORDO(2,·) toward the foot of the perpendicular from XYCORDO(3,·).
    ''' </summary>
    Private Sub DESSINEtaraudage(ByVal clickval As Int16, ByVal x1 As Single, ByVal y1 As Single, _
                                        ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, _
                                        ByVal x3 As Single, ByVal y3 As Single)
        'Cette procédure dessine le taraudage en la plaçant sur l'image dessin_image
        Dim msiz As Single
        Dim tex As String = vbNewLine
        Dim txt As String
        If clickval = 1 Then
            ' Step 1 sizes the thread from the m argument, while steps 2 and 3 size it from
            ' XYCORDO(1,1). In each case mrenvoie must run before taraudval is read.
            mrenvoie(m)
            ' The label shows twice taraudval(0). For example, a radius of 4 makes mrenvoie set
            ' taraudval(0) = 4, so the text reads "ISO M 8".
            msiz = taraudval(0) * 2
            txt = msiz
            txt = "ISO M " & txt
            ' A full circle of radius taraudval(1) is drawn (shape 2), then an arc of radius
            ' taraudval(0) (shape 3) with 0 and 270 as its angle arguments. Both are in colour 3
            ' here and colour 7 in steps 2 and 3.
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, _
                 2, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, _
                      3, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, _
                      4, 3, origine.Left, origine.Top, txt)

        End If
        If clickval = 2 Then
            mrenvoie(XYCORDO(1, 1))
            msiz = taraudval(0) * 2
            txt = msiz
            txt = "ISO M " & txt
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, _
                        2, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, _
                      3, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, _
                      4, 3, origine.Left, origine.Top, txt)
        End If
        If clickval = 3 Then
            mrenvoie(XYCORDO(1, 1))
            msiz = taraudval(0) * 2
            txt = msiz
            txt = "ISO M " & txt
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, _
                      2, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, _
                      3, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, _
                      4, 3, origine.Left, origine.Top, txt)
            Dim point As CadPoint
            Dim msizinter As CadPoint
            Dim droite1, droite2 As CadLine
            ' Prenvoie finds the foot of the perpendicular from XYCORDO(3,·) onto the line through
            ' XYCORDO(0,·) and XYCORDO(2,·), and fixedroite then adjusts that point. The depth
            ' shown in the label is the distance droitelg measures from XYCORDO(2,·) to the
            ' result.
            Prenvoie(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(2, 1), XYCORDO(2, 2), _
                                      XYCORDO(3, 1), XYCORDO(3, 2), point)
            fixedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, point)
            msiz = droitelg(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y)
            txt = msiz
            Dim msizt As String
            msizt = tex & " Profondeur de taraudage " & tex & txt & " mn"

            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, _
                      4, 3, origine.Left, origine.Top, msizt)
            ' The two lines parallel to the axis, offset by taraudval(0), form the threaded walls.
            ' The last call joins their far ends to close the threaded part.
            parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), droite1)
            parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), droite2)
            dessinepb(Dessin_image, droite1.p1.X * zoom, droite1.p1.Y * zoom, droite1.p2.X * zoom, droite1.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite2.p1.X * zoom, droite2.p1.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite2.p1.X * zoom, droite2.p1.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite1.p2.X * zoom, droite1.p2.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            ' msizinter is the axis point pushed past the thread end by
            ' plusprofrenvoie(taraudval(0)). The hole walls are then drawn as parallels at the
            ' smaller offset taraudval(1) and closed the same way.
            Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, plusprofrenvoie(taraudval(0)), msizinter)
            parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, taraudval(1), droite1)
            parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, taraudval(1), droite2)
            dessinepb(Dessin_image, droite1.p1.X * zoom, droite1.p1.Y * zoom, droite1.p2.X * zoom, droite1.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite2.p1.X * zoom, droite2.p1.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite2.p1.X * zoom, droite2.p1.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite1.p2.X * zoom, droite1.p2.Y * zoom, droite2.p2.X * zoom, droite2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            Dim larg As Single
            ' The tip length is r / tan 60°, so each tip line meets the axis at 60° from it. For
            ' example, r = 3.375 gives about 1.95 units, and both wall ends are joined to that tip
            ' point.
            larg = taraudval(1) / Tan(60 * radians)
            Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, larg, msizinter)
            dessinepb(Dessin_image, droite1.p2.X * zoom, droite1.p2.Y * zoom, msizinter.X * zoom, msizinter.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, droite2.p2.X * zoom, droite2.p2.Y * zoom, msizinter.X * zoom, msizinter.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")

        End If

    End Sub
    ''' <summary>
    ''' Builds the same tapped-hole figure as DESSINEtaraudage step 3, but records it as drawing
    ''' entities. Only a circle is previewed on Dessin_image.
    ''' </summary>
    Private Sub génèretaraudage(ByVal x1 As Single, ByVal y1 As Single, _
                                       ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, _
                                       ByVal x3 As Single, ByVal y3 As Single) 'génére le taraudage automatique
        Dim cx As Int16
        Dim droite1, droite2 As CadLine
        ' The first index of cpt is the entity (0-9), the second is the point within it, and the
        ' third is 1 for X or 2 for Y. For entities 0 and 1, slot (1,1) holds a radius instead of
        ' a point.
        Dim cpt(9, 5, 2) As Single
        Dim msizinter As CadPoint
        Dim point As CadPoint
        Dim larg As Single
        mrenvoie(XYCORDO(1, 1))
        dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, _
             2, 3, origine.Left, origine.Top, "")
        cpt(0, 0, 1) = x1
        cpt(0, 0, 2) = y1
        cpt(0, 1, 1) = taraudval(1)
        cpt(1, 0, 1) = x1
        cpt(1, 0, 2) = y1
        cpt(1, 1, 1) = taraudval(0)
        cpt(1, 1, 2) = 0
        cpt(1, 2, 1) = 270

        Prenvoie(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(2, 1), XYCORDO(2, 2), _
                                      XYCORDO(3, 1), XYCORDO(3, 2), point)
        fixedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, point)
        parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), droite1)
        parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), droite2)
        cpt(2, 0, 1) = droite1.p1.X
        cpt(2, 0, 2) = droite1.p1.Y
        cpt(2, 1, 1) = droite1.p2.X
        cpt(2, 1, 2) = droite1.p2.Y
        cpt(3, 0, 1) = droite2.p1.X
        cpt(3, 0, 2) = droite2.p1.Y
        cpt(3, 1, 1) = droite2.p2.X
        cpt(3, 1, 2) = droite2.p2.Y
        cpt(4, 0, 1) = droite1.p2.X
        cpt(4, 0, 2) = droite1.p2.Y
        cpt(4, 1, 1) = droite2.p2.X
        cpt(4, 1, 2) = droite2.p2.Y

        Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, plusprofrenvoie(taraudval(0)), msizinter)
        parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, taraudval(1), droite1)
        parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, taraudval(1), droite2)
        cpt(5, 0, 1) = droite1.p1.X
        cpt(5, 0, 2) = droite1.p1.Y
        cpt(5, 1, 1) = droite1.p2.X
        cpt(5, 1, 2) = droite1.p2.Y
        cpt(6, 0, 1) = droite2.p1.X
        cpt(6, 0, 2) = droite2.p1.Y
        cpt(6, 1, 1) = droite2.p2.X
        cpt(6, 1, 2) = droite2.p2.Y
        cpt(7, 0, 1) = droite1.p2.X
        cpt(7, 0, 2) = droite1.p2.Y
        cpt(7, 1, 1) = droite2.p2.X
        cpt(7, 1, 2) = droite2.p2.Y


        larg = taraudval(1) / Tan(60 * radians)
        Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), msizinter.X, msizinter.Y, larg, msizinter)
        cpt(8, 0, 1) = droite1.p2.X
        cpt(8, 0, 2) = droite1.p2.Y
        cpt(8, 1, 1) = msizinter.X
        cpt(8, 1, 2) = msizinter.Y
        cpt(9, 0, 1) = droite2.p2.X
        cpt(9, 0, 2) = droite2.p2.Y
        cpt(9, 1, 1) = msizinter.X
        cpt(9, 1, 2) = msizinter.Y
        ' Every piece is computed into cpt before this loop because each pass overwrites XYCORDO.
        ' Prenvoie and the parallel/extension calls above read XYCORDO, so the geometry must not
        ' depend on it once the loop starts.
        Do Until cx = 10
            If cx = 0 Or cx = 1 Then 'dessine triangle
                fr.Combotrait.SelectedIndex = 0
                ' cx 0 is recorded as a circle of radius taraudval(1) with line style 0. cx 1 is
                ' recorded as an angle entity of radius taraudval(0) with style 1 and the fixed
                ' angles 0.01 and 270.01.
                XYCORDO(0, 1) = cpt(cx, 0, 1) : XYCORDO(0, 2) = cpt(cx, 0, 2) : XYCORDO(1, 1) = cpt(cx, 1, 1)
                If cx = 0 Then enregistre_type(2, 0) 'rayon
                If cx = 1 Then
                    fr.Combotrait.SelectedIndex = 1
                    XYCORDO(1, 2) = 0.01 : XYCORDO(2, 1) = 270.01
                    enregistre_type(3, 0) ' angle
                End If
            Else
                ' The threaded walls and their closing line (cx 2-4) use line style 1. The hole
                ' walls, its closing line and the two tip lines (cx 5-9) use style 0, and each is
                ' recorded as a two-point line.
                If cx = 2 Or cx = 3 Or cx = 4 Then  'dessine grand angle
                    fr.Combotrait.SelectedIndex = 1
                Else 'dessine droite
                    fr.Combotrait.SelectedIndex = 0
                End If

                XYCORDO(0, 1) = cpt(cx, 0, 1) : XYCORDO(0, 2) = cpt(cx, 0, 2)
                XYCORDO(1, 1) = cpt(cx, 1, 1) : XYCORDO(1, 2) = cpt(cx, 1, 2)
                enregistre_type(1, 0) ' ligne avec point
            End If
            cx = cx + 1
        Loop
        ' The line-style selector is set back to index 0 so that later drawing does not inherit
        ' style 1.
        fr.Combotrait.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Records only the end view: the circle and the angle entity built as in génèretaraudage. The
    ''' passes for cx 2 to 9 match no branch and record nothing.
    ''' </summary>
    Private Sub génèretaraudageseul(ByVal x1 As Single, ByVal y1 As Single, _
                                    ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, _
                                     ByVal x3 As Single, ByVal y3 As Single) 'génére le taraudage automatique
        Dim cx As Int16
        Dim cpt(9, 5, 2) As Single
        mrenvoie(XYCORDO(1, 1))
        dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, _
            2, 3, origine.Left, origine.Top, "")
        cpt(0, 0, 1) = x1
        cpt(0, 0, 2) = y1
        cpt(0, 1, 1) = taraudval(1)
        cpt(1, 0, 1) = x1
        cpt(1, 0, 2) = y1
        cpt(1, 1, 1) = taraudval(0)
        cpt(1, 1, 2) = 0
        cpt(1, 2, 1) = 270
        Do Until cx = 10
            If cx = 0 Or cx = 1 Then 'dessine triangle
                fr.Combotrait.SelectedIndex = 0
                XYCORDO(0, 1) = cpt(cx, 0, 1) : XYCORDO(0, 2) = cpt(cx, 0, 2) : XYCORDO(1, 1) = cpt(cx, 1, 1)
                If cx = 0 Then enregistre_type(2, 0) 'rayon
                If cx = 1 Then
                    fr.Combotrait.SelectedIndex = 1
                    XYCORDO(1, 2) = 0.01 : XYCORDO(2, 1) = 270.01
                    enregistre_type(3, 0) ' angle
                End If
            End If
            cx = cx + 1
        Loop
        fr.Combotrait.SelectedIndex = 0
    End Sub
    ''' <summary>
    ''' Doubles the picked radius to a nominal size and stores a matching pair in taraudval.
    ''' taraudval(0) always equals half the upper bound of the matched range, except that sizes of
    ''' 30 or more get 15. In every pair, taraudval(1) is smaller than taraudval(0). Select Case
    ''' takes the first matching Case, so a boundary value falls in the lower range: 8 matches 6 To
    ''' 8, giving 4 and 3.375. A negative size matches nothing before Case Else, which gives the
    ''' smallest pair.
    ''' </summary>
    Private Sub mrenvoie(ByVal m As Single)
        m = m * 2
        Select Case m
            Case 0 To 3
                taraudval(0) = 1.5 : taraudval(1) = 1.25
            Case 3 To 4
                taraudval(0) = 2 : taraudval(1) = 1.65
            Case 4 To 5
                taraudval(0) = 2.5 : taraudval(1) = 2.1
            Case 5 To 6
                taraudval(0) = 3 : taraudval(1) = 2.5
            Case 6 To 8
                taraudval(0) = 4 : taraudval(1) = 3.375
            Case 8 To 10
                taraudval(0) = 5 : taraudval(1) = 4.25
            Case 10 To 12
                taraudval(0) = 6 : taraudval(1) = 5.125
            Case 12 To 14
                taraudval(0) = 7 : taraudval(1) = 6
            Case 14 To 16
                taraudval(0) = 8 : taraudval(1) = 7
            Case 16 To 18
                taraudval(0) = 9 : taraudval(1) = 7.75
            Case 18 To 20
                taraudval(0) = 10 : taraudval(1) = 8.75
            Case 20 To 22
                taraudval(0) = 11 : taraudval(1) = 9.75
            Case 22 To 27
                taraudval(0) = 12 : taraudval(1) = 10.5
            Case 27 To 30
                taraudval(0) = 13.5 : taraudval(1) = 12
            Case Is >= 30
                taraudval(0) = 15 : taraudval(1) = 13.25
            Case Else
                taraudval(0) = 1.5 : taraudval(1) = 1.25

        End Select

    End Sub
    ''' <summary>
    ''' Returns in po the foot of the perpendicular from (x3,y3) onto the line through (x1,y1) and
    ''' (x2,y2). Vertical and horizontal lines are handled directly, which also avoids an undefined
    ''' slope.
    ''' </summary>
    Private Sub Prenvoie(ByVal x1 As Single, ByVal y1 As Single, _
                         ByVal x2 As Single, ByVal y2 As Single, _
                         ByVal x3 As Single, ByVal y3 As Single, _
                         ByRef po As CadPoint)
        'renvoie la perpen dans l axe xy inverser la plus grande cote
        Dim x4 As Single
        Dim y4 As Single
        Dim a, b, a1, b1, c, d As Single
        Dim trouve As Int16
        ' For a vertical line the foot is (x1, y3), and for a horizontal line it is (x3, y2). When
        ' both tests hold, as with two equal points, the horizontal branch runs second, so the
        ' result is (x3, y2).
        If x1 = x2 Then
            x4 = x1
            y4 = y3
            trouve = 1
        End If
        'si droite horiz alors perpendiculaire verticale
        If y1 = y2 Then
            x4 = x3
            y4 = y2
            trouve = 1
        End If
        Dim p As CadPoint
        Dim droite As CadLine
        ' Otherwise droiteperpen gives two coefficients of the perpendicular through p and
        ' TROUVEAB gives those of the line. TROUVECOORXYINTER intersects the two lines, with mode
        ' 2 returning the X and mode 1 the Y.
        If trouve = 0 Then
            p.X = x3 : p.Y = y3
            droite.p1.X = x1 : droite.p1.Y = y1 : droite.p2.X = x2 : droite.p2.Y = y2
            b = droiteperpen(droite, p, 1)
            b1 = droiteperpen(droite, p, 2)
            a = TROUVEAB(x1, y1, x2, y2, 1) : a1 = TROUVEAB(x1, y1, x2, y2, 2)
            x4 = TROUVECOORXYINTER(b, b1, a, a1, 2) : y4 = TROUVECOORXYINTER(b, b1, a, a1, 1)
        End If
        po.X = x4 : po.Y = y4
    End Sub
End Class
End Namespace
