' Reads a lathe CNC program held by SessionProg, guesses which controller dialect it is written
' in, and turns its blocks into line and arc entities for display and into a sampled tool path
' with timing markers. A constructor given source text runs TrouveLangArmoire, then
' TransposeToDraw, which measures the part and builds ProfilsEntitys tagged with block numbers,
' then TransposeToTarget, which replays the program into Entitys, the Traject arrays and
' MarqueursTemps, expanding roughing, threading and facing cycles from the profile gathered in the
' first pass. Both passes share OldPoint, ThisPoint, ActualInterpolation and the cycle mode
' strings, where X fields hold the Z axis and Y fields the radius, half the programmed X.
' CreateProfil then paints the result at the zoom and origin found while measuring.
Namespace FAST_CNC_Lathe
Partial Public Class CEngineLathe

    ''' <summary>
    ''' Entities produced by the target pass and painted by CreateProfil: straight moves, arcs,
    ''' cycle passes and their mirrored copies. TransposeToDraw creates it, so it stays Nothing when
    ''' the parameterless constructor is used, which CreateProfil checks before painting.
    ''' </summary>
    Public Entitys As CEntityTs
    ''' <summary>
    ''' Profile entities gathered by the draw pass, each carrying the block number N and the
    ''' previous block number Last_N of its line. The cycle handlers slice this list between two
    ''' block numbers to get the finished contour they rough around; mirrored copies carry N = -1 so
    ''' those slices skip them.
    ''' </summary>
    Public ProfilsEntitys As CEntityTs

    ''' <summary>
    ''' Holds the program lines; every loop here walks SessionProg.LigneCNC from index 0 and stops
    ''' at the first empty string, so an empty line ends any scan.
    ''' </summary>
    Public SessionProg As CProgrammeSession
    Public FunctionTools As CFunctionTools
    Public FunctionGeo As CFunctionGeo
    Public ServiceDrawing As CDrawing
    ''' <summary>
    ''' Variable store used by RecupVals for lines holding '#': assignments go to ExecuteScript,
    ''' other lines get their references replaced by ReplaceByVal, and TraiteG79IF asks it to
    ''' evaluate jump conditions.
    ''' </summary>
    Public ReadVariables As LectureVariables

    ''' <summary>
    ''' Bitmap size for CreateProfil and the area TrouveLimite fits the part into; the source
    ''' constructors overwrite both before measuring.
    ''' </summary>
    Public E_Width As Integer = 800
    Public E_Height As Integer = 600

    ''' <summary>
    ''' Drawing origin passed to Entitys.Paint; only its X is set here, in TrouveLimite, as the
    ''' scaled minimum Z plus the chuck offset.
    ''' </summary>
    Public Origine As Point

    ''' <summary>
    ''' Block number of the previously processed line; copied into entities so TraiteG64NUM can
    ''' start its slice at the entity whose previous block matches the start number.
    ''' </summary>
    Public Last_N As Integer

    ''' <summary>
    ''' Indexed by the number written after '#' in traiteligneavecparma; valid indexes run from 0 to
    ''' 999.
    ''' </summary>
    Public variablesCNC(999) As Integer

    ''' <summary>
    ''' Pair used by thread cycles: WorkPointsA and WorkPointsB keep the end and start of the cycle
    ''' between the line that opens it and the lines that continue it.
    ''' </summary>
    Structure LathePoint
        Dim X As Single
        Dim Z As Single

    End Structure

    ''' <summary>
    ''' Text of the previous line; TraiteG76F reads it to find the first line of a two-line thread
    ''' block. The draw pass updates it for every line, the target pass only for lines accepted by
    ''' lineIsOK.
    ''' </summary>
    Public old_str_ligne As String
    ''' <summary>
    ''' The last G71 set-up line with U (and R), kept so TraiteG71FANUC can take its depth of cut
    ''' from the line before the P/Q line.
    ''' </summary>
    Public work_str_ligne As String

    ''' <summary>
    ''' Feed, spindle mode (96 or 97, set in RecupVals) and spindle value, combined by LatheCalculF
    ''' into the feed rate stored with each timing marker.
    ''' </summary>
    Public FL_G_ActualF As Single
    Public FL_G_ActualGF As Integer
    Public FL_G_ActualS As Single

    ''' <summary>
    ''' Collects per-move records (line text, end points, feed rate) for the time estimate; written
    ''' by the thread, face and roughing handlers.
    ''' </summary>
    Public MarqueursTemps As CMarqueursTemps
    ''' <summary>
    ''' Scale passed to Paint; TrouveLimite replaces the default of 1.
    ''' </summary>
    Public zoom As Single = 1

    ''' <summary>
    ''' Sampled tool path. Traject, TrajectNumLigne, NumTool and TurnBroche are parallel arrays
    ''' written only by AddPointTraject, which stores at most 100000 points; TrajectInt counts the
    ''' slots used.
    ''' </summary>
    Public Traject(100000) As System.Drawing.PointF
    Public TrajectNumLigne(100000) As Integer
    ''' <summary>
    ''' Next free slot in the Traject arrays; TrouveLimite resets it to 0 before the passes start.
    ''' </summary>
    Public TrajectInt As Integer
    Public TrajectEvol As Integer = -1
    Public NumTool(100000) As Integer
    ''' <summary>
    ''' Spindle word (M3 or M4) recorded with each stored point, copied from BrocheTurn at the time
    ''' the point is added.
    ''' </summary>
    Public TurnBroche(100000) As String
    ''' <summary>
    ''' Spindle word set by RecupVals; the target pass clears it at its start, so points before the
    ''' first M3 or M4 carry an empty string.
    ''' </summary>
    Public BrocheTurn As String

    ''' <summary>
    ''' Tool number taken from the T word on tool change lines. The target pass starts it at 100,
    ''' and plain G0/G1 moves and arcs add trajectory points only while it lies between 1 and 49;
    ''' cycle handlers sample regardless.
    ''' </summary>
    Public ToolActive As Integer
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public LangArmoire As String
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Public ActualN As Integer = 0
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Minimum_Z As Single = 0
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public Decalage_mandrin As Integer = 0
    ''' <summary>
    ''' Whether feed moves and arcs get a copy mirrored about the axis (Y negated); it must be set
    ''' before TransposeToDraw runs, as the mirror constructor does.
    ''' </summary>
    Public Miroir_Draw As Boolean = True
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    Dim loopInf As Integer = 0
    ''' <summary>
    ''' Shared cap for the repeat and jump handlers TraiteG77, TraiteG79 and TraiteGOTO; after 50
    ''' calls in total they return at once, and neither pass resets it.
    ''' </summary>
    Dim loopInfG79 As Integer = 0

    ''' <summary>
    ''' Part extent in the engine's axes: MinZ and MaxZ over Z, MaxX over the radius; the G1_ set
    ''' counts only non-rapid moves. TrouveLimite turns the Z minima into magnitudes before summing
    ''' widths.
    ''' </summary>
    Dim MinZ As Single = 0
    Dim MaxZ As Single = 0
    Dim MaxX As Single = 0
    Dim LargZ As Single = 0
    Dim G1_MinZ As Single = 0
    Dim G1_MaxZ As Single = 0
    Dim G1_MaxX As Single = 0
    Dim G1_LargZ As Single = 0
    Dim BRUT_largZ As Single = 0

    Dim PasseStr As String = ""
    ''' <summary>
    ''' Opening line of the modal cycle in progress (G71, G72, G73, G94, G78 or G79); the lines that
    ''' follow read their fixed values from it.
    ''' </summary>
    Dim StrLigneG64 As String = ""
    ''' <summary>
    ''' Name of the modal cycle in progress, or empty. While it is non-empty both passes skip their
    ''' plain move handling, so lines inside a cycle serve as profile data instead of cuts. Tool
    ''' change lines in the target pass clear it, as do each cycle's own end conditions.
    ''' </summary>
    Dim FonctionG64 As String = ""
    ''' <summary>
    ''' "G92F" while a thread cycle continues over several lines; like FonctionG64 it keeps those
    ''' lines out of the plain move handling.
    ''' </summary>
    Dim FonctionFILETAGE As String = ""
    ''' <summary>
    ''' Thread end and start of the current cycle, with X halved as a radius and Z as read.
    ''' </summary>
    Dim WorkPointsA As LathePoint
    Dim WorkPointsB As LathePoint
    Dim WorkLigneStr As String = ""

    ''' <summary>
    ''' Stock outline points read by ChargeBrut, AffecteBrutToEntity and the TrouveDepPoint
    ''' functions up to IndexG64; 21 slots.
    ''' </summary>
    Dim TrajectG64(20) As System.Drawing.PointF
    ''' <summary>
    ''' Number of valid points in TrajectG64; the G94, G78 and G79 openers reset it to 0.
    ''' </summary>
    Dim IndexG64 As Integer
    Dim NumLigneG64 As Integer
    ''' <summary>
    ''' 52 when the current line holds "G52 ", else 0; RecupVals skips coordinate parsing in the
    ''' first case.
    ''' </summary>
    Dim IndexG52 As Integer
    ''' <summary>
    ''' Block number awaited to close a G71, G72 or G73 cycle, taken from the Q word of its opening
    ''' line.
    ''' </summary>
    Dim EndG73 As String

    ''' <summary>
    ''' True while TraiteG77H replays a subprogram, so TraiteG79 moves ID_index_Sub instead of the
    ''' main ID_index.
    ''' </summary>
    Dim issubprogramme As Boolean = False
    ''' <summary>
    ''' Line index of the main pass loops. TraiteG79 and TraiteGOTO set it to one before a target
    ''' line so the loop's own increment lands on that line.
    ''' </summary>
    Dim ID_index As Integer
    ''' <summary>
    ''' Line index of the subprogram replay in TraiteG77H, which TraiteG79 moves while
    ''' issubprogramme is True.
    ''' </summary>
    Dim ID_index_Sub As Integer

#Region "Maths"
    ''' <summary>
    ''' Degrees-to-radians and radians-to-degrees factors; TrouveArcEntity uses degrées to turn
    ''' centre angles into degrees.
    ''' </summary>
    Private radians As Single = 0.017453292
    Private degrées As Single = 57.29578

#End Region

    ''' <summary>
    ''' Previous and current tool positions. X holds the Z axis, Y the radius (half the programmed
    ''' diameter X). RecupVals computes ThisPoint from each line, and the move handlers copy it into
    ''' OldPoint after emitting a move.
    ''' </summary>
    Private OldPoint As System.Drawing.PointF
    Private ThisPoint As System.Drawing.PointF

    ''' <summary>
    ''' Modal move type "G0", "G1", "G2" or "G3", as last seen by RecupVals; the empty string
    ''' suspends plain move handling, which the G92 thread cycle relies on.
    ''' </summary>
    Private ActualInterpolation As String = ""
    ''' <summary>
    ''' "G90" or "G91"; under G91 RecupVals adds the Z and X words to OldPoint.
    ''' </summary>
    Private ActualPositionMode As String = ""

    Private ValR As Single
    Private IJ As PointF

    ''' <summary>
    ''' Word table of the last line passed to MasqueIsOk, keyed "$" plus letters (for example "$X"),
    ''' with values kept as text.
    ''' </summary>
    Public ParamsISO As Hashtable

    ''' <summary>
    ''' Builds the helpers only: no program is loaded, nothing is measured, and Entitys stays
    ''' Nothing.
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
    ''' Loads a program and runs both passes. The order matters: TransposeToDraw measures the part
    ''' and fills ProfilsEntitys, and TransposeToTarget starts from those extents and slices that
    ''' profile, so it cannot run first.
    ''' </summary>
    Public Sub New(SourceCNC As String, W As Integer, H As Integer, DecalageMandrin As Integer)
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
        ' Repeated after SessionProg.RangeProg so the fallback checks FindPreuveFanuc and
        ' FindPreuveFagor, which scan SessionProg.LigneCNC, run over the lines as they stand after
        ' that call.
        TrouveLangArmoire(SourceCNC)
        ' Set before TransposeToDraw because TrouveLimite adds it to Origine.X.
        Decalage_mandrin = DecalageMandrin
        TransposeToDraw()
        TransposeToTarget()
    End Sub

    ''' <summary>
    ''' Same sequence as the other source constructor, with the mirror flag set first so
    ''' TransposeToDraw sees it.
    ''' </summary>
    Public Sub New(SourceCNC As String, W As Integer, H As Integer, DecalageMandrin As Integer, mirror As Boolean)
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
    ''' Pre-scan that sizes the drawing. For each line it tracks the move type by substring, reads Z
    ''' and X/2 into ThisPoint and widens the extents; Z extents skip rapids, MaxX counts every
    ''' move. Example: E_Width 800, feed moves from Z -80 to 2, MaxX 25: zoom = 800/82 × 0.7 ≈ 6.83;
    ''' the height gives 600/50 × 0.7 = 8.4, so 6.83 is kept and Origine.X ≈ 546 plus the chuck
    ''' offset.
    ''' </summary>
    Private Sub TrouveLimite()
        Dim u As Integer
        TrajectInt = 0
        Dim BRUT_largZ As Single
        MinZ = 1000
        MaxZ = -1000
        MaxX = 0
        G1_MinZ = 1000
        G1_MaxZ = -1000
        G1_MaxX = 0
        u = 0
        Do Until SessionProg.LigneCNC(u) = ""
            Dim StrLigne As String = SessionProg.LigneCNC(u)


            ' Substring tests with a trailing space, run in this order so a line holding several
            ' codes keeps the last match (G3 over G2 over G0 over G1); "G01 " does not match "G1
            ' ".
            If Not StrLigne.IndexOf("G1 ") = -1 Then ActualInterpolation = "G1"
            If Not StrLigne.IndexOf("G0 ") = -1 Then ActualInterpolation = "G0"
            If Not StrLigne.IndexOf("G2 ") = -1 Then ActualInterpolation = "G2"
            If Not StrLigne.IndexOf("G3 ") = -1 Then ActualInterpolation = "G3"
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim isZpositiveEqual As Boolean


            ' Thread cycles can reach past the plain moves, so their end points widen both sets of
            ' extents directly.
            FindSpecialLimites(StrLigne)
            If Not ActualInterpolation = "" Then
                ' False for G52 lines and, under the dialect tag tested there, for several cycle
                ' codes; their Z words then don't count as positions.
                isZpositiveEqual = Z_Exept(StrLigne)

                If Not StrLigne.IndexOf("Z") = -1 And isZpositiveEqual Then
                    ThisPoint.X = FunctionTools.TrouvevalLigne("Z", SessionProg.LigneCNC(u))
                Else
                    ThisPoint.X = OldPoint.X
                End If
                '''''''''''''''''''''''''''''''X'''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
                If Not ActualInterpolation = "G0" Then
                    If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                    If ThisPoint.X > MaxZ Then MaxZ = ThisPoint.X
                End If
                If Not StrLigne.IndexOf("X") = -1 Then
                    ' Diameter word halved, so Y is a radius.
                    ThisPoint.Y = FunctionTools.TrouvevalLigne("X", SessionProg.LigneCNC(u)) / 2
                Else
                    ThisPoint.Y = OldPoint.Y
                End If
                If ThisPoint.Y > MaxX Then MaxX = ThisPoint.Y

                '''''''''''''''''''''''''''''''''''''''''''
                'Si pas deplacement rapide
                If Not ActualInterpolation = "G0" Then
                    ' The G1 extents ignore rapids so the working zone can be told apart from
                    ' approach moves.
                    If ThisPoint.X < G1_MinZ Then G1_MinZ = ThisPoint.X
                    If ThisPoint.X > G1_MaxZ Then G1_MaxZ = ThisPoint.X
                    If ThisPoint.Y > G1_MaxX Then G1_MaxX = ThisPoint.Y

                End If
                '''''''''''''''''''''
            End If
            u += 1
        Loop

        ' Kept signed before the magnitudes below are taken.
        Minimum_Z = G1_MinZ
        ' From here the minima and maxima are magnitudes, so the widths add both sides of Z zero:
        ' MinZ -80 and MaxZ 2 give LargZ 82.
        If G1_MinZ < 0 Then G1_MinZ = G1_MinZ * -1
        If G1_MaxZ < 0 Then G1_MaxZ = G1_MaxZ * -1
        If MinZ < 0 Then MinZ = MinZ * -1
        If MaxZ < 0 Then MaxZ = MaxZ * -1

        LargZ = MaxZ + MinZ
        G1_LargZ = G1_MaxZ + G1_MinZ

        ' Fit 70% of the width along Z and 70% of the height across the full diameter, keeping the
        ' smaller factor. With LargZ or MaxX at zero the Single division gives infinity rather
        ' than an exception.
        zoom = E_Width / LargZ
        zoom = zoom * 0.7

        BRUT_largZ = E_Height / (MaxX * 2)
        BRUT_largZ = BRUT_largZ * 0.7

        If BRUT_largZ < zoom Then zoom = BRUT_largZ
        ' The leftmost Z lands MinZ × zoom pixels from the edge, shifted by the chuck offset.
        Origine.X = (MinZ * zoom) + Decalage_mandrin

    End Sub

    ''' <summary>
    ''' Tests the line against the two thread masks; a match widens the extents from the cycle's Z
    ''' and X/2.
    ''' </summary>
    Private Sub FindSpecialLimites(StrLigne As String)
        Dim test As Boolean = MasqueIsOk("G=92;X>0;Z;R", StrLigne)
        If test Then
            AppliqueFindMaxMin(StrLigne)
        End If
        test = MasqueIsOk("G=76;X;Z;R", StrLigne)
        If test Then
            AppliqueFindMaxMin(StrLigne)
        End If
    End Sub

    ''' <summary>
    ''' Sets the general and G1 extents together, and only when the value passes the current general
    ''' extent.
    ''' </summary>
    Private Sub AppliqueFindMaxMin(StrLigne As String)

        If Not StrLigne.IndexOf("Z") = -1 Then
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

        If Not StrLigne.IndexOf("X") = -1 Then
            ThisPoint.Y = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
        Else
            ThisPoint.Y = OldPoint.Y
        End If


        If ThisPoint.Y > MaxX Then
            G1_MaxX = ThisPoint.Y
            MaxX = ThisPoint.Y
        End If

    End Sub

    ''' <summary>
    ''' Returns whether the line's Z word counts as a position to measure; G52 lines never count,
    ''' and a set of cycle codes is excluded under one dialect tag.
    ''' </summary>
    Private Function Z_Exept(StrLigne As String) As Boolean

        Dim isZpositiveEqual As Boolean = True
        If Not StrLigne.IndexOf("G52") = -1 Then isZpositiveEqual = False


        If LangArmoire = "HENDENHAIN CNC PILOT 620" Then
            If Not StrLigne.IndexOf("G890") = -1 Then isZpositiveEqual = False
            If Not StrLigne.IndexOf("G56") = -1 Then isZpositiveEqual = False
            If Not StrLigne.IndexOf("G74") = -1 Then isZpositiveEqual = False
            If Not StrLigne.IndexOf("G810") = -1 Then isZpositiveEqual = False
            If Not StrLigne.IndexOf("G810") = -1 Then isZpositiveEqual = False
        End If

        Return isZpositiveEqual
    End Function

    ''' <summary>
    ''' Draw pass. Measures through TrouveLimite, starts fresh entity lists, places the tool 10
    ''' units right of the part at full radius, then feeds each accepted line to TraiteDrawLigne
    ''' until an empty line or an end code.
    ''' </summary>
    Private Sub TransposeToDraw()

        '''''''''''''''''''''''''''''''''''''''''
        TrouveLimite()
        Entitys = New CEntityTs
        ProfilsEntitys = New CEntityTs
        ''''''''''''''''''''''''''''''''''
        OldPoint.X = MaxZ + 10
        OldPoint.Y = MaxX

        ActualInterpolation = "G0"
        ActualPositionMode = "G90"
        Dim str_ligne As String
        ID_index = 0

        loopInf = 0
        Do Until SessionProg.LigneCNC(ID_index).Trim = ""

            ' Reset per line so a line without an N word leaves 0, not the previous block number.
            ActualN = 0
            str_ligne = SessionProg.LigneCNC(ID_index)
            ' Checked before lineIsOK, so an end code returns from the pass even on a line
            ' lineIsOK would skip, and later lines are never drawn.
            If isEndLine(str_ligne) = True Then Exit Sub
            If lineIsOK(str_ligne) = True Then
                TraiteDrawLigne(str_ligne, ID_index)
            End If
            old_str_ligne = str_ligne
            ID_index += 1

        Loop


    End Sub

    ''' <summary>
    ''' Draw handling for one line: parses it, expands M98 calls in place, tracks a modal face cycle
    ''' under one dialect, updates the tool on tool change lines, then adds line or arc entities
    ''' with block numbers to ProfilsEntitys. The cycle handlers of the target pass depend on these
    ''' N and Last_N values to slice the contour.
    ''' </summary>
    Private Sub TraiteDrawLigne(StrLigne As String, IndexPts As Integer)

        ' Must come first: it updates ActualInterpolation, ThisPoint and ActualN and may rewrite
        ' StrLigne with variable values for the checks below.
        RecupVals(StrLigne)
        ' Subprogram call replayed through TraiteDrawLigne; loopInf stops expansion after 5000
        ' calls so a call loop ends.
        If Not StrLigne.IndexOf("M98 ") = -1 And Not StrLigne.IndexOf(" P") = -1 And loopInf < 5000 Then
            TraiteM98(StrLigne, True)
            loopInf += 1
        End If

        '''''''''''''''''''''''''''''''''''''''''"G94 X Z   ;Type contournage
        If LangArmoire = "FANUC" Then


            ' A G94 line with X and Z above zero opens the face cycle; this returns before Last_N
            ' is updated, and the lines that follow stay out of the profile until a "G80 " line
            ' clears the mode.
            Dim snifG94FANUC As Boolean = MasqueIsOk("G=94;X>0;Z>0", StrLigne)
            If snifG94FANUC Then
                FonctionG64 = "G94"
                Exit Sub
            End If

            If Not StrLigne.IndexOf("G80 ") = -1 Then
                FonctionG64 = ""

            End If


        End If
        '''''''''''''''''''''''''''''''
        If Not StrLigne.IndexOf("M6 ") = -1 Or LangArmoire = "KMX NUM" And Not StrLigne.IndexOf("M17 ") = -1 Then
            ' Reached for an M6 line, or an M17 line under the tag tested above; And binds tighter
            ' than Or, so the tag constrains only the M17 part. The tool number comes from the T
            ' word.
            ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)

        End If


        Dim isFindG52 As Boolean = False
        ' Under this tag a G52 move puts the tool back at the start corner (largest Z, largest
        ' radius) without drawing anything.
        If Not StrLigne.IndexOf("G52 ") = -1 And LangArmoire = "NUM" Then
            isFindG52 = True
            ThisPoint.X = MaxZ
            ThisPoint.Y = MaxX
            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y

        End If
        ' Plain move handling needs a known move type, no sniffed thread line, no open cycle and
        ' no G52; otherwise ThisPoint is computed but OldPoint isn't advanced.
        If Not ActualInterpolation = "" And Not Snif(StrLigne, IndexPts, False) And FonctionG64 = "" And Not isFindG52 Then


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''CONTOURAGE CNC'''''''''''''''''''''''''''''''''''''''''''''''
            If Not StrLigne.IndexOf("G81 ") = -1 Or Not StrLigne.IndexOf("G83 ") = -1 Or Not StrLigne.IndexOf("G87 ") = -1 Then
                ' Drilling style cycles add a straight entity with N = -1, keeping it out of cycle
                ' slices, and the tool point is reset so the cycle doesn't move it.
                Dim monEntite As New CEntityT(1)
                monEntite.X = OldPoint.X
                monEntite.Y = OldPoint.Y
                monEntite.X1 = ThisPoint.X
                monEntite.Y1 = ThisPoint.Y
                monEntite.N = -1
                monEntite.T = ToolActive

                ''''''''''''''Enregistre geometrie finie pour calculer contour'''''''''''''''''''
                ProfilsEntitys.Add(monEntite)
                '''''''''''''''''''''
                ThisPoint.X = OldPoint.X
                ThisPoint.Y = OldPoint.Y
            End If

            If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then
                Dim monEntite As New CEntityT(1)
                monEntite.X = OldPoint.X
                monEntite.Y = OldPoint.Y
                monEntite.X1 = ThisPoint.X
                monEntite.Y1 = ThisPoint.Y
                ' Both numbers are stored so a slice can start at the entity whose previous block,
                ' or own block, is the start number.
                monEntite.N = ActualN
                monEntite.Last_N = Last_N
                monEntite.T = ToolActive
                monEntite.Ligne = StrLigne

                If ActualInterpolation = "G0" Then
                    monEntite.VColor = Color.Blue
                    monEntite.G0 = True
                End If
                If ActualInterpolation = "G1" Then monEntite.G2G3 = "G1"
                ''''''''''''''Enregistre geometrie finie pour calculer contour'''''''''''''''''''
                ProfilsEntitys.Add(monEntite)
                '''''''''''''''''''''''''''''''''''
                If (Not ActualInterpolation = "G0") And Miroir_Draw Then
                    Dim monEntite2 As New CEntityT(1)
                    monEntite2.X = OldPoint.X
                    monEntite2.Y = OldPoint.Y * -1
                    monEntite2.X1 = ThisPoint.X
                    monEntite2.Y1 = ThisPoint.Y * -1
                    monEntite2.N = -1
                    ''''''''''''''''Enregistre geometrie finie pour calculer contour''''''''
                    ProfilsEntitys.Add(monEntite2)
                    ''''''''''''''''''''''''''''''''
                End If

            End If
            If ActualInterpolation = "G2" Or ActualInterpolation = "G3" Then
                Dim monEntite As New CEntityT(3)
                If Not StrLigne.IndexOf(" R") = -1 Then monEntite = TrouveArcEntity(ValR, ActualInterpolation, IndexPts)
                If Not StrLigne.IndexOf(" I") = -1 Then monEntite = TrouveArcEntityIJ(ActualInterpolation, IndexPts)
                If Not monEntite Is Nothing Then

                    monEntite.G2G3 = ActualInterpolation.Trim.ToUpper
                    monEntite.N = ActualN
                    monEntite.Last_N = Last_N

                    monEntite.Ligne = StrLigne
                    monEntite.T = ToolActive

                    ''''''''''''''''''''''''''''''''''''''
                    ProfilsEntitys.Add(monEntite)
                    ''''''''''''''''''''''''''''''''''''
                    If Miroir_Draw Then
                        Dim monEntite2 As New CEntityT(3)
                        monEntite2.X = monEntite.X
                        monEntite2.Y = monEntite.Y * -1
                        monEntite2.RAYON = monEntite.RAYON
                        ' Mirroring about the axis: the start angle becomes 360 minus itself and
                        ' the sweep changes sign, so an arc from 30° sweeping 60° becomes one from
                        ' 330° sweeping -60°.
                        monEntite2.AngelDep = 360 - monEntite.AngelDep
                        monEntite2.AngelEcart = monEntite.AngelEcart * -1
                        monEntite2.N = -1
                        ''''''''''''''''Enregistre geometrie finie pour calculer contour''''''''
                        ProfilsEntitys.Add(monEntite2)
                        ''''''''''''''''''''''''''''''''
                    End If

                End If
            End If

            ' Advanced only after a handled move, so a skipped line leaves the start of the next
            ' move unchanged.
            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y

        End If

        ' Outside the If, so every line that reaches here updates the previous block number.
        Last_N = ActualN
    End Sub

    ''''''''''''''''''''''''''''''''''''''''''''''''Traite Fichier finis''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''Traite Fichier finis''''''''''''''''''''''''''''''''''''''''''''''''''
    Private Sub TransposeToTarget()
        ' Target pass. Resets the position to the draw pass start and clears modes and cycle
        ' state, then replays accepted lines through TraiteTargetLine until an empty line or an
        ' end code. Unlike the draw pass, old_str_ligne follows only the lines lineIsOK accepts.
        Dim str_ligne As String
        ID_index = 0
        OldPoint.X = MaxZ + 10
        OldPoint.Y = MaxX

        ActualInterpolation = "G0"
        ActualPositionMode = "G90"
        ' A tool number outside 1..49, so plain moves add no trajectory points until a tool change
        ' line sets a real tool.
        ToolActive = 100
        BrocheTurn = ""
        work_str_ligne = ""
        FonctionG64 = ""
        StrLigneG64 = ""
        EndG73 = ""
        NumLigneG64 = -1

        loopInf = 0
        Do Until SessionProg.LigneCNC(ID_index) = ""
            ActualN = 0
            str_ligne = SessionProg.LigneCNC(ID_index)
            If isEndLine(str_ligne) = True Then Exit Sub
            If lineIsOK(str_ligne) = True Then
                TraiteTargetLine(str_ligne, ID_index)
                old_str_ligne = str_ligne
            End If
            ID_index += 1
        Loop


    End Sub

    ''' <summary>
    ''' Target handling for one line. After RecupVals the dialect handlers run in a fixed order and
    ''' the first that returns True ends the line; three run before the tool change test and three
    ''' after. What remains goes to plain moves: drilling cycles as an out-and-back path, G0/G1 as
    ''' entities with mirrored copies and sampled points, G2/G3 as arcs.
    ''' </summary>
    Private Sub TraiteTargetLine(StrLigne As String, IndexPts As Integer)

        RecupVals(StrLigne)

        '''''''''''''''''''''''''''''''''''''"G94 X Z   ;Type contournage
        If GcodeFanucSiemens(StrLigne, IndexPts) Then
            Exit Sub
        End If

        If GcodeFanuc(StrLigne, IndexPts) Then
            Exit Sub
        End If
        If GcodeSiemens(StrLigne, IndexPts) Then
            Exit Sub
        End If

        ' Tool change: the current point is stored twice, a rapid runs to the G1 extents (largest
        ' Z magnitude, largest radius), and any open thread or modal cycle is closed.
        If Not StrLigne.IndexOf("M6 ") = -1 Or LangArmoire = "KMX NUM" And Not StrLigne.IndexOf("M17 ") = -1 Then
            ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
            AddPointTraject(OldPoint, IndexPts)
            AddPointTraject(OldPoint, IndexPts)
            Genere_Traject_Ligne(OldPoint.X, OldPoint.Y, G1_MaxZ, G1_MaxX, IndexPts, True)
            FonctionFILETAGE = ""
            FonctionG64 = ""

        End If


        If GcodeHeidenhain(StrLigne, IndexPts) Then
            Exit Sub
        End If
        If GcodeNum(StrLigne, IndexPts) Then
            Exit Sub
        End If
        If GcodeFagor(StrLigne, IndexPts) Then
            Exit Sub
        End If

        Dim isFindG52 As Boolean = False
        If Not StrLigne.IndexOf("G52 ") = -1 And LangArmoire = "NUM" Then
            isFindG52 = True

        End If
        ' Same gate as the draw pass plus the thread cycle flag; lines inside an open cycle feed
        ' no plain moves here.
        If Not ActualInterpolation = "" And Not Snif(StrLigne, IndexPts, True) And FonctionG64 = "" And FonctionFILETAGE = "" And Not isFindG52 Then


            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''CONTOURAGE CNC'''''''''''''''''''''''''''''''''''''''''''''''
            Dim ProfilCycleCalculFini As Boolean = False

            ' Drilling style codes, most of them excluded under one dialect that uses the same
            ' numbers for other cycles; such a line samples a path to the line's point and back
            ' without moving the tool.
            Dim IsCycleFini As Boolean = False
            If Not StrLigne.IndexOf("G81 ") = -1 And Not LangArmoire = "FAGOR" Then IsCycleFini = True
            If Not StrLigne.IndexOf("G82 ") = -1 And Not LangArmoire = "FAGOR" Then IsCycleFini = True
            If Not StrLigne.IndexOf("G83 ") = -1 Then IsCycleFini = True
            If Not StrLigne.IndexOf("G84 ") = -1 And Not LangArmoire = "FAGOR" Then IsCycleFini = True
            If Not StrLigne.IndexOf("G85 ") = -1 And Not LangArmoire = "FAGOR" Then IsCycleFini = True
            If Not StrLigne.IndexOf("G87 ") = -1 Then IsCycleFini = True

            If IsCycleFini Then
                Dim monEntite As New CEntityT(1)
                monEntite.X = OldPoint.X
                monEntite.Y = OldPoint.Y
                monEntite.X1 = ThisPoint.X
                monEntite.Y1 = ThisPoint.Y
                If LangArmoire = "FAGOR" And Not StrLigne.IndexOf("G83 ") = -1 Then
                    monEntite.X1 = ThisPoint.X - FunctionTools.TrouvevalLigne("I", StrLigne)
                End If
                Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts, False)
                Genere_Traject_Ligne(monEntite.X1, monEntite.Y1, monEntite.X, monEntite.Y, IndexPts, False)
                ThisPoint.X = OldPoint.X
                ThisPoint.Y = OldPoint.Y

                ' Keeps the G0/G1 and arc branches below from handling the same line again.
                ProfilCycleCalculFini = True

            End If
            If (ActualInterpolation = "G0" Or ActualInterpolation = "G1") And
            Not ProfilCycleCalculFini Then
                Dim monEntite As New CEntityT(1)

                monEntite.X = OldPoint.X
                monEntite.Y = OldPoint.Y
                monEntite.X1 = ThisPoint.X
                monEntite.Y1 = ThisPoint.Y
                monEntite.N = ActualN


                If ActualInterpolation = "G0" Then
                    monEntite.VColor = Color.Blue
                    monEntite.G0 = True
                End If
                If ActualInterpolation = "G1" Then monEntite.G2G3 = "G1"

                ''''''''''''''''''''''''''''''''''''''
                Entitys.Add(monEntite)
                ''''''''''''''''''''''''''''''''''''
                If (Not ActualInterpolation = "G0") And Miroir_Draw Then
                    Dim monEntite2 As New CEntityT(1)
                    monEntite2.X = OldPoint.X
                    monEntite2.Y = OldPoint.Y * -1
                    monEntite2.X1 = ThisPoint.X
                    monEntite2.Y1 = ThisPoint.Y * -1
                    monEntite2.N = -1
                    ''''''''''''''''''''''''''''''''''''''
                    Entitys.Add(monEntite2)
                    ''''''''''''''''''''''''''''''''''''
                End If
                ' Trajectory only for tools 1 to 49; rapids sample every 1 unit, feeds every 0.5.
                If ToolActive > 0 And ToolActive < 50 Then
                    If ActualInterpolation = "G0" Then
                        Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts, False)
                    Else
                        Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts, True)
                    End If
                End If
            End If

            If (ActualInterpolation = "G2" Or ActualInterpolation = "G3") And
            Not ProfilCycleCalculFini Then
                Dim monEntite As New CEntityT(3)
                ' Called with -1 and Target left False, so these arcs are drawn but never sampled
                ' into the trajectory.
                If Not StrLigne.IndexOf(" R") = -1 Then monEntite = TrouveArcEntity(ValR, ActualInterpolation, -1)
                If Not StrLigne.IndexOf(" I") = -1 Then monEntite = TrouveArcEntityIJ(ActualInterpolation, -1)


                If Not monEntite Is Nothing Then
                    monEntite.G2G3 = ActualInterpolation.Trim.ToUpper
                    monEntite.N = ActualN
                    monEntite.Last_N = Last_N

                    monEntite.Ligne = StrLigne
                    monEntite.T = ToolActive


                    ''''''''''''''''''''''''''''''''''
                    Entitys.Add(monEntite)
                    ''''''''''''''''''''''''''''''''''
                    If Miroir_Draw Then
                        Dim monEntite2 As New CEntityT(3)
                        monEntite2.X = monEntite.X
                        monEntite2.Y = monEntite.Y * -1
                        monEntite2.RAYON = monEntite.RAYON
                        monEntite2.AngelDep = 360 - monEntite.AngelDep
                        monEntite2.AngelEcart = monEntite.AngelEcart * -1
                        monEntite2.N = -1
                        ''''''''''''''''''''''''''''''''
                        Entitys.Add(monEntite2)
                        ''''''''''''''''''''''''''''''''
                    End If


                End If

            End If

            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y


        End If

        Last_N = ActualN
    End Sub

#Region "GCODE"

    ''' <summary>
    ''' Opens and closes the two-line roughing cycles G71, G72 and G73 for two dialect tags. The P/Q
    ''' line stores itself, its index and the end block Q; each later line's N word is compared with
    ''' that block, and the matching line runs the roughing from the stored line and returns True.
    ''' In between, FonctionG64 keeps those profile lines out of the plain move handling. A G70 line
    ''' replays its finishing range at once.
    ''' </summary>
    Public Function GcodeFanucSiemens(StrLigne As String, IndexPts As Integer) As Boolean
        Dim isEndOK As Boolean = False
        ''''''''''''''''''''''''''''''' G71 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''' G71 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
        If LangArmoire = "FANUC" Or LangArmoire = "SIEMENS SIN-840D" Then

            ' The end tests run before the opening tests, so the line that closes a cycle is never
            ' also read as opening one. After "G71 P10 Q20", the line "N20 ..." triggers
            ' TraiteG71FANUC with the stored line.
            If FonctionG64 = "G71" Then
                '''J'ai trouve un G71'''
                If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                    '''Je trouve le N fin'''
                    FonctionG64 = ""
                    TraiteG71FANUC(StrLigneG64, NumLigneG64)
                    isEndOK = True
                    Return True
                End If
            End If

            ' The set-up line only stores itself here; TraiteG71FANUC reads its depth later.
            If MasqueIsOk("G=71;U>0;R>0", StrLigne) Or MasqueIsOk("G=71;U>0", StrLigne) Then
                work_str_ligne = StrLigne
            End If
            '''
            If MasqueIsOk("G=71;P>0;Q>0", StrLigne) Then
                FonctionG64 = "G71"
                StrLigneG64 = StrLigne.Clone
                NumLigneG64 = IndexPts
                ' Blocks are matched by N word value, not by line position.
                EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)
            End If

            ''''''''''''''''''''''''''''' G72 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''' G72 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            If FonctionG64 = "G72" Then
                '''J'ai trouve un G72'''
                If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                    '''Je trouve le N fin'''
                    FonctionG64 = ""
                    TraiteG72FANUC(StrLigneG64, NumLigneG64)
                    isEndOK = True
                    Return True
                End If
            End If
            '''
            If MasqueIsOk("G=72;P>0;Q>0", StrLigne) Then
                FonctionG64 = "G72"
                StrLigneG64 = StrLigne.Clone
                NumLigneG64 = IndexPts
                EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)
            End If

            ''''''''''''''''''''''''''''' G73 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''' G73 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            If FonctionG64 = "G73" Then
                '''J'ai trouve un G73'''
                If FunctionTools.TrouvevalLigne("N", StrLigne) = EndG73 Then
                    '''Je trouve le N fin'''
                    FonctionG64 = ""
                    TraiteG73FANUC(StrLigneG64, NumLigneG64)
                    isEndOK = True
                    Return True
                End If
            End If
            '''
            If MasqueIsOk("G=73;P>0;Q>0", StrLigne) Then
                FonctionG64 = "G73"
                StrLigneG64 = StrLigne.Clone
                NumLigneG64 = IndexPts
                EndG73 = FunctionTools.TrouvevalLigne("Q", StrLigne)
            End If

            ''''''''''''''''''''''''''''' G70 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''' G70 FANUC ''''''''''''''''''''''''''''''''''''''''''''''''''
            If MasqueIsOk("G=70;P>0;Q>0", StrLigne) Then
                TraiteG70FANUC(StrLigne, IndexPts)
            End If
        End If
        ' False when no cycle closed on this line, including when one just opened, so an opening
        ' line goes on through the later handlers while FonctionG64 already keeps it out of the
        ' plain moves.
        Return isEndOK
    End Function

    ''' <summary>
    ''' Handles one dialect's codes: return to reference, subprogram calls, spindle set-up, the
    ''' modal G94 face cycle, G92 threading and one-line G76 threading. Each branch that returns
    ''' True ends the line; the others fall through.
    ''' </summary>
    Public Function GcodeFanuc(StrLigne As String, IndexPts As Integer) As Boolean
        Dim isEndOK As Boolean = False
        '''''''''''''''''''''''''''''''''''''''''''Spec CNC FANUC'''''''''''''''''''''''''''''''''''''''''''''''
        If LangArmoire = "FANUC" Then

            ' Return to reference in any of three spellings draws the move to the stock corner
            ' first; for the two spellings with "G28 " the test below also ends the line, adding
            ' four copies of the new point.
            If Not StrLigne.IndexOf("G28U0W0") = -1 Or Not StrLigne.IndexOf("G28 U0 W0") = -1 Or Not StrLigne.IndexOf("G28 U0W0") = -1 Then
                TraiteRetourOrigineChgOutil(IndexPts)
            End If
            If Not StrLigne.IndexOf("G28 ") = -1 Then
                AddPointTraject4(OldPoint, IndexPts)
                Return True
            End If

            ' The called lines run through TraiteTargetLine before this line continues.
            If Not StrLigne.IndexOf("M98 ") = -1 And Not StrLigne.IndexOf(" P") = -1 Then
                TraiteM98(StrLigne)
                loopInf += 1
            End If

            ' G50 lines only add four copies of the current point.
            If Not StrLigne.IndexOf("G50 ") = -1 Then
                AddPointTraject4(OldPoint, IndexPts)
                Return True
            End If

            ' Spindle set-up lines add four copies of the current point and go on.
            If MasqueIsOk("G=97;S>0;M>0", StrLigne) Or MasqueIsOk("G=96;S>0;M>0", StrLigne) Then
                AddPointTraject4(OldPoint, IndexPts)
            End If


            ' "G80 " ends the G94 cycle; it is tested before the mode branch so the G80 line
            ' itself isn't cut.
            If Not StrLigne.IndexOf("G80 ") = -1 And FonctionG64 = "G94" Then
                FonctionG64 = ""

                AddPointTraject4(OldPoint, IndexPts)
            End If

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ' '''' G94 Contournage / Plongeage ''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            If FonctionG64 = "G94" Then
                ' While the mode is open each line is one more face pass, with the X of the
                ' opening line and this line's Z.
                TraiteG94FANUC(StrLigne, IndexPts)
                Return True

            End If
            ' Opening line: stored as the cycle's reference and cut once.
            If MasqueIsOk("G=94;X;Z", StrLigne) Then
                StrLigneG64 = StrLigne.Clone
                TraiteG94FANUC(StrLigne, IndexPts)
                FonctionG64 = "G94"
                NumLigneG64 = IndexPts
                IndexG64 = 0
                Return True
            End If
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''Filetage 92
            If MasqueIsOk("G=92;X>0;Z;R", StrLigne) Then
                ' Opening a G92 thread: the interpolation is cleared so the following lines, which
                ' may carry only a new X, stay in the cycle until RecupVals sees a move code
                ' again. WorkPointsA keeps the thread end, WorkPointsB the start.
                FonctionFILETAGE = "G92F"
                ActualInterpolation = ""
                WorkPointsA.X = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
                WorkPointsA.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)

                WorkPointsB.X = OldPoint.Y / 2
                WorkPointsB.Z = OldPoint.X
                WorkLigneStr = StrLigne
            End If
            ' '''' FILETAGE G92 ''''
            If FonctionFILETAGE = "G92F" Then

                ' The opening line also passes here and cuts its own pass; a later line with a
                ' move code ends the cycle and returns True too, so its move isn't drawn.
                If ActualInterpolation = "" Then
                    TraiteG92F(StrLigne, IndexPts)
                Else
                    FonctionFILETAGE = ""
                End If
                Return True

            End If

            ' One-line G76 form: start and end are stored and TraiteG76F draws the rapid in, the
            ' thread pass and the lift.
            If MasqueIsOk("G=76;Z;P;F>0", StrLigne) Then
                ActualInterpolation = "G0"

                WorkPointsA.X = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
                WorkPointsA.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)

                WorkPointsB.X = OldPoint.Y / 2
                WorkPointsB.Z = OldPoint.X
                TraiteG76F(StrLigne, IndexPts)
                Last_N = ActualN
                Return True
            End If


        End If
        Return isEndOK
    End Function

    ''' <summary>
    ''' Handles one dialect's jumps and fixed cycles: $GOTO, roughing over S/E block ranges (G68
    ''' along Z, G69 along X), facing G81/G82, arc facing G84, the G86/G87 marker and grooving
    ''' G88/G89. Each branch except G86/G87 moves the tool point to the cycle's end and returns
    ''' True.
    ''' </summary>
    Public Function GcodeFagor(StrLigne As String, IndexPts As Integer) As Boolean
        Dim isEndOK As Boolean = False
        ''''''''''''''''''''''''''''''Spec CNC FAGOR'''''''''''''''''''''''''''''''''''''''''''''
        If LangArmoire = "FAGOR" Then
            ' Jump inside the program; TraiteGOTO sets ID_index so the main loop resumes at the
            ' target block, with loopInf capping jumps at 5000.
            If Not StrLigne.IndexOf("$GOTO ") = -1 And Not StrLigne.IndexOf(" N") = -1 And loopInf < 5000 Then
                TraiteGOTO(StrLigne)
                loopInf += 1
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If
            ' C is the pass depth; S and E name the block range whose profile is roughed.
            If MasqueIsOk("G=68;S>0;E>0", StrLigne) Then
                Dim C As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                TraiteEBAUCHE_Z(StrLigne, "G68", C, "S", "E", IndexPts)
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If
            If MasqueIsOk("G=69;S>0;E>0", StrLigne) Then
                Dim C As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                TraiteEBAUCHE_X(StrLigne, "G69", C, "S", "E", IndexPts)
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If

            'G81'
            If MasqueIsOk("G=81;X>0;Z;Q;R", StrLigne) Then
                ' Q is a diameter and is halved, R is the end Z, C the step. Example "G81 X40 Z0
                ' Q20 R-30 C2": a red rapid from the current point to (-30, 10), then passes
                ' stepped by C/2 = 1 inside Traite_FACING_Z.
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim pas As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                addLineGeo(ThisPoint.X, ThisPoint.Y, R, M_X, Color.Red)
                Traite_FACING_Z(StrLigne, "G81", pas, ThisPoint.X, ThisPoint.Y, R, M_X, IndexPts)
                ' The cycle ends at (R, Q/2), which becomes both current and previous point.
                ThisPoint.X = R
                ThisPoint.Y = M_X
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If
            'G82'
            If MasqueIsOk("G=82;X>0;Z;Q;R", StrLigne) Then
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim pas As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                addLineGeo(ThisPoint.X, ThisPoint.Y, R, M_X, Color.Red)
                Traite_FACING_X(StrLigne, "G82", pas, ThisPoint.X, ThisPoint.Y, R, M_X, IndexPts)
                ThisPoint.X = R
                ThisPoint.Y = M_X
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If


            'G84'
            If MasqueIsOk("G=84;X;Z;Q;R;I", StrLigne) Then
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim rayonI As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
                Dim rayonK As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
                Dim pas As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                Traite_FACING_Z(StrLigne, "G84", pas, ThisPoint.X, ThisPoint.Y, R, M_X, IndexPts, rayonI, rayonK)
                ThisPoint.X = R
                ThisPoint.Y = M_X
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If

            'G86 ou G87'
            If MasqueIsOk("G=86;X;Z;Q;R;I", StrLigne) Or MasqueIsOk("G=87;X;Z;Q;R;I", StrLigne) Then
                ' Only adds an entity of type 10, shifted left by I, to Entitys and doesn't
                ' return, so the line goes on through the checks below.
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim rayonI As Single = FunctionTools.TrouvevalLigne("I", StrLigne)
                Dim Entite As New CEntityT(10)
                Entite.X = ThisPoint.X - rayonI
                Entite.Y = ThisPoint.Y
                Entite.X1 = R - rayonI
                Entite.Y1 = M_X
                Entite.RAYON = rayonI
                Entite.N = -1
                Entite.G2G3 = "G1"
                ''''''''''''''''''''''Ajoute pour calcul temps''''''''''''''''''''''''''''''''''''''''
                Entitys.Add(Entite)
            End If


            'G88'
            If MasqueIsOk("G=88;X;Z;Q;R", StrLigne) Then
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim pas As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                ' Grooving: Traite_RAINURAGE_X cuts radial strokes stepped by C along Z from the
                ' current Z to R.
                Traite_RAINURAGE_X(StrLigne, "G88", pas, ThisPoint.X, ThisPoint.Y, R, M_X, IndexPts)
                ThisPoint.X = R
                ThisPoint.Y = M_X
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If

            'G89'
            If MasqueIsOk("G=89;X;Z;Q;R", StrLigne) Then
                Dim M_X As Single = FunctionTools.TrouvevalLigne("Q", StrLigne) / 2
                Dim R As Single = FunctionTools.TrouvevalLigne("R", StrLigne)
                Dim pas As Single = FunctionTools.TrouvevalLigne("C", StrLigne)
                ' Traite_RAINURAGE_Z cuts axial strokes stepped by C, downward in radius from the
                ' current radius to Q/2.
                Traite_RAINURAGE_Z(StrLigne, "G89", pas, ThisPoint.X, ThisPoint.Y, R, M_X, IndexPts)
                ThisPoint.X = R
                ThisPoint.Y = M_X
                OldPoint.X = ThisPoint.X
                OldPoint.Y = ThisPoint.Y
                isEndOK = True
                Return True
            End If

        End If
        Return isEndOK
    End Function

    ''' <summary>
    ''' Handles one dialect's contour cycles (G810 along Z, G820 along X, each over the NS..NE
    ''' blocks), return to reference and L subprogram calls. Only the return to reference ends the
    ''' line.
    ''' </summary>
    Public Function GcodeHeidenhain(StrLigne As String, IndexPts As Integer) As Boolean

        Dim isEndOK As Boolean = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If LangArmoire = "HENDENHAIN CNC PILOT 620" Then
            ''''' G810 Cycle d'EBAUCHAGE ''''
            Dim SnifG810 As Boolean = MasqueIsOk("G=810;NS;NE;P", StrLigne)
            If SnifG810 Then
                TraiteG810HEIDENHAIN(StrLigne, IndexPts)
                ' The mode stays set until a tool change line clears it, keeping the contour lines
                ' that follow out of the plain move handling.
                FonctionG64 = "G810"
                NumLigneG64 = IndexPts
            End If
            ''''' G820 Cycle d'EBAUCHAGE ''''
            Dim MasqueG820 As Boolean = MasqueIsOk("G=820;NS;NE;P", StrLigne)
            If MasqueG820 Then
                TraiteG820HEIDENHAIN(StrLigne, IndexPts)
                FonctionG64 = "G820"
                NumLigneG64 = IndexPts
            End If
            ' -----------------------------------
            ''''' G28 Retour origine machine '''''
            Dim SnifRetourOrigine As Boolean = MasqueIsOk("G=28", StrLigne)
            If SnifRetourOrigine Then
                TraiteRetourOrigineChgOutil(IndexPts)
                isEndOK = True
                Return True
            End If

            ' Any line holding the letter L, other than turret lines, is taken as a subprogram
            ' call and replayed by TraiteL.
            If Not StrLigne.IndexOf("L") = -1 And StrLigne.IndexOf("TOURELLE") = -1 Then
                TraiteL(StrLigne)
                loopInf += 1
            End If
            ' -----------------------------------

        End If
        Return isEndOK
    End Function


    ''' <summary>
    ''' Handles one dialect's modal cycles: G79 reuses the G94 face pass and G78 draws the other
    ''' rectangle; each stays open over the following lines.
    ''' </summary>
    Public Function GcodeSiemens(StrLigne As String, IndexPts As Integer) As Boolean
        Dim isEndOK As Boolean = False
        'Siemens
        If LangArmoire = "SIEMENS SIN-840D" Then
            ' A rapid or tool change line closes the G79 mode before the mode branch, so that line
            ' is processed normally.
            If (Not StrLigne.IndexOf("G0 ") = -1 Or Not StrLigne.IndexOf("M6 ") = -1) And FonctionG64 = "G79" Then FonctionG64 = ""
            If FonctionG64 = "G79" Then
                '''J'ai trouve un G79'''
                TraiteG94FANUC(StrLigne, IndexPts)
                isEndOK = True
                Return True
            End If
            If MasqueIsOk("G=79;X;Z", StrLigne) Then
                StrLigneG64 = StrLigne.Clone
                TraiteG94FANUC(StrLigne, IndexPts)
                FonctionG64 = "G79"
                NumLigneG64 = IndexPts
                IndexG64 = 0
                isEndOK = True
                Return True
            End If

            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

            If FonctionG64 = "G78S" Then
                ' A line holding "MYY" closes G78 and returns False, letting it continue through
                ' the later handlers.
                If Not StrLigne.IndexOf("MYY") = -1 Then
                    FonctionG64 = ""
                    Exit Function
                End If
                TraiteG78SIEMENS(StrLigne, IndexPts)
                isEndOK = True
                Return True

            End If
            If MasqueIsOk("G=78;X;Z", StrLigne) Then
                StrLigneG64 = StrLigne.Clone
                TraiteG78SIEMENS(StrLigne, IndexPts)
                FonctionG64 = "G78S"
                NumLigneG64 = IndexPts
                IndexG64 = 0
                isEndOK = True
                Return True
            End If
        End If
        Return isEndOK
    End Function

