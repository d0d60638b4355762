' Lets the user view and edit twelve tool entries held in the main form's Tourdon table, where
' column 0 of each row is a numeric value and column 1 is a picture type. On load the form copies
' the table into twelve numeric controls, T1 to T12, and twelve pictures, im1 to im12, and only
' then turns on saving. From then on, every value change, and closing or leaving the form, copies
' all twelve values back. Clicking a picture opens the choixoutil menu and remembers that row; the
' menu item chosen writes its type number into the row and swaps the picture. The table lives on
' the main form, so every edit lands there directly.
Namespace LANROVEL
Public Class tourdata

#Region "variables privees"
    ''' <summary>
    ''' Main form whose Tourdon array is read and written in place; every load and save goes through
    ''' this reference.
    ''' </summary>
    Private fr As FormPrincipale
    ''' <summary>
    ''' Save gate: it is 0 until Load has filled every control and 1 after that, and enregval writes
    ''' nothing while it is 0.
    ''' </summary>
    Private attendval As Short
    ''' <summary>
    ''' Row (1 to 12) of the picture last clicked, which tells the outiltype handlers which table
    ''' row and picture to change; it is 0 before any click.
    ''' </summary>
    Private outilchange As Short
    ''' <summary>
    ''' Maps a picture type to its image and is filled at indexes 1 to 5 on load; index 0 is never
    ''' set, so a stored type of 0 shows no image.
    ''' </summary>
    Private imdes(5) As Image
#End Region

    ''' <summary>
    ''' fi must be the main FormPrincipale instance, because it is taken as Object and then assigned
    ''' to the typed field fr.
    ''' </summary>
    Public Sub New(ByVal fi As Object)
        MyBase.New()
        fr = fi
        'Cet appel est requis par le Concepteur Windows Form.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Order matters here: the image table is built first because the picture lines below index
    ''' into it, and attendval is set to 1 only at the very end.
    ''' </summary>
    Private Sub tourdata_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        imdes(1) = I1.Image
        imdes(2) = I2.Image
        imdes(3) = I3.Image
        imdes(4) = I4.Image
        imdes(5) = I5.Image
        ' A langue value of 1 switches the title to English; any other value keeps the designer
        ' title.
        If langue = 1 Then
            Me.Text = "Data tools"
        End If
        ' Each assignment can fire the matching ValueChanged handler, but enregval ignores it
        ' while attendval is still 0. Without that gate, loading T1 would copy T2 to T12, still at
        ' their designer defaults, over the stored values before they were read.
        T1.Value = Me.fr.Tourdon(1, 0)
        T2.Value = Me.fr.Tourdon(2, 0)
        T3.Value = Me.fr.Tourdon(3, 0)
        T4.Value = Me.fr.Tourdon(4, 0)
        T5.Value = Me.fr.Tourdon(5, 0)
        T6.Value = Me.fr.Tourdon(6, 0)
        T7.Value = Me.fr.Tourdon(7, 0)
        T8.Value = Me.fr.Tourdon(8, 0)
        T9.Value = Me.fr.Tourdon(9, 0)
        T10.Value = Me.fr.Tourdon(10, 0)
        T11.Value = Me.fr.Tourdon(11, 0)
        T12.Value = Me.fr.Tourdon(12, 0)

        ' Column 1 selects the picture, so Tourdon(3, 1) = 2 shows I2's image in im3. A stored
        ' type outside 0 to 5 raises an index error here and stops the load.
        im1.Image = imdes(Me.fr.Tourdon(1, 1))
        im2.Image = imdes(Me.fr.Tourdon(2, 1))
        im3.Image = imdes(Me.fr.Tourdon(3, 1))
        im4.Image = imdes(Me.fr.Tourdon(4, 1))
        im5.Image = imdes(Me.fr.Tourdon(5, 1))
        im6.Image = imdes(Me.fr.Tourdon(6, 1))
        im7.Image = imdes(Me.fr.Tourdon(7, 1))
        im8.Image = imdes(Me.fr.Tourdon(8, 1))
        im9.Image = imdes(Me.fr.Tourdon(9, 1))
        im10.Image = imdes(Me.fr.Tourdon(10, 1))
        im11.Image = imdes(Me.fr.Tourdon(11, 1))
        im12.Image = imdes(Me.fr.Tourdon(12, 1))

        ' Saving is enabled only now that every control mirrors the table.
        attendval = 1
    End Sub

