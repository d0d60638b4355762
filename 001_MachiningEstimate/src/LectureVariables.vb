' Interprets a small script language of #-prefixed numeric variables kept as text in the Params
' hashtable. MiseEnFormeScript pads the operators, and declaration lines (Float or Integer name =
' value) and assignment lines (#name = expression) are then split on spaces. An assigned value
' goes through Calculval: ReplaceByVal swaps in known variables, one bracketed group is folded,
' and CalculSimple evaluates the rest left to right. A variable must already be in Params before
' an expression reads it; otherwise its name stays in the text and the evaluation falls back to 0.
Imports System.Math
Imports System.Collections
Public Class LectureVariables
    Private LigneCommande As String = ""
    Public Test As Boolean = False
    ''' <summary>
    ''' Keys are names with their leading #, and values are numbers stored as text.
    ''' </summary>
    Public Params As New Hashtable
    Private ParamsCount As String, NbCote As Integer

    Public Sub New()
        Params.Clear()
    End Sub

    Public Sub TrouveParamsLigneCommande()
        Dim i As Integer, s, ValueString, ParamString, c As String
        ParamString = "" : ValueString = ""
        ' The added space flushes the last token. Digits and dots go to the value and every other
        ' character to the name, so X-5 is stored as #X- with 5. A repeated name makes
        ' Hashtable.Add raise an error.
        s = LigneCommande : s += " " : s = s.Replace(";", " ") : s = s.Replace("  ", " ") : s = s.Replace(",", ".")
        For i = 0 To s.Length - 1
            c = Mid(s, i + 1, 1)
            Select Case c
                Case " " : Params.Add("#" & ParamString, ValueString) : ParamString = "" : ValueString = ""
                Case Else
                    If c.IndexOf("1") <> -1 Or c.IndexOf("2") <> -1 Or c.IndexOf("3") <> -1 Or c.IndexOf("4") <> -1 Or c.IndexOf("5") <> -1 Or c.IndexOf("6") <> -1 Or c.IndexOf("7") <> -1 Or c.IndexOf("8") <> -1 Or c.IndexOf("9") <> -1 Or c.IndexOf("0") <> -1 Or c.IndexOf(".") <> -1 Then
                        ValueString += c
                    Else
                        ParamString += c
                    End If
            End Select
        Next
    End Sub

    Public Sub ExecuteScript(ByVal ScriptString As String)
        ScriptString = ScriptString.Replace(vbCr, "") : ScriptString = ScriptString.Replace(vbLf, "") : ScriptString = ScriptString.Replace(";", " ")
        ' A line containing / is skipped. A line with both IF and { goes no further, and any other
        ' line goes to ExecuteScriptByLigne.
        If ScriptString <> "" And ScriptString.IndexOf("/") = -1 Then
            If ScriptString.IndexOf("IF") <> -1 And ScriptString.IndexOf("{") <> -1 Then
            Else
                ExecuteScriptByLigne(ScriptString)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each of &lt;, &gt; and = is tested separately and can only set True. Only the first two
    ''' parts of each split are compared, so 3&lt;5 gives True and a line with no operator gives
    ''' False.
    ''' </summary>
    Public Function returnCondition(ByVal ScriptString As String) As Boolean
        Dim table() As String : returnCondition = False
        If ScriptString.IndexOf("<") <> -1 Then
            table = (ScriptString.Split("<"))
            If trouvevalScript(table(0)) < trouvevalScript(table(1)) Then returnCondition = True
        End If
        If ScriptString.IndexOf(">") <> -1 Then
            table = (ScriptString.Split(">"))
            If trouvevalScript(table(0)) > trouvevalScript(table(1)) Then returnCondition = True
        End If
        If ScriptString.IndexOf("=") <> -1 Then
            table = (ScriptString.Split("="))
            If trouvevalScript(table(0)) = trouvevalScript(table(1)) Then returnCondition = True
        End If
    End Function

    ''' <summary>
    ''' Val reads the leading number after commas become dots; empty text counts as 0.
    ''' </summary>
    Function trouvevalScript(ByVal s As String) As Single
        Dim terr As Exception
        Try
            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            Return CDbl(Val(s))
        Catch terr : Return 0 : End Try
    End Function

    ''' <summary>
    ''' Returns the index of the NbCote-th line containing {, counted from the bottom, or the array
    ''' length when there are fewer. Example: for the lines a{, b, c{, NbCote 1 gives 2, 2 gives 0
    ''' and 3 gives 3.
    ''' </summary>
    Public Function TrouveCloseCote(ByVal nbligne() As String, ByVal NbCote As Integer) As Integer
        Dim i As Integer, j As Integer
        j = 0
        i = nbligne.Length - 1
        While i >= 0
            If nbligne(i) <> "" Then
                If nbligne(i).IndexOf("{") <> -1 Then
                    j += 1
                    If j = NbCote Then Return i
                End If
            End If
            i -= 1
        End While
        Return nbligne.Length
    End Function

    Public Sub ExecuteScriptByLigne(ByVal ScriptString As String)
        ScriptString = Trim(ScriptString & " ")
        ' Only lines holding both # and = are acted on.
        If ScriptString.IndexOf("#") <> -1 And ScriptString.IndexOf("=") <> -1 Then
            ExecuteScriptAppliqueVariable(ScriptString) : Exit Sub
        End If
    End Sub
    '---------------------------------------------------------
    '           Fonction de gestion des variables utilisateur
    '---------------------------------------------------------
    Public Sub ExecuteScriptDeclareVariable(ByVal ScriptString As String)
        Dim i As Integer, typeVarian As Integer, DebutString, WaitString, VarianString, ValueString As String
        DebutString = "" : WaitString = "" : ValueString = ""
        ScriptString = MiseEnFormeScript(ScriptString) : ScriptString = ScriptString.Replace(",", ".")
        ' typeVarian is the parser state for Float|Integer name = value: 0 waits for the keyword,
        ' 1 takes the name, 2 waits for =, and 3 takes the value. WaitString is cleared only when
        ' a step fires, so the keyword must be the first token.
        typeVarian = 0
        For i = 0 To ScriptString.Length - 1
            Select Case Mid(ScriptString, i + 1, 1)
                ' The states are tested from 3 down to 0 so that one token moves at most one step.
                ' A lone minus in state 3 is kept and joined to the next token, so Float #a = - 5
                ' stores -5. The value is stored unevaluated, and a repeated name shows a message
                ' and keeps its first value.
                Case " "
                    If typeVarian = 3 And WaitString <> "-" Then
                        VarianString = WaitString : WaitString = ""
                        Try
                            Params.Add(DebutString, VarianString)
                        Catch terr As Exception : MsgBox("Erreur script : Déclaration " & DebutString & " déjà existante.") : End Try
                        typeVarian = 0
                    End If
                    If typeVarian = 2 Then If WaitString = "=" Then typeVarian = 3 : WaitString = ""
                    If typeVarian = 1 Then DebutString = WaitString : WaitString = "" : typeVarian = 2
                    If typeVarian = 0 Then If WaitString = "Float" Or WaitString = "Integer" Then typeVarian = 1 : WaitString = ""
                Case Else : WaitString += Mid(ScriptString, i + 1, 1)
            End Select
        Next
    End Sub
    Public Sub ExecuteScriptAppliqueVariable(ByVal ScriptString As String)
        Dim i As Integer, typeVarian As Integer, DebutString, WaitString, ValueString As String
        DebutString = "" : WaitString = "" : ValueString = "" : Dim Valfl As Single
        ScriptString = MiseEnFormeScript(ScriptString) : ScriptString = ScriptString.Replace(",", ".") : ScriptString = ScriptString.Replace("=", " = ") : ScriptString = ScriptString.Replace("  ", " ")
        typeVarian = 0
        ' State 0 drops each token until one with # becomes the target. State 1 never clears
        ' WaitString, so only the = right after the name matches and any later = is ignored.
        For i = 0 To ScriptString.Length - 1
            Select Case Mid(ScriptString, i + 1, 1)
                Case " "
                    If typeVarian = 1 Then
                        If WaitString = "=" And DebutString.IndexOf("#") <> -1 Then
                            ' Mid from the current space passes the whole rest of the line as the
                            ' expression. Example: #a = #b + 1 with #b at 2 stores 3.
                            Valfl = Calculval(Mid(ScriptString, i + 1))
                            ValueString = Valfl.ToString
                            ' The error from Add is swallowed when the key already exists, so the
                            ' indexer overwrites either way.
                            Try : Params.Add(DebutString, "") : Catch terr As Exception : End Try
                            Params(DebutString) = ValueString
                        End If
                    End If
                    If typeVarian = 0 Then
                        If WaitString.IndexOf("#") <> -1 Then
                            DebutString = WaitString : typeVarian = 1
                        End If
                        WaitString = ""
                    End If
                Case Else : WaitString += Mid(ScriptString, i + 1, 1)
            End Select
        Next
    End Sub

    Public Sub ExecuteScriptFunction(ByVal ScriptString As String)
        Dim i, FunctionArg, ParenthesesCount As Integer, WaitString, ValueString As String
        Dim valFl(10) As Single : FunctionArg = 0
        Dim arg(10) As String
        WaitString = "" : ValueString = "" : ParenthesesCount = 0
        ' The padding makes each bracket and comma its own token. Each token between the first (
        ' and the ) is one argument: it is evaluated into valFl and also kept in arg with quotes
        ' removed, for up to indices 0 to 10. Example: F(1,#x) yields 1 and the value of #x.
        ScriptString = ScriptString & " " : ScriptString = ScriptString.Replace("(", " ( ") : ScriptString = ScriptString.Replace(")", " ) ") : ScriptString = ScriptString.Replace(",", " , ") : ScriptString = ScriptString.Replace("  ", " ")
        For i = 0 To ScriptString.Length - 1
            Select Case Mid(ScriptString, i + 1, 1)
                Case " "
                    If ParenthesesCount = 1 Then
                        If Trim(WaitString) <> "," And Trim(WaitString) <> ")" Then valFl(FunctionArg) = Calculval(WaitString) : arg(FunctionArg) = WaitString.Replace("""", "") : FunctionArg += 1
                        If Trim(WaitString) = ")" Then ParenthesesCount = 2
                    End If
                    If ParenthesesCount = 0 Then
                        If WaitString = "(" Then ParenthesesCount = 1
                    End If
                    WaitString = ""
                Case Else : WaitString += Mid(ScriptString, i + 1, 1)
            End Select
        Next
    End Sub

    Public Function ExecuteIfCondition(ByVal ScriptString As String, ByVal i As Integer) As Integer
        Dim CondString As String, ParenthesesCount, FunctionArg As Integer, WaitString, ValueString As String
        Dim valFl(10) As Single : FunctionArg = 0 : Dim arg(10) As String
        ' The result is fixed here to the caller's index plus one, and the parameter i is then
        ' reused as the loop counter.
        WaitString = "" : ValueString = "" : ParenthesesCount = 0 : ExecuteIfCondition = i + 1
        ScriptString = ScriptString & " " : ScriptString = ScriptString.Replace("){", " { ") : ScriptString = ScriptString.Replace(") {", " { ") : ScriptString = ScriptString.Replace("{", " { ")
        ScriptString = ScriptString.Replace(")", " ) ") : ScriptString = ScriptString.Replace("(", " ( ") : ScriptString = ScriptString.Replace("  ", " ")
        For i = 0 To ScriptString.Length - 1
            Select Case Mid(ScriptString, i + 1, 1)
                Case " "
                    ' The condition text starts at the space after the ( token and stops three
                    ' characters before the end of the padded string.
                    If ParenthesesCount = 1 Then If WaitString = "(" Then CondString = Mid(ScriptString, i + 1, ScriptString.Length - i - 1 - 2)
                    If ParenthesesCount = 0 And WaitString = "IF" Then ParenthesesCount = 1
                    WaitString = ""
                Case Else : WaitString += Mid(ScriptString, i + 1, 1)
            End Select
        Next
    End Function

    ''' <summary>
    ''' Collapsing doubled spaces after each step lets the parsers split on single spaces. Example:
    ''' #a=2*#b becomes #a = 2 * #b followed by a space, and -5 becomes - 5, which CalculSimple
    ''' reads as 0 minus 5.
    ''' </summary>
    Public Function MiseEnFormeScript(ByVal ScriptString As String) As String
        MiseEnFormeScript = ScriptString + " "
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("+", " + ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("-", " - ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("*", " * ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("/", " / ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("=", " = ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("Float", "Float ") : MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")
    End Function

    Public Function Calculval(ByVal ScriptString As String) As Single
        ScriptString = ReplaceByVal(ScriptString)
        ' Only one bracketed group is folded before the final pass.
        If ScriptString.IndexOf("(") <> -1 Then ScriptString = ReplaceParentheses(ScriptString)
        Dim x As Double = CalculSimple(ScriptString)
        Return x
    End Function

    Public Function ReplaceParentheses(ByVal ScriptString As String) As String
        ' The first ( is paired with the first ), so a nested or second group is left in the text.
        ' Example: 2 * (3 + 4) becomes 2 * 7.
        Dim temp, ReplaceString, InnerString As String : Dim a, b As Integer : temp = ScriptString : a = temp.IndexOf("(") : b = temp.IndexOf(")")
        ReplaceString = Mid(temp, a + 1, b - a + 1) : InnerString = ReplaceString.Replace("(", " ") : InnerString = InnerString.Replace(")", " ") : InnerString = InnerString.Replace("  ", " ")
        Dim result As String = CalculSimple(InnerString) : temp = temp.Replace(ReplaceString, result.ToString)
        Return temp
    End Function

    ''' <summary>
    ''' There is no operator precedence: an operator sets the pending step, and each number applies
    ''' that step to the running result, or is added when no step is pending. Example: 2 + 3 * 4
    ''' gives 20. A token is applied only when a space follows it. Any token that fails to convert
    ''' makes the result 0.
    ''' </summary>
    Private Function CalculSimple(ByVal ScriptString As String) As Single
        Dim x As Integer : Dim result As Single : Dim c, w, i As String
        Dim terr As Exception
        Try
            result = 0 : w = ""
            c = ""
            ' Text with no inner space is read as a single value.
            If Trim(ScriptString).IndexOf(" ") = -1 Then Return Val(ScriptString.Trim)
            For x = 0 To ScriptString.Length - 1
                i = Mid(ScriptString, x + 1, 1)
                If i = " " Then
                    Dim o As Short = 0
                    If w = "+" Then c = w : o = 1
                    If w = "-" Then c = w : o = 1
                    If w = "*" Then c = w : o = 1
                    If w = "/" Then c = w : o = 1
                    If o = 0 And w <> "" Then
                        If c <> "" Then
                            If c = "/" Then result /= CType(w, Single) : c = ""
                            If c = "*" Then result *= CType(w, Single) : c = ""
                            If c = "+" Then result += CType(w, Single) : c = ""
                            If c = "-" Then result -= CType(w, Single) : c = ""
                        Else : result += CType(w, Single)
                        End If
                    End If
                    w = ""
                Else
                    w += i
                End If
            Next
            Return result
        Catch terr : Return 0 : End Try
    End Function
    '--------------------------------------------------
    '       Fonction de gestion des valeurs variables 
    '--------------------------------------------------
    Public Function ReplaceByVal(ByVal ScriptString As String) As String
        Dim temp As String : temp = ScriptString.Replace(";", " ;") : temp = temp + " "
        Dim de As DictionaryEntry
        For Each de In Params
            ' The trailing space keeps #a from matching the start of #ab. Commas become dots
            ' because ToString can write a decimal comma under some cultures.
            temp = temp.Replace(de.Key.ToString & " ", de.Value.replace(",", ".") & " ")
        Next
        temp = temp.Replace(vbLf, "") : temp = temp.Replace(vbCr, "")
        ReplaceByVal = temp
        ReplaceByVal += " "
    End Function

    ''' <summary>
    ''' Returns -1 when any character is not a digit, so signs and decimals are rejected; for an
    ''' empty string the loop never runs and the result is 0.
    ''' </summary>
    Public Function ToNumeric(ByVal s As String) As Integer
        Dim i As Integer, c As String
        For i = 1 To s.Length
            c = Mid(s, i, 1) : If s = "" Then Return -1
            If c <> "0" And c <> "1" And c <> "2" And c <> "3" And c <> "4" And c <> "5" And c <> "6" And c <> "7" And c <> "8" And c <> "9" Then Return -1
        Next
        Return Val(s)
    End Function

End Class
