' Runs the main form's simulation start and the sliding side panels around the drawing area.
' Bstart either opens a 3D milling child window or resets the current drawing form and hands the
' program text to the translator. The edit, origin, info and help tabs each toggle a timer that
' widens its panel step by step, and initialedit collapses every panel again. The edit panel
' builds G-code snippets (tool change, G81, G83, target points, renumbering) that are appended to
' the program editor. The origin panel keeps the G55G59 table and three numeric boxes in sync
' through the stopenregorigin flag.
Namespace SIMUL_CNC
Partial Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Hides the filters panel, then takes one of three paths: machine type index 4 opens a new
    ''' Fraisage_3D window, demo mode runs the demo placement, and any other case translates the
    ''' program in the current drawing form. Each path finishes by clearing NumberBtn and repainting
    ''' PictureInterface.
    ''' </summary>
    Private Sub Bstart()
        FiltersPanel.Visible = False
        If typecnc2.SelectedIndex = 4 Then
            ' Only one 3D window is kept: the previous one is closed before a new one is made, and
            ' fd_3d is repointed to the new one at the end.
            If fd_3d IsNot Nothing Then fd_3d.Close()
            ' runAnim is called both before and after the window is shown, so the loading picture
            ' advances two frames while the 3D form is built.
            runAnim()
            Dim f3d As New Fraisage_3D

            Nombredocs = Nombredocs + 1
            f3d.MdiParent = Me
            f3d.Text = "Simulation " & Nombredocs
            f3d.ProgText = progaffich.Text
            f3d.Show()
            f3d.Refresh()
            runAnim()
            ' Below the line limit the 3D form gets an empty argument, and the program text has
            ' already been given through ProgText. At or above the limit it gets Labelprog.Text
            ' instead.
            If nblignes < limitlignes Then
                f3d.START("")
            Else
                f3d.START(Labelprog.Text)
            End If
            fd_3d = f3d
            NumberBtn = -1
            PictureInterface.Refresh()
            Return
        End If

        ' Clears the drawing and closes every side panel before translating, so nothing from an
        ' earlier run stays on screen.
        fd.resetDessin()
        initialedit()
        ModuleStructure.outil = 38
        lignencours.Text = ""
        reflechiexept = 0
        Dim retchar As String = vbCrLf
        If MODE_DEMO = True Then
            placeDemo()
            ModeDemo()
            NumberBtn = -1
            PictureInterface.Refresh()
            Return
        End If
        ' Reached only when MODE_DEMO is False, because the demo branch above returns.
        If MODE_DEMO = False Then
            If nblignes < limitlignes Then
                ' The two replacements turn any mix of line endings into CRLF. For example
                ' "A\r\nB\nC" becomes "A\nB\nC" and then "A\r\nB\r\nC".
                prog.Text = progaffich.Text.Replace(retchar, vbLf)
                prog.Text = prog.Text.Replace(vbLf, retchar)
                chercheparams.RetrouverParams(prog.Text)
                ' The parameter lookup and recolouring run only for programs under limitlignes, so
                ' large programs skip that cost.
                ColorationSyntaxique.RTB_Color_Rapide(progaffich)
            End If
            Refresh()
            infomenu.Refresh()
            originemenu.Refresh()
            editmenu.Refresh()

            ' Stores the program name, machine type and configuration before translation starts.
            SaveParamAppli.UpdateFileParam(Labelprog.Text, typecnc2.Text, configbox.Text)
            PanelRecentFile.Visible = False
            traductionProgramme(False)
            NumberBtn = -1
            PictureInterface.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Stops the trajectory timer of the current drawing form, which pauses the path animation.
    ''' </summary>
    Private Sub Bstop()
        fd.Timertraject.Enabled = False

    End Sub

    ''' <summary>
    ''' Cycles AutoLoad through 1 to 15 and loads the matching frame "load 0N.jpg" from the load
    ''' folder beside the executable. For example, AutoLoad 9 gives "load 09.jpg" and 10 gives "load
    ''' 010.jpg". Nothing happens while PicLoad is hidden or when the file is absent.
    ''' </summary>
    Friend Sub runAnim()
        If PicLoad.Visible Then
            AutoLoad = AutoLoad + 1
            ' When the counter reaches 16 it wraps to 1, so the range check below always passes
            ' after the increment.
            If AutoLoad = 16 Then AutoLoad = 1
            If AutoLoad > 0 And AutoLoad < 16 Then
                Dim fichload As String = Application.StartupPath & "\load\load 0" & AutoLoad & ".jpg"
                If System.IO.File.Exists(fichload) = True Then
                    Dim ancienneImage As Image = PicLoad.Image
                    PicLoad.Image = Image.FromFile(fichload)
                    ' The old image is disposed only after the new one is in place, which releases
                    ' its file handle and memory without leaving PicLoad with a disposed image.
                    If ancienneImage IsNot Nothing Then ancienneImage.Dispose()
                    PicLoad.Refresh()
                End If
            End If
        End If
    End Sub


    ''' <summary>
    ''' In demo mode, stops the trajectory timer and opens a ProgramList owned by this form. Outside
    ''' demo mode it does nothing.
    ''' </summary>
    Public Sub obtienlicencepub()
        If MODE_DEMO = True Then
            fd.Timertraject.Enabled = False


            Dim listrog As New ProgramList(Me)
            listrog.Show()

        End If


    End Sub

    ''' <summary>
    ''' Changing the machine type reloads the edit panel and marks the program as changed. It also
    ''' refreshes the axis and configuration lists and resets the two coordinate labels and their
    ''' default values.
    ''' </summary>
    Private Sub typecnc_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles typecnc2.SelectedIndexChanged
        ReloadEdit()

        ProgChange = True

        rafraichirListedeConfigurationMachine()
        If typecnc2.SelectedIndex = 1 Or typecnc2.SelectedIndex = 3 Then 'lathe
            DEPX.Text = "Z :"
            DEPY.Text = "X :"
            ' Lathe types get Z/X labels with defaults 150 and 80. Every other type gets X/Y
            ' labels with -20 and -20.
            depax.Text = 150
            depay.Text = 80
        Else
            DEPX.Text = "X :"
            DEPY.Text = "Y :"
            depax.Text = -20
            depay.Text = -20

        End If
    End Sub

    ''' <summary>
    ''' Fills axecnc with the views allowed for the selected machine type and then lists the
    ''' configurations. Index 4 only hides configbox and leaves the axis and configuration lists
    ''' unchanged.
    ''' </summary>
    Friend Sub rafraichirListedeConfigurationMachine()

        If typecnc2.SelectedIndex = 4 Then
            configbox.Visible = False

        Else
            configbox.Visible = True
            ' appliqueFD runs first so that fd refers to the active drawing child before
            ' configurations are listed.
            appliqueFD()


            If typecnc2.SelectedIndex = 0 Then
                axecnc.Items.Clear()
                axecnc.Items.Add("X Y")
                axecnc.Items.Add("Z Y")
                axecnc.Items.Add("X Z")
                axecnc.Items.Add("3D")
                axecnc.SelectedIndex = 0


            End If

            If typecnc2.SelectedIndex = 1 Or typecnc2.SelectedIndex = 3 Then
                axecnc.Items.Clear()
                axecnc.Items.Add("Z X")
                axecnc.Items.Add("3D")
                axecnc.SelectedIndex = 0
            End If

            If typecnc2.SelectedIndex = 2 Then
                axecnc.Items.Clear()
                axecnc.Items.Add("X Y")
                axecnc.SelectedIndex = 0
            End If
            charge_parametre.Lister_configurations(Me)
        End If
    End Sub
    Private Function Verif_Evaluation() As Short
        ' With On Error Resume Next, a failing statement is skipped instead of raising, so read
        ' errors fall through to the value bb holds at that point.
        On Error Resume Next
        Dim val As Short
        Dim fichdem As String
        Dim Read As String
        Dim interread As String
        Dim compteurligne As Short

        compteurligne = 1
        fichdem = WriteTxt.UserFolder & "\tempprog.demo"

        If System.IO.File.Exists(fichdem) = False Then
            Return 0
        End If
        Dim bb As Short

        Dim fs As System.IO.Stream
        Dim r As System.IO.StreamReader

        fs = System.IO.File.OpenRead(fichdem)
        r = New System.IO.StreamReader(fs, System.Text.Encoding.ASCII)

        r.BaseStream.Seek(0, System.IO.SeekOrigin.Begin)
        While r.Peek() > -1
            Read = r.ReadLine()
            interread = Read
            If compteurligne = 1 Then
                If interread = getTempValid.getnumbertemp() & "77" Then
                    val = 5
                End If
            End If
            If compteurligne = 2 Then
                If val = 5 Then
                    evalmode = True
                    nomprop = " Pas de licence version demo "
                    bb = 1
                Else
                    nomprop = " Pas de licence version demo "
                    bb = 0
                End If
            End If
            compteurligne = compteurligne + 1
        End While
        r.Close()
        Return bb

    End Function

    Private Sub modeDemonstration()
        Dim limitdate As New DateTime(2019, 12, 25)
        Dim monintervale As Integer = DateDiff(DateInterval.Day, Date.Now, limitdate)
    End Sub
    ''' <summary>
    ''' MenuLicence stays visible whenever demo mode or evaluation mode is on, and is hidden only
    ''' when both are off. This is rechecked on every tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        If MODE_DEMO = False And evalmode = False Then
            MenuLicence.Visible = False
        Else
            MenuLicence.Visible = True
        End If

    End Sub


    Private Sub configbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles configbox.SelectedIndexChanged
        ProgChange = True
        ' ListBox3 is indexed in parallel with configbox: the entry at the same index is passed to
        ' charge_data_cnc to load the machine dictionary.
        DicoCNC = charge_data_cnc(ListBox3.Items(configbox.SelectedIndex))
        ReloadEdit()

    End Sub
    ''' <summary>
    ''' Each tick widens the edit sheet by 30 pixels and keeps the tab glued to its right edge.
    ''' Starting from width 1, it stops after 7 ticks at 211, the first width at or above 200.
    ''' </summary>
    Private Sub Timeredit_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timeredit.Tick
        If editfeuil.Width >= 200 Then Exit Sub
        editfeuil.Width = editfeuil.Width + 30
        editmenu.Left = editfeuil.Left + editfeuil.Width
        ' The controls are laid out again on every tick because their positions depend on the
        ' current sheet width.
        placeControls()

    End Sub

    ''' <summary>
    ''' Toggles the edit panel. The first click starts the slide-out timer and hides the other tabs,
    ''' and a second click collapses everything through initialedit. In both cases the trajectory
    ''' timer is stopped.
    ''' </summary>
    Private Sub editmenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmenu.Click
        ReloadEdit()
        appliqueFD()
        If Timeredit.Enabled = False Then
            Timeredit.Enabled = True
            editfeuil.Visible = True
            originemenu.Visible = False
            infomenu.Visible = False
            aidemenu.Visible = False
            ongletpractice.Visible = False
            ' For the target-point mode, the tool mode and first-point counter are reset here as
            ' well, so clicks on the drawing start a fresh point list.
            If editionbox.SelectedIndex = 3 Then
                ModuleStructure.outil = 39
                fd.point1c = 0
                GroupToolChange.Visible = False
                GroupG83.Visible = False
                GroupG81.Visible = False
                GroupTarget.Visible = True
                TextResult.Text = ""
            End If
        Else
            Timeredit.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False

    End Sub

    ''' <summary>
    ''' Collapses every side sheet to width 1 and hides it, stops all slide timers, and stacks the
    ''' tabs down the right edge of PanelContains. It then shows or hides the tabs according to
    ''' interfaceSimul.
    ''' </summary>
    Friend Sub initialedit()
        initialeditPanneaux()

        Timerorig.Enabled = False
        Timerinfo.Enabled = False
        Timeredit.Enabled = False
        Timeaide.Enabled = False
        TimerPractice.Enabled = False
        ' Each tab is placed directly under the previous one, so changing one tab's height shifts
        ' every tab below it.
        editmenu.Left = PanelContains.Left + PanelContains.Width + 1
        editmenu.Top = PanelContains.Top + 10
        editmenu.Visible = True

        originemenu.Left = editmenu.Left
        originemenu.Top = editmenu.Top + editmenu.Height
        originemenu.Visible = True

        infomenu.Left = originemenu.Left
        infomenu.Top = originemenu.Top + originemenu.Height
        infomenu.Visible = True

        aidemenu.Left = infomenu.Left
        aidemenu.Top = infomenu.Top + infomenu.Height
        aidemenu.Visible = True

        ongletpractice.Left = infomenu.Left
        ongletpractice.Top = aidemenu.Top + aidemenu.Height

        editfeuil.Left = editmenu.Left
        editfeuil.Top = editmenu.Top
        editfeuil.Visible = False
        editfeuil.Width = 1

        aidefeuil.Height = 280


        origifeuil.Left = editmenu.Left
        origifeuil.Top = editmenu.Top
        origifeuil.Visible = False
        origifeuil.Width = 1
        origifeuil.Height = 200

        infofeuil.Left = editmenu.Left
        infofeuil.Top = editmenu.Top
        infofeuil.Visible = False
        infofeuil.Width = 1
        infofeuil.Height = 190

        aidefeuil.Left = editmenu.Left
        aidefeuil.Top = editmenu.Top
        aidefeuil.Visible = False
        aidefeuil.Width = 1
        aidefeuil.Height = 220

        practicefeuil.Height = 240
        practicefeuil.Left = ongletpractice.Left
        ' The practice sheet is anchored by its bottom edge to the bottom of its tab, so it opens
        ' upward.
        practicefeuil.Top = ongletpractice.Top + ongletpractice.Height - practicefeuil.Height
        practicefeuil.Visible = False
        practicefeuil.Width = 1


        Timerorig.Enabled = False
        Timerinfo.Enabled = False
        Timeredit.Enabled = False
        Timeaide.Enabled = False
        TimerPractice.Enabled = False
        Refresh()

        infomenu.Refresh()
        originemenu.Refresh()
        editmenu.Refresh()
        aidemenu.Refresh()
        ongletpractice.Refresh()
        ModuleStructure.outil = 38
        PanelRecentFile.Visible = False
        trajectprogress = 0

        ' Only the "classic" interface shows the tabs. The practice tab also needs both demo mode
        ' and evaluation mode off.
        If interfaceSimul <> "classic" Then
            infomenu.Visible = False
            originemenu.Visible = False
            editmenu.Visible = False
            aidemenu.Visible = False
            ongletpractice.Visible = False
        Else
            infomenu.Visible = True
            originemenu.Visible = True
            editmenu.Visible = True
            aidemenu.Visible = True
            If MODE_DEMO = False And evalmode = False Then
                ongletpractice.Visible = True

            End If

        End If

        ' Called again at the end so PictureInterface and the tool buttons are placed after the
        ' panel layout changes above.
        initialeditPanneaux()

    End Sub
    ''' <summary>
    ''' PictureInterface is hidden only for the "operator" interface. It sits just under
    ''' PanelCoordos, overlapping it by 5 pixels, which is why PanelCoordos and configbox are
    ''' brought to the front.
    ''' </summary>
    Friend Sub initialeditPanneaux()
        If interfaceSimul = "operator" Then
            PictureInterface.Visible = False
        Else
            PictureInterface.Visible = True
        End If


        PictureInterface.Top = PanelCoordos.Top + PanelCoordos.Height - 5
        PictureInterface.Left = 0
        PictureInterface.Width = PanelContains.Width
        PictureInterface.Height = 335

        PanelCoordos.BringToFront()
        configbox.BringToFront()
        ' The two tool buttons are placed bottom-right inside PanelContains, dessineoutil at the
        ' edge and simuloutil to its left.
        simuloutil.Top = PanelContains.Height - simuloutil.Height - 3
        dessineoutil.Top = simuloutil.Top
        dessineoutil.Left = PanelContains.Width - dessineoutil.Width
        simuloutil.Left = dessineoutil.Left - simuloutil.Width
    End Sub
    ''' <summary>
    ''' Same slide as the edit sheet: 30 pixels per tick, stopping at 211 wide.
    ''' </summary>
    Private Sub Timerorig_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timerorig.Tick
        If origifeuil.Width >= 200 Then Exit Sub
        origifeuil.Width = origifeuil.Width + 30
        originemenu.Left = origifeuil.Left + origifeuil.Width
    End Sub


    ''' <summary>
    ''' Toggles the origin sheet and loads the three offsets of the selected origin into the numeric
    ''' boxes.
    ''' </summary>
    Private Sub originemenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles originemenu.Click
        PanelRecentFile.Visible = False
        appliqueFD()
        If Timerorig.Enabled = False Then
            Timerorig.Enabled = True
            origifeuil.Visible = True
            editmenu.Visible = False
            infomenu.Visible = False
            aidemenu.Visible = False
            ongletpractice.Visible = False
        Else
            Timerorig.Enabled = False
            initialedit()
        End If
        ' stopenregorigin stays at 1 while the boxes are filled, so their ValueChanged handlers do
        ' not write back. Without it, setting Gdecx would store the old Y and Z box values into
        ' the newly selected origin row.
        stopenregorigin = 1
        Gdecx.Value = G55G59(originebox.SelectedIndex, 0)
        Gdecy.Value = G55G59(originebox.SelectedIndex, 1)
        Gdecz.Value = G55G59(originebox.SelectedIndex, 2)
        stopenregorigin = 0
        Try
            fd.Timertraject.Enabled = False
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Stops once the sheet is at least 300 wide, which from width 1 is after 10 ticks at 301. The
    ''' height is also forced to 350.
    ''' </summary>
    Private Sub Timerinfo_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timerinfo.Tick
        If infofeuil.Width >= 300 Then Exit Sub
        infofeuil.Height = 350
        infofeuil.Width = infofeuil.Width + 30
        infomenu.Left = infofeuil.Left + infofeuil.Width
    End Sub

    ''' <summary>
    ''' Opening the info sheet saves the full program, reloads UserFolder\temp.tim into a new
    ''' Clignes, and builds a fresh info_program view from it. The load comes right after
    ''' saveTempFull.
    ''' </summary>
    Private Sub infomenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles infomenu.Click
        PanelRecentFile.Visible = False
        appliqueFD()
        If Timerinfo.Enabled = False Then
            Timerinfo.Enabled = True
            saveTempFull()

            ' The previous info view is disposed before a new one is added, so repeated openings
            ' do not stack controls inside infofeuil.
            If InfoProg IsNot Nothing Then InfoProg.Dispose()
            InfoLignes = New Clignes
            InfoLignes.LoadFile(UserFolder & "\temp.tim")
            InfoProg = New info_program(InfoLignes)
            infofeuil.Controls.Add(InfoProg)
            InfoProg.Top = 10
            InfoProg.Left = 10
            InfoProg.Width = 280
            InfoProg.Height = 330
            infofeuil.Visible = True
            editmenu.Visible = False
            originemenu.Visible = False
            aidemenu.Visible = False
            ongletpractice.Visible = False
        Else
            Timerinfo.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False
    End Sub

    ''' <summary>
    ''' A Formdessin child becomes fd. Any other active child, or none, is put into fd_3d, and fd
    ''' keeps pointing at the last drawing form.
    ''' </summary>
    Private Sub appliqueFD()
        If TypeOf ActiveMdiChild Is Formdessin Then
            fd = ActiveMdiChild
        Else
            fd_3d = ActiveMdiChild
        End If
    End Sub
    ''' <summary>
    ''' Builds a tool change block from OutilNum. For tool 5 on machine type 0 it produces "M6 T5
    ''' D5" and then "M3 S1000 M8". Other types use M4. When the configuration's priselongueur entry
    ''' is "G43", it adds "G43 H5 Z100".
    ''' </summary>
    Private Sub genereoutilchang()
        Dim numtool As String
        Dim interf As String
        Dim rt As String
        numtool = OutilNum.Value
        rt = vbCrLf
        interf = "M6 T" & numtool & " D" & numtool & rt

        If typecnc2.SelectedIndex = 0 Then
            interf = interf & "M3 S1000 M8" & rt
        Else
            interf = interf & "M4 S1000 M8" & rt
        End If
        If DicoCNC IsNot Nothing Then
            If DicoCNC.Contains("priselongueur") Then
                If DicoCNC("priselongueur").ToString = "G43" Then
                    interf = interf & "G43 H" & numtool & " Z100" & rt
                End If
            End If
        End If
        TextResult.Text = interf
    End Sub

    ''' <summary>
    ''' Builds a G81 drilling line from prof and remo. A configuration name containing "fanuc" in
    ''' any case uses R; every other name uses ER. For example, depth -10 and retract 2 give "G81
    ''' Z-10 R2 F100" on a Fanuc configuration.
    ''' </summary>
    Private Sub generepercagechange()
        Dim interf As String
        Dim proffinit As String
        interf = ""
        proffinit = prof.Value
        Dim remontet As String
        remontet = remo.Value
        Dim rt As String
        rt = vbCrLf
        If configbox.Text.ToLower.IndexOf("fanuc") <> -1 Then
            interf = "G81 Z" & proffinit & " R" & remontet & " F100" & rt
        Else
            interf = "G81 Z" & proffinit & " ER" & remontet & " F100" & rt

        End If
        If configbox.Text.ToLower.IndexOf("num") <> -1 Then

        End If


        TextResult.Text = interf


    End Sub

    ''' <summary>
    ''' Builds a G83 peck drilling line from prof2, ER2 and passe2. Fanuc configurations write the
    ''' peck as Q with R, and others as P with ER.
    ''' </summary>
    Private Sub generepercagechange2()
        Dim interf As String
        Dim proffinit As String
        interf = ""
        proffinit = prof2.Value
        Dim remontet As String
        remontet = ER2.Value
        Dim valpasse As String
        valpasse = passe2.Value
        Dim rt As String
        rt = vbCrLf
        If configbox.Text.ToLower.IndexOf("fanuc") <> -1 Then
            interf = "G83 Z" & proffinit & " R" & remontet & " Q" & valpasse & " F100" & rt
        Else
            interf = "G83 Z" & proffinit & " ER" & remontet & " P" & valpasse & " F100" & rt

        End If
        TextResult.Text = interf


    End Sub

    ''' <summary>
    ''' Appends one target point on a new line, written as X/Y for machine type 0 and as Z/X
    ''' otherwise. The CRLF goes before the point, so a point added to an empty box leaves a blank
    ''' first line.
    ''' </summary>
    Sub ajoutepoint()
        Dim rt As String

        rt = vbCrLf

        Dim Xval As String = LabelTargetXval.Text
        Dim Yval As String = LabelTargetYval.Text
        Dim interf As String

        If typecnc2.SelectedIndex = 0 Then
            interf = "X" & Xval & " Y" & Yval
        Else
            interf = "Z" & Xval & " X" & Yval
        End If
        TextResult.AppendText(rt & interf)
        TextResult.ScrollToCaret()
    End Sub
    Private Sub editionbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editionbox.SelectedIndexChanged
        ReloadEdit()

    End Sub

    ''' <summary>
    ''' Hides every edit group, then shows only the one chosen by editionbox (0 to 4) and
    ''' regenerates its preview text. outil is reset to 38 first, and only the target mode switches
    ''' it to 39.
    ''' </summary>
    Private Sub ReloadEdit()
        outil = 38


        GroupToolChange.Visible = False
        GroupG81.Visible = False
        GroupG83.Visible = False
        GroupTarget.Visible = False
        GroupIncrement.Visible = False

        If editionbox.SelectedIndex = 0 Then
            GroupToolChange.Visible = True
            TextResult.Visible = True
            genereoutilchang()

        End If

        If editionbox.SelectedIndex = 1 Then
            GroupG81.Visible = True
            TextResult.Visible = True
            generepercagechange()
        End If

        If editionbox.SelectedIndex = 2 Then
            GroupG83.Visible = True
            TextResult.Visible = True
            generepercagechange2()
        End If

        If editionbox.SelectedIndex = 3 Then
            outil = 39
            fd.point1c = 0
            GroupTarget.Visible = True
            TextResult.Visible = True
            TextResult.Text = ""
        End If


        ' The renumbering mode has no preview, so TextResult is hidden. The validate button then
        ' runs numauto instead of appending text.
        If editionbox.SelectedIndex = 4 Then
            fd.point1c = 0
            GroupIncrement.Visible = True
            TextResult.Visible = False
            TextResult.Text = ""
        End If

        PanelRecentFile.Visible = False

    End Sub

    ''' <summary>
    ''' Lays out the edit sheet's contents from its current width. Labels are autosized first, so
    ''' the numeric boxes can be placed just right of the measured label widths, and the result box
    ''' sits directly above the validate button at the bottom.
    ''' </summary>
    Private Sub placeControls()
        editfeuil.Height = 300

        LabelEditLarge.Left = 2
        LabelEditLarge.Top = 2
        LabelEditLarge.Width = editfeuil.Width - 4
        LabelEditLarge.Height = 25

        GroupToolChange.AutoSize = True
        LabelNumTool.Left = 10
        OutilNum.Left = LabelNumTool.Left + LabelNumTool.Width + 10

        LabelNumTool.AutoSize = True
        LabelNumTool.Top = 14
        OutilNum.Top = LabelNumTool.Top

        GroupG81.AutoSize = True
        LabelG81_EndZ.AutoSize = True
        LabelG81_EndZ.Left = 10
        LabelG81_EndZ.Top = 12

        prof.Left = LabelG81_EndZ.Left + LabelG81_EndZ.Width + 15
        prof.Top = LabelG81_EndZ.Top - 3

        LabelG81_StartZ.AutoSize = True
        LabelG81_StartZ.Left = 10
        LabelG81_StartZ.Top = LabelG81_EndZ.Top + LabelG81_EndZ.Height + 5

        remo.Left = prof.Left

        remo.Top = LabelG81_StartZ.Top - 3

        GroupIncrement.AutoSize = True
        LabelIncrement.AutoSize = True
        LabelIncrement.Top = 15
        LabelIncrement.Left = (GroupIncrement.Width - LabelIncrement.Width) / 2
        NumericIncrement.Top = LabelIncrement.Top + LabelIncrement.Height + 5
        NumericIncrement.Left = (GroupIncrement.Width - NumericIncrement.Width) / 2
        LabelIncrementComment.AutoSize = True
        LabelIncrementComment.Top = NumericIncrement.Top + NumericIncrement.Height + 5
        LabelIncrementComment.Left = (GroupIncrement.Width - LabelIncrementComment.Width) / 2

        GroupG83.AutoSize = True
        LabelG83_endz.Location = New Point(10, 15)
        prof2.Left = LabelG83_endz.Left + LabelG83_endz.Width + 15
        ER2.Left = prof2.Left
        passe2.Left = prof2.Left

        LabelG83_startZ.Location = New Point(10, LabelG83_endz.Top + LabelG83_endz.Height + 5)
        LabelG83_passe.Location = New Point(10, LabelG83_startZ.Top + LabelG83_startZ.Height + 5)
        prof2.Top = LabelG83_endz.Top - 3
        ER2.Top = LabelG83_startZ.Top - 3
        passe2.Top = LabelG83_passe.Top - 3

        ' The target group copies the tool change group's width, which has already been autosized
        ' above.
        GroupTarget.Width = GroupToolChange.Width

        LabelTargetNumToll.Location = New Point(10, 15)

        Ntrajoutil.Left = LabelTargetNumToll.Left + LabelTargetNumToll.Width + 15
        Ntrajoutil.Top = LabelTargetNumToll.Top
        Checkarrondir.Left = LabelTargetNumToll.Left
        Checkarrondir.Top = Ntrajoutil.Top + Ntrajoutil.Height + 5


        LabelTargetXval.Width = 50
        LabelTargetYval.Width = 50
        LabelTargetX.Left = Checkarrondir.Left
        LabelTargetX.Top = Checkarrondir.Top + Checkarrondir.Height + 3

        LabelTargetXval.Left = LabelTargetX.Left + LabelTargetX.Width
        LabelTargetXval.Top = LabelTargetX.Top

        LabelTargetY.Left = LabelTargetXval.Left + LabelTargetXval.Width
        LabelTargetY.Top = LabelTargetX.Top

        LabelTargetYval.Left = LabelTargetY.Left + LabelTargetY.Width
        LabelTargetYval.Top = LabelTargetX.Top


        editionbox.Top = LabelEditLarge.Top + LabelEditLarge.Height + 2
        editionbox.Width = editfeuil.Width - 10
        editionbox.Left = editfeuil.Width - editionbox.Width - 5

        ' All edit groups share the same top, just under editionbox, because only one of them is
        ' visible at a time.
        centerEditFeuil(GroupG81)
        GroupG81.Top = editionbox.Top + editionbox.Height + 5

        centerEditFeuil(GroupToolChange)
        GroupToolChange.Top = GroupG81.Top

        centerEditFeuil(GroupIncrement)
        GroupIncrement.Top = GroupG81.Top

        centerEditFeuil(GroupG83)

        GroupG83.Top = GroupG81.Top

        centerEditFeuil(GroupTarget)
        GroupTarget.Top = GroupG81.Top

        ButtonValidGcode.Width = editfeuil.Width - 10
        ButtonValidGcode.Height = 30
        ButtonValidGcode.Left = editfeuil.Width - ButtonValidGcode.Width - 5
        ButtonValidGcode.Top = editfeuil.Height - ButtonValidGcode.Height - 5

        TextResult.Height = 80
        TextResult.Left = ButtonValidGcode.Left
        TextResult.Width = ButtonValidGcode.Width
        TextResult.Top = ButtonValidGcode.Top - TextResult.Height - 5

    End Sub

    ''' <summary>
    ''' Centres any control horizontally in the edit sheet. obj is untyped, so Left and Width are
    ''' resolved at run time. The halved difference is rounded on assignment: a 211-wide sheet and a
    ''' 150-wide group give 30.5, which rounds to 30.
    ''' </summary>
    Private Sub centerEditFeuil(ByVal obj)
        obj.Left = (editfeuil.Width - obj.Width) / 2
    End Sub

    Private Sub outilnum_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OutilNum.ValueChanged
        genereoutilchang()

    End Sub
    Private Sub prof_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prof.ValueChanged
        generepercagechange()

    End Sub

    Private Sub remo_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles remo.ValueChanged
        generepercagechange()

    End Sub

    Private Sub prof2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prof2.ValueChanged
        generepercagechange2()
    End Sub

    Private Sub ER2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ER2.ValueChanged
        generepercagechange2()
    End Sub

    Private Sub passe2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles passe2.ValueChanged
        generepercagechange2()
    End Sub

    ''' <summary>
    ''' The three zoom items act as exclusive choices: each click sets similzoom and checks only
    ''' itself. The third item sets 15.
    ''' </summary>
    Private Sub fois1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois1.Click
        similzoom = 1
        fois1.Checked = True
        fois10.Checked = False
        fois100.Checked = False

    End Sub

    Private Sub fois10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois10.Click
        similzoom = 10
        fois1.Checked = False
        fois10.Checked = True
        fois100.Checked = False

    End Sub

    Private Sub fois100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois100.Click
        similzoom = 15
        fois1.Checked = False
        fois10.Checked = False
        fois100.Checked = True
    End Sub

    ''' <summary>
    ''' In renumbering mode the whole program is renumbered. In any other mode the preview text is
    ''' appended to the end of the program editor.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonValidGcode.Click
        If editionbox.SelectedIndex = 4 Then
            numauto()
            Exit Sub
        End If
        progaffich.AppendText(TextResult.Text)


    End Sub

    ''' <summary>
    ''' Same guarded reload as in originemenu_Click, so switching origin does not overwrite the new
    ''' row with the previous row's values.
    ''' </summary>
    Private Sub originebox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles originebox.SelectedIndexChanged
        stopenregorigin = 1
        Gdecx.Value = G55G59(originebox.SelectedIndex, 0)
        Gdecy.Value = G55G59(originebox.SelectedIndex, 1)
        Gdecz.Value = G55G59(originebox.SelectedIndex, 2)
        stopenregorigin = 0

    End Sub

    ''' <summary>
    ''' Copies the three boxes into the selected row of G55G59 unless a reload is in progress. It is
    ''' called on both ValueChanged and LostFocus, so edits typed into a box are also stored.
    ''' </summary>
    Private Sub enregorigine()
        If stopenregorigin = 0 Then
            G55G59(originebox.SelectedIndex, 0) = Gdecx.Value
            G55G59(originebox.SelectedIndex, 1) = Gdecy.Value
            G55G59(originebox.SelectedIndex, 2) = Gdecz.Value
        End If
    End Sub
    Private Sub Gdecx_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecx.ValueChanged
        enregorigine()
    End Sub
    Private Sub Gdecy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecy.ValueChanged
        enregorigine()
    End Sub
    Private Sub Gdecz_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecz.ValueChanged
        enregorigine()
    End Sub
    Private Sub Gdecx_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecx.LostFocus
        enregorigine()
    End Sub
    Private Sub Gdecy_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecy.LostFocus
        enregorigine()
    End Sub
    Private Sub Gdecz_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecz.LostFocus
        enregorigine()
    End Sub
    ''' <summary>
    ''' Hovering over the target group switches the tool mode to 39, so the next clicks on the
    ''' drawing pick points.
    ''' </summary>
    Private Sub GroupBox4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GroupTarget.MouseMove
        outil = 39
    End Sub

    Private Sub Ntrajoutil_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ntrajoutil.ValueChanged

    End Sub

    ''' <summary>
    ''' Any change to the program text marks it as unsaved, which controlenregistrement checks when
    ''' the form closes.
    ''' </summary>
    Private Sub prog_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles prog.TextChanged

        enregistrementfichier = 0


    End Sub

    Private Sub FormPrincipale_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        controlenregistrement()

    End Sub
    ''' <summary>
    ''' On closing, asks whether to save the program. It asks only when verifLicence() is not 0 and
    ''' the program has unsaved changes. Yes calls Enregistrerfichier; No lets the form close
    ''' without saving, since the close is never cancelled.
    ''' </summary>
    Private Sub controlenregistrement()
        Dim reponse As DialogResult
        If verifLicence() = 0 Then Exit Sub

        If enregistrementfichier <> 0 Then Exit Sub
        If LangageApplication = "fr-FR" Then
            reponse = MessageBox.Show(Me, "Attention, vous n'enregistrez pas actuellement votre programme! Vous voulez vous inscrire?", "Attention", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        Else
            reponse = MessageBox.Show(Me, "Be careful you do not currently save your program! You want to register?", "Caution", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        End If
        If reponse = Windows.Forms.DialogResult.Yes Then
            Enregistrerfichier()

        End If


    End Sub

    ''' <summary>
    ''' Renumbers by prefixing "N0005 " to the text, then inserting an N word after each line feed,
    ''' adding NumericIncrement each time. With increment 10, the second line gets "N0015 " and the
    ''' third "N0025 ". Numbers are zero-padded to four digits, and longer numbers are kept whole.
    ''' Text without a line feed only gets "N0005 ". A trailing line feed numbers the empty last
    ''' line. Existing N words are not removed.
    ''' </summary>
    Private Sub numauto()
        Dim ch As String
        ch = progaffich.Text
        Dim noligne As Integer
        Dim newligne As Integer
        Dim lencar As Long
        Dim intnewligne As String
        newligne = 5
        noligne = 0
        lencar = ch.Length
        ch = "N0005 " & ch

        noligne = ch.IndexOf(Chr(10), noligne + 1)
        While noligne <> -1
            newligne = newligne + NumericIncrement.Value
            intnewligne = newligne
            Select Case intnewligne.Length
                Case 0
                    intnewligne = "0000"
                Case 1
                    intnewligne = "000" & intnewligne
                Case 2
                    intnewligne = "00" & intnewligne
                Case 3
                    intnewligne = "0" & intnewligne
            End Select
            intnewligne = "N" & intnewligne
            intnewligne = intnewligne & " "
            ' Mid is 1-based, so the first noligne+1 characters end with the line feed at
            ' zero-based index noligne. The new number goes right after it.
            ch = Mid(ch, 1, noligne + 1) & intnewligne & Mid(ch, noligne + 2)
            ' The search restarts just past the line feed, so it skips over the inserted number
            ' and finds the next original line end.
            noligne = ch.IndexOf(Chr(10), noligne + 1)

        End While
        progaffich.Text = ch


    End Sub

    ''' <summary>
    ''' When the editor selection is non-empty and shorter than 22 characters, its trimmed
    ''' upper-case form is put into Gdecouvre and the help lookup runs. This repeats on every tick
    ''' while the selection stays the same.
    ''' </summary>
    Private Sub Timeraide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timeraide.Tick

        TextHelp = progaffich.SelectedText
        If TextHelp.Length < 22 And TextHelp <> "" Then
            Gdecouvre.Text = UCase(Trim(TextHelp))
            controlaide()

        End If
    End Sub
    ''' <summary>
    ''' Widens the help sheet by 30 pixels per tick up to 481 (16 ticks from 1) and redraws the help
    ''' content at each width.
    ''' </summary>
    Private Sub Timeaide_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timeaide.Tick
        If aidefeuil.Width >= 475 Then Exit Sub
        aidefeuil.Width = aidefeuil.Width + 30
        aidemenu.Left = aidefeuil.Left + aidefeuil.Width
        HelpContetPanel()
    End Sub

    ''' <summary>
    ''' Widens the practice sheet up to 271 (9 ticks from 1) and resizes its contents on each step.
    ''' </summary>
    Private Sub TimerPractice_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerPractice.Tick
        If practicefeuil.Width >= 250 Then Exit Sub
        practicefeuil.Width = practicefeuil.Width + 30

        ongletpractice.Left = practicefeuil.Left + practicefeuil.Width
        resizePractice()

    End Sub


    ''' <summary>
    ''' Toggles the help sheet the same way as the other tabs: it hides the other tabs while open,
    ''' and on a second click collapses everything and stops the trajectory timer.
    ''' </summary>
    Private Sub aidemenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles aidemenu.Click
        PanelRecentFile.Visible = False
        appliqueFD()

        If Timeaide.Enabled = False Then
            Timeaide.Enabled = True
            aidefeuil.Visible = True
            editmenu.Visible = False
            originemenu.Visible = False
            infomenu.Visible = False
            ongletpractice.Visible = False

        Else

            Timeaide.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False

    End Sub


End Class
End Namespace