#End Region

    ''' <summary>
    ''' Adds a straight entity flagged as rapid, with N = 0, to Entitys only.
    ''' </summary>
    Public Sub addLineGeo(x As Single, y As Single, x1 As Single, y1 As Single, Col As Color)
        Dim monEntite2 As New CEntityT(1)
        monEntite2.X = x
        monEntite2.Y = y
        monEntite2.X1 = x1
        monEntite2.Y1 = y1
        monEntite2.N = 0
        monEntite2.VColor = Col
        monEntite2.G0 = True

        Entitys.Add(monEntite2)

    End Sub

    ''' <summary>
    ''' Lines starting with "/" or "$" are skipped by both passes; an empty line passes, though the
    ''' loops stop before it.
    ''' </summary>
    Public Function lineIsOK(StrLigne As String) As Boolean

        If Mid(StrLigne, 1, 1) = "/" Then Return False
        If Mid(StrLigne, 1, 1) = "$" Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Per-line parser shared by both passes and every replay. It updates spindle state, runs or
    ''' substitutes '#' variables (rewriting the caller's StrLigne through ByRef), tracks move and
    ''' position modes by substring, then computes ThisPoint with Z into X and X/2 into Y. Example
    ''' under G90 from OldPoint (10, 20): "G1 X30 W-5" gives ThisPoint (5, 15).
    ''' </summary>
    Private Sub RecupVals(ByRef StrLigne As String)
        '''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''recup Q(F) Z(F + S)x(2S)'''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Not StrLigne.IndexOf("G97") = -1 And Not StrLigne.IndexOf("S") = -1 Then
            FL_G_ActualGF = 97
            FL_G_ActualS = FunctionTools.TrouvevalLigne("S", StrLigne)
        End If

        If Not StrLigne.IndexOf("G96") = -1 And Not StrLigne.IndexOf("S") = -1 Then
            FL_G_ActualGF = 96
            FL_G_ActualS = FunctionTools.TrouvevalLigne("S", StrLigne)
        End If

        ''''''''''''''''''''''''''
        If Not StrLigne.IndexOf("#") = -1 Then
            ' A line with '=' is an assignment and is executed; otherwise '#' references are
            ' replaced by values, and the replaced text is what the later tests and the caller
            ' see.
            If Not StrLigne.IndexOf("=") = -1 Then
                ReadVariables.ExecuteScript(StrLigne)
            Else
                StrLigne = ReadVariables.ReplaceByVal(StrLigne)
            End If
        End If
        '''''''''''''''''''''''''''''''
        If Not StrLigne.IndexOf("G1 ") = -1 Then ActualInterpolation = "G1"
        If Not StrLigne.IndexOf("G0 ") = -1 Then ActualInterpolation = "G0"
        If Not StrLigne.IndexOf("G2 ") = -1 Then ActualInterpolation = "G2"
        If Not StrLigne.IndexOf("G3 ") = -1 Then ActualInterpolation = "G3"
        ' Spindle direction follows the last M3 or M4; a G50 line under one dialect counts as M4.
        If Not StrLigne.IndexOf("M3 ") = -1 Then BrocheTurn = "M3"
        If Not StrLigne.IndexOf("M4 ") = -1 Then BrocheTurn = "M4"
        If Not StrLigne.IndexOf("G50 ") = -1 And LangArmoire = "FANUC" Then BrocheTurn = "M4"

        If Not StrLigne.IndexOf("G90 ") = -1 Then ActualPositionMode = "G90"
        If Not StrLigne.IndexOf("G91 ") = -1 Then ActualPositionMode = "G91"

        ' Lines with G52 keep the previous point: the coordinate parsing below is skipped.
        If Not StrLigne.IndexOf("G52 ") = -1 Then
            IndexG52 = 52

        Else
            IndexG52 = 0
        End If

        '''''''''''''''''''''''''''''''''''''z x''''''''''''''''''''''''''''''''''''''''''''''''
        If Not ActualInterpolation = "" And IndexG52 = 0 Then
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''Calcul POINT''''''''''''''''''''

            If Not StrLigne.IndexOf("Z") = -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("Z", StrLigne)
                ' Under G91 the words are increments added to the previous point.
                If ActualPositionMode = "G91" Then ThisPoint.X = OldPoint.X + ThisPoint.X
            Else
                ThisPoint.X = OldPoint.X
            End If
            If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

            If Not StrLigne.IndexOf("X") = -1 Then
                ThisPoint.Y = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
                If ActualPositionMode = "G91" Then ThisPoint.Y = OldPoint.Y + ThisPoint.Y

            Else
                ThisPoint.Y = OldPoint.Y
            End If
            ' U is an increment on the diameter, except on G71 to G73 lines, where it is a cycle
            ' setting. W is an increment on the axial coordinate, replacing the Z result.
            If Not StrLigne.IndexOf("U") = -1 And StrLigne.IndexOf("G71") = -1 And StrLigne.IndexOf("G72") = -1 And StrLigne.IndexOf("G73") = -1 Then
                ThisPoint.Y = FunctionTools.TrouvevalLigne("U", StrLigne) / 2
                ThisPoint.Y = OldPoint.Y + ThisPoint.Y
            End If
            If Not StrLigne.IndexOf("W") = -1 Then
                ThisPoint.X = FunctionTools.TrouvevalLigne("W", StrLigne)
                ThisPoint.X = OldPoint.X + ThisPoint.X
            End If
            If Not StrLigne.IndexOf("I") = -1 And StrLigne.IndexOf("R") = -1 Then
                IJ.Y = FunctionTools.TrouvevalLigne("I", StrLigne) / 2
                If Not StrLigne.IndexOf("K") = -1 Then IJ.X = FunctionTools.TrouvevalLigne("K", StrLigne)
                If Not StrLigne.IndexOf("J") = -1 Then IJ.X = FunctionTools.TrouvevalLigne("J", StrLigne)
            End If
            If Not StrLigne.IndexOf("R") = -1 Then ValR = FunctionTools.TrouvevalLigne("R", StrLigne)

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''Calcul POINT''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        End If

        ' N words on G64 and G65 lines name a block range, not this block, so ActualN stays 0
        ' there.
        If StrLigne.IndexOf("G64 ") = -1 And StrLigne.IndexOf("G65 ") = -1 Then
            If Not StrLigne.IndexOf("N") = -1 Then ActualN = FunctionTools.TrouvevalLigne("N", StrLigne)
        End If

    End Sub

    ''' <summary>
    ''' End codes are recognised only when followed by a space or ';'.
    ''' </summary>
    Private Function isEndLine(StrLigne As String) As Boolean
        If Not StrLigne.IndexOf("M30 ") = -1 Or Not StrLigne.IndexOf("M30;") = -1 Or Not StrLigne.IndexOf("M2;") = -1 Or
        Not StrLigne.IndexOf("M02;") = -1 Or Not StrLigne.IndexOf("M2 ") = -1 Or Not StrLigne.IndexOf("M02 ") = -1 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Replaces "#n" references with variablesCNC(n). Digits are gathered after '#' and the
    ''' replacement happens at the next non-digit, so a reference must be followed by another
    ''' character; n above 999 is outside the array and throws. Example: with variablesCNC(5) = 12,
    ''' "X#5 Z1" becomes "X12 Z1".
    ''' </summary>
    Private Function traiteligneavecparma(p As String) As String
        Dim Mark As Short
        Dim index As Short
        Dim nombre As String

        Dim debligne As String = p
        Mark = 1
        index = 0
        nombre = ""

        Dim lon As Short = p.Length
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Do While Not Mark = lon + 1

            If index = 1 Then
                If Not "0123456789".IndexOf(Mid(p, Mark, 1)) = -1 Then
                    nombre = nombre & Mid(p, Mark, 1)
                Else
                    Dim remp As String = variablesCNC(Val(nombre))
                    Dim search As String = "#" + nombre
                    debligne = debligne.Replace(search, remp)
                    index = 0
                End If
            End If

            If index = 0 And Mid(p, Mark, 1) = "#" Then
                index = 1
            End If
            Mark += 1
        Loop

        Return debligne
    End Function

    ''' <summary>
    ''' Feed rate for a move at radius X: under G97, feed × spindle; under G96 the spindle value is
    ''' first scaled by X. Example G97 with F 0.2 and S 1000 gives 200; G96 with F 0.2 and S 200 at
    ''' X = 20 gives 0.2 × 318 × 200 / 20 = 636. With neither mode it returns 0; X = 0 under G96
    ''' with a non-zero S gives infinity.
    ''' </summary>
    Public Function LatheCalculF(X As Single) As Single
        Dim Fed As Single = 0
        If FL_G_ActualGF = 97 Then
            Fed = FL_G_ActualF * FL_G_ActualS
        End If

        If FL_G_ActualGF = 96 Then
            Dim Scalc As Single = 318 * FL_G_ActualS / X
            Fed = FL_G_ActualF * Scalc

        End If

        Return Fed


    End Function

    ''' <summary>
    ''' One pass of a G92 thread: a red line at this line's X/2 from the cycle start Z
    ''' (WorkPointsB.Z) to the end Z (WorkPointsA.Z), sampled every 0.5 and timed with the feed at
    ''' that radius.
    ''' </summary>
    Friend Sub TraiteG92F(StrLigne As String, IndexPts As Integer)
        Dim Min As New PointF
        Dim Max As Single = FunctionTools.TrouvevalLigne("X", StrLigne) / 2
        Min.X = OldPoint.X
        Min.Y = OldPoint.Y
        Dim monEntite As New CEntityT(1)
        monEntite.X = WorkPointsB.Z
        monEntite.Y = Max
        monEntite.X1 = WorkPointsA.Z
        monEntite.Y1 = Max
        monEntite.VColor = Color.Red

        Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts)


        Entitys.Add(monEntite)
        MarqueursTemps.Add(WorkLigneStr, monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, LatheCalculF(monEntite.Y))


        Return
    End Sub

    ''' <summary>
    ''' One-line G76 thread: a blue rapid from (start Z, target radius) to the current point, the
    ''' red thread line along the target radius, then a lift of 5 at the end Z. The pass count used
    ''' for timing comes from the previous line, and each count is at least 1.
    ''' </summary>
    Friend Sub TraiteG76F(StrLigne As String, IndexPts As Integer)

        Dim Min As New PointF
        Min.X = OldPoint.X
        Min.Y = OldPoint.Y
        Dim monEntite As New CEntityT(1)

        monEntite.X = WorkPointsB.Z
        monEntite.Y = WorkPointsA.X
        monEntite.X1 = Min.X
        monEntite.Y1 = Min.Y
        monEntite.N = ActualN
        monEntite.Last_N = Last_N

        monEntite.T = ToolActive
        monEntite.Ligne = StrLigne
        monEntite.VColor = Color.Blue
        monEntite.G2G3 = "G0"
        ''''''''''''''''''''''''''''''''''''''
        Entitys.Add(monEntite)
        Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts)
        ''''''''''''''''''''''''''''''''''''''''''''''

        Dim monEntite2 As New CEntityT(1)
        monEntite2.X = WorkPointsB.Z
        monEntite2.Y = WorkPointsA.X
        monEntite2.X1 = WorkPointsA.Z
        monEntite2.Y1 = WorkPointsA.X
        monEntite2.VColor = Color.Red

        Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts)


        Entitys.Add(monEntite2)
        Dim strfinesse As String = old_str_ligne '''Chaine n-1'''
        Dim Pval As Single
        Dim NbPasse As Integer
        Dim PasseP1P0 As Integer
        ' When the previous line is a G76 with P, its P is the base count and this line's P
        ' divided by the previous Q is added. Example: previous "G76 P3 Q100", this line P1000: 3
        ' + 10 = 13, so the time is 13 × the feed at the thread radius.
        If Not strfinesse.IndexOf("G76") = -1 And Not strfinesse.IndexOf("P") = -1 Then
            NbPasse = FunctionTools.TrouvevalLigne("P", strfinesse)

            If NbPasse <= 1 Then
                NbPasse = 1

            End If
            Dim pasPasse As Single = FunctionTools.TrouvevalLigne("Q", strfinesse)


            Pval = FunctionTools.TrouvevalLigne("P", StrLigne)


            PasseP1P0 = 0
            If Not Pval = 0 And Not pasPasse = 0 Then
                ' Integer assignment rounds: 250 / 100 gives 2, as Visual Basic rounds halves to
                ' even.
                PasseP1P0 = Pval / pasPasse
            End If

            If PasseP1P0 <= 1 Then
                PasseP1P0 = 1
            End If

            NbPasse = NbPasse + PasseP1P0


            MarqueursTemps.Add(StrLigne, monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, NbPasse * (LatheCalculF(monEntite2.Y)))

        Else
            Dim K As Single = FunctionTools.TrouvevalLigne("I", strfinesse)
            If K < 0 Then K = K * -1

            Dim M_X As Single = FunctionTools.TrouvevalLigne("K", strfinesse)

            PasseP1P0 = 0
            If Not M_X = 0 And Not K = 0 Then
                PasseP1P0 = M_X / K
            End If

            If PasseP1P0 <= 1 Then
                PasseP1P0 = 1

            End If

            MarqueursTemps.Add(StrLigne, monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, PasseP1P0 * (LatheCalculF(monEntite2.Y)))
        End If


        Dim monEntite3 As New CEntityT(1)
        '''''''''''''''''''''''''''''''''''''''''''''''''go Construction contour d'apres
        monEntite3.X = WorkPointsA.Z
        monEntite3.Y = WorkPointsA.X
        monEntite3.X1 = WorkPointsA.Z
        monEntite3.Y1 = WorkPointsA.X + 5
        monEntite3.N = ActualN
        monEntite3.Last_N = Last_N

        monEntite3.T = ToolActive
        monEntite3.Ligne = StrLigne
        monEntite3.VColor = Color.Blue
        monEntite3.G2G3 = "G0"
        ''''''''''''''''''''''''''''''''''''''
        Entitys.Add(monEntite3)
        ' The lift end becomes ThisPoint; OldPoint is left as it was.
        ThisPoint.X = monEntite3.X1
        ThisPoint.Y = monEntite3.Y1
        Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts)

        Return


    End Sub


    ''' <summary>
    ''' Roughs between two block numbers read from a G64 line. Entities from the one whose Last_N is
    ''' the first number up to the one whose N is the second are collected from ProfilsEntitys and
    ''' copied to Entitys, then passes run between that profile and the stock outline from
    ''' ChargeBrut. Numbers given in descending order give horizontal passes P/2 apart, ascending
    ''' order vertical passes P apart; P defaults to 5.
    ''' </summary>
    Public Sub TraiteG64NUM(StrLigne As String, IndexPts As Integer)
        ''''''''''''''''''''''''''''''''
        Dim StrFin As String = vbNewLine
        ' Trajectory points are credited to the line that opened the cycle.
        IndexPts = NumLigneG64
        Dim isDown As Boolean = False
        Dim SAVestrLigne As String = StrLigne
        ' IndexOf is zero-based and Mid one-based, so the cut keeps one character before "G64" and
        ' drops the block's own N word: "N40 G64 N10 N30" becomes " G64 N10 N30".
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G64"))
        Dim xn As Integer = FunctionTools.TrouvevalLigne("N", StrLigne)
        Dim Yn As Integer = FunctionTools.TrouvevalLignebis("N", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
        If P = 0 Then P = 5

        Dim j As Integer
        Dim NomColX As String = "X"
        If xn > Yn Then
            j = xn
            xn = Yn
            Yn = j
            NomColX = "Z"
        End If

        Dim ProfilCG64 As New CEntityTs
        Dim AddIt As Integer = 0
        Dim AddStr As String = ""
        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            ' The start test runs after the end test, so an entity matching both leaves AddIt at 1
            ' and collection goes on past it. Entities with N = -1 (mirrors, drilling markers)
            ' never join.
            If monEntite.N = Yn Then AddIt = 2
            If monEntite.Last_N = xn Then AddIt = 1
            ' PenSize is set on every entity scanned up to the stop, collected or not.
            monEntite.PenSize = 2
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                AddStr = AddStr & monEntite.Ligne & StrFin
                ProfilCG64.Add(monEntite)
                Entitys.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next
        ' isExterieur decides whether passes start at the top of the stock and step down, or at
        ' the bottom and step up.
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        ' Passes never go below the axis.
        If MinY < 0 Then MinY = 0


        Dim Brut_G64 As CEntityTs = ChargeBrut()

        Dim Inf As Integer = 0
        If NomColX = "Z" Then

            If isDown Then
                Dep_point = TrouveDepPointForZ()
            Else
                Dep_point = TrouveDepPointForZInter()
            End If
            Dim StartY As Single = Dep_point.Y
            If isDown Then
                Dep_point.Y = Dep_point.Y - (P / 2)
                StartY = StartY - (P / 2)
            Else
                Dep_point.Y = Dep_point.Y + (P / 2)
                StartY = StartY + (P / 2)
            End If

            ' Horizontal passes: each runs from the stock edge that TrouveZ finds on the outline
            ' to the profile edge, moved left by 1 when the stock is not right of it; stops at
            ' MinY going down, maxy going up, or after 5000 passes.
            Do Until (isDown And StartY <= MinY) Or (Not isDown And StartY >= maxy)
                Dim Xv As Single = TrouveZ(ProfilCG64, Dep_point.X, StartY, MinX)
                Dim Xvbrut As Single = TrouveZ(Brut_G64, Dep_point.X + 1, StartY, MinX)
                If Xvbrut <= Xv Then Xv -= 1
                Dim monEntite2 As New CEntityT(1)
                monEntite2.X = Xv
                monEntite2.Y = Dep_point.Y
                monEntite2.X1 = Xvbrut
                monEntite2.Y1 = Dep_point.Y
                monEntite2.VColor = Color.Purple

                Entitys.Add(monEntite2)
                Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)
                MarqueursTemps.Add(SAVestrLigne, monEntite2.Y, monEntite2.X, monEntite2.Y1, monEntite2.X1, LatheCalculF(monEntite2.Y))
                If isDown Then
                    Dep_point.Y = Dep_point.Y - (P / 2)
                    StartY = StartY - (P / 2)
                Else
                    Dep_point.Y = Dep_point.Y + (P / 2)
                    StartY = StartY + (P / 2)
                End If
                Inf += 1
                If Inf > 5000 Then Exit Do
            Loop
        End If

        ' Vertical passes every P along Z from the start Z down to MinX, between the profile
        ' (TrouveX or TrouveXInt by direction) and the stock outline.
        If NomColX = "X" Then

            If isDown Then
                Dep_point = TrouveDepPointForZ()
            Else
                Dep_point = TrouveDepPointForZInter()
            End If

            Dim StartX As Single = Dep_point.X
            Dep_point.X = Dep_point.X - (P / 2)
            StartX = StartX - (P / 2)
            Dim XvdimF As Single
            Dim XvdimI As Single

            Do Until StartX <= MinX
                If isDown Then
                    XvdimF = TrouveX(ProfilCG64, StartX, Dep_point.Y, MinY)
                    XvdimI = TrouveX(Brut_G64, StartX, Dep_point.Y, MinY)
                Else
                    XvdimF = TrouveXInt(ProfilCG64, StartX, Dep_point.Y, maxy)
                    XvdimI = TrouveXInt(Brut_G64, StartX, Dep_point.Y, maxy)
                End If
                Dim monEntite2 As New CEntityT(1)
                monEntite2.X = Dep_point.X
                monEntite2.Y = XvdimF
                monEntite2.X1 = Dep_point.X
                monEntite2.Y1 = XvdimI
                monEntite2.VColor = Color.Purple
                Entitys.Add(monEntite2)

                Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)

                MarqueursTemps.Add(SAVestrLigne, monEntite2.Y, monEntite2.X, monEntite2.Y1, monEntite2.X1, LatheCalculF(monEntite2.Y))
                Dep_point.X = Dep_point.X - P
                StartX = StartX - P
                Inf += 1
                If Inf > 5000 Then Exit Do
            Loop
        End If
        ' The stock outline is added to Entitys after the passes.
        AffecteBrutToEntity()

    End Sub

    ''' <summary>
    ''' Two-line roughing along Z (G71). The P..Q blocks are sliced from ProfilsEntitys, rapids
    ''' dropped and the first entity removed; horizontal passes then run from each profile crossing
    ''' to the profile's largest Z, stepping the depth from the top or bottom. A marker for the
    ''' whole profile length is added last.
    ''' </summary>
    Public Sub TraiteG71FANUC(StrLigne As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        Dim SAVestrLigne As String = StrLigne
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G71"))
        Dim xn As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim Yn As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("D", StrLigne)

        ' Used only when the stored set-up line mentions G71 and holds a U word.
        If Not work_str_ligne.IndexOf("G71") = -1 And Not work_str_ligne.IndexOf("U") = -1 Then
            P = FunctionTools.TrouvevalLigne("U", work_str_ligne)
        End If
        '''
        If P = 0 Then P = 2
        ' The depth is applied directly on the radius axis.
        If P < 0 Then P = P * -1
        ' Replaces any value found above, including the default.
        If LangArmoire = "SIEMENS SIN-840D" Then P = FunctionTools.TrouvevalLigne("R", work_str_ligne)

        Dim j As Integer
        Dim ProfilCG64 As New CEntityTs
        Dim AddIt As Integer = 0

        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Yn Then AddIt = 2
            If monEntite.N = xn Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next

        Dim ProfilCG71 As New CEntityTs
        For j = 0 To ProfilCG64.Count - 1
            Dim monent = ProfilCG64.Item(j)
            If Not monent.G0 Then
                ProfilCG71.Add(monent)
            End If

        Next

        isDown = isExterieur(ProfilCG71)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y
        Dim yy As Single
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG71.MinX
        MinY = ProfilCG71.MinY
        MaxX = ProfilCG71.MaxX
        maxy = ProfilCG71.MaxY

        If isDown Then
            Dep_point.X = ProfilCG71.MaxX
            Dep_point.Y = ProfilCG71.MaxY
            ' ProfilCG71(0) is read without a count check, so the range must hold at least one
            ' non-rapid entity.
            ProfilCG71.Remove(ProfilCG71(0).ID)
        Else
            Dep_point.X = ProfilCG71.MaxX
            Dep_point.Y = ProfilCG71.MinY
            ProfilCG71.Remove(ProfilCG71(0).ID)
        End If
        ' Example going down from radius 25 to MinY 10 with depth 2: passes at 23, 21, ..., 11;
        ' the test after the pass at 11 sees 9 and stops, 7 passes. The test sits at the loop's
        ' end, so the first pass always runs.
        yy = Dep_point.Y
        If isDown Then
            Dep_point.Y = Dep_point.Y - P
            yy = yy - P
        Else
            Dep_point.Y = Dep_point.Y + P
            yy = yy + P
        End If
        Do
            ' Crossing found by walking left from the profile's largest Z at this height.
            Dim Xv As Single = TrouveZ(ProfilCG71, Dep_point.X, yy, MinX)
            Dim last_pts As CEntityT = ProfilCG71(ProfilCG71.last_touch)
            Dim Xvdim As Single = ProfilCG71.MaxX

            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Xv
            monEntite2.Y = Dep_point.Y
            monEntite2.X1 = Xvdim
            monEntite2.Y1 = Dep_point.Y
            monEntite2.VColor = Color.Purple


            MarqueursTemps.Add(SAVestrLigne, monEntite2.Y, monEntite2.X, monEntite2.Y1, monEntite2.X1, LatheCalculF(monEntite2.Y))
            Entitys.Add(monEntite2)

            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)
            If isDown Then
                Dep_point.Y = Dep_point.Y - P
                yy = yy - P
            Else
                Dep_point.Y = Dep_point.Y + P
                yy = yy + P
            End If
        Loop While (yy > MinY And isDown) Or (yy < maxy And Not isDown)


        Dim dist As Single = ProfilCG71.totaldistance

        ' One more marker over the whole profile length, timed at the last pass height.
        MarqueursTemps.Add(SAVestrLigne, dist, LatheCalculF(Dep_point.Y))
    End Sub

    ''' <summary>
    ''' Two-line facing (G72): the P..Q profile without rapids, then vertical passes every D
    ''' (default 2) along Z toward MinX, each from the profile crossing found by TrouveX up to the
    ''' profile's largest radius.
    ''' </summary>
    Public Sub TraiteG72FANUC(StrLigne As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        Dim SAVestrLigne As String = StrLigne
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G72"))
        Dim xn As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim Yn As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("D", StrLigne)

        If P = 0 Then P = 2


        Dim j As Integer
        Dim ProfilCG64 As New CEntityTs
        Dim AddIt As Integer = 0

        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Yn Then AddIt = 2
            If monEntite.N = xn Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next

        Dim ProfilCG71 As New CEntityTs
        For j = 0 To ProfilCG64.Count - 1
            Dim monent = ProfilCG64.Item(j)
            If Not monent.G0 Then
                ProfilCG71.Add(monent)
            End If

        Next

        isDown = isExterieur(ProfilCG71)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y
        Dim yy As Single
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG71.MinX
        MinY = ProfilCG71.MinY
        MaxX = ProfilCG71.MaxX
        maxy = ProfilCG71.MaxY
        If isDown Then
            Dep_point.X = ProfilCG71.MaxX
            Dep_point.Y = ProfilCG71.MaxY

            ' The first entity is removed only when it is a horizontal line at the start radius
            ' touching the start Z.
            If ProfilCG71(0).Y = ProfilCG71(0).Y1 And Dep_point.Y = ProfilCG71(0).Y And (ProfilCG71(0).X = Dep_point.X Or ProfilCG71(0).X1 = Dep_point.X) Then
                ProfilCG71.Remove(ProfilCG71(0).ID)
            End If


        Else
            Dep_point = TrouveDepPointForZInter()

        End If
        ' Example from Z 0 with depth 2 and MinX -10: passes at -2, -4, -6, -8, then the test sees
        ' -10 and stops. When isDown is False the first pass sits one step past the start, since
        ' the start moves by +depth but each pass then moves by -depth.
        yy = Dep_point.X
        If isDown Then
            Dep_point.X = Dep_point.X - P
            yy = yy - P
        Else
            Dep_point.X = Dep_point.X + P
            yy = yy + P
        End If

        Do
            Dim XvdimI As Single = 0
            Dim XvdimF As Single = 0
            XvdimI = TrouveX(ProfilCG71, yy, Dep_point.Y, MinY)
            XvdimF = maxy
            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Dep_point.X
            monEntite2.Y = XvdimI
            monEntite2.X1 = Dep_point.X
            monEntite2.Y1 = XvdimF
            monEntite2.VColor = Color.Purple


            Entitys.Add(monEntite2)

            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)
            MarqueursTemps.Add(SAVestrLigne, monEntite2.Y, monEntite2.X, monEntite2.Y1, monEntite2.X1, LatheCalculF(monEntite2.Y))
            Dep_point.X = Dep_point.X - P
            yy = yy - P

        Loop While (yy > MinX)

    End Sub

    ''' <summary>
    ''' Pattern repeat (G73): the P..Q profile is copied D times, each copy offset by k × U on the X
    ''' fields and k × W on the Y fields for k = D down to 1, drawn red, sampled and timed. Example
    ''' D3 U1 W0.5: offsets (3, 1.5), (2, 1), (1, 0.5). D of 0 gives no copies.
    ''' </summary>
    Public Sub TraiteG73FANUC(StrLigne As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        Dim SAVestrLigne As String = StrLigne
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G73"))
        Dim xn As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim Yn As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)

        Dim Du As Single = FunctionTools.TrouvevalLigne("U", StrLigne)
        Dim Dw As Single = FunctionTools.TrouvevalLigne("W", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("D", StrLigne)

        Dim j As Integer
        Dim ProfilCG64 As New CEntityTs
        Dim AddIt As Integer = 0
        Dim PasDu As Single
        Dim PasDw As Single

        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Yn Then AddIt = 2
            If monEntite.N = xn Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isDown Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY
            Dim Minimum_Y As Single = ProfilCG64.MinY
            ' The first entity is dropped when it is a vertical line at the start Z and either
            ' neither end sits at the lowest radius or it has no move code.
            If ProfilCG64(0).X = ProfilCG64(0).X1 And Dep_point.X = ProfilCG64(0).X And (Not ProfilCG64(0).Y = Minimum_Y And Not ProfilCG64(0).Y1 = Minimum_Y Or ProfilCG64(0).G2G3 Is Nothing) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If

        End If
        Dim n As Integer = 0
        Dim Inf As Integer = CInt(P)
        PasDu = Du * P
        PasDw = Dw * P
        For n = 0 To CInt(P - 1)
            For j = 0 To ProfilCG64.Count - 1
                ' Cloned so the profile entities stay unshifted for the next repetition.
                Dim monEntite = ProfilCG64(j).Clone
                If monEntite.TypeGeo = 1 Then
                    monEntite.X = monEntite.X + PasDu
                    monEntite.Y = monEntite.Y + PasDw
                    monEntite.X1 = monEntite.X1 + PasDu
                    monEntite.Y1 = monEntite.Y1 + PasDw
                    Genere_Traject_Ligne(monEntite.X, monEntite.Y, monEntite.X1, monEntite.Y1, IndexPts)
                    monEntite.VColor = Color.Red
                End If
                If monEntite.TypeGeo = 3 Then
                    monEntite.X = monEntite.X + PasDu
                    monEntite.Y = monEntite.Y + PasDw
                    ' Arcs move only their centre; the sweep is sampled clockwise or
                    ' counter-clockwise by move code.
                    If monEntite.G2G3 = "G2" Then Genere_traject_cercle_G2(monEntite.X, monEntite.Y, monEntite.RAYON, monEntite.AngelDep, monEntite.AngelEcart, IndexPts) Else Genere_traject_cercle_G3(monEntite.X, monEntite.Y, monEntite.RAYON, monEntite.AngelDep, monEntite.AngelEcart, IndexPts)
                    monEntite.VColor = Color.Red

                End If

                MarqueursTemps.Add(SAVestrLigne, monEntite.Y, monEntite.X, monEntite.Y1, monEntite.X1, LatheCalculF(monEntite.Y))

                Entitys.Add(monEntite)

            Next
            PasDu -= Du
            PasDw -= Dw
        Next

    End Sub

    ''' <summary>
    ''' One pass of the rectangular face cycle, shared by G94 and G79: four red edges from the
    ''' current point along Z to this line's Z, radially to half the opening line's X, back along Z,
    ''' then back to the start radius, each sampled and timed at the start radius. Example from (5,
    ''' 30) with "G94 X20 Z-2": (5,30) → (-2,30) → (-2,10) → (5,10) → (5,30).
    ''' </summary>
    Public Sub TraiteG94FANUC(StrLigne As String, IndexPts As Integer)

        Dim Min As New PointF
        ' X comes from the opening line, so the lines that follow change only Z.
        Dim Max As Single = FunctionTools.TrouvevalLigne("X", StrLigneG64)
        Dim f As Single = FunctionTools.TrouvevalLigne("Z", StrLigne)
        Min.X = OldPoint.X
        Min.Y = OldPoint.Y
        Dim monEntite1 As New CEntityT(1)
        monEntite1.X = Min.X
        monEntite1.Y = Min.Y
        monEntite1.X1 = f
        monEntite1.Y1 = Min.Y
        monEntite1.VColor = Color.Red

        Genere_Traject_Ligne(monEntite1.X, monEntite1.Y, monEntite1.X1, monEntite1.Y1, IndexPts)


        Entitys.Add(monEntite1)
        MarqueursTemps.Add(StrLigne, monEntite1.X, monEntite1.Y, monEntite1.X1, monEntite1.Y1, LatheCalculF(monEntite1.Y))

        Dim monEntite2 As New CEntityT(1)
        monEntite2.X = f
        monEntite2.Y = Min.Y
        monEntite2.X1 = f
        monEntite2.Y1 = Max / 2
        monEntite2.VColor = Color.Red

        Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts)
        Entitys.Add(monEntite2)
        MarqueursTemps.Add(StrLigne, monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, LatheCalculF(monEntite1.Y))

        Dim monEntite3 As New CEntityT(1)
        monEntite3.X = f
        monEntite3.Y = Max / 2
        monEntite3.X1 = Min.X
        monEntite3.Y1 = Max / 2
        monEntite3.VColor = Color.Red

        Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts)


        Entitys.Add(monEntite3)
        MarqueursTemps.Add(StrLigne, monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, LatheCalculF(monEntite1.Y))

        Dim monEntite4 As New CEntityT(1)
        monEntite4.X = Min.X
        monEntite4.Y = Max / 2
        monEntite4.X1 = Min.X
        monEntite4.Y1 = Min.Y
        monEntite4.VColor = Color.Red

        Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts)
        Entitys.Add(monEntite4)

        MarqueursTemps.Add(StrLigne, monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, LatheCalculF(monEntite1.Y))

        Return
    End Sub

    ''' <summary>
    ''' One pass of the other rectangle cycle: purple edges at half this line's X from the current Z
    ''' to the opening line's Z, down to the current radius, back to the current Z and up again.
    ''' Here X changes per line while Z stays that of the opening line; no timing markers are added.
    ''' </summary>
    Public Sub TraiteG78SIEMENS(StrLigne As String, IndexPts As Integer)

        Dim Min As New PointF
        Dim Max As Single = FunctionTools.TrouvevalLigne("X", StrLigne)
        Dim F As Single = FunctionTools.TrouvevalLigne("Z", StrLigneG64)
        Min.X = OldPoint.X
        Min.Y = OldPoint.Y
        Dim monEntite1 As New CEntityT(1)
        monEntite1.X = Min.X
        monEntite1.Y = Max / 2
        monEntite1.X1 = F
        monEntite1.Y1 = Max / 2
        monEntite1.VColor = Color.Purple

        Genere_Traject_Ligne(monEntite1.X, monEntite1.Y, monEntite1.X1, monEntite1.Y1, IndexPts)

        Entitys.Add(monEntite1)


        Dim monEntite2 As New CEntityT(1)
        monEntite2.X = F
        monEntite2.Y = Max / 2
        monEntite2.X1 = F
        monEntite2.Y1 = Min.Y
        monEntite2.VColor = Color.Purple

        Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts)

        Entitys.Add(monEntite2)


        Dim monEntite3 As New CEntityT(1)
        monEntite3.X = F
        monEntite3.Y = Min.Y
        monEntite3.X1 = Min.X
        monEntite3.Y1 = Min.Y
        monEntite3.VColor = Color.Purple

        Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts)
        Entitys.Add(monEntite3)

        Dim monEntite4 As New CEntityT(1)
        monEntite4.X = Min.X
        monEntite4.Y = Min.Y
        monEntite4.X1 = Min.X
        monEntite4.Y1 = Max / 2
        monEntite4.VColor = Color.Purple

        Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts)
        Entitys.Add(monEntite4)

        Return
    End Sub


    ''' <summary>
    ''' Reads NS, NE and the depth P after G810 and roughs along Z between those blocks; equal NS
    ''' and NE do nothing.
    ''' </summary>
    Public Sub TraiteG810HEIDENHAIN(StrLigne As String, IndexPts As Integer)

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G810"))
        Dim NS As Integer = FunctionTools.TrouvevalLigne("NS", StrLigne)
        Dim NE As Integer = FunctionTools.TrouvevalLigne("NE", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
        If NS = NE Then Return

        TraiteContourEBZ(NS, NE, P, StrLigne, IndexPts)

        Return
    End Sub

    ''' <summary>
    ''' Same for G820 along X, without the equality check.
    ''' </summary>
    Public Sub TraiteG820HEIDENHAIN(StrLigne As String, IndexPts As Integer)

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G820"))
        Dim NS As Integer = FunctionTools.TrouvevalLigne("NS", StrLigne)
        Dim NE As Integer = FunctionTools.TrouvevalLigne("NE", StrLigne)
        Dim P As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
        traiteContourEBX(NS, NE, P, StrLigne, IndexPts)

        Return
    End Sub


    ''' <summary>
    ''' Roughs along Z: the block numbers are put in order, the profile between them sliced and its
    ''' first entity removed, then horizontal passes every Pass (default 2) run from each crossing
    ''' to the largest Z. The test comes before each pass, so none run when the first step already
    ''' passes the limit. Example top 20, MinY 12, Pass 3: passes at 17 and 14, then 11 stops.
    ''' </summary>
    Public Sub TraiteContourEBZ(Ndep As Integer, Nfin As Integer, Pass As Single, StrLigne As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        Dim AddIt As Integer = 0
        If Pass = 0 Then Pass = 2

        ' Kept as text; the swap converts it back to Integer.
        Dim SAVN As String = Nfin
        If Ndep > Nfin Then
            Nfin = Ndep
            Ndep = SAVN
        End If


        Dim ProfilCG64 As New CEntityTs

        Dim j As Integer
        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Nfin Then AddIt = 2
            If monEntite.N = Ndep Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isDown Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

            ProfilCG64.Remove(ProfilCG64(0).ID)
        Else
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MinY
            ProfilCG64.Remove(ProfilCG64(0).ID)
        End If
        Dim Prof As Single = Dep_point.Y
        If isDown Then
            Dep_point.Y = Dep_point.Y - Pass
            Prof = Prof - Pass
        Else
            Dep_point.Y = Dep_point.Y + Pass
            Prof = Prof + Pass
        End If


        Do Until (Prof <= MinY And isDown) Or (Prof >= maxy And Not isDown)
            Dim Xv As Single = TrouveZ(ProfilCG64, Dep_point.X, Prof, MinX)

            Dim last_pts As CEntityT = ProfilCG64(ProfilCG64.last_touch)
            Dim Xvdim As Single = ProfilCG64.MaxX

            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Xv
            monEntite2.Y = Dep_point.Y
            monEntite2.X1 = Xvdim
            monEntite2.Y1 = Dep_point.Y
            monEntite2.VColor = Color.Purple

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)
            If isDown Then
                Dep_point.Y = Dep_point.Y - Pass
                Prof = Prof - Pass
            Else
                Dep_point.Y = Dep_point.Y + Pass
                Prof = Prof + Pass
            End If


        Loop
        Return
    End Sub

    ''' <summary>
    ''' Roughs along X: vertical passes every Pass (default 2) along Z down to MinX, each from the
    ''' profile crossing up to the profile's largest radius. The block numbers aren't reordered
    ''' here, and the first entity is removed only under the same horizontal-start test as in
    ''' TraiteG72FANUC.
    ''' </summary>
    Public Sub traiteContourEBX(Ndep As Integer, Nfin As Integer, Pass As Single, StrLigne As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        Dim AddIt As Integer = 0
        If Pass = 0 Then Pass = 2


        Dim ProfilCG64 As New CEntityTs

        Dim j As Integer
        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Nfin Then AddIt = 2
            If monEntite.N = Ndep Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If

            If AddIt = 2 Then Exit For
        Next
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isDown Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

            If ProfilCG64(0).Y = ProfilCG64(0).Y1 And Dep_point.Y = ProfilCG64(0).Y And (ProfilCG64(0).X = Dep_point.X Or ProfilCG64(0).X1 = Dep_point.X) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If


        Else
            Dep_point = TrouveDepPointForZInter()

        End If
        Dim Prof As Single = Dep_point.X
        If isDown Then
            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass
        Else
            Dep_point.X = Dep_point.X + Pass
            Prof = Prof + Pass
        End If

        Do While Prof > MinX
            Dim XvdimI As Single = 0
            Dim XvdimF As Single = 0
            XvdimI = TrouveX(ProfilCG64, Prof, Dep_point.Y, MinY)
            XvdimF = maxy

            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Dep_point.X
            monEntite2.Y = XvdimI
            monEntite2.X1 = Dep_point.X
            monEntite2.Y1 = XvdimF
            monEntite2.VColor = Color.Purple

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)

            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass


        Loop
        Return
    End Sub

    ''' <summary>
    ''' Adds the stock outline to Entitys as red segments between TrajectG64 points 1 to IndexG64-1;
    ''' point 0 starts no segment, so an IndexG64 of 4 gives segments 1-2 and 2-3.
    ''' </summary>
    Public Sub AffecteBrutToEntity()

        Dim Ind As Integer = 0
        Do While Ind < IndexG64
            If Ind > 1 Then

                Dim monEntite As New CEntityT(1)
                monEntite.X = TrajectG64(Ind - 1).X
                monEntite.Y = TrajectG64(Ind - 1).Y

                monEntite.X1 = TrajectG64(Ind).X
                monEntite.Y1 = TrajectG64(Ind).Y
                monEntite.VColor = Color.Red

                Entitys.Add(monEntite)

            End If
            Ind += 1
        Loop

    End Sub

    ''' <summary>
    ''' Same segments as AffecteBrutToEntity, returned as a new list for the pocket passes; two or
    ''' fewer points give an empty list.
    ''' </summary>
    Public Function ChargeBrut() As CEntityTs
        Dim Brut As New CEntityTs
        Dim Ind As Integer = 0
        Do While Ind < IndexG64
            If Ind > 1 Then

                Dim monEntite As New CEntityT(1)
                monEntite.X = TrajectG64(Ind - 1).X
                monEntite.Y = TrajectG64(Ind - 1).Y

                monEntite.X1 = TrajectG64(Ind).X
                monEntite.Y1 = TrajectG64(Ind).Y
                monEntite.VColor = Color.Red

                Brut.Add(monEntite)

            End If
            Ind += 1
        Loop
        Return Brut


    End Function


    ''' <summary>
    ''' Corner of the stock outline with the largest Z and the largest radius; the two may come from
    ''' different points, and with no points it returns (-20000, 0).
    ''' </summary>
    Public Function TrouveDepPointForZ() As PointF
        Dim Ind As Integer = 0
        Dim Point As New PointF(-20000, 0)
        Do While Ind < IndexG64
            If TrajectG64(Ind).Y > Point.Y Then Point.Y = TrajectG64(Ind).Y
            If TrajectG64(Ind).X > Point.X Then Point.X = TrajectG64(Ind).X

            Ind += 1
        Loop

        Point.X = Point.X
        Return Point
    End Function

    ''' <summary>
    ''' Same with the smallest radius; with no points it returns (-20000, 20000).
    ''' </summary>
    Public Function TrouveDepPointForZInter() As PointF
        Dim Ind As Integer = 0
        Dim Point As New PointF(-20000, 20000)
        Do While Ind < IndexG64
            If TrajectG64(Ind).Y < Point.Y Then Point.Y = TrajectG64(Ind).Y
            If TrajectG64(Ind).X > Point.X Then Point.X = TrajectG64(Ind).X

            Ind += 1
        Loop

        Point.X = Point.X
        Return Point
    End Function


    ''' <summary>
    ''' Midpoint of the Y range of Entitys: MaxY 30 and MinY -30 give 0.
    ''' </summary>
    Public Function Y_Middle(Profil As CEntityTs) As Single

        Dim curVal As Single = 0
        Dim horzvar As Single = 0
        Dim vertvar As Single = 0
        Dim Min_E_Y As Single = 0

        horzvar = Entitys.MaxY
        vertvar = Entitys.MinY

        Min_E_Y = vertvar + ((horzvar - vertvar) / 2) + 0
        Return Min_E_Y

    End Function

    ''' <summary>
    ''' Chooses the side a cycle works from. A stock start radius above the Entitys midpoint, or
    ''' both zero, gives True; the tool type from DataToolManage then overrides (1 gives False, 0
    ''' True); finally, for a non-empty profile, the end heights of its rightmost and leftmost lines
    ''' override again. Example: rightmost line ends at radius 10, leftmost at 20, so True; equal
    ''' heights keep the earlier result.
    ''' </summary>
    Public Function isExterieur(Profil As CEntityTs) As Boolean
        Dim isExt As Boolean = False
        Dim DepPoint As PointF = TrouveDepPointForZ()

        Dim MIN_Y_EN As Single = Y_Middle(Profil)


        If DepPoint.Y > MIN_Y_EN Then isExt = True
        If DepPoint.Y = 0 And MIN_Y_EN = 0 Then isExt = True

        If DataToolManage.DataToolType(ToolActive) = 1 Then
            isExt = False
        End If

        If DataToolManage.DataToolType(ToolActive) = 0 Then
            isExt = True
        End If


        If Profil.Count > 0 Then

            Dim rightY As Single = findYRight(Profil)
            Dim LeftY As Single = findYLeft(Profil)
            If rightY > LeftY Then isExt = False
            If rightY < LeftY Then isExt = True
        End If
        Return isExt
    End Function

    ''' <summary>
    ''' Y1 of the line whose X1 is largest; arcs are ignored, ties keep the first, and no lines
    ''' gives 0.
    ''' </summary>
    Public Function findYRight(Profil As CEntityTs) As Single

        Dim right As Single = -100000
        Dim monPointD As Single = 0
        Dim i As Integer = 0
        For i = 0 To Profil.Count - 1
            Dim Monent = Profil(i)
            If Monent.TypeGeo = 1 Then
                If Monent.X1 > right Then
                    right = Monent.X1
                    monPointD = Monent.Y1
                End If
            End If
        Next
        Return monPointD

    End Function

    ''' <summary>
    ''' Y1 of the line whose X1 is smallest, on the same terms.
    ''' </summary>
    Public Function findYLeft(Profil As CEntityTs) As Single
        Dim left As Single = 100000
        Dim monPointD As Single = 0
        Dim i As Integer = 0
        For i = 0 To Profil.Count - 1
            Dim Monent = Profil(i)
            If Monent.TypeGeo = 1 Then
                If Monent.X1 < left Then
                    left = Monent.X1
                    monPointD = Monent.Y1

                End If
            End If
        Next
        Return monPointD


    End Function

    ''' <summary>
    ''' Moves the tool to the stock maxima of ProfilsEntitys as a grey line with sampled path, and
    ''' makes that point the previous point.
    ''' </summary>
    Public Sub TraiteRetourOrigineChgOutil(IndexPts As Integer)
        Dim monPointD As PointF
        monPointD.X = OldPoint.X
        monPointD.Y = OldPoint.Y
        Dim monPointA As PointF

        monPointA.X = ProfilsEntitys.MaxXBrut
        monPointA.Y = ProfilsEntitys.MaxYBrut

        Dim monAxe As New CEntityT(1)
        monAxe.X = monPointD.X
        monAxe.Y = monPointD.Y
        monAxe.X1 = monPointA.X
        monAxe.Y1 = monPointA.Y
        monAxe.VColor = Color.Gray

        Entitys.Add(monAxe)
        Genere_Traject_Ligne(monPointD.X, monPointD.Y, monPointA.X, monPointA.Y, IndexPts)
        OldPoint.X = monPointA.X
        OldPoint.Y = monPointA.Y
    End Sub

#Region "Rappel SousProg/G79/G77"

    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    ''''''''''''''''''''''''''''''''''''''''''''''''''''
    Friend Sub TraiteG77(StrLigne As String, IndexPts As Integer, Optional isDraw As Boolean = False)

        ' Counter shared with TraiteG79 and TraiteGOTO; after 50 calls in total these handlers do
        ' nothing.
        loopInfG79 += 1
        If loopInfG79 > 50 Then
            Exit Sub
        End If
        '''''''''''''''''''''''''''''''''''''''''''
        Dim index_start As Integer
        Dim index_end As Integer

        ' Keeps one character before G77 and drops the calling block's own N: "N50 G77 N10 N20"
        ' gives " G77 N10 N20", whose first and second N words are the bounds.
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
        index_start = FunctionTools.TrouvevalLigne("N", StrLigne)
        index_end = FunctionTools.TrouvevalLignebis("N", StrLigne)
        ' A missing bound reads as 0 and ends the call.
        If index_end = 0 Or index_start = 0 Then Exit Sub
        Dim Nstart As String = index_start
        Nstart = "N" + Nstart
        Dim Nend As String = index_end
        Nend = "N" + Nend

        ' Reversed bounds are swapped in the draw pass but end the call in the target pass.
        If index_start > index_end And isDraw Then
            Dim Nz As String = Nstart
            Nstart = Nend
            Nend = Nz
        End If
        If index_start > index_end And Not isDraw Then Exit Sub

        If Nstart = Nend Then Exit Sub

        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim IsReading As Short
        Dim StrN As String
        Dim ID_IndexJ As Integer

        ' ID_IndexJ starts at 0, so the whole program is searched from the top.
        Do Until SessionProg.LigneCNC(ID_IndexJ) = ""
            StrN = SessionProg.LigneCNC(ID_IndexJ)
            ' Substring match on "N" plus the number, so N1 also matches a line holding N10; G77
            ' and G64 lines can't start the replay, which keeps the calling line out.
            If Not StrN.IndexOf(Nstart) = -1 And StrN.IndexOf("G77") = -1 And StrN.IndexOf("G64") = -1 Then
                IsReading = 1
            End If

            If Not IsReading = 0 Then
                ' Replayed lines keep the caller's line index, so their trajectory points are
                ' credited to the calling line.
                If Not isDraw Then
                    TraiteTargetLine(StrN, IndexPts)
                Else
                    TraiteDrawLigne(StrN, IndexPts)
                End If

                If Nstart = Nend Then Exit Sub
            End If

            ' The end line is replayed before this test stops the scan.
            If Not StrN.IndexOf(Nend) = -1 And StrN.IndexOf("G77") = -1 And StrN.IndexOf("G64") = -1 And IsReading = 1 Then
                Exit Sub
            End If

            ID_IndexJ += 1
            '''''''''''''''''''''
        Loop

    End Sub

    ''' <summary>
    ''' Jump: finds the first line whose N value equals the target and sets the active loop index to
    ''' one before it, since the caller's loop adds one after returning. Inside a subprogram replay
    ''' the subprogram's index moves instead of the main one.
    ''' </summary>
    Friend Sub TraiteG79(StrLigne As String)
        loopInfG79 += 1
        If loopInfG79 > 50 Then
            Exit Sub
        End If
        '''''''''''''''''''''''''''''''''''''''''''
        Dim index_end As Integer
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G79"))
        index_end = FunctionTools.TrouvevalLigne("N", StrLigne)
        Dim Nmarq As String = index_end
        Nmarq = "N" + Nmarq
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim StrN As String
        Dim ValN As Integer
        Dim ID_IndexJ As Integer
        Do Until SessionProg.LigneCNC(ID_IndexJ) = ""
            StrN = SessionProg.LigneCNC(ID_IndexJ)
            ValN = FunctionTools.TrouveValN(StrN)
            ' TrouveValN's -1 means no number and never matches.
            If "N" & ValN = "N" & index_end And Not ValN = -1 Then
                If issubprogramme Then
                    ID_index_Sub = ID_IndexJ - 1
                Else
                    ID_index = ID_IndexJ - 1
                End If
                Exit Sub
            End If

            ID_IndexJ += 1
            '''''''''''''''''''''
        Loop
    End Sub

    ''' <summary>
    ''' Conditional jump: the text between G79 and the first N is the condition. Example "G79
    ''' #1&gt;5 N100" gives " #1&gt;5 "; variables are replaced, ReadVariables.returnCondition
    ''' decides, and only a True result lets TraiteG79 jump to N100.
    ''' </summary>
    Friend Sub TraiteG79IF(StrLigne As String)
        Dim Condition As Boolean
        Dim NewLigne As String = StrLigne

        NewLigne = Mid(NewLigne, NewLigne.IndexOf("G79") + 4)
        NewLigne = Mid(NewLigne, 1, NewLigne.IndexOf("N"))
        NewLigne = ReadVariables.ReplaceByVal(NewLigne)
        Condition = ReadVariables.returnCondition(NewLigne)
        If Condition Then
            TraiteG79(StrLigne)
        End If

    End Sub

    ''' <summary>
    ''' Replays a subprogram found by "%" plus the H number until a line with M30, with
    ''' issubprogramme set so jumps inside it move ID_index_Sub, the same index this loop walks.
    ''' </summary>
    Friend Sub TraiteG77H(StrLigne As String, Optional isDraw As Boolean = False)

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim H As Integer = FunctionTools.TrouvevalLigne("H", StrLigne)
        ' Both markers are the same text; "%1" also matches a line holding "%12".
        Dim EnterH As String = "%" & H
        Dim Enterh1 As String = "%" & H
        Dim EnterM30 As String = "M30"


        Dim IsReading As Short
        Dim StrN As String

        ID_index_Sub = 0
        Do Until SessionProg.LigneCNC(ID_index_Sub) = ""
            StrN = SessionProg.LigneCNC(ID_index_Sub)
            If (Not StrN.IndexOf(EnterH) = -1 Or Not StrN.IndexOf(Enterh1) = -1) And StrN.IndexOf("G77") = -1 Then
                IsReading = 1
                issubprogramme = True
            End If

            If Not IsReading = 0 Then
                If Not isDraw Then
                    TraiteTargetLine(StrN, ID_index_Sub)
                Else
                    TraiteDrawLigne(StrN, ID_index_Sub)
                End If

                If EnterH = EnterM30 Then Exit Do
            End If

            If Not StrN.IndexOf(EnterM30) = -1 And StrN.IndexOf("G77") = -1 And IsReading = 1 Then
                issubprogramme = False
                Exit Sub
            End If

            ID_index_Sub += 1
        Loop


        ' Also cleared when the scan runs out of lines without finding M30.
        issubprogramme = False

    End Sub

    ''' <summary>
    ''' Replays the S..E block range with the move type forced to G1; G70 to G73 lines can't start
    ''' or end it.
    ''' </summary>
    Friend Sub TraiteG66FAGOR(StrLigne As String, IndexPts As Integer, Optional isDraw As Boolean = False)
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G66"))
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim Index_s As Integer = FunctionTools.TrouvevalLigne("S", StrLigne)
        Dim Index_e As Integer = FunctionTools.TrouvevalLigne("E", StrLigne)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Index_e = 0 Or Index_s = 0 Then Exit Sub
        Dim Nstart As String = Index_s
        Nstart = "N" + Nstart
        Dim Nend As String = Index_e
        Nend = "N" + Nend
        ActualInterpolation = "G1"


        '''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim StrN As String
        Dim IsReading As Short
        ' Local index: this scan starts from the top whatever the main loop's position, and a jump
        ' that sets the field doesn't move it.
        Dim ID_index As Integer
        Do Until SessionProg.LigneCNC(ID_index) = ""
            StrN = SessionProg.LigneCNC(ID_index)
            If Not StrN.IndexOf(Nstart) = -1 And StrN.IndexOf("G70") = -1 And StrN.IndexOf("G71") = -1 And StrN.IndexOf("G72") = -1 And StrN.IndexOf("G73") = -1 Then
                IsReading = 1
            End If


            If Not IsReading = 0 Then
                If Not isDraw Then
                    TraiteTargetLine(StrN, IndexPts)
                Else
                    TraiteDrawLigne(StrN, ID_index)
                End If

                If Nstart = Nend Then Exit Sub
            End If

            If Not StrN.IndexOf(Nend) = -1 And StrN.IndexOf("G70") = -1 And StrN.IndexOf("G71") = -1 And StrN.IndexOf("G72") = -1 And StrN.IndexOf("G73") = -1 And IsReading = 1 Then
                Exit Sub
            End If

            ID_index += 1
            '''''''''''''''''''''
        Loop
    End Sub

    ''' <summary>
    ''' Jump to the N after $GOTO, like TraiteG79 but always on the main index and skipping the
    ''' $GOTO line itself while searching.
    ''' </summary>
    Friend Sub TraiteGOTO(StrLigne As String)

        loopInfG79 += 1
        If loopInfG79 > 50 Then
            Exit Sub
        End If
        '''''''''''''''''''''''''''''''''''''''''''
        Dim index_end As Integer
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("$GOTO"))
        index_end = FunctionTools.TrouvevalLigne("N", StrLigne)
        Dim Nmarq As String = index_end
        Nmarq = "N" + Nmarq
        '''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim StrN As String
        Dim ValN As Integer
        Dim ID_IndexJ As Integer

        Do Until SessionProg.LigneCNC(ID_IndexJ) = ""
            StrN = SessionProg.LigneCNC(ID_IndexJ)
            If Not StrN.Trim = StrLigne.Trim Then
                ValN = FunctionTools.TrouveValN(StrN)
                If "N" & ValN = "N" & index_end And Not ValN = -1 Then
                    ID_index = ID_IndexJ - 1
                    Exit Sub
                End If
            End If
            ID_IndexJ += 1
            '''''''''''''''''''''
        Loop
    End Sub

    ''' <summary>
    ''' True when either helper recognises a thread line; both always run, so both may draw for one
    ''' line.
    ''' </summary>
    Private Function Snif(StrLigne As String, IndexPts As Integer, isTarget As Boolean) As Boolean
        Dim isSnif As Boolean = False
        Dim SnifFanucCNC As Boolean = SnifFanuc(StrLigne, IndexPts, isTarget)
        If SnifFanucCNC Then isSnif = True
        Dim SnifNumCNC As Boolean = SnifNum(StrLigne, IndexPts, isTarget)
        If SnifNumCNC Then isSnif = True
        Return isSnif

    End Function


    ''' <summary>
    ''' Vertical facing passes over one straight profile from (x, y) to (x1, y1): every Pass
    ''' (default 2) along Z down to the segment's smaller Z, each from the crossing found by TrouveX
    ''' up to the segment's larger radius.
    ''' </summary>
    Public Sub Traite_FACING_X(StrLigne As String, fct_G As String, Pass As Single, x As String, y As String, x1 As String, y1 As String, IndexPts As Integer)
        Dim isFinished As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        If Pass = 0 Then Pass = 2
        Dim ProfilCG64 As New CEntityTs

        Dim monEntite As New CEntityT(1)
        monEntite.X = x
        monEntite.Y = y
        monEntite.X1 = x1
        monEntite.Y1 = y1
        monEntite.N = 0
        monEntite.VColor = Color.Red
        monEntite.G0 = True
        ProfilCG64.Add(monEntite)


        isFinished = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isFinished Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

        Else
            Dep_point = TrouveDepPointForZInter()

        End If
        Dim Prof As Single = Dep_point.X
        If isFinished Then
            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass
        Else
            Dep_point.X = Dep_point.X + Pass
            Prof = Prof + Pass
        End If

        Do While Prof > MinX
            Dim XvdimI As Single = 0
            Dim XvdimF As Single = 0
            XvdimI = TrouveX(ProfilCG64, Prof, Dep_point.Y, MinY)
            XvdimF = maxy

            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Dep_point.X
            monEntite2.Y = XvdimI
            monEntite2.X1 = Dep_point.X
            monEntite2.Y1 = XvdimF
            monEntite2.VColor = Color.Red

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)

            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass


        Loop


    End Sub

    ''' <summary>
    ''' Horizontal facing passes over a straight or arc profile; passes step half of Pass (default
    ''' 2), stop at MinY (never below 0), and end once the shared loopInf passes 2000.
    ''' </summary>
    Public Sub Traite_FACING_Z(StrLigne As String, fct_G As String, Pass As Single, x As String, y As String, x1 As String, y1 As String, IndexPts As Integer, Optional RayonI As Single = 0, Optional RayonK As Single = 0)
        Dim isFinished As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single

        If Pass = 0 Then Pass = 2
        Dim ProfilCG64 As New CEntityTs

        If RayonI = 0 And RayonK = 0 Then
            Dim monEntite As New CEntityT(1)
            monEntite.X = x
            monEntite.Y = y
            monEntite.X1 = x1
            monEntite.Y1 = y1
            monEntite.N = 0
            monEntite.VColor = Color.Red
            monEntite.G0 = True
            ProfilCG64.Add(monEntite)
        Else
            ' The arc helper reads ThisPoint, OldPoint and IJ, so they are saved, set to the
            ' cycle's points, and restored afterwards.
            Dim arc_point As New PointF(ThisPoint.X, ThisPoint.Y)
            Dim arc_pointOld As New PointF(OldPoint.X, OldPoint.Y)

            ThisPoint.X = x
            ThisPoint.Y = y
            OldPoint.X = x1
            OldPoint.Y = y1

            Dim Var_G As String = "G2"
            ' Absolute centre: TrouveArcEntityIJ keeps IJ as given when both ends are equally far
            ' from it.
            IJ.X = x + RayonK
            IJ.Y = y + RayonI
            Dim monEntite2 As New CEntityT(3)
            monEntite2 = TrouveArcEntityIJ(Var_G, IndexPts)
            monEntite2.G2G3 = Var_G
            monEntite2.Ligne = StrLigne
            monEntite2.T = ToolActive
            ProfilCG64.Add(monEntite2)
            Entitys.Add(monEntite2)
            ThisPoint.X = arc_point.X
            ThisPoint.Y = arc_point.Y
            OldPoint.X = arc_pointOld.X
            OldPoint.Y = arc_pointOld.Y
        End If


        isFinished = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isFinished Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

            If ProfilCG64(0).Y = ProfilCG64(0).Y1 And Dep_point.Y = ProfilCG64(0).Y And (ProfilCG64(0).X = Dep_point.X Or ProfilCG64(0).X1 = Dep_point.X) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If


        Else
            Dep_point = TrouveDepPointForZInter()

        End If
        Dim Prof As Single = Dep_point.Y
        If isFinished Then
            Dep_point.Y = Dep_point.Y - (Pass / 2)
            Prof = Prof - (Pass / 2)
        Else
            Dep_point.Y = Dep_point.Y + (Pass / 2)
            Prof = Prof + (Pass / 2)
        End If
        ' Clamped so passes stop at the axis.
        If MinY < 0 Then MinY = 0
        Do While Prof > MinY

            Dim Xv As Single = TrouveZ(ProfilCG64, Dep_point.X, Prof, MinX)
            '''''''''''''''''''''''''''''''''''''
            Dim Xvdim As Single = MaxX
            ' The end is kept at least at MinX and left of the start Z, so each pass has length.
            If Xv < MinX Then Xv = MinX
            If Xvdim <= Xv Then Xv -= 1
            '''''''''''''''''''''''''''''''''''''

            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = Xv
            monEntite2.Y = Dep_point.Y
            monEntite2.X1 = Xvdim
            monEntite2.Y1 = Dep_point.Y
            monEntite2.VColor = Color.Purple

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)
            If isFinished Then
                Dep_point.Y = Dep_point.Y - (Pass / 2)
                Prof = Prof - (Pass / 2)
            Else
                Dep_point.Y = Dep_point.Y + (Pass / 2)
                Prof = Prof + (Pass / 2)
            End If
            loopInf += 1

            If loopInf > 2000 Then Exit Sub

        Loop


    End Sub

    ''' <summary>
    ''' Radial strokes from radius y to y1 at Z = x, x + Pass, ... while below x1. Example x 0, x1
    ''' 5, Pass 2: strokes at 0, 2 and 4. No strokes when x is not less than x1.
    ''' </summary>
    Public Sub Traite_RAINURAGE_X(StrLigne As String, fct_G As String, Pass As Single, x As String, y As String, x1 As String, y1 As String, IndexPts As Integer)

        Dim isFinished As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim MinX As Single
        Dim MaxX As Single

        If Pass = 0 Then Pass = 2
        MaxX = CSng(x1)
        MinX = CSng(x)


        Do While MinX < MaxX
            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = MinX
            monEntite2.Y = CSng(y)
            monEntite2.X1 = MinX
            monEntite2.Y1 = CSng(y1)
            monEntite2.VColor = Color.Red

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)

            MinX += Pass

        Loop

    End Sub

    ''' <summary>
    ''' Axial strokes from Z x1 to x at radius y, y - Pass, ... while above y1. Example y 10, y1 4,
    ''' Pass 2: strokes at 10, 8 and 6.
    ''' </summary>
    Public Sub Traite_RAINURAGE_Z(StrLigne As String, fct_G As String, Pass As Single, x As String, y As String, x1 As String, y1 As String, IndexPts As Integer)

        Dim isFinished As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim MinY As Single
        Dim maxy As Single

        If Pass = 0 Then Pass = 2
        MinY = CSng(y1)
        maxy = CSng(y)


        Do While maxy > MinY
            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = CSng(x1)
            monEntite2.Y = maxy
            monEntite2.X1 = CSng(x)
            monEntite2.Y1 = maxy
            monEntite2.VColor = Color.Red

            Entitys.Add(monEntite2)
            Genere_Traject_Ligne(monEntite2.X1, monEntite2.Y1, monEntite2.X, monEntite2.Y, IndexPts)

            maxy -= Pass

        Loop

    End Sub

    ''' <summary>
    ''' Replays a subprogram: the first line holding "O" plus the P number, other than an M98 line,
    ''' starts it, and the first M99 line after it ends it. Replayed lines keep their own indexes.
    ''' </summary>
    Friend Sub TraiteM98(StrLigne As String, Optional isDraw As Boolean = False)

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("M98"))
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim IndexP As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim EnterP As String = IndexP
        ' Substring match, so O1 also matches a line holding O10.
        EnterP = "O" + EnterP
        Dim EnterM99 As String = "M99"

        Dim StrN As String
        Dim IsReading As Short
        Dim n As Integer

        Do Until SessionProg.LigneCNC(n) = ""
            StrN = SessionProg.LigneCNC(n)
            If Not StrN.IndexOf(EnterP) = -1 And StrN.IndexOf("M98") = -1 Then
                IsReading = 1
            End If

            If Not IsReading = 0 Then
                If Not isDraw Then
                    TraiteTargetLine(StrN, n)
                Else
                    TraiteDrawLigne(StrN, n)
                End If

                If EnterP = EnterM99 Then
                    Exit Sub
                End If
            End If

            If Not StrN.IndexOf(EnterM99) = -1 And StrN.IndexOf("M98") = -1 And IsReading = 1 Then
                Exit Sub
            End If

            n += 1
        Loop

    End Sub

    ''' <summary>
    ''' Replays the P..Q block range as a finishing pass with the move type forced to G1; G70 to G73
    ''' lines can't start or end it, and a missing bound ends the call.
    ''' </summary>
    Friend Sub TraiteG70FANUC(StrLigne As String, IndexPts As Integer, Optional isDraw As Boolean = False)
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G70"))
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim Index_s As Integer = FunctionTools.TrouvevalLigne("P", StrLigne)
        Dim Index_e As Integer = FunctionTools.TrouvevalLigne("Q", StrLigne)
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Index_e = 0 Or Index_s = 0 Then Exit Sub
        Dim Nstart As String = Index_s
        Nstart = "N" + Nstart
        Dim Nend As String = Index_e
        Nend = "N" + Nend
        ActualInterpolation = "G1"


        '''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim StrN As String
        Dim IsReading As Short
        ' Local index, as in TraiteG66FAGOR.
        Dim ID_index As Integer
        Do Until SessionProg.LigneCNC(ID_index) = ""
            StrN = SessionProg.LigneCNC(ID_index)
            If Not StrN.IndexOf(Nstart) = -1 And StrN.IndexOf("G70") = -1 And StrN.IndexOf("G71") = -1 And StrN.IndexOf("G72") = -1 And StrN.IndexOf("G73") = -1 Then
                IsReading = 1
            End If


            If Not IsReading = 0 Then
                If Not isDraw Then
                    TraiteTargetLine(StrN, IndexPts)
                Else
                    TraiteDrawLigne(StrN, ID_index)
                End If

                If Nstart = Nend Then Exit Sub
            End If

            If Not StrN.IndexOf(Nend) = -1 And StrN.IndexOf("G70") = -1 And StrN.IndexOf("G71") = -1 And StrN.IndexOf("G72") = -1 And StrN.IndexOf("G73") = -1 And IsReading = 1 Then
                Exit Sub
            End If

            ID_index += 1
            '''''''''''''''''''''
        Loop
    End Sub

    ''' <summary>
    ''' Replays a quoted subprogram: quotes and double spaces are removed from the call, the header
    ''' is the first line holding the quoted number and SUBPROGRAM (the other header word is mapped
    ''' to it) with no L, and the first later line holding RETURN with no L ends it. Program lines
    ''' keep their quotes, so the header must quote the number.
    ''' </summary>
    Friend Sub TraiteL(ByVal StrLigne As String, Optional isDraw As Boolean = False)
        StrLigne = StrLigne.Replace("""", "")
        StrLigne = StrLigne.Replace("  ", " ")
        Dim num As Integer = FunctionTools.TrouvevalLigne("L", StrLigne)
        Dim numstr As String = num.ToString
        numstr = Chr(34) & numstr & Chr(34)
        Dim srchstr As String = "RETURN"

        Dim StrFr As String
        Dim Lectureligne As Short
        Dim CountID As Integer

        Do Until SessionProg.LigneCNC(CountID) = ""

            StrFr = SessionProg.LigneCNC(CountID)

            StrFr = StrFr.Replace("SOUS-PROGRAMME", "SUBPROGRAM")

            If Not StrFr.IndexOf(numstr) = -1 And Not StrFr.IndexOf("SUBPROGRAM") = -1 And StrFr.IndexOf("L") = -1 Then
                Lectureligne = 1
            End If

            If Not Lectureligne = 0 Then

                If Not isDraw Then
                    TraiteTargetLine(StrFr, CountID)
                Else
                    TraiteDrawLigne(StrFr, CountID)
                End If

                If numstr = srchstr Then
                    Exit Sub
                End If
            End If

            If Not StrFr.IndexOf(srchstr) = -1 And StrFr.IndexOf("L") = -1 And Lectureligne = 1 Then
                Exit Sub
            End If

            CountID += 1
        Loop
    End Sub

    ''' <summary>
    ''' Roughing along X over an S/E block range, as in traiteContourEBX: vertical passes every Pass
    ''' (default 2) from the profile crossing up to the profile's largest radius.
    ''' </summary>
    Public Sub TraiteEBAUCHE_X(StrLigne As String, fct_G As String, Pass As Single, N_Dep As String, N_Fin As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim Num_Ndep As Integer = FunctionTools.TrouvevalLigne(N_Dep, StrLigne)
        Dim Num_Nfin As Integer = FunctionTools.TrouvevalLigne(N_Fin, StrLigne)

        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single
        If Pass = 0 Then Pass = 2
        Dim AddIt As Integer = 0

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim ProfilCG64 As New CEntityTs

        Dim j As Integer
        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Num_Nfin Then AddIt = 2
            If monEntite.N = Num_Ndep Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If


            If AddIt = 2 Then Exit For
        Next
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        If isDown Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

            If ProfilCG64(0).Y = ProfilCG64(0).Y1 And Dep_point.Y = ProfilCG64(0).Y And (ProfilCG64(0).X = Dep_point.X Or ProfilCG64(0).X1 = Dep_point.X) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If


        Else
            Dep_point = TrouveDepPointForZInter()

        End If
        Dim Prof As Single = Dep_point.X
        If isDown Then
            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass
        Else
            Dep_point.X = Dep_point.X + Pass
            Prof = Prof + Pass
        End If


        Do While Prof > MinX

            Dim XvdimI As Single = 0
            Dim XvdimF As Single = 0
            XvdimI = TrouveX(ProfilCG64, Prof, Dep_point.Y, MinY)
            XvdimF = maxy


            Dim monEntite4 As New CEntityT(1)
            monEntite4.X = Dep_point.X
            monEntite4.Y = XvdimI
            monEntite4.X1 = Dep_point.X
            monEntite4.Y1 = XvdimF
            monEntite4.VColor = Color.Purple

            Entitys.Add(monEntite4)

            Genere_Traject_Ligne(monEntite4.X1, monEntite4.Y1, monEntite4.X, monEntite4.Y, IndexPts)


            Dep_point.X = Dep_point.X - Pass
            Prof = Prof - Pass

        Loop


    End Sub


    ''' <summary>
    ''' Roughing along Z over an S/E block range: horizontal passes every half Pass (default 2)
    ''' between the profile crossing and the profile's largest Z, from the top down to MinY or from
    ''' the bottom up to maxy, ending once the shared loopInf passes 5000.
    ''' </summary>
    Public Sub TraiteEBAUCHE_Z(StrLigne As String, fct_G As String, Pass As Single, N_Dep As String, N_Fin As String, IndexPts As Integer)

        Dim isDown As Boolean = False
        StrLigne = Mid(StrLigne, StrLigne.IndexOf(fct_G))
        Dim Num_Ndep As Integer = FunctionTools.TrouvevalLigne(N_Dep, StrLigne)
        Dim Num_Nfin As Integer = FunctionTools.TrouvevalLigne(N_Fin, StrLigne)

        Dim MinX As Single
        Dim MinY As Single
        Dim MaxX As Single
        Dim maxy As Single
        If Pass = 0 Then Pass = 2
        Dim AddIt As Integer = 0

        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Dim ProfilCG64 As New CEntityTs

        Dim j As Integer
        For j = 0 To ProfilsEntitys.Count - 1

            Dim monEntite As CEntityT = ProfilsEntitys(j)
            If monEntite.N = Num_Nfin Then AddIt = 2
            If monEntite.N = Num_Ndep Then AddIt = 1
            If Not AddIt = 0 And Not monEntite.N = -1 Then
                ProfilCG64.Add(monEntite)
            End If


            If AddIt = 2 Then Exit For
        Next
        isDown = isExterieur(ProfilCG64)
        Dim Dep_point As PointF
        Dep_point.X = OldPoint.X
        Dep_point.Y = OldPoint.Y


        MinX = ProfilCG64.MinX
        MinY = ProfilCG64.MinY
        MaxX = ProfilCG64.MaxX
        maxy = ProfilCG64.MaxY
        Dim In_Y As Single = 0
        If isDown Then
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MaxY

            If ProfilCG64(0).Y = ProfilCG64(0).Y1 And Dep_point.Y = ProfilCG64(0).Y And (ProfilCG64(0).X = Dep_point.X Or ProfilCG64(0).X1 = Dep_point.X) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If
            In_Y = MinY

        Else
            ' Working from below, the first entity is dropped unless one of its ends sits at the
            ' lowest radius.
            If Not (ProfilCG64(0).Y = MinY) And Not (ProfilCG64(0).Y1 = MinY) Then
                ProfilCG64.Remove(ProfilCG64(0).ID)
            End If
            Dep_point.X = ProfilCG64.MaxX
            Dep_point.Y = ProfilCG64.MinY
            In_Y = maxy

        End If
        Dim Prof As Single = Dep_point.Y
        If isDown Then
            Dep_point.Y = Dep_point.Y - Pass / 2
            Prof = Prof - Pass / 2
        Else
            Dep_point.Y = Dep_point.Y + Pass / 2
            Prof = Prof + Pass / 2
        End If


        Do Until (Prof <= MinY And isDown) Or (Prof >= In_Y And Not isDown)

            Dim Xv As Single = TrouveZ(ProfilCG64, Dep_point.X, Prof, MinX)
            '''''''''''''''''''''''''''''''''''''
            Dim Xvdim As Single = MaxX
            If Xvdim < MinX Then Xv = MinX
            ' Moves the pass end left of its start so each pass has length.
            If Xvdim <= Xv Then Xv -= 1
            '''''''''''''''''''''''''''''''''''''
            Dim monEntite As New CEntityT(1)
            monEntite.X = Xv
            monEntite.Y = Dep_point.Y
            monEntite.X1 = Xvdim
            monEntite.Y1 = Dep_point.Y
            monEntite.VColor = Color.Purple

            ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
            Entitys.Add(monEntite)
            Genere_Traject_Ligne(monEntite.X1, monEntite.Y1, monEntite.X, monEntite.Y, IndexPts)
            If isDown Then
                Dep_point.Y = Dep_point.Y - Pass / 2
                Prof = Prof - Pass / 2
            Else
                Dep_point.Y = Dep_point.Y + Pass / 2
                Prof = Prof + Pass / 2
            End If
            loopInf += 1
            If loopInf > 5000 Then
                Exit Sub
            End If

        Loop

    End Sub

    ''' <summary>
    ''' Walks left from AZ in 0.1 steps at height AX until the profile is touched, reading
    ''' last_touch to know which entity was hit. A vertical line returns its exact Z, an arc is
    ''' stepped back by 3 (half the radius when 3 or less) and solved by
    ''' trouvePerfectIntersection_ZArc, anything else returns the hit plus 0.5. No touch before
    ''' Min_Z returns the starting AZ.
    ''' </summary>
    Public Function TrouveZ(Profil As CEntityTs, AZ As Single, AX As Single, Min_Z As Single) As Single
        Dim new_Z As Single = AZ

        Do While AZ > Min_Z
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                new_Z = AZ
                If Profil(Profil.last_touch).TypeGeo = 3 Then
                    If Profil(Profil.last_touch).RAYON > 3 Then
                        new_Z += 3
                    Else
                        new_Z = new_Z + (Profil(Profil.last_touch).RAYON * 0.5)
                    End If

                    Dim yz As Single = trouvePerfectIntersection_ZArc(New PointF(new_Z, AX), Profil(Profil.last_touch))

                    Return yz

                End If

                If Profil(Profil.last_touch).TypeGeo = 1 And
                 Profil(Profil.last_touch).X = Profil(Profil.last_touch).X1 Then Return Profil(Profil.last_touch).X

                Return new_Z + 0.5

            End If
            AZ -= 0.1
        Loop

        Return new_Z
    End Function

    ''' <summary>
    ''' Steps p_dep left by 0.03 until its distance to the arc centre, rounded to 0.1, equals the
    ''' radius rounded the same way, and returns that Z. Example centre (0, 0), radius 5, start (6,
    ''' 3): it stops at Z 4.05, where the distance is about 5.04.
    ''' </summary>
    Public Function trouvePerfectIntersection_ZArc(p_dep As PointF, ent As CEntityT) As Single
        Dim dist As Single = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)
        Dim interv As Single
        Dim AD As Single = dist
        If dist > ent.RAYON Then
            interv = -0.03
            Do Until System.Math.Round(dist, 1) = System.Math.Round(ent.RAYON, 1)
                AD = dist
                p_dep.X += interv
                dist = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)
            Loop
        Else
            interv = -0.03
            Do Until System.Math.Round(dist, 1) = System.Math.Round(ent.RAYON, 1)
                AD = dist
                p_dep.X += interv
                dist = FunctionGeo.distancepyta(p_dep.X, p_dep.Y, ent.X, ent.Y)

            Loop
        End If
        Return p_dep.X
    End Function

    ''' <summary>
    ''' Walks down from AX in 0.5 steps at Z = AZ until the profile is touched and returns that
    ''' radius plus 0.5; no touch above Min_x returns AX.
    ''' </summary>
    Public Function TrouveX(Profil As CEntityTs, AZ As Single, AX As Single, Min_x As Single) As Single
        Dim new_X As Single = AX

        Do While AX > Min_x
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                new_X = AX
                Return new_X + 0.5
            End If
            AX -= 0.5
        Loop
        Return new_X
    End Function
    ''' <summary>
    ''' Mirror of TrouveX: walks up in 0.5 steps and returns the hit minus 0.5, or AX.
    ''' </summary>
    Public Function TrouveXInt(Profil As CEntityTs, AZ As Single, AX As Single, Max_x As Single) As Single
        Dim new_X As Single = AX

        Do While AX < Max_x
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                new_X = AX
                Return new_X - 0.5
            End If
            AX += 0.5
        Loop
        Return new_X
    End Function
    'Trace un arc entity à partir de  IJ et G2 ou G3
    Public Function TrouveArcEntityIJ(Var_G As String, IndexPts As Integer, Optional Target As Boolean = False) As CEntityT

        ' The centre is taken as absolute when both ends are equally far from IJ to two decimals;
        ' otherwise IJ is made relative to the start point, which changes the field itself.
        Dim dist As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, IJ.X, IJ.Y)
        Dim dist2 As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)
        Dim dist3 As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, ThisPoint.X, ThisPoint.Y)
        Dim distAReel As Single = 0
        If System.Math.Round(dist, 2) = System.Math.Round(dist2, 2) Then
            distAReel = dist
        Else
            IJ.X += OldPoint.X
            IJ.Y += OldPoint.Y
            Dim distD As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, IJ.X, IJ.Y)
            distAReel = distD
        End If
        '''''''''''''''''''''''''''''''''''''''''''''
        If distAReel > dist3 Then Return Nothing

        ' Before this, an arc whose radius exceeds its chord returns Nothing; callers test for it.
        ' Otherwise the arc is built from that radius like an R move.
        Return TrouveArcEntity(distAReel, Var_G, IndexPts, Target)

    End Function

    'Trace un arc entity à partir  de R et G2 ou G3
    Public Function TrouveArcEntity(Var_R As Single, Var_G As String, IndexPts As Integer, Optional Target As Boolean = False) As CEntityT

        ' Finds the centre from the chord and the radius, then the start angle and sweep in
        ' degrees, and optionally samples the arc into the trajectory.
        Dim monEntit As New CEntityT(3)
        Dim dist As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y)
        dist = Math.Round(dist, 3)
        ' A is (chord/2)², B is R², and C = √(B − A) is the distance from the chord midpoint to
        ' the centre. Example chord 16, R 10: A 64, B 100, C 6, D = atan(6/8) ≈ 0.64 rad.
        Dim A As Single = Math.Round(((dist / 2) * (dist / 2)), 3)
        Dim B As Single = Var_R * Var_R
        Dim C As Single = Math.Sqrt(B - A)
        '''
        If A - B < 0.05 And A - B > 0 Then
            ' A radius just short of half the chord (A above B by under 0.05) is snapped so the
            ' centre lies on the chord, with C and D at 0.
            A = B
            C = Math.Sqrt(B - A)
        End If
        Dim D As Single = Math.Atan(C / (dist / 2))
        ' E, the value FunctionGeo.distancerayon gives for the two ends, serves as the chord's
        ' angle in radians; G3 turns it by +D, G2 by −D.
        Dim E As Single = FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y, 0)
        Dim angleR As Single = E
        Dim distReel As Single

        If Var_G = "G3" Then
            distReel = angleR + D
        End If
        If Var_G = "G2" Then
            distReel = angleR - D
        End If
        Dim Point As PointF
        ' The start point plus R along the turned direction gives the centre, rounded to 3
        ' decimals.
        Dim x1 As Single = Math.Round(OldPoint.X + Var_R * Math.Cos(distReel), 3)
        Dim y1 As Single = Math.Round(OldPoint.Y + Var_R * Math.Sin(distReel), 3)
        Point.X = x1
        Point.Y = y1

        Dim AngleDepart As Single
        Dim AngleEcart As Single
        '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If Var_G = "G2" Then
            Dim numPI0 As Single = 360
            ' Angles of the start and end seen from the centre, in degrees subtracted from 360;
            ' the sweep is the start's complement plus the end, wrapped below 360. Example ang0
            ' 300, ang1 30: sweep 60 + 30 = 90.
            Dim ang0 As Single = numPI0 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Point.X, Point.Y, 0) * degrées)
            Dim numPI1 As Single = 360
            Dim ang1 As Single = numPI1 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Point.X, Point.Y, 0) * degrées)
            AngleDepart = ang0
            AngleEcart = ang1
            AngleEcart = (numPI0 - AngleDepart) + AngleEcart
            If AngleEcart > 360 Then AngleEcart -= 360
        End If
        If Var_G = "G3" Then
            ' G3 swaps the roles: the end point gives the start angle, so sampling covers the arc
            ' from the other end.
            Dim numPI0 As Single = 360

            Dim ang0 As Single = numPI0 - (FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, Point.X, Point.Y, 0) * degrées)
            Dim numPI1 As Single = 360

            Dim ang1 As Single = numPI1 - (FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, Point.X, Point.Y, 0) * degrées)

            AngleDepart = ang0
            AngleEcart = ang1
            AngleEcart = (numPI0 - AngleDepart) + AngleEcart
            If AngleEcart > numPI0 Then AngleEcart -= numPI0
        End If

        monEntit.X = Point.X
        monEntit.Y = Point.Y
        monEntit.RAYON = Var_R
        monEntit.AngelDep = AngleDepart
        monEntit.AngelEcart = AngleEcart
        monEntit.G2G3 = Var_G


        ''''''''''''''''''''''''''''''''''
        If Target Then
            ' Sampling only when requested, and only for tools 1 to 49.
            If ToolActive > 0 And ToolActive < 50 Then
                If Var_G = "G2" Then Genere_traject_cercle_G2(monEntit.X, monEntit.Y, Var_R, AngleDepart, AngleEcart, IndexPts)
                If Var_G = "G3" Then Genere_traject_cercle_G3(monEntit.X, monEntit.Y, Var_R, AngleDepart, AngleEcart, IndexPts)
            End If


        End If
        ''''''''''''''''''''''''''''''''''
        Return monEntit
    End Function


    ''' <summary>
    ''' Samples points from (x1, y1) toward (x2, y2), every 1 unit for rapids and 0.5 otherwise,
    ''' along the angle from FunctionGeo.distancerayon. The end point itself isn't stored: a 3-unit
    ''' rapid gives points at 0, 1 and 2, and as a feed 6 points. Zero length gives none.
    ''' </summary>
    Public Sub Genere_Traject_Ligne(x1 As Single, y1 As Single, x2 As Single, y2 As Single, IndexPts As Integer, Optional G0 As Boolean = False)
        Dim DistLine As Single = FunctionGeo.distancepyta(x1, y1, x2, y2)
        Dim angle As Single = FunctionGeo.distancerayon(x2, y2, x1, y1, 0)


        Dim z As Single = 0
        Dim step_ As Short = 1
        Dim yy As Single
        Dim x_ As Single

        Do While DistLine > 0

            If step_ = 1 Then
                yy = x1 + (z * (Math.Cos(angle)))
                x_ = y1 + (z * (Math.Sin(angle)))

                Dim Pout As PointF
                Pout.X = yy
                Pout.Y = x_

                AddPointTraject(Pout, IndexPts)
            End If
            If G0 Then
                z += 1
                DistLine -= 1
            Else
                z += 0.5
                DistLine -= 0.5
            End If


        Loop


    End Sub

    ''' <summary>
    ''' Samples a clockwise arc in steps of 5 × FunctionGeo.radians, a2/5 points rounded up: a2 90
    ''' gives 18 points, 92 gives 19. The start angle is counted back from 360, and a negative sweep
    ''' reverses the step.
    ''' </summary>
    Public Sub Genere_traject_cercle_G2(x1 As Single, y1 As Single, r As Single, a1 As Single, a2 As Single, IndexPts As Integer)


        Dim DistLine As Single = r * 2
        DistLine = DistLine * 3.14
        Dim Ind As Single
        Dim degsweep As Single
        Dim degSabor As Single
        Dim degEcart As Single
        Dim valG2 As Single
        valG2 = -5 * FunctionGeo.radians
        degSabor = a1 * FunctionGeo.radians
        degSabor = (360 * FunctionGeo.radians) - degSabor
        degEcart = a2 / 5
        If degEcart < 0 Then valG2 = 5 * FunctionGeo.radians
        If degEcart < 0 Then degEcart = degEcart * -1
        If a2 < 0 Then a2 = a2 * -1
        degsweep = a2 / 360
        degsweep = DistLine * degsweep
        Do Until degEcart <= 0
            Dim degD As Single = System.Math.Sin(degSabor + Ind) * r + y1
            Dim degX As Single = System.Math.Cos(degSabor + Ind) * r + x1
            AddPointTraject(New PointF(degX, degD), IndexPts)
            Ind += valG2
            degEcart -= 1

        Loop


    End Sub

    ''' <summary>
    ''' Counter-clockwise version: the walk starts a2 back from the start angle and steps forward,
    ''' covering the arc from its other end; the point count is as for G2.
    ''' </summary>
    Public Sub Genere_traject_cercle_G3(x1 As Single, y1 As Single, r As Single, a1 As Single, a2 As Single, IndexPts As Integer)


        Dim DistLine As Single = r * 2
        DistLine = DistLine * 3.14
        Dim degD As Single
        Dim degX As Single
        Dim Ind As Single

        Dim degSabor As Single
        Dim degEcart As Single
        Dim valG3 As Single
        valG3 = 5 * FunctionGeo.radians
        degSabor = a1 * FunctionGeo.radians
        degSabor = (360 * FunctionGeo.radians) - degSabor
        degEcart = a2 / 5
        Ind = -a2 * FunctionGeo.radians
        Dim degsweep As Single
        If a2 < 0 Then a2 = a2 * -1
        degsweep = a2 / 360
        degsweep = DistLine * degsweep
        If degEcart < 0 Then valG3 = -5 * FunctionGeo.radians
        If degEcart < 0 Then degEcart = degEcart * -1
        Do Until degEcart <= 0
            degD = System.Math.Sin(degSabor + Ind) * r + y1
            degX = System.Math.Cos(degSabor + Ind) * r + x1
            AddPointTraject(New PointF(degX, degD), IndexPts)
            Ind += valG3
            degEcart -= 1

        Loop


    End Sub

    ''' <summary>
    ''' Stores one path point with the line index, tool and spindle word; after 100000 points
    ''' further calls are ignored.
    ''' </summary>
    Public Sub AddPointTraject(pts As PointF, IndexPts As Integer)
        If TrajectInt < 100000 Then
            TrajectNumLigne(TrajectInt) = IndexPts
            Traject(TrajectInt).X = pts.X
            Traject(TrajectInt).Y = pts.Y
            NumTool(TrajectInt) = ToolActive
            TurnBroche(TrajectInt) = BrocheTurn
            TrajectInt += 1
        End If
    End Sub

    ''' <summary>
    ''' Four identical points, used where a line only sets state at the current position.
    ''' </summary>
    Public Sub AddPointTraject4(pts As PointF, IndexPts As Integer)
        AddPointTraject(pts, IndexPts)
        AddPointTraject(pts, IndexPts)
        AddPointTraject(pts, IndexPts)
        AddPointTraject(pts, IndexPts)
    End Sub