#Region "gestion rentrée données"
    ''' <summary>
    ''' Copies all twelve numeric values back to column 0 at once, whichever control changed, so the
    ''' table matches the whole form after each save. Column 1 is never written here; only the
    ''' outiltype handlers set it.
    ''' </summary>
    Private Sub enregval()
        If attendval = 1 Then
            Me.fr.Tourdon(11, 0) = T11.Value
            Me.fr.Tourdon(4, 0) = T4.Value
            Me.fr.Tourdon(5, 0) = T5.Value
            Me.fr.Tourdon(6, 0) = T6.Value
            Me.fr.Tourdon(8, 0) = T8.Value
            Me.fr.Tourdon(7, 0) = T7.Value
            Me.fr.Tourdon(1, 0) = T1.Value
            Me.fr.Tourdon(9, 0) = T9.Value
            Me.fr.Tourdon(2, 0) = T2.Value
            Me.fr.Tourdon(10, 0) = T10.Value
            Me.fr.Tourdon(11, 0) = T11.Value
            Me.fr.Tourdon(3, 0) = T3.Value
            Me.fr.Tourdon(12, 0) = T12.Value
        End If
    End Sub
    ''' <summary>
    ''' Each of the twelve ValueChanged handlers just runs the full save and has no logic of its
    ''' own.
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
    Private Sub T8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T8.ValueChanged
        enregval()
    End Sub

    Private Sub T9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T9.ValueChanged
        enregval()
    End Sub

    Private Sub T10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T10.ValueChanged
        enregval()
    End Sub

    Private Sub T11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T11.ValueChanged
        enregval()
    End Sub

    Private Sub T12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T12.ValueChanged
        enregval()
    End Sub

    ''' <summary>
    ''' Closing runs the same full save as a final copy; rewriting values that already match changes
    ''' nothing.
    ''' </summary>
    Private Sub tourdata_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        enregval()
    End Sub

    ''' <summary>
    ''' Leave fires when focus moves out of this form as a control, and it repeats the same full
    ''' save.
    ''' </summary>
    Private Sub tourdata_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        enregval()
    End Sub
#End Region

