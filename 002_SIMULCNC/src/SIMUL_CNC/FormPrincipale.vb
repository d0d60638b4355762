' Holds the instance state of the main Windows Forms window FormPrincipale: flags and counters for
' the program being run, references to drawing forms, axis offsets, arrays of Single and String
' data, and the controls declared WithEvents so that methods of the class can attach to their
' events with Handles clauses. Because the class is declared Partial, these members belong to the
' same object as every other partial declaration of FormPrincipale, so even the Private fields
' here are visible to code in those declarations. Every array below is declared without bounds and
' stays Nothing until a ReDim or an assignment gives it storage, so indexing it earlier throws.
Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    '*************************************************************************************************************
    '******************************                   VARIABLES GLOBALES              ****************************
    '*************************************************************************************************************

    Friend FromGarteTix As Boolean
    ''' <summary>
    ''' Like every String field here, this starts as Nothing rather than an empty string, so calling
    ''' an instance method on it before assignment throws.
    ''' </summary>
    Friend StrNotInDemo As String
    Friend FileDemo As String
    ''' <summary>
    ''' Integer fields such as this one start at 0, and Boolean fields at False, when the form is
    ''' constructed.
    ''' </summary>
    Friend AutoLoad As Integer
    Friend imgLoad As Integer
    Friend subProgramme As Integer
    Friend nblignes As Integer                       'nombre de lignes du programme en cours
    Friend limitlignes As Integer                       'nombre de lignes du programme en cours
    Friend evalmode As Boolean                     'le mode d'evaluation actif
    Friend STEPbySTEP As Boolean                     'le mode d'evaluation actif

    ''' <summary>
    ''' Reference to a CLesson object that is Nothing until assigned, so any use must first check
    ''' for Nothing.
    ''' </summary>
    Friend ActualLesson As CLesson
    Friend ReadOnlyCMD As Boolean


    ''' <summary>
    ''' Int16 limits this count to 32767, a much smaller range than the Integer counters above.
    ''' </summary>
    Private Nombredocs As Int16                     'nombre de document origine MDI
    ''' <summary>
    ''' Reference to a Formdessin instance, Nothing until assigned; Friend access lets other types
    ''' in the assembly reach it through the main form.
    ''' </summary>
    Friend fd As Formdessin                       'reference a la feuille de dessin
    ''' <summary>
    ''' A second reference of a different type, Fraisage_3D, held independently of fd, so either one
    ''' can be set without the other.
    ''' </summary>
    Friend fd_3d As Fraisage_3D                   'reference a la feuille de dessin
    Friend pointded As ModuleStructure.CadPoint     'point de deplacement selectionner par la gestion de deplacement
    ''' <summary>
    ''' lignep1 and lignep2 are two Cadprog values kept side by side; being Private, only members of
    ''' FormPrincipale can read or change them.
    ''' </summary>
    Private lignep1 As ModuleStructure.Cadprog      'ligne de programme 1
    Private lignep2 As ModuleStructure.Cadprog      'ligne de programme 2
    Private pointmemo As ModuleStructure.CadPoint   'point de deplacement selectionner par la gestion de deplacement
    ''' <summary>
    ''' Tdon holds Single values and Tdona holds strings; both are Public and unsized, so other code
    ''' can replace or resize them.
    ''' </summary>
    Public Tdon() As Single
    Public Tdona() As String
    ''' <summary>
    ''' Tourdon is two-dimensional, so each element takes two indexes, unlike the one-dimensional
    ''' Tourdona beside it.
    ''' </summary>
    Public Tourdon(,) As Single
    Public Tourdona() As String
    Private distancet As Single
    Private timet As Single
    Private changeoutil As Long
    ''' <summary>
    ''' Array of Long with no initial bounds; it exists only after being sized.
    ''' </summary>
    Private memoireG79() As Long
    Private sautG79 As Int16
    Private sautG79N As Long
    Private Xappel As Single
    Private Yappel As Single
    Private Zappel As Single        'appels d'axes au demarrage
    Private Xdec As Single
    Private Ydec As Single
    Private Zdec As Single          'decalages axes G54
    ''' <summary>
    ''' Two-dimensional Single table with Friend access, so code elsewhere in the assembly can read
    ''' or fill it once it is allocated.
    ''' </summary>
    Friend G55G59(,) As Single
    Private stopenregorigin As Int16
    Private g52actif As Int16
    Private zperc As Single         ' reference de coupe sur piece avec stop Zero
    Private nlign As Long           'ligne en cours de programm
    Private ntool As Long
    Private xmem As Single
    Private demo As Int16           'mode demonstration
    Private ent1 As Int16           'expert programmeur entree 1
    Private ent2 As Int16           'expert programmeur entree 2
    Private stoppro As Int16
    ''' <summary>
    ''' Friend, unlike most of the surrounding Private fields, so this Cadcontrol value is reachable
    ''' from outside the form.
    ''' </summary>
    Friend progr As ModuleStructure.Cadcontrol
    Private enregistrementfichier As Int16   'enregistrement cours
    Private OPER As Int16                    'operation pour calque 0 effacement 1 tracage
    Private formappar As Int16               'formes apparentes
    Private reflechiexept As Int16                  'reflechi exeptionel fixe apres chaque executio
    Private evolG64 As Short
    ''' <summary>
    ''' Public Int32, the only Public field among these Private counters, so any code holding the
    ''' form can change it.
    ''' </summary>
    Public potentio As Int32                    'variable pour avancer en accelere.
    Private tempopotentio As Int32              'pour la machine a main en cours
    Private potentiox As Int32
    Private potentoutil As Int32
    ''' <summary>
    ''' One string per element; it is declared without bounds and is therefore Nothing until filled.
    ''' </summary>
    Friend lignes_prog() As String
    Private sl As String
    Friend maxedit As Integer
    Friend ProgChange As Boolean
    Friend OldPosi As String
#Region "Options"
    ''' <summary>
    ''' WithEvents on each control field lets methods subscribe with Handles; assigning a new object
    ''' to the field moves those subscriptions from the old object to the new one.
    ''' </summary>
    Friend WithEvents MenuQuit As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuLanguage As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents ExportToHtml As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A plain String, not WithEvents, even though it sits inside the Options region with the menu
    ''' items.
    ''' </summary>
    Friend LigneCommande As String
#End Region
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents P_Options_time As System.Windows.Forms.PictureBox
    'Own By Subprogram window
    Friend WithEvents SubProgramDetect As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SubRoutineYes As System.Windows.Forms.Button
    Friend WithEvents SubRoutineNo As System.Windows.Forms.Button
    Friend WithEvents MenuLogs As System.Windows.Forms.MenuItem
    Friend WithEvents TextLogs As System.Windows.Forms.TextBox
    Friend WithEvents MenuEditInPlace As System.Windows.Forms.MenuItem
    Friend WithEvents PicLoad As System.Windows.Forms.PictureBox
    Friend WithEvents ToolTrad As System.Windows.Forms.Label
    Friend WithEvents fondDecors As System.Windows.Forms.PictureBox
    Friend WithEvents fondDecors2 As System.Windows.Forms.PictureBox
    Friend WithEvents RacOpenProg As System.Windows.Forms.PictureBox
    Friend WithEvents RacBase As System.Windows.Forms.PictureBox
    Friend WithEvents PanelClavier As System.Windows.Forms.Panel
    Friend WithEvents P_logo2 As System.Windows.Forms.PictureBox
#Region "Moteur - estimation de temps et affichage du code en cours"
    ''' <summary>
    ''' Declared without WithEvents, so no Handles clause can bind to events raised through this
    ''' field.
    ''' </summary>
    Friend ReadVariables As LectureVariables
    Friend WithEvents BtnEstimate As System.Windows.Forms.ToolStripButton
    Friend WithEvents LabelPointToPoint As System.Windows.Forms.Label
    ''' <summary>
    ''' A Windows Forms Timer raises Tick on the UI thread, and only while Enabled is True.
    ''' </summary>
    Friend WithEvents TimerReEstimate As System.Windows.Forms.Timer
