Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolsManager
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ToolsManager))
        Me.BtnLoadListe = New System.Windows.Forms.Button()
        Me.ComboListe = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PanelApercu = New System.Windows.Forms.Panel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.BtnToolEdit = New System.Windows.Forms.Button()
        Me.TimerLaunchCTM = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'BtnLoadListe
        '
        Me.BtnLoadListe.Location = New System.Drawing.Point(271, 431)
        Me.BtnLoadListe.Name = "BtnLoadListe"
        Me.BtnLoadListe.Size = New System.Drawing.Size(126, 24)
        Me.BtnLoadListe.TabIndex = 6
        Me.BtnLoadListe.Text = "Charger cette liste"
        Me.BtnLoadListe.UseVisualStyleBackColor = True
        '
        'ComboListe
        '
        Me.ComboListe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboListe.FormattingEnabled = True
        Me.ComboListe.Location = New System.Drawing.Point(70, 12)
        Me.ComboListe.Name = "ComboListe"
        Me.ComboListe.Size = New System.Drawing.Size(245, 21)
        Me.ComboListe.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Listes  :"
        '
        'PanelApercu
        '
        Me.PanelApercu.AutoScroll = True
        Me.PanelApercu.Location = New System.Drawing.Point(12, 39)
        Me.PanelApercu.Name = "PanelApercu"
        Me.PanelApercu.Size = New System.Drawing.Size(398, 386)
        Me.PanelApercu.TabIndex = 8
        '
        'BtnCancel
        '
        Me.BtnCancel.Location = New System.Drawing.Point(188, 431)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(77, 24)
        Me.BtnCancel.TabIndex = 9
        Me.BtnCancel.Text = "Annuler"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'BtnToolEdit
        '
        Me.BtnToolEdit.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnToolEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnToolEdit.Image = CType(resources.GetObject("BtnToolEdit.Image"), System.Drawing.Image)
        Me.BtnToolEdit.Location = New System.Drawing.Point(321, 12)
        Me.BtnToolEdit.Name = "BtnToolEdit"
        Me.BtnToolEdit.Size = New System.Drawing.Size(24, 21)
        Me.BtnToolEdit.TabIndex = 10
        Me.BtnToolEdit.UseVisualStyleBackColor = True
        '
        'TimerLaunchCTM
        '
        Me.TimerLaunchCTM.Interval = 3000
        '
        'ToolsManager
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(418, 467)
        Me.Controls.Add(Me.BtnToolEdit)
        Me.Controls.Add(Me.BtnCancel)
        Me.Controls.Add(Me.PanelApercu)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BtnLoadListe)
        Me.Controls.Add(Me.ComboListe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ToolsManager"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Listes du logiciel Cutting tools manager"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BtnLoadListe As System.Windows.Forms.Button
    Friend WithEvents ComboListe As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PanelApercu As System.Windows.Forms.Panel
    Friend WithEvents BtnCancel As System.Windows.Forms.Button
    Friend WithEvents BtnToolEdit As System.Windows.Forms.Button
    Friend WithEvents TimerLaunchCTM As System.Windows.Forms.Timer
End Class
End Namespace
