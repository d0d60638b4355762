Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form
    '*** programme de dessin de base
    Friend tableaudessin(15, 30000) As Double ' tableau des données dessin
    Friend tableauColor(30000) As System.Drawing.Color ' couleurs utilisés dans le tableau de dessin
    Friend valordre As Short ' ordre par coordonnees
    Friend evalordre As Short ' ordre par evaluation
    Friend oreta As Short ' ordre par ligne notes
    Friend tableaunoteprogramme(30000) As String
    Friend fichierfonction(10, 30000) As Single 'memoire pour les fonctions ligne,cercle,ellipse etc
    Friend fichierintersec(5, 30000) As Single 'memoire pour les intersection
    Friend fichiercotation(11, 30000) As Single 'memoire pour les cotations
    ''' <summary>
    ''' Unlike fichiercotation, the dimension number is the first index here and its 8 text fields
    ''' (0 to 7) the second.
    ''' </summary>
    Friend textcotation(30000, 7) As String
    Private texteprovisoire(7) As String
    Friend zoom As Single ' mémoire en mm par carreau de dessin
    Private accrox, accroy As Single ' coordonnées du curseur ordre sur point en cours
    Private Maccrox, Maccroy As Single ' coordonnées du curseur ordre sur point en cours
    Private tempoaccrox As Single ' mémoire provisoire de accrox
    Private tempoaccroy As Single ' mémoire provisoire de accroy
    Private droiteaccrox As Single ' constante point primaire de droite
    Private droiteaccroy As Single ' constante point primaire de droite
    Private élement As String ' élement de ligne editor
    Private déplax, déplay As Single ' déplacement origine
    Private cotfonc(3, 2) As Single
    Private cotn(3) As Short
    Private PXYcotation(12) As Single
    Friend sizevariable As Single ' dimension variable
    Friend anglecotvar As Single ' dimension angulaire
    Friend longueurcotvar As Single ' longueur cotation repère
    Private memfonction(5) As Single
    Private cote_select As Short ' si selection d'une cotation est à faire
    Private fichiertangent(9, 3) As Single
    Private STOPS As Short
    Private départ As Short
    Private tempotexte As String
    Private temposize As Single
    'paramètres d'impression
    Friend fichierimprime(8) As Single
    Friend déplaceorigineimprime As Short
    Friend fichiercartouche(8) As String
    Friend finchar As Short
    Private taraudval(1) As Single
    ''' <summary>
    ''' Grid snap points, 32 by 32 (bounds 0 to 31).
    ''' </summary>
    Private fichiergrille(31, 31) As ModuleStructure.CadPoint
    Private grillex As Single
    Private grilley As Single
    Friend coteta As Single ' repère etaante
    ''' <summary>
    ''' The path arrays down to diatour are parallel: one point index selects the xy point, its z,
    ''' program line text, tool, line number and tool sizes. All must keep the same bound of 100000,
    ''' 100001 points.
    ''' </summary>
    Friend trajectoire(100000) As ModuleStructure.CadPoint ' trajectoire xy
    Friend trajectoirz(100000) As Single ' trajectoire z
    Friend ligneencours_st(100000) As String
    Friend OutilEnCours(100000) As Integer
    Friend TEnCours As Integer
    Friend trajectoireNumLigne(100000) As Integer
    Friend diatra(100000) As Single ' diametre outils de coupe
    ''' <summary>
    ''' Second index 0 holds the turning diameter and 1 the turning length.
    ''' </summary>
    Friend diatour(100000, 1) As Single ' mémoire diamètre et longueur tournage
    Friend evolutraject As Integer ' point evolutif stop trajectoire
    Friend trapoint As ModuleStructure.CadPoint ' point trajectoire
    Friend trapointz As Single ' point trajectoire
    Friend evolutrajectstop As Integer
    Public point1c As Short ' point valide trajectoire
    Public xtc, ytc, ztc As Single
    Private fr As FormPrincipale
    Friend WithEvents PanelEditligne As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextBoxMod As System.Windows.Forms.TextBox
    Friend WithEvents LabelEdit As System.Windows.Forms.Label
    Friend pause As Short
    Friend PointEditOrigine As Point
    Friend PointEditOriginestart As Point
    Friend EntiteEdit As Integer
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBoxOriginal As System.Windows.Forms.TextBox
    Friend ImgEdit As Image
    Friend MouseXY, eXY As PointF
    Friend WithEvents Pub_Demo As System.Windows.Forms.PictureBox
    Friend WithEvents TimerHelpMessage As System.Windows.Forms.Timer
    Friend exportHtml As Boolean = False
    Friend STEPbySTEP_OLDLIGNE As String = ""
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Dessin_image As System.Windows.Forms.PictureBox
    Friend WithEvents origine As System.Windows.Forms.PictureBox
    Friend WithEvents accrocherond As System.Windows.Forms.PictureBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents curseurs As System.Windows.Forms.ImageList
    Friend WithEvents fonctionscontextuelle As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Fontselect As System.Windows.Forms.FontDialog
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Dessin_imprime As System.Drawing.Printing.PrintDocument
    Friend WithEvents Previewdessin As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents Contextcotation As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents VScrollBar1 As System.Windows.Forms.VScrollBar
    Friend WithEvents HScrollBar1 As System.Windows.Forms.HScrollBar
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents accrotempo As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents Timertraject As System.Windows.Forms.Timer
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents légende As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Private alterMoveCursor As Boolean = False
    Private z_xmini As Single
    Private z_xmaxi As Single
    Private z_ymini As Single
    Private z_ymaxi As Single

    Public Sub New(ByVal fir As Object)

        ' DirectCast throws if fir is not a FormPrincipale. fr is set before InitializeComponent,
        ' so it is already available if a control event fires during setup.
        fr = DirectCast(fir, FormPrincipale)
        InitializeComponent()
        'Ajoutez tout code d'initialisation après l'appel InitializeComponent()

    End Sub
    'Supprimez la méthode Dispose remplacée si elle nettoie vos composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            ' components stays Nothing when no designer component needs disposing. MyBase.Dispose
            ' must run in every case.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
