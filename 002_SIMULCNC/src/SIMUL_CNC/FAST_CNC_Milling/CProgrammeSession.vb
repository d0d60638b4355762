' Turns raw CNC program text into three parallel line tables that share one index. RangeProg
' splits the text on line feeds and passes each line through NettoyeLigne. NettoyeLigne strips
' comments in parentheses, normalises numbers, tool words and G/M codes, then spaces the address
' words apart with nettoyerLettre and nettoyerParams. Kept lines go into LigneCNC, RealLigneCNC
' and SourceLigneCNC at the same index, and NbLigne is set to the count. EngineMilling must be set
' before RangeProg, because each kept line is passed through its FunctionTools.
Imports SIMUL_CNC.FAST_CNC_Milling

Namespace SIMUL_CNC.FAST_CNC_Milling
Public Class CProgrammeSession
    ''' <summary>
    ''' Cleaned, space-separated line per kept source line; RangeProg writes only indices 0 to
    ''' 299999.
    ''' </summary>
    Public LigneCNC(300000) As String
    ''' <summary>
    ''' Engine-processed form of LigneCNC at the same index.
    ''' </summary>
    Public RealLigneCNC(300000) As String
    ''' <summary>
    ''' Trimmed original text of the same line, with its inner spacing kept, for display.
    ''' </summary>
    Public SourceLigneCNC(300000) As String
    Public SourceCNC As String
    ''' <summary>
    ''' Count of valid entries; RealLigneCNC and SourceLigneCNC may still hold earlier data past
    ''' this index, since ResetTableau clears only LigneCNC.
    ''' </summary>
    Public NbLigne As Integer
    Public LengthCNC As Integer
    Public LengthProgrammeCNC As String
    Public EngineMilling As CEngineMilling


    ''' <summary>
    ''' Leaves EngineMilling as Nothing, so it must be assigned before RangeProg runs.
    ''' </summary>
    Sub New()
    End Sub

    Sub New(ByVal SourceCN As String, ByVal EL As CEngineMilling)
        SourceCNC = SourceCN
        EngineMilling = EL
    End Sub

    Sub New(ByVal EL As CEngineMilling)
        EngineMilling = EL
    End Sub
    ''' <summary>
    ''' Rebuilds the line tables from SourceText; blank lines, lines that clean to nothing and lines
    ''' starting with "$" or "/" take no slot.
    ''' </summary>
    Public Sub RangeProg(ByVal SourceText As String)
        Dim tabLignes() As String
        Dim i As Integer
        Dim ir As Integer
        ResetTableau()
        ' Splits on LF only; CR is removed below, so both CRLF and LF text work.
        tabLignes = SourceText.Split(ControlChars.Lf)
        i = 0
        ir = 0
        While ir < tabLignes.Length
            ' Once 300000 lines are stored, the loop still runs but every later line is dropped.
            If tabLignes(ir).Trim <> "" And i < 300000 Then
                Dim ChaineTravail As String = tabLignes(ir)
                Dim TChaineTravail As String = ""

                ChaineTravail = ChaineTravail.Replace(ControlChars.Cr, "")
                ChaineTravail = ChaineTravail.Replace(ControlChars.Lf, "")

                ' Captured before the spaces are removed, so SourceLigneCNC keeps the readable
                ' form.
                TChaineTravail = ChaineTravail.Trim
                ' NettoyeLigne expects compact text, e.g. "G01 X.5" becomes "G01X.5", and then
                ' re-inserts its own spacing.
                ChaineTravail = ChaineTravail.Replace(" ", "")
                ChaineTravail = ChaineTravail.Replace(vbTab, "")
                ChaineTravail = ChaineTravail.Trim

                ChaineTravail = NettoyeLigne(ChaineTravail)
                If ChaineTravail.Trim <> "" And _
                    Mid(ChaineTravail, 1, 1) <> "$" And Mid(ChaineTravail, 1, 1) <> "/" Then
                    RealLigneCNC(i) = EngineMilling.FunctionTools.NettoyeRealLigne(ChaineTravail)
                    LigneCNC(i) = ChaineTravail
                    SourceLigneCNC(i) = TChaineTravail
                    i = i + 1
                End If
            End If
            ir = ir + 1
        End While
        NbLigne = i
    End Sub

    Public Sub ResetTableau()
        Dim Ir As Integer
        Ir = 0
        While Ir < 300000
            LigneCNC(Ir) = ""
            Ir = Ir + 1
        End While
        LigneCNC(20000) = ""
    End Sub

    ''' <summary>
    ''' Returns "" for Nothing or empty input; otherwise returns upper-case words separated by
    ''' single spaces, e.g. "N0010G01X.5" becomes " N10 G1 X0.5 ".
    ''' </summary>
    Public Function NettoyeLigne(ByVal SourceText As String) As String
        Dim ChaineTravail As String
        If SourceText Is Nothing Or SourceText = "" Then
            Return ""
        End If
        ChaineTravail = SourceText

        ChaineTravail = ChaineTravail.Replace(ControlChars.Lf, "")
        ChaineTravail = ChaineTravail.Replace(ControlChars.Cr, "")
        ' Comments are removed first so their text is never rewritten as program words.
        ChaineTravail = REMISEENFORMEsupprimparentheses(ChaineTravail)
        If ChaineTravail Is Nothing Or ChaineTravail = "" Then
            Return ""
        End If
        ' Adds a zero to leading-dot values, e.g. "X.5" to "X0.5".
        ChaineTravail = Replace(ChaineTravail, "F.", "F0.")
        ChaineTravail = Replace(ChaineTravail, "P.", "P0.")
        ChaineTravail = Replace(ChaineTravail, "K.", "K0.")
        ChaineTravail = Replace(ChaineTravail, "I.", "I0.")
        ChaineTravail = Replace(ChaineTravail, "J.", "J0.")
        ChaineTravail = Replace(ChaineTravail, "X.", "X0.")
        ChaineTravail = Replace(ChaineTravail, "Y.", "Y0.")
        ChaineTravail = Replace(ChaineTravail, "Z.", "Z0.")
        ChaineTravail = Replace(ChaineTravail, "C.", "C0.")

        ' Each pass strips one zero after N, so up to three leading zeros go: "N0010" becomes
        ' "N010", then "N10".
        ChaineTravail = Replace(ChaineTravail, "N0", "N")
        ChaineTravail = Replace(ChaineTravail, "N0", "N")
        ChaineTravail = Replace(ChaineTravail, "N0", "N")
        ' Doubled tool codes become a tool change, e.g. "T0303" becomes " M6 T3 ".
        ChaineTravail = Replace(ChaineTravail, "T0101", " M6 T1 ")
        ChaineTravail = Replace(ChaineTravail, "T0202", " M6 T2 ")
        ChaineTravail = Replace(ChaineTravail, "T0303", " M6 T3 ")
        ChaineTravail = Replace(ChaineTravail, "T0404", " M6 T4 ")
        ChaineTravail = Replace(ChaineTravail, "T0505", " M6 T5 ")
        ChaineTravail = Replace(ChaineTravail, "T0606", " M6 T6 ")
        ChaineTravail = Replace(ChaineTravail, "T0707", " M6 T7 ")
        ChaineTravail = Replace(ChaineTravail, "T0808", " M6 T8 ")
        ChaineTravail = Replace(ChaineTravail, "T0909", " M6 T9 ")
        ChaineTravail = Replace(ChaineTravail, "T010010", " M6 T10 ")
        ChaineTravail = Replace(ChaineTravail, "T011011", " M6 T11 ")
        ChaineTravail = Replace(ChaineTravail, "T012012", " M6 T12 ")
        ChaineTravail = Replace(ChaineTravail, "T1010", " M6 T10 ")
        ChaineTravail = Replace(ChaineTravail, "T1111", " M6 T11 ")
        ChaineTravail = Replace(ChaineTravail, "T1212", " M6 T12 ")
        ChaineTravail = Replace(ChaineTravail, "T1313", " M6 T13 ")
        ChaineTravail = Replace(ChaineTravail, "T1414", " M6 T14 ")
        ChaineTravail = Replace(ChaineTravail, "T1515", " M6 T15 ")
        ' Must run before the XZ/YZ/XY pairs below, because "XYZ" contains "XY" and "YZ".
        ChaineTravail = Replace(ChaineTravail, "XYZ", " X0. Y0. Z0.")
        ChaineTravail = Replace(ChaineTravail, "G01", "G1")
        ChaineTravail = Replace(ChaineTravail, "G02", "G2")
        ChaineTravail = Replace(ChaineTravail, "G03", "G3")
        ChaineTravail = Replace(ChaineTravail, "G04", "G4")
        ChaineTravail = Replace(ChaineTravail, "G00", "G0")

        ChaineTravail = Replace(ChaineTravail, "M01", "M1")
        ChaineTravail = Replace(ChaineTravail, "M02", "M2")
        ChaineTravail = Replace(ChaineTravail, "M03", "M3")
        ChaineTravail = Replace(ChaineTravail, "M04", "M4")
        ChaineTravail = Replace(ChaineTravail, "M05", "M5")
        ChaineTravail = Replace(ChaineTravail, "M06", "M6")
        ChaineTravail = Replace(ChaineTravail, "M07", "M7")
        ChaineTravail = Replace(ChaineTravail, "M08", "M8")
        ChaineTravail = Replace(ChaineTravail, "M09", "M9")

        ' Bare axis letters get an explicit zero value, e.g. "XY" becomes " X0. Y0.".
        ChaineTravail = Replace(ChaineTravail, "XZ", " X0. Z0.")
        ChaineTravail = Replace(ChaineTravail, "YZ", " Y0. Z0.")
        ChaineTravail = Replace(ChaineTravail, "YX", " Y0. X0.")
        ChaineTravail = Replace(ChaineTravail, "XY", " X0. Y0.")
        ' These letters get a space before every occurrence, while the letters given to
        ' nettoyerLettre get one only after a digit, "." or "=".
        ChaineTravail = Replace(ChaineTravail, "G", " G")
        ChaineTravail = Replace(ChaineTravail, "M", " M")
        ChaineTravail = Replace(ChaineTravail, "I", " I")
        ChaineTravail = Replace(ChaineTravail, "J", " J")
        ChaineTravail = Replace(ChaineTravail, "F", " F")
        ChaineTravail = Replace(ChaineTravail, "T", " T")
        ' Lines containing "ED" keep their D letters unseparated.
        If ChaineTravail.IndexOf("ED") = -1 Then ChaineTravail = Replace(ChaineTravail, "D", " D")


        ChaineTravail = Replace(ChaineTravail, "S", " S")
        ChaineTravail = Replace(ChaineTravail, "N", " N")
        ChaineTravail = Replace(ChaineTravail, "ER", " ER")
        ChaineTravail = Replace(ChaineTravail, "(", " ( ")
        ChaineTravail = Replace(ChaineTravail, ")", " ) ")

        ' E.g. "G1X0.5" becomes "G1 X0.5", while letters inside a word, such as the E in "ER",
        ' stay joined.
        ChaineTravail = nettoyerLettre(ChaineTravail, "R")
        ChaineTravail = nettoyerLettre(ChaineTravail, "E")
        ChaineTravail = nettoyerLettre(ChaineTravail, "A")
        ChaineTravail = nettoyerLettre(ChaineTravail, "B")
        ChaineTravail = nettoyerLettre(ChaineTravail, "C")
        ' Every C preceded by a space becomes "EB-", e.g. "X1C2" becomes "X1 C2" and then "X1
        ' EB-2".
        ChaineTravail = Replace(ChaineTravail, " C", " EB-")
        ChaineTravail = nettoyerLettre(ChaineTravail, "X")
        ChaineTravail = nettoyerLettre(ChaineTravail, "Y")
        ChaineTravail = nettoyerLettre(ChaineTravail, "Z")
        ChaineTravail = nettoyerLettre(ChaineTravail, "P")
        ChaineTravail = nettoyerLettre(ChaineTravail, "Q")
        ChaineTravail = nettoyerLettre(ChaineTravail, "G")

        ChaineTravail = nettoyerLettre(ChaineTravail, "U")
        ChaineTravail = nettoyerLettre(ChaineTravail, "V")
        ChaineTravail = nettoyerLettre(ChaineTravail, "W")
        ChaineTravail = nettoyerLettre(ChaineTravail, "H")
        ChaineTravail = nettoyerLettre(ChaineTravail, "K")
        ChaineTravail = Replace(ChaineTravail, "Q", " Q")
        ChaineTravail = Replace(ChaineTravail, "H", " H")
        ChaineTravail = nettoyerLettre(ChaineTravail, "L")
        ChaineTravail = nettoyerLettre(ChaineTravail, "<")
        ChaineTravail = nettoyerLettre(ChaineTravail, ">")
        ChaineTravail = nettoyerLettre(ChaineTravail, "=")
        ChaineTravail = nettoyerLettre(ChaineTravail, "#")
        ChaineTravail = nettoyerLettre(ChaineTravail, "-")
        ChaineTravail = nettoyerLettre(ChaineTravail, "+")
        ' The operator spacing passes run again on the text nettoyerParams produced.
        ChaineTravail = nettoyerParams(ChaineTravail)
        ChaineTravail = nettoyerLettre(ChaineTravail, "<")
        ChaineTravail = nettoyerLettre(ChaineTravail, ">")
        ChaineTravail = nettoyerLettre(ChaineTravail, "=")
        ChaineTravail = nettoyerLettre(ChaineTravail, "#")
        ChaineTravail = nettoyerLettre(ChaineTravail, "-")
        ChaineTravail = nettoyerLettre(ChaineTravail, "+")

        ' A T1 to T4 word with no M6 or M88 gets an M6 appended, e.g. " T2 D1" becomes " T2 D1
        ' M6"; T10 to T15 also match through "T1".
        If ChaineTravail.IndexOf("M6") = -1 AndAlso ChaineTravail.IndexOf("M88") = -1 AndAlso _
           (ChaineTravail.IndexOf("T1") <> -1 Or _
           ChaineTravail.IndexOf("T2") <> -1 Or _
           ChaineTravail.IndexOf("T3") <> -1 Or _
           ChaineTravail.IndexOf("T4") <> -1) _
            Then
            ChaineTravail = ChaineTravail & " M6"
        End If

        ' The trailing space ends the last word; runs of two or three spaces then collapse to one.
        ChaineTravail = ChaineTravail & " "
        ChaineTravail = Replace(ChaineTravail, "   ", "  ")
        ChaineTravail = Replace(ChaineTravail, "  ", " ")
        ChaineTravail = UCase(ChaineTravail)

        Return ChaineTravail
    End Function

    ''' <summary>
    ''' Applies only when the line contains L; it rewrites L parameter references into # form, e.g.
    ''' " G1 XL5" becomes " G1 X#5".
    ''' </summary>
    Public Function nettoyerParams(ByVal str As String) As String
        Dim i As Integer
        If str.IndexOf("L") <> -1 Then
            If str.IndexOf("G79") <> -1 Then str = Replace(str, "G79 L", "G79 #")

            str = Replace(str, "XL", "X#")
            str = Replace(str, "YL", "Y#")
            str = Replace(str, "ZL", "Z#")
            str = Replace(str, "X-L", "X-#")
            str = Replace(str, "Y-L", "Y-#")
            str = Replace(str, "Z-L", "Z-#")
            str = Replace(str, "=L", " = #")
            str = Replace(str, "- L", " - #")
            str = Replace(str, "EAL", "EA#")
            ' Handles only L1 to L200, and each needs a following space, "=", ">" or "<" to be
            ' rewritten.
            For i = 200 To 1 Step -1
                If str.IndexOf("L" + CStr(i)) <> -1 Then
                    str = Replace(str, " L" + CStr(i) + " ", " #" + CStr(i) + " ")
                    str = Replace(str, "L" + CStr(i) + "=", "#" + CStr(i) + "=")
                    str = Replace(str, "L" + CStr(i) + " =", "#" + CStr(i) + " =")
                    str = Replace(str, "L" + CStr(i) + ">", "#" + CStr(i) + ">")
                    str = Replace(str, "L" + CStr(i) + " >", "#" + CStr(i) + " >")
                    str = Replace(str, "L" + CStr(i) + "<", "#" + CStr(i) + "<")
                    str = Replace(str, "L" + CStr(i) + " <", "#" + CStr(i) + " <")
                End If
            Next
        End If
        Return str
    End Function

    ''' <summary>
    ''' Inserts a space before lettre wherever it follows a digit, "." or "=", e.g. lettre "Z" turns
    ''' "X1Z2" into "X1 Z2".
    ''' </summary>
    Public Function nettoyerLettre(ByVal str As String, ByVal lettre As String) As String
        If str.IndexOf(lettre) = -1 Then Return str
        str = Replace(str, "." + lettre, ". " + lettre)
        str = Replace(str, "1" + lettre, "1 " + lettre)
        str = Replace(str, "2" + lettre, "2 " + lettre)
        str = Replace(str, "3" + lettre, "3 " + lettre)
        str = Replace(str, "4" + lettre, "4 " + lettre)
        str = Replace(str, "5" + lettre, "5 " + lettre)
        str = Replace(str, "6" + lettre, "6 " + lettre)
        str = Replace(str, "7" + lettre, "7 " + lettre)
        str = Replace(str, "8" + lettre, "8 " + lettre)
        str = Replace(str, "9" + lettre, "9 " + lettre)
        str = Replace(str, "0" + lettre, "0 " + lettre)
        str = Replace(str, "=" + lettre, "= " + lettre)
        Return str
    End Function

    ''' <summary>
    ''' Removes N followed by a number from 15000 down to 1; the descending order removes "N123"
    ''' whole before "N12" or "N1" can match part of it.
    ''' </summary>
    Public Function REMISEENFORMEsupprimN(ByVal str As String) As String
        Dim Ir As Long
        Dim ChaineTravail As String
        ChaineTravail = str
        Ir = 15000
        While Ir > 0
            ChaineTravail = Replace(ChaineTravail, "N" + CStr(Ir), "")
            Ir = Ir - 1
        End While

        REMISEENFORMEsupprimN = ChaineTravail
    End Function

    ''' <summary>
    ''' Upper-cases the text and overwrites each character between "(" and ")" with a lowercase "a".
    ''' It then deletes all "a", "(" and ")", e.g. "G1(ABC)X1" becomes "G1X1". The upper-casing
    ''' means only the markers are lowercase "a". The overwrite keeps the length, so Pp stays valid.
    ''' An unclosed "(" removes the rest of the line.
    ''' </summary>
    Public Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
        Dim ChaineTravail As String
        Dim i As Long
        Dim Pp As Long
        Dim Ok As Short
        Dim C As String
        ChaineTravail = UCase(str)
        Ok = 0
        i = 1
        Pp = ChaineTravail.Length
        While i <= Pp
            C = Mid(ChaineTravail, i, 1)
            If C = ")" Then Ok = 0
            If Ok = 1 Then
                ChaineTravail = Mid(ChaineTravail, 1, i - 1) & "a" & Mid(ChaineTravail, i + 1)

            End If
            If C = "(" Then Ok = 1
            i = i + 1
        End While

        ChaineTravail = Replace(ChaineTravail, "a", "")
        ChaineTravail = Replace(ChaineTravail, "(", "")
        ChaineTravail = Replace(ChaineTravail, ")", "")
        REMISEENFORMEsupprimparentheses = ChaineTravail
    End Function

    ''' <summary>
    ''' Same marking and removal as REMISEENFORMEsupprimparentheses, but for text between "[" and
    ''' "]".
    ''' </summary>
    Public Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
        Dim ChaineTravail As String
        Dim i As Long
        Dim Pp As Long
        Dim Ok As Short
        Dim C As String
        ChaineTravail = UCase(str)
        Ok = 0
        i = 1
        Pp = ChaineTravail.Length
        While i <= Pp
            C = Mid(ChaineTravail, i, 1)
            If C = "]" Then Ok = 0
            If Ok = 1 Then
                ChaineTravail = Mid(ChaineTravail, 1, i - 1) & "a" & Mid(ChaineTravail, i + 1)

            End If
            If C = "[" Then Ok = 1
            i = i + 1
        End While

        ChaineTravail = Replace(ChaineTravail, "a", "")
        ChaineTravail = Replace(ChaineTravail, "[", "")
        ChaineTravail = Replace(ChaineTravail, "]", "")
        REMISEENFORMEsupprimparentheses2 = ChaineTravail
    End Function


End Class
End Namespace
