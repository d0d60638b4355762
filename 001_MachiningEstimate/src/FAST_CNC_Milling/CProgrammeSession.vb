' Loads a CNC milling program into three parallel line arrays: the trimmed source text, a
' normalized form, and a further form produced by the engine's tool set. The normalized form has
' comments removed, codes unpadded and words separated by spaces. RangeProg drives the work: it
' splits the text on line feeds and passes each line through NettoyeLigne, which calls
' REMISEENFORMEsupprimparentheses and nettoyerLettre. NbLigne records how many array entries
' belong to the last loaded program. EngineMilling must be assigned before RangeProg runs, because
' each kept line is handed to its FunctionTools.
Namespace FAST_CNC_Milling
Public Class CProgrammeSession
    ''' <summary>
    ''' Normalized lines; an index here matches the same index in RealLigneCNC and SourceLigneCNC.
    ''' Bounds run 0 to 300000, but RangeProg fills at most indices 0 to 299999.
    ''' </summary>
    Public LigneCNC(300000) As String   ' pointeur sur le programme
    Public RealLigneCNC(300000) As String   ' pointeur sur le programme
    Public SourceLigneCNC(300000) As String   ' pointeur sur le programme
    Public SourceCNC As String
    ''' <summary>
    ''' Count of entries filled by the last RangeProg call; entries at or beyond this index are not
    ''' part of the current program.
    ''' </summary>
    Public NbLigne As Integer
    Public LengthCNC As Integer
    Public LengthProgrammeCNC As String
    Public EngineMilling As CEngineMilling

    ''' <summary>
    ''' Leaves EngineMilling as Nothing, so it must be assigned before RangeProg is called.
    ''' </summary>
    Public Sub New()
    End Sub
    Public Sub New(ByVal SourceCN As String, ByVal EL As CEngineMilling)
        SourceCNC = SourceCN
        EngineMilling = EL
    End Sub
    Public Sub New(ByVal EL As CEngineMilling)
        EngineMilling = EL
    End Sub


    ''' <summary>
    ''' Blank input lines and lines that become empty after cleaning are dropped, so array indices
    ''' do not follow source line numbers. Input past the 300000th kept line is ignored.
    ''' </summary>
    Public Sub RangeProg(ByVal SourceText As String)   ' ranger le text001Source dans les lignes CNC avec les remises en forme 
        Dim i As Integer
        Dim j As Integer
        Dim S1() As String
        Dim a As String
        Dim b As String


        ' Only LigneCNC is blanked; RealLigneCNC and SourceLigneCNC keep entries beyond NbLigne
        ' from a previous, longer program.
        ResetTableau()
        a = SourceText

        S1 = a.Split(CType(vbLf, Char))

        Do While j < S1.Length
            If S1(j).Trim <> "" And i < 300000 Then
                a = S1(j)
                b = ""
                ' Splitting on line feed alone leaves the carriage return of CR LF line endings,
                ' which is removed here.
                a = a.Replace(vbCr, "")
                a = a.Replace(vbLf, "")
                ' The trimmed original, with its inner spaces kept, is what goes into
                ' SourceLigneCNC.
                b = a.Trim
                ' All spaces and tabs are removed before normalization so that patterns such as
                ' G01 or XYZ match however the source spaced them.
                a = a.Replace(" ", "") ' To avoid tab
                a = a.Replace(vbTab, "") ' To avoid tab
                a = a.Trim
                a = NettoyeLigne(a)
                If a.Trim <> "" Then
                    RealLigneCNC(i) = EngineMilling.FunctionTools.NettoyeRealLigne(a)
                    LigneCNC(i) = a
                    SourceLigneCNC(i) = b
                    i += 1
                End If
            End If
            j += 1
        Loop
        NbLigne = i
    End Sub
    Public Sub ResetTableau()
        Dim I As Integer
        For I = 0 To 300000 - 1
            LigneCNC(I) = ""
        Next
        LigneCNC(20000) = ""
    End Sub
    Public Function NettoyeLigne(ByVal SourceText As String) As String
        ' Returns an empty string for Nothing or empty input; otherwise the result is uppercase,
        ' with words separated by spaces and a trailing space.
        If SourceText Is Nothing Or SourceText = "" Then Return ""

        NettoyeLigne = SourceText

        NettoyeLigne = NettoyeLigne.Replace(vbLf, "")
        NettoyeLigne = NettoyeLigne.Replace(vbCr, "")

        ' Parenthesized comments are stripped first, so the replacements below never act on them;
        ' a line holding only a comment becomes empty and returns here.
        NettoyeLigne = REMISEENFORMEsupprimparentheses(NettoyeLigne)
        If NettoyeLigne Is Nothing Or NettoyeLigne = "" Then Return ""
        ' Supplies the leading zero of values written with no integer part, e.g. X.5 becomes X0.5.
        NettoyeLigne = Replace(NettoyeLigne, "F.", "F0.")
        NettoyeLigne = Replace(NettoyeLigne, "P.", "P0.")
        NettoyeLigne = Replace(NettoyeLigne, "K.", "K0.")
        NettoyeLigne = Replace(NettoyeLigne, "I.", "I0.")
        NettoyeLigne = Replace(NettoyeLigne, "J.", "J0.")
        NettoyeLigne = Replace(NettoyeLigne, "X.", "X0.")
        NettoyeLigne = Replace(NettoyeLigne, "Y.", "Y0.")
        NettoyeLigne = Replace(NettoyeLigne, "Z.", "Z0.")
        NettoyeLigne = Replace(NettoyeLigne, "C.", "C0.")
        ' Each pass removes one leading zero from every block number, so up to three are removed:
        ' N0001 becomes N001, then N01, then N1.
        NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
        NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
        NettoyeLigne = Replace(NettoyeLigne, "N0", "N")
        ' Paired tool and offset codes become a tool change, e.g. T0202 becomes M6 T2.
        NettoyeLigne = Replace(NettoyeLigne, "T0101", " M6 T1 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0202", " M6 T2 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0303", " M6 T3 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0404", " M6 T4 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0505", " M6 T5 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0606", " M6 T6 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0707", " M6 T7 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0808", " M6 T8 ")
        NettoyeLigne = Replace(NettoyeLigne, "T0909", " M6 T9 ")
        NettoyeLigne = Replace(NettoyeLigne, "T010010", " M6 T10 ")
        NettoyeLigne = Replace(NettoyeLigne, "T011011", " M6 T11 ")
        NettoyeLigne = Replace(NettoyeLigne, "T012012", " M6 T12 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1010", " M6 T10 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1111", " M6 T11 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1212", " M6 T12 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1313", " M6 T13 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1414", " M6 T14 ")
        NettoyeLigne = Replace(NettoyeLigne, "T1515", " M6 T15 ")
        ' A line naming T1 to T4, or any tool number beginning with those digits such as T12, gets
        ' M6 appended when it has none, e.g. T2 becomes T2 M6.
        If NettoyeLigne.IndexOf("M6") = -1 Then
            If NettoyeLigne.IndexOf("T1") <> -1 Or NettoyeLigne.IndexOf("T2") <> -1 Or NettoyeLigne.IndexOf("T3") <> -1 _
             Or NettoyeLigne.IndexOf("T4") <> -1 Then
                NettoyeLigne = NettoyeLigne & " M6"
            End If
        End If

        ' Axis letters written with no value get a zero value. The three-letter case must come
        ' before the pairs below; otherwise XY would turn XYZ into X0. Y0.Z with Z left bare.
        NettoyeLigne = Replace(NettoyeLigne, "XYZ", " X0. Y0. Z0.")
        ' Drops the padding zero of G and M codes so later matching sees G1, M6 and so on.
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
        ' Puts a space before each address letter; the doubled spaces this creates next to earlier
        ' inserts are collapsed at the end.
        NettoyeLigne = Replace(NettoyeLigne, "G", " G")
        NettoyeLigne = Replace(NettoyeLigne, "M", " M")
        NettoyeLigne = Replace(NettoyeLigne, "I", " I")
        NettoyeLigne = Replace(NettoyeLigne, "J", " J")
        NettoyeLigne = Replace(NettoyeLigne, "F", " F")
        NettoyeLigne = Replace(NettoyeLigne, "T", " T")
        ' When ED occurs anywhere on the line, no D on that line is separated.
        If NettoyeLigne.IndexOf("ED") = -1 Then NettoyeLigne = Replace(NettoyeLigne, "D", " D")
        NettoyeLigne = Replace(NettoyeLigne, "S", " S")
        NettoyeLigne = Replace(NettoyeLigne, "N", " N")
        NettoyeLigne = Replace(NettoyeLigne, "ER", " ER")

        NettoyeLigne = Replace(NettoyeLigne, "(", " ( ")
        NettoyeLigne = Replace(NettoyeLigne, ")", " ) ")
        ' nettoyerLettre only splits a letter from a preceding digit or dot, so a letter that
        ' follows another letter stays joined.
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "R")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "E")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "A")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "B")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "C")
        ' Turns C words into EB- words. G1X10.C5. reaches here as " G1X10. C5." and becomes "
        ' G1X10. EB-5."; the X pass then gives " G1 X10. EB-5.". E and B were processed earlier,
        ' so EB is not split again.
        NettoyeLigne = Replace(NettoyeLigne, " C", " EB-")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "X")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "Y")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "Z")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "P")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "Q")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "G")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "U")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "V")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "W")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "H")
        NettoyeLigne = nettoyerLettre(NettoyeLigne, "K")
        NettoyeLigne = Replace(NettoyeLigne, "Q", " Q")
        NettoyeLigne = Replace(NettoyeLigne, "H", " H")
        NettoyeLigne = Replace(NettoyeLigne, "L", " L")

        ' The trailing space ensures that every word, including the last, is followed by a space.
        NettoyeLigne = NettoyeLigne & " "


        ' Each Replace is a single left-to-right pass: a run of up to three spaces ends as one,
        ' while a run of four ends as two.
        NettoyeLigne = Replace(NettoyeLigne, "   ", "  ")
        NettoyeLigne = Replace(NettoyeLigne, "  ", " ")
        NettoyeLigne = UCase(NettoyeLigne)
    End Function
    Public Function nettoyerLettre(ByVal str As String, ByVal lettre As String) As String
        ' Inserts a space between a digit or dot and the given letter; with Y, X1.Y2. becomes X1.
        ' Y2. The match is case-sensitive.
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
        Return str
    End Function

    Public Function REMISEENFORMEsupprimN(ByVal str As String) As String
        REMISEENFORMEsupprimN = str

        ' Counts down so that longer block numbers are removed whole before their prefixes;
        ' counting up, N12 would be removed from N125 first and leave 5. N0 is not removed.
        For J As Long = 15000 To 1 Step -1
            REMISEENFORMEsupprimN = Replace(REMISEENFORMEsupprimN, "N" & J, "")
        Next J
    End Function

    Public Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
        Dim A0 As String
        Dim T1 As String
        Dim k As Short
        ' Works on an uppercase copy, so any lowercase a in the result can only be a marker placed
        ' by the loop below.
        REMISEENFORMEsupprimparentheses = UCase(str)
        T1 = REMISEENFORMEsupprimparentheses

        ' Walks the unchanged copy T1 while overwriting the same positions in the result, and
        ' one-for-one replacement keeps them aligned. The flag is cleared at ) before the check
        ' and set at ( after it, so everything between is marked but not the brackets: G1(TOOL)X5
        ' becomes G1(aaaa)X5, then G1X5. With nesting, text after the first ) is kept, so (A(B)C)
        ' gives C. An unclosed ( removes the rest of the line.
        For J As Long = 1 To T1.Length

            A0 = Mid(T1, J, 1)
            If A0 = ")" Then k = 0
            If k = 1 Then REMISEENFORMEsupprimparentheses = Mid(REMISEENFORMEsupprimparentheses, 1, J - 1) & "a" & Mid(REMISEENFORMEsupprimparentheses, J + 1)
            If A0 = "(" Then k = 1
        Next


        ' Removing the markers and the remaining brackets leaves the line without its comments.
        REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "a", "")
        REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, "(", "")
        REMISEENFORMEsupprimparentheses = Replace(REMISEENFORMEsupprimparentheses, ")", "")

    End Function
    ''' <summary>
    ''' Uses the same marking scheme as REMISEENFORMEsupprimparentheses, applied to square brackets.
    ''' </summary>
    Public Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
        Dim A0 As String
        Dim T1 As String
        Dim k As Short
        REMISEENFORMEsupprimparentheses2 = UCase(str)
        T1 = REMISEENFORMEsupprimparentheses2

        For J As Long = 1 To T1.Length

            A0 = Mid(T1, J, 1)
            If A0 = "]" Then k = 0
            If k = 1 Then REMISEENFORMEsupprimparentheses2 = Mid(REMISEENFORMEsupprimparentheses2, 1, J - 1) & "a" & Mid(REMISEENFORMEsupprimparentheses2, J + 1)
            If A0 = "[" Then k = 1
        Next


        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "a", "")
        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "[", "")
        REMISEENFORMEsupprimparentheses2 = Replace(REMISEENFORMEsupprimparentheses2, "]", "")

    End Function
End Class
End Namespace
