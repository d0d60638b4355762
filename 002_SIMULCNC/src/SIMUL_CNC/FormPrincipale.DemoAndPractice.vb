' Partial form code for the main window. It builds the on-screen key grid, lays out several side
' sheets, gathers subprogram files into one text block, configures and loads demo programs, and
' starts an external estimate process on the current program. It also checks practice lessons
' against the drawing and program text, and runs a hand-drawn control panel with start, stop and
' step buttons and a dragged speed knob. The demo flow is ModeDemo → placeDemo (which calls
' ChargeDemo partway) → tool table → parameter search → translation. The Paint handler sets the
' button rectangles that the mouse handlers then hit-test, and NumberBtn and potentio are shared
' between paint and mouse code.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Text
Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out one key per character of the string in a left-to-right, top-to-bottom grid. Each
    ''' key is a PictureBox showing RacBase's image, with a Label inset 10 px on every side. With a
    ''' 200 px wide panel and 60 px keys, tx goes 60, 120, then 180, which is more than 140, so each
    ''' row holds three keys. Characters that do not fit vertically are dropped.
    ''' </summary>
    Private Sub initializeClavier()
        ' Clearing first stops repeated calls from stacking a second set of keys on the old ones.
        PanelClavier.Controls.Clear()
        Dim str As String = "XYZONGPTDIJABCH0123456789"
        Dim i As Int32 = 0
        Dim tx As Integer = 0
        Dim ty As Integer = 0
        While i < str.Length
            Dim cmd As New PictureBox
            cmd.Image = RacBase.Image
            cmd.Cursor = Cursors.Hand
            cmd.Left = tx
            cmd.Top = ty
            cmd.SizeMode = PictureBoxSizeMode.AutoSize
            PanelClavier.Controls.Add(cmd)
            ' The bottom check runs after Add, so the overflowing key stays in the panel but is
            ' hidden, and no later character gets a key.
            If (cmd.Top + cmd.Height) > PanelClavier.Height Then
                cmd.Visible = False
                Exit While
            End If
            Dim lb As New Label
            lb.TextAlign = ContentAlignment.MiddleCenter
            lb.Font = New System.Drawing.Font(FontFamily.GenericSerif, 22, FontStyle.Bold)
            lb.ForeColor = Color.Black
            lb.BackColor = Color.FromArgb(231, 232, 255)
            ' Mid$ is 1-based, so the 0-based counter is shifted by one.
            lb.Text = Mid$(str, i + 1, 1)
            lb.Left = cmd.Left + 10
            lb.Top = cmd.Top + 10
            lb.Width = cmd.Width - 20
            lb.Height = cmd.Height - 20
            lb.Cursor = Cursors.Hand
            PanelClavier.Controls.Add(lb)
            ' The label is raised to the top of the z-order so its character shows above the key
            ' picture.
            lb.BringToFront()
            tx = tx + cmd.Width
            If tx > (PanelClavier.Width - cmd.Width) Then
                tx = 0
                ty = ty + cmd.Height
            End If
            i = i + 1
        End While
        ' The open-program control is placed directly under the key panel, aligned to its left
        ' edge.
        RacOpenProg.Visible = True
        RacOpenProg.BackColor = Color.Black
        RacOpenProg.Left = PanelClavier.Left
        RacOpenProg.Top = PanelClavier.Top + PanelClavier.Height + 0
    End Sub

    ''' <summary>
    ''' Fits the help panel inside aidefeuil with a 10 px side margin and a 30 px top offset. The
    ''' label leaves 170 px on its right, and the image starts 10 px past the label, which leaves
    ''' about 160 px for the image.
    ''' </summary>
    Private Sub HelpContetPanel()
        PanelHelpContext.Height = aidefeuil.Height - 40
        PanelHelpContext.Width = aidefeuil.Width - 20
        PanelHelpContext.Left = 10
        PanelHelpContext.Top = 30
        Labelaide.Width = PanelHelpContext.Width - 170
        Labelaide.Height = PanelHelpContext.Height - 40
        Labelaide.Left = 10
        Labelaide.Top = 25
        imageaide.Left = Labelaide.Left + Labelaide.Width + 10
        imageaide.Top = 2
    End Sub

    Private Sub P_Options_time_Click(ByVal sender As Object, ByVal  e As System.EventArgs) Handles P_Options_time.Click
        Dim myform As New Options_Time
        myform.Show()
    End Sub

    ''' <summary>
    ''' Stores the answer to the subprogram prompt (1 for yes, 2 for no) and hides the prompt.
    ''' </summary>
    Private Sub SubRoutineYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubRoutineYes.Click
        subProgramme = 1
        SubProgramDetect.Visible = False
    End Sub

    Private Sub SubRoutineNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SubRoutineNo.Click
        subProgramme = 2
        SubProgramDetect.Visible = False
    End Sub

    ''' <summary>
    ''' Builds one text from the subprograms referenced by the current program. The result starts
    ''' with sl. Each file named in program_1 or program_2 is appended, and then the file that each
    ''' of those names in its own program_1 is appended after another sl. Only two levels of nesting
    ''' are followed. Any exception returns an empty string, so partial results are discarded.
    ''' </summary>
    Public Function LoadAllSubRoutine(ByVal xfile As String) As String
        LoadAllSubRoutine = sl
        Try
            ' saveTemp must run first so temp.tim holds the current editor content before it is
            ' searched for subprogram references.
            saveTemp()
            Dim mainProg As New haveSubProgram(UserFolder + "\temp.tim")
            mainProg.LoadFile(UserFolder + "\temp.tim", xfile)
            If Not mainProg.program_1 = "" Then
                LoadAllSubRoutine = LoadAllSubRoutine + LoadSubRoutine(mainProg.program_1)
                Dim haveprog1 As New haveSubProgram(mainProg.program_1)
                ' The nested search passes the subprogram's own path as both arguments of
                ' LoadFile.
                haveprog1.LoadFile(mainProg.program_1, mainProg.program_1)
                If Not haveprog1.program_1 = "" Then
                    LoadAllSubRoutine = LoadAllSubRoutine + sl + LoadSubRoutine(haveprog1.program_1)
                End If
            End If
            If Not mainProg.program_2 = "" Then
                LoadAllSubRoutine = LoadAllSubRoutine + LoadSubRoutine(mainProg.program_2)
                Dim haveprog2 As New haveSubProgram(mainProg.program_1)
                haveprog2.LoadFile(mainProg.program_2, mainProg.program_2)
                If Not haveprog2.program_1 = "" Then
                    LoadAllSubRoutine = LoadAllSubRoutine + sl + LoadSubRoutine(haveprog2.program_1)
                End If
            End If
            Return LoadAllSubRoutine
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Reads a file as ASCII, one line at a time, into a string that starts with vbCrLf and puts
    ''' vbCrLf after every line. Lines "A" and "B" give CRLF A CRLF B CRLF. A missing or unreadable
    ''' file is swallowed, and whatever was read so far is returned, which is at least the leading
    ''' vbCrLf.
    ''' </summary>
    Public Function LoadSubRoutine(ByVal xfile As String) As String
        Dim Str As String = vbCrLf
        Dim buf As String = Str
        Dim t_prog As String = Str
        Try
            Using fs As Stream = File.OpenRead(xfile)
                Using sr As StreamReader = New StreamReader(fs, System.Text.Encoding.ASCII)
                    sr.BaseStream.Seek(0, SeekOrigin.Begin)
                    Dim j As Integer = 0
                    ' Peek returns -1 at the end of the stream, which ends the loop.
                    While sr.Peek > -1
                        Dim lines As String = sr.Peek
                        buf = sr.ReadLine
                        t_prog = t_prog + buf + Str
                        j = j + 1
                    End While
                End Using
            End Using
        Catch ex As Exception

        End Try
        Return t_prog
    End Function

    ''' <summary>
    ''' Loads the demo file and prepares the display. prog.Text is derived from progaffich.Text, so
    ''' lectureFILE must have filled progaffich by this point.
    ''' </summary>
    Friend Sub ChargeDemo()
        lectureFILE(FileDemo)
        Labelprog.Text = FileDemo
        dessineoutil.Checked = True
        simuloutil.Checked = True
        ' Fixed trajectory speed interval for demos.
        vitesseIntervale = 40
        ' First sl is collapsed to vbLf, then every vbLf is expanded back to sl. Existing sl
        ' separators and bare vbLf both end up as sl, without doubling.
        prog.Text = progaffich.Text.Replace(sl, vbLf)
        prog.Text = prog.Text.Replace(vbLf, sl)
        Call ColorationSyntaxique.RTB_Color_Rapide(progaffich)
        resizeContains()
        ' Reformatting runs last, after coloring and relayout, and replaces prog.Text with the
        ' formatted version.
        prog.Text = transforme_langage.REMISEENFORMEprogramme(prog.Text)
    End Sub

    ''' <summary>
    ''' Chooses the machine type index, the start offsets depax/depay and the configbox label from
    ''' substrings of FileDemo. The tests run in order and later matches overwrite earlier ones. A
    ''' name caught by the first milling test and also by a later specific test ends with the later
    ''' values, for example -20/-20 replaced by -60/-60 and the label changed to AUTO - GCODE.
    ''' </summary>
    Friend Sub placeDemo()
        sautimage = 2
        ' Clears the old program text before the new demo is loaded.
        prog.Text = ""
        ' IndexOf is case-sensitive, which is why both capitalizations are tested. Milling names
        ' select index 0 and turning names select index 1.
        If (FileDemo.IndexOf("Fraisage") <> -1) Or (FileDemo.IndexOf("fraisage") <> -1) Or (FileDemo.IndexOf("FanucWithParams") <> -1) Or (FileDemo.IndexOf("FanucExtraExample") <> -1) Or (FileDemo.IndexOf("Fraisage_Percage_Fanuc") <> -1) Then
            typecnc2.SelectedIndex = 0
            depax.Text = "-20"
            depay.Text = "-20"
        ElseIf (FileDemo.IndexOf("Tournage") <> -1) Or (FileDemo.IndexOf("Lathe") <> -1) Or (FileDemo.IndexOf("tournage") <> -1) Or (FileDemo.IndexOf("HeidenhainCNCPilot620") <> -1) Or (FileDemo.IndexOf("fagor_lathe_8065") <> -1) Or (FileDemo.IndexOf("Fagor8055tPARTA") <> -1) Then
            typecnc2.SelectedIndex = 1
            depax.Text = "5"
            depay.Text = "60"
        End If
        If (FileDemo.IndexOf("Milling_gbr_file") <> -1) Then
            typecnc2.SelectedIndex = 0
            depax.Text = "-2"
            depay.Text = "-2"
        End If

        ' Index 4 is the value that BtnStopAction and BtnStepAction treat as the 3D milling window
        ' path.
        If (FileDemo.IndexOf("MillingFanuc3D") <> -1) Then
            typecnc2.SelectedIndex = 4
        End If

        If (FileDemo.IndexOf("FraisageNum720") <> -1) Then
            typecnc2.SelectedIndex = 4
        End If

        If (FileDemo.IndexOf("SiemensSinumerik840D") <> -1) Then
            typecnc2.SelectedIndex = 1
        End If

        If (FileDemo.IndexOf("heidenhain1") <> -1) Then
            typecnc2.SelectedIndex = 0
            configbox.Text = "HEIDENHAIN CODE"
            depax.Text = "-30"
            depay.Text = "-30"
        End If

        If (FileDemo.IndexOf("HASS_G12_Circular_Pocket") <> -1) Then
            typecnc2.SelectedIndex = 0
            configbox.Text = "AUTO - GCODE"
            depax.Text = "-30"
            depay.Text = "-30"
        End If

        ' ChargeDemo runs in the middle of this method: the machine type and offsets above are
        ' already set when the file loads and the layout resizes, and the configbox choices below
        ' are applied afterwards.
        Call ChargeDemo()
        ' This exact file name is tested first so it keeps the AUTO label instead of falling into
        ' the generic substring checks in the Else branch.
        If (FileDemo.IndexOf("TournageFanuc.txt") <> -1) Then
            configbox.Text = "AUTO - GCODE"
        Else
            ' A name can match both substrings, in which case the second test wins because it runs
            ' later.
            If FileDemo.IndexOf("Num") <> -1 Then
                configbox.Text = "Num 1060"
            End If
            If FileDemo.IndexOf("Fanuc") <> -1 Then
                configbox.Text = "FANUC G-CODE"
            End If
        End If

        If (FileDemo.IndexOf("Fraisage_Percage_Fanuc") <> -1) Then
            depax.Text = "-60"
            depay.Text = "-60"
            configbox.Text = "AUTO - GCODE"
        End If

        If FileDemo.IndexOf("FanucWithParams") <> -1 Then
            depax.Text = "-30"
            depay.Text = "-30"
            configbox.Text = "AUTO - GCODE"
        End If

        If FileDemo.IndexOf("Fraisage_profil") <> -1 Then
            depax.Text = "-30"
            depay.Text = "-30"
            configbox.Text = "AUTO - GCODE"
        End If
        If FileDemo.IndexOf("SiemensSinumerik840D") <> -1 Then
            depax.Text = "5"
            depay.Text = "60"
            configbox.Text = "AUTO - GCODE"
        End If
        If FileDemo.IndexOf("HeidenhainCNCPilot620") <> -1 Then
            depax.Text = "5"
            depay.Text = "60"
            configbox.Text = "AUTO - GCODE"
        End If
        If FileDemo.IndexOf("FanucLathe10T_A") <> -1 Then
            depax.Text = "5"
            depay.Text = "60"
            configbox.Text = "AUTO - GCODE"
        End If
        If FileDemo.IndexOf("siemens_s3") <> -1 Then
            depax.Text = "5"
            depay.Text = "60"
            configbox.Text = "AUTO - GCODE"
        End If
        ' This lowercase test also forces machine index 1, whatever index was picked earlier.
        If FileDemo.IndexOf("fagor") <> -1 Then
            typecnc2.SelectedIndex = 1
            depax.Text = "5"
            depay.Text = "60"
            configbox.Text = "FAGOR G-CODE"
        End If

        If FileDemo.IndexOf("Milling_gbr_file") <> -1 Then
            configbox.Text = "AUTO - GCODE"
        End If
    End Sub

    ''' <summary>
    ''' Runs the whole demo set-up in a fixed order. placeDemo loads and configures the file, the
    ''' demo tool table is filled, demo mode is flagged, parameters are searched in the normalized
    ''' program text, and then the program is translated.
    ''' </summary>
    Friend Sub ModeDemo()
        placeDemo()
        Call InitializeToolDemo()
        demo = 1
        'Affiche de progamme
        chercheparams.RetrouverParams(progaffich.Text.Replace(sl, vbLf).Replace(vbLf, sl))
        traductionProgramme(False)
    End Sub

    ''' <summary>
    ''' Fills the demo tool table: Tdon for tools 1–12, and Tourdon columns 0 and 1 for tools 1–12
    ''' and tool 16. Tools 13–15 and index 0 are not touched here and keep their previous values.
    ''' </summary>
    Private Sub InitializeToolDemo()
        Tdon(1) = 8
        Tdon(2) = 5
        Tdon(3) = 2
        Tdon(4) = 5
        Tdon(5) = 6
        Tdon(6) = 10.25
        Tdon(7) = 12
        Tdon(8) = 16
        Tdon(9) = 20
        Tdon(10) = 22
        Tdon(11) = 23
        Tdon(12) = 35
        Tourdon(1, 0) = 4
        Tourdon(2, 0) = 30
        Tourdon(3, 0) = 4
        Tourdon(4, 0) = 2
        Tourdon(5, 0) = 20
        Tourdon(6, 0) = 2
        Tourdon(7, 0) = 2
        Tourdon(8, 0) = 2
        Tourdon(9, 0) = 2
        Tourdon(10, 0) = 3
        Tourdon(11, 0) = 23
        Tourdon(12, 0) = 2
        Tourdon(16, 0) = 5
        'set l'angle des outils
        Tourdon(1, 1) = 1
        Tourdon(2, 1) = 5
        Tourdon(3, 1) = 3
        Tourdon(4, 1) = 4
        Tourdon(5, 1) = 5
        Tourdon(6, 1) = 1
        Tourdon(7, 1) = 2
        Tourdon(8, 1) = 3
        Tourdon(9, 1) = 4
        Tourdon(10, 1) = 6
        Tourdon(11, 1) = 5
        Tourdon(12, 1) = 5
        Tourdon(16, 1) = 5
    End Sub

    ''' <summary>
    ''' Stacks the origin label, the combo box and the three Gdec fields in one column to the right
    ''' of the origin picture. The column width is the sheet width minus the picture's right edge
    ''' minus 10. For example, a width of 300 with the picture at left 10 and width 90 gives 190.
    ''' Widths of 10 px or less are ignored, so the controls keep their last widths.
    ''' </summary>
    Private Sub origifeuil_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles origifeuil.Resize
        LabelOrigine.Left = PictureOrigine.Left + PictureOrigine.Width
        LabelOrigine.Height = 30
        Dim xwidth As Integer
        xwidth = origifeuil.Width - (PictureOrigine.Left + PictureOrigine.Width) - 10
        If xwidth > 10 Then
            LabelOrigine.Width = xwidth
            originebox.Left = LabelOrigine.Left
            originebox.Top = LabelOrigine.Top + LabelOrigine.Height
            originebox.Width = xwidth
            Gdecx.Left = LabelOrigine.Left
            Gdecx.Width = xwidth
            Gdecy.Left = LabelOrigine.Left
            Gdecy.Width = xwidth
            Gdecz.Left = LabelOrigine.Left
            Gdecz.Width = xwidth
        End If
    End Sub

    Private Sub infofeuil_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles infofeuil.Resize
        Label30.Top = 2
        Label30.Left = 10
        Label30.Width = infofeuil.Width - 20
        Label30.Height = 24
    End Sub

    Private Sub aidefeuil_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles aidefeuil.Resize
        LabelHelpContext.Top = 2
        LabelHelpContext.Left = 10
        LabelHelpContext.Width = aidefeuil.Width - 20
        LabelHelpContext.Height = 24
    End Sub

    Private Sub BtnEstimate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEstimate.Click
        launchMachiningEstimate()
    End Sub

    ''' <summary>
    ''' Writes the program to prog_temp_simul.txt and opens the estimate executable from the
    ''' application folder on it. Programs at or above limitlignes lines are copied from the file on
    ''' disk named in Labelprog. Nothing happens if that file is missing. Smaller programs are
    ''' written from the editor text with line breaks normalized.
    ''' </summary>
    Private Sub launchMachiningEstimate()
        If nblignes >= limitlignes Then
            If Not System.IO.File.Exists(Labelprog.Text) Then
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
            ' The button stays disabled and the wait cursor stays on until TimerReEstimate's first
            ' tick restores them.
            BtnEstimate.Enabled = False
            CopieFileExecute(Labelprog.Text, UserFolder + "\prog_temp_simul.txt")
            TimerReEstimate.Enabled = True
        Else
            Dim progtemp As String
            progtemp = progaffich.Text
            progtemp = progtemp.Replace(sl, vbLf)
            progtemp = progtemp.Replace(vbLf, sl)
            WriteTexte(UserFolder + "\prog_temp_simul.txt", progtemp)
        End If
        Dim xpath As String = Application.StartupPath & "/MachiningEstimate.exe"
        If Not System.IO.File.Exists(xpath) Then
            Exit Sub
        End If
        Dim iprocess As New System.Diagnostics.Process
        iprocess.StartInfo.FileName = xpath
        ' The path is wrapped in double quotes so a user folder containing spaces reaches the
        ' process as one argument.
        iprocess.StartInfo.Arguments = Chr(34) & UserFolder & "\prog_temp_simul.txt" & Chr(34)
        iprocess.Start()
    End Sub

    ''' <summary>
    ''' One-shot timer: it ends the busy state of the estimate button and then disables itself.
    ''' </summary>
    Private Sub TimerReEstimate_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReEstimate.Tick
        Me.Cursor = System.Windows.Forms.Cursors.Default
        BtnEstimate.Enabled = True
        TimerReEstimate.Enabled = False
    End Sub

    Private Sub BtnBrut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnBrut.Click
        Dim myform As New DefineBrut
        myform.Show()
    End Sub

    ''' <summary>
    ''' Toggles practice mode using TimerPractice's enabled state. The first click shows the
    ''' practice sheet and hides the other sheets. The next click stops the timer and restores the
    ''' edit layout through initialedit. Both paths stop the drawing's trajectory timer.
    ''' </summary>
    Private Sub ongletpractice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ongletpractice.Click
        PanelRecentFile.Visible = False
        appliqueFD()
        If Not TimerPractice.Enabled Then
            TimerPractice.Enabled = True
            aidefeuil.Visible = False
            editmenu.Visible = False
            originemenu.Visible = False
            infomenu.Visible = False
            ongletpractice.Visible = True
            practicefeuil.Visible = True
        Else
            TimerPractice.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False
    End Sub

    ''' <summary>
    ''' Stacks the practice title, code label, code box and button vertically with 5 px gaps, and
    ''' right-aligns the button with the code box.
    ''' </summary>
    Private Sub resizePractice()
        LabelPractice.Left = 0
        LabelPractice.Top = 0
        LabelPractice.Width = practicefeuil.Width
        LabelPractice.Height = 30
        LabelCodeP.Left = 10
        LabelCodeP.Top = LabelPractice.Top + LabelPractice.Height + 5
        CodeP.Top = LabelCodeP.Top + LabelCodeP.Height + 5
        CodeP.Left = 10
        CodeP.Width = practicefeuil.Width - 20
        BtnActiveCodeP.Left = CodeP.Left + CodeP.Width - BtnActiveCodeP.Width
        BtnActiveCodeP.Top = CodeP.Top + CodeP.Height + 5
    End Sub

    ''' <summary>
    ''' The typed code is upper-cased to build the lesson path, so "ab12" looks for
    ''' practices\AB12.xml under the startup folder. A found lesson is loaded, practice mode is
    ''' left, and the control panel is shown.
    ''' </summary>
    Private Sub BtnActiveCodeP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnActiveCodeP.Click
        Dim xfile As String = Application.StartupPath & "\practices\" & CodeP.Text.ToUpper & ".xml"
        If (System.IO.File.Exists(xfile) = True) Then
            LabelCode.Text = CodeP.Text.ToUpper
            ActualLesson = ChargeLessons.OuvrirDataLessons(xfile)
            TimerPractice.Enabled = False
            initialedit()
            PanelControlPractice.Visible = True
        Else
            MsgBox("Not valid!")
        End If
    End Sub

    ''' <summary>
    ''' Checks the user's work against ActualLesson in two passes. First, every expected entity
    ''' missing from the entities converted from the current drawing is drawn in red and counted.
    ''' Second, every control word missing from the program text is reported. The messages are
    ''' joined with sl and shown above the control panel, or the label is hidden when nothing is
    ''' missing. Without a loaded lesson nothing happens.
    ''' </summary>
    Private Sub BtnControlPractice_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles BtnControlPractice.Click
        If Not ActualLesson Is Nothing Then
            Dim nerr As Integer = 0
            If Not fd Is Nothing Then
                'les lignes tracees
                fd.DeleteDessinRed()
                fd.Timertraject.Enabled = False
                Dim xcentitys As CEntitys = fd.ConvertToCentitys(fd)
                Dim i As Integer
                For i = 0 To ActualLesson.entityControl.Count - 1
                    Dim cent As CEntity = ActualLesson.entityControl.Item(i)
                    If fd.Find_Centity(xcentitys, cent) = False Then
                        fd.addCentityRed(cent)
                        nerr = nerr + 1
                    End If
                Next
            End If
            LabelCommentPractice.Text = ""
            If nerr > 0 Then
                LabelCommentPractice.Text = LabelCommentPractice.Text & TrajectoryImcomplet.Text & sl
                fd.zoomEtendu()
            End If

            Dim i2 As Integer
            ' Control words are read until the first empty entry, at most indices 0 to 100.
            For i2 = 0 To 100
                If ActualLesson.motsControl(i2) = "" Then
                    Exit For
                End If
                Dim xs As String = ActualLesson.motsControl(i2)
                xs = xs.ToUpper
                ' The condition is true when the word is absent. Both sides are upper-cased, so
                ' "g41" is searched as "G41".
                If Not prog.Text.ToUpper.IndexOf(xs) <> -1 Then
                    Dim xws As String = WordCNCnotfind.Text
                    ' The message template's {0} placeholder receives the missing word.
                    xws = xws.Replace("{0}", xs)
                    LabelCommentPractice.Text = LabelCommentPractice.Text & xws & sl
                End If
            Next
            If Not LabelCommentPractice.Text = "" Then
                LabelCommentPractice.Visible = True
                LabelCommentPractice.Left = PanelControlPractice.Left
                ' The comment label sits 2 px above the control panel.
                LabelCommentPractice.Top = PanelControlPractice.Top - LabelCommentPractice.Height - 2
            Else
                LabelCommentPractice.Visible = False
            End If
        End If
    End Sub

    Private Sub ExportToPractice_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToPractice.Click
        ' Export is refused when verifLicence returns 0.
        If verifLicence() = 0 Then
            MessageBox.Show(StrNotInDemo)
            Exit Sub
        End If
        Dim myform As New ExportPracticeForm(fd)
        myform.Show()
    End Sub

    Private Sub LabelClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelClose.Click
        PanelControlPractice.Visible = False
    End Sub

    Private Sub LabelCommentPractice_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelCommentPractice.Click
        LabelCommentPractice.Visible = False
    End Sub

    Private Sub LinkBuySimulCNC_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkBuySimulCNC.LinkClicked
        LaunchLicence()
    End Sub

    Private Sub PictureInterface_MouseUp(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureInterface.MouseUp
        ' Releasing the mouse ends the knob drag started in MouseDown.
        potentoutil = 0
    End Sub

    ''' <summary>
    ''' Recomputes the start, stop, step and knob-marker rectangles on every paint, and the mouse
    ''' handlers hit-test these. The buttons form a column 82 px from the right of PanelContains,
    ''' starting at Y 25, or 70 in demo mode, and spaced 75 px apart. The button whose index equals
    ''' NumberBtn is drawn with its pressed image. Each button is drawn only when its image file
    ''' exists.
    ''' </summary>
    Private Sub PictureInterface_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureInterface.Paint
        Dim stringFormat As New StringFormat()
        stringFormat.Alignment = StringAlignment.Center
        stringFormat.LineAlignment = StringAlignment.Center
        Dim myFont As New Font(FontFamily.GenericSansSerif, 10, FontStyle.Bold, GraphicsUnit.Pixel)
        Dim xY As Integer = 25
        If MODE_DEMO = True Then
            xY = 70
        End If
        If System.IO.File.Exists(ImgStart) Then
            btnStart.X = PanelContains.Width - 82
            btnStart.Y = xY
            Dim myBrush As New SolidBrush(Color.White)
            If NumberBtn = 0 Then
                myBrush.Color = Color.Gray
            End If
            If NumberBtn = 0 Then
                DrawImageFile(e.Graphics, ImgStartP, btnStart)
            Else
                DrawImageFile(e.Graphics, ImgStart, btnStart)
            End If
            myBrush.Dispose()
        End If
        If System.IO.File.Exists(ImgStop) Then
            btnStop.X = btnStart.X
            btnStop.Y = btnStart.Y + 75
            Dim myBrush As New SolidBrush(Color.Black)
            If NumberBtn = 1 Then
                myBrush.Color = Color.Gray
            End If
            If NumberBtn = 1 Then
                DrawImageFile(e.Graphics, ImgStopP, btnStop)
            Else
                DrawImageFile(e.Graphics, ImgStop, btnStop)
            End If
            myBrush.Dispose()
        End If
        If MODE_DEMO = False Then
            If System.IO.File.Exists(ImgStep) Then
                btnStep.X = btnStart.X
                btnStep.Y = btnStop.Y + 75
                Dim myBrush As New SolidBrush(Color.Black)
                If NumberBtn = 2 Then
                    myBrush.Color = Color.Gray
                End If
                If NumberBtn = 2 Then
                    DrawImageFile(e.Graphics, ImgStepP, btnStep)
                Else
                    DrawImageFile(e.Graphics, ImgStep, btnStep)
                End If
                myBrush.Dispose()
            End If
        Else
            ' In demo mode the step button is not drawn, and its rectangle is moved down to Y 500
            ' instead of below the stop button.
            btnStep.Y = 500
        End If
        Dim encoche_ptsb As New Point(0, 0)
        ' The marker lies on a 60 px circle around encochePts. AngleEncoche is multiplied by
        ' radians before Math.Cos/Sin, which take radians. Screen Y grows downward, so a larger
        ' angle moves the marker clockwise.
        encoche_ptsb.X = encochePts.X + 60 * Math.Cos(AngleEncoche * radians)
        encoche_ptsb.Y = encochePts.Y + 60 * Math.Sin(AngleEncoche * radians)
        ' The rectangle origin is moved 7 px up and left of the computed point.
        btnEncoche.X = encoche_ptsb.X - 7
        btnEncoche.Y = encoche_ptsb.Y - 7
        If System.IO.File.Exists(ImgEncoche) Then
            DrawImageFile(e.Graphics, ImgEncoche, btnEncoche)
        End If
        myFont.Dispose()
        stringFormat.Dispose()
    End Sub
    ''' <summary>
    ''' Loads the image from disk on every call and disposes it right after drawing, so the file is
    ''' not kept open between paints.
    ''' </summary>
    Private Sub DrawImageFile(ByVal g As Graphics, ByVal path As String, ByVal rect As Rectangle)
        Using img As Image = Image.FromFile(path)
            g.DrawImage(img, rect)
        End Using
    End Sub
    ''' <summary>
    ''' A press with X &lt; 200 starts a knob drag and stores the start X and the current potentio.
    ''' Each button hit sets NumberBtn and repaints synchronously, so the pressed image shows before
    ''' the action runs.
    ''' </summary>
    Private Sub PictureInterface_MouseDown(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureInterface.MouseDown
        If e.X < 200 Then
            potentiox = e.X
            tempopotentio = potentio
            potentoutil = 1
        End If
        Dim MouseC As Point = New Point(e.X, e.Y)
        If IsInRectangle(MouseC, btnStart) Then
            NumberBtn = 0
            PictureInterface.Refresh()
            BtnStartAction()
        End If
        If IsInRectangle(MouseC, btnStop) Then
            NumberBtn = 1
            PictureInterface.Refresh()
            BtnStopAction()
        End If
        If IsInRectangle(MouseC, btnStep) Then
            NumberBtn = 2
            PictureInterface.Refresh()
            BtnStepAction()
        End If
    End Sub
    ''' <summary>
    ''' Chooses the cursor and, while dragging, maps horizontal movement to potentio at 1 step per 5
    ''' px, clamped to 0–29. Starting at 10 and moving 23 px right gives 10 + 4.6, which converts to
    ''' 15. Moving 60 px left gives -2, which becomes 0.
    ''' </summary>
    Private Sub PictureInterface_MouseMove(sender As System.Object, e As System.Windows.Forms.MouseEventArgs) Handles PictureInterface.MouseMove
        Dim MouseCursor_ As Boolean = False
        Dim MouseC As Point = New Point(e.X, e.Y)
        If IsInRectangle(MouseC, btnStart) Then

            MouseCursor_ = True
        End If
        If IsInRectangle(MouseC, btnStop) Then

            MouseCursor_ = True
        End If
        If IsInRectangle(MouseC, btnStep) Then
            MouseCursor_ = True
        End If

        If potentoutil = 1 Then
            PictureInterface.Cursor = Cursors.SizeWE
        Else
            If MouseCursor_ Then
                PictureInterface.Cursor = Cursors.Hand
            Else
                PictureInterface.Cursor = Cursors.Default
            End If
        End If
        If potentoutil = 1 Then
            Dim Deplac As Single = (e.X - potentiox) / 5
            Dim dif As Integer = tempopotentio + Deplac
            If dif <= 0 Then
                dif = 0
            End If

            ' Values of 30 or more become 29, so 29 is the top setting.
            If dif >= 30 Then
                dif = 29
            End If
            potentio = dif
            fd.appliqueavance(dif)

        End If

        ' Recomputed on every move, even without a drag. Setting 0 gives 155 and setting 29 gives
        ' 155 + CInt(227.17) = 382.
        AngleEncoche = 155 + CInt(7.833333333333333 * potentio)
        PictureInterface.Refresh()
    End Sub

    ''' <summary>
    ''' The comparisons are strict, so a point lying exactly on a rectangle edge counts as outside.
    ''' </summary>
    Private Function IsInRectangle(ByVal MouseC As Point, ByVal rec As Rectangle) As Boolean
        Dim MouseInReturn As Boolean = False

        If (MouseC.X > rec.X And MouseC.Y > rec.Y) Then
            If (MouseC.X < (rec.X + rec.Width) And MouseC.Y < (rec.Y + rec.Height)) Then
                MouseInReturn = True
            End If
        End If
        Return MouseInReturn
    End Function
    ''' <summary>
    ''' The loading picture is visible only while Bstart runs on the UI thread.
    ''' </summary>
    Private Sub BtnStartAction()
        STEPbySTEP = False
        PicLoad.Visible = True
        startstop.Image = bvert.Image
        startstop.Cursor = Cursors.WaitCursor
        Bstart()
        PicLoad.Visible = False
    End Sub
    Private Sub BtnStopAction()
        ' For machine index 4, stopping only disables the timer of the active 3D child window, and
        ' Bstop is not called.
        If (typecnc2.SelectedIndex = 4) Then
            If TypeOf Me.ActiveMdiChild Is Fraisage_3D Then
                fd_3d = CType(Me.ActiveMdiChild(), Fraisage_3D)
                fd_3d.TimerTraject.Enabled = False
            End If
        Else
            Bstop()
        End If
        NumberBtn = 1
        PictureInterface.Refresh()
    End Sub
    ''' <summary>
    ''' Advances one step in step-by-step mode. With index 4, a 3D window whose TrajectEvol is -1 is
    ''' closed and dropped, so a new run starts through Bstart. Otherwise its timer is resumed. For
    ''' other types, the drawing timer is resumed while STEPenCours is true, and Bstart runs
    ''' otherwise.
    ''' </summary>
    Private Sub BtnStepAction()
        STEPbySTEP = True
        If (typecnc2.SelectedIndex = 4) Then
            If Not fd_3d Is Nothing Then
                If fd_3d.EngineMilling.TrajectEvol = -1 Then
                    fd_3d.Close()
                    fd_3d = Nothing
                End If
            End If
            If Not fd_3d Is Nothing Then
                fd_3d.TimerTraject.Enabled = True
            Else
                Bstart()
            End If
        Else
            If fd.STEPenCours() Then
                fd.Timertraject.Enabled = True
            Else
                Bstart()
            End If
        End If
    End Sub

    Private Sub TimerPlaceElements_Tick(sender As System.Object, e As System.EventArgs) Handles TimerPlaceElements.Tick
        ' The interval grows by 500 ms per tick until it reaches at least 5000 ms. For example,
        ' 1000 becomes 1500, 2000 and so on up to 5000, and stays there.
        If TimerPlaceElements.Interval < 5000 Then
            TimerPlaceElements.Interval = TimerPlaceElements.Interval + 500
        End If
        initialeditPanneaux()
    End Sub

    Private Sub BtnFilter_Click(sender As System.Object, e As System.EventArgs) Handles BtnFilter.Click
        If FiltersPanel.Visible = True Then
            FiltersPanel.Visible = False
        Else
            FiltersPanel.Visible = True
            ' When shown, the filter panel sits just right of PanelContains and is aligned with
            ' its top.
            FiltersPanel.Left = PanelContains.Left + PanelContains.Width
            FiltersPanel.Top = PanelContains.Top
            FiltersPanel.BorderStyle = BorderStyle.FixedSingle
        End If
    End Sub

    Private Sub ProgFilter_TextChanged(sender As System.Object, e As System.EventArgs) Handles ProgFilter.TextChanged
        ' Exceptions are swallowed, so a filter change made while fd is not set raises nothing.
        Try
            fd.Timertraject.Enabled = False
            fd.Dessin_image.Refresh()
        Catch ex As Exception
        End Try
    End Sub
End Class
End Namespace