#End Region
    Friend WithEvents BtnBrut As System.Windows.Forms.ToolStripButton
    Friend WithEvents ongletpractice As System.Windows.Forms.PictureBox
    Friend WithEvents TimerPractice As System.Windows.Forms.Timer
    Friend WithEvents practicefeuil As System.Windows.Forms.Panel
    Friend WithEvents LabelPractice As System.Windows.Forms.Label
    Friend WithEvents CodeP As System.Windows.Forms.TextBox
    Friend WithEvents LabelCodeP As System.Windows.Forms.Label
    Friend WithEvents BtnActiveCodeP As System.Windows.Forms.Button
    Friend WithEvents PanelControlPractice As System.Windows.Forms.Panel
    Friend WithEvents BtnControlPractice As System.Windows.Forms.Button
    Friend WithEvents LabelCode As System.Windows.Forms.Label
    Friend WithEvents TrajectoryImcomplet As System.Windows.Forms.Label
    Friend WithEvents LinkBuySimulCNC As System.Windows.Forms.LinkLabel
    Friend WithEvents ExportToPractice As System.Windows.Forms.MenuItem
    Friend WithEvents LabelClose As System.Windows.Forms.Label
    Friend WithEvents LabelCommentPractice As System.Windows.Forms.Label
    Friend WithEvents WordCNCnotfind As System.Windows.Forms.Label
    Friend WithEvents SurComment1 As SurComment
    Friend WithEvents PictureInterface As System.Windows.Forms.PictureBox
