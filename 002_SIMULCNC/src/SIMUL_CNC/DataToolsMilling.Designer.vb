Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataToolsMilling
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DataToolsMilling))
        Me.SynchroToolManager = New System.Windows.Forms.Button()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.BtnPrintListe = New System.Windows.Forms.PictureBox()
        Me.Printtool = New System.Drawing.Printing.PrintDocument()
        Me.PrintPreview3 = New System.Windows.Forms.PrintPreviewDialog()
        Me.PanelListTools = New System.Windows.Forms.Panel()
        CType(Me.BtnPrintListe, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SynchroToolManager
        '
        Me.SynchroToolManager.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.SynchroToolManager.Cursor = System.Windows.Forms.Cursors.Hand
        Me.SynchroToolManager.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.SynchroToolManager.Image = CType(resources.GetObject("SynchroToolManager.Image"), System.Drawing.Image)
        Me.SynchroToolManager.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.SynchroToolManager.Location = New System.Drawing.Point(606, 534)
        Me.SynchroToolManager.Name = "SynchroToolManager"
        Me.SynchroToolManager.Size = New System.Drawing.Size(76, 34)
        Me.SynchroToolManager.TabIndex = 90
        Me.SynchroToolManager.UseVisualStyleBackColor = True
        '
        'Label80
        '
        Me.Label80.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label80.Location = New System.Drawing.Point(59, 535)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(165, 32)
        Me.Label80.TabIndex = 89
        Me.Label80.Text = "Print this list"
        Me.Label80.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnPrintListe
        '
        Me.BtnPrintListe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnPrintListe.Image = CType(resources.GetObject("BtnPrintListe.Image"), System.Drawing.Image)
        Me.BtnPrintListe.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnPrintListe.Location = New System.Drawing.Point(11, 527)
        Me.BtnPrintListe.Name = "BtnPrintListe"
        Me.BtnPrintListe.Size = New System.Drawing.Size(43, 43)
        Me.BtnPrintListe.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnPrintListe.TabIndex = 88
        Me.BtnPrintListe.TabStop = False
        '
        'Printtool
        '
        '
        'PrintPreview3
        '
        Me.PrintPreview3.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.PrintPreview3.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.PrintPreview3.ClientSize = New System.Drawing.Size(400, 300)
        Me.PrintPreview3.Enabled = True
        Me.PrintPreview3.Icon = CType(resources.GetObject("PrintPreview3.Icon"), System.Drawing.Icon)
        Me.PrintPreview3.Name = "PrintPreview3"
        Me.PrintPreview3.Visible = False
        '
        'PanelListTools
        '
        Me.PanelListTools.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelListTools.Location = New System.Drawing.Point(12, 12)
        Me.PanelListTools.Name = "PanelListTools"
        Me.PanelListTools.Size = New System.Drawing.Size(670, 509)
        Me.PanelListTools.TabIndex = 91
        '
        'DataToolsMilling
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(694, 576)
        Me.Controls.Add(Me.PanelListTools)
        Me.Controls.Add(Me.SynchroToolManager)
        Me.Controls.Add(Me.Label80)
        Me.Controls.Add(Me.BtnPrintListe)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "DataToolsMilling"
        Me.Text = "Data tools"
        CType(Me.BtnPrintListe, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SynchroToolManager As System.Windows.Forms.Button
    Friend WithEvents Label80 As System.Windows.Forms.Label
    Friend WithEvents BtnPrintListe As System.Windows.Forms.PictureBox
    Friend WithEvents Printtool As System.Drawing.Printing.PrintDocument
    Friend WithEvents PrintPreview3 As System.Windows.Forms.PrintPreviewDialog
    Friend WithEvents PanelListTools As System.Windows.Forms.Panel
End Class
End Namespace
