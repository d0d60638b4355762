' Turns the lines of a milling CNC program into drawable geometry and a sampled tool path, and
' paints them into a bitmap. The full constructor splits the source into SessionProg lines, picks
' a language tag, then calls TransposeToDraw. That method sizes the view with TrouveLimite and
' feeds each line to TraiteDrawLigne. TraiteDrawLigne first lets RecupVals update the modal state
' and ThisPoint, then builds LINE or ARC entities from OldPoint to ThisPoint and samples them into
' the Traject arrays through the Genere_* helpers and AddPointTraject. ThisPoint, OldPoint and the
' modal fields are shared across calls, so lines must be fed in program order. CreateProfil later
' fits the view with Ecran_Recadre and paints Entitys.
Imports System.Drawing.Drawing2D
Namespace SIMUL_CNC.HEIDENHAIN_CNC
Public Class CEngineMillingHeidenhain
    ''' <summary>
    ''' Geometry produced by TransposeToDraw. A new collection replaces it on each run, and
    ''' CreateProfil and Ajuste_Recadre read from it.
    ''' </summary>
    Public Entitys As CEntityFs
    ''' <summary>
    ''' OldPoint is the start of the move being built and ThisPoint its target. RecupVals rewrites
    ''' ThisPoint from the words of each line, and any axis missing from the line is taken from
    ''' OldPoint.
    ''' </summary>
    Public OldPoint As Point3D
    Public ThisPoint As Point3D
    ''' <summary>
    ''' The last point written to the sampled path, or the last drilling position. The generators
    ''' refresh it as they go.
    ''' </summary>
    Public LastTargetPoint As Point3D
    ''' <summary>
    ''' G52 shift added to every absolute coordinate in trouveCoordoG17. OriginePoint below is the
    ''' G55–G59 origin and is added the same way.
    ''' </summary>
    Public DecalagePoint As Point3D
    Public OriginePoint As Point3D
    ''' <summary>
    ''' Modal move type set by RecupVals: "L", "C", "CR", "CT", "CC" or "". TrouveLimite reuses the
    ''' field for G0–G3.
    ''' </summary>
    Public ActualInterpolation As String
    ''' <summary>
    ''' Arc direction kept as "G2" for DR- and "G3" for DR+.
    ''' </summary>
    Public SensInterpolation As String
    ''' <summary>
    ''' "MAX" while moves are rapid. Such L lines are drawn blue and tagged G0, which also keeps
    ''' them out of the framing bounds in Ajuste_Recadre.
    ''' </summary>
    Public ActualF As String = "MAX"
    ''' <summary>
    ''' Pending chamfer and rounding sizes read from CHF and RND lines. They are applied when the
    ''' next L line is drawn and then cleared.
    ''' </summary>
    Public ActualCHF As Single = 0
    Public ActualRND As Single = 0
    ''' <summary>
    ''' Circle pole read from CC lines. It starts at (-1,-1), and TrouveArcEntityCC treats X = -1 as
    ''' "no pole set".
    ''' </summary>
    Public ActualCC As PointF = New PointF(-1, -1)
    Public ActualCCG As String = ""
    Public ActualDec As String
    Public ActualPositionMode As String
    Public ActualG17 As String = "G17"
    Public R As Single
    Public zoom As Single = 1
    Public origine As PointF
    ''' <summary>
    ''' Parallel arrays for the sampled path, all indexed by TrajectInt. AddPointTraject stops at
    ''' index 20000, so only that part of each array is filled.
    ''' </summary>
    Public TrajectNumLigne(600000) As Integer
    Public Traject(100000) As PointF
    Public TrajectZ(100000) As Single
    Public TrajectInt As Integer
    Public TrajectEvol As Integer = -1
    Public Vitesse As Integer = 1
    Public NumTool(100000) As Integer
    Public TurnBroche(100000) As String
    Public BrocheTurn As String
    Public ToolActive As Integer
    Public E_Width As Integer = 800
    Public E_Height As Integer = 600
    ''' <summary>
    ''' Bounds gathered by TrouveLimite to choose zoom and origine.X. The G1_ set ignores rapid
    ''' moves.
    ''' </summary>
    Public MinZ, MaxZ, MaxX As Single
    Public LargZ As Single
    Public G1_MinZ, G1_MaxZ, G1_MaxX As Single
    Public G1_LargZ As Single
    Public Rect_Z As Single
    Public ActualN As Integer = 0
    Public ActualCycleG As String = ""
    ''' <summary>
    ''' Start and end depth of the current drilling cycle, copied from Q200 and Q201 when a drill
    ''' position is drawn.
    ''' </summary>
    Private CYCL_er_z, CYCL_end_z As Single
    Public SessionProg As CProgrammeSessionHeidenhain
    Public FunctionTools As CFunctionTools
    Public FunctionGeo As CFunctionGeoHeidenhain
    Public ServiceDrawing As CDrawing
    Public ServiceDrawing3D As CDrawing3D
    Public ReadVariables As LectureVariables

    Public mode3D As Boolean
    Public LangArmoire As String
    Public ED_ROT As Single = 0
    Public old_str_ligne As String
    Public work_str_ligne As String
    ''' <summary>
    ''' Origin table: row 0 to 4 for G55 to G59, columns X, Y, Z, as read by activeOrigine through
    ''' renvoiNbOri.
    ''' </summary>
    Friend G55G59(4, 2) As Single
    ''' <summary>
    ''' Q parameters indexed by their number. RecupValsQ fills only Q200–Q204, Q206 and Q210.
    ''' </summary>
    Public paramQ(10000) As Single
    ''' <summary>
    ''' Degree/radian factors. Several methods reassign them before use, and appliqueCT relies on
    ''' them being set there.
    ''' </summary>
    Public radians As Single
    Public degrées As Single
    ''' <summary>
    ''' Builds the helper objects, each given Me so they work on this engine's shared state. No
    ''' program is loaded or drawn.
    ''' </summary>
    Public Sub New()
        DecalagePoint = New Point3D(0, 0, 0)
        OriginePoint = New Point3D(0, 0, 0)
        TrajectEvol = -1
        ToolActive = 0
        SessionProg = New CProgrammeSessionHeidenhain(Me)
        FunctionTools = New CFunctionTools(Me)
        FunctionGeo = New CFunctionGeoHeidenhain(Me)
        ServiceDrawing = New CDrawing(Me)
        ServiceDrawing3D = New CDrawing3D(Me)
        ReadVariables = New LectureVariables
    End Sub
    ''' <summary>
    ''' The order matters. The helpers must exist before RangeProg fills SessionProg, and
    ''' TrouveLangArmoire scans those lines. TransposeToDraw runs last because RecupVals reads
    ''' LangArmoire.
    ''' </summary>
    Public Sub New(ByVal SourceCNC As String, ByVal W As Integer, ByVal H As Integer, ByVal DecalageMandrin As Integer)
        E_Width = W
        E_Height = H
        DecalagePoint = New Point3D(0, 0, 0)
        OriginePoint = New Point3D(0, 0, 0)
        TrajectEvol = -1
        ToolActive = 0
        SessionProg = New CProgrammeSessionHeidenhain(Me)
        FunctionTools = New CFunctionTools(Me)
        FunctionGeo = New CFunctionGeoHeidenhain(Me)
        ServiceDrawing = New CDrawing(Me)
        ServiceDrawing3D = New CDrawing3D(Me)
        ReadVariables = New LectureVariables
        SessionProg.RangeProg(SourceCNC)
        TrouveLangArmoire(SourceCNC)
        TransposeToDraw()
    End Sub
    ''' <summary>
    ''' Scans the loaded lines for G0–G3 moves, tracks coordinate extremes, then derives zoom and
    ''' origine.X from them. It also resets TrajectInt, which is why TransposeToDraw calls it before
    ''' sampling.
    ''' </summary>
    Public Sub TrouveLimite()
        Dim I As Integer
        TrajectInt = 0
        MinZ = 2000
        MaxZ = -2000
        MaxX = 0
        G1_MinZ = 2000
        G1_MaxZ = -2000
        G1_MaxX = 0

        ThisPoint = New Point3D(0, 0, 0)
        OldPoint = New Point3D(0, 0, 0)
        ' Stops at the first line equal to "". SessionProg.LigneCNC is expected to return that
        ' past the last line.
        Do Until SessionProg.LigneCNC(I) = ""
            Dim CurStringLigne As String = SessionProg.LigneCNC(I)
            ' Each test overrides the one before, so the last matching word on a line wins. The
            ' trailing space keeps, for example, G10 from reading as G1.
            If CurStringLigne.IndexOf("G1 ") <> -1 Then ActualInterpolation = "G1"
            If CurStringLigne.IndexOf("G0 ") <> -1 Then ActualInterpolation = "G0"
            If CurStringLigne.IndexOf("G2 ") <> -1 Then ActualInterpolation = "G2"
            If CurStringLigne.IndexOf("G3 ") <> -1 Then ActualInterpolation = "G3"
            ' In VB a Nothing string equals "", so on the first run, lines before any G0–G3 word
            ' are skipped.
            If ActualInterpolation <> "" Then
                If CurStringLigne.IndexOf("Y") <> -1 Then
                    ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", SessionProg.LigneCNC(I))
                Else
                    ThisPoint.Y = OldPoint.X
                End If
                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                If ThisPoint.X > MaxZ Then MaxZ = ThisPoint.X
                If CurStringLigne.IndexOf("X") <> -1 Then
                    ThisPoint.X = FunctionTools.TrouvevalLigne("X", SessionProg.LigneCNC(I))
                Else
                    ThisPoint.X = OldPoint.X
                End If
                If ThisPoint.X > MaxX Then MaxX = ThisPoint.X

                If ActualInterpolation <> "G0" Then
                    If ThisPoint.X < G1_MinZ Then G1_MinZ = ThisPoint.X
                    If ThisPoint.X > G1_MaxZ Then G1_MaxZ = ThisPoint.X
                    If ThisPoint.Y > G1_MaxX Then G1_MaxX = ThisPoint.Y
                End If
            End If
            ' With more than 20001 lines the method returns from inside the loop, so zoom and
            ' origine.X keep their previous values.
            If I > 20000 Then
                Exit Sub
            End If
            I = I + 1
        Loop
        ' Rect_Z keeps the signed minimum, taken before the magnitudes are folded into positives
        ' below.
        Rect_Z = G1_MinZ
        If G1_MinZ < 0 Then G1_MinZ = G1_MinZ * -1
        If G1_MaxZ < 0 Then G1_MaxZ = G1_MaxZ * -1
        If MinZ < 0 Then MinZ = MinZ * -1
        If MaxZ < 0 Then MaxZ = MaxZ * -1

        ' Widths are sums of magnitudes. For example, MinZ -30 and MaxZ 50 become 30 + 50 = 80.
        LargZ = MaxZ + MinZ
        G1_LargZ = G1_MaxZ + G1_MinZ
        'Z:   _____  ou alors        X    |
        'X:  |     |                     |
        '     -----                      -
        zoom = (E_Width) / (LargZ)
        ' Fit by the smaller of the width and height scales, each at 70%. Example: 800 / 80 × 0.7
        ' = 7, and 600 / (2 × 50) × 0.7 = 4.2, so zoom is 4.2 and origine.X = 30 × 4.2 + 100 =
        ' 226. A zero width gives a Single infinity, not an exception.
        zoom = zoom * 0.7
        Dim Zx As Single = E_Height / (MaxX * 2)
        Zx = Zx * 0.7
        If Zx < zoom Then zoom = Zx

        origine.X = (MinZ * zoom) + 100
    End Sub
    ''' <summary>
    ''' Rebuilds Entitys and the sampled path from the program lines. Each line goes through
    ''' TraiteDrawLigne until an empty line, END PGM or NbLigne is reached.
    ''' </summary>
    Public Sub TransposeToDraw()
        Dim CurStringLigne As String
        Dim I As Integer
        Dim hh As Integer = 0
        ' TrouveLimite overwrites ThisPoint, OldPoint and ActualInterpolation, so those values are
        ' reset after it returns.
        TrouveLimite()
        Entitys = New CEntityFs
        Dim NumLigne As Integer = 1

        ED_ROT = 0
        DecalagePoint = New Point3D(0, 0, 0)

        ' The tool starts at Z 50, so the first drawn move comes down from above the work.
        ThisPoint = New Point3D(0, 0, 50)
        OldPoint = New Point3D(0, 0, 50)
        ActualCycleG = ""
        ActualInterpolation = ""

        LastTargetPoint = New Point3D(0, 0, 0)
        Do Until SessionProg.LigneCNC(I).Trim = ""
            ActualN = 0
            CurStringLigne = SessionProg.LigneCNC(I)
            If isEndLine(CurStringLigne) Then
                Exit Do
            End If
            TraiteDrawLigne(CurStringLigne, I)
            ' Large programs are thinned. After the first 31 lines, programs over 20000 lines
            ' advance AppConfig.maxEvol lines at a time, and over 100000 lines two at a time.
            ' Modal words on skipped lines are never read.
            If I > 30 And SessionProg.NbLigne > 20000 Then
                NumLigne = AppConfig.maxEvol
                If SessionProg.NbLigne > 100000 Then NumLigne = 2
            End If
            I = I + NumLigne
            ' FormG.runAnim is called about once every hundred processed lines.
            If hh > 100 Then
                FormG.runAnim()
                hh = 0
            End If
            hh = hh + 1
            If I >= SessionProg.NbLigne Then Exit Do
        Loop
    End Sub
    ''' <summary>
    ''' Handles one program line. RecupVals updates the modal state and ThisPoint, then the line
    ''' becomes geometry. IndexPts is the line index stored with every sampled point.
    ''' </summary>
    Public Sub TraiteDrawLigne(ByVal StrLigne As String, ByVal IndexPts As Integer)
        ' RecupVals sees the line before the padding below, so its space-delimited tests such as "
        ' CC " miss a word that ends the line.
        RecupVals(StrLigne)
        ' The trailing space lets end-of-line words such as " M2 " match. Spacing the ";"
        ' separates a trailing comment from the last word.
        StrLigne = StrLigne & " "
        StrLigne = StrLigne.Replace(";", " ;")
        ' A subprogram call. TraiteM98 replays the subprogram's lines back through this method.
        If Not StrLigne.IndexOf("M98 ") = -1 And Not StrLigne.IndexOf(" P") = -1 Then
            TraiteM98(StrLigne, True)
        End If

        '******* TOOL
        If StrLigne.IndexOf("TOOL CALL ") <> -1 Then
            ' A tool change stores the tool number, which tags every later entity and path point,
            ' and ends any drilling cycle.
            ToolActive = FunctionTools.TrouvevalLigne("TOOL CALL ", StrLigne)
            ActualCycleG = ""
        End If

        If StrLigne.IndexOf("CYCL DEF 200") <> -1 Then ActualCycleG = "200"
        ' Once set, ActualCycleG stays "200" until the next TOOL CALL, as a tool change ends a
        ' drilling cycle in the G-code engine. Until then the Else branch below is not reached, so
        ' no L, C or CR geometry is built and the M2 test there does not run.
        If ActualCycleG = "200" Then
            ' While cycle 200 is active, lines carrying any of its Q words only store parameters.
            ' A later line with X or Y and none of those Q words is a hole position, drawn from
            ' the Q200 depth to the Q201 depth at ThisPoint, which RecupVals has already updated.
            If RecupValsQ(StrLigne) = False And isCoordo(StrLigne) = True Then
                CYCL_er_z = paramQ(200)
                CYCL_end_z = paramQ(201)

                CreateTargetPercage(New Point3D(ThisPoint.X, ThisPoint.Y, CYCL_er_z), New Point3D(ThisPoint.X, ThisPoint.Y, CYCL_end_z), IndexPts)
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
            End If
        Else
            If StrLigne.IndexOf(" M2 ") <> -1 Then ActualCycleG = ""
            '*******************************************************************************************************
            If ActualInterpolation <> "" And ActualCycleG = "" Then
                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                If ActualInterpolation = "L" Then
                    ' A straight move from OldPoint to ThisPoint. It is also sampled into the path
                    ' with tool-radius compensation applied.
                    Dim NewEntity As New CEntityF(EntityType.LINE)
                    NewEntity.X = OldPoint.X
                    NewEntity.Y = OldPoint.Y
                    NewEntity.Z = OldPoint.Z
                    NewEntity.X1 = ThisPoint.X
                    NewEntity.Y1 = ThisPoint.Y
                    NewEntity.Z1 = ThisPoint.Z
                    NewEntity.N = ActualN
                    NewEntity.T = ToolActive
                    NewEntity.Ligne = StrLigne
                    If ActualF = "MAX" Then
                        NewEntity.G2G3 = "G0"
                        NewEntity.ColorTrait = Color.Blue
                    End If
                    Entitys.Add(NewEntity)
                    Genere_Traject_Ligne(NewEntity.X, NewEntity.Y, NewEntity.X1, NewEntity.Y1, NewEntity.Z, NewEntity.Z1, IndexPts, True)
                    ' The chamfer joins the segment before the new one. If that segment is itself
                    ' a chamfer or rounding entity, the search steps back one more. Example: with
                    ' [L1, L2] the pair is L1 and L2; with [L1, CHF, L2] it is also L1 and L2.
                    If ActualCHF <> 0 And Entitys.Count > 1 Then
                        Dim Ent As CEntityF = Entitys.Item(Entitys.Count - 2)
                        If Not Ent.Ligne.IndexOf("CHF ") = -1 Or Not Ent.Ligne.IndexOf("RND ") = -1 Then Ent = Entitys.Item(Entitys.Count - 3)
                        If Ent.Ligne.IndexOf("CHF ") = -1 Then
                            appliqueCHF(Ent, NewEntity)
                        End If
                        ' Cleared so a chamfer is applied once only.
                        ActualCHF = 0
                    End If
                    '*******************************************************************************************************
                    If ActualRND <> 0 And Entitys.Count > 1 Then
                        Dim Ent As CEntityF = Entitys.Item(Entitys.Count - 2)
                        If Not Ent.Ligne.IndexOf("CHF ") = -1 Or Not Ent.Ligne.IndexOf("RND ") = -1 Then Ent = Entitys.Item(Entitys.Count - 3)
                        If Ent.Ligne.IndexOf("RND ") = -1 Then
                            appliqueRND(Ent, NewEntity)
                        End If
                        ActualCHF = 0
                    End If
                    '*******************************************************************************************************
                End If
                ' A tangent arc from the end of the last entity to ThisPoint. It is skipped when
                ' that entity follows a rounding.
                If ActualInterpolation = "CT" Then
                    Dim Ent As CEntityF = Entitys.Item(Entitys.Count - 1)
                    If Not Ent.Ligne.IndexOf("CHF ") = -1 Or Not Ent.Ligne.IndexOf("RND ") = -1 Then Ent = Entitys.Item(Entitys.Count - 2)
                    If Ent.Ligne.IndexOf("RND ") = -1 Then
                        appliqueCT(Ent, ThisPoint, IndexPts)
                    End If
                End If
                '*******************************************************************************************************

                ' A line with no X or Y, such as M5 after an arc, draws no arc again.
                If (ActualInterpolation = "CR" Or ActualInterpolation = "C") And isCoordo(StrLigne) Then
                    Dim NewEntity As New CEntityF(EntityType.ARC)
                    ' A C line with an X is an arc round CC, so no radius arc is sampled for it. R is
                    ' modal: it keeps the last " R" value read on a CR or C line.
                    If ActualInterpolation = "C" And StrLigne.IndexOf("X") <> -1 Then
                        NewEntity = TrouveArcEntityCC(SensInterpolation, True, IndexPts)
                    ElseIf R <> 0 Then
                        NewEntity = TrouveArcEntity(R, SensInterpolation, True, IndexPts)
                    End If
                    If NewEntity IsNot Nothing Then
                        ' The arc builders set only centre, radius and angles, so height,
                        ' direction, block number, tool and source text are stamped here.
                        NewEntity.Z = ThisPoint.Z
                        NewEntity.G2G3 = SensInterpolation.Trim.ToUpper
                        NewEntity.N = ActualN
                        NewEntity.T = ToolActive
                        NewEntity.Ligne = StrLigne
                        Entitys.Add(NewEntity)
                    End If
                End If
                '*******************************************************************************************************

                If ActualInterpolation <> "CC" Then
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    OldPoint.Z = ThisPoint.Z
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Reads the cycle-200 Q parameters present on a line and reports whether any were found.
    ''' Example: "Q200 = 2" is tightened to "Q200=2", which stores 2 in paramQ(200) and returns
    ''' True.
    ''' </summary>
    Private Function RecupValsQ(ByVal StrLigne As String) As Boolean
        Dim retour As Boolean = False
        Dim StrLignea As String = StrLigne.ToUpper
        StrLignea = StrLignea.Replace(" =", "=")
        StrLignea = StrLignea.Replace("= ", "=")
        RecupRoutineQ(StrLignea, "200", retour)
        RecupRoutineQ(StrLignea, "201", retour)
        RecupRoutineQ(StrLignea, "202", retour)
        RecupRoutineQ(StrLignea, "203", retour)
        RecupRoutineQ(StrLignea, "204", retour)
        RecupRoutineQ(StrLignea, "206", retour)
        RecupRoutineQ(StrLignea, "210", retour)
        Return retour
    End Function
    ''' <summary>
    ''' r is only ever set to True, so across several calls it records whether any of the parameters
    ''' was present.
    ''' </summary>
    Private Sub RecupRoutineQ(ByVal Str As String, ByVal num As String, ByRef r As Boolean)
        If Str.IndexOf("Q" & num & "=") <> -1 Then
            paramQ(CInt(num)) = FunctionTools.TrouvevalLigne("Q" & num & "=", Str)
            r = True
        End If
    End Sub
    ''' <summary>
    ''' True when a line holds X or Y outside the words MAX, CYCL, BLK and FORM, which are removed
    ''' first. A line containing END PGM never counts. Example: "L Z+50 FMAX" gives False.
    ''' </summary>
    Private Function isCoordo(ByVal StrLigne As String) As Boolean
        Dim Retour As Boolean = False
        Dim st As String = StrLigne
        st = st.Replace("MAX", "")
        st = st.Replace("CYCL", "")
        st = st.Replace("BLK", "")
        st = st.Replace("FORM", "")
        If st.IndexOf("END PGM") = -1 Then
            If Not st.IndexOf("X") = -1 Or Not st.IndexOf("Y") = -1 Then
                Retour = True
            End If
        End If
        Return Retour
    End Function
    ''' <summary>
    ''' Updates the modal state from one line: move type, arc direction and radius, feed, chamfer
    ''' and rounding size, pole, compensation, offsets and origins. It then computes ThisPoint when
    ''' a move type is active.
    ''' </summary>
    Private Sub RecupVals(ByVal StrLigne As String)
        ' A line with "#" and "=" runs as a variable assignment; otherwise its variables are
        ' replaced by their values. The replaced text stays local to this method, so the entity
        ' keeps the original line.
        If StrLigne.IndexOf("#") <> -1 Then
            If StrLigne.IndexOf("=") <> -1 Then
                ReadVariables.ExecuteScript(StrLigne)
            Else
                StrLigne = ReadVariables.ReplaceByVal(StrLigne)
            End If
        End If
        ' Later tests override earlier ones. A line holding " CC " therefore always ends as "CC",
        ' whatever else it contains.
        If StrLigne.IndexOf(" L ") <> -1 Then ActualInterpolation = "L"
        If StrLigne.IndexOf(" CT ") <> -1 Then ActualInterpolation = "CT"
        If StrLigne.IndexOf(" C ") <> -1 Then ActualInterpolation = "C"
        If StrLigne.IndexOf(" CC ") <> -1 Then ActualInterpolation = ""
        If StrLigne.IndexOf(" CR ") <> -1 Then ActualInterpolation = "CR"
        If StrLigne.IndexOf(" CC ") <> -1 Then ActualInterpolation = "CC"
        ' Direction and radius are read only on C and CR lines, and both stay modal until another
        ' such line changes them.
        If ActualInterpolation = "CR" Or ActualInterpolation = "C" Then
            If StrLigne.IndexOf(" DR-") <> -1 Then SensInterpolation = "G2"
            If StrLigne.IndexOf(" DR+") <> -1 Then SensInterpolation = "G3"
            If StrLigne.IndexOf(" R") <> -1 Then
                R = FunctionTools.TrouvevalLigne(" R", StrLigne)
            End If
        End If
        ' Only the spaced form "F MAX" sets rapid. Any other line containing the letter F,
        ' including inside words such as DEF or FORM, takes the else branch and stores the value
        ' read for "F".
        If StrLigne.IndexOf("F MAX") <> -1 Then
            ActualF = "MAX"
        Else
            If StrLigne.IndexOf("F") <> -1 Then
                ActualF = FunctionTools.TrouvevalLigne("F", StrLigne)
            End If
        End If
        ' The stored size waits for the next L line. Clearing the move type keeps the CHF or RND
        ' line itself from drawing. "RND R" is reduced to "RND " so the same search finds the
        ' value.
        If StrLigne.IndexOf("CHF ") <> -1 Then
            ActualCHF = FunctionTools.TrouvevalLigne("CHF ", StrLigne)
            ActualInterpolation = ""
        End If
        If StrLigne.IndexOf("RND ") <> -1 Then
            ActualRND = FunctionTools.TrouvevalLigne("RND ", StrLigne.Replace("RND R", "RND "))
            ActualInterpolation = ""
        End If
        ' The pole is read as written, with no G52 or origin shift added.
        If StrLigne.IndexOf(" CC ") <> -1 Then
            ActualCC.X = FunctionTools.TrouvevalLigne("X", StrLigne)
            ActualCC.Y = FunctionTools.TrouvevalLigne("Y", StrLigne)
        End If
        ' Compensation mode: R0, RL and RR map to G40, G41 and G42, which the line and arc
        ' samplers use to offset the path by the tool size.
        If StrLigne.IndexOf(" R0 ") <> -1 Then ActualDec = "G40"
        If StrLigne.IndexOf(" RL ") <> -1 Then ActualDec = "G41"
        If StrLigne.IndexOf(" RR ") <> -1 Then ActualDec = "G42"
        If StrLigne.IndexOf("G17 ") <> -1 Then ActualG17 = "G17"
        ' A G52 line only moves the offset; no coordinates are read from it.
        If StrLigne.IndexOf("G52 ") <> -1 Then
            If StrLigne.IndexOf("X") <> -1 Then DecalagePoint.X = FunctionTools.TrouvevalLigne("X", StrLigne)
            If StrLigne.IndexOf("Y") <> -1 Then DecalagePoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne)
            If StrLigne.IndexOf("Z") <> -1 Then DecalagePoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)
        Else
            ' For the tag TrouveLangArmoire sets on markers such as M98 P or G43 H, U, V and W are
            ' added to OldPoint as incremental moves. trouveCoordoG17 may then overwrite those
            ' axes.
            If LangArmoire = "FANUC" Then
                If StrLigne.IndexOf("U") <> -1 Then
                    ThisPoint.X = FunctionTools.TrouvevalLigne("U", StrLigne)
                    ThisPoint.X = OldPoint.X + ThisPoint.X
                End If
                If StrLigne.IndexOf("V") <> -1 Then
                    ThisPoint.Y = FunctionTools.TrouvevalLigne("V", StrLigne)
                    ThisPoint.Y = OldPoint.Y + ThisPoint.Y
                End If
                If StrLigne.IndexOf("W") <> -1 Then
                    ThisPoint.Z = FunctionTools.TrouvevalLigne("W", StrLigne)
                    ThisPoint.Z = OldPoint.Z + ThisPoint.Z
                End If
            End If
            ' A G55–G59 line with axes only sets the origin. Other lines are read for coordinates
            ' when a move type is active or G81 is present.
            If RepereOrigine(StrLigne) = False Then
                Dim actionCoordo As Boolean = True
                If ActualInterpolation <> "" Or Not StrLigne.IndexOf("G81 ") = -1 Then

                    If ActualG17 = "G17" Then trouveCoordoG17(StrLigne)

                    ' A non-zero rotation turns ThisPoint about (0,0). Only the axes written on
                    ' the line take the rotated value.
                    If ED_ROT <> 0 And ED_ROT <> 360 And actionCoordo Then
                        Dim POcentric As New PointF(0, 0)
                        Dim PRot As Point3D = rotationpoint(POcentric, ThisPoint, ED_ROT)
                        If StrLigne.IndexOf("X") <> -1 Then ThisPoint.X = PRot.X
                        If StrLigne.IndexOf("Y") <> -1 Then ThisPoint.Y = PRot.Y
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Cuts a chamfer of ActualCHF at a shared corner. It runs only when the first entity's end
    ''' equals the second's start exactly. The first line's end and the second's start are each
    ''' moved ActualCHF along the angle distancerayon gives for that line, and a new LINE joins the
    ''' two moved points.
    ''' </summary>
    Private Sub appliqueCHF(ByVal Cent1 As CEntityF, ByVal Cent2 As CEntityF)
        Dim PAng As Single
        If Cent1.X1 = Cent2.X And Cent1.Y1 = Cent2.Y Then
            PAng = FunctionGeo.distancerayon(Cent1.X, Cent1.Y, Cent1.X1, Cent1.Y1, 0)
            Dim P1 As PointF
            P1.X = Cent1.X1 + ActualCHF * Math.Cos(PAng)
            P1.Y = Cent1.Y1 + ActualCHF * Math.Sin(PAng)
            Cent1.X1 = P1.X
            Cent1.Y1 = P1.Y
            PAng = FunctionGeo.distancerayon(Cent2.X1, Cent2.Y1, Cent2.X, Cent2.Y, 0)
            Dim P2 As PointF
            P2.X = Cent2.X + ActualCHF * Math.Cos(PAng)
            P2.Y = Cent2.Y + ActualCHF * Math.Sin(PAng)
            Cent2.X = P2.X
            Cent2.Y = P2.Y
            Dim NewEntity As New CEntityF(EntityType.LINE)
            NewEntity.X = P1.X : NewEntity.Y = P1.Y : NewEntity.Z = Cent2.Z
            NewEntity.X1 = P2.X : NewEntity.Y1 = P2.Y : NewEntity.Z1 = Cent2.Z
            NewEntity.N = ActualN
            NewEntity.T = ToolActive
            ' The "CHF " prefix lets the pairing tests in TraiteDrawLigne recognise this joining
            ' segment and skip over it.
            NewEntity.Ligne = "CHF " & ActualCHF

            Entitys.Add(NewEntity)

        End If
    End Sub
    ''' <summary>
    ''' The rounding geometry is computed by Rayon_automatique. The pending size is cleared
    ''' afterwards so it is applied once.
    ''' </summary>
    Private Sub appliqueRND(ByVal Cent1 As CEntityF, ByVal Cent2 As CEntityF)
        FunctionGeo.Rayon_automatique(Cent1, Cent2, ActualRND, Me)
        ActualRND = 0
    End Sub
    ''' <summary>
    ''' Builds a tangent-continuing arc from the end of Cent1 to ptsF. It adds the arc, plus two
    ''' radius lines from the arc centre to the target and to the start, drawn red and purple. It
    ''' also samples the arc into the path.
    ''' </summary>
    Private Sub appliqueCT(ByVal Cent1 As CEntityF, ByVal ptsF As Point3D, ByVal IndexPts As Integer)
        radians = 0.0174532925
        degrées = 57.2957795
        ' Direction: G3 when the angle to the target, seen from Cent1's start, is larger than the
        ' angle to Cent1's end, otherwise G2.
        Dim angleCercVsCurv As Single = FunctionGeo.distancerayon(Cent1.X, Cent1.Y, Cent1.X1, Cent1.Y1, 0) * degrées
        Dim angleCercVsTarget As Single = FunctionGeo.distancerayon(Cent1.X, Cent1.Y, ptsF.X, ptsF.Y, 0) * degrées
        Dim SensCourbe As String = "G2"
        If angleCercVsTarget > angleCercVsCurv Then
            SensCourbe = "G3"
        End If

        Dim AngleStart As Single = FunctionGeo.distancerayon(Cent1.X1, Cent1.Y1, Cent1.X, Cent1.Y, 0)
        AngleStart = AngleStart * degrées
        Dim AngleTarget As Single = FunctionGeo.distancerayon(ptsF.X, ptsF.Y, Cent1.X1, Cent1.Y1, 0)
        AngleTarget = AngleTarget * degrées
        AngleTarget = 360 - AngleTarget
        Dim doubleAngle As Single = 180 - (AngleStart + AngleTarget + 90)
        Dim Diag As Single = distancepyta(Cent1.X1, Cent1.Y1, ptsF.X, ptsF.Y)
        ' Radius is half the chord divided by cos(doubleAngle). Example: a chord of 10 with
        ' doubleAngle 60° gives R = 5 / 0.5 = 10.
        Dim R As Single = Diag / 2 / Math.Cos(doubleAngle * radians)
        Dim Angle As Single = 360 - (doubleAngle + AngleTarget)
        Angle = Angle * radians
        Dim p1 As New PointF(0, 0)
        p1.X = Cent1.X1 + R * Math.Cos(Angle)
        p1.Y = Cent1.Y1 + R * Math.Sin(Angle)

        Dim NewarcEnt As New CEntityF(EntityType.ARC)
        NewarcEnt.X = p1.X
        NewarcEnt.Y = p1.Y
        NewarcEnt.Z = Cent1.Z
        NewarcEnt.RAYON = R
        Dim AngleStartDegres As Single = FunctionGeo.distancerayon(Cent1.X1, Cent1.Y1, p1.X, p1.Y, 0) * degrées
        NewarcEnt.AngelDep = AngleStartDegres * -1
        ' Folds a start angle below -180 back into range. Example: -200 becomes 180 + (360 - 200)
        ' = 340.
        If NewarcEnt.AngelDep < -180 Then NewarcEnt.AngelDep = 180 + (360 + NewarcEnt.AngelDep)
        ' The sweep is 180 minus twice doubleAngle. Example: doubleAngle 30 gives 120. A negative
        ' doubleAngle is first taken as 360 plus it.
        If doubleAngle > 0 Then NewarcEnt.AngelEcart = 180 - doubleAngle * 2
        If doubleAngle < 0 Then
            Dim ndAngle As Single = 360 + doubleAngle
            NewarcEnt.AngelEcart = 180 - ndAngle * 2
        End If
        NewarcEnt.N = ActualN
        NewarcEnt.ColorTrait = Color.Red
        NewarcEnt.T = ToolActive
        NewarcEnt.Ligne = "CT " & ActualCHF
        Entitys.Add(NewarcEnt)
        ' The G3 sampler receives the start angle mirrored as 360 - start and the sweep negated.
        If SensCourbe = "G2" Then
            Genere_traject_cercle_G2(p1.X, p1.Y, NewarcEnt.RAYON, NewarcEnt.AngelDep, NewarcEnt.AngelEcart, ThisPoint.Z, IndexPts)
        Else
            Genere_traject_cercle_G3(p1.X, p1.Y, NewarcEnt.RAYON, 360 - NewarcEnt.AngelDep, NewarcEnt.AngelEcart * -1, ThisPoint.Z, IndexPts)
        End If
        Dim NewEntity As New CEntityF(EntityType.LINE)
        NewEntity.X = p1.X : NewEntity.Y = p1.Y : NewEntity.Z = Cent1.Z
        NewEntity.X1 = ptsF.X : NewEntity.Y1 = ptsF.Y : NewEntity.Z1 = ptsF.Z
        NewEntity.N = ActualN
        NewEntity.ColorTrait = Color.Red
        NewEntity.T = ToolActive
        NewEntity.Ligne = "CT " & ActualCHF
        Entitys.Add(NewEntity)

        Dim StartEntity As New CEntityF(EntityType.LINE)
        StartEntity.X = p1.X : StartEntity.Y = p1.Y : StartEntity.Z = Cent1.Z
        StartEntity.X1 = Cent1.X1 : StartEntity.Y1 = Cent1.Y1 : StartEntity.Z1 = Cent1.Z
        StartEntity.N = ActualN
        StartEntity.ColorTrait = Color.Purple
        StartEntity.T = ToolActive
        StartEntity.Ligne = "CT " & ActualCHF
        Entitys.Add(StartEntity)


    End Sub
    ''' <summary>
    ''' Reads X, Y and Z in the XY plane. Absolute values get the G52 offset and the origin added.
    ''' IX, IY and IZ are added to OldPoint after those shifts, so with OldPoint.X 10, IX+5 and an
    ''' offset of 2, X becomes 17.
    ''' </summary>
    Private Sub trouveCoordoG17(ByVal StrLigne As String)
        ' The X test also matches the X in IX; the X of MAX is left out.
        If StrLigne.Replace("MAX", "").IndexOf("X") <> -1 Or StrLigne.IndexOf("IX") <> -1 Then
            If StrLigne.IndexOf("IX") <> -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("IX", StrLigne) + DecalagePoint.X + OriginePoint.X
                ThisPoint.X = OldPoint.X + ThisPoint.X
            Else
                ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X
            End If
        Else
            ' With Y and an EA angle but no X, X is solved so that the move from OldPoint follows
            ' that angle.
            If Not StrLigne.IndexOf("EA") = -1 And Not StrLigne.IndexOf("Y") = -1 Then
                ThisPoint.X = trouveEA_X(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), FunctionTools.TrouvevalLigne("Y", StrLigne))
            Else
                ThisPoint.X = OldPoint.X
            End If
        End If
        If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
        If StrLigne.IndexOf("Y") <> -1 Or StrLigne.IndexOf("IY") <> -1 Then
            If StrLigne.IndexOf("IY") <> -1 Then
                ThisPoint.Y = FunctionTools.TrouvevalLigne("IY", StrLigne) + DecalagePoint.Y + OriginePoint.Y
                ThisPoint.Y = OldPoint.Y + ThisPoint.Y
            Else
                ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Y + OriginePoint.Y
            End If
        Else
            ' With X and EA but no Y, Y is solved from the already updated ThisPoint.X along that
            ' angle.
            If Not StrLigne.IndexOf("EA") = -1 And Not StrLigne.IndexOf("X") = -1 Then
                ThisPoint.Y = trouveEA_Y(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), ThisPoint.X)
            Else
                ThisPoint.Y = OldPoint.Y
            End If
        End If
        If StrLigne.IndexOf("Z") <> -1 Or StrLigne.IndexOf("IZ") <> -1 Then
            If StrLigne.IndexOf("IZ") <> -1 Then
                ThisPoint.Z = FunctionTools.TrouvevalLigne("IZ", StrLigne) + DecalagePoint.Z + OriginePoint.Z
                ThisPoint.Z = OldPoint.Z + ThisPoint.Z
            Else
                ThisPoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Z + OriginePoint.Z
            End If
        Else
            ThisPoint.Z = OldPoint.Z
        End If
    End Sub
    ''' <summary>
    ''' Reads coordinates for the XZ plane. The Y word sets Z and the Z word sets Y, each shifted by
    ''' the matching offset and origin. Under G91 each value is added to OldPoint.
    ''' </summary>
    Private Sub trouveCoordoG18(ByVal StrLigne As String)
        If StrLigne.IndexOf("X") <> -1 Then
            ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X
            If ActualPositionMode = "G91" Then
                ThisPoint.X = OldPoint.X + ThisPoint.X
            End If
        Else
            ThisPoint.X = OldPoint.X
        End If
        If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
        If StrLigne.IndexOf("Y") <> -1 Then
            ThisPoint.Z = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Z + OriginePoint.Z
            If ActualPositionMode = "G91" Then
                ThisPoint.Z = OldPoint.Z + ThisPoint.Z
            End If
        Else
            ThisPoint.Z = OldPoint.Z
        End If
        If StrLigne.IndexOf("Z") <> -1 Then
            ThisPoint.Y = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Y + OriginePoint.Y
            If ActualPositionMode = "G91" Then
                ThisPoint.Y = OldPoint.Y + ThisPoint.Y
            End If
        Else
            ThisPoint.Y = OldPoint.Y
        End If
    End Sub
    ''' <summary>
    ''' A line containing END PGM stops TransposeToDraw before that line is drawn.
    ''' </summary>
    Private Function isEndLine(ByVal StrLigne As String) As Boolean
        If StrLigne.IndexOf("END PGM") <> -1 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Every G55–G59 code is checked, so the last one on a line sets OriginePoint. The result is
    ''' True only when that line also carries an axis.
    ''' </summary>
    Private Function RepereOrigine(ByVal St As String) As Boolean
        Dim Retour As Boolean = False
        If activeOrigine("G55", St) Then Retour = True
        If activeOrigine("G56", St) Then Retour = True
        If activeOrigine("G57", St) Then Retour = True
        If activeOrigine("G58", St) Then Retour = True
        If activeOrigine("G59", St) Then Retour = True
        Return Retour
    End Function
    ''' <summary>
    ''' Sets OriginePoint for one origin code followed by a space. Axes written on the line win, and
    ''' missing ones come from the matching G55G59 row. With no axes the row is loaded but False is
    ''' returned, so the line is still read as a move.
    ''' </summary>
    Private Function activeOrigine(ByVal fct As String, ByVal St As String) As Boolean
        Dim retour As Boolean = False
        If St.IndexOf(fct & " ") <> -1 Then
            If Not St.IndexOf("X") = -1 Or Not St.IndexOf("Y") = -1 Or Not St.IndexOf("Z") = -1 Then
                retour = True
                If Not St.IndexOf("X") = -1 Then
                    OriginePoint.X = FunctionTools.TrouvevalLigne("X", St)
                Else
                    OriginePoint.X = G55G59(renvoiNbOri(fct), 0)
                End If
                If Not St.IndexOf("Y") = -1 Then
                    OriginePoint.Y = FunctionTools.TrouvevalLigne("Y", St)
                Else
                    OriginePoint.Y = G55G59(renvoiNbOri(fct), 1)
                End If
                If Not St.IndexOf("Z") = -1 Then
                    OriginePoint.Z = FunctionTools.TrouvevalLigne("Z", St)
                Else
                    OriginePoint.Z = G55G59(renvoiNbOri(fct), 2)
                End If
            Else
                OriginePoint.X = G55G59(renvoiNbOri(fct), 0)
                OriginePoint.Y = G55G59(renvoiNbOri(fct), 1)
                OriginePoint.Z = G55G59(renvoiNbOri(fct), 2)
            End If
        End If
        Return retour
    End Function
    ''' <summary>
    ''' Maps G55–G59 to rows 0–4. Any other text reaches no Return and yields the Integer default 0.
    ''' </summary>
    Private Function renvoiNbOri(ByVal fct As String) As Integer
        If fct = "G55" Then Return 0
        If fct = "G56" Then Return 1
        If fct = "G57" Then Return 2
        If fct = "G58" Then Return 3
        If fct = "G59" Then Return 4
    End Function
    ''' <summary>
    ''' Y on a line through p2 at EA degrees: Y = p2.Y + (X - p2.X) × tan(EA). Example: p2 (0,0), X
    ''' 10 and EA 45 give Y 10.
    ''' </summary>
    Public Overloads Function trouveEA_Y(ByRef p2 As Point3D, ByVal EA As Single, ByVal X As Single) As Single
        radians = 0.0174532925
        Dim angleYp2 As Single = 0
        Dim thisAdjacent As Single = (X - p2.X)
        EA = EA * radians
        angleYp2 = thisAdjacent * Math.Tan(EA)
        angleYp2 = p2.Y + angleYp2
        Return angleYp2
    End Function
    ''' <summary>
    ''' X on a line through p2 at EA degrees: X = p2.X + (Y - p2.Y) / tan(EA). At EA 0 the tangent
    ''' is 0, so the result is infinite.
    ''' </summary>
    Public Overloads Function trouveEA_X(ByRef p2 As Point3D, ByVal EA As Single, ByVal Y As Single) As Single
        radians = 0.0174532925
        Dim angleYp2 As Single = 0
        Dim thisAdjacent As Single = (Y - p2.Y)
        EA = EA * radians
        angleYp2 = thisAdjacent / Math.Tan(EA)
        angleYp2 = p2.X + angleYp2
        Return angleYp2
    End Function
    ''' <summary>
    ''' Rotates p2 about pcentre by angle degrees and keeps its Z. It does this by turning the
    ''' offset into length and angle with agl2L and back. Example: (10,0) about (0,0) by 90 gives
    ''' (0,10), up to rounding. A point on the centre has length 0 and returns the centre.
    ''' </summary>
    Overloads Function rotationpoint(ByRef pcentre As PointF, ByRef p2 As Point3D, ByRef angle As Single) As Point3D
        radians = 0.0174532925
        degrées = 57.2957795
        Dim longx As Single = p2.X - pcentre.X
        Dim longy As Single = p2.Y - pcentre.Y
        Dim ang As Single = agl2L(longx, longy)
        ang = ang + (angle * radians)
        Dim DecX As Single = longx * longx
        Dim DecY As Single = longy * longy
        Dim NLg As Single = Math.Sqrt(DecX + DecY)
        Dim toReturn As New Point3D(0, 0, p2.Z)
        toReturn.X = pcentre.X + NLg * Math.Cos(ang)
        toReturn.Y = pcentre.Y + NLg * Math.Sin(ang)
        Return toReturn
    End Function
    ''' <summary>
    ''' Euclidean distance between two points.
    ''' </summary>
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim Cote1 As Single = (x1 - x2) * (x1 - x2)
        Dim cote2 As Single = (y1 - y2) * (y1 - y2)
        Return Math.Sqrt(Cote1 + cote2)
    End Function
    ''' <summary>
    ''' Direction of the vector (longX, longY) in radians, from 0 up to but not including 2π.
    ''' Example: (-1,1) gives π - π/4 = 3π/4, and (1,-1) gives 2π - π/4. The function has no
    ''' declared type, so it returns Object, and (0,0) reaches no Return and gives Nothing.
    ''' </summary>
    Public Overloads Function agl2L(ByRef longX As Single, ByRef longY As Single)
        radians = 0.0174532925
        degrées = 57.2957795
        If longX < 0 And longY > 0 Then ' 2ème quadrant (0 à -90°)
            Return (90 * radians) + Math.Atan(longY / longX) + (90 * radians)
        End If
        If longX > 0 And longY > 0 Then '1er quadrant (0 à 90°)
            Return Math.Atan(longY / longX)
        End If
        If longX > 0 And longY < 0 Then '4ème quadrant (0 à moins 90°)
            Return Math.Atan(longY / longX) + (360 * radians)
        End If
        If longX < 0 And longY < 0 Then '3ème quadrant (0 à moins 90°)
            Return Math.Atan(longY / longX) + (180 * radians)
        End If
        If longX = 0 And longY > 0 Then ' cas particuler 90°
            Return 90 * radians
        End If
        If longX = 0 And longY < 0 Then ' cas particuler -90°
            Return 270 * radians
        End If
        If longX > 0 And longY = 0 Then ' cas particuler 0°
            Return 0
        End If
        If longX < 0 And longY = 0 Then  'cas particuler 180°
            Return 180 * radians
        End If
    End Function
    ''' <summary>
    ''' With AB = 2, returns where the line through (DX1,DY1) and (DX2,DY2) crosses X = 0; otherwise
    ''' returns its slope. Example: (1,3) and (2,5) give intercept (3·2 - 5·1) / 1 = 1 and slope (3
    ''' - 1) / 1 = 2.
    ''' </summary>
    Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)
        On Error Resume Next
        If AB = 2 Then
            'dans le cas ou DY1 ou DY2 manquend,on retourn le point de recoupe
            'sur l'axe des ordonnées (axe des X) ( et pas le prix )
            TROUVEAB = (((DY1 * DX2) + (DY2 * (DX1 * -1))) / (DX2 - DX1))
        Else
            Dim prix As Single = ((DY1 * DX2) + (DY2 * (DX1 * -1))) / (DX2 - DX1)
            TROUVEAB = (DY1 - prix) / DX1
            'quand DX1 ou DX2 on un valeur negative c'est que l'on recherche la valeur à
            'l'axe Y
        End If
    End Function
    ''' <summary>
    ''' True when the line holds G81, G82, G83 or G84 followed by a space. Nothing gives False.
    ''' </summary>
    Public Function isFonctionPercage(ByVal StrLigne As String) As Boolean
        Dim isPercage As Boolean = False
        If StrLigne Is Nothing Then Return False
        If Not StrLigne.IndexOf("G81 ") = -1 Or Not StrLigne.IndexOf("G82 ") = -1 Or Not StrLigne.IndexOf("G83 ") = -1 Or Not StrLigne.IndexOf("G84 ") = -1 Then isPercage = True
        Return isPercage
    End Function
    ''' <summary>
    ''' Draws one hole: a circle of tool size at each depth and a line between them. It then samples
    ''' the plunge in unit Z steps. A tool size of 0 falls back to 2.
    ''' </summary>
    Friend Sub CreateTargetPercage(ByVal p As Point3D, ByVal p2 As Point3D, ByVal IndexPts As Integer)
        Dim ToolWidth As Single = FackTools.TailleToolType(ToolActive)
        If ToolWidth = 0 Then ToolWidth = 2

        Dim NewEnt As New CEntityF(EntityType.ARC)
        NewEnt.X = p.X
        NewEnt.Y = p.Y
        NewEnt.Z = p.Z
        NewEnt.AngelDep = 0
        NewEnt.AngelEcart = 359
        NewEnt.ColorTrait = Color.Purple
        NewEnt.RAYON = ToolWidth
        NewEnt.T = ToolActive
        Entitys.Add(NewEnt)

        Dim NewEntity As New CEntityF(EntityType.LINE)
        NewEntity.X = p.X
        NewEntity.Y = p.Y
        NewEntity.Z = p.Z
        NewEntity.X1 = p2.X
        NewEntity.Y1 = p2.Y
        NewEntity.Z1 = p2.Z
        NewEntity.N = ActualN
        NewEntity.T = ToolActive
        NewEntity.ColorTrait = Color.Purple
        Entitys.Add(NewEntity)

        Dim NewEnti As New CEntityF(EntityType.ARC)
        NewEnti.X = p2.X
        NewEnti.Y = p2.Y
        NewEnti.Z = p2.Z
        NewEnti.AngelDep = 0
        NewEnti.AngelEcart = 359
        NewEnti.ColorTrait = Color.Purple
        NewEnti.RAYON = ToolWidth
        NewEnti.T = ToolActive
        Entitys.Add(NewEnti)

        Dim Intervale As Single = p.Z - p2.Z
        If Intervale < 0 Then Intervale = Intervale * -1
        ' The step is the sign of the Z change. Example: Z 2 to -10 gives 12 points at 2, 1, … -9.
        ' A fractional depth such as 2.5 runs three times. Equal depths give no points.
        Dim stepDec As Single = (p2.Z - p.Z) / Intervale

        Dim curZ As Single = p.Z
        Do While Intervale > 0
            ' The point is built as an integer Point, so X and Y are rounded to whole units before
            ' being widened to PointF.
            AddPointTraject(New Point(p.X, p.Y), curZ, IndexPts)
            curZ = curZ + stepDec
            Intervale = Intervale - 1
        Loop
        ' LastTargetPoint ends at the hole's start depth, not its bottom.
        LastTargetPoint.X = p.X
        LastTargetPoint.Y = p.Y
        LastTargetPoint.Z = p.Z

    End Sub
    ''' <summary>
    ''' Replays a subprogram called by M98 P. All program lines are scanned from the top. A line
    ''' holding ":0" plus the number, or "O" plus the number on a line without M98, starts the
    ''' range. From there each line is drawn through TraiteDrawLigne until one holds M99 and no M98.
    ''' </summary>
    Friend Sub TraiteM98(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
        ' Mid counts from 1 and IndexOf counts from 0, so + 1 starts the cut at M98, also on a line
        ' that begins with it.
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("M98") + 1)
        Dim ActualSN As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim isRnagePerc As Short
        Dim FindRngStart As String = ":0" & ActualSN
        Dim FindRngStart2 As String = "O" & ActualSN
        Dim FindEnd As String = "M99"
        Dim I As Integer
        Do Until SessionProg.LigneCNC(I) = ""
            Dim curst As String = SessionProg.LigneCNC(I)
            ' And binds tighter than Or, so the ":0" marker starts the range even on an M98 line.
            ' Both markers are substring tests, so for P12 a line holding O123 also matches.
            If Not curst.IndexOf(FindRngStart) = -1 Or Not curst.IndexOf(FindRngStart2) = -1 And curst.IndexOf("M98") = -1 Then
                isRnagePerc = 1
            End If
            If Not isRnagePerc = 0 Then
                ' Subprogram lines tag their path points with their own line index. A nested M98
                ' inside the range calls this method again through TraiteDrawLigne.
                TraiteDrawLigne(curst, I)
                If FindRngStart = FindEnd Then Exit Sub
            End If
            If Not curst.IndexOf(FindEnd) = -1 And curst.IndexOf("M98") = -1 And isRnagePerc = 1 Then
                Exit Do
            End If
            I = I + 1
        Loop
    End Sub
    Friend Sub TraiteG70HoleCircle(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
        Dim nbrepet As Integer = FunctionTools.TrouvevalLigne("L", old_str_ligne)
        Dim ToolWidth As Single = FackTools.TailleToolType(ToolActive)
        If ToolWidth = 0 Then ToolWidth = 2
        ' Mid counts from 1 and IndexOf counts from 0, so the cut keeps one character before G70.
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G70"))
        Dim startX As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
        Dim startangle As Single = FunctionTools.TrouvevalLigne("J", StrLigne)
        Dim Nombre As Integer = FunctionTools.TrouvevalLigne("L", StrLigne)
        Dim Ecart As Single = 360 / Nombre
        Dim Pcentre As New Point3D(OldPoint.X, OldPoint.Y, OldPoint.Z)
        Dim p2 As New Point3D(OldPoint.X + startX, OldPoint.Y, OldPoint.Z)
        Dim p1 As Point3D = p2

        If nbrepet > 0 Then
            Dim NewEnt As New CEntityF(EntityType.ARC)
            NewEnt.X = Pcentre.X
            NewEnt.Y = Pcentre.Y
            NewEnt.Z = p1.Z
            NewEnt.AngelDep = 0
            NewEnt.AngelEcart = 359
            NewEnt.ColorTrait = Color.Purple
            NewEnt.RAYON = ToolWidth
            NewEnt.T = ToolActive
            Entitys.Add(NewEnt)
        End If

        Dim NumH As Integer
        ' The counter only sets how many holes are drawn; startangle carries the position.
        For NumH = Nombre To 1 Step -1
            Dim NewEnti As New CEntityF(EntityType.ARC)
            Dim P22 As New PointF(Pcentre.X, Pcentre.Y)
            p1 = rotationpoint(P22, p2, startangle)
            NewEnti.X = p1.X
            NewEnti.Y = p1.Y
            NewEnti.Z = p1.Z
            NewEnti.AngelDep = 0
            NewEnti.AngelEcart = 359
            NewEnti.ColorTrait = Color.Purple
            NewEnti.RAYON = ToolWidth
            NewEnti.T = ToolActive
            Entitys.Add(NewEnti)
            startangle = startangle + Ecart
        Next

    End Sub
    Private Sub TraiteG12(ByVal StrLigne As String, ByVal IndexPts As Integer)
        Dim r As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
        Dim NewEnti As New CEntityF(EntityType.ARC)
        NewEnti.X = OldPoint.X
        NewEnti.Y = OldPoint.Y
        NewEnti.Z = OldPoint.Z
        NewEnti.AngelDep = 0
        NewEnti.AngelEcart = 359
        NewEnti.ColorTrait = Color.Red
        NewEnti.RAYON = r
        NewEnti.T = ToolActive
        Entitys.Add(NewEnti)
        If StrLigne.IndexOf("K") <> -1 Then
            Dim RS As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
            Dim NewEnti2 As New CEntityF(EntityType.ARC)
            NewEnti2.X = OldPoint.X
            NewEnti2.Y = OldPoint.Y
            NewEnti2.Z = OldPoint.Z
            NewEnti2.AngelDep = 0
            NewEnti2.AngelEcart = 359
            NewEnti2.ColorTrait = Color.Brown
            NewEnti2.RAYON = RS
            NewEnti2.T = ToolActive
            Entitys.Add(NewEnti2)
        End If
    End Sub
    ''' <summary>
    ''' Places nbHole hole circles on an arc of Rayon around ptsCenter at Z 0. The step is
    ''' angleTotal / (nbHole - 1), so the first and last holes sit at both ends. Example: first 0°,
    ''' total 90°, 4 holes give 0, 30, 60 and 90.
    ''' </summary>
    Friend Sub CreatePercageRotation(ByVal ptsCenter As PointF, ByVal Rayon As Single, ByVal angleFirst As Single, ByVal angleTotal As Single, ByVal nbHole As Integer)
        radians = 0.0174532925
        Dim ToolWidth As Single = FackTools.TailleToolType(ToolActive)
        If ToolWidth = 0 Then ToolWidth = 2
        Dim ActualAngle As Single = angleFirst
        Dim ptsTarg As PointF
        Dim Step_Add As Single = angleTotal / (nbHole - 1)
        Dim I As Integer = 0
        Do While I < nbHole
            Dim angleLive As Single = ActualAngle * radians
            ptsTarg.X = ptsCenter.X + (Math.Cos(angleLive) * Rayon)
            ptsTarg.Y = ptsCenter.Y + (Math.Sin(angleLive) * Rayon)

            Dim NewEntityi As New CEntityF(EntityType.ARC)
            NewEntityi.X = ptsTarg.X
            NewEntityi.Y = ptsTarg.Y
            NewEntityi.Z = 0
            NewEntityi.AngelDep = 0
            NewEntityi.AngelEcart = 359
            NewEntityi.ColorTrait = Color.Green
            NewEntityi.RAYON = ToolWidth
            NewEntityi.T = ToolActive
            Entitys.Add(NewEntityi)

            ActualAngle = ActualAngle + Step_Add
            LastTargetPoint.X = ptsTarg.X
            LastTargetPoint.Y = ptsTarg.Y
            LastTargetPoint.Z = 0
            I = I + 1
        Loop
    End Sub
    ''' <summary>
    ''' Picks a language tag for the program from marker strings in the upper-cased source, starting
    ''' from "TNC". Later tests override earlier ones, so a program holding both M2 and G43 H ends
    ''' with the G43 H result. The M2 test also matches longer codes such as M20.
    ''' </summary>
    Public Sub TrouveLangArmoire(ByVal txtlecture As String)
        txtlecture = txtlecture.ToUpper
        LangArmoire = "TNC"
        If txtlecture.IndexOf("M2") <> -1 Then LangArmoire = "NUM"
        If txtlecture.IndexOf("T0101") <> -1 And txtlecture.IndexOf("M30") <> -1 Then LangArmoire = "FANUC"
        If txtlecture.IndexOf("M30") <> -1 And txtlecture.IndexOf("G28") <> -1 Then LangArmoire = "FANUC"
        If txtlecture.IndexOf("G64") <> -1 Then LangArmoire = "NUM"
        If txtlecture.IndexOf("G77") <> -1 Then LangArmoire = "NUM"
        If txtlecture.IndexOf("G45") <> -1 Then LangArmoire = "NUM"
        If txtlecture.IndexOf("M98 P") <> -1 Then LangArmoire = "FANUC"
        If txtlecture.IndexOf("G43 H") <> -1 Then LangArmoire = "FANUC"
        If txtlecture.IndexOf("_MPF:") <> -1 Then LangArmoire = "SIEMENS"
        If txtlecture.IndexOf("_SPF:") <> -1 Then LangArmoire = "SIEMENS"
        If txtlecture.IndexOf("SINUMERIK") <> -1 Then LangArmoire = "SIEMENS"

        ' A non-empty result from the line-by-line mask scan overrides every marker test above.
        Dim extractr As String = findExtraLanguage()
        If extractr <> "" Then
            LangArmoire = extractr
        End If
    End Sub

    ''' <summary>
    ''' Scans every line until an empty one. If any line has G77 with J and R values above 0, a
    ''' fixed tag is returned; otherwise "". Each MasqueIsOk call rebuilds ParamsISO from the line
    ''' it is given.
    ''' </summary>
    Public Function findExtraLanguage() As String

        Dim Retour As String = ""

        Dim I As Integer
        Do Until SessionProg.LigneCNC(I).Trim = ""
            ActualN = 0
            Dim CurStringLigne As String = SessionProg.LigneCNC(I)
            If MasqueIsOk("G=77;J>0;R>0", CurStringLigne) Then
                Retour = "Philips 432"
            End If
            I = I + 1
        Loop
        Return Retour
    End Function
    ''' <summary>
    ''' Walks AZ down in steps of 0.5 until the probe point touches the profile, then returns one
    ''' step back. Example: starting at 10 with a touch at 8 returns 8.5. With no touch above Min_Z,
    ''' the start value is returned.
    ''' </summary>
    Public Function TrouveZ(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_Z As Single) As Single
        'inc pass
        Dim toReturn As Single = AZ
        Do While AZ > Min_Z
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                toReturn = AZ + 0.5
                Return toReturn
            End If
            AZ = AZ - 0.5
        Loop
        Return toReturn
    End Function
    ''' <summary>
    ''' The same search along X. It moves AX down by 0.5 and returns the last value before contact,
    ''' or the start value.
    ''' </summary>
    Public Function TrouveX(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_X As Single) As Single
        'inc pass
        Dim toReturn As Single = AX
        Do While AX > Min_X
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                toReturn = AX + 0.5
                Return toReturn
            End If
            AX = AX - 0.5
        Loop
        Return toReturn
    End Function
    ''' <summary>
    ''' Decides whether ActualCC is an absolute centre or an offset from OldPoint. Equal start and
    ''' end distances to it, to 0.01, mean absolute, with that distance as the radius. Example:
    ''' (10,0) to (0,10) around (0,0) gives R 10. Otherwise ActualCC is shifted by OldPoint in place
    ''' and the radius is measured to it.
    ''' </summary>
    Public Function TrouveArcEntityIJ(ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim ArcDistTarget As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, ActualCC.X, ActualCC.Y)
        Dim ArcDistCurr As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ActualCC.X, ActualCC.Y)
        Dim p1 As New PointF(ActualCC.X, ActualCC.Y)
        Dim Var_R As Single = 0
        Dim IsNulLine As Boolean = False
        If Math.Round(ArcDistTarget, 2) = Math.Round(ArcDistCurr, 2) Then IsNulLine = True
        ' Beyond 100, the two distances are also compared as rounded halves. Example: 150.4 and
        ' 150.9 both round to 75, so the centre counts as absolute.
        If ArcDistTarget > 100 Then
            Dim DisSuperiorY As Single = Math.Round(ArcDistTarget / 2)
            Dim DisSuperiorX As Single = Math.Round(ArcDistCurr / 2)
            If DisSuperiorY = DisSuperiorX Then IsNulLine = True
        End If
        ' A move that ends where it starts is always read as a full circle with a relative centre.
        If Math.Round(ArcDistTarget, 2) = Math.Round(ArcDistCurr, 2) Then
            If ThisPoint.X = OldPoint.X And ThisPoint.Y = OldPoint.Y Then
                IsNulLine = False
            End If
        End If
        If IsNulLine Then
            Var_R = ArcDistTarget
        Else
            ActualCC.X = OldPoint.X + ActualCC.X
            ActualCC.Y = OldPoint.Y + ActualCC.Y
            p1 = New PointF(ActualCC.X, ActualCC.Y)
            Var_R = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ActualCC.X, ActualCC.Y)
        End If
        Dim TotalDist As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ThisPoint.X, ThisPoint.Y)
        ' Returns Nothing when a radius under 7 exceeds nine times a non-zero chord.
        If Var_R > (TotalDist * 9) And TotalDist <> 0 And Var_R < 7 Then Return Nothing
        If TotalDist = 0 Then
            Return TrouveArcEntity(Var_R, Var_G, p1, Target, IndexPts)
        Else
            Return TrouveArcEntity(Var_R, Var_G, Target, IndexPts)
        End If
    End Function
    ''' <summary>
    ''' Same absolute-or-relative centre test as TrouveArcEntityIJ, and the relative case also
    ''' shifts ActualCC in place for later lines. A zero-length move becomes a full circle.
    ''' Otherwise the arc is built around the pole, or from the modal radius while the pole X is
    ''' still -1.
    ''' </summary>
    Public Overloads Function TrouveArcEntityCC(ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim ArcDistTarget As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, ActualCC.X, ActualCC.Y)
        Dim ArcDistCurr As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ActualCC.X, ActualCC.Y)
        Dim p1 As New PointF(ActualCC.X, ActualCC.Y)
        Dim Var_R As Single = 0
        Dim IsNulLine As Boolean = False
        If Math.Round(ArcDistTarget, 2) = Math.Round(ArcDistCurr, 2) Then IsNulLine = True
        If ArcDistTarget > 100 Then
            Dim DisSuperiorY As Single = Math.Round(ArcDistTarget / 2)
            Dim DisSuperiorX As Single = Math.Round(ArcDistCurr / 2)
            If DisSuperiorY = DisSuperiorX Then IsNulLine = True
        End If
        If Math.Round(ArcDistTarget, 2) = Math.Round(ArcDistCurr, 2) Then
            If ThisPoint.X = OldPoint.X And ThisPoint.Y = OldPoint.Y Then
                IsNulLine = False
            End If
        End If
        If IsNulLine Then
            Var_R = ArcDistTarget
        Else
            ActualCC.X = OldPoint.X + ActualCC.X
            ActualCC.Y = OldPoint.Y + ActualCC.Y
            p1 = New PointF(ActualCC.X, ActualCC.Y)
            Var_R = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ActualCC.X, ActualCC.Y)
        End If
        If FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ThisPoint.X, ThisPoint.Y) = 0 Then
            Return TrouveArcEntity(Var_R, Var_G, p1, Target, IndexPts)
        Else
            If ActualCC.X <> -1 Then
                Return TrouveArcEntityCC(Var_R, Var_G, p1, Target, IndexPts)
            Else
                Return TrouveArcEntity(Var_R, Var_G, Target, IndexPts)
            End If
        End If
    End Function
    ''' <summary>
    ''' Full circle around Pcentre. It starts at OldPoint's angle in degrees and sweeps -360 for G2
    ''' or 360 otherwise, with Target deciding whether it is sampled into the path.
    ''' </summary>
    Public Overloads Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Pcentre As PointF, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim NewEnt As New CEntityF(EntityType.ARC)
        NewEnt.X = Pcentre.X
        NewEnt.Y = Pcentre.Y

        NewEnt.RAYON = Var_R

        NewEnt.AngelDep = FunctionGeo.distancerayon(NewEnt.X, NewEnt.Y, OldPoint.X, OldPoint.Y, 0) * FunctionGeo.degrées
        If Var_G = "G2" Then
            NewEnt.AngelEcart = -360
        Else
            NewEnt.AngelEcart = 360
        End If
        If Target Then
            If Var_G = "G2" Then Genere_traject_cercle_G2(NewEnt.X, NewEnt.Y, Var_R, NewEnt.AngelDep, NewEnt.AngelEcart, ThisPoint.Z, IndexPts)
            If Var_G = "G3" Then Genere_traject_cercle_G3(NewEnt.X, NewEnt.Y, Var_R, NewEnt.AngelDep, NewEnt.AngelEcart, ThisPoint.Z, IndexPts)
        End If
        '******************************************************************************
        Return NewEnt
    End Function
    ''' <summary>
    ''' Arc around a known centre. For G2 the start is measured from OldPoint and for G3 from
    ''' ThisPoint, each as 360 minus the angle distancerayon gives. The sweep is (360 - start) +
    ''' end, wrapped above 360. Example: 350 and 80 give a sweep of 90.
    ''' </summary>
    Public Overloads Function TrouveArcEntityCC(ByVal Var_R As Single, ByVal Var_G As String, ByVal Pcentre As PointF, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim NewEnt As New CEntityF(EntityType.ARC)
        NewEnt.X = Pcentre.X
        NewEnt.Y = Pcentre.Y

        NewEnt.RAYON = Var_R

        Dim A1, A2 As Single
        If Var_G = "G2" Then
            A1 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = (360 - A1) + A2
            If A2 > 360 Then A2 = A2 - 360
        End If
        If Var_G = "G3" Then
            A1 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = (360 - A1) + A2
            If A2 > 360 Then A2 = A2 - 360
        End If
        NewEnt.AngelDep = A1
        NewEnt.AngelEcart = A2

        If Target Then
            If Var_G = "G2" Then Genere_traject_cercle_G2(NewEnt.X, NewEnt.Y, Var_R, NewEnt.AngelDep, NewEnt.AngelEcart, ThisPoint.Z, IndexPts)
            If Var_G = "G3" Then Genere_traject_cercle_G3(NewEnt.X, NewEnt.Y, Var_R, NewEnt.AngelDep, NewEnt.AngelEcart, ThisPoint.Z, IndexPts)
        End If
        '******************************************************************************
        Return NewEnt
    End Function
    ''' <summary>
    ''' Arc from a radius. The centre sits at distance Var_R from OldPoint, turned from the chord
    ''' direction by atan(h / half-chord), where h = sqrt(R² - (half-chord)²). It turns one way for
    ''' G3 and the other for G2. Example: R 5 and chord 8 give h 3 and a turn of about 36.87°.
    ''' </summary>
    Public Overloads Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim NewEnt As New CEntityF(EntityType.ARC)
        Dim corde As Single = Math.Round(FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y), 3)
        Dim AA2 As Single = Math.Round((corde / 2) * (corde / 2), 4)
        Dim rayon2 As Single = Var_R * Var_R
        Dim Flecheb2 As Single = Math.Sqrt(rayon2 - AA2)

        ' If the half-chord squared exceeds R² by less than 0.05, it is clamped so h is 0 rather
        ' than the NaN a negative square root gives. Example: R 5 and chord 10.004 give 25.02 - 25
        ' = 0.02, which is clamped.
        If AA2 - rayon2 < 0.05 And AA2 - rayon2 > 0 Then
            AA2 = rayon2
            Flecheb2 = Math.Sqrt(rayon2 - AA2)
        End If

        Dim AngleCord As Single = Math.Atan(Flecheb2 / (corde / 2))
        Dim VarCalc As Single = FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y, 0)
        Dim ArcCalc As Single
        If Var_G = "G3" Then ArcCalc = VarCalc + AngleCord
        If Var_G = "G2" Then ArcCalc = VarCalc - AngleCord
        Dim Pcentre As New PointF
        Pcentre.X = Math.Round(OldPoint.X + (Var_R * (Math.Cos(ArcCalc))), 3)
        Pcentre.Y = Math.Round(OldPoint.Y + (Var_R * (Math.Sin(ArcCalc))), 3)
        Dim A1, A2 As Single
        If Var_G = "G2" Then
            A1 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = (360 - A1) + A2
            If A2 > 360 Then A2 = A2 - 360
        End If
        If Var_G = "G3" Then
            A1 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Pcentre.X, Pcentre.Y, 0) * FunctionGeo.degrées
            A2 = (360 - A1) + A2
            If A2 > 360 Then A2 = A2 - 360
        End If

        NewEnt.X = Pcentre.X
        NewEnt.Y = Pcentre.Y
        NewEnt.RAYON = Var_R
        NewEnt.AngelDep = A1
        NewEnt.AngelEcart = A2
        If Target Then
            If Var_G = "G2" Then Genere_traject_cercle_G2(NewEnt.X, NewEnt.Y, Var_R, A1, A2, ThisPoint.Z, IndexPts)
            If Var_G = "G3" Then Genere_traject_cercle_G3(NewEnt.X, NewEnt.Y, Var_R, A1, A2, ThisPoint.Z, IndexPts)
        End If
        '******************************************************************************
        Return NewEnt
    End Function
    ''' <summary>
    ''' Samples a line into the path every 4 units when G0 is True, otherwise every 2. Under RL or
    ''' RR the line is first shifted by the tool size. Example: length 10, step 4, Z 0 to -3 gives
    ''' points at 0, 4 and 8 with Z 0, -1 and -2. LastTargetPoint ends at Z -3, and the end point
    ''' itself is not added.
    ''' </summary>
    Private Sub Genere_Traject_Ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z1 As Single, ByVal z2 As Single, ByVal IndexPts As Integer, ByVal G0 As Boolean)

        If ActualDec <> "G40" Then
            ' Tool numbers above 200 are replaced in the shared ToolActive field, not only for
            ' this sampling.
            If ToolActive > 200 Then ToolActive = 1
            Dim Wtl As Single = FackTools.TailleToolType(ToolActive)
            If ActualDec = "G41" Then
                Dim Prcp As CFunctionGeoHeidenhain.CadLine
                FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, Wtl, 41, Prcp)
                x1 = Prcp.p1.X
                y1 = Prcp.p1.Y
                x2 = Prcp.p2.X
                y2 = Prcp.p2.Y
            End If
            If ActualDec = "G42" Then
                Dim Prcp As CFunctionGeoHeidenhain.CadLine
                FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, Wtl, 42, Prcp)
                x1 = Prcp.p1.X
                y1 = Prcp.p1.Y
                x2 = Prcp.p2.X
                y2 = Prcp.p2.Y
            End If
        End If
        Dim Lg As Single = FunctionGeo.distancepyta(x1, y1, x2, y2)
        Dim Ang As Single = FunctionGeo.distancerayon(x2, y2, x1, y1, 0)
        Dim stepDec As Single = 0
        If Not z1 = z2 Then
            If G0 Then
                stepDec = (z2 - z1) / Math.Max(1, Math.Ceiling(Lg / 4))
            Else
                stepDec = (z2 - z1) / Math.Max(1, Math.Ceiling(Lg / 2))
            End If
        Else
            stepDec = 0
        End If
        Dim X As Single
        X = 0
        Dim PointI As Integer = 1
        Dim decX, decY As Single
        Dim p As PointF
        Do While Lg > 0
            If PointI = 1 Then
                decX = x1 + (X * Math.Cos(Ang))
                decY = y1 + (X * Math.Sin(Ang))
                p.X = decX
                p.Y = decY
                AddPointTraject(p, z1, IndexPts)
                z1 = z1 + stepDec
                LastTargetPoint.X = p.X
                LastTargetPoint.Y = p.Y
                LastTargetPoint.Z = z1
            End If

            If G0 Then
                X = X + 4
                Lg = Lg - 4
            Else
                X = X + 2
                Lg = Lg - 2
            End If
        Loop

    End Sub
    ''' <summary>
    ''' Samples an arc in 5° steps. The count is the sweep / 5, rounded up, so 90° gives 18 points
    ''' ending at 85° and 92° gives 19. The start angle is mirrored as 360 - a1. Under G42 the
    ''' radius shrinks by the tool size and under G41 it grows.
    ''' </summary>
    Private Sub Genere_traject_cercle_G2(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
        Dim decc As Single = (r * 2) * 3.14

        If ActualDec = "G42" Then r = r - FackTools.TailleToolType(ToolActive)
        If ActualDec = "G41" Then r = r + FackTools.TailleToolType(ToolActive)

        Dim angleRayon As Single = (-5) * FunctionGeo.radians
        Dim A As Single
        a1 = a1 * FunctionGeo.radians
        a1 = (360 * FunctionGeo.radians) - a1
        Dim v As Single = a2 / 5
        ' A negative sweep reverses the step to +5° and is then used as a positive count.
        If v < 0 Then angleRayon = 5 * FunctionGeo.radians
        If v < 0 Then v = v * -1
        If a2 < 0 Then a2 = a2 * -1
        Dim Dec = a2 / 360
        Dec = decc * Dec

        Dim dec_y As Single
        Dim dec_x As Single
        Do While v > 0
            dec_y = (Math.Sin(a1 + A) * r) + y1
            dec_x = (Math.Cos(a1 + A) * r) + x1
            AddPointTraject(New PointF(dec_x, dec_y), z, IndexPts)
            A = A + angleRayon
            v = v - 1
            LastTargetPoint.X = dec_x
            LastTargetPoint.Y = dec_y
            LastTargetPoint.Z = z
        Loop
    End Sub
    ''' <summary>
    ''' Same sampling, with the compensation signs reversed for this direction. The walk starts at
    ''' -a2 and steps +5° towards the start angle. Example: a2 90 starts at -90° and ends at -5°
    ''' after 18 points.
    ''' </summary>
    Private Sub Genere_traject_cercle_G3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
        Dim decc As Single = (r * 2) * 3.14

        If ActualDec = "G42" Then r = r + FackTools.TailleToolType(ToolActive)
        If ActualDec = "G41" Then r = r - FackTools.TailleToolType(ToolActive)

        Dim angleRayon As Single = (5) * FunctionGeo.radians
        Dim A As Single
        a1 = a1 * FunctionGeo.radians
        a1 = (360 * FunctionGeo.radians) - a1
        Dim v As Single = a2 / 5
        Dim V2 As Single = -a2 * FunctionGeo.radians
        If a2 < 0 Then a2 = a2 * -1
        Dim Dec = a2 / 360
        Dec = decc * Dec

        If v < 0 Then angleRayon = (-5) * FunctionGeo.radians
        If v < 0 Then v = v * -1

        Dim dec_y, dec_x As Single
        Do While v > 0
            dec_y = (Math.Sin(a1 + V2) * r) + y1
            dec_x = (Math.Cos(a1 + V2) * r) + x1
            AddPointTraject(New PointF(dec_x, dec_y), z, IndexPts)
            V2 = V2 + angleRayon
            v = v - 1
            LastTargetPoint.X = dec_x
            LastTargetPoint.Y = dec_y
            LastTargetPoint.Z = z
        Loop
    End Sub
    ''' <summary>
    ''' Appends one path point with its line index, tool and spindle state. Calls are ignored once
    ''' TrajectInt passes 20000, so at most 20001 points are kept.
    ''' </summary>
    Private Sub AddPointTraject(ByVal pts As PointF, ByVal z As Single, ByVal IndexPts As Integer)
        If TrajectInt > 20000 Then Exit Sub
        TrajectNumLigne(TrajectInt) = IndexPts
        Traject(TrajectInt).X = pts.X
        Traject(TrajectInt).Y = pts.Y
        TrajectZ(TrajectInt) = z
        NumTool(TrajectInt) = ToolActive
        TurnBroche(TrajectInt) = BrocheTurn
        TrajectInt = TrajectInt + 1
    End Sub
    ''' <summary>
    ''' Fits the drawing to the bitmap by adjusting the 3D view distance until the smaller margin
    ''' from Ajuste_Recadre is within ±20 pixels. Large margins move in steps of 30, then 10, then
    ''' 2. It then backs off by 50 and sets origine so the content is centred. After 2001 tries it
    ''' returns with origine still at (0,0).
    ''' </summary>
    Public Sub Ecran_Recadre()
        If Entitys Is Nothing Then Exit Sub
        origine.X = 0
        origine.Y = 0
        ServiceDrawing3D.Distance = 400
        Dim xxx As Single = Ajuste_Recadre()

        Dim umpin As Integer
        Do While xxx > 20 Or xxx < -20
            xxx = Ajuste_Recadre()
            If xxx > 100 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance + 30
            ElseIf xxx > 50 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance + 10
            ElseIf xxx > 20 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance + 2
            End If
            If xxx < -100 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance - 30
            ElseIf xxx < -50 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance - 10
            ElseIf xxx < -20 Then
                ServiceDrawing3D.Distance = ServiceDrawing3D.Distance - 2
            End If
            If umpin > 2000 Then Exit Sub
            umpin = umpin + 1
        Loop
        ServiceDrawing3D.Distance = ServiceDrawing3D.Distance - 50
        origine.X = (MinEcranX * -1) + Dec_X
        origine.Y = (MinEcranY * -1) + Dec_Y
        X0 = origine.X
        Y0 = origine.Y
    End Sub

    ''' <summary>
    ''' Projected screen bounds of the content, the view origin, and the centring offsets computed
    ''' by Ajuste_Recadre.
    ''' </summary>
    Public MinEcranX, MinEcranY As Integer
    Public MaxEcranX, MaxEcranY As Integer
    Public X0, Y0, Z0 As Integer
    Public Dec_X, Dec_Y As Integer
    ''' <summary>
    ''' Projects every entity to screen points and returns the smaller of the horizontal and
    ''' vertical leftover margins. Example: 600 px of content in 800 gives 100 and 550 in 600 gives
    ''' 25, so 25 is returned. Y and Z are negated, and Z is flattened to 0 outside 3D mode.
    ''' </summary>
    Public Function Ajuste_Recadre() As Single
        MinEcranX = 20000 'multiplie les X par -1 pour inversé le sens du cercle
        'car en Y l'axe des positifs est en haut
        MinEcranY = 20000 'multiplie les Y par -1 pour inversé le sens du cercle
        'car en Y l'axe des positifs est en haut
        MaxEcranX = -20000 'multiplie les X par -1 pour inversé le sens du cercle
        'car en Y l'axe des positifs est en haut
        MaxEcranY = -20000
        X0 = 0
        Y0 = 0 'multiplie les Y par -1 pour inversé le sens du cercle 'car en Y l'axe des positifs est en haut
        Dim I As Integer
        For I = 0 To Entitys.Count - 1
            Dim Enti As CEntityF = Entitys.Item(I)
            If Enti.TypeGeo = EntityType.LINE Then
                Try
                    Dim startPts, EndPts As PointF
                    If mode3D Then
                        startPts = ServiceDrawing3D.Return2DPoint(New Point3D(Enti.X, Enti.Y * -1, Enti.Z * -1))
                        EndPts = ServiceDrawing3D.Return2DPoint(New Point3D(Enti.X1, Enti.Y1 * -1, Enti.Z1 * -1))
                    Else
                        startPts = ServiceDrawing3D.Return2DPoint(New Point3D(Enti.X, Enti.Y * -1, 0))
                        EndPts = ServiceDrawing3D.Return2DPoint(New Point3D(Enti.X1, Enti.Y1 * -1, 0))
                    End If

                    ' Lines tagged G0 (rapid) do not widen the bounds. An entity whose projection
                    ' throws is left out.
                    If Not Enti.G2G3 = "G0" Then 'incorproe pas si la ligne est en G0
                        If startPts.X < MinEcranX Then MinEcranX = startPts.X
                        If EndPts.X < MinEcranX Then MinEcranX = EndPts.X
                        If startPts.X > MaxEcranX Then MaxEcranX = startPts.X
                        If EndPts.X > MaxEcranX Then MaxEcranX = EndPts.X
                        If startPts.Y < MinEcranY Then MinEcranY = startPts.Y
                        If EndPts.Y < MinEcranY Then MinEcranY = EndPts.Y
                        If startPts.Y > MaxEcranY Then MaxEcranY = startPts.Y
                        If EndPts.Y > MaxEcranY Then MaxEcranY = EndPts.Y
                    End If
                Catch ex As Exception

                End Try
            End If
            If Enti.TypeGeo = EntityType.ARC Then
                Try
                    Dim ZAct As Single = Enti.Z * -1
                    If mode3D = False Then ZAct = 0
                    Dim X As Single = Enti.Extrem1.X
                    Dim Y As Single = Enti.Extrem1.Y
                    Dim Xa As Single = 0
                    Dim Ya As Single = 0
                    Dim JJJ As Short
                    ' Each arc is taken as 29 chords between its indexed points 30 down to 1. The
                    ' first point only seeds the chord start.
                    For JJJ = 30 To 1 Step -1
                        Dim p_Arc As PointF = Enti(JJJ)
                        Xa = p_Arc.X
                        Ya = p_Arc.Y
                        If Not JJJ = 30 Then
                            Dim startPts As PointF = ServiceDrawing3D.Return2DPoint(New Point3D(X, Y * -1, ZAct))
                            Dim EndPts As PointF = ServiceDrawing3D.Return2DPoint(New Point3D(Xa, Ya * -1, ZAct))
                            If startPts.X < MinEcranX Then MinEcranX = startPts.X
                            If EndPts.X < MinEcranX Then MinEcranX = EndPts.X
                            If startPts.X > MaxEcranX Then MaxEcranX = startPts.X
                            If EndPts.X > MaxEcranX Then MaxEcranX = EndPts.X
                            If startPts.Y < MinEcranY Then MinEcranY = startPts.Y
                            If EndPts.Y < MinEcranY Then MinEcranY = EndPts.Y
                            If startPts.Y > MaxEcranY Then MaxEcranY = startPts.Y
                            If EndPts.Y > MaxEcranY Then MaxEcranY = EndPts.Y
                        End If
                        X = Xa
                        Y = Ya
                    Next
                Catch ex As Exception

                End Try
            End If
        Next
        ' With nothing projected, the bounds stay at ±20000, so the margin is large and positive
        ' and Ecran_Recadre keeps moving the view back.
        Dim DecX As Integer = MaxEcranX - MinEcranX
        Dim defX As Single = (E_Width - DecX) / 2
        Dim DecY As Integer = MaxEcranY - MinEcranY
        Dim defY As Single = (E_Height - DecY) / 2
        Dec_X = CInt(defX)
        Dec_Y = CInt(defY)
        Dim u1 As Single
        If defX < defY Then u1 = defX Else u1 = defY
        Return u1
    End Function
    ''' <summary>
    ''' Paints the 3D entities and then the origin marker into a new E_Width × E_Height bitmap. When
    ''' recadre is True the view is fitted first. The caller receives the bitmap, while the Graphics
    ''' object is disposed here.
    ''' </summary>
    Public Function CreateProfil(ByVal recadre As Boolean) As Image

        If recadre Then Ecran_Recadre()
        X0 = origine.X
        Y0 = origine.Y
        Dim Img As New Bitmap(E_Width, E_Height)
        Dim g As Graphics = Graphics.FromImage(Img)
        Dim Qbox As Drawing2D.GraphicsContainer = g.BeginContainer()
        g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighQuality

        ServiceDrawing3D.Ecran_Paint3D(g, origine)

        ServiceDrawing.PaintOrigine(g, origine)
        g.EndContainer(Qbox)
        g.Dispose()

        Return Img
    End Function

    Private Function Snif(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean
        Return False
    End Function
    ''' <summary>
    ''' Tests a line against a ";"-separated mask. "G=77" requires the text G77, and "J&gt;0"
    ''' requires that letter's value in ParamsISO to be above 0, with a missing letter failing.
    ''' "A||B" requires either side, and a plain cell requires that text. Example: "G77 J5 R10"
    ''' passes "G=77;J&gt;0;R&gt;0". A failing "=" cell returns at once.
    ''' </summary>
    Public Function MasqueIsOk(ByVal Mask As String, ByVal ValString As String) As Boolean
        ValString = ValString.ToUpper
        Dim ParamsCharges As Boolean = False
        Dim Result As Boolean = True
        Try
            If Mask <> "" And ValString <> "" Then
                Dim StMask() As String = Mask.Split(";")
                Dim stcell As String
                For Each stcell In StMask
                    If stcell.IndexOf("=") <> -1 Then
                        Dim Arg As String = stcell.Replace("=", "").Trim.ToUpper
                        If ValString.IndexOf(Arg) = -1 Then
                            Result = False
                            Return False
                        End If
                    End If
                    If stcell.IndexOf(">") <> -1 Then
                        Dim stcA() As String = stcell.Split(">")
                        Dim stcA_valA As String = stcA(0)
                        Dim stcA_valB As String = stcA(1)
                        If Not ParamsCharges Then
                            ParamsISO = New Hashtable
                            TrouveParamsLigneCommande(ValString)
                            ParamsCharges = True
                        End If
                        If ParamsISO.ContainsKey("$" & stcA_valA) Then
                            If CSng(FunctionTools.trouveval(CStr(ParamsISO("$" & stcA_valA)))) <= FunctionTools.trouveval(stcA_valB) Then
                                Result = False
                            End If
                        Else
                            Result = False
                        End If
                    End If
                    If stcell.IndexOf("||") <> -1 Then
                        Dim stcA() As String = stcell.Split("|")
                        Dim stcA_valA As String = stcA(0)
                        Dim stcA_valB As String = stcA(1)
                        If ValString.IndexOf(stcA_valA.Trim.ToUpper) = -1 And ValString.IndexOf(stcA_valB.Trim.ToUpper) = -1 Then
                            Result = False
                        End If
                    End If
                    If stcell.IndexOf("=") = -1 And stcell.IndexOf(">") = -1 Then
                        If ValString.IndexOf(stcell.Trim.ToUpper) = -1 Then
                            Result = False
                        End If
                    End If

                Next
            Else
                Result = False
            End If
        Catch ex As Exception
            Result = False
        End Try
        ' When no ">" cell forced the parse, ParamsISO is still rebuilt, so after any call it
        ' describes ValString.
        If Not ParamsCharges Then
            ParamsISO = New Hashtable
            TrouveParamsLigneCommande(ValString)
            ParamsCharges = True
        End If

        Return Result
    End Function
    ''' <summary>
    ''' Letters mapped to value text, keyed as "$" plus the letters, as filled by
    ''' TrouveParamsLigneCommande.
    ''' </summary>
    Public ParamsISO As Hashtable

    ''' <summary>
    ''' Splits a line into letter/value pairs. Digits, "." and "-" go to the value, any other
    ''' character to the letters, and a space stores the pair. Example: "G77 J5 X+10" gives $G 77,
    ''' $J 5 and $X+ 10, since "+" counts as a letter. G0–G3, G80, G90 and G91 are dropped, and a
    ''' repeated key keeps its first value because Hashtable.Add throws.
    ''' </summary>
    Public Sub TrouveParamsLigneCommande(ByVal source As String)
        Dim I As Integer
        Dim Lettre As String = ""
        Dim Valeur As String = ""
        Dim St As String = source
        St = St & " "
        St = St.Replace(";", " ")
        St = St.Replace("  ", " ")
        St = St.Replace(",", ".")
        For I = 0 To St.Length - 1
            Dim Car As String = Mid(St, I + 1, 1)
            If Car = " " Then
                Dim isValide As Boolean = True
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 0 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 1 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 2 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 3 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 80 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 90 Then isValide = False
                If Lettre = "G" And FunctionTools.trouveval(Valeur) = 91 Then isValide = False
                Try
                    If Lettre <> "" And isValide Then
                        ParamsISO.Add("$" & Lettre, Valeur)
                    End If
                Catch ex As Exception

                End Try
                Lettre = ""
                Valeur = ""
            ElseIf Not Car.IndexOf("1") = -1 Or Not Car.IndexOf("2") = -1 Or Not Car.IndexOf("3") = -1 Or Not Car.IndexOf("4") = -1 Or Not Car.IndexOf("5") = -1 Or Not Car.IndexOf("6") = -1 Or Not Car.IndexOf("7") = -1 Or Not Car.IndexOf("8") = -1 Or Not Car.IndexOf("9") = -1 Or Not Car.IndexOf("0") = -1 Or Not Car.IndexOf(".") = -1 Or Not Car.IndexOf("-") = -1 Then
                Valeur = Valeur & Car
            Else
                Lettre = Lettre & Car
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts occurrences as the number of pieces after splitting minus one. Example: "G1 G1 X"
    ''' with "G1" gives 2. An empty search text returns the default 0.
    ''' </summary>
    Public Function InstanceCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Long
        If Len(StringToFind) = 0 Then Exit Function
        InstanceCount = UBound(Split(StringToSearch, StringToFind))
    End Function
End Class
End Namespace
