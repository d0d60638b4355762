' Draws temporary dimension previews while the user picks points, shows and zooms to the print
' page frame, and renders the printed page. All of these read the shared `fichierimprime` array:
' orientation in (4), scale numerator and denominator in (2) and (3), and the frame anchor in
' drawing units in (5) and (6). On screen, drawing coordinates are multiplied by `zoom` and offset
' by `origine`. When printing, they are shifted by the anchor and multiplied by the print scale to
' get millimetres. `Dessin_imprime_PrintPage` draws text entries first, then calls
' `dessinecotationimp` and then `DESSINEtypeimp` for the shapes.
Imports System.Drawing.Printing
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "petites fonctions de cotation"
    ''' <summary>
    ''' Draws a rubber-band dimension from the picked points in `cotfonc` (row 0 and row 1, column 1
    ''' = x, column 2 = y) and queues its label through `texteprovi`. When only two points are
    ''' picked, the cursor `sx`/`sy` sets the offset. When a third point is stored in row 2, that
    ''' point sets the offset and the cursor only places the label.
    ''' </summary>
    Private Sub cotationmove2p(ByRef sx As Single, ByRef sy As Single)
        ' Any runtime error makes execution continue at the next statement, so a failed call
        ' leaves the preview partly drawn rather than stopping.
        On Error Resume Next

        Dim ft, t As Single
        Dim l1 As CadLine
        Dim s As String
        Dim tx1, tt As Single
        Dim quadrant As Short
        ft = sizevariable
        ' First two points picked, third not yet placed: the cursor position decides between a
        ' horizontal, a vertical or an aligned dimension.
        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 0 Then

            ' `And` binds tighter than `Or`, so each alternative separately needs `clickoutil <>
            ' 6`. A cursor x strictly between the two point x values gives a horizontal dimension;
            ' for example, points at x=10 and x=50 with `sx`=30 measure 40.
            If sx > cotfonc(0, 1) And sx < cotfonc(1, 1) And clickoutil <> 6 Or sx < cotfonc(0, 1) And sx > cotfonc(1, 1) And clickoutil <> 6 Then
                'cotation parral
                tt = cotfonc(0, 1) - cotfonc(1, 1)
                If tt < 0 Then tt = tt * -1
                ' Rounding keeps two decimals (40.456 becomes 40.46). Assigning to the String uses
                ' the current culture's decimal separator.
                tt = Math.Round(tt, 2) : s = tt

                ' Two extension lines rise from each picked point to the cursor height, then the
                ' third call draws the dimension line at that height. All coordinates are scaled
                ' by `zoom` and offset by `origine`.
                Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(0, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(1, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, sy * zoom, cotfonc(1, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                Call texteprovi(0, s, "arial black", coteta, sx, sy)


            ElseIf sy > cotfonc(0, 2) And sy < cotfonc(1, 2) And clickoutil <> 6 Or sy < cotfonc(0, 2) And sy > cotfonc(1, 2) And clickoutil <> 6 Then
                'cotation perdpendi
                tt = cotfonc(0, 2) - cotfonc(1, 2)
                If tt < 0 Then tt = tt * -1
                tt = Math.Round(tt, 2) : s = tt

                ' Vertical case: the extension lines run horizontally to the cursor x, and the
                ' dimension line is vertical at `sx`, with its label turned to 270.
                Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, sx * zoom, cotfonc(0, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, sx * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, sx * zoom, cotfonc(0, 2) * zoom, sx * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                Call texteprovi(270, s, "arial black", coteta, sx, sy)

            Else
                'cotation dimaitre
                tt = distancepyta((cotfonc(0, 1)), (cotfonc(0, 2)), (cotfonc(1, 1)), (cotfonc(1, 2)))
                ' Aligned case: the label is the straight distance, for example 50 between (0,0)
                ' and (30,40).
                If tt < 0 Then tt = tt * -1
                tt = Math.Round(tt, 2) : s = tt
                tx1 = distancerayon(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), 0)
                tx1 = tx1 * degrées
                ' Keeps the label readable by flipping angles between 90 and 271 by half a turn,
                ' then negating. For example, 200 becomes 20 and then -20, while 45 becomes -45.
                If tx1 > 90 And tx1 < 271 Then tx1 = tx1 - 180
                tx1 = tx1 * -1


                ' `parral_ligne` returns through `l1` the segment parallel to the two points that
                ' passes at the cursor offset. Its ends are used for the extension lines and the
                ' dimension line.
                Call parral_ligne(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), sx, sy, l1)

                Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, l1.p1.X * zoom, l1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, l1.p2.X * zoom, l1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                Call dessinepb(Dessin_image, l1.p1.X * zoom, l1.p1.Y * zoom, l1.p2.X * zoom, l1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                Call texteprovi(tx1, s, "arial black", coteta, sx, sy)
            End If

        End If
        ' A third point has been stored (`cotn(2)` = 3, `cotn(3)` = 0), so the offset comes from
        ' `cotfonc` row 2 instead of the cursor.
        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 3 Then
            If cotn(3) = 0 Then
                ' The same horizontal/vertical/aligned choice as above, but tested with the stored
                ' third point's x and y.
                If (cotfonc(2, 1) > cotfonc(0, 1) And cotfonc(2, 1) < cotfonc(1, 1)) Or (cotfonc(2, 1) < cotfonc(0, 1) And cotfonc(2, 1) > cotfonc(1, 1)) Then
                    'cotation parral
                    tt = cotfonc(0, 1) - cotfonc(1, 1)
                    If tt < 0 Then tt = tt * -1
                    tt = Math.Round(tt, 2) : s = tt

                    Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(0, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(1, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(2, 2) * zoom, cotfonc(1, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                    Call texteprovi(0, s, "arial black", coteta, sx, sy)


                ElseIf (cotfonc(2, 2) > cotfonc(0, 2) And cotfonc(2, 2) < cotfonc(1, 2)) Or (cotfonc(2, 2) < cotfonc(0, 2) And cotfonc(2, 2) > cotfonc(1, 2) And clickoutil <> 6) Then
                    'cotation perdpendi
                    tt = cotfonc(0, 2) - cotfonc(1, 2)
                    If tt < 0 Then tt = tt * -1
                    tt = Math.Round(tt, 2) : s = tt

                    Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(0, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, cotfonc(2, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                    Call texteprovi(270, s, "arial black", coteta, sx, sy)
                Else
                    'cotation dimaitre
                    tt = distancepyta((cotfonc(0, 1)), (cotfonc(0, 2)), (cotfonc(1, 1)), (cotfonc(1, 2)))
                    If tt < 0 Then tt = tt * -1
                    tt = Math.Round(tt, 2) : s = tt
                    tx1 = distancerayon(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), 0)
                    tx1 = tx1 * degrées
                    If tx1 > 90 And tx1 < 271 Then tx1 = tx1 - 180
                    tx1 = tx1 * -1


                    ' The parallel line is now placed through the stored third point rather than
                    ' the cursor.
                    Call parral_ligne(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), cotfonc(2, 1), cotfonc(2, 2), l1)

                    Call dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, l1.p1.X * zoom, l1.p1.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, l1.p2.X * zoom, l1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                    Call dessinepb(Dessin_image, l1.p1.X * zoom, l1.p1.Y * zoom, l1.p2.X * zoom, l1.p2.Y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")

                    Call texteprovi(tx1, s, "arial black", coteta, sx, sy)
                End If
            End If


        End If


    End Sub
    ''' <summary>
    ''' Records one pending label in `texteprovisoire`: slot 0 set to 1 marks it present, followed
    ''' by position, size, font, angle and text. Each call overwrites the previous label.
    ''' </summary>
    Private Sub texteprovi(ByVal angle As Single, ByVal texte As String, ByVal police As String, ByVal taille As String, ByVal x1 As String, ByVal y1 As String)

        texteprovisoire(0) = 1
        texteprovisoire(1) = x1
        texteprovisoire(2) = y1
        texteprovisoire(3) = taille
        texteprovisoire(4) = police
        texteprovisoire(5) = angle
        texteprovisoire(6) = texte
    End Sub

#End Region

#Region "impression"
    ''' <summary>
    ''' Draws the outline of the print page on the screen graphics as four lines, using the frame
    ''' anchor from `fichierimprime` (5) and (6).
    ''' </summary>
    Public Sub dessine_fonction_imprime(ByVal e As System.Drawing.Graphics)
        Dim x, y, largeur, hauteur, x2, y2 As Single

        ' Orientation 0 gives 210 wide by 297 high, and any other value swaps them. Height is
        ' negative, so the frame extends downward from the anchor. Both cases of (1) set the same
        ' sizes.
        Select Case fichierimprime(1)
            Case 0
                If fichierimprime(4) = 0 Then
                    largeur = 210 : hauteur = -297
                Else
                    largeur = 297 : hauteur = -210
                End If
            Case 1
                If fichierimprime(4) = 0 Then
                    largeur = 210 : hauteur = -297
                Else
                    largeur = 297 : hauteur = -210
                End If
        End Select

        ' Page millimetres are converted to drawing units by dividing by the scale. With a 1:2
        ' scale (0.5), 210 becomes 420 units.
        largeur = largeur / renvoieechelle()
        hauteur = hauteur / renvoieechelle()

        x = fichierimprime(5)
        y = fichierimprime(6)
        ' Corners are computed in drawing units first and then multiplied by `zoom` for the
        ' screen.
        x2 = (x + largeur) * zoom
        y2 = (y + hauteur) * zoom
        x = x * zoom
        y = y * zoom

        Call dessine(e, x, y, x2, y, 0, 0, 1, 9, origine.Left, origine.Top, "", 0)
        Call dessine(e, x2, y, x2, y2, 0, 0, 1, 9, origine.Left, origine.Top, "", 0)
        Call dessine(e, x, y, x, y2, 0, 0, 1, 9, origine.Left, origine.Top, "", 0)
        Call dessine(e, x, y2, x2, y2, 0, 0, 1, 9, origine.Left, origine.Top, "", 0)
    End Sub

    ''' <summary>
    ''' Returns numerator (2) divided by denominator (3) of the print scale, boxed as Object. A zero
    ''' ratio is replaced by 1 so page sizes and coordinates are not multiplied by zero.
    ''' </summary>
    Private Function renvoieechelle() As Object
        Dim echelle As Single = fichierimprime(2) / fichierimprime(3)
        If echelle = 0 Then echelle = 1
        Return echelle
    End Function

    ''' <summary>
    ''' Builds the same page frame as `dessine_fonction_imprime`, in unzoomed drawing units, and
    ''' hands its corners to `zoom_avec_valeurs` so the view fits the page.
    ''' </summary>
    Public Sub dessine_zoom_imprime()
        Dim x, y, largeur, hauteur, x2, y2 As Single
        Dim p1, p2 As CadPoint

        Select Case fichierimprime(1)
            Case 0
                If fichierimprime(4) = 0 Then
                    largeur = 210 : hauteur = -297
                Else
                    largeur = 297 : hauteur = -210
                End If
            Case 1
                If fichierimprime(4) = 0 Then
                    largeur = 210 : hauteur = -297
                Else
                    largeur = 297 : hauteur = -210
                End If
        End Select

        largeur = largeur / renvoieechelle()
        hauteur = hauteur / renvoieechelle()

        x = fichierimprime(5)
        y = fichierimprime(6)
        x2 = x + largeur
        y2 = y + hauteur

        p1.X = x
        p1.Y = y
        p2.X = x2
        p2.Y = y2
        ' Corner order does not matter, because `zoom_avec_valeurs` sorts the values into minimum
        ' and maximum.
        Call zoom_avec_valeurs(p2.X, p2.Y, p1.X, p1.Y)
    End Sub

    ''' <summary>
    ''' Sets `zoom` and `origine` so the box between the two points fills the picture area, centres
    ''' it horizontally, syncs the scrollbars and repaints.
    ''' </summary>
    Private Sub zoom_avec_valeurs(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)
        On Error Resume Next
        Dim zx, zy, z, xmin, xmax As Single

        If X1 < x2 Then
            xmax = x2 : xmin = X1
        Else
            xmax = X1 : xmin = x2
        End If

        Dim ymin, ymax As Single
        If y1 < y2 Then
            ymax = y2 : ymin = y1
        Else
            ymax = y1 : ymin = y2
        End If

        Dim decalage As Short
        Dim largeur As Short = xmax - xmin

        ' The smaller of the two ratios is kept, so the whole box fits. For an 800×600 area and a
        ' 420×594 box, zx is about 1.90 and zy about 1.01, so z is 1.01.
        zx = Dessin_image.Width / (xmax - xmin)
        zy = Dessin_image.Height / (ymax - ymin)
        If zx <= zy Then
            z = Math.Round(zx, 2)
        Else
            z = Math.Round(zy, 2)
        End If

        ' The left edge `xmin` lands at screen x 0 and the top `ymax` lands at screen y 0, because
        ' drawing y grows upward.
        Dim origx As Single = xmin * z * -1
        Dim origy As Single = ymax * z
        origine.Left = origx
        origine.Top = origy

        ' Horizontal centring uses Short values, so the results are rounded. In the example,
        ' 800/1.01 gives 792, then (792−420)/2 gives 186, and the origin shifts right by 186×1.01.
        decalage = Dessin_image.Width / z
        decalage = (decalage - largeur) / 2
        origine.Left = origine.Left + decalage * z

        zoom = z
        ' A scrollbar rejecting a value raises an error that `On Error Resume Next` skips, so the
        ' repaint still runs.
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top
        Dessin_image.Refresh()
    End Sub

    Private Sub Dessin_imprime_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles Dessin_imprime.PrintPage


        e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter ' change unit to millimetres
        ' Despite its name this is a brush, used to fill the text glyphs.
        Dim pen As New SolidBrush(Color.Black)

        Dim tempo(7) As Double
        Dim fontsize As Single
        Dim p As Short
        Dim cptcot As Short = 0

        ' Entries are read until a type of 0. Type 255 entries are skipped, but `p` still advances
        ' past them.
        Do Until fichiercotation(1, p) = 0 'rajoute des cotatio depuis la palette
            If fichiercotation(1, p) <> 255 Then

                ' `Val` only accepts a period as the decimal point, so "12,5" would read as 12.
                ' Replacing commas gives 12.5. The corrected strings are written back into
                ' `textcotation`.
                textcotation(p, 1) = Replace(textcotation(p, 1), ",", ".") : tempo(1) = Val(textcotation(p, 1))
                textcotation(p, 2) = Replace(textcotation(p, 2), ",", ".") : tempo(2) = Val(textcotation(p, 2))
                textcotation(p, 3) = Replace(textcotation(p, 3), ",", ".") : fontsize = Val(textcotation(p, 3))
                textcotation(p, 4) = Replace(textcotation(p, 4), ",", ".") : tempo(4) = Val(textcotation(p, 4))
                textcotation(p, 5) = Replace(textcotation(p, 5), ",", ".") : tempo(5) = Val(textcotation(p, 5))
                textcotation(p, 7) = Replace(textcotation(p, 7), ",", ".") : tempo(7) = Val(textcotation(p, 7))

                Dim x, y As Single
                ' Type 7 text is placed directly at its stored millimetre position, with y
                ' negated. `cptcot` stays 0 here, so it adds no offset.
                If fichiercotation(1, p) = 7 Then
                    x = 0 : y = 0


                    Dim newfont As New Font(textcotation(p, 4), fontsize)
                    With e
                        ' translate transform and rotation tranform are cumutive - always return to original
                        .Graphics.TranslateTransform(tempo(1), (tempo(2) + cptcot) * -1)
                        .Graphics.RotateTransform(tempo(5))
                        .Graphics.DrawString(textcotation(p, 6), newfont, pen, 0, 0)
                        .Graphics.RotateTransform(tempo(5) * -1)
                        .Graphics.TranslateTransform((tempo(1)) * -1, tempo(2) + cptcot)
                    End With
                    newfont.Dispose()
                Else
                    ' The font follows the print scale: size 10 at a 1:2 scale becomes 5.
                    fontsize *= renvoieechelle()

                    ' Other text is placed relative to the frame anchor and scaled. For example,
                    ' anchor (100,200), text at (130,150) and scale 0.5 give a page position of
                    ' (15,25) mm.
                    x = fichierimprime(5) : y = fichierimprime(6)
                    tempo(2) = tempo(2) * -1

                    Dim newfont As New Font(textcotation(p, 4), fontsize)
                    With e
                        ' translate transform and rotation tranform are cumutive - always return to original
                        .Graphics.TranslateTransform((tempo(1) - x) * renvoieechelle(), ((tempo(2) + y) * renvoieechelle()))
                        .Graphics.RotateTransform(tempo(5))
                        .Graphics.DrawString(textcotation(p, 6), newfont, pen, 0, 0)
                        ' Undoing must happen in reverse order, rotation first and then
                        ' translation. Otherwise the translation back would be rotated and the
                        ' next text would be misplaced.
                        .Graphics.RotateTransform(tempo(5) * -1)
                        .Graphics.TranslateTransform(((tempo(1) - x) * renvoieechelle()) * -1, ((tempo(2) + y) * renvoieechelle()) * -1)
                    End With
                    newfont.Dispose()

                End If

            End If
            p = p + 1
        Loop
        pen.Dispose()
        ' Dimensions, then shapes, are drawn after the texts on the same page graphics.
        Call dessinecotationimp(e)
        Call DESSINEtypeimp(e)

    End Sub
    ''' <summary>
    ''' Draws the shapes stored in `tableaudessin` onto the print page. Each column `p` is one
    ''' shape, with its kind in row 1 and its values in rows 3 and onward. The loop stops at the
    ''' first kind 0.
    ''' </summary>
    Sub DESSINEtypeimp(ByVal e As PrintPageEventArgs)

        Dim X, Y As Single
        Dim t1 As Short
        Dim xi, yi As Single

        ' The frame anchor becomes the page origin. `X` and `Y` are never assigned, so they stay 0
        ' where they are shown and passed.
        xi = fichierimprime(5) : yi = fichierimprime(6)

        Label4.Text = X : Label5.Text = Y : Label22.Text = xi : Label23.Text = yi
        e.Graphics.PageUnit = Drawing.GraphicsUnit.Millimeter
        t1 = 1
        Dim op As Double

        Dim p As Short = 0
        ' dessin des faces
        Do Until tableaudessin(1, p) = 0
            op = tableaudessin(1, p)
            If op = 1 Then
                ' segment
                Dim LADIMA As Single, HAUDIM As Single
                Dim MOYLA1 As Single, MOYHA1 As Single

                ' Segment ends are shifted by the anchor and scaled. After the double negation,
                ' the y values passed on equal (y − `yi`) × scale; for example, y=150, `yi`=200
                ' and scale 0.5 give −25.
                LADIMA = (tableaudessin(3, p) - xi) * renvoieechelle()


                MOYHA1 = ((tableaudessin(4, p) * -1) + yi) * renvoieechelle()

                MOYLA1 = (tableaudessin(5, p) - xi) * renvoieechelle()
                HAUDIM = ((tableaudessin(6, p) * -1) + yi) * renvoieechelle()

                ' Row 10 of the entry is passed through as the last argument.
                Call dessineimp(e, LADIMA, MOYHA1 * -1, MOYLA1, HAUDIM * -1, 0, 0, 1, t1, 0, 0, "", tableaudessin(10, p))
            ElseIf op = 2 Then
                ' rectangle
                Dim X3, Y3 As Single


                ' For a rectangle, only the first corner is shifted. Row 5 is a size, so it is
                ' just scaled.
                X3 = (tableaudessin(3, p) - xi) * renvoieechelle()


                Y3 = ((tableaudessin(4, p) * -1) + yi) * renvoieechelle()

                Call dessineimp(e, X3, Y3 * -1, tableaudessin(5, p) * renvoieechelle(), 0, 0, 0, 2, t1, 0, 0, "", tableaudessin(10, p))
            ElseIf op = 3 Then
                ' cercle
                Dim X4, Y4 As Single


                X4 = (tableaudessin(3, p) - xi) * renvoieechelle()


                Y4 = ((tableaudessin(4, p) * -1) + yi) * renvoieechelle()

                ' For a circle, the centre is mapped like a point and the row 5 radius is scaled.
                ' Rows 6 to 8 are passed unscaled.
                Call dessineimp(e, X4, Y4 * -1, tableaudessin(5, p) * renvoieechelle(), tableaudessin(6, p), tableaudessin(7, p), tableaudessin(8, p), 3, t1, 0, 0, "", tableaudessin(10, p))
            ElseIf op = 11 Then
                ' arc
                Call dessineimp(e, tableaudessin(3, p), tableaudessin(4, p), tableaudessin(5, p), tableaudessin(6, p), tableaudessin(7, p), tableaudessin(8, p), 1, t1, X, Y, "", 2)
            ElseIf op = 12 Then
                ' arcsec

                Call dessineimp(e, tableaudessin(3, p), tableaudessin(4, p), tableaudessin(5, p), tableaudessin(6, p), tableaudessin(7, p), tableaudessin(8, p), 2, t1, X, Y, "", 2)
            ElseIf op = 13 Then
                ' cercle2p
                Call dessineimp(e, tableaudessin(3, p), tableaudessin(4, p), tableaudessin(5, p), tableaudessin(6, p), tableaudessin(7, p), tableaudessin(8, p), 3, t1, X, Y, "", 2)
            End If
            ' Kinds other than 1, 2, 3, 11, 12 and 13 are passed over without drawing.
            p = p + 1
        Loop


    End Sub
#End Region

End Class
End Namespace
