Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FormPrincipale
    Inherits System.Windows.Forms.Form

    'Requise par le Concepteur Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.MainMenu1 = New System.Windows.Forms.MainMenu(Me.components)
        Me.Fichier = New System.Windows.Forms.MenuItem()
        Me.Nouveau = New System.Windows.Forms.MenuItem()
        Me.Ouvrir = New System.Windows.Forms.MenuItem()
        Me.RecentFile = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.Enregistrer = New System.Windows.Forms.MenuItem()
        Me.Enregistrersous = New System.Windows.Forms.MenuItem()
        Me.MenuItem29 = New System.Windows.Forms.MenuItem()
        Me.ExportDXF = New System.Windows.Forms.MenuItem()
        Me.ExportToHtml = New System.Windows.Forms.MenuItem()
        Me.ExportToPractice = New System.Windows.Forms.MenuItem()
        Me.MenuQuit = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.MenuItem21 = New System.Windows.Forms.MenuItem()
        Me.fois1 = New System.Windows.Forms.MenuItem()
        Me.fois10 = New System.Windows.Forms.MenuItem()
        Me.fois100 = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.MenuLogs = New System.Windows.Forms.MenuItem()
        Me.MenuItem8 = New System.Windows.Forms.MenuItem()
        Me.MenuItem9 = New System.Windows.Forms.MenuItem()
        Me.MenuEditInPlace = New System.Windows.Forms.MenuItem()
        Me.Options = New System.Windows.Forms.MenuItem()
        Me.MenuLanguage = New System.Windows.Forms.MenuItem()
        Me.MenuConfiguration = New System.Windows.Forms.MenuItem()
        Me.MenuConfig = New System.Windows.Forms.MenuItem()
        Me.MenuScript = New System.Windows.Forms.MenuItem()
        Me.MenuItem30 = New System.Windows.Forms.MenuItem()
        Me.MenuHelp = New System.Windows.Forms.MenuItem()
        Me.MenuCentreFormation = New System.Windows.Forms.MenuItem()
        Me.GotoVeltaVo = New System.Windows.Forms.MenuItem()
        Me.MenuAbout = New System.Windows.Forms.MenuItem()
        Me.MenuLicence = New System.Windows.Forms.MenuItem()
        Me.MenuItem14 = New System.Windows.Forms.MenuItem()
        Me.MenuItem15 = New System.Windows.Forms.MenuItem()
        Me.ContextProg = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.CouperToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopierToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopierToutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SélectionnerToutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ImprimerLeProgrammeToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
        Me.C_OUVRIR = New System.Windows.Forms.OpenFileDialog()
        Me.PrintProg = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreviewProg = New System.Windows.Forms.PrintPreviewDialog()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timeredit = New System.Windows.Forms.Timer(Me.components)
        Me.Timerorig = New System.Windows.Forms.Timer(Me.components)
        Me.Timerinfo = New System.Windows.Forms.Timer(Me.components)
        Me.Timeaide = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPractice = New System.Windows.Forms.Timer(Me.components)
        Me.Timeraide = New System.Windows.Forms.Timer(Me.components)
        Me.TimerReEstimate = New System.Windows.Forms.Timer(Me.components)
        Me.TimerPlaceElements = New System.Windows.Forms.Timer(Me.components)
        Me.ToolBase = New System.Windows.Forms.ToolStrip()
        Me.BtnOuvrir = New System.Windows.Forms.ToolStripButton()
        Me.BtnImprimer = New System.Windows.Forms.ToolStripButton()
        Me.BtnSauve = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnZoom = New System.Windows.Forms.ToolStripButton()
        Me.BtnZoomEtendu = New System.Windows.Forms.ToolStripButton()
        Me.BtnZoomPlus = New System.Windows.Forms.ToolStripButton()
        Me.BtnMouve = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.BtnTool = New System.Windows.Forms.ToolStripButton()
        Me.BtnBrut = New System.Windows.Forms.ToolStripButton()
        Me.BtnEstimate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.typecnc2 = New System.Windows.Forms.ToolStripComboBox()
        Me.DEPX = New System.Windows.Forms.ToolStripLabel()
        Me.depax = New System.Windows.Forms.ToolStripTextBox()
        Me.DEPY = New System.Windows.Forms.ToolStripLabel()
        Me.depay = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.CSI = New System.Windows.Forms.ToolStripTextBox()
        Me.CoordoXYlab = New System.Windows.Forms.ToolStripLabel()
        Me.PanelContains = New System.Windows.Forms.Panel()
        Me.Labelprog = New System.Windows.Forms.Label()
        Me.progaffich = New System.Windows.Forms.RichTextBox()
        Me.LinesCounter1 = New SIMUL_CNC.LinesCounter()
        Me.SurComment1 = New SIMUL_CNC.SurComment()
        Me.progaffichColoration = New System.Windows.Forms.RichTextBox()
        Me.BtnFilter = New System.Windows.Forms.PictureBox()
        Me.PanelClavier = New System.Windows.Forms.Panel()
        Me.RacOpenProg = New System.Windows.Forms.PictureBox()
        Me.P_logo2 = New System.Windows.Forms.PictureBox()
        Me.RezisePanel = New System.Windows.Forms.PictureBox()
        Me.startstop = New System.Windows.Forms.PictureBox()
        Me.Potent = New System.Windows.Forms.PictureBox()
        Me.configbox = New System.Windows.Forms.ComboBox()
        Me.PanelCoordos = New System.Windows.Forms.Panel()
        Me.lignencours = New System.Windows.Forms.Label()
        Me.coordoX = New System.Windows.Forms.Label()
        Me.coordoY = New System.Windows.Forms.Label()
        Me.coordoZ = New System.Windows.Forms.Label()
        Me.simuloutil = New System.Windows.Forms.CheckBox()
        Me.dessineoutil = New System.Windows.Forms.CheckBox()
        Me.axecnc = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.P_logo = New System.Windows.Forms.PictureBox()
        Me.PictureInterface = New System.Windows.Forms.PictureBox()
        Me.fondDecors2 = New System.Windows.Forms.PictureBox()
        Me.fondDecors = New System.Windows.Forms.PictureBox()
        Me.editmenu = New System.Windows.Forms.PictureBox()
        Me.originemenu = New System.Windows.Forms.PictureBox()
        Me.infomenu = New System.Windows.Forms.PictureBox()
        Me.aidemenu = New System.Windows.Forms.PictureBox()
        Me.ongletpractice = New System.Windows.Forms.PictureBox()
        Me.editfeuil = New System.Windows.Forms.Panel()
        Me.LabelEditLarge = New System.Windows.Forms.Label()
        Me.editionbox = New System.Windows.Forms.ComboBox()
        Me.GroupToolChange = New System.Windows.Forms.GroupBox()
        Me.LabelNumTool = New System.Windows.Forms.Label()
        Me.OutilNum = New System.Windows.Forms.NumericUpDown()
        Me.GroupG81 = New System.Windows.Forms.GroupBox()
        Me.LabelG81_EndZ = New System.Windows.Forms.Label()
        Me.prof = New System.Windows.Forms.NumericUpDown()
        Me.LabelG81_StartZ = New System.Windows.Forms.Label()
        Me.remo = New System.Windows.Forms.NumericUpDown()
        Me.GroupG83 = New System.Windows.Forms.GroupBox()
        Me.LabelG83_endz = New System.Windows.Forms.Label()
        Me.prof2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelG83_startZ = New System.Windows.Forms.Label()
        Me.ER2 = New System.Windows.Forms.NumericUpDown()
        Me.LabelG83_passe = New System.Windows.Forms.Label()
        Me.passe2 = New System.Windows.Forms.NumericUpDown()
        Me.GroupTarget = New System.Windows.Forms.GroupBox()
        Me.LabelTargetNumToll = New System.Windows.Forms.Label()
        Me.Ntrajoutil = New System.Windows.Forms.NumericUpDown()
        Me.Checkarrondir = New System.Windows.Forms.CheckBox()
        Me.LabelTargetX = New System.Windows.Forms.Label()
        Me.LabelTargetXval = New System.Windows.Forms.Label()
        Me.LabelTargetY = New System.Windows.Forms.Label()
        Me.LabelTargetYval = New System.Windows.Forms.Label()
        Me.GroupIncrement = New System.Windows.Forms.GroupBox()
        Me.LabelIncrement = New System.Windows.Forms.Label()
        Me.NumericIncrement = New System.Windows.Forms.NumericUpDown()
        Me.LabelIncrementComment = New System.Windows.Forms.Label()
        Me.TextResult = New System.Windows.Forms.TextBox()
        Me.ButtonValidGcode = New System.Windows.Forms.Button()
        Me.origifeuil = New System.Windows.Forms.Panel()
        Me.PictureOrigine = New System.Windows.Forms.PictureBox()
        Me.LabelOrigine = New System.Windows.Forms.Label()
        Me.originebox = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Gdecx = New System.Windows.Forms.NumericUpDown()
        Me.Gdecy = New System.Windows.Forms.NumericUpDown()
        Me.Gdecz = New System.Windows.Forms.NumericUpDown()
        Me.infofeuil = New System.Windows.Forms.Panel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.P_Options_time = New System.Windows.Forms.PictureBox()
        Me.aidefeuil = New System.Windows.Forms.Panel()
        Me.LabelHelpContext = New System.Windows.Forms.Label()
        Me.PanelHelpContext = New System.Windows.Forms.Panel()
        Me.Gdecouvre = New System.Windows.Forms.Label()
        Me.Labelaide = New System.Windows.Forms.TextBox()
        Me.imageaide = New System.Windows.Forms.PictureBox()
        Me.practicefeuil = New System.Windows.Forms.Panel()
        Me.LabelPractice = New System.Windows.Forms.Label()
        Me.LabelCodeP = New System.Windows.Forms.Label()
        Me.CodeP = New System.Windows.Forms.TextBox()
        Me.BtnActiveCodeP = New System.Windows.Forms.Button()
        Me.PanelRecentFile = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FermerRecent = New System.Windows.Forms.Label()
        Me.SubProgramDetect = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SubRoutineYes = New System.Windows.Forms.Button()
        Me.SubRoutineNo = New System.Windows.Forms.Button()
        Me.FiltersPanel = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ProgFilter = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.PanelControlPractice = New System.Windows.Forms.Panel()
        Me.LabelCode = New System.Windows.Forms.Label()
        Me.LabelClose = New System.Windows.Forms.Label()
        Me.BtnControlPractice = New System.Windows.Forms.Button()
        Me.LabelCommentPractice = New System.Windows.Forms.Label()
        Me.LinkBuySimulCNC = New System.Windows.Forms.LinkLabel()
        Me.TextLogs = New System.Windows.Forms.TextBox()
        Me.PicLoad = New System.Windows.Forms.PictureBox()
        Me.prog = New System.Windows.Forms.TextBox()
        Me.variablebox = New System.Windows.Forms.TextBox()
        Me.ListBox3 = New System.Windows.Forms.ListBox()
        Me.movecur = New System.Windows.Forms.Button()
        Me.ajuste = New System.Windows.Forms.Button()
        Me.loupe = New System.Windows.Forms.Button()
        Me.cotat = New System.Windows.Forms.Button()
        Me.normalhand = New System.Windows.Forms.Button()
        Me.zoomplus = New System.Windows.Forms.Button()
        Me.bvert = New System.Windows.Forms.PictureBox()
        Me.bred = New System.Windows.Forms.PictureBox()
        Me.bnormal = New System.Windows.Forms.PictureBox()
        Me.RacBase = New System.Windows.Forms.PictureBox()
        Me.ToolTrad = New System.Windows.Forms.Label()
        Me.TrajectoryImcomplet = New System.Windows.Forms.Label()
        Me.WordCNCnotfind = New System.Windows.Forms.Label()
        Me.LabelPointToPoint = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Fichier, Me.MenuItem2, Me.MenuItem8, Me.MenuConfiguration, Me.MenuItem30, Me.MenuLicence})
        '
        'Fichier
        '
        Me.Fichier.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.Nouveau, Me.Ouvrir, Me.RecentFile, Me.MenuItem1, Me.Enregistrer, Me.Enregistrersous, Me.MenuItem29, Me.ExportDXF, Me.ExportToHtml, Me.ExportToPractice, Me.MenuQuit})
        Me.Fichier.Text = "Fichier"
        Me.Nouveau.Text = "Nouveau"
        Me.Ouvrir.Text = "Ouvrir"
        Me.RecentFile.Text = "Fichiers récents"
        Me.MenuItem1.Text = "-"
        Me.Enregistrer.Text = "Enregistrer"
        Me.Enregistrersous.Text = "Enregistrer sous .."
        Me.MenuItem29.Text = "imprimer"
        Me.ExportDXF.Text = "Exporter en DXF"
        Me.ExportToHtml.Text = "Exporter en HTML"
        Me.ExportToPractice.Text = "Exporter en Practice XML"
        Me.MenuQuit.Text = "Quitter"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem3, Me.MenuItem21, Me.MenuItem6, Me.MenuLogs})
        Me.MenuItem2.Text = "Affichage"
        Me.MenuItem3.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem4, Me.MenuItem7})
        Me.MenuItem3.Text = "Zoom"
        Me.MenuItem4.Text = "Zoom étendu"
        Me.MenuItem7.Text = "Zoom +\-"
        Me.MenuItem21.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.fois1, Me.fois10, Me.fois100})
        Me.MenuItem21.Text = "Zoom draw"
        Me.fois1.Checked = True
        Me.fois1.Text = "X 1"
        Me.fois10.Text = "X 10"
        Me.fois100.Text = "X 15"
        Me.MenuItem6.Text = "Déplacer"
        Me.MenuLogs.Text = "Logs"
        '
        'MenuItem8
        '
        Me.MenuItem8.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem9, Me.MenuEditInPlace, Me.Options, Me.MenuLanguage})
        Me.MenuItem8.Text = "Options"
        Me.MenuItem9.Text = "Trajet centre"
        Me.MenuEditInPlace.Text = "Edition de la ligne dans le dessin"
        Me.Options.Text = "Options du programme ..."
        Me.MenuLanguage.Text = "Langue ..."
        '
        'MenuConfiguration
        '
        Me.MenuConfiguration.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuConfig, Me.MenuScript})
        Me.MenuConfiguration.Text = "Configuration"
        Me.MenuConfig.Text = "Configurations CNC ..."
        Me.MenuScript.Text = "Scripts ..."
        '
        'MenuItem30
        '
        Me.MenuItem30.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuHelp, Me.MenuCentreFormation, Me.GotoVeltaVo, Me.MenuAbout})
        Me.MenuItem30.Text = "Aide"
        Me.MenuHelp.Text = "Sommaire de l'aide"
        Me.MenuCentreFormation.Text = "Centre de formation"
        Me.GotoVeltaVo.Text = "Site internet"
        Me.MenuAbout.Text = "A Propos ..."
        '
        'MenuLicence
        '
        Me.MenuLicence.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem14, Me.MenuItem15})
        Me.MenuLicence.Text = "Licence.."
        Me.MenuItem14.Text = "Accéder a votre numéro de licence"
        Me.MenuItem15.Text = "Information sur la prochaine version de Simul CNC.ang"
        '
        'ContextProg
        '
        Me.ContextProg.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CouperToolStripMenuItem, Me.CopierToolStripMenuItem, Me.CollerToolStripMenuItem, Me.CopierToutToolStripMenuItem, Me.SélectionnerToutToolStripMenuItem, Me.ImprimerLeProgrammeToolStripMenuItem})
        Me.CouperToolStripMenuItem.Text = "Couper"
        Me.CopierToolStripMenuItem.Text = "Copier"
        Me.CollerToolStripMenuItem.Text = "Coller"
        Me.CopierToutToolStripMenuItem.Text = "Copier tout"
        Me.SélectionnerToutToolStripMenuItem.Text = "Sélectionner tout"
        Me.ImprimerLeProgrammeToolStripMenuItem.Text = "Imprimer le programme"
        '
        'Timers
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 4000
        Me.Timeredit.Interval = 60
        Me.Timerorig.Interval = 60
        Me.Timerinfo.Interval = 60
        Me.Timeaide.Interval = 60
        Me.TimerPractice.Interval = 60
        Me.Timeraide.Enabled = True
        Me.Timeraide.Interval = 500
        Me.TimerReEstimate.Interval = 3000
        Me.TimerPlaceElements.Enabled = True
        Me.TimerPlaceElements.Interval = 500
        '
        'ToolBase
        '
        Me.ToolBase.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BtnOuvrir, Me.BtnImprimer, Me.BtnSauve, Me.ToolStripSeparator1, Me.BtnZoom, Me.BtnZoomEtendu, Me.BtnZoomPlus, Me.BtnMouve, Me.ToolStripSeparator2, Me.BtnTool, Me.BtnBrut, Me.BtnEstimate, Me.ToolStripSeparator3, Me.typecnc2, Me.DEPX, Me.depax, Me.DEPY, Me.depay, Me.ToolStripSeparator4, Me.ToolStripLabel1, Me.CSI, Me.CoordoXYlab})
        Me.ToolBase.Location = New System.Drawing.Point(0, 0)
        Me.ToolBase.Size = New System.Drawing.Size(1000, 25)
        Me.BtnOuvrir.Text = "Ouvrir"
        Me.BtnImprimer.Text = "Imprimer"
        Me.BtnSauve.Text = "Enregistrer"
        Me.BtnZoom.Text = "Zoom +/-"
        Me.BtnZoomEtendu.Text = "Zoom étendu"
        Me.BtnZoomPlus.Text = "Zoom +"
        Me.BtnMouve.Text = "Déplacer"
        Me.BtnTool.Text = "Outils"
        Me.BtnBrut.Text = "Brut"
        Me.BtnEstimate.Text = "Temps d'usinage"
        '
        'typecnc2
        '
        Me.typecnc2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.typecnc2.Items.AddRange(New Object() {"CNC MILLING", "CNC TURNING", "CNC LASER", "CNC VERTICAL TURNING", "CNC MILLING 3D"})
        Me.typecnc2.Size = New System.Drawing.Size(160, 25)
        Me.DEPX.Text = "X :"
        Me.depax.Size = New System.Drawing.Size(48, 25)
        Me.depax.Text = "-20"
        Me.DEPY.Text = "Y :"
        Me.depay.Size = New System.Drawing.Size(48, 25)
        Me.depay.Text = "-20"
        Me.ToolStripLabel1.Text = "cotation size :"
        Me.CSI.Size = New System.Drawing.Size(40, 25)
        Me.CSI.Text = "8"
        '
        'PanelContains
        '
        Me.PanelContains.BackColor = System.Drawing.Color.DarkGray
        Me.PanelContains.Controls.Add(Me.Labelprog)
        Me.PanelContains.Controls.Add(Me.progaffich)
        Me.PanelContains.Controls.Add(Me.progaffichColoration)
        Me.PanelContains.Controls.Add(Me.BtnFilter)
        Me.PanelContains.Controls.Add(Me.PanelClavier)
        Me.PanelContains.Controls.Add(Me.RacOpenProg)
        Me.PanelContains.Controls.Add(Me.P_logo2)
        Me.PanelContains.Controls.Add(Me.RezisePanel)
        Me.PanelContains.Controls.Add(Me.startstop)
        Me.PanelContains.Controls.Add(Me.Potent)
        Me.PanelContains.Controls.Add(Me.configbox)
        Me.PanelContains.Controls.Add(Me.PanelCoordos)
        Me.PanelContains.Controls.Add(Me.simuloutil)
        Me.PanelContains.Controls.Add(Me.dessineoutil)
        Me.PanelContains.Controls.Add(Me.axecnc)
        Me.PanelContains.Controls.Add(Me.Label41)
        Me.PanelContains.Controls.Add(Me.P_logo)
        Me.PanelContains.Controls.Add(Me.PictureInterface)
        Me.PanelContains.Controls.Add(Me.fondDecors2)
        Me.PanelContains.Controls.Add(Me.fondDecors)
        Me.PanelContains.Dock = System.Windows.Forms.DockStyle.Left
        Me.PanelContains.Location = New System.Drawing.Point(0, 25)
        Me.PanelContains.Size = New System.Drawing.Size(320, 528)
        '
        'Labelprog
        '
        Me.Labelprog.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Labelprog.Location = New System.Drawing.Point(0, 0)
        Me.Labelprog.Size = New System.Drawing.Size(316, 30)
        Me.Labelprog.Text = "PROGRAMME :"
        Me.Labelprog.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'progaffich
        '
        Me.progaffich.Location = New System.Drawing.Point(20, 32)
        Me.progaffich.Size = New System.Drawing.Size(286, 178)
        Me.progaffich.WordWrap = False
        '
        'LinesCounter1
        '
        Me.LinesCounter1.ParentRichTextBox = Me.progaffich
        '
        'SurComment1
        '
        Me.SurComment1.ParentRichTextBox = Me.progaffich
        '
        'progaffichColoration
        '
        Me.progaffichColoration.Visible = False
        '
        'BtnFilter
        '
        Me.BtnFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFilter.Location = New System.Drawing.Point(295, 5)
        Me.BtnFilter.Size = New System.Drawing.Size(20, 20)
        Me.BtnFilter.Visible = False
        '
        'PanelClavier
        '
        Me.PanelClavier.Visible = False
        '
        'RacOpenProg
        '
        Me.RacOpenProg.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RacOpenProg.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.RacOpenProg.Visible = False
        '
        'P_logo2
        '
        Me.P_logo2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.P_logo2.Visible = False
        '
        'RezisePanel
        '
        Me.RezisePanel.Cursor = System.Windows.Forms.Cursors.Hand
        Me.RezisePanel.Location = New System.Drawing.Point(298, 213)
        Me.RezisePanel.Size = New System.Drawing.Size(20, 50)
        '
        'startstop
        '
        Me.startstop.Size = New System.Drawing.Size(90, 150)
        Me.startstop.Visible = False
        '
        'Potent
        '
        Me.Potent.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.Potent.Visible = False
        '
        'configbox
        '
        Me.configbox.BackColor = System.Drawing.Color.Gray
        Me.configbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.configbox.ForeColor = System.Drawing.SystemColors.Window
        Me.configbox.Location = New System.Drawing.Point(2, 263)
        Me.configbox.Size = New System.Drawing.Size(316, 21)
        '
        'PanelCoordos
        '
        Me.PanelCoordos.BackColor = System.Drawing.Color.Black
        Me.PanelCoordos.Controls.Add(Me.lignencours)
        Me.PanelCoordos.Controls.Add(Me.coordoX)
        Me.PanelCoordos.Controls.Add(Me.coordoY)
        Me.PanelCoordos.Controls.Add(Me.coordoZ)
        Me.PanelCoordos.Location = New System.Drawing.Point(2, 213)
        Me.PanelCoordos.Size = New System.Drawing.Size(296, 50)
        '
        'lignencours
        '
        Me.lignencours.ForeColor = System.Drawing.Color.Yellow
        Me.lignencours.Location = New System.Drawing.Point(0, 0)
        Me.lignencours.Size = New System.Drawing.Size(296, 25)
        '
        'coordoX
        '
        Me.coordoX.ForeColor = System.Drawing.Color.Red
        Me.coordoX.Location = New System.Drawing.Point(0, 25)
        Me.coordoX.Size = New System.Drawing.Size(98, 25)
        Me.coordoX.Text = "X"
        '
        'coordoY
        '
        Me.coordoY.ForeColor = System.Drawing.Color.Red
        Me.coordoY.Location = New System.Drawing.Point(98, 25)
        Me.coordoY.Size = New System.Drawing.Size(98, 25)
        Me.coordoY.Text = "Y"
        '
        'coordoZ
        '
        Me.coordoZ.ForeColor = System.Drawing.Color.Red
        Me.coordoZ.Location = New System.Drawing.Point(196, 25)
        Me.coordoZ.Size = New System.Drawing.Size(98, 25)
        Me.coordoZ.Text = "Z"
        '
        'simuloutil
        '
        Me.simuloutil.AutoSize = True
        Me.simuloutil.Location = New System.Drawing.Point(160, 505)
        Me.simuloutil.Text = "Simulation"
        '
        'dessineoutil
        '
        Me.dessineoutil.AutoSize = True
        Me.dessineoutil.Location = New System.Drawing.Point(250, 505)
        Me.dessineoutil.Text = "Outil"
        '
        'axecnc
        '
        Me.axecnc.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.axecnc.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.axecnc.Location = New System.Drawing.Point(2, 503)
        Me.axecnc.Size = New System.Drawing.Size(70, 21)
        '
        'Label41
        '
        Me.Label41.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(76, 507)
        '
        'P_logo
        '
        Me.P_logo.Location = New System.Drawing.Point(4, 283)
        Me.P_logo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        '
        'PictureInterface
        '
        Me.PictureInterface.Location = New System.Drawing.Point(0, 258)
        Me.PictureInterface.Size = New System.Drawing.Size(320, 335)
        '
        'fondDecors2
        '
        Me.fondDecors2.Visible = False
        '
        'fondDecors
        '
        Me.fondDecors.Location = New System.Drawing.Point(0, 0)
        Me.fondDecors.Size = New System.Drawing.Size(320, 528)
        '
        'editmenu
        '
        Me.editmenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.editmenu.Location = New System.Drawing.Point(208, 56)
        Me.editmenu.Size = New System.Drawing.Size(21, 47)
        '
        'originemenu
        '
        Me.originemenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.originemenu.Location = New System.Drawing.Point(232, 64)
        Me.originemenu.Size = New System.Drawing.Size(21, 47)
        '
        'infomenu
        '
        Me.infomenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.infomenu.Location = New System.Drawing.Point(264, 64)
        Me.infomenu.Size = New System.Drawing.Size(21, 47)
        '
        'aidemenu
        '
        Me.aidemenu.Cursor = System.Windows.Forms.Cursors.Hand
        Me.aidemenu.Size = New System.Drawing.Size(21, 47)
        '
        'ongletpractice
        '
        Me.ongletpractice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ongletpractice.Size = New System.Drawing.Size(21, 47)
        Me.ongletpractice.Visible = False
        '
        'editfeuil
        '
        Me.editfeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.editfeuil.Controls.Add(Me.LabelEditLarge)
        Me.editfeuil.Controls.Add(Me.editionbox)
        Me.editfeuil.Controls.Add(Me.GroupToolChange)
        Me.editfeuil.Controls.Add(Me.GroupG81)
        Me.editfeuil.Controls.Add(Me.GroupG83)
        Me.editfeuil.Controls.Add(Me.GroupTarget)
        Me.editfeuil.Controls.Add(Me.GroupIncrement)
        Me.editfeuil.Controls.Add(Me.TextResult)
        Me.editfeuil.Controls.Add(Me.ButtonValidGcode)
        Me.editfeuil.Location = New System.Drawing.Point(416, 240)
        Me.editfeuil.Size = New System.Drawing.Size(211, 300)
        Me.editfeuil.Visible = False
        '
        'LabelEditLarge
        '
        Me.LabelEditLarge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelEditLarge.Location = New System.Drawing.Point(8, 0)
        Me.LabelEditLarge.Size = New System.Drawing.Size(176, 24)
        Me.LabelEditLarge.Text = "Edition rapide de programme"
        Me.LabelEditLarge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'editionbox
        '
        Me.editionbox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.editionbox.Items.AddRange(New Object() {"Changement d'outil", "Cycle de perçage pointage", "Cycle de perçage débourage", "Points de trajectoire", "Numérotation des lignes"})
        Me.editionbox.Location = New System.Drawing.Point(8, 24)
        Me.editionbox.Size = New System.Drawing.Size(176, 21)
        '
        'GroupToolChange
        '
        Me.GroupToolChange.Controls.Add(Me.LabelNumTool)
        Me.GroupToolChange.Controls.Add(Me.OutilNum)
        Me.GroupToolChange.Location = New System.Drawing.Point(8, 40)
        Me.GroupToolChange.Size = New System.Drawing.Size(176, 80)
        Me.LabelNumTool.Location = New System.Drawing.Point(8, 32)
        Me.LabelNumTool.Size = New System.Drawing.Size(80, 24)
        Me.LabelNumTool.Text = "N° outil"
        Me.OutilNum.Location = New System.Drawing.Point(96, 32)
        Me.OutilNum.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.OutilNum.Size = New System.Drawing.Size(64, 20)
        Me.OutilNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupG81
        '
        Me.GroupG81.Controls.Add(Me.LabelG81_EndZ)
        Me.GroupG81.Controls.Add(Me.prof)
        Me.GroupG81.Controls.Add(Me.LabelG81_StartZ)
        Me.GroupG81.Controls.Add(Me.remo)
        Me.GroupG81.Location = New System.Drawing.Point(8, 40)
        Me.GroupG81.Size = New System.Drawing.Size(176, 80)
        Me.LabelG81_EndZ.Location = New System.Drawing.Point(8, 16)
        Me.LabelG81_EndZ.Size = New System.Drawing.Size(64, 24)
        Me.LabelG81_EndZ.Text = "Profondeur"
        Me.prof.Location = New System.Drawing.Point(80, 16)
        Me.prof.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.prof.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.prof.Size = New System.Drawing.Size(80, 20)
        Me.prof.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.prof.Value = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.LabelG81_StartZ.Location = New System.Drawing.Point(8, 48)
        Me.LabelG81_StartZ.Size = New System.Drawing.Size(64, 24)
        Me.LabelG81_StartZ.Text = "Remontée"
        Me.remo.Location = New System.Drawing.Point(80, 48)
        Me.remo.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.remo.Size = New System.Drawing.Size(80, 20)
        Me.remo.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.remo.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'GroupG83
        '
        Me.GroupG83.Controls.Add(Me.LabelG83_endz)
        Me.GroupG83.Controls.Add(Me.prof2)
        Me.GroupG83.Controls.Add(Me.LabelG83_startZ)
        Me.GroupG83.Controls.Add(Me.ER2)
        Me.GroupG83.Controls.Add(Me.LabelG83_passe)
        Me.GroupG83.Controls.Add(Me.passe2)
        Me.GroupG83.Location = New System.Drawing.Point(8, 40)
        Me.GroupG83.Size = New System.Drawing.Size(176, 80)
        Me.LabelG83_endz.Location = New System.Drawing.Point(8, 16)
        Me.LabelG83_endz.Size = New System.Drawing.Size(64, 16)
        Me.LabelG83_endz.Text = "profondeur"
        Me.prof2.Location = New System.Drawing.Point(80, 8)
        Me.prof2.Maximum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.prof2.Minimum = New Decimal(New Integer() {100, 0, 0, -2147483648})
        Me.prof2.Size = New System.Drawing.Size(80, 20)
        Me.prof2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.prof2.Value = New Decimal(New Integer() {10, 0, 0, -2147483648})
        Me.LabelG83_startZ.Location = New System.Drawing.Point(8, 32)
        Me.LabelG83_startZ.Size = New System.Drawing.Size(64, 24)
        Me.LabelG83_startZ.Text = "Remontée"
        Me.ER2.Location = New System.Drawing.Point(80, 32)
        Me.ER2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.ER2.Size = New System.Drawing.Size(80, 20)
        Me.ER2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ER2.Value = New Decimal(New Integer() {2, 0, 0, 0})
        Me.LabelG83_passe.Location = New System.Drawing.Point(8, 56)
        Me.LabelG83_passe.Size = New System.Drawing.Size(64, 16)
        Me.LabelG83_passe.Text = "Passe"
        Me.passe2.Location = New System.Drawing.Point(80, 56)
        Me.passe2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.passe2.Size = New System.Drawing.Size(80, 20)
        Me.passe2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.passe2.Value = New Decimal(New Integer() {3, 0, 0, 0})
        '
        'GroupTarget
        '
        Me.GroupTarget.Controls.Add(Me.LabelTargetNumToll)
        Me.GroupTarget.Controls.Add(Me.Ntrajoutil)
        Me.GroupTarget.Controls.Add(Me.Checkarrondir)
        Me.GroupTarget.Controls.Add(Me.LabelTargetX)
        Me.GroupTarget.Controls.Add(Me.LabelTargetXval)
        Me.GroupTarget.Controls.Add(Me.LabelTargetY)
        Me.GroupTarget.Controls.Add(Me.LabelTargetYval)
        Me.GroupTarget.Location = New System.Drawing.Point(8, 40)
        Me.GroupTarget.Size = New System.Drawing.Size(176, 100)
        Me.LabelTargetNumToll.AutoSize = True
        Me.LabelTargetNumToll.Text = "N° outil"
        Me.Ntrajoutil.Maximum = New Decimal(New Integer() {40, 0, 0, 0})
        Me.Ntrajoutil.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.Ntrajoutil.Size = New System.Drawing.Size(64, 20)
        Me.Checkarrondir.AutoSize = True
        Me.Checkarrondir.Text = "Arrondir"
        Me.LabelTargetX.AutoSize = True
        Me.LabelTargetX.Text = "X :"
        Me.LabelTargetXval.Text = "0"
        Me.LabelTargetY.AutoSize = True
        Me.LabelTargetY.Text = "Y :"
        Me.LabelTargetYval.Text = "0"
        '
        'GroupIncrement
        '
        Me.GroupIncrement.Controls.Add(Me.LabelIncrement)
        Me.GroupIncrement.Controls.Add(Me.NumericIncrement)
        Me.GroupIncrement.Controls.Add(Me.LabelIncrementComment)
        Me.GroupIncrement.Location = New System.Drawing.Point(8, 40)
        Me.GroupIncrement.Size = New System.Drawing.Size(176, 100)
        Me.LabelIncrement.Text = "Incrément"
        Me.NumericIncrement.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericIncrement.Size = New System.Drawing.Size(64, 20)
        Me.NumericIncrement.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.LabelIncrementComment.Text = "N0005, N0015, N0025 ..."
        '
        'TextResult
        '
        Me.TextResult.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TextResult.ForeColor = System.Drawing.Color.Blue
        Me.TextResult.Location = New System.Drawing.Point(8, 120)
        Me.TextResult.Multiline = True
        Me.TextResult.Size = New System.Drawing.Size(176, 64)
        '
        'ButtonValidGcode
        '
        Me.ButtonValidGcode.Location = New System.Drawing.Point(8, 184)
        Me.ButtonValidGcode.Size = New System.Drawing.Size(176, 16)
        Me.ButtonValidGcode.Text = "<"
        '
        'origifeuil
        '
        Me.origifeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.origifeuil.Controls.Add(Me.PictureOrigine)
        Me.origifeuil.Controls.Add(Me.LabelOrigine)
        Me.origifeuil.Controls.Add(Me.originebox)
        Me.origifeuil.Controls.Add(Me.Label27)
        Me.origifeuil.Controls.Add(Me.Label28)
        Me.origifeuil.Controls.Add(Me.Label29)
        Me.origifeuil.Controls.Add(Me.Gdecx)
        Me.origifeuil.Controls.Add(Me.Gdecy)
        Me.origifeuil.Controls.Add(Me.Gdecz)
        Me.origifeuil.Location = New System.Drawing.Point(312, 40)
        Me.origifeuil.Size = New System.Drawing.Size(211, 200)
        Me.origifeuil.Visible = False
        Me.PictureOrigine.Location = New System.Drawing.Point(8, 8)
        Me.PictureOrigine.Size = New System.Drawing.Size(76, 76)
        Me.LabelOrigine.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelOrigine.Location = New System.Drawing.Point(96, 16)
        Me.LabelOrigine.Size = New System.Drawing.Size(80, 24)
        Me.LabelOrigine.Text = "Origines"
        Me.LabelOrigine.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.originebox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.originebox.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.originebox.Items.AddRange(New Object() {"G55", "G56", "G57", "G58", "G59"})
        Me.originebox.Location = New System.Drawing.Point(96, 48)
        Me.originebox.Size = New System.Drawing.Size(80, 28)
        Me.Label27.Location = New System.Drawing.Point(8, 96)
        Me.Label27.Size = New System.Drawing.Size(56, 24)
        Me.Label27.Text = "dec X"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label28.Location = New System.Drawing.Point(8, 120)
        Me.Label28.Size = New System.Drawing.Size(56, 24)
        Me.Label28.Text = "dec Y"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label29.Location = New System.Drawing.Point(8, 144)
        Me.Label29.Size = New System.Drawing.Size(56, 24)
        Me.Label29.Text = "dec Z"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Gdecx.DecimalPlaces = 2
        Me.Gdecx.Location = New System.Drawing.Point(64, 96)
        Me.Gdecx.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecx.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecx.Size = New System.Drawing.Size(112, 20)
        Me.Gdecx.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Gdecy.DecimalPlaces = 2
        Me.Gdecy.Location = New System.Drawing.Point(64, 120)
        Me.Gdecy.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecy.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecy.Size = New System.Drawing.Size(112, 20)
        Me.Gdecy.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Gdecz.DecimalPlaces = 2
        Me.Gdecz.Location = New System.Drawing.Point(64, 144)
        Me.Gdecz.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.Gdecz.Minimum = New Decimal(New Integer() {1000, 0, 0, -2147483648})
        Me.Gdecz.Size = New System.Drawing.Size(112, 20)
        Me.Gdecz.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'infofeuil
        '
        Me.infofeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.infofeuil.Controls.Add(Me.Label30)
        Me.infofeuil.Controls.Add(Me.P_Options_time)
        Me.infofeuil.Location = New System.Drawing.Point(216, 248)
        Me.infofeuil.Size = New System.Drawing.Size(301, 350)
        Me.infofeuil.Visible = False
        Me.Label30.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label30.Text = "Infos programme"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.P_Options_time.Cursor = System.Windows.Forms.Cursors.Hand
        Me.P_Options_time.Size = New System.Drawing.Size(20, 20)
        '
        'aidefeuil
        '
        Me.aidefeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.aidefeuil.Controls.Add(Me.LabelHelpContext)
        Me.aidefeuil.Controls.Add(Me.PanelHelpContext)
        Me.aidefeuil.Size = New System.Drawing.Size(481, 220)
        Me.aidefeuil.Visible = False
        Me.LabelHelpContext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelHelpContext.Text = "Aide contextuelle"
        Me.LabelHelpContext.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.PanelHelpContext.Controls.Add(Me.Gdecouvre)
        Me.PanelHelpContext.Controls.Add(Me.Labelaide)
        Me.PanelHelpContext.Controls.Add(Me.imageaide)
        Me.Gdecouvre.AutoSize = True
        Me.Gdecouvre.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Gdecouvre.Location = New System.Drawing.Point(10, 2)
        Me.Labelaide.Multiline = True
        Me.Labelaide.ReadOnly = True
        Me.Labelaide.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.imageaide.Size = New System.Drawing.Size(150, 150)
        Me.imageaide.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        '
        'practicefeuil
        '
        Me.practicefeuil.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.practicefeuil.Controls.Add(Me.LabelPractice)
        Me.practicefeuil.Controls.Add(Me.LabelCodeP)
        Me.practicefeuil.Controls.Add(Me.CodeP)
        Me.practicefeuil.Controls.Add(Me.BtnActiveCodeP)
        Me.practicefeuil.Size = New System.Drawing.Size(271, 240)
        Me.practicefeuil.Visible = False
        Me.LabelPractice.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LabelPractice.Text = "Practice"
        Me.LabelPractice.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelCodeP.AutoSize = True
        Me.LabelCodeP.Text = "Code de l'exercice :"
        Me.BtnActiveCodeP.Text = "OK"
        '
        'PanelRecentFile
        '
        Me.PanelRecentFile.Controls.Add(Me.Label1)
        Me.PanelRecentFile.Controls.Add(Me.FermerRecent)
        Me.PanelRecentFile.Location = New System.Drawing.Point(350, 45)
        Me.PanelRecentFile.Size = New System.Drawing.Size(500, 500)
        Me.PanelRecentFile.Visible = False
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 4)
        Me.Label1.Text = "Fichiers récents"
        Me.FermerRecent.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.FermerRecent.AutoSize = True
        Me.FermerRecent.Cursor = System.Windows.Forms.Cursors.Hand
        Me.FermerRecent.Location = New System.Drawing.Point(480, 4)
        Me.FermerRecent.Text = "X"
        '
        'SubProgramDetect
        '
        Me.SubProgramDetect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SubProgramDetect.Controls.Add(Me.Label2)
        Me.SubProgramDetect.Controls.Add(Me.SubRoutineYes)
        Me.SubProgramDetect.Controls.Add(Me.SubRoutineNo)
        Me.SubProgramDetect.Size = New System.Drawing.Size(300, 90)
        Me.SubProgramDetect.Visible = False
        Me.Label2.Location = New System.Drawing.Point(8, 8)
        Me.Label2.Size = New System.Drawing.Size(284, 40)
        Me.Label2.Text = "Ce programme appelle un sous-programme. Voulez-vous l'inclure dans la simulation ?"
        Me.SubRoutineYes.Location = New System.Drawing.Point(60, 55)
        Me.SubRoutineYes.Size = New System.Drawing.Size(75, 23)
        Me.SubRoutineYes.Text = "Oui"
        Me.SubRoutineNo.Location = New System.Drawing.Point(165, 55)
        Me.SubRoutineNo.Size = New System.Drawing.Size(75, 23)
        Me.SubRoutineNo.Text = "Non"
        '
        'FiltersPanel
        '
        Me.FiltersPanel.Controls.Add(Me.Label3)
        Me.FiltersPanel.Controls.Add(Me.ProgFilter)
        Me.FiltersPanel.Controls.Add(Me.Label4)
        Me.FiltersPanel.Size = New System.Drawing.Size(200, 70)
        Me.FiltersPanel.Visible = False
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 5)
        Me.Label3.Text = "Filtre outils :"
        Me.ProgFilter.Location = New System.Drawing.Point(5, 22)
        Me.ProgFilter.Size = New System.Drawing.Size(188, 20)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 48)
        Me.Label4.Text = "ex : T1 T3"
        '
        'PanelControlPractice
        '
        Me.PanelControlPractice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelControlPractice.Controls.Add(Me.LabelCode)
        Me.PanelControlPractice.Controls.Add(Me.LabelClose)
        Me.PanelControlPractice.Controls.Add(Me.BtnControlPractice)
        Me.PanelControlPractice.Size = New System.Drawing.Size(220, 60)
        Me.PanelControlPractice.Visible = False
        Me.LabelCode.AutoSize = True
        Me.LabelCode.Location = New System.Drawing.Point(5, 5)
        Me.LabelClose.AutoSize = True
        Me.LabelClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelClose.Location = New System.Drawing.Point(200, 2)
        Me.LabelClose.Text = "X"
        Me.BtnControlPractice.Location = New System.Drawing.Point(5, 28)
        Me.BtnControlPractice.Size = New System.Drawing.Size(208, 25)
        Me.BtnControlPractice.Text = "Contrôler"
        '
        'LabelCommentPractice
        '
        Me.LabelCommentPractice.AutoSize = True
        Me.LabelCommentPractice.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelCommentPractice.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LabelCommentPractice.Visible = False
        '
        'LinkBuySimulCNC
        '
        Me.LinkBuySimulCNC.AutoSize = True
        Me.LinkBuySimulCNC.Text = "Acheter SIMUL CNC"
        Me.LinkBuySimulCNC.Visible = False
        '
        'TextLogs
        '
        Me.TextLogs.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextLogs.Location = New System.Drawing.Point(640, 10)
        Me.TextLogs.Multiline = True
        Me.TextLogs.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextLogs.Size = New System.Drawing.Size(350, 450)
        Me.TextLogs.Visible = False
        '
        'PicLoad
        '
        Me.PicLoad.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PicLoad.Visible = False
        '
        'prog
        '
        Me.prog.Multiline = True
        Me.prog.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.prog.Visible = False
        '
        'variablebox
        '
        Me.variablebox.Multiline = True
        Me.variablebox.Visible = False
        '
        'ListBox3
        '
        Me.ListBox3.Location = New System.Drawing.Point(312, 184)
        Me.ListBox3.Size = New System.Drawing.Size(216, 108)
        Me.ListBox3.Visible = False
        '
        'movecur
        '
        Me.movecur.Location = New System.Drawing.Point(64, 64)
        Me.movecur.Size = New System.Drawing.Size(64, 16)
        Me.movecur.Text = "move"
        Me.movecur.Visible = False
        '
        'ajuste
        '
        Me.ajuste.Location = New System.Drawing.Point(64, 80)
        Me.ajuste.Size = New System.Drawing.Size(64, 16)
        Me.ajuste.Text = "ajuste"
        Me.ajuste.Visible = False
        '
        'loupe
        '
        Me.loupe.Location = New System.Drawing.Point(64, 96)
        Me.loupe.Size = New System.Drawing.Size(64, 16)
        Me.loupe.Text = "loupe"
        Me.loupe.Visible = False
        '
        'cotat
        '
        Me.cotat.Location = New System.Drawing.Point(64, 112)
        Me.cotat.Size = New System.Drawing.Size(64, 16)
        Me.cotat.Text = "cotation"
        Me.cotat.Visible = False
        '
        'normalhand, zoomplus, bvert, bred, bnormal, RacBase
        '
        Me.normalhand.Visible = False
        Me.zoomplus.Visible = False
        Me.bvert.Visible = False
        Me.bred.Visible = False
        Me.bnormal.Visible = False
        Me.RacBase.Visible = False
        '
        'ToolTrad, TrajectoryImcomplet, WordCNCnotfind, LabelPointToPoint
        '
        Me.ToolTrad.Text = "Rayon de l'outil plus grand que le rayon du cercle : {0}"
        Me.ToolTrad.Visible = False
        Me.TrajectoryImcomplet.Text = "Trajectoire incomplète"
        Me.TrajectoryImcomplet.Visible = False
        Me.WordCNCnotfind.Text = "Mot CNC absent du programme : {0}"
        Me.WordCNCnotfind.Visible = False
        Me.LabelPointToPoint.Text = "Programme trop long pour la simulation point par point"
        Me.LabelPointToPoint.Visible = False
        '
        'FormPrincipale
        '
        Me.BackColor = System.Drawing.Color.DarkGray
        Me.ClientSize = New System.Drawing.Size(1000, 553)
        Me.Controls.Add(Me.SubProgramDetect)
        Me.Controls.Add(Me.PanelRecentFile)
        Me.Controls.Add(Me.FiltersPanel)
        Me.Controls.Add(Me.TextLogs)
        Me.Controls.Add(Me.LabelCommentPractice)
        Me.Controls.Add(Me.PanelControlPractice)
        Me.Controls.Add(Me.LinkBuySimulCNC)
        Me.Controls.Add(Me.PicLoad)
        Me.Controls.Add(Me.editmenu)
        Me.Controls.Add(Me.originemenu)
        Me.Controls.Add(Me.infomenu)
        Me.Controls.Add(Me.aidemenu)
        Me.Controls.Add(Me.ongletpractice)
        Me.Controls.Add(Me.editfeuil)
        Me.Controls.Add(Me.origifeuil)
        Me.Controls.Add(Me.infofeuil)
        Me.Controls.Add(Me.aidefeuil)
        Me.Controls.Add(Me.practicefeuil)
        Me.Controls.Add(Me.prog)
        Me.Controls.Add(Me.variablebox)
        Me.Controls.Add(Me.ListBox3)
        Me.Controls.Add(Me.movecur)
        Me.Controls.Add(Me.ajuste)
        Me.Controls.Add(Me.loupe)
        Me.Controls.Add(Me.cotat)
        Me.Controls.Add(Me.normalhand)
        Me.Controls.Add(Me.zoomplus)
        Me.Controls.Add(Me.bvert)
        Me.Controls.Add(Me.bred)
        Me.Controls.Add(Me.bnormal)
        Me.Controls.Add(Me.RacBase)
        Me.Controls.Add(Me.ToolTrad)
        Me.Controls.Add(Me.TrajectoryImcomplet)
        Me.Controls.Add(Me.WordCNCnotfind)
        Me.Controls.Add(Me.LabelPointToPoint)
        Me.Controls.Add(Me.PanelContains)
        Me.Controls.Add(Me.ToolBase)
        Me.IsMdiContainer = True
        Me.Menu = Me.MainMenu1
        Me.Text = "SIMUL CNC .ang"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
