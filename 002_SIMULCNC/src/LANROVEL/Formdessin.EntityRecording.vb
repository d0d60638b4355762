' Draws, records and hit-tests the texts and geometric entities of the drawing surface. Texts use
' two tables that share a slot index: fichiercotation holds a type code, a layer index and
' geometry, and textcotation holds position, size, font, angle and string as text. Geometric
' entities live in tableaudessin. In these tables a type code of 0 ends the scan, and 255 marks a
' slot that painting skips and recording reuses. Recording routines fill a slot from the buffers
' PXYcotation, XYCORDO and texteprovisoire, then call Dessin_image.Refresh to run the Paint
' handler; mouse and selection routines turn pixels into drawing units and test them against
' stored geometry.
Option Strict Off
Option Explicit On
Namespace LANROVEL
Partial Public Class Formdessin
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each text is drawn by moving the graphics origin to its anchor, rotating, drawing at (0,0),
    ''' then undoing the rotation and the translation. This returns the transform to its starting
    ''' state for the next text and for DESSINEtype, dessine_fonction_imprime and DESSINEtraject,
    ''' which are called last.
    ''' </summary>
    Private Sub Dessin_image_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Dessin_image.Paint
        ' stopdesin = 1 suppresses all painting, including the layers drawn by the delegated
        ' routines.
        If stopdesin = 1 Then Exit Sub
        ' Any failing statement, such as a font that cannot be built, is skipped and painting goes
        ' on with the next statement.
        On Error Resume Next

        Dim brtext As New SolidBrush(Color.Firebrick)
        Dim brtextcalque As New SolidBrush(Color.SlateBlue)
        Dim i As Short
        Dim ot As Short
        Dim SD As Single
        Dim hauteur As Single
        Dim xtr As Single
        Dim ytr As Single
        Dim ctexte(7) As Double
        i = 0
        ot = 0
        '''''  rafraichir  les  textes  cotation''''''
        While fichiercotation(1, i) <> 0
            ' Row 2 of a text slot is its layer index; a text is drawn only when fichiercalque(2,
            ' layer) equals 1, and that same value 1 then serves as a one-unit vertical offset of
            ' the anchor.
            ot = fichiercalque(2, fichiercotation(2, i))

            If ot = 1 Then
                '// dessine les textes
                ctexte(1) = 0
                ctexte(2) = 0
                SD = 0
                If fichiercotation(1, i) <> 255 Then
                    ' Val reads only a period as decimal separator, and texte_enregistre stores
                    ' numbers through implicit string conversion, which follows the current
                    ' culture. So commas are turned into periods first: "3,5" gives 3.5 instead of
                    ' 3.
                    textcotation(i, 1) = Replace(textcotation(i, 1), ",", ".")
                    ctexte(1) = Val(textcotation(i, 1))
                    textcotation(i, 2) = Replace(textcotation(i, 2), ",", ".")
                    ctexte(2) = Val(textcotation(i, 2))
                    textcotation(i, 3) = Replace(textcotation(i, 3), ",", ".")
                    ' Size is multiplied by 10 here and divided by 10 again before the font is
                    ' built, so type 7 rescaling acts on the larger value.
                    hauteur = 10 * Val(textcotation(i, 3))
                    textcotation(i, 5) = Replace(textcotation(i, 5), ",", ".")
                    ctexte(5) = Val(textcotation(i, 5))
                    textcotation(i, 7) = Replace(textcotation(i, 7), ",", ".")
                    ctexte(7) = Val(textcotation(i, 7))

                    ' mise à jour des intersections type 7
                    If fichiercotation(1, i) = 7 Then
                        xtr = fichierimprime(5)
                        ytr = fichierimprime(6)
                        Dim ow As Single
                        ow = ctexte(1) / renvoieechelle() + xtr
                        ctexte(1) = ow
                        ow = ctexte(2) / renvoieechelle() + ytr
                        ctexte(2) = ow
                        hauteur = hauteur / renvoieechelle()
                    End If

                    ' Font height in millimetres at the current zoom: "3.5" gives hauteur 35, then
                    ' 35 / 10 × zoom, so 7 mm at zoom 2.
                    hauteur = hauteur / 10 * zoom
                    SD = origine.Left
                    xtr = origine.Top
                    Dim police As New Font(textcotation(i, 4), hauteur, FontStyle.Regular, GraphicsUnit.Millimeter)


                    With e
                        ' Drawing y grows upward and screen y downward, so the anchor maps to
                        ' (x·zoom + origine.Left, origine.Top − (y + ot)·zoom). With zoom 2,
                        ' origin (100, 400) and anchor (10, 20) this is (120, 358).
                        .Graphics.TranslateTransform(ctexte(1) * zoom + SD, xtr - (ctexte(2) + ot) * zoom)

                        ' Rotating after the translation turns the text about its own anchor;
                        ' RotateTransform degrees turn clockwise on screen.
                        .Graphics.RotateTransform(ctexte(5))
                        .Graphics.DrawString(textcotation(i, 6), police, brtext, 0, 0)
                        ' The rotation is undone before the translation, the reverse of the order
                        ' applied above.
                        .Graphics.RotateTransform(ctexte(5) * -1)
                        .Graphics.TranslateTransform((ctexte(1) * zoom + origine.Left) * -1, (origine.Top - (ctexte(2) + ot) * zoom) * -1)
                    End With
                    police.Dispose()

                End If
                ' définition de la zone du texte type 1
                Dim txy(3) As Single
                txy(2) = ctexte(1)
                txy(3) = ctexte(2)

                Dim t1 As Single
                t1 = hauteur / 2
                txy(2) = txy(2) + t1 * Math.Cos((360 - ctexte(5) - 90) * radians)
                txy(3) = txy(3) + t1 * Math.Sin((360 - ctexte(5) - 90) * radians)


                t1 = Len(textcotation(i, 6)) * (hauteur / 3)
                txy(0) = txy(2) + t1 * Math.Cos((360 - ctexte(5)) * radians)
                txy(1) = txy(3) + t1 * Math.Sin((360 - ctexte(5)) * radians)

            End If
            i += 1
        End While


        ' texte provisoire
        If CDbl(texteprovisoire(0)) = 1 Then
            ctexte(1) = 0
            ctexte(2) = 0
            SD = 0
            texteprovisoire(1) = Replace(texteprovisoire(1), ",", ".")
            ctexte(1) = Val(texteprovisoire(1))
            texteprovisoire(2) = Replace(texteprovisoire(2), ",", ".")
            ctexte(2) = Val(texteprovisoire(2))
            texteprovisoire(3) = Replace(texteprovisoire(3), ",", ".")
            hauteur = 10 * Val(texteprovisoire(3))
            texteprovisoire(4) = Replace(texteprovisoire(4), ",", ".")
            ctexte(4) = Val(texteprovisoire(4))
            texteprovisoire(5) = Replace(texteprovisoire(5), ",", ".")
            ctexte(5) = Val(texteprovisoire(5))
            texteprovisoire(6) = Replace(texteprovisoire(6), ",", ".")
            ctexte(6) = Val(texteprovisoire(6))
            texteprovisoire(7) = Replace(texteprovisoire(7), ",", ".")
            ctexte(7) = Val(texteprovisoire(7))
            ' ot still holds the value from the last slot scanned, or 0 if there was none, so it
            ' is forced to the same one-unit offset used for texts.
            If ot <> 1 Then ot = 1
            Dim police3 As New Font(texteprovisoire(4), (hauteur / 10) * zoom, FontStyle.Regular, GraphicsUnit.Millimeter)
            With e
                .Graphics.TranslateTransform(ctexte(1) * zoom + origine.Left, origine.Top - (ctexte(2) + ot) * zoom)

                .Graphics.RotateTransform(ctexte(5))
                .Graphics.DrawString(texteprovisoire(6), police3, brtextcalque, 0, 0)

                .Graphics.RotateTransform(ctexte(5) * -1)


                .Graphics.TranslateTransform((ctexte(1) * zoom + origine.Left) * -1, (origine.Top - (ctexte(2) + ot) * zoom) * -1)

            End With
            police3.Dispose()



        End If
        ' These run after the texts, so whatever they draw lies over them.
        DESSINEtype(e)
        dessine_fonction_imprime(e)
        DESSINEtraject(e)
        brtext.Dispose()
        brtextcalque.Dispose()

    End Sub




    ''' <summary>
    ''' Pixel to drawing units: x is measured from origine.Left, and y from origine.Top with its
    ''' sign inverted so it grows upward. Zoom 2, origin (100, 400) and a release at (140, 300) give
    ''' (20, 50).
    ''' </summary>
    Private Sub Dessin_image_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseUp
        Dim sx As Single
        Dim sy As Single


        sx = (e.X - origine.Left) / zoom
        sy = (origine.Top - e.Y) / zoom

        Select Case outil
            Case 0 'selection / déselection
                ' The press point stored in XYCORDO(0, *) and the release point are passed to
                ' survoleselect; the press point is then cleared and clickoutil reset so the next
                ' press starts over.
                survoleselect(XYCORDO(0, 1), XYCORDO(0, 2), sx, sy)
                XYCORDO(0, 1) = 0
                XYCORDO(0, 2) = 0
                clickoutil = 0


            ' These two tools only end the current click sequence.
            Case 110, 100
                clickoutil = 0

        End Select


    End Sub





    ''' <summary>
    ''' Returns the slot of the first text whose baseline strip contains (sx, sy), or −1. The text
    ''' extent is approximated by a segment that starts half the height away from the anchor at
    ''' right angles to the text, and runs Len(text) × height / 3 along the text direction.
    ''' </summary>
    Public Function cotaselect(ByVal sx As Single, ByRef sy As Single) As Single
        Dim i As Short
        Dim a As Double
        Dim sens As Short
        Dim hauteur As Single
        Dim ctexte(7) As Double

        ' i starts at 0, and slots are tested in order, so when texts overlap the lower slot wins.
        While fichiercotation(1, i) <> 0
            If fichiercotation(1, i) <> 255 Then

                textcotation(i, 1) = Replace(textcotation(i, 1), ",", ".")
                ctexte(1) = Val(textcotation(i, 1))
                textcotation(i, 2) = Replace(textcotation(i, 2), ",", ".")
                ctexte(2) = Val(textcotation(i, 2))
                textcotation(i, 3) = Replace(textcotation(i, 3), ",", ".")
                ' Unlike painting, the height is rounded here and not multiplied by ten.
                hauteur = Math.Round(Val(textcotation(i, 3)))
                textcotation(i, 5) = Replace(textcotation(i, 5), ",", ".")
                ctexte(5) = Val(textcotation(i, 5))
                textcotation(i, 7) = Replace(textcotation(i, 7), ",", ".")
                ctexte(7) = Val(textcotation(i, 7))
                ' Type 7 gets the same rescale and shift as in painting, so the tested strip sits
                ' where the text is drawn.
                If fichiercotation(1, i) = 7 Then
                    ctexte(1) = ctexte(1) / renvoieechelle() + fichierimprime(5)
                    ctexte(2) = ctexte(2) / renvoieechelle() + fichierimprime(6)
                    hauteur = hauteur / renvoieechelle()
                End If
                Dim txy(5) As Single
                txy(2) = ctexte(1)
                txy(3) = ctexte(2)

                Dim t As Single
                t = hauteur / 2
                ' Example: anchor (0, 0), angle 0, height 6 and four characters. The start point
                ' moves 3 along 270° to (0, −3), and the end point lies 4 × 6 / 3 = 8 further
                ' along 0°, at (8, −3).
                txy(2) = txy(2) + t * Math.Cos((360 - ctexte(5) - 90) * radians)
                txy(3) = txy(3) + t * Math.Sin((360 - ctexte(5) - 90) * radians)


                t = Len(textcotation(i, 6)) * (hauteur / 3)
                txy(0) = txy(2) + t * Math.Cos((360 - ctexte(5)) * radians)
                txy(1) = txy(3) + t * Math.Sin((360 - ctexte(5)) * radians)

                Dim X1 As Single
                Dim Y1 As Single
                Dim X2 As Single
                Dim Y2 As Single

                X1 = txy(2)
                Y1 = txy(3)
                X2 = txy(0)
                Y2 = txy(1)
                sens = 5
                ' a is the slope with its sign reversed, so (sx − X1)·a is compared with Y1 − sy
                ' instead of sy − Y1.
                a = (Y1 - Y2) / (X2 - X1)

                ' A hit needs the point within 5 units of the line and strictly between the end x
                ' values; the next test covers text running right to left. In the example a = 0
                ' and a click at (4, −1) gives Y1 − sy = −2, and 0 lies between −7 and 3, so it
                ' hits.
                If Int((sx - txy(2)) * a) < txy(3) - sy + sens And Int((sx - txy(2)) * a) > txy(3) - sy - sens And sx < txy(0) And sx > txy(2) Then

                    cotaselect = i
                    Exit Function
                End If
                If Int((sx - txy(2)) * a) < txy(3) - sy + sens And Int((sx - txy(2)) * a) > txy(3) - sy - sens And sx > txy(0) And sx < txy(2) Then

                    cotaselect = i
                    Exit Function
                End If
                ' When both ends share an x value the range tests above cannot both hold. Here
                ' rounded sx must match both rounded ends shifted by the same offset from −2 to
                ' +2, and sy must lie strictly between the two y values.
                If (Math.Round(sx) = Math.Round(txy(2)) And Math.Round(sx) = Math.Round(txy(0))) Or (Math.Round(sx) = Math.Round(txy(2) - 1) And Math.Round(sx) = Math.Round(txy(0) - 1)) Or (Math.Round(sx) = Math.Round(txy(2) + 1) And Math.Round(sx) = Math.Round(txy(0) + 1)) Or (Math.Round(sx) = Math.Round(txy(2) - 2) And Math.Round(sx) = Math.Round(txy(0) - 2)) Or (Math.Round(sx) = Math.Round(txy(2) + 2) And Math.Round(sx) = Math.Round(txy(0) + 2)) Then
                    If txy(3) > txy(1) Then
                        If sy < txy(3) And sy > txy(1) Then
                            cotaselect = i
                            Exit Function
                        End If
                    Else
                        If sy > txy(3) And sy < txy(1) Then
                            cotaselect = i
                            Exit Function
                        End If
                    End If

                End If

            End If
            i += 1
        End While


        cotaselect = -1

    End Function
    ''' <summary>
    ''' The target slot is chosen first: the scan runs to the first type 0, noting the last slot
    ''' marked 255. That slot is reused if one was found; otherwise the entry goes into the
    ''' terminating slot and the following slot must already hold 0 to end the list.
    ''' </summary>
    Private Sub enregistrecotation(ByRef t As Short, ByVal cota As String)
        On Error Resume Next
        Dim i As Short
        Dim ii As Short
        ii = -1
        While fichiercotation(1, i) <> 0
            If fichiercotation(1, i) = 255 Then ii = i

            i += 1
        End While
        If ii <> -1 Then i = ii

        Select Case t
            Case 1
                ' Préservetableau runs before any row of the slot is written, for every type.
                Préservetableau()
                fichiercotation(1, i) = 1


                ' The layer comes from the selected item of the layer combo, mapped through
                ' indexcalque.
                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                ' Rows 3 to 10 copy PXYcotation; rows 9 and 10 also become the text x and y passed
                ' to texte_enregistre.
                fichiercotation(3, i) = PXYcotation(3)
                fichiercotation(4, i) = PXYcotation(4)
                fichiercotation(5, i) = PXYcotation(5)
                fichiercotation(6, i) = PXYcotation(6)
                fichiercotation(7, i) = PXYcotation(7)
                fichiercotation(8, i) = PXYcotation(8)
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                ' Types 1, 4 and 5 store a horizontal text in "arial black" at the preview size
                ' texteprovisoire(3).
                texte_enregistre(i, 0, cota, "arial black", texteprovisoire(3), fichiercotation(9, i), fichiercotation(10, i))
            Case 2
                Préservetableau()
                fichiercotation(1, i) = 2

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                fichiercotation(3, i) = PXYcotation(3)
                fichiercotation(4, i) = PXYcotation(4)
                fichiercotation(5, i) = PXYcotation(5)
                fichiercotation(6, i) = PXYcotation(6)
                fichiercotation(7, i) = PXYcotation(7)
                fichiercotation(8, i) = PXYcotation(8)
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                ' Row 11 is set to 2 for types 2 to 4 and copied from PXYcotation for types 5 to
                ' 7.
                fichiercotation(11, i) = 2

                ' Type 2 text is stored at 270 degrees.
                texte_enregistre(i, 270, cota, "arial black", texteprovisoire(3), fichiercotation(9, i), fichiercotation(10, i))


            Case 3
                Préservetableau()
                fichiercotation(1, i) = 3

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                fichiercotation(3, i) = PXYcotation(3)
                fichiercotation(4, i) = PXYcotation(4)
                fichiercotation(5, i) = PXYcotation(5)
                fichiercotation(6, i) = PXYcotation(6)
                fichiercotation(7, i) = PXYcotation(7)
                fichiercotation(8, i) = PXYcotation(8)
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                fichiercotation(11, i) = 2

                Dim angle As Single
                Dim ff As Short
                ' The angle from distancerayon between the points in rows 3–4 and 5–6 is converted
                ' with degrées. An angle strictly between 90 and 271 loses 180 so the text is not
                ' upside down, then the sign flips because painting hands the value straight to
                ' RotateTransform. Example: 120 becomes −60, then 60.
                angle = distancerayon(fichiercotation(3, i), fichiercotation(4, i), fichiercotation(5, i), fichiercotation(6, i), ff)
                angle = angle * degrées
                If angle > 90 And angle < 271 Then angle = angle - 180
                angle = angle * -1

                texte_enregistre(i, angle, cota, "arial black", texteprovisoire(3), fichiercotation(9, i), fichiercotation(10, i))


            Case 4
                Préservetableau()
                fichiercotation(1, i) = 4

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                fichiercotation(3, i) = PXYcotation(3)
                fichiercotation(4, i) = PXYcotation(4)
                fichiercotation(5, i) = PXYcotation(5)
                fichiercotation(6, i) = PXYcotation(6)
                fichiercotation(7, i) = PXYcotation(7)
                fichiercotation(8, i) = PXYcotation(8)
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                fichiercotation(11, i) = 2

                texte_enregistre(i, 0, cota, "arial black", texteprovisoire(3), fichiercotation(9, i), fichiercotation(10, i))

            Case 5
                Préservetableau()
                fichiercotation(1, i) = 5

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                fichiercotation(3, i) = PXYcotation(3)
                fichiercotation(4, i) = PXYcotation(4)
                fichiercotation(5, i) = PXYcotation(5)
                fichiercotation(6, i) = PXYcotation(6)
                fichiercotation(7, i) = PXYcotation(7)
                fichiercotation(8, i) = PXYcotation(8)
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                fichiercotation(11, i) = PXYcotation(11)

                texte_enregistre(i, 0, cota, "arial black", texteprovisoire(3), fichiercotation(9, i), fichiercotation(10, i))
            Case 6
                Préservetableau()
                fichiercotation(1, i) = 6

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)

                ' Types 6 and 7 take every text field from the preview buffer, so the stored text
                ' matches the preview; rows 3 to 8 of the slot are not written.
                texte_enregistre(i, texteprovisoire(5), texteprovisoire(6), texteprovisoire(4), texteprovisoire(3), texteprovisoire(1), texteprovisoire(2))
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                fichiercotation(11, i) = PXYcotation(11)


            Case 7
                Préservetableau()
                fichiercotation(1, i) = 7

                fichiercotation(2, i) = indexcalque(fr.Combocalque.SelectedIndex)

                texte_enregistre(i, texteprovisoire(5), texteprovisoire(6), texteprovisoire(4), texteprovisoire(3), texteprovisoire(1), texteprovisoire(2))
                fichiercotation(9, i) = PXYcotation(9)
                fichiercotation(10, i) = PXYcotation(10)
                fichiercotation(11, i) = PXYcotation(11)
        End Select

        ' Refresh repaints at once, before the tool state, the cotn buffer, the selection and the
        ' preview flag are reset.
        Dessin_image.Refresh()
        clickoutil = 0
        cotn(0) = 0
        cotn(1) = 0
        cotn(2) = 0
        cotn(3) = 0

        déselectionne()
        texteprovisoire(0) = 0
    End Sub
    ''' <summary>
    ''' Fills textcotation row a as strings: 1 in column 0, then x, y, size, font and angle, with
    ''' the angle converted implicitly under the current culture. Column 7 always comes from
    ''' texteprovisoire(7), whatever the caller passes.
    ''' </summary>
    Public Sub texte_enregistre(ByVal a As Short, ByVal angle As Single, ByVal texte As String, ByVal police As String, ByVal taille As String, ByVal x1 As String, ByVal y1 As String)
        textcotation(a, 0) = 1
        textcotation(a, 1) = x1
        textcotation(a, 2) = y1
        textcotation(a, 3) = taille
        textcotation(a, 4) = police
        textcotation(a, 5) = angle

        ' Exact keyword strings are replaced by the matching fichiercartouche entry, 0 to 8, at
        ' the time of recording; any other string is stored unchanged.
        Select Case texte
            Case "dessinateur"
                textcotation(a, 6) = fichiercartouche(0)
            Case "date"
                textcotation(a, 6) = fichiercartouche(1)
            Case "piece"
                textcotation(a, 6) = fichiercartouche(2)
            Case "nplan"
                textcotation(a, 6) = fichiercartouche(3)

            Case "repere"
                textcotation(a, 6) = fichiercartouche(4)

            Case "nombre"
                textcotation(a, 6) = fichiercartouche(5)

            Case "echelle"
                textcotation(a, 6) = fichiercartouche(6)

            Case "tolerance"
                textcotation(a, 6) = fichiercartouche(7)

            Case "matiere"
                textcotation(a, 6) = fichiercartouche(8)

            Case Else
                textcotation(a, 6) = texte

        End Select


        textcotation(a, 7) = texteprovisoire(7)
    End Sub

    ''' <summary>
    ''' Records the entity just drawn into tableaudessin. Slot choice works as in
    ''' enregistrecotation, and the slot index is kept in entlast. Row 1 holds the type, row 2 the
    ''' layer, rows 3–4 the first point and row 10 dt; intersections are searched before the
    ''' repaint.
    ''' </summary>
    Public Sub enregistre_type(ByRef t As Short, Optional ByVal dt As Short = 0)
        Dim i As Short
        Dim ii As Short
        ii = -1
        While tableaudessin(1, i) <> 0
            If tableaudessin(1, i) = 255 Then ii = i

            i += 1
        End While
        If ii <> -1 Then i = ii

        entlast = i
        Select Case t
            Case 1
                tableaudessin(1, i) = 1


                tableaudessin(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                tableaudessin(3, i) = XYCORDO(0, 1)
                tableaudessin(4, i) = XYCORDO(0, 2)
                tableaudessin(5, i) = XYCORDO(1, 1)
                tableaudessin(6, i) = XYCORDO(1, 2)
                ' For a segment the midpoint goes into XYCORDO(2, *) and is stored in rows 7–8
                ' rounded to three decimals: ends (0, 0) and (3, 1) give (1.5, 0.5).
                XYCORDO(2, 1) = (XYCORDO(0, 1) + XYCORDO(1, 1)) / 2
                XYCORDO(2, 2) = (XYCORDO(0, 2) + XYCORDO(1, 2)) / 2

                tableaudessin(7, i) = Math.Round(XYCORDO(2, 1), 3)
                tableaudessin(8, i) = Math.Round(XYCORDO(2, 2), 3)
                tableaudessin(10, i) = dt
            Case 2
                tableaudessin(1, i) = 2

                tableaudessin(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                tableaudessin(3, i) = XYCORDO(0, 1)
                tableaudessin(4, i) = XYCORDO(0, 2)
                tableaudessin(5, i) = XYCORDO(1, 1)
                ' For type 2, row 5 holds XYCORDO(1, 1), which sélectionligne reads as the radius,
                ' and rows 7 and 8 set to 0 and 360 describe a full turn.
                tableaudessin(6, i) = XYCORDO(1, 1)
                tableaudessin(7, i) = 0
                tableaudessin(8, i) = 360
                tableaudessin(10, i) = dt

            Case 3
                tableaudessin(1, i) = 3

                tableaudessin(2, i) = indexcalque(fr.Combocalque.SelectedIndex)
                tableaudessin(3, i) = XYCORDO(0, 1)
                tableaudessin(4, i) = XYCORDO(0, 2)
                ' For type 3, rows 5, 6 and 7 hold the radius, start angle and sweep in the order
                ' sélectionligne reads them.
                tableaudessin(5, i) = XYCORDO(1, 1)
                tableaudessin(6, i) = XYCORDO(1, 2)
                tableaudessin(7, i) = XYCORDO(2, 1)
                tableaudessin(8, i) = 0
                tableaudessin(10, i) = dt
        End Select


        recherche_intersections(i)

        Dessin_image.Refresh()

    End Sub


    Public Sub initialoutil()
        Me.Dessin_image.Cursor = Cursors.Cross
    End Sub

    ''' <summary>
    ''' Sets row 9 to 1 on every entity under the point. Flags already set are never cleared, so one
    ''' click can mark several entities and selections build up; sx and sy are not changed.
    ''' </summary>
    Private Sub sélectionligne(ByRef sx As Single, ByRef sy As Single)
        Dim i As Short
        Dim X1 As Single
        Dim Y1 As Single
        Dim X2 As Single
        Dim Y2 As Single
        Dim a As Double
        Dim sens As Short

        While tableaudessin(1, i) <> 0

            X1 = tableaudessin(3, i)
            Y1 = tableaudessin(4, i)
            X2 = tableaudessin(5, i)
            Y2 = tableaudessin(6, i)
            Select Case tableaudessin(1, i)

                Case 1
                    ' Segments use a tolerance of 1 unit, against 5 for texts in cotaselect.
                    sens = 1
                    a = (Y1 - Y2) / (X2 - X1)

                    If Int((sx - tableaudessin(3, i)) * a) < tableaudessin(4, i) - sy + sens And Int((sx - tableaudessin(3, i)) * a) > tableaudessin(4, i) - sy - sens And sx < tableaudessin(5, i) And sx > tableaudessin(3, i) Then
                        tableaudessin(9, i) = 1
                    End If
                    If Int((sx - tableaudessin(3, i)) * a) < tableaudessin(4, i) - sy + sens And Int((sx - tableaudessin(3, i)) * a) > tableaudessin(4, i) - sy - sens And sx > tableaudessin(5, i) And sx < tableaudessin(3, i) Then
                        tableaudessin(9, i) = 1
                    End If

                    ' Vertical segment: rounded sx must equal both rounded end x values, and sy
                    ' must lie strictly between the end y values.
                    If Math.Round(sx) = Math.Round(tableaudessin(3, i)) And Math.Round(sx) = Math.Round(tableaudessin(5, i)) Then
                        If tableaudessin(4, i) > tableaudessin(6, i) Then
                            If sy < tableaudessin(4, i) And sy > tableaudessin(6, i) Then

                                tableaudessin(9, i) = 1

                            End If
                        Else
                            If sy > tableaudessin(4, i) And sy < tableaudessin(6, i) Then

                                tableaudessin(9, i) = 1

                            End If
                        End If
                    End If
                Case 2
                    Dim r2 As Single
                    ' A circle is hit when the rounded distance to the centre equals the rounded
                    ' radius, about half a unit either side. Centre (0, 0), radius 10, click (6,
                    ' 8.3): distance ≈ 10.24 rounds to 10, a hit.
                    r2 = (sx - tableaudessin(3, i)) * (sx - tableaudessin(3, i))
                    r2 = r2 + (tableaudessin(4, i) - sy) * (tableaudessin(4, i) - sy)
                    r2 = CSng(Math.Sqrt(r2))
                    r2 = Math.Round(r2)
                    If r2 = Math.Round(tableaudessin(5, i)) Then
                        tableaudessin(9, i) = 1
                    End If

                Case 3
                    Dim r2 As Single
                    r2 = (sx - tableaudessin(3, i)) * (sx - tableaudessin(3, i))
                    r2 = r2 + (tableaudessin(4, i) - sy) * (tableaudessin(4, i) - sy)
                    r2 = CSng(Math.Sqrt(r2))
                    r2 = Math.Round(r2)

                    If r2 = Math.Round(tableaudessin(5, i)) Then

                        Dim d1 As Single
                        Dim d2 As Single
                        Dim d3 As Single
                        ' The end angle is start plus sweep, wrapped once past 360. Both bounds
                        ' are then taken as 360 minus the angle, so the end becomes the lower
                        ' bound d2 and the start the upper bound d1. Start 30, sweep 60 gives d1
                        ' 330 and d2 270.
                        d1 = Math.Round(tableaudessin(6, i), 2)
                        d2 = Math.Round(tableaudessin(7, i), 2)
                        d2 = d1 + d2
                        If d2 > 360 Then d2 = d2 - 360
                        d2 = 360 - d2

                        d1 = 360 - d1

                        Dim ok As Single
                        ok = (sx - tableaudessin(3, i))
                        Dim ky As Single
                        ky = (sy - tableaudessin(4, i))
                        ' d3 is the angle of the click about the centre from agl2L, converted with
                        ' degrées and rounded to two decimals like the bounds.
                        d3 = (agl2L(ok, ky)) * degrées

                        d3 = Math.Round(d3, 2)

                        ' When d1 ≥ d2 the arc covers the plain range from d2 to d1, 270 to 330 in
                        ' the example.
                        If d3 <= d1 And d3 >= d2 And d1 >= d2 Then
                            tableaudessin(9, i) = 1
                        End If
                        ' When d1 ≤ d2 the range wraps through 0. Start 300 and sweep 120 give end
                        ' 60, so d1 is 60 and d2 is 300, and a hit needs d3 ≥ 300 or d3 ≤ 60.
                        If d1 <= d2 Then
                            If d3 >= d2 Or d3 <= d1 Then
                                tableaudessin(9, i) = 1
                            End If
                        End If
                    End If
            End Select
            i += 1
        End While
        ' The repaint shows the new row 9 flags.
        Dessin_image.Refresh()
    End Sub


End Class
End Namespace
