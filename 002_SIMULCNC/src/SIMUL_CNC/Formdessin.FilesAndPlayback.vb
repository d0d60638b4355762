' Turns the drawing held in the form's shared arrays into line-per-value text and reads that text
' back, opens print preview, moves or deletes the selected dimension, and animates a machining
' trajectory from a timer. The entity and dimension tables end at the first row whose type (column
' 1) is 0, and the intersection table ends at the first row whose column 3 is 0. A type of 255
' marks a freed row, which the free-slot helpers hand back for reuse. Saving writes marker lines
' such as entitee, cotation, textentitee and intersection, and the two readers find each value by
' counting lines after a marker. Playback moves evolutraject forward by FormG.sautimage on each
' tick and stops once it passes evolutrajectstop.
Imports System.IO

Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rebuilds programmecourant from scratch in a fixed order: a FE header, then the view settings
    ''' and print options after infodoc, then the eight title-block fields after infotextdoc, then
    ''' one block per table row, and finally finfich. Each value sits alone on a CRLF-terminated
    ''' line, so adding, removing or reordering a field here shifts the line counts the readers
    ''' below rely on.
    ''' </summary>
    Public Sub programmecourantenregistre()
        Dim u As Short
        Dim tempostring As String
        Dim savecrlf As String = vbCrLf
        programmecourant = "FE" & savecrlf
        programmecourant = programmecourant & "infodoc" & savecrlf
        tempostring = zoom
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = origine.Left
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = origine.Top
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = sizevariable
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = anglecotvar
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = longueurcotvar
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(1)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(2)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(3)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(4)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(5)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(6)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(7)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichierimprime(8)
        programmecourant = programmecourant & tempostring & savecrlf
        programmecourant = programmecourant & "infotextdoc" & savecrlf
        tempostring = fichiercartouche(0)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(1)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(2)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(3)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(4)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(5)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(6)
        programmecourant = programmecourant & tempostring & savecrlf
        tempostring = fichiercartouche(7)
        programmecourant = programmecourant & tempostring & savecrlf
        ' Rows are scanned up to the first row of type 0. Freed rows of type 255 are still
        ' written, and any other type code is skipped without ending the scan.
        u = 0
        While Not tableaudessin(1, u) = 0
            Select Case tableaudessin(1, u)
                Case 1, 2, 3, 11, 12, 13, 255
                    programmecourant = programmecourant & "entitee" & savecrlf
                    tempostring = tableaudessin(1, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(2, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(3, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(4, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(5, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(6, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(7, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(8, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(9, u)
                    programmecourant = programmecourant & tempostring & savecrlf
                    tempostring = tableaudessin(10, u)
                    programmecourant = programmecourant & tempostring & savecrlf
            End Select
            u = u + 1
        End While
        ' Each dimension row becomes an 11-value cotation block, written in the same row order as
        ' the textentitee blocks that follow, so the n-th text block pairs with the n-th cotation
        ' block.
        u = 0
        While Not fichiercotation(1, u) = 0
            programmecourant = programmecourant & "cotation" & savecrlf
            tempostring = fichiercotation(1, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(2, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(3, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(4, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(5, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(6, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(7, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(8, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(9, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(10, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichiercotation(11, u)
            programmecourant = programmecourant & tempostring & savecrlf
            u = u + 1
        End While
        ' This loop uses the same terminator as the cotation loop, so exactly one eight-line
        ' textentitee block is written per cotation block.
        u = 0
        While Not fichiercotation(1, u) = 0
            programmecourant = programmecourant & "textentitee" & savecrlf
            tempostring = textcotation(u, 0)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 1)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 2)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 3)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 4)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 5)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 6)
            ' Only the displayed text (column 6) has Ø, ° and é replaced by ?, ! and ^, which
            ' lecture_mise_en_plan2 turns back, so these characters survive the ASCII decoding the
            ' readers use.
            tempostring = Replace(tempostring, "Ø", "?")
            tempostring = Replace(tempostring, "°", "!")
            tempostring = Replace(tempostring, "é", "^")
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = textcotation(u, 7)
            programmecourant = programmecourant & tempostring & savecrlf
            u = u + 1
        End While
        u = 0
        ' Intersections stop at the first row whose column 3 is 0, not column 1.
        While Not fichierintersec(3, u) = 0
            programmecourant = programmecourant & "intersection" & savecrlf
            tempostring = fichierintersec(1, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichierintersec(2, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichierintersec(3, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichierintersec(4, u)
            programmecourant = programmecourant & tempostring & savecrlf
            tempostring = fichierintersec(5, u)
            programmecourant = programmecourant & tempostring & savecrlf
            u = u + 1
        End While
        tempostring = "finfich"
        programmecourant = programmecourant & tempostring & savecrlf

    End Sub
    ''' <summary>
    ''' Shows imprimeform without blocking, passing this form to its constructor; control returns at
    ''' once.
    ''' </summary>
    Public Sub imprimecall()
        Dim finalimprime As New imprimeform(Me)
        finalimprime.Show()
    End Sub

    Public Sub imprimedoc()
        ' Print option 4 selects the orientation: 1 means landscape, and any other value means
        ' portrait.
        If fichierimprime(4) = 1 Then
            Dessin_imprime.DefaultPageSettings.Landscape = True
        Else
            Dessin_imprime.DefaultPageSettings.Landscape = False
        End If
        ' PageSettings margins are in hundredths of an inch, so this leaves one inch at the left
        ' and top and none at the right and bottom.
        Dessin_imprime.DefaultPageSettings.Margins.Left = 100
        Dessin_imprime.DefaultPageSettings.Margins.Top = 100
        Dessin_imprime.DefaultPageSettings.Margins.Right = 0
        Dessin_imprime.DefaultPageSettings.Margins.Bottom = 0
        Previewdessin.Document = Dessin_imprime
        Previewdessin.WindowState = FormWindowState.Maximized
        Previewdessin.ShowDialog()
    End Sub

    ''' <summary>
    ''' Returns the row for a new entity: the last row marked 255 before the terminator, or else the
    ''' terminator row itself. For example, types 1, 255, 2, 255, 0 give 3, and types 1, 2, 0 give
    ''' 2. A row only stops being offered once its type is neither 0 nor 255.
    ''' </summary>
    Private Function renvoielibrea()
        Dim u As Short
        Dim libre As Short = -1
        u = 0
        While Not tableaudessin(1, u) = 0
            If tableaudessin(1, u) = 255 Then libre = u
            u = u + 1
        End While
        If Not libre = -1 Then
            u = libre
        End If
        Return u
    End Function
    ''' <summary>
    ''' Runs the same search over fichiercotation column 1: it returns the last freed row (255), or
    ''' otherwise the first row of type 0.
    ''' </summary>
    Private Function renvoielibrecot()
        Dim u As Short
        Dim libre As Short = -1
        u = 0
        While Not fichiercotation(1, u) = 0
            If fichiercotation(1, u) = 255 Then libre = u
            u = u + 1
        End While
        If Not libre = -1 Then
            u = libre
        End If
        Return u
    End Function

    ''' <summary>
    ''' Adds the entity blocks of a saved drawing file to tableaudessin. Each entitee line claims a
    ''' row from renvoielibrea, and the next ten lines fill columns 1 to 10. All other lines,
    ''' including the header and the cotation, textentitee and intersection blocks, are skipped,
    ''' because i is 0 before the first marker and 11 after each block.
    ''' </summary>
    Friend Sub lecture_mise_en_plan1(ByRef xfile As String)
        Dim u As Short = -1
        lnom = 0
        Dim i As Byte
        Dim tempoligne As String
        Dim var As Single
        Dim infile1 As Stream = File.OpenRead(xfile)
        Dim sr1 As StreamReader = New StreamReader(infile1, System.Text.Encoding.ASCII)
        sr1.BaseStream.Seek(0, SeekOrigin.Begin)
        While sr1.Peek() > -1
            Dim Line2 As String = sr1.Peek()
            tempoligne = sr1.ReadLine()
            If tempoligne = "entitee" Then
                ' The claimed row keeps type 0 until its first value is stored, so the next
                ' entitee marker only gets a different row once this block's first line has been
                ' written.
                u = renvoielibrea()
                i = 1
            Else
                If Not i = 0 And i < 11 Then
                    ' Val only accepts a period as the decimal separator, so a number saved under
                    ' a comma-decimal culture, such as 0,5, is converted to 0.5 first; the result
                    ' is then rounded to three decimals.
                    tempoligne = Replace(tempoligne, ",", ".")
                    var = Math.Round(Val(tempoligne), 3)
                    ' The type code is stored shifted by 10, so a saved type 1 becomes 11 and a
                    ' saved type 3 becomes 13.
                    If i = 1 Then
                        tableaudessin(i, u) = var + 10
                    Else
                        tableaudessin(i, u) = var
                    End If
                    i = i + 1
                End If
            End If
        End While
        sr1.Close()
    End Sub

    Friend Sub lecture_mise_en_plan2(ByRef xfile As String)
        Dim u As Short = -1
        Dim tempoligne As String
        Dim infile1 As Stream = File.OpenRead(xfile)
        Dim sr1 As StreamReader = New StreamReader(infile1, System.Text.Encoding.ASCII)
        sr1.BaseStream.Seek(0, SeekOrigin.Begin)
        While sr1.Peek() > -1
            Dim Line2 As String = sr1.Peek()
            tempoligne = sr1.ReadLine()
            Select Case tempoligne
                Case "textentitee"
                    u = 0
                    renvoielibrecot()
                    Continue While
                Case "intersection"
                    ' An intersection marker ends reading at once and jumps straight to closing
                    ' the file, so the defaults below are only restored when the file ends without
                    ' that marker.
                    GoTo jump
            End Select
            If Not u = -1 And u < 8 Then
                ' Fields 4 and 6 hold strings (the defaults below put a font name and a text
                ' there), so their commas are kept; the other fields are numeric and get a period
                ' instead.
                If Not u = 4 And Not u = 6 Then tempoligne = Replace(tempoligne, ",", ".")
                ' Reverses the character substitution made when saving, and applies it to every
                ' field.
                tempoligne = Replace(tempoligne, "?", "Ø")
                tempoligne = Replace(tempoligne, "!", "°")
                tempoligne = Replace(tempoligne, "^", "é")
                ' Field 0 is read but never stored.
                If Not u = 0 Then
                    texteprovisoire(u) = tempoligne
                End If
                u = u + 1
            End If
            ' After the eighth line the collected fields are handed on, and u returns to -1 until
            ' the next marker.
            If u = 8 Then
                enregistrecotation(7, texteprovisoire(6))
                u = -1
            End If
        End While
        ' Resets texteprovisoire to its defaults, including the font arial black and the text
        ' "texte", after a complete read.
        texteprovisoire(0) = 0
        texteprovisoire(1) = 2
        texteprovisoire(2) = 2
        texteprovisoire(3) = 10
        texteprovisoire(4) = "arial black"
        texteprovisoire(5) = 0
        texteprovisoire(6) = "texte"
        texteprovisoire(7) = 0
