' Handles the main form's startup, the opening and saving of CNC program text, and the tool table
' saved alongside it. On load, the form checks the licence and switches between a demo layout and
' a full one. It then loads settings, builds the interface and opens a drawing child window. When
' the licence returns 1, it also splits the command line into a file path and option switches,
' loads that file and applies the switches. lectureFILE fills progaffich, capped at limitlignes
' lines; Enregistrerfichier and enregistrer_sous write that text back together with the 200-line
' tool file that openfiletool reads. They share enregistrementfichier (1 once saved, loaded or
' new), Labelprog.Text (the path, or the "PROGRAMME :" placeholder) and nblignes, which blocks
' saving of a truncated program.
Imports System
Imports System.IO
Imports Microsoft.Win32
Imports System.Runtime.InteropServices.Marshal
Imports SIMUL_CNC.charge_parametre
Imports System.Text
Imports System.Diagnostics
Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' In demo mode only the licence prompt runs. Otherwise, after controlenregistrement, the label
    ''' is reset to the placeholder, which makes the next plain save go through Save As. Setting
    ''' enregistrementfichier to 1 keeps FichierOpen from asking to save this empty program.
    ''' </summary>
    Private Sub Nouveau_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Nouveau.Click
        If MODE_DEMO = True Then
            Call obtienlicencepub()
            Exit Sub
        End If
        Call controlenregistrement()
        Labelprog.Text = "PROGRAMME :"
        prog.Text = ""
        progaffich.Text = ""
        enregistrementfichier = 1
        Me.PanelRecentFile.Visible = 0

    End Sub

    ''' <summary>
    ''' Each call adds one MDI child, and Nombredocs numbers the titles in order, so the second call
    ''' gives "Simulation 2".
    ''' </summary>
    Sub NEWdessin()
        Dim F As New Formdessin(Me)

        Nombredocs = Nombredocs + 1
        F.MdiParent = Me
        F.Text = "Simulation " & Nombredocs
        F.Show()
        F.Refresh()
        appliqueFD()
    End Sub


    ''' <summary>
    ''' Options and configuration are written before the drawing windows close, and any exception
    ''' from Application.Exit is ignored.
    ''' </summary>
    Private Sub FormPrincipale_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Call Enregistrer_sauvegarde_option()
        Call save_data_config()
        If fd IsNot Nothing Then
            fd.Close()
        End If
        If fd_3d IsNot Nothing Then
            fd_3d.Close()
        End If
        Try
            Application.Exit()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub FormPrincipale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Call modeDemonstration()
        ' A return of 0 means demo. Any other value runs the Else branch, where evalmode still
        ' hides the practice tab. Only a value of exactly 1 later restores the saved machine type
        ' and reads the command line.
        Dim licence As Short = ModuleLicence.verifLicence()
        If licence = 0 Then
            MODE_DEMO = True
            ongletpractice.Visible = False
            LinkBuySimulCNC.Visible = True
            ExportToPractice.Visible = False
        Else
            MODE_DEMO = False
            If evalmode = True Then
                ongletpractice.Visible = False
                LinkBuySimulCNC.Visible = True
                ExportToPractice.Visible = False
            Else
                ongletpractice.Visible = True
                BtnFilter.Visible = True
            End If


        End If
        Call charge_data_config()

        GlobalTargetPoint = New Point3D(0, 0, 0)
        FileDemo = Application.StartupPath & "\DemoProgramme\FanucExtraExample.txt"

        PanelCoordos.BackColor = Color.Black

        Call OpenHelpContext(LangageApplication)
        DicoCNC = New Hashtable

        ' FormG has to point at this form before installInterface and the calls after it.
        FormG = Me
        Call installInterface()

        LigneCT = LinesCounter1
        PAColoration = progaffichColoration
        Call Ouvrir_sauvegarde_option()
        reflechiexept = 1
        potentio = 20
        typecnc2.SelectedIndex = 0
        ' These are conversion factors; for example, 90 * radians gives π/2 and (π/2) * degrées
        ' gives 90.
        radians = Math.PI / 180
        degrées = 180 / Math.PI
        originebox.SelectedIndex = 0
        editionbox.SelectedIndex = 0

        similzoom = 1
        ' The drawing window is opened here, before fd.Pub_Demo is used further down in this
        ' method.
        Call NEWdessin()
        movecur.Cursor = New Cursor(Application.StartupPath & "\h_move.cur")
        movecur.Cursor = New Cursor(Application.StartupPath & "\h_move.cur")
        loupe.Cursor = New Cursor(Application.StartupPath & "\loupe.cur")
        cotat.Cursor = New Cursor(Application.StartupPath & "\cotation.cur")
        normalhand.Cursor = New Cursor(Application.StartupPath & "\h_point.cur")
        zoomplus.Cursor = New Cursor(Application.StartupPath & "\loupeplus.cur")
        startstop.Cursor = New Cursor(Application.StartupPath & "\h_point.cur")


        cheminapply = CurDir()
        ' The splash form stays visible unless the simulcnc-autostart switch hides it further
        ' down.
        Dim f As New Frmsplash

        f.Show()

        tiretspe(0) = 5
        tiretspe(1) = 5

        tiretspe2(0) = 16
        tiretspe2(1) = 8
        tiretspe2(2) = 5
        tiretspe2(3) = 8


        tiretspe3(0) = 1
        tiretspe3(1) = 1

        Dim cnctutodebug As String = "C:\Users\Valbetix\Documents\Visual Studio 2008\Projects\MachiningEstimate\MachiningEstimate\bin\Debug\MachiningEstimate.exe"

        If File.Exists(cnctutodebug) Then
            CopieFileExecuteOver(cnctutodebug, "C:\Users\Valbetix\Documents\Visual Studio 2008\Projects\SIMUL CNC\bin\MachiningEstimate.exe")
        End If


        InitializeToolDemo()
        ' With no licence, the demo program and the default configuration list are loaded. With a
        ' licence, the program text is cleared and tool changes and the origin are set up instead.
        If licence = 0 Then
            Me.typecnc2.SelectedIndex = 0

            Call charge_parametre.Lister_configurations(Me)
            Call ChargeDemo()
            configbox.Text = "FANUC"
            fd.Pub_Demo.Visible = True
        Else
            Labelprog.Text = "PROGRAMME :"
            prog.Text = ""
            fd.Pub_Demo.Visible = False
            Call genereoutilchang()
            originebox.SelectedIndex = 0
            enregistrementfichier = 1
            Dim CMDLoadFILE As Boolean = False
            Dim Filename As String = ""
            Dim optionStartup As String = ""


            If licence = 1 Then
                Call ChargeParamsGen()


                'pour les fichiers externes (sous windows par exemple), appel du logiciel avec de simple CMD 

                Try
                    ' The switches are stripped to leave only the path. For example, "C:\p\a.nc"
                    ' simulcnc-readonly simulcnc-turn loses its quotes, then " simulcnc-readonly"
                    ' and " simulcnc-turn", and after Trim becomes C:\p\a.nc. Removal is
                    ' case-sensitive and needs the leading space, while the later switch tests
                    ' lowercase optionStartup first.
                    Filename = Command()
                    Filename = Filename.Replace("""", "")
                    Filename = Filename.Replace(" simulcnc-readonly", "")
                    Filename = Filename.Replace(" simulcnc-autostart", "")
                    Filename = Filename.Replace(" simulcnc-mill", "")
                    Filename = Filename.Replace(" simulcnc-turn", "")
                    Filename = Filename.Replace(" simulcnc-3d", "")
                    Filename = Filename.Replace(" simulcnc-time", "")
                    Filename = Filename.Replace(" simulcnc-detectmachine", "")


                    Filename = Filename.Trim


                Catch ex As Exception
                End Try

                Try
                    ' Taking the path out of the quote-free command line leaves only the switches;
                    ' the example above yields " simulcnc-readonly simulcnc-turn".
                    optionStartup = Command()
                    optionStartup = optionStartup.Replace("""", "")
                    optionStartup = optionStartup.Replace(Filename, "")


                Catch ex As Exception
                End Try

                ' A path that does not exist leaves CMDLoadFILE False, so every switch is ignored.
                If File.Exists(Filename) Then

                    ' lancer directement le dessin

                    If Filename.IndexOf("_adf.txt") <> -1 Then
                        Me.Labelprog.Text = "PROGRAMME :"
                        Call lectureFILE(Filename)
                        Me.PanelRecentFile.Visible = 0
                        ' On définit ce flag pour indiquer que la demande provient de FAO, pour effectuer un lancement d'usinage avec certain parametre (ex ouvrir et enregistrer seulement le programme et non les autres fichiers)
                        FromLanroVelFAO = True
                        CMDLoadFILE = True
                    End If

                    ' This branch labels the program with its real path and forces machine type
                    ' index 4.
                    If Filename.IndexOf("_adf_pts_to_pts.txt") <> -1 Then
                        Me.Labelprog.Text = Filename
                        Call lectureFILE(Filename)
                        Me.typecnc2.SelectedIndex = 4
                        Me.PanelRecentFile.Visible = 0
                        ' On définit ce flag pour indiquer que la demande provient de FAO, pour effectuer un lancement d'usinage avec certain parametre (ex ouvrir et enregistrer seulement le programme et non les autres fichiers)
                        FromLanroVelFAO = True
                        CMDLoadFILE = True
                    End If

                    ' Only a file that matched neither special name reaches this branch, so
                    ' simulcnc-readonly is honoured only here.
                    If CMDLoadFILE = False Then



                        If optionStartup.ToLower.IndexOf("simulcnc-readonly") <> -1 Then
                            ReadOnlyCMD = True
                        End If

                        Me.Labelprog.Text = "PROGRAMME :"
                        Call lectureFILE(Filename)
                        Me.PanelRecentFile.Visible = 0
                        CMDLoadFILE = True


                    End If

                End If
            End If
            Call resizeContains()
            Me.PictureInterface.Refresh()

            ' The switches take effect after layout. If several type switches are given, the last
            ' test wins, so simulcnc-3d overrides simulcnc-turn, which overrides simulcnc-mill.
            If CMDLoadFILE = True Then


                If optionStartup.ToLower.IndexOf("simulcnc-mill") <> -1 Then
                    Me.typecnc2.SelectedIndex = 0
                    Call rafraichirListedeConfigurationMachine()

                End If


                If optionStartup.ToLower.IndexOf("simulcnc-turn") <> -1 Then
                    Me.typecnc2.SelectedIndex = 1
                    Call rafraichirListedeConfigurationMachine()

                End If

                If optionStartup.ToLower.IndexOf("simulcnc-3d") <> -1 Then
                    Me.typecnc2.SelectedIndex = 4
                    Call rafraichirListedeConfigurationMachine()


                End If


                If optionStartup.ToLower.IndexOf("simulcnc-time") <> -1 Then
                    Call launchMachiningEstimate()
                End If

                If optionStartup.ToLower.IndexOf("simulcnc-detectmachine") <> -1 Then
                    Call DetectType.autoDetectMachine(Filename)
                End If


                If optionStartup.ToLower.IndexOf("simulcnc-autostart") <> -1 Then
                    f.Visible = 0
                    Call BtnStartAction()
                End If


            End If
        End If
    End Sub

    ''' <summary>
    ''' With "classic", the edit panel is 320 wide, or 400 with maxedit 2 when the form is wider
    ''' than 1200. With "operator", it takes 49% of the form width: on a 1600-wide form that is 784,
    ''' with the recent-files panel placed at 794. Any other value only re-runs initialedit and
    ''' resizeContains.
    ''' </summary>
    Friend Sub installInterface()
        If interfaceSimul = "classic" Then
            Me.PanelContains.Width = 320
            Me.RezisePanel.Visible = 1
            Me.startstop.Visible = 0
            Me.Potent.Visible = 0
            maxedit = 0

            Me.RezisePanel.Image = Image.FromFile(Application.StartupPath & "/dataimg/flechegauche.jpg")


            If Me.Width > 1200 Then
                Me.PanelContains.Width = 400
                Me.PanelRecentFile.Left = 425
                maxedit = 2
                Me.RezisePanel.Image = Image.FromFile(Application.StartupPath & "/dataimg/flechegauche.jpg")
            End If
        End If

        If interfaceSimul = "operator" Then
            Me.PanelContains.Width = Me.Width * 0.49
            Me.PanelRecentFile.Left = Me.PanelContains.Width + 10
            Me.RezisePanel.Visible = 0
            Me.startstop.Visible = 1


            Me.Potent.Visible = 1
        End If
        Call initialedit()
        Call resizeContains()
    End Sub

    ''' <summary>
    ''' Restores the saved machine type and configuration; a configselect of -1 picks the first
    ''' entry. If either assignment throws, for example because an index is out of range, it falls
    ''' back to type 0 and rebuilds the configuration list.
    ''' </summary>
    Private Sub ChargeParamsGen()

        Try
            Me.typecnc2.SelectedIndex = typeselect
            Call rafraichirListedeConfigurationMachine()

            If configselect <> -1 Then
                Me.configbox.SelectedIndex = configselect
            Else
                Me.configbox.SelectedIndex = 0
            End If

        Catch ex As Exception
            Me.typecnc2.SelectedIndex = 0
            Call charge_parametre.Lister_configurations(Me)
        End Try

    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
        ' If appliqueFD or the redraw fails, for instance when fd is Nothing, the error is
        ' skipped.
        On Error Resume Next

        Call appliqueFD()
        fd.Dessin_image.Refresh()


    End Sub

    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' Only this handler keeps the previous mode code in outilast before switching.
        outilast = outil
        outil = 110
        clickoutil = 0
    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click
        outil = 100
        clickoutil = 0
    End Sub


    ''' <summary>
    ''' Each of these handlers stores one mode code in outil and resets clickoutil, leaving outilast
    ''' unchanged.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 30
        clickoutil = 0
    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 9
        clickoutil = 0
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 10
        clickoutil = 0
    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 40
        clickoutil = 0
    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 38
        clickoutil = 0
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 52
        clickoutil = 0
    End Sub

    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 33
        clickoutil = 0
    End Sub

    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 34
        clickoutil = 0
    End Sub

    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 35
        clickoutil = 0
    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 37
        clickoutil = 0
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 36
        clickoutil = 0
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 31
        clickoutil = 0
    End Sub

    ''' <summary>
    ''' This method reads the file as ASCII, so any non-ASCII byte becomes '?', and a missing file
    ''' throws to the caller. nblignes is set only inside the loop, so an empty file leaves the
    ''' previous file's value in place.
    ''' </summary>
    Public Sub lectureFILE(ByRef xfile As String)
        Dim ligne As String
        lnom = 0
        Me.prog.Text = ""

        Dim liernoline As String = vbNewLine

        Dim obj As Stream = File.OpenRead(xfile)
        Dim streamread As StreamReader = New StreamReader(obj, System.Text.Encoding.ASCII)

        streamread.BaseStream.Seek(0, SeekOrigin.Begin)

        Dim retourligne As String = ""
        Dim text As String = ""
        Dim nbl As Integer = 0
        Dim ternaire As String


        ' With limitlignes = L, the loop runs with nbl from 0 to L, leaving nblignes = L. The next
        ' pass reads one more line and exits, so L+2 lines are kept and the label shows "lines
        ' [...]". A 3-line file ends with nblignes 2 and nbl 3, and shows "3 lines".
        Do While streamread.Peek > -1
            ternaire = streamread.Peek
            ligne = streamread.ReadLine()
            text = text & ligne & liernoline

            ' Text is moved into retourligne in chunks of roughly 200 characters, rather than
            ' being appended to the large string one line at a time.
            If text.Length > 200 Then
                retourligne = retourligne & text
                text = ""
            End If

            If nbl > limitlignes Then
                Exit Do
            End If

            nblignes = nbl
            nbl = nbl + 1
        Loop

        retourligne = retourligne & text


        ' Reaching the cap also makes both save paths refuse to write, so a truncated listing is
        ' never saved over a file.
        If nblignes < limitlignes Then
            lignencours.Text = nbl & " lines"
        Else
            lignencours.Text = "lines [...]"
        End If

        nbligneSTOP = nbl
        streamread.Close()
        progaffich.Text = retourligne

        If nblignes < limitlignes Then
            ' FichierOpen sets subProgramme to -1 before calling this method. saveTemp must run
            ' after progaffich is filled, because haveSubProgram reads the temp.tim it writes.
            If subProgramme = -1 Then  ' possibilité de détecter l'absence d'un fichier si il n'est pas ouvert
                Call saveTemp()
                Dim detectSub As New haveSubProgram(UserFolder & "\temp.tim")
                detectSub.LoadFile(UserFolder & "\temp.tim", xfile)
                If detectSub.program_1 <> "" Then
                    SubProgramDetect.Visible = True
                End If

            End If

        End If

        'si le programme principal inclut un sous programme on verifie si celui ci a ete charger par l'utilisateur

    End Sub

    ''' <summary>
    ''' The order of checks is: the read-only launch, then the licence (0 shows the licence prompt),
    ''' then the line cap. A placeholder label is then routed to Save As. A licence value other than
    ''' 0 or 1 writes nothing but still marks the file as saved.
    ''' </summary>
    Private Sub Enregistrerfichier()

        If ReadOnlyCMD = True Then
            If LangageApplication = "fr-FR" Then
                MsgBox("Ce programme est en lecture seule!")
            Else
                MsgBox("This programme is readonly !")
            End If

            Exit Sub
        End If

        Try

            PanelRecentFile.Visible = 0


            Call appliqueFD()
            Dim licence As Short = verifLicence()

            If licence = 0 Then
                Call obtienlicencepub()
                enregistrementfichier = 1
                Exit Sub

            ElseIf nblignes >= limitlignes Then

                Exit Sub
            End If

            Dim xpath As String

            If licence = 1 Then
                ' A label that still starts with the "PROGRAMME :" placeholder has no path to
                ' write to.
                If Mid(Labelprog.Text, 1, 6) = "PROGRA" Then
                    Call enregistrer_sous()
                    Exit Sub

                End If

                fd.evalordre = 0
                fd.valordre = 0
                fd.oreta = 0

                xpath = Labelprog.Text
                Dim liernoline As String = vbNewLine
                ' The two replacements normalise line breaks: "A\nB\r\nC" becomes "A\nB\nC" and
                ' then "A\r\nB\r\nC". A lone CR is left as it is.
                programmecourant = progaffich.Text

                'slash n's are there for loading requirements
                programmecourant = programmecourant.Replace(liernoline, New Char() {Chr(10)})
                'slash n's are now there for textbox requirements
                programmecourant = programmecourant.Replace(Chr(10), liernoline)
                ' A failure while writing the tool table is ignored, so the program text is still
                ' saved.
                Try
                    Call enregfiletool()


                Catch ex As Exception
                End Try


                WriteTexte(xpath, programmecourant)
                prog.Text = programmecourant

            End If
            enregistrementfichier = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Unlike Enregistrerfichier, this method does not check ReadOnlyCMD. Once the new path is
    ''' stored in Labelprog, later plain saves write to it.
    ''' </summary>
    Private Sub enregistrer_sous()
        Try

            If verifLicence() = 0 Then
                Call obtienlicencepub()
                Exit Sub
            ElseIf nblignes >= limitlignes Then
                Exit Sub
            End If
            Call appliqueFD()

            SaveFileDialog1.Title = "Save as"
            SaveFileDialog1.Filter = "Programs ISO(*.iso)|*.iso|Fichiers CNC LASER (*.lst)|*.lst  |Fichiers TEXTES(*.txt)|*.txt|Fichiers NC(*.NC)|*.NC|All files (*.*)|*.*"

            If SaveFileDialog1.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' A dialog that returns OK with an empty name also leaves without saving.
            If SaveFileDialog1.FileName = "" Then Exit Sub

            Dim xpath As String = SaveFileDialog1.FileName

            Dim liernoline As String = vbNewLine
            programmecourant = progaffich.Text

            'slash n's are there for loading requirements
            programmecourant = programmecourant.Replace(liernoline, New Char() {Chr(10)})
            'slash n's are now there for textbox requirements
            programmecourant = programmecourant.Replace(Chr(10), liernoline)
            Labelprog.Text = xpath

            Try
                Call enregfiletool()

            Catch ex As Exception

            End Try

            WriteTexte(xpath, programmecourant)
            prog.Text = programmecourant
            enregistrementfichier = 1
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' The line breaks are normalised the same way as for saving, and the result goes to the
    ''' temp.tim file that lectureFILE hands to haveSubProgram.
    ''' </summary>
    Private Sub saveTemp()

        Dim liernoline As String = vbNewLine
        Dim temp As String = progaffich.Text

        temp = temp.Replace(liernoline, New Char() {Chr(10)})
        temp = temp.Replace(Chr(10), liernoline)

        WriteTexte(UserFolder & "\temp.tim", temp)
    End Sub

    ''' <summary>
    ''' When subProgramme is 1, the sub-routines loaded from the current program path are appended.
    ''' A line break is added even if there are none.
    ''' </summary>
    Private Sub saveTempFull()
        Dim liernoline As String = vbNewLine
        Dim temp As String = progaffich.Text

        temp = temp.Replace(liernoline, New Char() {Chr(10)})
        temp = temp.Replace(Chr(10), liernoline)

        Dim subcontent As String = ""

        If subProgramme = 1 Then
            subcontent = LoadAllSubRoutine(Labelprog.Text)
        End If

        temp = temp & liernoline & subcontent

        WriteTexte(UserFolder & "\temp.tim", temp)
    End Sub


    ''' <summary>
    ''' The save prompt appears only when there are unsaved changes and a real path. Answering No
    ''' drops those changes. The recent-files entry records the current machine type and
    ''' configuration text together with the path.
    ''' </summary>
    Public Sub FichierOpen()
        If MODE_DEMO = True Then
            Call obtienlicencepub()
            Exit Sub

        End If
        Dim xpath As String
        Dim reponse As DialogResult
        If enregistrementfichier = 0 And Labelprog.Text <> "PROGRAMME :" Then

            If LangageApplication = "fr-FR" Then
                reponse = MessageBox.Show(Me, "Attention, vous n'avez pas enregistré les modifications des programmes et des outils! Voulez-vous sauver?", "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            Else
                reponse = MessageBox.Show(Me, "Be careful you do not save the changes programs and tools! Would you save?", "Caution", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            End If


            If reponse = Windows.Forms.DialogResult.Yes Then
                Call Enregistrerfichier()
            End If
        End If

        C_OUVRIR.Title = "Open program"
        C_OUVRIR.FilterIndex = 1
        ' FilterIndex is 1-based, so 1 selects "All files".
        C_OUVRIR.Filter = "All files (*.*)|*.*|iso files (*.iso)|*.iso|Files CNC LASER (*.lst)|*.lst|Files NC(*.NC)|*.NC|Files CNC(*.CNC)|*.CNC|Files DIN(*.DIN)|*.DIN"

        If C_OUVRIR.ShowDialog() <> Windows.Forms.DialogResult.OK Then Exit Sub
        If C_OUVRIR.FileName <> "" Then
            ' Setting -1 here makes lectureFILE run sub-program detection on the new file.
            subProgramme = -1
            xpath = C_OUVRIR.FileName

            Call SaveParamAppli.AddFileParam(xpath, typecnc2.Text, configbox.Text)

            Me.PanelRecentFile.Visible = 0


            C_OUVRIR.Dispose()
            Call lectureFILE(xpath)
            ' The label is set only after the text has been read, and before the tool table for
            ' this program is loaded. ProgChange and enregistrementfichier then mark the program
            ' as freshly loaded.
            Labelprog.Text = xpath
            Call openfiletool()


            ProgChange = True
            enregistrementfichier = 1
            Call appliqueFD()
            RTB_Color_Rapide(progaffich)


        End If
    End Sub

    ''' <summary>
    ''' Returns Val of the first line of mem.txt, so "12abc" gives 12. An empty file leaves the
    ''' Short at its default, 0.
    ''' </summary>
    Private Function verifnumtool() As Short
        Dim ligne As String
        Dim numero As Short
        Dim cnt As Short
        cnt = 1
        Dim obj As Stream = File.OpenRead(cheminapply & "\mytool\mem.txt")
        Dim streamread As StreamReader = New StreamReader(obj, System.Text.Encoding.ASCII)

        streamread.BaseStream.Seek(0, SeekOrigin.Begin)

        Do While streamread.Peek > -1
            ligne = streamread.ReadLine()
            If cnt = 1 Then

                streamread.Close()
                numero = Val(ligne)
                verifnumtool = numero
                Exit Function
            End If
            cnt = cnt + 1
        Loop
        streamread.Close()
    End Function


    ''' <summary>
    ''' The file is skipped when machine type index 2 is selected. Otherwise it holds 200 lines in
    ''' five blocks of 40, in a fixed order: Tdon, Tdona, Tourdon column 0, Tourdon column 1,
    ''' Tourdona. openfiletool depends on that exact order.
    ''' </summary>
    Private Sub enregfiletool()

        If typecnc2.SelectedIndex <> 2 Then

            Dim cnt As Short = 0
            Dim fichiertext As String = ""
            Dim liernoline As String = vbNewLine

            For cnt = 1 To 40
                Dim tdonfic As String = Tdon(cnt)
                ' openfiletool reads this file as ASCII, so é, è and ê are turned into e first.
                ' Other accented letters are written unchanged.
                tdonfic = Replace(tdonfic, "é", "e")
                tdonfic = Replace(tdonfic, "è", "e")
                tdonfic = Replace(tdonfic, "ê", "e")
                fichiertext = fichiertext & tdonfic & liernoline
            Next
            For cnt = 1 To 40
                Dim tdonfic As String = Tdona(cnt)
                tdonfic = Replace(tdonfic, "é", "e")
                tdonfic = Replace(tdonfic, "è", "e")
                tdonfic = Replace(tdonfic, "ê", "e")
                fichiertext = fichiertext & tdonfic & liernoline
            Next
            For cnt = 1 To 40
                Dim tdonfic As String = Tourdon(cnt, 0)
                tdonfic = Replace(tdonfic, "é", "e")
                tdonfic = Replace(tdonfic, "è", "e")
                tdonfic = Replace(tdonfic, "ê", "e")
                fichiertext = fichiertext & tdonfic & liernoline
            Next
            For cnt = 1 To 40
                Dim tdonfic As String = Tourdon(cnt, 1)
                tdonfic = Replace(tdonfic, "é", "e")
                tdonfic = Replace(tdonfic, "è", "e")
                tdonfic = Replace(tdonfic, "ê", "e")
                fichiertext = fichiertext & tdonfic & liernoline
            Next
            For cnt = 1 To 40
                Dim tdonfic As String = Tourdona(cnt)
                tdonfic = Replace(tdonfic, "é", "e")
                tdonfic = Replace(tdonfic, "è", "e")
                tdonfic = Replace(tdonfic, "ê", "e")
                fichiertext = fichiertext & tdonfic & liernoline
            Next

            WriteTexte(UserFolder & "\mytool\" & nomenregtool() & ".txt", fichiertext)

        End If

    End Sub

    ''' <summary>
    ''' Returns 1 or 0, and openfiletool uses the result as a Boolean, where any nonzero value is
    ''' True.
    ''' </summary>
    Private Function fileexist(ByVal paths As String) As Short
        If File.Exists(paths) Then
            fileexist = 1
            Exit Function
        Else
            fileexist = 0
            Exit Function

        End If
    End Function

    Public Sub openfiletool()
        Dim ligne As String
        Dim cnt As Short = 1
        Dim nomfic As String = ""
        Dim ot As String

        nomfic = nomenregtool()
        ot = UserFolder & "\mytool\" & nomfic & ".txt"
        If fileexist(ot) Then

            Dim obj As Stream = File.OpenRead(ot)
            Dim streamread As StreamReader = New StreamReader(obj, System.Text.Encoding.ASCII)
            streamread.BaseStream.Seek(0, SeekOrigin.Begin)
            Do While streamread.Peek > -1
                ligne = streamread.ReadLine()
                If cnt > 0 And cnt < 41 Then
                    ' Only the first block is numeric, and commas become dots because Val reads
                    ' only a dot as the decimal point: "2,5" gives 2.5.
                    ligne = Replace(ligne, ",", ".")
                    Tdon(cnt) = Val(ligne)
                End If
                If cnt > 40 And cnt < 81 Then
                    Tdona(cnt - 40) = ligne
                End If
                If cnt > 80 And cnt < 121 Then
                    Tourdon(cnt - 80, 0) = ligne
                End If
                If cnt > 120 And cnt < 161 Then
                    Tourdon(cnt - 120, 1) = ligne
                End If
                If cnt > 160 And cnt < 201 Then
                    Tourdona(cnt - 160) = ligne
                End If
                cnt = cnt + 1
            Loop
            streamread.Close()

        End If

    End Sub

    Private Sub Enregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Enregistrer.Click
        Call Enregistrerfichier()
    End Sub

    Private Sub Enregistrersous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Enregistrersous.Click
        Call enregistrer_sous()
    End Sub

    Friend Sub Fichiercharge(ByVal sFile As String, ByVal frmd As Formdessin)
        frmd.Refresh()
    End Sub

    ''' <summary>
    ''' After spaces, CR and LF are removed, any remaining text returns the default 0, so " N10"
    ''' gives 0 and "  \r\n" gives 1. Tabs are not removed, so a line of tabs counts as not empty.
    ''' </summary>
    Function renvoielignevide(ByVal l As String) As Short
        '--- actuel 09/10/2007

        Dim liernoline As String = vbNewLine
        l = Replace(l, liernoline, "")
        l = Replace(l, " ", "")
        l = Replace(l, Chr(13), "")
        l = Replace(l, Chr(10), "")


        If l = " " & liernoline Then
            renvoielignevide = 1
            Exit Function

        End If
        If Trim(l) = "" Then
            renvoielignevide = 1
            Exit Function

        End If
        If l = "" Then
            renvoielignevide = 1
            Exit Function

        End If


    End Function

    ''' <summary>
    ''' This function counts CR characters after one pass that turns each doubled CRLF into a single
    ''' one, so three CRLFs in a row count as two. The loop stops before position nbcar, the length
    ''' before collapsing, so "G0\r\nG1\r\n" gives 2.
    ''' </summary>
    Function nombreligne() As Long
        '---

        Dim cnt As Long = 1
        Dim nbcar As Long
        Dim ch As String = Chr(13)

        Dim nb As Short
        Dim prog As String
        prog = progaffich.Text
        nbcar = prog.Length
        Dim liernoline As String = vbNewLine
        Dim doubleliernoline = liernoline + liernoline
        prog = Replace(prog, doubleliernoline, liernoline)

        Do While cnt < nbcar

            If Mid(prog, cnt, 1) = ch Then
                nb = nb + 1

            End If
            cnt = cnt + 1
        Loop
        nombreligne = nb

    End Function

    ''' <summary>
    ''' Before the scan, lignep1 takes lignep2's value. If no line matches, stoppro is set to 1 and
    ''' the default 0 is returned, so callers need stoppro to tell a miss apart from a first-line
    ''' match. Errors are skipped by On Error Resume Next.
    ''' </summary>
    Friend Function traductionG79() As Long
        On Error Resume Next
        lignep1 = lignep2

        Dim liernoline As String = vbNewLine
        ' The added line break makes the last line end with a separator that IndexOf can find.
        Dim progtexte As String = prog.Text & liernoline
        Dim n1 As Long
        Dim nbchar As Integer
        Dim ps2 As Integer

        Dim finsteN As String

        Dim positionN As Integer
        Dim cut As String

        finsteN = sautG79N
        finsteN = "N" & finsteN


        positionN = 0
        ps2 = 0


        nbchar = progtexte.Length
        ' n1 never changes inside the loop, so it ends only on a match or when no further line
        ' break is found.
        Do While n1 < nbchar
            positionN = ps2

            ' For "N10 G0\r\nN20 G1\r\n" with sautG79N "20", the first pass finds ps2 = 6 and cuts
            ' "N10 G0\r". The next pass starts with positionN = 7 and finds ps2 = 14. That cut
            ' runs from the LF at offset 7 to the CR, and a match returns 7.
            ps2 = progtexte.IndexOf(liernoline, ps2 + 1)


            If ps2 < 0 Then
                stoppro = 1
                Exit Function
            End If
            cut = Mid(progtexte, positionN + 1, ps2 + 1 - positionN)
            cut = LTrim(cut)
            ' The number must not run on into another digit, so with sautG79N = "12" a line holding
            ' N120 does not match. Lines holding G79 are skipped.
            If ContientEntete(cut, finsteN) And cut.IndexOf("G79") = -1 Then
                variablebox.Text = variablebox.Text & cut & liernoline
                ' The return value is the character offset where the matching line starts. A match
                ' on the first line returns 0.
                Return positionN 'ligne trouvé
            End If
            ps2 = ps2 + 1
        Loop


    End Function


End Class
End Namespace
