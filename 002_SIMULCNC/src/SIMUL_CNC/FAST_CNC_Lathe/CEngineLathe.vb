' Simulates a lathe CNC program: it reads the lines held by SessionProg, guesses the controller
' dialect, and turns the lines into drawable shapes and a sampled tool path. Construction runs
' three passes in a fixed order: TrouveLimite measures the extent and sets zoom and Origine,
' TransposeToDraw records the programmed contour in ProfilsEntitys, and TransposeToTarget replays
' the program, expanding cycles, calls and jumps into Entitys, Traject and MarqueursTemps.
' Target-pass cycles look up contour segments by N in ProfilsEntitys, so the draw pass must finish
' first. Handlers share parser state kept in fields such as OldPoint, ThisPoint,
' ActualInterpolation, FonctionG64 and ID_index.
Imports SIMUL_CNC.FAST_CNC_Lathe

Imports System.Drawing.Drawing2D

Namespace SIMUL_CNC.FAST_CNC_Lathe
    ''' <summary>
    ''' Holds all parser state for one program; points and shapes store the machine Z axis in their
    ''' X field and the radius (half the programmed X diameter) in their Y field.
    ''' </summary>
    Public Class CEngineLathe

        ''' <summary>
        ''' Shapes built by the target pass, the cycle expansions and the thread handlers, including
        ''' the draw-mode thread shapes from SnifFanuc and SnifNum; CreateProfil paints this
        ''' collection, and it stays Nothing with the parameterless constructor.
        ''' </summary>
        Public Entitys As CEntityTs

        ''' <summary>
        ''' Programmed contour from the draw pass: each straight or arc segment is stamped with
        ''' ActualN and Last_N, which the cycle handlers use to select a range; mirrored copies and
        ''' drilling marks get N = -1 so those range searches skip them.
        ''' </summary>
        Public ProfilsEntitys As CEntityTs
        ''' <summary>
        ''' Source of the program lines read through LigneCNC(index); each scan stops at the first
        ''' empty line, and the draw pass also stops at a line holding only blanks.
        ''' </summary>
        Public SessionProg As CProgrammeSession

        Public FunctionTools As CFunctionTools

        Public FunctionGeo As CFunctionGeo
        Public ServiceDrawing As CDrawing

        ''' <summary>
        ''' Evaluates '#' variable lines: RecupVals sends assignments to ExecuteScript and
        ''' substitutes values into other lines through ReplaceByVal; TraiteG79IF also uses it to
        ''' test jump conditions.
        ''' </summary>
        Public ReadVariables As LectureVariables
        ''' <summary>
        ''' Bitmap size for CreateProfil and the area TrouveLimite fits the drawing into; 800 by 600
        ''' unless a constructor supplies W and H.
        ''' </summary>
        Public E_Width As Integer = 800
        Public E_Height As Integer = 600

        ''' <summary>
        ''' Drawing origin passed to Entitys.Paint; only its X is computed, in TrouveLimite, from
        ''' the Z extent, the zoom and Decalage_mandrin.
        ''' </summary>
        Public Origine As Point

        ''' <summary>
        ''' ActualN of the previously processed line, copied onto each contour segment so
        ''' TraiteG64NUM can find the first segment that follows its start N.
        ''' </summary>
        Public Last_N As Integer
        ''' <summary>
        ''' Table of 1000 integers read by traiteligneavecparma when it replaces '#n' references.
        ''' </summary>
        Public variablesCNC(999) As Integer

        ''' <summary>
        ''' Previously processed line; TraiteG76F reads it to get the pass settings of a preceding
        ''' G76 line. The draw pass sets it for every line, the target pass only for lines accepted
        ''' by lineIsOK.
        ''' </summary>
        Public old_str_ligne As String

        ''' <summary>
        ''' Last G71 line with a positive U seen in the target pass; TraiteG71FANUC takes its depth
        ''' of cut from it.
        ''' </summary>
        Public work_str_ligne As String

        ''' <summary>
        ''' Feed factor multiplied into every LatheCalculF result; this class reads it but does not
        ''' set it, so it keeps its default 0 unless a caller assigns it.
        ''' </summary>
        Public FL_G_ActualF As Single

        ''' <summary>
        ''' Speed mode (96 or 97) taken from the latest G96 or G97 line by RecupVals; LatheCalculF
        ''' picks its formula from it and returns 0 while it is neither.
        ''' </summary>
        Public FL_G_ActualGF As Integer
        ''' <summary>
        ''' S word from that same G96 or G97 line.
        ''' </summary>
        Public FL_G_ActualS As Single
        ''' <summary>
        ''' Receives entries from the thread, facing and roughing handlers, each with the source
        ''' line, segment end points and a rate from LatheCalculF.
        ''' </summary>
        Public MarqueursTemps As CMarqueursTemps

        ''' <summary>
        ''' Pair used for thread end and start points, with X holding a radius and Z the axial
        ''' position, the opposite field order from the PointF positions.
        ''' </summary>
        Structure LathePoint
            Public X As Single
            Public Z As Single
        End Structure

        ''' <summary>
        ''' Pixels per program unit, set by TrouveLimite; it stays 1 when no program is parsed.
        ''' </summary>
        Public zoom As Single = 1

        ''' <summary>
        ''' Sampled tool path filled by AddPointTraject, point X being the Z axis and point Y the
        ''' radius; the array has 100001 slots but AddPointTraject stores at most 100000 points.
        ''' </summary>
        Public Traject(100000) As System.Drawing.PointF
        ''' <summary>
        ''' Program line index of each path point, parallel to Traject.
        ''' </summary>
        Public TrajectNumLigne(100000) As Integer
        ''' <summary>
        ''' Number of path points stored so far; TrouveLimite resets it to 0 before the passes.
        ''' </summary>
        Public TrajectInt As Integer
        Public TrajectEvol As Integer = -1
        ''' <summary>
        ''' Tool number active when each path point was stored, parallel to Traject.
        ''' </summary>
        Public NumTool(100000) As Integer

        ''' <summary>
        ''' Spindle code ("M3", "M4" or empty) current at each path point; BrocheTurn holds the
        ''' value being copied.
        ''' </summary>
        Public TurnBroche(100000) As String
        Public BrocheTurn As String

        ''' <summary>
        ''' Tool number taken from the T word of tool-change lines. TransposeToTarget starts it at
        ''' 100, outside the 1 to 49 range that G0 and G1 moves need before they add path points, so
        ''' those moves sample nothing until a tool change.
        ''' </summary>
        Public ToolActive As Integer = 0
        ''' <summary>
        ''' Dialect value set by TrouveLangArmoire, or "???" when nothing matched; each dialect
        ''' handler runs only for its own value, so a different guess sends lines through other
        ''' handlers.
        ''' </summary>
        Public LangArmoire As String
        ''' <summary>
        ''' N of the line being processed; both passes reset it to 0 first, so a line without N
        ''' leaves 0.
        ''' </summary>
        Public ActualN As Integer = 0

        ''' <summary>
        ''' Smallest Z of any non-rapid move, kept with its sign because TrouveLimite turns its own
        ''' bounds into absolute values afterwards.
        ''' </summary>
        Public Minimum_Z As Single = 0

        ''' <summary>
        ''' Pixel offset added to Origine.X; the constructors set it before TransposeToDraw calls
        ''' TrouveLimite, where it is read.
        ''' </summary>
        Public Decalage_mandrin As Integer = 0
        ''' <summary>
        ''' When True, each non-rapid straight segment and each arc gets an extra copy with its
        ''' radius negated, so the part appears on both sides of the axis; the copies get N = -1.
        ''' </summary>
        Public Miroir_Draw As Boolean = True
        ''' <summary>
        ''' Builds the helper objects only: no program is read, Entitys and ProfilsEntitys stay
        ''' Nothing, and FunctionGeo and ServiceDrawing are made without a reference to this engine.
        ''' </summary>
        Public Sub New()
            TrajectEvol = -1
            ToolActive = 0
            ReadVariables = New LectureVariables
            SessionProg = New CProgrammeSession(Me)
            FunctionTools = New CFunctionTools(Me)
            FunctionGeo = New CFunctionGeo
            ServiceDrawing = New CDrawing

            MarqueursTemps = New CMarqueursTemps

        End Sub

        ''' <summary>
        ''' Parses SourceCNC at once. The dialect is detected, SessionProg.RangeProg runs, and
        ''' detection is repeated so its fallback scans of SessionProg.LigneCNC work on the result;
        ''' then both passes run. Decalage_mandrin must be set before TransposeToDraw because
        ''' TrouveLimite reads it there, and TransposeToDraw must precede TransposeToTarget because
        ''' the target-pass cycles read ProfilsEntitys.
        ''' </summary>
        Public Sub New(ByVal SourceCNC As String, ByVal W As Integer, ByVal H As Integer, ByVal DecalageMandrin As Integer)

            E_Width = W
            E_Height = H
            TrajectEvol = -1
            ToolActive = 0
            ReadVariables = New LectureVariables
            SessionProg = New CProgrammeSession(SourceCNC, Me)
            FunctionTools = New CFunctionTools(Me)
            FunctionGeo = New CFunctionGeo(Me)
            ServiceDrawing = New CDrawing(Me)

            MarqueursTemps = New CMarqueursTemps

            TrouveLangArmoire(SourceCNC)
            SessionProg.RangeProg(SourceCNC)
            TrouveLangArmoire(SourceCNC)
            Decalage_mandrin = DecalageMandrin
            TransposeToDraw()
            TransposeToTarget()
        End Sub
        ''' <summary>
        ''' Same sequence as the four-argument constructor, with Miroir_Draw set first so both
        ''' passes see the requested mirroring.
        ''' </summary>
        Public Sub New(ByVal SourceCNC As String, ByVal W As Integer, ByVal H As Integer, ByVal DecalageMandrin As Integer, ByVal mirror As Boolean)
            Miroir_Draw = mirror
            E_Width = W
            E_Height = H
            TrajectEvol = -1
            ToolActive = 0
            ReadVariables = New LectureVariables
            SessionProg = New CProgrammeSession(SourceCNC, Me)
            FunctionTools = New CFunctionTools(Me)
            FunctionGeo = New CFunctionGeo(Me)
            ServiceDrawing = New CDrawing(Me)

            MarqueursTemps = New CMarqueursTemps

            TrouveLangArmoire(SourceCNC)
            SessionProg.RangeProg(SourceCNC)
            TrouveLangArmoire(SourceCNC)
            Decalage_mandrin = DecalageMandrin
            TransposeToDraw()
            TransposeToTarget()

        End Sub


        ''' <summary>
        ''' Z and radius extent over all moves; TrouveLimite leaves MinZ and MaxZ as absolute
        ''' values, and both passes start from (MaxZ + 10, MaxX).
        ''' </summary>
        Private MinZ As Single = 0
        Private MaxZ As Single = 0
        Private MaxX As Single = 0

        Private LargZ As Single = 0

        ''' <summary>
        ''' The same extent limited to non-rapid moves; G1_MaxZ and G1_MaxX are also the point a
        ''' tool change samples the path towards in TraiteTargetLine.
        ''' </summary>
        Private G1_MinZ As Single = 0
        Private G1_MaxZ As Single = 0
        Private G1_MaxX As Single = 0
        Private G1_LargZ As Single = 0
        Private BRUT_largZ As Single = 0

        ''' <summary>
        ''' Scans every program line once to measure the drawing extent, then derives zoom and
        ''' Origine.X. It tracks the modal move code on its own because RecupVals has not run on any
        ''' line yet.
        ''' </summary>
        Private Sub TrouveLimite()

            ' The path is still empty here, since TrouveLimite runs at the start of
            ' TransposeToDraw before any path point is stored.
            TrajectInt = 0

            ' Sentinels that any real coordinate replaces; if no line sets a position, MinZ and
            ' MaxZ end as 1000 and -1000, and after the absolute values below LargZ becomes 2000.
            MinZ = 1000
            MaxZ = -1000
            MaxX = 0


            G1_MinZ = 1000
            G1_MaxZ = -1000
            G1_MaxX = 0
            Dim StrLigne As String

            Dim bm As Boolean
            Dim i As Integer
            ' i starts at 0; the loop ends at the first empty program line.
            Do While SessionProg.LigneCNC(i) <> ""
                StrLigne = SessionProg.LigneCNC(i)
                ' Modal move code: each test needs a trailing space, and later tests override
                ' earlier ones, so a line holding both "G1 " and "G0 " counts as G0.
                If StrLigne.IndexOf("G1 ") <> -1 Then ActualInterpolation = "G1"
                If StrLigne.IndexOf("G0 ") <> -1 Then ActualInterpolation = "G0"
                If StrLigne.IndexOf("G2 ") <> -1 Then ActualInterpolation = "G2"
                If StrLigne.IndexOf("G3 ") <> -1 Then ActualInterpolation = "G3"
                ' Thread cycle lines extend the extent even while no move code is active.
                FindSpecialLimites(StrLigne)
                If ActualInterpolation <> "" Then

                    ' Z_Exept is False for lines whose Z word is not a position to plot; the
                    ' previous Z is then kept.
                    bm = Z_Exept(StrLigne)
                    If StrLigne.IndexOf("Z") <> -1 And bm Then
                        ' Z goes into X because the drawing's horizontal axis is the machine Z
                        ' axis.
                        ThisPoint.X = FunctionTools.TrouvevalLigne("Z", SessionProg.LigneCNC(i))

                    Else
                        ThisPoint.X = OldPoint.X
                    End If
                    ' Rapid moves do not widen the Z range, so a long approach from far away does
                    ' not shrink the zoom.
                    If ActualInterpolation <> "G0" Then
                        If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                        If ThisPoint.X > MaxZ Then MaxZ = ThisPoint.X
                    End If
                    If StrLigne.IndexOf("X") <> -1 Then
                        ' X is a diameter and is halved to a radius, for example X40 gives 20.
                        ThisPoint.Y = (FunctionTools.TrouvevalLigne("X", SessionProg.LigneCNC(i))) / 2
                    Else
                        ThisPoint.Y = OldPoint.Y
                    End If
                    ' Unlike the Z range, the radius range includes rapid moves.
                    If ThisPoint.Y > MaxX Then MaxX = ThisPoint.Y

                    If ActualInterpolation <> "G0" Then
                        If ThisPoint.X < G1_MinZ Then G1_MinZ = ThisPoint.X
                        If ThisPoint.X > G1_MaxZ Then G1_MaxZ = ThisPoint.X

                        If ThisPoint.Y > G1_MaxX Then G1_MaxX = ThisPoint.Y
                    End If
                End If

                i = i + 1
            Loop
            ' Keep the signed minimum before the signs are dropped below.
            Minimum_Z = G1_MinZ
            ' The width is the sum of absolute values, which is the real width when the part spans
            ' Z = 0; MinZ -50 and MaxZ 2 give LargZ 52.
            If G1_MinZ < 0 Then G1_MinZ = G1_MinZ * -1
            If G1_MaxZ < 0 Then G1_MaxZ = G1_MaxZ * -1
            If MinZ < 0 Then MinZ = MinZ * -1
            If MaxZ < 0 Then MaxZ = MaxZ * -1

            LargZ = MaxZ + MinZ
            G1_LargZ = G1_MaxZ + G1_MinZ

            ' Fit 70 percent of the width: with E_Width 800 and LargZ 52 the zoom is 800 / 52 ×
            ' 0.7, about 10.77.
            zoom = E_Width / LargZ
            zoom = zoom * 0.7

            ' The height fit uses the whole diameter, 2 × MaxX: with E_Height 600 and MaxX 20 it
            ' is 600 / 40 × 0.7 = 10.5, and the smaller fit wins, here 10.5.
            Dim zoomY As Single = E_Height / (MaxX * 2)
            zoomY = zoomY * 0.7
            If zoomY < zoom Then zoom = zoomY

            ' Origine.X = |MinZ| × zoom + Decalage_mandrin; with |MinZ| 50, zoom 10.5 and offset 0
            ' it is 525.
            Origine.X = MinZ * zoom + Decalage_mandrin

        End Sub
        ''' <summary>
        ''' Lines matching the G92 and G76 thread masks feed their end point into the extent
        ''' whatever the modal move code is.
        ''' </summary>
        Private Sub FindSpecialLimites(ByVal StrLigne As String)
            If MasqueIsOk("G=92;X>0;Z;R", StrLigne) Then
                AppliqueFindMaxMin(StrLigne)
            End If
            If MasqueIsOk("G=76;X;Z;R", StrLigne) Then
                AppliqueFindMaxMin(StrLigne)
            End If
        End Sub
        ''' <summary>
        ''' Updates the all-move and non-rapid bounds together, but only when the value beats the
        ''' all-move bound, so both then hold the same value.
        ''' </summary>
        Private Sub AppliqueFindMaxMin(ByVal StrLigne As String)
            If StrLigne.IndexOf("Z") <> -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("Z", StrLigne)
            Else
                ThisPoint.X = OldPoint.X
            End If
            If ThisPoint.X < MinZ Then
                G1_MinZ = ThisPoint.X
                MinZ = ThisPoint.X
            End If
            If ThisPoint.X > MaxZ Then
                G1_MaxZ = ThisPoint.X
                MaxZ = ThisPoint.X
            End If

            If StrLigne.IndexOf("X") <> -1 Then
                ThisPoint.Y = (FunctionTools.TrouvevalLigne("X", StrLigne)) / 2
            Else
                ThisPoint.Y = OldPoint.Y
            End If
            If ThisPoint.Y > MaxX Then
                G1_MaxX = ThisPoint.Y
                MaxX = ThisPoint.Y
            End If
        End Sub

        ''' <summary>
        ''' True when the line's Z word can be read as a position. G52 lines never qualify, and for
        ''' the "HENDENHAIN CNC PILOT 620" dialect G890, G56, G74 and G810 lines do not either;
        ''' LangArmoire is already set because the constructors detect the dialect before the
        ''' passes.
        ''' </summary>
        Private Function Z_Exept(ByVal StrLigne As String) As Boolean
            Z_Exept = True

            If StrLigne.IndexOf("G52") <> -1 Then Z_Exept = False
            If LangArmoire = "HENDENHAIN CNC PILOT 620" Then
                If StrLigne.IndexOf("G890") <> -1 Then Z_Exept = False
                If StrLigne.IndexOf("G56") <> -1 Then Z_Exept = False
                If StrLigne.IndexOf("G74") <> -1 Then Z_Exept = False
                If StrLigne.IndexOf("G810") <> -1 Then Z_Exept = False
                If StrLigne.IndexOf("G810") <> -1 Then Z_Exept = False

            End If

        End Function

        ''' <summary>
        ''' Draw pass: walks the program through TraiteDrawLigne, updating parser state and
        ''' collecting the programmed contour in ProfilsEntitys. Both entity collections are rebuilt
        ''' here, so any earlier geometry is discarded.
        ''' </summary>
        Private Sub TransposeToDraw()

            TrouveLimite()
            Entitys = New CEntityTs
            ProfilsEntitys = New CEntityTs

            ' The pass starts 10 units right of the largest Z, at the largest radius, in rapid and
            ' absolute mode; MaxZ is already an absolute value at this point.
            OldPoint.X = MaxZ + 10
            OldPoint.Y = MaxX
            ActualInterpolation = "G0"
            ActualPositionMode = "G90"

            Dim StrLigne As String
            ' ID_index is a field so handlers reached from line processing can reposition the
            ' scan.
            ID_index = 0
            ' Counts subprogram expansions; TraiteDrawLigne stops expanding M98 calls once it
            ' reaches 5000.
            loopInf = 0
            ' The trimmed test also ends this pass at a line holding only blanks, which the target
            ' pass would still process.
            While SessionProg.LigneCNC(ID_index).Trim <> ""
                ActualN = 0
                StrLigne = SessionProg.LigneCNC(ID_index)
                ' An end-of-program code stops the pass; lines below it are reached only through
                ' calls or replays.
                If isEndLine(StrLigne) Then Exit While

                ' Lines starting with '/' or '$' are skipped but still become old_str_ligne.
                If lineIsOK(StrLigne) Then
                    TraiteDrawLigne(StrLigne, ID_index)
                End If
                old_str_ligne = StrLigne
                ID_index = ID_index + 1
            End While

        End Sub

        ''' <summary>
        ''' Handles one line of the draw pass: updates modal state and the current point, expands
        ''' M98 calls, and adds straight or arc segments to ProfilsEntitys stamped with the line's
        ''' N, the previous N, the tool and the line text. Cycle and thread lines are kept out of
        ''' the contour by the gate before segment creation.
        ''' </summary>
        Private Sub TraiteDrawLigne(ByVal StrLigne As String, ByVal IndexPts As Integer)

            ' RecupVals may rewrite StrLigne with variable values; the rest of this method sees
            ' the rewritten text.
            RecupVals(StrLigne)
            ' M98 subprograms are drawn in place, recursively through TraiteDrawLigne; loopInf
            ' caps the expansions at 5000.
            If StrLigne.IndexOf("M98 ") <> -1 And StrLigne.IndexOf(" P") <> -1 And loopInf < 5000 Then
                TraiteM98(StrLigne, True)
                loopInf = loopInf + 1
            End If
            ' GDrawNum is True only for a "NUM" G63 line; such a line adds nothing and leaves
            ' Last_N unchanged.
            If GDrawNum(StrLigne, IndexPts) Then
            Else
                ' For "FANUC", a G94 line starts a mode in which following lines are cycle
                ' repeats; the non-empty FonctionG64 blocks segment creation until a G80 line
                ' clears it.
                If LangArmoire = "FANUC" Then
                    If MasqueIsOk("G=94;X>0;Z>0", StrLigne) Then
                        FonctionG64 = "G94"
                        Exit Sub
                    End If
                    If StrLigne.IndexOf("G80 ") <> -1 Then
                        FonctionG64 = ""
                    End If
                End If
                ' A tool change is an M6 line, or an M17 line in the "KMX NUM" dialect; its T word
                ' becomes the active tool.
                If StrLigne.IndexOf("M6 ") <> -1 Or (LangArmoire = "KMX NUM" And StrLigne.IndexOf("M17 ") <> -1) Then ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)

                Dim correctMiroir As Boolean = False


                ' A "NUM" G52 line snaps the current and old points to the extent corner (MaxZ,
                ' MaxX) and adds no segment.
                If StrLigne.IndexOf("G52 ") <> -1 And LangArmoire = "NUM" Then

                    correctMiroir = True
                    ThisPoint.X = MaxZ
                    ThisPoint.Y = MaxX
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                End If


                ' A segment is added only with a known move code, when no thread detector took the
                ' line, no cycle mode is active and the line is not a G52 reset. Because And does
                ' not short-circuit, Snif runs on every line reaching this test and may add its
                ' thread shapes first.
                If ActualInterpolation <> "" And Snif(StrLigne, IndexPts, False) = False And FonctionG64 = "" And correctMiroir = False Then

                    ' Drilling-style codes add a segment from the old to the new point with N =
                    ' -1, so cycle ranges ignore it, then put the current point back so the tool
                    ' position does not change.
                    If StrLigne.IndexOf("G81 ") <> -1 Or StrLigne.IndexOf("G83 ") <> -1 Or StrLigne.IndexOf("G87 ") <> -1 Then
                        Dim ent As New CEntityT(1)
                        ent.X = OldPoint.X
                        ent.Y = OldPoint.Y

                        ent.X1 = ThisPoint.X
                        ent.Y1 = ThisPoint.Y
                        ent.N = -1

                        ent.T = ToolActive
                        ProfilsEntitys.Add(ent)
                        ThisPoint.X = OldPoint.X
                        ThisPoint.Y = OldPoint.Y
                    End If

                    ' Straight moves carry the line's N, the previous N, the tool and the text;
                    ' rapid moves are blue and flagged G0, which G71 and G72 use to leave them out
                    ' of the cut profile and TraiteEBAUCHE_Z to drop a leading approach.
                    If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then
                        Dim ent As New CEntityT(1)
                        ent.X = OldPoint.X
                        ent.Y = OldPoint.Y

                        ent.X1 = ThisPoint.X
                        ent.Y1 = ThisPoint.Y
                        ent.N = ActualN
                        ent.Last_N = Last_N
                        ent.T = ToolActive
                        ent.Ligne = StrLigne
                        If ActualInterpolation = "G0" Then
                            ent.VColor = Color.Blue
                            ent.G0 = True
                        End If

                        If ActualInterpolation = "G1" Then
                            ent.G2G3 = "G1"
                        End If
                        ProfilsEntitys.Add(ent)
                        ' Only non-rapid segments are mirrored.
                        If ActualInterpolation <> "G0" And Miroir_Draw = True Then
                            Dim entm As New CEntityT(1)
                            entm.X = OldPoint.X
                            entm.Y = OldPoint.Y * -1

                            entm.X1 = ThisPoint.X
                            entm.Y1 = ThisPoint.Y * -1
                            entm.N = -1

                            ProfilsEntitys.Add(entm)
                        End If

                    End If
                    If ActualInterpolation = "G2" Or ActualInterpolation = "G3" Then
                        Dim ent As New CEntityT(3)

                        If StrLigne.IndexOf(" R") <> -1 Then
                            ent = TrouveArcEntity(RayonR, ActualInterpolation, IndexPts, False)
                        End If
                        If StrLigne.IndexOf(" I") <> -1 Then
                            ent = TrouveArcEntityIJ(ActualInterpolation, IndexPts, False)
                        End If
                        If ent IsNot Nothing Then
                            ent.G2G3 = ActualInterpolation.Trim.ToUpper
                            ent.N = ActualN
                            ent.Last_N = Last_N
                            ent.Ligne = StrLigne
                            ent.T = ToolActive
                            ProfilsEntitys.Add(ent)
                            ' Mirroring negates the centre radius and reverses the arc: a start
                            ' angle of 30 with a sweep of 90 becomes 330 with a sweep of -90.
                            If Miroir_Draw = True Then
                                Dim ent_m As New CEntityT(3)
                                ent_m.X = ent.X
                                ent_m.Y = ent.Y * -1
                                ent_m.RAYON = ent.RAYON
                                ent_m.AngelDep = 360 - ent.AngelDep
                                ent_m.AngelEcart = ent.AngelEcart * -1
                                ent_m.N = -1
                                ProfilsEntitys.Add(ent_m)
                            End If

                        End If
                    End If

                    ' The current point becomes the old point only for lines that reached segment
                    ' creation; cycle and thread lines leave OldPoint where it was.
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y

                End If
                Last_N = ActualN
            End If
        End Sub

        ''' <summary>
        ''' Target pass: replays the program through TraiteTargetLine to build Entitys, the sampled
        ''' path and the markers. Cycle, thread and spindle state is reset because the draw pass may
        ''' have left it set.
        ''' </summary>
        Private Sub TransposeToTarget()

            ID_index = 0
            OldPoint.X = MaxZ + 10
            OldPoint.Y = MaxX
            ActualInterpolation = "G0"
            ActualPositionMode = "G90"
            ' Tool 100 lies outside 1 to 49, so G0 and G1 moves add no path points until a
            ' tool-change line sets a real tool.
            ToolActive = 100
            BrocheTurn = ""

            work_str_ligne = ""
            FonctionG64 = ""
            StrLigneG64 = ""
            EndG73 = ""
            NumLigneG64 = -1
            Dim StrLigne As String
            loopInf = 0
            ' Unlike the draw pass this test is not trimmed, so a line of blanks does not end the
            ' pass.
            Do While SessionProg.LigneCNC(ID_index) <> ""
                ActualN = 0
                StrLigne = SessionProg.LigneCNC(ID_index)

                If isEndLine(StrLigne) Then Exit Do

                If lineIsOK(StrLigne) Then
                    TraiteTargetLine(StrLigne, ID_index)
                    ' Only accepted lines become old_str_ligne here, so TraiteG76F sees the last
                    ' processed line.
                    old_str_ligne = StrLigne
                End If
                ID_index = ID_index + 1

            Loop

        End Sub

        ''' <summary>
        ''' Dispatches one target-pass line. RecupVals first updates modal state and the current
        ''' point; each dialect handler then gets the line in turn and the first to return True
        ''' consumes it. The tool-change check sits between the "SIEMENS SIN-840D" and "HENDENHAIN
        ''' CNC PILOT 620" handlers, so it also applies to lines the later handlers consume. Lines
        ''' no handler takes become straight, arc or drilling shapes in Entitys.
        ''' </summary>
        Private Sub TraiteTargetLine(ByVal StrLigne As String, ByVal IndexPts As Integer)

            RecupVals(StrLigne)

            If GcodeFanucSiemens(StrLigne, IndexPts) Then
            Else
                If GcodeFanuc(StrLigne, IndexPts) Then
                Else
                    If GcodeSiemens(StrLigne, IndexPts) Then
                    Else
                        ' On a tool change the current point is stored twice, then a path is
                        ' sampled from it towards the non-rapid extent corner (G1_MaxZ, G1_MaxX)
                        ' at the 1-unit step, and thread and cycle modes are cleared; OldPoint
                        ' itself does not move.
                        If StrLigne.IndexOf("M6 ") <> -1 Or (LangArmoire = "KMX NUM" And StrLigne.IndexOf("M17 ") <> -1) Then
                            ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
                            AddPointTraject(OldPoint, IndexPts)
                            AddPointTraject(OldPoint, IndexPts)
                            Genere_Traject_Ligne(OldPoint.X, OldPoint.Y, G1_MaxZ, G1_MaxX, IndexPts, True)
                            FonctionFILETAGE = ""
                            FonctionG64 = ""
                        End If


                        If GcodeHeidenhain(StrLigne, IndexPts) Then
                        Else
                            If GcodeNum(StrLigne, IndexPts) Then
                            Else
                                If GcodeFagor(StrLigne, IndexPts) Then
                                Else

                                    ' As in the draw pass, a "NUM" G52 line produces no shape
                                    ' here.
                                    Dim correctMiroir As Boolean = False

                                    If StrLigne.IndexOf("G52 ") <> -1 And LangArmoire = "NUM" Then
                                        correctMiroir = True
                                    End If

                                    ' Same gate as the draw pass, with the extra condition that no
                                    ' G92 thread mode is running.
                                    If ActualInterpolation <> "" And Snif(StrLigne, IndexPts, True) = False And FonctionG64 = "" And FonctionFILETAGE = "" And correctMiroir = False Then

                                        ' Marks a line handled as a facing or drilling move, which
                                        ' suppresses the ordinary straight and arc shapes below.
                                        Dim G81_83_87 As Boolean = False
                                        Dim Is_FACING As Boolean = False

                                        ' G81, G82, G84 and G85 count as facing moves except for
                                        ' "FAGOR", whose own handler treats those codes; G83 and
                                        ' G87 count for every dialect.
                                        If StrLigne.IndexOf("G81 ") <> -1 Then
                                            If LangArmoire <> "FAGOR" Then Is_FACING = True
                                        End If
                                        If StrLigne.IndexOf("G82 ") <> -1 Then
                                            If LangArmoire <> "FAGOR" Then Is_FACING = True
                                        End If
                                        If StrLigne.IndexOf("G83 ") <> -1 Then
                                            Is_FACING = True
                                        End If
                                        If StrLigne.IndexOf("G84 ") <> -1 Then
                                            If LangArmoire <> "FAGOR" Then Is_FACING = True
                                        End If
                                        If StrLigne.IndexOf("G85 ") <> -1 Then
                                            If LangArmoire <> "FAGOR" Then Is_FACING = True
                                        End If
                                        If StrLigne.IndexOf("G87 ") <> -1 Then
                                            Is_FACING = True
                                        End If

                                        ' Facing or drilling move: the path goes to the target and
                                        ' back at the 0.5 step, and the current point is put back
                                        ' so the line does not move the tool.
                                        If Is_FACING Then
                                            Dim ent As New CEntityT(1)
                                            ent.X = OldPoint.X
                                            ent.Y = OldPoint.Y
                                            ent.X1 = ThisPoint.X
                                            ent.Y1 = ThisPoint.Y

                                            If LangArmoire = "FAGOR" And StrLigne.IndexOf("G83 ") <> -1 Then
                                                Dim Pass As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
                                                ent.X1 = ThisPoint.X - Pass

                                            End If

                                            Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, False)
                                            Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts, False)

                                            ThisPoint.X = OldPoint.X
                                            ThisPoint.Y = OldPoint.Y
                                            G81_83_87 = True
                                        End If

                                        ' Ordinary straight move: the shape goes to Entitys, with
                                        ' a mirrored copy for non-rapid moves when Miroir_Draw is
                                        ' on.
                                        If (ActualInterpolation = "G0" Or ActualInterpolation = "G1") And G81_83_87 = False Then
                                            Dim ent As New CEntityT(1)
                                            ent.X = OldPoint.X
                                            ent.Y = OldPoint.Y
                                            ent.X1 = ThisPoint.X
                                            ent.Y1 = ThisPoint.Y
                                            ent.N = ActualN
                                            If ActualInterpolation = "G0" Then
                                                ent.VColor = Color.Blue
                                                ent.G0 = True
                                            End If

                                            If ActualInterpolation = "G1" Then
                                                ent.G2G3 = "G1"
                                            End If
                                            Entitys.Add(ent)
                                            If ActualInterpolation <> "G0" And Miroir_Draw = True Then
                                                Dim ent_m As New CEntityT(1)
                                                ent_m.X = OldPoint.X
                                                ent_m.Y = OldPoint.Y * -1
                                                ent_m.X1 = ThisPoint.X
                                                ent_m.Y1 = ThisPoint.Y * -1
                                                ent_m.N = -1
                                                Entitys.Add(ent_m)
                                            End If
                                            ' Path points only for tools 1 to 49; rapid moves are
                                            ' sampled with the default 0.5 step and feed moves
                                            ' with the 1-unit step.
                                            If ToolActive > 0 And ToolActive < 50 Then
                                                If ActualInterpolation = "G0" Then
                                                    Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)

                                                Else
                                                    Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, True)
                                                End If


                                            End If
                                        End If
                                        ' Arcs are built with index -1 and Target False, so in
                                        ' this pass they add a shape but no path points.
                                        If (ActualInterpolation = "G2" Or ActualInterpolation = "G3") And G81_83_87 = False Then
                                            Dim ent As New CEntityT(3)
                                            If StrLigne.IndexOf(" R") <> -1 Then
                                                ent = TrouveArcEntity(RayonR, ActualInterpolation, -1, False)
                                            End If
                                            If StrLigne.IndexOf(" I") <> -1 Then
                                                ent = TrouveArcEntityIJ(ActualInterpolation, -1, False)
                                            End If
                                            If ent IsNot Nothing Then
                                                ent.G2G3 = ActualInterpolation.Trim.ToUpper
                                                ent.N = ActualN
                                                ent.Last_N = Last_N
                                                ent.Ligne = StrLigne
                                                ent.T = ToolActive
                                                Entitys.Add(ent)
                                                If Miroir_Draw = True Then
                                                    Dim ent_m As New CEntityT(3)
                                                    ent_m.X = ent.X
                                                    ent_m.Y = ent.Y * -1
                                                    ent_m.RAYON = ent.RAYON
                                                    ent_m.AngelDep = 360 - ent.AngelDep
                                                    ent_m.AngelEcart = ent.AngelEcart * -1
                                                    ent_m.N = -1
                                                    Entitys.Add(ent_m)
                                                End If
                                            End If
                                        End If
                                        ' Carry the point to the next line; facing moves have
                                        ' already reset ThisPoint, so for them the position stays.
                                        OldPoint.X = ThisPoint.X
                                        OldPoint.Y = ThisPoint.Y
                                    End If
                                    Last_N = ActualN
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        End Sub

        ''' <summary>
        ''' Only for "NUM": a G63 line with a positive N and EZ makes the current point the old
        ''' point and reports the line as handled. The result is only assigned inside the "NUM"
        ''' branch, so other dialects get the default False.
        ''' </summary>
        Public Function GDrawNum(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False
            If LangArmoire = "NUM" Then
                If MasqueIsOk("G=63;N>0;EZ", StrLigne) Then
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    GDrawNum = True
                Else
                    GDrawNum = ret
                End If

            End If

        End Function

        ''' <summary>
        ''' Handles the multi-line cycles G71, G72 and G73 for "FANUC" and "SIEMENS SIN-840D" in two
        ''' steps. The P/Q line only records the cycle text, its index and the end N from Q, and is
        ''' not consumed, so the contour lines that follow are still drawn. When a later line's N
        ''' equals that end N, the cycle is expanded and that line consumed: after "G71 P100 Q200",
        ''' line N200 triggers TraiteG71FANUC.
        ''' </summary>
        Public Function GcodeFanucSiemens(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False
            If LangArmoire = "FANUC" Or LangArmoire = "SIEMENS SIN-840D" Then
                If FonctionG64 = "G71" Then
                    If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                        FonctionG64 = ""
                        TraiteG71FANUC(StrLigneG64, NumLigneG64)
                        ret = True
                        GcodeFanucSiemens = True
                        Exit Function
                    End If
                End If
                ' A G71 line with a positive U is kept in work_str_ligne; TraiteG71FANUC later
                ' takes its depth of cut from it.
                If MasqueIsOk("G=71;U>0;R>0", StrLigne) Or MasqueIsOk("G=71;U>0", StrLigne) Then work_str_ligne = StrLigne

                If MasqueIsOk("G=71;P>0;Q>0", StrLigne) Then
                    FonctionG64 = "G71"
                    StrLigneG64 = StrLigne.Clone
                    NumLigneG64 = IndexPts
                    EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)

                End If
                If FonctionG64 = "G72" Then

                    If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                        FonctionG64 = ""
                        TraiteG72FANUC(StrLigneG64, NumLigneG64)
                        ret = True
                        GcodeFanucSiemens = True
                        Exit Function
                    End If
                End If
                If MasqueIsOk("G=72;P>0;Q>0", StrLigne) Then
                    FonctionG64 = "G72"
                    StrLigneG64 = StrLigne.Clone
                    NumLigneG64 = IndexPts
                    EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)

                End If
                If FonctionG64 = "G73" Then
                    If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                        FonctionG64 = ""
                        TraiteG73FANUC(StrLigneG64, NumLigneG64)
                        ret = True
                        GcodeFanucSiemens = True
                        Exit Function
                    End If
                End If
                If MasqueIsOk("G=73;P>0;Q>0", StrLigne) Then
                    FonctionG64 = "G73"
                    StrLigneG64 = StrLigne.Clone
                    NumLigneG64 = IndexPts
                    EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)

                End If


                ' G70 replays the contour lines from N=P to N=Q through TraiteG70FANUC; the G70
                ' line itself is not consumed.
                If MasqueIsOk("G=70;P>0;Q>0", StrLigne) Then
                    TraiteG70FANUC(StrLigne, IndexPts)
                End If

            End If
            GcodeFanucSiemens = ret
        End Function

        ''' <summary>
        ''' Handles "FANUC" lines: returns to origin, subprogram calls, speed lines, the G94 face
        ''' cycle, and G92 and G76 threading. True means the line is fully handled; several checks
        ''' act without consuming the line.
        ''' </summary>
        Public Function GcodeFanuc(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False
            If LangArmoire = "FANUC" Then
                ' G28 with U0 and W0 moves to the contour's upper corner through
                ' TraiteRetourOrigineChgOutil; other G28 lines with a positive W shift Z by W.
                If StrLigne.IndexOf("G28U0W0") <> -1 Or StrLigne.IndexOf("G28 U0 W0") <> -1 Or StrLigne.IndexOf("G28 U0W0") <> -1 Then
                    TraiteRetourOrigineChgOutil(IndexPts)

                ElseIf StrLigne.IndexOf("G28") <> -1 Then
                    If MasqueIsOk("G=28;W>0", StrLigne) Then
                        TraiteRetourOrigineChgOutilG28(IndexPts, FunctionTools.TrouvevalLigne("W", StrLigne))

                    End If
                End If

                ' Any G28 line written with a space after the code then stores the current point
                ' four more times and is consumed; "G28U0W0" without that space is not consumed
                ' here.
                If StrLigne.IndexOf("G28 ") <> -1 Then
                    AddPointTraject4(OldPoint, IndexPts)
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
                ' M98 calls run their subprogram in target mode; each call increases loopInf.
                If StrLigne.IndexOf("M98 ") <> -1 And StrLigne.IndexOf(" P") <> -1 Then
                    TraiteM98(StrLigne, False)
                    loopInf = loopInf + 1
                End If
                ' G50 lines store the current point four times and are consumed; RecupVals has
                ' already set the spindle code to M4 for them.
                If StrLigne.IndexOf("G50 ") <> -1 Then

                    AddPointTraject4(OldPoint, IndexPts)
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
                ' GCODE FANUC VITESSE
                If MasqueIsOk("G=97;S>0;M>0", StrLigne) Or MasqueIsOk("G=96;S>0;M>0", StrLigne) Then
                    ' G96 or G97 speed lines with an M word store the current point four times;
                    ' the line then continues to the later handlers.
                    AddPointTraject4(OldPoint, IndexPts)

                End If
                ' G80 ends the G94 repeat mode.
                If StrLigne.IndexOf("G80 ") <> -1 And FonctionG64 = "G94" Then
                    FonctionG64 = ""
                    AddPointTraject4(OldPoint, IndexPts)
                End If

                ' While G94 mode is on, each line is one more face pass at its own Z, using the X
                ' of the opening G94 line.
                If FonctionG64 = "G94" Then
                    TraiteG94FANUC(StrLigne, IndexPts)
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
                ' A G94 line with X and Z opens the mode and draws its first pass; the line is
                ' kept in StrLigneG64 for its X.
                If MasqueIsOk("G=94;X;Z", StrLigne) Then
                    StrLigneG64 = StrLigne.Clone
                    TraiteG94FANUC(StrLigne, IndexPts)
                    FonctionG64 = "G94"
                    NumLigneG64 = IndexPts
                    IndexG64 = 0
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
                ' G92 thread line: enters thread mode and clears the move code, so following lines
                ' without a move code count as further passes. WorkPointsA takes the end point (X
                ' halved, Z) and WorkPointsB.Z the start Z from the current point.
                If MasqueIsOk("G=92;X>0;Z;R", StrLigne) Then
                    FonctionFILETAGE = "G92F"
                    ActualInterpolation = ""
                    WorkPointsA.X = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
                    WorkPointsA.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)
                    WorkPointsB.X = OldPoint.Y / 2
                    WorkPointsB.Z = OldPoint.X
                    WorkLigneStr = StrLigne
                End If
                ' RecupVals has already read this line: if it set a move code the thread mode
                ' ends, otherwise the line is drawn as one more pass. Either way the line is
                ' consumed.
                If FonctionFILETAGE = "G92F" Then
                    If ActualInterpolation = "" Then TraiteG92F(StrLigne, IndexPts) Else FonctionFILETAGE = ""
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
                ' G76 with Z, P and F: TraiteG76F draws approach, finishing pass and retract, then
                ' the program continues in rapid mode.
                If MasqueIsOk("G=76;Z;P;F>0", StrLigne) Then
                    ActualInterpolation = "G0"
                    WorkPointsA.X = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
                    WorkPointsA.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)
                    WorkPointsB.X = OldPoint.Y / 2
                    WorkPointsB.Z = OldPoint.X
                    TraiteG76F(StrLigne, IndexPts)
                    Last_N = ActualN
                    ret = True
                    GcodeFanuc = True
                    Exit Function
                End If
            End If
            GcodeFanuc = ret
        End Function

        ''' <summary>
        ''' Handles "NUM" lines: speed lines, G52, the G64 roughing cycle, G77 replays and calls,
        ''' and G79 jumps. The G63 roughing check at the end runs for every dialect.
        ''' </summary>
        Public Function GcodeNum(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False

            ' GCODE NUM VITESSE
            If LangArmoire = "NUM" Then
                If MasqueIsOk("G=97;S>0;M>0", StrLigne) Or MasqueIsOk("G=96;S>0;M>0", StrLigne) Then
                    AddPointTraject4(OldPoint, IndexPts)
                End If

                ' G52 lines store the current point four times and are consumed.
                If StrLigne.IndexOf("G52 ") <> -1 Then
                    AddPointTraject4(OldPoint, IndexPts)
                    ret = True
                    GcodeNum = True
                    Exit Function
                End If
                ' G64 opens a roughing cycle: the line is kept, and the lines that follow until
                ' G80 are collected as the stock outline in TrajectG64.
                If StrLigne.IndexOf("G64 ") <> -1 And loopInf < 5000 Then
                    StrLigneG64 = StrLigne.Clone
                    FonctionG64 = "G64"
                    NumLigneG64 = IndexPts
                    IndexG64 = 0
                End If


                ' G77 with more than one N replays that range through TraiteG77; InstanceCount
                ' counts every "N", including the line's own number, so "N10 G77 N20 N30" counts
                ' 3.
                If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "N") > 1 And loopInf < 5000 Then
                    TraiteG77(StrLigne, IndexPts)
                    loopInf = loopInf + 1
                End If
                ' G77 with exactly one H runs the block marked %H through TraiteG77H.
                If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "H") = 1 Then
                    TraiteG77H(StrLigne)

                End If


                ' G79 with an N target is a jump: unconditional when the line has no comparison
                ' sign, otherwise TraiteG79IF evaluates the condition first; the line is consumed
                ' either way.
                If StrLigne.IndexOf("G79 ") <> -1 And StrLigne.IndexOf(" N") <> -1 And loopInf < 5000 Then
                    If StrLigne.IndexOf("<") = -1 And StrLigne.IndexOf(">") = -1 And StrLigne.IndexOf("=") = -1 Then

                        TraiteG79(StrLigne)
                        loopInf = loopInf + 1
                        ret = True
                        GcodeNum = True
                        Exit Function

                    Else
                        TraiteG79IF(StrLigne)
                        loopInf = loopInf + 1
                        ret = True
                        GcodeNum = True
                        Exit Function

                    End If

                End If

                ' Inside G64 mode, G80 closes the outline and runs the roughing; any other line
                ' adds its point to TrajectG64 and moves the old point along.
                If FonctionG64 = "G64" Then
                    If StrLigne.IndexOf("G80 ") <> -1 Then
                        FonctionG64 = ""
                        TraiteG64NUM(StrLigneG64, IndexPts)

                    Else
                        TrajectG64(IndexG64) = New PointF(ThisPoint.X, ThisPoint.Y)
                        IndexG64 = IndexG64 + 1
                        OldPoint.X = ThisPoint.X
                        OldPoint.Y = ThisPoint.Y

                    End If
                End If


            End If
            ' Runs for every dialect: a G63 line with a positive N and EZ roughs along Z between
            ' its first and second N, with the depth from P.
            If MasqueIsOk("G=63;N>0;EZ", StrLigne) Then

                Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
                TraiteEBAUCHE_Z(StrLigne, "G63", Pass, "N", "N", IndexPts)
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                GcodeNum = True
            Else
                GcodeNum = ret
            End If

        End Function

        ''' <summary>
        ''' "FAGOR" cycles, tested as one ElseIf chain so at most one runs per line. For the facing
        ''' and grooving cycles Q is a diameter halved to a radius and R an end Z; the current point
        ''' then moves to (R, Q/2) and the line is consumed.
        ''' </summary>
        Public Function GcodeFagor(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean
            If LangArmoire = "FAGOR" Then
                ' $GOTO jump; lineIsOK already drops lines starting with '$', so only lines with
                ' text before $GOTO get here.
                If StrLigne.IndexOf("$GOTO ") <> -1 And StrLigne.IndexOf(" N") <> -1 And loopInf < 5000 Then

                    TraiteGOTO(StrLigne)
                    loopInf = loopInf + 1
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True

                ElseIf MasqueIsOk("G=68;S>0;E>0", StrLigne) Then
                    Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                    TraiteEBAUCHE_Z(StrLigne, "G68", Pass, "S", "E", IndexPts)
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True
                ElseIf MasqueIsOk("G=69;S>0;E>0", StrLigne) Then
                    Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                    TraiteEBAUCHE_X(StrLigne, "G69", Pass, "S", "E", IndexPts)
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True
                ElseIf MasqueIsOk("G=81;X>0;Z;Q;R", StrLigne) Then

                    Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                    Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                    Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)

                    addLineGeo(ThisPoint.X, ThisPoint.Y, DeplY, DeplX, Color.Red)
                    Traite_FACING_Z(StrLigne, "G81", Pass, CStr(ThisPoint.X), CStr(ThisPoint.Y), CStr(DeplY), CStr(DeplX), IndexPts)
                    ThisPoint.X = DeplY
                    ThisPoint.Y = DeplX

                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True
                ElseIf MasqueIsOk("G=82;X>0;Z;Q;R", StrLigne) Then
                    Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                    Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                    Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)

                    addLineGeo(ThisPoint.X, ThisPoint.Y, DeplY, DeplX, Color.Red)
                    Traite_FACING_X(StrLigne, "G82", Pass, CStr(ThisPoint.X), CStr(ThisPoint.Y), CStr(DeplY), CStr(DeplX), IndexPts)
                    ThisPoint.X = DeplY
                    ThisPoint.Y = DeplX
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True
                ElseIf MasqueIsOk("G=84;X;Z;Q;R;I", StrLigne) Then
                    Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                    Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                    Dim DeplIy As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
                    Dim DeplIx As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
                    Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                    Traite_FACING_Z(StrLigne, "G84", Pass, CStr(ThisPoint.X), CStr(ThisPoint.Y), CStr(DeplY), CStr(DeplX), IndexPts, DeplIy, DeplIx)
                    ThisPoint.X = DeplY
                    ThisPoint.Y = DeplX
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                    ret = True
                Else
                    If MasqueIsOk("G=86;X;Z;Q;R;I", StrLigne) Or MasqueIsOk("G=87;X;Z;Q;R;I", StrLigne) Then
                        Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                        Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                        Dim DeplI As Single = FunctionTools.TrouvevalLigne("I", StrLigne)

                        Dim ent As New CEntityT(10)
                        ent.X = ThisPoint.X - DeplI
                        ent.Y = ThisPoint.Y
                        ent.X1 = DeplY - DeplI
                        ent.Y1 = DeplX
                        ent.RAYON = DeplI
                        ent.N = -1
                        ent.G2G3 = "G1"
                        Entitys.Add(ent)
                    End If

                    ' G88 grooves with vertical lines stepped in Z by C (Traite_RAINURAGE_X); G89
                    ' with horizontal lines stepped in radius by C (Traite_RAINURAGE_Z).
                    If MasqueIsOk("G=88;X;Z;Q;R", StrLigne) Then
                        Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                        Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                        Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)

                        Traite_RAINURAGE_X(StrLigne, "G88", Pass, CStr(ThisPoint.X), CStr(ThisPoint.Y), CStr(DeplY), CStr(DeplX), IndexPts)
                        ThisPoint.X = DeplY
                        ThisPoint.Y = DeplX
                        OldPoint.X = ThisPoint.X
                        OldPoint.Y = ThisPoint.Y
                        ret = True
                    ElseIf MasqueIsOk("G=89;X;Z;Q;R", StrLigne) Then
                        Dim DeplX As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                        Dim DeplY As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                        Dim Pass As Single = FunctionTools.TrouvevalLigne("C", StrLigne)

                        Traite_RAINURAGE_Z(StrLigne, "G89", Pass, CStr(ThisPoint.X), CStr(ThisPoint.Y), CStr(DeplY), CStr(DeplX), IndexPts)
                        ThisPoint.X = DeplY
                        ThisPoint.Y = DeplX
                        OldPoint.X = ThisPoint.X
                        OldPoint.Y = ThisPoint.Y
                        ret = True
                    End If
                End If

            End If

            GcodeFagor = ret
        End Function

        ''' <summary>
        ''' "HENDENHAIN CNC PILOT 620" lines. G810 and G820 rough the contour between NS and NE at
        ''' once and then set FonctionG64, which keeps later lines from adding ordinary shapes until
        ''' a tool change clears it.
        ''' </summary>
        Public Function GcodeHeidenhain(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False
            If LangArmoire = "HENDENHAIN CNC PILOT 620" Then

                If MasqueIsOk("G=810;NS;NE;P", StrLigne) Then
                    TraiteG810HEIDENHAIN(StrLigne, IndexPts)
                    FonctionG64 = "G810"
                    NumLigneG64 = IndexPts
                End If
                If MasqueIsOk("G=820;NS;NE;P", StrLigne) Then
                    TraiteG820HEIDENHAIN(StrLigne, IndexPts)
                    FonctionG64 = "G820"
                    NumLigneG64 = IndexPts
                End If
                ' G28 moves to the contour's upper corner and consumes the line.
                If MasqueIsOk("G=28", StrLigne) Then
                    TraiteRetourOrigineChgOutil(IndexPts)
                    ret = True
                    GcodeHeidenhain = True
                    Exit Function
                End If

                ' Any line holding L that is not a TOURELLE line is taken as a subprogram call;
                ' the line still goes on to the generic handling.
                If StrLigne.IndexOf("L") <> -1 And StrLigne.IndexOf("TOURELLE") = -1 Then
                    TraiteL(StrLigne)
                    loopInf = loopInf + 1
                End If
            End If
            GcodeHeidenhain = ret
        End Function

        ''' <summary>
        ''' "SIEMENS SIN-840D" cycles G79 and G78, both repeat modes: the opening line draws a pass
        ''' and later lines repeat it. A G0 or M6 line ends G79 mode; a line with MYY ends G78 mode
        ''' and then gets the generic handling.
        ''' </summary>
        Public Function GcodeSiemens(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
            Dim ret As Boolean = False
            If LangArmoire = "SIEMENS SIN-840D" Then
                If StrLigne.IndexOf("G0 ") <> -1 Or StrLigne.IndexOf("M6 ") <> -1 Then
                    If FonctionG64 = "G79" Then FonctionG64 = ""
                End If
                If FonctionG64 = "G79" Then
                    TraiteG94FANUC(StrLigne, IndexPts)
                    ret = True
                    GcodeSiemens = True
                    Exit Function

                End If

                If MasqueIsOk("G=79;X;Z", StrLigne) Then
                    StrLigneG64 = StrLigne.Clone
                    TraiteG94FANUC(StrLigne, IndexPts)
                    FonctionG64 = "G79"
                    NumLigneG64 = IndexPts
                    IndexG64 = 0
                    ret = True
                    GcodeSiemens = True
                    Exit Function
                End If
                If FonctionG64 = "G78S" Then
                    If StrLigne.IndexOf("MYY") <> -1 Then
                        FonctionG64 = ""
                        Exit Function
                    End If
                    TraiteG78SIEMENS(StrLigne, IndexPts)
                    ret = True
                    GcodeSiemens = True
                    Exit Function

                End If
                If MasqueIsOk("G=78;X;Z", StrLigne) Then
                    StrLigneG64 = StrLigne.Clone
                    TraiteG78SIEMENS(StrLigne, IndexPts)
                    FonctionG64 = "G78S"
                    NumLigneG64 = IndexPts
                    IndexG64 = 0
                    ret = True
                    GcodeSiemens = True
                    Exit Function
                End If
            End If
            GcodeSiemens = ret
        End Function

        ''' <summary>
        ''' Adds a straight shape to Entitys flagged as rapid, with the given colour and no path
        ''' points; the "FAGOR" cycles use it as a guide line.
        ''' </summary>
        Public Sub addLineGeo(ByVal x As Single, ByVal y As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal Col As Color)
            Dim ent As New CEntityT(1)
            ent.X = x
            ent.Y = y
            ent.X1 = x1
            ent.Y1 = y1
            ent.N = 0
            ent.VColor = Col
            ent.G0 = True
            Entitys.Add(ent)

        End Sub

        ''' <summary>
        ''' Rejects lines starting with '/' or '$'.
        ''' </summary>
        Public Function lineIsOK(ByVal StrLigne As String) As Boolean

            If Mid(StrLigne, 1, 1) = "/" Then
                lineIsOK = False

            ElseIf Mid(StrLigne, 1, 1) = "$" Then
                lineIsOK = False
            Else
                lineIsOK = True

            End If
        End Function

        ''' <summary>
        ''' Updates parser state from one line before any handler sees it: speed mode, '#'
        ''' variables, move code, spindle direction, absolute or incremental mode, the current
        ''' point, arc data and ActualN. StrLigne is ByRef so the variable substitution reaches the
        ''' caller.
        ''' </summary>
        Private Sub RecupVals(ByRef StrLigne As String)
            ' GCODE VITESSE 

            If StrLigne.IndexOf("G97") <> -1 And StrLigne.IndexOf("S") <> -1 Then
                ' Speed mode and S value from any G96 or G97 line that also holds an S.
                FL_G_ActualGF = 97
                FL_G_ActualS = FunctionTools.TrouvevalLigne("S", StrLigne)
            End If
            If StrLigne.IndexOf("G96") <> -1 And StrLigne.IndexOf("S") <> -1 Then
                FL_G_ActualGF = 96
                FL_G_ActualS = FunctionTools.TrouvevalLigne("S", StrLigne)
            End If


            ' GCODE VARIABLE ( G65 NUM / FAGOR)
            If StrLigne.IndexOf("#") <> -1 Then
                ' Lines with '#': an assignment is run by ReadVariables, any other line gets its
                ' '#' references replaced with values so the words below read numbers.
                If StrLigne.IndexOf("=") <> -1 Then
                    ReadVariables.ExecuteScript(StrLigne)
                Else
                    StrLigne = ReadVariables.ReplaceByVal(StrLigne)
                End If
            End If

            If StrLigne.IndexOf("G1 ") <> -1 Then ActualInterpolation = "G1"
            If StrLigne.IndexOf("G0 ") <> -1 Then ActualInterpolation = "G0"
            If StrLigne.IndexOf("G2 ") <> -1 Then ActualInterpolation = "G2"
            If StrLigne.IndexOf("G3 ") <> -1 Then ActualInterpolation = "G3"

            ' Spindle code stored with every path point; a "FANUC" G50 line sets M4 as well.
            If StrLigne.IndexOf("M3 ") <> -1 Then BrocheTurn = "M3"
            If StrLigne.IndexOf("M4 ") <> -1 Then BrocheTurn = "M4"
            If StrLigne.IndexOf("G50 ") <> -1 And LangArmoire = "FANUC" Then BrocheTurn = "M4"

            If StrLigne.IndexOf("G90 ") <> -1 Then ActualPositionMode = "G90"
            If StrLigne.IndexOf("G91 ") <> -1 Then ActualPositionMode = "G91"

            If StrLigne.IndexOf("G52 ") <> -1 Then
                ' G52 lines keep the current point unchanged, since the coordinate block below is
                ' skipped.
                IndexG52 = 52
            Else
                IndexG52 = 0
            End If

            If ActualInterpolation <> "" And IndexG52 = 0 Then
                If StrLigne.IndexOf("Z") <> -1 Then
                    ' Z fills X; in G91 mode it is added to the old Z, so old Z 10 with Z-2 gives
                    ' 8.
                    ThisPoint.X = FunctionTools.TrouvevalLigne("Z", StrLigne)
                    If ActualPositionMode = "G91" Then
                        ThisPoint.X = OldPoint.X + ThisPoint.X
                    End If
                Else
                    ThisPoint.X = OldPoint.X
                End If
                ' MinZ keeps shrinking during the passes, but zoom and Origine are not recomputed
                ' from it.
                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

                If StrLigne.IndexOf("X") <> -1 Then
                    ' X is a diameter, so both an absolute value and a G91 increment are halved:
                    ' from radius 10, incremental X4 gives 12.
                    ThisPoint.Y = (FunctionTools.TrouvevalLigne("X", StrLigne)) / 2
                    If ActualPositionMode = "G91" Then
                        ThisPoint.Y = OldPoint.Y + ThisPoint.Y
                    End If
                Else
                    ThisPoint.Y = OldPoint.Y
                End If
                ' U is an increment on the diameter, except on G71 to G73 lines, where it is a cycle setting.
                If StrLigne.IndexOf("U") <> -1 And StrLigne.IndexOf("G71") = -1 And StrLigne.IndexOf("G72") = -1 And StrLigne.IndexOf("G73") = -1 Then
                    ' U is an incremental diameter: from radius 10, U-4 gives 8.
                    ThisPoint.Y = (FunctionTools.TrouvevalLigne("U", StrLigne)) / 2
                    ThisPoint.Y = OldPoint.Y + ThisPoint.Y

                End If
                If StrLigne.IndexOf("W") <> -1 Then
                    ' W is always an incremental Z: from Z -5, W-3 gives -8.
                    ThisPoint.X = FunctionTools.TrouvevalLigne("W", StrLigne)
                    ThisPoint.X = OldPoint.X + ThisPoint.X
                End If
                If StrLigne.IndexOf("I") <> -1 And StrLigne.IndexOf("R") = -1 Then
                    IJ.Y = (FunctionTools.TrouvevalLigne("I", StrLigne)) / 2

                    If StrLigne.IndexOf("K") <> -1 Then IJ.X = FunctionTools.TrouvevalLigne("K", StrLigne)
                    If StrLigne.IndexOf("J") <> -1 Then IJ.X = FunctionTools.TrouvevalLigne("J", StrLigne)
                End If
                If StrLigne.IndexOf("R") <> -1 Then
                    ' Radius for the next R-form arc.
                    RayonR = FunctionTools.TrouvevalLigne("R", StrLigne)
                End If
            End If
            If StrLigne.IndexOf("G64 ") = -1 And StrLigne.IndexOf("G65 ") = -1 Then
                ' G64 and G65 lines keep ActualN at 0; TraiteG64NUM reads the N words of a G64
                ' line as its range.
                If StrLigne.IndexOf("N") <> -1 Then ActualN = FunctionTools.TrouvevalLigne("N", StrLigne)

            End If
        End Sub

        Private Function isEndLine(ByVal StrLigne As String) As Boolean
            ' Each end code must be followed by a space or ';' to match.
            If StrLigne.IndexOf("M30 ") <> -1 Or StrLigne.IndexOf("M30;") <> -1 Or StrLigne.IndexOf("M2;") <> -1 Or StrLigne.IndexOf("M02;") <> -1 Or StrLigne.IndexOf("M2 ") <> -1 Or StrLigne.IndexOf("M02 ") <> -1 Then
                isEndLine = True
            Else
                isEndLine = False
            End If
        End Function
        ''' <summary>
        ''' Replaces '#n' references with values from variablesCNC. Characters are scanned; after a
        ''' '#' digits are collected, and the first non-digit triggers a Replace of "#" plus those
        ''' digits across the line. In "X#12 Z0" the text "#12" becomes variablesCNC(12).
        ''' </summary>
        Private Function traiteligneavecparma(ByVal p As String) As String
            Dim c As String
            Dim longeur As Int16
            traiteligneavecparma = p
            Dim i As Int16 = 1
            Dim detecparma As Int16 = 0
            Dim strparam As String = ""
            longeur = p.Length
            While i < (longeur + 1)
                If detecparma = 1 Then
                    If "0123456789".IndexOf(Mid(p, i, 1)) = -1 Then
                        Dim lecture As String = variablesCNC(Val(strparam))
                        c = "#" & strparam
                        traiteligneavecparma = traiteligneavecparma.Replace(c, lecture)
                        detecparma = 0
                    Else
                        strparam = strparam & Mid(p, i, 1)
                    End If
                End If
                If detecparma = 0 And Mid(p, i, 1) = "#" Then detecparma = 1
                i = i + 1
            End While
        End Function

        ''' <summary>
        ''' Rate for a segment at radius X, used in the markers. G97 multiplies feed by spindle
        ''' speed: F 0.2 and S 1000 give 200. G96 first computes 318 × S / X: with S 200 at radius
        ''' 20 that is 3180, times F 0.2 gives 636. Any other mode gives 0.
        ''' </summary>
        Public Function LatheCalculF(ByVal X As Single) As Single
            Dim ret As Single = 0
            If FL_G_ActualGF = 97 Then
                ret = FL_G_ActualF * FL_G_ActualS
            End If
            If FL_G_ActualGF = 96 Then
                Dim a As Single = (318 * FL_G_ActualS) / X
                ret = FL_G_ActualF * a
            End If
            Return ret
        End Function


        ''' <summary>
        ''' One G92 thread pass for the current line: a red line at radius X/2 of this line from the
        ''' thread start Z to its end Z, sampled at the 0.5 step, plus a marker tagged with the
        ''' opening G92 line.
        ''' </summary>
        Friend Sub TraiteG92F(ByVal StrLigne As String, ByVal IndexPts As Integer)

            Dim Pass As Single = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
            Dim ThisPointG92 As New PointF()
            ThisPointG92.X = OldPoint.X
            ThisPointG92.Y = OldPoint.Y
            Dim ent As New CEntityT(1)
            ent.X = WorkPointsB.Z
            ent.Y = Pass

            ent.X1 = WorkPointsA.Z
            ent.Y1 = Pass
            ent.VColor = Color.Red

            Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)

            Entitys.Add(ent)

            MarqueursTemps.Add(WorkLigneStr, ent.X, ent.Y, ent.X1, ent.Y1, LatheCalculF(ent.Y))

        End Sub
        ''' <summary>
        ''' Draws a G76 thread: a blue approach from the thread start to the current point, a red
        ''' finishing pass at the thread radius, then a blue retract of 5 at the end Z, which
        ''' becomes the current point. The marker is weighted by a pass count derived from the line
        ''' before (old_str_ligne).
        ''' </summary>
        Friend Sub TraiteG76F(ByVal StrLigne As String, ByVal IndexPts As Integer)

            Dim ThisPointG92 As New PointF()
            ThisPointG92.X = OldPoint.X
            ThisPointG92.Y = OldPoint.Y
            Dim ent As New CEntityT(1)
            ent.X = WorkPointsB.Z
            ent.Y = WorkPointsA.X

            ent.X1 = ThisPointG92.X
            ent.Y1 = ThisPointG92.Y
            ent.N = ActualN
            ent.Last_N = Last_N
            ent.T = ToolActive

            ent.Ligne = StrLigne

            ent.VColor = Color.Blue
            ent.G2G3 = "G0"
            Entitys.Add(ent)

            Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)


            ' entity final

            Dim entfinal As New CEntityT(1)
            entfinal.X = WorkPointsB.Z
            entfinal.Y = WorkPointsA.X

            entfinal.X1 = WorkPointsA.Z
            entfinal.Y1 = WorkPointsA.X

            entfinal.VColor = Color.Red
            Genere_Traject_Ligne(entfinal.X, entfinal.Y, entfinal.X1, entfinal.Y1, IndexPts)

            Entitys.Add(entfinal)
            ' Calcul pour marqueur 

            Dim strrr As String = old_str_ligne


            ' If the previous line was a G76 with P, the count is that P (at least 1) plus this
            ' line's P / Q (at least 1). The Integer conversion rounds half to even: P 900 and Q
            ' 200 give 4.5, stored as 4, and with the previous P at 2 the marker counts 6 passes.
            If strrr.IndexOf("G76") <> -1 And strrr.IndexOf("P") <> -1 Then
                ' SI PROFIL FANUC 0I

                Dim _P As Integer = FunctionTools.TrouvevalLigne("P", strrr)
                If _P <= 1 Then _P = 1
                Dim Q As Single = FunctionTools.TrouvevalLigne("Q", strrr)
                Dim P As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
                Dim PasseToolTo As Integer = 0
                If P <> 0 And Q <> 0 Then

                    PasseToolTo = P / Q
                End If

                If PasseToolTo <= 1 Then PasseToolTo = 1
                _P = (_P + PasseToolTo)
                MarqueursTemps.Add(StrLigne, entfinal.X, entfinal.Y, entfinal.X1, entfinal.Y1, _P * LatheCalculF(entfinal.Y))
            Else
                ' SI PROFIL FANUC 21T
                Dim I_FIX As Single = FunctionTools.TrouvevalLigne("I", strrr)
                If I_FIX < 0 Then I_FIX = I_FIX * -1
                Dim k_FIX As Single = FunctionTools.TrouvevalLigne("K", strrr)
                Dim PasseToolTo As Integer = 0
                If k_FIX <> 0 And I_FIX <> 0 Then

                    PasseToolTo = k_FIX / I_FIX
                End If
                If PasseToolTo <= 1 Then PasseToolTo = 1
                MarqueursTemps.Add(StrLigne, entfinal.X, entfinal.Y, entfinal.X1, entfinal.Y1, PasseToolTo * LatheCalculF(entfinal.Y))
            End If

            ' ENTITYT VERS WORK ACTUEL FIN FILET
            Dim ent2 As New CEntityT(1)
            ' Retract: a vertical rapid of 5 upwards from the thread end.
            ent2.X = WorkPointsA.Z
            ent2.Y = WorkPointsA.X

            ent2.X1 = WorkPointsA.Z
            ent2.Y1 = WorkPointsA.X + 5

            ent2.N = ActualN
            ent2.Last_N = Last_N
            ent2.T = ToolActive
            ent2.Ligne = StrLigne

            ent2.VColor = Color.Blue
            ent2.G2G3 = "G0"
            Entitys.Add(ent2)
            ThisPoint.X = ent2.X1
            ThisPoint.Y = ent2.Y1
            Genere_Traject_Ligne(ent2.X, ent2.Y, ent2.X1, ent2.Y1, IndexPts)
        End Sub

        ''' <summary>
        ''' Roughs the contour between the two N numbers of a G64 line once G80 closes the stock
        ''' outline. The contour comes from ProfilsEntitys, the stock from the points in TrajectG64,
        ''' and each pass runs from the stock back to the contour; every path point is tagged with
        ''' the G64 line's index.
        ''' </summary>
        Public Sub TraiteG64NUM(ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim fin As String = vbNewLine
            IndexPts = NumLigneG64
            Dim InttEx As Boolean = False

            Dim StrLigneCopy As String = StrLigne
            ' Mid is 1-based and IndexOf 0-based, so the text keeps one character before G64: "N10
            ' G64 N20 N50" becomes " G64 N20 N50".
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G64"))
            Dim n_dep As Integer = FunctionTools.TrouvevalLigne("N", StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLignebis("N", StrLigne)
            Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
            ' P is the depth of cut, 5 when missing.
            If Pass = 0 Then Pass = 5
            Dim Axe As String = "X"
            ' The order of the N numbers picks the axis: ascending gives vertical passes stepping
            ' in Z, descending is swapped and gives horizontal passes stepping in radius, so N50
            ' then N20 roughs 20 to 50 along Z.
            If n_dep > n_fin Then
                Dim n As Integer = n_fin
                n_fin = n_dep
                n_dep = n
                Axe = "Z"
            End If
            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer

            Dim eow As Integer = 0
            Dim ligne_excution As String = ""

            ' Collects segments from the first one whose previous N is the start N up to the one
            ' whose N is the end N, skipping mirrored copies (N = -1); collected ones are also
            ' drawn. PenSize is set on every scanned segment, in range or not.
            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.Last_N = n_dep Then eow = 1

                ent.PenSize = 2
                If eow <> 0 And ent.N <> -1 Then
                    ligne_excution = ligne_excution & ent.Ligne & fin
                    ProfilEntitys.Add(ent)
                    Entitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next
            ' Decides whether passes come down from the outside or up from the inside.
            InttEx = isExterieur(ProfilEntitys)
            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys.MinX
            Dim minY As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY
            ' Passes never go below the axis.
            If minY < 0 Then minY = 0
            Dim EntityBrut As CEntityTs = ChargeBrut()
            Dim Index_z As Integer = 0

            ' Z-axis passes start at the stock's largest Z and, outside, its largest radius,
            ' inside its smallest; each pass moves by half of P. Outside with a stock radius of 30
            ' and P 5, passes run at 27.5, 25, 22.5 and on while above the contour's lowest
            ' radius.
            If Axe = "Z" Then

                If InttEx Then
                    Actual = TrouveDepPointForZ()
                Else
                    Actual = TrouveDepPointForZInter()
                End If


                Dim ActualY As Single = Actual.Y
                If InttEx Then
                    Actual.Y = Actual.Y - (Pass / 2)
                    ActualY = ActualY - (Pass / 2)

                Else
                    Actual.Y = Actual.Y + (Pass / 2)
                    ActualY = ActualY + (Pass / 2)

                End If
                While ((ActualY > minY) And InttEx) Or ((ActualY < MaxY) And Not InttEx)
                    ' Each pass ends where a leftward walk meets the contour and starts where a
                    ' walk from one unit further right meets the stock; if the two meet or cross,
                    ' the contour end moves one unit left so the pass is not empty.
                    Dim Z_Debut As Single = TrouveZ(ProfilEntitys, Actual.X, ActualY, minX)

                    Dim Z_Fin As Single = TrouveZ(EntityBrut, Actual.X + 1, ActualY, minX)
                    If Z_Fin <= Z_Debut Then
                        Z_Debut = Z_Debut - 1

                    End If

                    Dim ent As New CEntityT(1)
                    ent.X = Z_Debut
                    ent.Y = Actual.Y

                    ent.X1 = Z_Fin
                    ent.Y1 = Actual.Y

                    ent.VColor = Color.Purple
                    Entitys.Add(ent)
                    Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)
                    MarqueursTemps.Add(StrLigneCopy, ent.Y, ent.X, ent.Y1, ent.X1, LatheCalculF(ent.Y))

                    If InttEx Then
                        Actual.Y = Actual.Y - (Pass / 2)
                        ActualY = ActualY - (Pass / 2)

                    Else

                        Actual.Y = Actual.Y + (Pass / 2)
                        ActualY = ActualY + (Pass / 2)
                    End If

                    ' At most 5001 passes.
                    Index_z = Index_z + 1
                    If Index_z > 5000 Then Exit While
                End While


            End If

            ' X-axis passes: the first is half of P left of the stock's largest Z and each next
            ' one a full P further; each runs from the stock to the contour radius at that Z,
            ' downwards outside and upwards inside.
            If Axe = "X" Then
                If InttEx Then
                    Actual = TrouveDepPointForZ()
                Else
                    Actual = TrouveDepPointForZInter()
                End If

                Dim ActualX As Single = Actual.X
                Actual.X = Actual.X - (Pass / 2)
                ActualX = ActualX - (Pass / 2)
                While (ActualX > minX)
                    Dim X_Debut As Single
                    Dim X_Fin As Single
                    If InttEx Then
                        X_Debut = TrouveX(ProfilEntitys, ActualX, Actual.Y, minY)
                        X_Fin = TrouveX(EntityBrut, ActualX, Actual.Y, minY)

                    Else
                        X_Debut = TrouveXInt(ProfilEntitys, ActualX, Actual.Y, MaxY)
                        X_Fin = TrouveXInt(EntityBrut, ActualX, Actual.Y, MaxY)
                    End If


                    Dim ent As New CEntityT(1)
                    ent.X = Actual.X
                    ent.Y = X_Debut

                    ent.X1 = Actual.X
                    ent.Y1 = X_Fin

                    ent.VColor = Color.Purple
                    Entitys.Add(ent)
                    Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)
                    MarqueursTemps.Add(StrLigneCopy, ent.Y, ent.X, ent.Y1, ent.X1, LatheCalculF(ent.Y))
                    Actual.X = Actual.X - Pass
                    ActualX = ActualX - Pass
                    Index_z = Index_z + 1
                    If Index_z > 5000 Then
                        Exit While
                    End If
                End While
            End If

            ' Finally the stock outline is drawn in red.
            AffecteBrutToEntity()


        End Sub
        ''' <summary>
        ''' Roughs a G71 cycle along Z: takes the contour between N=P and N=Q, drops rapid moves and
        ''' its first segment, and cuts horizontal passes from the contour's largest Z to where each
        ''' meets the contour, stepping the radius by the depth. Outside from a top radius of 25
        ''' with depth 2 and a lowest radius of 10, passes run at 23, 21 down to 11.
        ''' </summary>
        Public Sub TraiteG71FANUC(ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim InttEx As Boolean = False

            Dim StrLigneCopy As String = StrLigne
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G71"))
            Dim n_dep As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)


            ' Depth comes from D, replaced by U from a stored G71 U line; 0 becomes 2 and a
            ' negative value is made positive. For "SIEMENS SIN-840D" it is always the R word of
            ' that stored line.
            Dim Pass As Single = FunctionTools.TrouvevalLigne("D", StrLigne)
            If work_str_ligne.IndexOf("G71") <> -1 And work_str_ligne.IndexOf("U") <> -1 Then
                Pass = FunctionTools.TrouvevalLigne("U", work_str_ligne)
            End If

            If Pass = 0 Then Pass = 2
            If Pass < 0 Then Pass = Pass * -1
            If LangArmoire = "SIEMENS SIN-840D" Then
                Pass = FunctionTools.TrouvevalLigne("R", work_str_ligne)
            End If
            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0

            ' The range starts at the segment whose own N is P, unlike TraiteG64NUM, and ends at
            ' the one whose N is Q.
            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.N = n_dep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            Dim ProfilEntitys2 As New CEntityTs
            For i = 0 To ProfilEntitys.Count - 1
                Dim ent As CEntityT = ProfilEntitys.Item(i)
                If ent.G0 = False Then
                    ProfilEntitys2.Add(ent)
                End If
            Next


            InttEx = isExterieur(ProfilEntitys2)



            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys2.MinX
            Dim minY As Single = ProfilEntitys2.MinY
            Dim MaxX As Single = ProfilEntitys2.MaxX
            Dim MaxY As Single = ProfilEntitys2.MaxY
            ' Outside, passes start at the top of the contour and go down; inside, at its bottom
            ' and go up. Both start at the largest Z and drop the contour's first segment.
            If InttEx Then
                Actual.X = ProfilEntitys2.MaxX
                Actual.Y = ProfilEntitys2.MaxY
                ProfilEntitys2.Remove(ProfilEntitys2(0).ID)


            Else
                Actual.X = ProfilEntitys2.MaxX
                Actual.Y = ProfilEntitys2.MinY
                ProfilEntitys2.Remove(ProfilEntitys2(0).ID)

            End If


            Dim ActualY As Single = Actual.Y

            If InttEx Then
                Actual.Y = Actual.Y - (Pass)
                ActualY = ActualY - (Pass)

            Else

                Actual.Y = Actual.Y + (Pass)
                ActualY = ActualY + (Pass)

            End If

            ' Each pass is sampled from the largest Z to the contour contact found by TrouveZ.
            While ((ActualY > minY) And InttEx) Or ((ActualY < MaxY) And Not InttEx)
                Dim Z_Deb As Single = TrouveZ(ProfilEntitys2, Actual.X, ActualY, minX)

                Dim last_index As Integer = ProfilEntitys2.last_touch
                Dim last_ent As CEntityT = ProfilEntitys2.Item(last_index)
                Dim PointDepart As Single = ProfilEntitys2.MaxX
                Dim ent As New CEntityT(1)
                ent.X = Z_Deb
                ent.Y = Actual.Y

                ent.X1 = PointDepart
                ent.Y1 = Actual.Y

                ent.VColor = Color.Purple
                MarqueursTemps.Add(StrLigneCopy, ent.Y, ent.X, ent.Y1, ent.X1, LatheCalculF(ent.Y))
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)


                If InttEx Then
                    Actual.Y = Actual.Y - (Pass)
                    ActualY = ActualY - (Pass)
                Else
                    Actual.Y = Actual.Y + (Pass)
                    ActualY = ActualY + (Pass)

                End If

            End While
            ' One marker for the whole contour length, at the rate of the last pass radius.
            Dim [long] As Single = ProfilEntitys2.totaldistance
            MarqueursTemps.Add(StrLigneCopy, [long], LatheCalculF(Actual.Y))


        End Sub


        ''' <summary>
        ''' Roughs a G72 cycle across the face: vertical passes step Z left by D (default 2), each
        ''' from the contour's top radius down to the contour. Outside, the first segment is dropped
        ''' when it is the horizontal top edge at the largest Z; inside, the start comes from the
        ''' TrajectG64 stock points, which is (-20000, 20000) when there are none.
        ''' </summary>
        Public Sub TraiteG72FANUC(ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim InttEx As Boolean = False

            Dim StrLigneCopy As String = StrLigne
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G72"))
            Dim n_dep As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)


            Dim Pass As Single = FunctionTools.TrouvevalLigne("D", StrLigne)
            If Pass = 0 Then Pass = 2

            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0

            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.N = n_dep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            Dim ProfilEntitys2 As New CEntityTs
            For i = 0 To ProfilEntitys.Count - 1
                Dim ent As CEntityT = ProfilEntitys.Item(i)
                If ent.G0 = False Then
                    ProfilEntitys2.Add(ent)
                End If
            Next


            InttEx = isExterieur(ProfilEntitys2)



            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys2.MinX
            Dim minY As Single = ProfilEntitys2.MinY
            Dim MaxX As Single = ProfilEntitys2.MaxX
            Dim MaxY As Single = ProfilEntitys2.MaxY

            If InttEx Then
                Actual.X = ProfilEntitys2.MaxX
                Actual.Y = ProfilEntitys2.MaxY
                If ProfilEntitys2(0).Y = ProfilEntitys2(0).Y1 Then
                    If Actual.Y = ProfilEntitys2(0).Y Then
                        If ProfilEntitys2(0).X = Actual.X Or ProfilEntitys2(0).X1 = Actual.X Then
                            ProfilEntitys2.Remove(ProfilEntitys2(0).ID)
                        End If
                    End If
                End If
            Else

                Actual = TrouveDepPointForZInter()

            End If


            Dim ActualX As Single = Actual.X

            If InttEx Then
                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)

            Else

                Actual.X = Actual.X + (Pass)
                ActualX = ActualX + (Pass)

            End If

            ' Passes continue while the Z is right of the contour's smallest Z; each is sampled
            ' from the top radius down.
            While (ActualX > minX)
                Dim Z_Deb As Single = 0
                Dim Z_Fin As Single = 0
                Z_Deb = TrouveX(ProfilEntitys2, ActualX, Actual.Y, minY)

                Z_Fin = MaxY

                Dim ent As New CEntityT(1)
                ent.X = Actual.X
                ent.Y = Z_Deb

                ent.X1 = Actual.X
                ent.Y1 = Z_Fin

                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)
                MarqueursTemps.Add(StrLigneCopy, ent.Y, ent.X, ent.Y1, ent.X1, LatheCalculF(ent.Y))

                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)


            End While


        End Sub

        ''' <summary>
        ''' Repeats the contour between N=P and N=Q as a G73 pattern of D copies: the first shifted
        ''' by D times (U, W), each next one by one step less, so the last sits one step from the
        ''' contour. With D 3, U 2 and W 1 the shifts are (6, 3), (4, 2) and (2, 1); U shifts the Z
        ''' field and W the radius. Each copy is drawn red, sampled and given markers.
        ''' </summary>
        Public Sub TraiteG73FANUC(ByVal StrLigne As String, ByVal IndexPts As Integer)

            Dim StrLigneCopy As String = StrLigne
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G73"))
            Dim n_dep As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)
            Dim Self_classic_U As Single = FunctionTools.TrouvevalLigne("U", StrLigne)
            Dim Self_classic_W As Single = FunctionTools.TrouvevalLigne("W", StrLigne)


            Dim R_Number As Single = FunctionTools.TrouvevalLigne("D", StrLigne)

            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0
            Dim Actual As New PointF
            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.N = n_dep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            Dim InttEx As Boolean = isExterieur(ProfilEntitys)

            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim Minx As Single = ProfilEntitys.MinX
            Dim Miny As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY
            If InttEx Then
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MaxY

                Dim PointLast As Single = ProfilEntitys.MinY
                If ProfilEntitys(0).X = ProfilEntitys(0).X1 Then
                    If Actual.X = ProfilEntitys(0).X Then
                        ' And binds tighter than Or: a vertical first segment at the largest Z is
                        ' dropped when neither end lies at the lowest radius, or when it has no
                        ' G2G3 value.
                        If ProfilEntitys(0).Y <> PointLast And ProfilEntitys(0).Y1 <> PointLast Or ProfilEntitys(0).G2G3 Is Nothing Then
                            ProfilEntitys.Remove(ProfilEntitys(0).ID)
                        End If

                    End If

                End If



            End If

            Dim idx As Integer = 0
            Dim MovX As Single
            Dim MovY As Single

            MovX = Self_classic_U * R_Number
            MovY = Self_classic_W * R_Number

            For idx = 0 To R_Number - 1


                For i = 0 To ProfilEntitys.Count - 1
                    Dim ent As CEntityT = ProfilEntitys.Item(i).Clone
                    If ent.TypeGeo = 1 Then
                        ent.X = ent.X + MovX
                        ent.Y = ent.Y + MovY
                        ent.X1 = ent.X1 + MovX
                        ent.Y1 = ent.Y1 + MovY
                        Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)
                        ent.VColor = Color.Red
                    End If
                    ' Arc copies shift only their centre and are sampled by the circle generators
                    ' with their stored angles.
                    If ent.TypeGeo = 3 Then
                        ent.X = ent.X + MovX
                        ent.Y = ent.Y + MovY
                        If ent.G2G3 = "G2" Then
                            Genere_traject_cercle_G2(ent.X, ent.Y, ent.RAYON, ent.AngelDep, ent.AngelEcart, IndexPts)
                        Else
                            Genere_traject_cercle_G3(ent.X, ent.Y, ent.RAYON, ent.AngelDep, ent.AngelEcart, IndexPts)
                        End If


                        ent.VColor = Color.Red


                    End If
                    MarqueursTemps.Add(StrLigneCopy, ent.Y, ent.X, ent.Y1, ent.X1, LatheCalculF(ent.Y))
                    Entitys.Add(ent)


                Next
                MovX = MovX - Self_classic_U
                MovY = MovY - Self_classic_W

            Next

        End Sub



        ''' <summary>
        ''' Draws one face pass as a closed rectangle of four red lines, each sampled and given a
        ''' marker: along Z to this line's Z, to the radius of the opening G94 line's X, back along
        ''' Z, and back to the start. From (5, 30) with opening X40 and Z-2 the corners are (5, 30),
        ''' (-2, 30), (-2, 20), (5, 20); all markers use the rate at the starting radius.
        ''' </summary>
        Public Sub TraiteG94FANUC(ByVal StrLigne As String, ByVal IndexPts As Integer)

            Dim diameter_X As Single = FunctionTools.TrouvevalLigne("X", StrLigneG64)
            Dim Z_final As Single = FunctionTools.TrouvevalLigne("Z", StrLigne)


            Dim ThisPointG94 As New PointF()
            ThisPointG94.X = OldPoint.X
            ThisPointG94.Y = OldPoint.Y
            Dim ent5 As New CEntityT(1)
            ent5.X = ThisPointG94.X
            ent5.Y = ThisPointG94.Y
            ent5.X1 = Z_final
            ent5.Y1 = ThisPointG94.Y

            ent5.VColor = Color.Red
            Genere_Traject_Ligne(ent5.X, ent5.Y, ent5.X1, ent5.Y1, IndexPts)
            Entitys.Add(ent5)

            MarqueursTemps.Add(StrLigne, ent5.X, ent5.Y, ent5.X1, ent5.Y1, LatheCalculF(ent5.Y))

            Dim ent As New CEntityT(1)
            ent.X = Z_final
            ent.Y = ThisPointG94.Y

            ent.X1 = Z_final
            ent.Y1 = (diameter_X / 2)

            ent.VColor = Color.Red
            Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)
            Entitys.Add(ent)
            MarqueursTemps.Add(StrLigne, ent.X, ent.Y, ent.X1, ent.Y1, LatheCalculF(ent5.Y))

            Dim ent2 As New CEntityT(1)
            ent2.X = Z_final
            ent2.Y = (diameter_X / 2)

            ent2.X1 = ThisPointG94.X
            ent2.Y1 = (diameter_X / 2)

            ent2.VColor = Color.Red
            Genere_Traject_Ligne(ent2.X, ent2.Y, ent2.X1, ent2.Y1, IndexPts)

            Entitys.Add(ent2)
            MarqueursTemps.Add(StrLigne, ent2.X, ent2.Y, ent2.X1, ent2.Y1, LatheCalculF(ent5.Y))

            Dim ent3 As New CEntityT(1)
            ent3.X = ThisPointG94.X
            ent3.Y = (diameter_X / 2)

            ent3.X1 = ThisPointG94.X
            ent3.Y1 = ThisPointG94.Y

            ent3.VColor = Color.Red
            Genere_Traject_Ligne(ent3.X, ent3.Y, ent3.X1, ent3.Y1, IndexPts)

            Entitys.Add(ent3)
            MarqueursTemps.Add(StrLigne, ent3.X, ent3.Y, ent3.X1, ent3.Y1, LatheCalculF(ent5.Y))
        End Sub

        ''' <summary>
        ''' The "SIEMENS SIN-840D" G78 pass: the same closed rectangle but with X from this line and
        ''' Z from the opening line, starting along Z at the new radius; drawn purple with no
        ''' markers.
        ''' </summary>
        Public Sub TraiteG78SIEMENS(ByVal StrLigne As String, ByVal IndexPts As Integer)

            Dim diameter_X As Single = FunctionTools.TrouvevalLigne("X", StrLigne)
            Dim Z_final As Single = FunctionTools.TrouvevalLigne("Z", StrLigneG64)


            Dim ThisPointG94 As New PointF()
            ThisPointG94.X = OldPoint.X
            ThisPointG94.Y = OldPoint.Y
            Dim ent5 As New CEntityT(1)
            ent5.X = ThisPointG94.X
            ent5.Y = (diameter_X / 2)
            ent5.X1 = Z_final
            ent5.Y1 = (diameter_X / 2)

            ent5.VColor = Color.Purple
            Genere_Traject_Ligne(ent5.X, ent5.Y, ent5.X1, ent5.Y1, IndexPts)
            Entitys.Add(ent5)

            Dim ent As New CEntityT(1)
            ent.X = Z_final
            ent.Y = (diameter_X / 2)

            ent.X1 = Z_final
            ent.Y1 = ThisPointG94.Y

            ent.VColor = Color.Purple
            Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts)
            Entitys.Add(ent)

            Dim ent2 As New CEntityT(1)
            ent2.X = Z_final
            ent2.Y = ThisPointG94.Y

            ent2.X1 = ThisPointG94.X
            ent2.Y1 = ThisPointG94.Y

            ent2.VColor = Color.Purple
            Genere_Traject_Ligne(ent2.X, ent2.Y, ent2.X1, ent2.Y1, IndexPts)
            Entitys.Add(ent2)

            Dim ent3 As New CEntityT(1)
            ent3.X = ThisPointG94.X
            ent3.Y = ThisPointG94.Y

            ent3.X1 = ThisPointG94.X
            ent3.Y1 = (diameter_X / 2)

            ent3.VColor = Color.Purple
            Genere_Traject_Ligne(ent3.X, ent3.Y, ent3.X1, ent3.Y1, IndexPts)
            Entitys.Add(ent3)
        End Sub

        ''' <summary>
        ''' Reads NS, NE and P after G810 and roughs along Z; equal start and end numbers skip it.
        ''' </summary>
        Public Sub TraiteG810HEIDENHAIN(ByVal StrLigne As String, ByVal IndexPts As Integer)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G810"))
            Dim S As Integer = FunctionTools.TrouvevalLigne("NS", StrLigne)
            Dim E As Integer = FunctionTools.TrouvevalLigne("NE", StrLigne)
            Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
            If S <> E Then
                TraiteContourEBZ(S, E, Pass, StrLigne, IndexPts)

            End If

        End Sub

        ''' <summary>
        ''' Reads NS, NE and P after G820 and roughs along X.
        ''' </summary>
        Public Sub TraiteG820HEIDENHAIN(ByVal StrLigne As String, ByVal IndexPts As Integer)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G820"))
            Dim S As Integer = FunctionTools.TrouvevalLigne("NS", StrLigne)
            Dim E As Integer = FunctionTools.TrouvevalLigne("NE", StrLigne)
            Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
            traiteContourEBX(S, E, Pass, StrLigne, IndexPts)

        End Sub


        ''' <summary>
        ''' Roughs along Z like TraiteG71FANUC over an N range given in either order: a higher start
        ''' is swapped, so 50 and 20 become 20 to 50. Depth defaults to 2 and no markers are added.
        ''' </summary>
        Public Sub TraiteContourEBZ(ByVal Ndep As Integer, ByVal Nfin As Integer, ByVal Pass As Single, ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim InttEx As Boolean = False
            If Pass = 0 Then Pass = 2
            Dim NdepSave As String = Nfin
            If Ndep > Nfin Then
                Nfin = Ndep
                Ndep = NdepSave
            End If
            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0
            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = Nfin Then eow = 2
                If ent.N = Ndep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            InttEx = isExterieur(ProfilEntitys)
            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys.MinX
            Dim minY As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY
            If InttEx Then
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MaxY
                ProfilEntitys.Remove(ProfilEntitys(0).ID)


            Else
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MinY
                ProfilEntitys.Remove(ProfilEntitys(0).ID)

            End If


            Dim ActualY As Single = Actual.Y

            If InttEx Then
                Actual.Y = Actual.Y - (Pass)
                ActualY = ActualY - (Pass)

            Else

                Actual.Y = Actual.Y + (Pass)
                ActualY = ActualY + (Pass)

            End If

            While ((ActualY > minY) And InttEx) Or ((ActualY < MaxY) And Not InttEx)
                Dim Z_Deb As Single = TrouveZ(ProfilEntitys, Actual.X, ActualY, minX)

                Dim last_index As Integer = ProfilEntitys.last_touch
                Dim last_ent As CEntityT = ProfilEntitys.Item(last_index)
                Dim PointDepart As Single = ProfilEntitys.MaxX
                Dim ent As New CEntityT(1)
                ent.X = Z_Deb
                ent.Y = Actual.Y

                ent.X1 = PointDepart
                ent.Y1 = Actual.Y

                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                If InttEx Then
                    Actual.Y = Actual.Y - (Pass)
                    ActualY = ActualY - (Pass)
                Else
                    Actual.Y = Actual.Y + (Pass)
                    ActualY = ActualY + (Pass)

                End If

            End While


        End Sub

        ''' <summary>
        ''' Roughs along X like TraiteG72FANUC over the N range Ndep to Nfin, depth default 2, no
        ''' markers.
        ''' </summary>
        Public Sub traiteContourEBX(ByVal Ndep As Integer, ByVal Nfin As Integer, ByVal Pass As Single, ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim InttEx As Boolean = False
            If Pass = 0 Then Pass = 2
            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0

            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = Nfin Then eow = 2
                If ent.N = Ndep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            InttEx = isExterieur(ProfilEntitys)
            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys.MinX
            Dim minY As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY

            If InttEx Then
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MaxY
                If ProfilEntitys(0).Y = ProfilEntitys(0).Y1 Then
                    If Actual.Y = ProfilEntitys(0).Y Then
                        If ProfilEntitys(0).X = Actual.X Or ProfilEntitys(0).X1 = Actual.X Then
                            ProfilEntitys.Remove(ProfilEntitys(0).ID)
                        End If
                    End If
                End If
            Else

                Actual = TrouveDepPointForZInter()

            End If


            Dim ActualX As Single = Actual.X

            If InttEx Then
                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)

            Else

                Actual.X = Actual.X + (Pass)
                ActualX = ActualX + (Pass)

            End If

            While (ActualX > minX)
                Dim Z_Deb As Single = 0
                Dim Z_Fin As Single = 0
                Z_Deb = TrouveX(ProfilEntitys, ActualX, Actual.Y, minY)

                Z_Fin = MaxY

                Dim ent As New CEntityT(1)
                ent.X = Actual.X
                ent.Y = Z_Deb

                ent.X1 = Actual.X
                ent.Y1 = Z_Fin

                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)


            End While

        End Sub


        ''' <summary>
        ''' Draws the stock outline from TrajectG64 as red lines, linking from index 2 backwards, so
        ''' with 5 points it draws 1-2, 2-3 and 3-4.
        ''' </summary>
        Public Sub AffecteBrutToEntity()

            Dim i As Integer
            For i = 0 To IndexG64 - 1
                If i > 1 Then
                    Dim ent As New CEntityT(1)
                    ent.X = TrajectG64(i - 1).X
                    ent.Y = TrajectG64(i - 1).Y
                    ent.X1 = TrajectG64(i).X
                    ent.Y1 = TrajectG64(i).Y
                    ent.VColor = Color.Red
                    Entitys.Add(ent)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Builds the same stock segments as a collection so TrouveZ and TrouveX can test contact
        ''' with the stock.
        ''' </summary>
        Public Function ChargeBrut() As CEntityTs
            ChargeBrut = New CEntityTs
            Dim i As Integer
            For i = 0 To IndexG64 - 1
                If i > 1 Then
                    Dim ent As New CEntityT(1)
                    ent.X = TrajectG64(i - 1).X
                    ent.Y = TrajectG64(i - 1).Y
                    ent.X1 = TrajectG64(i).X
                    ent.Y1 = TrajectG64(i).Y
                    ent.VColor = Color.Red
                    ChargeBrut.Add(ent)
                End If
            Next
        End Function
        ''' <summary>
        ''' Outside start point: the largest Z and largest radius of the stock points; with none it
        ''' is (-20000, 0), and a radius below 0 is never picked.
        ''' </summary>
        Public Function TrouveDepPointForZ() As PointF
            TrouveDepPointForZ = New PointF(-20000, 0)
            Dim i As Integer
            For i = 0 To IndexG64 - 1
                If TrajectG64(i).Y > TrouveDepPointForZ.Y Then TrouveDepPointForZ.Y = TrajectG64(i).Y
                If TrajectG64(i).X > TrouveDepPointForZ.X Then TrouveDepPointForZ.X = TrajectG64(i).X
            Next

            TrouveDepPointForZ.X = TrouveDepPointForZ.X
        End Function


        ''' <summary>
        ''' Inside start point: the largest Z and smallest radius of the stock points; with none it
        ''' is (-20000, 20000).
        ''' </summary>
        Public Function TrouveDepPointForZInter() As PointF
            TrouveDepPointForZInter = New PointF(-20000, 20000)
            Dim i As Integer
            For i = 0 To IndexG64 - 1
                If TrajectG64(i).Y < TrouveDepPointForZInter.Y Then TrouveDepPointForZInter.Y = TrajectG64(i).Y
                If TrajectG64(i).X > TrouveDepPointForZInter.X Then TrouveDepPointForZInter.X = TrajectG64(i).X
            Next

            TrouveDepPointForZInter.X = TrouveDepPointForZInter.X
        End Function

        ''' <summary>
        ''' Middle of the radius range of Entitys: MinY -25 and MaxY 25 give 0, MinY 5 and MaxY 25
        ''' give 15.
        ''' </summary>
        Public Function Y_Middle(ByVal Profil As CEntityTs) As Single
            Y_Middle = 0
            Dim y_max As Single = 0
            Dim y_min As Single = 0

            y_max = Entitys.MaxY
            y_min = Entitys.MinY

            Y_Middle = y_min + ((y_max - y_min) / 2)
        End Function


        ''' <summary>
        ''' Decides outside (True) or inside (False) roughing; each later rule overrides earlier
        ''' ones. A stock top above the middle radius, or both at 0, means outside;
        ''' FackTools.DataToolType(ToolActive) of 1 means inside and 0 outside. Last, a non-empty
        ''' contour compares the radius at its rightmost and leftmost line ends: lower on the right
        ''' means outside, higher inside, equal keeps the result. For (0,10)→(-10,10)→(-30,20) right
        ''' is 10, left 20, so outside.
        ''' </summary>
        Public Function isExterieur(ByVal Profil As CEntityTs) As Boolean
            isExterieur = False
            Dim pointDepart As PointF = TrouveDepPointForZ()
            Dim pointMiddle As Single = Y_Middle(Profil)
            If pointDepart.Y > pointMiddle Then isExterieur = True

            If pointDepart.Y = 0 And pointMiddle = 0 Then
                isExterieur = True
            End If

            If FackTools.DataToolType(ToolActive) = 1 Then
                isExterieur = False


            End If
            If FackTools.DataToolType(ToolActive) = 0 Then
                isExterieur = True
            End If
            If Profil.Count > 0 Then
                Dim YR As Single = findYRight(Profil)
                Dim YL As Single = findYLeft(Profil)
                If YR > YL Then isExterieur = False
                If YR < YL Then
                    isExterieur = True
                End If
            End If


        End Function
        ''' <summary>
        ''' Radius at the end point with the largest Z among straight segments; arcs are ignored,
        ''' and 0 is returned when there are no lines.
        ''' </summary>
        Public Function findYRight(ByVal Profil As CEntityTs) As Single
            Dim X_max As Single = -100000
            Dim Y_record As Single = 0
            Dim i As Integer
            Dim ent As CEntityT
            For i = 0 To Profil.Count - 1
                ent = Profil.Item(i)
                If ent.TypeGeo = 1 Then
                    If ent.X1 > X_max Then
                        X_max = ent.X1
                        Y_record = ent.Y1

                    End If
                End If
            Next
            Return Y_record
        End Function

        ''' <summary>
        ''' Radius at the end point with the smallest Z among straight segments, 0 when there are
        ''' none.
        ''' </summary>
        Public Function findYLeft(ByVal Profil As CEntityTs) As Single
            Dim X_max As Single = 100000
            Dim Y_record As Single = 0
            Dim i As Integer
            Dim ent As CEntityT
            For i = 0 To Profil.Count - 1
                ent = Profil.Item(i)
                If ent.TypeGeo = 1 Then
                    If ent.X1 < X_max Then
                        X_max = ent.X1
                        Y_record = ent.Y1

                    End If
                End If
            Next
            Return Y_record
        End Function


        ''' <summary>
        ''' Return move: a grey line from the current point to the corner given by
        ''' ProfilsEntitys.MaxXBrut and MaxYBrut, sampled at the 0.5 step; that corner becomes the
        ''' old point.
        ''' </summary>
        Public Sub TraiteRetourOrigineChgOutil(ByVal IndexPts As Integer)
            Dim ThisPointG28 As New PointF()
            ThisPointG28.X = OldPoint.X
            ThisPointG28.Y = OldPoint.Y
            Dim DepPointG28 As New PointF()
            DepPointG28.X = ProfilsEntitys.MaxXBrut
            DepPointG28.Y = ProfilsEntitys.MaxYBrut
            Dim entG28 As New CEntityT(1)
            entG28.X = ThisPointG28.X
            entG28.Y = ThisPointG28.Y
            entG28.X1 = DepPointG28.X
            entG28.Y1 = DepPointG28.Y
            entG28.VColor = Color.Gray
            Entitys.Add(entG28)

            Genere_Traject_Ligne(ThisPointG28.X, ThisPointG28.Y, DepPointG28.X, DepPointG28.Y, IndexPts)
            OldPoint.X = DepPointG28.X
            OldPoint.Y = DepPointG28.Y
        End Sub
        ''' <summary>
        ''' G28 with W: shifts Z by W at the same radius, for example from -20 with W50 to 30, and
        ''' makes that the old point.
        ''' </summary>
        Public Sub TraiteRetourOrigineChgOutilG28(ByVal IndexPts As Integer, ByVal W As Single)
            Dim ThisPointG28 As New PointF()
            ThisPointG28.X = OldPoint.X
            ThisPointG28.Y = OldPoint.Y
            Dim DepPointG28 As New PointF()
            DepPointG28.X = OldPoint.X + W
            DepPointG28.Y = OldPoint.Y
            Dim entG28 As New CEntityT(1)
            entG28.X = ThisPointG28.X
            entG28.Y = ThisPointG28.Y
            entG28.X1 = DepPointG28.X
            entG28.Y1 = DepPointG28.Y
            entG28.VColor = Color.Gray
            Entitys.Add(entG28)
            Genere_Traject_Ligne(ThisPointG28.X, ThisPointG28.Y, DepPointG28.X, DepPointG28.Y, IndexPts)
            OldPoint.X = DepPointG28.X
            OldPoint.Y = DepPointG28.Y
        End Sub
#Region " Declaration des fonctions Fanuc et Num "
        ''' <summary>
        ''' Expansion counter shared by both passes and the cycle helpers, reset at the start of
        ''' each pass. The draw-pass M98 check and the G64, G77, G79 and $GOTO checks need it below
        ''' 5000; TraiteEBAUCHE_Z stops above 5000 and Traite_FACING_Z above 2000.
        ''' </summary>
        Private loopInf As Integer = 0
        ''' <summary>
        ''' Counts G77 replays, G79 jumps and $GOTO jumps over the whole run; neither pass resets
        ''' it, and after 50 further ones are ignored.
        ''' </summary>
        Private loopInfG79 As Integer = 0
        Private PasseStr As String = ""
        ''' <summary>
        ''' Opening line of the active cycle: TraiteG94FANUC reads its X, TraiteG78SIEMENS its Z,
        ''' and the G71 to G73 expansions run on it.
        ''' </summary>
        Private StrLigneG64 As String = ""
        ''' <summary>
        ''' Name of the active multi-line cycle ("G64", "G71", "G94", "G78S" and so on) or empty;
        ''' while set, lines add no ordinary shapes.
        ''' </summary>
        Private FonctionG64 As String = ""
        ''' <summary>
        ''' "G92F" while G92 thread passes run, otherwise empty; while set, lines add no ordinary
        ''' shapes.
        ''' </summary>
        Private FonctionFILETAGE As String = ""
        ''' <summary>
        ''' Thread end point: X is the radius and Z the end position.
        ''' </summary>
        Private WorkPointsA As LathePoint

        ''' <summary>
        ''' Thread start: its Z is the position when the thread cycle began.
        ''' </summary>
        Private WorkPointsB As LathePoint
        Private WorkLigneStr As String = ""
        ''' <summary>
        ''' Stock outline collected inside a G64 cycle, 21 slots (indices 0 to 20), with IndexG64
        ''' the number used.
        ''' </summary>
        Private TrajectG64(20) As PointF
        Private IndexG64 As Integer
        ''' <summary>
        ''' Program index of the line that opened the current cycle.
        ''' </summary>
        Private NumLigneG64 As Integer
        ''' <summary>
        ''' 52 while the current line is a G52 line, else 0.
        ''' </summary>
        Private IndexG52 As Integer
        ''' <summary>
        ''' End N (from Q) that closes the pending G71, G72 or G73, compared with each line's N.
        ''' </summary>
        Private EndG73 As String

        ' PROFIL NUM G77
        Private issubprogramme As Boolean = False
        ''' <summary>
        ''' Scan position of the current pass; jump handlers set it to the target index minus one
        ''' because the pass loop adds one afterwards.
        ''' </summary>
        Private ID_index As Integer
        ''' <summary>
        ''' Scan position inside a TraiteG77H replay, moved by G79 jumps while issubprogramme is
        ''' True.
        ''' </summary>
        Private ID_index_Sub As Integer

#End Region

        Private radians As Single = 0.017453292
        Private degrées As Single = 57.29578
        ''' <summary>
        ''' Previous and current tool positions, X being Z and Y the radius; RecupVals fills
        ''' ThisPoint, and handlers copy it into OldPoint once a move is done.
        ''' </summary>
        Private OldPoint As PointF
        Private ThisPoint As PointF
        ''' <summary>
        ''' Modal move code "G0" to "G3", or empty while G92 thread mode runs, in which case lines
        ''' add no ordinary shape.
        ''' </summary>
        Private ActualInterpolation As String = ""
        Private ActualPositionMode As String = ""
        ''' <summary>
        ''' R word of the latest line that had one.
        ''' </summary>
        Private RayonR As Single
        ''' <summary>
        ''' Arc centre words from the latest I-form line; TrouveArcEntityIJ may rewrite them as
        ''' absolute values.
        ''' </summary>
        Private IJ As PointF

        ''' <summary>
        ''' Replays the program lines between the first and second N after G77. Lines are found by
        ''' searching their text for "N" plus the number; the start line must not be a G77 or G64
        ''' line, replay begins there and stops after the line holding the end number. In target
        ''' mode replayed lines get the G77 line's index and a reversed range is ignored; in draw
        ''' mode it is swapped.
        ''' </summary>
        Friend Sub TraiteG77(ByVal StrLigne As String, ByVal IndexPts As Integer, Optional ByVal isDraw As Boolean = False)
            Dim start As Short
            loopInfG79 = loopInfG79 + 1
            ' After 50 replays and jumps in total, further ones are ignored.
            If loopInfG79 > 50 Then
                Exit Sub

            End If

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
            Dim n_Deb As Integer = FunctionTools.TrouvevalLigne("N", StrLigne)
            Dim n_Fin As Integer = FunctionTools.TrouvevalLignebis("N", StrLigne)
            ' A missing start or end number cancels the replay.
            If n_Fin = 0 Or n_Deb = 0 Then Exit Sub
            Dim ResultNdep As String = CStr(n_Deb)
            ResultNdep = "N" + ResultNdep
            Dim ResultNfin As String = CStr(n_Fin)
            ResultNfin = "N" + ResultNfin

            If n_Deb > n_Fin And isDraw Then
                Dim str As String = ResultNdep
                ResultNdep = ResultNfin
                ResultNfin = str
            End If
            If n_Deb > n_Fin And isDraw = False Then
                Exit Sub
            End If
            If ResultNdep = ResultNfin Then Exit Sub
            Dim Index2 As Integer
            While SessionProg.LigneCNC(Index2) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(Index2)

                If StrLigne2.IndexOf(ResultNdep) <> -1 And StrLigne2.IndexOf("G77") = -1 And StrLigne2.IndexOf("G64") = -1 Then
                    start = 1

                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, IndexPts)
                    Else
                        TraiteDrawLigne(StrLigne2, IndexPts)
                    End If

                    If ResultNdep = ResultNfin Then
                        Exit Sub
                    End If
                End If
                If StrLigne2.IndexOf(ResultNfin) <> -1 And StrLigne2.IndexOf("G77") = -1 And StrLigne2.IndexOf("G64") = -1 And start = 1 Then
                    Exit Sub
                End If
                Index2 = Index2 + 1

            End While


        End Sub
        ''' <summary>
        ''' Jumps to the first line whose N equals the target by setting the scan index one before
        ''' it, since the pass loop adds one: a target at index 12 gives 11. Inside a TraiteG77H
        ''' replay the replay's own index moves instead; no match leaves the index unchanged.
        ''' </summary>
        Friend Sub TraiteG79(ByVal StrLigne As String)
            Dim i As Integer
            loopInfG79 = loopInfG79 + 1
            If loopInfG79 > 50 Then

                Exit Sub
            End If

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G79"))
            Dim n As Integer = FunctionTools.TrouvevalLigne("N", StrLigne)
            Dim ResultN As String = CStr(n)
            ResultN = "N" + ResultN

            While SessionProg.LigneCNC(i) <> ""
                Dim StrLigneActual As String = SessionProg.LigneCNC(i)
                Dim n2 As Integer = FunctionTools.TrouveValN(StrLigneActual)
                If "N" + CStr(n2) = "N" + CStr(n) And n2 <> -1 Then
                    If issubprogramme Then
                        ID_index_Sub = i - 1
                    Else

                        ID_index = i - 1
                    End If



                    Exit Sub
                End If
                i = i + 1
            End While
        End Sub

        ''' <summary>
        ''' Conditional jump: the text between G79 and the target N is the condition. For "G79
        ''' #1&gt;2 N50" the text " #1&gt;2 " gets its variables replaced and is evaluated by
        ''' ReadVariables.returnCondition; a true result jumps to N50.
        ''' </summary>
        Friend Sub TraiteG79IF(ByVal StrLigne As String)
            Dim LigneScriptIf As String = StrLigne
            LigneScriptIf = Mid(LigneScriptIf, LigneScriptIf.IndexOf("G79") + 4)
            LigneScriptIf = Mid(LigneScriptIf, 1, LigneScriptIf.IndexOf("N"))
            LigneScriptIf = ReadVariables.ReplaceByVal(LigneScriptIf)
            If ReadVariables.returnCondition(LigneScriptIf) Then
                TraiteG79(StrLigne)
            End If
        End Sub

        ''' <summary>
        ''' Runs the block marked "%" plus the H number, so H12 starts at the line containing "%12"
        ''' (not a G77 line) and ends after the next line containing M30. ID_index_Sub is the scan
        ''' position, so a G79 inside the block jumps within it.
        ''' </summary>
        Friend Sub TraiteG77H(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
            Dim start As Short

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
            Dim h As Integer = FunctionTools.TrouvevalLigne("H", StrLigne)

            Dim ResultH As String = "%" + CStr(h)
            Dim ResultH2 As String = "%" + CStr(h)
            Dim stopp As String = "M30"

            ID_index_Sub = 0
            While SessionProg.LigneCNC(ID_index_Sub) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(ID_index_Sub)

                If StrLigne2.IndexOf(ResultH) <> -1 Or StrLigne2.IndexOf(ResultH2) <> -1 Then
                    If StrLigne2.IndexOf("G77") = -1 Then
                        start = 1
                        issubprogramme = True

                    End If

                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, ID_index_Sub)
                    Else
                        TraiteDrawLigne(StrLigne2, ID_index_Sub)
                    End If

                    If ResultH = stopp Then
                        Exit While
                    End If
                End If
                If StrLigne2.IndexOf(stopp) <> -1 And StrLigne2.IndexOf("G77") = -1 And start = 1 Then

                    issubprogramme = False
                    Exit Sub
                End If
                ID_index_Sub = ID_index_Sub + 1

            End While
            issubprogramme = False
        End Sub

        ''' <summary>
        ''' Replays the lines from N=S to N=E of a G66 line with the move code forced to G1; lines
        ''' of G70 to G73 cycles are never taken as start or end, and a missing S or E cancels the
        ''' replay.
        ''' </summary>
        Friend Sub TraiteG66FAGOR(ByVal StrLigne As String, ByVal IndexPts As Integer, Optional ByVal isDraw As Boolean = False)

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G66"))
            Dim n_start As Integer = FunctionTools.TrouvevalLigne("S", StrLigne)
            Dim n_end As Integer = FunctionTools.TrouvevalLigne("E", StrLigne)
            If n_end = 0 Or n_start = 0 Then Exit Sub
            Dim ResultNdep As String = CStr(n_start)
            ResultNdep = "N" + ResultNdep
            Dim ResultNfin As String = CStr(n_end)
            ResultNfin = "N" + ResultNfin

            Dim start As Short
            ActualInterpolation = "G1"
            Dim Index2 As Integer
            While SessionProg.LigneCNC(Index2) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(Index2)

                If StrLigne2.IndexOf(ResultNdep) <> -1 And StrLigne2.IndexOf("G70") = -1 And _
                StrLigne2.IndexOf("G71") = -1 And StrLigne2.IndexOf("G72") = -1 And _
                StrLigne2.IndexOf("G73") = -1 Then
                    start = 1
                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, IndexPts)
                    Else
                        TraiteDrawLigne(StrLigne2, Index2)
                    End If

                    If ResultNdep = ResultNfin Then
                        Exit While
                    End If
                End If
                If StrLigne2.IndexOf(ResultNfin) <> -1 And StrLigne2.IndexOf("G70") = -1 And _
                StrLigne2.IndexOf("G71") = -1 And StrLigne2.IndexOf("G72") = -1 And _
                StrLigne2.IndexOf("G73") = -1 And start = 1 Then
                    Exit While
                End If
                Index2 = Index2 + 1

            End While

        End Sub

        ''' <summary>
        ''' $GOTO jump: like TraiteG79, but the jump line itself is skipped while searching and
        ''' ID_index is always the index moved.
        ''' </summary>
        Friend Sub TraiteGOTO(ByVal StrLigne As String)
            Dim i As Integer
            loopInfG79 = loopInfG79 + 1
            If loopInfG79 > 50 Then

                Exit Sub
            End If

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("$GOTO"))
            Dim n As Integer = FunctionTools.TrouvevalLigne("N", StrLigne)
            Dim ResultN As String = CStr(n)
            ResultN = "N" + ResultN

            While SessionProg.LigneCNC(i) <> ""
                Dim StrLigneActual As String = SessionProg.LigneCNC(i)
                If StrLigneActual.Trim <> StrLigne.Trim Then

                    Dim n2 As Integer = FunctionTools.TrouveValN(StrLigneActual)
                    If "N" + CStr(n2) = "N" + CStr(n) And n2 <> -1 Then
                        ID_index = i - 1
                        Exit Sub
                    End If
                End If
                i = i + 1
            End While
        End Sub

        ''' <summary>
        ''' Facing along X for a straight one-segment contour from (x, y) to (x1, y1): vertical
        ''' passes step Z left by Pass (default 2), each from the contour's top radius down to the
        ''' contour. Outside, the first pass is one Pass left of the contour's largest Z.
        ''' </summary>
        Public Sub Traite_FACING_X(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, ByVal x As String, ByVal y As String, ByVal x1 As String, ByVal y1 As String, ByVal IndexPts As Integer)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))

            If Pass = 0 Then Pass = 2
            Dim SubContour As New CEntityTs
            Dim subEnt As New CEntityT(1)
            subEnt.X = x
            subEnt.Y = y

            subEnt.X1 = x1
            subEnt.Y1 = y1
            subEnt.N = 0

            subEnt.VColor = Color.Red
            subEnt.G0 = True
            SubContour.Add(subEnt)

            Dim InttEx As Boolean = isExterieur(SubContour)



            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = SubContour.MinX
            Dim minY As Single = SubContour.MinY
            Dim MaxX As Single = SubContour.MaxX
            Dim MaxY As Single = SubContour.MaxY
            If InttEx Then
                Actual.X = SubContour.MaxX
                Actual.Y = SubContour.MaxY

            Else

                Actual = TrouveDepPointForZInter()

            End If


            Dim ActualX As Single = Actual.X

            If InttEx Then
                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)

            Else

                Actual.X = Actual.X + (Pass)
                ActualX = ActualX + (Pass)

            End If

            While (ActualX > minX)
                Dim Z_Deb As Single = 0
                Dim Z_Fin As Single = 0
                Z_Deb = TrouveX(SubContour, ActualX, Actual.Y, minY)

                Z_Fin = MaxY

                Dim ent As New CEntityT(1)
                ent.X = Actual.X
                ent.Y = Z_Deb

                ent.X1 = Actual.X
                ent.Y1 = Z_Fin

                ent.VColor = Color.Red
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)


            End While
        End Sub
        ''' <summary>
        ''' Facing along Z for a one-segment contour, straight or, with RayonI or RayonK, an arc.
        ''' Horizontal passes step the radius by half of Pass, each from the contour's largest Z to
        ''' where it meets the contour, clamped to its smallest Z. They continue while the radius is
        ''' above the contour's lowest radius (never below 0), or until loopInf exceeds 2000.
        ''' </summary>
        Public Sub Traite_FACING_Z(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, _
        ByVal x As String, ByVal y As String, ByVal x1 As String, ByVal y1 As String, ByVal IndexPts As Integer, Optional ByVal RayonI As Single = 0, Optional ByVal RayonK As Single = 0)
            Dim InttEx As Boolean = False
            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))

            If Pass = 0 Then Pass = 2
            Dim SubContour As New CEntityTs

            If RayonI = 0 And RayonK = 0 Then
                Dim subEnt As New CEntityT(1)
                subEnt.X = x
                subEnt.Y = y

                subEnt.X1 = x1
                subEnt.Y1 = y1
                subEnt.N = 0

                subEnt.VColor = Color.Red
                subEnt.G0 = True
                SubContour.Add(subEnt)

            Else

                ' For the arc, ThisPoint and OldPoint are set for a while to the segment ends and
                ' IJ to the absolute centre (x + K, y + I); they are restored afterwards so the
                ' caller's position is unchanged.
                Dim pointGeoThisG83 = New PointF(ThisPoint.X, ThisPoint.Y)
                Dim pointGeoOldG83 = New PointF(OldPoint.X, OldPoint.Y)
                ThisPoint.X = x
                ThisPoint.Y = y

                OldPoint.X = x1
                OldPoint.Y = y1


                Dim ArcType = "G2"
                IJ.X = CDbl(x) + RayonK
                IJ.Y = CDbl(y) + RayonI
                Dim subEnt As New CEntityT(3)
                subEnt = TrouveArcEntityIJ(ArcType, IndexPts)
                subEnt.G2G3 = ArcType
                subEnt.Ligne = StrLigne
                subEnt.T = ToolActive

                SubContour.Add(subEnt)
                Entitys.Add(subEnt)
                ThisPoint.X = pointGeoThisG83.X
                ThisPoint.Y = pointGeoThisG83.Y
                OldPoint.X = pointGeoOldG83.X
                OldPoint.Y = pointGeoOldG83.Y


            End If


            InttEx = isExterieur(SubContour)
            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y
            Dim minX As Single = SubContour.MinX
            Dim minY As Single = SubContour.MinY
            Dim MaxX As Single = SubContour.MaxX
            Dim MaxY As Single = SubContour.MaxY
            If InttEx Then
                Actual.X = SubContour.MaxX
                Actual.Y = SubContour.MaxY
                ' Outside, a first segment that is the horizontal top edge at the largest Z is
                ' dropped.
                If SubContour(0).Y = SubContour(0).Y1 Then
                    If Actual.Y = SubContour(0).Y Then
                        If SubContour(0).X = Actual.X Or SubContour(0).X1 = Actual.X Then
                            SubContour.Remove(SubContour(0).ID)
                        End If
                    End If
                End If
            Else
                Actual = TrouveDepPointForZInter()
            End If
            Dim ActualY As Single = Actual.Y
            If InttEx Then
                Actual.Y = Actual.Y - (Pass / 2)
                ActualY = ActualY - (Pass / 2)
            Else
                Actual.Y = Actual.Y + (Pass / 2)
                ActualY = ActualY + (Pass / 2)
            End If
            If minY < 0 Then minY = 0

            While (ActualY > minY)
                Dim Z_Deb As Single = TrouveZ(SubContour, Actual.X, ActualY, minX)
                Dim Z_Fin As Single = MaxX
                ' A contact left of the contour is clamped, and a pass that would have zero length
                ' is lengthened by one unit.
                If Z_Deb < minX Then Z_Deb = minX
                If Z_Fin <= Z_Deb Then

                    Z_Deb = Z_Deb - 1
                End If
                Dim ent As New CEntityT(1)
                ent.X = Z_Deb
                ent.Y = Actual.Y
                ent.X1 = Z_Fin
                ent.Y1 = Actual.Y

                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)
                If InttEx Then
                    Actual.Y = Actual.Y - (Pass / 2)
                    ActualY = ActualY - (Pass / 2)

                Else

                    Actual.Y = Actual.Y + (Pass / 2)
                    ActualY = ActualY + (Pass / 2)
                End If
                loopInf = loopInf + 1
                If loopInf > 2000 Then Exit While
            End While
        End Sub
        ''' <summary>
        ''' Grooving along X: vertical lines at Z from x up to but not including x1, in steps of
        ''' Pass, each between radii y and y1 and sampled from y1 to y. With x -20, x1 -10 and Pass
        ''' 3 the lines are at -20, -17, -14 and -11; nothing is drawn unless x is below x1.
        ''' </summary>
        Public Sub Traite_RAINURAGE_X(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, ByVal x As String, ByVal y As String, ByVal x1 As String, ByVal y1 As String, ByVal IndexPts As Integer)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))

            If Pass = 0 Then Pass = 2
            Dim y_max As Single = CSng(x1)
            Dim i As Single = CSng(x)
            While i < y_max
                Dim ent As New CEntityT(1)
                ent.X = i
                ent.Y = CSng(y)
                ent.X1 = i
                ent.Y1 = CSng(y1)

                ent.VColor = Color.Red
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                i = i + Pass
            End While
        End Sub

        ''' <summary>
        ''' Grooving along Z: horizontal lines at radii from y down to but not including y1, in
        ''' steps of Pass, each sampled from Z x to x1. With y 20, y1 12 and Pass 3 the lines are at
        ''' 20, 17 and 14.
        ''' </summary>
        Public Sub Traite_RAINURAGE_Z(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, ByVal x As String, ByVal y As String, ByVal x1 As String, ByVal y1 As String, ByVal IndexPts As Integer)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))

            If Pass = 0 Then Pass = 2
            Dim y_min As Single = CSng(y1)
            Dim i As Single = CSng(y)
            While i > y_min
                Dim ent As New CEntityT(1)
                ent.X = CSng(x1)
                ent.Y = i
                ent.X1 = CSng(x)
                ent.Y1 = i

                ent.VColor = Color.Red
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                i = i - Pass
            End While
        End Sub

        ''' <summary>
        ''' Runs a subprogram: P is rounded to an integer and prefixed with O, so M98 P1000 looks
        ''' for "O1000". Processing starts at the first non-M98 line containing that text and stops
        ''' after the first following line containing M99; each line keeps its own index in the
        ''' path.
        ''' </summary>
        Friend Sub TraiteM98(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("M98"))

            Dim start As Short
            Dim n As String = CStr(CInt(FunctionTools.TrouvevalLigne("P", StrLigne)))
            n = "O" + n
            Dim ResultM99 As String = "M99"
            Dim Index2 As Integer
            While SessionProg.LigneCNC(Index2) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(Index2)

                If StrLigne2.IndexOf(n) <> -1 And StrLigne2.IndexOf("M98") = -1 Then
                    start = 1

                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, Index2)
                    Else
                        TraiteDrawLigne(StrLigne2, Index2)
                    End If

                    If n = ResultM99 Then
                        Exit While
                    End If
                End If
                If StrLigne2.IndexOf(ResultM99) <> -1 And StrLigne2.IndexOf("M98") = -1 And start = 1 Then
                    Exit While

                End If
                Index2 = Index2 + 1

            End While
        End Sub

        ''' <summary>
        ''' Replays the contour lines from N=P to N=Q of a G70 line in G1; lines of G70 to G73
        ''' cycles are never taken as start or end, and a missing P or Q cancels it. In target mode
        ''' the lines carry the G70 line's index.
        ''' </summary>
        Friend Sub TraiteG70FANUC(ByVal StrLigne As String, ByVal IndexPts As Integer, Optional ByVal isDraw As Boolean = False)

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G70"))
            Dim n_start As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
            Dim n_end As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)
            If n_end = 0 Or n_start = 0 Then Exit Sub
            Dim ResultNdep As String = CStr(n_start)
            ResultNdep = "N" + ResultNdep
            Dim ResultNfin As String = CStr(n_end)
            ResultNfin = "N" + ResultNfin

            Dim start As Short
            ActualInterpolation = "G1"
            Dim Index2 As Integer
            While SessionProg.LigneCNC(Index2) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(Index2)

                If StrLigne2.IndexOf(ResultNdep) <> -1 And StrLigne2.IndexOf("G70") = -1 And _
                StrLigne2.IndexOf("G71") = -1 And StrLigne2.IndexOf("G72") = -1 And _
                StrLigne2.IndexOf("G73") = -1 Then
                    start = 1
                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, IndexPts)
                    Else
                        TraiteDrawLigne(StrLigne2, Index2)
                    End If

                    If ResultNdep = ResultNfin Then
                        Exit While
                    End If
                End If
                If StrLigne2.IndexOf(ResultNfin) <> -1 And StrLigne2.IndexOf("G70") = -1 And _
                StrLigne2.IndexOf("G71") = -1 And StrLigne2.IndexOf("G72") = -1 And _
                StrLigne2.IndexOf("G73") = -1 And start = 1 Then
                    Exit While
                End If
                Index2 = Index2 + 1

            End While

        End Sub
        ''' <summary>
        ''' Runs a subprogram named by the L number: quotes are stripped from the call, the number
        ''' is searched in quotes on a SUBPROGRAM or SOUS-PROGRAMME line without L, and lines run
        ''' from there until a RETURN line without L; L5 looks for "5" in quotes.
        ''' </summary>
        Friend Sub TraiteL(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
            StrLigne = StrLigne.Replace("""", "")
            StrLigne = StrLigne.Replace("  ", " ")
            Dim start As Short
            Dim n As String = CStr(CInt(FunctionTools.TrouvevalLigne("L", StrLigne)))
            n = """" + n + """"
            Dim Resultaat As String = "RETURN"
            Dim Index2 As Integer
            While SessionProg.LigneCNC(Index2) <> ""
                Dim StrLigne2 As String = SessionProg.LigneCNC(Index2)
                StrLigne2 = StrLigne2.Replace("SOUS-PROGRAMME", "SUBPROGRAM")
                If StrLigne2.IndexOf(n) <> -1 And StrLigne2.IndexOf("SUBPROGRAM") <> -1 And StrLigne2.IndexOf("L") = -1 Then
                    start = 1

                End If
                If start Then
                    If isDraw = False Then
                        TraiteTargetLine(StrLigne2, Index2)
                    Else
                        TraiteDrawLigne(StrLigne2, Index2)
                    End If

                    If n = Resultaat Then
                        Exit While
                    End If
                End If
                If StrLigne2.IndexOf(Resultaat) <> -1 And StrLigne2.IndexOf("L") = -1 And start = 1 Then
                    Exit While

                End If
                Index2 = Index2 + 1

            End While
        End Sub

        ''' <summary>
        ''' Roughs along X over the contour between the N numbers read from the words Param_N_Dep
        ''' and Param_N_Fin: vertical passes step Z left by Pass (default 2), each from the
        ''' contour's top radius down to the contour.
        ''' </summary>
        Public Sub TraiteEBAUCHE_X(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, ByVal Param_N_Dep As String, ByVal Param_N_Fin As String, ByVal IndexPts As Integer)

            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
            Dim InttEx As Boolean = False

            Dim n_dep As Integer = FunctionTools.TrouvevalLigne(Param_N_Dep, StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLigne(Param_N_Fin, StrLigne)
            If Pass = 0 Then Pass = 2

            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0

            For i = 0 To ProfilsEntitys.Count - 1
                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.N = n_dep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then
                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next

            InttEx = isExterieur(ProfilEntitys)

            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y

            Dim minX As Single = ProfilEntitys.MinX
            Dim minY As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY

            If InttEx Then
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MaxY
                If ProfilEntitys(0).Y = ProfilEntitys(0).Y1 Then
                    If Actual.Y = ProfilEntitys(0).Y Then
                        If ProfilEntitys(0).X = Actual.X Or ProfilEntitys(0).X1 = Actual.X Then
                            ProfilEntitys.Remove(ProfilEntitys(0).ID)
                        End If
                    End If
                End If
            Else

                Actual = TrouveDepPointForZInter()
            End If


            Dim ActualX As Single = Actual.X

            If InttEx Then
                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)
            Else
                Actual.X = Actual.X + (Pass)
                ActualX = ActualX + (Pass)
            End If

            While (ActualX > minX)
                Dim Z_Deb As Single = 0
                Dim Z_Fin As Single = 0
                Z_Deb = TrouveX(ProfilEntitys, ActualX, Actual.Y, minY)
                Z_Fin = MaxY
                Dim ent As New CEntityT(1)
                ent.X = Actual.X
                ent.Y = Z_Deb
                ent.X1 = Actual.X
                ent.Y1 = Z_Fin
                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)
                Actual.X = Actual.X - (Pass)
                ActualX = ActualX - (Pass)
            End While

        End Sub
        ''' <summary>
        ''' Roughs along Z over the contour between the N numbers from the words Param_N_Dep and
        ''' Param_N_Fin; when both are "N" the first and second N after the cycle code are used. A
        ''' leading rapid segment is dropped. Passes step the radius by half of Pass (default 2),
        ''' outside from the top down to the lowest radius, inside from the bottom up to the
        ''' highest, each from the largest Z to the contact point.
        ''' </summary>
        Public Sub TraiteEBAUCHE_Z(ByVal StrLigne As String, ByVal fct_G As String, ByVal Pass As Single, ByVal Param_N_Dep As String, ByVal Param_N_Fin As String, ByVal IndexPts As Integer)

            Dim InttEx As Boolean = False
            ' A cycle code missing from the line shows a message box and nothing is drawn.
            If StrLigne.IndexOf(fct_G) = -1 Then
                MsgBox("Program error !")
                Exit Sub
            End If
            StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))


            Dim n_dep As Integer = FunctionTools.TrouvevalLigne(Param_N_Dep, StrLigne)
            Dim n_fin As Integer = FunctionTools.TrouvevalLigne(Param_N_Fin, StrLigne)
            If Param_N_Dep = Param_N_Fin And Param_N_Dep = "N" Then
                Dim Saa As String = Mid(StrLigne, StrLigne.IndexOf(fct_G))
                n_dep = FunctionTools.TrouvevalLigne("N", Saa)
                n_fin = FunctionTools.TrouvevalLignebis("N", Saa)
            End If

            If Pass = 0 Then Pass = 2

            Dim ProfilEntitys As New CEntityTs
            Dim i As Integer
            Dim eow As Integer = 0
            For i = 0 To ProfilsEntitys.Count - 1


                Dim ent As CEntityT = ProfilsEntitys.Item(i)

                If ent.N = n_fin Then eow = 2
                If ent.N = n_dep Then eow = 1
                If eow <> 0 And ent.N <> -1 Then

                    ProfilEntitys.Add(ent)
                End If
                If eow = 2 Then
                    Exit For
                End If

            Next
            If ProfilEntitys(0).G0 Then
                ProfilEntitys.Remove(ProfilEntitys(0).ID)

            End If

            InttEx = isExterieur(ProfilEntitys)
            Dim Actual As New System.Drawing.PointF
            Actual.X = OldPoint.X
            Actual.Y = OldPoint.Y
            Dim minX As Single = ProfilEntitys.MinX
            Dim minY As Single = ProfilEntitys.MinY
            Dim MaxX As Single = ProfilEntitys.MaxX
            Dim MaxY As Single = ProfilEntitys.MaxY

            Dim PointDepart As Single = 0
            If InttEx Then
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MaxY
                If ProfilEntitys(0).Y = ProfilEntitys(0).Y1 Then

                    If Actual.Y = ProfilEntitys(0).Y Then
                        If ProfilEntitys(0).X = Actual.X Or ProfilEntitys(0).X1 = Actual.X Then

                            ProfilEntitys.Remove(ProfilEntitys(0).ID)
                        End If
                    End If
                End If
                PointDepart = minY
            Else
                ' Inside, the first segment is dropped when it touches the lowest radius, before
                ' the start point is taken.
                If ProfilEntitys(0).Y = minY Or ProfilEntitys(0).Y1 = minY Then
                    ProfilEntitys.Remove(ProfilEntitys(0).ID)
                End If
                Actual.X = ProfilEntitys.MaxX
                Actual.Y = ProfilEntitys.MinY
                PointDepart = MaxY
            End If


            Dim ActualY As Single = Actual.Y
            If InttEx Then
                Actual.Y = Actual.Y - (Pass / 2)
                ActualY = ActualY - (Pass / 2)

            Else
                Actual.Y = Actual.Y + (Pass / 2)
                ActualY = ActualY + (Pass / 2)
            End If
            Dim Z_Min As Single = minX
            While ((ActualY > PointDepart) And InttEx) Or ((ActualY < PointDepart) And Not InttEx)
                Dim Z_Deb As Single = TrouveZ(ProfilEntitys, Actual.X, ActualY, Z_Min)
                Dim Z_Fin As Single = MaxX

                If Z_Deb < minX Then Z_Deb = minX
                If Z_Fin <= Z_Deb Then
                    Z_Deb = Z_Deb - 1

                End If


                Dim ent As New CEntityT(1)
                ent.X = Z_Deb
                ent.Y = Actual.Y
                ent.X1 = Z_Fin
                ent.Y1 = Actual.Y
                ent.VColor = Color.Purple
                Entitys.Add(ent)
                Genere_Traject_Ligne(ent.X1, ent.Y1, ent.X, ent.Y, IndexPts)

                If InttEx Then
                    Actual.Y = Actual.Y - (Pass / 2)
                    ActualY = ActualY - (Pass / 2)
                Else
                    Actual.Y = Actual.Y + (Pass / 2)
                    ActualY = ActualY + (Pass / 2)
                End If
                loopInf = loopInf + 1
                If loopInf > 5000 Then
                    Exit While
                End If

            End While
        End Sub


        ''' <summary>
        ''' Walks left from AZ in steps of 0.1 at radius AX until the point touches the profile,
        ''' then returns a pass end. On a vertical line it returns that line's Z; on an arc it steps
        ''' back right by 3 (or half the radius when that is at most 3) and refines on the circle;
        ''' on other lines it returns the contact plus 0.5, so a contact at -12.3 gives -11.8. With
        ''' no contact before Min_Z it returns AZ.
        ''' </summary>
        Public Function TrouveZ(ByVal Profil As CEntityTs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_Z As Single) As Single
            Dim z_oldz As Single = AZ
            While AZ > Min_Z

                If Profil.IsToucheProfil(New PointF(AZ, AX)) = True Then
                    z_oldz = AZ
                    If Profil.Item(Profil.last_touch).TypeGeo = 3 Then
                        If Profil.Item(Profil.last_touch).RAYON > 3 Then
                            z_oldz = z_oldz + 3

                        Else
                            z_oldz = z_oldz + (Profil.Item(Profil.last_touch).RAYON * 0.5)
                        End If

                        Return trouvePerfectIntersection_ZArc(New PointF(z_oldz, AX), Profil.Item(Profil.last_touch))

                    End If
                    If Profil.Item(Profil.last_touch).TypeGeo = 1 And Profil.Item(Profil.last_touch).X = Profil.Item(Profil.last_touch).X1 Then
                        Return Profil.Item(Profil.last_touch).X
                    End If
                    Return z_oldz + 0.5

                End If

                AZ = AZ - 0.1
            End While
            Return z_oldz
        End Function

        ''' <summary>
        ''' Moves the point left in steps of 0.03 until its distance from the arc centre, rounded to
        ''' 0.1, equals the rounded radius, and returns that Z. With centre (0, 0), radius 10 and
        ''' start (12, 5) it stops at about 8.7.
        ''' </summary>
        Public Function trouvePerfectIntersection_ZArc(ByVal p_dep As PointF, ByVal ent As CEntityT) As Single

            Dim Ret_dist As Single = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)
            Dim pas As Single = 0
            If Ret_dist > ent.RAYON Then
                pas = -0.03
                While Math.Round(Ret_dist, 1) <> Math.Round(ent.RAYON, 1)
                    p_dep.X = p_dep.X + pas
                    Ret_dist = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)
                End While
            Else
                pas = -0.03
                While Math.Round(Ret_dist, 1) <> Math.Round(ent.RAYON, 1)
                    p_dep.X = p_dep.X + pas
                    Ret_dist = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)
                End While
            End If
            Return p_dep.X
        End Function

        ''' <summary>
        ''' Walks down from AX in steps of 0.5 at Z AZ until the point touches the profile and
        ''' returns that radius plus 0.5; with no contact above Min_x it returns AX.
        ''' </summary>
        Public Function TrouveX(ByVal Profil As CEntityTs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_x As Single) As Single
            Dim z_oldz As Single = AX
            While AX > Min_x

                If Profil.IsToucheProfil(New PointF(AZ, AX)) = True Then
                    z_oldz = AX

                    Return z_oldz + 0.5
                End If
                AX = AX - 0.5
            End While
            Return z_oldz
        End Function

        ''' <summary>
        ''' Inside counterpart of TrouveX: walks up in steps of 0.5 and returns the contact minus
        ''' 0.5, or AX when nothing is touched below Max_x.
        ''' </summary>
        Public Function TrouveXInt(ByVal Profil As CEntityTs, ByVal AZ As Single, ByVal AX As Single, ByVal Max_x As Single) As Single
            Dim z_oldz As Single = AX
            While AX < Max_x
                If Profil.IsToucheProfil(New PointF(AZ, AX)) = True Then
                    z_oldz = AX

                    Return z_oldz - 0.5
                End If
                AX = AX + 0.5
            End While
            Return z_oldz
        End Function

        ''' <summary>
        ''' Builds an arc from the I/K centre. If IJ is equally far from both ends, to two decimals,
        ''' it is absolute; otherwise it is an offset from the old point and is rewritten as
        ''' absolute. From (0, 10) to (-10, 20), a centre (-10, 10) is absolute with radius 10, and
        ''' an offset (-10, 0) yields the same centre. A radius larger than the chord, as in arcs
        ''' under 60 degrees, returns Nothing.
        ''' </summary>
        Public Function TrouveArcEntityIJ(ByVal Var_G As String, ByVal IndexPts As Integer, Optional ByVal Target As Boolean = False) As CEntityT
            Dim DistancePC As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, IJ.X, IJ.Y)
            Dim DistanceCP As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)
            Dim DistancePP As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ThisPoint.X, ThisPoint.Y)
            Dim DistanceRet As Single = 0
            If Math.Round(DistancePC, 2) = Math.Round(DistanceCP, 2) Then
                DistanceRet = DistancePC
            Else
                IJ.X = OldPoint.X + IJ.X
                IJ.Y = OldPoint.Y + IJ.Y
                DistanceRet = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)
            End If
            If DistanceRet > DistancePP Then
                Return Nothing
            End If
            Return TrouveArcEntity(DistanceRet, Var_G, IndexPts, Target)
        End Function

        ''' <summary>
        ''' Finds the centre and angles of an arc of radius Var_R from OldPoint to ThisPoint. The
        ''' centre lies off the chord midpoint by h = sqrt(R² − (c/2)²), at angle atan(h / (c/2)),
        ''' on one side for G3 and the other for G2: a chord of 14.142 with radius 10 gives (c/2)² =
        ''' 50, h = 7.071 and a 45 degree angle. With Target and a tool from 1 to 49 the arc is also
        ''' sampled.
        ''' </summary>
        Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal IndexPts As Integer, Optional ByVal Target As Boolean = False) As CEntityT
            Dim ent As New CEntityT(3)
            Dim ptmiddle As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y)
            Dim purgeupA As Single = Math.Round(ptmiddle, 3)
            Dim purgeupB As Single = Math.Round(((purgeupA / 2) * (purgeupA / 2)), 3)
            Dim purgeupC As Single = (Var_R * Var_R)
            Dim purgeup2 As Single = Math.Sqrt(purgeupC - purgeupB)

            ' When (c/2)² exceeds R² by less than 0.05 they are made equal, so the root is 0
            ' rather than NaN.
            If (purgeupB - purgeupC) < 0.05 And (purgeupB - purgeupC) > 0 Then
                purgeupB = purgeupC
                purgeup2 = Math.Sqrt(purgeupC - purgeupB)
            End If
            Dim purgeuma As Single = Math.Atan(purgeup2 / (purgeupA / 2))
            Dim Circle_Z As Single = FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y, 0)

            Dim angeldepart As Single
            Dim angelfin As Single
            If Var_G = "G3" Then
                angeldepart = Circle_Z + purgeuma
            End If
            If Var_G = "G2" Then
                angeldepart = Circle_Z - purgeuma
            End If
            Dim tmppoint As New System.Drawing.PointF
            tmppoint.X = Math.Round(OldPoint.X + Var_R * Math.Cos(angeldepart), 3)
            tmppoint.Y = Math.Round(OldPoint.Y + Var_R * Math.Sin(angeldepart), 3)
            If Var_G = "G2" Then
                ' Start and end angles come from FunctionGeo.distancerayon around the centre,
                ' scaled by degrées and subtracted from 360; the sweep is (360 − start) + end,
                ' less 360 when above 360, so start 300 and end 30 give 90.
                angeldepart = (360 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, tmppoint.X, tmppoint.Y, 0) * degrées))
                angelfin = (360 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, tmppoint.X, tmppoint.Y, 0) * degrées))
                angelfin = (360 - angeldepart) + angelfin
                If angelfin > 360 Then
                    angelfin = angelfin - 360
                End If
            End If
            If Var_G = "G3" Then
                angeldepart = (360 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, tmppoint.X, tmppoint.Y, 0) * degrées))
                angelfin = (360 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, tmppoint.X, tmppoint.Y, 0) * degrées))
                angelfin = (360 - angeldepart) + angelfin
                If angelfin > 360 Then
                    angelfin = angelfin - 360
                End If
            End If


            ent.X = tmppoint.X
            ent.Y = tmppoint.Y
            ent.RAYON = Var_R
            ent.AngelDep = angeldepart
            ent.AngelEcart = angelfin
            ent.G2G3 = Var_G

            If Target Then
                If ToolActive > 0 And ToolActive < 50 Then
                    If Var_G = "G2" Then
                        Genere_traject_cercle_G2(ent.X, ent.Y, Var_R, angeldepart, angelfin, IndexPts)
                    End If
                    If Var_G = "G3" Then
                        Genere_traject_cercle_G3(ent.X, ent.Y, Var_R, angeldepart, angelfin, IndexPts)
                    End If
                End If
            End If

            Return ent
        End Function

        ''' <summary>
        ''' Samples a straight path from (x1, y1) towards (x2, y2) in steps of 1 when G0 is True,
        ''' else 0.5, storing the start and each step but not the end point: a length of 2 at the
        ''' 0.5 step gives points at 0, 0.5, 1 and 1.5, and a zero length gives none.
        ''' </summary>
        Public Sub Genere_Traject_Ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal IndexPts As Integer, Optional ByVal G0 As Boolean = False)
            Dim distance As Single = FunctionGeo.distancepyta(x1, y1, x2, y2)

            Dim angeldepart As Single = FunctionGeo.distancerayon(x2, y2, x1, y1, 0)

            Dim angel As Single = 0
            Dim newx, newy As Single
            Dim drapbFonctionActive As Int16 = 1
            Dim ptstmp As New System.Drawing.PointF
            While distance > 0
                If drapbFonctionActive = 1 Then
                    newx = x1 + angel * Math.Cos(angeldepart)
                    newy = y1 + angel * Math.Sin(angeldepart)

                    ptstmp.X = newx
                    ptstmp.Y = newy
                    AddPointTraject(ptstmp, IndexPts)
                End If
                If G0 Then
                    angel = angel + 1
                    distance = distance - 1
                Else

                    angel = angel + 0.5
                    distance = distance - 0.5
                End If
            End While
        End Sub
        ''' <summary>
        ''' Samples a G2 arc in steps of 5 × FunctionGeo.radians from a start of 360 minus a1, also
        ''' scaled; a2 / 5 points are stored, rounded up, moving one way for a positive sweep and
        ''' the other for a negative one. A sweep of 90 gives 18 points, 92 gives 19.
        ''' </summary>
        Public Sub Genere_traject_cercle_G2(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal IndexPts As Integer)
            Dim angleincremeJ As Single = CSng(r * 2 * 3.14)
            Dim angleincreme As Single = -(5 * FunctionGeo.radians)
            Dim angel As Single
            Dim angelsup As Single
            Dim x As Single
            Dim y As Single
            angel = a1 * FunctionGeo.radians
            angel = (360 * FunctionGeo.radians) - angel
            Dim c As Single
            c = (a2 / 5)
            If (c < 0) Then
                angleincreme = (5 * FunctionGeo.radians)
            End If
            If (c < 0) Then
                c = c * -1
            End If
            If (a2 < 0) Then
                a2 = a2 * -1
            End If
            Dim newangel As Single = (a2 / 360)
            newangel = (angleincremeJ * newangel)
            Do While c > 0
                y = (Math.Sin(angel + angelsup) * r) + y1
                x = (Math.Cos(angel + angelsup) * r) + x1
                AddPointTraject(New System.Drawing.PointF(x, y), IndexPts)
                angelsup = angelsup + angleincreme
                c = c - 1
            Loop
        End Sub
        ''' <summary>
        ''' Samples a G3 arc the same way, but it starts a2 before the start angle and steps towards
        ''' it; a sweep of 90 gives 18 points, the last one step short of the start angle.
        ''' </summary>
        Public Sub Genere_traject_cercle_G3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal IndexPts As Integer)
            Dim angleincremeJ As Single = CSng(r * 2 * 3.14)
            Dim angleincreme As Single = (5 * FunctionGeo.radians)
            Dim angel As Single
            Dim x As Single
            Dim y As Single
            angel = a1 * FunctionGeo.radians
            angel = (360 * FunctionGeo.radians) - angel
            Dim c As Single
            c = (a2 / 5)
            Dim a22 As Single = -a2 * FunctionGeo.radians
            If (a2 < 0) Then
                a2 = a2 * -1
            End If
            Dim newangel As Single = (a2 / 360)
            newangel = (angleincremeJ * newangel)
            If (c < 0) Then
                angleincreme = -(5 * FunctionGeo.radians)
            End If
            If (c < 0) Then
                c = c * -1
            End If
            Do While c > 0
                y = (Math.Sin(angel + a22) * r) + y1
                x = (Math.Cos(angel + a22) * r) + x1
                AddPointTraject(New System.Drawing.PointF(x, y), IndexPts)
                a22 = a22 + angleincreme
                c = c - 1
            Loop
        End Sub

        ''' <summary>
        ''' Appends one path point with its line index, the active tool and the spindle code; once
        ''' 100000 points are stored, further points are dropped without notice.
        ''' </summary>
        Public Sub AddPointTraject(ByVal pts As PointF, ByVal IndexPts As Integer)
            If TrajectInt < 100000 Then
                TrajectNumLigne(TrajectInt) = IndexPts
                Traject(TrajectInt).X = pts.X
                Traject(TrajectInt).Y = pts.Y
                NumTool(TrajectInt) = ToolActive
                TurnBroche(TrajectInt) = BrocheTurn

                TrajectInt = TrajectInt + 1
            End If
        End Sub
        ''' <summary>
        ''' Stores the same point four times.
        ''' </summary>
        Public Sub AddPointTraject4(ByVal pts As PointF, ByVal IndexPts As Integer)
            AddPointTraject(pts, IndexPts)
            AddPointTraject(pts, IndexPts)
            AddPointTraject(pts, IndexPts)
            AddPointTraject(pts, IndexPts)
        End Sub

        ''' <summary>
        ''' Guesses the dialect from the whole source text, upper-cased. The checks run in order and
        ''' a later match overrides an earlier one, so "FAGOR" and $GOTO outrank the earlier tests.
        ''' Only when none matched are the program lines scanned for typical cycles, in the order
        ''' "FANUC", "FAGOR", "NUM", the last positive one winning. A text with both END and G14
        ''' becomes "HENDENHAIN CNC PILOT 620" whatever was found before.
        ''' </summary>
        Public Sub TrouveLangArmoire(ByVal txtlecture As String)

            txtlecture = txtlecture.ToUpper
            LangArmoire = "???"
            If txtlecture.IndexOf("M2") <> -1 Then LangArmoire = "NUM"

            If txtlecture.IndexOf("T0101") <> -1 And txtlecture.IndexOf("M30") <> -1 Then LangArmoire = "FANUC"
            If txtlecture.IndexOf("G71 P") <> -1 Then LangArmoire = "FANUC"
            If txtlecture.IndexOf("M30") <> -1 And txtlecture.IndexOf("G28") <> -1 Then LangArmoire = "FANUC"
            If txtlecture.IndexOf("G64") <> -1 Then LangArmoire = "NUM"
            If txtlecture.IndexOf("G77") <> -1 Then LangArmoire = "NUM"
            If txtlecture.IndexOf("M98 P") <> -1 Then LangArmoire = "FANUC"
            If txtlecture.IndexOf("_MPF:") <> -1 Then LangArmoire = "SIEMENS SIN-840D"
            If txtlecture.IndexOf("_SPF:") <> -1 Then LangArmoire = "SIEMENS SIN-840D"
            If txtlecture.IndexOf("SINUMERIK") <> -1 Then LangArmoire = "SIEMENS SIN-840D"
            If txtlecture.IndexOf("M17 T1") <> -1 Then LangArmoire = "KMX NUM"
            If txtlecture.IndexOf("FANUC") <> -1 Then LangArmoire = "FANUC"
            If txtlecture.IndexOf("NUM") <> -1 Then LangArmoire = "NUM"
            If txtlecture.IndexOf("SIEMENS") <> -1 Or txtlecture.IndexOf("_MPF") <> -1 Then LangArmoire = "SIEMENS SIN-840D"
            If txtlecture.IndexOf("$GOTO") <> -1 Then LangArmoire = "FAGOR"
            If txtlecture.IndexOf("FAGOR") <> -1 Then LangArmoire = "FAGOR"

            If LangArmoire = "???" Then
                If FindPreuveFanuc() Then
                    LangArmoire = "FANUC"
                End If
                If FindPreuveFagor() Then
                    LangArmoire = "FAGOR"
                End If
                If FindPreuveNUM() Then
                    LangArmoire = "NUM"
                End If

            End If

            If txtlecture.IndexOf("END") <> -1 And txtlecture.IndexOf("G14") <> -1 Then LangArmoire = "HENDENHAIN CNC PILOT 620"


        End Sub
        ''' <summary>
        ''' True when any line is a G92 thread with a positive X, Z and R, or a G76 line with X, Z,
        ''' R, P, Q and F.
        ''' </summary>
        Public Function FindPreuveFanuc() As Boolean
            Dim ret As Boolean = False
            Dim i As Integer
            While SessionProg.LigneCNC(i) <> ""
                Dim StrLigne As String = SessionProg.LigneCNC(i)
                If StrLigne.IndexOf("G92") <> -1 Then
                    If MasqueIsOk("G=92;X>0;Z;R", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G76") <> -1 Then
                    If MasqueIsOk("G=76;X;Z;R;P;Q;F", StrLigne) Then
                        ret = True
                    End If
                End If
                i = i + 1
            End While
            Return ret
        End Function
        ''' <summary>
        ''' True when any line matches one of the G68, G69, G84, G86, G87, G88 or G89 masks.
        ''' </summary>
        Public Function FindPreuveFagor() As Boolean
            Dim ret As Boolean = False
            Dim i As Integer
            While SessionProg.LigneCNC(i) <> ""
                Dim StrLigne As String = SessionProg.LigneCNC(i)
                If StrLigne.IndexOf("G68") <> -1 Then
                    If MasqueIsOk("G=68;X;Z;C>0", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G69") <> -1 Then
                    If MasqueIsOk("G=69;X;Z;C>0", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G84") <> -1 Then
                    If MasqueIsOk("G=84;X;Z;Q;R;I", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G88") <> -1 Then
                    If MasqueIsOk("G=88;X;Z;Q;R", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G89") <> -1 Then
                    If MasqueIsOk("G=89;X;Z;Q;R", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G86") <> -1 Then
                    If MasqueIsOk("G=86;X;Z;Q;R;I", StrLigne) Then
                        ret = True
                    End If
                End If
                If StrLigne.IndexOf("G87") <> -1 Then
                    If MasqueIsOk("G=87;X;Z;Q;R;I", StrLigne) Then
                        ret = True
                    End If
                End If
                i = i + 1
            End While
            Return ret
        End Function
        ''' <summary>
        ''' True when any line is a G63 with a positive N, EZ and P.
        ''' </summary>
        Public Function FindPreuveNUM() As Boolean
            Dim ret As Boolean = False
            Dim i As Integer
            While SessionProg.LigneCNC(i) <> ""
                Dim StrLigne As String = SessionProg.LigneCNC(i)
                If StrLigne.IndexOf("G63") <> -1 Then
                    If MasqueIsOk("G=63;N>0;EZ;P", StrLigne) Then
                        ret = True
                    End If
                End If
                i = i + 1
            End While
            Return ret
        End Function

        ''' <summary>
        ''' Both detectors always run, so each can draw for the same line; the result is True when
        ''' either handled it.
        ''' </summary>
        Private Function Snif(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean
            Dim _Bool As Boolean = False
            If SnifFanuc(StrLigne, IndexPts, isTarget) Then _Bool = True
            If SnifNum(StrLigne, IndexPts, isTarget) Then _Bool = True
            Return _Bool
        End Function
        ''' <summary>
        ''' Word table of the line last checked by MasqueIsOk, keyed like "$X" with text values;
        ''' SnifFanuc and SnifNum read it right after a successful check.
        ''' </summary>
        Public ParamsISO As Hashtable
        ''' <summary>
        ''' Tests a line against ';'-separated mask tokens. "G=71" requires the text "G71" and fails
        ''' at once when missing; "X&gt;0" requires word X with a value above 0; a bare token like
        ''' "Z" requires that text anywhere. For "G=71;U&gt;0" and "G71 U2.5 R1", G71 is present and
        ''' U 2.5 is above 0, so the result is True; any exception gives False.
        ''' </summary>
        Public Function MasqueIsOk(ByVal Mask As String, ByVal ValString As String) As Boolean
            ValString = ValString.ToUpper
            Dim isASearchParam As Boolean = False
            Dim RetBool As Boolean = True
            Try

                If Mask <> "" And ValString <> "" Then
                    Dim tabMask() As String = Mask.Split(";")
                    Dim mask2 As String
                    For Each mask2 In tabMask
                        If mask2.IndexOf("=") <> -1 Then

                            Dim contenu As String = mask2.Replace("=", "").Trim.ToUpper
                            If ValString.IndexOf(contenu) = -1 Then
                                RetBool = False
                                Return False
                            End If
                        End If

                        If mask2.IndexOf(">") <> -1 Then


                            Dim TabContenu() As String = mask2.Split(">")

                            Dim champ1 As String = TabContenu(0)
                            Dim champ2 As String = TabContenu(1)

                            If isASearchParam = False Then
                                ParamsISO = New Hashtable
                                TrouveParamsLigneCommande(ValString)
                                isASearchParam = True
                            End If



                            If ParamsISO.ContainsKey("$" + champ1) Then

                                If FunctionTools.trouveval(ParamsISO("$" + champ1)) <= FunctionTools.trouveval(champ2) Then
                                    RetBool = False

                                End If
                            Else
                                RetBool = False
                            End If

                        End If

                        If mask2.IndexOf("||") <> -1 Then
                            Dim TabContenu() As String = mask2.Split("|")
                            Dim champ1 As String = TabContenu(0)
                            Dim champ2 As String = TabContenu(1)
                            If ValString.IndexOf(champ1.Trim.ToUpper) = -1 And ValString.IndexOf(champ2.Trim.ToUpper) = -1 Then
                                RetBool = False
                            End If
                        End If

                        If mask2.IndexOf("=") = -1 And mask2.IndexOf(">") = -1 Then

                            Dim contenu As String = mask2.Trim.ToUpper
                            If ValString.IndexOf(contenu) = -1 Then
                                RetBool = False


                            End If
                        End If


                    Next


                Else
                    RetBool = False


                End If
            Catch ex As Exception
                RetBool = False


            End Try


            If isASearchParam = False Then
                ParamsISO = New Hashtable
                TrouveParamsLigneCommande(ValString)
                isASearchParam = True
            End If
            Return RetBool

        End Function
        ''' <summary>
        ''' Splits a line into words for ParamsISO: letters build a name and digits, '.' and '-' its
        ''' value until a space, ';' counts as a space and ',' as a decimal point. G0 to G3, G80,
        ''' G90 and G91 are not stored, so $G keeps the cycle code; a repeated word keeps its first
        ''' value because Add throws and the error is ignored. "G0 G71 U2.5 R1" gives $G 71, $U 2.5
        ''' and $R 1.
        ''' </summary>
        Public Sub TrouveParamsLigneCommande(ByVal source As String)

            Dim i As Integer
            Dim ParamsTemp As String = ""
            Dim ValeurTemp As String = ""
            Dim StrTmp As String = source
            StrTmp = StrTmp & " "
            StrTmp = StrTmp.Replace(";", " ")
            StrTmp = StrTmp.Replace("  ", " ")
            StrTmp = StrTmp.Replace(",", ".")
            While i < StrTmp.Length

                Dim str As String = Mid(StrTmp, i + 1, 1)
                If str = " " Then
                    Dim add_prog As Boolean = True
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 0 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 1 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 2 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 3 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 80 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 90 Then add_prog = False
                    If ParamsTemp = "G" And FunctionTools.trouveval(ValeurTemp) = 91 Then add_prog = False

                    Try
                        If ParamsTemp <> "" And add_prog Then
                            ParamsISO.Add("$" + ParamsTemp, ValeurTemp)
                        End If
                    Catch ex As Exception

                    End Try


                    ParamsTemp = ""
                    ValeurTemp = ""
                ElseIf str.IndexOf("1") = -1 And str.IndexOf("2") = -1 And str.IndexOf("3") = -1 And _
                str.IndexOf("4") = -1 And str.IndexOf("5") = -1 And str.IndexOf("6") = -1 And str.IndexOf("7") = -1 And _
                str.IndexOf("8") = -1 And str.IndexOf("9") = -1 And str.IndexOf("0") = -1 And str.IndexOf(".") = -1 And str.IndexOf("-") = -1 Then
                    ParamsTemp = ParamsTemp & str
                Else

                    ValeurTemp = ValeurTemp & str
                End If

                i = i + 1

            End While
        End Sub


        ''' <summary>
        ''' "FANUC" thread lines. A G76 line with Z and a positive F becomes four shapes: a radial
        ''' move from the current point to radius X/2, the thread along Z (a CEntityT(10) with K as
        ''' RAYON), a radial move back at that Z and a return to the start Z. Draw mode adds the
        ''' last three to Entitys; target mode samples all four, twice in a row. Lines matching the
        ''' fixed P masks only set PasseStr; both cases return True.
        ''' </summary>
        Public Function SnifFanuc(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean

            SnifFanuc = False


            If StrLigne.IndexOf("G76") <> -1 Then
                If MasqueIsOk("G=76;Z;F>0", StrLigne) And LangArmoire = "FANUC" Then
                    Dim ArcRay As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
                    Dim ent As New CEntityT(1)

                    ent.X = OldPoint.X
                    ent.Y = OldPoint.Y

                    ent.X1 = OldPoint.X
                    ent.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
                    ent.N = -1
                    ent.G2G3 = "G1"
                    ' ********************** entity arc de cercle 
                    Dim entarc As New CEntityT(10)
                    entarc.X = OldPoint.X
                    entarc.Y = (FunctionTools.trouveval(ParamsISO("$X"))) / 2

                    entarc.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                    entarc.Y1 = (FunctionTools.trouveval(ParamsISO("$X"))) / 2
                    entarc.RAYON = ArcRay
                    entarc.N = -1
                    entarc.G2G3 = "G1"

                    Dim entLinearG1 As New CEntityT(1)
                    entLinearG1.X = FunctionTools.trouveval(ParamsISO("$Z"))
                    entLinearG1.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2

                    entLinearG1.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                    entLinearG1.Y1 = OldPoint.Y
                    entLinearG1.N = -1
                    entLinearG1.G2G3 = "G1"
                    entLinearG1.PenSize = 1
                    ' ********************* ENTITY RETOUR D'ORIGINE
                    Dim entG0_end As New CEntityT(1)
                    entG0_end.X = FunctionTools.trouveval(ParamsISO("$Z"))
                    entG0_end.Y = OldPoint.Y

                    entG0_end.X1 = OldPoint.X
                    entG0_end.Y1 = OldPoint.Y
                    entG0_end.N = -1
                    entG0_end.G2G3 = "G0"
                    entG0_end.PenSize = 1
                    If isTarget = False Then
                        entarc.VColor = Color.Purple
                        entarc.PenSize = 2
                        Entitys.Add(entarc)
                        Entitys.Add(entLinearG1)
                        Entitys.Add(entG0_end)
                    Else
                        Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, True)
                        ' ********************** entity arc de cercle 
                        Genere_Traject_Ligne(entarc.X, entarc.Y, entarc.X1, entarc.Y1, IndexPts, False)
                        ' ********************* ENTITY RETOUR D'ORIGINE

                        Genere_Traject_Ligne(entLinearG1.X, entLinearG1.Y, entLinearG1.X1, entLinearG1.Y1, IndexPts, True)
                        Genere_Traject_Ligne(entG0_end.X, entG0_end.Y, entG0_end.X1, entG0_end.Y1, IndexPts, True)


                        ' toolTarget

                        Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, True)
                        ' ********************** entity arc de cercle 
                        Genere_Traject_Ligne(entarc.X, entarc.Y, entarc.X1, entarc.Y1, IndexPts, False)
                        ' ********************* ENTITY RETOUR D'ORIGINE

                        Genere_Traject_Ligne(entLinearG1.X, entLinearG1.Y, entLinearG1.X1, entLinearG1.Y1, IndexPts, True)
                        Genere_Traject_Ligne(entG0_end.X, entG0_end.Y, entG0_end.X1, entG0_end.Y1, IndexPts, True)

                    End If
                    SnifFanuc = True
                End If
                If MasqueIsOk("G=76;P020360", StrLigne) Or MasqueIsOk("G=76;P10060", StrLigne) Then

                    PasseStr = "G76_FANUC21T"
                    SnifFanuc = True

                End If
                If MasqueIsOk("G=76;P010060", StrLigne) Or MasqueIsOk("G=76;P10060", StrLigne) Then

                    PasseStr = "G76_FANUC21T"
                    SnifFanuc = True

                End If


            End If
        End Function

        ''' <summary>
        ''' Same four-shape thread for a G33 line with X, Z, a positive K and P, with P stored as
        ''' RAYON and the thread shape drawn red instead of purple.
        ''' </summary>
        Public Function SnifNum(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean

            SnifNum = False
            If MasqueIsOk("G=33;X;Z;K>0;P", StrLigne) Then
                Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
                Dim ent As New CEntityT(1)

                ent.X = OldPoint.X
                ent.Y = OldPoint.Y

                ent.X1 = OldPoint.X
                ent.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
                ent.N = -1
                ent.G2G3 = "G1"

                ' ********************** entity arc de cercle 
                Dim entarc As New CEntityT(10)
                entarc.X = OldPoint.X
                entarc.Y = (FunctionTools.trouveval(ParamsISO("$X"))) / 2

                entarc.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                entarc.Y1 = (FunctionTools.trouveval(ParamsISO("$X"))) / 2
                entarc.RAYON = Pass
                entarc.N = -1
                entarc.G2G3 = "G1"

                ' ****************** ENTITY LINEAR COTE FILET DE VIS
                Dim entLinearG1 As New CEntityT(1)
                entLinearG1.X = FunctionTools.trouveval(ParamsISO("$Z"))
                entLinearG1.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2

                entLinearG1.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                entLinearG1.Y1 = OldPoint.Y
                entLinearG1.N = -1
                entLinearG1.G2G3 = "G1"
                entLinearG1.PenSize = 1
                ' ********************* ENTITY RETOUR D'ORIGINE
                Dim entG0_end As New CEntityT(1)
                entG0_end.X = FunctionTools.trouveval(ParamsISO("$Z"))
                entG0_end.Y = OldPoint.Y

                entG0_end.X1 = OldPoint.X
                entG0_end.Y1 = OldPoint.Y
                entG0_end.N = -1
                entG0_end.G2G3 = "G0"
                entG0_end.PenSize = 1
                If isTarget = False Then
                    entarc.VColor = Color.Red
                    entarc.PenSize = 2
                    Entitys.Add(entarc)
                    Entitys.Add(entLinearG1)
                    Entitys.Add(entG0_end)
                Else
                    ' toolDepart
                    Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, True)
                    ' ********************** entity arc de cercle 
                    Genere_Traject_Ligne(entarc.X, entarc.Y, entarc.X1, entarc.Y1, IndexPts, False)
                    ' ********************* ENTITY RETOUR D'ORIGINE
                    Genere_Traject_Ligne(entLinearG1.X, entLinearG1.Y, entLinearG1.X1, entLinearG1.Y1, IndexPts, True)
                    Genere_Traject_Ligne(entG0_end.X, entG0_end.Y, entG0_end.X1, entG0_end.Y1, IndexPts, True)

                    ' toolTarget

                    Genere_Traject_Ligne(ent.X, ent.Y, ent.X1, ent.Y1, IndexPts, True)
                    ' ********************** entity arc de cercle 
                    Genere_Traject_Ligne(entarc.X, entarc.Y, entarc.X1, entarc.Y1, IndexPts, False)
                    ' ********************* ENTITY RETOUR D'ORIGINE

                    Genere_Traject_Ligne(entLinearG1.X, entLinearG1.Y, entLinearG1.X1, entLinearG1.Y1, IndexPts, True)
                    Genere_Traject_Ligne(entG0_end.X, entG0_end.Y, entG0_end.X1, entG0_end.Y1, IndexPts, True)


                End If
                SnifNum = True
            End If


        End Function


        ''' <summary>
        ''' Renders the drawing into a new E_Width × E_Height bitmap: stock, axis, the Entitys
        ''' shapes with Origine and zoom, then the origin mark, each layer over the previous. The
        ''' Graphics object is disposed; the caller owns the returned image.
        ''' </summary>
        Public Function CreateProfil() As Image
            Dim tmp_img As New Bitmap(E_Width, E_Height)
            Dim g As Graphics = Graphics.FromImage(tmp_img)
            Dim cont As Drawing2D.GraphicsContainer = g.BeginContainer

            g.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed
            ServiceDrawing.PaintBrut(g)

            ServiceDrawing.PaintAxe(g)


            If Entitys IsNot Nothing Then
                Entitys.Paint(g, Origine, zoom)
            End If

            ServiceDrawing.PaintOrigine(g, Origine)

            g.EndContainer(cont)
            g.Dispose()

            Return tmp_img


        End Function

        ''' <summary>
        ''' Counts matches as the upper bound of a case-sensitive Split, which has one more part
        ''' than matches: "N10 G77 N20 N30" with "N" gives 3. An empty search string returns 0.
        ''' </summary>
        Public Function InstanceCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Long
            ' Check that the string is not zero length.
            ' If it is, the function returns 0.
            If Len(StringToFind) Then
                ' Split the StringToSearch variable at the StringToFind
                ' variable and return the upper boundary of the resulting
                ' array.
                InstanceCount = UBound(Split(StringToSearch, StringToFind, , _
                vbBinaryCompare), 1)
            End If
        End Function

    End Class
End Namespace
