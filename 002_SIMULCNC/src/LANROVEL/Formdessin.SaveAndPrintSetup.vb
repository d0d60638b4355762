' Previews dimensions, handles the context menu, saves the drawing and shows the print sheet for
' the drawing form. While a dimension is being placed, cotationmove2p reads the picked points in
' cotfonc and the pick state in cotn, draws the extension and dimension lines with dessinepb, and
' stores the measured text in texteprovisoire through texteprovi. programmecourantenregistre
' writes the form's shared arrays, section by section, into one CRLF-separated string in
' programmecourant. The print sheet rectangle is worked out from fichierimprime in the same way
' twice: dessine_fonction_imprime draws it on paint, and dessine_zoom_imprime passes its corners
' to zoom_avec_valeurs to fit the view to the sheet.
Imports LANROVEL.Module1
Imports LANROVEL.Formdessin
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Draws the live preview of a dimension while the cursor (sx, sy, in drawing units) moves.
    ''' cotfonc(i, 1) and cotfonc(i, 2) hold the x and y of picked point i. cotn tells how many
    ''' points are set. Every screen coordinate is the drawing value times zoom, shifted by origine.
    ''' The sub only draws and fills texteprovisoire. It stores no dimension.
    ''' </summary>
    Private Sub cotationmove2p(ByRef sx As Single, ByRef sy As Single)
        ' Any error inside the preview is skipped, and drawing goes on with the next statement.
        On Error Resume Next
        Dim p As Single
        Dim sc As String
        Dim d As Single
        Dim v As CadLine
        Dim c As Single

        c = sizevariable
        ' Two points picked and no third yet, so the cursor itself decides where the dimension
        ' line goes.
        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 0 Then
            ' Horizontal case when the cursor x lies strictly between the two picked x values, in
            ' either order. Example: points (10,5) and (40,20) with sx = 25 give a horizontal
            ' dimension reading "30". When clickoutil is 6, this test and the vertical test both
            ' fail, so the aligned branch is always used.
            If (sx > cotfonc(0, 1) And sx < cotfonc(1, 1) And clickoutil <> 6) Or (sx < cotfonc(0, 1) And sx > cotfonc(1, 1) And clickoutil <> 6) Then ' horizontale
                ' Absolute difference of the x values, rounded to two decimals, becomes the
                ' displayed text.
                d = cotfonc(0, 1) - cotfonc(1, 1)
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                ' The two extension lines go straight up or down from each point to the cursor
                ' height sy. The dimension line at sy joins them.
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(0, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(1, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, sy * zoom, cotfonc(1, 1) * zoom, sy * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                ' Text angle 0 keeps the reading horizontal. The text size comes from coteta, and
                ' the text is anchored at the cursor.
                texteprovi(0, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            ElseIf (sy > cotfonc(0, 2) And sy < cotfonc(1, 2) And clickoutil <> 6) Or (sy < cotfonc(0, 2) And sy > cotfonc(1, 2) And clickoutil <> 6) Then ' verticale
                d = cotfonc(0, 2) - cotfonc(1, 2)
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                ' Extension lines run horizontally from each point to the cursor x, and the
                ' dimension line is drawn at x = sx.
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, sx * zoom, cotfonc(0, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, sx * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, sx * zoom, cotfonc(0, 2) * zoom, sx * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                ' An angle of 270 turns the text to run along the vertical dimension line.
                texteprovi(270, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            Else
                ' Aligned case: the true distance between the two points is measured, and the text
                ' follows the slope of the segment.
                d = distancepyta(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2))
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                ' The segment angle from distancerayon is scaled by degrées. Values between 90 and
                ' 271 lose 180 so the text is never upside down, and the sign is then flipped for
                ' the text. Example: 120 becomes -60, then 60.
                p = distancerayon(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), 0)
                p = p * degrées
                If p > 90 And p < 271 Then p = p - 180
                p = p * -1
                ' parral_ligne fills v from the two points and the cursor. Each point is then
                ' joined to its end of v, and v itself is drawn as the dimension line.
                parral_ligne(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), sx, sy, v)
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, v.p1.x * zoom, v.p1.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, v.p2.x * zoom, v.p2.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, v.p1.x * zoom, v.p1.y * zoom, v.p2.x * zoom, v.p2.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                texteprovi(p, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            End If
        End If


        ' Three points set (cotn(2) = 3) and no fourth: the third picked point, cotfonc(2, *),
        ' fixes the position instead of the cursor. The text is still anchored at the cursor.
        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 0 Then
            ' Same horizontal test as above, but on the third point's x. There is no clickoutil
            ' condition here, so a horizontal dimension is still possible when clickoutil is 6.
            If (cotfonc(2, 1) > cotfonc(0, 1) And cotfonc(2, 1) < cotfonc(1, 1)) Or (cotfonc(2, 1) < cotfonc(0, 1) And cotfonc(2, 1) > cotfonc(1, 1)) Then ' horizontale
                d = cotfonc(0, 1) - cotfonc(1, 1)
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(0, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(1, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(2, 2) * zoom, cotfonc(1, 1) * zoom, cotfonc(2, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                texteprovi(0, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            ElseIf Not (clickoutil = 6) And ((cotfonc(2, 2) > cotfonc(0, 2) And cotfonc(2, 2) < cotfonc(1, 2)) Or (cotfonc(2, 2) < cotfonc(0, 2) And cotfonc(2, 2) > cotfonc(1, 2))) Then ' verticale
                d = cotfonc(0, 2) - cotfonc(1, 2)
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(0, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(2, 1) * zoom, cotfonc(0, 2) * zoom, cotfonc(2, 1) * zoom, cotfonc(1, 2) * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                texteprovi(270, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            Else
                ' The aligned case uses the third point in place of the cursor when calling
                ' parral_ligne. Otherwise it matches the two-point branch.
                d = distancepyta(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2))
                If d < 0 Then d = d * -1
                d = Math.Round(d, 2)
                sc = CStr(d)
                p = distancerayon(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), 0)
                p = p * degrées
                If p > 90 And p < 271 Then p = p - 180
                p = p * -1
                parral_ligne(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2), cotfonc(2, 1), cotfonc(2, 2), v)
                dessinepb(Dessin_image, cotfonc(0, 1) * zoom, cotfonc(0, 2) * zoom, v.p1.x * zoom, v.p1.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, cotfonc(1, 1) * zoom, cotfonc(1, 2) * zoom, v.p2.x * zoom, v.p2.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                dessinepb(Dessin_image, v.p1.x * zoom, v.p1.y * zoom, v.p2.x * zoom, v.p2.y * zoom, 0, 0, 1, 8, origine.Left, origine.Top, "")
                texteprovi(p, sc, "arial black", CStr(coteta), CStr(sx), CStr(sy))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Stores the pending dimension text as strings in texteprovisoire. Slot 0 is set to "1", then
    ''' come x, y, size, font, angle and text in slots 1 to 6. Callers pass the coordinates already
    ''' converted with CStr.
    ''' </summary>
    Private Sub texteprovi(ByVal angle As Single, ByVal texte As String, ByVal police As String, ByVal taille As String, ByVal x1 As String, ByVal y1 As String)
        texteprovisoire(0) = CStr(1)
        texteprovisoire(1) = x1
        texteprovisoire(2) = y1
        texteprovisoire(3) = taille
        texteprovisoire(4) = police
        texteprovisoire(5) = CStr(angle)
        texteprovisoire(6) = texte
    End Sub


    Private Sub fonctionscontextuelle_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles fonctionscontextuelle.Popup
    End Sub

    ''' <summary>
    ''' The context menu entries only set the active tool number. Other code acts on outil.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        outil = 50
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        outil = 51
    End Sub

    ''' <summary>
    ''' Zooms out to the extent of the drawing.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        zoométendu()
    End Sub

    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        end_outil()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub

    Private Sub Button6_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Writes the whole drawing as text into programmecourant, one value per CRLF line, with marker
    ''' lines between sections. The order is: "FE", the document settings, the title block, 21
    ''' layers, "fincalques", entities, dimensions, dimension texts, intersections, then "finfich".
    ''' Anything that reads this format depends on this exact order and on the field counts.
    ''' </summary>
    Public Sub programmecourantenregistre()
        ' compteur starts at 0 because Int16 locals default to zero. The layer loop relies on
        ' this.
        Dim compteur As Int16
        Dim separateurligne As String
        Dim s As String
        separateurligne = vbCrLf
        ' The "FE" line starts the file, and "infodoc" marks the view and print settings that
        ' follow.
        programmecourant = "FE" & separateurligne
        programmecourant = programmecourant & "infodoc" & separateurligne
        ' The saved zoom and origin let the view be restored as it was left.
        s = CStr(zoom)
        programmecourant = programmecourant & s & separateurligne
        s = CStr(origine.Left)
        programmecourant = programmecourant & s & separateurligne
        s = CStr(origine.Top)
        programmecourant = programmecourant & s & separateurligne
        s = CStr(sizevariable) 'defaut
        programmecourant = programmecourant & s & separateurligne
        s = CStr(anglecotvar)
        programmecourant = programmecourant & s & separateurligne
        s = CStr(longueurcotvar) 'defaut
        programmecourant = programmecourant & s & separateurligne
        ' Print settings fichierimprime(1) to (8) are written in the order used by
        ' dessine_fonction_imprime: paper case, scale numerator and denominator, orientation, then
        ' the sheet origin x and y.
        s = CStr(fichierimprime(1))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(2))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(3))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(4))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(5))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(6))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(7))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichierimprime(8))
        programmecourant = programmecourant & s & separateurligne
        ' "infotextdoc" marks the eight title block strings, fichiercartouche(0) to (7).
        programmecourant = programmecourant & "infotextdoc" & separateurligne
        s = CStr(fichiercartouche(0))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(1))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(2))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(3))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(4))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(5))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(6))
        programmecourant = programmecourant & s & separateurligne
        s = CStr(fichiercartouche(7))
        programmecourant = programmecourant & s & separateurligne

        ' Always writes exactly 21 layers (indices 0 to 20), used or not. Each layer is three
        ' values followed by its name.
        While compteur < 21

            programmecourant = programmecourant & "calque" & separateurligne
            s = CStr(fichiercalque(1, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercalque(2, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercalque(3, compteur))
            programmecourant = programmecourant & s & separateurligne
            programmecourant = programmecourant & "tcalque" & separateurligne
            s = CStr(calquenom(compteur))
            programmecourant = programmecourant & s & separateurligne

            compteur = compteur + 1
        End While

        s = "fincalques"
        programmecourant = programmecourant & s & separateurligne

        compteur = 0
        ' Entities are read until a row whose type, tableaudessin(1, i), is 0. The table must end
        ' with such a row. Each written entity has 10 fields.
        While Not (tableaudessin(1, compteur) = 0)
            ' Only the listed type codes are written. Rows with any other nonzero type are skipped
            ' without stopping the loop.
            Select Case tableaudessin(1, compteur)
                Case 1, 2, 3, 11, 12, 13, 255 ' ptp,image,zone,cercle,arc,ellipse
                    programmecourant = programmecourant & "entitee" & separateurligne
                    s = CStr(tableaudessin(1, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(2, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(3, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(4, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(5, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(6, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(7, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(8, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(9, compteur))
                    programmecourant = programmecourant & s & separateurligne
                    s = CStr(tableaudessin(10, compteur))
                    programmecourant = programmecourant & s & separateurligne
            End Select
            compteur = compteur + 1
        End While

        compteur = 0

        'cotation
        While Not (fichiercotation(1, compteur) = 0)
            programmecourant = programmecourant & "cotation" & separateurligne
            s = CStr(fichiercotation(1, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(2, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(3, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(4, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(5, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(6, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(7, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(8, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(9, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(10, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichiercotation(11, compteur))
            programmecourant = programmecourant & s & separateurligne

            compteur = compteur + 1
        End While

        compteur = 0
        'texte de la cotation
        While Not (fichiercotation(1, compteur) = 0)
            programmecourant = programmecourant & "textentitee" & separateurligne
            s = textcotation(compteur, 0)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 1)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 2)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 3)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 4)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 5)
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 6)
            ' The characters Ø, ° and é in the text are written as ?, ! and ^. Any real ?, ! or ^
            ' in the text cannot be told apart from them in the saved output.
            s = Replace(s, "Ø", "?")
            s = Replace(s, "°", "!")
            s = Replace(s, "é", "^")
            programmecourant = programmecourant & s & separateurligne
            s = textcotation(compteur, 7)
            programmecourant = programmecourant & s & separateurligne
            compteur = compteur + 1
        End While

        compteur = 0
        'intersection
        While Not (fichierintersec(3, compteur) = 0)
            programmecourant = programmecourant & "intersection" & separateurligne
            s = CStr(fichierintersec(1, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichierintersec(2, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichierintersec(3, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichierintersec(4, compteur))
            programmecourant = programmecourant & s & separateurligne
            s = CStr(fichierintersec(5, compteur))
            programmecourant = programmecourant & s & separateurligne

            compteur = compteur + 1
        End While
        'fin fichier 
        s = "finfich"
        programmecourant = programmecourant & s & separateurligne


    End Sub
    Public Sub imprimecall()
        ' Opens the print form modelessly and passes this form to it.
        Dim fi As New imprimeform(Me)
        fi.Show()
    End Sub

    ''' <summary>
    ''' Draws the outline of the print sheet on the drawing during a paint. fichierimprime(5) and
    ''' (6) give the sheet corner in drawing units. fichierimprime(4) set to 0 gives 210 by 297, and
    ''' any other value swaps them. The y size is negative, so the sheet extends downward from the
    ''' corner.
    ''' </summary>
    Public Sub dessine_fonction_imprime(ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim X1, y1, X, y As Single

        X1 = fichierimprime(5)
        y1 = fichierimprime(6)
        ' Case 0 and case 1 set the same sizes. For any other value of fichierimprime(1), X and y
        ' stay 0 and the frame collapses to a point.
        Select Case fichierimprime(1)
            Case 0
                If fichierimprime(4) = 0 Then
                    X = 210
                    y = -297
                Else
                    X = 297
                    y = -210
                End If
            Case 1
                If fichierimprime(4) = 0 Then
                    X = 210
                    y = -297
                Else
                    X = 297
                    y = -210
                End If
        End Select
        ' The paper size is divided by the scale to give drawing units. Example: scale 1/2 gives
        ' ech 0.5, so 210 becomes 420.
        X = CSng(X / renvoieechelle()) 'pour mise a lechelle de limprime
        y = CSng(y / renvoieechelle())

        ' The far corner is offset from the sheet corner and then converted to screen units like
        ' every other drawn coordinate.
        X = (X1 + X) * zoom 'pour mise a lechelle de limprime
        y = (y1 + y) * zoom
        X1 = X1 * zoom 'pour mise a lechelle de l'ecran
        y1 = y1 * zoom

        ' The four sides of the rectangle are drawn with style 9.
        dessine(e, X1, y1, X, y1, 0, 0, 1, 9, origine.Left, origine.Top, "", 0) 'trait horizontal
        dessine(e, X, y1, X, y, 0, 0, 1, 9, origine.Left, origine.Top, "", 0) 'trait vertical
        dessine(e, X1, y1, X1, y, 0, 0, 1, 9, origine.Left, origine.Top, "", 0) ' trait vertical
        dessine(e, X1, y, X, y, 0, 0, 1, 9, origine.Left, origine.Top, "", 0) 'trait horizontal
    End Sub
    ''' <summary>
    ''' Returns fichierimprime(2) divided by fichierimprime(3) as the drawing scale. A quotient of 0
    ''' is replaced by 1, so callers never divide by zero here. With no As clause the result is an
    ''' Object, which callers convert with CSng.
    ''' </summary>
    Private Function renvoieechelle()
        Dim ech As Single
        ech = fichierimprime(2) / fichierimprime(3)
        If ech = 0 Then ech = 1
        renvoieechelle = ech
    End Function
    ''' <summary>
    ''' Works out the same sheet rectangle as dessine_fonction_imprime, but in drawing units without
    ''' zoom, and zooms the view to fit it.
    ''' </summary>
    Public Sub dessine_zoom_imprime()
        Dim X1, y1, X, y As Single
        Dim p1, p2 As CadPoint
        X1 = fichierimprime(5)
        y1 = fichierimprime(6)
        Select Case fichierimprime(1)
            Case 0
                If fichierimprime(4) = 0 Then
                    X = 210
                    y = -297
                Else
                    X = 297
                    y = -210
                End If
            Case 1
                If fichierimprime(4) = 0 Then
                    X = 210
                    y = -297
                Else
                    X = 297
                    y = -210
                End If
        End Select
        X = CSng(X / renvoieechelle()) 'pour mise a lechelle de limprime
        y = CSng(y / renvoieechelle()) 'pour mise a lechelle de limprime
        X = (X1 + X)
        y = (y1 + y)

        p1.x = X1
        p1.y = y1
        p2.x = X
        p2.y = y
        zoom_avec_valeurs(p2.x, p2.y, p1.x, p1.y)
    End Sub
    ''' <summary>
    ''' Sets zoom and origine so the rectangle between the two corners fills Dessin_image, with the
    ''' horizontal slack centred. The corners may come in any order. Errors, including scrollbar
    ''' values out of range, are skipped by On Error Resume Next, and execution goes on to Refresh.
    ''' </summary>
    Private Sub zoom_avec_valeurs(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single)
        On Error Resume Next
        Dim decalage As Int16
        Dim deltax As Int16
        Dim t1, t2, t3, t4 As Single
        Dim x4 As Single
        Dim y4 As Single

        ' Sorts the corners so t1 <= t2 on x and t3 <= t4 on y.
        If X1 < x2 Then
            t2 = x2
            t1 = X1
        Else
            t2 = X1
            t1 = x2
        End If
        If y1 < y2 Then
            t4 = y2
            t3 = y1
        Else
            t4 = y1
            t3 = y2
        End If


        ' The width is stored in an Int16, so it is rounded to a whole drawing unit before the
        ' centring step.
        deltax = (t2 - t1)
        t2 = t2
        t1 = t1
        t4 = t4
        t3 = t3
        ' The pixels-per-unit ratio is worked out on each axis. The smaller one wins so the whole
        ' rectangle fits. Example: a 420 by 594 sheet in an 800 by 600 picture gives 1.90 and
        ' 1.01, so zoom becomes 1.01.
        x4 = Dessin_image.Width / (t2 - t1)
        y4 = Dessin_image.Height / (t4 - t3)
        If x4 <= y4 Then zoom = CSng(Math.Round(x4, 2)) Else zoom = CSng(Math.Round(y4, 2))
        ' The left edge t1 maps to screen x 0, and the top edge t4 (largest y) maps to screen y 0.
        t1 = t1 * zoom * -1
        t3 = t4 * zoom

        origine.Left = CInt(t1)
        origine.Top = CInt(t3)
        deltax = CInt(deltax)
        ' The picture width in drawing units, minus the rectangle width, halved, gives the left
        ' margin. It is converted back to pixels. Example: 800 / 1.01 gives 792, and (792 - 420) /
        ' 2 = 186, so origine.Left moves by about 188 pixels. Only the x axis is centred this way.
        decalage = CShort(Dessin_image.Width / zoom)
        decalage = CInt((decalage - deltax) / 2)
        origine.Left = origine.Left + (decalage * zoom)
        zoom = zoom
        ' The scrollbars are synced to the new origin before the repaint, which then uses the new
        ' zoom.
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top
        Dessin_image.Refresh()

    End Sub
End Class
End Namespace
