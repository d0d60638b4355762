' Simulates a milling CNC program held in SessionProg. The constructor loads the source, guesses
' the controller dialect and runs two passes: TransposeToDraw rebuilds Entitys with one line or
' arc per motion line, then TransposeToTarget walks the lines again to sample the tool path into
' the parallel Traject arrays and add drilling, pocket and hole-circle entities. Both passes share
' modal state kept in fields (points, offsets, modes, rotation, active cycle) that RecupVals
' updates before each line's geometry is built, so lines must be handled in program order.
' Subprogram, repeat and jump codes re-enter the per-line handlers on other lines. Ecran_Recadre
' and CreateProfil fit and render the result as a bitmap.
Imports SIMUL_CNC.FAST_MTH
Imports System.Drawing.Drawing2D

Namespace SIMUL_CNC.FAST_CNC_Milling

    Public Class CEngineMilling
        ''' <summary>
        ''' Replaced by a new collection at the start of TransposeToDraw; TransposeToTarget and the
        ''' cycle helpers only append to it, and Ajuste_Recadre walks it to fit the view.
        ''' </summary>
        Public Entitys As CEntityFs

        ''' <summary>
        ''' OldPoint is the start of the move on the current line and ThisPoint its end; after a
        ''' motion line is handled, ThisPoint is copied into OldPoint axis by axis, so axes missing
        ''' from the next line inherit these values.
        ''' </summary>
        Public OldPoint As Point3D 'derniere position
        Public ThisPoint As Point3D 'la  position en cours
        ''' <summary>
        ''' Last point written to the sampled trajectory; TraiteTargetLine repeats it four times at
        ''' the start of each line, and the drilling, line and arc generators overwrite it as they
        ''' emit points.
        ''' </summary>
        Public LastTargetPoint As Point3D
        ''' <summary>
        ''' Offset from a G52 line, added to every X, Y, Z word read by trouveCoordoG17/G18 and to
        ''' I/J centres; both passes reset it to zero at their start.
        ''' </summary>
        Public DecalagePoint As Point3D
        ''' <summary>
        ''' Work origin set by a G55 to G59 line, from that line's words or from the G55G59 table,
        ''' and added to every absolute coordinate; neither pass resets it.
        ''' </summary>
        Public OriginePoint As Point3D
        Public ActualInterpolation As String 'G0 ,G1, G2 ,G3
        Public ActualDec As String 'G40 ,G41,G42
        Public ActualPositionMode As String 'G90 G91 G92
        ''' <summary>
        ''' Plane selector compared exactly in RecupVals: G17 reads X/Y/Z as written, G18 swaps the
        ''' Y and Z words, and any other value leaves ThisPoint untouched for the line.
        ''' </summary>
        Public ActualG17 As String = "G17"
        ''' <summary>
        ''' Radius from the most recent R word, kept across lines until another R appears; arcs
        ''' written with R use it.
        ''' </summary>
        Public R As Single
        ''' <summary>
        ''' Arc centre read from I/J plus DecalagePoint; TrouveArcEntityIJ may rewrite it in place
        ''' as OldPoint plus the offset, so after an arc it holds the absolute centre.
        ''' </summary>
        Public IJ As PointF

        ''' <summary>
        ''' Set by TrouveLimite to 70% of the smaller of width over span and height over twice MaxX.
        ''' </summary>
        Public zoom As Single = 1 'facteur d'application d'echelle'
        Public FormPr As FormP
        ''' <summary>
        ''' Screen origin in pixels; TrouveLimite sets its X, Ecran_Recadre sets both, and
        ''' CreateProfil passes it to the painters.
        ''' </summary>
        Public origine As PointF

        ''' <summary>
        ''' Parallel trajectory buffers indexed by TrajectInt: source line index, XY, Z, tool and
        ''' spindle string for each sampled point. AddPointTraject stops writing at index 20000, so
        ''' only the first 20001 slots of each array are ever filled.
        ''' </summary>
        Public TrajectNumLigne(600000) As Int32 'numero de ligne (zone de traject )
        Public Traject(100000) As PointF 'point de la trajectoire (double)
        Public TrajectZ(100000) As Single 'point de la trajectoire (Z) Single
        ''' <summary>
        ''' Count of stored trajectory points and next free slot; TrouveLimite resets it to 0, which
        ''' is how TransposeToDraw clears the trajectory before TransposeToTarget refills it.
        ''' </summary>
        Public TrajectInt As Int32 'Numero de trajectoire en cours
        Public TrajectEvol As Int32 = -1 'Numero de trajectoire en cours
        Public Vitesse As Int32 = 1
        Public NumTool(100000) As Int32
        Public TurnBroche(100000) As String
        ''' <summary>
        ''' Copied unchanged into TurnBroche for each trajectory point.
        ''' </summary>
        Public BrocheTurn As String

        ''' <summary>
        ''' T number taken from the last M6 line; stamped on entities and points and used to look up
        ''' the tool radius. Genere_Traject_Ligne replaces values above 200 with 1 when compensation
        ''' is active.
        ''' </summary>
        Public ToolActive As Int32 = 0

        ''' <summary>
        ''' Bitmap size in pixels for CreateProfil and the target box that Ajuste_Recadre fits the
        ''' drawing into.
        ''' </summary>
        Public E_Width As Int32 = 800
        Public E_Height As Int32 = 600
        ''' <summary>
        ''' Extents gathered by TrouveLimite. Despite the Z names, MinZ/MaxZ and G1_MinZ/G1_MaxZ
        ''' track X values, MaxX tracks X and G1_MaxX tracks Y; after the scan the min and max
        ''' values are stored as absolute values.
        ''' </summary>
        Public MinZ As Single = 0
        Public MaxZ As Single = 0
        Public MaxX As Single = 0
        Public LargZ As Single = 0
        Public G1_MinZ As Single = 0
        Public G1_MaxZ As Single = 0
        Public G1_MaxX As Single = 0
        Public G1_LargZ As Single = 0
        ''' <summary>
        ''' Signed G1_MinZ, saved before TrouveLimite turns the extents into absolute values.
        ''' </summary>
        Public Rect_Z As Single = 0

        ''' <summary>
        ''' N number of the line being processed, cleared to 0 before each line and copied into the
        ''' entities it produces.
        ''' </summary>
        Public ActualN As Int32 = 0
        ''' <summary>
        ''' Active drilling cycle. While it holds G81 to G84, TraiteTargetLine turns every motion
        ''' line into a drill at the new XY; G80 and M6 lines end it.
        ''' </summary>
        Public ActualCycleG As String = ""
        ''' <summary>
        ''' Start and end heights of the active drilling cycle, taken from ER and Z on the line that
        ''' opened it; both default to the current Z.
        ''' </summary>
        Private G81_er_z As Single = 0
        Private G81_end_z As Single = 0


        Public SessionProg As CProgrammeSession
        Public FunctionTools As CFunctionTools
        Public FunctionGeo As CFunctionGeo
        Public ServiceDrawing As CDrawing
        Public ServiceDrawing3D As CDrawing3D
        Public ReadVariables As LectureVariables

        Public FormGeneral As FormP

        ''' <summary>
        ''' When False, Ajuste_Recadre projects every point with Z = 0.
        ''' </summary>
        Public mode3D As Boolean
        ''' <summary>
        ''' Controller dialect label chosen by TrouveLangArmoire; several codes are handled only for
        ''' a given label, and findExtraLanguage can override the guess.
        ''' </summary>
        Public LangArmoire As String
        ''' <summary>
        ''' Coordinate rotation in degrees about (0,0) set by ED words; 0 and 360 both mean no
        ''' rotation.
        ''' </summary>
        Public ED_ROT As Single = 0
        ''' <summary>
        ''' Last line handled by TransposeToTarget. During TraiteTargetLine it still holds the
        ''' previous line, which the hole-circle test relies on. The loops declare locals of the
        ''' same name, so only the assignment through Me touches this field.
        ''' </summary>
        Public old_str_ligne As String
        Public work_str_ligne As String
        ''' <summary>
        ''' Stored origins: rows 0 to 4 for G55 to G59 via renvoiNbOri, columns 0, 1, 2 for X, Y, Z;
        ''' read when a G55 to G59 line omits an axis.
        ''' </summary>
        Friend G55G59(4, 2) As Single
        ''' <summary>
        ''' Counts every G79 jump over the object's life; TraiteG79 ignores jumps after the 50th and
        ''' neither pass resets it.
        ''' </summary>
        Private loopInfG79 As Integer = 0

