' Lets the user pick a demonstration program and hands it to the main form. Each button handler
' passes a base file name to loadDemo, which builds a path under the application's DemoProgramme
' folder, stores it in the main form's FileDemo, calls placeDemo and closes this form. On load,
' the captions are set from the application language, focus goes to one lathe button, and the
' machine name is shown in LabelNumber. Resizing keeps that label aligned with the purchase link,
' and the link and label clicks start the licence or trial actions before closing.
Namespace SIMUL_CNC
Public Class ProgramList
    ''' <summary>
    ''' The main form passed to the constructor; loadDemo writes to it and calls it, so the form
    ''' must be created with its owner.
    ''' </summary>
    Private Fp As FormPrincipale
    Sub New(ByVal f As FormPrincipale)
        InitializeComponent()
        Fp = f
    End Sub
    ''' <summary>
    ''' English captions are set first as defaults, then each independent If replaces them for an
    ''' exact culture string; any other culture keeps the English text. LinkLabelEvaluation is only
    ''' given text in the French branch, so in other languages it keeps its designer text.
    ''' </summary>
    Private Sub traductionProgram()
        'affiche du label dynamique
        LabelLatheProgram.Text = "DEMO CNC LATHE"
        LabelMillingProgram.Text = "DEMO CNC MILLING"
        LinkBuy.Text = "Buy a licence online"
        Me.Text = "Launch a demo program"
        LabelChoiceProgram.Text = "Please select a demonstration program:"

        If WriteTxt.LangageApplication = "fr-FR" Then
            LabelLatheProgram.Text = "PROGRAMMES TOURNAGE"
            LabelMillingProgram.Text = "PROGRAMMES FRAISAGE"
            LinkBuy.Text = "Acheter une licence"
            LinkLabelEvaluation.Text = "Essayer Simul CNC"
            Me.Text = "Lancer un programme démo"
            LabelChoiceProgram.Text = "Veuillez choisir un programme de démonstration :"

        End If
        If WriteTxt.LangageApplication = "it-IT" Then
            LabelLatheProgram.Text = "Programmi tornitura"
            LabelMillingProgram.Text = "Programmi fresatura"
            LinkBuy.Text = "Acquistare una licenza"
            Me.Text = "Lancio un programma di dimostrazione"
            LabelChoiceProgram.Text = "Selezionare un programma di dimostrazione:"
        End If
        ' Dutch and German cultures both get the German captions.
        If WriteTxt.LangageApplication = "nl-NL" Or WriteTxt.LangageApplication = "de-DE" Then
            LabelLatheProgram.Text = "PROGRAMME DREHEN"
            LabelMillingProgram.Text = "PROGRAMME FRÄSEN"
            LinkBuy.Text = "Lizenz erwerben"
            Me.Text = "Ein Demoprogramm"
            LabelChoiceProgram.Text = "Bitte wählen Sie ein Demo-Programm:"

        End If
    End Sub

    '----------------------------
    'charge un programme demo
    '----------------------------
    Friend Sub loadDemo(ByVal f As String)
        ' The wait cursor and disabling SplitContainer1 keep the user from starting a second demo
        ' while the main form loads this one.
        Me.Cursor = Cursors.WaitCursor
        SplitContainer1.Enabled = False
        ' The button's name becomes a file name, for example "TournageFanuc" gives StartupPath &
        ' "\DemoProgramme\TournageFanuc.txt". FileDemo must be set before placeDemo, which takes
        ' no argument.
        Fp.FileDemo = Application.StartupPath & "\DemoProgramme\" & f & ".txt"
        Fp.placeDemo()
        ' The list closes only after placeDemo has returned.
        Me.Close()
    End Sub
    Private Sub LinkBuy_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBuy.LinkClicked
        LaunchLicence()
        Me.Close()
    End Sub
    Private Sub ProgramList_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Captions are translated before the form is first shown, so the user never sees the
        ' designer text.
        traductionProgram()
        ' Gives initial focus to the fanuc21T_A lathe button.
        fanuc21T_A.Focus()
        Try
            ' Any exception while reading the machine name is swallowed, so the form still loads
            ' and LabelNumber keeps its designer text.
            LabelNumber.Text = System.Environment.MachineName.ToLower
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Each button handler below differs only in the demo file base name it passes to loadDemo.
    ''' </summary>
    Private Sub NUMTEST1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUMTEST1.Click
        loadDemo("TournageNum")
    End Sub
    Private Sub fanuc21T_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fanuc21T_A.Click
        loadDemo("TournageFanuc")
    End Sub
    Private Sub NUMMILL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NUMMILL1.Click
        loadDemo("FraisageNum")
    End Sub
    Private Sub fanuc21M_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fanuc21M_A.Click
        loadDemo("FraisageFanuc")
    End Sub
    Private Sub BtnSinumerik_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSinumerik.Click
        loadDemo("SiemensSinumerik840D_A")
    End Sub

    Private Sub BtnMilling3D_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMilling3D.Click
        loadDemo("MillingFanuc3D")
    End Sub
    Private Sub BtnHEIDENHAINcncpilot620_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHEIDENHAINcncpilot620.Click
        loadDemo("HeidenhainCNCPilot620")
    End Sub
    Private Sub fanuc10T_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fanuc10T_A.Click
        loadDemo("FanucLathe10T_A")
    End Sub
    Private Sub fanuc21T_C_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fanuc21T_C.Click
        loadDemo("FANUC21TLathe_C")
    End Sub
    Private Sub BtnSiemensSystem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSiemensSystem3.Click
        loadDemo("SiemensSinumerik840D_B")
    End Sub
    Private Sub BtnFagor8065_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFagor8065.Click
        loadDemo("fagor_lathe_8065")
    End Sub
    Private Sub BtnFanucWithParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFanucWithParams.Click
        loadDemo("FanucWithParams")
    End Sub
    Private Sub BtnGCodeClassic_A_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGCodeClassic_A.Click
        loadDemo("Fraisage_profil")
    End Sub
    Private Sub BtnFanucDrilling_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFanucDrilling.Click
        loadDemo("Fraisage_Percage_Fanuc")
    End Sub
    Private Sub BtnGerberFileNc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnGerberFileNc.Click
        loadDemo("Milling_gbr_file")
    End Sub
    Private Sub BtnNUM720FMILLING_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnNUM720FMILLING.Click
        loadDemo("FraisageNum720")
    End Sub
    Private Sub fanuc21M_B_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fanuc21M_B.Click
        loadDemo("FanucExtraExample")
    End Sub

    Private Sub Heidenhai_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Heidenhai_1.Click
        loadDemo("heidenhain1")
    End Sub
    Private Sub BtnHASS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnHASS1.Click
        loadDemo("HASS_G12_Circular_Pocket")
    End Sub
    Private Sub BtnFAGOR8055t_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFAGOR8055t.Click
        loadDemo("fagor8055tPARTA")
    End Sub
    '  FAGOR8055tC
    Private Sub BtnFAGOR8055tC_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFAGOR8055tC.Click
        loadDemo("fagor8055tC")

    End Sub
    Private Sub BtnFAGOR8037T_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFAGOR8037T.Click
        loadDemo("fagorCNC8037T")
    End Sub

    Private Sub BtnFagor8060_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnFagor8060.Click
        loadDemo("fagor_lathe_8060T")
    End Sub
    Private Sub BtnG65ProgramMacro_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnG65ProgramMacro.Click
        loadDemo("FanucG65Example")
    End Sub

    ''' <summary>
    ''' Disabling the link and showing the wait cursor stop a second click from starting LaunchTry
    ''' again before the form closes.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelEvaluation.LinkClicked
        LinkLabelEvaluation.Enabled = False
        Me.Cursor = Cursors.WaitCursor
        LaunchTry()
        Me.Close()


    End Sub

    Private Sub ProgramList_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ' Pins LabelNumber to the left edge and bottom-aligns it with LinkBuy, for example LinkBuy
        ' Top 300 and Height 20 with a label Height of 15 gives Top 305.
        LabelNumber.Left = 16
        LabelNumber.Top = LinkBuy.Top + LinkBuy.Height - LabelNumber.Height
    End Sub

    ''' <summary>
    ''' Clicking the machine name does the same as the evaluation link, but without disabling that
    ''' link first.
    ''' </summary>
    Private Sub LabelNumber_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelNumber.Click
        Me.Cursor = Cursors.WaitCursor
        LaunchTry()
        Me.Close()
    End Sub
End Class
End Namespace
