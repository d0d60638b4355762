''' <summary>
''' Cleans G-code style program lines into a regular, space-separated form and reads numeric word
''' values back out of them. Cleaning does several things: it strips parenthesised and bracketed
''' comments, rewrites combined tool words into an M6 plus a tool number, fills in missing leading
''' zeros and puts a space before address letters. The value readers can then scan a line letter by
''' letter and stop at the first non-numeric character. MasqueIsOk filters a line against a
''' semicolon-separated mask and, through TrouveParamsLigneCommande, refreshes the shared ParamsISO
''' table with that line's parameters. LangArmoire is shared state read during cleaning to switch on
''' controller-specific rules, so it has to be set before lines are cleaned.
''' </summary>
Module CFunctionTools
    ''' <summary>
    ''' Parameters of the line last given to MasqueIsOk, keyed "$" plus the address letters (for
    ''' example "$X"), with the number kept as text. It is replaced by a new table on each fill. It
    ''' must exist before TrouveParamsLigneCommande runs, because that method only adds to it.
    ''' </summary>
    Public ParamsISO As Hashtable
    ''' <summary>
    ''' Controller language. Cleaning only checks whether it contains "HENDENHAIN" or "FAGOR", so
    ''' the empty default turns off every controller-specific rule.
    ''' </summary>
    Public LangArmoire As String = ""
    ''' <summary>
    ''' Returns the number that follows the address ref in a line, or 0 when ref is absent; ref may
    ''' be one or two characters. Example: ref "X" in "G1 X-12.5 Y3" collects "-12.5", stops at the
    ''' space and gives -12.5. A missing address and an explicit zero both come back as 0.
    ''' </summary>
    Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        ' A null line is treated as empty so that ToUpper cannot fail; the result is then 0.
        If ligneActual = Nothing Then ligneActual = ""
        ' Uppercasing lets callers pass ref in upper case and still match lowercase input.
        ligneActual = ligneActual.ToUpper
        ' The loop stops before the last character, so this extra space makes every real character
        ' of the line get examined.
        ligneActual = ligneActual + " "
        ' Mid positions are 1-based, hence the start at 1.
        Dim i As Integer = 1
        Dim Resultat As String = ""
        ' okd becomes 1 once ref has been seen, and from then on characters are collected.
        Dim okd As Integer
        Do While i < ligneActual.Length
            ' This is checked before the ref test, so the ref character itself is never collected;
            ' collection starts on the next iteration.
            If okd = 1 Then
                ' The accepted characters are digits, minus, dot and comma; trouveval later turns
                ' the comma into a dot.
                If (Mid(ligneActual, i, 1) = "-" Or _
                    Mid(ligneActual, i, 1) = "1" Or _
                    Mid(ligneActual, i, 1) = "2" Or _
                    Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or _
                    Mid(ligneActual, i, 1) = "5" Or _
                    Mid(ligneActual, i, 1) = "6" Or _
                    Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or _
                    Mid(ligneActual, i, 1) = "9" Or _
                    Mid(ligneActual, i, 1) = "0" Or _
                    Mid(ligneActual, i, 1) = "." Or _
                    Mid(ligneActual, i, 1) = ",") Then
                    Resultat += Mid(ligneActual, i, 1)
                Else
                    ' The first non-numeric character after the value ends the scan, so only the
                    ' first occurrence of ref is read.
                    GoTo foin
                End If
            End If
            ' A single-letter ref is not taken when it is followed by B, so ref "E" skips the
            ' "EB-" words that NettoyeLigne writes in place of C words. For "EB-5 E2" the scan
            ' moves on and reads 2.
            If Mid(ligneActual, i, 1) = ref And ref.Length = 1 Then
                If Mid(ligneActual, i + 1, 1) <> "B" Then okd = 1
            End If
            ' For a two-character ref, the extra increment skips its second character, so ref "ER"
            ' in "ER4" starts collecting at "4".
            If Mid(ligneActual, i, 2) = ref And ref.Length = 2 Then
                okd = 1
                i = i + 1
            End If
            i = i + 1
        Loop
' An empty result becomes 0 in trouveval.
foin:   Return trouveval(Resultat)
    End Function
    ''' <summary>
    ''' Reads the block number of a line that starts with N and returns it as Integer; returns -1
    ''' when the trimmed line does not start with N. Example: "n120 g1" is uppercased to "N120 G1",
    ''' the scan stops at the space and the result is 120.
    ''' </summary>
    Function TrouveValN(ByVal ligneActual As String) As Integer
        ligneActual = ligneActual.ToUpper
        ' Trim removes the added space again along with any leading blanks, so " N5 G0" still
        ' counts as starting with N.
        ligneActual = Trim(ligneActual + " ")
        If Not Mid(ligneActual, 1, 1) = "N" Then Return -1
        Dim i As Integer = 1
        Dim Resultat As String = ""
        Dim okd As Integer
        Do While i < ligneActual.Length
            If okd = 1 Then
                If (Mid(ligneActual, i, 1) = "-" Or _
                    Mid(ligneActual, i, 1) = "1" Or _
                    Mid(ligneActual, i, 1) = "2" Or _
                    Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or _
                    Mid(ligneActual, i, 1) = "5" Or _
                    Mid(ligneActual, i, 1) = "6" Or _
                    Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or _
                    Mid(ligneActual, i, 1) = "9" Or _
                    Mid(ligneActual, i, 1) = "0" Or _
                    Mid(ligneActual, i, 1) = "." Or _
                    Mid(ligneActual, i, 1) = ",") Then
                    Resultat += Mid(ligneActual, i, 1)
                Else
                    GoTo foin
                End If
            End If
            If Mid(ligneActual, i, 1) = "N" Then okd = 1
            i = i + 1
        Loop
foin:   Return trouveval(Resultat)
    End Function
    ''' <summary>
    ''' Returns the number after the second occurrence of the one-character address ref; the first
    ''' occurrence only arms the scan. Example: ref "X" in "X1 X25" passes the first X, reads "25"
    ''' after the second and returns 25. With a single X the result is 0.
    ''' </summary>
    Function TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
        ligneActual = ligneActual.ToUpper
        ' Trailing space as in TrouvevalLigne, so the last real character is still examined.
        ligneActual = ligneActual + " "
        Dim i As Integer
        Dim okString As Boolean = False
        i = 1
        Dim Resultat As String = ""
        Dim okd As Integer
        Do While i < ligneActual.Length
            If okd = 1 Then
                If (Mid(ligneActual, i, 1) = "-" Or _
                    Mid(ligneActual, i, 1) = "1" Or _
                    Mid(ligneActual, i, 1) = "2" Or _
                    Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or _
                    Mid(ligneActual, i, 1) = "5" Or _
                    Mid(ligneActual, i, 1) = "6" Or _
                    Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or _
                    Mid(ligneActual, i, 1) = "9" Or _
                    Mid(ligneActual, i, 1) = "0" Or _
                    Mid(ligneActual, i, 1) = "." Or _
                    Mid(ligneActual, i, 1) = ",") Then
                    Resultat += Mid(ligneActual, i, 1)
                Else
                    GoTo foin
                End If
            End If
            ' Unlike TrouvevalLigne, there is no B exception here and ref is compared as a single
            ' character.
            If Mid(ligneActual, i, 1) = ref Then
                If okString Then okd = 1 Else okString = True
            End If
            i = i + 1
        Loop
foin:   Return trouveval(Resultat)
    End Function
    ''' <summary>
    ''' Converts collected text to Single. A comma becomes a dot so both decimal marks work, and
    ''' empty text becomes "0". Val reads only the leading numeric part, so "1.5.2" gives 1.5 and
    ''' text with no leading number gives 0. The message box only appears if the conversion throws,
    ''' and 0 is returned in that case.
    ''' </summary>
    Function trouveval(ByVal s As String) As Single
        Dim retVar As Single = 0
        Try
            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            retVar = Val(s)
        Catch ex As Exception
            MsgBox("erreur de conversion : " + s)
        End Try
        Return retVar
    End Function
    ''' <summary>
    ''' Normalises one program line for later value reading. The fixed order is: comments removed,
    ''' tool words rewritten, missing zeros filled in, address letters separated by spaces, spaces
    ''' collapsed. Example: "G01X.5Y2" becomes " G1 X0.5 Y2 ".
    ''' </summary>
    Function NettoyeLigne(ByVal SourceText As String) As String
        Dim retVar As String = SourceText
        If retVar = Nothing Then retVar = ""
        ' Under the Heidenhain setting, section keyword lines are returned untouched so they keep
        ' their text.
        If noClean(retVar) = True Then Return retVar
        'on commence par éliminer les retours chariot et les nouvelles lignes
        retVar = retVar.Replace(vbLf, "")
        retVar = retVar.Replace(vbCr, "")
        ' Parenthesised comments go first so their letters stay out of the rewrites below. The
        ' returned text is also uppercased, which the case-sensitive replacements below depend on.
        retVar = REMISEENFORMEsupprimparentheses(retVar)
        ' Tool rewriting runs only on lines containing T, and before the zero fixes and spacing,
        ' so it sees the tool words as written.
        If Not retVar.IndexOf("T") = -1 Then retVar = TrouveM6ligne(retVar)
        ' A value written with no digit before the dot gets a leading zero, so "F.2" becomes
        ' "F0.2".
        retVar = Replace(retVar, "F.", "F0.")
        retVar = Replace(retVar, "P.", "P0.")
        retVar = Replace(retVar, "K.", "K0.")
        retVar = Replace(retVar, "I.", "I0.")
        retVar = Replace(retVar, "J.", "J0.")
        retVar = Replace(retVar, "X.", "X0.")
        retVar = Replace(retVar, "Y.", "Y0.")
        retVar = Replace(retVar, "Z.", "Z0.")
        retVar = Replace(retVar, "C.", "C0.")
        ' Each pass drops one leading zero after N, so up to three are removed: "N0010" becomes
        ' "N010", then "N10".
        retVar = Replace(retVar, "N0", "N")
        retVar = Replace(retVar, "N0", "N")
        retVar = Replace(retVar, "N0", "N")
        If retVar = Nothing Then retVar = ""
        ' Bare axis letters with no value get an explicit zero. The three-letter form must be
        ' replaced before the two-letter pairs below; otherwise "XY" would match first and leave
        ' the Z without a value.
        retVar = Replace(retVar, "XYZ", " X0. Y0. Z0.")
        ' Two-digit G and M codes are shortened so later lookups see one form: "G01" and "G1" both
        ' end as "G1".
        retVar = Replace(retVar, "G01", "G1")
        retVar = Replace(retVar, "G02", "G2")
        retVar = Replace(retVar, "G03", "G3")
        retVar = Replace(retVar, "G00", "G0")
        retVar = Replace(retVar, "M01", "M1")
        retVar = Replace(retVar, "M02", "M2")
        retVar = Replace(retVar, "M03", "M3")
        retVar = Replace(retVar, "M04", "M4")
        retVar = Replace(retVar, "M05", "M5")
        retVar = Replace(retVar, "M06", "M6")
        retVar = Replace(retVar, "M07", "M7")
        retVar = Replace(retVar, "M08", "M8")
        retVar = Replace(retVar, "M09", "M9")
        retVar = Replace(retVar, "XZ", " X0. Z0.")
        retVar = Replace(retVar, "YZ", " Y0. Z0.")
        retVar = Replace(retVar, "YX", " Y0. X0.")
        retVar = Replace(retVar, "XY", " X0. Y0.")
        ' A space goes in front of every G, M, I, J, F, T, D and N, wherever it stands, so "M6T2"
        ' becomes " M6 T2". This is why the value readers can stop at a space.
        retVar = Replace(retVar, "G", " G")
        retVar = Replace(retVar, "M", " M")
        retVar = Replace(retVar, "I", " I")
        retVar = Replace(retVar, "J", " J")
        retVar = Replace(retVar, "F", " F")
        retVar = Replace(retVar, "T", " T")
        retVar = Replace(retVar, "D", " D")
        retVar = Replace(retVar, "N", " N")
        ' ER gets its own space, because the E rule below only inserts a space after a digit or
        ' dot.
        retVar = Replace(retVar, "ER", " ER")
        ' Padding the parentheses keeps any remaining bracket text apart from the neighbouring
        ' words.
        retVar = Replace(retVar, "(", " ( ")
        retVar = Replace(retVar, ")", " ) ")
        retVar = NettoyerLettre(retVar, "R")
        retVar = NettoyerLettre(retVar, "E")
        ' C must be split from a preceding digit before the rename below can see it: "X5C30"
        ' becomes "X5 C30".
        retVar = NettoyerLettre(retVar, "C")
        ' Every C word preceded by a space is renamed, so " C30" becomes " EB-30". Reading it back
        ' with TrouvevalLigne and ref "EB" then gives -30.
        retVar = Replace(retVar, " C", " EB-")
        retVar = NettoyerLettre(retVar, "A")
        retVar = NettoyerLettre(retVar, "X")
        retVar = NettoyerLettre(retVar, "Y")
        retVar = NettoyerLettre(retVar, "Z")
        retVar = NettoyerLettre(retVar, "P")
        retVar = NettoyerLettre(retVar, "Q")
        retVar = NettoyerLettre(retVar, "U")
        retVar = NettoyerLettre(retVar, "V")
        retVar = NettoyerLettre(retVar, "W")
        retVar = NettoyerLettre(retVar, "K")
        retVar = NettoyerLettre(retVar, "S")
        retVar = NettoyerLettre(retVar, "#")
        ' Q, H and L get a space in front in every position, not only after digits.
        retVar = Replace(retVar, "Q", " Q")
        retVar = Replace(retVar, "H", " H")
        retVar = Replace(retVar, "L", " L")
        ' Digits or a dot directly before G get a space, in the same way as NettoyerLettre.
        Dim txt As String = "G"
        retVar = Replace(retVar, "." + txt, ". " + txt)
        retVar = Replace(retVar, "1" + txt, "1 " + txt)
        retVar = Replace(retVar, "2" + txt, "2 " + txt)
        retVar = Replace(retVar, "3" + txt, "3 " + txt)
        retVar = Replace(retVar, "4" + txt, "4 " + txt)
        retVar = Replace(retVar, "5" + txt, "5 " + txt)
        retVar = Replace(retVar, "6" + txt, "6 " + txt)
        retVar = Replace(retVar, "7" + txt, "7 " + txt)
        retVar = Replace(retVar, "8" + txt, "8 " + txt)
        retVar = Replace(retVar, "9" + txt, "9 " + txt)
        retVar = Replace(retVar, "0" + txt, "0 " + txt)
        ' Ensures the line ends in a space, so the final word is always followed by a separator.
        retVar = retVar + " "
        ' Runs of spaces are shortened in two passes: three spaces become two and then one, while
        ' four become three and then two.
        retVar = Replace(retVar, "   ", "  ")
        retVar = Replace(retVar, "  ", " ")

        ' The Heidenhain rewrites run on the spaced text, where "G14 " with its trailing space can
        ' match even at the end of the line.
        If LangArmoire.IndexOf("HENDENHAIN") <> -1 Then retVar = transformeCycleHeidenhain(retVar)
        retVar = UCase(retVar)

        Return retVar
    End Function
    ''' <summary>
    ''' Rewrites tool words into an explicit M6 plus the tool number, so later code sees a tool
    ''' change in one form. Example: "T0303" becomes " M6 T3 ", and the loop below turns "T0305"
    ''' into "M6 T03".
    ''' </summary>
    Function TrouveM6ligne(ByVal str As String) As String
        If LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
            ' For Heidenhain, "T" followed by a number from 1 to 19 and then "ID" is blanked out.
            For i As Integer = 1 To 19
                str = Replace(str, "T" & i & "ID", " ")
            Next
        End If
        ' For Heidenhain and Fagor, a line with a T word and no M6 gets " M6 " appended when its T
        ' value is above 0, so "T5 D5" becomes "T5 D5 M6 ".
        If LangArmoire.IndexOf("HENDENHAIN") <> -1 Or LangArmoire.IndexOf("FAGOR") <> -1 Then
            If Not str.IndexOf("T") = -1 And Not str.IndexOf("M6") <> -1 Then
                If TrouvevalLigne("T", str) > 0 Then str = str + " M6 "
            End If
        End If
        ' These doubled forms hold the tool number twice, and each is replaced by that number
        ' once.
        str = Replace(str, "T202", " M6 T2 ")
        str = Replace(str, "T303", " M6 T3 ")
        str = Replace(str, "T404", " M6 T4 ")
        str = Replace(str, "T505", " M6 T5 ")
        str = Replace(str, "T606", " M6 T6 ")
        str = Replace(str, "T707", " M6 T7 ")
        str = Replace(str, "T808", " M6 T8 ")
        str = Replace(str, "T909", " M6 T9 ")
        str = Replace(str, "T10010", " M6 T10 ")
        str = Replace(str, "T11011", " M6 T11 ")
        str = Replace(str, "T12012", " M6 T12 ")
        str = Replace(str, "T0101", " M6 T1 ")
        str = Replace(str, "T0202", " M6 T2 ")
        str = Replace(str, "T0303", " M6 T3 ")
        str = Replace(str, "T0404", " M6 T4 ")
        str = Replace(str, "T0505", " M6 T5 ")
        str = Replace(str, "T0606", " M6 T6 ")
        str = Replace(str, "T0707", " M6 T7 ")
        str = Replace(str, "T0808", " M6 T8 ")
        str = Replace(str, "T0909", " M6 T9 ")
        str = Replace(str, "T010010", " M6 T10 ")
        str = Replace(str, "T011011", " M6 T11 ")
        str = Replace(str, "T012012", " M6 T12 ")
        str = Replace(str, "T1010", " M6 T10 ")
        str = Replace(str, "T1111", " M6 T11 ")
        str = Replace(str, "T1212", " M6 T12 ")
        str = Replace(str, "T1313", " M6 T13 ")
        str = Replace(str, "T1414", " M6 T14 ")
        str = Replace(str, "T1515", " M6 T15 ")

        ' The suffix from 01 to 19 is built as two-digit text, so i = 7 gives "07".
        Dim idd As String
        For i As Integer = 1 To 19
            idd = i
            If idd.Length = 1 Then idd = "0" + idd
            ' The second pair is dropped and the first is kept with its leading zero. No spaces
            ' are added here; NettoyeLigne adds them afterwards. Because this runs after the fixed
            ' list, pairs such as "T0303" are already gone and have become " M6 T3 ".
            str = Replace(str, "T01" + idd, "M6 T01")
            str = Replace(str, "T02" + idd, "M6 T02")
            str = Replace(str, "T03" + idd, "M6 T03")
            str = Replace(str, "T04" + idd, "M6 T04")
            str = Replace(str, "T05" + idd, "M6 T05")
            str = Replace(str, "T06" + idd, "M6 T06")
            str = Replace(str, "T07" + idd, "M6 T07")
            str = Replace(str, "T08" + idd, "M6 T08")
            str = Replace(str, "T09" + idd, "M6 T09")
            str = Replace(str, "T10" + idd, "M6 T10")
            str = Replace(str, "T11" + idd, "M6 T11")
            str = Replace(str, "T12" + idd, "M6 T12")
            str = Replace(str, "T13" + idd, "M6 T13")
            str = Replace(str, "T14" + idd, "M6 T14")
            str = Replace(str, "T15" + idd, "M6 T15")
            str = Replace(str, "T16" + idd, "M6 T16")
            str = Replace(str, "T17" + idd, "M6 T17")
            str = Replace(str, "T18" + idd, "M6 T18")
        Next
        str = Replace(str, "T101", " M6 T1 ")
        str = Replace(str, "T0112", " M6 T01 ")
        str = Replace(str, "T0212", " M6 T02 ")
        str = Replace(str, "T0312", " M6 T03 ")
        str = Replace(str, "T0412", " M6 T04 ")
        Return str
    End Function
    ''' <summary>
    ''' Cuts a line at the first ";" and returns the text before it: "G1 X5;RAPIDE" gives "G1 X5". A
    ''' line without ";" is returned unchanged, and null becomes an empty string.
    ''' </summary>
    Function NoCommentSiemens(ByVal SourceText As String) As String
        Dim retVar As String = SourceText
        If retVar = Nothing Then retVar = ""
        If Not retVar.IndexOf(";") = -1 Then
            Dim posComment As Integer = retVar.IndexOf(";")
            ' IndexOf is 0-based, so it equals the count of characters before the semicolon, which
            ' is the length Mid takes from position 1.
            retVar = Mid(retVar, 1, posComment)
        End If
        Return retVar
    End Function
    ''' <summary>
    ''' Inserts a space between a digit or dot and the following lettre, so lettre "R" turns
    ''' "X10.5R2" into "X10.5 R2". Letters that follow other letters, or start the line, stay as
    ''' they are. lettre may be several characters, as with "BR".
    ''' </summary>
    Function NettoyerLettre(ByVal Str As String, ByVal lettre As String) As String
        If Str = Nothing Then Str = ""
        If Not Str.IndexOf(lettre) = -1 Then
            Str = Replace(Str, "." + lettre, ". " + lettre)
            Str = Replace(Str, "1" + lettre, "1 " + lettre)
            Str = Replace(Str, "2" + lettre, "2 " + lettre)
            Str = Replace(Str, "3" + lettre, "3 " + lettre)
            Str = Replace(Str, "4" + lettre, "4 " + lettre)
            Str = Replace(Str, "5" + lettre, "5 " + lettre)
            Str = Replace(Str, "6" + lettre, "6 " + lettre)
            Str = Replace(Str, "7" + lettre, "7 " + lettre)
            Str = Replace(Str, "8" + lettre, "8 " + lettre)
            Str = Replace(Str, "9" + lettre, "9 " + lettre)
            Str = Replace(Str, "0" + lettre, "0 " + lettre)
        End If
        Return Str
    End Function
    ''' <summary>
    ''' Normalises a line much like NettoyeLigne, with these differences: no comment removal, no
    ''' Heidenhain steps, and only the fixed tool rewrites of transformeToM6. S always gets a
    ''' leading space here, and spaces inside parentheses are removed instead of added.
    ''' </summary>
    Function NettoyeRealLigne(ByVal SourceText As String) As String
        Dim retVar As String = ""

        retVar = SourceText
        ' Uppercased first, so the case-sensitive replacements below act only on uppercase text.
        retVar = UCase(retVar)
        retVar = retVar.Replace(vbLf, "")
        retVar = retVar.Replace(vbCr, "")

        retVar = Replace(retVar, "F.", "F0.")
        retVar = Replace(retVar, "P.", "P0.")
        retVar = Replace(retVar, "K.", "K0.")
        retVar = Replace(retVar, "I.", "I0.")
        retVar = Replace(retVar, "J.", "J0.")
        retVar = Replace(retVar, "X.", "X0.")
        retVar = Replace(retVar, "Y.", "Y0.")
        retVar = Replace(retVar, "Z.", "Z0.")
        retVar = Replace(retVar, "C.", "C0.")
        retVar = Replace(retVar, "N0", "N")
        retVar = Replace(retVar, "N0", "N")
        retVar = Replace(retVar, "N0", "N")
        ' Tool words are rewritten after the leading-zero fixes and before spaces are inserted.
        retVar = transformeToM6(retVar)
        retVar = Replace(retVar, "XYZ", " X0. Y0. Z0.")
        retVar = Replace(retVar, "G01", "G1")
        retVar = Replace(retVar, "G02", "G2")
        retVar = Replace(retVar, "G03", "G3")
        retVar = Replace(retVar, "G00", "G0")
        retVar = Replace(retVar, "M01", "M1")
        retVar = Replace(retVar, "M02", "M2")
        retVar = Replace(retVar, "M03", "M3")
        retVar = Replace(retVar, "M04", "M4")
        retVar = Replace(retVar, "M05", "M5")
        retVar = Replace(retVar, "M06", "M6")
        retVar = Replace(retVar, "M07", "M7")
        retVar = Replace(retVar, "M08", "M8")
        retVar = Replace(retVar, "M09", "M9")
        retVar = Replace(retVar, "XZ", " X0. Z0.")
        retVar = Replace(retVar, "YZ", " Y0. Z0.")
        retVar = Replace(retVar, "YX", " Y0. X0.")
        retVar = Replace(retVar, "XY", " X0. Y0.")
        retVar = Replace(retVar, "G", " G")
        retVar = Replace(retVar, "M", " M")
        retVar = Replace(retVar, "I", " I")
        retVar = Replace(retVar, "J", " J")
        retVar = Replace(retVar, "F", " F")
        retVar = Replace(retVar, "T", " T")
        retVar = Replace(retVar, "D", " D")
        retVar = Replace(retVar, "S", " S")
        retVar = Replace(retVar, "N", " N")
        retVar = Replace(retVar, "ER", " ER")
        ' Two passes move up to two spaces from after "(" to before it and drop up to two spaces
        ' before ")"; "( A )" becomes " (A)".
        retVar = Replace(retVar, "( ", " (")
        retVar = Replace(retVar, " )", ")")
        retVar = Replace(retVar, "( ", " (")
        retVar = Replace(retVar, " )", ")")
        retVar = Replace(retVar, ".R", ". R")
        retVar = Replace(retVar, "1R", "1 R")
        retVar = Replace(retVar, "2R", "2 R")
        retVar = Replace(retVar, "3R", "3 R")
        retVar = Replace(retVar, "4R", "4 R")
        retVar = Replace(retVar, "5R", "5 R")
        retVar = Replace(retVar, "6R", "6 R")
        retVar = Replace(retVar, "7R", "7 R")
        retVar = Replace(retVar, "8R", "8 R")
        retVar = Replace(retVar, "9R", "9 R")
        retVar = Replace(retVar, "0R", "0 R")
        retVar = Replace(retVar, ".E", ". E")
        retVar = Replace(retVar, "1E", "1 E")
        retVar = Replace(retVar, "2E", "2 E")
        retVar = Replace(retVar, "3E", "3 E")
        retVar = Replace(retVar, "4E", "4 E")
        retVar = Replace(retVar, "5E", "5 E")
        retVar = Replace(retVar, "6E", "6 E")
        retVar = Replace(retVar, "7E", "7 E")
        retVar = Replace(retVar, "8E", "8 E")
        retVar = Replace(retVar, "9E", "9 E")
        retVar = Replace(retVar, "0E", "0 E")
        retVar = Replace(retVar, ".C", ". C")
        retVar = Replace(retVar, "1C", "1 C")
        retVar = Replace(retVar, "2C", "2 C")
        retVar = Replace(retVar, "3C", "3 C")
        retVar = Replace(retVar, "4C", "4 C")
        retVar = Replace(retVar, "5C", "5 C")
        retVar = Replace(retVar, "6C", "6 C")
        retVar = Replace(retVar, "7C", "7 C")
        retVar = Replace(retVar, "8C", "8 C")
        retVar = Replace(retVar, "9C", "9 C")
        retVar = Replace(retVar, "0C", "0 C")
        ' As in NettoyeLigne, C words preceded by a space become "EB-".
        retVar = Replace(retVar, " C", " EB-")
        retVar = Replace(retVar, ".A", ". A")
        retVar = Replace(retVar, "1A", "1 A")
        retVar = Replace(retVar, "2A", "2 A")
        retVar = Replace(retVar, "3A", "3 A")
        retVar = Replace(retVar, "4A", "4 A")
        retVar = Replace(retVar, "5A", "5 A")
        retVar = Replace(retVar, "6A", "6 A")
        retVar = Replace(retVar, "7A", "7 A")
        retVar = Replace(retVar, "8A", "8 A")
        retVar = Replace(retVar, "9A", "9 A")
        retVar = Replace(retVar, "0A", "0 A")
        retVar = Replace(retVar, ".X", ". X")
        retVar = Replace(retVar, "1X", "1 X")
        retVar = Replace(retVar, "2X", "2 X")
        retVar = Replace(retVar, "3X", "3 X")
        retVar = Replace(retVar, "4X", "4 X")
        retVar = Replace(retVar, "5X", "5 X")
        retVar = Replace(retVar, "6X", "6 X")
        retVar = Replace(retVar, "7X", "7 X")
        retVar = Replace(retVar, "8X", "8 X")
        retVar = Replace(retVar, "9X", "9 X")
        retVar = Replace(retVar, "0X", "0 X")
        retVar = Replace(retVar, ".Y", ". Y")
        retVar = Replace(retVar, "1Y", "1 Y")
        retVar = Replace(retVar, "2Y", "2 Y")
        retVar = Replace(retVar, "3Y", "3 Y")
        retVar = Replace(retVar, "4Y", "4 Y")
        retVar = Replace(retVar, "5Y", "5 Y")
        retVar = Replace(retVar, "6Y", "6 Y")
        retVar = Replace(retVar, "7Y", "7 Y")
        retVar = Replace(retVar, "8Y", "8 Y")
        retVar = Replace(retVar, "9Y", "9 Y")
        retVar = Replace(retVar, "0Y", "0 Y")
        retVar = Replace(retVar, ".Z", ". Z")
        retVar = Replace(retVar, "1Z", "1 Z")
        retVar = Replace(retVar, "2Z", "2 Z")
        retVar = Replace(retVar, "3Z", "3 Z")
        retVar = Replace(retVar, "4Z", "4 Z")
        retVar = Replace(retVar, "5Z", "5 Z")
        retVar = Replace(retVar, "6Z", "6 Z")
        retVar = Replace(retVar, "7Z", "7 Z")
        retVar = Replace(retVar, "8Z", "8 Z")
        retVar = Replace(retVar, "9Z", "9 Z")
        retVar = Replace(retVar, "0Z", "0 Z")
        retVar = Replace(retVar, ".P", ". P")
        retVar = Replace(retVar, "1P", "1 P")
        retVar = Replace(retVar, "2P", "2 P")
        retVar = Replace(retVar, "3P", "3 P")
        retVar = Replace(retVar, "4P", "4 P")
        retVar = Replace(retVar, "5P", "5 P")
        retVar = Replace(retVar, "6P", "6 P")
        retVar = Replace(retVar, "7P", "7 P")
        retVar = Replace(retVar, "8P", "8 P")
        retVar = Replace(retVar, "9P", "9 P")
        retVar = Replace(retVar, "0P", "0 P")
        retVar = Replace(retVar, ".Q", ". Q")
        retVar = Replace(retVar, "1Q", "1 Q")
        retVar = Replace(retVar, "2Q", "2 Q")
        retVar = Replace(retVar, "3Q", "3 Q")
        retVar = Replace(retVar, "4Q", "4 Q")
        retVar = Replace(retVar, "5Q", "5 Q")
        retVar = Replace(retVar, "6Q", "6 Q")
        retVar = Replace(retVar, "7Q", "7 Q")
        retVar = Replace(retVar, "8Q", "8 Q")
        retVar = Replace(retVar, "9Q", "9 Q")
        retVar = Replace(retVar, "0Q", "0 Q")
        retVar = Replace(retVar, "Q", " Q")
        retVar = Replace(retVar, "H", " H")
        retVar = Replace(retVar, "L", " L")
        Dim txt As String = "G"
        retVar = Replace(retVar, "." + txt, ". " + txt)
        retVar = Replace(retVar, "1" + txt, "1 " + txt)
        retVar = Replace(retVar, "2" + txt, "2 " + txt)
        retVar = Replace(retVar, "3" + txt, "3 " + txt)
        retVar = Replace(retVar, "4" + txt, "4 " + txt)
        retVar = Replace(retVar, "5" + txt, "5 " + txt)
        retVar = Replace(retVar, "6" + txt, "6 " + txt)
        retVar = Replace(retVar, "7" + txt, "7 " + txt)
        retVar = Replace(retVar, "8" + txt, "8 " + txt)
        retVar = Replace(retVar, "9" + txt, "9 " + txt)
        retVar = Replace(retVar, "0" + txt, "0 " + txt)
        ' Trailing space and the same two-pass space collapse as in NettoyeLigne.
        retVar = retVar + " "
        retVar = Replace(retVar, "   ", "  ")
        retVar = Replace(retVar, "  ", " ")
        Return retVar
    End Function
    ''' <summary>
    ''' Applies only the fixed tool rewrites, for example "T0404" to " M6 T4 ", and leaves a line
    ''' without T untouched.
    ''' </summary>
    Function transformeToM6(ByVal Str As String) As String
        If Not Str.IndexOf("T") = -1 Then
            Str = Replace(Str, "T0101", " M6 T1 ")
            Str = Replace(Str, "T0202", " M6 T2 ")
            Str = Replace(Str, "T0303", " M6 T3 ")
            Str = Replace(Str, "T0404", " M6 T4 ")
            Str = Replace(Str, "T0505", " M6 T5 ")
            Str = Replace(Str, "T0606", " M6 T6 ")
            Str = Replace(Str, "T0707", " M6 T7 ")
            Str = Replace(Str, "T0808", " M6 T8 ")
            Str = Replace(Str, "T0909", " M6 T9 ")
            Str = Replace(Str, "T010010", " M6 T10 ")
            Str = Replace(Str, "T011011", " M6 T11 ")
            Str = Replace(Str, "T012012", " M6 T12 ")
            Str = Replace(Str, "T1010", " M6 T10 ")
            Str = Replace(Str, "T1111", " M6 T11 ")
            Str = Replace(Str, "T1212", " M6 T12 ")
            Str = Replace(Str, "T1313", " M6 T13 ")
            Str = Replace(Str, "T1414", " M6 T14 ")
            Str = Replace(Str, "T1515", " M6 T15 ")
        End If
        Return Str
    End Function
    ''' <summary>
    ''' Heidenhain rewrites on a cleaned line. A space goes before "BR" after a digit or dot, and
    ''' any line containing G20 is replaced entirely by "M4 S3000". G14 followed by a space becomes
    ''' G28 and G74 becomes G83, each padded with spaces. The G20 test runs first, so a replaced
    ''' line no longer contains G14 or G74.
    ''' </summary>
    Function transformeCycleHeidenhain(ByVal Str As String) As String
        Str = NettoyerLettre(Str, "BR")
        If Not Str.IndexOf("G20") = -1 Then Str = "M4 S3000"
        If Not Str.IndexOf("G14 ") = -1 Then Str = Str.Replace("G14", " G28 ")
        If Not Str.IndexOf("G74") = -1 Then Str = Str.Replace("G74", " G83 ")
        Return Str
    End Function
    ''' <summary>
    ''' Tells NettoyeLigne to leave a line as it is. It is true only under the Heidenhain setting,
    ''' for a line that is exactly one of the listed keywords after trimming and uppercasing, or
    ''' that contains one of the three marker texts. Those three contains-checks use the line as
    ''' passed, without uppercasing.
    ''' </summary>
    Function noClean(ByVal str As String) As Boolean
        ' The result stays False unless a check below sets it; assigning to the function name
        ' supplies the return value.
        noClean = False
        If LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
            If str.ToUpper.Trim = "USINAGE" Then noClean = True
            If str.ToUpper.Trim = "PIECE BRUTE" Then noClean = True
            If str.ToUpper.Trim = "TOURELLE" Then noClean = True
            If Not str.IndexOf("SOUS-PROGRAMME") = -1 Then noClean = True
            If Not str.IndexOf("SUBPROGRAM") = -1 Then noClean = True
            If Not str.IndexOf("#CHARIOT") = -1 Then noClean = True
            If str.ToUpper.Trim = "RETURN" Then noClean = True
            If str.ToUpper.Trim = "END" Then noClean = True
        End If
    End Function
    ''' <summary>
    ''' Removes block numbers by deleting every "N" followed by a number, counting from 15000 down
    ''' to 1. The downward count matters: "N125 G1" loses "N125" at 125 and becomes " G1", whereas
    ''' counting up would remove "N1" first and leave "25 G1".
    ''' </summary>
    Function REMISEENFORMEsupprimN(ByVal str As String) As String
        Dim c As String
        Dim i As Long
        c = str
        i = 15000
        Do While i > 0
            c = Replace(c, "N" & i, "")
            i = i - 1
        Loop
        Return c
    End Function
    ''' <summary>
    ''' Removes parenthesised comments by marking their characters and then deleting the marks. The
    ''' text is uppercased first, so a lowercase "a" can only be a mark. Characters that follow "="
    ''' inside parentheses are kept, up to the closing bracket or a line break.
    ''' </summary>
    Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
        Dim ok As Int16
        Dim retour As String
        Dim i As Long
        Dim c As String
        Dim NewString As String
        Dim retourOFF As String
        retour = vbCrLf + vbCrLf
        retourOFF = vbCrLf

        i = 1
        NewString = UCase(str)
        Dim okEgal As Boolean = False
        c = NewString
        ' c keeps the unmasked text, so decisions are taken on the original characters while
        ' NewString is rewritten at the same positions.
        Dim intLen As Long = c.Length

        'supprime les commentaires hors systeme
        Do While i <= intLen
            ' ")" clears the flag before masking, so the closing bracket itself stays in
            ' NewString.
            Select Case Mid(c, CInt(i), 1)
                Case "="
                    okEgal = True
                Case Chr(10), Chr(13), retourOFF
                    okEgal = False
                Case ")"
                    ok = 0
                    okEgal = False
            End Select

            If ok = 1 Then
                If Not okEgal Then
                    ' The replacement keeps the length unchanged, so position i still lines up
                    ' between c and NewString.
                    NewString = Mid(NewString, 1, CInt(i - 1)) + "a" + Mid(NewString, CInt(i + 1))
                End If
            End If
            ' This is tested after masking, so "(" itself is kept and masking starts with the next
            ' character.
            If Mid(c, CInt(i), 1) = "(" Then ok = 1
            i = i + 1

        Loop

        ' Only lines that had a masked comment are rewritten; empty brackets "()" stay.
        If NewString.IndexOf("(a") <> -1 Then
            ' Doubling the first mark leaves a mark next to ")" even for a one-character comment.
            ' "(a)" becomes "(aa)", then "a)", then an empty string. Without it, "(a)" would lose
            ' "(a" and keep ")".
            NewString = Replace(NewString, "(a", "(aa")
            NewString = Replace(NewString, "(a", "")
            NewString = Replace(NewString, "a)", "")
            ' Remaining marks from longer comments are removed last.
            NewString = Replace(NewString, "a", "")
        End If
        Return NewString
    End Function
    ''' <summary>
    ''' Removes text between square brackets together with the brackets, using the same
    ''' mark-and-delete method: "G1[ABC]X5" becomes "G1X5". The result is uppercased, and every "["
    ''' and "]" is removed, paired or not.
    ''' </summary>
    Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
        Dim ok As Int16
        Dim i As Long = 1
        Dim c As String
        Dim NewString As String
        NewString = UCase(str)
        c = NewString
        Dim intLen As Long = c.Length

        'supprime les commentaires entre []
        Do While i <= intLen
            ' "]" is checked before masking and "[" after it, so neither bracket is marked; both
            ' are removed by the replacements below.
            If Mid(c, CInt(i), 1) = "]" Then ok = 0
            If ok = 1 Then
                NewString = Mid(NewString, 1, CInt(i - 1)) + "a" + Mid(NewString, CInt(i + 1))
            End If
            If Mid(c, CInt(i), 1) = "[" Then ok = 1
            i = i + 1
        Loop
        NewString = Replace(NewString, "a", "")
        NewString = Replace(NewString, "[", "")
        NewString = Replace(NewString, "]", "")
        Return NewString
    End Function
    ''' <summary>
    ''' Tests a line against a mask of ";"-separated entries, all of which must hold. "NAME="
    ''' requires NAME in the line, and "P&gt;V" requires parameter P with a value strictly greater
    ''' than V. "A||B" requires A or B, and any other entry requires its own text. An empty mask or
    ''' line, or any exception, gives False. Example: mask "G1;F&gt;100" passes "G1 X5 F200" because
    ''' $F is 200.
    ''' </summary>
    Function MasqueIsOk(ByVal Mask As String, ByVal ValString As String) As Boolean
        ValString = ValString.ToUpper

        Dim filtreDejaFait As Boolean = False

        MasqueIsOk = True

        Try
            If Not Mask = "" And Not ValString = "" Then
                Dim tbrefr() As String = Mask.Split(";")
                For Each refr As String In tbrefr
                    If Not refr.IndexOf("=") = -1 Then
                        Dim nom As String = refr.Replace("=", "").Trim.ToUpper
                        ' This return leaves before the final refill, so ParamsISO keeps its
                        ' earlier contents unless a ">" entry has already rebuilt it.
                        If ValString.IndexOf(nom) = -1 Then Return False
                    End If
                    If Not refr.IndexOf(">") = -1 Then
                        Dim tbrefr2() As String = refr.Split(">")
                        Dim param As String = tbrefr2(0)
                        Dim val As String = tbrefr2(1)
                        ' The table is built at most once per call, and only when a ">" entry
                        ' needs it.
                        If filtreDejaFait = False Then
                            ParamsISO = New Hashtable
                            TrouveParamsLigneCommande(ValString)
                            filtreDejaFait = True
                        End If
                        If ParamsISO.ContainsKey("$" + param) Then
                            Dim val1 As Single = trouveval(ParamsISO.Item("$" + param))
                            ' Equal values fail, so "F>100" rejects F100.
                            If val1 <= trouveval(val) Then MasqueIsOk = False
                        Else
                            MasqueIsOk = False
                        End If
                    End If
                    If Not refr.IndexOf("||") = -1 Then
                        ' Splitting "A||B" on "|" gives three parts with an empty middle one, so
                        ' parts 0 and 2 are the two alternatives.
                        Dim tbrefr8() As String = refr.Split("|")
                        Dim val1 As String = tbrefr8(0)
                        Dim val2 As String = tbrefr8(2)
                        If ValString.IndexOf(val1.Trim.ToUpper) = -1 And ValString.IndexOf(val2.Trim.ToUpper) = -1 Then MasqueIsOk = False
                    End If
                    ' An entry with none of the operators is a plain substring that must be
                    ' present.
                    If refr.IndexOf("=") = -1 And refr.IndexOf(">") = -1 And refr.IndexOf("||") = -1 Then
                        If ValString.IndexOf(refr.Trim.ToUpper) = -1 Then MasqueIsOk = False
                    End If
                Next
            Else
                MasqueIsOk = False
            End If
        Catch ex As Exception
            MasqueIsOk = False
        End Try

        ' The table is refreshed after every call that reaches this point, so callers can read the
        ' line's parameters from ParamsISO even when the mask had no ">" entry.
        If filtreDejaFait = False Then
            ParamsISO = New Hashtable
            TrouveParamsLigneCommande(ValString)
            filtreDejaFait = True
        End If
    End Function
    ''' <summary>
    ''' Splits a line into words and adds each to ParamsISO as "$" plus its letters, mapped to its
    ''' number text. Digits, "." and "-" go to the number and every other character to the letters,
    ''' so "X1Y2" with no space gives "$XY" mapped to "12"; words must therefore be space-separated.
    ''' G0, G1, G2, G3, G80, G90 and G91 are not stored. A repeated key keeps its first value,
    ''' because Add throws and the error is ignored.
    ''' </summary>
    Sub TrouveParamsLigneCommande(ByVal source As String)
        Dim ligne1 As String = ""
        Dim nombre1 As String = ""
        Dim NewString As String = source + " "

        ' Semicolons count as separators and commas as decimal points.
        NewString = NewString.Replace(";", " ")
        NewString = NewString.Replace("  ", " ")
        NewString = NewString.Replace(",", ".")
        Dim i As Integer = 0
        Do While i < NewString.Length
            ' Mid is 1-based while i counts from 0.
            Dim car As String = Mid(NewString, i + 1, 1)
            If car = " " Then
                Dim ok As Boolean = True
                ' These G codes are compared by numeric value, so "G01" and "G1" are both skipped.
                If ligne1 = "G" And trouveval(nombre1) = 0 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 1 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 2 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 3 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 80 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 90 Then ok = False
                If ligne1 = "G" And trouveval(nombre1) = 91 Then ok = False
                Try
                    ' A word with no letters, such as a bare number or the empty word between two
                    ' spaces, is not stored.
                    If Not ligne1 = "" And ok Then
                        ParamsISO.Add("$" + ligne1, nombre1)
                    End If
                Catch ex As Exception

                End Try
                ligne1 = ""
                nombre1 = ""
            Else
                If Not car.IndexOf("1") = -1 Or _
                   Not car.IndexOf("2") = -1 Or _
                   Not car.IndexOf("3") = -1 Or _
                   Not car.IndexOf("4") = -1 Or _
                   Not car.IndexOf("5") = -1 Or _
                   Not car.IndexOf("6") = -1 Or _
                   Not car.IndexOf("7") = -1 Or _
                   Not car.IndexOf("8") = -1 Or _
                   Not car.IndexOf("9") = -1 Or _
                   Not car.IndexOf("0") = -1 Or _
                   Not car.IndexOf(".") = -1 Or _
                   Not car.IndexOf("-") = -1 Then
                    nombre1 += car
                Else
                    ligne1 += car
                End If
            End If
            i = i + 1
        Loop
    End Sub
End Module
