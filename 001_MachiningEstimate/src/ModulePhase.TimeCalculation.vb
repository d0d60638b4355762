' Estimates machining length and time for CNC program phases by walking each phase's lines
' (pha.BaseString) and adding every block's time into pha.time. The walk keeps shared module state
' between lines: the tool position in OldPoint and ActualPoint, the modal motion G_Actual, the
' feed G_ActualF, the spindle mode and speed, and absolute or incremental mode in G_deplacement.
' Drilling phases count holes and sum one time per hole. Milling phases measure straight and arc
' lengths, and lathe phases convert feed through the spindle mode and read canned-cycle times from
' fcl_Lathe's time markers. Subprogram calls (M98 P) and block-range calls (G77 N..N) are expanded
' recursively. CalculParcoursG1 and CalculParcoursG1Lathe reset position and the First flag, so
' they must start each walk.
Imports System.Drawing
Partial Module ModulePhase
    ''' <summary>
    ''' Lines holding "#" go through this object: assignments are run as a script, and other lines
    ''' get their variable references replaced by values before parsing.
    ''' </summary>
    Public ReadVariables As LectureVariables
    ''' <summary>
    ''' Target point of the current block, filled from the X/Y/Z/U/V/W words of the line being
    ''' processed.
    ''' </summary>
    Public ActualPoint As Point3D = New Point3D(0, 0, 0)
    ''' <summary>
    ''' Start point of the current block; it takes ActualPoint's values at the end of every
    ''' coordinate block, so the next block measures from here.
    ''' </summary>
    Public OldPoint As Point3D = New Point3D(0, 0, 0)
    ''' <summary>
    ''' Supplies MarqueursTemps to FindTimeByMarqueurs and FindLenghtByMarqueurs, so it must be set
    ''' before a lathe walk reaches a G71, G72, G73, G92, G94 or G76 line.
    ''' </summary>
    Public fcl_Lathe As FAST_CNC_Lathe.CEngineLathe
    ''' <summary>
    ''' False until the walk has seen its first coordinate block; that block only fixes the start
    ''' point and adds no length or time.
    ''' </summary>
    Public First As Boolean = False
    ''' <summary>
    ''' Modal distance mode: "G90" reads coordinates as absolute and "G91" adds them to OldPoint;
    ''' the Calcul entry points do not reset it between phases.
    ''' </summary>
    Public G_deplacement As String = "G90"
    Public G_Actual As Integer 'type de mouvement actuel G0 G1 G2 G3
    Public G_ActualF As Single 'avance de la ligne cnc
    Public G_ActualGF As Integer 'G 96 ou G97
    Public G_ActualS As Single 's valeur de la rotation Lathe
    ''' <summary>
    ''' Spindle speed ceiling taken from a G50 S line; LatheCalculF treats 0 as no ceiling.
    ''' </summary>
    Public Find_Limit As Integer = 0
    ''' <summary>
    ''' Degree-to-radian and radian-to-degree factors; agl2L writes both back to these values on
    ''' every call.
    ''' </summary>
    Public radians As Single = 0.017453292
    Public degrées As Single = 57.29578
    ''' <summary>
    ''' Trace of measured milling moves; addLog stops appending once it reaches 3000 characters.
    ''' </summary>
    Public log As String = ""

