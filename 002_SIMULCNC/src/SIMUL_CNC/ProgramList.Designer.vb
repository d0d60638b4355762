Namespace SIMUL_CNC
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgramList
    Inherits System.Windows.Forms.Form

    'Formulaire remplace la méthode Dispose pour nettoyer la liste des composants.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgramList))
        Me.LabelLatheProgram = New System.Windows.Forms.Label
        Me.LabelMillingProgram = New System.Windows.Forms.Label
        Me.NUMTEST1 = New System.Windows.Forms.Button
        Me.fanuc21T_A = New System.Windows.Forms.Button
        Me.fanuc21M_A = New System.Windows.Forms.Button
        Me.NUMMILL1 = New System.Windows.Forms.Button
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer
        Me.BtnFagor8060 = New System.Windows.Forms.Button
        Me.BtnFAGOR8037T = New System.Windows.Forms.Button
        Me.BtnFAGOR8055tC = New System.Windows.Forms.Button
        Me.BtnFAGOR8055t = New System.Windows.Forms.Button
        Me.BtnFagor8065 = New System.Windows.Forms.Button
        Me.BtnSiemensSystem3 = New System.Windows.Forms.Button
        Me.fanuc21T_C = New System.Windows.Forms.Button
        Me.fanuc10T_A = New System.Windows.Forms.Button
        Me.BtnHEIDENHAINcncpilot620 = New System.Windows.Forms.Button
        Me.BtnSinumerik = New System.Windows.Forms.Button
        Me.BtnHASS1 = New System.Windows.Forms.Button
        Me.Heidenhai_1 = New System.Windows.Forms.Button
        Me.fanuc21M_B = New System.Windows.Forms.Button
        Me.BtnNUM720FMILLING = New System.Windows.Forms.Button
        Me.BtnGerberFileNc = New System.Windows.Forms.Button
        Me.BtnFanucDrilling = New System.Windows.Forms.Button
        Me.BtnGCodeClassic_A = New System.Windows.Forms.Button
        Me.BtnFanucWithParams = New System.Windows.Forms.Button
        Me.BtnMilling3D = New System.Windows.Forms.Button
        Me.LabelChoiceProgram = New System.Windows.Forms.Label
        Me.LinkBuy = New System.Windows.Forms.LinkLabel
        Me.LinkLabelEvaluation = New System.Windows.Forms.LinkLabel
        Me.LabelNumber = New System.Windows.Forms.Label
        Me.BtnG65ProgramMacro = New System.Windows.Forms.Button
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LabelLatheProgram
        '
        Me.LabelLatheProgram.AutoSize = True
        Me.LabelLatheProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelLatheProgram.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelLatheProgram.Location = New System.Drawing.Point(3, 6)
        Me.LabelLatheProgram.Name = "LabelLatheProgram"
        Me.LabelLatheProgram.Size = New System.Drawing.Size(140, 16)
        Me.LabelLatheProgram.TabIndex = 17
        Me.LabelLatheProgram.Text = "DEMO CNC LATHE"
        '
        'LabelMillingProgram
        '
        Me.LabelMillingProgram.AutoSize = True
        Me.LabelMillingProgram.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelMillingProgram.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LabelMillingProgram.Location = New System.Drawing.Point(3, 6)
        Me.LabelMillingProgram.Name = "LabelMillingProgram"
        Me.LabelMillingProgram.Size = New System.Drawing.Size(149, 16)
        Me.LabelMillingProgram.TabIndex = 18
        Me.LabelMillingProgram.Text = "DEMO CNC MILLING"
        '
        'NUMTEST1
        '
        Me.NUMTEST1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NUMTEST1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NUMTEST1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NUMTEST1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NUMTEST1.Location = New System.Drawing.Point(6, 345)
        Me.NUMTEST1.Name = "NUMTEST1"
        Me.NUMTEST1.Size = New System.Drawing.Size(226, 23)
        Me.NUMTEST1.TabIndex = 8
        Me.NUMTEST1.Text = "NUM 1060 demo program"
        Me.NUMTEST1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NUMTEST1.UseVisualStyleBackColor = False
        '
        'fanuc21T_A
        '
        Me.fanuc21T_A.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fanuc21T_A.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fanuc21T_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fanuc21T_A.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fanuc21T_A.Location = New System.Drawing.Point(6, 27)
        Me.fanuc21T_A.Name = "fanuc21T_A"
        Me.fanuc21T_A.Size = New System.Drawing.Size(226, 23)
        Me.fanuc21T_A.TabIndex = 1
        Me.fanuc21T_A.Text = "FANUC 21T Program A"
        Me.fanuc21T_A.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.fanuc21T_A.UseVisualStyleBackColor = False
        '
        'fanuc21M_A
        '
        Me.fanuc21M_A.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fanuc21M_A.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fanuc21M_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fanuc21M_A.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fanuc21M_A.Location = New System.Drawing.Point(3, 84)
        Me.fanuc21M_A.Name = "fanuc21M_A"
        Me.fanuc21M_A.Size = New System.Drawing.Size(222, 23)
        Me.fanuc21M_A.TabIndex = 9
        Me.fanuc21M_A.Text = "FANUC Program B"
        Me.fanuc21M_A.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.fanuc21M_A.UseVisualStyleBackColor = False
        '
        'NUMMILL1
        '
        Me.NUMMILL1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.NUMMILL1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NUMMILL1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.NUMMILL1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.NUMMILL1.Location = New System.Drawing.Point(3, 258)
        Me.NUMMILL1.Name = "NUMMILL1"
        Me.NUMMILL1.Size = New System.Drawing.Size(222, 23)
        Me.NUMMILL1.TabIndex = 11
        Me.NUMMILL1.Text = "NUM 1060 demo program"
        Me.NUMMILL1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.NUMMILL1.UseVisualStyleBackColor = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.SplitContainer1.Location = New System.Drawing.Point(12, 30)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnFagor8060)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnFAGOR8037T)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnFAGOR8055tC)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnFAGOR8055t)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnFagor8065)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnSiemensSystem3)
        Me.SplitContainer1.Panel1.Controls.Add(Me.fanuc21T_C)
        Me.SplitContainer1.Panel1.Controls.Add(Me.fanuc10T_A)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnHEIDENHAINcncpilot620)
        Me.SplitContainer1.Panel1.Controls.Add(Me.BtnSinumerik)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LabelLatheProgram)
        Me.SplitContainer1.Panel1.Controls.Add(Me.fanuc21T_A)
        Me.SplitContainer1.Panel1.Controls.Add(Me.NUMTEST1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnG65ProgramMacro)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnHASS1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Heidenhai_1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fanuc21M_B)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnNUM720FMILLING)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnGerberFileNc)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnFanucDrilling)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnGCodeClassic_A)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnFanucWithParams)
        Me.SplitContainer1.Panel2.Controls.Add(Me.BtnMilling3D)
        Me.SplitContainer1.Panel2.Controls.Add(Me.LabelMillingProgram)
        Me.SplitContainer1.Panel2.Controls.Add(Me.NUMMILL1)
        Me.SplitContainer1.Panel2.Controls.Add(Me.fanuc21M_A)
        Me.SplitContainer1.Size = New System.Drawing.Size(474, 378)
        Me.SplitContainer1.SplitterDistance = 237
        Me.SplitContainer1.TabIndex = 19
        '
        'BtnFagor8060
        '
        Me.BtnFagor8060.BackColor = System.Drawing.Color.YellowGreen
        Me.BtnFagor8060.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFagor8060.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFagor8060.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFagor8060.Location = New System.Drawing.Point(6, 287)
        Me.BtnFagor8060.Name = "BtnFagor8060"
        Me.BtnFagor8060.Size = New System.Drawing.Size(226, 23)
        Me.BtnFagor8060.TabIndex = 21
        Me.BtnFagor8060.Text = "FAGOR CNC CNC 8060 t"
        Me.BtnFagor8060.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFagor8060.UseVisualStyleBackColor = False
        '
        'BtnFAGOR8037T
        '
        Me.BtnFAGOR8037T.BackColor = System.Drawing.Color.MediumAquamarine
        Me.BtnFAGOR8037T.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFAGOR8037T.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFAGOR8037T.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFAGOR8037T.Location = New System.Drawing.Point(6, 258)
        Me.BtnFAGOR8037T.Name = "BtnFAGOR8037T"
        Me.BtnFAGOR8037T.Size = New System.Drawing.Size(226, 23)
        Me.BtnFAGOR8037T.TabIndex = 20
        Me.BtnFAGOR8037T.Text = "FAGOR CNC 8037 t - Profil and threading"
        Me.BtnFAGOR8037T.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFAGOR8037T.UseVisualStyleBackColor = False
        '
        'BtnFAGOR8055tC
        '
        Me.BtnFAGOR8055tC.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BtnFAGOR8055tC.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFAGOR8055tC.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFAGOR8055tC.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFAGOR8055tC.Location = New System.Drawing.Point(6, 229)
        Me.BtnFAGOR8055tC.Name = "BtnFAGOR8055tC"
        Me.BtnFAGOR8055tC.Size = New System.Drawing.Size(226, 23)
        Me.BtnFAGOR8055tC.TabIndex = 19
        Me.BtnFAGOR8055tC.Text = "FAGOR CNC 8055 t - Grooving"
        Me.BtnFAGOR8055tC.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFAGOR8055tC.UseVisualStyleBackColor = False
        '
        'BtnFAGOR8055t
        '
        Me.BtnFAGOR8055t.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BtnFAGOR8055t.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFAGOR8055t.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFAGOR8055t.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFAGOR8055t.Location = New System.Drawing.Point(6, 171)
        Me.BtnFAGOR8055t.Name = "BtnFAGOR8055t"
        Me.BtnFAGOR8055t.Size = New System.Drawing.Size(226, 23)
        Me.BtnFAGOR8055t.TabIndex = 18
        Me.BtnFAGOR8055t.Text = "FAGOR CNC 8055 t - Profil"
        Me.BtnFAGOR8055t.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFAGOR8055t.UseVisualStyleBackColor = False
        '
        'BtnFagor8065
        '
        Me.BtnFagor8065.BackColor = System.Drawing.Color.YellowGreen
        Me.BtnFagor8065.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFagor8065.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFagor8065.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFagor8065.Location = New System.Drawing.Point(6, 200)
        Me.BtnFagor8065.Name = "BtnFagor8065"
        Me.BtnFagor8065.Size = New System.Drawing.Size(226, 23)
        Me.BtnFagor8065.TabIndex = 6
        Me.BtnFagor8065.Text = "FAGOR CNC Pilot 8065 t"
        Me.BtnFagor8065.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFagor8065.UseVisualStyleBackColor = False
        '
        'BtnSiemensSystem3
        '
        Me.BtnSiemensSystem3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSiemensSystem3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSiemensSystem3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSiemensSystem3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSiemensSystem3.Location = New System.Drawing.Point(6, 142)
        Me.BtnSiemensSystem3.Name = "BtnSiemensSystem3"
        Me.BtnSiemensSystem3.Size = New System.Drawing.Size(226, 23)
        Me.BtnSiemensSystem3.TabIndex = 5
        Me.BtnSiemensSystem3.Text = "SIEMENS SINUMERIK 840D PRG2"
        Me.BtnSiemensSystem3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSiemensSystem3.UseVisualStyleBackColor = False
        '
        'fanuc21T_C
        '
        Me.fanuc21T_C.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fanuc21T_C.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fanuc21T_C.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fanuc21T_C.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fanuc21T_C.Location = New System.Drawing.Point(6, 85)
        Me.fanuc21T_C.Name = "fanuc21T_C"
        Me.fanuc21T_C.Size = New System.Drawing.Size(226, 23)
        Me.fanuc21T_C.TabIndex = 3
        Me.fanuc21T_C.Text = "FANUC 21T Program C"
        Me.fanuc21T_C.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.fanuc21T_C.UseVisualStyleBackColor = False
        '
        'fanuc10T_A
        '
        Me.fanuc10T_A.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fanuc10T_A.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fanuc10T_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fanuc10T_A.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fanuc10T_A.Location = New System.Drawing.Point(6, 56)
        Me.fanuc10T_A.Name = "fanuc10T_A"
        Me.fanuc10T_A.Size = New System.Drawing.Size(226, 23)
        Me.fanuc10T_A.TabIndex = 2
        Me.fanuc10T_A.Text = "FANUC 10T Program B"
        Me.fanuc10T_A.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.fanuc10T_A.UseVisualStyleBackColor = False
        '
        'BtnHEIDENHAINcncpilot620
        '
        Me.BtnHEIDENHAINcncpilot620.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnHEIDENHAINcncpilot620.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnHEIDENHAINcncpilot620.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHEIDENHAINcncpilot620.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnHEIDENHAINcncpilot620.Location = New System.Drawing.Point(6, 316)
        Me.BtnHEIDENHAINcncpilot620.Name = "BtnHEIDENHAINcncpilot620"
        Me.BtnHEIDENHAINcncpilot620.Size = New System.Drawing.Size(226, 23)
        Me.BtnHEIDENHAINcncpilot620.TabIndex = 7
        Me.BtnHEIDENHAINcncpilot620.Text = "HEIDENHAIN CNC Pilot 620"
        Me.BtnHEIDENHAINcncpilot620.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHEIDENHAINcncpilot620.UseVisualStyleBackColor = False
        '
        'BtnSinumerik
        '
        Me.BtnSinumerik.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnSinumerik.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnSinumerik.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnSinumerik.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnSinumerik.Location = New System.Drawing.Point(6, 114)
        Me.BtnSinumerik.Name = "BtnSinumerik"
        Me.BtnSinumerik.Size = New System.Drawing.Size(226, 23)
        Me.BtnSinumerik.TabIndex = 4
        Me.BtnSinumerik.Text = "SIEMENS SINUMERIK 840D"
        Me.BtnSinumerik.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnSinumerik.UseVisualStyleBackColor = False
        '
        'BtnHASS1
        '
        Me.BtnHASS1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.BtnHASS1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnHASS1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnHASS1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnHASS1.Location = New System.Drawing.Point(3, 113)
        Me.BtnHASS1.Name = "BtnHASS1"
        Me.BtnHASS1.Size = New System.Drawing.Size(222, 23)
        Me.BtnHASS1.TabIndex = 26
        Me.BtnHASS1.Text = "HASS G12 Circular pocket"
        Me.BtnHASS1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnHASS1.UseVisualStyleBackColor = False
        '
        'Heidenhai_1
        '
        Me.Heidenhai_1.BackColor = System.Drawing.Color.LightSalmon
        Me.Heidenhai_1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Heidenhai_1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Heidenhai_1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Heidenhai_1.Location = New System.Drawing.Point(3, 171)
        Me.Heidenhai_1.Name = "Heidenhai_1"
        Me.Heidenhai_1.Size = New System.Drawing.Size(222, 23)
        Me.Heidenhai_1.TabIndex = 25
        Me.Heidenhai_1.Text = "HEIDENHAIN CNC Program 1"
        Me.Heidenhai_1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Heidenhai_1.UseVisualStyleBackColor = False
        '
        'fanuc21M_B
        '
        Me.fanuc21M_B.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.fanuc21M_B.Cursor = System.Windows.Forms.Cursors.Hand
        Me.fanuc21M_B.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.fanuc21M_B.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.fanuc21M_B.Location = New System.Drawing.Point(3, 56)
        Me.fanuc21M_B.Name = "fanuc21M_B"
        Me.fanuc21M_B.Size = New System.Drawing.Size(222, 23)
        Me.fanuc21M_B.TabIndex = 24
        Me.fanuc21M_B.Text = "FANUC Program A"
        Me.fanuc21M_B.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.fanuc21M_B.UseVisualStyleBackColor = False
        '
        'BtnNUM720FMILLING
        '
        Me.BtnNUM720FMILLING.BackColor = System.Drawing.Color.MistyRose
        Me.BtnNUM720FMILLING.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnNUM720FMILLING.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnNUM720FMILLING.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnNUM720FMILLING.Location = New System.Drawing.Point(3, 316)
        Me.BtnNUM720FMILLING.Name = "BtnNUM720FMILLING"
        Me.BtnNUM720FMILLING.Size = New System.Drawing.Size(222, 23)
        Me.BtnNUM720FMILLING.TabIndex = 23
        Me.BtnNUM720FMILLING.Text = "MILLING NUM 720F .xpi"
        Me.BtnNUM720FMILLING.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnNUM720FMILLING.UseVisualStyleBackColor = False
        '
        'BtnGerberFileNc
        '
        Me.BtnGerberFileNc.BackColor = System.Drawing.Color.Gainsboro
        Me.BtnGerberFileNc.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnGerberFileNc.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGerberFileNc.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnGerberFileNc.Location = New System.Drawing.Point(3, 287)
        Me.BtnGerberFileNc.Name = "BtnGerberFileNc"
        Me.BtnGerberFileNc.Size = New System.Drawing.Size(222, 23)
        Me.BtnGerberFileNc.TabIndex = 22
        Me.BtnGerberFileNc.Text = "FILE NC GERBER"
        Me.BtnGerberFileNc.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnGerberFileNc.UseVisualStyleBackColor = False
        '
        'BtnFanucDrilling
        '
        Me.BtnFanucDrilling.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnFanucDrilling.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFanucDrilling.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFanucDrilling.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFanucDrilling.Location = New System.Drawing.Point(3, 27)
        Me.BtnFanucDrilling.Name = "BtnFanucDrilling"
        Me.BtnFanucDrilling.Size = New System.Drawing.Size(222, 23)
        Me.BtnFanucDrilling.TabIndex = 21
        Me.BtnFanucDrilling.Text = "FANUC Drilling"
        Me.BtnFanucDrilling.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFanucDrilling.UseVisualStyleBackColor = False
        '
        'BtnGCodeClassic_A
        '
        Me.BtnGCodeClassic_A.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnGCodeClassic_A.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnGCodeClassic_A.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnGCodeClassic_A.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnGCodeClassic_A.Location = New System.Drawing.Point(3, 229)
        Me.BtnGCodeClassic_A.Name = "BtnGCodeClassic_A"
        Me.BtnGCodeClassic_A.Size = New System.Drawing.Size(222, 23)
        Me.BtnGCodeClassic_A.TabIndex = 20
        Me.BtnGCodeClassic_A.Text = "PROFIL G-Code Classic"
        Me.BtnGCodeClassic_A.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnGCodeClassic_A.UseVisualStyleBackColor = False
        '
        'BtnFanucWithParams
        '
        Me.BtnFanucWithParams.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnFanucWithParams.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnFanucWithParams.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnFanucWithParams.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnFanucWithParams.Location = New System.Drawing.Point(3, 142)
        Me.BtnFanucWithParams.Name = "BtnFanucWithParams"
        Me.BtnFanucWithParams.Size = New System.Drawing.Size(222, 23)
        Me.BtnFanucWithParams.TabIndex = 19
        Me.BtnFanucWithParams.Text = "FANUC With Params"
        Me.BtnFanucWithParams.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnFanucWithParams.UseVisualStyleBackColor = False
        '
        'BtnMilling3D
        '
        Me.BtnMilling3D.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.BtnMilling3D.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnMilling3D.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnMilling3D.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnMilling3D.Location = New System.Drawing.Point(3, 200)
        Me.BtnMilling3D.Name = "BtnMilling3D"
        Me.BtnMilling3D.Size = New System.Drawing.Size(222, 23)
        Me.BtnMilling3D.TabIndex = 10
        Me.BtnMilling3D.Text = "FANUC G-CODE 3D"
        Me.BtnMilling3D.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnMilling3D.UseVisualStyleBackColor = False
        '
        'LabelChoiceProgram
        '
        Me.LabelChoiceProgram.AutoSize = True
        Me.LabelChoiceProgram.Location = New System.Drawing.Point(12, 9)
        Me.LabelChoiceProgram.Name = "LabelChoiceProgram"
        Me.LabelChoiceProgram.Size = New System.Drawing.Size(236, 13)
        Me.LabelChoiceProgram.TabIndex = 20
        Me.LabelChoiceProgram.Text = "Veuillez choisir un programme de démonstration :"
        '
        'LinkBuy
        '
        Me.LinkBuy.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LinkBuy.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkBuy.DisabledLinkColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.LinkBuy.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkBuy.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkBuy.LinkColor = System.Drawing.Color.White
        Me.LinkBuy.Location = New System.Drawing.Point(201, 427)
        Me.LinkBuy.Name = "LinkBuy"
        Me.LinkBuy.Size = New System.Drawing.Size(286, 36)
        Me.LinkBuy.TabIndex = 21
        Me.LinkBuy.TabStop = True
        Me.LinkBuy.Text = "Buy a licence online"
        Me.LinkBuy.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LinkLabelEvaluation
        '
        Me.LinkLabelEvaluation.ActiveLinkColor = System.Drawing.Color.DimGray
        Me.LinkLabelEvaluation.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.LinkLabelEvaluation.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabelEvaluation.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold)
        Me.LinkLabelEvaluation.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.LinkLabelEvaluation.LinkColor = System.Drawing.Color.DarkGray
        Me.LinkLabelEvaluation.Location = New System.Drawing.Point(74, 444)
        Me.LinkLabelEvaluation.Name = "LinkLabelEvaluation"
        Me.LinkLabelEvaluation.Size = New System.Drawing.Size(121, 26)
        Me.LinkLabelEvaluation.TabIndex = 22
        Me.LinkLabelEvaluation.TabStop = True
        Me.LinkLabelEvaluation.Text = "Try SIMUL CNC"
        Me.LinkLabelEvaluation.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LinkLabelEvaluation.Visible = False
        Me.LinkLabelEvaluation.VisitedLinkColor = System.Drawing.Color.Gray
        '
        'LabelNumber
        '
        Me.LabelNumber.AutoSize = True
        Me.LabelNumber.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelNumber.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LabelNumber.Location = New System.Drawing.Point(12, 450)
        Me.LabelNumber.Name = "LabelNumber"
        Me.LabelNumber.Size = New System.Drawing.Size(39, 13)
        Me.LabelNumber.TabIndex = 23
        Me.LabelNumber.Text = "Label1"
        '
        'BtnG65ProgramMacro
        '
        Me.BtnG65ProgramMacro.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BtnG65ProgramMacro.Cursor = System.Windows.Forms.Cursors.Hand
        Me.BtnG65ProgramMacro.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BtnG65ProgramMacro.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.BtnG65ProgramMacro.Location = New System.Drawing.Point(3, 345)
        Me.BtnG65ProgramMacro.Name = "BtnG65ProgramMacro"
        Me.BtnG65ProgramMacro.Size = New System.Drawing.Size(222, 23)
        Me.BtnG65ProgramMacro.TabIndex = 27
        Me.BtnG65ProgramMacro.Text = "FANUC G65 macro"
        Me.BtnG65ProgramMacro.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnG65ProgramMacro.UseVisualStyleBackColor = False
        '
        'ProgramList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(499, 481)
        Me.Controls.Add(Me.LabelNumber)
        Me.Controls.Add(Me.LinkLabelEvaluation)
        Me.Controls.Add(Me.LinkBuy)
        Me.Controls.Add(Me.LabelChoiceProgram)
        Me.Controls.Add(Me.SplitContainer1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgramList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Lancer un programme démo"
        Me.TopMost = True
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        Me.SplitContainer1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents LabelLatheProgram As System.Windows.Forms.Label
    Friend WithEvents LabelMillingProgram As System.Windows.Forms.Label
    Friend WithEvents NUMTEST1 As System.Windows.Forms.Button
    Friend WithEvents fanuc21T_A As System.Windows.Forms.Button
    Friend WithEvents fanuc21M_A As System.Windows.Forms.Button
    Friend WithEvents NUMMILL1 As System.Windows.Forms.Button
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents LabelChoiceProgram As System.Windows.Forms.Label
    Friend WithEvents LinkBuy As System.Windows.Forms.LinkLabel
    Friend WithEvents BtnSinumerik As System.Windows.Forms.Button
    Friend WithEvents BtnMilling3D As System.Windows.Forms.Button
    Friend WithEvents BtnHEIDENHAINcncpilot620 As System.Windows.Forms.Button
    Friend WithEvents fanuc10T_A As System.Windows.Forms.Button
    Friend WithEvents fanuc21T_C As System.Windows.Forms.Button
    Friend WithEvents BtnSiemensSystem3 As System.Windows.Forms.Button
    Friend WithEvents BtnFagor8065 As System.Windows.Forms.Button
    Friend WithEvents BtnFanucWithParams As System.Windows.Forms.Button
    Friend WithEvents BtnGCodeClassic_A As System.Windows.Forms.Button
    Friend WithEvents BtnFanucDrilling As System.Windows.Forms.Button
    Friend WithEvents BtnGerberFileNc As System.Windows.Forms.Button
    Friend WithEvents BtnNUM720FMILLING As System.Windows.Forms.Button
    Friend WithEvents fanuc21M_B As System.Windows.Forms.Button
    Friend WithEvents LinkLabelEvaluation As System.Windows.Forms.LinkLabel
    Friend WithEvents LabelNumber As System.Windows.Forms.Label
    Friend WithEvents Heidenhai_1 As System.Windows.Forms.Button
    Friend WithEvents BtnHASS1 As System.Windows.Forms.Button
    Friend WithEvents BtnFAGOR8055t As System.Windows.Forms.Button
    Friend WithEvents BtnFAGOR8055tC As System.Windows.Forms.Button
    Friend WithEvents BtnFAGOR8037T As System.Windows.Forms.Button
    Friend WithEvents BtnFagor8060 As System.Windows.Forms.Button
    Friend WithEvents BtnG65ProgramMacro As System.Windows.Forms.Button
End Class
End Namespace
