' Declares a window form with WithEvents control fields and large fixed-size arrays that keep its
' drawing, dimensioning, layer, grid and trajectory state as form-level fields. The constructor
' stores the owning FormPrincipale reference and then builds the controls. Dispose releases the
' component container before handing off to the base form. Option Strict Off permits the implicit
' Object-to-FormPrincipale conversion in the constructor.
Option Strict Off
Option Explicit On
Imports System.drawing.printing
Imports System.Windows.Forms.PrintPreviewDialog
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form
    Dim fr As FormPrincipale


    ''' <summary>
    ''' WithEvents lets these controls' events bind through Handles clauses, and assigning a new
    ''' instance moves that binding to it.
    ''' </summary>
    Friend WithEvents fonctionscontextuelle As System.Windows.Forms.ContextMenu
    Friend WithEvents curseurs As System.Windows.Forms.ImageList
    Friend WithEvents accrocherond As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents origine As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents Dessin_image As System.Windows.Forms.PictureBox
    Friend WithEvents Fontselect As System.Windows.Forms.FontDialog
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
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
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label

    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 16 by 30001 Single values, about 1.9 MB
    ''' allocated with each form instance.
    ''' </summary>
    Friend tableaudessin(15, 30000) As Single
    Friend valordre As Short
    Friend evalordre As Short
    Friend oreta As Short
    Friend fichierfonction(10, 30000) As Single
    Friend fichierintersec(5, 30000) As Single
    ''' <summary>
    ''' Each entry here has 12 values with the entry index in the second dimension, while
    ''' textcotation puts the entry index first and holds 8 strings.
    ''' </summary>
    Friend fichiercotation(11, 30000) As Single
    Friend textcotation(30000, 7) As String
    Private texteprovisoire(7) As String
    Friend zoom As Single
    Private accrox As Single
    Private accroy As Single
    Private tempoaccrox As Single
    Private tempoaccroy As Single
    Private droiteaccrox As Single
    Private droiteaccroy As Single
    Private élement As String
    Private déplax As Single
    Private déplay As Single
    Private cotfonc(3, 2) As Single
    Private cotn(3) As Short
    Private PXYcotation(12) As Single
    Friend sizevariable As Single
    Friend anglecotvar As Single
    Friend longueurcotvar As Single
    Private memfonction(5) As Single
    Private cote_select As Short
    Private fichiertangent(9, 3) As Single
    Private STOPS As Short
    Private départ As Short
    Private tempotexte As String
    Private temposize As Single
    ''' <summary>
    ''' These three arrays share the upper bound 20, giving 21 slots each.
    ''' </summary>
    Friend fichiercalque(3, 20) As Single
    Friend calquenom(20) As String
    Friend indexcalque(20) As Short
    Friend fichierimprime(8) As Single
    Friend déplaceorigineimprime As Short
    Friend fichiercartouche(8) As String
    Friend finchar As Short
    Private taraudval(1) As Single
    ''' <summary>
    ''' The grid holds 32 by 32 CadPoint values, since both bounds of 31 are inclusive.
    ''' </summary>
    Private fichiergrille(31, 31) As Module1.CadPoint
    Private grillex As Single
    Private grilley As Single
    Friend coteta As Single
    ''' <summary>
    ''' trajectoire, diatra and diatour share the upper bound 20000, so one index from 0 to 20000
    ''' can address all three.
    ''' </summary>
    Friend trajectoire(20000) As Module1.CadPoint
    Friend diatra(20000) As Single
    Friend diatour(20000, 1) As Single
    Private evolutraject As Short
    Private trapoint As Module1.CadPoint
    Friend evolutrajectstop As Short

    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' The parameter is typed Object, so the conversion to FormPrincipale happens at run time and
    ''' throws InvalidCastException for an incompatible object.
    ''' </summary>
    Public Sub New(ByVal fir As Object)
        MyBase.New()
        ' The owner is stored before InitializeComponent runs.
        fr = fir
        InitializeComponent()
    End Sub

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The container may be Nothing, so it is only disposed when present.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base form's Dispose is called whether or not the container was disposed.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