jump:
        sr1.Close()

    End Sub


    Private Sub Formdessin_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Shows lnom each time the form is activated; lecture_mise_en_plan1 resets it to 0.
        Label4.Text = lnom

    End Sub


    Private Sub HScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HScrollBar1.Scroll
        ' The scroll value becomes the horizontal view origin directly, and the repaint applies
        ' the new offset.
        origine.Left = HScrollBar1.Value
        Dessin_image.Refresh()
    End Sub

    Private Sub VScrollBar1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles VScrollBar1.Scroll
        ' Same as the horizontal bar, but for the vertical origin.
        origine.Top = VScrollBar1.Value
        Dessin_image.Refresh()
    End Sub
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' end_outil runs first, so the previous tool is ended before tool 38 is selected.
        end_outil()
        outil = 38  'detection eleve

    End Sub
    ''' <summary>
    ''' Picks up the selected dimension (cote_select) so it can be placed again. It copies the
    ''' points or text that dimension needs into the tool state, sets the tool and clickoutil, and
    ''' then frees the row. Every branch sets the type to 255, so the later type checks fail and at
    ''' most one branch runs per call. A type outside 1 to 6 changes nothing except the repaint.
    ''' </summary>
    Sub cotation_déplacer_change()

        ' Types 1 to 3 copy their two points (columns 3-4 and 5-6) into cotfonc and set clickoutil
        ' to 2.
        If fichiercotation(1, cote_select) = 1 Or fichiercotation(1, cote_select) = 2 Or fichiercotation(1, cote_select) = 3 Then
            outil = 38
            cotn(0) = 1
            cotn(1) = 1
            cotn(2) = 0
            clickoutil = 2
            cotfonc(0, 1) = fichiercotation(3, cote_select)
            cotfonc(0, 2) = fichiercotation(4, cote_select)
            cotfonc(1, 1) = fichiercotation(5, cote_select)
            cotfonc(1, 2) = fichiercotation(6, cote_select)
            ' Freeing keeps the row in the table with type 255 rather than 0, so the
            ' type-0-terminated scans still reach later rows and renvoielibrecot can reuse this
            ' one.
            fichiercotation(1, cote_select) = 255
            fichiercotation(2, cote_select) = 0
            fichiercotation(3, cote_select) = 0
            fichiercotation(4, cote_select) = 0
            fichiercotation(5, cote_select) = 0
            fichiercotation(6, cote_select) = 0
            fichiercotation(7, cote_select) = 0
            fichiercotation(8, cote_select) = 0
            fichiercotation(9, cote_select) = 0
            fichiercotation(10, cote_select) = 0
            fichiercotation(11, cote_select) = 0
            textcotation(cote_select, 6) = ""
        End If
        ' Type 4 keeps only column 6, copied into both cotfonc(0,1) and PXYcotation(6), and sets
        ' clickoutil to 1.
        If fichiercotation(1, cote_select) = 4 Then
            outil = 38
            cotn(0) = 2
            cotn(1) = 0
            cotn(2) = 0
            clickoutil = 1
            cotfonc(0, 1) = fichiercotation(6, cote_select)
            PXYcotation(6) = cotfonc(0, 1)
            fichiercotation(1, cote_select) = 255
            fichiercotation(2, cote_select) = 0
            fichiercotation(3, cote_select) = 0
            fichiercotation(4, cote_select) = 0
            fichiercotation(5, cote_select) = 0
            fichiercotation(6, cote_select) = 0
            fichiercotation(7, cote_select) = 0
            fichiercotation(8, cote_select) = 0
            fichiercotation(9, cote_select) = 0
            fichiercotation(10, cote_select) = 0
            fichiercotation(11, cote_select) = 0
            textcotation(cote_select, 6) = ""
        End If
        ' Type 5 keeps columns 8 and 11 in cotfonc.
        If fichiercotation(1, cote_select) = 5 Then
            outil = 38
            cotn(0) = 2
            cotn(1) = 2
            cotn(2) = 0
            clickoutil = 2
            cotfonc(0, 1) = fichiercotation(8, cote_select)
            cotfonc(1, 1) = fichiercotation(11, cote_select)
            fichiercotation(1, cote_select) = 255
            fichiercotation(2, cote_select) = 0
            fichiercotation(3, cote_select) = 0
            fichiercotation(4, cote_select) = 0
            fichiercotation(5, cote_select) = 0
            fichiercotation(6, cote_select) = 0
            fichiercotation(7, cote_select) = 0
            fichiercotation(8, cote_select) = 0
            fichiercotation(9, cote_select) = 0
            fichiercotation(10, cote_select) = 0
            fichiercotation(11, cote_select) = 0
            textcotation(cote_select, 6) = ""
        End If
        ' Type 6 switches to tool 42 and keeps the text and its size (column 11) in tempotexte and
        ' temposize.
        If fichiercotation(1, cote_select) = 6 Then
            outil = 42
            clickoutil = 0
            tempotexte = textcotation(cote_select, 6)
            temposize = fichiercotation(11, cote_select)
            fichiercotation(1, cote_select) = 255
            fichiercotation(2, cote_select) = 0
            fichiercotation(3, cote_select) = 0
            fichiercotation(4, cote_select) = 0
            fichiercotation(5, cote_select) = 0
            fichiercotation(6, cote_select) = 0
            fichiercotation(7, cote_select) = 0
            fichiercotation(8, cote_select) = 0
            fichiercotation(9, cote_select) = 0
            fichiercotation(10, cote_select) = 0
            fichiercotation(11, cote_select) = 0
            textcotation(cote_select, 6) = ""
        End If
        Dessin_image.Refresh()
    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        cotation_déplacer_change()
    End Sub
    ''' <summary>
    ''' Deletes the selected dimension by freeing its row the same way cotation_déplacer_change
    ''' does, then clears the selection to -1; this handler requests no repaint.
    ''' </summary>
    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        fichiercotation(1, cote_select) = 255
        fichiercotation(2, cote_select) = 0
        fichiercotation(3, cote_select) = 0
        fichiercotation(4, cote_select) = 0
        fichiercotation(5, cote_select) = 0
        fichiercotation(6, cote_select) = 0
        fichiercotation(7, cote_select) = 0
        fichiercotation(8, cote_select) = 0
        fichiercotation(9, cote_select) = 0
        fichiercotation(10, cote_select) = 0
        fichiercotation(11, cote_select) = 0
        textcotation(cote_select, 6) = ""
        cote_select = -1


    End Sub
    Private Sub MenuItem8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem8.Click
        ' Column 6 holds the text drawn for the dimension.
        Dim texte As String = InputBox(MenuItem8.Text, , textcotation(cote_select, 6))
        ' InputBox returns an empty string on Cancel, so an empty answer leaves the text
        ' unchanged; this means a dimension cannot be given empty text here.
        If texte <> "" Then textcotation(cote_select, 6) = texte
        Dessin_image.Refresh()
    End Sub
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click

        ' Acts only while tool 11 has at least two clicks recorded, and resets the click count
        ' after the call.
        If outil = 11 And clickoutil >= 2 Then
            génèretaraudageseul(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(2, 1), XYCORDO(2, 2), XYCORDO(3, 1), XYCORDO(3, 2))
            clickoutil = 0
        End If
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        ' Turns tool 4 into tool 5; any other tool is left as it is.
        If outil = 4 Then
            outil = 5
        End If
    End Sub
    ''' <summary>
    ''' Ends the current tool without selecting another one.
    ''' </summary>
    Private Sub Button11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        end_outil()
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        end_outil()
        outil = 38  'detection eleve
    End Sub

    ''' <summary>
    ''' Each tick performs one playback step. Once the position passes evolutrajectstop, the timer
    ''' stops, the current tool number is cleared, the view repaints and fr.obtienlicencepub is
    ''' called.
    ''' </summary>
    Private Sub Timertraject_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timertraject.Tick
        executeTarget(0)
        If evolutraject > evolutrajectstop Then
            Timertraject.Enabled = False
            TEnCours = 0
            Dessin_image.Refresh()
            fr.obtienlicencepub()
        End If
    End Sub

    ''' <summary>
    ''' Performs one playback step: it moves the tool marker to the trajectoire/trajectoirz point at
    ''' the current index, highlights and shows the matching source line, then advances by
    ''' FormG.sautimage points. recur counts how many points the tool filter has skipped within one
    ''' tick.
    ''' </summary>
    Private Sub executeTarget(recur As Integer)
        Dim tempoString As String
        ' Indices of 20000 and above are never read; the step then does nothing until the tick
        ' handler sees that the position has passed evolutrajectstop.
        If evolutraject < 20000 Then
            trapoint.X = trajectoire(evolutraject).X
            trapoint.Y = trajectoire(evolutraject).Y
            trapointz = trajectoirz(evolutraject)
            ' A line number of 0 converts to False, so points with no source line leave the
            ' current highlight in place.
            If trajectoireNumLigne(evolutraject) Then
                LigneCT.positexte = trajectoireNumLigne(evolutraject)
                LigneCT.Refresh()
            End If
            If fr.MenuItem9.Checked = True Then zoomtrajet()
            ActualLineStr = ligneencours_st(evolutraject)
            fr.lignencours.Text = ActualLineStr
            STEPbySTEP_OLDLIGNE = fr.lignencours.Text
            evolutraject = evolutraject + FormG.sautimage
            ' The tool number is read at the new position and kept only when that entry is
            ' nonzero, so TEnCours carries the last tool seen forward.
            If Not OutilEnCours(evolutraject) = 0 Then TEnCours = OutilEnCours(evolutraject)
            tempoString = ligneencours_st(evolutraject)
            ' STEPbySTEP_OLDLIGNE still holds the line just shown. When the new position belongs
            ' to another program line and step-by-step mode is on, the timer stops, so playback
            ' pauses at each change of line.
            If Not STEPbySTEP_OLDLIGNE = tempoString Then
                STEPbySTEP_OLDLIGNE = fr.lignencours.Text
                If FormG.STEPbySTEP Then Timertraject.Enabled = False
            End If
            'filtre implémenté
            If Not FormG.ProgFilter.Text = "" Then
                Try
                    ' The filter is upper-cased and given a trailing space, and the tool is
                    ' searched as "T<n> ". A filter of "T1 T3" matches tools 1 and 3, while "T12"
                    ' becomes "T12 " and does not match tool 1.
                    Dim keywords As String = FormG.ProgFilter.Text.ToUpper & " "
                    Dim keyworfTool As String = "T" & TEnCours & " "
                    Dim i As Integer = keywords.IndexOf(keyworfTool)
                    ' A point whose tool is not in the filter is skipped by running the next step
                    ' at once, and returning here leaves the repaint to the innermost call. After
                    ' 100 skips in one tick, the point is drawn anyway.
                    If i = -1 AndAlso recur < 100 Then
                        executeTarget(recur + 1)
                        Return
                    End If
                Catch ex As Exception
                    ' Any failure while filtering stops playback.
                    Timertraject.Enabled = False
                End Try

            End If

            Me.Dessin_image.Refresh()
        End If

    End Sub


    ''' <summary>
    ''' Returns True while a trajectory is loaded (stop index at least 1) and the position has not
    ''' passed its end.
    ''' </summary>
    Public Function STEPenCours() As Boolean
        If evolutraject > evolutrajectstop Or evolutrajectstop < 1 Then Return False
        Return True
    End Function
    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click

        ' Restarts playback from the first point.
        evolutraject = 0
        Timertraject.Enabled = True
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem13.Click
        ' Sets playback to one step per 10 ms tick.
        Timertraject.Interval = 10
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Timertraject.Enabled = False
    End Sub

    Private Sub Button2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        PanelEditligne.Visible = False
    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' String.Replace changes every occurrence, so identical text elsewhere in the program
        ' listing is edited as well.
        fr.progaffich.Text = fr.progaffich.Text.Replace(TextBoxOriginal.Text, TextBoxMod.Text)
        PanelEditligne.Visible = False
    End Sub

    ''' <summary>
    ''' Scrolling forward calls Effectue_zoom_normal and scrolling back calls Effectue_zoom_global,
    ''' each followed by zoom_normal. Both use the stored MouseXY rather than e.Location, and a
    ''' delta of 0 does neither.
    ''' </summary>
    Private Sub Formdessin_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseWheel
        Try
            If e.Delta > 0 Then
                Effectue_zoom_normal(New Point(MouseXY.X, MouseXY.Y), Me)
                zoom_normal(New Point(MouseXY.X, MouseXY.Y), Me)
            End If
            If e.Delta < 0 Then
                Effectue_zoom_global(New Point(MouseXY.X, MouseXY.Y), Me)
                zoom_normal(New Point(MouseXY.X, MouseXY.Y), Me)
            End If
        Catch ex As Exception

        End Try
        ' While playback runs, the timer's own repaint picks up the new zoom.
        If Not Timertraject.Enabled = True Then
            Dessin_image.Refresh()
        End If

    End Sub

    Private Sub Formdessin_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        Dessin_image.Left = 0
        Dessin_image.Top = 0
        ' The drawing surface fills the form, less 2 px in width and 4 px in height.
        Dessin_image.Width = Me.Width - 2
        Dessin_image.Height = Me.Height - 4
        ' In demo mode, Pub_Demo is placed at the top, 30 px in from the right edge of the
        ' drawing.
        If MODE_DEMO Then
            Pub_Demo.Visible = True
            Pub_Demo.Top = 0
            Pub_Demo.Left = Dessin_image.Width - Pub_Demo.Width - 30
        End If

    End Sub

    Private Sub Pub_Demo_Click(sender As Object, e As EventArgs) Handles Pub_Demo.Click
        FormG.obtienlicencepub()
    End Sub

    Private Sub TimerHelpMessage_Tick(sender As Object, e As EventArgs) Handles TimerHelpMessage.Tick
        ' One-shot: the timer switches itself off and repaints once.
        TimerHelpMessage.Enabled = False
        Dessin_image.Refresh()
    End Sub
End Class
End Namespace
