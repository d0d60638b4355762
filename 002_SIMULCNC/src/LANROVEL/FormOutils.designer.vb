Namespace LANROVEL
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formoutils
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur de Windows Form
    'Elle peut être modifiée à l'aide du Concepteur de Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.T12 = New System.Windows.Forms.NumericUpDown
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.T11 = New System.Windows.Forms.NumericUpDown
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.T10 = New System.Windows.Forms.NumericUpDown
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.T9 = New System.Windows.Forms.NumericUpDown
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.T8 = New System.Windows.Forms.NumericUpDown
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.T7 = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.T6 = New System.Windows.Forms.NumericUpDown
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.T5 = New System.Windows.Forms.NumericUpDown
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.T4 = New System.Windows.Forms.NumericUpDown
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.T3 = New System.Windows.Forms.NumericUpDown
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.T2 = New System.Windows.Forms.NumericUpDown
        Me.Label1 = New System.Windows.Forms.Label
        Me.lt = New System.Windows.Forms.Label
        Me.T1 = New System.Windows.Forms.NumericUpDown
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
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(192, 192)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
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
        Me.Panel2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel2.Location = New System.Drawing.Point(0, 8)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(160, 304)
        Me.Panel2.TabIndex = 0
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label22.Location = New System.Drawing.Point(48, 272)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(24, 24)
        Me.Label22.TabIndex = 35
        Me.Label22.Text = "Ø"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Location = New System.Drawing.Point(8, 272)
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
        Me.T12.Location = New System.Drawing.Point(80, 272)
        Me.T12.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T12.Name = "T12"
        Me.T12.Size = New System.Drawing.Size(64, 22)
        Me.T12.TabIndex = 33
        Me.T12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T12.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(48, 248)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(24, 24)
        Me.Label20.TabIndex = 32
        Me.Label20.Text = "Ø"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label21
        '
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Location = New System.Drawing.Point(8, 248)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(32, 24)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "T11"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T11
        '
        Me.T11.DecimalPlaces = 2
        Me.T11.Location = New System.Drawing.Point(80, 248)
        Me.T11.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T11.Name = "T11"
        Me.T11.Size = New System.Drawing.Size(64, 22)
        Me.T11.TabIndex = 30
        Me.T11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T11.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label18.Location = New System.Drawing.Point(48, 224)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 24)
        Me.Label18.TabIndex = 29
        Me.Label18.Text = "Ø"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Location = New System.Drawing.Point(8, 224)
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
        Me.T10.Location = New System.Drawing.Point(80, 224)
        Me.T10.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T10.Name = "T10"
        Me.T10.Size = New System.Drawing.Size(64, 22)
        Me.T10.TabIndex = 27
        Me.T10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T10.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(48, 200)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(24, 24)
        Me.Label16.TabIndex = 26
        Me.Label16.Text = "Ø"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label17
        '
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Location = New System.Drawing.Point(8, 200)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(32, 24)
        Me.Label17.TabIndex = 25
        Me.Label17.Text = "T9"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T9
        '
        Me.T9.DecimalPlaces = 2
        Me.T9.Location = New System.Drawing.Point(80, 200)
        Me.T9.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T9.Name = "T9"
        Me.T9.Size = New System.Drawing.Size(64, 22)
        Me.T9.TabIndex = 24
        Me.T9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T9.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label14.Location = New System.Drawing.Point(48, 176)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 24)
        Me.Label14.TabIndex = 23
        Me.Label14.Text = "Ø"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Location = New System.Drawing.Point(8, 176)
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
        Me.T8.Location = New System.Drawing.Point(80, 176)
        Me.T8.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T8.Name = "T8"
        Me.T8.Size = New System.Drawing.Size(64, 22)
        Me.T8.TabIndex = 21
        Me.T8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T8.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(48, 152)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 24)
        Me.Label12.TabIndex = 20
        Me.Label12.Text = "Ø"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label13
        '
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Location = New System.Drawing.Point(8, 152)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(32, 24)
        Me.Label13.TabIndex = 19
        Me.Label13.Text = "T7"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T7
        '
        Me.T7.DecimalPlaces = 2
        Me.T7.Location = New System.Drawing.Point(80, 152)
        Me.T7.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T7.Name = "T7"
        Me.T7.Size = New System.Drawing.Size(64, 22)
        Me.T7.TabIndex = 18
        Me.T7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T7.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label10.Location = New System.Drawing.Point(48, 128)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(24, 24)
        Me.Label10.TabIndex = 17
        Me.Label10.Text = "Ø"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Location = New System.Drawing.Point(8, 128)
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
        Me.T6.Location = New System.Drawing.Point(80, 128)
        Me.T6.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T6.Name = "T6"
        Me.T6.Size = New System.Drawing.Size(64, 22)
        Me.T6.TabIndex = 15
        Me.T6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T6.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(48, 104)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(24, 24)
        Me.Label8.TabIndex = 14
        Me.Label8.Text = "Ø"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Location = New System.Drawing.Point(8, 104)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(32, 24)
        Me.Label9.TabIndex = 13
        Me.Label9.Text = "T5"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T5
        '
        Me.T5.DecimalPlaces = 2
        Me.T5.Location = New System.Drawing.Point(80, 104)
        Me.T5.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T5.Name = "T5"
        Me.T5.Size = New System.Drawing.Size(64, 22)
        Me.T5.TabIndex = 12
        Me.T5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T5.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label6.Location = New System.Drawing.Point(48, 80)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 24)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Ø"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Location = New System.Drawing.Point(8, 80)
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
        Me.T4.Location = New System.Drawing.Point(80, 80)
        Me.T4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T4.Name = "T4"
        Me.T4.Size = New System.Drawing.Size(64, 22)
        Me.T4.TabIndex = 9
        Me.T4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T4.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(48, 56)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(24, 24)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Ø"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Location = New System.Drawing.Point(8, 56)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(32, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "T3"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T3
        '
        Me.T3.DecimalPlaces = 2
        Me.T3.Location = New System.Drawing.Point(80, 56)
        Me.T3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T3.Name = "T3"
        Me.T3.Size = New System.Drawing.Size(64, 22)
        Me.T3.TabIndex = 6
        Me.T3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T3.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label2.Location = New System.Drawing.Point(48, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(24, 24)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Ø"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Location = New System.Drawing.Point(8, 32)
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
        Me.T2.Location = New System.Drawing.Point(80, 32)
        Me.T2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T2.Name = "T2"
        Me.T2.Size = New System.Drawing.Size(64, 22)
        Me.T2.TabIndex = 3
        Me.T2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T2.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(48, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(24, 24)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Ø"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lt
        '
        Me.lt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lt.Location = New System.Drawing.Point(8, 8)
        Me.lt.Name = "lt"
        Me.lt.Size = New System.Drawing.Size(32, 24)
        Me.lt.TabIndex = 1
        Me.lt.Text = "T1"
        Me.lt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T1
        '
        Me.T1.DecimalPlaces = 2
        Me.T1.Location = New System.Drawing.Point(80, 8)
        Me.T1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(64, 22)
        Me.T1.TabIndex = 0
        Me.T1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'Formoutils
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(208, 208)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Formoutils"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Données outils"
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
End Class
End Namespace
