Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolMilling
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
        Me.LabelT = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.T1 = New System.Windows.Forms.NumericUpDown()
        Me.title = New System.Windows.Forms.TextBox()
        Me.description = New System.Windows.Forms.TextBox()
        CType(Me.T1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelT
        '
        Me.LabelT.BackColor = System.Drawing.Color.White
        Me.LabelT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelT.Location = New System.Drawing.Point(2, 4)
        Me.LabelT.Name = "LabelT"
        Me.LabelT.Size = New System.Drawing.Size(51, 20)
        Me.LabelT.TabIndex = 8
        Me.LabelT.Text = "- T -"
        Me.LabelT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label1.Location = New System.Drawing.Point(125, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(23, 20)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Ø"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'T1
        '
        Me.T1.DecimalPlaces = 2
        Me.T1.Location = New System.Drawing.Point(154, 4)
        Me.T1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.T1.Name = "T1"
        Me.T1.Size = New System.Drawing.Size(74, 20)
        Me.T1.TabIndex = 10
        Me.T1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.T1.Value = New Decimal(New Integer() {5, 0, 0, 0})
        '
        'title
        '
        Me.title.Location = New System.Drawing.Point(2, 27)
        Me.title.Name = "title"
        Me.title.Size = New System.Drawing.Size(226, 20)
        Me.title.TabIndex = 37
        '
        'description
        '
        Me.description.Location = New System.Drawing.Point(2, 51)
        Me.description.Multiline = True
        Me.description.Name = "description"
        Me.description.Size = New System.Drawing.Size(226, 35)
        Me.description.TabIndex = 38
        '
        'ToolMilling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.description)
        Me.Controls.Add(Me.title)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.T1)
        Me.Controls.Add(Me.LabelT)
        Me.Name = "ToolMilling"
        Me.Size = New System.Drawing.Size(231, 91)
        CType(Me.T1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelT As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents T1 As System.Windows.Forms.NumericUpDown
    Friend WithEvents title As System.Windows.Forms.TextBox
    Friend WithEvents description As System.Windows.Forms.TextBox

End Class
End Namespace
