Imports System.IO
Imports System.Reflection
Imports MachiningEstimate

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each job through the Main form, as the program joins it: Main_Load, LoadFile, the timers.
''' </summary>
Public Class EstimateTests
    ''' <summary>
    ''' Each test process gets its own scratch folder, so separate runs never share program or
    ''' estimate files.
    ''' </summary>
    Shared ReadOnly Work As String = Path.Combine(Path.GetTempPath(), "estimate-tests-" & Process.GetCurrentProcess().Id)
    ''' <summary>
    ''' OpenMain points ALLUSERSPROFILE at Work, so the files Main writes for the user are read back
    ''' from this folder.
    ''' </summary>
    Shared ReadOnly UserDir As String = Path.Combine(Work, "VeltaVo", "SIMUL CNC")

    ''' <summary>
    ''' For the first tool, the expected phase is G1 with 17 s. For the second, it is G81 with three
    ''' holes: the G81 line plus the repeated X20 and X30 lines.
    ''' </summary>
    Const Milling As String = "%" & vbLf & "T1 M6" & vbLf & "G0 X0 Y0 Z5" & vbLf & "G1 Z-5 F100" & vbLf & "#1=100" & vbLf & "G1 X#1 F600" & vbLf &
        "G0 Z50" & vbLf & "T2 M6" & vbLf & "G0 X10 Y10 Z5" & vbLf & "G81 X10 Y10 Z-10 R2 F120" & vbLf & "X20" & vbLf & "X30" & vbLf &
        "G80" & vbLf & "M30" & vbLf

    ''' <summary>
    ''' The lathe program has two tools, which give two phases plus an END phase. The G71 cycle is
    ''' attached to the first tool's phase.
    ''' </summary>
    Const Lathe As String = "O0001" & vbLf & "G50 S2000" & vbLf & "T0101" & vbLf & "G97 S1000 M3" & vbLf & "G0 X52 Z2" & vbLf &
        "G71 U2 R1" & vbLf & "G71 P10 Q20 U0.5 W0.1 F0.25" & vbLf & "N10 G0 X20" & vbLf & "G1 Z-20 F0.1" & vbLf & "N20 X52" & vbLf &
        "G0 X100 Z100" & vbLf & "T0202" & vbLf & "G97 S1000 M3" & vbLf & "G0 X30 Z2" & vbLf & "G1 Z-10 F0.2" & vbLf & "M30" & vbLf

    Shared Function WriteProgram(ByVal name As String, ByVal text As String) As String
        Directory.CreateDirectory(Work)
        Dim file As String = Path.Combine(Work, name)
        IO.File.WriteAllText(file, text)
        Return file
    End Function

    ''' <summary>
    ''' Main as the program opens it, without the first-launch open dialog.
    ''' </summary>
    Shared Function OpenMain() As Main
        ' The variable applies to the whole process and is set again by every test, so parallel
        ' tests are turned off at the assembly level.
        Environment.SetEnvironmentVariable("ALLUSERSPROFILE", Work)
        Directory.CreateDirectory(Work)
        Dim m As New Main
        ' Turning this timer off before Show keeps the first-launch open dialog from appearing and
        ' blocking the test.
        m.FirstLaunch.Enabled = False
        m.Show()
        Return m
    End Function

    Shared Function Load(ByVal name As String, ByVal text As String) As Main
        Dim m As Main = OpenMain()
        m.LoadFile(WriteProgram(name, text))
        Return m
    End Function

    Shared Sub Pump(ByVal ms As Integer)
        ' Work queued by Main's timers runs only while messages are pumped, so waits go through
        ' DoEvents instead of one long sleep.
        Dim t As DateTime = DateTime.Now.AddMilliseconds(ms)
        While DateTime.Now < t
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Shared Sub Raise(ByVal c As Control, ByVal handler As String, Optional ByVal e As EventArgs = Nothing)
        If e Is Nothing Then e = EventArgs.Empty
        ' The On* handlers are protected members of Control, so reflection is used to raise the
        ' same events a real mouse or click would.
        GetType(Control).GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(c, New Object() {e})
    End Sub

    <Fact>
    Public Sub StartWithAFileOnTheCommandLineEstimatesIt()
        Dim prog As String = WriteProgram("start.nc", Milling)
        Dim all As String = Path.Combine(Work, "start")
        Dim estimate As String = Path.Combine(all, "VeltaVo", "SIMUL CNC", "estimate.txt")
        Directory.CreateDirectory(all)
        If IO.File.Exists(estimate) Then IO.File.Delete(estimate)
        ' The built assembly is started as a separate process, with the program path as its only
        ' argument. Both paths are quoted so that spaces survive.
        Dim psi As New ProcessStartInfo("mono", """" & GetType(Main).Assembly.Location & """ """ & prog & """")
        psi.UseShellExecute = False
        ' The child gets its own ALLUSERSPROFILE under Work, so the estimate it writes cannot be
        ' confused with files from other tests.
        psi.EnvironmentVariables("ALLUSERSPROFILE") = all
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using p As Process = Process.Start(psi)
            Dim t As DateTime = DateTime.Now.AddSeconds(30)
            ' Polls every 200 ms for at most 30 s. If the file never appears, the ReadAllText
            ' below fails the test.
            While Not IO.File.Exists(estimate) AndAlso DateTime.Now < t
                Threading.Thread.Sleep(200)
            End While
            ' The extra half second lets the write that created the file finish before the process
            ' is killed.
            Threading.Thread.Sleep(500)
            p.Kill()
        End Using
        ' 35 is the total of the two milling phases, 17 + 18.
        Assert.Equal("35", IO.File.ReadAllText(estimate).Trim())
    End Sub

    <Fact>
    Public Sub MillingProgramGivesAPhasePerToolWithItsTime()
        Dim m As Main = Load("mill.nc", Milling)
        Try
            Dim p1 As C_Phase = m.Phases.Item(0), p2 As C_Phase = m.Phases.Item(1)
            Assert.Equal("1", p1.ToolName)
            Assert.Equal("G1", p1.nameFonction)
            Assert.Equal(17.0!, p1.time)
            Assert.Equal("2", p2.ToolName)
            Assert.Equal("G81", p2.nameFonction)
            Assert.Equal(3, p2.NbHole)
            Assert.Equal(18.0!, p2.time)
            ' The phase rows and machine.txt appear only after the timers have run.
            Pump(900)
            Assert.Equal(2, m.AllPhasesContain.Controls.Count)
            Assert.Equal("F", IO.File.ReadAllText(Path.Combine(UserDir, "machine.txt")).Trim())
        Finally
            m.Close()
        End Try
        ' A comment left open at the end of a line is dropped whole, its last letter too.
        m = Load("comment.nc", "T1 M6" & vbLf & "G0 X0 Y0 Z0" & vbLf & "G1 X60 F60" & vbLf & "G1 Y60 (GO BACK TO X" & vbLf & "M30" & vbLf)
        Try
            ' Two 60 mm moves at F60 give 60 s each, so 120 shows that the Y60 move survives the
            ' open comment.
            Assert.Equal(120.0!, m.Phases.Item(0).time)
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub LatheProgramIsTimedThroughTheLatheEngine()
        Dim m As Main = Load("lathe.nc", Lathe)
        Try
            Assert.True(m.isTournage)
            Assert.Equal(3, m.Phases.Count)
            Dim p1 As C_Phase = m.Phases.Item(0), p2 As C_Phase = m.Phases.Item(1)
            Assert.Equal("1", p1.ToolName)
            Assert.Equal("G1 G71", p1.nameFonction)
            Assert.Equal(1000.0!, fcl_Lathe.FL_G_ActualS)
            ' The G71 time depends on the cycle's own passes, so only a plausible range is
            ' checked.
            Assert.InRange(p1.time, 10.0!, 600.0!)
            Assert.Equal("2", p2.ToolName)
            Assert.Equal(3.6!, p2.time, 3)
            Assert.Equal("END", m.Phases.Item(2).nameFonction)
        Finally
            m.Close()
        End Try
        ' A G71 before any spindle speed: the cycle's time counts as 0, not as NaN.
        m = Load("nospeed.nc", "O0001" & vbLf & "T0101" & vbLf & "G0 X52 Z2" & vbLf & "G71 U2 R1" & vbLf & "G71 P10 Q20 U0.5 W0.1 F0.25" & vbLf &
                 "N10 G0 X20" & vbLf & "G1 Z-20 F0.1" & vbLf & "N20 X52" & vbLf & "G97 S1000 M3" & vbLf & "G0 X100 Z100" & vbLf & "M30" & vbLf)
        Try
            ' InRange is false for NaN, so this also checks that the cycle time is a number.
            Assert.InRange(m.Phases.Item(0).time, 0.0!, 600.0!)
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub HoveringARowOpensItAndItsViewButtonShowsThePhaseLines()
        Dim m As Main = Load("rows.nc", Milling)
        Try
            Pump(900)
            Dim row As PhaseDetail = m.Phases.Item(0).FPhaseDetail
            ' Hovering the first row grows it to 90 and shows its view button. The second row
            ' keeps its 50.
            Raise(row.PanelBorder, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 5, 5, 0))
            Assert.Equal(90, row.HeightCtr)
            Assert.True(row.BtnView.Visible)
            Assert.Equal(50, m.Phases.Item(1).FPhaseDetail.HeightCtr)
            Raise(row.BtnView, "OnClick")
            ' Last picks the form opened most recently, which is the one the click just created.
            Dim view As ViewProgram = Application.OpenForms.OfType(Of ViewProgram)().Last()
            Assert.Contains("G1 X#1 F600", view.progaffich.Text)
            ' Only the first phase's lines are shown, so the second tool's G81 must be absent.
            Assert.DoesNotContain("G81", view.progaffich.Text)
            view.Close()
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub DetailLabelOpensTheCalculationLog()
        Dim m As Main = Load("detail.nc", Milling)
        Try
            Raise(m.LogDetail, "OnClick")
            Dim detail As DetailCalcul = Application.OpenForms.OfType(Of DetailCalcul)().Last()
            Assert.Contains("X100", detail.TextLog.Text)
            detail.Close()
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub UpAndDownButtonsScrollThePhaseList()
        Dim text As String = ""
        ' Twelve tools give twelve phases, which is enough rows for the list to scroll.
        For t As Integer = 1 To 12
            text &= "T" & t & " M6" & vbLf & "G0 X0 Y0 Z5" & vbLf & "G1 X10 F100" & vbLf
        Next
        Dim m As Main = Load("scroll.nc", text & "M30" & vbLf)
        Try
            Pump(900)
            Raise(m.BtnDown, "OnMouseHover")
            Pump(400)
            ' Leaving the button ends the scroll, so Top stays wherever 400 ms of scrolling left
            ' it.
            Raise(m.BtnDown, "OnMouseLeave")
            Assert.True(m.AllPhasesContain.Top < 0)
            Raise(m.BtnUp, "OnMouseHover")
            Pump(1500)
            ' After 1500 ms of scrolling up, Top is 0 and not positive, so the list stops at its
            ' top.
            Assert.Equal(0, m.AllPhasesContain.Top)
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub TimesRoundUpToTheHalfMinute()
        ' Times round up to the next half minute: 130 s gives 02:30 and 45 s gives 01:00.
        Assert.Equal("02:30", ModulePhase.timeSecondtoString(130))
        Assert.Equal("01:00", ModulePhase.timeSecondtoString(45))
        Assert.Equal("02M 00S", ModulePhase.timeSecondtoStringMin(119.6))
    End Sub

    <Fact>
    Public Sub GWordsMatchWholeSoG17G0IsARapidMove()
        Dim m As Main = Load("g17.nc", "T1 M6" & vbLf & "G0 X0 Y0 Z0" & vbLf & "G1 X60 F600" & vbLf & "G17 G0 X100" & vbLf & "M30" & vbLf)
        Try
            ' G1 X60 at F600 takes 6 s. If G17 G0 were read as a G1, the 40 mm move would add 4 s
            ' at F600, giving 10 instead of 7.
            Assert.Equal(7.0!, m.Phases.Item(0).time)
        Finally
            m.Close()
        End Try
    End Sub

    <Fact>
    Public Sub M98RunsTheSubProgramLTimesEachFromItsFirstBlock()
        Dim m As Main = Load("m98.nc", "T1 M6" & vbLf & "G0 X0 Y0 Z0" & vbLf & "M98 P100 L2" & vbLf & "M30" & vbLf &
                             "O100" & vbLf & "G1 X0 Y0 F600" & vbLf & "G1 X60" & vbLf & "M99" & vbLf)
        Try
            Assert.Equal("SUB-P", m.Phases.Item(2).nameFonction)
            ' With L2, the subprogram runs twice. The first pass costs 6 s (X0 to X0, then X60).
            ' The second restarts at G1 X0, costing 6 s back and 6 s out, for 18 in total.
            Assert.Equal(18.0!, m.Phases.Item(0).time)
        Finally
            m.Close()
        End Try
    End Sub
End Class
