' Draws a dimension for a position sx, sy, with its extension lines, dimension line or arc and its
' value as text. One routine measures the distance between a line entity and a point-type entity;
' the other measures the angle between two intersecting lines. Both read the picked entities
' through the cotfonc indices into tableaudessin and use cotn as the selection state. Nothing is
' drawn until two entities are picked (cotn(0) and cotn(1) equal 2). The dimension then follows
' sx, sy when cotn(2) is 0, or a stored point in cotfonc(2, 1..2) when cotn(2) is 3. Geometry is
' computed in drawing units and multiplied by zoom only when it is passed to dessinepb.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Measures from a point-type entity (type code 2 or 3, of which only columns 3 and 4 are read)
    ''' to a point derived from a line entity (type 1, endpoints in columns 3 to 6). The result is
    ''' drawn as a horizontal, vertical or aligned dimension, depending on where the placement point
    ''' falls.
    ''' </summary>
    Private Sub cotationmove2_ent_lignecercle(ByRef sx As Single, ByRef sy As Single)
        ' Any runtime error, such as a bad index or a failing helper, skips to the next statement,
        ' so drawing continues with whatever values were already set.
        On Error Resume Next
        Dim continu As Short
        Dim simu2, simu3 As Single
        Dim resultat As String
        Dim viece As Module1.CadLine
        Dim ligne As Module1.CadLine
        Dim pointint As Module1.CadPoint
        Dim ty As Single
        Dim tx, ty3, tx3 As Single
        Dim size As Single
        size = sizevariable
        continu = 0
        ' And binds tighter than Or, so this reads as (point first And line second) Or (type 3
        ' first And line second). The next block handles the same pair picked in the reverse
        ' order.
        If tableaudessin(1, cotfonc(0, 1)) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Or tableaudessin(1, cotfonc(0, 1)) = 3 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            viece.p1.x = tableaudessin(3, cotfonc(1, 1))
            viece.p1.y = tableaudessin(4, cotfonc(1, 1))
            viece.p2.x = tableaudessin(5, cotfonc(1, 1))
            viece.p2.y = tableaudessin(6, cotfonc(1, 1))
            Dim mp As Module1.CadPoint
            mp.x = tableaudessin(3, cotfonc(0, 1))
            mp.y = tableaudessin(4, cotfonc(0, 1))
            ' pointint, filled by droiteperpenpoint from the line and the point, becomes the
            ' second end (tx3, ty3) of the measured segment; the point itself is the first end
            ' (tx, ty).
            droiteperpenpoint(viece, mp, pointint)
            tx = tableaudessin(3, cotfonc(0, 1))
            ty = tableaudessin(4, cotfonc(0, 1))
            tx3 = pointint.x
            ty3 = pointint.y
            continu = 1
        End If
        If tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 2 Or tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 3 Then
            viece.p1.x = tableaudessin(3, cotfonc(0, 1))
            viece.p1.y = tableaudessin(4, cotfonc(0, 1))
            viece.p2.x = tableaudessin(5, cotfonc(0, 1))
            viece.p2.y = tableaudessin(6, cotfonc(0, 1))
            Dim mpp As Module1.CadPoint
            mpp.x = tableaudessin(3, cotfonc(1, 1))
            mpp.y = tableaudessin(4, cotfonc(1, 1))
            droiteperpenpoint(viece, mpp, pointint)
            tx = tableaudessin(3, cotfonc(1, 1))
            ty = tableaudessin(4, cotfonc(1, 1))
            tx3 = pointint.x
            ty3 = pointint.y
            continu = 1
        End If
        ' Any other pair, such as two lines or two points, gives no dimension here.
        If continu = 0 Then Exit Sub
        Dim o As Short
        ' Follows the cursor: the dimension line passes through sx, sy.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 0 Then
            ' A cursor strictly between the two x values gives a horizontal dimension, e.g. tx =
            ' 10, tx3 = 30, sx = 20 gives |10 - 30| = 20, drawn at height sy with text angle 0.
            ' Exit Sub stops the aligned case from also being drawn.
            If sx > tx And sx < tx3 And clickoutil <> 6 Or sx < tx And sx > tx3 And clickoutil <> 6 Then
                simu2 = tx - tx3
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                ' The Single is converted implicitly to its string form, rounded to two decimals
                ' above.
                resultat = simu2

                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, tx * zoom, sy * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, tx3 * zoom, sy * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx * zoom, sy * zoom, tx3 * zoom, sy * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")

                texteprovi(0, resultat, "arial black", coteta, sx, sy)
                Exit Sub
            ElseIf sy > ty And sy < ty3 And clickoutil <> 6 Or sy < ty And sy > ty3 And clickoutil <> 6 Then
                simu2 = ty - ty3
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                resultat = simu2
                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, sx * zoom, ty * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, sx * zoom, ty3 * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, sx * zoom, ty * zoom, sx * zoom, ty3 * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")

                texteprovi(270, resultat, "arial black", coteta, sx, sy)
                Exit Sub
            Else

                ' Outside both ranges the true distance is shown, aligned with the segment.
                simu2 = distancepyta(tx, ty, tx3, ty3)
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                resultat = simu2
                o = 0
                simu3 = distancerayon(tx, ty, tx3, ty3, o)
                simu3 = simu3 * degrées
                ' Keeps the text from reading upside down: a segment direction of 135 becomes -45
                ' here and then 45 after the sign change below.
                If simu3 > 90 And simu3 < 271 Then
                    simu3 = simu3 - 180
                End If
                simu3 = simu3 * -1
                ' ligne receives, in p1 and p2, the ends of the dimension line placed through sx,
                ' sy. The extension lines join tx, ty to p1 and tx3, ty3 to p2.
                parral_ligne(tx, ty, tx3, ty3, sx, sy, ligne)
                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, ligne.p1.x * zoom, ligne.p1.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, ligne.p2.x * zoom, ligne.p2.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, ligne.p1.x * zoom, ligne.p1.y * zoom, ligne.p2.x * zoom, ligne.p2.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                texteprovi(simu3, resultat, "arial black", coteta, sx, sy)
            End If
        End If
        ' Same three cases as above, but the dimension is placed at the stored point cotfonc(2,
        ' 1), cotfonc(2, 2) instead of the cursor.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 0 Then
            If cotfonc(2, 1) > tx And cotfonc(2, 1) < tx3 Or cotfonc(2, 1) < tx And cotfonc(2, 1) > tx3 Then
                simu2 = tx - tx3
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                resultat = simu2
                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, tx * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, tx3 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx * zoom, cotfonc(2, 2) * zoom, tx3 * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")


                ' The label is still positioned at sx, sy, not at the stored point.
                texteprovi(0, resultat, "arial black", coteta, sx, sy)
            ElseIf cotfonc(2, 2) > ty And cotfonc(2, 2) < ty3 And clickoutil <> 6 Or cotfonc(2, 2) < ty And cotfonc(2, 2) > ty3 And clickoutil <> 6 Then
                simu2 = ty - ty3
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                resultat = simu2
                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, cotfonc(2, 1) * zoom, ty * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, cotfonc(2, 1) * zoom, ty3 * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, cotfonc(2, 1) * zoom, ty * zoom, cotfonc(2, 1) * zoom, ty3 * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")

                texteprovi(270, resultat, "arial black", coteta, sx, sy)
            Else

                simu2 = distancepyta(tx, ty, tx3, ty3)
                If simu2 < 0 Then
                    simu2 = simu2 * -1
                End If
                simu2 = Math.Round(simu2, 2)
                resultat = simu2
                o = 0
                simu3 = distancerayon(tx, ty, tx3, ty3, o)
                simu3 = simu3 * degrées
                If simu3 > 90 And simu3 < 271 Then
                    simu3 = simu3 - 180
                End If
                simu3 = simu3 * -1
                parral_ligne(tx, ty, tx3, ty3, cotfonc(2, 1), cotfonc(2, 2), ligne)
                dessinepb(Me.Dessin_image, tx * zoom, ty * zoom, ligne.p1.x * zoom, ligne.p1.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, tx3 * zoom, ty3 * zoom, ligne.p2.x * zoom, ligne.p2.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
                dessinepb(Me.Dessin_image, ligne.p1.x * zoom, ligne.p1.y * zoom, ligne.p2.x * zoom, ligne.p2.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")

                texteprovi(simu3, resultat, "arial black", coteta, sx, sy)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Measures the angle between two picked line entities at their intersection. It draws two rays
    ''' and an arc whose radius is the distance from the intersection to the placement point.
    ''' </summary>
    Private Sub cotationmove2_ent_angle(ByRef sx As Single, ByRef sy As Single)
        On Error Resume Next

        Dim moitier, angled As Single
        Dim resultat As String
        Dim pointinter As Module1.CadPoint
        Dim ordre As Short
        Dim angle1, angle2, angle3, angle4, dentreangle As Single
        Dim point1, point2 As Module1.CadPoint
        Dim anglepoint1, anglepoint2 As Single
        Dim choix As Single
        Dim ttt As Short
        Dim signe As Short
        Dim resultat2 As String
        Dim anglesecond As Single
        Dim x, y, x3, y3 As Single


        Dim tabor, i2 As Short
        Dim size As Single

        size = sizevariable

        'cotation entre angles
        If tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 1 And cotn(0) = 2 And cotn(1) = 2 Then
            ' droitesparralèle returning 0 means the lines get an intersection point; ttt = 1
            ' records that, and a placement state below brings it to 2.
            tabor = droitesparralèle(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)))
            If tabor = 0 Then
                intersectionrenvoie(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), pointinter)
                ttt = 1
            Else
                ' With a nonzero result no angle is drawn. The second selection is rewritten as
                ' the coordinates of that line's first point, and cotn(1) becomes 1, so later
                ' calls no longer match this routine's states.
                i2 = cotfonc(1, 1)
                cotn(1) = 1
                cotfonc(1, 1) = tableaudessin(3, i2)
                cotfonc(1, 2) = tableaudessin(4, i2)
                Exit Sub
            End If

        End If

        ' x, y is the point that sets the arc radius and the side chosen: the cursor here, or the
        ' stored point in the next block.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 0 Then
            x = sx
            y = sy
            x3 = sx
            y3 = sy
            ttt = ttt + 1
        End If
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 Then
            x = cotfonc(2, 1)
            y = cotfonc(2, 2)
            x3 = sx
            y3 = sy
            ttt = ttt + 1
        End If
        ' ttt reaches 2 only when the two lines met above and a placement state matched; otherwise
        ' nothing is drawn.
        If ttt = 2 Then
            ' moitier is the arc radius, and angled is the direction of the placement point seen
            ' from the intersection.
            moitier = distancepyta(x, y, pointinter.x, pointinter.y)
            angled = distancerayon(x, y, pointinter.x, pointinter.y, 0)
            angle1 = distancerayon(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), pointinter.x, pointinter.y, 1)
            angle2 = distancerayon(tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)), pointinter.x, pointinter.y, 1)
            angle3 = distancerayon(tableaudessin(3, cotfonc(1, 1)), tableaudessin(4, cotfonc(1, 1)), pointinter.x, pointinter.y, 1)
            angle4 = distancerayon(tableaudessin(5, cotfonc(1, 1)), tableaudessin(6, cotfonc(1, 1)), pointinter.x, pointinter.y, 1)
            ' A value of -9 from distancerayon is counted as an endpoint with no usable direction;
            ' tabor is still 0 at this point.
            If angle1 = -9 Then
                tabor = tabor + 1
            End If
            If angle2 = -9 Then
                tabor = tabor + 1
            End If
            If angle3 = -9 Then
                tabor = tabor + 1
            End If
            If angle4 = -9 Then
                tabor = tabor + 1
            End If
            ' With exactly one such endpoint, its direction is taken as the other endpoint's
            ' direction turned half a turn and normalised by NoAn. With more than one, tabor stays
            ' above 0 and is passed on to codeangle.
            If tabor = 1 Then
                If angle1 = -9 Then
                    angle1 = angle2 + 180 * radians
                    angle1 = NoAn(angle1)
                End If
                If angle2 = -9 Then
                    angle2 = angle1 + 180 * radians
                    angle2 = NoAn(angle2)
                End If
                If angle3 = -9 Then
                    angle3 = angle4 + 180 * radians
                    angle3 = NoAn(angle3)
                End If
                If angle4 = -9 Then
                    angle4 = angle3 + 180 * radians
                    angle4 = NoAn(angle4)
                End If

                tabor = 0
            End If

            ' anglecompris reduces each line to one of its two directions, using the placement
            ' direction; the results are kept in angle1 and angle3.
            angle1 = anglecompris(angled, angle1, angle2)
            angle3 = anglecompris(angled, angle3, angle4)
            If angle1 > angle3 Then
                ordre = 7
            Else
                ordre = 8
            End If
            ' The code string from codeangle selects which direction is the start (anglepoint1)
            ' and whether the reflex angle is shown (signe = 1). The codes checked end in the
            ' ordre digit, 7 or 8.
            resultat = codeangle(angled, angle1, angle3, tabor, ordre)
            ' A code missing from all three Select blocks leaves both directions and signe at 0,
            ' so the value shown is 0.
            Select Case resultat
                Case "1328"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 1
                Case "2428"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 1
                Case "2328"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 0
                Case "1428"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 0
            End Select
            Select Case resultat
                Case "1327"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 1
                Case "2327"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 0
                Case "1427"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 0
                Case "2427"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 1
            End Select

            Select Case resultat
                Case "1308"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 1
                Case "2408"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 1
                Case "2308"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 0
                Case "1407"
                    anglepoint1 = angle3
                    anglepoint2 = angle1
                    signe = 0
                Case "1307"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 1
                Case "2407"
                    anglepoint1 = angle1
                    anglepoint2 = angle3
                    signe = 1
            End Select
            ' The plain gap between the two directions, or its complement to a full turn when
            ' signe is 1. For example, 30° and 120° give 90°, or 270°.
            choix = anglepoint1 - anglepoint2
            If choix < 0 Then
                choix = choix * -1
            End If
            If signe = 1 Then
                choix = 360 * radians - choix
            End If
            choix = choix * degrées
            choix = Math.Round(choix, 2)
            ' The ray ends lie at radius moitier along each chosen direction, so both rays end on
            ' the arc.
            point1.x = Math.Cos(anglepoint1) * moitier + pointinter.x
            point1.y = Math.Sin(anglepoint1) * moitier + pointinter.y
            point2.x = Math.Cos(anglepoint2) * moitier + pointinter.x
            point2.y = Math.Sin(anglepoint2) * moitier + pointinter.y

            dessinepb(Me.Dessin_image, pointinter.x * zoom, pointinter.y * zoom, point1.x * zoom, point1.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")
            dessinepb(Me.Dessin_image, pointinter.x * zoom, pointinter.y * zoom, point2.x * zoom, point2.y * zoom, 0, 0, 1, 8, Me.origine.Left, Me.origine.Top, "")

            ' The arc start and sweep are negated degrees wrapped into 0 to 360. For anglepoint1 =
            ' 30° and anglepoint2 = 120°, the start is -120 + 360 = 240 and the sweep is -(30 -
            ' 120) = 90.
            anglesecond = anglepoint2
            anglesecond = anglesecond * degrées * -1
            dentreangle = (anglepoint1 * degrées + anglesecond) * -1
            If dentreangle < 0 Then
                dentreangle = 360 + dentreangle
            End If
            If anglesecond < 0 Then
                anglesecond = 360 + anglesecond
            End If

            ' dessinepb is called with mode value 3 and with a radius and two angles in place of
            ' the second endpoint.
            dessinepb(Me.Dessin_image, pointinter.x * zoom, pointinter.y * zoom, moitier * zoom, anglesecond, dentreangle, 0, 3, 8, Me.origine.Left, Me.origine.Top, "")
            ' The label is the rounded value with a degree sign, drawn at angle 0 at sx, sy.
            resultat2 = choix
            resultat2 = resultat2 & "°"
            texteprovi(0, resultat2, "arial black", coteta, sx, sy)
        End If

    End Sub

End Class
End Namespace
