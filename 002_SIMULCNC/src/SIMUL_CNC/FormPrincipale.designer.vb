Namespace SIMUL_CNC
Partial Class FormPrincipale
    Inherits System.Windows.Forms.Form

    Friend WithEvents MenuScript As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfiguration As System.Windows.Forms.MenuItem
    Friend WithEvents MenuConfig As System.Windows.Forms.MenuItem
    Friend WithEvents PanelRecentFile As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RecentFile As System.Windows.Forms.MenuItem
    Friend WithEvents FermerRecent As System.Windows.Forms.Label
    Friend WithEvents ExportDXF As System.Windows.Forms.MenuItem
    Friend WithEvents PanelCoordos As System.Windows.Forms.Panel
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Fichier As System.Windows.Forms.MenuItem
    Friend WithEvents Nouveau As System.Windows.Forms.MenuItem
    Friend WithEvents Ouvrir As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents Enregistrer As System.Windows.Forms.MenuItem
    Friend WithEvents Enregistrersous As System.Windows.Forms.MenuItem
    Friend WithEvents outilimage1 As System.Windows.Forms.ImageList
    Friend WithEvents Imagefonctions As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageListoffice As System.Windows.Forms.ImageList
    Friend WithEvents menuzoom As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents C_OUVRIR As System.Windows.Forms.OpenFileDialog
    Public WithEvents perpendiculaire As System.Windows.Forms.Button
    Friend WithEvents tangente As System.Windows.Forms.Button
    Friend WithEvents ajuste As System.Windows.Forms.Button
    Friend WithEvents loupe As System.Windows.Forms.Button
    Friend WithEvents cotat As System.Windows.Forms.Button
    Friend WithEvents movecur As System.Windows.Forms.Button
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents Imagexpoffice As System.Windows.Forms.ImageList
    Friend WithEvents Imagecalque As System.Windows.Forms.ImageList
    Friend WithEvents efface As System.Windows.Forms.Button
    Friend WithEvents PanelContains As System.Windows.Forms.Panel

    Friend WithEvents prog As System.Windows.Forms.TextBox
    Friend WithEvents Labelprog As System.Windows.Forms.Label
    Friend WithEvents MenuItem30 As MenuItem
    Friend WithEvents MenuItem8 As MenuItem
    Friend WithEvents MenuItem9 As MenuItem
    Friend WithEvents MenuHelp As MenuItem
    Friend WithEvents MenuAbout As MenuItem
    Friend WithEvents MenuLicence As MenuItem
    Friend WithEvents MenuItem14 As MenuItem
    Friend WithEvents MenuItem15 As MenuItem
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents ListBox3 As ListBox
    Friend WithEvents configbox As System.Windows.Forms.ComboBox
    Friend WithEvents editmenu As System.Windows.Forms.PictureBox
    Friend WithEvents originemenu As System.Windows.Forms.PictureBox
    Friend WithEvents Timeredit As System.Windows.Forms.Timer
    Friend WithEvents Timerorig As System.Windows.Forms.Timer
    Friend WithEvents infomenu As System.Windows.Forms.PictureBox
End Class
End Namespace
