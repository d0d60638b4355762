' Declares the program's main window as a partial Windows Forms class. The constructor builds the
' designer controls, and Dispose tears them down. Menu items, toolbar buttons, image lists, file
' dialogs, combo boxes, numeric inputs and a text box are held in WithEvents fields, so event
' handlers in the class can attach to them with Handles clauses. A second group of fields after
' the designer region holds state shared by the class's methods: counters, flags, coordinates and
' fixed-size arrays. The Friend fields among them are also reachable from other code in the same
' assembly.
Namespace LANROVEL
Partial Public Class FormPrincipale
Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The base Form must be constructed before InitializeComponent runs, because that call creates
    ''' the child controls and attaches them to this form.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern. Owned components are released only on an explicit
    ''' dispose, and the base form is always given the call.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' When disposing is False the call comes from finalization, where other managed objects
        ' may already be finalized, so they must not be touched.
        If disposing Then
            ' The components container can still be Nothing if the designer never created one, so
            ' it is checked before use.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' Runs on both paths so the base Form can release its window handle and its child
        ' controls.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Holds designer-created components that are not controls, so they can all be disposed at
    ''' once.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets handler methods subscribe through Handles clauses. Reassigning one of these
    ''' fields moves those subscriptions to the new object.
    ''' </summary>
    Friend WithEvents MenuItem11 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Fichier As System.Windows.Forms.MenuItem
    Friend WithEvents Nouveau As System.Windows.Forms.MenuItem
    Friend WithEvents Ouvrir As System.Windows.Forms.MenuItem
    Friend WithEvents Enregistrer As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    Friend WithEvents Enregistrersous As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents outilimage1 As System.Windows.Forms.ImageList
    Friend WithEvents Imagefonctions As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents ImageListoffice As System.Windows.Forms.ImageList
    Friend WithEvents menuzoom As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents C_OUVRIR As System.Windows.Forms.OpenFileDialog
    Friend WithEvents tangente As System.Windows.Forms.Button
    Friend WithEvents ajuste As System.Windows.Forms.Button
    Friend WithEvents loupe As System.Windows.Forms.Button
    Friend WithEvents cotat As System.Windows.Forms.Button
    Friend WithEvents movecur As System.Windows.Forms.Button
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    Friend WithEvents Imagexpoffice As System.Windows.Forms.ImageList
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents ToolBar2 As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents nouv As System.Windows.Forms.ToolBarButton
    Friend WithEvents ouvr As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents S1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents S2 As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents S3 As System.Windows.Forms.ToolBarButton
    Friend WithEvents S4 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Bimprimer As System.Windows.Forms.ToolBarButton
    Friend WithEvents Benregistrer As System.Windows.Forms.ToolBarButton
    Friend WithEvents anul As System.Windows.Forms.ToolBarButton
    Friend WithEvents loupepm As System.Windows.Forms.ToolBarButton
    Friend WithEvents loupeétend As System.Windows.Forms.ToolBarButton
    Friend WithEvents S5 As System.Windows.Forms.ToolBarButton
    Friend WithEvents deplce As System.Windows.Forms.ToolBarButton
    Friend WithEvents gescalq As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBarButton1 As System.Windows.Forms.ToolBarButton
    Friend WithEvents Toolcalque As System.Windows.Forms.ToolBar
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Imagecalque As System.Windows.Forms.ImageList
    Friend WithEvents nouveaucalque As System.Windows.Forms.ToolBarButton
    Friend WithEvents visiblecalque As System.Windows.Forms.ToolBarButton
    Friend WithEvents blockcalque As System.Windows.Forms.ToolBarButton
    Friend WithEvents supprimecalque As System.Windows.Forms.ToolBarButton
    Friend WithEvents Combocalque As System.Windows.Forms.ComboBox
    Friend WithEvents gestop As System.Windows.Forms.ToolBarButton
    Friend WithEvents Combotrait As System.Windows.Forms.ComboBox
    Friend WithEvents efface As System.Windows.Forms.Button
    Friend WithEvents prog As System.Windows.Forms.TextBox
    Friend WithEvents Labelprog As System.Windows.Forms.Label
    Friend WithEvents DepaX As System.Windows.Forms.NumericUpDown
    Friend WithEvents DepaY As System.Windows.Forms.NumericUpDown
    Friend WithEvents doout As System.Windows.Forms.ToolBarButton
    Friend WithEvents ToolBar3 As System.Windows.Forms.ToolBar
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents Accrochebutton As System.Windows.Forms.ToolBarButton
    Friend WithEvents grille As System.Windows.Forms.ToolBarButton
    Friend WithEvents CSI As System.Windows.Forms.NumericUpDown
    Friend WithEvents Helpcnc As System.Windows.Forms.HelpProvider
#End Region

    ''' <summary>
    ''' The fields from here on are not touched by the designer code. Their values are kept between
    ''' calls to the form's methods.
    ''' </summary>
    Private Nombredocs As Short
    Private fd As Formdessin
    ''' <summary>
    ''' Friend rather than Private, so code elsewhere in the assembly can read and change this point
    ''' directly.
    ''' </summary>
    Friend pointded As Module1.CadPoint
    Private lignep1 As Module1.Cadprog
    Private lignep2 As Module1.Cadprog
    Private pointmemo As Module1.CadPoint
    ''' <summary>
    ''' VB array bounds are inclusive, so Tdon(12) holds 13 elements, indexed 0 to 12.
    ''' </summary>
    Friend Tdon(12) As Single
    ''' <summary>
    ''' A 13 by 2 array: the first index runs 0 to 12 and the second 0 to 1, giving 26 values.
    ''' </summary>
    Friend Tourdon(12, 1) As Single
    Private distancet As Single
    Private timet As Single
    Private changeoutil As Long
    ''' <summary>
    ''' Holds 101 Short values, indexed 0 to 100.
    ''' </summary>
    Private configfraisage(100) As Short
    ''' <summary>
    ''' Holds 5001 Long values, indexed 0 to 5000. Any index above 5000 raises an
    ''' IndexOutOfRangeException.
    ''' </summary>
    Private memoireG79(5000) As Long
    Private sautG79 As Short
    Private sautG79N As Long
    Private Xappel As Single
    Private Yappel As Single
    Private Zappel As Single
    Private Xdec As Single
    Private Ydec As Single
    Private Zdec As Single
    ''' <summary>
    ''' A 5 by 3 Single array, indexed 0 to 4 by 0 to 2, giving 15 values that all start at 0.
    ''' </summary>
    Private G55G59(4, 2) As Single
    Private stopenregorigin As Short
    Private g52actif As Short
    Private zperc As Single
    Private nlign As Long
    Private ntool As Long
    Private xmem As Single
    Private demo As Short
    Private ent1 As Short
    Private ent2 As Short
    Private stoppro As Short
    ''' <summary>
    ''' Declared but not assigned here, so it keeps its type's default value until a method sets it.
    ''' </summary>
    Private progr As Module1.Cadcontrol
    Private trajectprogress As Short
    Private OPER As Short
    Private formappar As Short

End Class
End Namespace