#Region "initialisation"

        ''' <summary>
        ''' True while TraiteG77H walks a subprogram, so TraiteG79 moves ID_index_Sub instead of the
        ''' main cursor ID_index.
        ''' </summary>
        Private issubprogramme As Boolean = False
        ''' <summary>
        ''' Main line cursor of both passes; a field so that TraiteG79 can move it to make a jump.
        ''' </summary>
        Private ID_index As Integer
        ''' <summary>
        ''' Cursor of the subprogram walk in TraiteG77H, also moved by TraiteG79 while
        ''' issubprogramme is set.
        ''' </summary>
        Private ID_index_Sub As Integer
        ''' <summary>
        ''' Count of G79 lines handled in the current pass, capped at 5000 in TraiteTargetLine.
        ''' </summary>
        Private loopInf As Integer

        ''' <summary>
        ''' Builds the helper services, each given this engine, but loads no program; TrajectEvol
        ''' and ToolActive repeat their field defaults.
        ''' </summary>
        Public Sub New()

            DecalagePoint = New Point3D(0, 0, 0)
            OriginePoint = New Point3D(0, 0, 0)
            TrajectEvol = -1
            ToolActive = 0
            SessionProg = New CProgrammeSession(Me)
            FunctionTools = New CFunctionTools(Me)
            FunctionGeo = New CFunctionGeo(Me)
            ServiceDrawing = New CDrawing(Me)
            ServiceDrawing3D = New CDrawing3D(Me)
            ReadVariables = New LectureVariables

        End Sub

        ''' <summary>
        ''' Order matters: RangeProg must fill LigneCNC before the dialect is guessed, the dialect
        ''' gates codes in both passes, and TransposeToDraw must run first because it creates
        ''' Entitys and, through TrouveLimite, resets the TrajectInt that TransposeToTarget appends
        ''' to. W and H set the bitmap size.
        ''' </summary>
        Public Sub New(ByVal SourceCNC As String, ByVal W As Int32, ByVal H As Int32, ByVal DecalageMandrin As Int32)
            Me.E_Width = W
            Me.E_Height = H
            DecalagePoint = New Point3D(0, 0, 0)
            OriginePoint = New Point3D(0, 0, 0)
            TrajectEvol = -1
            ToolActive = 0
            SessionProg = New CProgrammeSession(Me)
            FunctionTools = New CFunctionTools(Me)
            FunctionGeo = New CFunctionGeo(Me)
            ServiceDrawing = New CDrawing(Me)
            ServiceDrawing3D = New CDrawing3D(Me)
            ReadVariables = New LectureVariables
            SessionProg.RangeProg(SourceCNC)

            TrouveLangArmoire(SourceCNC)
            TransposeToDraw()
            TransposeToTarget()
        End Sub

        Public Sub TrouveLimite()
            Dim i As Int32
            TrajectInt = 0
            ' Sentinels that any real coordinate replaces.
            MinZ = 2000
            MaxZ = -2000
            MaxX = 0
            G1_MinZ = 2000
            G1_MaxZ = -2000
            G1_MaxX = 0
            ThisPoint = New Point3D(0, 0, 0)
            OldPoint = New Point3D(0, 0, 0)
            While SessionProg.LigneCNC(i) <> ""
                Dim old_str_ligne As String = SessionProg.LigneCNC(i)
                ' Mode detection by substring with a trailing space; the tests run in order so a
                ' later match wins, and G4 clears the mode so a dwell line's words are ignored.
                ' Lines with no code keep the previous mode.
                If old_str_ligne.IndexOf("G1 ") <> -1 Then ActualInterpolation = "G1"
                If old_str_ligne.IndexOf("G0 ") <> -1 Then ActualInterpolation = "G0"
                If old_str_ligne.IndexOf("G2 ") <> -1 Then ActualInterpolation = "G2"
                If old_str_ligne.IndexOf("G3 ") <> -1 Then ActualInterpolation = "G3"
                If old_str_ligne.IndexOf("G4 ") <> -1 Then ActualInterpolation = ""
                If ActualInterpolation <> "" Then
                    If old_str_ligne.IndexOf("Y") <> -1 Then
                        ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", SessionProg.LigneCNC(i))
                    Else
                        ThisPoint.Y = OldPoint.X
                    End If

                    If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                    If ThisPoint.X > MaxZ Then MaxZ = ThisPoint.X
                    If old_str_ligne.IndexOf("X") <> -1 Then
                        ThisPoint.X = FunctionTools.TrouvevalLigne("X", SessionProg.LigneCNC(i))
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
                ' Hard stop once line index 20001 has been read, whatever the program length.
                If i > 20000 Then Exit Sub
                i += 1
            End While
            Rect_Z = G1_MinZ

            ' Making both ends positive lets LargZ be the full span when the range straddles 0:
            ' −10 and 90 give 10 + 90 = 100.
            If G1_MinZ < 0 Then G1_MinZ *= -1
            If G1_MaxZ < 0 Then G1_MaxZ *= -1
            If MinZ < 0 Then MinZ *= -1
            If MaxZ < 0 Then MaxZ *= -1

            LargZ = MaxZ + MinZ
            G1_LargZ = G1_MaxZ + G1_MinZ
            ' Example: LargZ 100 and E_Width 800 give 8, scaled to 5.6; MaxX 50 and E_Height 600
            ' give 600/100 = 6, scaled to 4.2; the smaller, 4.2, wins, and with MinZ 10 origine.X
            ' becomes 10 × 4.2 + 100 = 142.
            zoom = E_Width / LargZ
            zoom = (zoom * 0.7)
            Dim z As Single = E_Height / (MaxX * 2)
            z = (z * 0.7)
            If z < zoom Then zoom = z
            origine.X = ((MinZ) * zoom) + 100

        End Sub

        ''' <summary>
        ''' First pass: rebuilds Entitys with one line or arc per motion line, for display. It
        ''' starts from Z 50 with offset, rotation and cycle cleared, and stops at the first blank
        ''' line, an end code, or NbLigne.
        ''' </summary>
        Public Sub TransposeToDraw()
            Dim index As Integer = 0
            Dim incrx As Integer
            TrouveLimite()
            Entitys = New CEntityFs
            incrx = 1
            ED_ROT = 0
            DecalagePoint = New Point3D(0, 0, 0)
            ThisPoint = New Point3D(0, 0, 50)
            OldPoint = New Point3D(0, 0, 50)
            ActualCycleG = ""
            ID_index = 0
            loopInf = 0
            While SessionProg.LigneCNC(ID_index).Trim <> ""
                ActualN = 0
                Dim old_str_ligne As String = SessionProg.LigneCNC(ID_index)
                ' An end code stops the pass at once, leaving later lines unread.
                If isEndLine(old_str_ligne) Then Exit Sub
                If lineIsOK(old_str_ligne) Then
                    TraiteDrawLigne(old_str_ligne, ID_index)
                End If

                If ID_index > 30 And SessionProg.NbLigne > 20000 Then
                    incrx = AppConfig.maxEvol
                    If SessionProg.NbLigne > 100000 Then incrx = 2
                End If
                ID_index += incrx

                ' Calls FormG.runAnim after the first 101 lines and then every 100 lines.
                If index > 100 Then
                    FormG.runAnim()
                    index = 0
                End If
                index += 1
                If ID_index >= SessionProg.NbLigne Then Exit Sub
            End While
        End Sub

        ''' <summary>
        ''' Handles one line for display: RecupVals first updates modal state and ThisPoint, then
        ''' subprogram calls and tool changes are processed, then an entity from OldPoint to
        ''' ThisPoint is added for the current mode.
        ''' </summary>
        Public Sub TraiteDrawLigne(ByVal StrLigne As String, ByVal IndexPts As Integer)
            RecupVals(StrLigne)
            ' G64 and G65 lines carry N as a range or parameter word, so their N is not taken as
            ' the block number.
            If StrLigne.IndexOf("G64 ") = -1 And StrLigne.IndexOf("G65 ") = -1 And StrLigne.IndexOf("N") <> -1 Then
                ActualN = FunctionTools.TrouvevalLigne("N", StrLigne)
            End If
            ' Called subprograms are walked in draw mode before the rest of this line is handled,
            ' so this line's entity starts from wherever the subprogram left OldPoint and
            ' ThisPoint.
            If StrLigne.IndexOf("M98 ") <> -1 And StrLigne.IndexOf(" P") <> -1 Then
                TraiteM98(StrLigne, True)
            End If
            If StrLigne.IndexOf("G65 ") <> -1 And StrLigne.IndexOf(" P") <> -1 Then
                TraiteG65(StrLigne, True)
            End If

            ' M6 takes its tool number from the T word on the same line and cancels any drilling
            ' cycle.
            If StrLigne.IndexOf("M6 ") <> -1 Then

                ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
                ActualCycleG = ""

            End If
            If StrLigne.IndexOf("G80 ") <> -1 Then ActualCycleG = ""

            ' No entity when no mode is active (start of program or after G4); OldPoint then also
            ' stays where it was.
            If ActualInterpolation <> "" Then
                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then

                    Dim linx As CEntityF = New CEntityF(1)
                    linx.X = OldPoint.X
                    linx.Y = OldPoint.Y
                    linx.Z = OldPoint.Z
                    linx.X1 = ThisPoint.X
                    linx.Y1 = ThisPoint.Y
                    linx.Z1 = ThisPoint.Z
                    linx.N = ActualN
                    linx.T = ToolActive
                    linx.Ligne = StrLigne
                    ' Rapids are tagged G0 and drawn blue; Ajuste_Recadre leaves them out of the
                    ' fitting box.
                    If ActualInterpolation = "G0" Then
                        linx.G2G3 = "G0"
                        linx.ColorTrait = Color.Blue
                    End If
                    Entitys.Add(linx)
                End If
                If ActualInterpolation = "G2" Or ActualInterpolation = "G3" Then

                    Dim arcx As CEntityF = New CEntityF(3)
                    If StrLigne.IndexOf(" R") <> -1 Then arcx = TrouveArcEntity(R, ActualInterpolation, False, IndexPts)
                    If StrLigne.IndexOf(" I") <> -1 Then arcx = TrouveArcEntityIJ(ActualInterpolation, False, IndexPts)
                    If arcx IsNot Nothing Then
                        arcx.Z = ThisPoint.Z
                        arcx.G2G3 = ActualInterpolation.Trim.ToUpper
                        arcx.N = ActualN
                        arcx.T = ToolActive
                        arcx.Ligne = StrLigne
                        Entitys.Add(arcx)
                    End If
                End If
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                OldPoint.Z = ThisPoint.Z
            End If
        End Sub

        ''' <summary>
        ''' Second pass: walks the lines again to build the sampled trajectory and the drilling,
        ''' pocket and hole-circle entities, honouring subprogram calls and G79 jumps. It appends to
        ''' the Entitys and TrajectInt left by TransposeToDraw, so it must run after it.
        ''' </summary>
        Public Sub TransposeToTarget()
            Dim index As Integer = 0


            ThisPoint = New Point3D(0, 0, 50)
            OldPoint = New Point3D(0, 0, 50)
            LastTargetPoint = New Point3D(0, 0, 50)
            DecalagePoint = New Point3D(0, 0, 0)
            ED_ROT = 0
            ActualCycleG = ""
            ID_index = 0
            loopInf = 0
            ActualDec = "G40"

            ' Stops at the first empty line or an end code; unlike the draw pass it has no NbLigne
            ' bound and does not trim the line.
            While SessionProg.LigneCNC(ID_index) <> ""
                ActualN = 0

                Dim old_str_ligne As String = SessionProg.LigneCNC(ID_index)
                If isEndLine(old_str_ligne) Then Exit Sub
                If lineIsOK(old_str_ligne) Then
                    TraiteTargetLine(old_str_ligne, ID_index)
                    Me.old_str_ligne = old_str_ligne

                End If

                If index > 100 Then
                    FormG.runAnim()
                    index = 0
                End If
                index += 1
                If ID_index > 30 And SessionProg.NbLigne > 20000 Then

                    ID_index += 5
                End If
                ' After TraiteG79 sets ID_index to the target line minus one, this increment lands
                ' on the target: a jump to the block at index 12 sets 11, then 12.
                ID_index += 1
            End While
        End Sub

        ''' <summary>
        ''' Handles one line for the trajectory. Order matters: RecupVals first updates modal state
        ''' and ThisPoint, loops and subprograms are expanded next, then cycle codes, and only then
        ''' is the line's own move sampled.
        ''' </summary>
        Public Sub TraiteTargetLine(ByVal StrLigne As String, ByVal IndexPts As Integer)
            RecupVals(StrLigne)
            Dim isRepos As Boolean = False
            If StrLigne.IndexOf("Z") <> -1 Then isRepos = True
            If StrLigne.IndexOf("M6") <> -1 Then isRepos = True

            If StrLigne.IndexOf("M3") <> -1 Then isRepos = True
            ' Between the Z test and this missing-axis test every line ends up flagged, so each
            ' call adds four copies of LastTargetPoint ahead of the line's own points.
            If StrLigne.IndexOf("X") = -1 Or StrLigne.IndexOf("Y") = -1 Or StrLigne.IndexOf("Z") = -1 Then isRepos = True


            If isRepos Then
                AddPointTraject(New PointF(LastTargetPoint.X, LastTargetPoint.Y), LastTargetPoint.Z, IndexPts)
                AddPointTraject(New PointF(LastTargetPoint.X, LastTargetPoint.Y), LastTargetPoint.Z, IndexPts)
                AddPointTraject(New PointF(LastTargetPoint.X, LastTargetPoint.Y), LastTargetPoint.Z, IndexPts)
                AddPointTraject(New PointF(LastTargetPoint.X, LastTargetPoint.Y), LastTargetPoint.Z, IndexPts)
            End If
            If LangArmoire = "NUM" Then
                ' Dialect-specific loop codes: G77 with more than one N repeats a block range, G77
                ' with one H runs a numbered subprogram, and G79 jumps, conditionally when the
                ' line holds <, > or =. InstanceCount on 'N10 G77 N20 N30' gives 3.
                If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "N") > 1 Then
                    TraiteG77(StrLigne)

                End If
                If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "H") = 1 Then
                    TraiteG77H(StrLigne, False)
                End If
                ' loopInf caps G79 handling at 5000 per pass, on top of the 50-jump cap inside
                ' TraiteG79.
                If StrLigne.IndexOf("G79 ") <> -1 And StrLigne.IndexOf(" N") <> -1 And loopInf < 5000 Then
                    If StrLigne.IndexOf("<") = -1 And StrLigne.IndexOf(">") = -1 And StrLigne.IndexOf("=") = -1 Then
                        TraiteG79(StrLigne)
                        loopInf += 1
                    Else
                        TraiteG79IF(StrLigne)
                        loopInf += 1
                    End If


                End If
            End If
            If StrLigne.IndexOf("M98 ") <> -1 And StrLigne.IndexOf(" P") <> -1 Then
                TraiteM98(StrLigne, False)
            End If
            If StrLigne.IndexOf("G65 ") <> -1 And StrLigne.IndexOf(" P") <> -1 Then
                TraiteG65(StrLigne, False)
            End If

            ' Sets the cycle to G80, which matches none of G81 to G84, so any drilling cycle ends
            ' on a tool change.
            If StrLigne.IndexOf("M6 ") <> -1 Then

                ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
                ActualCycleG = "G80"
            End If

            ' Pocket cycle: the line must hold G45, X and Z, with EX and EY parsed above zero by
            ' MasqueIsOk.
            If LangArmoire = "NUM" AndAlso MasqueIsOk("G=45;X;Z;EX>0;EY>0", StrLigne) Then lireG45(StrLigne, IndexPts)

            If LangArmoire = "FANUC" Then
                If isFonctionPercage(old_str_ligne) AndAlso MasqueIsOk("G=70;I>0;J>0;L", StrLigne) Then
                    TraiteG70HoleCircle(StrLigne, IndexPts <> 0)
                End If
                If MasqueIsOk("G=12;I>0", StrLigne) Or MasqueIsOk("G=13;I>0", StrLigne) Then TraiteG12(StrLigne, IndexPts)
            End If

            If StrLigne.IndexOf("G80 ") <> -1 Then ActualCycleG = ""

            If ActualInterpolation <> "" Then

                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                ' While a cycle is active, the move to the new XY is drilled from G81_er_z to
                ' G81_end_z; the method returns before the line and arc code and leaves OldPoint.Z
                ' unchanged.
                If ActualCycleG = "G81" Or ActualCycleG = "G82" Or ActualCycleG = "G83" Or ActualCycleG = "G84" Then
                    Dim is_alreadydone As Boolean = False
                    If LangArmoire = "Philips 432" AndAlso MasqueIsOk("G=77;J>0;R>0", StrLigne) Then
                        Dim RR As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                        Dim jj As Single = FunctionTools.TrouvevalLigne("J", StrLigne)
                        Dim ii As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
                        Dim kk As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
                        CreatePercageRotation(New PointF(ThisPoint.X, ThisPoint.Y), R, ii, kk, jj)
                        ActualCycleG = ""
                        is_alreadydone = True
                    End If

                    If Not is_alreadydone Then
                        CreateTargetPercage(New Point3D(ThisPoint.X, ThisPoint.Y, G81_er_z), New Point3D(ThisPoint.X, ThisPoint.Y, G81_end_z), IndexPts)

                        OldPoint.X = ThisPoint.X
                        OldPoint.Y = ThisPoint.Y
                        Exit Sub
                    End If
                Else
                    ' A line that opens a cycle records its heights and cycle code; except for the
                    ' dialect from findExtraLanguage, it also drills at its own XY straight away.
                    If isFonctionPercage(StrLigne) Then
                        G81_er_z = ThisPoint.Z
                        If StrLigne.IndexOf("ER") <> -1 Then G81_er_z = FunctionTools.TrouvevalLigne("ER", StrLigne)
                        G81_end_z = ThisPoint.Z
                        If StrLigne.IndexOf("Z") <> -1 Then G81_end_z = FunctionTools.TrouvevalLigne("Z", StrLigne)
                        If StrLigne.IndexOf("G81 ") <> -1 Then ActualCycleG = "G81"
                        If StrLigne.IndexOf("G82 ") <> -1 Then ActualCycleG = "G82"
                        If StrLigne.IndexOf("G83 ") <> -1 Then ActualCycleG = "G83"
                        If StrLigne.IndexOf("G84 ") <> -1 Then ActualCycleG = "G84"

                        If LangArmoire <> "Philips 432" Then
                            CreateTargetPercage(New Point3D(ThisPoint.X, ThisPoint.Y, G81_er_z), New Point3D(ThisPoint.X, ThisPoint.Y, G81_end_z), IndexPts)
                            OldPoint.X = ThisPoint.X
                            OldPoint.Y = ThisPoint.Y
                            Exit Sub
                        End If

                    Else
                        ' G0 and G1 moves are sampled every 4 units for rapids and every 2 for
                        ' feeds.
                        If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then

                            Dim linx As CEntityF = New CEntityF(1)
                            linx.X = OldPoint.X
                            linx.Y = OldPoint.Y
                            linx.Z = OldPoint.Z
                            linx.X1 = ThisPoint.X
                            linx.Y1 = ThisPoint.Y
                            linx.Z1 = ThisPoint.Z
                            linx.N = ActualN
                            linx.T = ToolActive
                            linx.Ligne = StrLigne
                            If StrLigne.IndexOf("G0 ") = -1 Then
                                Genere_Traject_Ligne(linx.X, linx.Y, linx.X1, linx.Y1, linx.Z, linx.Z1, IndexPts, False)
                            Else
                                Genere_Traject_Ligne(linx.X, linx.Y, linx.X1, linx.Y1, linx.Z, linx.Z1, IndexPts, True)
                            End If

                            ' The entity is kept only under a rotation other than 0 or 360;
                            ' unrotated moves rely on the entities TransposeToDraw already added.
                            If linx IsNot Nothing And ED_ROT <> 0 And ED_ROT <> 360 Then
                                If ActualInterpolation = "G0" Then
                                    linx.G2G3 = "G0"
                                    linx.ColorTrait = Color.Blue
                                End If
                                linx.Ligne = StrLigne
                                Entitys.Add(linx)
                            End If
                        End If
                        ' Arc sampling here needs G2 or G3 written on the line itself, whereas the
                        ' draw pass follows the modal ActualInterpolation.
                        If StrLigne.IndexOf("G2 ") <> -1 Or StrLigne.IndexOf("G3 ") <> -1 Then

                            Dim arcx As CEntityF = New CEntityF(3)
                            If StrLigne.IndexOf(" R") <> -1 Then arcx = TrouveArcEntity(R, ActualInterpolation, True, IndexPts)
                            If StrLigne.IndexOf(" I") <> -1 Then arcx = TrouveArcEntityIJ(ActualInterpolation, True, IndexPts)
                            If arcx IsNot Nothing And ED_ROT <> 0 And ED_ROT <> 360 Then
                                arcx.Z = ThisPoint.Z
                                arcx.G2G3 = ActualInterpolation.Trim.ToUpper
                                arcx.T = ToolActive
                                arcx.N = ActualN
                                arcx.Ligne = StrLigne
                                Entitys.Add(arcx)
                            End If

                        End If
                        OldPoint.X = ThisPoint.X
                        OldPoint.Y = ThisPoint.Y
                        OldPoint.Z = ThisPoint.Z
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Lines whose first character is / or $ are skipped by both passes; an empty string
        ''' passes.
        ''' </summary>
        Public Function lineIsOK(ByVal StrLigne As String) As Boolean
            If Mid(StrLigne, 1, 1) = "/" Then Return False
            If Mid(StrLigne, 1, 1) = "$" Then Return False
            Return True
        End Function
        ''' <summary>
        ''' Updates modal state and ThisPoint from one line; both passes call it first. Lines with #
        ''' and = are executed as variable scripts, other # lines get their references replaced. The
        ''' replaced text is only seen inside this method, as the caller's string is passed ByVal.
        ''' </summary>
        Private Sub RecupVals(ByVal StrLigne As String)

            If StrLigne.IndexOf("#") <> -1 Then
                If StrLigne.IndexOf("=") <> -1 Then
                    ReadVariables.ExecuteScript(StrLigne)
                Else
                    StrLigne = ReadVariables.ReplaceByVal(StrLigne)

                End If

            End If
            ' Same ordered substring tests as TrouveLimite; G40 to G42 set compensation, and
            ' G90/G91 also match when followed by ;.
            If StrLigne.IndexOf("G1 ") <> -1 Then ActualInterpolation = "G1"
            If StrLigne.IndexOf("G0 ") <> -1 Then ActualInterpolation = "G0"
            If StrLigne.IndexOf("G2 ") <> -1 Then ActualInterpolation = "G2"
            If StrLigne.IndexOf("G3 ") <> -1 Then ActualInterpolation = "G3"
            If StrLigne.IndexOf("G4 ") <> -1 Then ActualInterpolation = ""
            If StrLigne.IndexOf("G40 ") <> -1 Then ActualDec = "G40"
            If StrLigne.IndexOf("G41 ") <> -1 Then ActualDec = "G41"
            If StrLigne.IndexOf("G42 ") <> -1 Then ActualDec = "G42"
            If StrLigne.IndexOf("G90 ") <> -1 Or StrLigne.IndexOf("G90;") <> -1 Then ActualPositionMode = "G90"
            If StrLigne.IndexOf("G91 ") <> -1 Or StrLigne.IndexOf("G91;") <> -1 Then ActualPositionMode = "G91"


            If StrLigne.IndexOf("G17 ") <> -1 Then ActualG17 = "G17"
            If StrLigne.IndexOf("G18 ") <> -1 Then ActualG17 = "G18"
            If StrLigne.IndexOf("G19 ") <> -1 Then ActualG17 = "G19"

            ' A G52 line only changes DecalagePoint, axis by axis, and reads no move.
            If StrLigne.IndexOf("G52 ") <> -1 Then
                If StrLigne.IndexOf("X") <> -1 Then DecalagePoint.X = FunctionTools.TrouvevalLigne("X", StrLigne)
                If StrLigne.IndexOf("Y") <> -1 Then DecalagePoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne)
                If StrLigne.IndexOf("Z") <> -1 Then DecalagePoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)

            Else

                ''''''''''''''''''''''''''''''''''' absolue relative ''''''''''''''''''''''''
                If LangArmoire = "FANUC" Then
                    ' Incremental U, V, W words are added to OldPoint for the matching axis.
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

                ' A G55 to G59 line with coordinates sets the origin, and the rest of the line is
                ' not read as a move.
                If RepereOrigine(StrLigne) Then Exit Sub
                Dim incrAll As Boolean = True
                ' ED sets the rotation: added under G91, replaced otherwise. incrAll then keeps
                ' the same line's coordinates from being rotated.
                If LangArmoire = "NUM" AndAlso StrLigne.IndexOf("ED") <> -1 Then
                    If ActualPositionMode = "G91" Then
                        ED_ROT = ED_ROT + FunctionTools.TrouvevalLigne("ED", StrLigne)
                    Else
                        ED_ROT = FunctionTools.TrouvevalLigne("ED", StrLigne)
                    End If
                    incrAll = False
                End If
                ' Coordinates are read only while a mode is active or on a G81 line.
                If ActualInterpolation <> "" Or StrLigne.IndexOf("G81 ") <> -1 Then
                    If ActualG17 = "G17" Then trouveCoordoG17(StrLigne)
                    If ActualG17 = "G18" Then trouveCoordoG18(StrLigne)

                    ' I/J are taken as a centre only when the line has no R; without J, IJ.Y keeps
                    ' its previous value.
                    If StrLigne.IndexOf("I") <> -1 And StrLigne.IndexOf("R") = -1 Then
                        IJ.X = FunctionTools.TrouvevalLigne("I", StrLigne) + DecalagePoint.X
                        If StrLigne.IndexOf("J") <> -1 Then IJ.Y = FunctionTools.TrouvevalLigne("J", StrLigne) + DecalagePoint.Y
                    End If

                    If StrLigne.IndexOf("R") <> -1 Then
                        R = FunctionTools.TrouvevalLigne("R", StrLigne)
                    End If

                    ' Rotates ThisPoint about (0,0) by ED_ROT, but only the axes written on the
                    ' line take the rotated values. Example: ED_ROT 90 with X10 Y0 gives X 0, Y
                    ' 10.
                    If ED_ROT <> 0 And ED_ROT <> 360 And incrAll Then
                        Dim p0 As PointF = New PointF(0, 0)
                        Dim newpoint As Point3D = rotationpoint(p0, ThisPoint, ED_ROT)
                        If StrLigne.IndexOf("X") <> -1 Then ThisPoint.X = newpoint.X
                        If StrLigne.IndexOf("Y") <> -1 Then ThisPoint.Y = newpoint.Y
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Copies each letter word of a G65 line into macro parameters #1 to #26 by alphabet
        ''' position, so ' X5' gives #24 = 5. A letter counts only when a space precedes it; the
        ''' line's own G and P words are copied too, into #7 and #16.
        ''' </summary>
        Private Sub TransformG65Vars(ByVal StrLigne As String)
            Dim Alph As String
            Alph = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"

            For i = 1 To 26 Step 1
                Dim currentstr As String = Mid(Alph, i, 1)
                If StrLigne.IndexOf(" " & currentstr) <> -1 Then
                    ReadVariables.Params("#" & CStr(i)) = FunctionTools.TrouvevalLigne(currentstr, StrLigne).ToString
                End If

            Next
        End Sub

        ''' <summary>
        ''' Reads XY-plane coordinates: absolute values get the G52 offset and work origin added,
        ''' G91 values are added to OldPoint, and missing axes inherit OldPoint.
        ''' </summary>
        Private Sub trouveCoordoG17(ByVal StrLigne As String)
            If StrLigne.IndexOf("X") <> -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X
                If ActualPositionMode = "G91" Then ThisPoint.X = OldPoint.X + ThisPoint.X
            ElseIf StrLigne.IndexOf("EA") <> -1 And StrLigne.IndexOf("Y") <> -1 Then
                ThisPoint.X = trouveEA_X(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), FunctionTools.TrouvevalLigne("Y", StrLigne))
            Else
                ThisPoint.X = OldPoint.X
            End If
            If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

            If StrLigne.IndexOf("Y") <> -1 Then
                ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Y + OriginePoint.Y
                If ActualPositionMode = "G91" Then ThisPoint.Y = OldPoint.Y + ThisPoint.Y
            ElseIf StrLigne.IndexOf("EA") <> -1 And StrLigne.IndexOf("X") <> -1 Then
                ThisPoint.Y = trouveEA_Y(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), ThisPoint.X)
            Else
                ThisPoint.Y = OldPoint.Y
            End If

            If StrLigne.IndexOf("Z") <> -1 Then
                ThisPoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Z + OriginePoint.Z
                If ActualPositionMode = "G91" Then ThisPoint.Z = OldPoint.Z + ThisPoint.Z
            Else
                ThisPoint.Z = OldPoint.Z
            End If

        End Sub

        ''' <summary>
        ''' XZ-plane reading: the Y word drives ThisPoint.Z and the Z word drives ThisPoint.Y, each
        ''' with the matching offset, so that plane lands in the XY fields used for drawing.
        ''' </summary>
        Private Sub trouveCoordoG18(ByVal StrLigne As String)
            If StrLigne.IndexOf("X") <> -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X
                If ActualPositionMode = "G91" Then ThisPoint.X = OldPoint.X + ThisPoint.X
            Else
                ThisPoint.X = OldPoint.X
            End If
            If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

            If StrLigne.IndexOf("Y") <> -1 Then
                ThisPoint.Z = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Z + OriginePoint.Z
                If ActualPositionMode = "G91" Then ThisPoint.Z = OldPoint.Z + ThisPoint.Z
            Else
                ThisPoint.Z = OldPoint.Z
            End If

            If StrLigne.IndexOf("Z") <> -1 Then
                ThisPoint.Y = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Y + OriginePoint.Y
                If ActualPositionMode = "G91" Then ThisPoint.Y = OldPoint.Y + ThisPoint.Y
            Else
                ThisPoint.Y = OldPoint.Y
            End If
        End Sub

        ''' <summary>
        ''' M30, M2 and M02 count only when followed by a space or ;, so one written last on a line
        ''' with nothing after it is not seen.
        ''' </summary>
        Private Function isEndLine(ByVal StrLigne As String) As Boolean
            If StrLigne.IndexOf("M30 ") <> -1 Or
               StrLigne.IndexOf("M30;") <> -1 Or
               StrLigne.IndexOf("M2;") <> -1 Or
               StrLigne.IndexOf("M02;") <> -1 Or
               StrLigne.IndexOf("M2 ") <> -1 Or
               StrLigne.IndexOf("M02 ") <> -1 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Tries G55 to G59 in turn, so each code present updates OriginePoint and the last one
        ''' wins; returns True if any of them carried coordinates.
        ''' </summary>
        Private Function RepereOrigine(ByVal St As String) As Boolean
            Dim retour As Boolean = False
            If activeOrigine("G55", St) Then retour = True
            If activeOrigine("G56", St) Then retour = True
            If activeOrigine("G57", St) Then retour = True
            If activeOrigine("G58", St) Then retour = True
            If activeOrigine("G59", St) Then retour = True
            Return retour
        End Function

        ''' <summary>
        ''' With coordinates, axes on the line are taken as written and missing ones come from the
        ''' table row; without, the whole row is loaded. Only the first case returns True, so a bare
        ''' origin call still lets RecupVals read the line as a move.
        ''' </summary>
        Private Function activeOrigine(ByVal fct As String, ByVal St As String) As Boolean
            Dim v As Boolean = False
            If St.IndexOf(fct & " ") <> -1 Then
                If St.IndexOf("X") <> -1 Or St.IndexOf("Y") <> -1 Or St.IndexOf("Z") <> -1 Then
                    v = True
                    If St.IndexOf("X") <> -1 Then OriginePoint.X = FunctionTools.TrouvevalLigne("X", St) Else OriginePoint.X = G55G59(renvoiNbOri(fct), 0)
                    If St.IndexOf("Y") <> -1 Then OriginePoint.Y = FunctionTools.TrouvevalLigne("Y", St) Else OriginePoint.Y = G55G59(renvoiNbOri(fct), 1)
                    If St.IndexOf("Z") <> -1 Then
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

            Return v
        End Function

        ''' <summary>
        ''' Row index into G55G59; unknown codes fall back to row 0.
        ''' </summary>
        Private Function renvoiNbOri(ByVal fct As String) As Integer
            If fct = "G55" Then Return 0
            If fct = "G56" Then Return 1
            If fct = "G57" Then Return 2
            If fct = "G58" Then Return 3
            If fct = "G59" Then Return 4
            Return 0
        End Function
#End Region

#Region "Divers Fonctions Geometriques"

        ''' <summary>
        ''' Conversion factors that each geometric method below resets before use: radians holds
        ''' π/180 and degrées 180/π.
        ''' </summary>
        Public radians As Single
        Public degrées As Single

        ''' <summary>
        ''' Y = p2.Y + (X − p2.X)·tan(EA), with EA in degrees: from (0,0), EA 30 and X 10 give about
        ''' 5.77.
        ''' </summary>
        Public Function trouveEA_Y(ByRef p2 As Point3D, ByVal EA As Single, ByVal X As Single) As Single
            radians = Math.PI / 180
            Dim Y As Single = 0
            Dim d1 As Single = X - p2.X
            EA = EA * radians
            Y = d1 * Math.Tan(EA)
            Y = p2.Y + Y
            Return Y
        End Function

        ''' <summary>
        ''' X = p2.X + (Y − p2.Y)/tan(EA), the inverse of trouveEA_Y.
        ''' </summary>
        Public Function trouveEA_X(ByRef p2 As Point3D, ByVal EA As Single, ByVal Y As Single) As Single
            radians = Math.PI / 180
            Dim X As Single = 0
            Dim d1 As Single = Y - p2.Y
            EA = EA * radians
            X = d1 / Math.Tan(EA)
            X = p2.X + X
            Return X
        End Function

        ''' <summary>
        ''' Rotates p2 about pcentre by angle degrees in polar form: agl2L gives its current angle,
        ''' the angle is added, and the point is rebuilt at the same distance. Z is kept and the
        ''' ByRef arguments are not changed.
        ''' </summary>
        Public Function rotationpoint(ByRef pcentre As PointF, ByRef p2 As Point3D, ByRef angle As Single) As Point3D
            radians = Math.PI / 180
            degrées = 180 / Math.PI
            Dim longX As Single = p2.X - pcentre.X
            Dim longY As Single = p2.Y - pcentre.Y
            Dim dis As Single
            Dim a1 As Single = agl2L(longX, longY)
            a1 += (angle * radians)
            longX *= longX
            longY *= longY
            dis = Math.Sqrt(longX + longY)
            Dim exx As Point3D = New Point3D(0, 0, p2.Z) With {
                .X = pcentre.X + (dis * Math.Cos(a1)),
                .Y = pcentre.Y + (dis * Math.Sin(a1))
            }

            Return exx
        End Function

        ''' <summary>
        ''' Plain Euclidean distance between the two points.
        ''' </summary>
        Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
            Dim p1 As Single = (x1 - x2) * (x1 - x2)
            Dim p2 As Single = (y1 - y2) * (y1 - y2)
            Return Math.Sqrt(p1 + p2)
        End Function

        ''' <summary>
        ''' Angle of the vector (longX, longY) in radians within [0, 2π), picked by quadrant because
        ''' Atan alone covers only half a turn. Example: (−1, 1) gives π/2 + atan(−1) + π/2 = 3π/4,
        ''' 135°. Axis-aligned vectors get exact values; (0,0) returns Nothing, which becomes 0 when
        ''' used as a number.
        ''' </summary>
        Public Function agl2L(ByRef longX As Single, ByRef longY As Single)
            radians = Math.PI / 180
            degrées = 180 / Math.PI
            If longX < 0 And longY > 0 Then
                Return (90 * radians) + Math.Atan(longY / longX) + (90 * radians)
            End If
            If longX > 0 And longY > 0 Then
                Return (Math.Atan(longY / longX))
            End If
            If longX > 0 And longY < 0 Then
                Return Math.Atan(longY / longX) + (360 * radians)
            End If
            If longX < 0 And longY < 0 Then
                Return Math.Atan(longY / longX) + (180 * radians)
            End If

            'si angle est a 90 degres ou 270 degres
            'recherche de la angle ou x ou y est constant'
            If longX = 0 And longY > 0 Then
                Return (90 * radians)
            End If
            If longX = 0 And longY < 0 Then
                Return 270 * radians
            End If
            If longX > 0 And longY = 0 Then
                Return 0
            End If
            If longX < 0 And longY = 0 Then
                Return (180 * radians)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' Line through (DX1,DY1) and (DX2,DY2): AB = 2 returns the intercept b = (DY1·DX2 −
        ''' DY2·DX1)/(DX2 − DX1), any other value the slope (DY1 − b)/DX1; equal X values return the
        ''' string ---. Example: (1,3) and (2,5) give b = 1 and slope 2.
        ''' </summary>
        Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)
            'si dx2-dx1=0 return indefini
            On Error Resume Next
            If AB = 2 Then
                If Val(DX2) - Val(DX1) = 0 Then
                    TROUVEAB = "---"
                Else
                    TROUVEAB = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
                End If
            Else
                Dim DYX As Single
                If Val(DX2) - Val(DX1) = 0 Then
                    TROUVEAB = "---"
                Else
                    DYX = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
                    TROUVEAB = (DY1 - DYX) / DX1
                End If

            End If

        End Function

        ''' <summary>
        ''' True when the line holds G81, G82, G83 or G84 followed by a space; Nothing gives False,
        ''' since old_str_ligne is Nothing before the first line is handled.
        ''' </summary>
        Public Function isFonctionPercage(ByVal StrLigne As String) As Boolean
            isFonctionPercage = False
            'G81 X100 Y100 EA10 Z50 ABS - Perçage
            ' G82 X100 Y100 EA10 Z50 ABS - Perçage, arrêt Bas

            'G83 X100 Y100 EA10 Z100 E25 L6 ABS - dégagement complet
            ' - Perçage en profondeur constante E
            'G84 X100 Y100 EA10 Z100 E25 L6 ABS - pas de dégagement

            If StrLigne Is Nothing Then Return False
            If StrLigne.IndexOf("G81 ") <> -1 Then isFonctionPercage = True
            If StrLigne.IndexOf("G82 ") <> -1 Then isFonctionPercage = True
            If StrLigne.IndexOf("G83 ") <> -1 Then isFonctionPercage = True
            If StrLigne.IndexOf("G84 ") <> -1 Then isFonctionPercage = True
            Return isFonctionPercage

        End Function

        ''' <summary>
        ''' Adds a drilled hole: purple circles of the tool radius at the start and end heights
        ''' joined by a vertical line, then trajectory points every unit of depth. Leaves
        ''' LastTargetPoint at the start height of the hole.
        ''' </summary>
        Friend Sub CreateTargetPercage(ByVal p As Point3D, ByVal p2 As Point3D, ByVal IndexPts As Integer)



            ' Falls back to 2 when FackTools.TailleToolType gives 0 for the tool.
            Dim Rayontool As Single = FackTools.TailleToolType(ToolActive)
            If Rayontool = 0 Then Rayontool = 2

            Dim linx As CEntityF = New CEntityF(3)

            linx.X = p.X
            linx.Y = p.Y
            linx.Z = p.Z

            linx.AngelDep = 0
            linx.AngelEcart = 359
            linx.ColorTrait = Color.Purple
            linx.RAYON = Rayontool
            linx.T = ToolActive
            Entitys.Add(linx)

            Dim linx2 As CEntityF = New CEntityF(1)
            linx2.X = p.X
            linx2.Y = p.Y
            linx2.Z = p.Z
            linx2.X1 = p2.X
            linx2.Y1 = p2.Y
            linx2.Z1 = p2.Z
            linx2.N = ActualN
            linx2.T = ToolActive
            linx2.ColorTrait = Color.Purple
            Entitys.Add(linx2)

            Dim linx3 As CEntityF = New CEntityF(3)

            linx3.X = p2.X
            linx3.Y = p2.Y
            linx3.Z = p2.Z

            linx3.AngelDep = 0
            linx3.AngelEcart = 359
            linx3.ColorTrait = Color.Purple
            linx3.RAYON = Rayontool
            linx3.T = ToolActive
            Entitys.Add(linx3)

            ' The step count is the depth in units: p.Z 2 to p2.Z −8 gives 10 points at 2, 1, …,
            ' −7. A fractional depth such as 2.5 gives 3 points, and equal heights give none.
            Dim Steep As Single = p.Z - p2.Z
            If Steep < 0 Then Steep *= -1

            Dim incrz As Single = (p2.Z - p.Z) / Steep
            Dim pz As Single = p.Z
            While Steep > 0
                ' New Point takes integers, so X and Y are rounded to whole units before being
                ' stored.
                AddPointTraject(New Point(p.X, p.Y), pz, IndexPts)
                pz += incrz
                Steep -= 1
            End While

            LastTargetPoint.X = p.X
            LastTargetPoint.Y = p.Y
            LastTargetPoint.Z = p.Z

        End Sub

        ''' <summary>
        ''' Repeats the block range between two N numbers S times (once when S is missing or 0),
        ''' scanning the whole program from the top on each repetition and passing the lines in
        ''' range to TraiteTargetLine. Example: ' G77 N20 N30 S2' runs from the first line
        ''' containing N20 to the line holding N30, twice.
        ''' </summary>
        Friend Sub TraiteG77(ByVal StrLigne As String)
            ' IndexOf is zero-based and Mid one-based, so the kept text starts one character
            ' before G77.
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
            Dim sn, fn As Integer
            sn = Me.FunctionTools.TrouvevalLigne("N", StrLigne)
            fn = Me.FunctionTools.TrouvevalLignebis("N", StrLigne)
            Dim counter As Integer
            counter = Me.FunctionTools.TrouvevalLigne("S", StrLigne)
            If counter = 0 Then counter = 1

            Dim snS As String = CStr(sn)
            snS = "N" & snS
            Dim fnS As String = CStr(fn)
            fnS = "N" & fnS
            For fort = 0 To counter - 1
                Dim index As Integer = 0
                Dim valid As Int16 = 0
                While Me.SessionProg.LigneCNC(index) <> ""

                    Dim StrLigneINT As String = Me.SessionProg.LigneCNC(index)
                    ' Start and end are found by substring, so N20 also matches N200; G77 and G64
                    ' lines cannot start the range.
                    If StrLigneINT.IndexOf(snS) <> -1 And StrLigneINT.IndexOf("G77") = -1 And StrLigneINT.IndexOf("G64") = -1 Then
                        valid = 1
                    End If
                    If valid <> 0 Then
                        TraiteTargetLine(StrLigneINT, index)

                    End If
                    ' Stops at the end line once inside the range; a G77 line ends it only when
                    ' its own N equals the end number. With no end line, processing runs to the
                    ' end of the program.
                    If valid = 1 And StrLigneINT.IndexOf("G64") = -1 And StrLigneINT.IndexOf(fnS) <> -1 Then
                        Dim ln As Integer = Me.FunctionTools.TrouvevalLigne("N", StrLigneINT)
                        If StrLigneINT.IndexOf("G77") = -1 Or ln = fn Then
                            Exit While
                        End If
                    End If
                    index += 1
                End While
            Next
        End Sub

        ''' <summary>
        ''' Runs a subprogram called by M98 P: finds the first line with ':0' or 'O' followed by the
        ''' number, handles every line from there in draw or target mode, and stops after the first
        ''' M99 line that is not itself an M98. M98 P100 looks for ':0100' or 'O100'.
        ''' </summary>
        Friend Sub TraiteM98(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("M98"))

            Dim prog As Integer = Me.FunctionTools.TrouvevalLigne("P", StrLigne)

            Dim valid As Int16
            Dim counter As Integer
            Dim strstart As String = ":0" & CStr(prog)
            Dim strstart1 As String = "O" & CStr(prog)
            Dim strEnd As String = "M99"
            While Me.SessionProg.LigneCNC(counter) <> ""

                Dim StrLigneINT As String = Me.SessionProg.LigneCNC(counter)
                ' And binds tighter than Or, so an 'O' marker needs a line without M98, while a
                ' ':0' marker starts the walk even on an M98 line.
                If StrLigneINT.IndexOf(strstart) <> -1 Or StrLigneINT.IndexOf(strstart1) <> -1 And StrLigneINT.IndexOf("M98") = -1 Then
                    valid = 1
                End If
                If valid Then
                    If Not isDraw Then
                        TraiteTargetLine(StrLigneINT, counter)
                    Else
                        TraiteDrawLigne(StrLigneINT, counter)

                    End If
                    If strstart = strEnd Then
                        Exit While
                    End If
                End If

                If StrLigneINT.IndexOf(strEnd) <> -1 And StrLigneINT.IndexOf("M98") = -1 And valid = 1 Then
                    Exit While
                End If
                counter += 1
            End While
        End Sub
        ''' <summary>
        ''' Jumps to the block whose N equals the G79 target by setting the active cursor to its
        ''' index minus one; the caller's increment then lands on it. Nothing changes when no line
        ''' matches, and after 50 jumps in the object's life the call is ignored.
        ''' </summary>
        Friend Sub TraiteG79(ByVal StrLigne As String)
            loopInfG79 += 1
            If loopInfG79 > 50 Then Exit Sub
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G79"))

            Dim nn As Integer = Me.FunctionTools.TrouvevalLigne("N", StrLigne)

            Dim nns As String = CStr(nn)
            nns = "N" & nns
            Dim counter As Integer

            While Me.SessionProg.LigneCNC(counter) <> ""

                Dim StrLigneINT As String = Me.SessionProg.LigneCNC(counter)
                ' Lines whose N reads as −1 are excluded from matching.
                Dim l As Integer = FunctionTools.TrouveValN(StrLigneINT)
                If "N" & l = "N" & nn And l <> -1 Then
                    If issubprogramme Then ID_index_Sub = counter - 1 Else ID_index = counter - 1
                    Exit While
                End If
                counter += 1
            End While

        End Sub

        ''' <summary>
        ''' Conditional jump: takes the text between G79 and the next N as the condition, replaces
        ''' variables, and jumps only when ReadVariables.returnCondition is true. Example: 'N50 G79
        ''' #1&lt;5 N10' yields ' #1&lt;5 '.
        ''' </summary>
        Friend Sub TraiteG79IF(ByVal StrLigne As String)

            Dim ss As String = StrLigne
            ss = Mid(ss, ss.IndexOf("G79") + 4)
            ss = Mid(ss, 1, ss.IndexOf("N"))
            ss = ReadVariables.ReplaceByVal(ss)
            If ReadVariables.returnCondition(ss) Then TraiteG79(StrLigne)
        End Sub

        ''' <summary>
        ''' Runs subprogram %H for a G77 H call: from the first non-G77 line containing % and the
        ''' number, every line goes to TraiteTargetLine or TraiteDrawLigne until an M30 line. It
        ''' walks with the ID_index_Sub field and sets issubprogramme so G79 jumps inside move that
        ''' cursor; the flag is cleared on every exit.
        ''' </summary>
        Friend Sub TraiteG77H(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
            Dim numsubprog As Integer = Me.FunctionTools.TrouvevalLigne("H", StrLigne)
            Dim valid As Int16
            Dim strstart As String = "%" & CStr(numsubprog)
            Dim strstart1 As String = "%" & CStr(numsubprog)
            Dim strEnd As String = "M30"
            ID_index_Sub = 0
            While Me.SessionProg.LigneCNC(ID_index_Sub) <> ""

                Dim StrLigneINT As String = Me.SessionProg.LigneCNC(ID_index_Sub)
                ' Substring match, so %1 also matches %12.
                If (StrLigneINT.IndexOf(strstart) <> -1 Or StrLigneINT.IndexOf(strstart1) <> -1) And StrLigneINT.IndexOf("G77") = -1 Then
                    valid = 1
                    issubprogramme = True
                End If
                If valid Then
                    If Not isDraw Then
                        TraiteTargetLine(StrLigneINT, ID_index_Sub)
                    Else
                        TraiteDrawLigne(StrLigneINT, ID_index_Sub)

                    End If
                    If strstart = strEnd Then
                        Exit While
                    End If
                End If

                If StrLigneINT.IndexOf(strEnd) <> -1 And StrLigneINT.IndexOf("G77") = -1 And valid = 1 Then
                    issubprogramme = False
                    Exit Sub
                End If
                ID_index_Sub += 1
            End While
            issubprogramme = False
        End Sub


        ''' <summary>
        ''' Macro call G65 P: loads #1 to #26 from the line's letter words, then walks the
        ''' subprogram like TraiteM98, also accepting an 'O:' marker, and stops at the first M99 on
        ''' a line without G65.
        ''' </summary>
        Friend Sub TraiteG65(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G65"))
            Dim prog As Integer = Me.FunctionTools.TrouvevalLigne("P", StrLigne)
            TransformG65Vars(StrLigne)
            Dim valid As Int16
            Dim counter As Integer
            Dim strstart As String = ":0" & CStr(prog)
            Dim strstart1 As String = "O" & CStr(prog)
            Dim strstart2 As String = "O:" & CStr(prog)
            Dim strEnd As String = "M99"
            While Me.SessionProg.LigneCNC(counter) <> ""

                Dim StrLigneINT As String = Me.SessionProg.LigneCNC(counter)
                If (StrLigneINT.IndexOf(strstart) <> -1 Or StrLigneINT.IndexOf(strstart1) <> -1 Or StrLigneINT.IndexOf(strstart2) <> -1) And StrLigneINT.IndexOf("G65") = -1 Then
                    valid = 1
                End If
                If valid Then
                    If Not isDraw Then
                        TraiteTargetLine(StrLigneINT, counter)
                    Else
                        TraiteDrawLigne(StrLigneINT, counter)

                    End If
                    If strstart = strEnd Then
                        Exit While
                    End If
                End If

                If StrLigneINT.IndexOf(strEnd) <> -1 And StrLigneINT.IndexOf("G65") = -1 And valid = 1 Then
                    Exit While
                End If
                counter += 1
            End While
        End Sub
        Friend Sub TraiteG70HoleCircle(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)

            ' L on the previous line decides whether a circle is also drawn at the centre.
            Dim nbPercageL As Integer = Me.FunctionTools.TrouvevalLigne("L", old_str_ligne)
            Dim Rayontool As Single = FackTools.TailleToolType(ToolActive)
            If Rayontool = 0 Then Rayontool = 2

            StrLigne = Mid(StrLigne, StrLigne.IndexOf("G70"))
            Dim x1 As Single = Me.FunctionTools.TrouvevalLigne("I", StrLigne)
            Dim a1 As Single = Me.FunctionTools.TrouvevalLigne("J", StrLigne)

            Dim nbPercage As Integer = Me.FunctionTools.TrouvevalLigne("L", StrLigne)
            ' An L of 0 makes the loop below run zero times.
            Dim incrA As Single = 360 / nbPercage

            Dim pCentre As Point3D = New Point3D(OldPoint.X, OldPoint.Y, OldPoint.Z)
            Dim ppTr As Point3D = New Point3D(OldPoint.X + x1, OldPoint.Y, OldPoint.Z)
            Dim pExtern As Point3D = ppTr
            If nbPercageL > 0 Then
                Dim linx3 As CEntityF = New CEntityF(3)
                linx3.X = pCentre.X
                linx3.Y = pCentre.Y
                linx3.Z = pExtern.Z
                linx3.AngelDep = 0
                linx3.AngelEcart = 359
                linx3.ColorTrait = Color.Purple
                linx3.RAYON = Rayontool
                linx3.T = ToolActive
                Entitys.Add(linx3)
            End If
            For fortper = nbPercage To 1 Step -1
                Dim pExtern2 As PointF = New PointF(pCentre.X, pCentre.Y)
                pExtern = rotationpoint(pExtern2, ppTr, a1)
                Dim linx3 As CEntityF = New CEntityF(3)
                linx3.X = pExtern.X
                linx3.Y = pExtern.Y
                linx3.Z = pExtern.Z
                linx3.AngelDep = 0
                linx3.AngelEcart = 359
                linx3.ColorTrait = Color.Purple
                linx3.RAYON = Rayontool
                linx3.T = ToolActive
                Entitys.Add(linx3)
                a1 += incrA
            Next


        End Sub

        Private Sub TraiteG12(ByVal StrLigne As String, ByVal IndexPts As Integer)

            '           X.+/-26. Y.+/-26. Z.+/-26. I.+/-26. K.+/-26. (J.+/-26.)
            'G13  Arrø *2  (Cad. rayon du Z delta, R2, K5, J100)

            Dim rayonz As Single = 0
            If StrLigne.IndexOf("Z") <> -1 Then rayonz = Me.FunctionTools.TrouvevalLigne("Z", StrLigne)
            Dim Rayon As Single = Me.FunctionTools.TrouvevalLigne("I", StrLigne)
            Dim linx3 As CEntityF = New CEntityF(3)
            linx3.X = OldPoint.X
            linx3.Y = OldPoint.Y
            linx3.Z = OldPoint.Z
            linx3.AngelDep = 0
            linx3.AngelEcart = 359
            linx3.ColorTrait = Color.Red
            linx3.RAYON = Rayon
            linx3.T = ToolActive
            Entitys.Add(linx3)
            Dim linx4 As CEntityF = New CEntityF(3)
            linx4.X = OldPoint.X
            linx4.Y = OldPoint.Y
            linx4.Z = rayonz
            linx4.AngelDep = 0
            linx4.AngelEcart = 359
            linx4.ColorTrait = Color.Red
            linx4.RAYON = Rayon
            linx4.T = ToolActive
            Entitys.Add(linx4)
            Dim linx5 As CEntityF = New CEntityF(1)
            linx5.X = OldPoint.X
            linx5.Y = OldPoint.Y
            linx5.Z = OldPoint.Z
            linx5.X1 = OldPoint.X
            linx5.Y1 = OldPoint.Y
            linx5.Z1 = rayonz
            linx5.T = ToolActive
            Entitys.Add(linx5)
            If StrLigne.IndexOf("K") <> -1 Then
                Dim Rayon1 As Single = Me.FunctionTools.TrouvevalLigne("K", StrLigne)
                Dim linx6 As CEntityF = New CEntityF(3)
                linx6.X = OldPoint.X
                linx6.Y = OldPoint.Y
                linx6.Z = OldPoint.Z
                linx6.AngelDep = 0
                linx6.AngelEcart = 359
                linx6.ColorTrait = Color.Brown
                linx6.RAYON = Rayon1
                linx6.T = ToolActive
                Entitys.Add(linx6)
                Dim linx7 As CEntityF = New CEntityF(3)
                linx7.X = OldPoint.X
                linx7.Y = OldPoint.Y
                linx7.Z = rayonz
                linx7.AngelDep = 0
                linx7.AngelEcart = 359
                linx7.ColorTrait = Color.Red
                linx7.RAYON = Rayon1
                linx7.T = ToolActive
                Entitys.Add(linx7)


            End If


        End Sub

        ''' <summary>
        ''' Reads the G45 words into Integers, so fractions are rounded, and maps them onto
        ''' traiteg45: ER as first height, Z as second, EB as corner radius and block number 1.
        ''' </summary>
        Private Sub lireG45(ByVal StrLigne As String, ByVal IndexPts As Integer)
            Dim x As Integer = Me.FunctionTools.TrouvevalLigne("X", StrLigne)
            Dim y As Integer = Me.FunctionTools.TrouvevalLigne("Y", StrLigne)
            Dim ex As Integer = Me.FunctionTools.TrouvevalLigne("EX", StrLigne)
            Dim ey As Integer = Me.FunctionTools.TrouvevalLigne("EY", StrLigne)
            Dim er As Integer = Me.FunctionTools.TrouvevalLigne("ER", StrLigne)
            Dim z1 As Integer = Me.FunctionTools.TrouvevalLigne("Z", StrLigne)
            Dim eb As Integer = Me.FunctionTools.TrouvevalLigne("EB", StrLigne)
            traiteg45(x, y, ex, ey, er, z1, eb, 1, IndexPts)
        End Sub

        ''' <summary>
        ''' Builds a rectangular pocket outline centred on (x, y), ex wide and ey high, at heights
        ''' Z1 and Z2: each side is added at both heights, vertical lines join the side ends, and
        ''' when r &gt; 0 the corners get quarter arcs. Sides are shortened by r at each end to meet
        ''' those arcs. Example: x 0, y 0, ex 40, ey 20, r 5 gives a top side from (−15,10) to
        ''' (15,10) and a right side from (20,5) to (20,−5).
        ''' </summary>
        Private Sub traiteg45(ByVal x As Single, ByVal y As Single, ByVal ex As Single, ByVal ey As Single, ByVal Z1 As Single, ByVal Z2 As Single,
                              ByVal r As Single, ByVal ActualN As Integer, ByVal IndexPts As Integer)

            Dim c As Color = Color.Green

            Dim p1x0, p1y0, p2x0, p2y0 As PointF : p1x0 = New PointF : p2x0 = New PointF
            'ligne x ,y -ex/2 y-ey/2
            p1x0.X = x - (ex / 2) + r : p1x0.Y = y + (ey / 2)
            p2x0.X = x + (ex / 2) - r : p2x0.Y = p1x0.Y
            Dim l0 As CEntityF = New CEntityF(1)
            l0.X = p1x0.X
            l0.Y = p1x0.Y
            l0.Z = Z1
            l0.X1 = p2x0.X
            l0.Y1 = p2x0.Y
            l0.Z1 = Z1
            l0.N = ActualN
            l0.ColorTrait = c
            l0.T = ToolActive
            Entitys.Add(l0)
            ' The Clone result is re-added with its heights set to Z2 for the second level.
            l0 = l0.Clone
            l0.Z = Z2
            l0.Z1 = Z2
            l0.T = ToolActive
            Entitys.Add(l0)

            Dim l01 As CEntityF = New CEntityF(1)
            l01.X = p1x0.X
            l01.Y = p1x0.Y
            l01.Z = Z1
            l01.X1 = p1x0.X
            l01.Y1 = p1x0.Y
            l01.Z1 = Z2
            l01.ColorTrait = c
            l01.T = ToolActive
            Entitys.Add(l01)
            l01 = l01.Clone()
            l01.X = p2x0.X : l01.Y = p2x0.Y
            l01.X1 = p2x0.X : l01.Y1 = p2x0.Y
            l01.T = ToolActive
            Entitys.Add(l01)




            Dim p1x, p1y, p2x, p2y As PointF : p1x = New PointF : p2x = New PointF
            'ligne x+ex/2 y-ey/2 x+ex/2 y+ey/2
            p1x.X = x + (ex / 2) : p1x.Y = y + (ey / 2) - r
            p2x.X = p1x.X : p2x.Y = y - (ey / 2) + r
            Dim l1 As CEntityF = New CEntityF(1)
            l1.X = p1x.X
            l1.Y = p1x.Y
            l1.Z = Z1
            l1.X1 = p2x.X
            l1.Y1 = p2x.Y
            l1.Z1 = Z1
            l1.N = ActualN
            l1.ColorTrait = c : l1.T = ToolActive
            Entitys.Add(l1)
            l1 = l1.Clone
            l1.Z = Z2
            l1.Z1 = Z2
            l1.T = ToolActive
            Entitys.Add(l1)
            l01 = l01.Clone
            l01.X = p1x.X : l01.Y = p1x.Y
            l01.X1 = p1x.X : l01.Y1 = p1x.Y
            l01.T = ToolActive
            Entitys.Add(l01)
            l01 = l01.Clone
            l01.X = p2x.X : l01.Y = p2x.Y
            l01.X1 = p2x.X : l01.Y1 = p2x.Y
            l01.T = ToolActive
            Entitys.Add(l01)


            'ligne x -ex/2 y-ey/2 x+ex/2 y -ey/2


            Dim p1x1, p1y1, p2x1, p2y1 As PointF : p1x1 = New PointF : p2x1 = New PointF
            p1x1.X = x - (ex / 2) + r : p1x1.Y = y - (ey / 2)
            p2x1.X = x + (ex / 2) - r : p2x1.Y = p1x1.Y
            Dim l1x As CEntityF = New CEntityF(1)
            l1x.X = p1x1.X
            l1x.Y = p1x1.Y
            l1x.Z = Z1
            l1x.X1 = p2x1.X
            l1x.Y1 = p2x1.Y
            l1x.Z1 = Z1
            l1x.N = ActualN
            l1x.ColorTrait = c : l1x.T = ToolActive
            Entitys.Add(l1x)
            l1x = l1x.Clone
            l1x.Z = Z2
            l1x.Z1 = Z2
            l1x.T = ToolActive
            Entitys.Add(l1x)

            l01 = l01.Clone
            l01.X = p1x1.X : l01.Y = p1x1.Y
            l01.X1 = p1x1.X : l01.Y1 = p1x1.Y
            l01.T = ToolActive
            Entitys.Add(l01)
            l01 = l01.Clone
            l01.X = p2x1.X : l01.Y = p2x1.Y
            l01.X1 = p2x1.X : l01.Y1 = p2x1.Y
            l01.T = ToolActive
            Entitys.Add(l01)

            Dim p1x2, p1y2, p2x2, p2y2 As PointF : p1x2 = New PointF : p2x2 = New PointF

            'ligne x-ex/2 y+ey/2-r x-ex/2 y-ey/2+r
            p1x2.X = x - (ex / 2) : p1x2.Y = y + (ey / 2) - r
            p2x2.X = p1x2.X : p2x2.Y = y - (ey / 2) + r
            Dim l2 As CEntityF = New CEntityF(1)
            l2.X = p1x2.X
            l2.Y = p1x2.Y
            l2.Z = Z1
            l2.X1 = p2x2.X
            l2.Y1 = p2x2.Y
            l2.Z1 = Z1
            l2.N = ActualN
            l2.ColorTrait = c : l2.T = ToolActive
            Entitys.Add(l2)
            l2 = l2.Clone
            l2.Z = Z2
            l2.Z1 = Z2
            l2.T = ToolActive
            Entitys.Add(l2)

            l01 = l01.Clone
            l01.X = p1x2.X : l01.Y = p1x2.Y
            l01.X1 = p1x2.X : l01.Y1 = p1x2.Y
            l01.T = ToolActive
            Entitys.Add(l01)
            l01 = l01.Clone
            l01.X = p2x2.X : l01.Y = p2x2.Y
            l01.X1 = p2x2.X : l01.Y1 = p2x2.Y
            l01.T = ToolActive
            Entitys.Add(l01)

            ' Corner arcs are centred r inside each corner, at (15,5), (15,−5), (−15,−5) and
            ' (−15,5) for the example above, each with its own start and sweep angles.
            If r > 0 Then

                Dim TpCirc1 As CEntityF = New CEntityF(3)
                TpCirc1.X = x + (ex / 2) - r
                TpCirc1.Y = y + (ey / 2) - r
                TpCirc1.Z = Z1
                TpCirc1.RAYON = r : TpCirc1.AngelDep = 0 : TpCirc1.AngelEcart = -90 : TpCirc1.ColorTrait = c : TpCirc1.T = ToolActive
                Entitys.Add(TpCirc1)
                TpCirc1 = TpCirc1.Clone
                TpCirc1.Z = Z2
                TpCirc1.Z1 = Z2
                TpCirc1.T = ToolActive
                Entitys.Add(TpCirc1)
                Dim TpCirc As CEntityF = New CEntityF(3)
                TpCirc.X = x + (ex / 2) - r
                TpCirc.Y = y - (ey / 2) + r
                TpCirc.Z = Z1
                TpCirc.RAYON = r : TpCirc.AngelDep = 0 : TpCirc.AngelEcart = 90 : TpCirc.ColorTrait = c : TpCirc.T = ToolActive

                Entitys.Add(TpCirc)


                TpCirc = TpCirc.Clone
                TpCirc.Z = Z2
                TpCirc.Z1 = Z2
                TpCirc.T = ToolActive
                Entitys.Add(TpCirc)
                Dim TpCircln3 As CEntityF = New CEntityF(3)
                TpCircln3.X = x - (ex / 2) + r
                TpCircln3.Y = y - (ey / 2) + r
                TpCircln3.Z = Z1
                TpCircln3.RAYON = r : TpCircln3.AngelDep = 90
                TpCircln3.AngelEcart = 90 : TpCircln3.ColorTrait = c : TpCircln3.T = ToolActive
                Entitys.Add(TpCircln3)
                TpCircln3 = TpCircln3.Clone
                TpCircln3.Z = Z2
                TpCircln3.Z1 = Z2
                TpCircln3.T = ToolActive
                Entitys.Add(TpCircln3)
                Dim TpCircln4 As CEntityF = New CEntityF(3)
                TpCircln4.X = x - (ex / 2) + r
                TpCircln4.Y = y + (ey / 2) - r
                TpCircln4.Z = Z1
                TpCircln4.RAYON = r
                TpCircln4.AngelDep = 180
                TpCircln4.AngelEcart = 90 : TpCircln4.ColorTrait = c
                TpCircln4.T = ToolActive
                Entitys.Add(TpCircln4)
                TpCircln4 = TpCircln4.Clone
                TpCircln4.Z = Z2 : TpCircln4.Z1 = Z2
                TpCircln4.T = ToolActive
                Entitys.Add(TpCircln4)

            End If
        End Sub

        ''' <summary>
        ''' Places nbHole holes on a circle: the first at angleFirst and the rest spread so the last
        ''' lands at angleFirst + angleTotal, since the step is angleTotal/(nbHole − 1). Example: 0,
        ''' 90 and 4 holes give 0, 30, 60 and 90 degrees. Circles are drawn at Z 0 and
        ''' LastTargetPoint ends on the last hole.
        ''' </summary>
        Friend Sub CreatePercageRotation(ByVal ptsCenter As PointF, ByVal Rayon As Single, ByVal angleFirst As Single, ByVal angleTotal As Single, ByVal nbHole As Integer)
            radians = Math.PI / 180
            Dim Rayontool As Single = FackTools.TailleToolType(ToolActive)
            If Rayontool = 0 Then Rayontool = 2

            Dim inca As Single = angleFirst
            Dim npts As PointF
            Dim incrA = angleTotal / (nbHole - 1)
            For i = 0 To nbHole - 1 Step 1
                Dim a = inca * radians

                npts.X = ptsCenter.X + (Math.Cos(a) * Rayon)
                npts.Y = ptsCenter.Y + (Math.Sin(a) * Rayon)


                Dim linx3 As CEntityF = New CEntityF(3)
                linx3.X = npts.X
                linx3.Y = npts.Y
                linx3.Z = 0
                linx3.AngelDep = 0
                linx3.AngelEcart = 359
                linx3.ColorTrait = Color.Green
                linx3.RAYON = Rayontool
                linx3.T = ToolActive
                Entitys.Add(linx3)
                inca += incrA
                LastTargetPoint.X = npts.X
                LastTargetPoint.Y = npts.Y
                LastTargetPoint.Z = 0
            Next
        End Sub

        ''' <summary>
        ''' Guesses the dialect label from the uppercased source: each test overwrites the label, so
        ''' the last matching test wins, and a non-empty findExtraLanguage result overrides them
        ''' all. '???' stays when nothing matches.
        ''' </summary>
        Public Sub TrouveLangArmoire(ByVal txtlecture As String)

            txtlecture = txtlecture.ToUpper
            LangArmoire = "???"
            ' 'M2' matches anywhere, including M20 to M29.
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
            Dim lg As String = findExtraLanguage()
            If lg <> "" Then LangArmoire = lg
        End Sub


        ''' <summary>
        ''' Returns a dialect label when any line up to the first blank one passes the G77, J&gt;0,
        ''' R&gt;0 mask, else an empty string. Each MasqueIsOk call rebuilds ParamsISO, and ActualN
        ''' is cleared on every line.
        ''' </summary>
        Public Function findExtraLanguage() As String
            findExtraLanguage = ""
            Dim counter As Integer
            While Me.SessionProg.LigneCNC(counter).Trim <> ""

                ActualN = 0


                Dim StrLigneInt As String = Me.SessionProg.LigneCNC(counter)
                If MasqueIsOk("G=77;J>0;R>0", StrLigneInt) Then findExtraLanguage = "Philips 432"

                counter += 1
            End While
            Return findExtraLanguage
        End Function
        ''' <summary>
        ''' Steps AZ down by 0.5 until the point (AZ, AX) touches Profil, then returns the last free
        ''' position, AZ + 0.5; returns the starting AZ when nothing is touched above Min_Z.
        ''' Example: from 10 with first contact at 8.5 it returns 9.
        ''' </summary>
        Public Function TrouveZ(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_Z As Single) As Single
            Dim valTrouvez As Single = AZ
            While AZ > Min_Z
                If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                    valTrouvez = AZ
                    Return valTrouvez + 0.5
                End If
                AZ -= 0.5
            End While
            Return valTrouvez
        End Function

        ''' <summary>
        ''' Same search along AX with AZ held fixed.
        ''' </summary>
        Public Function TrouveX(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_X As Single) As Single
            Dim valTrouvex As Single = AX
            While AX > Min_X
                If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                    valTrouvex = AX
                    Return valTrouvex + 0.5
                End If
                AX -= 0.5
            End While
            Return valTrouvex
        End Function

        ''' <summary>
        ''' Builds an arc from I/J: decides whether IJ is an absolute centre or an offset from
        ''' OldPoint, then passes the radius on. If IJ is equally far from start and end (to 2
        ''' decimals) it is kept; otherwise OldPoint is added to it. Example: from (10,0) to (0,10),
        ''' I0 J0 is accepted as centre (0,0), and I−10 J0 also becomes (0,0).
        ''' </summary>
        Public Function TrouveArcEntityIJ(ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF


            Dim C_distp As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, IJ.X, IJ.Y)
            Dim D_distp As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)

            Dim CenterPoint As PointF = New PointF(IJ.X, IJ.Y)
            Dim RadiusValue As Single = 0
            Dim viewerror As Boolean = False
            If Math.Round(C_distp, 2) = Math.Round(D_distp, 2) Then
                viewerror = True
            End If
            ' Beyond 100 the halves are compared after rounding, which roughly doubles the
            ' tolerance for large distances.
            If C_distp > 100 Then
                Dim val1 As Single = Math.Round(C_distp / 2, 2)
                Dim val2 As Single = Math.Round(D_distp / 2, 2)
                If val1 = val2 Then viewerror = True
            End If
            ' When start and end coincide both distances match trivially, so IJ is treated as an
            ' offset.
            If Math.Round(C_distp, 2) = Math.Round(D_distp, 2) AndAlso ThisPoint.X = OldPoint.X AndAlso ThisPoint.Y = OldPoint.Y Then
                viewerror = False

            End If

            If viewerror Then
                RadiusValue = C_distp
            Else
                IJ.X = OldPoint.X + IJ.X
                IJ.Y = OldPoint.Y + IJ.Y
                CenterPoint = New PointF(IJ.X, IJ.Y)
                RadiusValue = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)
            End If
            Dim ArcEntity As CEntityF
            Dim triv As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ThisPoint.X, ThisPoint.Y)
            ' Tiny arcs are dropped: radius under 7 and over 9 times the chord, e.g. radius 5 with
            ' a 0.5 chord. A zero chord becomes a full circle around the found centre; otherwise
            ' the R-based overload rebuilds the centre from radius and end points.
            If RadiusValue > triv * 9 And triv <> 0 And RadiusValue < 7 Then
                Return Nothing
            Else
                If triv = 0 Then
                    ArcEntity = TrouveArcEntity(RadiusValue, Var_G, CenterPoint, Target, IndexPts)
                Else
                    ArcEntity = TrouveArcEntity(RadiusValue, Var_G, Target, IndexPts)
                End If

                Return ArcEntity
            End If

        End Function


        ''' <summary>
        ''' Full circle around Pcentre: starts at OldPoint's direction and sweeps −360 for G2 or
        ''' +360 for G3; when Target is set it also samples the trajectory.
        ''' </summary>
        Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Pcentre As PointF, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
            Dim ArcEntity As CEntityF = New CEntityF(3)
            ArcEntity.X = Pcentre.X
            ArcEntity.Y = Pcentre.Y

            ArcEntity.RAYON = Var_R

            ArcEntity.AngelDep = FunctionGeo.distancerayon(ArcEntity.X, ArcEntity.Y, OldPoint.X, OldPoint.Y, 0) * FunctionGeo.degrées

            If Var_G = "G2" Then ArcEntity.AngelEcart = -360 Else ArcEntity.AngelEcart = 360

            If Target Then
                If Var_G = "G2" Then Genere_traject_cercle_G2(ArcEntity.X, ArcEntity.Y, Var_R, ArcEntity.AngelDep, ArcEntity.AngelEcart, ThisPoint.Z, IndexPts)
                If Var_G = "G3" Then Genere_traject_cercle_G3(ArcEntity.X, ArcEntity.Y, Var_R, ArcEntity.AngelDep, ArcEntity.AngelEcart, ThisPoint.Z, IndexPts)
            End If
            Return ArcEntity
        End Function


        ''' <summary>
        ''' Arc from radius and end points. The radius and half the chord give the centre's distance
        ''' from the chord midpoint, sqrt(R² − (AB/2)²), and AC, the atan of that over AB/2, is the
        ''' angle at OldPoint between chord and radius; turning the chord direction by +AC for G3 or
        ''' −AC for G2 and going R from OldPoint gives the centre. Example: chord 10 and R 10 give
        ''' 8.66 and AC 60°.
        ''' </summary>
        Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
            Dim ArcEntity As CEntityF = New CEntityF(3)
            Dim valAB As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y)
            valAB = Math.Round(valAB, 3)
            Dim AB2 As Single = valAB / 2 * (valAB / 2)
            AB2 = Math.Round(AB2, 4)
            Dim rr As Single = Var_R * Var_R
            Dim rr2 As Single = Math.Sqrt(rr - AB2)
            ' A chord slightly longer than the diameter (squared half-chord over R² by under 0.05)
            ' is clamped so the root is 0 and the arc is a half circle: chord 10 with R 5 gives AC
            ' 0 and the centre at the chord midpoint.
            If AB2 - rr < 0.05 And AB2 - rr > 0 Then
                AB2 = rr
                rr2 = Math.Sqrt(rr - AB2)
            End If
            Dim AC As Single = Math.Atan(rr2 / (valAB / 2))
            Dim rayon As Single = FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y, 0)
            Dim radi As Single
            If Var_G = "G3" Then radi = rayon + AC
            If Var_G = "G2" Then radi = rayon - AC
            Dim CercleCentre As PointF = New PointF
            CercleCentre.X = OldPoint.X + Var_R * Math.Cos(radi)
            CercleCentre.X = Math.Round(CercleCentre.X, 3)

            CercleCentre.Y = OldPoint.Y + Var_R * Math.Sin(radi)
            CercleCentre.Y = Math.Round(CercleCentre.Y, 3)

            ' Angles are stored as 360 minus the measured angle. G2 starts from OldPoint and G3
            ' from ThisPoint; the sweep is the difference, folded to at most 360.
            Dim AngelDep As Single
            Dim Difference As Single
            If Var_G = "G2" Then
                AngelDep = 360 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, CercleCentre.X, CercleCentre.Y, 0) * FunctionGeo.degrées)
                Difference = 360 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, CercleCentre.X, CercleCentre.Y, 0) * FunctionGeo.degrées)
                Difference = 360 - AngelDep + Difference
                If Difference > 360 Then Difference -= 360

            End If
            If Var_G = "G3" Then
                AngelDep = 360 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, CercleCentre.X, CercleCentre.Y, 0) * FunctionGeo.degrées)
                Difference = 360 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, CercleCentre.X, CercleCentre.Y, 0) * FunctionGeo.degrées)
                Difference = 360 - AngelDep + Difference
                If Difference > 360 Then Difference -= 360
            End If

            ArcEntity.X = CercleCentre.X
            ArcEntity.Y = CercleCentre.Y
            ArcEntity.RAYON = Var_R
            ArcEntity.AngelDep = AngelDep
            ArcEntity.AngelEcart = Difference
            If Target Then
                If Var_G = "G2" Then Genere_traject_cercle_G2(ArcEntity.X, ArcEntity.Y, Var_R, AngelDep, Difference, ThisPoint.Z, IndexPts)
                If Var_G = "G3" Then Genere_traject_cercle_G3(ArcEntity.X, ArcEntity.Y, Var_R, AngelDep, Difference, ThisPoint.Z, IndexPts)
            End If
            Return ArcEntity
        End Function

