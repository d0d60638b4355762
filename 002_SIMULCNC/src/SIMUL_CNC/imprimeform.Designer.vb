Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class imprimeform
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(imprimeform))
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
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button6 = New System.Windows.Forms.Button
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
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'format4
        '
        resources.ApplyResources(Me.format4, "format4")
        Me.format4.Name = "format4"
        '
        'format3
        '
        resources.ApplyResources(Me.format3, "format3")
        Me.format3.Name = "format3"
        '
        'format2
        '
        resources.ApplyResources(Me.format2, "format2")
        Me.format2.Name = "format2"
        '
        'format1
        '
        Me.format1.Checked = True
        resources.ApplyResources(Me.format1, "format1")
        Me.format1.Name = "format1"
        Me.format1.TabStop = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.portrait2)
        Me.GroupBox2.Controls.Add(Me.portrait1)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'portrait2
        '
        resources.ApplyResources(Me.portrait2, "portrait2")
        Me.portrait2.Name = "portrait2"
        '
        'portrait1
        '
        Me.portrait1.Checked = True
        resources.ApplyResources(Me.portrait1, "portrait1")
        Me.portrait1.Name = "portrait1"
        Me.portrait1.TabStop = True
        '
        'impok
        '
        resources.ApplyResources(Me.impok, "impok")
        Me.impok.Name = "impok"
        '
        'charge_m_e_p
        '
        resources.ApplyResources(Me.charge_m_e_p, "charge_m_e_p")
        Me.charge_m_e_p.Name = "charge_m_e_p"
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
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Textcart8
        '
        resources.ApplyResources(Me.Textcart8, "Textcart8")
        Me.Textcart8.Items.AddRange(New Object() {resources.GetString("Textcart8.Items"), resources.GetString("Textcart8.Items1"), resources.GetString("Textcart8.Items2"), resources.GetString("Textcart8.Items3"), resources.GetString("Textcart8.Items4"), resources.GetString("Textcart8.Items5"), resources.GetString("Textcart8.Items6"), resources.GetString("Textcart8.Items7"), resources.GetString("Textcart8.Items8"), resources.GetString("Textcart8.Items9"), resources.GetString("Textcart8.Items10"), resources.GetString("Textcart8.Items11"), resources.GetString("Textcart8.Items12"), resources.GetString("Textcart8.Items13"), resources.GetString("Textcart8.Items14"), resources.GetString("Textcart8.Items15"), resources.GetString("Textcart8.Items16"), resources.GetString("Textcart8.Items17"), resources.GetString("Textcart8.Items18"), resources.GetString("Textcart8.Items19"), resources.GetString("Textcart8.Items20"), resources.GetString("Textcart8.Items21"), resources.GetString("Textcart8.Items22"), resources.GetString("Textcart8.Items23"), resources.GetString("Textcart8.Items24"), resources.GetString("Textcart8.Items25"), resources.GetString("Textcart8.Items26"), resources.GetString("Textcart8.Items27"), resources.GetString("Textcart8.Items28"), resources.GetString("Textcart8.Items29"), resources.GetString("Textcart8.Items30"), resources.GetString("Textcart8.Items31"), resources.GetString("Textcart8.Items32"), resources.GetString("Textcart8.Items33"), resources.GetString("Textcart8.Items34"), resources.GetString("Textcart8.Items35"), resources.GetString("Textcart8.Items36"), resources.GetString("Textcart8.Items37")})
        Me.Textcart8.Name = "Textcart8"
        Me.Textcart8.Sorted = True
        '
        'Textcart7
        '
        resources.ApplyResources(Me.Textcart7, "Textcart7")
        Me.Textcart7.Items.AddRange(New Object() {resources.GetString("Textcart7.Items"), resources.GetString("Textcart7.Items1"), resources.GetString("Textcart7.Items2")})
        Me.Textcart7.Name = "Textcart7"
        Me.Textcart7.Sorted = True
        '
        'Textcart6
        '
        resources.ApplyResources(Me.Textcart6, "Textcart6")
        Me.Textcart6.Name = "Textcart6"
        '
        'Textcart5
        '
        resources.ApplyResources(Me.Textcart5, "Textcart5")
        Me.Textcart5.Name = "Textcart5"
        '
        'Textcart4
        '
        resources.ApplyResources(Me.Textcart4, "Textcart4")
        Me.Textcart4.Name = "Textcart4"
        '
        'Textcart3
        '
        resources.ApplyResources(Me.Textcart3, "Textcart3")
        Me.Textcart3.Name = "Textcart3"
        '
        'Textcart2
        '
        resources.ApplyResources(Me.Textcart2, "Textcart2")
        Me.Textcart2.Name = "Textcart2"
        '
        'Textcart1
        '
        resources.ApplyResources(Me.Textcart1, "Textcart1")
        Me.Textcart1.Name = "Textcart1"
        '
        'Textcart0
        '
        resources.ApplyResources(Me.Textcart0, "Textcart0")
        Me.Textcart0.Name = "Textcart0"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.E2)
        Me.GroupBox4.Controls.Add(Me.E1)
        Me.GroupBox4.Controls.Add(Me.Label10)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'E2
        '
        resources.ApplyResources(Me.E2, "E2")
        Me.E2.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.E2.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.E2.Name = "E2"
        Me.E2.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'E1
        '
        resources.ApplyResources(Me.E1, "E1")
        Me.E1.Maximum = New Decimal(New Integer() {50, 0, 0, 0})
        Me.E1.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.E1.Name = "E1"
        Me.E1.Value = New Decimal(New Integer() {2, 0, 0, 0})
        '
        'Label10
        '
        Me.Label10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'haut
        '
        resources.ApplyResources(Me.haut, "haut")
        Me.haut.Name = "haut"
        '
        'bas
        '
        resources.ApplyResources(Me.bas, "bas")
        Me.bas.Name = "bas"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'imprimeform
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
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
        Me.Name = "imprimeform"
        Me.TopMost = True
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.E2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.E1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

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
    Friend WithEvents E2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents E1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Textcart8 As System.Windows.Forms.ComboBox
    Friend WithEvents Textcart7 As System.Windows.Forms.ComboBox
    Friend WithEvents portrait2 As System.Windows.Forms.RadioButton
    Friend WithEvents portrait1 As System.Windows.Forms.RadioButton
    Friend WithEvents format4 As System.Windows.Forms.RadioButton
    Friend WithEvents format3 As System.Windows.Forms.RadioButton
    Friend WithEvents format2 As System.Windows.Forms.RadioButton
    Friend WithEvents format1 As System.Windows.Forms.RadioButton
    Friend WithEvents charge_m_e_p As System.Windows.Forms.Button
    Friend WithEvents haut As System.Windows.Forms.Button
    Friend WithEvents bas As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
End Class
End Namespace
