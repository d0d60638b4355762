' Handles one recent-file entry. Clicking Open hides the main form's recent-file panel, loads the
' path shown in PathFile, recolours the program text and copies this entry's type and config
' labels to the main form. Any exception hides the panel and shows the path and error message.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Namespace SIMUL_CNC
Public Class RecentFile
    Dim Fp As FormPrincipale

    Public Sub New(ByVal fi As Object)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        ' fi must be a FormPrincipale, otherwise CType throws.
        Fp = CType(fi, FormPrincipale)
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub BtnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOpen.Click
        Try
            Fp.PanelRecentFile.Visible = False
            Fp.Refresh()
            Fp.lectureFILE(PathFile.Text)
            ColorationSyntaxique.RTB_Color_Rapide(Fp.progaffich)
            Fp.Labelprog.Text = PathFile.Text
            Fp.openfiletool()
            Fp.typecnc2.Text = LabelType.Text
            Fp.configbox.Text = LabelConfig.Text
        Catch ex As Exception
            Fp.PanelRecentFile.Visible = False
            System.Windows.Forms.MessageBox.Show("Impossible d'ouvrir le fichier : " & PathFile.Text & vbCrLf & ex.Message, "SIMUL_CNC", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
        End Try

    End Sub
End Class
End Namespace
