' Normalizes single lines of CNC program text into upper-case, space-separated words, reads
' numeric word values back out of them, and picks profile points or entities near a mouse
' position. Text goes through NettoyeLigne, or the lighter NettoyeRealLigne, which chain comment
' removal, tool-change rewriting, digit/letter splitting by nettoyerLettre, parameter renaming in
' nettoyerParams and, for one controller, transformeCycleHeidenhain. TrouvevalLigne, TrouveValN
' and TrouvevalLignebis then scan that output and pass the collected digits to trouveval. Shared
' state is the CEngineLathe given to the constructor: its LangArmoire picks controller-specific
' branches, and its Entitys list is searched by the picking methods. The readers stop at the first
' character that cannot belong to a number, so they rely on the spaced output of the cleaners.
Imports MachiningEstimate.FAST_CNC_Lathe

Namespace FAST_CNC_Lathe

    Public Class CFunctionTools
        ''' <summary>
        ''' Engine read by most methods: LangArmoire for controller tests, Entitys and FunctionGeo
        ''' for picking. Nothing here checks it for Nothing, so New must receive a live engine.
        ''' </summary>
        Public EngineLathe As CEngineLathe
        Public Sub New(ByVal EL As CEngineLathe)
            EngineLathe = EL
        End Sub

        ''' <summary>
        ''' Returns the number written after the first occurrence of ref, or 0 when ref is absent.
        ''' Example: ref "X" and line "g1 x-12,5 z3" becomes "G1 X-12,5 Z3 ", collects "-12,5" and
        ''' returns -12.5. The first match wins even with no digits after it, so "TOOL T5" read with
        ''' "T" gives 0. ref itself is not upper-cased.
        ''' </summary>
        Public Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
            Dim i As Integer
            Dim etat As Integer
            Dim ch As String
            Dim valretour As Single
            If ligneActual Is Nothing Then ligneActual = ""
            ligneActual = ligneActual.ToUpper()

            ' The trailing space lets the bound i < Length still reach every original character
            ' and ends a number that closes the line.
            ligneActual &= " "
            i = 1
            ch = ""
            While i < ligneActual.Length
                ' Once ref has been seen, digits, '-', '.' and ',' are collected, and any other
                ' character ends the scan.
                If etat = 1 Then

                    If Mid(ligneActual, i, 1) = "-" Or Mid(ligneActual, i, 1) = "1" Or Mid(ligneActual, i, 1) = "2" Or Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or Mid(ligneActual, i, 1) = "5" Or Mid(ligneActual, i, 1) = "6" Or Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or Mid(ligneActual, i, 1) = "9" Or Mid(ligneActual, i, 1) = "0" Or Mid(ligneActual, i, 1) = "." _
                    Or Mid(ligneActual, i, 1) = "," Then

                        ch = ch & Mid(ligneActual, i, 1)

                    Else


                        GoTo exitloop
                    End If
                End If
                ' This test runs after the collecting step, so the letter's own position is never
                ' collected. A one-letter ref followed by B is ignored, which keeps "E" from
                ' reading the EB words that NettoyeLigne writes.
                If Mid(ligneActual, i, 1) = Mid(ref, 1, 0 + ref.Length) And ref.Length = 1 Then
                    If Mid(ligneActual, i + 1, 1) <> "B" Then etat = 1
                End If
                ' A two-character ref such as "EB" is matched as a pair, and i skips its second
                ' character so the number starts right after it.
                If Mid(ligneActual, i, 2) = Mid(ref, 1, 0 + ref.Length) And ref.Length = 2 Then

                    etat = 1
                    i = i + 1
                End If

                i = i + 1
            End While
