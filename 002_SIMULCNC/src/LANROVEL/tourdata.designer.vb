Namespace LANROVEL
Partial Class tourdata
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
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
    Friend WithEvents im8 As System.Windows.Forms.PictureBox
    Friend WithEvents im9 As System.Windows.Forms.PictureBox
    Friend WithEvents im10 As System.Windows.Forms.PictureBox
    Friend WithEvents im11 As System.Windows.Forms.PictureBox
    Friend WithEvents im12 As System.Windows.Forms.PictureBox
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

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(tourdata))
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.im12 = New System.Windows.Forms.PictureBox
        Me.im11 = New System.Windows.Forms.PictureBox
        Me.im10 = New System.Windows.Forms.PictureBox
        Me.im9 = New System.Windows.Forms.PictureBox
        Me.im8 = New System.Windows.Forms.PictureBox
        Me.im7 = New System.Windows.Forms.PictureBox
        Me.im6 = New System.Windows.Forms.PictureBox
        Me.im5 = New System.Windows.Forms.PictureBox
        Me.im4 = New System.Windows.Forms.PictureBox
        Me.im3 = New System.Windows.Forms.PictureBox
        Me.im2 = New System.Windows.Forms.PictureBox
        Me.im1 = New System.Windows.Forms.PictureBox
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
        Me.outiltype3 = New System.Windows.Forms.MenuItem
        Me.outiltype4 = New System.Windows.Forms.MenuItem
        Me.outiltype5 = New System.Windows.Forms.MenuItem
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(0, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(224, 216)
        Me.Panel1.TabIndex = 1
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.im12)
        Me.Panel2.Controls.Add(Me.im11)
        Me.Panel2.Controls.Add(Me.im10)
        Me.Panel2.Controls.Add(Me.im9)
        Me.Panel2.Controls.Add(Me.im8)
        Me.Panel2.Controls.Add(Me.im7)
        Me.Panel2.Controls.Add(Me.im6)
        Me.Panel2.Controls.Add(Me.im5)
        Me.Panel2.Controls.Add(Me.im4)
        Me.Panel2.Controls.Add(Me.im3)
        Me.Panel2.Controls.Add(Me.im2)
        Me.Panel2.Controls.Add(Me.im1)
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
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(8, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(192, 824)
        Me.Panel2.TabIndex = 0
        '
        'im12
        '
        Me.im12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im12.Image = CType(resources.GetObject("im12.Image"), System.Drawing.Image)
        Me.im12.Location = New System.Drawing.Point(120, 720)
        Me.im12.Name = "im12"
        Me.im12.Size = New System.Drawing.Size(60, 60)
        Me.im12.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im12.TabIndex = 47
        Me.im12.TabStop = False
        '
        'im11
        '
        Me.im11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im11.Image = CType(resources.GetObject("im11.Image"), System.Drawing.Image)
        Me.im11.Location = New System.Drawing.Point(120, 656)
        Me.im11.Name = "im11"
        Me.im11.Size = New System.Drawing.Size(60, 60)
        Me.im11.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im11.TabIndex = 46
        Me.im11.TabStop = False
        '
        'im10
        '
        Me.im10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im10.Image = CType(resources.GetObject("im10.Image"), System.Drawing.Image)
        Me.im10.Location = New System.Drawing.Point(120, 592)
        Me.im10.Name = "im10"
        Me.im10.Size = New System.Drawing.Size(60, 60)
        Me.im10.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im10.TabIndex = 45
        Me.im10.TabStop = False
        '
        'im9
        '
        Me.im9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im9.Image = CType(resources.GetObject("im9.Image"), System.Drawing.Image)
        Me.im9.Location = New System.Drawing.Point(120, 528)
        Me.im9.Name = "im9"
        Me.im9.Size = New System.Drawing.Size(60, 60)
        Me.im9.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im9.TabIndex = 44
        Me.im9.TabStop = False
        '
        'im8
        '
        Me.im8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im8.Image = CType(resources.GetObject("im8.Image"), System.Drawing.Image)
        Me.im8.Location = New System.Drawing.Point(120, 464)
        Me.im8.Name = "im8"
        Me.im8.Size = New System.Drawing.Size(60, 60)
        Me.im8.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im8.TabIndex = 43
        Me.im8.TabStop = False
        '
        'im7
        '
        Me.im7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im7.Image = CType(resources.GetObject("im7.Image"), System.Drawing.Image)
        Me.im7.Location = New System.Drawing.Point(120, 400)
        Me.im7.Name = "im7"
        Me.im7.Size = New System.Drawing.Size(60, 60)
        Me.im7.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im7.TabIndex = 42
        Me.im7.TabStop = False
        '
        'im6
        '
        Me.im6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im6.Image = CType(resources.GetObject("im6.Image"), System.Drawing.Image)
        Me.im6.Location = New System.Drawing.Point(120, 336)
        Me.im6.Name = "im6"
        Me.im6.Size = New System.Drawing.Size(60, 60)
        Me.im6.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im6.TabIndex = 41
        Me.im6.TabStop = False
        '
        'im5
        '
        Me.im5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im5.Image = CType(resources.GetObject("im5.Image"), System.Drawing.Image)
        Me.im5.Location = New System.Drawing.Point(120, 272)
        Me.im5.Name = "im5"
        Me.im5.Size = New System.Drawing.Size(60, 60)
        Me.im5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im5.TabIndex = 40
        Me.im5.TabStop = False
        '
        'im4
        '
        Me.im4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im4.Image = CType(resources.GetObject("im4.Image"), System.Drawing.Image)
        Me.im4.Location = New System.Drawing.Point(120, 208)
        Me.im4.Name = "im4"
        Me.im4.Size = New System.Drawing.Size(60, 60)
        Me.im4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im4.TabIndex = 39
        Me.im4.TabStop = False
        '
        'im3
        '
        Me.im3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im3.Image = CType(resources.GetObject("im3.Image"), System.Drawing.Image)
        Me.im3.Location = New System.Drawing.Point(120, 144)
        Me.im3.Name = "im3"
        Me.im3.Size = New System.Drawing.Size(60, 60)
        Me.im3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im3.TabIndex = 38
        Me.im3.TabStop = False
        '
        'im2
        '
        Me.im2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im2.Image = CType(resources.GetObject("im2.Image"), System.Drawing.Image)
        Me.im2.Location = New System.Drawing.Point(120, 80)
        Me.im2.Name = "im2"
        Me.im2.Size = New System.Drawing.Size(60, 60)
        Me.im2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im2.TabIndex = 37
        Me.im2.TabStop = False
        '
        'im1
        '
        Me.im1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.im1.Image = CType(resources.GetObject("im1.Image"), System.Drawing.Image)
        Me.im1.Location = New System.Drawing.Point(120, 16)
        Me.im1.Name = "im1"
        Me.im1.Size = New System.Drawing.Size(60, 60)
        Me.im1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.im1.TabIndex = 36
        Me.im1.TabStop = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Location = New System.Drawing.Point(8, 736)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(32, 24)
        Me.Label23.TabIndex = 34
        Me.Label23.Text = "T12"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T12
        '
        Me.T12.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T12.DecimalPlaces = 2
        Me.T12.Location = New System.Drawing.Point(48, 736)
        Me.T12.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T12.Name = "T12"
        Me.T12.Size = New System.Drawing.Size(64, 22)
        Me.T12.TabIndex = 33
        Me.T12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T12.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(8, 672)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 24)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "T11"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T11
        '
        Me.T11.DecimalPlaces = 2
        Me.T11.Location = New System.Drawing.Point(48, 672)
        Me.T11.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T11.Name = "T11"
        Me.T11.Size = New System.Drawing.Size(64, 22)
        Me.T11.TabIndex = 30
        Me.T11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T11.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(8, 608)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(32, 24)
        Me.Label19.TabIndex = 28
        Me.Label19.Text = "T10"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T10
        '
        Me.T10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T10.DecimalPlaces = 2
        Me.T10.Location = New System.Drawing.Point(48, 608)
        Me.T10.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T10.Name = "T10"
        Me.T10.Size = New System.Drawing.Size(64, 22)
        Me.T10.TabIndex = 27
        Me.T10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T10.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(8, 544)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 24)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "T9"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T9
        '
        Me.T9.DecimalPlaces = 2
        Me.T9.Location = New System.Drawing.Point(48, 544)
        Me.T9.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T9.Name = "T9"
        Me.T9.Size = New System.Drawing.Size(64, 22)
        Me.T9.TabIndex = 24
        Me.T9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T9.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(8, 480)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(32, 24)
        Me.Label15.TabIndex = 22
        Me.Label15.Text = "T8"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T8
        '
        Me.T8.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T8.DecimalPlaces = 2
        Me.T8.Location = New System.Drawing.Point(48, 480)
        Me.T8.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T8.Name = "T8"
        Me.T8.Size = New System.Drawing.Size(64, 22)
        Me.T8.TabIndex = 21
        Me.T8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T8.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(8, 416)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 24)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "T7"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T7
        '
        Me.T7.DecimalPlaces = 2
        Me.T7.Location = New System.Drawing.Point(48, 416)
        Me.T7.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T7.Name = "T7"
        Me.T7.Size = New System.Drawing.Size(64, 22)
        Me.T7.TabIndex = 18
        Me.T7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T7.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(8, 352)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(32, 24)
        Me.Label11.TabIndex = 16
        Me.Label11.Text = "T6"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T6
        '
        Me.T6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T6.DecimalPlaces = 2
        Me.T6.Location = New System.Drawing.Point(48, 352)
        Me.T6.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T6.Name = "T6"
        Me.T6.Size = New System.Drawing.Size(64, 22)
        Me.T6.TabIndex = 15
        Me.T6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T6.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(8, 288)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 24)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "T5"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T5
        '
        Me.T5.DecimalPlaces = 2
        Me.T5.Location = New System.Drawing.Point(48, 288)
        Me.T5.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T5.Name = "T5"
        Me.T5.Size = New System.Drawing.Size(64, 22)
        Me.T5.TabIndex = 12
        Me.T5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T5.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(8, 224)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 24)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "T4"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T4
        '
        Me.T4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T4.DecimalPlaces = 2
        Me.T4.Location = New System.Drawing.Point(48, 224)
        Me.T4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T4.Name = "T4"
        Me.T4.Size = New System.Drawing.Size(64, 22)
        Me.T4.TabIndex = 9
        Me.T4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T4.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(8, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "T3"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T3
        '
        Me.T3.DecimalPlaces = 2
        Me.T3.Location = New System.Drawing.Point(48, 160)
        Me.T3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(64, 22)
        Me.T3.TabIndex = 6
        Me.T3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T3.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(8, 96)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(32, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "T2"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T2
        '
        Me.T2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.T2.DecimalPlaces = 2
        Me.T2.Location = New System.Drawing.Point(48, 96)
        Me.T2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(64, 22)
        Me.T2.TabIndex = 3
        Me.T2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T2.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'lt
        '
        Me.lt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lt.Location = New System.Drawing.Point(8, 32)
        Me.lt.Name = "lt"
        Me.lt.Size = New System.Drawing.Size(32, 24)
        Me.lt.TabIndex = 1
        Me.lt.Text = "T1"
        Me.lt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T1
        '
        Me.T1.DecimalPlaces = 2
        Me.T1.Location = New System.Drawing.Point(48, 32)
        Me.T1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(64, 22)
        Me.T1.TabIndex = 0
        Me.T1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'I1
        '
        Me.I1.Image = CType(resources.GetObject("I1.Image"), System.Drawing.Image)
        Me.I1.Location = New System.Drawing.Point(248, 0)
        Me.I1.Name = "I1"
        Me.I1.Size = New System.Drawing.Size(64, 64)
        Me.I1.TabIndex = 2
        Me.I1.TabStop = False
        Me.I1.Visible = False
        '
        'I2
        '
        Me.I2.Image = CType(resources.GetObject("I2.Image"), System.Drawing.Image)
        Me.I2.Location = New System.Drawing.Point(320, 0)
        Me.I2.Name = "I2"
        Me.I2.Size = New System.Drawing.Size(64, 64)
        Me.I2.TabIndex = 3
        Me.I2.TabStop = False
        '
        'I3
        '
        Me.I3.Image = CType(resources.GetObject("I3.Image"), System.Drawing.Image)
        Me.I3.Location = New System.Drawing.Point(248, 64)
        Me.I3.Name = "I3"
        Me.I3.Size = New System.Drawing.Size(64, 64)
        Me.I3.TabIndex = 4
        Me.I3.TabStop = False
        Me.I3.Visible = False
        '
        'I4
        '
        Me.I4.Image = CType(resources.GetObject("I4.Image"), System.Drawing.Image)
        Me.I4.Location = New System.Drawing.Point(320, 64)
        Me.I4.Name = "I4"
        Me.I4.Size = New System.Drawing.Size(64, 64)
        Me.I4.TabIndex = 5
        Me.I4.TabStop = False
        Me.I4.Visible = False
        '
        'I5
        '
        Me.I5.Image = CType(resources.GetObject("I5.Image"), System.Drawing.Image)
        Me.I5.Location = New System.Drawing.Point(280, 128)
        Me.I5.Name = "I5"
        Me.I5.Size = New System.Drawing.Size(64, 64)
        Me.I5.TabIndex = 6
        Me.I5.TabStop = False
        '
        'choixoutil
        '
        Me.choixoutil.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.outiltype1, Me.outiltype2, Me.outiltype3, Me.outiltype4, Me.outiltype5})
        '
        'outiltype1
        '
        Me.outiltype1.Index = 0
        Me.outiltype1.Text = "Outil couteau"
        '
        'outiltype2
        '
        Me.outiltype2.Index = 1
        Me.outiltype2.Text = "Outil gorge"
        '
        'outiltype3
        '
        Me.outiltype3.Index = 2
        Me.outiltype3.Text = "Outil a aleser"
        '
        'outiltype4
        '
        Me.outiltype4.Index = 3
        Me.outiltype4.Text = "Outil gorge intérieur"
        '
        'outiltype5
        '
        Me.outiltype5.Index = 4
        Me.outiltype5.Text = "Fôret"
        '
        'tourdata
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(234, 232)
        Me.Controls.Add(Me.I5)
        Me.Controls.Add(Me.I4)
        Me.Controls.Add(Me.I3)
        Me.Controls.Add(Me.I2)
        Me.Controls.Add(Me.I1)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "tourdata"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "données outils"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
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
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
