' Rewrites CNC program text into a normalized, space-separated form through chained string
' replacements. REMISEENFORMEprogramme is the main pipeline: it uppercases, pads bare decimals,
' rewrites tool words, strips leading zeros from codes, spaces out address letters and turns L
' parameters into # variables. It then passes the text through the G-code, parenthesis, bracket
' and space steps, in that order. Comment text is lowercased early so the uppercase-only
' replacements skip it, and a lowercase 'a' later serves as a deletion marker; this works only
' because each scanning step uppercases its input first. REMISEENFORME_W_R applies configured
' substitutions from DicoCNC, and REMISEENFORMEsupprimN strips N block numbers; neither is called
' within this module.
Imports SIMUL_CNC.charge_parametre
Imports System.Math

Namespace SIMUL_CNC
Module transforme_langage

   ''' <summary>
   ''' Applies up to eight configured substitutions in order, W1 to R1 through W8 to R8, using a
   ''' pair only when both keys exist in DicoCNC. Each Replace works on the output of the one
   ''' before, so an R value containing a later W value is rewritten again.
   ''' </summary>
   Public Function REMISEENFORME_W_R(ByVal str As String) As String
        If DicoCNC.Contains("W1") And DicoCNC.Contains("R1") Then
            str = Replace(str, DicoCNC.Item("W1").ToString, DicoCNC.Item("R1").ToString)
        End If
        If DicoCNC.Contains("W2") And DicoCNC.Contains("R2") Then
            str = Replace(str, DicoCNC.Item("W2").ToString, DicoCNC.Item("R2").ToString)
        End If
        If DicoCNC.Contains("W3") And DicoCNC.Contains("R3") Then
            str = Replace(str, DicoCNC.Item("W3").ToString, DicoCNC.Item("R3").ToString)
        End If
        If DicoCNC.Contains("W4") And DicoCNC.Contains("R4") Then
            str = Replace(str, DicoCNC.Item("W4").ToString, DicoCNC.Item("R4").ToString)
        End If
        If DicoCNC.Contains("W5") And DicoCNC.Contains("R5") Then
            str = Replace(str, DicoCNC.Item("W5").ToString, DicoCNC.Item("R5").ToString)
        End If
        If DicoCNC.Contains("W6") And DicoCNC.Contains("R6") Then
            str = Replace(str, DicoCNC.Item("W6").ToString, DicoCNC.Item("R6").ToString)
        End If
        If DicoCNC.Contains("W7") And DicoCNC.Contains("R7") Then
            str = Replace(str, DicoCNC.Item("W7").ToString, DicoCNC.Item("R7").ToString)
        End If
        If DicoCNC.Contains("W8") And DicoCNC.Contains("R8") Then
            str = Replace(str, DicoCNC.Item("W8").ToString, DicoCNC.Item("R8").ToString)
        End If
        Return str
    End Function

    ''' <summary>
    ''' Returns the normalized program. If the input's length cannot be read, it returns an empty
    ''' string and jumps to label 100, skipping every later step.
    ''' </summary>
    Public Function REMISEENFORMEprogramme(ByVal str As String) As String
        Dim parenthese As Int16
        Dim chaineR As String
        Dim retourchariot As String = vbCrLf
        Dim retour As String
        Dim i As Long
        retour = retourchariot & retourchariot

        'entre parenthèses on va mettre les caractères en minuscules


        i = 1
        ' Uppercasing first means later letter patterns only need uppercase forms; decimal commas
        ' become dots and semicolons become spaces.
        str = UCase(str)
        str = Replace(str, ",", ".")
        str = Replace(str, ";", " ")
        ' chaineR is an unchanged copy used for reading while str is rewritten. LCase of one
        ' letter keeps the length, so position i points to the same character in both strings.
        chaineR = str
        Dim j As Long
        Try
            j = chaineR.Length
        Catch ex As Exception
            REMISEENFORMEprogramme = ""
            GoTo 100
        End Try
        While i < j

            Dim lettre As String
            lettre = Mid(chaineR, i, 1)
            ' ')' clears the flag before the test and '(' sets it after, so only the characters
            ' between the brackets are lowercased. Under the default binary comparison Replace is
            ' case-sensitive, so this comment text escapes the letter-spacing replacements until
            ' the later UCase.
            If lettre = ")" Then
                parenthese = 0
            End If
            If parenthese = 1 Then
                str = Mid(str, 1, i - 1) & LCase(lettre) & Mid(str, i + 1)

            End If

            If lettre = "(" Then parenthese = 1

            i = i + 1
        End While

        ' Gives a leading zero to values written with a bare decimal point, e.g. F.5 becomes F0.5
        ' and X.25 becomes X0.25.
        str = Replace(str, "F.", "F0.")
        str = Replace(str, "P.", "P0.")
        str = Replace(str, "K.", "K0.")
        str = Replace(str, "I.", "I0.")
        str = Replace(str, "J.", "J0.")
        str = Replace(str, "X.", "X0.")
        str = Replace(str, "Y.", "Y0.")
        str = Replace(str, "Z.", "Z0.")
        str = Replace(str, "C.", "C0.")
        ' Three passes strip up to three leading zeros from block numbers: N0005 becomes N005,
        ' then N05, then N5. A lone N0 becomes N.
        str = Replace(str, "N0", "N")
        str = Replace(str, "N0", "N")
        str = Replace(str, "N0", "N")
        ' Two-part tool words become an explicit tool change, e.g. T0303 gives ' M6 T3 ' and T1212
        ' gives ' M6 T12 '.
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

        ' Axis letters with no value get zero. XYZ must be replaced before the two-letter pairs;
        ' otherwise XY would match first, leaving X0. Y0.Z, and YZ would no longer be found.
        str = Replace(str, "XYZ", " X0. Y0. Z0.")
        ' Single-digit G and M codes lose their leading zero, e.g. G01 becomes G1 and M06 becomes
        ' M6.
        str = Replace(str, "G01", "G1")
        str = Replace(str, "G02", "G2")
        str = Replace(str, "G03", "G3")
        str = Replace(str, "G00", "G0")
        str = Replace(str, "M01", "M1")
        str = Replace(str, "M02", "M2")
        str = Replace(str, "M03", "M3")
        str = Replace(str, "M04", "M4")
        str = Replace(str, "M05", "M5")
        str = Replace(str, "M06", "M6")
        str = Replace(str, "M07", "M7")
        str = Replace(str, "M08", "M8")
        str = Replace(str, "M09", "M9")

        str = Replace(str, "XZ", " X0. Z0.")
        str = Replace(str, "YZ", " Y0. Z0.")
        str = Replace(str, "YX", " Y0. X0.")
        str = Replace(str, "XY", " X0. Y0.")
        ' A space goes before each of these letters, before ER and around each parenthesis, so
        ' runs like G1M3 split into separate words. The doubled spaces this creates are collapsed
        ' further down.
        str = Replace(str, "G", " G")
        str = Replace(str, "M", " M")
        str = Replace(str, "I", " I")
        str = Replace(str, "J", " J")
        str = Replace(str, "F", " F")
        str = Replace(str, "T", " T")
        str = Replace(str, "D", " D")
        str = Replace(str, "S", " S")
        str = Replace(str, "N", " N")
        str = Replace(str, "ER", " ER")
        str = Replace(str, "(", " ( ")
        str = Replace(str, ")", " ) ")

        ' For each letter below, a space is inserted only where it follows a digit or a dot, so
        ' X10.5Y3 becomes X10.5 Y3. A letter that follows another letter is left joined.
        Dim chaine As String
        chaine = "R"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "E"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "C"
        str = Replace(str, "." + chaine, ". " + chaine)

        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        ' After the C spacing, every C that follows a space becomes EB-, e.g. X1.C2 becomes X1. C2
        ' and then X1. EB-2.
        str = Replace(str, " C", " EB-")
        chaine = "A"
        str = Replace(str, "." + chaine, ". " + chaine)

        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "X"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "Y"
        str = Replace(str, "." + chaine, ". " + chaine)


        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "Z"
        str = Replace(str, "." + chaine, ". " + chaine)

        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        chaine = "P"
        str = Replace(str, "." + chaine, ". " + chaine)

        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)

        chaine = "Q"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)

        chaine = "L"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)
        ' Q and H get a space before them wherever they occur, not only after a digit.
        str = Replace(str, "Q", " Q")
        str = Replace(str, "H", " H")
        chaine = "G"
        str = Replace(str, "." + chaine, ". " + chaine)
        str = Replace(str, "1" + chaine, "1 " + chaine)
        str = Replace(str, "2" + chaine, "2 " + chaine)
        str = Replace(str, "3" + chaine, "3 " + chaine)
        str = Replace(str, "4" + chaine, "4 " + chaine)
        str = Replace(str, "5" + chaine, "5 " + chaine)
        str = Replace(str, "6" + chaine, "6 " + chaine)
        str = Replace(str, "7" + chaine, "7 " + chaine)
        str = Replace(str, "8" + chaine, "8 " + chaine)
        str = Replace(str, "9" + chaine, "9 " + chaine)
        str = Replace(str, "0" + chaine, "0 " + chaine)


        ' Rewrites L parameters as # variables, e.g. L12 becomes '#12 '. Counting down from 99
        ' matters: in an ascending loop, L12 would first match L1 and become '#1 2'. The lowercase
        ' form catches L parameters inside comments, which are still lowercase at this point.
        Dim d As Integer
        d = 99
        While d > 0

            str = Replace(str, "L" & d.ToString, "#" & d.ToString & " ")
            str = Replace(str, "l" & d.ToString, "#" & d.ToString & " ")

            d -= 1
        End While

        ' Shortens runs of spaces. Two or three spaces become one, but a run of four ends as two,
        ' because each Replace makes only one pass.
        str = Replace(str, "   ", "  ")
        str = Replace(str, "  ", " ")

        ' Uppercasing again puts comment text back into capitals. The parenthesis step relies on
        ' this to tell its lowercase 'a' markers apart from real text.
        str = UCase(str)

        chaineR = str & retourchariot

        ' G words are stripped first, then comment contents and bracketed text are removed.
        str = REMISEENFORMEsupprimG(str)

        str = REMISEENFORMEsupprimparentheses(str)

        str = REMISEENFORMEsupprimparentheses2(str)

        str = REMISEENFORMEsupprimespacevide(str)

        REMISEENFORMEprogramme = str
100:
    End Function

    ''' <summary>
    ''' Deletes N followed by any number from 15000 down to 1. Descending order removes N125 whole
    ''' before N12 could leave a stray 5. N0 is left alone, and a larger number is only partly
    ''' removed: N15001 loses N1500 and keeps 1.
    ''' </summary>
    Public Function REMISEENFORMEsupprimN(ByVal str As String) As String
        Dim retour As String
        Dim k As Long
        retour = str

        k = 15000

        While k > 0
            retour = Replace(retour, "N" & k, "")
            k = k - 1
        End While

        REMISEENFORMEsupprimN = retour

    End Function

    ''' <summary>
    ''' Drops the leading zero of G01 to G09, then deletes every G word from G9999 down to G11. A
    ''' fixed set is kept: 17, 18, 33, 40 to 42, 54 to 59, 64, 65, 75 to 77, 79, 80 to 84, 90 and
    ''' 91. Codes 0 to 10 are never touched because the loop stops above 10.
    ''' </summary>
    Public Function REMISEENFORMEsupprimG(ByVal str As String) As String
        Dim cas As Long
        str = Replace(str, "G01", "G1")
        str = Replace(str, "G02", "G2")
        str = Replace(str, "G03", "G3")
        str = Replace(str, "G04", "G4")
        str = Replace(str, "G05", "G5")
        str = Replace(str, "G06", "G6")
        str = Replace(str, "G07", "G7")
        str = Replace(str, "G08", "G8")
        str = Replace(str, "G09", "G9")

        Dim k As Long
        REMISEENFORMEsupprimG = str
        k = 9999
        ' Counting down removes G431 whole at k=431 before k=43 is reached. A kept code survives
        ' only as written, so G810 is still removed at k=810. Only the G word is deleted and its
        ' arguments stay, e.g. ' G43 H1' becomes '  H1'.
        While k > 10
            cas = k
            If (cas <> 80) And (cas <> 81) And (cas <> 82) And (cas <> 83) And (cas <> 84) And (cas <> 91) And (cas <> 90) And (cas <> 40) And (cas <> 41) And (cas <> 42) Then
                If (cas <> 77) And (cas <> 79) And (cas <> 65) And (cas <> 64) And (cas <> 54) And (cas <> 55) And (cas <> 56) And (cas <> 57) And (cas <> 58) And (cas <> 59) And (cas <> 65) Then
                    If cas <> 33 And cas <> 75 And cas <> 76 And cas <> 18 And cas <> 17 Then
                        REMISEENFORMEsupprimG = Replace(REMISEENFORMEsupprimG, "G" & k, "")
                    End If
                End If
            End If
            k = k - 1


        End While

    End Function

    ''' <summary>
    ''' Returns its input unchanged.
    ''' </summary>
    Public Function REMISEENFORMEsupprimespacevide(ByVal str As String) As String
        Dim retour As String

        retour = str
        REMISEENFORMEsupprimespacevide = retour

    End Function
    ''' <summary>
    ''' Empties comment contents. Each character between '(' and ')' becomes a lowercase 'a', except
    ''' text from an '=' onward within the same comment or line, which is kept along with the '='.
    ''' </summary>
    Public Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String

        Dim retourchariot As String = vbCrLf
        Dim retour As String
        Dim i As Long
        retour = retourchariot & retourchariot

        'entre parenthèses on va substituer les variables par des a 
        Dim j As Long
        Dim parenthese As Int16
        i = 1
        Dim s As String
        s = UCase(str)
        Dim enask As Boolean
        enask = False
        REMISEENFORMEsupprimparentheses = s
        Dim g As String

        ' s stays unchanged for reading while the return value is rewritten one character for one,
        ' so index i matches in both.
        j = s.Length
        While i <= j
            g = Mid(s, i, 1)
            ' enask is set before the current position is rewritten, so the '=' itself is kept; a
            ' CR or LF, or the closing ')', turns it off.
            If g = "=" Then enask = True

            If (g = Chr(10)) Or (g = Chr(13)) Or (g = retourchariot) Then enask = False
            If g = ")" Then
                parenthese = 0
                enask = False
            End If

            If parenthese = 1 Then
                If Not enask Then
                    REMISEENFORMEsupprimparentheses = Mid(REMISEENFORMEsupprimparentheses, 1, i - 1) & "a" & Mid(REMISEENFORMEsupprimparentheses, i + 1)
                End If
            End If

            If g = "(" Then parenthese = 1

            i = i + 1
        End While
        ' Cleanup runs only if some comment begins with a marker. Doubling the first marker keeps
        ' an 'a' before ')' even for a one-character comment: (a) becomes (aa), then a), then
        ' nothing. Likewise ( HI ) becomes (aaaa), then (aaaaa), aaaa), aaa and finally nothing.
        ' Kept text after '=' stays with its bracket, e.g. (X=5) ends as =5).
        If REMISEENFORMEsupprimparentheses.IndexOf("(a") <> -1 Then
            REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "(a", "(aa")
            REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "(a", "")
            REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "a)", "")
            REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "a", "")
        End If
    End Function
    ''' <summary>
    ''' Removes square brackets and everything between them: inner characters become 'a' markers,
    ''' then every marker, '[' and ']' is deleted, so X1[ABC]Y2 becomes X1Y2.
    ''' </summary>
    Public Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String

        Dim retourchariot As String = vbCrLf
        Dim retour As String
        Dim i As Long
        retour = retourchariot & retourchariot

        'entre crochets on va substituer les caractères par des a 
        Dim j As Long
        Dim parenthese As Int16
        i = 1
        Dim s As String
        s = UCase(str)

        REMISEENFORMEsupprimparentheses2 = s
        Dim g As String

        j = s.Length
        While i <= j
            g = Mid(s, i, 1)

            ' A single flag is used, not a depth count, so the first ']' ends the region even when
            ' brackets are nested.
            If g = "]" Then
                parenthese = 0
            End If
            If parenthese = 1 Then

                REMISEENFORMEsupprimparentheses2 = Mid(REMISEENFORMEsupprimparentheses2, 1, i - 1) & "a" & Mid(REMISEENFORMEsupprimparentheses2, i + 1)

            End If

            If g = "[" Then parenthese = 1

            i = i + 1
        End While


        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "a", "")
        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "[", "")
        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "]", "")

    End Function

End Module
End Namespace