#End Region

    'Trouve langage de la source de l'armoire 
    Public Sub TrouveLangArmoire(txtlecture As String)
        ' Guesses the dialect from substrings of the whole upper-cased source. Later tests
        ' override earlier ones, so their order sets priority, and substrings also hit inside
        ' longer codes ("M2" inside "M20"). The proof scans run only when no test matched, and a
        ' source holding both "END" and "G14" always ends on the last tag. Example: a source with
        ' "G71 P" and "_MPF:" ends with the tag set by the _MPF: test.
        txtlecture = txtlecture.ToUpper
        LangArmoire = "???"
        If Not txtlecture.IndexOf("M2") = -1 Then
            LangArmoire = "NUM"
        End If
        If Not txtlecture.IndexOf("T0101") = -1 And Not txtlecture.IndexOf("M30") = -1 Then
            LangArmoire = "FANUC"
        End If
        If Not txtlecture.IndexOf("G71 P") = -1 Then
            LangArmoire = "FANUC"
        End If

        If Not txtlecture.IndexOf("M30") = -1 And Not txtlecture.IndexOf("G28") = -1 Then
            LangArmoire = "FANUC"
        End If
        If Not txtlecture.IndexOf("G64") = -1 Then
            LangArmoire = "NUM"
        End If
        If Not txtlecture.IndexOf("G77") = -1 Then
            LangArmoire = "NUM"
        End If
        If Not txtlecture.IndexOf("M98 P") = -1 Then
            LangArmoire = "FANUC"
        End If
        If Not txtlecture.IndexOf("_MPF:") = -1 Then
            LangArmoire = "SIEMENS SIN-840D"
        End If
        If Not txtlecture.IndexOf("_SPF:") = -1 Then
            LangArmoire = "SIEMENS SIN-840D"
        End If
        If Not txtlecture.IndexOf("SINUMERIK") = -1 Then
            LangArmoire = "SIEMENS SIN-840D"
        End If
        If Not txtlecture.IndexOf("M17 T1") = -1 Then
            LangArmoire = "KMX NUM"
        End If
        If Not txtlecture.IndexOf("FANUC") = -1 Then LangArmoire = "FANUC"
        If Not txtlecture.IndexOf("NUM") = -1 Then LangArmoire = "NUM"
        If Not txtlecture.IndexOf("SIEMENS") = -1 Or Not txtlecture.IndexOf("_MPF") = -1 Then LangArmoire = "SIEMENS SIN-840D"
        If Not txtlecture.IndexOf("$GOTO") = -1 Then LangArmoire = "FAGOR"

        If Not txtlecture.IndexOf("FAGOR") = -1 Then LangArmoire = "FAGOR"

        ' These scans read SessionProg.LigneCNC rather than txtlecture, so their result depends on
        ' the lines held at call time; the source constructors call this method again after
        ' RangeProg.
        If LangArmoire = "???" Then
            If FindPreuveFanuc() Then LangArmoire = "FANUC"
            ' Checked second, so proof of both gives the later tag.
            If FindPreuveFagor() Then LangArmoire = "FAGOR"
        End If

        If Not txtlecture.IndexOf("END") = -1 And Not txtlecture.IndexOf("G14") = -1 Then
            LangArmoire = "HENDENHAIN CNC PILOT 620"
        End If

    End Sub

    ''' <summary>
    ''' True if any line matches a G92 or G76 thread mask; every line is scanned.
    ''' </summary>
    Public Function FindPreuveFanuc() As Boolean
        Dim FoundPreuve As Boolean = False
        Dim u As Integer = 0

        Do Until SessionProg.LigneCNC(u) = ""
            Dim StrLigne As String = SessionProg.LigneCNC(u)
            Dim SnifG92FANUC As Boolean
            If Not StrLigne.IndexOf("G92") = -1 Then


                SnifG92FANUC = MasqueIsOk("G=92;X>0;Z;R", StrLigne)
                If SnifG92FANUC Then FoundPreuve = True
            End If

            If Not StrLigne.IndexOf("G76") = -1 Then

                Dim SnifG76FANUC As Boolean = MasqueIsOk("G=76;X;Z;R;P;Q;F", StrLigne)
                If SnifG76FANUC Then FoundPreuve = True
            End If


            u += 1
        Loop
        Return FoundPreuve

    End Function

    ''' <summary>
    ''' True if any line matches the fixed-cycle masks for G68, G69, G84 or G86 to G89.
    ''' </summary>
    Public Function FindPreuveFagor() As Boolean
        Dim FoundPreuve As Boolean = False
        Dim u As Integer = 0

        Do Until SessionProg.LigneCNC(u) = ""
            Dim StrLigne As String = SessionProg.LigneCNC(u)
            Dim SnifG68Fagor As Boolean

            If Not StrLigne.IndexOf("G68") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=68;X;Z;C>0", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G69") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=69;X;Z;C>0", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G84") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=84;X;Z;Q;R;I", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G88") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=88;X;Z;Q;R", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G89") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=89;X;Z;Q;R", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G86") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=86;X;Z;Q;R;I", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            If Not StrLigne.IndexOf("G87") = -1 Then
                SnifG68Fagor = MasqueIsOk("G=87;X;Z;Q;R;I", StrLigne)
                If SnifG68Fagor Then FoundPreuve = True
            End If
            u += 1
        Loop
        Return FoundPreuve
    End Function

