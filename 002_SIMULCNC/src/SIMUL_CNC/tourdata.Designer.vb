Namespace SIMUL_CNC
Partial Class tourdata
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents LabelNote As System.Windows.Forms.Label
    Friend WithEvents outiltype6 As System.Windows.Forms.MenuItem
    Friend WithEvents I6 As System.Windows.Forms.PictureBox
    Friend WithEvents SynchroToolManager As System.Windows.Forms.Button
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents gorgegauche As System.Windows.Forms.PictureBox
    Friend WithEvents gorgecenter As System.Windows.Forms.PictureBox
    Friend WithEvents gorgedroite As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents T7 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents T6 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents T5 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents T4 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents T3 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents T2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents lt As System.Windows.Forms.Label
    Friend WithEvents T1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents im1 As System.Windows.Forms.PictureBox
    Friend WithEvents im2 As System.Windows.Forms.PictureBox
    Friend WithEvents im3 As System.Windows.Forms.PictureBox
    Friend WithEvents im4 As System.Windows.Forms.PictureBox
    Friend WithEvents im5 As System.Windows.Forms.PictureBox
    Friend WithEvents im6 As System.Windows.Forms.PictureBox
    Friend WithEvents I1 As System.Windows.Forms.PictureBox
    Friend WithEvents I2 As System.Windows.Forms.PictureBox
    Friend WithEvents I3 As System.Windows.Forms.PictureBox
    Friend WithEvents I4 As System.Windows.Forms.PictureBox
    Friend WithEvents I5 As System.Windows.Forms.PictureBox
    Friend WithEvents im7 As System.Windows.Forms.PictureBox
    Friend WithEvents choixoutil As System.Windows.Forms.ContextMenu
    Friend WithEvents outiltype1 As System.Windows.Forms.MenuItem
    Friend WithEvents outiltype2 As System.Windows.Forms.MenuItem
    Friend WithEvents outiltype3 As System.Windows.Forms.MenuItem
    Friend WithEvents outiltype4 As System.Windows.Forms.MenuItem
    Friend WithEvents outiltype5 As System.Windows.Forms.MenuItem
    Friend WithEvents A1 As System.Windows.Forms.TextBox
    Friend WithEvents A2 As System.Windows.Forms.TextBox
    Friend WithEvents A3 As System.Windows.Forms.TextBox
    Friend WithEvents A4 As System.Windows.Forms.TextBox
    Friend WithEvents A5 As System.Windows.Forms.TextBox
    Friend WithEvents A6 As System.Windows.Forms.TextBox
    Friend WithEvents A7 As System.Windows.Forms.TextBox
    Friend WithEvents im12 As System.Windows.Forms.PictureBox
    Friend WithEvents im11 As System.Windows.Forms.PictureBox
    Friend WithEvents im10 As System.Windows.Forms.PictureBox
    Friend WithEvents im9 As System.Windows.Forms.PictureBox
    Friend WithEvents im8 As System.Windows.Forms.PictureBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents T12 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents T11 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents T10 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents T9 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents T8 As System.Windows.Forms.NumericUpDown
    Friend WithEvents A8 As System.Windows.Forms.TextBox
    Friend WithEvents A9 As System.Windows.Forms.TextBox
    Friend WithEvents A10 As System.Windows.Forms.TextBox
    Friend WithEvents A11 As System.Windows.Forms.TextBox
    Friend WithEvents A12 As System.Windows.Forms.TextBox
    Friend WithEvents A18 As System.Windows.Forms.TextBox
    Friend WithEvents A17 As System.Windows.Forms.TextBox
    Friend WithEvents A16 As System.Windows.Forms.TextBox
    Friend WithEvents A15 As System.Windows.Forms.TextBox
    Friend WithEvents A14 As System.Windows.Forms.TextBox
    Friend WithEvents im18 As System.Windows.Forms.PictureBox
    Friend WithEvents im17 As System.Windows.Forms.PictureBox
    Friend WithEvents im16 As System.Windows.Forms.PictureBox
    Friend WithEvents im15 As System.Windows.Forms.PictureBox
    Friend WithEvents im14 As System.Windows.Forms.PictureBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T18 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents T17 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents T16 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents T15 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents T14 As System.Windows.Forms.NumericUpDown
    Friend WithEvents A13 As System.Windows.Forms.TextBox
    Friend WithEvents im13 As System.Windows.Forms.PictureBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents T13 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureBox13 As System.Windows.Forms.PictureBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents PrintPreview3 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents Printtool As System.Drawing.Printing.PrintDocument

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(tourdata))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.A18 = New System.Windows.Forms.TextBox
        Me.A17 = New System.Windows.Forms.TextBox
        Me.A16 = New System.Windows.Forms.TextBox
        Me.A15 = New System.Windows.Forms.TextBox
        Me.A14 = New System.Windows.Forms.TextBox
        Me.im18 = New System.Windows.Forms.PictureBox
        Me.im17 = New System.Windows.Forms.PictureBox
        Me.im16 = New System.Windows.Forms.PictureBox
        Me.im15 = New System.Windows.Forms.PictureBox
        Me.im14 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.T18 = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.T17 = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.T16 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.T15 = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.T14 = New System.Windows.Forms.NumericUpDown
        Me.A13 = New System.Windows.Forms.TextBox
        Me.im13 = New System.Windows.Forms.PictureBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.T13 = New System.Windows.Forms.NumericUpDown
        Me.A12 = New System.Windows.Forms.TextBox
        Me.A11 = New System.Windows.Forms.TextBox
        Me.A10 = New System.Windows.Forms.TextBox
        Me.A9 = New System.Windows.Forms.TextBox
        Me.A8 = New System.Windows.Forms.TextBox
        Me.im12 = New System.Windows.Forms.PictureBox
        Me.im11 = New System.Windows.Forms.PictureBox
        Me.im10 = New System.Windows.Forms.PictureBox
        Me.im9 = New System.Windows.Forms.PictureBox
        Me.im8 = New System.Windows.Forms.PictureBox
        Me.Label23 = New System.Windows.Forms.Label
        Me.T12 = New System.Windows.Forms.NumericUpDown
        Me.Label21 = New System.Windows.Forms.Label
        Me.T11 = New System.Windows.Forms.NumericUpDown
        Me.Label19 = New System.Windows.Forms.Label
        Me.T10 = New System.Windows.Forms.NumericUpDown
        Me.Label17 = New System.Windows.Forms.Label
        Me.T9 = New System.Windows.Forms.NumericUpDown
        Me.Label15 = New System.Windows.Forms.Label
        Me.T8 = New System.Windows.Forms.NumericUpDown
        Me.A7 = New System.Windows.Forms.TextBox
        Me.A6 = New System.Windows.Forms.TextBox
        Me.A5 = New System.Windows.Forms.TextBox
        Me.A4 = New System.Windows.Forms.TextBox
        Me.A3 = New System.Windows.Forms.TextBox
        Me.A2 = New System.Windows.Forms.TextBox
        Me.A1 = New System.Windows.Forms.TextBox
        Me.im7 = New System.Windows.Forms.PictureBox
        Me.im6 = New System.Windows.Forms.PictureBox
        Me.im5 = New System.Windows.Forms.PictureBox
        Me.im4 = New System.Windows.Forms.PictureBox
        Me.im3 = New System.Windows.Forms.PictureBox
        Me.im2 = New System.Windows.Forms.PictureBox
        Me.im1 = New System.Windows.Forms.PictureBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.T7 = New System.Windows.Forms.NumericUpDown
        Me.Label11 = New System.Windows.Forms.Label
        Me.T6 = New System.Windows.Forms.NumericUpDown
        Me.Label9 = New System.Windows.Forms.Label
        Me.T5 = New System.Windows.Forms.NumericUpDown
        Me.Label7 = New System.Windows.Forms.Label
        Me.T4 = New System.Windows.Forms.NumericUpDown
        Me.Label5 = New System.Windows.Forms.Label
        Me.T3 = New System.Windows.Forms.NumericUpDown
        Me.Label3 = New System.Windows.Forms.Label
        Me.T2 = New System.Windows.Forms.NumericUpDown
        Me.lt = New System.Windows.Forms.Label
        Me.T1 = New System.Windows.Forms.NumericUpDown
        Me.I1 = New System.Windows.Forms.PictureBox
        Me.I2 = New System.Windows.Forms.PictureBox
        Me.I3 = New System.Windows.Forms.PictureBox
        Me.I4 = New System.Windows.Forms.PictureBox
        Me.I5 = New System.Windows.Forms.PictureBox
        Me.choixoutil = New System.Windows.Forms.ContextMenu
        Me.outiltype1 = New System.Windows.Forms.MenuItem
        Me.outiltype2 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.outiltype3 = New System.Windows.Forms.MenuItem
        Me.outiltype4 = New System.Windows.Forms.MenuItem
        Me.outiltype6 = New System.Windows.Forms.MenuItem
        Me.outiltype5 = New System.Windows.Forms.MenuItem
        Me.PictureBox13 = New System.Windows.Forms.PictureBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.PrintPreview3 = New System.Windows.Forms.PrintPreviewDialog
        Me.Printtool = New System.Drawing.Printing.PrintDocument
        Me.LabelNote = New System.Windows.Forms.Label
        Me.I6 = New System.Windows.Forms.PictureBox
        Me.SynchroToolManager = New System.Windows.Forms.Button
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.gorgegauche = New System.Windows.Forms.PictureBox
        Me.gorgecenter = New System.Windows.Forms.PictureBox
        Me.gorgedroite = New System.Windows.Forms.PictureBox
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.im18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T18, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T17, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T16, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T15, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T14, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T10, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.im1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.I6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gorgegauche, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gorgecenter, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gorgedroite, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.A18)
        Me.Panel2.Controls.Add(Me.A17)
        Me.Panel2.Controls.Add(Me.A16)
        Me.Panel2.Controls.Add(Me.A15)
        Me.Panel2.Controls.Add(Me.A14)
        Me.Panel2.Controls.Add(Me.im18)
        Me.Panel2.Controls.Add(Me.im17)
        Me.Panel2.Controls.Add(Me.im16)
        Me.Panel2.Controls.Add(Me.im15)
        Me.Panel2.Controls.Add(Me.im14)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.T18)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.T17)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.T16)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.T15)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.T14)
        Me.Panel2.Controls.Add(Me.A13)
        Me.Panel2.Controls.Add(Me.im13)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.T13)
        Me.Panel2.Controls.Add(Me.A12)
        Me.Panel2.Controls.Add(Me.A11)
        Me.Panel2.Controls.Add(Me.A10)
        Me.Panel2.Controls.Add(Me.A9)
        Me.Panel2.Controls.Add(Me.A8)
        Me.Panel2.Controls.Add(Me.im12)
        Me.Panel2.Controls.Add(Me.im11)
        Me.Panel2.Controls.Add(Me.im10)
        Me.Panel2.Controls.Add(Me.im9)
        Me.Panel2.Controls.Add(Me.im8)
        Me.Panel2.Controls.Add(Me.Label23)
        Me.Panel2.Controls.Add(Me.T12)
        Me.Panel2.Controls.Add(Me.Label21)
        Me.Panel2.Controls.Add(Me.T11)
        Me.Panel2.Controls.Add(Me.Label19)
        Me.Panel2.Controls.Add(Me.T10)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.T9)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.T8)
        Me.Panel2.Controls.Add(Me.A7)
        Me.Panel2.Controls.Add(Me.A6)
        Me.Panel2.Controls.Add(Me.A5)
        Me.Panel2.Controls.Add(Me.A4)
        Me.Panel2.Controls.Add(Me.A3)
        Me.Panel2.Controls.Add(Me.A2)
        Me.Panel2.Controls.Add(Me.A1)
        Me.Panel2.Controls.Add(Me.im7)
        Me.Panel2.Controls.Add(Me.im6)
        Me.Panel2.Controls.Add(Me.im5)
        Me.Panel2.Controls.Add(Me.im4)
        Me.Panel2.Controls.Add(Me.im3)
        Me.Panel2.Controls.Add(Me.im2)
        Me.Panel2.Controls.Add(Me.im1)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.T7)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.T6)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.T5)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.T4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.T3)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.T2)
        Me.Panel2.Controls.Add(Me.lt)
        Me.Panel2.Controls.Add(Me.T1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'A18
        '
        resources.ApplyResources(Me.A18, "A18")
        Me.A18.Name = "A18"
        '
        'A17
        '
        resources.ApplyResources(Me.A17, "A17")
        Me.A17.Name = "A17"
        '
        'A16
        '
        resources.ApplyResources(Me.A16, "A16")
        Me.A16.Name = "A16"
        '
        'A15
        '
        resources.ApplyResources(Me.A15, "A15")
        Me.A15.Name = "A15"
        '
        'A14
        '
        resources.ApplyResources(Me.A14, "A14")
        Me.A14.Name = "A14"
        '
        'im18
        '
        Me.im18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im18, "im18")
        Me.im18.Name = "im18"
        Me.im18.TabStop = False
        '
        'im17
        '
        Me.im17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im17, "im17")
        Me.im17.Name = "im17"
        Me.im17.TabStop = False
        '
        'im16
        '
        Me.im16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im16, "im16")
        Me.im16.Name = "im16"
        Me.im16.TabStop = False
        '
        'im15
        '
        Me.im15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im15, "im15")
        Me.im15.Name = "im15"
        Me.im15.TabStop = False
        '
        'im14
        '
        Me.im14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im14, "im14")
        Me.im14.Name = "im14"
        Me.im14.TabStop = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'T18
        '
        Me.T18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T18.DecimalPlaces = 2
        resources.ApplyResources(Me.T18, "T18")
        Me.T18.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T18.Name = "T18"
        Me.T18.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'T17
        '
        Me.T17.DecimalPlaces = 2
        resources.ApplyResources(Me.T17, "T17")
        Me.T17.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T17.Name = "T17"
        Me.T17.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'T16
        '
        Me.T16.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T16.DecimalPlaces = 2
        resources.ApplyResources(Me.T16, "T16")
        Me.T16.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T16.Name = "T16"
        Me.T16.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'T15
        '
        Me.T15.DecimalPlaces = 2
        resources.ApplyResources(Me.T15, "T15")
        Me.T15.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T15.Name = "T15"
        Me.T15.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'T14
        '
        Me.T14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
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
        'im13
        '
        Me.im13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im13, "im13")
        Me.im13.Name = "im13"
        Me.im13.TabStop = False
        '
        'Label10
        '
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'T13
        '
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
        'im12
        '
        Me.im12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im12, "im12")
        Me.im12.Name = "im12"
        Me.im12.TabStop = False
        '
        'im11
        '
        Me.im11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im11, "im11")
        Me.im11.Name = "im11"
        Me.im11.TabStop = False
        '
        'im10
        '
        Me.im10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im10, "im10")
        Me.im10.Name = "im10"
        Me.im10.TabStop = False
        '
        'im9
        '
        Me.im9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im9, "im9")
        Me.im9.Name = "im9"
        Me.im9.TabStop = False
        '
        'im8
        '
        Me.im8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im8, "im8")
        Me.im8.Name = "im8"
        Me.im8.TabStop = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'T12
        '
        Me.T12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T12.DecimalPlaces = 2
        resources.ApplyResources(Me.T12, "T12")
        Me.T12.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T12.Name = "T12"
        Me.T12.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'T10
        '
        Me.T10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T10.DecimalPlaces = 2
        resources.ApplyResources(Me.T10, "T10")
        Me.T10.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T10.Name = "T10"
        Me.T10.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T8.DecimalPlaces = 2
        resources.ApplyResources(Me.T8, "T8")
        Me.T8.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T8.Name = "T8"
        Me.T8.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'im7
        '
        Me.im7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im7, "im7")
        Me.im7.Name = "im7"
        Me.im7.TabStop = False
        '
        'im6
        '
        Me.im6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im6, "im6")
        Me.im6.Name = "im6"
        Me.im6.TabStop = False
        '
        'im5
        '
        Me.im5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im5, "im5")
        Me.im5.Name = "im5"
        Me.im5.TabStop = False
        '
        'im4
        '
        Me.im4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im4, "im4")
        Me.im4.Name = "im4"
        Me.im4.TabStop = False
        '
        'im3
        '
        Me.im3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im3, "im3")
        Me.im3.Name = "im3"
        Me.im3.TabStop = False
        '
        'im2
        '
        Me.im2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im2, "im2")
        Me.im2.Name = "im2"
        Me.im2.TabStop = False
        '
        'im1
        '
        Me.im1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.im1, "im1")
        Me.im1.Name = "im1"
        Me.im1.TabStop = False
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
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T6.DecimalPlaces = 2
        resources.ApplyResources(Me.T6, "T6")
        Me.T6.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T6.Name = "T6"
        Me.T6.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T4.DecimalPlaces = 2
        resources.ApplyResources(Me.T4, "T4")
        Me.T4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T4.Name = "T4"
        Me.T4.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T2.DecimalPlaces = 2
        resources.ApplyResources(Me.T2, "T2")
        Me.T2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T2.Name = "T2"
        Me.T2.Value = New Decimal(New Integer() {5, 0, 0, 0})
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
        'I1
        '
        resources.ApplyResources(Me.I1, "I1")
        Me.I1.Name = "I1"
        Me.I1.TabStop = False
        '
        'I2
        '
        resources.ApplyResources(Me.I2, "I2")
        Me.I2.Name = "I2"
        Me.I2.TabStop = False
        '
        'I3
        '
        resources.ApplyResources(Me.I3, "I3")
        Me.I3.Name = "I3"
        Me.I3.TabStop = False
        '
        'I4
        '
        resources.ApplyResources(Me.I4, "I4")
        Me.I4.Name = "I4"
        Me.I4.TabStop = False
        '
        'I5
        '
        resources.ApplyResources(Me.I5, "I5")
        Me.I5.Name = "I5"
        Me.I5.TabStop = False
        '
        'choixoutil
        '
        Me.choixoutil.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.outiltype1, Me.outiltype2, Me.outiltype3, Me.outiltype4, Me.outiltype6, Me.outiltype5})
        '
        'outiltype1
        '
        Me.outiltype1.Index = 0
        resources.ApplyResources(Me.outiltype1, "outiltype1")
        '
        'outiltype2
        '
        Me.outiltype2.Index = 1
        Me.outiltype2.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem2, Me.MenuItem1, Me.MenuItem3})
        resources.ApplyResources(Me.outiltype2, "outiltype2")
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 0
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 2
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        '
        'outiltype3
        '
        Me.outiltype3.Index = 2
        resources.ApplyResources(Me.outiltype3, "outiltype3")
        '
        'outiltype4
        '
        Me.outiltype4.Index = 3
        resources.ApplyResources(Me.outiltype4, "outiltype4")
        '
        'outiltype6
        '
        Me.outiltype6.Index = 4
        resources.ApplyResources(Me.outiltype6, "outiltype6")
        '
        'outiltype5
        '
        Me.outiltype5.Index = 5
        resources.ApplyResources(Me.outiltype5, "outiltype5")
        '
        'PictureBox13
        '
        Me.PictureBox13.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.PictureBox13, "PictureBox13")
        Me.PictureBox13.Name = "PictureBox13"
        Me.PictureBox13.TabStop = False
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'PrintPreview3
        '
        resources.ApplyResources(Me.PrintPreview3, "PrintPreview3")
        Me.PrintPreview3.Name = "PrintPreview3"
        '
        'LabelNote
        '
        resources.ApplyResources(Me.LabelNote, "LabelNote")
        Me.LabelNote.Name = "LabelNote"
        '
        'I6
        '
        resources.ApplyResources(Me.I6, "I6")
        Me.I6.Name = "I6"
        Me.I6.TabStop = False
        '
        'SynchroToolManager
        '
        Me.SynchroToolManager.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.SynchroToolManager, "SynchroToolManager")
        Me.SynchroToolManager.Name = "SynchroToolManager"
        Me.SynchroToolManager.UseVisualStyleBackColor = True
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 1
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'gorgegauche
        '
        resources.ApplyResources(Me.gorgegauche, "gorgegauche")
        Me.gorgegauche.Name = "gorgegauche"
        Me.gorgegauche.TabStop = False
        '
        'gorgecenter
        '
        resources.ApplyResources(Me.gorgecenter, "gorgecenter")
        Me.gorgecenter.Name = "gorgecenter"
        Me.gorgecenter.TabStop = False
        '
        'gorgedroite
        '
        resources.ApplyResources(Me.gorgedroite, "gorgedroite")
        Me.gorgedroite.Name = "gorgedroite"
        Me.gorgedroite.TabStop = False
        '
        'tourdata
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.gorgedroite)
        Me.Controls.Add(Me.gorgecenter)
        Me.Controls.Add(Me.gorgegauche)
        Me.Controls.Add(Me.SynchroToolManager)
        Me.Controls.Add(Me.I6)
        Me.Controls.Add(Me.LabelNote)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.PictureBox13)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.I5)
        Me.Controls.Add(Me.I3)
        Me.Controls.Add(Me.I1)
        Me.Controls.Add(Me.I2)
        Me.Controls.Add(Me.I4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "tourdata"
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        CType(Me.im18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T18, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T17, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T16, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T15, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T14, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T10, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T9, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T8, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.im1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T7, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox13, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.I6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gorgegauche, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gorgecenter, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gorgedroite, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
End Namespace
