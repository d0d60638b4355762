<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PhaseDetail
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PhaseDetail))
        Me.PanelBorder = New System.Windows.Forms.Panel()
        Me.LabelTime = New System.Windows.Forms.Label()
        Me.LabelNameFonction = New System.Windows.Forms.Label()
        Me.LabelDetail = New System.Windows.Forms.Label()
        Me.LabelNbLignes = New System.Windows.Forms.Label()
        Me.ProgressG1 = New System.Windows.Forms.Label()
        Me.LabelTool = New System.Windows.Forms.Label()
        Me.PEcran = New System.Windows.Forms.PictureBox()
        Me.TimerLarg = New System.Windows.Forms.Timer(Me.components)
        Me.TimerAnim = New System.Windows.Forms.Timer(Me.components)
        Me.BtnView = New System.Windows.Forms.PictureBox()
        Me.PanelBorder.SuspendLayout()
        CType(Me.PEcran, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BtnView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelBorder
        '
        Me.PanelBorder.BackColor = System.Drawing.Color.LightCyan
        Me.PanelBorder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelBorder.Controls.Add(Me.BtnView)
        Me.PanelBorder.Controls.Add(Me.LabelTime)
        Me.PanelBorder.Controls.Add(Me.LabelNameFonction)
        Me.PanelBorder.Controls.Add(Me.LabelDetail)
        Me.PanelBorder.Controls.Add(Me.LabelNbLignes)
        Me.PanelBorder.Controls.Add(Me.ProgressG1)
        Me.PanelBorder.Controls.Add(Me.LabelTool)
        Me.PanelBorder.Controls.Add(Me.PEcran)
        Me.PanelBorder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.PanelBorder.Location = New System.Drawing.Point(16, 12)
        Me.PanelBorder.Name = "PanelBorder"
        Me.PanelBorder.Size = New System.Drawing.Size(471, 140)
        Me.PanelBorder.TabIndex = 0
        '
        'LabelTime
        '
        Me.LabelTime.BackColor = System.Drawing.Color.Transparent
        Me.LabelTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTime.ForeColor = System.Drawing.Color.Black
        Me.LabelTime.Location = New System.Drawing.Point(295, 15)
        Me.LabelTime.Name = "LabelTime"
        Me.LabelTime.Size = New System.Drawing.Size(65, 19)
        Me.LabelTime.TabIndex = 7
        Me.LabelTime.Text = "G1"
        Me.LabelTime.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNameFonction
        '
        Me.LabelNameFonction.BackColor = System.Drawing.Color.Transparent
        Me.LabelNameFonction.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNameFonction.ForeColor = System.Drawing.Color.Maroon
        Me.LabelNameFonction.Location = New System.Drawing.Point(210, 15)
        Me.LabelNameFonction.Name = "LabelNameFonction"
        Me.LabelNameFonction.Size = New System.Drawing.Size(79, 19)
        Me.LabelNameFonction.TabIndex = 6
        Me.LabelNameFonction.Text = "G1"
        Me.LabelNameFonction.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelDetail
        '
        Me.LabelDetail.BackColor = System.Drawing.Color.LemonChiffon
        Me.LabelDetail.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelDetail.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelDetail.Location = New System.Drawing.Point(22, 74)
        Me.LabelDetail.Name = "LabelDetail"
        Me.LabelDetail.Size = New System.Drawing.Size(338, 42)
        Me.LabelDetail.TabIndex = 5
        Me.LabelDetail.Text = "Text"
        Me.LabelDetail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelNbLignes
        '
        Me.LabelNbLignes.BackColor = System.Drawing.Color.Transparent
        Me.LabelNbLignes.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNbLignes.Location = New System.Drawing.Point(130, 15)
        Me.LabelNbLignes.Name = "LabelNbLignes"
        Me.LabelNbLignes.Size = New System.Drawing.Size(85, 19)
        Me.LabelNbLignes.TabIndex = 4
        Me.LabelNbLignes.Text = "100000 blocks"
        Me.LabelNbLignes.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ProgressG1
        '
        Me.ProgressG1.BackColor = System.Drawing.Color.Lime
        Me.ProgressG1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ProgressG1.Location = New System.Drawing.Point(22, 45)
        Me.ProgressG1.Name = "ProgressG1"
        Me.ProgressG1.Size = New System.Drawing.Size(170, 19)
        Me.ProgressG1.TabIndex = 2
        Me.ProgressG1.Text = "G01"
        Me.ProgressG1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelTool
        '
        Me.LabelTool.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LabelTool.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTool.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelTool.Location = New System.Drawing.Point(21, 7)
        Me.LabelTool.Name = "LabelTool"
        Me.LabelTool.Size = New System.Drawing.Size(103, 23)
        Me.LabelTool.TabIndex = 1
        Me.LabelTool.Text = "TOOL 1"
        Me.LabelTool.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'PEcran
        '
        Me.PEcran.BackColor = System.Drawing.Color.White
        Me.PEcran.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PEcran.Image = CType(resources.GetObject("PEcran.Image"), System.Drawing.Image)
        Me.PEcran.Location = New System.Drawing.Point(366, 3)
        Me.PEcran.Name = "PEcran"
        Me.PEcran.Size = New System.Drawing.Size(100, 94)
        Me.PEcran.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PEcran.TabIndex = 0
        Me.PEcran.TabStop = False
        '
        'TimerLarg
        '
        Me.TimerLarg.Enabled = True
        Me.TimerLarg.Interval = 40
        '
        'TimerAnim
        '
        Me.TimerAnim.Enabled = True
        Me.TimerAnim.Interval = 50
        '
        'BtnView
        '
        Me.BtnView.Image = CType(resources.GetObject("BtnView.Image"), System.Drawing.Image)
        Me.BtnView.Location = New System.Drawing.Point(335, 39)
        Me.BtnView.Name = "BtnView"
        Me.BtnView.Size = New System.Drawing.Size(25, 25)
        Me.BtnView.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.BtnView.TabIndex = 8
        Me.BtnView.TabStop = False
        '
        'PhaseDetail
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PanelBorder)
        Me.Name = "PhaseDetail"
        Me.Size = New System.Drawing.Size(490, 166)
        Me.PanelBorder.ResumeLayout(False)
        Me.PanelBorder.PerformLayout()
        CType(Me.PEcran, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BtnView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PanelBorder As System.Windows.Forms.Panel
    Friend WithEvents TimerLarg As System.Windows.Forms.Timer
    Friend WithEvents PEcran As System.Windows.Forms.PictureBox
    Friend WithEvents LabelTool As System.Windows.Forms.Label
    Friend WithEvents ProgressG1 As System.Windows.Forms.Label
    Friend WithEvents LabelNbLignes As System.Windows.Forms.Label
    Friend WithEvents LabelDetail As System.Windows.Forms.Label
    Friend WithEvents LabelNameFonction As System.Windows.Forms.Label
    Friend WithEvents LabelTime As System.Windows.Forms.Label
    Friend WithEvents TimerAnim As System.Windows.Forms.Timer
    Friend WithEvents BtnView As System.Windows.Forms.PictureBox

End Class
