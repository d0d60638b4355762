Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DefineBrut
    Inherits System.Windows.Forms.Form

    'Remplace la méthode Dispose du formulaire pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DefineBrut))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BrutPoint1 = New System.Windows.Forms.TextBox()
        Me.BrutPoint2 = New System.Windows.Forms.TextBox()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextSnap = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(99, 23)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Premier point :"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(12, 38)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(99, 23)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Second point :"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'BrutPoint1
        '
        Me.BrutPoint1.Location = New System.Drawing.Point(117, 11)
        Me.BrutPoint1.Name = "BrutPoint1"
        Me.BrutPoint1.Size = New System.Drawing.Size(277, 20)
        Me.BrutPoint1.TabIndex = 2
        '
        'BrutPoint2
        '
        Me.BrutPoint2.Location = New System.Drawing.Point(117, 41)
        Me.BrutPoint2.Name = "BrutPoint2"
        Me.BrutPoint2.Size = New System.Drawing.Size(277, 20)
        Me.BrutPoint2.TabIndex = 3
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(334, 92)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(60, 23)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(12, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 20)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Snap :"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TextSnap
        '
        Me.TextSnap.BackColor = System.Drawing.Color.LightGray
        Me.TextSnap.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextSnap.Location = New System.Drawing.Point(117, 67)
        Me.TextSnap.Multiline = True
        Me.TextSnap.Name = "TextSnap"
        Me.TextSnap.Size = New System.Drawing.Size(211, 48)
        Me.TextSnap.TabIndex = 6
        '
        'DefineBrut
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(406, 127)
        Me.Controls.Add(Me.TextSnap)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.BtnOK)
        Me.Controls.Add(Me.BrutPoint2)
        Me.Controls.Add(Me.BrutPoint1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "DefineBrut"
        Me.Text = "Définir le brut"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents BrutPoint1 As System.Windows.Forms.TextBox
    Friend WithEvents BrutPoint2 As System.Windows.Forms.TextBox
    Friend WithEvents BtnOK As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextSnap As System.Windows.Forms.TextBox
End Class
End Namespace
