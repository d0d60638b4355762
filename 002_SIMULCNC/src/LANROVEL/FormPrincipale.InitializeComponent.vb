Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(FormPrincipale))
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.Fichier = New System.Windows.Forms.MenuItem
        Me.Nouveau = New System.Windows.Forms.MenuItem
        Me.Ouvrir = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.Enregistrer = New System.Windows.Forms.MenuItem
        Me.Enregistrersous = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.fois1 = New System.Windows.Forms.MenuItem
        Me.fois10 = New System.Windows.Forms.MenuItem
        Me.fois100 = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.Noteinfo = New System.Windows.Forms.TextBox
        Me.Imagefonctions = New System.Windows.Forms.ImageList(Me.components)
        Me.outilimage1 = New System.Windows.Forms.ImageList(Me.components)
        Me.ImageListoffice = New System.Windows.Forms.ImageList(Me.components)
        Me.Imagexpoffice = New System.Windows.Forms.ImageList(Me.components)
        Me.menuzoom = New System.Windows.Forms.ContextMenu
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog
        Me.C_OUVRIR = New System.Windows.Forms.OpenFileDialog
        Me.perpendiculaire = New System.Windows.Forms.Button
        Me.tangente = New System.Windows.Forms.Button
        Me.movecur = New System.Windows.Forms.Button
        Me.ajuste = New System.Windows.Forms.Button
        Me.loupe = New System.Windows.Forms.Button
        Me.cotat = New System.Windows.Forms.Button
        Me.ToolBar2 = New System.Windows.Forms.ToolBar
        Me.S1 = New System.Windows.Forms.ToolBarButton
        Me.S2 = New System.Windows.Forms.ToolBarButton
        Me.S3 = New System.Windows.Forms.ToolBarButton
        Me.nouv = New System.Windows.Forms.ToolBarButton
        Me.ouvr = New System.Windows.Forms.ToolBarButton
        Me.Bimprimer = New System.Windows.Forms.ToolBarButton
        Me.Benregistrer = New System.Windows.Forms.ToolBarButton
        Me.S4 = New System.Windows.Forms.ToolBarButton
        Me.anul = New System.Windows.Forms.ToolBarButton
        Me.S5 = New System.Windows.Forms.ToolBarButton
        Me.loupepm = New System.Windows.Forms.ToolBarButton
        Me.loupeétend = New System.Windows.Forms.ToolBarButton
        Me.deplce = New System.Windows.Forms.ToolBarButton
        Me.ToolBarButton1 = New System.Windows.Forms.ToolBarButton
        Me.gescalq = New System.Windows.Forms.ToolBarButton
        Me.doout = New System.Windows.Forms.ToolBarButton
        Me.Combocalque = New System.Windows.Forms.ComboBox
        Me.Toolcalque = New System.Windows.Forms.ToolBar
        Me.gestop = New System.Windows.Forms.ToolBarButton
        Me.nouveaucalque = New System.Windows.Forms.ToolBarButton
        Me.visiblecalque = New System.Windows.Forms.ToolBarButton
        Me.blockcalque = New System.Windows.Forms.ToolBarButton
        Me.supprimecalque = New System.Windows.Forms.ToolBarButton
        Me.Imagecalque = New System.Windows.Forms.ImageList(Me.components)
        Me.Combotrait = New System.Windows.Forms.ComboBox
        Me.efface = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.barre2 = New System.Windows.Forms.PictureBox
        Me.barre = New System.Windows.Forms.PictureBox
        Me.configbox = New System.Windows.Forms.ComboBox
        Me.Labelprog = New System.Windows.Forms.Label
        Me.prog = New System.Windows.Forms.TextBox
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.DepaX = New System.Windows.Forms.NumericUpDown
        Me.DepaY = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.typecnc = New System.Windows.Forms.ComboBox
        Me.ToolBar3 = New System.Windows.Forms.ToolBar
        Me.Helpcnc = New System.Windows.Forms.HelpProvider
        Me.editmenu = New System.Windows.Forms.PictureBox
        Me.Accrochebutton = New System.Windows.Forms.ToolBarButton
        Me.grille = New System.Windows.Forms.ToolBarButton
        Me.ToolBar1 = New System.Windows.Forms.ToolBar
        Me.CSI = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.ListBox2 = New System.Windows.Forms.ListBox
        Me.ListBox3 = New System.Windows.Forms.ListBox
        Me.originemenu = New System.Windows.Forms.PictureBox
        Me.Timeredit = New System.Windows.Forms.Timer(Me.components)
        Me.Timerorig = New System.Windows.Forms.Timer(Me.components)
        Me.infomenu = New System.Windows.Forms.PictureBox
        Me.Timerinfo = New System.Windows.Forms.Timer(Me.components)
        Me.editfeuil = New System.Windows.Forms.Panel
        Me.editionbox = New System.Windows.Forms.ComboBox
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.passe2 = New System.Windows.Forms.NumericUpDown
        Me.ER2 = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.prof2 = New System.Windows.Forms.NumericUpDown
        Me.Textm6 = New System.Windows.Forms.TextBox
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.remo = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.prof = New System.Windows.Forms.NumericUpDown
        Me.Button1 = New System.Windows.Forms.Button
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.outilnum = New System.Windows.Forms.NumericUpDown
        Me.origifeuil = New System.Windows.Forms.Panel
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Gdecz = New System.Windows.Forms.NumericUpDown
        Me.Gdecy = New System.Windows.Forms.NumericUpDown
        Me.Gdecx = New System.Windows.Forms.NumericUpDown
        Me.Label25 = New System.Windows.Forms.Label
        Me.originebox = New System.Windows.Forms.ComboBox
        Me.PictureBox2 = New System.Windows.Forms.PictureBox
        Me.infofeuil = New System.Windows.Forms.Panel
        Me.Label32 = New System.Windows.Forms.Label
        Me.TPU = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.AT = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Button2 = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.V0 = New System.Windows.Forms.Label
        Me.V15 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.V14 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.V13 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.V12 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.V11 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.V10 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.V9 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.V8 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.V7 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.V6 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.V5 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.V4 = New System.Windows.Forms.Label
        Me.g77v4 = New System.Windows.Forms.Label
        Me.V3 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.V2 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.V1 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.titrresd = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        CType(Me.DepaX, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DepaY, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CSI, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.editfeuil.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.passe2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ER2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.prof2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.remo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.prof, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        CType(Me.outilnum, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.origifeuil.SuspendLayout()
        CType(Me.Gdecz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Gdecy, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Gdecx, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.infofeuil.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Fichier, Me.MenuItem2, Me.MenuItem8, Me.MenuItem30, Me.MenuItem13})
        '
        'Fichier
        '
        Me.Fichier.Index = 0
        Me.Fichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Nouveau, Me.Ouvrir, Me.MenuItem1, Me.Enregistrer, Me.Enregistrersous, Me.MenuItem29})
        Me.Fichier.Text = "Fichier"
        '
        'Nouveau
        '
        Me.Nouveau.Index = 0
        Me.Nouveau.Text = "Nouveau"
        '
        'Ouvrir
        '
        Me.Ouvrir.Index = 1
        Me.Ouvrir.Text = "Ouvrir"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 2
        Me.MenuItem1.Text = "-"
        '
        'Enregistrer
        '
        Me.Enregistrer.Index = 3
        Me.Enregistrer.Text = "Enregistrer"
        '
        'Enregistrersous
        '
        Me.Enregistrersous.Index = 4
        Me.Enregistrersous.Text = "Enregistrer sous .."
        '
        'MenuItem29
        '
        Me.MenuItem29.Index = 5
        Me.MenuItem29.Text = "imprimer"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 1
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem21, Me.MenuItem6, Me.MenuItem19})
        Me.MenuItem2.Text = "Affichage"
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 0
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem5, Me.MenuItem7})
        Me.MenuItem3.Text = "Zoom"
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 0
        Me.MenuItem4.Text = "Zoom étendu"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 1
        Me.MenuItem5.Text = "Zoom fenètre"
        Me.MenuItem5.Visible = False
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "Zoom +\-"
        '
        'MenuItem21
        '
        Me.MenuItem21.Index = 1
        Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.fois1, Me.fois10, Me.fois100})
        Me.MenuItem21.Text = "Zoom draw"
        '
        'fois1
        '
        Me.fois1.Checked = True
        Me.fois1.Index = 0
        Me.fois1.Text = "X 1"
        '
        'fois10
        '
        Me.fois10.Index = 1
        Me.fois10.Text = "X 10"
        '
        'fois100
        '
        Me.fois100.Index = 2
        Me.fois100.Text = "X 15"
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 2
        Me.MenuItem6.Text = "Déplacer"
        '
        'MenuItem19
        '
        Me.MenuItem19.Index = 3
        Me.MenuItem19.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem18})
        Me.MenuItem19.Text = "affichage spécial"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 0
        Me.MenuItem18.Text = "Affichage paramètres armoire en cours"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 2
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.MenuItem10, Me.MenuItem20})
        Me.MenuItem8.Text = "Options"
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 0
        Me.MenuItem9.Text = "Trajet centre"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 1
        Me.MenuItem10.Text = "Coordonées X Y"
        '
        'MenuItem20
        '
        Me.MenuItem20.Index = 2
        Me.MenuItem20.Text = "Armoire CNC"
        '
        'MenuItem30
        '
        Me.MenuItem30.Index = 3
        Me.MenuItem30.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem11, Me.MenuItem16, Me.MenuItem17, Me.MenuItem12})
        Me.MenuItem30.Text = "Aide"
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 0
        Me.MenuItem11.Text = "Sommaire de l'aide"
        '
        'MenuItem16
        '
        Me.MenuItem16.Index = 1
        Me.MenuItem16.Text = "Example of milling"
        '
        'MenuItem17
        '
        Me.MenuItem17.Index = 2
        Me.MenuItem17.Text = "Example of turning"
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 3
        Me.MenuItem12.Text = "A Propos ..."
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 4
        Me.MenuItem13.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem15})
        Me.MenuItem13.Text = "Licence.."
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 0
        Me.MenuItem14.Text = "Accéder a votre numéro de licence"
        '
        'MenuItem15
        '
        Me.MenuItem15.Index = 1
        Me.MenuItem15.Text = "Information sur la prochaine version de Simul CNC.ang"
        '
        'Noteinfo
        '
        Me.Noteinfo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Noteinfo.Location = New System.Drawing.Point(832, 400)
        Me.Noteinfo.Name = "Noteinfo"
        Me.Noteinfo.Size = New System.Drawing.Size(64, 20)
        Me.Noteinfo.TabIndex = 3
        Me.Noteinfo.Text = ""
        Me.Noteinfo.Visible = False
        '
        'Imagefonctions
        '
        Me.Imagefonctions.ImageSize = New System.Drawing.Size(20, 20)
        Me.Imagefonctions.TransparentColor = System.Drawing.Color.Transparent
        '
        'outilimage1
        '
        Me.outilimage1.ImageSize = New System.Drawing.Size(20, 20)
        Me.outilimage1.ImageStream = CType(resources.GetObject("outilimage1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.outilimage1.TransparentColor = System.Drawing.Color.Transparent
        '
        'ImageListoffice
        '
        Me.ImageListoffice.ImageSize = New System.Drawing.Size(23, 23)
        Me.ImageListoffice.ImageStream = CType(resources.GetObject("ImageListoffice.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListoffice.TransparentColor = System.Drawing.Color.Transparent
        '
        'Imagexpoffice
        '
        Me.Imagexpoffice.ImageSize = New System.Drawing.Size(20, 20)
        Me.Imagexpoffice.ImageStream = CType(resources.GetObject("Imagexpoffice.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagexpoffice.TransparentColor = System.Drawing.Color.Transparent
        '
        'menuzoom
        '
        Me.menuzoom.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem26, Me.MenuItem27})
        '
        'MenuItem26
        '
        Me.MenuItem26.Index = 0
        Me.MenuItem26.Text = "Zoom étendu"
        '
        'MenuItem27
        '
        Me.MenuItem27.Index = 1
        Me.MenuItem27.Text = "Zoom +/-"
        '
        'SaveFileDialog1
        '
        Me.SaveFileDialog1.Filter = "Programme iso (*.iso)|*.iso"
        '
        'perpendiculaire
        '
        Me.perpendiculaire.Location = New System.Drawing.Point(64, 48)
        Me.perpendiculaire.Name = "perpendiculaire"
        Me.perpendiculaire.Size = New System.Drawing.Size(64, 16)
        Me.perpendiculaire.TabIndex = 12
        Me.perpendiculaire.Text = "perpen"
        Me.perpendiculaire.Visible = False
        '
        'tangente
        '
        Me.tangente.Location = New System.Drawing.Point(64, 128)
        Me.tangente.Name = "tangente"
        Me.tangente.Size = New System.Drawing.Size(64, 16)
        Me.tangente.TabIndex = 13
        Me.tangente.Text = "tangente"
        Me.tangente.Visible = False
        '
        'movecur
        '
        Me.movecur.Location = New System.Drawing.Point(64, 64)
        Me.movecur.Name = "movecur"
        Me.movecur.Size = New System.Drawing.Size(64, 16)
        Me.movecur.TabIndex = 14
        Me.movecur.Text = "move"
        Me.movecur.Visible = False
        '
        'ajuste
        '
        Me.ajuste.Location = New System.Drawing.Point(64, 80)
        Me.ajuste.Name = "ajuste"
        Me.ajuste.Size = New System.Drawing.Size(64, 16)
        Me.ajuste.TabIndex = 15
        Me.ajuste.Text = "ajuste"
        Me.ajuste.Visible = False
        '
        'loupe
        '
        Me.loupe.Location = New System.Drawing.Point(64, 96)
        Me.loupe.Name = "loupe"
        Me.loupe.Size = New System.Drawing.Size(64, 16)
        Me.loupe.TabIndex = 16
        Me.loupe.Text = "loupe"
        Me.loupe.Visible = False
        '
        'cotat
        '
        Me.cotat.Location = New System.Drawing.Point(64, 112)
        Me.cotat.Name = "cotat"
        Me.cotat.Size = New System.Drawing.Size(64, 16)
        Me.cotat.TabIndex = 17
        Me.cotat.Text = "cotation"
        Me.cotat.Visible = False
        '
        'ToolBar2
        '
        Me.ToolBar2.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.S1, Me.S2, Me.S3, Me.nouv, Me.ouvr, Me.Bimprimer, Me.Benregistrer, Me.S4, Me.anul, Me.S5, Me.loupepm, Me.loupeétend, Me.deplce, Me.ToolBarButton1, Me.gescalq, Me.doout})
        Me.ToolBar2.ButtonSize = New System.Drawing.Size(22, 22)
        Me.ToolBar2.DropDownArrows = True
        Me.ToolBar2.ImageList = Me.ImageListoffice
        Me.ToolBar2.Location = New System.Drawing.Point(0, 0)
        Me.ToolBar2.Name = "ToolBar2"
        Me.ToolBar2.ShowToolTips = True
        Me.ToolBar2.Size = New System.Drawing.Size(1000, 35)
        Me.ToolBar2.TabIndex = 19
        '
        'S1
        '
        Me.S1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'S2
        '
        Me.S2.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'S3
        '
        Me.S3.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'nouv
        '
        Me.nouv.ImageIndex = 0
        Me.nouv.Visible = False
        '
        'ouvr
        '
        Me.ouvr.ImageIndex = 1
        '
        'Bimprimer
        '
        Me.Bimprimer.ImageIndex = 2
        '
        'Benregistrer
        '
        Me.Benregistrer.ImageIndex = 3
        '
        'S4
        '
        Me.S4.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'anul
        '
        Me.anul.ImageIndex = 4
        Me.anul.Visible = False
        '
        'S5
        '
        Me.S5.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'loupepm
        '
        Me.loupepm.ImageIndex = 6
        '
        'loupeétend
        '
        Me.loupeétend.ImageIndex = 7
        '
        'deplce
        '
        Me.deplce.ImageIndex = 8
        '
        'ToolBarButton1
        '
        Me.ToolBarButton1.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        Me.ToolBarButton1.Visible = False
        '
        'gescalq
        '
        Me.gescalq.ImageIndex = 9
        Me.gescalq.Visible = False
        '
        'doout
        '
        Me.doout.ImageIndex = 10
        '
        'Combocalque
        '
        Me.Combocalque.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combocalque.Location = New System.Drawing.Point(768, 8)
        Me.Combocalque.Name = "Combocalque"
        Me.Combocalque.Size = New System.Drawing.Size(128, 21)
        Me.Combocalque.TabIndex = 23
        Me.Combocalque.Visible = False
        '
        'Toolcalque
        '
        Me.Toolcalque.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Toolcalque.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.gestop, Me.nouveaucalque, Me.visiblecalque, Me.blockcalque, Me.supprimecalque})
        Me.Toolcalque.Dock = System.Windows.Forms.DockStyle.None
        Me.Toolcalque.DropDownArrows = True
        Me.Toolcalque.ImageList = Me.Imagecalque
        Me.Toolcalque.Location = New System.Drawing.Point(712, 32)
        Me.Toolcalque.Name = "Toolcalque"
        Me.Toolcalque.ShowToolTips = True
        Me.Toolcalque.Size = New System.Drawing.Size(120, 28)
        Me.Toolcalque.TabIndex = 27
        Me.Toolcalque.Visible = False
        '
        'gestop
        '
        Me.gestop.ImageIndex = 6
        Me.gestop.Pushed = True
        Me.gestop.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'nouveaucalque
        '
        Me.nouveaucalque.ImageIndex = 3
        '
        'visiblecalque
        '
        Me.visiblecalque.ImageIndex = 5
        '
        'blockcalque
        '
        Me.blockcalque.ImageIndex = 1
        '
        'supprimecalque
        '
        Me.supprimecalque.ImageIndex = 2
        '
        'Imagecalque
        '
        Me.Imagecalque.ImageSize = New System.Drawing.Size(16, 16)
        Me.Imagecalque.ImageStream = CType(resources.GetObject("Imagecalque.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.Imagecalque.TransparentColor = System.Drawing.Color.Transparent
        '
        'Combotrait
        '
        Me.Combotrait.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Combotrait.Items.AddRange(New Object() {"Trait 0.7", "Trait 0.5", "Trait  0.3", "Trait 0.1", "Trait pointillée 0.5", "Trait d'axe 0.3"})
        Me.Combotrait.Location = New System.Drawing.Point(768, 8)
        Me.Combotrait.Name = "Combotrait"
        Me.Combotrait.Size = New System.Drawing.Size(120, 21)
        Me.Combotrait.TabIndex = 29
        Me.Combotrait.Visible = False
        '
        'efface
        '
        Me.efface.Location = New System.Drawing.Point(64, 144)
        Me.efface.Name = "efface"
        Me.efface.Size = New System.Drawing.Size(64, 16)
        Me.efface.TabIndex = 31
        Me.efface.Text = "éfface"
        Me.efface.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.DarkGray
        Me.Panel1.Controls.Add(Me.barre2)
        Me.Panel1.Controls.Add(Me.barre)
        Me.Panel1.Controls.Add(Me.configbox)
        Me.Panel1.Controls.Add(Me.Labelprog)
        Me.Panel1.Controls.Add(Me.prog)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 35)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(208, 486)
        Me.Panel1.TabIndex = 33
        '
        'barre2
        '
        Me.barre2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.barre2.BackColor = System.Drawing.Color.Gray
        Me.barre2.Location = New System.Drawing.Point(16, 224)
        Me.barre2.Name = "barre2"
        Me.barre2.Size = New System.Drawing.Size(8, 8)
        Me.barre2.TabIndex = 5
        Me.barre2.TabStop = False
        Me.barre2.Visible = False
        '
        'barre
        '
        Me.barre.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.barre.BackColor = System.Drawing.Color.Gray
        Me.barre.Location = New System.Drawing.Point(192, 224)
        Me.barre.Name = "barre"
        Me.barre.Size = New System.Drawing.Size(8, 8)
        Me.barre.TabIndex = 4
        Me.barre.TabStop = False
        Me.barre.Visible = False
        '
        'configbox
        '
        Me.configbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.configbox.BackColor = System.Drawing.Color.Gray
        Me.configbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.configbox.ForeColor = System.Drawing.SystemColors.Window
        Me.configbox.Location = New System.Drawing.Point(0, 192)
        Me.configbox.Name = "configbox"
        Me.configbox.Size = New System.Drawing.Size(208, 21)
        Me.configbox.TabIndex = 3
        '
        'Labelprog
        '
        Me.Labelprog.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labelprog.Location = New System.Drawing.Point(0, 0)
        Me.Labelprog.Name = "Labelprog"
        Me.Labelprog.Size = New System.Drawing.Size(200, 24)
        Me.Labelprog.TabIndex = 2
        Me.Labelprog.Text = "PROGRAMME :"
        Me.Labelprog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'prog
        '
        Me.prog.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prog.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.prog.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.prog.Location = New System.Drawing.Point(0, 24)
        Me.prog.Multiline = True
        Me.prog.Name = "prog"
        Me.prog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.prog.Size = New System.Drawing.Size(208, 160)
        Me.prog.TabIndex = 1
        Me.prog.Text = ""
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(24, 224)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(169, 263)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'DepaX
        '
        Me.DepaX.Location = New System.Drawing.Point(368, 8)
        Me.DepaX.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.DepaX.Minimum = New Decimal(New Integer() {300, 0, 0, -2147483648})
        Me.DepaX.Name = "DepaX"
        Me.DepaX.Size = New System.Drawing.Size(48, 20)
        Me.DepaX.TabIndex = 35
        Me.DepaX.Value = New Decimal(New Integer() {20, 0, 0, -2147483648})
        '
        'DepaY
        '
        Me.DepaY.Location = New System.Drawing.Point(448, 8)
        Me.DepaY.Maximum = New Decimal(New Integer() {300, 0, 0, 0})
        Me.DepaY.Minimum = New Decimal(New Integer() {300, 0, 0, -2147483648})
        Me.DepaY.Name = "DepaY"
        Me.DepaY.Size = New System.Drawing.Size(48, 20)
        Me.DepaY.TabIndex = 36
        Me.DepaY.Value = New Decimal(New Integer() {20, 0, 0, -2147483648})
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Location = New System.Drawing.Point(264, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(104, 24)
        Me.Label1.TabIndex = 37
        Me.Label1.Text = "Starting point:    X"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Location = New System.Drawing.Point(424, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(16, 24)
        Me.Label2.TabIndex = 38
        Me.Label2.Text = "Y"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'typecnc
        '
        Me.typecnc.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.typecnc.Items.AddRange(New Object() {"CNC FRAISAGE", "CNC TOURNAGE"})
        Me.typecnc.Location = New System.Drawing.Point(512, 8)
        Me.typecnc.Name = "typecnc"
        Me.typecnc.Size = New System.Drawing.Size(104, 20)
        Me.typecnc.TabIndex = 40
        Me.typecnc.Text = "CNC FRAISAGE"
        '
        'ToolBar3
        '
        Me.ToolBar3.ButtonSize = New System.Drawing.Size(22, 22)
        Me.ToolBar3.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolBar3.DropDownArrows = True
        Me.ToolBar3.Location = New System.Drawing.Point(978, 35)
        Me.ToolBar3.Name = "ToolBar3"
        Me.ToolBar3.ShowToolTips = True
        Me.ToolBar3.Size = New System.Drawing.Size(22, 486)
        Me.ToolBar3.TabIndex = 42
        Me.ToolBar3.Visible = False
        '
        'Helpcnc
        '
        Me.Helpcnc.HelpNamespace = "C:\Documents and Settings\Utilisateur\Mes documents\Visual Studio Projects\SIMUL" & _
            "ATEUR CN\SIMULATEUR CN\bin\help\help.chm"
        '
        'editmenu
        '
        Me.editmenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Helpcnc.SetHelpKeyword(Me.editmenu, "")
        Me.Helpcnc.SetHelpString(Me.editmenu, "")
        Me.editmenu.Image = CType(resources.GetObject("editmenu.Image"), System.Drawing.Image)
        Me.editmenu.Location = New System.Drawing.Point(208, 56)
        Me.editmenu.Name = "editmenu"
        Me.Helpcnc.SetShowHelp(Me.editmenu, True)
        Me.editmenu.Size = New System.Drawing.Size(21, 47)
        Me.editmenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.editmenu.TabIndex = 53
        Me.editmenu.TabStop = False
        '
        'Accrochebutton
        '
        Me.Accrochebutton.ImageIndex = 0
        Me.Accrochebutton.Pushed = True
        Me.Accrochebutton.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'grille
        '
        Me.grille.ImageIndex = 13
        Me.grille.Style = System.Windows.Forms.ToolBarButtonStyle.ToggleButton
        '
        'ToolBar1
        '
        Me.ToolBar1.BackColor = System.Drawing.Color.DarkGray
        Me.ToolBar1.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.Accrochebutton, Me.grille})
        Me.ToolBar1.ButtonSize = New System.Drawing.Size(27, 26)
        Me.ToolBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.ToolBar1.DropDownArrows = True
        Me.ToolBar1.ImageList = Me.Imagefonctions
        Me.ToolBar1.Location = New System.Drawing.Point(0, 521)
        Me.ToolBar1.Name = "ToolBar1"
        Me.ToolBar1.ShowToolTips = True
        Me.ToolBar1.Size = New System.Drawing.Size(1000, 32)
        Me.ToolBar1.TabIndex = 4
        Me.ToolBar1.Visible = False
        '
        'CSI
        '
        Me.CSI.Increment = New Decimal(New Integer() {2, 0, 0, 0})
        Me.CSI.Location = New System.Drawing.Point(680, 8)
        Me.CSI.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.CSI.Name = "CSI"
        Me.CSI.Size = New System.Drawing.Size(72, 20)
        Me.CSI.TabIndex = 44
        Me.CSI.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.CSI.Value = New Decimal(New Integer() {8, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Location = New System.Drawing.Point(624, 8)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 24)
        Me.Label3.TabIndex = 45
        Me.Label3.Text = "cotation size :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBox1
        '
        Me.ListBox1.Items.AddRange(New Object() {"N10 M6 T1 D1 ( FRAISE 8) ", "N20 M3 S600 M8", "N30 G0 X-25 Y-10 Z2", "N40 G0 Z-16", "N50 G1 G42 X-25 Y0 F100", "N60 X53 ", "N70 G3 X62.39 Y6.58 R10", "N80 G1 X67.85 Y21.58", "N90 G3 X58.46 Y35 R10 ", "N100 G1 X54.14 Y35  ", "N110 G2 X49.43 Y38.33 I54.14 J40", "N120 G3 X30.57 Y38.33 I40 J35", "N130 G2 X25.86 Y35 I25.86 J40", "N140 G1 X18.31 ", "N150 G2 X12.66 Y37.34 R8", "N160 G1 X2.34 Y47.66", "N170 G2 X0 Y53.31 R8", "N180 G1 Y60.81", "N190 X-7.7", "N200 G3 X-22.7 Y45.81 I-7.7 J45.81", "N210 G1 Y35", "N220 G1 X-18.31", "N230 G2 X-12.66 Y32.66 R8", "N240 G1 X-2.34 Y22.34", "N250 G2 X0 Y16.69 R8", "N260 G1 X0 Y-20 ", "N270 G40", "N280 G0 Z200", "N290 M6 T2 D2 ( FRAISE 6 ) ", "N300 M3 S1000 M8", "N310 G0 X40 Y35", "N320 G0 Z2", "N330 G1 Z-8 F40", "N340 G1 G41 X35", "N350 G1 Y29", "N360 G3 X45 Y29 R5", "N370 G1 Y35", "N380 G3 X35 Y35 R5", "N390 G1 G40 X40", "N400 G0 Z200", "N410 M6 T3 D3 (POINTAGE)", "N420 M3 S1000 M8", "N430 G81 X10 Y16 Z-2 ER2", "N440 G91 X12", "N450 X12", "N460 X12 ", "N470 G80 G90", "N480 M6 T4 D4 (PERCACE)", "N490  M3 S1000 M8", "N500 G81 X10 Y16 Z-20 ER2", "N510 G77 N440 N470", "N520 M6 T5 D5 (TARAUDAGE)", "N530 M3 S1000 M8 ", "N540 G84 X10 Y16 Z-20 ER2  F100 ", "N550 G77 N440 N470", "N560  M6 T3 D3 (POINTAGE)", "N570 M3 S1000 M8", "N580 G81 X-10.2 Y50 Z-2 ER2", "N590 G80", "N600 M6 T6 D6 (PERCACE)", "N610 M3 S1000 M8", "N620 G81 X-10.2 Y50 Z-20 ER2", "N630 G80", "N640 M6 T7 D7 ", "N650 M3 S500 ", "N660 G84 X-10.2 Y50 Z-20 ER2", "N670 G80", "N680 G0 Z200", "N690 M2", "", "", "", "", "", "1"})
        Me.ListBox1.Location = New System.Drawing.Point(288, 64)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(168, 30)
        Me.ListBox1.TabIndex = 47
        Me.ListBox1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 4000
        '
        'ListBox2
        '
        Me.ListBox2.Items.AddRange(New Object() {"M6 T1 D1", "M3 S1500", "G0 X160 Z5", "G0 Z0 X67.92", "G1 X0 F100", "G0 Z5", "G0 X68", "G1 X67.92", "G1 Z-22.52", "G2 Z-27.52 X77.92 I77.92 J-22.52", "G1 X84.91", "G3 X90.71 Z-29.75 R3", "G1 X102.65 Z-52.22", "G1 Z-68.42", "G1 X119.52", "G3 X133.52 Z-75.42 R7", "G1 Z-80", "G1 X154.35", "G1 Z-89.65", "G0 X160", "G0 Z20", "M6 T2 D2", "M3 S500", "G0 X0", "G83 Z-100 ER2 P2", "G80", "M6 T3 D3", "M3 S1000", "G0 X0 Z0", "G1 X44", "G1 Z-44.82", "G1 X34", "G1 Z-90", "G1 X30", "G0 Z10", "M2  ", "", ""})
        Me.ListBox2.Location = New System.Drawing.Point(296, 120)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(168, 30)
        Me.ListBox2.TabIndex = 49
        Me.ListBox2.Visible = False
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(312, 184)
        Me.ListBox3.Name = "ListBox3"
        Me.ListBox3.Size = New System.Drawing.Size(216, 108)
        Me.ListBox3.TabIndex = 51
        Me.ListBox3.Visible = False
        '
        'originemenu
        '
        Me.originemenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.originemenu.Image = CType(resources.GetObject("originemenu.Image"), System.Drawing.Image)
        Me.originemenu.Location = New System.Drawing.Point(232, 64)
        Me.originemenu.Name = "originemenu"
        Me.originemenu.Size = New System.Drawing.Size(21, 47)
        Me.originemenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.originemenu.TabIndex = 54
        Me.originemenu.TabStop = False
        '
        'Timeredit
        '
        Me.Timeredit.Interval = 60
        '
        'Timerorig
        '
        Me.Timerorig.Interval = 60
        '
        'infomenu
        '
        Me.infomenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.infomenu.Image = CType(resources.GetObject("infomenu.Image"), System.Drawing.Image)
        Me.infomenu.Location = New System.Drawing.Point(264, 64)
        Me.infomenu.Name = "infomenu"
        Me.infomenu.Size = New System.Drawing.Size(21, 47)
        Me.infomenu.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.infomenu.TabIndex = 59
        Me.infomenu.TabStop = False
        '
        'Timerinfo
        '
        Me.Timerinfo.Interval = 60
        '
        'editfeuil
        '
        Me.editfeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.editfeuil.Controls.Add(Me.editionbox)
        Me.editfeuil.Controls.Add(Me.GroupBox3)
        Me.editfeuil.Controls.Add(Me.Textm6)
        Me.editfeuil.Controls.Add(Me.GroupBox2)
        Me.editfeuil.Controls.Add(Me.Button1)
        Me.editfeuil.Controls.Add(Me.Label4)
        Me.editfeuil.Controls.Add(Me.GroupBox1)
        Me.editfeuil.Location = New System.Drawing.Point(416, 240)
        Me.editfeuil.Name = "editfeuil"
        Me.editfeuil.Size = New System.Drawing.Size(192, 208)
        Me.editfeuil.TabIndex = 61
        Me.editfeuil.Visible = False
        '
        'editionbox
        '
        Me.editionbox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.editionbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.editionbox.Items.AddRange(New Object() {"Changement d'outil", "Cycle de perçage pointage", "Cycle de perçage débourage"})
        Me.editionbox.Location = New System.Drawing.Point(8, 24)
        Me.editionbox.Name = "editionbox"
        Me.editionbox.Size = New System.Drawing.Size(176, 21)
        Me.editionbox.TabIndex = 0
        '
        'GroupBox3
        '
        Me.GroupBox3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox3.Controls.Add(Me.Label23)
        Me.GroupBox3.Controls.Add(Me.passe2)
        Me.GroupBox3.Controls.Add(Me.ER2)
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.prof2)
        Me.GroupBox3.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(176, 80)
        Me.GroupBox3.TabIndex = 6
        Me.GroupBox3.TabStop = False
        '
        'Label23
        '
        Me.Label23.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label23.Location = New System.Drawing.Point(8, 56)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 16)
        Me.Label23.TabIndex = 5
        Me.Label23.Text = "Passe"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'passe2
        '
        Me.passe2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.passe2.Location = New System.Drawing.Point(80, 56)
        Me.passe2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.passe2.Name = "passe2"
        Me.passe2.Size = New System.Drawing.Size(80, 20)
        Me.passe2.TabIndex = 4
        Me.passe2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.passe2.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'ER2
        '
        Me.ER2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ER2.Location = New System.Drawing.Point(80, 32)
        Me.ER2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ER2.Name = "ER2"
        Me.ER2.Size = New System.Drawing.Size(80, 20)
        Me.ER2.TabIndex = 3
        Me.ER2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ER2.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label19.Location = New System.Drawing.Point(8, 32)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(64, 24)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Remontée"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label21
        '
        Me.Label21.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label21.Location = New System.Drawing.Point(8, 16)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(64, 16)
        Me.Label21.TabIndex = 1
        Me.Label21.Text = "profondeur"
        '
        'prof2
        '
        Me.prof2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prof2.Location = New System.Drawing.Point(80, 8)
        Me.prof2.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.prof2.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.prof2.Name = "prof2"
        Me.prof2.Size = New System.Drawing.Size(80, 20)
        Me.prof2.TabIndex = 0
        Me.prof2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.prof2.Value = New Decimal(New Integer() {10, 0, 0, -2147483648})
        '
        'Textm6
        '
        Me.Textm6.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Textm6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textm6.ForeColor = System.Drawing.Color.Blue
        Me.Textm6.Location = New System.Drawing.Point(8, 120)
        Me.Textm6.Multiline = True
        Me.Textm6.Name = "Textm6"
        Me.Textm6.Size = New System.Drawing.Size(176, 64)
        Me.Textm6.TabIndex = 3
        Me.Textm6.Text = ""
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.remo)
        Me.GroupBox2.Controls.Add(Me.Label17)
        Me.GroupBox2.Controls.Add(Me.Label15)
        Me.GroupBox2.Controls.Add(Me.prof)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(176, 80)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        '
        'remo
        '
        Me.remo.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.remo.Location = New System.Drawing.Point(80, 48)
        Me.remo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.remo.Name = "remo"
        Me.remo.Size = New System.Drawing.Size(80, 20)
        Me.remo.TabIndex = 3
        Me.remo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.remo.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label17.Location = New System.Drawing.Point(8, 48)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(64, 24)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Remontée"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label15
        '
        Me.Label15.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label15.Location = New System.Drawing.Point(8, 16)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(64, 24)
        Me.Label15.TabIndex = 1
        Me.Label15.Text = "Profondeur"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prof
        '
        Me.prof.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.prof.Location = New System.Drawing.Point(80, 16)
        Me.prof.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.prof.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.prof.Name = "prof"
        Me.prof.Size = New System.Drawing.Size(80, 20)
        Me.prof.TabIndex = 0
        Me.prof.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.prof.Value = New Decimal(New Integer() {10, 0, 0, -2147483648})
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(8, 184)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(176, 16)
        Me.Button1.TabIndex = 4
        Me.Button1.Text = "<"
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.Location = New System.Drawing.Point(8, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 24)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "Edition rapide de programme"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.outilnum)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 40)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(176, 80)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label5.Location = New System.Drawing.Point(8, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "N° outil"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'outilnum
        '
        Me.outilnum.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.outilnum.Location = New System.Drawing.Point(96, 32)
        Me.outilnum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.outilnum.Name = "outilnum"
        Me.outilnum.Size = New System.Drawing.Size(64, 20)
        Me.outilnum.TabIndex = 0
        Me.outilnum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.outilnum.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'origifeuil
        '
        Me.origifeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.origifeuil.Controls.Add(Me.Label29)
        Me.origifeuil.Controls.Add(Me.Label28)
        Me.origifeuil.Controls.Add(Me.Label27)
        Me.origifeuil.Controls.Add(Me.Gdecz)
        Me.origifeuil.Controls.Add(Me.Gdecy)
        Me.origifeuil.Controls.Add(Me.Gdecx)
        Me.origifeuil.Controls.Add(Me.Label25)
        Me.origifeuil.Controls.Add(Me.originebox)
        Me.origifeuil.Controls.Add(Me.PictureBox2)
        Me.origifeuil.Location = New System.Drawing.Point(312, 40)
        Me.origifeuil.Name = "origifeuil"
        Me.origifeuil.Size = New System.Drawing.Size(184, 184)
        Me.origifeuil.TabIndex = 62
        Me.origifeuil.Visible = False
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(8, 144)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(56, 24)
        Me.Label29.TabIndex = 8
        Me.Label29.Text = "dec Z"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label28
        '
        Me.Label28.Location = New System.Drawing.Point(8, 120)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(56, 24)
        Me.Label28.TabIndex = 7
        Me.Label28.Text = "dec Y"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(8, 96)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(56, 24)
        Me.Label27.TabIndex = 6
        Me.Label27.Text = "dec X"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Gdecz
        '
        Me.Gdecz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gdecz.DecimalPlaces = 2
        Me.Gdecz.Location = New System.Drawing.Point(64, 144)
        Me.Gdecz.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecz.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecz.Name = "Gdecz"
        Me.Gdecz.Size = New System.Drawing.Size(112, 20)
        Me.Gdecz.TabIndex = 5
        Me.Gdecz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Gdecy
        '
        Me.Gdecy.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gdecy.DecimalPlaces = 2
        Me.Gdecy.Location = New System.Drawing.Point(64, 120)
        Me.Gdecy.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecy.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecy.Name = "Gdecy"
        Me.Gdecy.Size = New System.Drawing.Size(112, 20)
        Me.Gdecy.TabIndex = 4
        Me.Gdecy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Gdecx
        '
        Me.Gdecx.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Gdecx.DecimalPlaces = 2
        Me.Gdecx.Location = New System.Drawing.Point(64, 96)
        Me.Gdecx.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecx.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecx.Name = "Gdecx"
        Me.Gdecx.Size = New System.Drawing.Size(112, 20)
        Me.Gdecx.TabIndex = 3
        Me.Gdecx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label25
        '
        Me.Label25.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label25.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label25.Location = New System.Drawing.Point(96, 16)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 24)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "Origines"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'originebox
        '
        Me.originebox.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.originebox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.originebox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.originebox.Items.AddRange(New Object() {"G55", "G56", "G57", "G58", "G59"})
        Me.originebox.Location = New System.Drawing.Point(96, 48)
        Me.originebox.Name = "originebox"
        Me.originebox.Size = New System.Drawing.Size(80, 28)
        Me.originebox.TabIndex = 1
        '
        'PictureBox2
        '
        Me.PictureBox2.Image = CType(resources.GetObject("PictureBox2.Image"), System.Drawing.Image)
        Me.PictureBox2.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(76, 76)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox2.TabIndex = 0
        Me.PictureBox2.TabStop = False
        '
        'infofeuil
        '
        Me.infofeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.infofeuil.Controls.Add(Me.Label35)
        Me.infofeuil.Controls.Add(Me.Label36)
        Me.infofeuil.Controls.Add(Me.Label33)
        Me.infofeuil.Controls.Add(Me.Label34)
        Me.infofeuil.Controls.Add(Me.Label32)
        Me.infofeuil.Controls.Add(Me.TPU)
        Me.infofeuil.Controls.Add(Me.Label30)
        Me.infofeuil.Controls.Add(Me.Label31)
        Me.infofeuil.Controls.Add(Me.AT)
        Me.infofeuil.Location = New System.Drawing.Point(216, 248)
        Me.infofeuil.Name = "infofeuil"
        Me.infofeuil.Size = New System.Drawing.Size(200, 184)
        Me.infofeuil.TabIndex = 63
        Me.infofeuil.Visible = False
        '
        'Label32
        '
        Me.Label32.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label32.Location = New System.Drawing.Point(0, 64)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(104, 24)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Temps d'usinage :"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TPU
        '
        Me.TPU.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TPU.Location = New System.Drawing.Point(104, 64)
        Me.TPU.Name = "TPU"
        Me.TPU.Size = New System.Drawing.Size(96, 24)
        Me.TPU.TabIndex = 3
        Me.TPU.Text = "00:00:00"
        Me.TPU.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label30
        '
        Me.Label30.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label30.Location = New System.Drawing.Point(8, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(184, 24)
        Me.Label30.TabIndex = 2
        Me.Label30.Text = "Infos programme"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label31
        '
        Me.Label31.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label31.Location = New System.Drawing.Point(0, 32)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(104, 24)
        Me.Label31.TabIndex = 1
        Me.Label31.Text = "Distance travail :"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AT
        '
        Me.AT.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.AT.Location = New System.Drawing.Point(104, 32)
        Me.AT.Name = "AT"
        Me.AT.Size = New System.Drawing.Size(96, 24)
        Me.AT.TabIndex = 0
        Me.AT.Text = "0 mn"
        Me.AT.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.NavajoWhite
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.V0)
        Me.Panel2.Controls.Add(Me.V15)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.V14)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.V13)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.V12)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.V11)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.V10)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.V9)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.V8)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.V7)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.V6)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.V5)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.V4)
        Me.Panel2.Controls.Add(Me.g77v4)
        Me.Panel2.Controls.Add(Me.V3)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.V2)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.V1)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.titrresd)
        Me.Panel2.Location = New System.Drawing.Point(640, 80)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(224, 336)
        Me.Panel2.TabIndex = 65
        Me.Panel2.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(184, 8)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 24)
        Me.Button2.TabIndex = 33
        Me.Button2.Text = "X"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Khaki
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(8, 280)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(136, 16)
        Me.Label7.TabIndex = 32
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V0
        '
        Me.V0.BackColor = System.Drawing.Color.White
        Me.V0.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V0.Location = New System.Drawing.Point(152, 40)
        Me.V0.Name = "V0"
        Me.V0.Size = New System.Drawing.Size(64, 16)
        Me.V0.TabIndex = 31
        Me.V0.Text = "0"
        Me.V0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'V15
        '
        Me.V15.BackColor = System.Drawing.Color.Khaki
        Me.V15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V15.Location = New System.Drawing.Point(152, 280)
        Me.V15.Name = "V15"
        Me.V15.Size = New System.Drawing.Size(64, 16)
        Me.V15.TabIndex = 30
        Me.V15.Text = "0"
        Me.V15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.White
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.Location = New System.Drawing.Point(8, 264)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(136, 16)
        Me.Label26.TabIndex = 29
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V14
        '
        Me.V14.BackColor = System.Drawing.Color.White
        Me.V14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V14.Location = New System.Drawing.Point(152, 264)
        Me.V14.Name = "V14"
        Me.V14.Size = New System.Drawing.Size(64, 16)
        Me.V14.TabIndex = 28
        Me.V14.Text = "0"
        Me.V14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Khaki
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Location = New System.Drawing.Point(8, 248)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(136, 16)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "G 43 corect long"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V13
        '
        Me.V13.BackColor = System.Drawing.Color.Khaki
        Me.V13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V13.Location = New System.Drawing.Point(152, 248)
        Me.V13.Name = "V13"
        Me.V13.Size = New System.Drawing.Size(64, 16)
        Me.V13.TabIndex = 26
        Me.V13.Text = "0"
        Me.V13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.White
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Location = New System.Drawing.Point(8, 232)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(136, 16)
        Me.Label22.TabIndex = 25
        Me.Label22.Text = "G54 a G59"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V12
        '
        Me.V12.BackColor = System.Drawing.Color.White
        Me.V12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V12.Location = New System.Drawing.Point(152, 232)
        Me.V12.Name = "V12"
        Me.V12.Size = New System.Drawing.Size(64, 16)
        Me.V12.TabIndex = 24
        Me.V12.Text = "0"
        Me.V12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Khaki
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Location = New System.Drawing.Point(8, 216)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(136, 16)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "G52 dec origine"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V11
        '
        Me.V11.BackColor = System.Drawing.Color.Khaki
        Me.V11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V11.Location = New System.Drawing.Point(152, 216)
        Me.V11.Name = "V11"
        Me.V11.Size = New System.Drawing.Size(64, 16)
        Me.V11.TabIndex = 22
        Me.V11.Text = "0"
        Me.V11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.White
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Location = New System.Drawing.Point(8, 200)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(136, 16)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "G 89 cnc maho"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V10
        '
        Me.V10.BackColor = System.Drawing.Color.White
        Me.V10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V10.Location = New System.Drawing.Point(152, 200)
        Me.V10.Name = "V10"
        Me.V10.Size = New System.Drawing.Size(64, 16)
        Me.V10.TabIndex = 20
        Me.V10.Text = "0"
        Me.V10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Khaki
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Location = New System.Drawing.Point(8, 184)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(136, 16)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "G 88 cnc maho"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V9
        '
        Me.V9.BackColor = System.Drawing.Color.Khaki
        Me.V9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V9.Location = New System.Drawing.Point(152, 184)
        Me.V9.Name = "V9"
        Me.V9.Size = New System.Drawing.Size(64, 16)
        Me.V9.TabIndex = 18
        Me.V9.Text = "0"
        Me.V9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.White
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Location = New System.Drawing.Point(8, 168)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(136, 16)
        Me.Label14.TabIndex = 17
        Me.Label14.Text = "G87 cnc maho"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V8
        '
        Me.V8.BackColor = System.Drawing.Color.White
        Me.V8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V8.Location = New System.Drawing.Point(152, 168)
        Me.V8.Name = "V8"
        Me.V8.Size = New System.Drawing.Size(64, 16)
        Me.V8.TabIndex = 16
        Me.V8.Text = "0"
        Me.V8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Khaki
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(8, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(136, 16)
        Me.Label13.TabIndex = 15
        Me.Label13.Text = "G79 Appel de cycle"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V7
        '
        Me.V7.BackColor = System.Drawing.Color.Khaki
        Me.V7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V7.Location = New System.Drawing.Point(152, 152)
        Me.V7.Name = "V7"
        Me.V7.Size = New System.Drawing.Size(64, 16)
        Me.V7.TabIndex = 14
        Me.V7.Text = "0"
        Me.V7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.White
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Location = New System.Drawing.Point(8, 136)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(136, 16)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "G 45"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V6
        '
        Me.V6.BackColor = System.Drawing.Color.White
        Me.V6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V6.Location = New System.Drawing.Point(152, 136)
        Me.V6.Name = "V6"
        Me.V6.Size = New System.Drawing.Size(64, 16)
        Me.V6.TabIndex = 12
        Me.V6.Text = "0"
        Me.V6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Khaki
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(8, 120)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(136, 16)
        Me.Label11.TabIndex = 11
        Me.Label11.Text = "M 98"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V5
        '
        Me.V5.BackColor = System.Drawing.Color.Khaki
        Me.V5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V5.Location = New System.Drawing.Point(152, 120)
        Me.V5.Name = "V5"
        Me.V5.Size = New System.Drawing.Size(64, 16)
        Me.V5.TabIndex = 10
        Me.V5.Text = "0"
        Me.V5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.White
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Location = New System.Drawing.Point(8, 104)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(136, 16)
        Me.Label10.TabIndex = 9
        Me.Label10.Text = "G 79"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V4
        '
        Me.V4.BackColor = System.Drawing.Color.White
        Me.V4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V4.Location = New System.Drawing.Point(152, 104)
        Me.V4.Name = "V4"
        Me.V4.Size = New System.Drawing.Size(64, 16)
        Me.V4.TabIndex = 8
        Me.V4.Text = "0"
        Me.V4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'g77v4
        '
        Me.g77v4.BackColor = System.Drawing.Color.Khaki
        Me.g77v4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.g77v4.Location = New System.Drawing.Point(8, 88)
        Me.g77v4.Name = "g77v4"
        Me.g77v4.Size = New System.Drawing.Size(136, 16)
        Me.g77v4.TabIndex = 7
        Me.g77v4.Text = "G 77"
        Me.g77v4.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V3
        '
        Me.V3.BackColor = System.Drawing.Color.Khaki
        Me.V3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V3.Location = New System.Drawing.Point(152, 88)
        Me.V3.Name = "V3"
        Me.V3.Size = New System.Drawing.Size(64, 16)
        Me.V3.TabIndex = 6
        Me.V3.Text = "0"
        Me.V3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.White
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Location = New System.Drawing.Point(8, 72)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 16)
        Me.Label8.TabIndex = 5
        Me.Label8.Text = "Fin de sou prog M99"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V2
        '
        Me.V2.BackColor = System.Drawing.Color.White
        Me.V2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V2.Location = New System.Drawing.Point(152, 72)
        Me.V2.Name = "V2"
        Me.V2.Size = New System.Drawing.Size(64, 16)
        Me.V2.TabIndex = 4
        Me.V2.Text = "0"
        Me.V2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Khaki
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(8, 56)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(136, 16)
        Me.Label9.TabIndex = 3
        Me.Label9.Text = "fin de programme"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'V1
        '
        Me.V1.BackColor = System.Drawing.Color.Khaki
        Me.V1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.V1.Location = New System.Drawing.Point(152, 56)
        Me.V1.Name = "V1"
        Me.V1.Size = New System.Drawing.Size(64, 16)
        Me.V1.TabIndex = 2
        Me.V1.Text = "0"
        Me.V1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.White
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Location = New System.Drawing.Point(8, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 16)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "I J K relatif ou absolue"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        '
        'titrresd
        '
        Me.titrresd.Location = New System.Drawing.Point(8, 8)
        Me.titrresd.Name = "titrresd"
        Me.titrresd.Size = New System.Drawing.Size(168, 24)
        Me.titrresd.TabIndex = 0
        Me.titrresd.Text = "Paramètres armoire CNC "
        Me.titrresd.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label33
        '
        Me.Label33.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label33.Location = New System.Drawing.Point(0, 96)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(104, 24)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "Lignes prog :"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label34.Location = New System.Drawing.Point(104, 96)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(96, 24)
        Me.Label34.TabIndex = 5
        Me.Label34.Text = "0"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label35
        '
        Me.Label35.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label35.Location = New System.Drawing.Point(0, 128)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(104, 24)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Change tool :"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label36
        '
        Me.Label36.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label36.Location = New System.Drawing.Point(104, 128)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(96, 24)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "0"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'FormPrincipale
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(1000, 553)
        Me.Controls.Add(Me.infofeuil)
        Me.Controls.Add(Me.origifeuil)
        Me.Controls.Add(Me.editfeuil)
        Me.Controls.Add(Me.infomenu)
        Me.Controls.Add(Me.originemenu)
        Me.Controls.Add(Me.editmenu)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.ListBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.CSI)
        Me.Controls.Add(Me.ToolBar3)
        Me.Controls.Add(Me.typecnc)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DepaY)
        Me.Controls.Add(Me.DepaX)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.efface)
        Me.Controls.Add(Me.Combotrait)
        Me.Controls.Add(Me.Toolcalque)
        Me.Controls.Add(Me.Combocalque)
        Me.Controls.Add(Me.cotat)
        Me.Controls.Add(Me.loupe)
        Me.Controls.Add(Me.ajuste)
        Me.Controls.Add(Me.movecur)
        Me.Controls.Add(Me.tangente)
        Me.Controls.Add(Me.perpendiculaire)
        Me.Controls.Add(Me.Noteinfo)
        Me.Controls.Add(Me.ToolBar1)
        Me.Controls.Add(Me.ToolBar2)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Name = "FormPrincipale"
        Me.Text = "SIMUL CNC .ang"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        CType(Me.DepaX, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DepaY, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CSI, System.ComponentModel.ISupportInitialize).EndInit()
        Me.editfeuil.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.passe2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ER2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.prof2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.remo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.prof, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.outilnum, System.ComponentModel.ISupportInitialize).EndInit()
        Me.origifeuil.ResumeLayout(False)
        CType(Me.Gdecz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Gdecy, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Gdecx, System.ComponentModel.ISupportInitialize).EndInit()
        Me.infofeuil.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
