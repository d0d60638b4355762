Namespace LANROVEL
Partial Class imprimeform
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents impok As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Textcart0 As System.Windows.Forms.TextBox
    Friend WithEvents Textcart1 As System.Windows.Forms.TextBox
    Friend WithEvents Textcart2 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Textcart5 As System.Windows.Forms.TextBox
    Friend WithEvents Textcart4 As System.Windows.Forms.TextBox
    Friend WithEvents Textcart3 As System.Windows.Forms.TextBox
    Friend WithEvents Textcart6 As System.Windows.Forms.TextBox
    Friend WithEvents bas As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents haut As System.Windows.Forms.Button
    Friend WithEvents charge_m_e_p As System.Windows.Forms.Button
    Friend WithEvents format1 As System.Windows.Forms.RadioButton
    Friend WithEvents format2 As System.Windows.Forms.RadioButton
    Friend WithEvents format3 As System.Windows.Forms.RadioButton
    Friend WithEvents format4 As System.Windows.Forms.RadioButton
    Friend WithEvents portrait1 As System.Windows.Forms.RadioButton
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents E2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents E1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents portrait2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Textcart7 As System.Windows.Forms.ComboBox
    Friend WithEvents Textcart8 As System.Windows.Forms.ComboBox

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(imprimeform))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.format4 = New System.Windows.Forms.RadioButton
        Me.format3 = New System.Windows.Forms.RadioButton
        Me.format2 = New System.Windows.Forms.RadioButton
        Me.format1 = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.portrait2 = New System.Windows.Forms.RadioButton
        Me.portrait1 = New System.Windows.Forms.RadioButton
        Me.impok = New System.Windows.Forms.Button
        Me.charge_m_e_p = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.Textcart8 = New System.Windows.Forms.ComboBox
        Me.Textcart7 = New System.Windows.Forms.ComboBox
        Me.Textcart6 = New System.Windows.Forms.TextBox
        Me.Textcart5 = New System.Windows.Forms.TextBox
        Me.Textcart4 = New System.Windows.Forms.TextBox
        Me.Textcart3 = New System.Windows.Forms.TextBox
        Me.Textcart2 = New System.Windows.Forms.TextBox
        Me.Textcart1 = New System.Windows.Forms.TextBox
        Me.Textcart0 = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.E2 = New System.Windows.Forms.NumericUpDown
        Me.E1 = New System.Windows.Forms.NumericUpDown
        Me.Label10 = New System.Windows.Forms.Label
        Me.haut = New System.Windows.Forms.Button
        Me.bas = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        CType(Me.E2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.E1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.format4)
        Me.GroupBox1.Controls.Add(Me.format3)
        Me.GroupBox1.Controls.Add(Me.format2)
        Me.GroupBox1.Controls.Add(Me.format1)
        Me.GroupBox1.Location = New System.Drawing.Point(8, 0)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(64, 88)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Format"
        '
        'format4
        '
        Me.format4.Enabled = False
        Me.format4.Location = New System.Drawing.Point(8, 64)
        Me.format4.Name = "format4"
        Me.format4.Size = New System.Drawing.Size(48, 16)
        Me.format4.TabIndex = 3
        Me.format4.Text = "A1"
        '
        'format3
        '
        Me.format3.Enabled = False
        Me.format3.Location = New System.Drawing.Point(8, 48)
        Me.format3.Name = "format3"
        Me.format3.Size = New System.Drawing.Size(48, 16)
        Me.format3.TabIndex = 2
        Me.format3.Text = "A2"
        '
        'format2
        '
        Me.format2.Location = New System.Drawing.Point(8, 32)
        Me.format2.Name = "format2"
        Me.format2.Size = New System.Drawing.Size(48, 16)
        Me.format2.TabIndex = 1
        Me.format2.Text = "A3"
        '
        'format1
        '
        Me.format1.Checked = True
        Me.format1.Location = New System.Drawing.Point(8, 16)
        Me.format1.Name = "format1"
        Me.format1.Size = New System.Drawing.Size(48, 16)
        Me.format1.TabIndex = 0
        Me.format1.TabStop = True
        Me.format1.Text = "A4"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.portrait2)
        Me.GroupBox2.Controls.Add(Me.portrait1)
        Me.GroupBox2.Location = New System.Drawing.Point(8, 96)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(128, 96)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "mise en page"
        '
        'portrait2
        '
        Me.portrait2.Image = CType(resources.GetObject("portrait2.Image"), System.Drawing.Image)
        Me.portrait2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.portrait2.Location = New System.Drawing.Point(8, 56)
        Me.portrait2.Name = "portrait2"
        Me.portrait2.Size = New System.Drawing.Size(112, 32)
        Me.portrait2.TabIndex = 1
        Me.portrait2.Text = "paysage"
        '
        'portrait1
        '
        Me.portrait1.Checked = True
        Me.portrait1.Image = CType(resources.GetObject("portrait1.Image"), System.Drawing.Image)
        Me.portrait1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.portrait1.Location = New System.Drawing.Point(8, 16)
        Me.portrait1.Name = "portrait1"
        Me.portrait1.Size = New System.Drawing.Size(112, 32)
        Me.portrait1.TabIndex = 0
        Me.portrait1.TabStop = True
        Me.portrait1.Text = "portrait   "
        '
        'impok
        '
        Me.impok.Location = New System.Drawing.Point(144, 8)
        Me.impok.Name = "impok"
        Me.impok.Size = New System.Drawing.Size(64, 40)
        Me.impok.TabIndex = 2
        Me.impok.Text = "Imprimer"
        '
        'charge_m_e_p
        '
        Me.charge_m_e_p.Image = CType(resources.GetObject("charge_m_e_p.Image"), System.Drawing.Image)
        Me.charge_m_e_p.Location = New System.Drawing.Point(256, 16)
        Me.charge_m_e_p.Name = "charge_m_e_p"
        Me.charge_m_e_p.Size = New System.Drawing.Size(64, 40)
        Me.charge_m_e_p.TabIndex = 4
        Me.charge_m_e_p.Visible = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Textcart8)
        Me.GroupBox3.Controls.Add(Me.Textcart7)
        Me.GroupBox3.Controls.Add(Me.Textcart6)
        Me.GroupBox3.Controls.Add(Me.Textcart5)
        Me.GroupBox3.Controls.Add(Me.Textcart4)
        Me.GroupBox3.Controls.Add(Me.Textcart3)
        Me.GroupBox3.Controls.Add(Me.Textcart2)
        Me.GroupBox3.Controls.Add(Me.Textcart1)
        Me.GroupBox3.Controls.Add(Me.Textcart0)
        Me.GroupBox3.Controls.Add(Me.Label9)
        Me.GroupBox3.Controls.Add(Me.Label8)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Location = New System.Drawing.Point(304, 88)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(208, 16)
        Me.GroupBox3.TabIndex = 5
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Eléments du cartouche"
        Me.GroupBox3.Visible = False
        '
        'Textcart8
        '
        Me.Textcart8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart8.Items.AddRange(New Object() {"100 Cr 6", "16 NC 6", "25 Cr Mo 4", "304 L", "316 L", "34 Cr 4", "34 Cr Mo 4", "35 NCD 16", "37 Cr 4", "38 Cr 2", "40 CMD 8", "40 Cr Ap Mo 6-12", "55 Cr 3", "A-G 6", "A-S 13", "A-S10 G", "A-U5 GT", "A 5", "APSi 10 Mg", "C 32", "C40", "Cu Sn 10", "E 395", "E335", "FGL 200", "FGS 700", "GS 185 ", "MN 380-18", "S 235", "S275", "X2CrNi1911", "X30Cr13", "X4CrMoS18", "X5CrNiMo17 12", "XC35", "XC38", "XC48", "Z-A4G"})
        Me.Textcart8.Location = New System.Drawing.Point(80, 160)
        Me.Textcart8.Name = "Textcart8"
        Me.Textcart8.Size = New System.Drawing.Size(120, 20)
        Me.Textcart8.Sorted = True
        Me.Textcart8.TabIndex = 19
        '
        'Textcart7
        '
        Me.Textcart7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart7.Items.AddRange(New Object() {"ISO 9028  mk ", "Js 12", "Js 13"})
        Me.Textcart7.Location = New System.Drawing.Point(80, 144)
        Me.Textcart7.Name = "Textcart7"
        Me.Textcart7.Size = New System.Drawing.Size(120, 20)
        Me.Textcart7.Sorted = True
        Me.Textcart7.TabIndex = 20
        '
        'Textcart6
        '
        Me.Textcart6.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart6.Location = New System.Drawing.Point(80, 128)
        Me.Textcart6.Name = "Textcart6"
        Me.Textcart6.Size = New System.Drawing.Size(120, 18)
        Me.Textcart6.TabIndex = 16
        Me.Textcart6.Text = ""
        Me.Textcart6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart5
        '
        Me.Textcart5.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart5.Location = New System.Drawing.Point(80, 104)
        Me.Textcart5.Name = "Textcart5"
        Me.Textcart5.Size = New System.Drawing.Size(120, 18)
        Me.Textcart5.TabIndex = 15
        Me.Textcart5.Text = ""
        Me.Textcart5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart4
        '
        Me.Textcart4.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart4.Location = New System.Drawing.Point(80, 88)
        Me.Textcart4.Name = "Textcart4"
        Me.Textcart4.Size = New System.Drawing.Size(120, 18)
        Me.Textcart4.TabIndex = 14
        Me.Textcart4.Text = ""
        Me.Textcart4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart3
        '
        Me.Textcart3.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart3.Location = New System.Drawing.Point(80, 72)
        Me.Textcart3.Name = "Textcart3"
        Me.Textcart3.Size = New System.Drawing.Size(120, 18)
        Me.Textcart3.TabIndex = 13
        Me.Textcart3.Text = ""
        Me.Textcart3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart2
        '
        Me.Textcart2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart2.Location = New System.Drawing.Point(80, 48)
        Me.Textcart2.Name = "Textcart2"
        Me.Textcart2.Size = New System.Drawing.Size(120, 18)
        Me.Textcart2.TabIndex = 12
        Me.Textcart2.Text = ""
        Me.Textcart2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart1
        '
        Me.Textcart1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart1.Location = New System.Drawing.Point(80, 32)
        Me.Textcart1.Name = "Textcart1"
        Me.Textcart1.Size = New System.Drawing.Size(120, 18)
        Me.Textcart1.TabIndex = 11
        Me.Textcart1.Text = ""
        Me.Textcart1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Textcart0
        '
        Me.Textcart0.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Textcart0.Location = New System.Drawing.Point(80, 16)
        Me.Textcart0.Name = "Textcart0"
        Me.Textcart0.Size = New System.Drawing.Size(120, 18)
        Me.Textcart0.TabIndex = 10
        Me.Textcart0.Text = ""
        Me.Textcart0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(8, 144)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(72, 16)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "tolérances "
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(8, 128)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(72, 16)
        Me.Label8.TabIndex = 7
        Me.Label8.Text = "Echelle"
        '
        'Label7
        '
        Me.Label7.Location = New System.Drawing.Point(8, 72)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(72, 16)
        Me.Label7.TabIndex = 6
        Me.Label7.Text = "N°plan"
        '
        'Label6
        '
        Me.Label6.Location = New System.Drawing.Point(8, 160)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(72, 16)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Matière"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(8, 104)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(72, 16)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "Nombre"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 88)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 16)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Repère"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(8, 32)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(72, 16)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Date"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(8, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(72, 16)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Dessinateur"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(8, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Pièce"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.E2)
        Me.GroupBox4.Controls.Add(Me.E1)
        Me.GroupBox4.Controls.Add(Me.Label10)
        Me.GroupBox4.Location = New System.Drawing.Point(72, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(64, 88)
        Me.GroupBox4.TabIndex = 6
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Echelle"
        '
        'E2
        '
        Me.E2.Location = New System.Drawing.Point(8, 56)
        Me.E2.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.E2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.E2.Name = "E2"
        Me.E2.Size = New System.Drawing.Size(48, 20)
        Me.E2.TabIndex = 1
        Me.E2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'E1
        '
        Me.E1.Location = New System.Drawing.Point(8, 16)
        Me.E1.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.E1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.E1.Name = "E1"
        Me.E1.Size = New System.Drawing.Size(48, 20)
        Me.E1.TabIndex = 0
        Me.E1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(128, Byte), CType(128, Byte), CType(255, Byte))
        Me.Label10.Location = New System.Drawing.Point(16, 32)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(32, 24)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "sur"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'haut
        '
        Me.haut.Image = CType(resources.GetObject("haut.Image"), System.Drawing.Image)
        Me.haut.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.haut.Location = New System.Drawing.Point(160, 96)
        Me.haut.Name = "haut"
        Me.haut.Size = New System.Drawing.Size(32, 24)
        Me.haut.TabIndex = 7
        '
        'bas
        '
        Me.bas.Image = CType(resources.GetObject("bas.Image"), System.Drawing.Image)
        Me.bas.ImageAlign = System.Drawing.ContentAlignment.TopCenter
        Me.bas.Location = New System.Drawing.Point(160, 160)
        Me.bas.Name = "bas"
        Me.bas.Size = New System.Drawing.Size(32, 24)
        Me.bas.TabIndex = 8
        '
        'Button1
        '
        Me.Button1.Image = CType(resources.GetObject("Button1.Image"), System.Drawing.Image)
        Me.Button1.Location = New System.Drawing.Point(192, 120)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(24, 40)
        Me.Button1.TabIndex = 9
        '
        'Button2
        '
        Me.Button2.Image = CType(resources.GetObject("Button2.Image"), System.Drawing.Image)
        Me.Button2.Location = New System.Drawing.Point(136, 120)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(24, 40)
        Me.Button2.TabIndex = 10
        '
        'imprimeform
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(218, 192)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.bas)
        Me.Controls.Add(Me.haut)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.charge_m_e_p)
        Me.Controls.Add(Me.impok)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "imprimeform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Imprimer le document"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.E2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.E1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