#Region "Finesse"

    ''' <summary>
    ''' Checks a line against ';'-separated mask parts: "G=71" needs the substring "G71", "U&gt;0"
    ''' needs a U word whose value exceeds 0, and a bare "Z" needs the substring. It also rebuilds
    ''' ParamsISO from the line for callers such as SnifFanuc. Example "G=92;X&gt;0;Z;R" passes "G92
    ''' X30 Z-20 R1 F1.5" and fails "G92 X0 Z-20 R0". An empty mask or line, or any exception, gives
    ''' False.
    ''' </summary>
    Public Function MasqueIsOk(Mask As String, ValString As String) As Boolean
        ValString = ValString.ToUpper
        Dim oneIsOk As Boolean = False
        Dim isOk As Boolean = True
        Try
            If Not Mask = "" And Not ValString = "" Then
                Dim strarr As String() = Mask.Split(";")
                Dim str_elem As String
                For Each str_elem In strarr
                    If Not str_elem.IndexOf("=") = -1 Then
                        Dim SRCH As String = str_elem.Replace("=", "").Trim.ToUpper
                        ' A missing code returns False at once, before ParamsISO is rebuilt, so it
                        ' still holds the previous line's words.
                        If ValString.IndexOf(SRCH) = -1 Then
                            isOk = False
                            Return isOk
                        End If


                    End If
                    If Not str_elem.IndexOf(">") = -1 Then

                        ''''''''''''''''''''''''''''''
                        Dim arrVar As String() = str_elem.Split(">")
                        Dim VarGauche As String = arrVar(0)
                        Dim VarDroite As String = arrVar(1)
                        ' The word table is built once per call, at the first comparison part.
                        If oneIsOk = False Then
                            ParamsISO = New Hashtable
                            TrouveParamsLigneCommande(ValString)
                            oneIsOk = True
                        End If


                        ''''''''''''''''''''''''''''
                        If ParamsISO.ContainsKey("$" + VarGauche) Then
                            ' Strictly greater: a value equal to the bound fails.
                            If FunctionTools.trouveval(ParamsISO("$" + VarGauche)) <= FunctionTools.trouveval(VarDroite) Then isOk = False
                        Else
                            isOk = False
                        End If
                        '''''''''''''''''''''''''''''

                    End If

                    If Not str_elem.IndexOf("||") = -1 Then
                        Dim arrCins = str_elem.Split("|")
                        Dim str1 As String = arrCins(0)
                        Dim str2 As String = arrCins(1)
                        If ValString.IndexOf(str1.Trim.ToUpper) = -1 And ValString.IndexOf(str2.Trim.ToUpper) = -1 Then
                            isOk = False

                        End If
                    End If

                    If str_elem.IndexOf("=") = -1 And str_elem.IndexOf(">") = -1 Then
                        If ValString.IndexOf(str_elem.Trim.ToUpper) = -1 Then
                            isOk = False

                        End If
                    End If

                Next

            Else
                isOk = False

            End If

        Catch ex As Exception
            isOk = False
        End Try
        ' Makes ParamsISO reflect this line even when the mask had no comparison part.
        If Not oneIsOk Then
            ParamsISO = New Hashtable
            TrouveParamsLigneCommande(ValString)
            oneIsOk = True
        End If
        Return isOk


    End Function

    ''' <summary>
    ''' Splits a line into name and value pairs at spaces: letters gather the name, digits, '.' and
    ''' '-' the value. "G1 X20,5 Z-3" gives $X "20.5" and $Z "-3"; G0 to G3, G80, G90 and G91 are
    ''' left out so another G code on the line can take the $G key. Words must be space-separated:
    ''' "X10Z5" becomes one pair "XZ" with value "105".
    ''' </summary>
    Public Sub TrouveParamsLigneCommande(source As String)

        Dim fct As String = ""
        Dim valu As String = ""
        Dim srce As String = source
        ' Trailing space so the last word is stored too.
        srce += " "
        srce = srce.Replace(";", " ")
        srce = srce.Replace("  ", " ")
        ' Decimal commas become points.
        srce = srce.Replace(",", ".")
        Dim i As Integer

        For i = 0 To srce.Length - 1

            Dim ActualChar As String = Mid(srce, i + 1, 1)

            If ActualChar = " " Then


                Dim Intok As Boolean = True
                If fct = "G" And FunctionTools.trouveval(valu) = 0 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 1 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 2 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 3 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 80 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 90 Then Intok = False
                If fct = "G" And FunctionTools.trouveval(valu) = 91 Then Intok = False
                ' Add fails on a repeated name and the failure is swallowed, so the first
                ' occurrence wins.
                Try

                    If Not fct = "" And Intok Then
                        ParamsISO.Add("$" + fct, valu)
                    End If

                Catch ex As Exception

                End Try
                fct = ""
                valu = ""
            Else

                If Not ActualChar.IndexOf("1") = -1 Or Not ActualChar.IndexOf("2") = -1 Or Not ActualChar.IndexOf("3") = -1 Or
                    Not ActualChar.IndexOf("4") = -1 Or Not ActualChar.IndexOf("5") = -1 Or Not ActualChar.IndexOf("6") = -1 Or
                    Not ActualChar.IndexOf("7") = -1 Or Not ActualChar.IndexOf("8") = -1 Or Not ActualChar.IndexOf("9") = -1 Or
                    Not ActualChar.IndexOf("0") = -1 Or Not ActualChar.IndexOf(".") = -1 Or
                    Not ActualChar.IndexOf("-") = -1 Then
                    valu += ActualChar
                Else
                    fct += ActualChar
                End If


            End If
        Next

    End Sub

    ''' <summary>
    ''' Sniffs thread lines. A one-line G76 under one dialect tag gets a four-move cycle from the
    ''' current point: plunge to X/2, thread to Z, lift back to the start radius, rapid back to the
    ''' start Z. The draw pass adds the last three as entities; the target pass samples all four
    ''' twice. Lines matching the other G76 masks are only flagged. A True result keeps the line out
    ''' of plain move handling in both passes.
    ''' </summary>
    Public Function SnifFanuc(StrLigne As String, IndexPts As Integer, isTarget As Boolean) As Boolean

        Dim isOk As Boolean = False
        If Not StrLigne.IndexOf("G76") = -1 Then

            ''''''''''''''''''''''''''''''''''''''''''''''''''FANUC 21''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''FANUC 21''''''''''''''''''''''''''''''''''''''''''''''''''
            ''''''''''''''''''''''''''''''''''''''''''''''''''FANUC 21''''''''''''''''''''''''''''''''''''''''''''''''''
            'G76'

            Dim SnifG76FANUC As Boolean = MasqueIsOk("G=76;Z;F>0", StrLigne) And LangArmoire = "FANUC"
            If SnifG76FANUC Then

                'G76'
                Dim Arrondi As Single = FunctionTools.TrouvevalLigne("K", StrLigne)
                Dim monEntite2 As New CEntityT(1)
                monEntite2.X = OldPoint.X
                monEntite2.Y = OldPoint.Y
                monEntite2.X1 = OldPoint.X
                ' Reads the words MasqueIsOk just stored for this line.
                monEntite2.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
                monEntite2.N = -1
                monEntite2.G2G3 = "G1"
                '''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim monEntite3 As New CEntityT(10)
                monEntite3.X = OldPoint.X
                monEntite3.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2
                monEntite3.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                monEntite3.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
                monEntite3.RAYON = Arrondi
                monEntite3.N = -1
                monEntite3.G2G3 = "G1"
                ''''''''''''''''''''''

                '''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim monEntite4 As New CEntityT(1)
                monEntite4.X = FunctionTools.trouveval(ParamsISO("$Z"))
                monEntite4.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2
                monEntite4.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
                monEntite4.Y1 = OldPoint.Y
                monEntite4.N = -1
                monEntite4.G2G3 = "G1"
                monEntite4.PenSize = 1
                ''''''''''''''''''''''
                '''''''''''''''''''''''''''''''''''''''''''''''''''''
                Dim monEntite5 As New CEntityT(1)
                monEntite5.X = FunctionTools.trouveval(ParamsISO("$Z"))
                monEntite5.Y = OldPoint.Y
                monEntite5.X1 = OldPoint.X
                monEntite5.Y1 = OldPoint.Y
                monEntite5.N = -1
                monEntite5.G2G3 = "G0"
                monEntite5.PenSize = 1
                ''''''''''''''''''''''
                If Not isTarget Then

                    monEntite3.VColor = Color.Purple
                    monEntite3.PenSize = 2
                    Entitys.Add(monEntite3)
                    Entitys.Add(monEntite4)
                    Entitys.Add(monEntite5)
                Else

                    Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts, True)
                    Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts, False)
                    Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts, True)
                    Genere_Traject_Ligne(monEntite5.X, monEntite5.Y, monEntite5.X1, monEntite5.Y1, IndexPts, True)
                    Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts, True)
                    Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts, False)
                    Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts, True)
                    Genere_Traject_Ligne(monEntite5.X, monEntite5.Y, monEntite5.X1, monEntite5.Y1, IndexPts, True)


                End If
                isOk = True

            End If

            If MasqueIsOk("G=76;P020360", StrLigne) Or MasqueIsOk("G=76;P10060", StrLigne) Then
                PasseStr = "G76_FANUC21T"
                isOk = True
            End If

            If MasqueIsOk("G=76;P010060", StrLigne) Or MasqueIsOk("G=76;P10060", StrLigne) Then
                PasseStr = "G76_FANUC21T"
                isOk = True
            End If


        End If
        Return isOk

    End Function

    ''' <summary>
    ''' Same four-move thread cycle for G33 lines with X, Z, P and K above 0, storing P as the
    ''' thread entity's radius; unlike SnifFanuc it applies whatever the dialect tag.
    ''' </summary>
    Public Function SnifNum(StrLigne As String, IndexPts As Integer, isTarget As Boolean) As Boolean

        Dim isOk As Boolean = False
        ''''''''''''''''''''''''''''''''''''''''''''''''''Num''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''Num''''''''''''''''''''''''''''''''''''''''''''''''''
        ''''''''''''''''''''''''''''''''''''''''''''''''''Num''''''''''''''''''''''''''''''''''''''''''''''''''
        'G33'
        Dim SnifG33NUM As Boolean = MasqueIsOk("G=33;X;Z;K>0;P", StrLigne)
        If SnifG33NUM Then

            'G33'
            Dim Arrondi As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
            Dim monEntite2 As New CEntityT(1)
            monEntite2.X = OldPoint.X
            monEntite2.Y = OldPoint.Y
            monEntite2.X1 = OldPoint.X
            monEntite2.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
            monEntite2.N = -1
            monEntite2.G2G3 = "G1"
            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim monEntite3 As New CEntityT(10)
            monEntite3.X = OldPoint.X
            monEntite3.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2
            monEntite3.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
            monEntite3.Y1 = FunctionTools.trouveval(ParamsISO("$X")) / 2
            monEntite3.RAYON = Arrondi
            monEntite3.N = -1
            monEntite3.G2G3 = "G1"
            ''''''''''''''''''''''

            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim monEntite4 As New CEntityT(1)
            monEntite4.X = FunctionTools.trouveval(ParamsISO("$Z"))
            monEntite4.Y = FunctionTools.trouveval(ParamsISO("$X")) / 2
            monEntite4.X1 = FunctionTools.trouveval(ParamsISO("$Z"))
            monEntite4.Y1 = OldPoint.Y
            monEntite4.N = -1
            monEntite4.G2G3 = "G1"
            monEntite4.PenSize = 1
            ''''''''''''''''''''''
            '''''''''''''''''''''''''''''''''''''''''''''''''''''
            Dim monEntite5 As New CEntityT(1)
            monEntite5.X = FunctionTools.trouveval(ParamsISO("$Z"))
            monEntite5.Y = OldPoint.Y
            monEntite5.X1 = OldPoint.X
            monEntite5.Y1 = OldPoint.Y
            monEntite5.N = -1
            monEntite5.G2G3 = "G0"
            monEntite5.PenSize = 1
            ''''''''''''''''''''''
            If Not isTarget Then

                monEntite3.VColor = Color.Red
                monEntite3.PenSize = 2
                Entitys.Add(monEntite3)
                Entitys.Add(monEntite4)
                Entitys.Add(monEntite5)
            Else

                Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts, True)
                Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts, False)
                Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts, True)
                Genere_Traject_Ligne(monEntite5.X, monEntite5.Y, monEntite5.X1, monEntite5.Y1, IndexPts, True)
                Genere_Traject_Ligne(monEntite2.X, monEntite2.Y, monEntite2.X1, monEntite2.Y1, IndexPts, True)
                Genere_Traject_Ligne(monEntite3.X, monEntite3.Y, monEntite3.X1, monEntite3.Y1, IndexPts, False)
                Genere_Traject_Ligne(monEntite4.X, monEntite4.Y, monEntite4.X1, monEntite4.Y1, IndexPts, True)
                Genere_Traject_Ligne(monEntite5.X, monEntite5.Y, monEntite5.X1, monEntite5.Y1, IndexPts, True)


            End If
            isOk = True

        End If
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Return isOk

    End Function

