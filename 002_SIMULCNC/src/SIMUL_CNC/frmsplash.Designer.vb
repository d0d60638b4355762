Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frmsplash
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents LabelTitle As System.Windows.Forms.Label
    Friend WithEvents LabelType As System.Windows.Forms.Label
    Friend WithEvents LabelDate As System.Windows.Forms.Label
    Friend WithEvents labelnum As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frmsplash))
        Me.LabelDate = New System.Windows.Forms.Label()
        Me.LabelType = New System.Windows.Forms.Label()
        Me.LabelTitle = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.labelnum = New System.Windows.Forms.Label()
        Me.PictureLogo = New System.Windows.Forms.PictureBox()
        Me.LabelTitre = New System.Windows.Forms.Label()
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LabelDate
        '
        resources.ApplyResources(Me.LabelDate, "LabelDate")
        Me.LabelDate.Name = "LabelDate"
        '
        'LabelType
        '
        resources.ApplyResources(Me.LabelType, "LabelType")
        Me.LabelType.Name = "LabelType"
        '
        'LabelTitle
        '
        resources.ApplyResources(Me.LabelTitle, "LabelTitle")
        Me.LabelTitle.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.LabelTitle.Name = "LabelTitle"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 5000
        '
        'labelnum
        '
        Me.labelnum.ForeColor = System.Drawing.SystemColors.ButtonShadow
        resources.ApplyResources(Me.labelnum, "labelnum")
        Me.labelnum.Name = "labelnum"
        '
        'PictureLogo
        '
        Me.PictureLogo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureLogo, "PictureLogo")
        Me.PictureLogo.Name = "PictureLogo"
        Me.PictureLogo.TabStop = False
        '
        'LabelTitre
        '
        Me.LabelTitre.BackColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.LabelTitre, "LabelTitre")
        Me.LabelTitre.ForeColor = System.Drawing.Color.White
        Me.LabelTitre.Name = "LabelTitre"
        '
        'Frmsplash
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.LabelDate)
        Me.Controls.Add(Me.LabelTitre)
        Me.Controls.Add(Me.labelnum)
        Me.Controls.Add(Me.LabelType)
        Me.Controls.Add(Me.LabelTitle)
        Me.Controls.Add(Me.PictureLogo)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frmsplash"
        Me.TopMost = True
        CType(Me.PictureLogo, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureLogo As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTitre As Label
End Class
End Namespace
