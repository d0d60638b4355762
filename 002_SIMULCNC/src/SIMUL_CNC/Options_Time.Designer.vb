Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options_Time
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options_Time))
        Me.Sauvegarder = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.LabelSecond2 = New System.Windows.Forms.Label()
        Me.LabelToolTournage = New System.Windows.Forms.Label()
        Me.num_chg_tool_lathe = New System.Windows.Forms.NumericUpDown()
        Me.LabelSecond = New System.Windows.Forms.Label()
        Me.LabelToolFraisage = New System.Windows.Forms.Label()
        Me.num_chg_tool_milling = New System.Windows.Forms.NumericUpDown()
        Me.LabelG0Tournage = New System.Windows.Forms.Label()
        Me.Labelmm2 = New System.Windows.Forms.Label()
        Me.num_f_g0_lathe = New System.Windows.Forms.NumericUpDown()
        Me.LabelG0Fraisage = New System.Windows.Forms.Label()
        Me.Labelmm = New System.Windows.Forms.Label()
        Me.num_f_g0_milling = New System.Windows.Forms.NumericUpDown()
        Me.GroupBox1.SuspendLayout()
        CType(Me.num_chg_tool_lathe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_chg_tool_milling, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_f_g0_lathe, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.num_f_g0_milling, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Sauvegarder
        '
        Me.Sauvegarder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sauvegarder.Location = New System.Drawing.Point(271, 185)
        Me.Sauvegarder.Name = "Sauvegarder"
        Me.Sauvegarder.Size = New System.Drawing.Size(110, 23)
        Me.Sauvegarder.TabIndex = 2
        Me.Sauvegarder.Text = "Sauvegarder"
        Me.Sauvegarder.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.LabelSecond2)
        Me.GroupBox1.Controls.Add(Me.LabelToolTournage)
        Me.GroupBox1.Controls.Add(Me.num_chg_tool_lathe)
        Me.GroupBox1.Controls.Add(Me.LabelSecond)
        Me.GroupBox1.Controls.Add(Me.LabelToolFraisage)
        Me.GroupBox1.Controls.Add(Me.num_chg_tool_milling)
        Me.GroupBox1.Controls.Add(Me.LabelG0Tournage)
        Me.GroupBox1.Controls.Add(Me.Labelmm2)
        Me.GroupBox1.Controls.Add(Me.num_f_g0_lathe)
        Me.GroupBox1.Controls.Add(Me.LabelG0Fraisage)
        Me.GroupBox1.Controls.Add(Me.Labelmm)
        Me.GroupBox1.Controls.Add(Me.num_f_g0_milling)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(369, 167)
        Me.GroupBox1.TabIndex = 3
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Paramétrage du calcul temps"
        '
        'LabelSecond2
        '
        Me.LabelSecond2.Location = New System.Drawing.Point(297, 113)
        Me.LabelSecond2.Name = "LabelSecond2"
        Me.LabelSecond2.Size = New System.Drawing.Size(59, 20)
        Me.LabelSecond2.TabIndex = 11
        Me.LabelSecond2.Text = "Secondes"
        Me.LabelSecond2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelToolTournage
        '
        Me.LabelToolTournage.BackColor = System.Drawing.SystemColors.Control
        Me.LabelToolTournage.Location = New System.Drawing.Point(6, 113)
        Me.LabelToolTournage.Name = "LabelToolTournage"
        Me.LabelToolTournage.Size = New System.Drawing.Size(196, 20)
        Me.LabelToolTournage.TabIndex = 10
        Me.LabelToolTournage.Text = "Changement outil Tournage"
        Me.LabelToolTournage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'num_chg_tool_lathe
        '
        Me.num_chg_tool_lathe.Location = New System.Drawing.Point(208, 113)
        Me.num_chg_tool_lathe.Name = "num_chg_tool_lathe"
        Me.num_chg_tool_lathe.Size = New System.Drawing.Size(83, 20)
        Me.num_chg_tool_lathe.TabIndex = 9
        Me.num_chg_tool_lathe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelSecond
        '
        Me.LabelSecond.Location = New System.Drawing.Point(297, 87)
        Me.LabelSecond.Name = "LabelSecond"
        Me.LabelSecond.Size = New System.Drawing.Size(59, 20)
        Me.LabelSecond.TabIndex = 8
        Me.LabelSecond.Text = "Secondes"
        Me.LabelSecond.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelToolFraisage
        '
        Me.LabelToolFraisage.Location = New System.Drawing.Point(6, 87)
        Me.LabelToolFraisage.Name = "LabelToolFraisage"
        Me.LabelToolFraisage.Size = New System.Drawing.Size(196, 20)
        Me.LabelToolFraisage.TabIndex = 7
        Me.LabelToolFraisage.Text = "Changement outil Fraisage"
        Me.LabelToolFraisage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'num_chg_tool_milling
        '
        Me.num_chg_tool_milling.Location = New System.Drawing.Point(208, 87)
        Me.num_chg_tool_milling.Name = "num_chg_tool_milling"
        Me.num_chg_tool_milling.Size = New System.Drawing.Size(83, 20)
        Me.num_chg_tool_milling.TabIndex = 6
        Me.num_chg_tool_milling.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelG0Tournage
        '
        Me.LabelG0Tournage.Location = New System.Drawing.Point(6, 61)
        Me.LabelG0Tournage.Name = "LabelG0Tournage"
        Me.LabelG0Tournage.Size = New System.Drawing.Size(196, 20)
        Me.LabelG0Tournage.TabIndex = 5
        Me.LabelG0Tournage.Text = "Avance rapide Tournage"
        Me.LabelG0Tournage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Labelmm2
        '
        Me.Labelmm2.Location = New System.Drawing.Point(297, 61)
        Me.Labelmm2.Name = "Labelmm2"
        Me.Labelmm2.Size = New System.Drawing.Size(59, 20)
        Me.Labelmm2.TabIndex = 4
        Me.Labelmm2.Text = "mm/min"
        Me.Labelmm2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'num_f_g0_lathe
        '
        Me.num_f_g0_lathe.Location = New System.Drawing.Point(208, 61)
        Me.num_f_g0_lathe.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.num_f_g0_lathe.Name = "num_f_g0_lathe"
        Me.num_f_g0_lathe.Size = New System.Drawing.Size(83, 20)
        Me.num_f_g0_lathe.TabIndex = 3
        Me.num_f_g0_lathe.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LabelG0Fraisage
        '
        Me.LabelG0Fraisage.Location = New System.Drawing.Point(6, 35)
        Me.LabelG0Fraisage.Name = "LabelG0Fraisage"
        Me.LabelG0Fraisage.Size = New System.Drawing.Size(196, 20)
        Me.LabelG0Fraisage.TabIndex = 2
        Me.LabelG0Fraisage.Text = "Avance rapide Fraisage"
        Me.LabelG0Fraisage.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Labelmm
        '
        Me.Labelmm.Location = New System.Drawing.Point(297, 35)
        Me.Labelmm.Name = "Labelmm"
        Me.Labelmm.Size = New System.Drawing.Size(59, 20)
        Me.Labelmm.TabIndex = 1
        Me.Labelmm.Text = "mm/min"
        Me.Labelmm.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'num_f_g0_milling
        '
        Me.num_f_g0_milling.Location = New System.Drawing.Point(208, 35)
        Me.num_f_g0_milling.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.num_f_g0_milling.Name = "num_f_g0_milling"
        Me.num_f_g0_milling.Size = New System.Drawing.Size(83, 20)
        Me.num_f_g0_milling.TabIndex = 0
        Me.num_f_g0_milling.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Options_Time
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(393, 220)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Sauvegarder)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Options_Time"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Options Time"
        Me.GroupBox1.ResumeLayout(False)
        CType(Me.num_chg_tool_lathe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_chg_tool_milling, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_f_g0_lathe, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.num_f_g0_milling, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Sauvegarder As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelG0Tournage As System.Windows.Forms.Label
    Friend WithEvents Labelmm2 As System.Windows.Forms.Label
    Friend WithEvents num_f_g0_lathe As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelG0Fraisage As System.Windows.Forms.Label
    Friend WithEvents Labelmm As System.Windows.Forms.Label
    Friend WithEvents num_f_g0_milling As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSecond As System.Windows.Forms.Label
    Friend WithEvents LabelToolFraisage As System.Windows.Forms.Label
    Friend WithEvents num_chg_tool_milling As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelSecond2 As System.Windows.Forms.Label
    Friend WithEvents LabelToolTournage As System.Windows.Forms.Label
    Friend WithEvents num_chg_tool_lathe As System.Windows.Forms.NumericUpDown
End Class
End Namespace
