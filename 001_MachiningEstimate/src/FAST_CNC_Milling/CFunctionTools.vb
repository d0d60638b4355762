' Turns raw milling G-code text into usable values. NettoyeRealLigne rewrites a block into
' uppercase, space-separated address words with leading zeros and bare axes filled in. The other
' functions read the number after an address: TrouvevalLigne reads the first occurrence,
' TrouvevalLignebis the second, and TrouveValN the leading block number. All three share one digit
' scan and pass the collected text to trouveval. A missing address or an address with no digits
' gives 0, the same as an explicit zero.
#Region " Option Declarations "
Option Strict On
Option Explicit On
#End Region

Namespace FAST_CNC_Milling
    Public Class CFunctionTools

        Public EngineMilling As CEngineMilling

        Sub New(ByVal EL As CEngineMilling)
            EngineMilling = EL
        End Sub

        ''' <summary>
        ''' Returns the number after the first occurrence of ref, which must be one or two
        ''' characters long; any other length never matches and gives 0. Example: "g1 x12.5 y3" is
        ''' uppercased, the X sets trouve, and the scan collects "12.5" and stops at the space,
        ''' giving 12.5.
        ''' </summary>
        Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Double
            ligneActual = ligneActual.ToUpper()
            ' The loop stops before the last index, so this space lets it read every original
            ' character and also ends the last number.
            ligneActual = ligneActual + " "
            Dim i As Integer = 1
            Dim trouve As Integer
            Dim stv As String = ""
            While i < ligneActual.Length
                ' After the address, characters are collected only while they are a sign, digit,
                ' dot or comma. The first other character ends the whole search, so later
                ' occurrences of ref are never read.
                If trouve = 1 Then
                    If (Mid(ligneActual, i, 1) <> "-" And Mid(ligneActual, i, 1) <> "1" And Mid(ligneActual, i, 1) <> "2" And Mid(ligneActual, i, 1) <> "3" And Mid(ligneActual, i, 1) <> "4" And Mid(ligneActual, i, 1) <> "5" And Mid(ligneActual, i, 1) <> "6" And Mid(ligneActual, i, 1) <> "7" And Mid(ligneActual, i, 1) <> "8" And Mid(ligneActual, i, 1) <> "9" And Mid(ligneActual, i, 1) <> "0" And Mid(ligneActual, i, 1) <> "." And Mid(ligneActual, i, 1) <> ",") Then Exit While
                    stv = stv & Mid(ligneActual, i, 1)
                End If

                ' This test follows the collection step, so the address itself is never collected.
                ' It also matches inside words: with ref "E", the E of "ER" starts a scan that
                ' meets R at once, so a later "E5" is ignored and the result is 0.
                If Mid(ligneActual, i, 1) = ref And ref.Length = 1 Then
                    trouve = 1
                End If

                ' A two-character ref is matched on two characters, and i skips its second one so
                ' that collection starts right after it.
                If Mid(ligneActual, i, 2) = ref And ref.Length = 2 Then
                    trouve = 1
                    i = i + 1
                End If

                i = i + 1
            End While
            Return trouveval(stv)
        End Function

        ''' <summary>
        ''' Runs the same scan for the second occurrence of a one-character ref: the first
        ''' occurrence only sets ntroisquestion. Example: ref "N" on "N10 G79 N50" gives 50, while a
        ''' line with one N gives 0. A two-character ref never equals one character, so it gives 0.
        ''' </summary>
        Function TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
            ligneActual = ligneActual.ToUpper()
            ligneActual = ligneActual + " "
            Dim ntroisquestion As Boolean = False
            Dim i As Integer = 1
            Dim trouve As Integer
            Dim stv As String = ""
            While i < ligneActual.Length
                If trouve = 1 Then
                    If (Mid(ligneActual, i, 1) <> "-" And Mid(ligneActual, i, 1) <> "1" And Mid(ligneActual, i, 1) <> "2" And Mid(ligneActual, i, 1) <> "3" And Mid(ligneActual, i, 1) <> "4" And Mid(ligneActual, i, 1) <> "5" And Mid(ligneActual, i, 1) <> "6" And Mid(ligneActual, i, 1) <> "7" And Mid(ligneActual, i, 1) <> "8" And Mid(ligneActual, i, 1) <> "9" And Mid(ligneActual, i, 1) <> "0" And Mid(ligneActual, i, 1) <> "." And Mid(ligneActual, i, 1) <> ",") Then Exit While
                    stv = stv & Mid(ligneActual, i, 1)
                End If


                If Mid(ligneActual, i, 1) = ref Then
                    If ntroisquestion Then
                        trouve = 1
                    Else
                        ntroisquestion = True
                    End If
                End If


                i = i + 1
            End While
            Return CSng(trouveval(stv))
        End Function

        ''' <summary>
        ''' Commas become dots, and empty text becomes "0". Val then reads the leading number with a
        ''' dot as separator in any culture, so "3,5" gives 3.5 and "1.2.3" gives 1.2. If conversion
        ''' throws, a message box shows the text and 0 is returned.
        ''' </summary>
        Function trouveval(ByVal s As String) As Double
            Dim v As Double

            Try
                s = Replace(s, ",", ".")
                If s = "" Then s = "0"
                v = Val(s)
            Catch ex As Exception
                MsgBox("erreur de conversion : " & s)
            End Try
            Return v

        End Function

        ''' <summary>
        ''' Returns -1 unless the trimmed line starts with N. Otherwise it returns the digits after
        ''' that N, so "n0120 g1" gives 120 and a bare "N" gives 0. CInt rounds a fraction to the
        ''' nearest integer, with halves going to even.
        ''' </summary>
        Function TrouveValN(ByVal ligneActual As String) As Integer
            ligneActual = ligneActual.ToUpper()
            ligneActual = Trim(ligneActual) + " "
            Dim i As Integer = 1
            Dim trouve As Integer
            Dim stv As String = ""

            If Mid(ligneActual, 1, 1) <> "N" Then Return -1

            While i < ligneActual.Length
                If trouve = 1 Then
                    If (Mid(ligneActual, i, 1) <> "-" And Mid(ligneActual, i, 1) <> "1" And Mid(ligneActual, i, 1) <> "2" And Mid(ligneActual, i, 1) <> "3" And Mid(ligneActual, i, 1) <> "4" And Mid(ligneActual, i, 1) <> "5" And Mid(ligneActual, i, 1) <> "6" And Mid(ligneActual, i, 1) <> "7" And Mid(ligneActual, i, 1) <> "8" And Mid(ligneActual, i, 1) <> "9" And Mid(ligneActual, i, 1) <> "0" And Mid(ligneActual, i, 1) <> "." And Mid(ligneActual, i, 1) <> ",") Then Exit While
                    stv = stv & Mid(ligneActual, i, 1)
                End If

                If Mid(ligneActual, i, 1) = "N" Then
                    trouve = 1
                End If

                i = i + 1
            End While
            Return CInt(trouveval(stv))
        End Function

        ''' <summary>
        ''' Normalizes one block with plain Replace calls over the whole text, so every occurrence
        ''' changes, not just addresses, and the order matters. Example: "N0010G01X.5Y10F100"
        ''' becomes "N10G1X0.5Y10F100", and after the spacing steps it ends as " N10 G1 X0.5 Y10
        ''' F100 ".
        ''' </summary>
        Function NettoyeRealLigne(ByVal SourceText As String) As String
            Dim temp As String
            temp = SourceText.Replace(vbLf, "").Replace(vbCr, "")
            ' A bare decimal after an address gets a leading zero, so "X.5" becomes "X0.5".
            temp = Replace(temp, "F.", "F0.")
            temp = Replace(temp, "P.", "P0.") 'cycle fraisage
            temp = Replace(temp, "K.", "K0.") 'cycle fraisage
            temp = Replace(temp, "I.", "I0.")
            temp = Replace(temp, "J.", "J0.")
            temp = Replace(temp, "X.", "X0.")
            temp = Replace(temp, "Y.", "Y0.")
            temp = Replace(temp, "Z.", "Z0.")
            temp = Replace(temp, "C.", "C0.")
            ' Three passes strip up to three zeros after N: "N0010" becomes "N010", then "N10",
            ' which then stays. "N0" alone becomes "N" and later reads as 0.
            temp = Replace(temp, "N0", "N")
            temp = Replace(temp, "N0", "N")
            temp = Replace(temp, "N0", "N")
            temp = Replace(temp, "T0101", " M6 T1 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0202", " M6 T2 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0303", " M6 T3 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0404", " M6 T4 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0505", " M6 T5 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0606", " M6 T6 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0707", " M6 T7 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0808", " M6 T8 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T0909", " M6 T9 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T010010", " M6 T10 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T011011", " M6 T11 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T012012", " M6 T12 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1010", " M6 T10 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1111", " M6 T11 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1212", " M6 T12 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1313", " M6 T13 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1414", " M6 T14 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            temp = Replace(temp, "T1515", " M6 T15 ") 'M6 saut expres pour garder le bloc T? et non le grouper
            ' Bare axis letters get 0. values. "XYZ" is handled before the pairs, because
            ' otherwise its "YZ" would be filled first and leave X bare.
            temp = Replace(temp, "XYZ", " X0. Y0. Z0.")
            temp = Replace(temp, "G01", "G1")
            temp = Replace(temp, "G02", "G2")
            temp = Replace(temp, "G03", "G3")
            temp = Replace(temp, "G00", "G0")
            temp = Replace(temp, "M01", "M1")
            temp = Replace(temp, "M02", "M2")
            temp = Replace(temp, "M03", "M3")
            temp = Replace(temp, "M04", "M4")
            temp = Replace(temp, "M05", "M5")
            temp = Replace(temp, "M06", "M6")
            temp = Replace(temp, "M07", "M7")
            temp = Replace(temp, "M08", "M8")
            temp = Replace(temp, "M09", "M9")
            temp = Replace(temp, "XZ", " X0. Z0.")
            temp = Replace(temp, "YZ", " Y0. Z0.")
            temp = Replace(temp, "YX", " Y0. X0.")
            temp = Replace(temp, "XY", " X0. Y0.")
            ' A space goes before each of these letters and before ER anywhere in the text,
            ' including inside parenthesised text.
            temp = Replace(temp, "G", " G")
            temp = Replace(temp, "M", " M")
            temp = Replace(temp, "I", " I")
            temp = Replace(temp, "J", " J")
            temp = Replace(temp, "F", " F")
            temp = Replace(temp, "T", " T")
            temp = Replace(temp, "D", " D")
            temp = Replace(temp, "S", " S")
            temp = Replace(temp, "N", " N")
            temp = Replace(temp, "ER", " ER")
            ' Each pair runs twice because one pass can leave a space that a second "( " or " )"
            ' pattern still finds.
            temp = Replace(temp, "( ", " (")
            temp = Replace(temp, " )", ")")
            temp = Replace(temp, "( ", " (")
            temp = Replace(temp, " )", ")")

            ' R, E, C, A, X, Y, Z, P and Q are split only after a digit or dot, so a letter inside
            ' a word, such as the R of "ER", stays joined.
            temp = Replace(temp, ".R", ". R")
            temp = Replace(temp, "1R", "1 R")
            temp = Replace(temp, "2R", "2 R")
            temp = Replace(temp, "3R", "3 R")
            temp = Replace(temp, "4R", "4 R")
            temp = Replace(temp, "5R", "5 R")
            temp = Replace(temp, "6R", "6 R")
            temp = Replace(temp, "7R", "7 R")
            temp = Replace(temp, "8R", "8 R")
            temp = Replace(temp, "9R", "9 R")
            temp = Replace(temp, "0R", "0 R")

            temp = Replace(temp, ".E", ". E")
            temp = Replace(temp, "1E", "1 E")
            temp = Replace(temp, "2E", "2 E")
            temp = Replace(temp, "3E", "3 E")
            temp = Replace(temp, "4E", "4 E")
            temp = Replace(temp, "5E", "5 E")
            temp = Replace(temp, "6E", "6 E")
            temp = Replace(temp, "7E", "7 E")
            temp = Replace(temp, "8E", "8 E")
            temp = Replace(temp, "9E", "9 E")
            temp = Replace(temp, "0E", "0 E")

            temp = Replace(temp, ".C", ". C")
            temp = Replace(temp, "1C", "1 C")
            temp = Replace(temp, "2C", "2 C")
            temp = Replace(temp, "3C", "3 C")
            temp = Replace(temp, "4C", "4 C")
            temp = Replace(temp, "5C", "5 C")
            temp = Replace(temp, "6C", "6 C")
            temp = Replace(temp, "7C", "7 C")
            temp = Replace(temp, "8C", "8 C")
            temp = Replace(temp, "9C", "9 C")
            temp = Replace(temp, "0C", "0 C")
            ' Every C with a space before it, whether added above or already in the input, becomes
            ' the word EB-, so "X10C2" ends as "X10 EB-2".
            temp = Replace(temp, " C", " EB-")

            temp = Replace(temp, ".A", ". A")
            temp = Replace(temp, "1A", "1 A")
            temp = Replace(temp, "2A", "2 A")
            temp = Replace(temp, "3A", "3 A")
            temp = Replace(temp, "4A", "4 A")
            temp = Replace(temp, "5A", "5 A")
            temp = Replace(temp, "6A", "6 A")
            temp = Replace(temp, "7A", "7 A")
            temp = Replace(temp, "8A", "8 A")
            temp = Replace(temp, "9A", "9 A")
            temp = Replace(temp, "0A", "0 A")

            temp = Replace(temp, ".X", ". X")
            temp = Replace(temp, "1X", "1 X")
            temp = Replace(temp, "2X", "2 X")
            temp = Replace(temp, "3X", "3 X")
            temp = Replace(temp, "4X", "4 X")
            temp = Replace(temp, "5X", "5 X")
            temp = Replace(temp, "6X", "6 X")
            temp = Replace(temp, "7X", "7 X")
            temp = Replace(temp, "8X", "8 X")
            temp = Replace(temp, "9X", "9 X")
            temp = Replace(temp, "0X", "0 X")
            temp = Replace(temp, ".Y", ". Y")
            temp = Replace(temp, "1Y", "1 Y")
            temp = Replace(temp, "2Y", "2 Y")
            temp = Replace(temp, "3Y", "3 Y")
            temp = Replace(temp, "4Y", "4 Y")
            temp = Replace(temp, "5Y", "5 Y")
            temp = Replace(temp, "6Y", "6 Y")
            temp = Replace(temp, "7Y", "7 Y")
            temp = Replace(temp, "8Y", "8 Y")
            temp = Replace(temp, "9Y", "9 Y")
            temp = Replace(temp, "0Y", "0 Y")
            temp = Replace(temp, ".Z", ". Z")
            temp = Replace(temp, "1Z", "1 Z")
            temp = Replace(temp, "2Z", "2 Z")
            temp = Replace(temp, "3Z", "3 Z")
            temp = Replace(temp, "4Z", "4 Z")
            temp = Replace(temp, "5Z", "5 Z")
            temp = Replace(temp, "6Z", "6 Z")
            temp = Replace(temp, "7Z", "7 Z")
            temp = Replace(temp, "8Z", "8 Z")
            temp = Replace(temp, "9Z", "9 Z")
            temp = Replace(temp, "0Z", "0 Z")

            temp = Replace(temp, ".P", ". P")
            temp = Replace(temp, "1P", "1 P")
            temp = Replace(temp, "2P", "2 P")
            temp = Replace(temp, "3P", "3 P")
            temp = Replace(temp, "4P", "4 P")
            temp = Replace(temp, "5P", "5 P")
            temp = Replace(temp, "6P", "6 P")
            temp = Replace(temp, "7P", "7 P")
            temp = Replace(temp, "8P", "8 P")
            temp = Replace(temp, "9P", "9 P")
            temp = Replace(temp, "0P", "0 P")

            temp = Replace(temp, ".Q", ". Q")
            temp = Replace(temp, "1Q", "1 Q")
            temp = Replace(temp, "2Q", "2 Q")
            temp = Replace(temp, "3Q", "3 Q")
            temp = Replace(temp, "4Q", "4 Q")
            temp = Replace(temp, "5Q", "5 Q")
            temp = Replace(temp, "6Q", "6 Q")
            temp = Replace(temp, "7Q", "7 Q")
            temp = Replace(temp, "8Q", "8 Q")
            temp = Replace(temp, "9Q", "9 Q")
            temp = Replace(temp, "0Q", "0 Q")
            temp = Replace(temp, "Q", " Q")
            temp = Replace(temp, "H", " H")
            temp = Replace(temp, "L", " L")

            ' G is then split after a digit or dot, and a space is appended. Runs of up to three
            ' spaces collapse to one; four spaces become two, since the first Replace leaves three
            ' and the second leaves two. Uppercasing happens only here, and every pattern above is
            ' uppercase, so lowercase addresses are neither split nor zero-filled.
            Dim refG As String = "G"
            Return UCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(temp, "." & refG, ". " & refG), "1" & refG, "1 " & refG), "2" & refG, "2 " & refG), "3" & refG, "3 " & refG), "4" & refG, "4 " & refG), "5" & refG, "5 " & refG), "6" & refG, "6 " & refG), "7" & refG, "7 " & refG), "8" & refG, "8 " & refG), "9" & refG, "9 " & refG), "0" & refG, "0 " & refG) + " ", "   ", "  "), "  ", " "))

        End Function

    End Class
End Namespace
