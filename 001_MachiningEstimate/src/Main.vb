' Reads a CNC part program line by line and splits it into phases: one per tool change, an END
' marker, and one per subprogram found after the end. It then computes each phase's path or
' drilling cycle and shows them as stacked panels with a summed time. FirstLaunch picks the file
' and calls LoadFile, which runs TraitePhases. TimerLaunch then runs affichePhases, which writes
' the total to estimate.txt and machine.txt and starts the animated counter. Phases, allBlock,
' isTournage and findM6 are form state shared by these steps. The hover buttons and TimerScroll
' move the panel container.
Imports System.io
Public Class Main

    ''' <summary>
    ''' Ordered phase list filled by LoadFile and replaced by a new one at each load; FindPhase,
    ''' TraitePhases and the display walk it by index.
    ''' </summary>
    Public Phases As C_Phases
    ''' <summary>
    ''' Every program block kept by LoadFile, across all phases; it is created once in Main_Load, so
    ''' a second load appends to it rather than starting empty.
    ''' </summary>
    Public allBlock As CStrings
    ''' <summary>
    ''' Sum of phase times in seconds, added to by affichePhases; nothing here resets it, so
    ''' displaying again adds to the previous total.
    ''' </summary>
    Public timeVAR As Integer = 0
    ''' <summary>
    ''' Value shown by the total counter. It starts 15 below timeVAR and TimerProgress adds 1 per
    ''' tick until equal; for a total of 300 it shows 285 and counts up over 15 ticks.
    ''' </summary>
    Public timeVARobj As Integer = 0
    ''' <summary>
    ''' True for a lathe program, False for milling; LoadFile re-tests it on every line, so the last
    ''' matching line decides, and it is not reset between loads.
    ''' </summary>
    Public isTournage As Boolean = True
    ''' <summary>
    ''' Sticky flag set once any line holds both M6 and T; from then on TrouveM6 no longer falls
    ''' back to G43 H or M3 detection.
    ''' </summary>
    Public findM6 As Boolean = False


    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        InitialisePathUser()
        ' FMain is set before the collections are built, so code elsewhere can reach this form as
        ' soon as loading starts.
        FMain = Me
        Phases = New C_Phases         '' creation de liste phase
        allBlock = New CStrings
        ReadVariables = New LectureVariables
        Fresize()

    End Sub


    ''chargement fichier
    Public Sub LoadFile(ByVal fileTxt As String)

        ''''''''''''''''''''''''' prepare les varibale de lecture
        findM6 = False
        ' Resets the phase list for this file; allBlock and isTournage keep their previous values.
        Phases = New C_Phases         '' creation de liste phase
        Dim nbLine As Integer = 0
        ' A missing file leaves Phases empty and skips processing and the display timer.
        If IO.File.Exists(fileTxt) = False Then Exit Sub

        Dim file As IO.Stream = IO.File.OpenRead(fileTxt)
        ' Read as ASCII, so any byte above 127 is decoded as '?'.
        Dim rd As IO.StreamReader = New IO.StreamReader(file, System.Text.Encoding.ASCII)
        rd.BaseStream.Seek(0, SeekOrigin.Begin)
        Dim dansSousprog As Boolean = False
        Dim endFound As Boolean = False
        ' This first phase is never added to Phases, so lines before the first tool change only
        ' reach allBlock.
        Dim aPhase As New C_Phase
        Dim textLine As String = ""
        Dim lineActual As String
        Do While (rd.Peek() > -1)
            lineActual = rd.ReadLine() 'chargement line
            ' The text passed to the lathe engine keeps lines only while fewer than 5000 non-empty
            ' lines have been counted; empty lines are still appended but not counted.
            If nbLine < 5000 Then textLine += lineActual & vbCrLf 'chargement txt
            If lineActual Is Nothing Then lineActual = "" : Exit Do
            ' Both tests run on every line; when a line matches both, milling wins because it is
            ' tested second.
            If TrouveTournage(lineActual) = True Then isTournage = True
            If TrouveFraisage(lineActual) = True Then isTournage = False
            If lineActual Is Nothing Then Exit Do
            If lineActual <> "" Then
                ' Checked on every line even after the end, so each later line holding an end code
                ' adds another END phase.
                If isEnd(lineActual) = True Then
                    aPhase = New C_Phase
                    aPhase.ToolName = 0
                    aPhase.nameFonction = "END"
                    Phases.Add(aPhase)
                    endFound = True
                End If

                ' Before the end, a tool change opens a new phase whose first block is the
                ' tool-change line itself; any other line joins the current phase.
                If endFound = False Then ''' mise en place en liste
                    Dim tool As String = TrouveM6(lineActual) 'recuperation test pour outil
                    If tool <> "" Then 'si rien vide
                        aPhase = New C_Phase    'nouveau null
                        aPhase.ToolName = tool 'definit logID en outil
                        Phases.Add(aPhase) ' ajoute a la liste
                        ' One step per tool change, capped at 10, so long programs do not overflow
                        ' the bar.
                        If ProgressBar1.Value < 10 Then ProgressBar1.Value += 1 : AllPhases.Refresh()
                        Dim [aS] As New CString(lineActual)
                        aPhase.BaseString.Add([aS])
                        allBlock.Add([aS])
                    Else
                        Dim [aS] As New CString(lineActual)
                        aPhase.BaseString.Add([aS])
                        allBlock.Add([aS])
                    End If
                End If

                ' After the end, lines are kept only inside a detected subprogram. The end line
                ' itself is not stored, because endFound is already True when the block above is
                ' tested.
                If endFound Then
                    Dim name As String = TrouveStartSubProg(lineActual) 'calcul depart nouveau sous prog
                    If name <> "" Then                     'si un nouveau nom alors detection
                        aPhase = New C_Phase
                        aPhase.ToolName = name
                        aPhase.nameFonction = "SUB-P"
                        Phases.Add(aPhase)
                        dansSousprog = True
                    ElseIf dansSousprog Then            'si appartenant a un sous prog alors redirige ligne vers phases
                        Dim [aS] As New CString(lineActual)
                        aPhase.BaseString.Add([aS])
                        allBlock.Add([aS])
                    End If
                End If
                nbLine += 1
            End If
        Loop
        ' Only lathe programs build the lathe engine, from the truncated text and the final
        ' isTournage value.
        If isTournage = True Then fcl_Lathe = New FAST_CNC_Lathe.CEngineLathe(textLine, 800, 600, 10, False) : LangArmoire = fcl_Lathe.LangArmoire
        rd.Close()
        rd = Nothing
        TraitePhases()
        ' Display is deferred to the timer so the form can repaint before the panels are built.
        TimerLaunch.Enabled = True

    End Sub


    ''' <summary>
    ''' Computes each phase in Phases order; lathe and milling use different calculations.
    ''' </summary>
    Private Sub TraitePhases()


        ' Two shared globals are reset before any phase is computed, so each load starts from the
        ' same values.
        G_ActualGF = 97
        G_ActualS = 0

        For i As Integer = 0 To Phases.Count - 1

            Dim aPhase As C_Phase = Phases.Item(i)
            If isTournage Then
                ' On a lathe only phases already named G1 get a path calculation.
                If aPhase.nameFonction = "G1" Then CalculParcoursG1Lathe(aPhase)

            Else

                'AFFECTE NAME FONCTION DES CYCLE '
                If FindPercageG81(aPhase) Then aPhase.nameFonction = "G81" : CalculPercage(aPhase, "G81")   'G81
                ' The drilling tests run one after another, so if several match, the last one sets
                ' the name and CalculPercage runs once for each match.
                If FindPercageG83(aPhase) Then aPhase.nameFonction = "G83" : CalculPercage(aPhase, "G83")   'G83
                If FindPercageG84(aPhase) Then aPhase.nameFonction = "G84" : CalculPercage(aPhase, "G84")   'G84


                ' A phase renamed to a drilling cycle above no longer matches G1, so it is not
                ' also computed as a path.
                If aPhase.nameFonction = "G1" Then CalculParcoursG1(aPhase)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Builds one 60-pixel panel per phase, stacked by cumulToper. END and SUB-P panels are built
    ''' and linked to their phase, but they are not added to the container and take no space. Their
    ''' time is still added to the total.
    ''' </summary>
    Private Sub affichePhases()
        AllPhasesContain.Height = AllPhases.Height
        AllPhasesContain.Controls.Clear()

        Dim cumulToper As Integer = 0
        For i As Integer = 0 To Phases.Count - 1 ' affichage
            Dim aPhase As C_Phase = Phases.Item(i)
            Dim aPhaseDetail As New PhaseDetail
            aPhaseDetail.Top = cumulToper
            aPhaseDetail.Height = 60
            aPhaseDetail.I = i

            aPhaseDetail.Width = AllPhasesContain.Width
            aPhaseDetail.LabelNbLignes.Text = aPhase.NbLigne & " lines"
            aPhaseDetail.LabelNameFonction.Text = aPhase.nameFonction
            aPhaseDetail.Phase = aPhase
            aPhaseDetail.LabelTime.Text = timeSecondtoStringMin(aPhase.time)
            timeVAR += aPhase.time
            aPhase.FPhaseDetail = aPhaseDetail
            aPhase.FPhaseDetail.I = i

            If isTournage = True Then
                aPhase.FPhaseDetail.PEcran.Image = Tournage.Image
                ' Substring match, so any name containing G70 to G73 gets the cycle picture
                ' instead of the turning one.
                If aPhase.nameFonction.IndexOf("G70") <> -1 Or aPhase.nameFonction.IndexOf("G71") <> -1 _
                Or aPhase.nameFonction.IndexOf("G72") <> -1 Or aPhase.nameFonction.IndexOf("G73") <> -1 Then
                    aPhase.FPhaseDetail.PEcran.Image = PCycle.Image
                End If

            End If


            ' The drilling picture is set after the lathe pictures, so it wins for G81, G83 and
            ' G84.
            If aPhase.nameFonction = "G81" Or aPhase.nameFonction = "G83" Or aPhase.nameFonction = "G84" Then aPhase.FPhaseDetail.PEcran.Image = Percage.Image
            aPhase.FPhaseDetail.LabelDetail.Text = aPhase.detail & vbCrLf & aPhase.commentaire
            If aPhase.nameFonction = "SUB-P" Then aPhaseDetail.LabelTool.Text = ">" & aPhase.ToolName
            If aPhase.nameFonction = "END" Then aPhaseDetail.LabelTool.Text = " " : aPhaseDetail.LabelTool.Visible = False
            ' Any name containing G gets the tool label. SUB-P and END contain no G, so their
            ' labels above stay.
            If aPhase.nameFonction.IndexOf("G") <> -1 Then aPhaseDetail.LabelTool.Text = "TOOL " & aPhase.ToolName
            If aPhase.nameFonction <> "END" And aPhase.nameFonction <> "SUB-P" Then
                AllPhasesContain.Controls.Add(aPhaseDetail)
                cumulToper += aPhaseDetail.Height
                ' 60 extra pixels leave room below the last panel; TimerScroll uses this height to
                ' know when to stop scrolling down.
                AllPhasesContain.Height = cumulToper + 60
            End If

        Next

        timeVARobj = timeVAR - 15

        LabelTimeGlobal.Text = timeSecondtoStringMin(timeVARobj)
        TimerProgress.Enabled = True

        ' estimate.txt receives the raw total in seconds, not the 15-second lower starting value
        ' shown on screen.
        WriteTexte(UserFolder & "\estimate.txt", timeVAR)

        If isTournage Then
            WriteTexte(UserFolder & "\machine.txt", "T")
        Else
            WriteTexte(UserFolder & "\machine.txt", "F")
        End If
    End Sub

    ''' <summary>
    ''' Linear scan comparing ToolName; because the loop does not stop, the last matching phase is
    ''' returned, or Nothing if none matches.
    ''' </summary>
    Friend Function FindPhase(ByVal progname As String) As C_Phase
        Dim aphase As C_Phase = Nothing
        Dim phaseFinded As C_Phase = Nothing
        For i As Integer = 0 To Phases.Count - 1
            aphase = Phases.Item(i)
            If aphase.ToolName = progname Then phaseFinded = aphase
        Next
        Return phaseFinded
    End Function
    ''' <summary>
    ''' i is the index of the panel to expand to 90 while the others shrink to 50; -1 only restacks
    ''' the tops. Stops at the first phase with no panel, so before the first display it does
    ''' nothing.
    ''' </summary>
    Friend Sub reorganisePhases(ByVal i As Integer)

        Dim cumulToper As Integer = 0

        For ii As Integer = 0 To Phases.Count - 1 ' affichage
            Dim aPhase As C_Phase = Phases.Item(ii)
            If aPhase.FPhaseDetail Is Nothing Then Exit Sub ''

            aPhase.FPhaseDetail.Top = cumulToper

            If i <> -1 Then         ' si -1 alors fermer
                If aPhase.FPhaseDetail.I = i Then       'si actual i
                    aPhase.FPhaseDetail.HeightCtr = 90
                    aPhase.FPhaseDetail.BtnView.Visible = True
                Else
                    aPhase.FPhaseDetail.HeightCtr = 50
                    aPhase.FPhaseDetail.BtnView.Visible = False
                End If
            Else
            End If

            ' Tops are restacked from each panel's current Height, so a size change moves every
            ' panel below it.
            cumulToper += aPhase.FPhaseDetail.Height
        Next
    End Sub
    ''' <summary>
    ''' Returns a subprogram name, or "" when the line starts none.
    ''' </summary>
    Function TrouveStartSubProg(ByVal strLigne As String) As String '' moteur de ligne en sous progamme
        Dim name As String = ""
        Dim rechercheChaine As String = ""
        rechercheChaine = REMISEENFORMEsupprimN(strLigne)
        rechercheChaine = rechercheChaine.ToUpper
        ' Lines starting with "(" or ";" never start a subprogram.
        If Mid(rechercheChaine, 1, 1) = "(" Then Return "" ' si commentaire
        If Mid(rechercheChaine, 1, 1) = ";" Then Return ""


        'recuperation name sous prog
        If rechercheChaine.IndexOf(":") <> -1 Then name = TrouveValRefs(strLigne, ":")
        ' A leading O overrides a name found after ":". Both values are read from the raw line,
        ' not from the reformatted one.
        If Mid(rechercheChaine.ToUpper, 1, 1) = "O" Then name = TrouveValRefs(strLigne, "O")

        Return name
    End Function

    ''' <summary>
    ''' Returns the tool number as text, or "" when the line is not a tool change. It also sets the
    ''' sticky findM6 flag.
    ''' </summary>
    Function TrouveM6(ByVal strLigne As String) As String '' moteur de ligne retourne identifiant outil ou chaine vide
        Dim tool As String = ""
        Dim aFindM6 As Boolean = False
        Dim rechercheChaine As String = REMISEENFORMEsupprimparentheses(strLigne.Trim)

        If Mid(rechercheChaine, 1, 1) = "(" Then Return ""      'si commentaire

        If rechercheChaine Is Nothing Then Return ""
        ' Everything from the first "/" on is dropped: "T1 M6 /X5" keeps "T1 M6 ".
        If rechercheChaine.IndexOf("/") <> -1 Then  'si ligne masqué alors
            rechercheChaine = Mid(rechercheChaine, 1, rechercheChaine.IndexOf("/"))
        End If

        If rechercheChaine.IndexOf("M06") <> -1 Then
            rechercheChaine = rechercheChaine.Replace("M06", "M6")
        End If

        ' A "MAX TOOL DIA" line without M6 is treated as a change to tool 1.
        If rechercheChaine.IndexOf("MAX TOOL DIA") <> -1 And rechercheChaine.IndexOf("M6") = -1 Then
            rechercheChaine += " M6 T1 "
        End If

        If rechercheChaine.IndexOf("T") <> -1 Then
            ' Lathe-style T codes are rewritten as "M6 Tn". T1010 must come before T101, or
            ' "T1010" would become " M6 T1 0"; for example "T0303" becomes " M6 T3 ", giving tool
            ' "3".
            rechercheChaine = Replace(rechercheChaine, "T1010", " M6 T10 ")
            rechercheChaine = Replace(rechercheChaine, "T101", " M6 T1 ")
            rechercheChaine = Replace(rechercheChaine, "T202", " M6 T2 ")
            rechercheChaine = Replace(rechercheChaine, "T303", " M6 T3 ")
            rechercheChaine = Replace(rechercheChaine, "T404", " M6 T4 ")
            rechercheChaine = Replace(rechercheChaine, "T505", " M6 T5 ")
            rechercheChaine = Replace(rechercheChaine, "T606", " M6 T6 ")
            rechercheChaine = Replace(rechercheChaine, "T707", " M6 T7 ")
            rechercheChaine = Replace(rechercheChaine, "T808", " M6 T8 ")
            rechercheChaine = Replace(rechercheChaine, "T909", " M6 T9 ")

            rechercheChaine = Replace(rechercheChaine, "T0101", " M6 T1 ")
            rechercheChaine = Replace(rechercheChaine, "T0202", " M6 T2 ")
            rechercheChaine = Replace(rechercheChaine, "T0303", " M6 T3 ")
            rechercheChaine = Replace(rechercheChaine, "T0404", " M6 T4 ")
            rechercheChaine = Replace(rechercheChaine, "T0505", " M6 T5 ")
            rechercheChaine = Replace(rechercheChaine, "T0606", " M6 T6 ")
            rechercheChaine = Replace(rechercheChaine, "T0707", " M6 T7 ")
            rechercheChaine = Replace(rechercheChaine, "T0808", " M6 T8 ")
            rechercheChaine = Replace(rechercheChaine, "T0909", " M6 T9 ")

            rechercheChaine = Replace(rechercheChaine, "T010010", " M6 T10 ")
            rechercheChaine = Replace(rechercheChaine, "T011011", " M6 T11 ")
            rechercheChaine = Replace(rechercheChaine, "T012012", " M6 T12 ")

            rechercheChaine = Replace(rechercheChaine, "T1111", " M6 T11 ")
            rechercheChaine = Replace(rechercheChaine, "T1212", " M6 T12 ")
            rechercheChaine = Replace(rechercheChaine, "T1313", " M6 T13 ")
            rechercheChaine = Replace(rechercheChaine, "T1414", " M6 T14 ")
            rechercheChaine = Replace(rechercheChaine, "T1515", " M6 T15 ")

            If rechercheChaine.IndexOf("M6") <> -1 And rechercheChaine.IndexOf("T") <> -1 Then findM6 = True
            If rechercheChaine.IndexOf("M6") = -1 Then 'si aucun m6 alors
                ' Only T1 to T4 get an M6 added when none is present; T5 and above alone do not
                ' count as a tool change.
                If rechercheChaine.IndexOf("T1") <> -1 Or rechercheChaine.IndexOf("T2") <> -1 Or rechercheChaine.IndexOf("T3") <> -1 Or _
                rechercheChaine.IndexOf("T4") <> -1 Then rechercheChaine += " M6" 'complete m6

            End If


            If rechercheChaine.IndexOf("M6") <> -1 And rechercheChaine.IndexOf("T") <> -1 Then
                aFindM6 = True
            End If

            If aFindM6 = True Then   ' resolution par m6
                ' The numeric result becomes text, so "T03" yields "3".
                tool = TrouvevalLigne("T", rechercheChaine) 'chercher valeur ref
            End If

        End If

        ' Fallback used only until any M6 has been seen in the program: G43 with H gives the H
        ' value, otherwise any M3 gives tool "1".
        If findM6 = False And aFindM6 = False Then

            If rechercheChaine.IndexOf("G43") <> -1 And rechercheChaine.IndexOf("H") <> -1 Then
                tool = TrouvevalLigne("H", rechercheChaine) 'chercher valeur ref
                Return tool
            End If

            If rechercheChaine.IndexOf("M3") <> -1 Then
                Return "1"
            End If

        End If

        Return tool

    End Function
    ''' <summary>
    ''' A non-zero feed below 1, such as F0.2, marks turning; F150 does not.
    ''' </summary>
    Function TrouveTournage(ByVal strLigne As String) As Boolean
        Dim f As Single
        Dim TrouvF As Boolean = False
        If strLigne.IndexOf("F") <> -1 Then f = TrouveValRefs(strLigne, "F")
        If f <> 0 And f < 1 Then TrouvF = True
        Return TrouvF
    End Function
    ''' <summary>
    ''' A Y value above 1 or a feed above 20 marks milling.
    ''' </summary>
    Function TrouveFraisage(ByVal strLigne As String) As Boolean
        Dim y As Single
        Dim f As Single
        Dim TrouvF As Boolean = False
        If strLigne.IndexOf("Y") <> 0 Then y = TrouveValRefs(strLigne, "Y")
        If y <> 0 And y > 1 Then TrouvF = True
        If strLigne.IndexOf("F") <> -1 Then f = TrouveValRefs(strLigne, "F")

        If f > 20 Then TrouvF = True
        Return TrouvF
    End Function

    ''' <summary>
    ''' M30 or M02 anywhere ends the program; a bare M2 counts only when followed by ";" or a space.
    ''' </summary>
    Function isEnd(ByVal strLigne As String) As Boolean
        Dim end1 As Boolean = False

        If strLigne.ToUpper.IndexOf("M30") <> -1 Then end1 = True : Return end1
        If strLigne.ToUpper.IndexOf("M02") <> -1 Then end1 = True : Return end1
        If strLigne.ToUpper.IndexOf("M2;") <> -1 Or strLigne.ToUpper.IndexOf("M2 ") <> -1 Then end1 = True : Return end1

        Return end1
    End Function
    ''' <summary>
    ''' Returns the number that follows the first ref in the line, or 0 when there is none.
    ''' </summary>
    Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        'return valeur ligne
        Dim flagCopy As Integer = 0
        If ligneActual Is Nothing Then ligneActual = ""
        ligneActual = ligneActual.ToUpper
        ' The loop stops before the last character, so this added space lets the line's real last
        ' digit be read.
        ligneActual += " "
        Dim ptrt As Integer = 1
        Dim textretour As String = ""

        Do While (ptrt < ligneActual.Length)
            'si recopie
            If flagCopy = 1 Then
                ' Copying starts on the character after the ref, because this test runs before
                ' detection in the same pass. It stops at the first character that is not a digit,
                ' '-', '.' or ','. "G1 X-12,5 Y3" with ref "X" gives "-12,5", then -12.5.
                If Mid(ligneActual, ptrt, 1) = "-" Or
                  Mid(ligneActual, ptrt, 1) = "1" Or Mid(ligneActual, ptrt, 1) = "2" Or Mid(ligneActual, ptrt, 1) = "3" Or
                  Mid(ligneActual, ptrt, 1) = "4" Or Mid(ligneActual, ptrt, 1) = "5" Or Mid(ligneActual, ptrt, 1) = "6" Or
                  Mid(ligneActual, ptrt, 1) = "7" Or Mid(ligneActual, ptrt, 1) = "8" Or Mid(ligneActual, ptrt, 1) = "9" Or
                  Mid(ligneActual, ptrt, 1) = "0" Or Mid(ligneActual, ptrt, 1) = "." Or Mid(ligneActual, ptrt, 1) = "," _
                  Then 'si numero ou "."
                    textretour += Mid(ligneActual, ptrt, 1) 'ajout du caractere

                Else
                    GoTo sortie
                End If
            End If

            'si detection
            If Mid(ligneActual, ptrt, 1) = ref And ref.Length = 1 Then 'detection ligne actuelle = reference
                ' A ref letter followed by B does not start copying.
                If Mid(ligneActual, ptrt + 1, 1) <> "B" Then flagCopy = 1 'activation flag copy si prochaine caractere est pas un B
            End If
            If Mid(ligneActual, ptrt, 2) = ref And ref.Length = 2 Then
                flagCopy = 1 '
                ' A two-letter ref skips both of its characters before copying.
                ptrt += 1
            End If
            ptrt += 1
        Loop
sortie:
        Return trouveval(textretour)

    End Function
    Function trouveval(ByVal s As String) As Single
        Try

            'format text \ single
            s = Replace(s, ",", ".")
            ' Empty text becomes 0, and Val reads only the leading number, so "1.2.3" gives 1.2.
            If s = "" Then s = "0"
            Return Val(s)

        Catch ex As Exception
            MsgBox("erreur de conversion : " & s)
        End Try

    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerReOrganize.Tick
        ' Restacks the panels periodically without changing which one is expanded.
        reorganisePhases(-1)
    End Sub

    Private Sub Main_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Fresize()
    End Sub
    Private Sub Fresize()

        ' 20 pixels narrower than the visible area, leaving room at the side.
        AllPhasesContain.Width = AllPhases.Width - 20
        AllPhasesContain.Top = 0
        AllPhasesContain.Left = 0

        ProgressBar1.Left = (AllPhases.Width - ProgressBar1.Width) / 2
        ProgressBar1.Top = (AllPhases.Height - ProgressBar1.Height) / 2

    End Sub

    Private Sub TimerLaunch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLaunch.Tick
        affichePhases()
        TimerLaunch.Enabled = False
    End Sub

    Private Sub TimerProgress_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerProgress.Tick
        If timeVARobj < timeVAR Then
            timeVARobj += 1
            LabelTimeGlobal.Text = timeSecondtoStringMin(timeVARobj)
        Else
            TimerProgress.Enabled = False
        End If
    End Sub

    Private Sub FirstLaunch_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FirstLaunch.Tick
        ' Disabled first so this start-up work runs only once.
        FirstLaunch.Enabled = False
        ProgressBar1.Value = 2
        ProgressBar1.Refresh()
        Dim nomFichier As String = Application.StartupPath & "\progs\test.iso"
        Dim commande As String = ""
        Try
            commande = Microsoft.VisualBasic.Command
            ' Quotes are removed so a quoted command-line path can be passed to File.Exists.
            commande = commande.Replace(Chr(34), "")
        Catch ex As Exception

        End Try



        If commande <> "" Then
            nomFichier = commande
        Else

            Dim retour As DialogResult = C_OUVRIR.ShowDialog
            ' A cancelled or empty dialog keeps the default test.iso path, which is used only if
            ' it exists.
            If Not (C_OUVRIR.FileName = "" Or retour = DialogResult.Cancel Or retour = DialogResult.Abort Or retour = DialogResult.Ignore) Then
                nomFichier = C_OUVRIR.FileName
            End If
        End If

        If IO.File.Exists(nomFichier) Then
            ProgressBar1.Value = 3
            Me.Refresh()
            LoadFile(nomFichier)
        End If

        BtnUp.Visible = True
        BtnDown.Visible = True
        Fresize()
        ProgressBar1.Value = 4
        Me.Refresh()
        ProgressBar1.Visible = False
    End Sub


    ''' <summary>
    ''' Scroll direction set by hovering: 0 stops, 1 moves up, 2 moves down.
    ''' </summary>
    Dim sensScroll As Integer = 0 '
    Private Sub BtnDown_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDown.MouseHover
        sensScroll = 2
    End Sub


    Private Sub BtnUp_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUp.MouseHover
        sensScroll = 1
    End Sub


    Private Sub TimerScroll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerScroll.Tick

        'scroll top' down 20 pix
        If sensScroll = 2 Then
            ' Moves 20 pixels per tick and stops once the container's bottom is no longer below
            ' the visible area.
            If AllPhasesContain.Top + AllPhasesContain.Height > AllPhases.Height Then AllPhasesContain.Top -= 20
        End If

        'scroll top up 20 pix
        If sensScroll = 1 Then
            ' Moves up 20 pixels per tick and snaps back to 0, so the top never slides below the
            ' top of the visible area.
            If AllPhasesContain.Top < 0 Then
                AllPhasesContain.Top += 20
            Else
                AllPhasesContain.Top = 0
            End If
        End If
    End Sub


    Private Sub BtnDown_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnDown.MouseLeave
        sensScroll = 0
    End Sub

    Private Sub BtnUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles BtnUp.MouseLeave
        sensScroll = 0
    End Sub

    Private Sub LogDetail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LogDetail.Click

        ' Each click opens a new window showing the calculation log.
        Dim frm As New DetailCalcul
        frm.TextLog.Text = log
        frm.Show()


    End Sub
End Class
