Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolMini
    Inherits System.Windows.Forms.UserControl

    'UserControl esegue l'override del metodo Dispose per pulire l'elenco dei componenti.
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

    'Richiesto da Progettazione Windows Form
    Private components As System.ComponentModel.IContainer

    'NOTA: la procedura che segue è richiesta da Progettazione Windows Form
    'Può essere modificata in Progettazione Windows Form.  
    'Non modificarla nell'editor del codice.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ImageMini = New System.Windows.Forms.PictureBox()
        Me.LabelT = New System.Windows.Forms.Label()
        Me.LabelDescription = New System.Windows.Forms.Label()
        CType(Me.ImageMini, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ImageMini
        '
        Me.ImageMini.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ImageMini.Location = New System.Drawing.Point(111, 3)
        Me.ImageMini.Name = "ImageMini"
        Me.ImageMini.Size = New System.Drawing.Size(70, 70)
        Me.ImageMini.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.ImageMini.TabIndex = 0
        Me.ImageMini.TabStop = False
        '
        'LabelT
        '
        Me.LabelT.BackColor = System.Drawing.Color.White
        Me.LabelT.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelT.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelT.Location = New System.Drawing.Point(2, 3)
        Me.LabelT.Name = "LabelT"
        Me.LabelT.Size = New System.Drawing.Size(106, 19)
        Me.LabelT.TabIndex = 8
        Me.LabelT.Text = "- T -"
        Me.LabelT.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDescription
        '
        Me.LabelDescription.BackColor = System.Drawing.Color.White
        Me.LabelDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDescription.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDescription.Location = New System.Drawing.Point(2, 25)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(106, 48)
        Me.LabelDescription.TabIndex = 9
        Me.LabelDescription.Text = "- T -"
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ToolMini
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.LabelDescription)
        Me.Controls.Add(Me.LabelT)
        Me.Controls.Add(Me.ImageMini)
        Me.Name = "ToolMini"
        Me.Size = New System.Drawing.Size(184, 76)
        CType(Me.ImageMini, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ImageMini As PictureBox
    Friend WithEvents LabelT As Label
    Friend WithEvents LabelDescription As Label
End Class
End Namespace
