Namespace LANROVEL
Partial Class configfraisageform
    Inherits System.Windows.Forms.Form

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(configfraisageform))
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.CheckBoxM98 = New System.Windows.Forms.CheckBox
        Me.CheckBoxg79 = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.CheckBoxg77 = New System.Windows.Forms.CheckBox
        Me.interpolationcir = New System.Windows.Forms.TabPage
        Me.ijk2 = New System.Windows.Forms.RadioButton
        Me.ijk = New System.Windows.Forms.RadioButton
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.TabPage3 = New System.Windows.Forms.TabPage
        Me.G52box = New System.Windows.Forms.CheckBox
        Me.TabPage5 = New System.Windows.Forms.TabPage
        Me.Changem6 = New System.Windows.Forms.TabPage
        Me.G43cdl = New System.Windows.Forms.CheckBox
        Me.TabPage6 = New System.Windows.Forms.TabPage
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.finsousprog = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.finprog2 = New System.Windows.Forms.RadioButton
        Me.finprog3 = New System.Windows.Forms.RadioButton
        Me.finprog = New System.Windows.Forms.RadioButton
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.CheckBoxac79 = New System.Windows.Forms.CheckBox
        Me.CheckBoxg89 = New System.Windows.Forms.CheckBox
        Me.CheckBoxg88 = New System.Windows.Forms.CheckBox
        Me.CheckBoxg87 = New System.Windows.Forms.CheckBox
        Me.CheckBoxG45 = New System.Windows.Forms.CheckBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.Button2 = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Button3 = New System.Windows.Forms.Button
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.interpolationcir.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Changem6.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(424, 344)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(176, 32)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Sauvegarder comme configuration fraiseuse"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.interpolationcir)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.Changem6)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(8, 8)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(592, 320)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CheckBoxM98)
        Me.TabPage1.Controls.Add(Me.CheckBoxg79)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.CheckBoxg77)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Size = New System.Drawing.Size(584, 294)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Appel de sous prog & blocs"
        '
        'CheckBoxM98
        '
        Me.CheckBoxM98.Location = New System.Drawing.Point(8, 120)
        Me.CheckBoxM98.Name = "CheckBoxM98"
        Me.CheckBoxM98.Size = New System.Drawing.Size(416, 32)
        Me.CheckBoxM98.TabIndex = 6
        Me.CheckBoxM98.Text = "M98 Appel de sous programme"
        '
        'CheckBoxg79
        '
        Me.CheckBoxg79.Location = New System.Drawing.Point(8, 88)
        Me.CheckBoxg79.Name = "CheckBoxg79"
        Me.CheckBoxg79.Size = New System.Drawing.Size(416, 32)
        Me.CheckBoxg79.TabIndex = 5
        Me.CheckBoxg79.Text = "G79 Saut conditionnel ou inconditionnel à une séquence sans retour."
        '
        'Label3
        '
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(32, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(408, 24)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Cocher les fonctions reconnues par votre calculateur"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'CheckBoxg77
        '
        Me.CheckBoxg77.Location = New System.Drawing.Point(8, 56)
        Me.CheckBoxg77.Name = "CheckBoxg77"
        Me.CheckBoxg77.Size = New System.Drawing.Size(488, 32)
        Me.CheckBoxg77.TabIndex = 0
        Me.CheckBoxg77.Text = "G77 Appel inconditionnel d'un sous-programme ou d'une suite de séquences avec reto" & _
            "ur."
        '
        'interpolationcir
        '
        Me.interpolationcir.Controls.Add(Me.ijk2)
        Me.interpolationcir.Controls.Add(Me.ijk)
        Me.interpolationcir.Controls.Add(Me.PictureBox1)
        Me.interpolationcir.Location = New System.Drawing.Point(4, 22)
        Me.interpolationcir.Name = "interpolationcir"
        Me.interpolationcir.Size = New System.Drawing.Size(584, 294)
        Me.interpolationcir.TabIndex = 3
        Me.interpolationcir.Text = "interpolation circulaire"
        '
        'ijk2
        '
        Me.ijk2.Location = New System.Drawing.Point(32, 48)
        Me.ijk2.Name = "ijk2"
        Me.ijk2.Size = New System.Drawing.Size(440, 24)
        Me.ijk2.TabIndex = 4
        Me.ijk2.Text = "I J K exprimé en relatif par rapport au point de départ du cercle"
        '
        'ijk
        '
        Me.ijk.Checked = True
        Me.ijk.Location = New System.Drawing.Point(32, 16)
        Me.ijk.Name = "ijk"
        Me.ijk.Size = New System.Drawing.Size(440, 24)
        Me.ijk.TabIndex = 3
        Me.ijk.TabStop = True
        Me.ijk.Text = "I J K exprimé en absolu par rapport a l'origine pièce"
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(32, 88)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(153, 167)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 2
        Me.PictureBox1.TabStop = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.G52box)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(584, 294)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Décalage d'origine"
        '
        'G52box
        '
        Me.G52box.Location = New System.Drawing.Point(40, 48)
        Me.G52box.Name = "G52box"
        Me.G52box.Size = New System.Drawing.Size(200, 32)
        Me.G52box.TabIndex = 7
        Me.G52box.Text = "G52 décalage d'origine"
        '
        'TabPage5
        '
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(584, 294)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "paramètres"
        '
        'Changem6
        '
        Me.Changem6.Controls.Add(Me.G43cdl)
        Me.Changem6.Location = New System.Drawing.Point(4, 22)
        Me.Changem6.Name = "Changem6"
        Me.Changem6.Size = New System.Drawing.Size(584, 294)
        Me.Changem6.TabIndex = 6
        Me.Changem6.Text = "changement d'outil"
        '
        'G43cdl
        '
        Me.G43cdl.Location = New System.Drawing.Point(56, 56)
        Me.G43cdl.Name = "G43cdl"
        Me.G43cdl.Size = New System.Drawing.Size(200, 32)
        Me.G43cdl.TabIndex = 8
        Me.G43cdl.Text = "G43 compensation de longueur"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.GroupBox2)
        Me.TabPage6.Controls.Add(Me.GroupBox1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(584, 294)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "fin de programme"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label2)
        Me.GroupBox2.Controls.Add(Me.finsousprog)
        Me.GroupBox2.Location = New System.Drawing.Point(280, 56)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(184, 176)
        Me.GroupBox2.TabIndex = 5
        Me.GroupBox2.TabStop = False
        '
        'Label2
        '
        Me.Label2.ForeColor = System.Drawing.Color.Blue
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(160, 24)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Fin d'un sous programme"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'finsousprog
        '
        Me.finsousprog.Checked = True
        Me.finsousprog.Location = New System.Drawing.Point(56, 80)
        Me.finsousprog.Name = "finsousprog"
        Me.finsousprog.Size = New System.Drawing.Size(72, 24)
        Me.finsousprog.TabIndex = 0
        Me.finsousprog.TabStop = True
        Me.finsousprog.Text = "M99"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.finprog2)
        Me.GroupBox1.Controls.Add(Me.finprog3)
        Me.GroupBox1.Controls.Add(Me.finprog)
        Me.GroupBox1.Location = New System.Drawing.Point(32, 56)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(184, 176)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        '
        'Label1
        '
        Me.Label1.ForeColor = System.Drawing.Color.Blue
        Me.Label1.Location = New System.Drawing.Point(16, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(160, 24)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Fin du programme principal"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'finprog2
        '
        Me.finprog2.Location = New System.Drawing.Point(56, 96)
        Me.finprog2.Name = "finprog2"
        Me.finprog2.Size = New System.Drawing.Size(72, 24)
        Me.finprog2.TabIndex = 1
        Me.finprog2.Text = "M30"
        '
        'finprog3
        '
        Me.finprog3.Location = New System.Drawing.Point(56, 128)
        Me.finprog3.Name = "finprog3"
        Me.finprog3.Size = New System.Drawing.Size(72, 24)
        Me.finprog3.TabIndex = 2
        Me.finprog3.Text = "M60"
        '
        'finprog
        '
        Me.finprog.Checked = True
        Me.finprog.Location = New System.Drawing.Point(56, 64)
        Me.finprog.Name = "finprog"
        Me.finprog.Size = New System.Drawing.Size(72, 24)
        Me.finprog.TabIndex = 0
        Me.finprog.TabStop = True
        Me.finprog.Text = "M2 "
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.CheckBoxac79)
        Me.TabPage2.Controls.Add(Me.CheckBoxg89)
        Me.TabPage2.Controls.Add(Me.CheckBoxg88)
        Me.TabPage2.Controls.Add(Me.CheckBoxg87)
        Me.TabPage2.Controls.Add(Me.CheckBoxG45)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(584, 294)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Cycles spéciaux"
        '
        'CheckBoxac79
        '
        Me.CheckBoxac79.Location = New System.Drawing.Point(32, 96)
        Me.CheckBoxac79.Name = "CheckBoxac79"
        Me.CheckBoxac79.Size = New System.Drawing.Size(136, 32)
        Me.CheckBoxac79.TabIndex = 10
        Me.CheckBoxac79.Text = "G79 Appel de cycle"
        '
        'CheckBoxg89
        '
        Me.CheckBoxg89.Location = New System.Drawing.Point(32, 192)
        Me.CheckBoxg89.Name = "CheckBoxg89"
        Me.CheckBoxg89.Size = New System.Drawing.Size(184, 32)
        Me.CheckBoxg89.TabIndex = 9
        Me.CheckBoxg89.Text = "G89 Cycle de poche circulaire"
        '
        'CheckBoxg88
        '
        Me.CheckBoxg88.Location = New System.Drawing.Point(32, 160)
        Me.CheckBoxg88.Name = "CheckBoxg88"
        Me.CheckBoxg88.Size = New System.Drawing.Size(184, 32)
        Me.CheckBoxg88.TabIndex = 8
        Me.CheckBoxg88.Text = "G88 Cycle de fraisage rainure"
        '
        'CheckBoxg87
        '
        Me.CheckBoxg87.Location = New System.Drawing.Point(32, 128)
        Me.CheckBoxg87.Name = "CheckBoxg87"
        Me.CheckBoxg87.Size = New System.Drawing.Size(136, 32)
        Me.CheckBoxg87.TabIndex = 7
        Me.CheckBoxg87.Text = "G87 Cycle de poche"
        '
        'CheckBoxG45
        '
        Me.CheckBoxG45.Location = New System.Drawing.Point(32, 64)
        Me.CheckBoxG45.Name = "CheckBoxG45"
        Me.CheckBoxG45.Size = New System.Drawing.Size(136, 32)
        Me.CheckBoxG45.TabIndex = 6
        Me.CheckBoxG45.Text = "G45 Cycle de poche"
        '
        'Label4
        '
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(32, 24)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(408, 24)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "Cocher les fonctions reconnues par votre calculateur"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(120, 344)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(96, 32)
        Me.Button2.TabIndex = 2
        Me.Button2.Text = "Quitter"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(240, 344)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(176, 32)
        Me.Button3.TabIndex = 3
        Me.Button3.Text = "Sauvegarder comme configuration tour"
        '
        'configfraisageform
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(610, 382)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Button1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "configfraisageform"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Configuration d'une nouvelle Armoire CNC"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.interpolationcir.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Changem6.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

	Friend WithEvents Button1 As System.Windows.Forms.Button
	Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
	Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
	Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
	Friend WithEvents CheckBoxg88 As System.Windows.Forms.CheckBox
	Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
	Friend WithEvents Button2 As System.Windows.Forms.Button
	Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents interpolationcir As System.Windows.Forms.TabPage
	Friend WithEvents ijk2 As System.Windows.Forms.RadioButton
	Friend WithEvents ijk As System.Windows.Forms.RadioButton
	Friend WithEvents finprog As System.Windows.Forms.RadioButton
    Friend WithEvents finprog2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents finprog3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents finsousprog As System.Windows.Forms.RadioButton
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CheckBoxM98 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxg79 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxg77 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxg87 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxG45 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxg89 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxac79 As System.Windows.Forms.CheckBox
    Friend WithEvents G52box As System.Windows.Forms.CheckBox
    Friend WithEvents Changem6 As System.Windows.Forms.TabPage
    Friend WithEvents G43cdl As System.Windows.Forms.CheckBox
	Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
End Namespace
