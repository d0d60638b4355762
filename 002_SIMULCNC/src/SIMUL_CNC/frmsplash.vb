' Splash window: loading it sets up the user path, shows the logo from disk, sizes the form to it,
' lays the labels along the bottom edge and runs the licence check that decides demo mode. A timer
' tick or a click on the logo closes it, and closing loads recent files only outside demo mode.
Namespace SIMUL_CNC
Public Class Frmsplash

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub Frmsplash_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed

		If WriteTxt.MODE_DEMO = False Then FormG.AfficheRecentFile()

		' The image is detached from the box before it is disposed so the box never holds a
		' disposed image, and disposing releases the file that Image.FromFile keeps open.
		Dim logo As Image = PictureLogo.Image
		PictureLogo.Image = Nothing
		If logo IsNot Nothing Then logo.Dispose()

	End Sub

    Private Sub Frmsplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		'initialise le documents user
		WriteTxt.InitialisePathUser()

		PictureLogo.Image = Image.FromFile(Application.StartupPath & "/dataimg/simulcncsplash.png")
		Me.Width = PictureLogo.Width
		Me.Height = PictureLogo.Height
		LabelDate.Text = "12/05/2019"

		' affichage
		LabelTitre.Left = -2
		LabelTitre.Width = Me.Width + 4

		'Verification de la licence
		nomprop = "D"
		Dim valres_licence As Short
		valres_licence = verifLicence()

		LabelTitle.Left = Me.Width - LabelTitle.Width - 1
		LabelTitle.Top = Me.Height - LabelTitle.Height - 1
		LabelDate.Top = LabelTitle.Top
		LabelDate.Left = 5
		LabelDate.Height = LabelTitle.Height

		labelnum.Top = LabelDate.Top
		labelnum.Left = LabelDate.Left + LabelDate.Width + 10
		labelnum.Height = LabelTitle.Height
		labelnum.Text = getTempValid.getnumbertemp()

		LabelType.Left = 1
		LabelType.Top = Me.Height - LabelTitle.Height - 1
		LabelType.Height = LabelTitle.Height
		LabelType.Width = Me.Width - LabelTitle.Width

		' The Short result is compared with False, that is 0, so any nonzero result counts as
		' licensed.
		If valres_licence = False Then
			'MODE DEMO
			LabelTitle.Text = "DEMO"
		Else
			WriteTxt.MODE_DEMO = False
			lic = 1
			LabelTitle.Text = "-" + nomprop.ToUpper
		End If

    End Sub


    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureLogo.Click
        Me.Close()
	End Sub


End Class
End Namespace
