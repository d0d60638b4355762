<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolDescription
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DescriptionTool = New System.Windows.Forms.Label()
        Me.PictureTool = New System.Windows.Forms.PictureBox()
        Me.BtnPrec = New System.Windows.Forms.Button()
        Me.BtnSuiv = New System.Windows.Forms.Button()
        Me.NumericVal = New System.Windows.Forms.NumericUpDown()
        Me.Racourci = New System.Windows.Forms.Label()
        CType(Me.PictureTool, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericVal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DescriptionTool
        '
        Me.DescriptionTool.AutoSize = True
        Me.DescriptionTool.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DescriptionTool.Location = New System.Drawing.Point(6, 7)
        Me.DescriptionTool.Name = "DescriptionTool"
        Me.DescriptionTool.Size = New System.Drawing.Size(80, 15)
        Me.DescriptionTool.TabIndex = 0
        Me.DescriptionTool.Text = "Description"
        '
        'PictureTool
        '
        Me.PictureTool.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PictureTool.Location = New System.Drawing.Point(9, 26)
        Me.PictureTool.Name = "PictureTool"
        Me.PictureTool.Size = New System.Drawing.Size(100, 100)
        Me.PictureTool.TabIndex = 1
        Me.PictureTool.TabStop = False
        '
        'BtnPrec
        '
        Me.BtnPrec.Location = New System.Drawing.Point(84, 129)
        Me.BtnPrec.Name = "BtnPrec"
        Me.BtnPrec.Size = New System.Drawing.Size(13, 24)
        Me.BtnPrec.TabIndex = 2
        Me.BtnPrec.Text = "<"
        Me.BtnPrec.UseVisualStyleBackColor = True
        '
        'BtnSuiv
        '
        Me.BtnSuiv.Location = New System.Drawing.Point(98, 129)
        Me.BtnSuiv.Name = "BtnSuiv"
        Me.BtnSuiv.Size = New System.Drawing.Size(13, 24)
        Me.BtnSuiv.TabIndex = 3
        Me.BtnSuiv.Text = ">"
        Me.BtnSuiv.UseVisualStyleBackColor = True
        '
        'NumericVal
        '
        Me.NumericVal.Location = New System.Drawing.Point(40, 131)
        Me.NumericVal.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumericVal.Name = "NumericVal"
        Me.NumericVal.Size = New System.Drawing.Size(42, 20)
        Me.NumericVal.TabIndex = 4
        Me.NumericVal.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NumericVal.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'Racourci
        '
        Me.Racourci.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Racourci.Location = New System.Drawing.Point(6, 132)
        Me.Racourci.Name = "Racourci"
        Me.Racourci.Size = New System.Drawing.Size(35, 19)
        Me.Racourci.TabIndex = 5
        Me.Racourci.Text = "EEE"
        '
        'ToolDescription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.NumericVal)
        Me.Controls.Add(Me.BtnSuiv)
        Me.Controls.Add(Me.BtnPrec)
        Me.Controls.Add(Me.PictureTool)
        Me.Controls.Add(Me.DescriptionTool)
        Me.Controls.Add(Me.Racourci)
        Me.Name = "ToolDescription"
        Me.Size = New System.Drawing.Size(117, 156)
        CType(Me.PictureTool, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericVal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DescriptionTool As System.Windows.Forms.Label
    Friend WithEvents PictureTool As System.Windows.Forms.PictureBox
    Friend WithEvents BtnPrec As System.Windows.Forms.Button
    Friend WithEvents BtnSuiv As System.Windows.Forms.Button
    Friend WithEvents NumericVal As System.Windows.Forms.NumericUpDown
    Friend WithEvents Racourci As System.Windows.Forms.Label

End Class