#Region "Percage Milling"

    ''' <summary>
    ''' Substring search over the phase's raw lines, returning at the first hit, so any line
    ''' containing the text counts, whatever word it sits in; an empty phase gives False.
    ''' </summary>
    Public Function FindPercageG81(ByVal pha As C_Phase) As Boolean
        Dim bRet As Boolean = False
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            If obj.ligne.IndexOf("G81") <> -1 Then
                bRet = True
                Return True
            End If
        Next
        Return bRet
    End Function
    ''' <summary>
    ''' Same first-hit substring scan as FindPercageG81, for "G83".
    ''' </summary>
    Public Function FindPercageG83(ByVal pha As C_Phase) As Boolean
        Dim bRet As Boolean = False
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            If obj.ligne.IndexOf("G83") <> -1 Then
                bRet = True
                Return True
            End If
        Next
        Return bRet
    End Function
    ''' <summary>
    ''' Same first-hit substring scan as FindPercageG81, for "G84"; CalculPercage adds a fixed 5 per
    ''' hole when nameFct is "G84".
    ''' </summary>
    Public Function FindPercageG84(ByVal pha As C_Phase) As Boolean
        Dim bRet As Boolean = False
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            If obj.ligne.IndexOf("G84") <> -1 Then
                bRet = True
                Return True
            End If
        Next
        Return bRet
    End Function
    ''' <summary>
    ''' Counts the holes of drilling cycle nameFct in the phase, prices each as one plunge of the
    ''' cycle depth at the current feed, sets pha.NbHole and adds the hole times to pha.time. Holes
    ''' come from coordinate lines after the cycle line and from expanded M98 and G77 calls, until a
    ''' G80 closes the cycle.
    ''' </summary>
    Public Function CalculPercage(ByVal pha As C_Phase, ByVal nameFct As String) As Boolean
        Dim bRet As Boolean = False
        Dim Profondeur As Single = 0
        Dim nbTrou As Integer = 0
        Dim G81_G80 As Boolean = False
        Dim coll As New CStrings
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            Dim ligne As String = CFunctionTools.NettoyeLigne(obj.ligne)
            If ligne.IndexOf("F") <> -1 Then
                pha.FWork = TrouveValRefs(ligne, "F")
                G_ActualF = TrouveValRefs(obj.ligne, "F")
            End If
            ' Before the first cycle line, any Z word is kept as the starting height; G81_G80 is
            ' never cleared, so Z words after the first cycle line no longer change Profondeur.
            If Not G81_G80 And ligne.IndexOf(nameFct) = -1 Then
                If ligne.IndexOf("Z") <> -1 Then
                    Profondeur = TrouveValRefs(ligne, "Z")
                End If
            End If
            'ATTENTION l ordre est capital
            If ligne.IndexOf(nameFct) <> -1 Then
                ' pha.LgWork is rebuilt on every cycle line and is the depth charged to each hole
                ' counted after it.
                G81_G80 = True
                bRet = True
                pha.LgWork = 0
                Dim zZ As Single = 0
                If ligne.IndexOf("R") <> -1 Then
                    Profondeur = TrouveValRefs(ligne, "R")
                End If
                If ligne.IndexOf("Z") <> -1 Then
                    zZ = TrouveValRefs(ligne, "Z")
                End If
                ' Depth is the distance from R (or the last Z seen before the cycle) to the
                ' cycle's Z. Example: Z5 earlier, then "G81 R2 Z-10": Profondeur 2, zZ -10, Prof
                ' 12.
                Dim Prof As Single = Profondeur - zZ
                If Prof < 0 Then Prof *= -1
                pha.LgWork = Prof
                ' A tapping cycle goes down and back out, so its length is doubled: 12 becomes 24.
                If nameFct = "G84" Then pha.LgWork = Prof * 2
                ' The cycle line itself is a hole only when it also carries coordinates.
                If obj.isCoordo Then
                    nbTrou += 1
                    coll.Add(addHoleToColl(pha.LgWork, G_ActualF))
                End If
            Else
                ' G80 is tested before bRet, so the G80 line itself is never counted as a hole,
                ' and lines after it are ignored until the next cycle line.
                If ligne.IndexOf("G80") <> -1 Then
                    bRet = False
                End If
                If bRet Then
                    ' A subprogram call inside an open cycle counts one hole per line the
                    ' subprogram marks as isCoordoG81, each at the current depth and feed, and
                    ' adds the subprogram's stored time.
                    If ligne.IndexOf("M98") <> -1 Then
                        Dim NamePhase As String = TrouveValRefs(obj.ligne, "P")
                        Dim TextDebug As String = "CALL M98 P" & NamePhase & " "
                        If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                        Dim Pfind As C_Phase = ModuleGlobal.FMain.FindPhase(NamePhase)
                        If Not Pfind Is Nothing Then
                            ' The subprogram's points are measured from a fresh origin, so the
                            ' shared position and First flag start over.
                            First = False
                            ActualPoint = New Point3D(0, 0, 0)
                            OldPoint = New Point3D(0, 0, 0)
                            For i = 0 To Pfind.BaseString.Count - 1
                                Dim vObjBase As CString = Pfind.BaseString.Item(i)
                                If vObjBase.isCoordoG81 Then
                                    nbTrou += 1
                                    coll.Add(addHoleToColl(pha.LgWork, G_ActualF))
                                End If
                            Next
                            pha.time += Pfind.time
                        End If
                    End If
                    If ligne.IndexOf("G77 ") <> -1 Then
                        ' Mid is 1-based and IndexOf 0-based, so the slice starts at the character
                        ' just before "G77"; n and n2 are then used as the start and end block
                        ' numbers of the range.
                        Dim MaskText As String = Mid(ligne, ligne.IndexOf("G77"))
                        Dim n As Integer = CFunctionTools.TrouvevalLigne("N", MaskText)
                        Dim n2 As Integer = CFunctionTools.TrouvevalLignebis("N", MaskText)
                        Dim TextDebug As String = "CALL G77 N" & n & " N" & n2
                        If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                        Dim Pfind As New C_Phase
                        Pfind.BaseString = Trouve_StartBEndB(n, n2)
                        For i = 0 To Pfind.BaseString.Count - 1
                            Dim vObjBase As CString = Pfind.BaseString.Item(i)
                            If vObjBase.isCoordoG81 Then
                                nbTrou += 1
                                coll.Add(addHoleToColl(pha.LgWork, G_ActualF))
                            End If
                        Next
                        pha.time += Pfind.time
                    End If
                    ' The cleaned line is wrapped in a new CString only to ask whether it holds a
                    ' hole position.
                    If New CString(ligne).isCoordoG81 Then
                        nbTrou += 1
                        coll.Add(addHoleToColl(pha.LgWork, G_ActualF))
                    End If
                End If
            End If
        Next
        ' Every collected hole adds its own time, priced by CString from LgDeplacement and
        ' LgAvance.
        pha.NbHole = nbTrou
        For k = 0 To coll.Count - 1
            Dim obj As CString = coll.Item(k)
            pha.time += obj.time
            If nameFct = "G84" Then pha.time += 5
        Next
        ' bRet is True on a cycle line and False on G80, so the result is True only when the last
        ' cycle opened in the phase was not closed by G80.
        Return bRet
    End Function
    ''' <summary>
    ''' Builds an empty-line CString that carries only a length and a feed, so its time property
    ''' prices one hole.
    ''' </summary>
    Function addHoleToColl(ByVal LgDeplacement As Single, ByVal LgAvance As Single) As CString
        Dim c As New CString("")
        c.LgDeplacement = LgDeplacement
        c.LgAvance = LgAvance
        Return c
    End Function
#End Region
#Region "Contouring Milling"
    ''' <summary>
    ''' Milling entry point: resets position and First, then feeds each line at depth 0 to
    ''' TraiteObjG1Milling, which accumulates into pha. G_Actual is not reset, so the motion mode
    ''' carries over from the previous walk; the result is always False.
    ''' </summary>
    Public Function CalculParcoursG1(ByVal pha As C_Phase) As Boolean
        Dim bRet As Boolean = False
        First = False
        ActualPoint = New Point3D(0, 0, 0)
        OldPoint = New Point3D(0, 0, 0)
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            TraiteObjG1Milling(obj, pha, 0)
        Next
        Return bRet
    End Function

    ''' <summary>
    ''' Processes one milling line: updates modal feed, mode and position, expands M98/G77 calls by
    ''' recursion with n + 1, and for a coordinate block stores P1 (start) and P (end), its length
    ''' and feed, and adds its time to pha.
    ''' </summary>
    Public Sub TraiteObjG1Milling(ByVal Vobj As CString, ByVal pha As C_Phase, ByVal n As Integer)
        ' Depth 0 is the phase itself, so calls nested more than two levels deep contribute
        ' nothing.
        If n > 2 Then Exit Sub
        Dim ligne As String = CFunctionTools.NettoyeLigne(Vobj.ligne)
        'on test d abord si ligne pas traitable sauf si #
        If ligne.IndexOf("#") <> -1 Then
            ' An assignment line updates the variables; any other "#" line is rewritten with
            ' values so the letter searches below see numbers.
            If ligne.IndexOf("=") <> -1 Then
                ReadVariables.ExecuteScript(ligne)
            Else
                ligne = ReadVariables.ReplaceByVal(ligne)
            End If
        End If
        ' The feed stays in force for later lines, both for this phase (FWork) and for drilling
        ' and lathe feed calculations (G_ActualF).
        If ligne.IndexOf("F") <> -1 Then
            pha.FWork = TrouveValRefs(Vobj.ligne, "F")
            G_ActualF = TrouveValRefs(Vobj.ligne, "F")
        End If
        ' G_Actual is modal: a line without G0/G1/G2/G3 keeps the previous mode, which decides how
        ' the block is measured below.
        FindGactual(ligne)
        ' Mode words are matched with a trailing space or semicolon so that, for example, "G900"
        ' is not read as G90.
        If ligne.IndexOf("G90 ") <> -1 Or ligne.IndexOf("G90;") <> -1 Then G_deplacement = "G90"
        If ligne.IndexOf("G91 ") <> -1 Or ligne.IndexOf("G91;") <> -1 Then G_deplacement = "G91"

        ' A line is a coordinate block if it has an X, Y or Z anywhere in the cleaned text, or if
        ' it calls a subprogram.
        If ligne.IndexOf("X") <> -1 Or ligne.IndexOf("Y") <> -1 Or ligne.IndexOf("Z") <> -1 Or Vobj.ligne.IndexOf("M98") <> -1 Then
            ' Defaults for blocks that the G0/G1/G2/G3 branches below do not overwrite.
            Vobj.LgDeplacement = pha.LgWork
            Vobj.LgAvance = pha.FWork
            ' Must run before any length is computed: it moves ActualPoint and refreshes IJ and
            ' RAYON, which the arc builders read.
            RecupValsMilling(ligne)
            ' The first coordinate block other than an M98 call only fixes the start point; no
            ' length or time is counted for it, because OldPoint is still the origin.
            If Not First And ligne.IndexOf("M98") = -1 Then
                First = True
            Else
                ' When the named phase exists, its lines are processed at n + 1 against this
                ' phase, so their lengths and times land in pha; First is cleared so the
                ' subprogram's first coordinate block only sets its start point.
                If ligne.IndexOf("M98") <> -1 Then
                    Dim NamePhase As String = TrouveValRefs(Vobj.ligne, "P")
                    Dim Pfind As C_Phase = ModuleGlobal.FMain.FindPhase(NamePhase)
                    If Not Pfind Is Nothing Then
                        Dim TextDebug As String = "CALL M98 P" & NamePhase & " "
                        If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                        First = False
                        Dim iCycle As Integer = 1
                        ' An L word repeats the whole subprogram; L0 counts as one pass. Example:
                        ' "M98 P100 L3" processes phase 100's lines three times.
                        If ligne.IndexOf("L") <> -1 Then
                            iCycle = TrouveValRefs(Vobj.ligne, "L")
                            If iCycle = 0 Then iCycle = 1
                            pha.commentaire &= " - M98 Cycle repeat: " & iCycle
                        End If
                        For grandCycle = 0 To iCycle - 1
                            For i = 0 To Pfind.BaseString.Count - 1
                                Dim vObjBase As CString = Pfind.BaseString.Item(i)
                                TraiteObjG1Milling(vObjBase, pha, n + 1)
                            Next
                        Next
                        ' The called phase's own stored time is added on top of the block times
                        ' the recursive calls have already added to pha.
                        pha.time += Pfind.time
                    End If
                End If
                ' Lines from block N n1 to block N n2 of the whole program are processed
                ' recursively as if inlined here.
                If ligne.IndexOf("G77 ") <> -1 Then
                    Dim MaskText As String = Mid(ligne, ligne.IndexOf("G77"))
                    Dim n1 As Integer = CFunctionTools.TrouvevalLigne("N", MaskText)
                    Dim n2 As Integer = CFunctionTools.TrouvevalLignebis("N", MaskText)
                    Dim TextDebug As String = "CALL G77 N" & n1 & " N" & n2
                    If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                    Dim Pfind As New C_Phase
                    Pfind.BaseString = Trouve_StartBEndB(n1, n2)
                    For i = 0 To Pfind.BaseString.Count - 1
                        Dim vObjBase As CString = Pfind.BaseString.Item(i)
                        TraiteObjG1Milling(vObjBase, pha, n + 1)
                    Next
                    pha.time += Pfind.time
                End If

                ' P and P1 are copied value by value so the block keeps its own end and start
                ' after the shared points move on.
                Vobj.P.X = ActualPoint.X
                Vobj.P.Y = ActualPoint.Y
                Vobj.P.Z = ActualPoint.Z
                Vobj.P1.X = OldPoint.X
                Vobj.P1.Y = OldPoint.Y
                Vobj.P1.Z = OldPoint.Z

                ' Arc length is the circumference divided by 360 times the absolute swept angle.
                ' Example: R10 swept 90 degrees gives 62.83 / 360 * 90 = 15.71 mm.
                If G_Actual = 2 Or G_Actual = 3 Then
                    Dim var_G As String = "G2"
                    If G_Actual = 3 Then var_G = "G3"
                    Dim MyArc As New FAST_CNC_Milling.CEntityF(3)
                    If ligne.IndexOf(" R") <> -1 Then
                        MyArc = TrouveArcEntity(RAYON, var_G, False, 0)
                    End If
                    If ligne.IndexOf(" I") <> -1 Then MyArc = TrouveArcEntityIJ(var_G, False, 0)

                    If Not MyArc Is Nothing Then
                        MyArc.Z = ActualPoint.Z
                        MyArc.G2G3 = var_G.Trim.ToUpper
                        MyArc.Ligne = ligne
                    End If
                    If Not MyArc Is Nothing Then
                        ' MyArc.AngelEcart is in degrees and may be negative for clockwise full
                        ' circles, hence the absolute value.
                        Dim LgDeplacement As Single = Math.PI * (MyArc.RAYON * 2)
                        LgDeplacement /= 360
                        Dim AngelDep As Single = MyArc.AngelEcart
                        If AngelDep < 0 Then AngelDep *= -1
                        LgDeplacement *= AngelDep

                        Vobj.LgDeplacement = LgDeplacement
                        pha.LgG1 += LgDeplacement
                        Vobj.LgAvance = pha.FWork
                        addLog(ligne & " (" & LgDeplacement & " mm)")
                    End If
                End If
                ' A straight feed move is measured between P1 and P, which were just set, and
                ' charged at the phase feed.
                If G_Actual = 1 Then
                    Vobj.LgDeplacement = Vobj.CalculLongueur
                    pha.LgG1 += Vobj.LgDeplacement
                    Vobj.LgAvance = pha.FWork
                    addLog(ligne & " (" & Vobj.LgDeplacement & " mm)")
                End If
                ' Rapid moves are measured into LgG0 but get a feed of 10000.
                If G_Actual = 0 Then
                    Vobj.LgDeplacement = Vobj.CalculLongueur
                    pha.LgG0 += Vobj.LgDeplacement
                    Vobj.LgAvance = 10000
                End If
                pha.time += Vobj.time 'si G0 alors la machine va a 10000 et le temps = 0
            End If
            ' Runs for every coordinate block, including the first one, so the next block starts
            ' where this one ended.
            OldPoint.X = ActualPoint.X
            OldPoint.Y = ActualPoint.Y
            OldPoint.Z = ActualPoint.Z
        End If
    End Sub
    ''' <summary>
    ''' Moves ActualPoint from the current line: X/Y/Z are absolute in G90 and added to OldPoint in
    ''' G91, while U/V/W are always added to OldPoint and override X/Y/Z. Example: OldPoint.X 10 in
    ''' G91 with X5 gives 15. I/J are stored only when no R is present, and R sets RAYON.
    ''' </summary>
    Private Sub RecupValsMilling(ByVal ligne As String)
        If G_deplacement = "G90" Then
            If ligne.IndexOf("X") <> -1 Then ActualPoint.X = TrouveValRefs(ligne, "X")
            If ligne.IndexOf("Y") <> -1 Then ActualPoint.Y = TrouveValRefs(ligne, "Y")
            If ligne.IndexOf("Z") <> -1 Then ActualPoint.Z = TrouveValRefs(ligne, "Z")
        Else
            If ligne.IndexOf("X") <> -1 Then ActualPoint.X = OldPoint.X + TrouveValRefs(ligne, "X")
            If ligne.IndexOf("Y") <> -1 Then ActualPoint.Y = OldPoint.Y + TrouveValRefs(ligne, "Y")
            If ligne.IndexOf("Z") <> -1 Then ActualPoint.Z = OldPoint.Z + TrouveValRefs(ligne, "Z")
        End If
        If ligne.IndexOf("I") <> -1 And ligne.IndexOf("R") = -1 Then
            IJ.X = CFunctionTools.TrouvevalLigne("I", ligne)
            If ligne.IndexOf("J") <> -1 Then IJ.Y = CFunctionTools.TrouvevalLigne("J", ligne)
        End If

        If ligne.IndexOf("R") <> -1 Then
            RAYON = CFunctionTools.TrouvevalLigne("R", ligne)
        End If

        If ligne.IndexOf("U") <> -1 Then
            ActualPoint.X = TrouveValRefs(ligne, "U")
            ActualPoint.X = OldPoint.X + ActualPoint.X
        End If
        If ligne.IndexOf("V") <> -1 Then
            ActualPoint.Y = TrouveValRefs(ligne, "V")
            ActualPoint.Y = OldPoint.Y + ActualPoint.Y
        End If
        If ligne.IndexOf("W") <> -1 Then
            ActualPoint.Z = TrouveValRefs(ligne, "W")
            ActualPoint.Z = OldPoint.Z + ActualPoint.Z
        End If
    End Sub
