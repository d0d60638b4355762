Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    '************************************** imprimante de dessin
    Private Sub Dessin_imprime_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Dessin_imprime.PrintPage
        ' j is never assigned before the loop, so it starts at its default of 0 and walks the
        ' annotation rows from the first one.
        Dim j As Short
        Dim cptcotation As Short
        ' One black brush serves every text on the page and is disposed once, after the loop.
        Dim brosse3 As New SolidBrush(Color.Black)
        Dim police As Font
        Dim sizetext As Short
        Dim tablenombre(7) As Double
        Dim tailletxt(7) As Single
        ' Positions and translations from here on are read as millimetres on the page. Font sizes
        ' given to New Font(name, size) are still in points.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        Dim dX As Single
        Dim dY As Single
        Dim varX As Single
        Dim varY As Single
        Dim coef As Single = zoom


        cptcotation = 0
        ' A type of 0 in row 1 ends the list. No upper bound is checked, so the table must hold
        ' that terminator.
        Do While fichiercotation(1, j) <> 0
            'TRUE SI C'EST UN TEXTE INDEPENDANT
            If fichiercotation(1, j) <> 255 Then
                ' Val reads only a period as the decimal separator, so commas become periods
                ' first. The converted string is written back into textcotation, so the stored
                ' text keeps the period form after printing.
                textcotation(j, 1) = Replace(textcotation(j, 1), ",", ".")
                tablenombre(1) = Val(textcotation(j, 1))
                textcotation(j, 2) = Replace(textcotation(j, 2), ",", ".")
                tablenombre(2) = Val(textcotation(j, 2))
                textcotation(j, 3) = Replace(textcotation(j, 3), ",", ".")
                tailletxt(1) = CType(Val(textcotation(j, 3)), Single)
                textcotation(j, 4) = Replace(textcotation(j, 4), ",", ".")
                tablenombre(4) = Val(textcotation(j, 4))
                textcotation(j, 5) = Replace(textcotation(j, 5), ",", ".")
                tablenombre(5) = Val(textcotation(j, 5))
                textcotation(j, 7) = Replace(textcotation(j, 7), ",", ".")
                tablenombre(7) = Val(textcotation(j, 7))

                ' Type 7 is free text placed directly in page millimetres. Every other type is
                ' placed through the print offset and scale.
                If fichiercotation(1, j) = 7 Then '********************** CAS ou c'est un texte independant
                    varX = 0
                    varY = 0
                    police = New Font(textcotation(j, 4), tailletxt(1))
                    With e
                        ' The origin moves to the text point before rotating, so the text turns
                        ' about its own anchor. Y is negated because page Y grows downward. For
                        ' example x 20 and y 15 move the origin to (20, -15).
                        .Graphics.TranslateTransform(CType(tablenombre(1), Single), CType((tablenombre(2) + cptcotation) * -1, Single))
                        .Graphics.RotateTransform(CType(tablenombre(5), Single))
                        .Graphics.DrawString(textcotation(j, 6), police, brosse3, 0, 0)
                        ' The rotation is undone first and then the translation, the reverse of
                        ' how they were applied. This returns the transform to its earlier state
                        ' before the next entry draws.
                        .Graphics.RotateTransform(CType(tablenombre(5) * -1, Single))
                        .Graphics.TranslateTransform(CType(tablenombre(1) * -1, Single), CType(tablenombre(2) + cptcotation, Single))

                    End With
                    police.Dispose()
                Else
                    ' For dimension texts the font size is multiplied by the print scale, so the
                    ' lettering grows with the drawing.
                    tailletxt(1) = tailletxt(1) * renvoieechelle()
                    dX = fichierimprime(5)
                    dY = fichierimprime(6)
                    ' Y is negated here and dY is added below, so a drawing Y becomes (dY - y)
                    ' times the scale. For example y 20, dY 100 and scale 2 give 160 mm.
                    tablenombre(2) = tablenombre(2) * -1
                    police = New Font(textcotation(j, 4), tailletxt(1))

                    With e
                        ' X is shifted by dX before scaling. For example x 50, dX 10 and scale 2
                        ' place the text at 80 mm across.
                        .Graphics.TranslateTransform(CType((tablenombre(1) - dX) * renvoieechelle(), Single), CType((tablenombre(2) + dY) * renvoieechelle(), Single))
                        .Graphics.RotateTransform(CType(tablenombre(5), Single))
                        .Graphics.DrawString(textcotation(j, 6), police, brosse3, 0, 0)
                        .Graphics.RotateTransform(CType(tablenombre(5) * -1, Single))
                        ' This translation is the exact negative of the one applied before
                        ' drawing, so the next entry starts from the same transform.
                        .Graphics.TranslateTransform(CType(((tablenombre(1) - dX) * renvoieechelle()) * -1, Single), CType(((tablenombre(2) + dY) * renvoieechelle()) * -1, Single))

                    End With
                    police.Dispose()
                End If
            End If
            'END TEXT ANGULAIRE
            j += 1
        Loop
        ' The texts are all drawn before the dimension geometry and the entities. Anything drawn
        ' later paints over them.
        brosse3.Dispose()
        'end cotation normal
        dessinecotationimp(e)
        'end cotation random

        DESSINEtypeimp(e)
    End Sub
    ''' <summary>
    ''' Prints each entity in tableaudessin whose layer is visible. It maps drawing coordinates to
    ''' page millimetres through the offset in fichierimprime(5) and (6) and through
    ''' renvoieechelle(), then hands each shape to dessineimp.
    ''' </summary>
    Public Sub DESSINEtypeimp(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        Dim j As Short
        Dim layer As Short
        Dim videoX As Single = 0
        Dim dX As Single
        Dim videoY As Single = 0
        Dim dY As Single
        dX = fichierimprime(5)
        dY = fichierimprime(6)
        ' The labels show the offsets in use. videoX and videoY are always 0 here.
        Label4.Text = videoX
        Label5.Text = videoY
        Label22.Text = dX
        Label23.Text = dY
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        ' Every printed entity passes 1 in the argument slot that layer occupies.
        layer = 1
        ' As in the text loop, a type of 0 in row 1 ends the list.
        Do While tableaudessin(1, j) <> 0

            ' Row 2 indexes the layer table, and the entity prints only when that layer's flag is
            ' 1.
            If CShort(fichiercalque(2, tableaudessin(2, j))) = 1 Then
                Select Case tableaudessin(1, j)
                    Case 1 '********************ligne
                        ' Each end is shifted by the offset and scaled. For example x 60, dX 10
                        ' and scale 2 give 100. For y 30 with dY 100, yd is (100 - 30) times 2,
                        ' which is 140.
                        Dim xd As Single = (tableaudessin(3, j) - dX) * renvoieechelle()
                        Dim yd As Single = ((tableaudessin(4, j) * -1 + dY) * renvoieechelle())
                        Dim xf As Single = (tableaudessin(5, j) - dX) * renvoieechelle()
                        Dim yf As Single = ((tableaudessin(6, j) * -1 + dY) * renvoieechelle())
                        ' The Y values are negated again before the call, so dessineimp receives
                        ' (y - dY) times the scale, -140 in the example above.
                        dessineimp(e, xd, yd * -1, xf, yf * -1, 0, 0, 1, layer, 0, 0, "", tableaudessin(10, j))
                    Case 2 '****************arc
                        ' Only the centre is shifted by the offset. The radius in row 5 is scaled
                        ' but not shifted.
                        Dim ri As Single = ((tableaudessin(3, j) - dX) * renvoieechelle())
                        Dim yd As Single = ((tableaudessin(4, j) * -1 + dY) * renvoieechelle())
                        Dim xf As Single = (tableaudessin(5, j) * renvoieechelle())
                        dessineimp(e, ri, yd * -1, xf, 0, 0, 0, 2, layer, 0, 0, "", tableaudessin(10, j))
                    Case 3 '******************ellipse
                        Dim ri As Single = ((tableaudessin(3, j) - dX) * renvoieechelle())
                        Dim yd As Single = ((tableaudessin(4, j) * -1 + dY) * renvoieechelle())
                        Dim xf As Single = (tableaudessin(5, j) * renvoieechelle())
                        ' Rows 6 to 8 are passed unscaled. Only the centre and the radius follow
                        ' the print scale.
                        dessineimp(e, ri, yd * -1, xf, tableaudessin(6, j), tableaudessin(7, j), tableaudessin(8, j), 3, layer, 0, 0, "", tableaudessin(10, j))
                    Case 11 '********* CERCLE NORMALE
                        ' Types 11 to 13 are passed unchanged, with a last argument of 2. The
                        ' screen view divides these rows by the scale and adds fichierimprime(5)
                        ' and (6), so the rows already hold page values.
                        dessineimp(e, tableaudessin(3, j), tableaudessin(4, j), tableaudessin(5, j), tableaudessin(6, j), tableaudessin(7, j), tableaudessin(8, j), 1, layer, videoX, videoY, "", 2)
                    Case 12 '*************ARC NORMALE
                        dessineimp(e, tableaudessin(3, j), tableaudessin(4, j), tableaudessin(5, j), tableaudessin(6, j), tableaudessin(7, j), tableaudessin(8, j), 2, layer, videoX, videoY, "", 2)
                    Case 13 '******************ELLIPSE nORMALE
                        dessineimp(e, tableaudessin(3, j), tableaudessin(4, j), tableaudessin(5, j), tableaudessin(6, j), tableaudessin(7, j), tableaudessin(8, j), 3, layer, videoX, videoY, "", 2)
                End Select

            End If
            j += 1

        Loop

    End Sub

    ''' <summary>
    ''' Prints the geometry of each visible dimension: extension lines, dimension lines, leaders and
    ''' arcs, plus their arrowheads. Coordinates use the same shift, scale and Y flip as the entity
    ''' printing.
    ''' </summary>
    Private Sub dessinecotationimp(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        Dim j As Short
        Dim textx As Single
        Dim texty As Single
        Dim coteanterieur As CadPoint
        Dim coteposterieure As CadPoint

        Dim lignecoterand As CadLine
        Dim sizetext As Single
        Dim coorderesult() As Single
        Dim clearecran As Single
        Dim videoX As Single = 0
        Dim videoY As Single = 0
        Dim dX As Single
        Dim dY As Single
        dX = fichierimprime(5)
        dY = fichierimprime(6)
        sizetext = sizevariable
        'affichage de cotation random
        Dim layer As Short
        Dim N As Short
        coorderesult = New Single(12) {}

        ' j starts at 0, and a type of 0 ends the list. Type 255 matches no case below, so such
        ' entries print nothing.
        While fichiercotation(1, j) <> 0
            ' Row 2 of a dimension indexes the layer table, as it does for entities.
            If CShort(fichiercalque(2, fichiercotation(2, j))) = 1 Then
                Select Case fichiercotation(1, j)
                    Case 1 '************** Cote horizontale
                        sizetext = sizevariable
                        texty = fichiercotation(11, j) + 2
                        clearecran = fichiercotation(8, j)
                        ' Horizontal dimension: rows 3,4 and 5,6 are the two measured points, and
                        ' row 8 is the Y of the dimension line. The first line is the extension
                        ' from the first point to that Y.
                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        coorderesult(5) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(6) = ((clearecran * -1 + dY) * renvoieechelle())
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (fichiercotation(5, j) - dX) * renvoieechelle()
                        coorderesult(4) = (fichiercotation(6, j) * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (fichiercotation(5, j) - dX) * renvoieechelle()
                        coorderesult(6) = (clearecran * -1 + dY) * renvoieechelle()
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = (clearecran * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (fichiercotation(5, j) - dX) * renvoieechelle()
                        coorderesult(6) = (clearecran * -1 + dY) * renvoieechelle()
                        ' The dimension line itself runs between the two X values at the row 8
                        ' height.
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        ' The arrowheads are given raw drawing coordinates, not page values.
                        dessineligneflêcheimp(fichiercotation(3, j), clearecran, fichiercotation(5, j), clearecran, e, 4)

                    Case 2 '****************************** COTE VERTICALE'
                        texty = fichiercotation(11, j) + 2
                        sizetext = sizevariable
                        textx = fichiercotation(7, j)
                        ' Vertical dimension: row 7 is the X of the dimension line. Each point
                        ' gets a horizontal extension to that X.
                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        coorderesult(5) = (textx - dX) * renvoieechelle()
                        coorderesult(6) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (fichiercotation(5, j) - dX) * renvoieechelle()
                        coorderesult(4) = (fichiercotation(6, j) * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (textx - dX) * renvoieechelle()
                        coorderesult(6) = (fichiercotation(6, j) * -1 + dY) * renvoieechelle()
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (textx - dX) * renvoieechelle()
                        coorderesult(4) = (fichiercotation(4, j) * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (textx - dX) * renvoieechelle()
                        coorderesult(6) = (fichiercotation(6, j) * -1 + dY) * renvoieechelle()
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        sizetext = sizevariable
                        dessineligneflêcheimp(textx, fichiercotation(4, j), textx, fichiercotation(6, j), e, 4)

                    Case 3 '******************************** COTE DISTANCE OBLIQUE'
                        sizetext = sizevariable
                        Dim v_result As Single
                        v_result = distancerayon(fichiercotation(3, j), fichiercotation(4, j), fichiercotation(5, j), fichiercotation(6, j), 0)
                        v_result = v_result * degrées
                        If v_result > 90 And v_result < 271 Then
                            v_result = v_result - 180
                        End If
                        ' lignecoterand receives a line parallel to the measured segment, built
                        ' from rows 7 and 8. Its ends p1 and p2 pair with the first and second
                        ' points.
                        Call parral_ligne(fichiercotation(3, j), fichiercotation(4, j), fichiercotation(5, j), fichiercotation(6, j), fichiercotation(7, j), fichiercotation(8, j), lignecoterand)
                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        coorderesult(5) = (lignecoterand.p1.X - dX) * renvoieechelle()
                        coorderesult(6) = ((lignecoterand.p1.Y * -1 + dY) * renvoieechelle())
                        ' Extension line from the first measured point to p1.
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (fichiercotation(5, j) - dX) * renvoieechelle()
                        coorderesult(4) = (fichiercotation(6, j) * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (lignecoterand.p2.X - dX) * renvoieechelle()
                        coorderesult(6) = ((lignecoterand.p2.Y * -1 + dY)) * renvoieechelle()
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = (lignecoterand.p1.X - dX) * renvoieechelle()
                        coorderesult(4) = (lignecoterand.p1.Y * -1 + dY) * renvoieechelle()
                        coorderesult(5) = (lignecoterand.p2.X - dX) * renvoieechelle()
                        coorderesult(6) = (lignecoterand.p2.Y * -1 + dY) * renvoieechelle()
                        ' The dimension line is the parallel line itself, from p1 to p2.
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        sizetext = sizevariable
                        dessineligneflêcheimp(lignecoterand.p1.X, lignecoterand.p1.Y, lignecoterand.p2.X, lignecoterand.p2.Y, e, 4)

                    Case 4 '*********************COTE RAYON HORIZONTALE'
                        sizetext = sizevariable
                        texty = fichiercotation(11, j) + 2
                        textx = fichiercotation(7, j)
                        clearecran = fichiercotation(8, j)
                        ' Radius dimension: a leader runs from the centre in rows 3,4 to the text
                        ' point, with row 7 as its X and row 8 as its Y.
                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        coorderesult(5) = (textx - dX) * renvoieechelle()
                        coorderesult(6) = ((clearecran * -1 + dY) * renvoieechelle())
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        ' Row 6 holds the index of the dimensioned entity in tableaudessin, and
                        ' its centre X picks the tail direction. For example a text X of 50
                        ' against a centre X of 40 draws a tail from 50 to 53. Otherwise the tail
                        ' goes 3 units to the left.
                        If textx > tableaudessin(3, fichiercotation(6, j)) Then

                            coorderesult(3) = (textx - dX) * renvoieechelle()
                            coorderesult(4) = (clearecran * -1 + dY) * renvoieechelle()
                            coorderesult(5) = (textx + 3 - dX) * renvoieechelle()
                            coorderesult(6) = (clearecran * -1 + dY) * renvoieechelle()
                            dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)

                        Else
                            coorderesult(3) = (textx - dX) * renvoieechelle()
                            coorderesult(4) = (clearecran * -1 + dY) * renvoieechelle()
                            coorderesult(5) = (textx - 3 - dX) * renvoieechelle()
                            coorderesult(6) = (clearecran * -1 + dY) * renvoieechelle()
                            dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        End If
                        sizetext = sizevariable

                        dessinerayonflêcheimp(fichiercotation(3, j), fichiercotation(4, j), fichiercotation(5, j), fichiercotation(7, j), fichiercotation(8, j), e, 4)

                    Case 5 '***************************** COTE DRAGE OU ANGULAIRE'
                        sizetext = sizevariable
                        texty = 2
                        ' Angular dimension: rows 3,4 are the vertex, rows 5 and 6 are the two
                        ' angles, which Math.Cos and Math.Sin take as radians, and row 7 is the
                        ' radius. Each end point is the vertex plus the radius along that angle.
                        coteanterieur.X = (Math.Cos(fichiercotation(5, j)) * fichiercotation(7, j)) + fichiercotation(3, j)
                        coteanterieur.Y = (Math.Sin(fichiercotation(5, j)) * fichiercotation(7, j)) + fichiercotation(4, j)
                        coteposterieure.X = (Math.Cos(fichiercotation(6, j)) * fichiercotation(7, j)) + fichiercotation(3, j)
                        coteposterieure.Y = (Math.Sin(fichiercotation(6, j)) * fichiercotation(7, j)) + fichiercotation(4, j)

                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY) * renvoieechelle())
                        coorderesult(5) = (coteanterieur.X - dX) * renvoieechelle()
                        coorderesult(6) = (coteanterieur.Y * -1 + dY) * renvoieechelle()
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)
                        coorderesult(3) = ((fichiercotation(3, j) - dX)) * renvoieechelle()
                        coorderesult(4) = ((fichiercotation(4, j) * -1 + dY)) * renvoieechelle()
                        coorderesult(5) = ((coteposterieure.X - dX)) * renvoieechelle()
                        coorderesult(6) = ((coteposterieure.Y * -1 + dY)) * renvoieechelle()

                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, coorderesult(5), coorderesult(6) * -1, 0, 0, 1, 1, 0, 0, "", 6)

                        Dim arcenticp As Single
                        Dim arcentiper As Single

                        ' The end angle, multiplied by degrées, is negated to match the flipped
                        ' page Y. The sweep becomes the end angle minus the start angle. Each is
                        ' lifted by 360 when negative. In degree terms, a start of 30 and an end
                        ' of 120 give a start of 240 and a sweep of 90.
                        arcentiper = (fichiercotation(6, j))
                        arcentiper = arcentiper * degrées * -1
                        arcenticp = (fichiercotation(5, j) * degrées + arcentiper) * -1
                        If arcenticp < 0 Then
                            arcenticp = 360 + arcenticp
                        End If
                        If arcentiper < 0 Then
                            arcentiper = 360 + arcentiper
                        End If


                        coorderesult(3) = (fichiercotation(3, j) - dX) * renvoieechelle()
                        coorderesult(4) = (fichiercotation(4, j) * -1 + dY) * renvoieechelle()
                        ' The arc is drawn about the vertex with the scaled radius, that start
                        ' angle and that sweep, using kind 3 and 4 in the layer slot.
                        dessineimp(e, coorderesult(3), coorderesult(4) * -1, fichiercotation(7, j) * renvoieechelle(), arcentiper, arcenticp, 0, 3, 4, 0, 0, "", 6)

                        sizetext = sizevariable
                        ' The arrowheads get the raw end points and the original radian angles, so
                        ' they are converted separately from the arc.
                        dessineangleflêcheimp(coteanterieur.X, coteanterieur.Y, coteposterieure.X, coteposterieure.Y, fichiercotation(5, j), fichiercotation(6, j), e, 4)
                End Select
            End If
            j += 1
        End While

    End Sub

End Class
End Namespace
