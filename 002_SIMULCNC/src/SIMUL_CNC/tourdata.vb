' Edits an 18-row tool table stored on the main form. Each row has a number in Tourdon(n, 0), a
' type code in Tourdon(n, 1) that is shown as a picture, and a text in Tourdona(n). Load copies
' these shared arrays into the T, im and A controls and then sets attendval, so enregval (which
' copies the controls back) only writes once loading is complete. Value changes and both closing
' events call enregval. Clicking a picture stores its row in outilchange and opens the choixoutil
' menu, whose handlers write a type code for that row and swap its picture. The table can also be
' printed through a preview.
Namespace SIMUL_CNC
Public Class tourdata
    ''' <summary>
    ''' Main form whose Tourdon and Tourdona arrays are read in Load and written in enregval and by
    ''' the menu handlers; every edit goes straight into these shared arrays, not into a local copy.
    ''' </summary>
    Dim fr As FormPrincipale
    ''' <summary>
    ''' Stays 0 until Load has filled every control, then becomes 1; enregval writes nothing while
    ''' it is 0.
    ''' </summary>
    Dim attendval As Short
    ''' <summary>
    ''' Row (1 to 18) of the picture last clicked; the menu item handlers use it to decide which
    ''' Tourdon row and which im picture they change.
    ''' </summary>
    Dim outilchange As Short
    ''' <summary>
    ''' Lookup from type code to picture, indexed 0 to 10; Load fills indexes 0 to 8, leaving 9 and
    ''' 10 as Nothing.
    ''' </summary>
    Dim imdes(10) As System.Drawing.Image

    ''' <summary>
    ''' Takes the main form as Object and keeps it as FormPrincipale for all later reads and writes
    ''' of the tool table.
    ''' </summary>
    Public Sub New(ByVal fi As Object)
        MyBase.New()
        ' CType throws InvalidCastException if fi is not a FormPrincipale; if fi is Nothing, fr
        ' stays Nothing and the first use in Load fails.
        fr = CType(fi, FormPrincipale)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' After the form has closed, saves the controls once more and raises ProgChange on FormG; this
    ''' runs after the Closing handler, which already saved the same values.
    ''' </summary>
    Private Sub tourdata_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        enregval()
        FormG.ProgChange = True

    End Sub

    'Ajuste les valeurs du display avec les
    'valeurs prise dans les données source
    Private Sub tourdata_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load



        ' Index 0 and index 1 both get I1's picture, so a row whose type code is still 0 is drawn
        ' like type 1.
        imdes(0) = I1.Image
        imdes(1) = I1.Image
        ' Each index here must equal the code that the matching menu handler writes into
        ' Tourdon(n, 1): 2 left groove, 7 right groove, 8 centre groove, and 1 and 3 to 6 for I1
        ' and I3 to I6. This keeps the picture chosen from the menu the same when the form is
        ' reopened.
        imdes(3) = I3.Image
        imdes(4) = I4.Image
        imdes(5) = I5.Image
        imdes(6) = I6.Image
        imdes(2) = gorgegauche.Image
        imdes(7) = gorgedroite.Image
        imdes(8) = gorgecenter.Image

        ' Only the window title depends on langue here; all other labels keep their designer text.
        If (langue = 1) Then
            Me.Text = "Data tools"
        End If
        ' Setting a T value can raise its ValueChanged handler, which calls enregval; because
        ' attendval is still 0 at this point, enregval does not write the not-yet-loaded T and A
        ' controls back over the shared arrays.
        T1.Value = fr.Tourdon(1, 0)
        T2.Value = fr.Tourdon(2, 0)
        T3.Value = fr.Tourdon(3, 0)
        T4.Value = fr.Tourdon(4, 0)
        T5.Value = fr.Tourdon(5, 0)
        T6.Value = fr.Tourdon(6, 0)
        T7.Value = fr.Tourdon(7, 0)
        T8.Value = fr.Tourdon(8, 0)
        T9.Value = fr.Tourdon(9, 0)
        T10.Value = fr.Tourdon(10, 0)
        T11.Value = fr.Tourdon(11, 0)
        T12.Value = fr.Tourdon(12, 0)
        T13.Value = fr.Tourdon(13, 0)
        T14.Value = fr.Tourdon(14, 0)
        T15.Value = fr.Tourdon(15, 0)
        T16.Value = fr.Tourdon(16, 0)
        T17.Value = fr.Tourdon(17, 0)
        T18.Value = fr.Tourdon(18, 0)


        ' The stored type code is used directly as an index into imdes; a code of 9 or 10 gives an
        ' empty picture, and a code outside 0 to 10 throws IndexOutOfRangeException.
        im1.Image = imdes(fr.Tourdon(1, 1))
        im2.Image = imdes(fr.Tourdon(2, 1))
        im3.Image = imdes(fr.Tourdon(3, 1))
        im4.Image = imdes(fr.Tourdon(4, 1))
        im5.Image = imdes(fr.Tourdon(5, 1))
        im6.Image = imdes(fr.Tourdon(6, 1))
        im7.Image = imdes(fr.Tourdon(7, 1))
        im8.Image = imdes(fr.Tourdon(8, 1))
        im9.Image = imdes(fr.Tourdon(9, 1))
        im10.Image = imdes(fr.Tourdon(10, 1))
        im11.Image = imdes(fr.Tourdon(11, 1))
        im12.Image = imdes(fr.Tourdon(12, 1))
        im13.Image = imdes(fr.Tourdon(13, 1))
        im14.Image = imdes(fr.Tourdon(14, 1))
        im15.Image = imdes(fr.Tourdon(15, 1))
        im16.Image = imdes(fr.Tourdon(16, 1))
        im17.Image = imdes(fr.Tourdon(17, 1))
        im18.Image = imdes(fr.Tourdon(18, 1))


        ' Loaded after the numbers, so the A texts are in place before attendval allows any
        ' write-back.
        A1.Text = fr.Tourdona(1)
        A2.Text = fr.Tourdona(2)
        A3.Text = fr.Tourdona(3)
        A4.Text = fr.Tourdona(4)
        A5.Text = fr.Tourdona(5)
        A6.Text = fr.Tourdona(6)
        A7.Text = fr.Tourdona(7)
        A8.Text = fr.Tourdona(8)
        A9.Text = fr.Tourdona(9)
        A10.Text = fr.Tourdona(10)
        A11.Text = fr.Tourdona(11)
        A12.Text = fr.Tourdona(12)
        A13.Text = fr.Tourdona(13)
        A14.Text = fr.Tourdona(14)
        A15.Text = fr.Tourdona(15)
        A16.Text = fr.Tourdona(16)
        A17.Text = fr.Tourdona(17)
        A18.Text = fr.Tourdona(18)
        ' From here on, any value change or close copies all 18 rows back into fr.
        attendval = 1

    End Sub
    'Enregistre les donnés contenu dans les display 
    Private Sub enregval()
        ' Copies every row at once, whichever control changed, so one edit rewrites all 36 entries
        ' from the current control contents.
        If attendval = 1 Then
            ' Only the number and the text are saved here; the type code in Tourdon(n, 1) is
            ' written immediately by the menu handlers instead.
            fr.Tourdon(1, 0) = T1.Value
            fr.Tourdon(2, 0) = T2.Value
            fr.Tourdon(3, 0) = T3.Value
            fr.Tourdon(4, 0) = T4.Value
            fr.Tourdon(5, 0) = T5.Value
            fr.Tourdon(6, 0) = T6.Value
            fr.Tourdon(7, 0) = T7.Value
            fr.Tourdon(8, 0) = T8.Value
            fr.Tourdon(9, 0) = T9.Value
            fr.Tourdon(10, 0) = T10.Value
            fr.Tourdon(11, 0) = T11.Value
            fr.Tourdon(12, 0) = T12.Value
            fr.Tourdon(13, 0) = T13.Value
            fr.Tourdon(14, 0) = T14.Value
            fr.Tourdon(15, 0) = T15.Value
            fr.Tourdon(16, 0) = T16.Value
            fr.Tourdon(17, 0) = T17.Value
            fr.Tourdon(18, 0) = T18.Value

            fr.Tourdona(1) = A1.Text
            fr.Tourdona(2) = A2.Text
            fr.Tourdona(3) = A3.Text
            fr.Tourdona(4) = A4.Text
            fr.Tourdona(5) = A5.Text
            fr.Tourdona(6) = A6.Text
            fr.Tourdona(7) = A7.Text
            fr.Tourdona(8) = A8.Text
            fr.Tourdona(9) = A9.Text
            fr.Tourdona(10) = A10.Text
            fr.Tourdona(11) = A11.Text
            fr.Tourdona(12) = A12.Text
            fr.Tourdona(13) = A13.Text
            fr.Tourdona(14) = A14.Text
            fr.Tourdona(15) = A15.Text
            fr.Tourdona(16) = A16.Text
            fr.Tourdona(17) = A17.Text
            fr.Tourdona(18) = A18.Text

        End If
    End Sub

    Private Sub traductionChamps()
        ' Switches to English labels only for the exact culture string en-US; any other value
        ' leaves the designer texts unchanged.
        If WriteTxt.LangageApplication = "en-US" Then
            Trad_enUS()
        End If
    End Sub

    ''' <summary>
    ''' Sets the French note text; the title is the same English string used by Trad_enUS.
    ''' </summary>
    Private Sub Trad_Base()

        Me.Text = "Data tools"
        LabelNote.Text = "Note : La valeur représente ici la grandeur de l'outil"
    End Sub

    ''' <summary>
    ''' Same title as Trad_Base, with the note label in English.
    ''' </summary>
    Private Sub Trad_enUS()

        Me.Text = "Data tools"
        LabelNote.Text = "Note: The value here represents the size of the tool"
    End Sub

    ''' <summary>
    ''' Saves all rows as soon as the first row's value changes; after Load has finished, this keeps
    ''' fr in step with the controls while the form is still open.
    ''' </summary>
    Private Sub T1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.ValueChanged
        enregval()
    End Sub

    Private Sub T2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.ValueChanged
        enregval()
    End Sub
    Private Sub T3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T3.ValueChanged
        enregval()
    End Sub

    Private Sub T4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T4.ValueChanged
        enregval()
    End Sub

    Private Sub T5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T5.ValueChanged
        enregval()
    End Sub

    Private Sub T6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T6.ValueChanged
        enregval()
    End Sub

    Private Sub T7_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T7.ValueChanged
        enregval()
    End Sub

    ''' <summary>
    ''' Same body as the T1 to T7 handlers, but it has no Handles clause in this class.
    ''' </summary>
    Private Sub T8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enregval()
    End Sub
    Private Sub T9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enregval()
    End Sub
    Private Sub T10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enregval()
    End Sub
    Private Sub T11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enregval()
    End Sub
    Private Sub T12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        enregval()
    End Sub

    ''' <summary>
    ''' Saves the controls while the form is closing, before FormClosed saves them a second time.
    ''' </summary>
    Private Sub tourdata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        enregval()
    End Sub


    ' Affiche le menu de choix d'outil
    ' Prise en charge de choix de tous les
    ' outils


    Private Sub im1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im1.MouseDown
        ' e.X and e.Y are relative to the clicked picture, and Show is given that same picture, so
        ' the menu opens where the mouse was pressed.
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        ' The row is set before the menu opens: under Mono the chosen item's Click runs before Show
        ' returns.
        outilchange = 1
        choixoutil.Show(im1, p)
    End Sub

    Private Sub im2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im2.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        ' Each picture handler differs only in this row number and the control passed to Show; the
        ' menu handlers rely on outilchange matching the picture that opened the menu.
        outilchange = 2
        choixoutil.Show(im2, p)
    End Sub

    Private Sub im3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im3.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 3
        choixoutil.Show(im3, p)
    End Sub

    Private Sub im4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im4.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 4
        choixoutil.Show(im4, p)
    End Sub

    Private Sub im5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im5.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 5
        choixoutil.Show(im5, p)

    End Sub

    Private Sub im6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im6.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 6
        choixoutil.Show(im6, p)
    End Sub

    Private Sub im7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im7.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 7
        choixoutil.Show(im7, p)


    End Sub


    ''' <summary>
    ''' Writes code 1 for the clicked row and shows I1's picture there; the code must match the
    ''' imdes index holding the same picture, or Load would show a different picture next time.
    ''' </summary>
    Private Sub outiltype1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype1.Click
        fr.Tourdon(outilchange, 1) = 1
        ChangeImage(I1.Image)

    End Sub


    ''' <summary>
    ''' Code 3 pairs with I3, which is imdes(3) in Load.
    ''' </summary>
    Private Sub outiltype3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype3.Click
        fr.Tourdon(outilchange, 1) = 3
        ChangeImage(I3.Image)
    End Sub

    Private Sub outiltype4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype4.Click
        fr.Tourdon(outilchange, 1) = 4
        ChangeImage(I4.Image)
    End Sub

    Private Sub outiltype5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype5.Click
        fr.Tourdon(outilchange, 1) = 5
        ChangeImage(I5.Image)
    End Sub

    ''' <summary>
    ''' Puts the given picture into the im control for row outilchange; every menu handler except
    ''' outiltype6 goes through here after writing the type code.
    ''' </summary>
    Private Sub ChangeImage(ByVal Imgdata As System.Drawing.Image)
        Select Case outilchange
            Case 1
                Me.im1.Image = Imgdata
            Case 2
                Me.im2.Image = Imgdata
            Case 3
                Me.im3.Image = Imgdata
            Case 4
                Me.im4.Image = Imgdata
            Case 5
                Me.im5.Image = Imgdata
            Case 6
                Me.im6.Image = Imgdata
            Case 7
                Me.im7.Image = Imgdata
            Case 8
                Me.im8.Image = Imgdata
            Case 9
                Me.im9.Image = Imgdata
            Case 10
                Me.im10.Image = Imgdata
            Case 11
                Me.im11.Image = Imgdata
            Case 12
                Me.im12.Image = Imgdata
            Case 13
                Me.im13.Image = Imgdata
            Case 14
                Me.im14.Image = Imgdata
            Case 15
                Me.im15.Image = Imgdata
            Case 16
                Me.im16.Image = Imgdata
            Case 17
                Me.im17.Image = Imgdata
            Case 18
                Me.im18.Image = Imgdata
            ' A row outside 1 to 18, such as the initial 0, changes no picture; the caller has
            ' still written Tourdon(outilchange, 1) by then.
            Case Else
                Return
        End Select

    End Sub

    ''' <summary>
    ''' Left groove is code 2, matching imdes(2) = gorgegauche in Load.
    ''' </summary>
    Private Sub MenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem2.Click
        fr.Tourdon(outilchange, 1) = 2
        ChangeImage(gorgegauche.Image)
    End Sub

    ''' <summary>
    ''' Right groove is code 7, matching imdes(7) = gorgedroite.
    ''' </summary>
    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        fr.Tourdon(outilchange, 1) = 7
        ChangeImage(gorgedroite.Image)


    End Sub

    ''' <summary>
    ''' Centre groove is code 8, matching imdes(8) = gorgecenter.
    ''' </summary>
    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        fr.Tourdon(outilchange, 1) = 8
        ChangeImage(gorgecenter.Image)


    End Sub

    ''' <summary>
    ''' Rows 8 to 12 use handlers named MouseDown1; only their Handles clause ties them to a
    ''' picture.
    ''' </summary>
    Private Sub im12_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im12.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 12
        choixoutil.Show(im12, p)

    End Sub

    Private Sub im11_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im11.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 11
        choixoutil.Show(im11, p)
    End Sub

    Private Sub im10_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im10.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 10
        choixoutil.Show(im10, p)
    End Sub

    Private Sub im9_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im9.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 9
        choixoutil.Show(im9, p)

    End Sub

    Private Sub im8_MouseDown1(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im8.MouseDown
        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 8
        choixoutil.Show(im8, p)

    End Sub

    Private Sub im13_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im13.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 13
        choixoutil.Show(im13, p)
    End Sub

    Private Sub im14_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im14.MouseDown

        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 14
        choixoutil.Show(im14, p)
    End Sub

    Private Sub im15_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im15.MouseDown

        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 15
        choixoutil.Show(im15, p)

    End Sub

    Private Sub im16_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im16.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 16
        choixoutil.Show(im16, p)

    End Sub

    Private Sub im17_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im17.MouseDown

        Dim p As Point
        p.X = e.X
        p.Y = e.Y
        outilchange = 17
        choixoutil.Show(im17, p)
    End Sub

    Private Sub im18_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im18.MouseDown
        Dim p As Point

        p.X = e.X
        p.Y = e.Y
        outilchange = 18
        choixoutil.Show(im18, p)
    End Sub


    ''' <summary>
    ''' Draws the whole table on one page, because HasMorePages is never set. Values are read from
    ''' the T and A controls rather than from fr, so edits not yet saved are printed too.
    ''' </summary>
    Private Sub Printtool_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles Printtool.PrintPage
        Dim titre As New Font(FontFamily.GenericSerif, 22, FontStyle.Underline, GraphicsUnit.Pixel)
        Dim Text As New Font(FontFamily.GenericSerif, 15, FontStyle.Regular, GraphicsUnit.Pixel)

        Dim x As Single
        Dim y As Single
        Dim crayon As New Pen(System.Drawing.Color.Black) 'Definition de la couleur
        Dim brosse As New SolidBrush(System.Drawing.Color.Black)
        Dim valeur As String

        ' Column offsets from x: the number is drawn 100 pixels in, the text 150 in, and every
        ' horizontal rule ends 600 in; with x = 100 that gives columns at 100, 200 and 250 and
        ' rules from 90 to 700.
        Dim espx1 As Short = 100

        Dim espx2 As Short = 150

        Dim espx3 As Short = 600

        Dim espy As Short
        ' Rows start at y = 100 and step espy = 22 pixels down; the fonts are in pixels, so a
        ' 15-pixel line of text fits above the rule drawn at y + 20.
        x = 100
        y = 100
        espy = 22

        'outile 1
        valeur = T1.Value
        ' The Value is turned into text by the implicit conversion when it is assigned to valeur,
        ' so the number prints in the current culture's default format.
        e.Graphics.DrawString("T1", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A1.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)
        ' Only the first row gets a top rule at y; every row, this one included, gets an underline
        ' at y + 20 that closes its cell.
        e.Graphics.DrawLine(crayon, x - 10, y, x + espx3, y)

        ' After 17 steps the last row sits at y = 100 + 17 × 22 = 474, and its underline is at
        ' 494.
        y = y + espy

        'outile 2
        valeur = T2.Value
        e.Graphics.DrawString("T2", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A2.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        'outile 3
        valeur = T3.Value
        e.Graphics.DrawString("T3", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A3.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        'outile 4
        valeur = T4.Value
        e.Graphics.DrawString("T4", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A4.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        'outile 5
        valeur = T5.Value
        e.Graphics.DrawString("T5", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A5.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy

        'outile6
        valeur = T6.Value
        e.Graphics.DrawString("T6", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A6.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy

        'outile 7
        valeur = T7.Value
        e.Graphics.DrawString("T7", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A7.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        ' The value is read before the label comment, but the row is drawn exactly like the others
        ' at the current y.
        valeur = T8.Value

        'outile 8
        e.Graphics.DrawString("T8", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A8.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T9.Value

        'outile 9
        e.Graphics.DrawString("T9", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A9.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy

        'outile 10
        valeur = T10.Value
        e.Graphics.DrawString("T10", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A10.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy

        'oultil 11

        valeur = T11.Value
        e.Graphics.DrawString("T11", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A11.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T12.Value

        'outile 12
        e.Graphics.DrawString("T12", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A12.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T13.Value

        'outile 13
        e.Graphics.DrawString("T13", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A13.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T14.Value

        'outile 14
        e.Graphics.DrawString("T14", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)

        e.Graphics.DrawString(A14.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T15.Value



        'outile 15
        e.Graphics.DrawString("T15", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)

        e.Graphics.DrawString(A15.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T16.Value

        'outile 16
        e.Graphics.DrawString("T16", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A16.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T17.Value

        'outile 17
        e.Graphics.DrawString("T17", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)
        e.Graphics.DrawString(A17.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)

        y = y + espy
        valeur = T18.Value

        'outile 18
        e.Graphics.DrawString("T18", Text, brosse, x, y)
        e.Graphics.DrawString(valeur, Text, brosse, x + espx1, y)

        e.Graphics.DrawString(A18.Text, Text, brosse, x + espx2, y)
        e.Graphics.DrawLine(crayon, x - 10, y + 20, x + espx3, y + 20)


        ' Ajout du cadre



        e.Graphics.DrawLine(crayon, x - 10, 100, x - 10, 100 + (18 * espy))
        ' Vertical rules run from 100 to 100 + 18 × 22 = 496, just past the last underline at 494.
        ' They are drawn at x - 10 = 90, x + espx1 - 10 = 190, x + espx2 - 10 = 240 and x + espx3
        ' = 700, so each vertical sits 10 pixels left of its column text.
        e.Graphics.DrawLine(crayon, x + espx1 - 10, 100, x + espx1 - 10, 100 + (18 * espy))
        e.Graphics.DrawLine(crayon, x + espx3, 100, x + espx3, 100 + (18 * espy))
        e.Graphics.DrawLine(crayon, x + espx2 - 10, 100, x + espx2 - 10, 100 + (18 * espy))
        ' The fonts, pen and brush are created on every PrintPage call, so they are disposed here
        ' at the end of each page.
        titre.Dispose()
        Text.Dispose()
        crayon.Dispose()
        brosse.Dispose()


    End Sub

    ''' <summary>
    ''' Assigns Printtool before ShowDialog, so the maximized preview runs Printtool_PrintPage to
    ''' render the table.
    ''' </summary>
    Private Sub PictureBox13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox13.Click

        PrintPreview3.WindowState = FormWindowState.Maximized
        PrintPreview3.Document = Printtool
        PrintPreview3.ShowDialog()

    End Sub

    ''' <summary>
    ''' Code 6 pairs with I6 (imdes(6)); this handler sets the picture with its own Select instead
    ''' of calling ChangeImage, with the same effect.
    ''' </summary>
    Private Sub outiltype6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles outiltype6.Click
        fr.Tourdon(outilchange, 1) = 6

        Select Case outilchange
            Case 1
                Me.im1.Image = Me.I6.Image
            Case 2
                Me.im2.Image = Me.I6.Image
            Case 3
                Me.im3.Image = Me.I6.Image
            Case 4
                Me.im4.Image = Me.I6.Image
            Case 5
                Me.im5.Image = Me.I6.Image
            Case 6
                Me.im6.Image = Me.I6.Image
            Case 7
                Me.im7.Image = Me.I6.Image
            Case 8
                Me.im8.Image = Me.I6.Image
            Case 9
                Me.im9.Image = Me.I6.Image
            Case 10
                Me.im10.Image = Me.I6.Image
            Case 11
                Me.im11.Image = Me.I6.Image
            Case 12
                Me.im12.Image = Me.I6.Image
            Case 13
                Me.im13.Image = Me.I6.Image
            Case 14
                Me.im14.Image = Me.I6.Image
            Case 15
                Me.im15.Image = Me.I6.Image
            Case 16
                Me.im16.Image = Me.I6.Image

            Case 17
                Me.im17.Image = Me.I6.Image
            Case 18
                Me.im18.Image = Me.I6.Image
            ' As in ChangeImage, a row outside 1 to 18 updates no picture, but
            ' Tourdon(outilchange, 1) has already been set.
            Case Else
                Return
        End Select
    End Sub

    ''' <summary>
    ''' Creates and shows ToolsManager before this form closes, so the save that Close triggers
    ''' through Closing and FormClosed happens after the new window has been constructed and shown.
    ''' </summary>
    Private Sub SynchroToolManager_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SynchroToolManager.Click
        Dim t As New ToolsManager(True)
        t.Show()
        ' Closing raises Closing and FormClosed, which save the controls back to fr and set
        ' ProgChange.
        Me.Close()

    End Sub


End Class
End Namespace
