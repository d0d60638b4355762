Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Options_programmes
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

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Options_programmes))
        Me.vitesse = New System.Windows.Forms.GroupBox()
        Me.LabelSautImages = New System.Windows.Forms.Label()
        Me.FGsautimage = New System.Windows.Forms.NumericUpDown()
        Me.Interval = New System.Windows.Forms.Label()
        Me.FGinterval = New System.Windows.Forms.NumericUpDown()
        Me.Sauvegarder = New System.Windows.Forms.Button()
        Me.GroupColors = New System.Windows.Forms.GroupBox()
        Me.NumericCoordoSizeText = New System.Windows.Forms.NumericUpDown()
        Me.coordoX = New System.Windows.Forms.Label()
        Me.lignencours = New System.Windows.Forms.Label()
        Me.GroupBoxInterface = New System.Windows.Forms.GroupBox()
        Me.ComboInterface = New System.Windows.Forms.ComboBox()
        Me.ZColor = New System.Windows.Forms.PictureBox()
        Me.CheckZBackcolor = New System.Windows.Forms.CheckBox()
        Me.vitesse.SuspendLayout()
        CType(Me.FGsautimage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.FGinterval, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupColors.SuspendLayout()
        CType(Me.NumericCoordoSizeText, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxInterface.SuspendLayout()
        CType(Me.ZColor, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'vitesse
        '
        Me.vitesse.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.vitesse.Controls.Add(Me.LabelSautImages)
        Me.vitesse.Controls.Add(Me.FGsautimage)
        Me.vitesse.Controls.Add(Me.Interval)
        Me.vitesse.Controls.Add(Me.FGinterval)
        Me.vitesse.Location = New System.Drawing.Point(12, 12)
        Me.vitesse.Name = "vitesse"
        Me.vitesse.Size = New System.Drawing.Size(274, 103)
        Me.vitesse.TabIndex = 0
        Me.vitesse.TabStop = False
        Me.vitesse.Text = "Paramètres vitesse de simulation"
        '
        'LabelSautImages
        '
        Me.LabelSautImages.Location = New System.Drawing.Point(6, 62)
        Me.LabelSautImages.Name = "LabelSautImages"
        Me.LabelSautImages.Size = New System.Drawing.Size(172, 13)
        Me.LabelSautImages.TabIndex = 3
        Me.LabelSautImages.Text = "Saut d'image (1 par defaut)"
        Me.LabelSautImages.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FGsautimage
        '
        Me.FGsautimage.Location = New System.Drawing.Point(184, 60)
        Me.FGsautimage.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FGsautimage.Name = "FGsautimage"
        Me.FGsautimage.Size = New System.Drawing.Size(77, 20)
        Me.FGsautimage.TabIndex = 2
        Me.FGsautimage.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.FGsautimage.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Interval
        '
        Me.Interval.Location = New System.Drawing.Point(6, 32)
        Me.Interval.Name = "Interval"
        Me.Interval.Size = New System.Drawing.Size(172, 13)
        Me.Interval.TabIndex = 1
        Me.Interval.Text = "Interval (40 par défaut) :"
        Me.Interval.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FGinterval
        '
        Me.FGinterval.Location = New System.Drawing.Point(184, 30)
        Me.FGinterval.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.FGinterval.Name = "FGinterval"
        Me.FGinterval.Size = New System.Drawing.Size(77, 20)
        Me.FGinterval.TabIndex = 0
        Me.FGinterval.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.FGinterval.Value = New Decimal(New Integer() {40, 0, 0, 0})
        '
        'Sauvegarder
        '
        Me.Sauvegarder.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sauvegarder.Location = New System.Drawing.Point(176, 357)
        Me.Sauvegarder.Name = "Sauvegarder"
        Me.Sauvegarder.Size = New System.Drawing.Size(110, 23)
        Me.Sauvegarder.TabIndex = 1
        Me.Sauvegarder.Text = "Sauvegarder"
        Me.Sauvegarder.UseVisualStyleBackColor = True
        '
        'GroupColors
        '
        Me.GroupColors.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupColors.Controls.Add(Me.CheckZBackcolor)
        Me.GroupColors.Controls.Add(Me.ZColor)
        Me.GroupColors.Controls.Add(Me.NumericCoordoSizeText)
        Me.GroupColors.Controls.Add(Me.coordoX)
        Me.GroupColors.Controls.Add(Me.lignencours)
        Me.GroupColors.Location = New System.Drawing.Point(12, 121)
        Me.GroupColors.Name = "GroupColors"
        Me.GroupColors.Size = New System.Drawing.Size(274, 149)
        Me.GroupColors.TabIndex = 2
        Me.GroupColors.TabStop = False
        Me.GroupColors.Text = "Couleurs et tailles"
        '
        'NumericCoordoSizeText
        '
        Me.NumericCoordoSizeText.Location = New System.Drawing.Point(140, 54)
        Me.NumericCoordoSizeText.Maximum = New Decimal(New Integer() {12, 0, 0, 0})
        Me.NumericCoordoSizeText.Minimum = New Decimal(New Integer() {6, 0, 0, 0})
        Me.NumericCoordoSizeText.Name = "NumericCoordoSizeText"
        Me.NumericCoordoSizeText.Size = New System.Drawing.Size(49, 20)
        Me.NumericCoordoSizeText.TabIndex = 11
        Me.NumericCoordoSizeText.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericCoordoSizeText.Value = New Decimal(New Integer() {6, 0, 0, 0})
        '
        'coordoX
        '
        Me.coordoX.BackColor = System.Drawing.Color.Black
        Me.coordoX.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.coordoX.Cursor = System.Windows.Forms.Cursors.Hand
        Me.coordoX.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!)
        Me.coordoX.ForeColor = System.Drawing.Color.Red
        Me.coordoX.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.coordoX.Location = New System.Drawing.Point(20, 51)
        Me.coordoX.Margin = New System.Windows.Forms.Padding(0)
        Me.coordoX.Name = "coordoX"
        Me.coordoX.Size = New System.Drawing.Size(116, 24)
        Me.coordoX.TabIndex = 10
        Me.coordoX.Text = "X0     Y0      Z0"
        Me.coordoX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lignencours
        '
        Me.lignencours.BackColor = System.Drawing.Color.Black
        Me.lignencours.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lignencours.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lignencours.ForeColor = System.Drawing.Color.Yellow
        Me.lignencours.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lignencours.Location = New System.Drawing.Point(20, 27)
        Me.lignencours.Margin = New System.Windows.Forms.Padding(0)
        Me.lignencours.Name = "lignencours"
        Me.lignencours.Size = New System.Drawing.Size(116, 24)
        Me.lignencours.TabIndex = 8
        Me.lignencours.Text = "G1 X20 Y35;"
        Me.lignencours.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'GroupBoxInterface
        '
        Me.GroupBoxInterface.Controls.Add(Me.ComboInterface)
        Me.GroupBoxInterface.Location = New System.Drawing.Point(12, 276)
        Me.GroupBoxInterface.Name = "GroupBoxInterface"
        Me.GroupBoxInterface.Size = New System.Drawing.Size(274, 63)
        Me.GroupBoxInterface.TabIndex = 3
        Me.GroupBoxInterface.TabStop = False
        Me.GroupBoxInterface.Text = "Interface"
        '
        'ComboInterface
        '
        Me.ComboInterface.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboInterface.FormattingEnabled = True
        Me.ComboInterface.Items.AddRange(New Object() {"classic", "operator"})
        Me.ComboInterface.Location = New System.Drawing.Point(20, 19)
        Me.ComboInterface.Name = "ComboInterface"
        Me.ComboInterface.Size = New System.Drawing.Size(121, 21)
        Me.ComboInterface.TabIndex = 0
        '
        'ZColor
        '
        Me.ZColor.BackColor = System.Drawing.Color.Blue
        Me.ZColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.ZColor.Location = New System.Drawing.Point(110, 92)
        Me.ZColor.Name = "ZColor"
        Me.ZColor.Size = New System.Drawing.Size(20, 17)
        Me.ZColor.TabIndex = 13
        Me.ZColor.TabStop = False
        '
        'CheckZBackcolor
        '
        Me.CheckZBackcolor.AutoSize = True
        Me.CheckZBackcolor.Location = New System.Drawing.Point(20, 92)
        Me.CheckZBackcolor.Name = "CheckZBackcolor"
        Me.CheckZBackcolor.Size = New System.Drawing.Size(84, 17)
        Me.CheckZBackcolor.TabIndex = 14
        Me.CheckZBackcolor.Text = "Z Backcolor"
        Me.CheckZBackcolor.UseVisualStyleBackColor = True
        '
        'Options_programmes
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(294, 392)
        Me.Controls.Add(Me.GroupBoxInterface)
        Me.Controls.Add(Me.GroupColors)
        Me.Controls.Add(Me.Sauvegarder)
        Me.Controls.Add(Me.vitesse)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "Options_programmes"
        Me.Text = "Options programme SIMUL CNC"
        Me.TopMost = True
        Me.vitesse.ResumeLayout(False)
        CType(Me.FGsautimage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.FGinterval, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupColors.ResumeLayout(False)
        Me.GroupColors.PerformLayout()
        CType(Me.NumericCoordoSizeText, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxInterface.ResumeLayout(False)
        CType(Me.ZColor, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents vitesse As System.Windows.Forms.GroupBox
    Friend WithEvents FGinterval As System.Windows.Forms.NumericUpDown
    Friend WithEvents Interval As System.Windows.Forms.Label
    Friend WithEvents LabelSautImages As System.Windows.Forms.Label
    Friend WithEvents FGsautimage As System.Windows.Forms.NumericUpDown
    Friend WithEvents Sauvegarder As System.Windows.Forms.Button
    Friend WithEvents GroupColors As System.Windows.Forms.GroupBox
    Friend WithEvents lignencours As System.Windows.Forms.Label
    Friend WithEvents coordoX As System.Windows.Forms.Label
    Friend WithEvents NumericCoordoSizeText As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupBoxInterface As System.Windows.Forms.GroupBox
    Friend WithEvents ComboInterface As System.Windows.Forms.ComboBox
    Friend WithEvents ZColor As System.Windows.Forms.PictureBox
    Friend WithEvents CheckZBackcolor As System.Windows.Forms.CheckBox
End Class
End Namespace