#Region "les boutons virtuels"
    ''' <summary>
    ''' Integer count stored beside the button rectangles; it starts at 0.
    ''' </summary>
    Friend NumberBtn As Integer                      'Ils indiquent le nombre de boutons présent sur l'image
    ''' <summary>
    ''' Rectangle is a structure, so this field always holds a value; before assignment it is a
    ''' zero-sized rectangle at the origin.
    ''' </summary>
    Friend btnStart As Rectangle                     'bouton start avec ses coordonnées dans l'image originale
    ''' <summary>
    ''' ImgStart and ImgStartP are two strings held for the same button; the pairing repeats for
    ''' Stop and Step, while Encoche has only one string.
    ''' </summary>
    Friend ImgStart As String
    Friend ImgStartP As String
    Friend btnStop As Rectangle
    Friend ImgStop As String
    Friend ImgStopP As String
    Friend btnStep As Rectangle
    Friend ImgStep As String
    Friend ImgStepP As String
    Friend btnEncoche As Rectangle
    Friend ImgEncoche As String
    ''' <summary>
    ''' Point structure that defaults to (0, 0); it is Private, unlike the Friend button fields
    ''' around it.
    ''' </summary>
    Private encochePts As Point

#End Region
    Friend WithEvents BtnFilter As PictureBox
    Friend WithEvents FiltersPanel As Panel
    Friend WithEvents ProgFilter As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' Integer that starts at 0 until code assigns it.
    ''' </summary>
    Private AngleEncoche As Integer
    Friend WithEvents ToolBase As ToolStrip
    Friend WithEvents BtnOuvrir As ToolStripButton
    Friend WithEvents BtnImprimer As ToolStripButton
    Friend WithEvents BtnSauve As ToolStripButton
    Friend WithEvents BtnZoom As ToolStripButton
    Friend WithEvents BtnZoomEtendu As ToolStripButton
    Friend WithEvents BtnMouve As ToolStripButton
    Friend WithEvents BtnTool As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents typecnc2 As ToolStripComboBox
    Friend WithEvents GotoVeltaVo As MenuItem
    Friend WithEvents BtnZoomPlus As ToolStripButton
    Friend WithEvents zoomplus As Button
    Friend WithEvents Options As System.Windows.Forms.MenuItem
    Friend WithEvents BtnSBySG1 As System.Windows.Forms.PictureBox
    Friend WithEvents BtnSBySG0 As System.Windows.Forms.PictureBox
    Friend WithEvents bvert As System.Windows.Forms.PictureBox
    Friend WithEvents startstop As System.Windows.Forms.PictureBox
    Friend WithEvents Potent As System.Windows.Forms.PictureBox
    Friend WithEvents P_logo As System.Windows.Forms.PictureBox
    Friend WithEvents TimerPlaceElements As System.Windows.Forms.Timer
    ''' <summary>
    ''' Private Single array, Nothing until sized.
    ''' </summary>
    Private param() As Single
    Friend vitesseIntervale As Integer
    Friend WithEvents dessineoutil As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' progaffich and progaffichColoration are two separate RichTextBox controls, so text in one is
    ''' not shared with the other unless code copies it.
    ''' </summary>
    Friend WithEvents progaffich As System.Windows.Forms.RichTextBox
    Friend WithEvents LinesCounter1 As SIMUL_CNC.LinesCounter
    Friend WithEvents RezisePanel As System.Windows.Forms.PictureBox
    Friend WithEvents progaffichColoration As System.Windows.Forms.RichTextBox
    ''' <summary>
    ''' Int32 counter that starts at 0.
    ''' </summary>
    Friend sautimage As Int32                       'variable pour sauter les images en cas de page trop longue
    Friend WithEvents ContextProg As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents CouperToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopierToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollerToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopierToutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SélectionnerToutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DEPX As System.Windows.Forms.ToolStripLabel
    Friend WithEvents DEPY As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CoordoXYlab As System.Windows.Forms.ToolStripLabel
    Friend WithEvents depax As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents depay As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    ''' <summary>
    ''' A PrintDocument raises PrintPage once for each page it prints; a PrintPreviewDialog shows
    ''' pages from whatever document is assigned to its Document property.
    ''' </summary>
    Friend WithEvents PrintProg As System.Drawing.Printing.PrintDocument
    Friend WithEvents ImprimerLeProgrammeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PrintPreviewProg As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents CSI As System.Windows.Forms.ToolStripTextBox
    'Menus Externe
    Friend WithEvents MenuCentreFormation As System.Windows.Forms.MenuItem
    'Menus

    'feuilles appararaissant a  gauche du menu.
    Private InfoProg As info_program
    Private InfoLignes As Clignes
    ''' <summary>
    ''' Private help string that starts as Nothing.
    ''' </summary>
    Private TextHelp As String

End Class
End Namespace