#End Region
#Region "Contouring Lathe"
    ''' <summary>
    ''' Lathe entry point: besides resetting position and First, it sets the motion mode to G0 so
    ''' every walk starts in rapid. It is also called from the G70 branch on a block range, which
    ''' resets the same shared state in the middle of the outer walk.
    ''' </summary>
    Public Function CalculParcoursG1Lathe(ByVal pha As C_Phase) As Boolean
        Dim bRet As Boolean = False
        First = False
        ActualPoint = New Point3D(0, 0, 0)
        OldPoint = New Point3D(0, 0, 0)
        ' Unlike CalculParcoursG1, the motion mode is reset here, so a phase's first moves are
        ' rapids until a G1/G2/G3 appears.
        G_Actual = 0
        For k = 0 To pha.BaseString.Count - 1
            Dim obj As CString = pha.BaseString.Item(k)
            TraiteObjG1Lathe(obj, pha, 0)
        Next
        Return bRet
    End Function
    ''' <summary>
    ''' Processes one lathe line: updates spindle, feed and distance modes and the position, expands
    ''' M98 and G77 calls recursively, measures G0 and G1 moves, and attaches canned-cycle times to
    ''' the block through timeRew before adding the block time to pha.
    ''' </summary>
    Public Sub TraiteObjG1Lathe(ByVal Vobj As CString, ByVal pha As C_Phase, ByVal n As Integer)
        If n > 2 Then Exit Sub
        Dim ligne As String = CFunctionTools.NettoyeLigne(Vobj.ligne)
        'on test d abord si ligne pas traitable sauf si #
        If ligne.IndexOf("#") <> -1 Then
            If ligne.IndexOf("=") <> -1 Then
                ReadVariables.ExecuteScript(ligne)
            Else
                ligne = ReadVariables.ReplaceByVal(ligne)
            End If
        End If

        'trouve les variables globaux max speed G=50;S>0
        Dim mask_G50 As String = "G=50;S>0"
        ' The speed found here caps the spindle speed that LatheCalculF derives in G96 mode.
        If CFunctionTools.MasqueIsOk(mask_G50, ligne) Then
            Find_Limit = TrouveValRefs(Vobj.ligne, "S")
        End If

        If ligne.IndexOf("G70") <> -1 Then
            'flag pour inserer une fin de cycle
        End If
        If ligne.IndexOf("F") <> -1 Then
            pha.FWork = TrouveValRefs(Vobj.ligne, "F")
            G_ActualF = TrouveValRefs(Vobj.ligne, "F")
        End If
        ' G97 (with an S word) gives a fixed spindle speed and G96 gives a surface speed;
        ' LatheCalculF uses G_ActualGF to tell them apart.
        If ligne.IndexOf("G97") <> -1 And ligne.IndexOf("S") <> -1 Then
            G_ActualGF = 97
            G_ActualS = TrouveValRefs(Vobj.ligne, "S")
        End If
        If ligne.IndexOf("G96") <> -1 And ligne.IndexOf("S") <> -1 Then
            G_ActualGF = 96
            G_ActualS = TrouveValRefs(Vobj.ligne, "S")
        End If

        ' Only the form with a trailing space is recognised here, not the semicolon form accepted
        ' in milling.
        If ligne.IndexOf("G90 ") <> -1 Then G_deplacement = "G90"
        If ligne.IndexOf("G91 ") <> -1 Then G_deplacement = "G91"

        'ici on veut lire la ligne de code meme si x y z n y sont pas present et ajouter le temps (petit bug pour le percage)
        Dim bGetLine As Boolean = False
        ' Cycle and call lines are processed even without X/Y/Z, so that their times are added.
        If ligne.IndexOf("X") <> -1 Or ligne.IndexOf("Y") <> -1 Or ligne.IndexOf("Z") <> -1 Then bGetLine = True
        If Vobj.ligne.IndexOf("M98") <> -1 Or Vobj.ligne.IndexOf("G70") <> -1 Then bGetLine = True
        If Vobj.ligne.IndexOf("G71") <> -1 Or Vobj.ligne.IndexOf("G72") <> -1 Then bGetLine = True
        If Vobj.ligne.IndexOf("G73") <> -1 Or Vobj.ligne.IndexOf("G94") <> -1 Then bGetLine = True
        FindGactual(ligne)
        If bGetLine Then

            Vobj.LgDeplacement = pha.LgWork
            Vobj.LgAvance = pha.FWork
            ' Presence of X/Y/Z is tested on the cleaned line, but their values are read from the
            ' raw line Vobj.ligne.
            If G_deplacement = "G90" Then
                If ligne.IndexOf("X") <> -1 Then ActualPoint.X = TrouveValRefs(Vobj.ligne, "X")
                If ligne.IndexOf("Y") <> -1 Then ActualPoint.Y = TrouveValRefs(Vobj.ligne, "Y")
                If ligne.IndexOf("Z") <> -1 Then ActualPoint.Z = TrouveValRefs(Vobj.ligne, "Z")
            Else
                If ligne.IndexOf("X") <> -1 Then ActualPoint.X = OldPoint.X + TrouveValRefs(Vobj.ligne, "X")
                If ligne.IndexOf("Y") <> -1 Then ActualPoint.Y = OldPoint.Y + TrouveValRefs(Vobj.ligne, "Y")
                If ligne.IndexOf("Z") <> -1 Then ActualPoint.Z = OldPoint.Z + TrouveValRefs(Vobj.ligne, "Z")
            End If
            ' U, V and W are incremental in every mode and override X, Y and Z.
            If ligne.IndexOf("U") <> -1 Then
                ActualPoint.X = TrouveValRefs(ligne, "U")
                ActualPoint.X = OldPoint.X + ActualPoint.X
            End If
            If ligne.IndexOf("V") <> -1 Then
                ActualPoint.Y = TrouveValRefs(ligne, "V")
                ActualPoint.Y = OldPoint.Y + ActualPoint.Y
            End If
            If ligne.IndexOf("W") <> -1 Then
                ActualPoint.Z = TrouveValRefs(ligne, "W")
                ActualPoint.Z = OldPoint.Z + ActualPoint.Z
            End If

            ' Unlike milling, an M98 on the very first processed block only sets First and is not
            ' expanded.
            If Not First Then
                First = True
            Else
                ' Before the subprogram runs, position and First are reset, so its moves are
                ' measured from the origin; if the phase is not found, the reset still happens.
                If ligne.IndexOf("M98") <> -1 Then
                    Dim NamePhase As String = TrouveValRefs(Vobj.ligne, "P")
                    Dim Pfind As C_Phase = ModuleGlobal.FMain.FindPhase(NamePhase)
                    Dim TextDebug As String = "CALL M98 P" & NamePhase & " "
                    If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                    First = False
                    ActualPoint = New Point3D(0, 0, 0)
                    OldPoint = New Point3D(0, 0, 0)
                    If Not Pfind Is Nothing Then
                        For i = 0 To Pfind.BaseString.Count - 1
                            Dim vObjBase As CString = Pfind.BaseString.Item(i)
                            TraiteObjG1Lathe(vObjBase, pha, n + 1)
                        Next
                        pha.time += Pfind.time
                    End If
                End If
                If ligne.IndexOf("G77 ") <> -1 Then
                    Dim MaskText As String = Mid(ligne, ligne.IndexOf("G77"))
                    Dim n1 As Integer = CFunctionTools.TrouvevalLigne("N", MaskText)
                    Dim n2 As Integer = CFunctionTools.TrouvevalLignebis("N", MaskText)
                    Dim TextDebug As String = "CALL G77 N" & n1 & " N" & n2
                    If pha.commentaire.IndexOf(TextDebug) = -1 Then pha.commentaire &= TextDebug
                    Dim Pfind As New C_Phase
                    Pfind.BaseString = Trouve_StartBEndB(n1, n2)
                    For i = 0 To Pfind.BaseString.Count - 1
                        Dim vObjBase As CString = Pfind.BaseString.Item(i)
                        TraiteObjG1Lathe(vObjBase, pha, n + 1)
                    Next
                    pha.time += Pfind.time
                End If


                Vobj.P.X = ActualPoint.X
                Vobj.P.Y = ActualPoint.Y
                Vobj.P.Z = ActualPoint.Z
                Vobj.P1.X = OldPoint.X
                Vobj.P1.Y = OldPoint.Y
                Vobj.P1.Z = OldPoint.Z

                If G_Actual = 2 Then
                End If
                If G_Actual = 3 Then
                End If
                ' Lathe feed comes from the spindle mode and the block's end X, so the same F
                ' gives different times at different diameters.
                If G_Actual = 1 Then
                    Vobj.LgDeplacement = Vobj.CalculLongueur
                    pha.LgG1 += Vobj.LgDeplacement
                    Vobj.LgAvance = LatheCalculF(Vobj.P.X)
                End If
                If G_Actual = 0 Then
                    Vobj.LgDeplacement = Vobj.CalculLongueur
                    pha.LgG0 += Vobj.LgDeplacement
                    Vobj.LgAvance = 10000
                End If

                'gestion des cycles
                'G70 G=70;P>0;Q>0
                Dim maskG70 As String = "G=70;P>0;Q>0"
                ' For G70 P Q the referenced block range is timed by a full nested lathe walk, and
                ' that time becomes this block's timeRew; the phase is tagged G70 only once.
                If CFunctionTools.MasqueIsOk(maskG70, ligne) Then
                    Dim PStart As String = TrouveValRefs(Vobj.ligne, "P")
                    Dim Pend As String = TrouveValRefs(Vobj.ligne, "Q")
                    ' TrouveValRefs returns a number that is stored as text and then passed on as
                    ' the block numbers.
                    Dim coll As CStrings = Trouve_StartBEndB(PStart, Pend)
                    Dim Cy As New C_Phase
                    Cy.BaseString = coll
                    CalculParcoursG1Lathe(Cy)
                    Dim time As Single = Cy.time
                    Vobj.timeRew = time
                    If pha.nameFonction.IndexOf("G70") = -1 Then pha.nameFonction &= " G70"
                End If

                'G71 G=71;P>0;Q>0
                Dim maskG71 As String = "G=71;P>0;Q>0"
                ' Roughing cycles are not simulated: their time is the sum of the matching markers
                ' from fcl_Lathe at the current feed and spindle settings.
                If CFunctionTools.MasqueIsOk(maskG71, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(maskG71, ligne)
                    Vobj.timeRew = Time
                    If pha.nameFonction.IndexOf("G71") = -1 Then pha.nameFonction &= " G71"
                    ' Only G71 adds a labelled length to the comment; G72 and G73 append just the
                    ' number and " mm".
                    pha.commentaire &= " - G71 Lenght: " & FindLenghtByMarqueurs(maskG71, ligne) & " mm"
                End If

                'G72 G=72;P>0;Q>0
                Dim maskG72 As String = "G=72;P>0;Q>0"
                If CFunctionTools.MasqueIsOk(maskG72, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(maskG72, ligne)
                    Vobj.timeRew = Time
                    If pha.nameFonction.IndexOf("G72") = -1 Then pha.nameFonction &= " G72"
                    pha.commentaire &= FindLenghtByMarqueurs(maskG72, ligne) & " mm"
                End If

                'G73 G=73;P>0;Q>0
                Dim maskG73 As String = "G=73;P>0;Q>0"
                If CFunctionTools.MasqueIsOk(maskG73, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(maskG73, ligne)
                    Vobj.timeRew = Time
                    If pha.nameFonction.IndexOf("G73") = -1 Then pha.nameFonction &= " G73"
                    pha.commentaire &= FindLenghtByMarqueurs(maskG73, ligne) & " mm"
                End If

                'G = 94;X;Z
                Dim mask7 As String = "G=94;X;Z"
                ' Threading and facing cycles take time from markers in the same way, and their
                ' length is not added to the comment.
                If CFunctionTools.MasqueIsOk(mask7, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(mask7, ligne)
                    Vobj.timeRew = Time
                    If pha.nameFonction.IndexOf("G94") = -1 Then pha.nameFonction &= " G94"
                End If
                'G = 92;X;Z
                Dim mask6 As String = "G=92;X;Z"
                If CFunctionTools.MasqueIsOk(mask6, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(mask6, ligne)
                    Vobj.timeRew = Time

                    If pha.nameFonction.IndexOf("G92") = -1 Then pha.nameFonction &= " G92"
                End If
                'G = 76;X;Z
                Dim maskG76 As String = "G=76;X;Z"
                If CFunctionTools.MasqueIsOk(maskG76, ligne) Then
                    Dim Time As Single = FindTimeByMarqueurs(maskG76, ligne)
                    Vobj.timeRew = Time

                    If pha.nameFonction.IndexOf("G76") = -1 Then pha.nameFonction &= " G76"
                End If

                ' The block time is added after timeRew has been set for cycle lines.
                pha.time += Vobj.time 'si G0 alors la machine va a 10000 et le temps = 0
            End If
            ' Runs for every processed block, including the first, so cycle lines without
            ' coordinates leave OldPoint unchanged.
            OldPoint.X = ActualPoint.X
            OldPoint.Y = ActualPoint.Y
            OldPoint.Z = ActualPoint.Z
        End If
    End Sub
    ''' <summary>
    ''' Matching is by whole G word on a line from NettoyeLigne, which ends each word with a space,
    ''' in the order G1, G2, G3, G0, and the first found wins; a line with none keeps the previous mode.
    ''' </summary>
    Public Sub FindGactual(ByVal ligne As String)
        If ligne.IndexOf("G1 ") <> -1 Or ligne.IndexOf("G01 ") <> -1 Then
            G_Actual = 1
        Else
            If ligne.IndexOf("G2 ") <> -1 Or ligne.IndexOf("G02 ") <> -1 Then
                G_Actual = 2
            Else
                If ligne.IndexOf("G3 ") <> -1 Or ligne.IndexOf("G03 ") <> -1 Then
                    G_Actual = 3
                Else
                    If ligne.IndexOf("G0 ") <> -1 Or ligne.IndexOf("G00 ") <> -1 Then
                        G_Actual = 0
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Returns the feed per minute for the current spindle mode, or 0 when no G96/G97 has been
    ''' seen. G97: F * S, so F0.2 at S1000 gives 200. G96: speed = 318 * S / X, capped by Find_Limit
    ''' when it is non-zero. Example: S200 at X50 gives 1272; with a limit of 1000 it becomes 1000,
    ''' and at F0.2 the feed is 200. X = 0 makes the Single division infinite before the cap.
    ''' </summary>
    Public Function LatheCalculF(ByVal X As Single) As Single
        Dim f As Single = 0
        If G_ActualGF = 97 Then f = G_ActualF * G_ActualS
        If G_ActualGF = 96 Then
            Dim Lgcircunf As Single = 318 * G_ActualS / X
            If Lgcircunf > Find_Limit And Find_Limit <> 0 Then Lgcircunf = Find_Limit
            f = G_ActualF * Lgcircunf
        End If
        Return f
    End Function
    ''' <summary>
    ''' Sums, in seconds, the time of every marker whose cleaned reference line fits the mask and
    ''' whose P, Q, X, Z and N values equal those of line. Each marker is priced as length / (feed
    ''' per minute / 60). Example: 100 mm at 200 gives 30 s. The feed uses the spindle state at call
    ''' time, and markers are skipped when the feed is 0.
    ''' </summary>
    Public Function FindTimeByMarqueurs(ByVal mask As String, ByVal line As String) As Single
        Dim timeTot As Single = 0
        For k = 0 To fcl_Lathe.MarqueursTemps.Count - 1
            Dim obj As FAST_CNC_Lathe.CMarqueursTemp = fcl_Lathe.MarqueursTemps.Item(k)
            Dim ligneF As String = CFunctionTools.NettoyeLigne(obj.lineref)
            If CFunctionTools.MasqueIsOk(mask, ligneF) Then
                If compare2lineCNC(obj.lineref, line) Then
                    Dim Vf As Single = LatheCalculF(obj.X)
                    Dim tMarq As Single = obj.LgDeplacement / (Vf / 60)
                    If Vf <> 0 Then timeTot += tMarq
                End If
            End If
        Next
        Return timeTot
    End Function
    ''' <summary>
    ''' Two lines match only if all five letters agree; each letter is checked even after a
    ''' mismatch, which does not change the result.
    ''' </summary>
    Public Function compare2lineCNC(ByVal l As String, ByVal l2 As String) As Boolean
        Dim bRet As Boolean = True
        If Not compare2lineCNCLetter(l, l2, "P") Then bRet = False
        If Not compare2lineCNCLetter(l, l2, "Q") Then bRet = False
        If Not compare2lineCNCLetter(l, l2, "X") Then bRet = False
        If Not compare2lineCNCLetter(l, l2, "Z") Then bRet = False
        If Not compare2lineCNCLetter(l, l2, "N") Then bRet = False

        Return bRet
    End Function
    ''' <summary>
    ''' Absent on both lines counts as equal and present on only one counts as different. Values are
    ''' compared after numeric parsing, so "X10" and "X10.0" both become "10" and match.
    ''' </summary>
    Public Function compare2lineCNCLetter(ByVal l As String, ByVal l2 As String, ByVal letter As String) As Boolean
        If l.IndexOf(letter) <> -1 And l2.IndexOf(letter) <> -1 Then
            Dim p As String = TrouveValRefs(l, letter)
            Dim p2 As String = TrouveValRefs(l2, letter)
            If p = p2 Then
                Return True
            Else
                Return False
            End If
        Else
            If l.IndexOf(letter) = -1 And l2.IndexOf(letter) = -1 Then Return True
            If l.IndexOf(letter) = -1 And l2.IndexOf(letter) <> -1 Then Return False
            If l.IndexOf(letter) <> -1 And l2.IndexOf(letter) = -1 Then Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Same marker matching as FindTimeByMarqueurs, but sums the raw marker lengths, so it does not
    ''' depend on feed or spindle state.
    ''' </summary>
    Public Function FindLenghtByMarqueurs(ByVal mask As String, ByVal line As String) As Single
        Dim LenghtTot As Single = 0
        For k = 0 To fcl_Lathe.MarqueursTemps.Count - 1
            Dim obj As FAST_CNC_Lathe.CMarqueursTemp = fcl_Lathe.MarqueursTemps.Item(k)
            Dim ligneF As String = CFunctionTools.NettoyeLigne(obj.lineref)
            If CFunctionTools.MasqueIsOk(mask, ligneF) Then
                If compare2lineCNC(obj.lineref, line) Then
                    LenghtTot += obj.LgDeplacement
                End If
            End If
        Next
        Return LenghtTot
    End Function

#End Region
#Region "Others Common Function"
    Private loopInf As Integer = 0
    Friend CyclelargX As Integer = 0
    Friend CyclelargY As Integer = 0
    ''' <summary>
    ''' The test is made before appending, so the final append may take log past 3000 characters,
    ''' after which nothing more is added.
    ''' </summary>
    Public Sub addLog(ByVal str As String)
        If log.Length < 3000 Then log &= str & vbCrLf
    End Sub
    Friend Sub trouveLimitesCycle(ByVal BaseString As CStrings)
        CyclelargX = 0
        CyclelargY = 0
        For i = 0 To BaseString.Count - 1
            Dim obj As CString = BaseString(i)
        Next
    End Sub
    ''' <summary>
    ''' Returns the program blocks from the one labelled N Pstart through the one labelled N Pend,
    ''' taken from FMain.allBlock in program order; if the end label is never found, everything from
    ''' the start block onward is returned. A start or end of 0 gives an empty collection.
    ''' </summary>
    Friend Function Trouve_StartBEndB(ByVal Pstart As String, ByVal Pend As String) As CStrings
        Dim coll As New CStrings
        If Pstart = 0 Or Pend = 0 Then Return coll
        Dim Phase1 As String = "N" & Pstart
        Dim Phase2 As String = "N" & Pend
        If Val(Pstart) > Val(Pend) Then
            Dim t As String = Phase1
            Phase1 = Phase2
            Phase2 = t
        End If
        If Val(Pstart) > Val(Pend) Then Return coll
        If Phase1 = Phase2 Then Return coll
        Dim trouvG2Or3_P1 As Integer = 0
        For i = 0 To ModuleGlobal.FMain.allBlock.Count - 1
            Dim obj As CString = ModuleGlobal.FMain.allBlock(i)
            Dim lig As String = obj.ligne
            ' A G77 line itself names both block numbers, so it is excluded from being taken as
            ' the start or end block.
            If lig.IndexOf(Phase1) <> -1 And lig.IndexOf("G77") = -1 And lig.IndexOf("G64") = -1 Then
                trouvG2Or3_P1 = 1
            End If
            If trouvG2Or3_P1 <> 0 Then
                coll.Add(obj)
                If Phase1 = Phase2 Then Return coll
            End If
            If lig.IndexOf(Phase2) <> -1 And lig.IndexOf("G77") = -1 And lig.IndexOf("G79") = -1 And lig.IndexOf("G64") = -1 And trouvG2Or3_P1 = 1 Then
                Return coll
            End If
        Next
        Return coll
    End Function
    ''' <summary>
    ''' Reads the number that follows the first occurrence of letter ref in the uppercased line,
    ''' keeping digits, '-', '.' and ',' and stopping at the first other character; the trailing
    ''' space guarantees the last real character is scanned. Example: "G01 X-12,5 Y3" with ref "X"
    ''' gives "-12,5", which becomes -12.5. A missing letter or a letter with no digits gives 0.
    ''' </summary>
    Public Function TrouveValRefs(ByVal ligne As String, ByVal ref As String) As Single
        Dim k As Integer = 1
        Dim line As String = ligne.ToUpper
        line &= " "
        Dim Show As String = ""
        Dim trouve As Integer
        While k < line.Length
            If trouve = 1 Then
                If Mid(line, k, 1) = "-" Or Mid(line, k, 1) = "1" Or Mid(line, k, 1) = "2" Or Mid(line, k, 1) = "3" Or Mid(line, k, 1) = "4" Or Mid(line, k, 1) = "5" Or Mid(line, k, 1) = "6" Or Mid(line, k, 1) = "7" Or Mid(line, k, 1) = "8" Or Mid(line, k, 1) = "9" Or Mid(line, k, 1) = "0" Or Mid(line, k, 1) = "." Or Mid(line, k, 1) = "," Then
                    Show &= Mid(line, k, 1)
                Else
                    Exit While
                End If
            End If
            If Mid(line, k, 1) = ref Then trouve = 1
            k += 1
        End While
        Return trouvevalR(Show)
    End Function
    ''' <summary>
    ''' Commas become dots so either decimal mark parses; Val reads the leading numeric part
    ''' independently of culture. If conversion fails, a message is shown and 0 is returned.
    ''' </summary>
    Public Function trouvevalR(ByVal s As String) As Single
        Dim var As Single
        Try

            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            var = Val(s)

        Catch ex As Exception
            MsgBox("erreur de conversion : " & s)
        End Try

        Return var
    End Function
    ''' <summary>
    ''' Seconds are rounded with Math.Round, which rounds halves to even, then split into hours,
    ''' minutes and seconds with two-digit minutes and seconds. Example: 3725.4 becomes 3725, which
    ''' is 62 min 5 s, then 1 h 2 min: "1H 02M 05S".
    ''' </summary>
    Public Function timeSecondtoString(ByVal s As Double) As String
        Dim sec As Integer = 0
        Dim min As Integer = 0
        Dim heure As Integer = 0
        Try
            sec = Math.Round(s)
            min = sec \ 60
            sec = sec - (min * 60)
            heure = min \ 60
            min = min - (heure * 60)
        Catch ex As Exception

        End Try
        Dim ssMin As String = ""
        If min < 10 Then ssMin = "0"
        Dim sSec As String = ""
        If sec < 10 Then sSec = "0"
        Return heure & "H " & ssMin & min & "M " & sSec & sec & "S"
    End Function
    ''' <summary>
    ''' Same split as timeSecondtoString, but leading zero units are dropped: 65 gives "01M 05S" and
    ''' 7 gives "07S".
    ''' </summary>
    Public Function timeSecondtoStringMin(ByVal s As Double) As String
        Dim sec As Integer = 0
        Dim min As Integer = 0
        Dim heure As Integer = 0
        Try
            sec = Math.Round(s)
            min = sec \ 60
            sec = sec - (min * 60)
            heure = min \ 60
            min = min - (heure * 60)
        Catch ex As Exception

        End Try
        Dim ssMin As String = ""
        If min < 10 Then ssMin = "0"
        Dim sSec As String = ""
        If sec < 10 Then sSec = "0"
        If heure = 0 And min = 0 Then Return sSec & sec & "S"
        If heure = 0 And min <> 0 Then Return ssMin & min & "M " & sSec & sec & "S"
        Return heure & "H " & ssMin & min & "M " & sSec & sec & "S"
    End Function
    ''' <summary>
    ''' Last I/J and R values read by RecupValsMilling; the arc builders read them, and
    ''' TrouveArcEntityIJ may overwrite IJ.
    ''' </summary>
    Public IJ As PointF
    Public RAYON As Single

    ''' <summary>
    ''' Decides whether I/J is an absolute centre or an offset from the start point, then builds the
    ''' arc. If start and end are equally far from IJ (to 0.01), IJ is used as the centre; otherwise
    ''' it is added to OldPoint and the radius is measured from the start. Example: Old (10,0), end
    ''' (0,10), I-10 J0: distances 14.14 and 20 differ, so the centre is (0,0) with R10.
    ''' </summary>
    Public Function TrouveArcEntityIJ(ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As FAST_CNC_Milling.CEntityF
        Dim distIJ As Single = distancepyta(CSng(ActualPoint.X), CSng(ActualPoint.Y), IJ.X, IJ.Y)
        Dim distIJ2 As Single = distancepyta(CSng(OldPoint.X), CSng(OldPoint.Y), IJ.X, IJ.Y)
        Dim PCentre As PointF = New PointF(IJ.X, IJ.Y)
        Dim Var_R As Single = 0
        Dim ArcEntities As Boolean = False

        If Math.Round(distIJ, 2) = Math.Round(distIJ2, 2) Then ArcEntities = True
        ' For distances over 100, halves rounded to whole units are also accepted as equal.
        If distIJ > 100 Then
            Dim x As Single = Math.Round(distIJ / 2)
            Dim y As Single = Math.Round(distIJ2 / 2)
            If x = y Then ArcEntities = True
        End If

        ' When start equals end every point is equidistant, so IJ is not taken as an absolute
        ' centre in that case.
        If Math.Round(distIJ, 2) = Math.Round(distIJ2, 2) Then
            If ActualPoint.X = OldPoint.X Then
                If ActualPoint.Y = OldPoint.Y Then ArcEntities = False
            End If
        End If

        If ArcEntities Then
            Var_R = distIJ
        Else
            'trouver le rayon pour calculer le centre de cercle
            IJ.X = OldPoint.X + IJ.X
            IJ.Y = OldPoint.Y + IJ.Y
            PCentre = New PointF(IJ.X, IJ.Y)
            Var_R = distancepyta(CSng(OldPoint.X), CSng(OldPoint.Y), IJ.X, IJ.Y)
        End If

        Dim Var_L As Single = distancepyta(CSng(OldPoint.X), CSng(OldPoint.Y), CSng(ActualPoint.X), CSng(ActualPoint.Y))
        ' A zero chord means a full circle, which needs the explicit centre; otherwise the chord
        ' overload recomputes the centre from the radius alone, without PCentre.
        If Var_L = 0 Then
            Return TrouveArcEntity(Var_R, Var_G, PCentre, Target, IndexPts)
        Else
            Return TrouveArcEntity(Var_R, Var_G, Target, IndexPts)
        End If

    End Function
    ''' <summary>
    ''' Full-circle arc: the centre is given, AngelDep is the direction from the start point to the
    ''' centre in degrees, and the sweep is -360 for G2 and 360 otherwise, so the length becomes a
    ''' whole circumference.
    ''' </summary>
    Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Pcentre As PointF, ByVal Target As Boolean, ByVal IndexPts As Integer) As FAST_CNC_Milling.CEntityF
        Dim varRet As New FAST_CNC_Milling.CEntityF(3)

        varRet.X = Pcentre.X
        varRet.Y = Pcentre.Y
        varRet.RAYON = Var_R
        varRet.AngelDep = distancerayon(CSng(varRet.X), CSng(varRet.Y), CSng(OldPoint.X), CSng(OldPoint.Y), 0) * degrées
        If Var_G = "G2" Then
            varRet.AngelEcart = -360
        Else
            varRet.AngelEcart = 360
        End If

        Return varRet
    End Function
    ''' <summary>
    ''' Finds the arc centre from the chord OldPoint to ActualPoint and radius Var_R, then the swept
    ''' angle in degrees. The centre lies at angle alpha = atan(h / (L/2)) from the chord, where h
    ''' is the centre's distance from the chord; it is turned left of the chord for G3 and right for
    ''' G2.
    ''' </summary>
    Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As FAST_CNC_Milling.CEntityF
        Dim varRet As New FAST_CNC_Milling.CEntityF(3)
        Dim var_L As Single
        Dim var_L2 As Single
        Dim var_R2 As Single
        Dim var_r3 As Single
        Dim var_Alpha As Single
        Dim angel As Single
        Dim angel2 As Single
        Dim angelDirection As Single
        Dim angelCentre As Single

        Dim PtCalcul As PointF = New PointF()
        'trouve arc de cercle rayon
        var_L = Math.Round(distancepyta(CSng(ActualPoint.X), CSng(ActualPoint.Y), CSng(OldPoint.X), CSng(OldPoint.Y)), 3)
        var_L2 = Math.Round((var_L / 2) * (var_L / 2), 4)
        var_R2 = (Var_R * Var_R)
        var_r3 = Math.Sqrt((var_R2 - var_L2))
        ' A chord just longer than the diameter (by under 0.05 in squared half-length) is clamped
        ' to a half circle instead of taking the square root of a negative number.
        If var_L2 - var_R2 < 0.05 And var_L2 - var_R2 > 0 Then
            var_L2 = var_R2
            var_r3 = Math.Sqrt((var_R2 - var_L2))
        End If
        var_Alpha = Math.Atan((var_r3) / (var_L / 2))
        angelDirection = distancerayon(CSng(ActualPoint.X), CSng(ActualPoint.Y), CSng(OldPoint.X), CSng(OldPoint.Y), 0)

        If Var_G = "G3" Then
            angelCentre = angelDirection + var_Alpha
        End If
        If Var_G = "G2" Then
            angelCentre = angelDirection - (var_Alpha)
        End If
        PtCalcul.X = Math.Round(OldPoint.X + Var_R * Math.Cos(angelCentre), 3)
        PtCalcul.Y = Math.Round(OldPoint.Y + Var_R * Math.Sin(angelCentre), 3)

        ' Sweep = start angle + 360 - end angle, taking the centre-to-point directions from
        ' distancerayon, folded back when over 360. Example G3, Old (10,0), end (0,10), R10:
        ' centre (0,0); end direction 90 gives angel 270, start direction 0 becomes 360 and gives
        ' angel2 0, so the sweep is 90 + 0 = 90 degrees.
        If Var_G = "G2" Then
            angel = 360 - distancerayon(CSng(OldPoint.X), CSng(OldPoint.Y), PtCalcul.X, PtCalcul.Y, 0) * degrées
            angel2 = 360 - distancerayon(CSng(ActualPoint.X), CSng(ActualPoint.Y), PtCalcul.X, PtCalcul.Y, 0) * degrées
            angel2 = (360 - angel) + angel2
            If angel2 > 360 Then angel2 = angel2 - 360
        End If
        If Var_G = "G3" Then
            angel = 360 - distancerayon(CSng(ActualPoint.X), CSng(ActualPoint.Y), PtCalcul.X, PtCalcul.Y, 0) * degrées
            angel2 = 360 - distancerayon(CSng(OldPoint.X), CSng(OldPoint.Y), PtCalcul.X, PtCalcul.Y, 0) * degrées
            angel2 = (360 - angel) + angel2
            If angel2 > 360 Then angel2 = angel2 - 360
        End If
        varRet.X = PtCalcul.X
        varRet.Y = PtCalcul.Y
        varRet.RAYON = Var_R
        varRet.AngelDep = angel
        varRet.AngelEcart = angel2
        Return varRet
    End Function
    ''' <summary>
    ''' Straight-line distance between two points, computed in Single.
    ''' </summary>
    Public Function distancepyta(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        Dim r1 As Single = (x1 - x2) * (x1 - x2)
        Dim r2 As Single = (y1 - y2) * (y1 - y2)
        Return Math.Sqrt(r1 + r2)
    End Function
    ''' <summary>
    ''' Returns the angle, in radians, of the vector (x1 - x2, y1 - y2); a zero angle, including a
    ''' zero vector, is returned as a full turn (2π). The -9 result needs g = 1, and every call in
    ''' this module passes 0.
    ''' </summary>
    Public Function distancerayon(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal g As Short) As Single
        If Math.Round(x1, 2) = Math.Round(x2, 2) And Math.Round(y1, 2) = Math.Round(y2, 2) And g = 1 Then Return -9

        Dim slx As Single
        Dim sly As Single
        Dim Var_R As Single
        slx = x1 - x2
        sly = y1 - y2
        Var_R = agl2L(slx, sly)
        If Var_R = 0 Then
            Var_R = 360 * radians
        End If
        Return Var_R
    End Function
    ''' <summary>
    ''' Quadrant-aware arctangent giving radians in [0, 2π), with axis directions handled explicitly
    ''' to avoid dividing by zero. Example: (-10, 10) gives 90° + atan(-1) + 90° = 135°. With no As
    ''' clause the result is returned as Object.
    ''' </summary>
    Public Function agl2L(ByVal longX As Single, ByVal longY As Single)
        radians = 0.017453292
        degrées = 57.29578


        If longX < 0 And longY > 0 Then
            agl2L = 90 * radians + Math.Atan(longY / longX) + 90 * radians
        ElseIf longX > 0 And longY > 0 Then
            agl2L = Math.Atan(longY / longX)
        ElseIf longX > 0 And longY < 0 Then
            agl2L = Math.Atan(longY / longX) + 360 * radians
        ElseIf longX < 0 And longY < 0 Then
            agl2L = Math.Atan(longY / longX) + 180 * radians
        ElseIf longX = 0 And longY > 0 Then
            agl2L = 90 * radians
        ElseIf longX = 0 And longY < 0 Then
            agl2L = 270 * radians
        ElseIf longX > 0 And longY = 0 Then
            agl2L = 0
        ElseIf longX < 0 And longY = 0 Then
            agl2L = 180 * radians
        Else : agl2L = 0
        End If
    End Function
#End Region
End Module
