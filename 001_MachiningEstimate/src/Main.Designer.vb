<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Main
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.AllPhases = New System.Windows.Forms.Panel()
        Me.BtnDown = New System.Windows.Forms.PictureBox()
        Me.BtnUp = New System.Windows.Forms.PictureBox()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.AllPhasesContain = New System.Windows.Forms.Panel()
        Me.TimerReOrganize = New System.Windows.Forms.Timer(Me.components)
        Me.TimerLaunch = New System.Windows.Forms.Timer(Me.components)
        Me.Percage = New System.Windows.Forms.PictureBox()
        Me.LabelTimeGlobal = New System.Windows.Forms.Label()
        Me.TimerProgress = New System.Windows.Forms.Timer(Me.components)
        Me.FirstLaunch = New System.Windows.Forms.Timer(Me.components)
        Me.Tournage = New System.Windows.Forms.PictureBox()
        Me.PCycle = New System.Windows.Forms.PictureBox()
        Me.C_OUVRIR = New System.Windows.Forms.OpenFileDialog()
        Me.TimerScroll = New System.Windows.Forms.Timer(Me.components)
        Me.LogDetail = New System.Windows.Forms.Label()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.AllPhases.SuspendLayout()
        CType(Me.BtnDown, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnUp, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Percage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Tournage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PCycle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(535, 13)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(58, 100)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'AllPhases
        '
        Me.AllPhases.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.AllPhases.Controls.Add(Me.BtnDown)
        Me.AllPhases.Controls.Add(Me.BtnUp)
        Me.AllPhases.Controls.Add(Me.ProgressBar1)
        Me.AllPhases.Controls.Add(Me.AllPhasesContain)
        Me.AllPhases.Location = New System.Drawing.Point(10, 12)
        Me.AllPhases.Name = "AllPhases"
        Me.AllPhases.Size = New System.Drawing.Size(512, 504)
        Me.AllPhases.TabIndex = 1
        '
        'BtnDown
        '
        Me.BtnDown.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDown.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BtnDown.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnDown.Image = CType(resources.GetObject("BtnDown.Image"), System.Drawing.Image)
        Me.BtnDown.Location = New System.Drawing.Point(489, 483)
        Me.BtnDown.Name = "BtnDown"
        Me.BtnDown.Size = New System.Drawing.Size(22, 20)
        Me.BtnDown.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.BtnDown.TabIndex = 51
        Me.BtnDown.TabStop = False
        Me.BtnDown.Visible = False
        '
        'BtnUp
        '
        Me.BtnUp.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnUp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.BtnUp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnUp.Image = CType(resources.GetObject("BtnUp.Image"), System.Drawing.Image)
        Me.BtnUp.Location = New System.Drawing.Point(489, -1)
        Me.BtnUp.Name = "BtnUp"
        Me.BtnUp.Size = New System.Drawing.Size(22, 20)
        Me.BtnUp.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.BtnUp.TabIndex = 50
        Me.BtnUp.TabStop = False
        Me.BtnUp.Visible = False
        '
        'ProgressBar1
        '
        Me.ProgressBar1.Location = New System.Drawing.Point(142, 116)
        Me.ProgressBar1.Maximum = 10
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(243, 23)
        Me.ProgressBar1.TabIndex = 0
        '
        'AllPhasesContain
        '
        Me.AllPhasesContain.Location = New System.Drawing.Point(45, 172)
        Me.AllPhasesContain.Name = "AllPhasesContain"
        Me.AllPhasesContain.Size = New System.Drawing.Size(362, 200)
        Me.AllPhasesContain.TabIndex = 52
        '
        'TimerReOrganize
        '
        Me.TimerReOrganize.Enabled = True
        '
        'TimerLaunch
        '
        Me.TimerLaunch.Interval = 500
        '
        'Percage
        '
        Me.Percage.Image = CType(resources.GetObject("Percage.Image"), System.Drawing.Image)
        Me.Percage.Location = New System.Drawing.Point(541, 366)
        Me.Percage.Name = "Percage"
        Me.Percage.Size = New System.Drawing.Size(55, 53)
        Me.Percage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Percage.TabIndex = 2
        Me.Percage.TabStop = False
        Me.Percage.Visible = False
        '
        'LabelTimeGlobal
        '
        Me.LabelTimeGlobal.BackColor = System.Drawing.Color.Black
        Me.LabelTimeGlobal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTimeGlobal.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTimeGlobal.ForeColor = System.Drawing.Color.White
        Me.LabelTimeGlobal.Location = New System.Drawing.Point(10, 524)
        Me.LabelTimeGlobal.Name = "LabelTimeGlobal"
        Me.LabelTimeGlobal.Size = New System.Drawing.Size(512, 38)
        Me.LabelTimeGlobal.TabIndex = 8
        Me.LabelTimeGlobal.Text = "00M 00S"
        Me.LabelTimeGlobal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'FirstLaunch
        '
        Me.FirstLaunch.Enabled = True
        Me.FirstLaunch.Interval = 1000
        '
        'Tournage
        '
        Me.Tournage.Image = CType(resources.GetObject("Tournage.Image"), System.Drawing.Image)
        Me.Tournage.Location = New System.Drawing.Point(541, 307)
        Me.Tournage.Name = "Tournage"
        Me.Tournage.Size = New System.Drawing.Size(55, 53)
        Me.Tournage.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.Tournage.TabIndex = 9
        Me.Tournage.TabStop = False
        Me.Tournage.Visible = False
        '
        'PCycle
        '
        Me.PCycle.Image = CType(resources.GetObject("PCycle.Image"), System.Drawing.Image)
        Me.PCycle.Location = New System.Drawing.Point(541, 248)
        Me.PCycle.Name = "PCycle"
        Me.PCycle.Size = New System.Drawing.Size(55, 53)
        Me.PCycle.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.PCycle.TabIndex = 10
        Me.PCycle.TabStop = False
        Me.PCycle.Visible = False
        '
        'TimerScroll
        '
        Me.TimerScroll.Enabled = True
        '
        'LogDetail
        '
        Me.LogDetail.AutoSize = True
        Me.LogDetail.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LogDetail.Location = New System.Drawing.Point(562, 549)
        Me.LogDetail.Name = "LogDetail"
        Me.LogDetail.Size = New System.Drawing.Size(34, 13)
        Me.LogDetail.TabIndex = 11
        Me.LogDetail.Text = "Detail"
        '
        'Main
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(608, 571)
        Me.Controls.Add(Me.LogDetail)
        Me.Controls.Add(Me.PCycle)
        Me.Controls.Add(Me.Tournage)
        Me.Controls.Add(Me.LabelTimeGlobal)
        Me.Controls.Add(Me.Percage)
        Me.Controls.Add(Me.AllPhases)
        Me.Controls.Add(Me.PictureBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "Main"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Machining Estimation V6.2"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.AllPhases.ResumeLayout(False)
        CType(Me.BtnDown, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnUp, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Percage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Tournage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PCycle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents AllPhases As System.Windows.Forms.Panel
    Friend WithEvents TimerReOrganize As System.Windows.Forms.Timer
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents TimerLaunch As System.Windows.Forms.Timer
    Friend WithEvents Percage As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTimeGlobal As System.Windows.Forms.Label
    Friend WithEvents TimerProgress As System.Windows.Forms.Timer
    Friend WithEvents FirstLaunch As System.Windows.Forms.Timer
    Friend WithEvents Tournage As System.Windows.Forms.PictureBox
    Friend WithEvents PCycle As System.Windows.Forms.PictureBox
    Friend WithEvents C_OUVRIR As OpenFileDialog
    Friend WithEvents BtnUp As PictureBox
    Friend WithEvents BtnDown As PictureBox
    Friend WithEvents TimerScroll As Timer
    Friend WithEvents AllPhasesContain As Panel
    Friend WithEvents LogDetail As Label
End Class
