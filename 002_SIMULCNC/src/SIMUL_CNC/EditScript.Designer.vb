Imports System.ComponentModel
Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditScript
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
    Private components As IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditScript))
        Me.MyScript = New System.Windows.Forms.RichTextBox()
        Me.progaffichColoration = New System.Windows.Forms.RichTextBox()
        Me.BtnSaveScript = New System.Windows.Forms.Button()
        Me.BtnTest = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TextTraite = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboScript = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.AddScript = New System.Windows.Forms.ToolStripButton()
        Me.ChargerScript = New System.Windows.Forms.ToolStripButton()
        Me.DeleteScript = New System.Windows.Forms.ToolStripButton()
        Me.LblSaveOK = New System.Windows.Forms.Label()
        Me.TimerSO = New System.Windows.Forms.Timer(Me.components)
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TextOld = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextObli = New System.Windows.Forms.TextBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MyScript
        '
        resources.ApplyResources(Me.MyScript, "MyScript")
        Me.MyScript.DetectUrls = False
        Me.MyScript.Name = "MyScript"
        '
        'progaffichColoration
        '
        resources.ApplyResources(Me.progaffichColoration, "progaffichColoration")
        Me.progaffichColoration.Name = "progaffichColoration"
        '
        'BtnSaveScript
        '
        resources.ApplyResources(Me.BtnSaveScript, "BtnSaveScript")
        Me.BtnSaveScript.Name = "BtnSaveScript"
        Me.BtnSaveScript.UseVisualStyleBackColor = True
        '
        'BtnTest
        '
        resources.ApplyResources(Me.BtnTest, "BtnTest")
        Me.BtnTest.Name = "BtnTest"
        Me.BtnTest.UseVisualStyleBackColor = True
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TextTraite
        '
        resources.ApplyResources(Me.TextTraite, "TextTraite")
        Me.TextTraite.Name = "TextTraite"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'ComboScript
        '
        Me.ComboScript.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboScript.FormattingEnabled = True
        resources.ApplyResources(Me.ComboScript, "ComboScript")
        Me.ComboScript.Name = "ComboScript"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'ToolStrip1
        '
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddScript, Me.ChargerScript, Me.DeleteScript})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'AddScript
        '
        Me.AddScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.AddScript, "AddScript")
        Me.AddScript.Name = "AddScript"
        '
        'ChargerScript
        '
        Me.ChargerScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.ChargerScript, "ChargerScript")
        Me.ChargerScript.Name = "ChargerScript"
        '
        'DeleteScript
        '
        Me.DeleteScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.DeleteScript, "DeleteScript")
        Me.DeleteScript.Name = "DeleteScript"
        '
        'LblSaveOK
        '
        resources.ApplyResources(Me.LblSaveOK, "LblSaveOK")
        Me.LblSaveOK.BackColor = System.Drawing.Color.White
        Me.LblSaveOK.ForeColor = System.Drawing.Color.DarkGreen
        Me.LblSaveOK.Name = "LblSaveOK"
        '
        'TimerSO
        '
        Me.TimerSO.Interval = 2000
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'TextOld
        '
        resources.ApplyResources(Me.TextOld, "TextOld")
        Me.TextOld.Name = "TextOld"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'TextObli
        '
        resources.ApplyResources(Me.TextObli, "TextObli")
        Me.TextObli.Name = "TextObli"
        '
        'EditScript
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TextObli)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextOld)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LblSaveOK)
        Me.Controls.Add(Me.TextTraite)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboScript)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnTest)
        Me.Controls.Add(Me.BtnSaveScript)
        Me.Controls.Add(Me.progaffichColoration)
        Me.Controls.Add(Me.MyScript)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "EditScript"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MyScript As System.Windows.Forms.RichTextBox
    Friend WithEvents progaffichColoration As System.Windows.Forms.RichTextBox
    Friend WithEvents BtnSaveScript As System.Windows.Forms.Button
    Friend WithEvents BtnTest As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TextTraite As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ComboScript As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChargerScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents LblSaveOK As System.Windows.Forms.Label
    Friend WithEvents TimerSO As System.Windows.Forms.Timer
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents TextOld As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextObli As System.Windows.Forms.TextBox
End Class
End Namespace
