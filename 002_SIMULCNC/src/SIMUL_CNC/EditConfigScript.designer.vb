Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EditConfigScript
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EditConfigScript))
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboScript = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TextName = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Rtype1 = New System.Windows.Forms.RadioButton()
        Me.Rtype2 = New System.Windows.Forms.RadioButton()
        Me.Rtype3 = New System.Windows.Forms.RadioButton()
        Me.TextFinProg = New System.Windows.Forms.TextBox()
        Me.LabelEndProgram = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.ComboIJK = New System.Windows.Forms.ComboBox()
        Me.TextAppelSousProg = New System.Windows.Forms.TextBox()
        Me.LabelSubProgram = New System.Windows.Forms.Label()
        Me.LabelSautInconditionnel = New System.Windows.Forms.Label()
        Me.TextGoTo = New System.Windows.Forms.TextBox()
        Me.LabelOrigin = New System.Windows.Forms.Label()
        Me.TextOrigines = New System.Windows.Forms.TextBox()
        Me.LabelDecalageOrigine = New System.Windows.Forms.Label()
        Me.TextDecalage = New System.Windows.Forms.TextBox()
        Me.LabelCallCycle = New System.Windows.Forms.Label()
        Me.TextAppelCycle = New System.Windows.Forms.TextBox()
        Me.TextPriselongueur = New System.Windows.Forms.TextBox()
        Me.LabelPriseLongueur = New System.Windows.Forms.Label()
        Me.LabelPocheRect = New System.Windows.Forms.Label()
        Me.TextCyclePocheRect = New System.Windows.Forms.TextBox()
        Me.Listin = New System.Windows.Forms.ListBox()
        Me.LblSaveOK = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.BtnSaveScript = New System.Windows.Forms.Button()
        Me.LabelEndSubProgram = New System.Windows.Forms.Label()
        Me.TextFinSousProg = New System.Windows.Forms.TextBox()
        Me.Exception = New System.Windows.Forms.TextBox()
        Me.LabelFonctionsExclus = New System.Windows.Forms.Label()
        Me.Listout = New System.Windows.Forms.ListBox()
        Me.BtnAdd = New System.Windows.Forms.Button()
        Me.BtnDelete = New System.Windows.Forms.Button()
        Me.LabelNonAssocie = New System.Windows.Forms.Label()
        Me.LabelAssoc = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.AddScript = New System.Windows.Forms.ToolStripButton()
        Me.ChargerScript = New System.Windows.Forms.ToolStripButton()
        Me.DeleteScript = New System.Windows.Forms.ToolStripButton()
        Me.W1 = New System.Windows.Forms.TextBox()
        Me.LabelTrad1 = New System.Windows.Forms.Label()
        Me.R1 = New System.Windows.Forms.TextBox()
        Me.GroupBoxTraduct = New System.Windows.Forms.GroupBox()
        Me.W8 = New System.Windows.Forms.TextBox()
        Me.R8 = New System.Windows.Forms.TextBox()
        Me.LabelTrad8 = New System.Windows.Forms.Label()
        Me.W7 = New System.Windows.Forms.TextBox()
        Me.R7 = New System.Windows.Forms.TextBox()
        Me.LabelTrad7 = New System.Windows.Forms.Label()
        Me.W6 = New System.Windows.Forms.TextBox()
        Me.R6 = New System.Windows.Forms.TextBox()
        Me.LabelTrad6 = New System.Windows.Forms.Label()
        Me.W5 = New System.Windows.Forms.TextBox()
        Me.R5 = New System.Windows.Forms.TextBox()
        Me.LabelTrad5 = New System.Windows.Forms.Label()
        Me.W4 = New System.Windows.Forms.TextBox()
        Me.R4 = New System.Windows.Forms.TextBox()
        Me.LabelTrad4 = New System.Windows.Forms.Label()
        Me.W3 = New System.Windows.Forms.TextBox()
        Me.R3 = New System.Windows.Forms.TextBox()
        Me.LabelTrad3 = New System.Windows.Forms.Label()
        Me.W2 = New System.Windows.Forms.TextBox()
        Me.R2 = New System.Windows.Forms.TextBox()
        Me.LabelTrad2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ValideConfig = New System.Windows.Forms.CheckBox()
        Me.CheckAutoGCode = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBoxTraduct.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 122
        Me.Label2.Text = "Script :"
        '
        'ComboScript
        '
        Me.ComboScript.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboScript.FormattingEnabled = True
        Me.ComboScript.Location = New System.Drawing.Point(53, 8)
        Me.ComboScript.Name = "ComboScript"
        Me.ComboScript.Size = New System.Drawing.Size(230, 21)
        Me.ComboScript.TabIndex = 121
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(313, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(41, 13)
        Me.Label1.TabIndex = 123
        Me.Label1.Text = "Name :"
        '
        'TextName
        '
        Me.TextName.Location = New System.Drawing.Point(361, 9)
        Me.TextName.MaxLength = 100
        Me.TextName.Name = "TextName"
        Me.TextName.Size = New System.Drawing.Size(230, 20)
        Me.TextName.TabIndex = 124
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 37)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(37, 13)
        Me.Label3.TabIndex = 125
        Me.Label3.Text = "Type :"
        '
        'Rtype1
        '
        Me.Rtype1.AutoSize = True
        Me.Rtype1.Location = New System.Drawing.Point(53, 35)
        Me.Rtype1.Name = "Rtype1"
        Me.Rtype1.Size = New System.Drawing.Size(65, 17)
        Me.Rtype1.TabIndex = 126
        Me.Rtype1.TabStop = True
        Me.Rtype1.Text = "Fraisage"
        Me.Rtype1.UseVisualStyleBackColor = True
        '
        'Rtype2
        '
        Me.Rtype2.AutoSize = True
        Me.Rtype2.Location = New System.Drawing.Point(128, 36)
        Me.Rtype2.Name = "Rtype2"
        Me.Rtype2.Size = New System.Drawing.Size(71, 17)
        Me.Rtype2.TabIndex = 127
        Me.Rtype2.TabStop = True
        Me.Rtype2.Text = "Tournage"
        Me.Rtype2.UseVisualStyleBackColor = True
        '
        'Rtype3
        '
        Me.Rtype3.AutoSize = True
        Me.Rtype3.Location = New System.Drawing.Point(214, 37)
        Me.Rtype3.Name = "Rtype3"
        Me.Rtype3.Size = New System.Drawing.Size(51, 17)
        Me.Rtype3.TabIndex = 128
        Me.Rtype3.TabStop = True
        Me.Rtype3.Text = "Laser"
        Me.Rtype3.UseVisualStyleBackColor = True
        '
        'TextFinProg
        '
        Me.TextFinProg.Location = New System.Drawing.Point(128, 64)
        Me.TextFinProg.MaxLength = 4
        Me.TextFinProg.Name = "TextFinProg"
        Me.TextFinProg.Size = New System.Drawing.Size(90, 20)
        Me.TextFinProg.TabIndex = 130
        '
        'LabelEndProgram
        '
        Me.LabelEndProgram.Location = New System.Drawing.Point(5, 66)
        Me.LabelEndProgram.Name = "LabelEndProgram"
        Me.LabelEndProgram.Size = New System.Drawing.Size(117, 13)
        Me.LabelEndProgram.TabIndex = 129
        Me.LabelEndProgram.Text = "Fin de programme :"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(477, 124)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(28, 13)
        Me.Label5.TabIndex = 131
        Me.Label5.Text = "IJK :"
        '
        'ComboIJK
        '
        Me.ComboIJK.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboIJK.FormattingEnabled = True
        Me.ComboIJK.Items.AddRange(New Object() {"absolu", "relatif"})
        Me.ComboIJK.Location = New System.Drawing.Point(575, 121)
        Me.ComboIJK.Name = "ComboIJK"
        Me.ComboIJK.Size = New System.Drawing.Size(132, 21)
        Me.ComboIJK.TabIndex = 132
        '
        'TextAppelSousProg
        '
        Me.TextAppelSousProg.Location = New System.Drawing.Point(361, 63)
        Me.TextAppelSousProg.MaxLength = 4
        Me.TextAppelSousProg.Name = "TextAppelSousProg"
        Me.TextAppelSousProg.Size = New System.Drawing.Size(90, 20)
        Me.TextAppelSousProg.TabIndex = 134
        '
        'LabelSubProgram
        '
        Me.LabelSubProgram.Location = New System.Drawing.Point(229, 65)
        Me.LabelSubProgram.Name = "LabelSubProgram"
        Me.LabelSubProgram.Size = New System.Drawing.Size(126, 16)
        Me.LabelSubProgram.TabIndex = 133
        Me.LabelSubProgram.Text = "Appel sous programme :"
        '
        'LabelSautInconditionnel
        '
        Me.LabelSautInconditionnel.Location = New System.Drawing.Point(5, 93)
        Me.LabelSautInconditionnel.Name = "LabelSautInconditionnel"
        Me.LabelSautInconditionnel.Size = New System.Drawing.Size(120, 13)
        Me.LabelSautInconditionnel.TabIndex = 135
        Me.LabelSautInconditionnel.Text = "Saut inconditionnel :"
        '
        'TextGoTo
        '
        Me.TextGoTo.Location = New System.Drawing.Point(128, 90)
        Me.TextGoTo.MaxLength = 4
        Me.TextGoTo.Name = "TextGoTo"
        Me.TextGoTo.Size = New System.Drawing.Size(90, 20)
        Me.TextGoTo.TabIndex = 136
        '
        'LabelOrigin
        '
        Me.LabelOrigin.Location = New System.Drawing.Point(14, 326)
        Me.LabelOrigin.Name = "LabelOrigin"
        Me.LabelOrigin.Size = New System.Drawing.Size(105, 13)
        Me.LabelOrigin.TabIndex = 137
        Me.LabelOrigin.Text = "Origines :"
        '
        'TextOrigines
        '
        Me.TextOrigines.Location = New System.Drawing.Point(125, 322)
        Me.TextOrigines.MaxLength = 4
        Me.TextOrigines.Name = "TextOrigines"
        Me.TextOrigines.Size = New System.Drawing.Size(246, 20)
        Me.TextOrigines.TabIndex = 138
        '
        'LabelDecalageOrigine
        '
        Me.LabelDecalageOrigine.AutoSize = True
        Me.LabelDecalageOrigine.Location = New System.Drawing.Point(475, 96)
        Me.LabelDecalageOrigine.Name = "LabelDecalageOrigine"
        Me.LabelDecalageOrigine.Size = New System.Drawing.Size(101, 13)
        Me.LabelDecalageOrigine.TabIndex = 139
        Me.LabelDecalageOrigine.Text = "Decalage d'origine :"
        '
        'TextDecalage
        '
        Me.TextDecalage.Location = New System.Drawing.Point(617, 93)
        Me.TextDecalage.MaxLength = 4
        Me.TextDecalage.Name = "TextDecalage"
        Me.TextDecalage.Size = New System.Drawing.Size(90, 20)
        Me.TextDecalage.TabIndex = 140
        '
        'LabelCallCycle
        '
        Me.LabelCallCycle.Location = New System.Drawing.Point(229, 93)
        Me.LabelCallCycle.Name = "LabelCallCycle"
        Me.LabelCallCycle.Size = New System.Drawing.Size(126, 16)
        Me.LabelCallCycle.TabIndex = 141
        Me.LabelCallCycle.Text = "Appel de cycle :"
        '
        'TextAppelCycle
        '
        Me.TextAppelCycle.Location = New System.Drawing.Point(361, 90)
        Me.TextAppelCycle.MaxLength = 4
        Me.TextAppelCycle.Name = "TextAppelCycle"
        Me.TextAppelCycle.Size = New System.Drawing.Size(90, 20)
        Me.TextAppelCycle.TabIndex = 142
        '
        'TextPriselongueur
        '
        Me.TextPriselongueur.Location = New System.Drawing.Point(128, 116)
        Me.TextPriselongueur.MaxLength = 4
        Me.TextPriselongueur.Name = "TextPriselongueur"
        Me.TextPriselongueur.Size = New System.Drawing.Size(90, 20)
        Me.TextPriselongueur.TabIndex = 144
        '
        'LabelPriseLongueur
        '
        Me.LabelPriseLongueur.Location = New System.Drawing.Point(5, 119)
        Me.LabelPriseLongueur.Name = "LabelPriseLongueur"
        Me.LabelPriseLongueur.Size = New System.Drawing.Size(120, 13)
        Me.LabelPriseLongueur.TabIndex = 143
        Me.LabelPriseLongueur.Text = "Prise longueur :"
        '
        'LabelPocheRect
        '
        Me.LabelPocheRect.Location = New System.Drawing.Point(229, 123)
        Me.LabelPocheRect.Name = "LabelPocheRect"
        Me.LabelPocheRect.Size = New System.Drawing.Size(125, 14)
        Me.LabelPocheRect.TabIndex = 145
        Me.LabelPocheRect.Text = "Cycle poche rect :"
        '
        'TextCyclePocheRect
        '
        Me.TextCyclePocheRect.Location = New System.Drawing.Point(361, 120)
        Me.TextCyclePocheRect.MaxLength = 4
        Me.TextCyclePocheRect.Name = "TextCyclePocheRect"
        Me.TextCyclePocheRect.Size = New System.Drawing.Size(90, 20)
        Me.TextCyclePocheRect.TabIndex = 146
        '
        'Listin
        '
        Me.Listin.FormattingEnabled = True
        Me.Listin.Location = New System.Drawing.Point(201, 32)
        Me.Listin.Name = "Listin"
        Me.Listin.Size = New System.Drawing.Size(154, 95)
        Me.Listin.TabIndex = 148
        '
        'LblSaveOK
        '
        Me.LblSaveOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.LblSaveOK.AutoSize = True
        Me.LblSaveOK.BackColor = System.Drawing.Color.White
        Me.LblSaveOK.ForeColor = System.Drawing.Color.DarkGreen
        Me.LblSaveOK.Location = New System.Drawing.Point(2, 389)
        Me.LblSaveOK.Name = "LblSaveOK"
        Me.LblSaveOK.Padding = New System.Windows.Forms.Padding(5)
        Me.LblSaveOK.Size = New System.Drawing.Size(123, 23)
        Me.LblSaveOK.TabIndex = 151
        Me.LblSaveOK.Text = "Sauvegarde effectuée"
        Me.LblSaveOK.Visible = False
        '
        'Button1
        '
        Me.Button1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button1.Location = New System.Drawing.Point(564, 389)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(62, 23)
        Me.Button1.TabIndex = 150
        Me.Button1.Text = "Fermer"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'BtnSaveScript
        '
        Me.BtnSaveScript.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnSaveScript.Location = New System.Drawing.Point(629, 389)
        Me.BtnSaveScript.Name = "BtnSaveScript"
        Me.BtnSaveScript.Size = New System.Drawing.Size(90, 23)
        Me.BtnSaveScript.TabIndex = 149
        Me.BtnSaveScript.Text = "Enregistrer"
        Me.BtnSaveScript.UseVisualStyleBackColor = True
        '
        'LabelEndSubProgram
        '
        Me.LabelEndSubProgram.AutoSize = True
        Me.LabelEndSubProgram.Location = New System.Drawing.Point(475, 67)
        Me.LabelEndSubProgram.Name = "LabelEndSubProgram"
        Me.LabelEndSubProgram.Size = New System.Drawing.Size(107, 13)
        Me.LabelEndSubProgram.TabIndex = 152
        Me.LabelEndSubProgram.Text = "Fin sous programme :"
        '
        'TextFinSousProg
        '
        Me.TextFinSousProg.Location = New System.Drawing.Point(617, 64)
        Me.TextFinSousProg.MaxLength = 4
        Me.TextFinSousProg.Name = "TextFinSousProg"
        Me.TextFinSousProg.Size = New System.Drawing.Size(90, 20)
        Me.TextFinSousProg.TabIndex = 153
        '
        'Exception
        '
        Me.Exception.Location = New System.Drawing.Point(125, 296)
        Me.Exception.MaxLength = 4
        Me.Exception.Name = "Exception"
        Me.Exception.Size = New System.Drawing.Size(246, 20)
        Me.Exception.TabIndex = 154
        '
        'LabelFonctionsExclus
        '
        Me.LabelFonctionsExclus.Location = New System.Drawing.Point(12, 298)
        Me.LabelFonctionsExclus.Name = "LabelFonctionsExclus"
        Me.LabelFonctionsExclus.Size = New System.Drawing.Size(110, 13)
        Me.LabelFonctionsExclus.TabIndex = 155
        Me.LabelFonctionsExclus.Text = "Fonctions exclues :"
        '
        'Listout
        '
        Me.Listout.FormattingEnabled = True
        Me.Listout.Location = New System.Drawing.Point(10, 33)
        Me.Listout.Name = "Listout"
        Me.Listout.Size = New System.Drawing.Size(152, 95)
        Me.Listout.TabIndex = 156
        '
        'BtnAdd
        '
        Me.BtnAdd.Location = New System.Drawing.Point(168, 48)
        Me.BtnAdd.Name = "BtnAdd"
        Me.BtnAdd.Size = New System.Drawing.Size(27, 23)
        Me.BtnAdd.TabIndex = 157
        Me.BtnAdd.Text = ">>"
        Me.BtnAdd.UseVisualStyleBackColor = True
        '
        'BtnDelete
        '
        Me.BtnDelete.Location = New System.Drawing.Point(168, 79)
        Me.BtnDelete.Name = "BtnDelete"
        Me.BtnDelete.Size = New System.Drawing.Size(27, 23)
        Me.BtnDelete.TabIndex = 158
        Me.BtnDelete.Text = "<<"
        Me.BtnDelete.UseVisualStyleBackColor = True
        '
        'LabelNonAssocie
        '
        Me.LabelNonAssocie.AutoSize = True
        Me.LabelNonAssocie.Location = New System.Drawing.Point(9, 16)
        Me.LabelNonAssocie.Name = "LabelNonAssocie"
        Me.LabelNonAssocie.Size = New System.Drawing.Size(75, 13)
        Me.LabelNonAssocie.TabIndex = 159
        Me.LabelNonAssocie.Text = "non associés :"
        '
        'LabelAssoc
        '
        Me.LabelAssoc.AutoSize = True
        Me.LabelAssoc.Location = New System.Drawing.Point(198, 16)
        Me.LabelAssoc.Name = "LabelAssoc"
        Me.LabelAssoc.Size = New System.Drawing.Size(54, 13)
        Me.LabelAssoc.TabIndex = 160
        Me.LabelAssoc.Text = "associés :"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.None
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AddScript, Me.ChargerScript, Me.DeleteScript})
        Me.ToolStrip1.Location = New System.Drawing.Point(646, 9)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(58, 25)
        Me.ToolStrip1.TabIndex = 161
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'AddScript
        '
        Me.AddScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.AddScript.Image = CType(resources.GetObject("AddScript.Image"), System.Drawing.Image)
        Me.AddScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.AddScript.Name = "AddScript"
        Me.AddScript.Size = New System.Drawing.Size(23, 22)
        Me.AddScript.Text = "Nouveau Script"
        '
        'ChargerScript
        '
        Me.ChargerScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ChargerScript.Image = CType(resources.GetObject("ChargerScript.Image"), System.Drawing.Image)
        Me.ChargerScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ChargerScript.Name = "ChargerScript"
        Me.ChargerScript.Size = New System.Drawing.Size(23, 22)
        Me.ChargerScript.Text = "Charger script"
        Me.ChargerScript.Visible = False
        '
        'DeleteScript
        '
        Me.DeleteScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.DeleteScript.Image = CType(resources.GetObject("DeleteScript.Image"), System.Drawing.Image)
        Me.DeleteScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.DeleteScript.Name = "DeleteScript"
        Me.DeleteScript.Size = New System.Drawing.Size(23, 22)
        Me.DeleteScript.Text = "Supprimer script"
        '
        'W1
        '
        Me.W1.Location = New System.Drawing.Point(6, 19)
        Me.W1.MaxLength = 4
        Me.W1.Name = "W1"
        Me.W1.Size = New System.Drawing.Size(113, 20)
        Me.W1.TabIndex = 162
        '
        'LabelTrad1
        '
        Me.LabelTrad1.Location = New System.Drawing.Point(122, 22)
        Me.LabelTrad1.Name = "LabelTrad1"
        Me.LabelTrad1.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad1.TabIndex = 163
        Me.LabelTrad1.Text = "Traduction G-Code :"
        '
        'R1
        '
        Me.R1.Location = New System.Drawing.Point(233, 19)
        Me.R1.MaxLength = 4
        Me.R1.Name = "R1"
        Me.R1.Size = New System.Drawing.Size(99, 20)
        Me.R1.TabIndex = 164
        '
        'GroupBoxTraduct
        '
        Me.GroupBoxTraduct.Controls.Add(Me.W8)
        Me.GroupBoxTraduct.Controls.Add(Me.R8)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad8)
        Me.GroupBoxTraduct.Controls.Add(Me.W7)
        Me.GroupBoxTraduct.Controls.Add(Me.R7)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad7)
        Me.GroupBoxTraduct.Controls.Add(Me.W6)
        Me.GroupBoxTraduct.Controls.Add(Me.R6)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad6)
        Me.GroupBoxTraduct.Controls.Add(Me.W5)
        Me.GroupBoxTraduct.Controls.Add(Me.R5)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad5)
        Me.GroupBoxTraduct.Controls.Add(Me.W4)
        Me.GroupBoxTraduct.Controls.Add(Me.R4)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad4)
        Me.GroupBoxTraduct.Controls.Add(Me.W3)
        Me.GroupBoxTraduct.Controls.Add(Me.R3)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad3)
        Me.GroupBoxTraduct.Controls.Add(Me.W2)
        Me.GroupBoxTraduct.Controls.Add(Me.R2)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad2)
        Me.GroupBoxTraduct.Controls.Add(Me.W1)
        Me.GroupBoxTraduct.Controls.Add(Me.R1)
        Me.GroupBoxTraduct.Controls.Add(Me.LabelTrad1)
        Me.GroupBoxTraduct.Location = New System.Drawing.Point(377, 148)
        Me.GroupBoxTraduct.Name = "GroupBoxTraduct"
        Me.GroupBoxTraduct.Size = New System.Drawing.Size(341, 235)
        Me.GroupBoxTraduct.TabIndex = 166
        Me.GroupBoxTraduct.TabStop = False
        Me.GroupBoxTraduct.Text = "Traductions"
        '
        'W8
        '
        Me.W8.Location = New System.Drawing.Point(6, 201)
        Me.W8.MaxLength = 4
        Me.W8.Name = "W8"
        Me.W8.Size = New System.Drawing.Size(113, 20)
        Me.W8.TabIndex = 183
        '
        'R8
        '
        Me.R8.Location = New System.Drawing.Point(233, 201)
        Me.R8.MaxLength = 4
        Me.R8.Name = "R8"
        Me.R8.Size = New System.Drawing.Size(99, 20)
        Me.R8.TabIndex = 185
        '
        'LabelTrad8
        '
        Me.LabelTrad8.Location = New System.Drawing.Point(122, 204)
        Me.LabelTrad8.Name = "LabelTrad8"
        Me.LabelTrad8.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad8.TabIndex = 184
        Me.LabelTrad8.Text = "Traduction G-Code :"
        '
        'W7
        '
        Me.W7.Location = New System.Drawing.Point(6, 175)
        Me.W7.MaxLength = 4
        Me.W7.Name = "W7"
        Me.W7.Size = New System.Drawing.Size(113, 20)
        Me.W7.TabIndex = 180
        '
        'R7
        '
        Me.R7.Location = New System.Drawing.Point(233, 175)
        Me.R7.MaxLength = 4
        Me.R7.Name = "R7"
        Me.R7.Size = New System.Drawing.Size(99, 20)
        Me.R7.TabIndex = 182
        '
        'LabelTrad7
        '
        Me.LabelTrad7.Location = New System.Drawing.Point(122, 178)
        Me.LabelTrad7.Name = "LabelTrad7"
        Me.LabelTrad7.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad7.TabIndex = 181
        Me.LabelTrad7.Text = "Traduction G-Code :"
        '
        'W6
        '
        Me.W6.Location = New System.Drawing.Point(6, 149)
        Me.W6.MaxLength = 4
        Me.W6.Name = "W6"
        Me.W6.Size = New System.Drawing.Size(113, 20)
        Me.W6.TabIndex = 177
        '
        'R6
        '
        Me.R6.Location = New System.Drawing.Point(233, 149)
        Me.R6.MaxLength = 4
        Me.R6.Name = "R6"
        Me.R6.Size = New System.Drawing.Size(99, 20)
        Me.R6.TabIndex = 179
        '
        'LabelTrad6
        '
        Me.LabelTrad6.Location = New System.Drawing.Point(122, 152)
        Me.LabelTrad6.Name = "LabelTrad6"
        Me.LabelTrad6.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad6.TabIndex = 178
        Me.LabelTrad6.Text = "Traduction G-Code :"
        '
        'W5
        '
        Me.W5.Location = New System.Drawing.Point(6, 123)
        Me.W5.MaxLength = 4
        Me.W5.Name = "W5"
        Me.W5.Size = New System.Drawing.Size(113, 20)
        Me.W5.TabIndex = 174
        '
        'R5
        '
        Me.R5.Location = New System.Drawing.Point(233, 123)
        Me.R5.MaxLength = 4
        Me.R5.Name = "R5"
        Me.R5.Size = New System.Drawing.Size(99, 20)
        Me.R5.TabIndex = 176
        '
        'LabelTrad5
        '
        Me.LabelTrad5.Location = New System.Drawing.Point(122, 126)
        Me.LabelTrad5.Name = "LabelTrad5"
        Me.LabelTrad5.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad5.TabIndex = 175
        Me.LabelTrad5.Text = "Traduction G-Code :"
        '
        'W4
        '
        Me.W4.Location = New System.Drawing.Point(6, 97)
        Me.W4.MaxLength = 4
        Me.W4.Name = "W4"
        Me.W4.Size = New System.Drawing.Size(113, 20)
        Me.W4.TabIndex = 171
        '
        'R4
        '
        Me.R4.Location = New System.Drawing.Point(233, 97)
        Me.R4.MaxLength = 4
        Me.R4.Name = "R4"
        Me.R4.Size = New System.Drawing.Size(99, 20)
        Me.R4.TabIndex = 173
        '
        'LabelTrad4
        '
        Me.LabelTrad4.Location = New System.Drawing.Point(122, 100)
        Me.LabelTrad4.Name = "LabelTrad4"
        Me.LabelTrad4.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad4.TabIndex = 172
        Me.LabelTrad4.Text = "Traduction G-Code :"
        '
        'W3
        '
        Me.W3.Location = New System.Drawing.Point(6, 71)
        Me.W3.MaxLength = 4
        Me.W3.Name = "W3"
        Me.W3.Size = New System.Drawing.Size(113, 20)
        Me.W3.TabIndex = 168
        '
        'R3
        '
        Me.R3.Location = New System.Drawing.Point(233, 71)
        Me.R3.MaxLength = 4
        Me.R3.Name = "R3"
        Me.R3.Size = New System.Drawing.Size(99, 20)
        Me.R3.TabIndex = 170
        '
        'LabelTrad3
        '
        Me.LabelTrad3.Location = New System.Drawing.Point(122, 74)
        Me.LabelTrad3.Name = "LabelTrad3"
        Me.LabelTrad3.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad3.TabIndex = 169
        Me.LabelTrad3.Text = "Traduction G-Code :"
        '
        'W2
        '
        Me.W2.Location = New System.Drawing.Point(6, 45)
        Me.W2.MaxLength = 4
        Me.W2.Name = "W2"
        Me.W2.Size = New System.Drawing.Size(113, 20)
        Me.W2.TabIndex = 165
        '
        'R2
        '
        Me.R2.Location = New System.Drawing.Point(233, 45)
        Me.R2.MaxLength = 4
        Me.R2.Name = "R2"
        Me.R2.Size = New System.Drawing.Size(99, 20)
        Me.R2.TabIndex = 167
        '
        'LabelTrad2
        '
        Me.LabelTrad2.Location = New System.Drawing.Point(122, 48)
        Me.LabelTrad2.Name = "LabelTrad2"
        Me.LabelTrad2.Size = New System.Drawing.Size(104, 13)
        Me.LabelTrad2.TabIndex = 166
        Me.LabelTrad2.Text = "Traduction G-Code :"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.BtnAdd)
        Me.GroupBox2.Controls.Add(Me.Listin)
        Me.GroupBox2.Controls.Add(Me.BtnDelete)
        Me.GroupBox2.Controls.Add(Me.Listout)
        Me.GroupBox2.Controls.Add(Me.LabelAssoc)
        Me.GroupBox2.Controls.Add(Me.LabelNonAssocie)
        Me.GroupBox2.Location = New System.Drawing.Point(7, 146)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(364, 137)
        Me.GroupBox2.TabIndex = 167
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Scripts CNC"
        '
        'ValideConfig
        '
        Me.ValideConfig.AutoSize = True
        Me.ValideConfig.Location = New System.Drawing.Point(361, 37)
        Me.ValideConfig.Name = "ValideConfig"
        Me.ValideConfig.Size = New System.Drawing.Size(121, 17)
        Me.ValideConfig.TabIndex = 168
        Me.ValideConfig.Text = "Configuration Visible"
        Me.ValideConfig.UseVisualStyleBackColor = True
        '
        'CheckAutoGCode
        '
        Me.CheckAutoGCode.AutoSize = True
        Me.CheckAutoGCode.Location = New System.Drawing.Point(488, 36)
        Me.CheckAutoGCode.Name = "CheckAutoGCode"
        Me.CheckAutoGCode.Size = New System.Drawing.Size(92, 17)
        Me.CheckAutoGCode.TabIndex = 169
        Me.CheckAutoGCode.Text = "Auto G-CODE"
        Me.CheckAutoGCode.UseVisualStyleBackColor = True
        '
        'EditConfigScript
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(725, 418)
        Me.Controls.Add(Me.CheckAutoGCode)
        Me.Controls.Add(Me.ValideConfig)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBoxTraduct)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.LabelFonctionsExclus)
        Me.Controls.Add(Me.Exception)
        Me.Controls.Add(Me.TextFinSousProg)
        Me.Controls.Add(Me.LabelEndSubProgram)
        Me.Controls.Add(Me.LblSaveOK)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.BtnSaveScript)
        Me.Controls.Add(Me.TextCyclePocheRect)
        Me.Controls.Add(Me.LabelPocheRect)
        Me.Controls.Add(Me.TextPriselongueur)
        Me.Controls.Add(Me.LabelPriseLongueur)
        Me.Controls.Add(Me.TextAppelCycle)
        Me.Controls.Add(Me.LabelCallCycle)
        Me.Controls.Add(Me.TextDecalage)
        Me.Controls.Add(Me.LabelDecalageOrigine)
        Me.Controls.Add(Me.TextOrigines)
        Me.Controls.Add(Me.LabelOrigin)
        Me.Controls.Add(Me.TextGoTo)
        Me.Controls.Add(Me.LabelSautInconditionnel)
        Me.Controls.Add(Me.TextAppelSousProg)
        Me.Controls.Add(Me.LabelSubProgram)
        Me.Controls.Add(Me.ComboIJK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextFinProg)
        Me.Controls.Add(Me.LabelEndProgram)
        Me.Controls.Add(Me.Rtype3)
        Me.Controls.Add(Me.Rtype2)
        Me.Controls.Add(Me.Rtype1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.TextName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboScript)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "EditConfigScript"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Edition Configuration"
        Me.TopMost = True
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBoxTraduct.ResumeLayout(False)
        Me.GroupBoxTraduct.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ComboScript As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TextName As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Rtype1 As System.Windows.Forms.RadioButton
    Friend WithEvents Rtype2 As System.Windows.Forms.RadioButton
    Friend WithEvents Rtype3 As System.Windows.Forms.RadioButton
    Friend WithEvents TextFinProg As System.Windows.Forms.TextBox
    Friend WithEvents LabelEndProgram As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents ComboIJK As System.Windows.Forms.ComboBox
    Friend WithEvents TextAppelSousProg As System.Windows.Forms.TextBox
    Friend WithEvents LabelSubProgram As System.Windows.Forms.Label
    Friend WithEvents LabelSautInconditionnel As System.Windows.Forms.Label
    Friend WithEvents TextGoTo As System.Windows.Forms.TextBox
    Friend WithEvents LabelOrigin As System.Windows.Forms.Label
    Friend WithEvents TextOrigines As System.Windows.Forms.TextBox
    Friend WithEvents LabelDecalageOrigine As System.Windows.Forms.Label
    Friend WithEvents TextDecalage As System.Windows.Forms.TextBox
    Friend WithEvents LabelCallCycle As System.Windows.Forms.Label
    Friend WithEvents TextAppelCycle As System.Windows.Forms.TextBox
    Friend WithEvents TextPriselongueur As System.Windows.Forms.TextBox
    Friend WithEvents LabelPriseLongueur As System.Windows.Forms.Label
    Friend WithEvents LabelPocheRect As System.Windows.Forms.Label
    Friend WithEvents TextCyclePocheRect As System.Windows.Forms.TextBox
    Friend WithEvents Listin As System.Windows.Forms.ListBox
    Friend WithEvents LblSaveOK As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents BtnSaveScript As System.Windows.Forms.Button
    Friend WithEvents LabelEndSubProgram As System.Windows.Forms.Label
    Friend WithEvents TextFinSousProg As System.Windows.Forms.TextBox
    Friend WithEvents Exception As System.Windows.Forms.TextBox
    Friend WithEvents LabelFonctionsExclus As System.Windows.Forms.Label
    Friend WithEvents Listout As System.Windows.Forms.ListBox
    Friend WithEvents BtnAdd As System.Windows.Forms.Button
    Friend WithEvents BtnDelete As System.Windows.Forms.Button
    Friend WithEvents LabelNonAssocie As System.Windows.Forms.Label
    Friend WithEvents LabelAssoc As System.Windows.Forms.Label
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents AddScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ChargerScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents DeleteScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents W1 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad1 As System.Windows.Forms.Label
    Friend WithEvents R1 As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxTraduct As System.Windows.Forms.GroupBox
    Friend WithEvents W4 As System.Windows.Forms.TextBox
    Friend WithEvents R4 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad4 As System.Windows.Forms.Label
    Friend WithEvents W3 As System.Windows.Forms.TextBox
    Friend WithEvents R3 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad3 As System.Windows.Forms.Label
    Friend WithEvents W2 As System.Windows.Forms.TextBox
    Friend WithEvents R2 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents W8 As System.Windows.Forms.TextBox
    Friend WithEvents R8 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad8 As System.Windows.Forms.Label
    Friend WithEvents W7 As System.Windows.Forms.TextBox
    Friend WithEvents R7 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad7 As System.Windows.Forms.Label
    Friend WithEvents W6 As System.Windows.Forms.TextBox
    Friend WithEvents R6 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad6 As System.Windows.Forms.Label
    Friend WithEvents W5 As System.Windows.Forms.TextBox
    Friend WithEvents R5 As System.Windows.Forms.TextBox
    Friend WithEvents LabelTrad5 As System.Windows.Forms.Label
    Friend WithEvents ValideConfig As System.Windows.Forms.CheckBox
    Friend WithEvents CheckAutoGCode As System.Windows.Forms.CheckBox
End Class
End Namespace
