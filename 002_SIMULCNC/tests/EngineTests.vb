Imports SIMUL_CNC

''' <summary>
''' The three engines that FormPrincipale.traductionProgramme creates, on small programs, without a window.
''' </summary>
Public Class EngineTests
    Shared Function Prog(ParamArray lines As String()) As String
        Return String.Join(vbCrLf, lines) & vbCrLf
    End Function

    <Fact>
    Public Sub MillingEngineDrawsEachMoveAndWalksThePath()
        Dim e As New FAST_CNC_Milling.CEngineMilling(Prog("G90 G0 X0 Y0 Z5", "G1 Z-1 F100", "G1 X50", "G1 Y30", "G2 X80 Y0 R30", "M30"), 800, 600, 10)
        Assert.Equal(5, e.Entitys.Count)
        Dim cut As FAST_CNC_Milling.CEntityF = e.Entitys(2)
        Assert.Equal(New Single() {0, 0, -1, 50, 0, -1}, New Single() {cut.X, cut.Y, cut.Z, cut.X1, cut.Y1, cut.Z1})
        Dim arc As FAST_CNC_Milling.CEntityF = e.Entitys(4)
        Assert.Equal(New Single() {3, 50, 0, 30}, New Single() {arc.TypeGeo, arc.X, arc.Y, arc.RAYON})
        Assert.Equal("G2", arc.G2G3)
        Dim last As PointF = e.Traject(e.TrajectInt - 1)
        Assert.Equal(30.0, Math.Sqrt((last.X - 50) ^ 2 + last.Y ^ 2), 1)
        Assert.InRange(last.X, 79.0!, 80.0!)
        ' A move shorter than one sampling step still reaches its Z, and a ramp goes toward it.
        Dim ramp As New FAST_CNC_Milling.CEngineMilling(Prog("G0 X0 Y0 Z5", "G1 X3 Y0 Z0 F100", "G0 X3 Y3 Z-2", "M30"), 800, 600, 10)
        Dim zs As IEnumerable(Of Single) = Enumerable.Range(0, ramp.TrajectInt).Select(Function(i) ramp.TrajectZ(i)).SkipWhile(Function(z) z = 50)
        Assert.All(zs, Sub(z) Assert.InRange(z, -2.0!, 5.0!))
    End Sub

    <Fact>
    Public Sub LatheEngineDrawsRadiusAgainstZ()
        Dim e As New FAST_CNC_Lathe.CEngineLathe(Prog("G21 G40", "T0101", "G97 S1000 M3", "G0 X40 Z2", "G1 Z-20 F0.2", "X60", "G0 X100 Z50", "M30"), 800, 600, 10, False)
        Dim s As String = ""
        For i As Integer = 3 To e.Entitys.Count - 1
            Dim x As FAST_CNC_Lathe.CEntityT = e.Entitys(i)
            s &= x.X & "," & x.Y & ">" & x.X1 & "," & x.Y1 & " "
        Next
        Assert.Equal("10,50>2,20 2,20>-20,20 -20,20>-20,30 -20,30>50,50 ", s)
        ' U is an increment on the diameter, so the radius moves by half of it.
        e = New FAST_CNC_Lathe.CEngineLathe(Prog("G21 G40", "T0101", "G97 S1000 M3", "G0 X40 Z2", "G1 U-4 W-10 F0.2", "M30"), 800, 600, 10, False)
        Dim u As FAST_CNC_Lathe.CEntityT = e.Entitys(e.Entitys.Count - 1)
        Assert.Equal(New Single() {2, 20, -8, 18}, New Single() {u.X, u.Y, u.X1, u.Y1})
    End Sub

    <Fact>
    Public Sub HeidenhainEngineReadsLinesAndCircleCentres()
        Dim e As New HEIDENHAIN_CNC.CEngineMillingHeidenhain(Prog("0 BEGIN PGM T1 MM", "1 TOOL CALL 1 Z S2000", "2 L X+0 Y+0 Z+5 R0 FMAX", "3 L Z-1 F100", "4 L X+50", "5 L Y+30", "6 CC X+50 Y+0", "7 C X+80 Y+0 DR-", "8 END PGM T1 MM"), 800, 600, 10)
        Assert.Equal(5, e.Entitys.Count)
        Dim cut As HEIDENHAIN_CNC.CEntityF = e.Entitys(3)
        Assert.Equal(New Single() {50, 0, -1, 50, 30, -1}, New Single() {cut.X, cut.Y, cut.Z, cut.X1, cut.Y1, cut.Z1})
        Dim arc As HEIDENHAIN_CNC.CEntityF = e.Entitys(4)
        Assert.Equal(New Single() {3, 50, 0, 30}, New Single() {arc.TypeGeo, arc.X, arc.Y, arc.RAYON})
        Assert.Equal("G2", arc.G2G3)
        ' A C arc round CC after a CR arc samples no radius arc from the CR's R, and a line with no
        ' X or Y after an arc draws no arc again. RND R rounds the corner.
        e = New HEIDENHAIN_CNC.CEngineMillingHeidenhain(Prog("0 BEGIN PGM T1 MM", "1 TOOL CALL 1 Z S2000", "2 L X+0 Y+0 Z-1 R0 F100", "3 L X+50", "4 CR X+50 Y+30 R+15 DR-", "5 CC X+50 Y+0", "6 C X+80 Y+0 DR-", "7 M5", "8 L X+100", "9 RND R5", "10 L Y+20", "11 END PGM T1 MM"), 800, 600, 10)
        Assert.All(Enumerable.Range(0, e.TrajectInt), Sub(i) Assert.False(Single.IsNaN(e.Traject(i).X)))
        Dim arcs As HEIDENHAIN_CNC.CEntityFs = e.Entitys
        Assert.Equal({"50,15,15", "50,0,30", "95,5,5"}, Enumerable.Range(0, arcs.Count).Where(Function(i) arcs(i).TypeGeo = 3).Select(Function(i) arcs(i).X & "," & arcs(i).Y & "," & arcs(i).RAYON))
        ' A tool call ends the drilling cycle, and the next tool's contour is drawn as lines.
        e = New HEIDENHAIN_CNC.CEngineMillingHeidenhain(Prog("0 BEGIN PGM T1 MM", "1 TOOL CALL 1 Z S2000", "2 CYCL DEF 200 DRILLING Q200=2 Q201=-10", "3 L X+10 Y+10 R0 FMAX M99", "4 TOOL CALL 2 Z S2000", "5 L X+0 Y+0 Z-1 R0 F100", "6 L X+50", "7 END PGM T1 MM"), 800, 600, 10)
        cut = e.Entitys(e.Entitys.Count - 1)
        Assert.Equal(New Single() {1, 0, 0, 50, 0}, New Single() {cut.TypeGeo, cut.X, cut.Y, cut.X1, cut.Y1})
        ' A call at the start of a line, with no block number, draws the called block.
        e = New HEIDENHAIN_CNC.CEngineMillingHeidenhain(Prog("0 BEGIN PGM T1 MM", "1 TOOL CALL 1 Z S2000", "2 L X+0 Y+0 Z-1 R0 F100", "M98 P10", "3 END PGM T1 MM", "O10", "4 L X+50", "5 M99"), 800, 600, 10)
        Dim called As HEIDENHAIN_CNC.CEntityFs = e.Entitys
        Assert.True(Enumerable.Range(0, called.Count).Any(Function(i) called(i).X = 0 And called(i).X1 = 50))
    End Sub
End Class
