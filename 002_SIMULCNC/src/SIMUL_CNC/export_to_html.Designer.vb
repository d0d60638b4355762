Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class export_to_html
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(export_to_html))
        Me.BtnExportHtml = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.directorie = New System.Windows.Forms.TextBox()
        Me.BtnDir = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Tilte = New System.Windows.Forms.TextBox()
        Me.FolderBrowserDialog1 = New System.Windows.Forms.FolderBrowserDialog()
        Me.ProgressHtml = New System.Windows.Forms.ProgressBar()
        Me.SuspendLayout()
        '
        'BtnExportHtml
        '
        resources.ApplyResources(Me.BtnExportHtml, "BtnExportHtml")
        Me.BtnExportHtml.Name = "BtnExportHtml"
        Me.BtnExportHtml.UseVisualStyleBackColor = True
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'directorie
        '
        resources.ApplyResources(Me.directorie, "directorie")
        Me.directorie.Name = "directorie"
        '
        'BtnDir
        '
        resources.ApplyResources(Me.BtnDir, "BtnDir")
        Me.BtnDir.Name = "BtnDir"
        Me.BtnDir.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Tilte
        '
        resources.ApplyResources(Me.Tilte, "Tilte")
        Me.Tilte.Name = "Tilte"
        '
        'ProgressHtml
        '
        resources.ApplyResources(Me.ProgressHtml, "ProgressHtml")
        Me.ProgressHtml.Name = "ProgressHtml"
        '
        'export_to_html
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProgressHtml)
        Me.Controls.Add(Me.Tilte)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.BtnDir)
        Me.Controls.Add(Me.directorie)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnExportHtml)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "export_to_html"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnExportHtml As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents directorie As System.Windows.Forms.TextBox
    Friend WithEvents BtnDir As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Tilte As System.Windows.Forms.TextBox
    Friend WithEvents FolderBrowserDialog1 As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ProgressHtml As System.Windows.Forms.ProgressBar
End Class
End Namespace
