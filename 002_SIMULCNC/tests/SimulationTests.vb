Imports SIMUL_CNC

''' <summary>
''' Simulation as a user runs it in demo mode: the demo program list, Start on each route of
''' traductionProgramme, the 3D window, and stop, step, the feed dials, the tool filter and the
''' drawing's context menu.
''' </summary>
Public Class SimulationTests
    Const Nl As String = vbCrLf

    ''' <summary>
    ''' Clicks a round button of PictureInterface (btnStart, btnStop, btnStep) where its paint
    ''' placed it.
    ''' </summary>
    Shared Sub Press(ByVal button As Func(Of Rectangle))
        Main.PictureInterface.Refresh()
        Dim r As Rectangle = button()
        Dim e As New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0)
        Raise(Main.PictureInterface, "OnMouseDown", e)
        Raise(Main.PictureInterface, "OnMouseUp", e)
    End Sub

    Shared Sub Mouse(ByVal target As Control, ByVal method As String, ByVal x As Integer)
        Raise(target, method, New MouseEventArgs(MouseButtons.Left, 1, x, 150, 0))
    End Sub

    ''' <summary>
    ''' Clicks a button of the demo program list, opening the list as obtienlicencepub does if none is open.
    ''' </summary>
    Shared Sub PickDemo(ByVal button As String)
        If OpenForm(Of ProgramList)() Is Nothing Then Main.obtienlicencepub()
        Raise(OpenForm(Of ProgramList)().Controls.Find(button, True)(0), "OnClick")
        Pump(50)
    End Sub

    Shared Sub CloseLists()
        For Each l As ProgramList In Application.OpenForms.OfType(Of ProgramList)().ToList()
            l.Close()
        Next
    End Sub

    Shared Sub WaitWhile(ByVal busy As Func(Of Boolean))
        Dim t As DateTime = DateTime.Now.AddSeconds(30)
        While busy() AndAlso DateTime.Now < t
            Pump(20)
        End While
    End Sub

    ''' <summary>
    ''' Starts the demo program of button, speeds the animation up with the drawing's "faster"
    ''' menu item and waits for its end; returns the program lines shown while it ran.
    ''' </summary>
    Shared Function RunDemo(ByVal button As String) As List(Of String)
        PickDemo(button)
        CloseLists()
        Answering(Sub() Press(Function() Main.btnStart))
        Dim fd As Formdessin = Main.fd
        Dim shown As New List(Of String)
        fd.MenuItem13.PerformClick()
        WaitWhile(Function()
                      If Not shown.Contains(Main.lignencours.Text.Trim) Then shown.Add(Main.lignencours.Text.Trim)
                      Return fd.Timertraject.Enabled
                  End Function)
        Return shown
    End Function

    ''' <summary>
    ''' The index of the line (x, y)-(x1, y1) in the drawing's table, either way round, or -1.
    ''' </summary>
    Shared Function FindLine(ByVal x As Double, ByVal y As Double, ByVal x1 As Double, ByVal y1 As Double) As Integer
        Dim t(,) As Double = Main.fd.tableaudessin
        Dim p As Integer = 0
        While t(1, p) <> 0
            If t(1, p) = 1 Then
                Dim a As Double() = {t(3, p), t(4, p), t(5, p), t(6, p)}
                If Near(a, {x, y, x1, y1}) OrElse Near(a, {x1, y1, x, y}) Then Return p
            End If
            p += 1
        End While
        Return -1
    End Function

    ''' <summary>
    ''' The index of the arc of centre (cx, cy) and radius r in the drawing's table, or -1.
    ''' </summary>
    Shared Function FindArc(ByVal cx As Double, ByVal cy As Double, ByVal r As Double) As Integer
        Dim t(,) As Double = Main.fd.tableaudessin
        Dim p As Integer = 0
        While t(1, p) <> 0
            If t(1, p) = 3 AndAlso Near({t(3, p), t(4, p), t(5, p)}, {cx, cy, r}) Then Return p
            p += 1
        End While
        Return -1
    End Function

    Shared Function Near(ByVal a As Double(), ByVal b As Double()) As Boolean
        Return Enumerable.Range(0, a.Length).All(Function(i) Math.Abs(a(i) - b(i)) < 0.01)
    End Function

    ''' <summary>
    ''' Runs traductionProgramme on a program of this test's own, as Start does outside demo mode.
    ''' </summary>
    Shared Sub Translate(ByVal machine As Integer, ByVal config As String, ByVal program As String)
        Main.typecnc2.SelectedIndex = machine
        Main.configbox.Text = config
        Main.progaffich.Text = program
        Main.prog.Text = program
        Main.traductionProgramme()
        Main.fd.Timertraject.Enabled = False
    End Sub

    <Fact>
    Public Sub EachDemoListButtonLoadsItsProgram()
        Dim f As FormPrincipale = Main
        ' button, program, machine type, configuration (none for 3D), start point
        Dim demos As String() = {
            "fanuc21T_A TournageFanuc 1 AUTO_-_GCODE 5 60", "fanuc10T_A FanucLathe10T_A 1 AUTO_-_GCODE 5 60",
            "fanuc21T_C FANUC21TLathe_C 1 AUTO_-_GCODE 5 60", "BtnSinumerik SiemensSinumerik840D_A 1 AUTO_-_GCODE 5 60",
            "BtnSiemensSystem3 SiemensSinumerik840D_B 1 AUTO_-_GCODE 5 60", "BtnFAGOR8055t fagor8055tPARTA 1 FAGOR_G-CODE 5 60",
            "BtnFagor8065 fagor_lathe_8065 1 FAGOR_G-CODE 5 60", "BtnFAGOR8055tC fagor8055tC 1 FAGOR_G-CODE 5 60",
            "BtnFAGOR8037T fagorCNC8037T 1 FAGOR_G-CODE 5 60", "BtnFagor8060 fagor_lathe_8060T 1 FAGOR_G-CODE 5 60",
            "BtnHEIDENHAINcncpilot620 HeidenhainCNCPilot620 1 AUTO_-_GCODE 5 60", "NUMTEST1 TournageNum 1 Num_1060 5 60",
            "BtnFanucDrilling Fraisage_Percage_Fanuc 0 AUTO_-_GCODE -60 -60", "fanuc21M_B FanucExtraExample 0 FANUC_G-CODE -20 -20",
            "fanuc21M_A FraisageFanuc 0 FANUC_G-CODE -20 -20", "BtnHASS1 HASS_G12_Circular_Pocket 0 AUTO_-_GCODE -30 -30",
            "BtnFanucWithParams FanucWithParams 0 AUTO_-_GCODE -30 -30", "Heidenhai_1 heidenhain1 0 HEIDENHAIN_CODE -30 -30",
            "BtnGCodeClassic_A Fraisage_profil 0 AUTO_-_GCODE -30 -30", "NUMMILL1 FraisageNum 0 Num_1060 -20 -20",
            "BtnGerberFileNc Milling_gbr_file 0 AUTO_-_GCODE -2 -2", "BtnG65ProgramMacro FanucG65Example 0 FANUC_G-CODE -2 -2",
            "BtnMilling3D MillingFanuc3D 4 - -20 -20", "BtnNUM720FMILLING FraisageNum720 4 - -20 -20"}
        For Each d As String In demos
            Dim w As String() = d.Split(" "c)
            PickDemo(w(0))
            Dim file As String = IO.Path.Combine(Application.StartupPath, "DemoProgramme", w(1) & ".txt")
            Assert.Equal(file.Replace("/", "\"), f.Labelprog.Text.Replace("/", "\"))
            Assert.Equal(IO.File.ReadAllText(file).Replace(vbCr, "").Trim(), f.progaffich.Text.Replace(vbCr, "").Trim())
            Dim placed As String = f.typecnc2.SelectedIndex & " " & If(w(3) = "-", "-", f.configbox.Text.Replace(" ", "_")) & " " & f.depax.Text & " " & f.depay.Text
            Assert.Equal(d.Substring(w(0).Length + w(1).Length + 2), placed)
        Next
        CloseLists()
    End Sub

    <Fact>
    Public Sub MillingEngineRouteDrawsAndAnimatesTheProfile()
        Dim shown As List(Of String) = RunDemo("BtnGCodeClassic_A")
        Assert.Equal("AUTO - GCODE", Main.configbox.Text)
        Assert.True(FindLine(0, 0, 40, 0) >= 0 AndAlso FindLine(60, 20, 60, 40) >= 0 AndAlso FindLine(60, 40, 30, 60) >= 0 AndAlso FindLine(0, 40, 0, 0) >= 0)
        Assert.True(FindArc(60, 0, 20) >= 0)
        Assert.Contains("G2 X60 Y20 R20", shown)
        Assert.True(Main.fd.evolutraject > Main.fd.evolutrajectstop AndAlso Main.fd.evolutrajectstop > 100)
        ' The run ends on the last block, at the point where that move starts.
        Assert.Equal("G0 Z50 M5 X0 Y2 Z-2", String.Join(" ", Main.lignencours.Text.Trim, Main.coordoX.Text, Main.coordoY.Text, Main.coordoZ.Text))
        Assert.NotNull(OpenForm(Of ProgramList)())
        CloseLists()
    End Sub

    <Fact>
    Public Sub LatheEngineRouteDrawsRadiusAgainstZAndEndsOnTheLastLine()
        Dim shown As List(Of String) = RunDemo("fanuc10T_A")
        Assert.True(FindLine(0, 8, -2, 10) >= 0 AndAlso FindLine(-2, 10, -15, 10) >= 0 AndAlso FindLine(-15, 10, -30, 15) >= 0 AndAlso FindLine(-35, 20, -50, 20) >= 0)
        Assert.True(FindArc(-35, 15, 5) >= 0)
        Assert.Contains("G1 X30. Z-30.", shown)
        ' The engine's point count is no point of the path: the run ends on the program's last move.
        Assert.Equal("G0 X100. Z100.", Main.lignencours.Text.Trim)
        CloseLists()
    End Sub

    <Fact>
    Public Sub HeidenhainRouteDrawsEachBlockWithItsOwnLine()
        Dim shown As List(Of String) = RunDemo("Heidenhai_1")
        Assert.Equal("HEIDENHAIN CODE", Main.configbox.Text)
        Dim cut As Integer = FindLine(-10, 10, 70, 10)
        Assert.True(cut >= 0 AndAlso FindLine(90, 30, 90, 90) >= 0 AndAlso FindLine(10, 90, 10, 10) >= 0)
        Assert.True(FindArc(50, 90, 40) >= 0)
        ' "9 C X+90 Y+30 DR+" turns counterclockwise from (70,10) to (90,30) round CC (70,30):
        ' the quarter from 0 to 90 degrees as the drawing counts them (clockwise, Y up).
        Dim c As Integer = FindArc(70, 30, 20)
        Assert.Equal(New Double() {0, 90}, New Double() {Main.fd.tableaudessin(6, c) Mod 360, Main.fd.tableaudessin(7, c)})
        ' The line editor finds an entity's block through its note.
        Assert.Equal("7 L X+70 Y+10 RL F300", Main.fd.tableaunoteprogramme(cut).Trim)
        Assert.Contains("10 L X+90 Y+90", shown)
        ' "13 L Z+50 R0 F MAX M5" moves Z alone: no line to X0, and no path point, so the run ends in block 12 at Z-5 (X14 with the RL offset).
        Assert.Equal(-1, FindLine(10, 10, 0, 10))
        Assert.Equal("12 L X+10 Y+10 X14 Z-5", String.Join(" ", Main.lignencours.Text.Trim, Main.coordoX.Text, Main.coordoZ.Text))
        CloseLists()
    End Sub

    <Fact>
    Public Sub NamedConfigurationRouteKeepsTheAxisALineLeavesOut()
        Dim shown As List(Of String) = RunDemo("BtnFAGOR8055tC")
        Assert.Equal("FAGOR G-CODE", Main.configbox.Text)
        ' G0 X45 Z-20, G1 X30: the plunge stays at Z-20 (lathe: Z across, radius up).
        Assert.True(FindLine(-20, 22.5, -20, 15) >= 0 AndAlso FindLine(-30, 22.5, -30, 15) >= 0 AndAlso FindLine(-20, 22.5, -30, 22.5) >= 0)
        Assert.Contains("G1 X30 F0.05", shown)
        Assert.True(Main.fd.evolutraject > Main.fd.evolutrajectstop)
        ' On FANUC G-CODE an I left out counts as 0: G2 X0 Y20 J10 from X0 Y0 turns round (0,10).
        Translate(0, "FANUC G-CODE", "G90 G0 X0 Y0 Z5" & Nl & "G1 Z-1 F100" & Nl & "G2 X0 Y20 J10" & Nl & "M30" & Nl)
        Assert.True(FindArc(0, 10, 10) >= 0)
        CloseLists()
    End Sub

    <Fact>
    Public Sub Milling3DWindowDrawsAndWalksThePath()
        Dim f As FormPrincipale = Main
        PickDemo("BtnMilling3D")
        CloseLists()
        Answering(Sub() Press(Function() f.btnStart))
        Dim f3d As Fraisage_3D = f.fd_3d
        Assert.Same(f3d, OpenForm(Of Fraisage_3D)())
        Dim ramp As FAST_CNC_Milling.CEntityF = Enumerable.Range(0, f3d.EngineMilling.Entitys.Count).Select(Function(i) CType(f3d.EngineMilling.Entitys.Item(i), FAST_CNC_Milling.CEntityF)).First(Function(e) e.TypeGeo = 1 AndAlso e.X = 40 AndAlso e.Y = 0)
        Assert.Equal(New Single() {-2, 40, 30, -4}, New Single() {ramp.Z, ramp.X1, ramp.Y1, ramp.Z1})
        ' The feed dial (Potent) dragged right shortens the 3D window's interval.
        Mouse(f.Potent, "OnMouseDown", 0)
        Mouse(f.Potent, "OnMouseMove", 200)
        Mouse(f.Potent, "OnMouseUp", 0)
        Assert.Equal(1, f3d.valInterval)
        ' A drag of 30 to the right turns the view from 60 to 90 degrees.
        Mouse(f3d, "OnMouseDown", 100)
        Mouse(f3d, "OnMouseMove", 130)
        Mouse(f3d, "OnMouseUp", 130)
        Mouse(f3d, "OnMouseMove", 300)
        Assert.Equal(New Double() {90, 1}, New Double() {f3d.EngineMilling.ServiceDrawing3D.RotationVal, Math.Round(f3d.EngineMilling.ServiceDrawing3D.Matrice(2, 1), 6)})
        Dim shown As New List(Of String)
        WaitWhile(Function()
                      shown.Add(f.lignencours.Text.Trim)
                      Return f3d.TimerTraject.Enabled
                  End Function)
        Assert.Equal(-1, f3d.EngineMilling.TrajectEvol)
        Assert.Contains("G2 X20. Y20. Z-10. I20. J0.", shown)
        Assert.NotNull(OpenForm(Of ProgramList)())
        CloseLists()
        f.potentio = 20
    End Sub

    <Fact>
    Public Sub GcodeErrorShowsTheErrorWindow()
        Translate(1, "FAGOR G-CODE", "G0 X50 Z5" & Nl & "G1 X40 Y5 F0.2" & Nl & "G1 Z-20" & Nl & "M30" & Nl)
        Dim e As formerreur = OpenForm(Of formerreur)()
        Assert.Contains("Aucun axe Y", e.TextMessages.Text)
        Assert.Equal("G1 X40 Y5 F0.2", e.LabelLigne.Text.Trim)
        e.BtnClose.PerformClick()
        Assert.True(e.IsDisposed)
    End Sub

    <Fact>
    Public Sub EngineRoutesDrawProgramsThatCallNoTool()
        Translate(1, "AUTO - GCODE", "G0 X52 Z2" & Nl & "G1 X40 Z0 F0.2" & Nl & "M30" & Nl)
        Translate(0, "AUTO - GCODE", "G0 X0 Y0 Z5" & Nl & "G1 Z-1 F100" & Nl & "G1 X50" & Nl & "M30" & Nl)
        Assert.True(FindLine(0, 0, 50, 0) >= 0 AndAlso Main.fd.evolutrajectstop > 0)
        Translate(0, "HEIDENHAIN CODE", "0 BEGIN PGM T1 MM" & Nl & "1 L X+0 Y+0 Z+5 R0 FMAX" & Nl & "2 L Z-1 F100" & Nl & "3 L X+50" & Nl & "4 END PGM T1 MM" & Nl)
        Assert.True(FindLine(0, 0, 50, 0) >= 0 AndAlso Main.fd.evolutrajectstop > 0)
        CloseLists()
    End Sub

    <Fact>
    Public Sub StopHoldsTheAnimationAndStepPlaysOneLine()
        Dim f As FormPrincipale = Main
        PickDemo("BtnGCodeClassic_A")
        Answering(Sub() Press(Function() f.btnStart))
        Pump(300)
        Press(Function() f.btnStop)
        Dim fd As Formdessin = f.fd
        Dim held As Integer = fd.evolutraject
        Pump(300)
        Assert.False(fd.Timertraject.Enabled)
        Assert.Equal(held, fd.evolutraject)
        ' In demo mode the step button is not drawn, but its place still takes the click.
        Dim lines As New List(Of String) From {f.lignencours.Text}
        For i As Integer = 1 To 2
            Press(Function() f.btnStep)
            WaitWhile(Function() fd.Timertraject.Enabled)
            lines.Add(f.lignencours.Text)
        Next
        ' Each step stops by itself where the program line changes.
        Assert.NotEqual(lines(1), lines(2))
        Assert.True(fd.STEPenCours())
        f.STEPbySTEP = False
        CloseLists()
    End Sub

    <Fact>
    Public Sub FeedDialSetsTheAnimationSpeed()
        Dim f As FormPrincipale = Main
        PickDemo("fanuc21M_B")
        Answering(Sub() Press(Function() f.btnStart))
        Dim fd As Formdessin = f.fd
        Dim run As Func(Of Integer) = Function()
                                          Dim from As Integer = fd.evolutraject
                                          Pump(600)
                                          Return fd.evolutraject - from
                                      End Function
        ' A drag left of x = 200 turns the dial: 5 px a step, from 20.
        Mouse(f.PictureInterface, "OnMouseDown", 100)
        Mouse(f.PictureInterface, "OnMouseMove", 0)
        Assert.Equal(210, fd.Timertraject.Interval)
        Dim slow As Integer = run()
        Mouse(f.PictureInterface, "OnMouseMove", 150)
        Assert.Equal(3, fd.Timertraject.Interval)
        Dim fast As Integer = run()
        Mouse(f.PictureInterface, "OnMouseUp", 150)
        Assert.True(slow <= 8 AndAlso fast > 3 * slow, slow & " " & fast)
        fd.Timertraject.Enabled = False
        f.potentio = 20
        CloseLists()
    End Sub

    <Fact>
    Public Sub ToolFilterKeepsOnlyTheChosenToolsPath()
        Dim f As FormPrincipale = Main
        Dim program As String = "G90 G0 X0 Y0 Z5" & Nl & "T1 M6" & Nl & "G1 Z-1 F100" & Nl & "G1 X50" & Nl & "G0 Z5" & Nl & "T2 M6" & Nl & "G0 X0 Y20" & Nl & "G1 Z-1 F100" & Nl & "G1 X50 Y20" & Nl & "M30" & Nl
        Raise(f.BtnFilter, "OnClick")
        Assert.True(f.FiltersPanel.Visible)
        f.ProgFilter.Text = "t2"
        Translate(0, "AUTO - GCODE", program)
        Dim kept As Integer() = Enumerable.Range(0, f.fd.evolutrajectstop).Select(Function(i) f.fd.OutilEnCours(i)).ToArray()
        f.ProgFilter.Text = ""
        Translate(0, "AUTO - GCODE", program)
        Dim all As Integer() = Enumerable.Range(0, f.fd.evolutrajectstop).Select(Function(i) f.fd.OutilEnCours(i)).ToArray()
        Assert.Equal(New Integer() {2}, kept.Distinct().ToArray())
        Assert.Equal(New Integer() {1, 2}, all.Distinct().OrderBy(Function(t) t).ToArray())
        Assert.Equal(all.Count(Function(t) t = 2), kept.Length)
        Raise(f.BtnFilter, "OnClick")
        Assert.False(f.FiltersPanel.Visible)
        CloseLists()
    End Sub

    <Fact>
    Public Sub DrawingMenuReplaysSpeedsUpStopsAndFollowsThePath()
        Dim f As FormPrincipale = Main
        PickDemo("BtnGCodeClassic_A")
        Answering(Sub() Press(Function() f.btnStart))
        Dim fd As Formdessin = f.fd
        Pump(200)
        fd.MenuItem14.PerformClick()
        Assert.False(fd.Timertraject.Enabled)
        Assert.True(fd.evolutraject > 0)
        fd.MenuItem12.PerformClick()
        Assert.Equal(0, fd.evolutraject)
        Assert.True(fd.Timertraject.Enabled)
        fd.MenuItem13.PerformClick()
        Assert.Equal(10, fd.Timertraject.Interval)
        ' Options > "Trajet centre" keeps the tool in the middle of the drawing.
        f.MenuItem9.PerformClick()
        Pump(300)
        fd.MenuItem14.PerformClick()
        f.MenuItem9.PerformClick()
        Assert.False(f.MenuItem9.Checked)
        Assert.InRange(fd.origine.Left + fd.trapoint.X * fd.zoom - fd.Dessin_image.Width / 2, -1, 1)
        Assert.InRange(fd.origine.Top - fd.trapoint.Y * fd.zoom - fd.Dessin_image.Height / 2, -1, 1)
        CloseLists()
    End Sub
End Class
