' Interprets one line of a CNC part program for the simulator and passes it to the drawing and
' cycle routines. GenereProgDes first honours the stop flag stoppro, normalises the text, offers
' it to the configured CNC scripts and expands # variables. It then keeps the previous block's
' values in lignep2 before ReInitL1 is called. Next it splits the line into space-separated words
' and fills lignep1, progr and the offsets Xdec/Ydec/Zdec word by word, mapping axes differently
' on typecnc2 indices 1 and 3. After ControlLigneValide accepts the line, it adjusts arc centres
' according to the ijk setting and runs the cycle, line, arc and tool-change routines in a fixed
' order, stopping as soon as one of them sets stoppro.
Imports System.Math
Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    ''' <summary>
    ''' p is one raw program line. stoppro = 1 means an earlier error: the error form is shown only
    ''' once, guarded by formappar, and every later call returns at once. stoppro = 2 means the
    ''' end-of-program word was met, and later lines are ignored silently.
    ''' </summary>
    Private Sub GenereProgDes(ByVal p As String)
        Dim i, j, k, z1, z2 As Short
        Dim st, s As String
        Noteprogramme = ""
        Dim saute As String = vbCrLf
        If stoppro = 1 Then
            If formappar = 0 Then
                Dim formerr As New formerreur
                formerr.Show()
                formappar = 1
                Exit Sub
            End If
            Exit Sub
        End If
        If stoppro = 2 Then
            Exit Sub
        End If
        ' One pass of Replace turns each pair of spaces into one, so a run of four spaces still
        ' leaves two, and the empty word between them matches no Select case. CRLF and LF are
        ' removed here; a lone CR is stripped only from Noteprogramme below.
        p = Replace(p, "  ", " ")
        p = Replace(p, saute, "")
        p = Replace(p, Chr(10), "")
        p = LTrim(p)
        ' OldPosi is the current point written in program coordinates for the scripts. On indices
        ' 1 and 3 the simulator stores the radius in Y and the Z axis in X, so Y is doubled back
        ' to a diameter: Y = 12.5 and X = -30 give " X25 Z-30 ".
        If typecnc2.SelectedIndex = 1 Or typecnc2.SelectedIndex = 3 Then
            OldPosi = " X" & lignep1.Y * 2 & " Z" & lignep1.X & " "
        Else
            OldPosi = " X" & lignep1.X & " Y" & lignep1.Y & " "
        End If
        LigneCommande = p & " "
        If charge_parametre.NbScriptCNC > 0 Then
            ' When a script reports the line as handled, the method returns before lignep2 is set,
            ' OPER is counted or any word is read.
            If ExecuteScriptsCNC.TraiteScriptsCNC(LigneCommande, OldPosi, fd) = True Then
                Exit Sub
            End If
        End If
        ' lignep2 holds the previous block's values; U, W, the ijk adjustments and the modal G
        ' fallback below read it after lignep1 is reinitialised.
        lignep2 = lignep1
        OPER = OPER + 1
        ' Perreur keeps the text as received, before # substitution, and is what
        ' ControlLigneValide checks after the loop.
        Perreur = p
        Noteprogramme = Trim(Replace(p, vbCr, ""))
        Dim l_ As String = p.Length
        Dim c As String = p
        ' A line with both # and = is run as a variable assignment and left unsubstituted in c;
        ' any other # line has its variables replaced by values before the words are parsed.
        If (c.IndexOf("#") <> -1) Then
            If (c.IndexOf("=") <> -1) Then
                ReadVariables.ExecuteScript(c)
            Else
                c = ReadVariables.ReplaceByVal(c)
            End If
        End If
        Dim gy As String

        Dim nbmots As Short = 10
        Dim tp, nd As Short
        Dim pi1, vi As Short
        ' i is the 1-based start of the next word, j the start of the word being cut, and nd marks
        ' that the last word has been read.
        j = 0
        i = 1
        ReInitL1()

        Dim z As Integer = c.IndexOf("Z")  ' trouve Z
        Dim t As Integer = c.IndexOf("M6")
        Dim m3 As Integer
        m3 = c.IndexOf("M3")

        Dim x_ As Integer = c.IndexOf("X")
        Dim y_ As Integer = c.IndexOf("Y")
        Dim z_ As Integer = c.IndexOf("Z")
        ' The letters are searched anywhere in c, so a letter inside a comment or in a word such
        ' as EX counts; the four calls happen whenever at least one of X, Y and Z is absent.
        If x_ = -1 Or y_ = -1 Or z_ = -1 Then
            addTrajectoireLine(GlobalTargetPoint, p)
            addTrajectoireLine(GlobalTargetPoint, p)
            addTrajectoireLine(GlobalTargetPoint, p)
            addTrajectoireLine(GlobalTargetPoint, p)
        End If
        ' The loop ends after the last word, when nd = 1, or when word extraction throws.
        Do While k < nbmots
            j = i
            Try
                ' IndexOf is 0-based and starts at 0-based index i, which skips the word's first
                ' character; adding 1 gives the 1-based position of the separating space, and no
                ' space gives 0, meaning the word runs to the end. With c = "G1 X10": first j = 1,
                ' i = 3, gy = "G1"; then j = 4, no space, i = 7, gy = "X10".
                i = c.IndexOf(" ", i) + 1
                If i < 0 Then
                    Exit Do
                End If
                If i = 0 Then
                    i = c.Length + 1
                    nd = 1
                End If
                gy = Mid(c, j, i - j)
            Catch ex As Exception
                gy = ""
                Exit Do
            End Try
            ' Words from one starting with ( up to one starting with ) are skipped. A ) at the end
            ' of a word does not close the comment, so in "(A) X5" the X5 is ignored.
            If Mid(gy, 1, 1) = "(" Then
                tp = 1
            End If
            If Mid(gy, 1, 1) = ")" Then
                tp = 0
            End If
            If tp = 0 Then
                ' Each word is dispatched on its first letter, and its number is read with Val,
                ' which stops at the first non-numeric character, always takes a period as decimal
                ' point and gives 0 for a bare letter.
                Select Case Mid(gy, 1, 1)
                    Case "A"
                        lignep1.ANGLE = Val(Mid(gy, 2))
                    Case "G"
                        Dim reponse As Double = Val(Mid(gy, 2))
                        ' Only the exact words G0 to G3 record a motion, through trouveval. Padded
                        ' forms such as G01 reach Exit Select and leave lignep1.G unchanged, and
                        ' in both cases the other G checks are skipped.
                        If reponse = 0 Or reponse = 1 Or reponse = 2 Or reponse = 3 Then
                            ' Recherche du type de syntaxe de la commande
                            gy = Trim(gy)
                            ' Enregistrement de la commande
                            If gy = "G0" Then
                                lignep1.G = 0
                            End If
                            If gy = "G1" Then
                                lignep1.G = 1
                            End If
                            If gy = "G2" Then
                                lignep1.G = 2
                            End If
                            If gy = "G3" Then
                                lignep1.G = 3
                            End If
                            If gy <> "G0" And gy <> "G1" And gy <> "G2" And gy <> "G3" Then
                                Exit Select
                            End If
                            lignep1.G = CInt(trouveval(Mid(gy, 2)))
                            Exit Select
                            'Rechercher un autre code G : remplace l'otpimisation par une comparaison de chaine normal
                        End If
                        ' The following G words set modal state in progr or per-block flags in
                        ' lignep1; the origin, subprogram, jump and pocket codes take effect only
                        ' when the matching DicoCNC entry names that code.
                        If reponse = 17 Or reponse = 18 Or reponse = 19 Then
                            progr.g17g18g19 = CInt(Mid(gy, 2))
                        End If
                        If reponse = 90 Or reponse = 91 Then
                            progr.ABSOLUE = CInt(Val(Mid(gy, 2)))
                        End If
                        If reponse = 80 Or reponse = 81 Or reponse = 82 Or reponse = 83 Or reponse = 84 Or reponse = 85 Or reponse = 86 Or reponse = 88 Or reponse = 89 Then
                            lignep1.PERCAGE = Val(Mid(gy, 2))
                        End If
                        If reponse = 52 Then
                            ' After G52, X, Y and Z words later on the same line set the offsets
                            ' Xdec, Ydec and Zdec instead of a position, so the offset values must
                            ' follow G52.
                            If charge_parametre.DicoCNC.Contains("decorigine") AndAlso charge_parametre.DicoCNC.Item("decorigine").ToString().IndexOf("G52") <> -1 Then
                                lignep1.decalageorigine = 1
                                g52actif = 1
                            End If
                        End If
                        ' G53 and G71 abandon the whole line: nothing after them is parsed and no
                        ' drawing routine runs.
                        If reponse = 53 Or reponse = 71 Then
                            Exit Sub
                        End If
                        If reponse = 54 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G54") <> -1 Then
                                ' G54 clears the offsets only while no G52 offset is active.
                                If g52actif = 0 Then
                                    Xdec = 0 : Ydec = 0 : Zdec = 0
                                End If
                            End If
                        End If
                        If reponse = 55 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G55") <> -1 Then
                                ' Rows 0 to 4 of G55G59 hold the offsets of G55 to G59, with X, Y
                                ' and Z in columns 0 to 2.
                                Xdec = G55G59(0, 0)
                                Ydec = G55G59(0, 1)
                                Zdec = G55G59(0, 2)
                            End If
                        End If
                        If reponse = 56 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G56") <> -1 Then
                                Xdec = G55G59(1, 0)
                                Ydec = G55G59(1, 1)
                                Zdec = G55G59(1, 2)
                            End If
                        End If
                        If reponse = 57 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G57") <> -1 Then
                                Xdec = G55G59(2, 0)
                                Ydec = G55G59(2, 1)
                                Zdec = G55G59(2, 2)
                            End If
                        End If
                        If reponse = 58 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G58") <> -1 Then
                                Xdec = G55G59(3, 0)
                                Ydec = G55G59(3, 1)
                                Zdec = G55G59(3, 2)
                            End If
                        End If
                        If reponse = 59 Then
                            If charge_parametre.DicoCNC.Contains("origine") AndAlso charge_parametre.DicoCNC.Item("origine").ToString().IndexOf("G59") <> -1 Then
                                Xdec = G55G59(4, 0)
                                Ydec = G55G59(4, 1)
                                Zdec = G55G59(4, 2)
                            End If
                        End If
                        If reponse = 42 Or reponse = 41 Or reponse = 40 Then
                            ' Tool radius correction G40 to G42 is recorded on every machine type
                            ' except index 1.
                            If typecnc2.SelectedIndex <> 1 Then
                                progr.CORRECTION = CInt(Val(Mid(gy, 2)))
                            End If
                        End If
                        If reponse = 77 Then
                            ' G77 marks a block-range call; the N words that follow it on the line
                            ' give its bounds, as the N case shows.
                            If charge_parametre.DicoCNC.Contains("appelsousprog") AndAlso charge_parametre.DicoCNC.Item("appelsousprog").ToString() = "G77" Then
                                lignep1.RETOURG77 = 77
                            End If
                        End If
                        ' G79 can act both as a jump, whose target is taken from a later N word,
                        ' and as a cycle call whose X, Y and Z are kept in Xappel, Yappel and
                        ' Zappel.
                        If reponse = 79 Then
                            If charge_parametre.DicoCNC.Contains("sautprog") AndAlso charge_parametre.DicoCNC.Item("sautprog").ToString() = "G79" Then
                                sautG79 = 79
                            End If
                            If charge_parametre.DicoCNC.Contains("appeldecycle") AndAlso charge_parametre.DicoCNC.Item("appeldecycle").ToString().IndexOf("G79") <> -1 Then
                                lignep1.Appeldecycleg79 = 79
                            End If
                        End If
                        If reponse = 64 Then
                            lignep1.Gtournage = 64
                        End If
                        If reponse = 45 Then
                            If charge_parametre.DicoCNC.Contains("cyclepoche") AndAlso charge_parametre.DicoCNC.Item("cyclepoche").ToString() = "G45" Then
                                lignep1.pocheg45 = 45
                            End If
                        End If
                    Case "D"
                        Dim tstraitcorr As String = gy.Replace(";", "")
                        ' Semicolons are stripped before the corrector number is read.
                        lignep1.D = CInt(trouveval(Mid(tstraitcorr, 2)))
                    Case "P"
                        lignep1.P = Val(Mid(gy, 2))
                        ' P and L count as M98 call parameters only when M98 appeared earlier on
                        ' the same line.
                        If lignep1.M98 = 98 Then
                            lignep1.M98P = CInt(Val(Mid(gy, 2)))
                        End If
                    Case "L"
                        If lignep1.M98 = 98 Then
                            lignep1.M98L = CInt(Val(Mid(gy, 2)))
                        End If
                    Case "Q"
                        lignep1.Q = Val(Mid(gy, 2))
                    Case "E"
                        ' Word order matters here too. EB counts as the pocket radius only if G45
                        ' came earlier on the line; otherwise it is scaled into lignep1.EB. EF
                        ' is kept in lignep1.EF.
                        If Mid(gy, 1, 2) = "EB" And lignep1.pocheg45 <> 45 Then
                            lignep1.EB = Val(Mid(gy, 3)) * similzoom
                        End If
                        If Mid(gy, 1, 2) = "EB" And lignep1.pocheg45 = 45 Then
                            lignep1.pocheg45r = Val(Mid(gy, 3))
                        End If
                        If Mid(gy, 1, 2) = "EF" Then
                            lignep1.EF = Val(Mid(gy, 3))
                        End If
                        If Mid(gy, 1, 2) = "EX" And lignep1.pocheg45 = 45 Then
                            lignep1.pocheg45EX = Val(Mid(gy, 3)) * similzoom
                        End If
                        If Mid(gy, 1, 2) = "EY" And lignep1.pocheg45 = 45 Then
                            lignep1.pocheg45EY = Val(Mid(gy, 3)) * similzoom
                        End If
                    Case "X"
                        ' While G52 is active on this line, X sets the offset only and is not a
                        ' move.
                        If lignep1.decalageorigine = 1 Then
                            Xdec = Val(Mid(gy, 2)) * similzoom
                            Exit Select
                        End If
                        ' On a mill the offset is added before scaling by similzoom. On indices 1
                        ' and 3, X is a diameter stored halved in Y: X40 with similzoom 1 gives Y
                        ' = 20.
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            lignep1.X = (Val(Mid(gy, 2)) + Xdec) * similzoom
                        End If
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            lignep1.Y = (Val(Mid(gy, 2)) / 2) * similzoom
                        End If
                        If lignep1.Appeldecycleg79 = 79 And typecnc2.SelectedIndex = 0 Then
                            Xappel = (Val(Mid(gy, 2))) * similzoom
                        End If
                        If lignep1.pocheg87 = 87 And typecnc2.SelectedIndex = 0 Then
                            lignep1.pocheg87EX = Val(Mid(gy, 2)) * similzoom
                        End If
                    Case "Y"
                        If lignep1.decalageorigine = 1 Then
                            Ydec = Val(Mid(gy, 2)) * similzoom
                            Exit Select
                        End If
                        ' A Y word on indices 1 or 3 is an error: it appends to Messages and sets
                        ' stoppro = 1, so this line stops and the error form appears on the next
                        ' call.
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            Messages = Messages & " - Aucun axe Y sur un tour !!!"
                            stoppro = 1
                            Exit Sub
                        End If
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            lignep1.Y = (Val(Mid(gy, 2)) + Ydec) * similzoom
                        End If
                        ' Under G18 the Y word ends up in both Y, from the assignment above, and
                        ' Z.
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            If progr.g17g18g19 = 0 Or progr.g17g18g19 = 17 Then
                                lignep1.Y = (Val(Mid(gy, 2)) + Ydec) * similzoom
                            End If
                            If progr.g17g18g19 = 18 Then
                                lignep1.Z = Val(Mid(gy, 2)) * similzoom
                            End If
                        End If
                        If lignep1.Appeldecycleg79 = 79 And typecnc2.SelectedIndex = 0 Then
                            Yappel = (Val(Mid(gy, 2))) * similzoom
                        End If
                        If lignep1.pocheg87 = 87 And typecnc2.SelectedIndex = 0 Then
                            lignep1.pocheg87EY = Val(Mid(gy, 2)) * similzoom
                        End If
                    Case "Z"
                        If lignep1.decalageorigine = 1 Then
                            Zdec = Val(Mid(gy, 2)) * similzoom
                            Exit Select
                        End If
                        ' On indices 1 and 3, Z is the horizontal drawing axis and goes to X.
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            lignep1.X = Val(Mid(gy, 2)) * similzoom
                        End If

                        ' On a mill the Z word follows the plane: Z under G17 or no plane, Y under
                        ' G18; under G19 nothing is stored.
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            If progr.g17g18g19 = 0 Or progr.g17g18g19 = 17 Then
                                lignep1.Z = Val(Mid(gy, 2)) * similzoom
                            End If
                            If progr.g17g18g19 = 18 Then
                                lignep1.Y = Val(Mid(gy, 2)) * similzoom
                            End If
                        End If
                        If lignep1.Appeldecycleg79 = 79 And typecnc2.SelectedIndex = 0 Then
                            Zappel = (Val(Mid(gy, 2))) * similzoom
                        End If
                        ' On indices 1 and 3 Z is also kept in lignep1.Z unless the drilling code
                        ' is G80.
                        If (typecnc2.SelectedIndex = 1 And lignep1.PERCAGE <> 80) Or (typecnc2.SelectedIndex = 3 And lignep1.PERCAGE <> 80) Then
                            lignep1.Z = Val(Mid(gy, 2)) * similzoom
                        End If
                    Case "U"
                        ' U and W are incremental lathe moves added to the previous block's stored
                        ' position in lignep2.
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            lignep1.Y = Val(Mid(gy, 2)) * similzoom + lignep2.Y
                        End If
                    Case "W"
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            lignep1.X = Val(Mid(gy, 2)) * similzoom + lignep2.X
                        End If

                    Case "I"
                        If (typecnc2.SelectedIndex = 1 And lignep1.Gtournage <> 64) Or (typecnc2.SelectedIndex = 3 And lignep1.Gtournage <> 64) Then
                            lignep1.j = (Val(Mid(gy, 2)) / 2) * similzoom
                        Else
                            lignep1.I = Val(Mid(gy, 2)) * similzoom
                        End If
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            vi = 1
                            lignep1.I = Val(Mid(gy, 2)) * similzoom
                        End If
                    Case "J"
                        If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                            lignep1.I = Val(Mid(gy, 2)) * similzoom
                        End If
                        If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                            vi = 1
                            lignep1.j = Val(Mid(gy, 2)) * similzoom
                        End If

                    Case "R"
                        ' R is kept as arc radius and, under the G87 flag on a mill, also as the
                        ' pocket radius.
                        If lignep1.pocheg87 = 87 And typecnc2.SelectedIndex = 0 Then
                            lignep1.pocheg87r = Val(Mid(gy, 2)) * similzoom
                        End If
                        lignep1.R = Val(Mid(gy, 2)) * similzoom
                    Case "M"
                        ' Only the first two characters are compared, so M3 and M4 both record
                        ' spindle-on as 3, and M30 also matches M3 here.
                        If Mid(gy, 1, 2) = "M6" Then
                            lignep1.M6 = 6
                        End If
                        If Mid(gy, 1, 2) = "M3" Or Mid(gy, 1, 2) = "M4" Then
                            lignep1.M3 = 3
                        End If
                        If charge_parametre.DicoCNC.Contains("appelsousprog") AndAlso charge_parametre.DicoCNC.Item("appelsousprog").ToString() = "M98" Then
                            If Mid(gy, 1, 3) = "M98" Then
                                lignep1.M98 = 98
                            End If
                        End If
                        'condition arret du programme
                        If charge_parametre.DicoCNC.Contains("finprog") AndAlso (Mid(gy, 1, 3) = charge_parametre.DicoCNC.Item("finprog").ToString() And Mid(gy, 1, 3) <> "M29") Then
                            ' The configured finprog code ends the program: it is compared with
                            ' the first three characters of the word, M29 is excluded, and stoppro
                            ' = 2 makes every later call return at once.
                            stoppro = 2
                            Exit Sub
                        End If
                    Case "F"
                        progr.F = Val(Mid(gy, 2))
                    Case "S"
                        progr.S = CInt(Val(Mid(gy, 2)))
                    Case "T"
                        lignep1.T = CInt(Val(Mid(gy, 2)))
                    Case "N"
                        ' N words fill a block range. Starting from ND = 0 and NF = 0, after G77
                        ' the first N goes to ND and the second to NF: "G77 N10 N20" gives ND =
                        ' 10, NF = 20. After G64 the order is reversed: "G64 N10 N20" gives NF =
                        ' 10, ND = 20. After a G79 jump the last N word is the target.
                        If lignep1.ND <> 0 And lignep1.RETOURG77 = 77 Then
                            lignep1.NF = CInt(Val(Mid(gy, 2)))
                        End If
                        If lignep1.ND = 0 And lignep1.RETOURG77 = 77 Then
                            lignep1.ND = CInt(Val(Mid(gy, 2)))
                        End If
                        If lignep1.NF <> 0 And lignep1.Gtournage = 64 Then
                            lignep1.ND = CInt(Val(Mid(gy, 2)))
                        End If
                        If lignep1.NF = 0 And lignep1.Gtournage = 64 Then
                            lignep1.NF = CInt(Val(Mid(gy, 2)))
                        End If
                        If sautG79 = 79 Then
                            sautG79N = CLng(Val(Mid(gy, 2)))
                        End If

                End Select
            End If'tp = 0
            'tp = 1 quand c'est entre parenthese !!!
            i = i + 1
            If nd = 1 Then
                Exit Do
            End If
        Loop 'do while

        ' The validity check runs on the raw text only after all words are stored.
        If ControlLigneValide(Perreur) = False Then Exit Sub

        ' A block with no G, cycle, G77 or M6 word inherits the previous G only when that was G0;
        ' other motions are not carried forward here.
        If lignep1.Gtournage = -1 And lignep1.PERCAGE = -1 And lignep1.RETOURG77 = 0 And lignep1.G = -1 And lignep1.M6 = -1 Then
            If lignep2.G = 0 Or lignep2.G = 0 Then
                lignep1.G = lignep2.G
            End If
        End If
        If charge_parametre.DicoCNC.Contains("ijk") Then
            If (typecnc2.SelectedIndex = 0 Or typecnc2.SelectedIndex = 2) AndAlso (vi = 1 And charge_parametre.DicoCNC.Item("ijk").ToString() = "absolu") Then
                ' An I or J left out counts as 0, not as the -0.001 that marks it unset.
                If lignep1.I = -0.001F Then lignep1.I = 0
                If lignep1.j = -0.001F Then lignep1.j = 0
                lignep1.I = lignep2.X + lignep1.I                'ok experience du 131010
                lignep1.j = lignep2.Y + lignep1.j
            End If
            If charge_parametre.DicoCNC.Item("ijk").ToString() = "relatif" And typecnc2.SelectedIndex = 0 And lignep1.R <> -0.001F And lignep1.I <> -0.001F And lignep1.j <> -0.001F Then
                lignep1.I = lignep1.I + Xdec                       'ok experience du 131010
                lignep1.j = lignep1.j + Ydec
            End If
            If lignep1.G = 3 Or lignep1.G = 2 Then
                If charge_parametre.DicoCNC.Item("ijk").ToString() = "relatif" And typecnc2.SelectedIndex = 0 And lignep1.X = -0.001F And lignep1.Y = -0.001F And lignep1.R <> -0.001F And lignep1.I <> -0.001F And lignep1.j <> -0.001F Then
                    lignep1.I = lignep2.X + lignep1.I                    'ok experience du 131010
                    lignep1.j = lignep2.Y + lignep1.j
                    lignep1.X = 0 : lignep1.Y = 0
                End If
            End If
        End If
        ' The stages run in a fixed order, and each is skipped once an earlier one sets stoppro. A
        ' G77 range with both bounds, a G45 pocket or a G87 pocket ends the line after its own
        ' routine, so no line, arc or tool change is drawn for it.
        If stoppro = 0 Then
            TRAITEg64()
            If stoppro <> 0 Then Exit Sub
            TRAITEM98()
            If stoppro <> 0 Then Exit Sub
            If lignep1.RETOURG77 = 77 And lignep1.ND <> 0 And lignep1.NF <> 0 Then
                TRAITEg77()
                Exit Sub
            End If
            ' This test reads the modal progr.PERCAGE, not the block's lignep1 flags.
            If progr.PERCAGE = 64 Then
                traiteG64profil()
            End If
            If lignep1.pocheg45 = 45 And typecnc2.SelectedIndex = 0 Then
                If stoppro <> 0 Then Exit Sub
                ' Without an EB radius the pocket uses half of the Tdon entry for the current tool
                ' progr.T. The pocket fields are cleared after drawing, and X, Y are reset from
                ' the depax and depay boxes, so the next block starts from that point.
                If lignep1.pocheg45r = 0 Then lignep1.pocheg45r = Tdon(progr.T) / 2
                traiteg45(lignep1.X, lignep1.Y, lignep1.pocheg45EX, lignep1.pocheg45EY, lignep1.pocheg45r)
                lignep1.pocheg45 = 0 : lignep1.pocheg45EX = 0 : lignep1.pocheg45EY = 0
                lignep1.X = Val(depax.Text) : lignep1.Y = Val(depay.Text) 'retablir pozero absolue
                Exit Sub
            End If
            If lignep1.pocheg87 = 87 And typecnc2.SelectedIndex = 0 Then
                If stoppro <> 0 Then Exit Sub
                If lignep1.pocheg87r = 0 Then lignep1.pocheg87r = Tdon(progr.T) / 2
                ' The G87 pocket is centred on the point given with the G79 cycle call, Xappel and
                ' Yappel, and follows the same reset.
                traiteg45(Xappel, Yappel, lignep1.pocheg87EX, lignep1.pocheg87EY, lignep1.pocheg87r)
                lignep1.pocheg87 = 0 : lignep1.pocheg87EX = 0 : lignep1.pocheg87EY = 0
                lignep1.X = Val(depax.Text) : lignep1.Y = Val(depay.Text) 'retablir pozero absolue
                Exit Sub
            End If
            ' Drilling is routed by machine type: traiteperçage on index 0, traiteperçage2 on
            ' indices 1 and 3, and none on index 2.
            If typecnc2.SelectedIndex = 0 Then
                If stoppro <> 0 Then Exit Sub
                traiteperçage()
            End If
            If typecnc2.SelectedIndex = 1 Or typecnc2.SelectedIndex = 3 Then
                If stoppro <> 0 Then Exit Sub
                traiteperçage2()
            End If
            If stoppro <> 0 Then Exit Sub
            ' Line, arc and tool change are called in this order for each block that reaches here.
            traiteligne()
            If stoppro <> 0 Then Exit Sub
            traitecercle()
            If stoppro <> 0 Then Exit Sub
            traite_changement_outil()
        End If
    End Sub

End Class
End Namespace
