<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ViewProgram
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ViewProgram))
        Me.progaffich = New System.Windows.Forms.RichTextBox()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.RichTextBoxPrepare = New System.Windows.Forms.RichTextBox()
        Me.SuspendLayout()
        '
        'progaffich
        '
        Me.progaffich.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.progaffich.Location = New System.Drawing.Point(12, 12)
        Me.progaffich.Name = "progaffich"
        Me.progaffich.Size = New System.Drawing.Size(428, 421)
        Me.progaffich.TabIndex = 0
        Me.progaffich.Text = ""
        '
        'BtnClose
        '
        Me.BtnClose.Location = New System.Drawing.Point(341, 439)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(99, 23)
        Me.BtnClose.TabIndex = 1
        Me.BtnClose.Text = "Close"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'RichTextBoxPrepare
        '
        Me.RichTextBoxPrepare.Location = New System.Drawing.Point(12, 441)
        Me.RichTextBoxPrepare.Name = "RichTextBoxPrepare"
        Me.RichTextBoxPrepare.Size = New System.Drawing.Size(100, 22)
        Me.RichTextBoxPrepare.TabIndex = 96
        Me.RichTextBoxPrepare.Text = ""
        Me.RichTextBoxPrepare.Visible = False
        '
        'ViewProgram
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(452, 468)
        Me.Controls.Add(Me.RichTextBoxPrepare)
        Me.Controls.Add(Me.BtnClose)
        Me.Controls.Add(Me.progaffich)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "ViewProgram"
        Me.Text = "Program"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents progaffich As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents RichTextBoxPrepare As System.Windows.Forms.RichTextBox
End Class