#End Region

#Region "Traject"
        ''' <summary>
        ''' Samples a straight move into the trajectory. Under G41/G42 the segment is first shifted
        ''' sideways by the tool radius through RenvoieParrallele. Points are taken every 4 units
        ''' for G0 or 2 for feeds, with Z moving an equal share per step. Example: a length-10 feed
        ''' from Z 0 to −5 gives 5 points at 0, 2, 4, 6, 8 with Z 0 to −4, and LastTargetPoint ends
        ''' with Z −5. A move with no XY length adds no points.
        ''' </summary>
        Private Sub Genere_Traject_Ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z1 As Single, ByVal z2 As Single, ByVal IndexPts As Integer, ByVal G0 As Boolean)
            Dim longZ, longX, curZ, curX, curY As Single
            Dim Accost As Int16



            If Me.ActualDec <> "G40" Then
                ' Tool numbers above 200 are rewritten to 1 in the ToolActive field itself, before
                ' the radius lookup.
                If ToolActive > 200 Then ToolActive = 1
                Dim RayonTL As Single = FackTools.TailleToolType(ToolActive)
                If Me.ActualDec = "G41" Then
                    Dim ligneX As New CFunctionGeo.CadLine
                    FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, RayonTL, 41, ligneX)
                    x1 = ligneX.p1.X
                    y1 = ligneX.p1.Y
                    x2 = ligneX.p2.X
                    y2 = ligneX.p2.Y
                End If

                If Me.ActualDec = "G42" Then
                    Dim ligneX As New CFunctionGeo.CadLine
                    FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, RayonTL, 42, ligneX)
                    x1 = ligneX.p1.X
                    y1 = ligneX.p1.Y
                    x2 = ligneX.p2.X
                    y2 = ligneX.p2.Y
                End If
            End If

            longX = Me.FunctionGeo.distancepyta(x1, y1, x2, y2)
            ' longZ is the direction angle of the move, used with Cos and Sin below; curZ and curY
            ' hold X and Y.
            longZ = Me.FunctionGeo.distancerayon(x2, y2, x1, y1, 0)
            Dim longQ As Single = 0

            If z1 <> z2 Then
                If G0 Then
                    longQ = (z2 - z1) / Math.Max(1, Math.Ceiling(longX / 4))
                Else
                    longQ = (z2 - z1) / Math.Max(1, Math.Ceiling(longX / 2))
                End If
            Else

                longQ = 0
            End If


            curX = 0
            Accost = 1
            While longX > 0
                If Accost = 1 Then
                    curZ = x1 + (curX * Math.Cos(longZ))
                    curY = y1 + (curX * Math.Sin(longZ))
                    Dim ptnewi As PointF = New PointF(curZ, curY)
                    AddPointTraject(ptnewi, z1, IndexPts)

                    z1 += longQ
                    LastTargetPoint.X = ptnewi.X
                    LastTargetPoint.Y = ptnewi.Y
                    LastTargetPoint.Z = z1

                End If

                If G0 Then
                    curX += 4
                    longX -= 4

                Else
                    curX += 2
                    longX -= 2
                End If

            End While
        End Sub

        ''' <summary>
        ''' Samples an arc around (x1, y1) in 5° steps of decreasing angle: one point per 5° of a2,
        ''' starting at va, with r changed by the tool radius under G41/G42. Example: a2 90 gives 18
        ''' points at 0°, −5°, …, −85° from va; a2 92 gives 19, as the counter runs while above 0.
        ''' </summary>
        Private Sub Genere_traject_cercle_G2(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
            Dim perim As Single = r * 2 * 3.14
            If Me.ActualDec = "G42" Then
                r -= FackTools.TailleToolType(ToolActive)
            End If

            If Me.ActualDec = "G41" Then
                r += FackTools.TailleToolType(ToolActive)
            End If

            Dim incra As Single = -5 * FunctionGeo.radians
            Dim va As Single
            Dim alpha As Single
            Dim y0 As Single
            Dim x0 As Single
            Dim countr As Single
            Dim stepincr As Single
            va = a1 * FunctionGeo.radians
            ' va undoes the 360-minus form of the start angle set by TrouveArcEntity, giving back
            ' the measured direction.
            va = 360 * FunctionGeo.radians - va
            countr = a2
            countr = countr / 5
            ' A negative sweep makes the step positive instead; the −360 full circle gives 72
            ' points.
            If countr < 0 Then incra = 5 * FunctionGeo.radians
            If countr < 0 Then countr *= -1
            If a2 < 0 Then a2 *= -1
            stepincr = a2 / 360
            stepincr = perim * stepincr
            While countr > 0

                y0 = Math.Sin(va + alpha) * r + y1
                x0 = Math.Cos(va + alpha) * r + x1
                AddPointTraject(New PointF(x0, y0), z, IndexPts)
                alpha += incra
                countr -= 1

                LastTargetPoint.X = x0
                LastTargetPoint.Y = y0
                LastTargetPoint.Z = z

            End While

        End Sub

        ''' <summary>
        ''' Counterpart for G3: alpha starts at −a2 and steps +5° up to va, so points run from the
        ''' old end toward ThisPoint, whose direction TrouveArcEntity used for the start angle. Tool
        ''' compensation changes r the opposite way to G2.
        ''' </summary>
        Private Sub Genere_traject_cercle_G3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
            Dim perim As Single = r * 2 * 3.14

            If Me.ActualDec = "G42" Then
                r += FackTools.TailleToolType(ToolActive)
            End If

            If Me.ActualDec = "G41" Then
                r -= FackTools.TailleToolType(ToolActive)
            End If

            Dim incra As Single = 5 * FunctionGeo.radians
            Dim va As Single
            Dim alpha As Single
            Dim y0 As Single
            Dim x0 As Single
            Dim countr As Single
            Dim stepincr As Single
            va = a1 * FunctionGeo.radians
            va = 360 * FunctionGeo.radians - va

            countr = a2
            countr = countr / 5
            alpha = (-a2) * FunctionGeo.radians
            If a2 < 0 Then a2 *= -1
            stepincr = a2 / 360
            stepincr = perim * stepincr
            If countr < 0 Then incra = -5 * FunctionGeo.radians
            If countr < 0 Then countr *= -1

            While countr > 0

                y0 = Math.Sin(va + alpha) * r + y1
                x0 = Math.Cos(va + alpha) * r + x1
                AddPointTraject(New PointF(x0, y0), z, IndexPts)
                alpha += incra
                countr -= 1

                LastTargetPoint.X = x0
                LastTargetPoint.Y = y0
                LastTargetPoint.Z = z

            End While

        End Sub

        ''' <summary>
        ''' Appends one point with the current line index, tool and spindle string; once 20001
        ''' points exist, further points are dropped without notice.
        ''' </summary>
        Private Sub AddPointTraject(ByVal pts As PointF, ByVal z As Single, ByVal IndexPts As Integer)
            If TrajectInt <= 20000 Then
                TrajectNumLigne(TrajectInt) = IndexPts
                Traject(Me.TrajectInt).X = pts.X
                Traject(Me.TrajectInt).Y = pts.Y
                TrajectZ(Me.TrajectInt) = z
                NumTool(TrajectInt) = ToolActive
                TurnBroche(TrajectInt) = BrocheTurn
                TrajectInt += 1
            End If
        End Sub


        ''' <summary>
        ''' Screen origin last used for drawing, copied from origine.
        ''' </summary>
        Public X0, Y0, Z0 As Int32
        ''' <summary>
        ''' Projected bounding box in pixels, filled by Ajuste_Recadre.
        ''' </summary>
        Public MinEcranX, MinEcranY, MaxEcranX, MaxEcranY As Integer
        ''' <summary>
        ''' Fits the drawing to the bitmap by tuning ServiceDrawing3D.Distance: while the margin
        ''' from Ajuste_Recadre is over 20 px either way, Distance grows when there is room and
        ''' shrinks when the drawing overflows, by 30, 10 or 2 depending on how far off it is.
        ''' Example: a margin of 120 adds 30. The search gives up after about 2000 rounds; Distance
        ''' is then cut by 50 and the origin placed so the box corner sits at Dec_X, Dec_Y.
        ''' </summary>
        Public Sub Ecran_Recadre()
            If Me.Entitys Is Nothing Then Exit Sub
            origine.X = 0
            origine.Y = 0
            Dim valzoom As Single
            ServiceDrawing3D.Distance = 400
            valzoom = Me.Ajuste_Recadre
            Dim impiREcadr As Integer
            While valzoom > 20 Or valzoom < -20
                valzoom = Ajuste_Recadre()
                If valzoom > 100 Then
                    ServiceDrawing3D.Distance += 30
                ElseIf valzoom > 50 Then
                    ServiceDrawing3D.Distance += 10
                ElseIf valzoom > 20 Then
                    ServiceDrawing3D.Distance += 2
                End If
                If valzoom < -100 Then
                    ServiceDrawing3D.Distance -= 30
                ElseIf valzoom < -50 Then
                    ServiceDrawing3D.Distance -= 10
                ElseIf valzoom < -20 Then
                    ServiceDrawing3D.Distance -= 2
                End If
                If impiREcadr > 2000 Then Exit Sub
                impiREcadr += 1
            End While
            ServiceDrawing3D.Distance -= 50
            origine.X = (MinEcranX * -1) + Dec_X
            origine.Y = (MinEcranY * -1) + Dec_Y
            X0 = origine.X
            Y0 = origine.Y
        End Sub
        ''' <summary>
        ''' Projects every entity with ServiceDrawing3D.Return2DPoint (Y negated, Z negated in 3D
        ''' mode and 0 otherwise), gathers the pixel bounding box, stores both margins in Dec_X and
        ''' Dec_Y, and returns the smaller one. Example: 800×600 with a 600×500 box gives margins
        ''' 100 and 50, and returns 50.
        ''' </summary>
        Public Function Ajuste_Recadre() As Single
            Dim Iloop As Int32
            MinEcranX = 20000
            MinEcranY = 20000
            MaxEcranX = -20000
            MaxEcranY = -20000
            Dim Index As Integer
            X0 = 0
            Y0 = 0
            Dim CEntityFX As CEntityF
            Dim pi1, pi2 As PointF
            While Iloop < Me.Entitys.Count
                CEntityFX = Me.Entitys.Item(Iloop)

                If CEntityFX.TypeGeo = 1 Then
                    Dim pt1, pt2 As Point3D
                    Try
                        If mode3D Then
                            pt1 = New Point3D(CEntityFX.X, (CEntityFX.Y * -1), (CEntityFX.Z * -1))
                            pt2 = New Point3D(CEntityFX.X1, (CEntityFX.Y1 * -1), (CEntityFX.Z1 * -1))
                        Else
                            pt1 = New Point3D(CEntityFX.X, (CEntityFX.Y * -1), 0)
                            pt2 = New Point3D(CEntityFX.X1, (CEntityFX.Y1 * -1), 0)

                        End If
                        pi1 = Me.ServiceDrawing3D.Return2DPoint(pt1)
                        pi2 = Me.ServiceDrawing3D.Return2DPoint(pt2)
                        ' Rapids are left out so the fit follows the cutting moves.
                        If CEntityFX.G2G3 <> "G0" Then
                            If pi1.X < MinEcranX Then MinEcranX = pi1.X
                            If pi2.X < MinEcranX Then MinEcranX = pi2.X
                            If pi1.X > MaxEcranX Then MaxEcranX = pi1.X
                            If pi2.X > MaxEcranX Then MaxEcranX = pi2.X
                            If pi1.Y < MinEcranY Then MinEcranY = pi1.Y
                            If pi2.Y < MinEcranY Then MinEcranY = pi2.Y
                            If pi1.Y > MaxEcranY Then MaxEcranY = pi1.Y
                            If pi2.Y > MaxEcranY Then MaxEcranY = pi2.Y
                        End If
                    Catch ex As Exception
                    End Try
                End If

                If CEntityFX.TypeGeo = 3 Then
                    Try
                        Dim zlo As Single
                        zlo = CEntityFX.Z
                        If mode3D = False Then zlo = 0
                        Dim PointX, PointY, PointLX, PointLY As Single
                        PointX = CEntityFX.Extrem1.X
                        PointY = CEntityFX.Extrem1.Y
                        PointLX = 0
                        PointLY = 0
                        ' Arcs are walked through their indexed points 30 down to 1; the first
                        ' point only seeds the segment, then each later pair is projected into the
                        ' box.
                        Index = 30

                        While Index > 0
                            Dim p1 As PointF = CEntityFX(Index)
                            PointLX = p1.X
                            PointLY = p1.Y
                            If Index <> 30 Then
                                Dim pi11 As PointF = Me.ServiceDrawing3D.Return2DPoint(New Point3D(PointX, (PointY * -1), zlo))
                                Dim pi21 As PointF = Me.ServiceDrawing3D.Return2DPoint(New Point3D(PointLX, (PointLY * -1), zlo))
                                If pi11.X < MinEcranX Then MinEcranX = pi11.X
                                If pi21.X < MinEcranX Then MinEcranX = pi21.X
                                If pi11.X > MaxEcranX Then MaxEcranX = pi11.X
                                If pi21.X > MaxEcranX Then MaxEcranX = pi21.X
                                If pi11.Y < MinEcranY Then MinEcranY = pi11.Y
                                If pi21.Y < MinEcranY Then MinEcranY = pi21.Y
                                If pi11.Y > MaxEcranY Then MaxEcranY = pi11.Y
                                If pi21.Y > MaxEcranY Then MaxEcranY = pi21.Y
                            End If
                            PointX = PointLX
                            PointY = PointLY
                            Index -= 1
                        End While

                    Catch ex As Exception
                    End Try
                End If

                Iloop += 1
            End While
            Dim lagX As Single = MaxEcranX - MinEcranX
            Dim defX As Single = (Me.E_Width - lagX) / 2
            Dim lagY As Single = MaxEcranY - MinEcranY
            Dim defY As Single = (Me.E_Height - lagY) / 2
            Dec_X = defX
            Dec_Y = defY
            Dim Min_def As Single
            If defX < defY Then Min_def = defX Else Min_def = defY
            Return Min_def
        End Function


        Public Dec_X, Dec_Y As Int32
        ''' <summary>
        ''' Renders the current entities to a new E_Width×E_Height bitmap: optionally recentres
        ''' first, then paints the 3D view and the origin marker inside a graphics container. The
        ''' caller owns the returned image.
        ''' </summary>
        Public Function CreateProfil(ByVal recadre As Boolean) As Image
            If recadre Then Ecran_Recadre()
            X0 = origine.X
            Y0 = origine.Y
            Dim ft As Bitmap = New Bitmap(Me.E_Width, Me.E_Height)
            Dim grp As Graphics = Graphics.FromImage(ft)
            Dim p1 As GraphicsContainer = grp.BeginContainer()
            grp.PixelOffsetMode = PixelOffsetMode.HighQuality
            ServiceDrawing3D.Ecran_Paint3D(grp, origine)

            ServiceDrawing.PaintOrigine(grp, origine)

            grp.EndContainer(p1)
            grp.Dispose()
            Return ft
        End Function

        ''' <summary>
        ''' Always returns False.
        ''' </summary>
        Private Function Snif(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean
            Return False
        End Function

#End Region

        ''' <summary>
        ''' Words of the last line parsed by MasqueIsOk, keyed '$' plus the letters, with the number
        ''' text as value.
        ''' </summary>
        Public ParamsISO As Hashtable

        ''' <summary>
        ''' Checks a line against ;-separated rules: 'A=B' needs the text AB, 'A&gt;n' needs
        ''' parameter A parsed above n, 'a||b' needs either text, and a bare token needs that text.
        ''' Example: 'G=70;I&gt;0;J&gt;0;L' on 'G70 I20 J0 L4' fails on J. Only the '=' rule returns
        ''' at once; otherwise ParamsISO is rebuilt from the line, and any exception gives False.
        ''' </summary>
        Public Function MasqueIsOk(ByVal Mask As String, ByVal ValString As String) As Boolean
            ValString = ValString.ToUpper
            Dim paramsLus As Boolean = False
            Dim retour As Boolean = True
            Try
                If Mask <> "" And ValString <> "" Then
                    Dim r As String
                    For Each r In Mask.Split(";"c)
                        If r.IndexOf("=") <> -1 Then

                            If ValString.IndexOf(r.Replace("=", "").Trim.ToUpper) = -1 Then
                                retour = False
                                Return False
                            End If
                        End If

                        If r.IndexOf(">") <> -1 Then
                            Dim splitarr() As String = r.Split(">"c)
                            Dim ch1 As String = splitarr(0)
                            Dim ch2 As String = splitarr(1)
                            If Not paramsLus Then
                                ParamsISO = New Hashtable
                                TrouveParamsLigneCommande(ValString)
                                paramsLus = True
                            End If
                            If ParamsISO.ContainsKey("$" & ch1) Then
                                ' Both sides go through FunctionTools.trouveval; the rule fails
                                ' when the parameter is at or below the limit.
                                If CSng(Me.FunctionTools.trouveval(ParamsISO.Item("$" & ch1))) <= Me.FunctionTools.trouveval(ch2) Then
                                    retour = False
                                End If
                            Else
                                retour = False
                            End If
                        End If
                        If r.IndexOf("||") <> -1 Then
                            Dim splitarr() As String = r.Split("|"c)
                            Dim ch1 As String = splitarr(0)
                            Dim ch2 As String = splitarr(1)
                            If ValString.IndexOf(ch1.Trim.ToUpper) = -1 And ValString.IndexOf(ch2.Trim.ToUpper) = -1 Then
                                retour = False
                            End If
                        End If
                        If r.IndexOf("=") = -1 And r.IndexOf(">") = -1 Then
                            If ValString.IndexOf(r.Trim.ToUpper) = -1 Then
                                retour = False
                            End If
                        End If
                    Next
                Else
                    retour = False
                End If
            Catch ex As Exception
                retour = False

            End Try
            If Not paramsLus Then
                ParamsISO = New Hashtable
                TrouveParamsLigneCommande(ValString)
                paramsLus = True
            End If
            Return retour
        End Function
        ''' <summary>
        ''' Splits a line into letter/number words in ParamsISO: ; becomes a space, one round of
        ''' double spaces is collapsed, commas become dots, and each space commits the letters and
        ''' digits gathered since the last one. Example: 'G90 G70 I20,5 J0' gives $G = 70, $I =
        ''' 20.5, $J = 0. Words must be separated: 'X10Y5' yields $XY = 105.
        ''' </summary>
        Public Sub TrouveParamsLigneCommande(ByVal source As String)
            Dim i As Integer
            Dim lettre As String = ""
            Dim chiffre As String = ""
            Dim Param As String = source
            Param = Param & " "
            Param = Param.Replace(";", " ")
            Param = Param.Replace("  ", " ")
            Param = Param.Replace(",", ".")
            While i < Param.Length
                Dim currentparam As String = Mid(Param, i + 1, 1)
                If currentparam = " " Then
                    Dim valid As Boolean = True
                    ' G0 to G3, G80, G90 and G91 are not stored, so a cycle code such as G70 can
                    ' own the $G key; a repeated key makes Add throw, which is swallowed, so the
                    ' first value stays.
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 0 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 1 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 2 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 3 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 80 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 90 Then valid = False
                    If lettre = "G" And Me.FunctionTools.trouveval(chiffre) = 91 Then valid = False
                    Try
                        If lettre <> "" And valid Then ParamsISO.Add("$" & lettre, chiffre)

                    Catch ex As Exception

                    End Try
                    lettre = ""
                    chiffre = ""

                ElseIf currentparam.IndexOf("1") <> -1 Or currentparam.IndexOf("2") <> -1 Or currentparam.IndexOf("3") <> -1 Or currentparam.IndexOf("4") <> -1 _
              Or currentparam.IndexOf("5") <> -1 Or currentparam.IndexOf("6") <> -1 Or currentparam.IndexOf("7") <> -1 Or currentparam.IndexOf("8") <> -1 Or currentparam.IndexOf("9") <> -1 _
              Or currentparam.IndexOf("0") <> -1 Or currentparam.IndexOf(".") <> -1 Or currentparam.IndexOf("-") <> -1 Then
                    chiffre &= currentparam
                Else
                    lettre &= currentparam

                End If
                i += 1

            End While

        End Sub

        ''' <summary>
        ''' Reports whether coll already holds an entity equal to ent: lines by exact start and end
        ''' XY, ignoring Z, arcs by exact centre, radius, start and sweep angles.
        ''' </summary>
        Friend Function Find_Centity(ByVal coll As CEntityFs, ByVal ent As CEntityF) As Boolean
            Dim t As Integer
            Dim putg As CEntityF
            While t < coll.Count
                putg = coll.Item(t)
                If putg.TypeGeo = 1 Then
                    If putg.TypeGeo = ent.TypeGeo Then
                        If putg.X = ent.X And putg.Y = ent.Y And putg.X1 = ent.X1 And putg.Y1 = ent.Y1 Then Return True
                    End If
                End If

                If putg.TypeGeo = 3 Then
                    If putg.TypeGeo = ent.TypeGeo Then
                        If putg.X = ent.X And putg.Y = ent.Y AndAlso putg.RAYON = ent.RAYON Then
                            If putg.AngelDep = ent.AngelDep And putg.AngelEcart = ent.AngelEcart Then
                                Return True
                            End If
                        End If
                    End If
                End If

                t += 1
            End While
            Return False
        End Function

        ''' <summary>
        ''' Number of occurrences of StringToFind, as the upper bound of the Split result: 'N10 G77
        ''' N20 N30' with 'N' gives 3. An empty search string leaves the default 0.
        ''' </summary>
        Public Function InstanceCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Long

            If Len(StringToFind) Then
                InstanceCount = UBound(Split(StringToSearch, StringToFind))
            End If

        End Function

    End Class

End Namespace
