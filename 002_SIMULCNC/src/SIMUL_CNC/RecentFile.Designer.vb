Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RecentFile
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.NomFile = New System.Windows.Forms.Label()
        Me.PathFile = New System.Windows.Forms.Label()
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.LabelType = New System.Windows.Forms.Label()
        Me.LabelConfig = New System.Windows.Forms.Label()
        Me.ShortPathFile = New System.Windows.Forms.Label()
        Me.BtnOpen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'NomFile
        '
        Me.NomFile.AutoSize = True
        Me.NomFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NomFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NomFile.Location = New System.Drawing.Point(6, 3)
        Me.NomFile.Name = "NomFile"
        Me.NomFile.Padding = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.NomFile.Size = New System.Drawing.Size(60, 18)
        Me.NomFile.TabIndex = 0
        Me.NomFile.Text = "Label1"
        '
        'PathFile
        '
        Me.PathFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PathFile.ForeColor = System.Drawing.Color.Blue
        Me.PathFile.Location = New System.Drawing.Point(420, 23)
        Me.PathFile.Name = "PathFile"
        Me.PathFile.Size = New System.Drawing.Size(41, 19)
        Me.PathFile.TabIndex = 1
        Me.PathFile.Text = "Label1"
        Me.PathFile.Visible = False
        '
        'LabelDate
        '
        Me.LabelDate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDate.ForeColor = System.Drawing.Color.DarkRed
        Me.LabelDate.Location = New System.Drawing.Point(309, 4)
        Me.LabelDate.Name = "LabelDate"
        Me.LabelDate.Size = New System.Drawing.Size(153, 15)
        Me.LabelDate.TabIndex = 2
        Me.LabelDate.Text = "Label1"
        Me.LabelDate.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelType
        '
        Me.LabelType.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelType.ForeColor = System.Drawing.Color.Green
        Me.LabelType.Location = New System.Drawing.Point(5, 51)
        Me.LabelType.Name = "LabelType"
        Me.LabelType.Size = New System.Drawing.Size(180, 16)
        Me.LabelType.TabIndex = 3
        Me.LabelType.Text = "Label1"
        Me.LabelType.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelConfig
        '
        Me.LabelConfig.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelConfig.ForeColor = System.Drawing.Color.Navy
        Me.LabelConfig.Location = New System.Drawing.Point(191, 51)
        Me.LabelConfig.Name = "LabelConfig"
        Me.LabelConfig.Size = New System.Drawing.Size(196, 16)
        Me.LabelConfig.TabIndex = 4
        Me.LabelConfig.Text = "Label2"
        Me.LabelConfig.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ShortPathFile
        '
        Me.ShortPathFile.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ShortPathFile.ForeColor = System.Drawing.Color.Blue
        Me.ShortPathFile.Location = New System.Drawing.Point(6, 28)
        Me.ShortPathFile.Name = "ShortPathFile"
        Me.ShortPathFile.Size = New System.Drawing.Size(381, 19)
        Me.ShortPathFile.TabIndex = 6
        Me.ShortPathFile.Text = "Label1"
        Me.ShortPathFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnOpen
        '
        Me.BtnOpen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.BtnOpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnOpen.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.BtnOpen.ForeColor = System.Drawing.Color.White
        Me.BtnOpen.Location = New System.Drawing.Point(393, 44)
        Me.BtnOpen.Name = "BtnOpen"
        Me.BtnOpen.Size = New System.Drawing.Size(68, 23)
        Me.BtnOpen.TabIndex = 5
        Me.BtnOpen.Text = "Ouvrir"
        Me.BtnOpen.UseVisualStyleBackColor = False
        '
        'RecentFile
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.NomFile)
        Me.Controls.Add(Me.ShortPathFile)
        Me.Controls.Add(Me.BtnOpen)
        Me.Controls.Add(Me.LabelConfig)
        Me.Controls.Add(Me.LabelType)
        Me.Controls.Add(Me.LabelDate)
        Me.Controls.Add(Me.PathFile)
        Me.Name = "RecentFile"
        Me.Size = New System.Drawing.Size(467, 71)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents NomFile As System.Windows.Forms.Label
    Friend WithEvents PathFile As System.Windows.Forms.Label
    Friend WithEvents LabelDate As System.Windows.Forms.Label
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents LabelConfig As System.Windows.Forms.Label
    Friend WithEvents ShortPathFile As System.Windows.Forms.Label
    Friend WithEvents BtnOpen As System.Windows.Forms.Button

End Class
End Namespace