exitloop:
            ' With nothing collected, ch is empty and trouveval turns it into 0, so an absent word
            ' and a zero value give the same result.
            valretour = trouveval(ch)

            Return valretour

        End Function
        ''' <summary>
        ''' Reads the block number of a line whose trimmed, upper-cased form starts with N, and
        ''' returns -1 for any other line. "n0120 g1" gives "0120", then 120. The Single from
        ''' trouveval is converted implicitly to Integer, so a fractional value is rounded.
        ''' </summary>
        Public Function TrouveValN(ByVal ligneActual As String) As Integer

            Dim i As Integer
            Dim etat As Integer
            Dim ch As String
            Dim valRetour As Integer
            ligneActual = ligneActual.ToUpper()
            ligneActual = Trim(ligneActual) & " "
            If Mid(ligneActual, 1, 1) <> "N" Then

                Return -1
            End If
            i = 1
            ch = ""
            While i < ligneActual.Length
                If etat = 1 Then

                    If Mid(ligneActual, i, 1) = "-" Or Mid(ligneActual, i, 1) = "1" Or Mid(ligneActual, i, 1) = "2" Or Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or Mid(ligneActual, i, 1) = "5" Or Mid(ligneActual, i, 1) = "6" Or Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or Mid(ligneActual, i, 1) = "9" Or Mid(ligneActual, i, 1) = "0" Or Mid(ligneActual, i, 1) = "." _
                    Or Mid(ligneActual, i, 1) = "," Then

                        ch = ch & Mid(ligneActual, i, 1)

                    Else


                        GoTo exitloop
                    End If
                End If
                ' Every N sets etat, but the scan stops at the first non-numeric character after
                ' the leading N, so only that N matters.
                If Mid(ligneActual, i, 1) = "N" Then

                    etat = 1
                End If
                i = i + 1
            End While

exitloop:

            valRetour = trouveval(ch)

            Return valRetour
        End Function

        ''' <summary>
        ''' Like TrouvevalLigne, but reads the value after the second occurrence of a one-character
        ''' ref; the first occurrence only sets premier, and no B exception applies. "G1 X10 X20"
        ''' with ref "X" returns 20, and a line with a single X returns 0. A longer ref never equals
        ''' the one-character Mid, so it always yields 0.
        ''' </summary>
        Public Function TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
            Dim i As Integer
            Dim etat As Integer
            Dim premier As Boolean = False
            Dim ch As String
            Dim valretour As Single

            ligneActual = ligneActual.ToUpper()


            ligneActual &= " "
            i = 1
            ch = ""
            While i < ligneActual.Length
                If etat = 1 Then

                    If Mid(ligneActual, i, 1) = "-" Or Mid(ligneActual, i, 1) = "1" Or Mid(ligneActual, i, 1) = "2" Or Mid(ligneActual, i, 1) = "3" Or _
                    Mid(ligneActual, i, 1) = "4" Or Mid(ligneActual, i, 1) = "5" Or Mid(ligneActual, i, 1) = "6" Or Mid(ligneActual, i, 1) = "7" Or _
                    Mid(ligneActual, i, 1) = "8" Or Mid(ligneActual, i, 1) = "9" Or Mid(ligneActual, i, 1) = "0" Or Mid(ligneActual, i, 1) = "." _
                    Or Mid(ligneActual, i, 1) = "," Then

                        ch = ch & Mid(ligneActual, i, 1)

                    Else


                        GoTo exitloop
                    End If
                End If
                If Mid(ligneActual, i, 1) = ref Then
                    If premier = True Then
                        etat = 1
                    Else
                        premier = True
                    End If
                End If

                i = i + 1
            End While
exitloop:
            valretour = trouveval(ch)

            Return valretour

        End Function

        ''' <summary>
        ''' Commas become dots, so "12,5" reads as 12.5, and empty text becomes "0". Val reads only
        ''' the leading numeric part, so "1.2.3" gives 1.2. If anything throws, a message box shows
        ''' the text and the function returns its default, 0.
        ''' </summary>
        Public Function trouveval(ByVal s As String) As Single

            Try
                s = Replace(s, ",", ".")
                If s = "" Then s = "0"

                trouveval = CSng(Val(s))

            Catch ex As Exception
                MsgBox("erreur de conversion : " & s)

            End Try

        End Function

        ''' <summary>
        ''' Returns the line upper-cased, with words split apart by spaces and a trailing space.
        ''' Heading lines accepted by noClean come back unchanged. The steps below depend on their
        ''' order.
        ''' </summary>
        Public Function NettoyeLigne(ByVal SourceText As String) As String
            Dim i As Integer

            NettoyeLigne = SourceText

            If noClean(NettoyeLigne) = True Then Return SourceText

            If NettoyeLigne Is Nothing Then NettoyeLigne = ""
            NettoyeLigne = NettoyeLigne.Replace(vbLf, "")
            NettoyeLigne = NettoyeLigne.Replace(vbCr, "")

            ' Comments in parentheses go first, so characters inside them cannot trigger the tool
            ' or spacing rules below; this call also upper-cases the line.
            NettoyeLigne = REMISEENFORMEsupprimparentheses(NettoyeLigne)

            ' Tool words are rewritten before G/M zeros are dropped and before spaces are
            ' inserted, because TrouveM6ligne matches packed forms such as T0101.
            If NettoyeLigne.IndexOf("T") <> -1 Then NettoyeLigne = TrouveM6ligne(NettoyeLigne)

            ' Values written as ".5" get a leading zero, so "F.2" becomes "F0.2".
            NettoyeLigne = Replace(NettoyeLigne, "F.", "F0.")
            NettoyeLigne = Replace(NettoyeLigne, "P.", "P0.")
            NettoyeLigne = Replace(NettoyeLigne, "K.", "K0.")
            NettoyeLigne = Replace(NettoyeLigne, "I.", "I0.")
            NettoyeLigne = Replace(NettoyeLigne, "J.", "J0.")
            NettoyeLigne = Replace(NettoyeLigne, "X.", "X0.")
            NettoyeLigne = Replace(NettoyeLigne, "Y.", "Y0.")
            NettoyeLigne = Replace(NettoyeLigne, "Z.", "Z0.")
            NettoyeLigne = Replace(NettoyeLigne, "C.", "C0.")
            ' Three passes strip up to three leading zeros of a block number: "N0010" becomes
            ' "N010", then "N10".
            NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
            NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
            NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
            ' Replace from Microsoft.VisualBasic returns Nothing for an empty input, so an empty
            ' line is turned back into an empty string.
            If NettoyeLigne Is Nothing Then NettoyeLigne = ""
            ' Bare axis letters are expanded to zero values. "XYZ" must be handled before the
            ' pairs further down, or "XY" would consume its first two letters.
            NettoyeLigne = Replace(NettoyeLigne, "XYZ", " X0. Y0. Z0.")
            NettoyeLigne = Replace(NettoyeLigne, "G01", "G1")
            NettoyeLigne = Replace(NettoyeLigne, "G02", "G2")
            NettoyeLigne = Replace(NettoyeLigne, "G03", "G3")
            NettoyeLigne = Replace(NettoyeLigne, "G00", "G0")

            NettoyeLigne = Replace(NettoyeLigne, "M01", "M1")
            NettoyeLigne = Replace(NettoyeLigne, "M02", "M2")
            NettoyeLigne = Replace(NettoyeLigne, "M03", "M3")
            NettoyeLigne = Replace(NettoyeLigne, "M04", "M4")
            NettoyeLigne = Replace(NettoyeLigne, "M05", "M5")

            NettoyeLigne = Replace(NettoyeLigne, "M06", "M6")

            NettoyeLigne = Replace(NettoyeLigne, "M07", "M7")
            NettoyeLigne = Replace(NettoyeLigne, "M08", "M8")
            NettoyeLigne = Replace(NettoyeLigne, "M09", "M9")

            NettoyeLigne = Replace(NettoyeLigne, "XZ", " X0. Z0.")
            NettoyeLigne = Replace(NettoyeLigne, "YZ", " Y0. Z0.")
            NettoyeLigne = Replace(NettoyeLigne, "YX", " Y0. X0.")
            NettoyeLigne = Replace(NettoyeLigne, "XY", " X0. Y0.")
            NettoyeLigne = Replace(NettoyeLigne, "G", " G")
            NettoyeLigne = Replace(NettoyeLigne, "M", " M")

            NettoyeLigne = Replace(NettoyeLigne, "I", " I")
            NettoyeLigne = Replace(NettoyeLigne, "J", " J")
            NettoyeLigne = Replace(NettoyeLigne, "F", " F")

            NettoyeLigne = Replace(NettoyeLigne, "T", " T")
            NettoyeLigne = Replace(NettoyeLigne, "D", " D")
            NettoyeLigne = Replace(NettoyeLigne, "N", " N")

            NettoyeLigne = Replace(NettoyeLigne, "ER", " ER")

            NettoyeLigne = Replace(NettoyeLigne, "(", " ( ")
            NettoyeLigne = Replace(NettoyeLigne, ")", " ) ")

            ' nettoyerLettre splits a letter only from a preceding digit, dot or '=', so a letter
            ' that already starts a word is left alone.
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "R")

            NettoyeLigne = nettoyerLettre(NettoyeLigne, "E")
            ' Only on lines holding "G1 ", every " C" becomes " EB-", so "C2" turns into "EB-2".
            ' TrouvevalLigne("E") skips these, and TrouvevalLigne("EB") reads -2.
            If NettoyeLigne.IndexOf("G1 ") <> -1 Then
                NettoyeLigne = nettoyerLettre(NettoyeLigne, "C")
                NettoyeLigne = Replace(NettoyeLigne, " C", " EB-")

            End If
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "A")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "B")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "C")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "X")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "Y")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "Z")

            NettoyeLigne = nettoyerLettre(NettoyeLigne, "P")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "Q")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "R")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "U")

            NettoyeLigne = nettoyerLettre(NettoyeLigne, "K")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "S")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "#")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "H")

            Dim s As String
            s = "G"

            NettoyeLigne = Replace(NettoyeLigne, "." & s, ". " & s)

            NettoyeLigne = Replace(NettoyeLigne, "1" & s, "1 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "2" & s, "2 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "3" & s, "3 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "4" & s, "4 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "5" & s, "5 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "6" & s, "6 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "7" & s, "7 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "8" & s, "8 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "9" & s, "9 " & s)
            NettoyeLigne = Replace(NettoyeLigne, "0" & s, "0 " & s)

            NettoyeLigne = nettoyerLettre(NettoyeLigne, "L")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "<")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, ">")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "=")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "#")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "-")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "+")
            ' "-L" is turned into " - L", which gives the L the leading space that nettoyerParams'
            ' " L<n> " pattern needs.
            NettoyeLigne = Replace(NettoyeLigne, "-L", " - L")

            NettoyeLigne = nettoyerParams(NettoyeLigne)

            ' Run again because nettoyerParams writes new joins such as "#12=5", which this pass
            ' turns into "#12 =5".
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "<")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, ">")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "=")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "#")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "-")
            NettoyeLigne = nettoyerLettre(NettoyeLigne, "+")

            ' Space collapsing is two single Replace passes: a run of three spaces ends as one,
            ' and a run of four ends as two.
            NettoyeLigne = NettoyeLigne & " "
            NettoyeLigne = Replace(NettoyeLigne, "   ", "  ")
            NettoyeLigne = Replace(NettoyeLigne, "  ", " ")
            ' transformeCycleHeidenhain runs after collapsing, so spaces it introduces stay as
            ' they are.
            If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
                NettoyeLigne = transformeCycleHeidenhain(NettoyeLigne)
            End If
            NettoyeLigne = UCase(NettoyeLigne)
        End Function


        ''' <summary>
        ''' Rewrites tool words so that each gets an explicit M6 word before the tool number:
        ''' "T0303" becomes " M6 T3 ", "T202" becomes " M6 T2 ", and "T0105" becomes "M6 T01",
        ''' dropping the trailing pair. Expects upper-case text.
        ''' </summary>
        Public Function TrouveM6ligne(ByVal str As String) As String
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim s1, s2 As String
            ' Under the LangArmoire marker that also gates transformeCycleHeidenhain, words
            ' "T<n>ID" for n from 1 to 19 are blanked before any tool test.
            If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then

                For j = 1 To 19
                    str = Replace(str, "T" & j & "ID", " ")
                Next


            End If
            ' For the two controllers tested here, a line with a T but no M6 gets " M6 " appended
            ' when its T value is above 0. "T5" becomes "T5 M6 ", while "T0" is left alone.
            If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Or EngineLathe.LangArmoire.IndexOf("FAGOR") <> -1 Then

                If str.IndexOf("T") <> -1 And str.IndexOf("M6") = -1 Then
                    If TrouvevalLigne("T", str) > 0 Then
                        str = str & " M6 "
                    End If

                End If
            End If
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


            ' Only when no M6 exists yet, "T<n> D<n>" or "T<n>D<n>" with equal numbers from 1 to
            ' 24 gets an M6 prefix; "T3 D1" is left unchanged.
            If str.IndexOf("M6") = -1 Then
                If str.IndexOf("T") <> -1 Then

                    For i = 1 To 24
                        s1 = i
                        str = Replace(str, "T" & s1 & " D" & s1, " M6 T" & s1 & " D" & s1)
                        str = Replace(str, "T" & s1 & "D" & s1, " M6 T" & s1 & " D" & s1)
                    Next
                End If
            End If
            ' For each two-digit suffix from 01 to 24, a four-digit word with tool 01 to 18
            ' becomes "M6 T<tool>" and keeps the zero-padded tool. This runs whether or not an M6
            ' was already present.
            For i = 1 To 24
                s1 = i
                If s1.Length = 1 Then s1 = "0" & s1
                str = Replace(str, "T01" & s1, "M6 T01")
                str = Replace(str, "T02" & s1, "M6 T02")
                str = Replace(str, "T03" & s1, "M6 T03")
                str = Replace(str, "T04" & s1, "M6 T04")
                str = Replace(str, "T05" & s1, "M6 T05")
                str = Replace(str, "T06" & s1, "M6 T06")
                str = Replace(str, "T07" & s1, "M6 T07")
                str = Replace(str, "T08" & s1, "M6 T08")
                str = Replace(str, "T09" & s1, "M6 T09")
                str = Replace(str, "T10" & s1, "M6 T10")
                str = Replace(str, "T11" & s1, "M6 T11")
                str = Replace(str, "T12" & s1, "M6 T12")
                str = Replace(str, "T13" & s1, "M6 T13")
                str = Replace(str, "T14" & s1, "M6 T14")
                str = Replace(str, "T15" & s1, "M6 T15")
                str = Replace(str, "T16" & s1, "M6 T16")
                str = Replace(str, "T17" & s1, "M6 T17")
                str = Replace(str, "T18" & s1, "M6 T18")
            Next
            str = Replace(str, "T101", " M6 T1 ")
            str = Replace(str, "T0112", " M6 T01 ")
            str = Replace(str, "T0212", " M6 T02 ")
            str = Replace(str, "T0312", " M6 T03 ")
            str = Replace(str, "T0412", " M6 T04 ")

            Return str
        End Function
        ''' <summary>
        ''' Cuts the line at its first ';': "G1 X5 ;END" gives "G1 X5 ". IndexOf is 0-based, so
        ''' passing it as Mid's length keeps exactly the characters before ';', and a line that
        ''' starts with ';' becomes empty.
        ''' </summary>
        Public Function NoCommentSiemens(ByVal SourceText As String) As String
            Dim I As Integer
            Dim strligne As String

            strligne = SourceText
            If strligne Is Nothing Then strligne = ""
            If strligne.IndexOf(";") <> -1 Then

                I = strligne.IndexOf(";")
                strligne = Mid(strligne, 1, I)

            End If
            Return strligne
        End Function


        ''' <summary>
        ''' A lighter variant of NettoyeLigne with no heading check, no comment removal and no
        ''' controller cycle step. Tool words go through transformeToM6 only, S is split too, C
        ''' always becomes EB- whatever the G code, and parentheses are pulled onto the next or
        ''' previous word instead of being padded.
        ''' </summary>
        Public Function NettoyeRealLigne(ByVal SourceText As String) As String

            Dim strligne As String

            strligne = SourceText
            If strligne Is Nothing Then strligne = ""
            strligne = strligne.Replace(vbLf, "")
            strligne = strligne.Replace(vbCr, "")

            strligne = Replace(strligne, "F.", "F0.")
            strligne = Replace(strligne, "P.", "P0.")
            strligne = Replace(strligne, "K.", "K0.")
            strligne = Replace(strligne, "I.", "I0.")
            strligne = Replace(strligne, "J.", "J0.")
            strligne = Replace(strligne, "X.", "X0.")
            strligne = Replace(strligne, "Y.", "Y0.")
            strligne = Replace(strligne, "Z.", "Z0.")
            strligne = Replace(strligne, "C.", "C0.")
            strligne = Replace(strligne, "N0", "N")
            strligne = Replace(strligne, "N0", "N")
            strligne = Replace(strligne, "N0", "N")
            strligne = transformeToM6(strligne)
            strligne = Replace(strligne, "XYZ", " X0. Y0. Z0.")
            strligne = Replace(strligne, "G01", "G1")
            strligne = Replace(strligne, "G02", "G2")
            strligne = Replace(strligne, "G03", "G3")
            strligne = Replace(strligne, "G00", "G0")

            strligne = Replace(strligne, "M01", "M1")
            strligne = Replace(strligne, "M02", "M2")
            strligne = Replace(strligne, "M03", "M3")
            strligne = Replace(strligne, "M04", "M4")
            strligne = Replace(strligne, "M05", "M5")
            strligne = Replace(strligne, "M06", "M6")
            strligne = Replace(strligne, "M07", "M7")
            strligne = Replace(strligne, "M08", "M8")
            strligne = Replace(strligne, "M09", "M9")

            strligne = Replace(strligne, "XZ", " X0. Z0.")
            strligne = Replace(strligne, "YZ", " Y0. Z0.")
            strligne = Replace(strligne, "YX", " Y0. X0.")
            strligne = Replace(strligne, "XY", " X0. Y0.")
            strligne = Replace(strligne, "G", " G")
            strligne = Replace(strligne, "M", " M")

            strligne = Replace(strligne, "I", " I")
            strligne = Replace(strligne, "J", " J")
            strligne = Replace(strligne, "F", " F")

            strligne = Replace(strligne, "T", " T")
            strligne = Replace(strligne, "D", " D")
            strligne = Replace(strligne, "S", " S")
            strligne = Replace(strligne, "N", " N")

            strligne = Replace(strligne, "ER", " ER")
            ' Each pair runs twice, so '(' and ')' close up across as many as two spaces: "x  )"
            ' becomes "x )", then "x)".
            strligne = Replace(strligne, "( ", " (")
            strligne = Replace(strligne, " )", ")")
            strligne = Replace(strligne, "( ", " (")
            strligne = Replace(strligne, " )", ")")

            strligne = nettoyerLettre(strligne, "R")
            strligne = nettoyerLettre(strligne, "E")

            strligne = nettoyerLettre(strligne, "C")
            strligne = Replace(strligne, " C", " EB-")

            strligne = nettoyerLettre(strligne, "A")

            strligne = nettoyerLettre(strligne, "X")
            strligne = nettoyerLettre(strligne, "Y")
            strligne = nettoyerLettre(strligne, "Z")

            strligne = nettoyerLettre(strligne, "P")
            strligne = nettoyerLettre(strligne, "Q")
            strligne = Replace(strligne, "Q", " Q")

            strligne = Replace(strligne, "H", " H")

            strligne = nettoyerLettre(strligne, "G")


            strligne = nettoyerLettre(strligne, "L")

            strligne = nettoyerLettre(strligne, "<")
            strligne = nettoyerLettre(strligne, ">")
            strligne = nettoyerLettre(strligne, "=")
            strligne = nettoyerLettre(strligne, "#")
            strligne = nettoyerLettre(strligne, "-")
            strligne = nettoyerLettre(strligne, "+")
            strligne = Replace(strligne, "-L", " - L")

            strligne = nettoyerParams(strligne)

            strligne = nettoyerLettre(strligne, "<")
            strligne = nettoyerLettre(strligne, ">")
            strligne = nettoyerLettre(strligne, "=")
            strligne = nettoyerLettre(strligne, "#")
            strligne = nettoyerLettre(strligne, "-")
            strligne = nettoyerLettre(strligne, "+")

            strligne = strligne & " "

            strligne = Replace(strligne, "   ", "  ")
            strligne = Replace(strligne, "  ", " ")

            strligne = UCase(strligne)
            Return strligne

        End Function

        ''' <summary>
        ''' Only when LangArmoire equals this controller string exactly, unlike the IndexOf tests
        ''' elsewhere, are L parameters renamed with '#'. " L12 " becomes " #12 ", and "L12=5"
        ''' becomes "#12=5". Numbers from 200 down to 0 are tried, and each pattern needs a space,
        ''' '=', '&lt;' or '&gt;' right after the number. An L directly after E, I, J, K, F, X, Y,
        ''' Z, "EA", "=", "- " or "G79 " also becomes '#', so "XL5" gives "X#5".
        ''' </summary>
        Function nettoyerParams(ByVal str As String) As String
            Dim i As Integer
            If str Is Nothing Then str = ""
            If EngineLathe.LangArmoire = "NUM" Then
                If str.IndexOf("L") <> -1 Then


                    For i = 200 To 0 Step -1
                        If str.IndexOf("L" & i) <> -1 Then
                            str = Replace(str, " L" & i & " ", " #" & i & " ")
                            str = Replace(str, "L" & i & "=", "#" & i & "=")
                            str = Replace(str, "L" & i & " =", "#" & i & " =")
                            str = Replace(str, "L" & i & ">", "#" & i & ">")
                            str = Replace(str, "L" & i & " >", "#" & i & " >")
                            str = Replace(str, "L" & i & "<", "#" & i & "<")
                            str = Replace(str, "L" & i & " <", "#" & i & " <")
                        End If
                    Next


                    str = Replace(str, "EL", "E#")
                    str = Replace(str, "IL", "I#")
                    str = Replace(str, "JL", "J#")
                    str = Replace(str, "KL", "K#")
                    str = Replace(str, "FL", "F#")
                    str = Replace(str, "XL", "X#")
                    str = Replace(str, "YL", "Y#")
                    str = Replace(str, "ZL", "Z#")
                    str = Replace(str, "=L", " = #")

                    str = Replace(str, "- L", " - #")

                    If str.IndexOf("G79") <> -1 Then str = Replace(str, "G79 L", "G79 #")
                    str = Replace(str, "EAL", "EA#")
                End If

            End If
            Return str
        End Function


        ''' <summary>
        ''' Inserts a space before lettre wherever it directly follows a digit, a dot or '=': with
        ''' "Z", "X10.5Z3" becomes "X10.5 Z3". Returns at once when lettre is absent. A second call
        ''' changes nothing, because the letter is then preceded by a space. lettre may be several
        ''' characters long, as with "BR".
        ''' </summary>
        Function nettoyerLettre(ByVal str As String, ByVal lettre As String) As String
            If str Is Nothing Then str = ""
            If str.IndexOf(lettre) = -1 Then Return str

            str = Replace(str, "." & lettre, ". " & lettre)

            str = Replace(str, "1" & lettre, "1 " & lettre)
            str = Replace(str, "2" & lettre, "2 " & lettre)
            str = Replace(str, "3" & lettre, "3 " & lettre)
            str = Replace(str, "4" & lettre, "4 " & lettre)
            str = Replace(str, "5" & lettre, "5 " & lettre)
            str = Replace(str, "6" & lettre, "6 " & lettre)
            str = Replace(str, "7" & lettre, "7 " & lettre)
            str = Replace(str, "8" & lettre, "8 " & lettre)
            str = Replace(str, "9" & lettre, "9 " & lettre)
            str = Replace(str, "0" & lettre, "0 " & lettre)

            str = Replace(str, "=" & lettre, "= " & lettre)
            Return str
        End Function

        ''' <summary>
        ''' Uses the same doubled tool/offset patterns as TrouveM6ligne, so "T0404" gives " M6 T4 ",
        ''' but with no controller test and no three-digit forms. A line without T is returned
        ''' unchanged.
        ''' </summary>
        Function transformeToM6(ByVal Str As String) As String


            If Str.IndexOf("T") <> -1 Then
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
        ''' Splits "BR" from a preceding number, then maps cycle codes: "G14 " becomes " G28 " and
        ''' "G74" becomes " G83 ". A G20 line no longer holds these codes after it is replaced. The
        ''' inserted spaces can leave double spaces, because collapsing has already run, and the
        ''' replaced G20 line has no trailing space.
        ''' </summary>
        Function transformeCycleHeidenhain(ByVal Str As String) As String

            Str = nettoyerLettre(Str, "BR")
            ' A line holding G20 is replaced by a fixed spindle command.
            If Str.IndexOf("G20") <> -1 Then Str = "M4 S3000"
            If Str.IndexOf("G14 ") <> -1 Then Str = Str.Replace("G14", " G28 ")
            If Str.IndexOf("G74") <> -1 Then Str = Str.Replace("G74", " G83 ")

            Return Str

        End Function

        ''' <summary>
        ''' Returns True only under the LangArmoire marker, for lines that are exactly one of the
        ''' listed section words once trimmed and upper-cased, or that contain the subprogram or
        ''' "#CHARIOT" texts. Those three contains-tests are case-sensitive on the raw line. In
        ''' every other case the default False is returned.
        ''' </summary>
        Function noClean(ByVal str As String) As Boolean
            noClean = False
            If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
                If str.ToUpper.Trim = "USINAGE" Then Return True
                If str.ToUpper.Trim = "PIECE BRUTE" Then Return True
                If str.ToUpper.Trim = "TOURELLE" Then Return True
                If str.IndexOf("SOUS-PROGRAMME") <> -1 Then Return True
                If str.IndexOf("SUBPROGRAM") <> -1 Then Return True
                If str.IndexOf("#CHARIOT") <> -1 Then Return True
                If str.ToUpper.Trim = "RETURN" Then Return True
                If str.ToUpper.Trim = "END" Then Return True

            End If

        End Function
        ''' <summary>
        ''' Removes every "N" followed by a number from 15000 down to 1, wherever it appears. The
        ''' descending order matters: "N120 G1" loses "N120" whole, whereas starting at 1 would
        ''' leave "20 G1". "N0" is never matched.
        ''' </summary>
        Function REMISEENFORMEsupprimN(ByVal str As String) As String
            Dim Retourligne As String
            Retourligne = str
            Dim i As Long
            For i = 15000 To 1 Step -1

                Retourligne = Replace(Retourligne, "N" & i, "")

            Next
            Return Retourligne

        End Function

        ''' <summary>
        ''' Removes parenthesised comments and upper-cases the line. Characters inside parentheses
        ''' are overwritten with a lower-case 'a', which cannot occur in the upper-cased text, and
        ''' then the markers and brackets are stripped: "G1 (NOTE) X5" becomes "G1 (aaaa) X5", and
        ''' finally "G1  X5".
        ''' </summary>
        Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
            Dim accolade As Short
            Dim j As Long
            Dim i As Long
            Dim message As String
            Dim fintexte As Long
            Dim Valide As Boolean
            Dim Str2 As String
            Dim ch As String

            message = vbCrLf & vbCrLf

            j = 1

            Str2 = UCase(str)

            Valide = False

            fintexte = Str2.Length
            ' Overwriting a character keeps the length unchanged, so fintexte and j stay valid
            ' while Str2 is edited.
            While j <= fintexte
                ch = Mid$(Str2, j, 1)

                ' Valide is set by '=' and cleared only by ')' or a line break. Text after an '='
                ' inside a parenthesis is therefore kept, and a parenthesis that follows an
                ' earlier '=' stays whole: "X=1 (C)" keeps "(C)".
                If ch = "=" Then Valide = True
                If ch = vbLf Or ch = vbCr Or ch = vbCrLf Then Valide = False

                ' ')' is handled before the overwrite test and '(' after it, so neither bracket is
                ' ever overwritten.
                If ch = ")" Then
                    accolade = 0
                    Valide = False
                End If

                If accolade = 1 Then
                    If Not Valide Then Str2 = Mid(Str2, 1, j - 1) & "a" & Mid(Str2, j + 1)
                End If


                If ch = "(" Then
                    accolade = 1
                End If

                j = j + 1
            End While

            'FIN REMOVE PARENTHESES *****************************************************
            If Str2.IndexOf("(a") <> -1 Then

                ' Stripping runs only when a marker directly follows '('. A comment that starts
                ' with '=', or an empty "()", keeps its brackets.
                Str2 = Replace(Str2, "(a", "(aa")

                Str2 = Replace(Str2, "(a", "")

                Str2 = Replace(Str2, "a)", "")
                Str2 = Replace(Str2, "a", "")

            End If

            REMISEENFORMEsupprimparentheses = Str2

        End Function

        ''' <summary>
        ''' Removes square-bracket groups completely, with no '=' exception. Every character between
        ''' '[' and ']' becomes 'a', and then all 'a', '[' and ']' are deleted, so "X[A+1]5" becomes
        ''' "X5".
        ''' </summary>
        Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
            Dim accolade As Short
            Dim j As Long
            Dim i As Long

            Dim fintexte As Long
            Dim Str2 As String
            Dim ch As String

            j = 1

            Str2 = UCase(str)


            fintexte = Str2.Length

            While j <= fintexte
                ch = Mid$(Str2, j, 1)

                If ch = "]" Then accolade = 0

                If accolade = 1 Then Str2 = Mid(Str2, 1, j - 1) & "a" & Mid(Str2, j + 1)


                If ch = "[" Then
                    accolade = 1
                End If

                j = j + 1
            End While

            'FIN REMOVE PARENTHESES *****************************************************


            Str2 = Replace(Str2, "a", "")
            Str2 = Replace(Str2, "[", "")
            Str2 = Replace(Str2, "]", "")

            REMISEENFORMEsupprimparentheses2 = Str2

        End Function
        ''' <summary>
        ''' Snaps the mouse to a profile end point whose distancepyta result is below 1. A type-1
        ''' entity with G2G3 "G1" returns at once with (X, Y), or else with (X1, Y1). Matches on
        ''' type-2 points and on type-3 Extrem1 or Extrem2 are only remembered while the scan goes
        ''' on, so a later match overwrites them and a later G1 end point wins. With no match the
        ''' result is (-0.01, -0.01); with no entity list it is the default PointF (0, 0).
        ''' </summary>
        Public Function TrouvePointProfil(ByVal Pmouse As PointF) As PointF
            Dim i As Integer
            Dim phit As PointF
            Dim valRetour As PointF


            phit = New PointF(-10 / 1000, -10 / 1000)
            If EngineLathe.Entitys Is Nothing Then
                Return valRetour
            End If
            For i = 0 To EngineLathe.Entitys.Count - 1
                Dim Entitycourant As CEntityT
                Entitycourant = EngineLathe.Entitys(i)
                Select Case EngineLathe.Entitys(i).TypeGeo
                    Case 1
                        If EngineLathe.Entitys(i).G2G3 = "G1" Then

                            If EngineLathe.FunctionGeo.distancepyta(EngineLathe.Entitys(i).X, EngineLathe.Entitys(i).Y, Pmouse.X, Pmouse.Y) < 1 Then
                                phit.X = EngineLathe.Entitys(i).X
                                phit.Y = EngineLathe.Entitys(i).Y
                                Return phit

                            End If
                            If EngineLathe.FunctionGeo.distancepyta(EngineLathe.Entitys(i).X1, EngineLathe.Entitys(i).Y1, Pmouse.X, Pmouse.Y) < 1 Then
                                phit.X = EngineLathe.Entitys(i).X1
                                phit.Y = EngineLathe.Entitys(i).Y1
                                Return phit

                            End If

                        End If


                    Case 2

                        If EngineLathe.FunctionGeo.distancepyta(EngineLathe.Entitys(i).X, EngineLathe.Entitys(i).Y, Pmouse.X, Pmouse.Y) < 1 Then
                            phit.X = EngineLathe.Entitys(i).X
                            phit.Y = EngineLathe.Entitys(i).Y

                        End If


                    Case 3
                        If EngineLathe.FunctionGeo.distancepyta(EngineLathe.Entitys(i).Extrem1.X, EngineLathe.Entitys(i).Extrem1.Y, Pmouse.X, Pmouse.Y) < 1 Then
                            phit.X = EngineLathe.Entitys(i).Extrem1.X
                            phit.Y = EngineLathe.Entitys(i).Extrem1.Y

                        End If
                        If EngineLathe.FunctionGeo.distancepyta(EngineLathe.Entitys(i).Extrem2.X, EngineLathe.Entitys(i).Extrem2.Y, Pmouse.X, Pmouse.Y) < 1 Then
                            phit.X = EngineLathe.Entitys(i).Extrem2.X
                            phit.Y = EngineLathe.Entitys(i).Extrem2.Y

                        End If


                End Select
            Next

            Return phit

        End Function
        ''' <summary>
        ''' Returns the first type-1 entity with G2G3 "G1" for which MouseOnLine(Pmouse, 1, 1) is
        ''' true. Entities of types 2 and 3 are never returned. Nothing comes back when no entity
        ''' matches or the list is missing.
        ''' </summary>
        Public Function TrouveElementProfil(ByVal Pmouse As PointF) As CEntityT
            Dim i As Integer
            Dim phit As PointF

            phit = New PointF(-10 / 1000, -10 / 1000)
            If EngineLathe.Entitys Is Nothing Then Return Nothing
            For i = 0 To EngineLathe.Entitys.Count - 1
                Dim Entitycourant As CEntityT
                Entitycourant = EngineLathe.Entitys(i)
                Select Case EngineLathe.Entitys(i).TypeGeo
                    Case 1
                        If EngineLathe.Entitys(i).G2G3 = "G1" Then

                            If EngineLathe.Entitys(i).MouseOnLine(Pmouse, 1, 1) Then

                                Return Entitycourant


                            End If


                        End If


                    Case 2


                    Case 3

                End Select
            Next

            Return Nothing

        End Function

    End Class
End Namespace
