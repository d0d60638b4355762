Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formoutils
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerStepThrough()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lt As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents T1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents A1 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label

    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label54 As System.Windows.Forms.Label
    Friend WithEvents Label55 As System.Windows.Forms.Label
    Friend WithEvents Label56 As System.Windows.Forms.Label
    Friend WithEvents Label57 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label59 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents Label61 As System.Windows.Forms.Label
    Friend WithEvents Label62 As System.Windows.Forms.Label
    Friend WithEvents Label63 As System.Windows.Forms.Label
    Friend WithEvents Label64 As System.Windows.Forms.Label
    Friend WithEvents Label65 As System.Windows.Forms.Label
    Friend WithEvents Label66 As System.Windows.Forms.Label
    Friend WithEvents Label67 As System.Windows.Forms.Label
    Friend WithEvents Label68 As System.Windows.Forms.Label
    Friend WithEvents Label69 As System.Windows.Forms.Label
    Friend WithEvents Label70 As System.Windows.Forms.Label
    Friend WithEvents Label71 As System.Windows.Forms.Label
    Friend WithEvents Label72 As System.Windows.Forms.Label
    Friend WithEvents Label73 As System.Windows.Forms.Label
    Friend WithEvents Label74 As System.Windows.Forms.Label
    Friend WithEvents Label75 As System.Windows.Forms.Label
    Friend WithEvents Label76 As System.Windows.Forms.Label
    Friend WithEvents Label77 As System.Windows.Forms.Label
    Friend WithEvents Label78 As System.Windows.Forms.Label
    Friend WithEvents Label79 As System.Windows.Forms.Label
    Friend WithEvents T13 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T15 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T14 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T17 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T19 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T18 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T20 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T40 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T39 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T38 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T37 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T36 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T35 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T34 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T33 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T32 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T31 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T30 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T29 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T28 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T27 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T26 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T25 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T24 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T23 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T22 As System.Windows.Forms.NumericUpDown
    Friend WithEvents T21 As System.Windows.Forms.NumericUpDown
    Friend WithEvents A2 As System.Windows.Forms.TextBox
    Friend WithEvents A3 As System.Windows.Forms.TextBox
    Friend WithEvents A4 As System.Windows.Forms.TextBox
    Friend WithEvents A5 As System.Windows.Forms.TextBox
    Friend WithEvents A6 As System.Windows.Forms.TextBox
    Friend WithEvents A7 As System.Windows.Forms.TextBox
    Friend WithEvents A8 As System.Windows.Forms.TextBox
    Friend WithEvents A9 As System.Windows.Forms.TextBox
    Friend WithEvents A10 As System.Windows.Forms.TextBox
    Friend WithEvents A11 As System.Windows.Forms.TextBox
    Friend WithEvents A12 As System.Windows.Forms.TextBox
    Friend WithEvents A13 As System.Windows.Forms.TextBox
    Friend WithEvents A15 As System.Windows.Forms.TextBox
    Friend WithEvents A14 As System.Windows.Forms.TextBox
    Friend WithEvents A17 As System.Windows.Forms.TextBox
    Friend WithEvents A16 As System.Windows.Forms.TextBox
    Friend WithEvents A19 As System.Windows.Forms.TextBox
    Friend WithEvents A18 As System.Windows.Forms.TextBox
    Friend WithEvents A20 As System.Windows.Forms.TextBox
    Friend WithEvents A40 As System.Windows.Forms.TextBox
    Friend WithEvents A39 As System.Windows.Forms.TextBox
    Friend WithEvents A38 As System.Windows.Forms.TextBox
    Friend WithEvents A37 As System.Windows.Forms.TextBox
    Friend WithEvents A36 As System.Windows.Forms.TextBox
    Friend WithEvents A35 As System.Windows.Forms.TextBox
    Friend WithEvents A34 As System.Windows.Forms.TextBox
    Friend WithEvents A33 As System.Windows.Forms.TextBox
    Friend WithEvents A32 As System.Windows.Forms.TextBox
    Friend WithEvents A31 As System.Windows.Forms.TextBox
    Friend WithEvents A30 As System.Windows.Forms.TextBox
    Friend WithEvents A29 As System.Windows.Forms.TextBox
    Friend WithEvents A28 As System.Windows.Forms.TextBox
    Friend WithEvents A27 As System.Windows.Forms.TextBox
    Friend WithEvents A26 As System.Windows.Forms.TextBox
    Friend WithEvents A25 As System.Windows.Forms.TextBox
    Friend WithEvents A24 As System.Windows.Forms.TextBox
    Friend WithEvents A23 As System.Windows.Forms.TextBox
    Friend WithEvents A22 As System.Windows.Forms.TextBox
    Friend WithEvents A21 As System.Windows.Forms.TextBox
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents Printtool As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreview3 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents SynchroToolManager As System.Windows.Forms.Button

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formoutils))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.A20 = New System.Windows.Forms.TextBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.T20 = New System.Windows.Forms.NumericUpDown()
        Me.A19 = New System.Windows.Forms.TextBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.T19 = New System.Windows.Forms.NumericUpDown()
        Me.A18 = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.T18 = New System.Windows.Forms.NumericUpDown()
        Me.A17 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.T17 = New System.Windows.Forms.NumericUpDown()
        Me.A16 = New System.Windows.Forms.TextBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.T16 = New System.Windows.Forms.NumericUpDown()
        Me.A15 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.T15 = New System.Windows.Forms.NumericUpDown()
        Me.A14 = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.T14 = New System.Windows.Forms.NumericUpDown()
        Me.A13 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.T13 = New System.Windows.Forms.NumericUpDown()
        Me.A12 = New System.Windows.Forms.TextBox()
        Me.A11 = New System.Windows.Forms.TextBox()
        Me.A10 = New System.Windows.Forms.TextBox()
        Me.A9 = New System.Windows.Forms.TextBox()
        Me.A8 = New System.Windows.Forms.TextBox()
        Me.A7 = New System.Windows.Forms.TextBox()
        Me.A6 = New System.Windows.Forms.TextBox()
        Me.A5 = New System.Windows.Forms.TextBox()
        Me.A4 = New System.Windows.Forms.TextBox()
        Me.A3 = New System.Windows.Forms.TextBox()
        Me.A2 = New System.Windows.Forms.TextBox()
        Me.A1 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.T12 = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.T11 = New System.Windows.Forms.NumericUpDown()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.T10 = New System.Windows.Forms.NumericUpDown()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.T9 = New System.Windows.Forms.NumericUpDown()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.T8 = New System.Windows.Forms.NumericUpDown()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.T7 = New System.Windows.Forms.NumericUpDown()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.T6 = New System.Windows.Forms.NumericUpDown()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.T5 = New System.Windows.Forms.NumericUpDown()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.T4 = New System.Windows.Forms.NumericUpDown()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.T3 = New System.Windows.Forms.NumericUpDown()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.T2 = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lt = New System.Windows.Forms.Label()
        Me.T1 = New System.Windows.Forms.NumericUpDown()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.A40 = New System.Windows.Forms.TextBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.T40 = New System.Windows.Forms.NumericUpDown()
        Me.A39 = New System.Windows.Forms.TextBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.T39 = New System.Windows.Forms.NumericUpDown()
        Me.A38 = New System.Windows.Forms.TextBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.T38 = New System.Windows.Forms.NumericUpDown()
        Me.A37 = New System.Windows.Forms.TextBox()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.T37 = New System.Windows.Forms.NumericUpDown()
        Me.A36 = New System.Windows.Forms.TextBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.T36 = New System.Windows.Forms.NumericUpDown()
        Me.A35 = New System.Windows.Forms.TextBox()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.T35 = New System.Windows.Forms.NumericUpDown()
        Me.A34 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.T34 = New System.Windows.Forms.NumericUpDown()
        Me.A33 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.T33 = New System.Windows.Forms.NumericUpDown()
        Me.A32 = New System.Windows.Forms.TextBox()
        Me.A31 = New System.Windows.Forms.TextBox()
        Me.A30 = New System.Windows.Forms.TextBox()
        Me.A29 = New System.Windows.Forms.TextBox()
        Me.A28 = New System.Windows.Forms.TextBox()
        Me.A27 = New System.Windows.Forms.TextBox()
        Me.A26 = New System.Windows.Forms.TextBox()
        Me.A25 = New System.Windows.Forms.TextBox()
        Me.A24 = New System.Windows.Forms.TextBox()
        Me.A23 = New System.Windows.Forms.TextBox()
        Me.A22 = New System.Windows.Forms.TextBox()
        Me.A21 = New System.Windows.Forms.TextBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.T32 = New System.Windows.Forms.NumericUpDown()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.T31 = New System.Windows.Forms.NumericUpDown()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.T30 = New System.Windows.Forms.NumericUpDown()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.T29 = New System.Windows.Forms.NumericUpDown()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.T28 = New System.Windows.Forms.NumericUpDown()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.T27 = New System.Windows.Forms.NumericUpDown()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.T26 = New System.Windows.Forms.NumericUpDown()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.T25 = New System.Windows.Forms.NumericUpDown()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.T24 = New System.Windows.Forms.NumericUpDown()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.T23 = New System.Windows.Forms.NumericUpDown()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.T22 = New System.Windows.Forms.NumericUpDown()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.T21 = New System.Windows.Forms.NumericUpDown()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.PictureBox13 = New System.Windows.Forms.PictureBox()
        Me.Printtool = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreview3 = New System.Windows.Forms.PrintPreviewDialog()
        Me.SynchroToolManager = New System.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.T20, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T19, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.T40, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T39, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T38, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T37, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T36, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T35, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T34, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T33, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T32, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T31, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T30, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T29, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T28, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T27, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T26, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T25, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T24, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T23, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T22, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T21, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.A20)
        Me.Panel2.Controls.Add(Me.Label36)
        Me.Panel2.Controls.Add(Me.Label37)
        Me.Panel2.Controls.Add(Me.T20)
        Me.Panel2.Controls.Add(Me.A19)
        Me.Panel2.Controls.Add(Me.Label32)
        Me.Panel2.Controls.Add(Me.Label33)
        Me.Panel2.Controls.Add(Me.T19)
        Me.Panel2.Controls.Add(Me.A18)
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.Label35)
        Me.Panel2.Controls.Add(Me.T18)
        Me.Panel2.Controls.Add(Me.A17)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.T17)
        Me.Panel2.Controls.Add(Me.A16)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.Label31)
        Me.Panel2.Controls.Add(Me.T16)
        Me.Panel2.Controls.Add(Me.A15)
        Me.Panel2.Controls.Add(Me.Label24)
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.T15)
        Me.Panel2.Controls.Add(Me.A14)
        Me.Panel2.Controls.Add(Me.Label26)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Controls.Add(Me.T14)
        Me.Panel2.Controls.Add(Me.A13)
        Me.Panel2.Controls.Add(Me.Label48)
        Me.Panel2.Controls.Add(Me.Label49)
        Me.Panel2.Controls.Add(Me.T13)
        Me.Panel2.Controls.Add(Me.A12)
        Me.Panel2.Controls.Add(Me.A11)
        Me.Panel2.Controls.Add(Me.A10)
        Me.Panel2.Controls.Add(Me.A9)
        Me.Panel2.Controls.Add(Me.A8)
        Me.Panel2.Controls.Add(Me.A7)
        Me.Panel2.Controls.Add(Me.A6)
        Me.Panel2.Controls.Add(Me.A5)
        Me.Panel2.Controls.Add(Me.A4)
        Me.Panel2.Controls.Add(Me.A3)
        Me.Panel2.Controls.Add(Me.A2)
        Me.Panel2.Controls.Add(Me.A1)
        Me.Panel2.Controls.Add(Me.Label22)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.T12)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.T11)
        Me.Panel2.Controls.Add(Me.Label18)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.T10)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.T9)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.T8)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.T7)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.T6)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.T5)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.T4)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.T3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.T2)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.lt)
        Me.Panel2.Controls.Add(Me.T1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'A20
        '
        resources.ApplyResources(Me.A20, "A20")
        Me.A20.Name = "A20"
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label36, "Label36")
        Me.Label36.Name = "Label36"
        '
        'Label37
        '
        Me.Label37.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label37.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label37, "Label37")
        Me.Label37.Name = "Label37"
        '
        'T20
        '
        Me.T20.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T20.DecimalPlaces = 2
        resources.ApplyResources(Me.T20, "T20")
        Me.T20.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T20.Name = "T20"
        Me.T20.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A19
        '
        resources.ApplyResources(Me.A19, "A19")
        Me.A19.Name = "A19"
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label32, "Label32")
        Me.Label32.Name = "Label32"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label33, "Label33")
        Me.Label33.Name = "Label33"
        '
        'T19
        '
        Me.T19.BackColor = System.Drawing.Color.White
        Me.T19.DecimalPlaces = 2
        resources.ApplyResources(Me.T19, "T19")
        Me.T19.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T19.Name = "T19"
        Me.T19.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A18
        '
        resources.ApplyResources(Me.A18, "A18")
        Me.A18.Name = "A18"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label34, "Label34")
        Me.Label34.Name = "Label34"
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label35, "Label35")
        Me.Label35.Name = "Label35"
        '
        'T18
        '
        Me.T18.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T18.DecimalPlaces = 2
        resources.ApplyResources(Me.T18, "T18")
        Me.T18.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T18.Name = "T18"
        Me.T18.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A17
        '
        resources.ApplyResources(Me.A17, "A17")
        Me.A17.Name = "A17"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label28, "Label28")
        Me.Label28.Name = "Label28"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label29, "Label29")
        Me.Label29.Name = "Label29"
        '
        'T17
        '
        Me.T17.BackColor = System.Drawing.Color.White
        Me.T17.DecimalPlaces = 2
        resources.ApplyResources(Me.T17, "T17")
        Me.T17.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T17.Name = "T17"
        Me.T17.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A16
        '
        resources.ApplyResources(Me.A16, "A16")
        Me.A16.Name = "A16"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'T16
        '
        Me.T16.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T16.DecimalPlaces = 2
        resources.ApplyResources(Me.T16, "T16")
        Me.T16.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T16.Name = "T16"
        Me.T16.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A15
        '
        resources.ApplyResources(Me.A15, "A15")
        Me.A15.Name = "A15"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label24, "Label24")
        Me.Label24.Name = "Label24"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label25, "Label25")
        Me.Label25.Name = "Label25"
        '
        'T15
        '
        Me.T15.BackColor = System.Drawing.Color.White
        Me.T15.DecimalPlaces = 2
        resources.ApplyResources(Me.T15, "T15")
        Me.T15.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T15.Name = "T15"
        Me.T15.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A14
        '
        resources.ApplyResources(Me.A14, "A14")
        Me.A14.Name = "A14"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label27, "Label27")
        Me.Label27.Name = "Label27"
        '
        'T14
        '
        Me.T14.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T14.DecimalPlaces = 2
        resources.ApplyResources(Me.T14, "T14")
        Me.T14.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T14.Name = "T14"
        Me.T14.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A13
        '
        resources.ApplyResources(Me.A13, "A13")
        Me.A13.Name = "A13"
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label48, "Label48")
        Me.Label48.Name = "Label48"
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label49, "Label49")
        Me.Label49.Name = "Label49"
        '
        'T13
        '
        Me.T13.BackColor = System.Drawing.Color.White
        Me.T13.DecimalPlaces = 2
        resources.ApplyResources(Me.T13, "T13")
        Me.T13.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T13.Name = "T13"
        Me.T13.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A12
        '
        resources.ApplyResources(Me.A12, "A12")
        Me.A12.Name = "A12"
        '
        'A11
        '
        resources.ApplyResources(Me.A11, "A11")
        Me.A11.Name = "A11"
        '
        'A10
        '
        resources.ApplyResources(Me.A10, "A10")
        Me.A10.Name = "A10"
        '
        'A9
        '
        resources.ApplyResources(Me.A9, "A9")
        Me.A9.Name = "A9"
        '
        'A8
        '
        resources.ApplyResources(Me.A8, "A8")
        Me.A8.Name = "A8"
        '
        'A7
        '
        resources.ApplyResources(Me.A7, "A7")
        Me.A7.Name = "A7"
        '
        'A6
        '
        resources.ApplyResources(Me.A6, "A6")
        Me.A6.Name = "A6"
        '
        'A5
        '
        resources.ApplyResources(Me.A5, "A5")
        Me.A5.Name = "A5"
        '
        'A4
        '
        resources.ApplyResources(Me.A4, "A4")
        Me.A4.Name = "A4"
        '
        'A3
        '
        resources.ApplyResources(Me.A3, "A3")
        Me.A3.Name = "A3"
        '
        'A2
        '
        resources.ApplyResources(Me.A2, "A2")
        Me.A2.Name = "A2"
        '
        'A1
        '
        resources.ApplyResources(Me.A1, "A1")
        Me.A1.Name = "A1"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'T12
        '
        Me.T12.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T12.DecimalPlaces = 2
        resources.ApplyResources(Me.T12, "T12")
        Me.T12.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T12.Name = "T12"
        Me.T12.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'T11
        '
        Me.T11.DecimalPlaces = 2
        resources.ApplyResources(Me.T11, "T11")
        Me.T11.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T11.Name = "T11"
        Me.T11.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'T10
        '
        Me.T10.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T10.DecimalPlaces = 2
        resources.ApplyResources(Me.T10, "T10")
        Me.T10.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T10.Name = "T10"
        Me.T10.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'T9
        '
        Me.T9.DecimalPlaces = 2
        resources.ApplyResources(Me.T9, "T9")
        Me.T9.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T9.Name = "T9"
        Me.T9.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T8.DecimalPlaces = 2
        resources.ApplyResources(Me.T8, "T8")
        Me.T8.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T8.Name = "T8"
        Me.T8.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'T7
        '
        Me.T7.DecimalPlaces = 2
        resources.ApplyResources(Me.T7, "T7")
        Me.T7.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T7.Name = "T7"
        Me.T7.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T6.DecimalPlaces = 2
        resources.ApplyResources(Me.T6, "T6")
        Me.T6.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T6.Name = "T6"
        Me.T6.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'T5
        '
        Me.T5.DecimalPlaces = 2
        resources.ApplyResources(Me.T5, "T5")
        Me.T5.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T5.Name = "T5"
        Me.T5.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T4.DecimalPlaces = 2
        resources.ApplyResources(Me.T4, "T4")
        Me.T4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T4.Name = "T4"
        Me.T4.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'T3
        '
        Me.T3.DecimalPlaces = 2
        resources.ApplyResources(Me.T3, "T3")
        Me.T3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T3.Name = "T3"
        Me.T3.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T2.DecimalPlaces = 2
        resources.ApplyResources(Me.T2, "T2")
        Me.T2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T2.Name = "T2"
        Me.T2.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'lt
        '
        Me.lt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.lt, "lt")
        Me.lt.Name = "lt"
        '
        'T1
        '
        Me.T1.DecimalPlaces = 2
        resources.ApplyResources(Me.T1, "T1")
        Me.T1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T1.Name = "T1"
        Me.T1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Controls.Add(Me.Panel4)
        Me.Panel3.Name = "Panel3"
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.A40)
        Me.Panel4.Controls.Add(Me.Label38)
        Me.Panel4.Controls.Add(Me.Label39)
        Me.Panel4.Controls.Add(Me.T40)
        Me.Panel4.Controls.Add(Me.A39)
        Me.Panel4.Controls.Add(Me.Label40)
        Me.Panel4.Controls.Add(Me.Label41)
        Me.Panel4.Controls.Add(Me.T39)
        Me.Panel4.Controls.Add(Me.A38)
        Me.Panel4.Controls.Add(Me.Label42)
        Me.Panel4.Controls.Add(Me.Label43)
        Me.Panel4.Controls.Add(Me.T38)
        Me.Panel4.Controls.Add(Me.A37)
        Me.Panel4.Controls.Add(Me.Label44)
        Me.Panel4.Controls.Add(Me.Label45)
        Me.Panel4.Controls.Add(Me.T37)
        Me.Panel4.Controls.Add(Me.A36)
        Me.Panel4.Controls.Add(Me.Label46)
        Me.Panel4.Controls.Add(Me.Label47)
        Me.Panel4.Controls.Add(Me.T36)
        Me.Panel4.Controls.Add(Me.A35)
        Me.Panel4.Controls.Add(Me.Label50)
        Me.Panel4.Controls.Add(Me.Label51)
        Me.Panel4.Controls.Add(Me.T35)
        Me.Panel4.Controls.Add(Me.A34)
        Me.Panel4.Controls.Add(Me.Label52)
        Me.Panel4.Controls.Add(Me.Label53)
        Me.Panel4.Controls.Add(Me.T34)
        Me.Panel4.Controls.Add(Me.A33)
        Me.Panel4.Controls.Add(Me.Label54)
        Me.Panel4.Controls.Add(Me.Label55)
        Me.Panel4.Controls.Add(Me.T33)
        Me.Panel4.Controls.Add(Me.A32)
        Me.Panel4.Controls.Add(Me.A31)
        Me.Panel4.Controls.Add(Me.A30)
        Me.Panel4.Controls.Add(Me.A29)
        Me.Panel4.Controls.Add(Me.A28)
        Me.Panel4.Controls.Add(Me.A27)
        Me.Panel4.Controls.Add(Me.A26)
        Me.Panel4.Controls.Add(Me.A25)
        Me.Panel4.Controls.Add(Me.A24)
        Me.Panel4.Controls.Add(Me.A23)
        Me.Panel4.Controls.Add(Me.A22)
        Me.Panel4.Controls.Add(Me.A21)
        Me.Panel4.Controls.Add(Me.Label56)
        Me.Panel4.Controls.Add(Me.Label57)
        Me.Panel4.Controls.Add(Me.T32)
        Me.Panel4.Controls.Add(Me.Label58)
        Me.Panel4.Controls.Add(Me.Label59)
        Me.Panel4.Controls.Add(Me.T31)
        Me.Panel4.Controls.Add(Me.Label60)
        Me.Panel4.Controls.Add(Me.Label61)
        Me.Panel4.Controls.Add(Me.T30)
        Me.Panel4.Controls.Add(Me.Label62)
        Me.Panel4.Controls.Add(Me.Label63)
        Me.Panel4.Controls.Add(Me.T29)
        Me.Panel4.Controls.Add(Me.Label64)
        Me.Panel4.Controls.Add(Me.Label65)
        Me.Panel4.Controls.Add(Me.T28)
        Me.Panel4.Controls.Add(Me.Label66)
        Me.Panel4.Controls.Add(Me.Label67)
        Me.Panel4.Controls.Add(Me.T27)
        Me.Panel4.Controls.Add(Me.Label68)
        Me.Panel4.Controls.Add(Me.Label69)
        Me.Panel4.Controls.Add(Me.T26)
        Me.Panel4.Controls.Add(Me.Label70)
        Me.Panel4.Controls.Add(Me.Label71)
        Me.Panel4.Controls.Add(Me.T25)
        Me.Panel4.Controls.Add(Me.Label72)
        Me.Panel4.Controls.Add(Me.Label73)
        Me.Panel4.Controls.Add(Me.T24)
        Me.Panel4.Controls.Add(Me.Label74)
        Me.Panel4.Controls.Add(Me.Label75)
        Me.Panel4.Controls.Add(Me.T23)
        Me.Panel4.Controls.Add(Me.Label76)
        Me.Panel4.Controls.Add(Me.Label77)
        Me.Panel4.Controls.Add(Me.T22)
        Me.Panel4.Controls.Add(Me.Label78)
        Me.Panel4.Controls.Add(Me.Label79)
        Me.Panel4.Controls.Add(Me.T21)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'A40
        '
        resources.ApplyResources(Me.A40, "A40")
        Me.A40.Name = "A40"
        '
        'Label38
        '
        Me.Label38.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label38, "Label38")
        Me.Label38.Name = "Label38"
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label39, "Label39")
        Me.Label39.Name = "Label39"
        '
        'T40
        '
        Me.T40.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T40.DecimalPlaces = 2
        resources.ApplyResources(Me.T40, "T40")
        Me.T40.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T40.Name = "T40"
        Me.T40.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A39
        '
        resources.ApplyResources(Me.A39, "A39")
        Me.A39.Name = "A39"
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label40, "Label40")
        Me.Label40.Name = "Label40"
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label41, "Label41")
        Me.Label41.Name = "Label41"
        '
        'T39
        '
        Me.T39.BackColor = System.Drawing.Color.White
        Me.T39.DecimalPlaces = 2
        resources.ApplyResources(Me.T39, "T39")
        Me.T39.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T39.Name = "T39"
        Me.T39.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A38
        '
        resources.ApplyResources(Me.A38, "A38")
        Me.A38.Name = "A38"
        '
        'Label42
        '
        Me.Label42.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label42, "Label42")
        Me.Label42.Name = "Label42"
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label43, "Label43")
        Me.Label43.Name = "Label43"
        '
        'T38
        '
        Me.T38.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T38.DecimalPlaces = 2
        resources.ApplyResources(Me.T38, "T38")
        Me.T38.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T38.Name = "T38"
        Me.T38.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A37
        '
        resources.ApplyResources(Me.A37, "A37")
        Me.A37.Name = "A37"
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label44, "Label44")
        Me.Label44.Name = "Label44"
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label45, "Label45")
        Me.Label45.Name = "Label45"
        '
        'T37
        '
        Me.T37.BackColor = System.Drawing.Color.White
        Me.T37.DecimalPlaces = 2
        resources.ApplyResources(Me.T37, "T37")
        Me.T37.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T37.Name = "T37"
        Me.T37.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A36
        '
        resources.ApplyResources(Me.A36, "A36")
        Me.A36.Name = "A36"
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label46, "Label46")
        Me.Label46.Name = "Label46"
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label47, "Label47")
        Me.Label47.Name = "Label47"
        '
        'T36
        '
        Me.T36.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T36.DecimalPlaces = 2
        resources.ApplyResources(Me.T36, "T36")
        Me.T36.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T36.Name = "T36"
        Me.T36.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A35
        '
        resources.ApplyResources(Me.A35, "A35")
        Me.A35.Name = "A35"
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label50, "Label50")
        Me.Label50.Name = "Label50"
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label51.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label51, "Label51")
        Me.Label51.Name = "Label51"
        '
        'T35
        '
        Me.T35.BackColor = System.Drawing.Color.White
        Me.T35.DecimalPlaces = 2
        resources.ApplyResources(Me.T35, "T35")
        Me.T35.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T35.Name = "T35"
        Me.T35.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A34
        '
        resources.ApplyResources(Me.A34, "A34")
        Me.A34.Name = "A34"
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label52, "Label52")
        Me.Label52.Name = "Label52"
        '
        'Label53
        '
        Me.Label53.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label53.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label53, "Label53")
        Me.Label53.Name = "Label53"
        '
        'T34
        '
        Me.T34.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T34.DecimalPlaces = 2
        resources.ApplyResources(Me.T34, "T34")
        Me.T34.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T34.Name = "T34"
        Me.T34.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A33
        '
        resources.ApplyResources(Me.A33, "A33")
        Me.A33.Name = "A33"
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.Label54, "Label54")
        Me.Label54.Name = "Label54"
        '
        'Label55
        '
        Me.Label55.BackColor = System.Drawing.SystemColors.ControlLight
        Me.Label55.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label55, "Label55")
        Me.Label55.Name = "Label55"
        '
        'T33
        '
        Me.T33.BackColor = System.Drawing.Color.White
        Me.T33.DecimalPlaces = 2
        resources.ApplyResources(Me.T33, "T33")
        Me.T33.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T33.Name = "T33"
        Me.T33.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'A32
        '
        resources.ApplyResources(Me.A32, "A32")
        Me.A32.Name = "A32"
        '
        'A31
        '
        resources.ApplyResources(Me.A31, "A31")
        Me.A31.Name = "A31"
        '
        'A30
        '
        resources.ApplyResources(Me.A30, "A30")
        Me.A30.Name = "A30"
        '
        'A29
        '
        resources.ApplyResources(Me.A29, "A29")
        Me.A29.Name = "A29"
        '
        'A28
        '
        resources.ApplyResources(Me.A28, "A28")
        Me.A28.Name = "A28"
        '
        'A27
        '
        resources.ApplyResources(Me.A27, "A27")
        Me.A27.Name = "A27"
        '
        'A26
        '
        resources.ApplyResources(Me.A26, "A26")
        Me.A26.Name = "A26"
        '
        'A25
        '
        resources.ApplyResources(Me.A25, "A25")
        Me.A25.Name = "A25"
        '
        'A24
        '
        resources.ApplyResources(Me.A24, "A24")
        Me.A24.Name = "A24"
        '
        'A23
        '
        resources.ApplyResources(Me.A23, "A23")
        Me.A23.Name = "A23"
        '
        'A22
        '
        resources.ApplyResources(Me.A22, "A22")
        Me.A22.Name = "A22"
        '
        'A21
        '
        resources.ApplyResources(Me.A21, "A21")
        Me.A21.Name = "A21"
        '
        'Label56
        '
        Me.Label56.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label56, "Label56")
        Me.Label56.Name = "Label56"
        '
        'Label57
        '
        Me.Label57.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label57.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label57, "Label57")
        Me.Label57.Name = "Label57"
        '
        'T32
        '
        Me.T32.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T32.DecimalPlaces = 2
        resources.ApplyResources(Me.T32, "T32")
        Me.T32.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T32.Name = "T32"
        Me.T32.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label58
        '
        resources.ApplyResources(Me.Label58, "Label58")
        Me.Label58.Name = "Label58"
        '
        'Label59
        '
        Me.Label59.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label59, "Label59")
        Me.Label59.Name = "Label59"
        '
        'T31
        '
        Me.T31.DecimalPlaces = 2
        resources.ApplyResources(Me.T31, "T31")
        Me.T31.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T31.Name = "T31"
        Me.T31.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label60
        '
        Me.Label60.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label60, "Label60")
        Me.Label60.Name = "Label60"
        '
        'Label61
        '
        Me.Label61.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label61.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label61, "Label61")
        Me.Label61.Name = "Label61"
        '
        'T30
        '
        Me.T30.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T30.DecimalPlaces = 2
        resources.ApplyResources(Me.T30, "T30")
        Me.T30.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T30.Name = "T30"
        Me.T30.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label62
        '
        resources.ApplyResources(Me.Label62, "Label62")
        Me.Label62.Name = "Label62"
        '
        'Label63
        '
        Me.Label63.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label63, "Label63")
        Me.Label63.Name = "Label63"
        '
        'T29
        '
        Me.T29.DecimalPlaces = 2
        resources.ApplyResources(Me.T29, "T29")
        Me.T29.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T29.Name = "T29"
        Me.T29.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label64
        '
        Me.Label64.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label64, "Label64")
        Me.Label64.Name = "Label64"
        '
        'Label65
        '
        Me.Label65.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label65.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label65, "Label65")
        Me.Label65.Name = "Label65"
        '
        'T28
        '
        Me.T28.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T28.DecimalPlaces = 2
        resources.ApplyResources(Me.T28, "T28")
        Me.T28.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T28.Name = "T28"
        Me.T28.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label66
        '
        resources.ApplyResources(Me.Label66, "Label66")
        Me.Label66.Name = "Label66"
        '
        'Label67
        '
        Me.Label67.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label67, "Label67")
        Me.Label67.Name = "Label67"
        '
        'T27
        '
        Me.T27.DecimalPlaces = 2
        resources.ApplyResources(Me.T27, "T27")
        Me.T27.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T27.Name = "T27"
        Me.T27.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label68
        '
        Me.Label68.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label68, "Label68")
        Me.Label68.Name = "Label68"
        '
        'Label69
        '
        Me.Label69.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label69.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label69, "Label69")
        Me.Label69.Name = "Label69"
        '
        'T26
        '
        Me.T26.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T26.DecimalPlaces = 2
        resources.ApplyResources(Me.T26, "T26")
        Me.T26.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T26.Name = "T26"
        Me.T26.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label70
        '
        resources.ApplyResources(Me.Label70, "Label70")
        Me.Label70.Name = "Label70"
        '
        'Label71
        '
        Me.Label71.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label71, "Label71")
        Me.Label71.Name = "Label71"
        '
        'T25
        '
        Me.T25.DecimalPlaces = 2
        resources.ApplyResources(Me.T25, "T25")
        Me.T25.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T25.Name = "T25"
        Me.T25.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label72
        '
        Me.Label72.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label72, "Label72")
        Me.Label72.Name = "Label72"
        '
        'Label73
        '
        Me.Label73.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label73.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label73, "Label73")
        Me.Label73.Name = "Label73"
        '
        'T24
        '
        Me.T24.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T24.DecimalPlaces = 2
        resources.ApplyResources(Me.T24, "T24")
        Me.T24.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T24.Name = "T24"
        Me.T24.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label74
        '
        resources.ApplyResources(Me.Label74, "Label74")
        Me.Label74.Name = "Label74"
        '
        'Label75
        '
        Me.Label75.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label75, "Label75")
        Me.Label75.Name = "Label75"
        '
        'T23
        '
        Me.T23.DecimalPlaces = 2
        resources.ApplyResources(Me.T23, "T23")
        Me.T23.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T23.Name = "T23"
        Me.T23.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label76
        '
        Me.Label76.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        resources.ApplyResources(Me.Label76, "Label76")
        Me.Label76.Name = "Label76"
        '
        'Label77
        '
        Me.Label77.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.Label77.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label77, "Label77")
        Me.Label77.Name = "Label77"
        '
        'T22
        '
        Me.T22.BackColor = System.Drawing.Color.FromArgb(255, 224, 192)
        Me.T22.DecimalPlaces = 2
        resources.ApplyResources(Me.T22, "T22")
        Me.T22.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T22.Name = "T22"
        Me.T22.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label78
        '
        resources.ApplyResources(Me.Label78, "Label78")
        Me.Label78.Name = "Label78"
        '
        'Label79
        '
        Me.Label79.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label79, "Label79")
        Me.Label79.Name = "Label79"
        '
        'T21
        '
        Me.T21.DecimalPlaces = 2
        resources.ApplyResources(Me.T21, "T21")
        Me.T21.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T21.Name = "T21"
        Me.T21.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label80
        '
        resources.ApplyResources(Me.Label80, "Label80")
        Me.Label80.Name = "Label80"
        '
        'PictureBox13
        '
        Me.PictureBox13.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PictureBox13, "PictureBox13")
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.TabStop = False
        '
        'PrintPreview3
        '
        resources.ApplyResources(Me.PrintPreview3, "PrintPreview3")
        Me.PrintPreview3.Name = "PrintPreview3"
        '
        'SynchroToolManager
        '
        resources.ApplyResources(Me.SynchroToolManager, "SynchroToolManager")
        Me.SynchroToolManager.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SynchroToolManager.Name = "SynchroToolManager"
        Me.SynchroToolManager.UseVisualStyleBackColor = True
        '
        'Formoutils
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SynchroToolManager)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.PictureBox13)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formoutils"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.T20, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T19, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        CType(Me.T40, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T39, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T38, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T37, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T36, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T35, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T34, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T33, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T32, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T31, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T30, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T29, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T28, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T27, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T26, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T25, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T24, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T23, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T22, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T21, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
End Namespace
