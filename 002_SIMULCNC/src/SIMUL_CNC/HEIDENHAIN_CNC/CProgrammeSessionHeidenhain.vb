' Splits a Heidenhain program text into cleaned lines held in parallel arrays sharing one index:
' the spaced upper-case line, the engine's NettoyeRealLigne form of it, and the trimmed original.
' RangeProg drives the work: it clears LigneCNC, drops blank lines, strips CR/LF, normalises each
' line through NettoyeLigne and nettoyerLettre, and leaves the count in NbLigne. EngineMilling
' must be set through a constructor before RangeProg runs, since each line passes through its
' FunctionTools. The REMISEENFORME functions are standalone helpers that strip N numbers or
' bracketed text from a string.
Imports SIMUL_CNC

Namespace SIMUL_CNC.HEIDENHAIN_CNC

Public Class CProgrammeSessionHeidenhain

    ''' MAX NUMERO N ''''''
    Public LigneCNC(300000) As String
    ''' <summary>
    ''' Same index as LigneCNC; engines look lines up here by their stored line number.
    ''' </summary>
    Public RealLigneCNC(300000) As String
    Public SourceLigneCNC(300000) As String

    Public SourceCNC As String
    ''' <summary>
    ''' Number of filled entries after RangeProg; entries from this index on are stale or empty.
    ''' </summary>
    Public NbLigne As Integer
    Public LengthCNC As Integer
    Public LengthProgrammeCNC As String

    Public EngineMilling As CEngineMillingHeidenhain



    Sub New()
    End Sub

    Sub New(ByVal SourceCN As String, ByVal EL As CEngineMillingHeidenhain)
        SourceCNC = SourceCN
        EngineMilling = EL
    End Sub

    Sub New(ByVal EL As CEngineMillingHeidenhain)
        EngineMilling = EL
    End Sub

    Sub RangeProg(ByVal SourceText As String)
        ResetTableau()
        Dim Chaine As String
        ' Splitting on LF alone handles both LF and CRLF text, because CR is removed per line
        ' below.
        Dim Lignes() = SourceText.Split(Chr(10))
        Dim Nblignes As Integer
        For Each Chaine In Lignes
            Dim ligneSource As String

            ' Blank lines are skipped without taking an index. After 300000 stored lines, the
            ' remaining lines are read but ignored.
            If Chaine.Trim <> "" And Nblignes < 300000 Then
                ligneSource = Chaine
                Dim ligne As String = ""

                ligneSource = ligneSource.Replace(Chr(13), "")
                ligneSource = ligneSource.Replace(Chr(10), "")

                ' The trimmed text is kept before NettoyeLigne changes it and becomes
                ' SourceLigneCNC.
                ligne = ligneSource.Trim

                ligneSource = ligneSource.Trim

                ligneSource = NettoyeLigne(ligneSource)

                If ligneSource.Trim <> "" Then

                    ' The engine's cleaning works on the already spaced and upper-cased line.
                    RealLigneCNC(Nblignes) = EngineMilling.FunctionTools.NettoyeRealLigne(ligneSource)

                    LigneCNC(Nblignes) = ligneSource
                    SourceLigneCNC(Nblignes) = ligne
                    Nblignes += 1


                End If

            End If

        Next

        NbLigne = Nblignes

    End Sub

    ''' <summary>
    ''' Only LigneCNC is cleared; the other two arrays keep older values beyond the new NbLigne.
    ''' </summary>
    Sub ResetTableau()
        Dim I As Integer
        For I = 0 To 300000 - 1
            LigneCNC(I) = ""
        Next
        LigneCNC(20000) = ""
    End Sub

    Function NettoyeLigne(ByVal SourceText As String) As String
        If SourceText Is Nothing Or SourceText = "" Then Return ""

        Dim Scnc As String = SourceText


        If Scnc Is Nothing Or Scnc = "" Then Return ""


        ' Padding parentheses lets the comment markers stand as separate tokens.
        Scnc = Replace(Scnc, "(", " ( ")
        Scnc = Replace(Scnc, ")", " ) ")

        ' Each listed address letter is separated from a preceding digit or dot, e.g.
        ' "X10.5Y20Z-3" becomes "X10.5 Y20 Z-3". This runs before UCase, so only addresses already
        ' in upper case are split.
        Scnc = nettoyerLettre(Scnc, "R")
        Scnc = nettoyerLettre(Scnc, "E")

        Scnc = nettoyerLettre(Scnc, "A")
        Scnc = nettoyerLettre(Scnc, "B")
        Scnc = nettoyerLettre(Scnc, "C")

        Scnc = nettoyerLettre(Scnc, "X")
        Scnc = nettoyerLettre(Scnc, "Y")
        Scnc = nettoyerLettre(Scnc, "Z")
        Scnc = nettoyerLettre(Scnc, "L")

        Scnc = nettoyerLettre(Scnc, "P")
        Scnc = nettoyerLettre(Scnc, "Q")
        Scnc = nettoyerLettre(Scnc, "G")

        Scnc = nettoyerLettre(Scnc, "U")
        Scnc = nettoyerLettre(Scnc, "V")
        Scnc = nettoyerLettre(Scnc, "W")
        Scnc = nettoyerLettre(Scnc, "H")
        Scnc = nettoyerLettre(Scnc, "K")

        Scnc += " "


        ' Two passes shrink runs of spaces: a run of three ends as one, while a run of four ends
        ' as two.
        Scnc = Replace(Scnc, "   ", "  ")
        Scnc = Replace(Scnc, "  ", " ")
        Scnc = UCase(Scnc)

        Return Scnc
    End Function

    Function nettoyerLettre(ByVal str As String, ByVal lettre As String) As String
        ' A letter after a sign or another letter is left joined; only a digit or dot before it
        ' triggers the space.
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


    Function REMISEENFORMEsupprimN(ByVal str As String) As String
        Dim STR2 As String = str
        Dim I As Long
        ' Descending order removes "N125" whole before "N12" or "N1" could match and leave stray
        ' digits. N0 and numbers above 15000 are not matched whole.
        For I = 15000 To 1 Step -1
            STR2 = Replace(STR2, "N" & I, "")
        Next
        Return STR2

    End Function

    Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
        Dim i As Long
        Dim ok As Short
        str = UCase(str)
        Dim c As String
        For i = 1 To str.Length
            c = Mid(str, i, 1)

            If c = ")" Then ok = 0
            ' Characters between "(" and ")" are overwritten with a lower-case "a", so the string
            ' length and loop positions stay valid. Upper-casing first makes every "a" a marker,
            ' so removing them, then the brackets, drops the comment: "G1 (TOOL) X5" becomes "G1
            ' X5".
            If ok = 1 Then str = Mid(str, 1, i - 1) & "a" & Mid(str, i + 1)
            If c = "(" Then ok = 1
        Next i
        str = Replace(str, "a", "")
        str = Replace(str, "(", "")
        str = Replace(str, ")", "")
        Return str
    End Function

    Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
        Dim i As Long
        Dim ok As Short
        str = UCase(str)
        Dim c As String
        For i = 1 To str.Length
            c = Mid(str, i, 1)

            If c = "]" Then ok = 0
            ' Same marking scheme as above, applied to square brackets.
            If ok = 1 Then str = Mid(str, 1, i - 1) & "a" & Mid(str, i + 1)
            If c = "[" Then ok = 1
        Next i
        str = Replace(str, "a", "")
        str = Replace(str, "[", "")
        str = Replace(str, "]", "")
        Return str
    End Function


End Class
End Namespace