#End Region

    ''' <summary>
    ''' Paints stock, axis, the Entitys list at Origine and zoom, and the origin marker onto a new
    ''' E_Width × E_Height bitmap inside a graphics container.
    ''' </summary>
    Public Function CreateProfil() As Image
        Dim final As New Bitmap(E_Width, E_Height)
        Dim drawGraphics As Graphics = Graphics.FromImage(final)
        Dim container As Drawing2D.GraphicsContainer = drawGraphics.BeginContainer 'keep to draw in this container (picturebox)
        drawGraphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.HighSpeed

        ServiceDrawing.PaintBrut(drawGraphics)

        ServiceDrawing.PaintAxe(drawGraphics)
        If Not Entitys Is Nothing Then
            Entitys.Paint(drawGraphics, Origine, zoom)
        End If

        ServiceDrawing.PaintOrigine(drawGraphics, Origine)


        drawGraphics.EndContainer(container)

        Return final

    End Function

    ''' <summary>
    ''' Counts occurrences by splitting: "G1 G1 X" split on "G1" gives three parts, so UBound
    ''' returns 2. An empty search string leaves the default 0.
    ''' </summary>
    Public Function InstanceCount(StringToSearch As String, StringToFind As String) As Long
        ' Check for zero length strings...
        If Not Len(StringToFind) = 0 Then
            ' Use UBound to determine count.
            InstanceCount = UBound(Split(StringToSearch,
                          StringToFind, , vbBinaryCompare))

        End If
    End Function

End Class
End Namespace