#Region "gestion choix outils"
    ''' <summary>
    ''' Each picture's MouseDown opens the shared choixoutil menu at the click point and records the
    ''' row that the later menu choice applies to. The twelve handlers differ only in the picture
    ''' and the row number.
    ''' </summary>
    Private Sub im1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im1.MouseDown
        ' Built from e.X and e.Y, which are already relative to the clicked picture, so they match
        ' the control passed to Show.
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im1, Posi)
        Me.outilchange = 1
    End Sub
    Private Sub im2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im2.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im2, Posi)
        Me.outilchange = 2
    End Sub
    Private Sub im3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im3.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im3, Posi)
        Me.outilchange = 3
    End Sub
    Private Sub im4_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im4.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im4, Posi)
        Me.outilchange = 4
    End Sub
    Private Sub im5_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im5.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im5, Posi)
        Me.outilchange = 5
    End Sub
    Private Sub im6_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im6.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im6, Posi)
        Me.outilchange = 6
    End Sub
    Private Sub im7_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im7.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im7, Posi)
        Me.outilchange = 7
    End Sub
    Private Sub im8_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im8.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im8, Posi)
        Me.outilchange = 8
    End Sub
    Private Sub im9_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im9.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im9, Posi)
        Me.outilchange = 9
    End Sub
    Private Sub im10_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im10.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im10, Posi)
        Me.outilchange = 10
    End Sub
    Private Sub im11_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im11.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im11, Posi)
        Me.outilchange = 11
    End Sub
    Private Sub im12_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles im12.MouseDown
        Dim Posi As Point
        Posi.X = e.X
        Posi.Y = e.Y
        Me.choixoutil.Show(Me.im12, Posi)
        Me.outilchange = 12
    End Sub
    ''' <summary>
    ''' Menu choice for type 1 stores 1 in column 1 of the remembered row and shows I1's image in
    ''' that row's picture. The other four outiltype handlers follow this same pattern with their
    ''' own number and image.
    ''' </summary>
    Private Sub outiltype1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype1.Click
        Me.fr.Tourdon(Me.outilchange, 1) = 1
        ' Picks the picture by row number, so outilchange = 7 updates im7. A row outside 1 to 12
        ' matches no case, and then only the table entry changes.
        Select Case Me.outilchange
            Case 1
                Me.im1.Image = Me.I1.Image
            Case 2
                Me.im2.Image = Me.I1.Image
            Case 3
                Me.im3.Image = Me.I1.Image
            Case 4
                Me.im4.Image = Me.I1.Image
            Case 5
                Me.im5.Image = Me.I1.Image
            Case 6
                Me.im6.Image = Me.I1.Image
            Case 7
                Me.im7.Image = Me.I1.Image
            Case 8
                Me.im8.Image = Me.I1.Image
            Case 9
                Me.im9.Image = Me.I1.Image
            Case 10
                Me.im10.Image = Me.I1.Image
            Case 11
                Me.im11.Image = Me.I1.Image
            Case 12
                Me.im12.Image = Me.I1.Image
        End Select
    End Sub
    ''' <summary>
    ''' Type 2 works like outiltype1 with the value 2 and I2's image; I2 is also what imdes(2)
    ''' holds, so reopening the form shows the same picture.
    ''' </summary>
    Private Sub outiltype2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype2.Click
        Me.fr.Tourdon(Me.outilchange, 1) = 2
        Select Case Me.outilchange
            Case 1
                Me.im1.Image = Me.I2.Image
            Case 2
                Me.im2.Image = Me.I2.Image
            Case 3
                Me.im3.Image = Me.I2.Image
            Case 4
                Me.im4.Image = Me.I2.Image
            Case 5
                Me.im5.Image = Me.I2.Image
            Case 6
                Me.im6.Image = Me.I2.Image
            Case 7
                Me.im7.Image = Me.I2.Image
            Case 8
                Me.im8.Image = Me.I2.Image
            Case 9
                Me.im9.Image = Me.I2.Image
            Case 10
                Me.im10.Image = Me.I2.Image
            Case 11
                Me.im11.Image = Me.I2.Image
            Case 12
                Me.im12.Image = Me.I2.Image
        End Select
    End Sub
    ''' <summary>
    ''' Type 3 stores 3 and shows I3's image, which matches imdes(3) on the next load.
    ''' </summary>
    Private Sub outiltype3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype3.Click
        Me.fr.Tourdon(Me.outilchange, 1) = 3
        Select Case Me.outilchange
            Case 1
                Me.im1.Image = Me.I3.Image
            Case 2
                Me.im2.Image = Me.I3.Image
            Case 3
                Me.im3.Image = Me.I3.Image
            Case 4
                Me.im4.Image = Me.I3.Image
            Case 5
                Me.im5.Image = Me.I3.Image
            Case 6
                Me.im6.Image = Me.I3.Image
            Case 7
                Me.im7.Image = Me.I3.Image
            Case 8
                Me.im8.Image = Me.I3.Image
            Case 9
                Me.im9.Image = Me.I3.Image
            Case 10
                Me.im10.Image = Me.I3.Image
            Case 11
                Me.im11.Image = Me.I3.Image
            Case 12
                Me.im12.Image = Me.I3.Image
        End Select
    End Sub

    ''' <summary>
    ''' Type 4 stores 4 and shows I4's image, which matches imdes(4) on the next load.
    ''' </summary>
    Private Sub outiltype4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype4.Click
        Me.fr.Tourdon(Me.outilchange, 1) = 4
        Select Case Me.outilchange
            Case 1
                Me.im1.Image = Me.I4.Image
            Case 2
                Me.im2.Image = Me.I4.Image
            Case 3
                Me.im3.Image = Me.I4.Image
            Case 4
                Me.im4.Image = Me.I4.Image
            Case 5
                Me.im5.Image = Me.I4.Image
            Case 6
                Me.im6.Image = Me.I4.Image
            Case 7
                Me.im7.Image = Me.I4.Image
            Case 8
                Me.im8.Image = Me.I4.Image
            Case 9
                Me.im9.Image = Me.I4.Image
            Case 10
                Me.im10.Image = Me.I4.Image
            Case 11
                Me.im11.Image = Me.I4.Image
            Case 12
                Me.im12.Image = Me.I4.Image
        End Select
    End Sub

    ''' <summary>
    ''' Type 5 stores 5 and shows I5's image. This is the highest type that imdes can display
    ''' without an index error on load.
    ''' </summary>
    Private Sub outiltype5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles outiltype5.Click
        Me.fr.Tourdon(Me.outilchange, 1) = 5
        Select Case Me.outilchange
            Case 1
                Me.im1.Image = Me.I5.Image
            Case 2
                Me.im2.Image = Me.I5.Image
            Case 3
                Me.im3.Image = Me.I5.Image
            Case 4
                Me.im4.Image = Me.I5.Image
            Case 5
                Me.im5.Image = Me.I5.Image
            Case 6
                Me.im6.Image = Me.I5.Image
            Case 7
                Me.im7.Image = Me.I5.Image
            Case 8
                Me.im8.Image = Me.I5.Image
            Case 9
                Me.im9.Image = Me.I5.Image
            Case 10
                Me.im10.Image = Me.I5.Image
            Case 11
                Me.im11.Image = Me.I5.Image
            Case 12
                Me.im12.Image = Me.I5.Image
        End Select
    End Sub
#End Region

End Class
End Namespace
