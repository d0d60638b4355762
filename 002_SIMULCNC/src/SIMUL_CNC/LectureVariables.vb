' Parses and runs a small line-based script language against a table of named values kept as text.
' Params maps each variable name to its value: declarations and assignments write to it, and
' ReplaceByVal reads it back to put values into expressions. An assignment line goes from
' ExecuteScript to ExecuteScriptByLigne to ExecuteScriptAppliqueVariable, which evaluates the
' right-hand side with Calculval. Calculval substitutes variables, reduces one parenthesised
' group, then does left-to-right arithmetic in CalculSimple. Every scanner here splits on single
' spaces and handles a token only when it meets a space, so inputs are padded with spaces and end
' with one.
Namespace SIMUL_CNC
Public Class LectureVariables
    Private LigneCommande As String = ""
    Public Test As Boolean = False
    ''' <summary>
    ''' Values are strings; one stored from Single.ToString may carry a comma decimal in the current
    ''' culture, which ReplaceByVal turns into a dot when substituting.
    ''' </summary>
    Public Params As New Hashtable()
    Private ParamsCount As String
    Private NbCote As Integer
    Public Sub New()
        Params.Clear()
    End Sub
    ''' <summary>
    ''' Splits LigneCommande into words and stores each word's non-digit characters, prefixed by
    ''' "#", mapped to its digits and dots. For example, "X10,5;Y3" becomes "X10.5 Y3 ", giving #X =
    ''' "10.5" and #Y = "3". Characters are sorted by kind, not position, so "A1B2" yields #AB =
    ''' "12", and "-" lands in the name. A repeated name makes Hashtable.Add throw.
    ''' </summary>
    Public Sub TrouveParamsLigneCommande()
        Dim y As Integer
        Dim nom As String = ""
        Dim Valeur As String = ""
        Dim ligne As String = LigneCommande & " "
        ligne = ligne.Replace(";", " ")
        While ligne.IndexOf("  ") <> -1
            ligne = ligne.Replace("  ", " ")
        End While
        ligne = ligne.Replace(",", ".")
        While y < ligne.Length
            Dim t As String = Mid(ligne, y + 1, 1)
            If (t = " ") Then
                Params.Add("#" & nom, Valeur)
                nom = ""
                Valeur = ""
            Else
                If (t.IndexOf("1") <> -1 Or t.IndexOf("2") <> -1 Or t.IndexOf("3") <> -1 Or t.IndexOf("4") <> -1 Or t.IndexOf("5") <> -1 Or t.IndexOf("6") <> -1 Or t.IndexOf("7") <> -1 Or t.IndexOf("8") <> -1 Or t.IndexOf("9") <> -1 Or t.IndexOf("0") <> -1 Or t.IndexOf(".") <> -1) Then
                    Valeur = Valeur & t
                Else
                    nom = nom & t
                End If
            End If
            y = y + 1
        End While
    End Sub
    ''' <summary>
    ''' Lines that are empty, that hold a "/" anywhere, or that hold both IF and "{" are skipped.
    ''' All other lines go to ExecuteScriptByLigne.
    ''' </summary>
    Public Sub ExecuteScript(ByVal ScriptString As String)
        ScriptString = ScriptString.Replace(vbCr, "")
        ScriptString = ScriptString.Replace(vbLf, "")
        ScriptString = ScriptString.Replace(";", " ")
        If ScriptString <> "" And ScriptString.IndexOf("/") = -1 Then
            If Not (ScriptString.IndexOf("IF") <> -1 And ScriptString.IndexOf("{") <> -1) Then
                ExecuteScriptByLigne(ScriptString)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Counts lines containing "{" from the end of the array and returns the index of the NbCote-th
    ''' one, or nbligne.Length if there are fewer. For {"a{", "b", "c{"}, NbCote 1 gives 2, 2 gives
    ''' 0 and 3 gives 3. The parameter hides the NbCote field.
    ''' </summary>
    Public Function TrouveCloseCote(ByVal nbligne As String(), ByVal NbCote As Integer) As Integer
        Dim x As Integer = 0
        Dim y As Integer = nbligne.Length - 1
        While y >= 0
            If nbligne(y) <> "" Then
                If nbligne(y).IndexOf("{") <> -1 Then
                    x += 1
                    If x = NbCote Then
                        Return y
                    End If
                End If
            End If
            y -= 1
        End While
        Return nbligne.Length()
    End Function
    Public Sub ExecuteScriptByLigne(ByVal ScriptString As String)
        ScriptString = Trim(ScriptString & " ")
        If ScriptString.IndexOf("#") <> -1 And ScriptString.IndexOf("=") <> -1 Then
            ExecuteScriptAppliqueVariable(ScriptString)
        End If
    End Sub
    ''' <summary>
    ''' State machine over tokens. State 0 waits for "Float" or "Integer", 1 takes the name, 2
    ''' expects "=", and 3 adds the single next token to Params as text, without evaluating it.
    ''' "Float #A = 5" stores #A = "5", and a repeated name shows a message box instead of throwing.
    ''' </summary>
    Public Sub ExecuteScriptDeclareVariable(ByVal ScriptString As String)
        Dim Affected As Integer = 0
        Dim VariableName As String = ""
        Dim VariableValue As String = ""
        Dim TempoVariable As String = ""
        Dim i As Integer
        Dim ScriptStr As String = ScriptString
        ScriptStr = MiseEnFormeScript(ScriptStr)
        ScriptStr = ScriptStr.Replace(",", ".")
        Dim State As Integer = 0
        While i < ScriptStr.Length
            Dim t As String = Mid(ScriptStr, i + 1, 1)
            If t = " " Then
                ' States are tested from highest to lowest so that a token moves the machine only
                ' one step. In ascending order, the move from 0 to 1 would at once take the empty
                ' buffer as the name.
                If State = 3 Then
                    VariableValue = TempoVariable
                    TempoVariable = ""
                    Try
                        Params.Add(VariableName, VariableValue)
                    Catch ex As Exception
                        MsgBox("Erreur script : Déclaration " & VariableName & " déjà existante.")
                    End Try
                    State = 0
                End If
                If State = 2 Then
                    If TempoVariable = "=" Then
                        State = 3
                        TempoVariable = ""
                    End If
                End If
                If State = 1 Then
                    VariableName = TempoVariable
                    TempoVariable = ""
                    State = 2
                End If
                ' A token that is neither type keyword is not cleared, so it joins the next one;
                ' the keyword must therefore come first.
                If State = 0 Then
                    If TempoVariable = "Float" Or TempoVariable = "Integer" Then
                        State = 1
                        TempoVariable = ""
                    End If
                End If
            Else
                TempoVariable = TempoVariable & t
            End If
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' The first token containing "#" becomes the target. At the first "=" token after it, the rest
    ''' of the line is evaluated and stored as text, creating the entry when missing. With #Y = "3",
    ''' "#X=#Y+2" becomes "#X = #Y + 2 " and Calculval(" #Y + 2 ") gives 5, so #X = "5".
    ''' </summary>
    Public Sub ExecuteScriptAppliqueVariable(ByVal ScriptString As String)
        Dim Affected As Integer = 0
        Dim VariableName As String = ""
        Dim VariableValue As String = ""
        Dim TempoVariable As String = ""
        Dim i As Integer
        Dim ScriptStr As String = ScriptString
        ScriptStr = MiseEnFormeScript(ScriptStr)
        ScriptStr = ScriptStr.Replace(",", ".")
        ScriptStr = ScriptStr.Replace("=", " = ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        Dim State As Integer = 0
        While i < ScriptStr.Length
            Dim t As String = Mid(ScriptStr, i + 1, 1)
            If t = " " Then
                ' TempoVariable is not reset in state 1, so only the first "=" after the name
                ' triggers evaluation.
                If State = 1 Then
                    If TempoVariable = "=" And VariableName.IndexOf("#") <> -1 Then
                        ' Mid is 1-based, so i + 1 starts at the space after "=" and passes the
                        ' whole right-hand side.
                        VariableValue = Calculval(Mid(ScriptStr, i + 1)).ToString
                        Try
                            Params.Add(VariableName, "")
                        Catch ex As Exception
                        End Try
                        Params(VariableName) = VariableValue

                    End If
                End If
                If State = 0 Then
                    If TempoVariable.IndexOf("#") <> -1 Then
                        VariableName = TempoVariable
                        State = 1
                    End If
                    TempoVariable = ""
                End If

            Else
                TempoVariable = TempoVariable & t
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Collects the tokens between "(" and ")": each is evaluated into ValeurPoint and kept,
    ''' without double quotes, in TempoValeurPoint. "P(1,#R)" yields 1 and the value of #R. Both
    ''' arrays stop at index 10, so a twelfth argument raises IndexOutOfRangeException.
    ''' </summary>
    Public Sub ExecuteScriptFunction(ByVal ScriptString As String)
        Dim ValeurPoint(10) As Single
        Dim TempoValeurPoint(10) As String
        Dim Increment As Integer = 0
        Dim i As Integer
        Dim TempoString As String = ""
        Dim ScriptStr As String = ScriptString & " "
        ScriptStr = ScriptStr.Replace("(", " ( ")
        ScriptStr = ScriptStr.Replace(")", " ) ")
        ScriptStr = ScriptStr.Replace(",", " , ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        Dim State As Integer = 0
        While i < ScriptStr.Length
            Dim t As String = Mid(ScriptStr, i + 1, 1)
            If t = " " Then
                If State = 1 Then
                    If (Trim(TempoString) <> "," And Trim(TempoString) <> ")") Then
                        'valeur séparé par des virgules
                        ValeurPoint(Increment) = Calculval(TempoString)
                        TempoValeurPoint(Increment) = TempoString.Replace("""", "")
                        Increment = Increment + 1
                    End If
                    If (Trim(TempoString) = ")") Then
                        State = 2
                    End If
                End If
                If State = 0 Then
                    If TempoString = "(" Then
                        State = 1
                    End If
                End If
                TempoString = ""
            Else
                TempoString = TempoString & t
            End If
            i = i + 1
        End While
    End Sub
    ''' <summary>
    ''' Pads "{", "(" and ")" into separate tokens, dropping a ")" just before "{", and scans for IF
    ''' and the "(" after it. The result is i + 1 whatever the line holds.
    ''' </summary>
    Public Function ExecuteIfCondition(ByVal ScriptString As String, ByVal i As Integer) As Integer
        Dim ValeurPoint(10) As Single
        Dim TempoValeurPoint(10) As String
        Dim Increment As Integer = 0
        Dim TempoString As String = ""
        Dim I2 As Integer = i + 1
        Dim ScriptStr As String = ScriptString
        ScriptStr = ScriptStr & " "
        ScriptStr = ScriptStr.Replace("){", " { ")
        ScriptStr = ScriptStr.Replace(") {", " { ")
        ScriptStr = ScriptStr.Replace("{", " { ")
        ScriptStr = ScriptStr.Replace(")", " ) ")
        ScriptStr = ScriptStr.Replace("(", " ( ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        Dim Found As Integer = 0
        Dim Position As Integer
        While Position < ScriptStr.Length
            Dim t As String = Mid(ScriptStr, Position + 1, 1)
            If t = " " Then
                If Found = 1 Then
                    If TempoString = "(" Then
                        Dim Condition As String = Mid(ScriptStr, Position + 1, ScriptStr.Length - Position - 1 - 2)
                    End If
                End If
                If Found = 0 And TempoString = "IF" Then
                    Found = 1
                End If
                TempoString = ""
            Else
                TempoString = TempoString & t
            End If
            Position += 1
        End While
        Return I2
    End Function
    ''' <summary>
    ''' Pads each operator and "=" with spaces and collapses double spaces after each step. A "-" is
    ''' split off too, so "#A=-3" becomes "#A = - 3 ", which CalculSimple reads as 0 - 3.
    ''' </summary>
    Public Function MiseEnFormeScript(ByVal ScriptString As String) As String
        Dim ScriptStr As String = ScriptString & " "
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("+", " + ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("-", " - ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("*", " * ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("/", " / ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("=", " = ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        ScriptStr = ScriptStr.Replace("Float", "Float ")
        ScriptStr = ScriptStr.Replace("  ", " ")
        Return ScriptStr
    End Function
    Public Function Calculval(ByVal ScriptString As String) As Single
        'On cherche les variables pour les remplacer par leurs valeurs
        'on chercher les parentheses pour les isoler
        'on isole les parentheses et on calcule, 
        ScriptString = ReplaceByVal(ScriptString)
        ' For example, " 2 * (1 + 3) " becomes " 2 * 4 " here and then 8.
        If ScriptString.IndexOf("(") <> -1 Then
            ScriptString = ReplaceParentheses(ScriptString)
        End If
        Dim retval As Single
        retval = CalculSimple(ScriptString)
        Return retval
    End Function
    ''' <summary>
    ''' Only the first "(" and the first ")" are used, so one group is reduced per call. The text
    ''' between them, brackets included, is evaluated, and every identical occurrence is replaced by
    ''' the result. Mid is 1-based, hence Start + 1 and length End1 - Start + 1.
    ''' </summary>
    Public Function ReplaceParentheses(ByVal ScriptString As String) As String
        Dim RetString As String
        RetString = ScriptString
        Dim Start As Integer = RetString.IndexOf("(")
        Dim End1 As Integer = RetString.IndexOf(")")
        Dim TestCalcul As String = Mid(RetString, Start + 1, (End1 - Start + 1))
        Dim Tempo As String = TestCalcul.Replace("(", " ")
        Tempo = Tempo.Replace(")", " ")
        Tempo = Tempo.Replace("  ", " ")
        Dim ResultTempo As String = CalculSimple(Tempo)
        Dim Resultat As String = RetString.Replace(TestCalcul, ResultTempo.ToString)
        Return Resultat
    End Function
    ''' <summary>
    ''' Applies operators strictly left to right from 0, with no precedence: "2 + 3 * 4 " gives (2 +
    ''' 3) * 4 = 20. A number with no pending operator is added, so "2 3 " gives 5. Parsing uses the
    ''' invariant culture, and any parse failure returns 0; division by zero gives infinity or NaN.
    ''' </summary>
    Private Function CalculSimple(ByVal ScriptString As String) As Single
        Try
            Dim Total As Single = 0
            ' Local token buffer that hides the class's Params table inside this function.
            Dim Params As String = ""
            Dim Calc As String = ""
            ' A lone token goes through Val, which reads leading digits and gives 0 for text that
            ' does not start with a number.
            If Trim(ScriptString).IndexOf(" ") = -1 Then
                CalculSimple = Val(ScriptString.Trim)
            Else
                Dim i As Integer
                While i < ScriptString.Length
                    Dim t As String = Mid(ScriptString, i + 1, 1)
                    If t = " " Then
                        Dim AffectedCalc As Short = 0
                        If Params = "+" Then
                            Calc = Params
                            AffectedCalc = 1
                        End If
                        If Params = "-" Then
                            Calc = Params
                            AffectedCalc = 1
                        End If
                        If Params = "*" Then
                            Calc = Params
                            AffectedCalc = 1
                        End If
                        If Params = "/" Then
                            Calc = Params
                            AffectedCalc = 1
                        End If
                        If AffectedCalc = 0 And Params <> "" Then
                            If Calc <> "" Then
                                If Calc = "/" Then
                                    Total = Total / Single.Parse(Params, System.Globalization.CultureInfo.InvariantCulture)
                                    Calc = ""
                                End If
                                If Calc = "*" Then
                                    Total = Total * Single.Parse(Params, System.Globalization.CultureInfo.InvariantCulture)
                                    Calc = ""
                                End If
                                If Calc = "+" Then
                                    Total = Total + Single.Parse(Params, System.Globalization.CultureInfo.InvariantCulture)
                                    Calc = ""
                                End If
                                If Calc = "-" Then
                                    Total = Total - Single.Parse(Params, System.Globalization.CultureInfo.InvariantCulture)
                                    Calc = ""
                                End If
                            Else
                                Total = Total + Single.Parse(Params, System.Globalization.CultureInfo.InvariantCulture)
                            End If
                        End If
                        Params = ""
                    Else
                        Params = Params & t
                    End If
                    i = i + 1
                End While
                CalculSimple = Total
            End If
        Catch ex As Exception
            CalculSimple = 0
        End Try
    End Function
    ''' <summary>
    ''' Replaces each name followed by a space with its value, with commas turned into dots, so a
    ''' "#X" entry leaves "#X1" alone. The space put before ";" and the one appended let a name at
    ''' the end, or before ";", still match.
    ''' </summary>
    Public Function ReplaceByVal(ByVal ScriptString As String) As String
        Dim retval As String = ScriptString.Replace(";", " ;") & " "
        For Each de As DictionaryEntry In Params
            retval = retval.Replace(de.Key.ToString & " ", de.Value.replace(",", ".") & " ")
        Next
        retval = retval.Replace(vbLf, "")
        retval = retval.Replace(vbCr, "")
        retval = retval & " "
        ReplaceByVal = retval
    End Function
    ''' <summary>
    ''' Returns the value of a string of digits 0-9 only, or -1 at the first other character, signs
    ''' and dots included. An empty string skips the loop and gives 0. Too many digits for an
    ''' Integer make the conversion from Val's Double throw OverflowException.
    ''' </summary>
    Public Function ToNumeric(ByVal s As String) As Integer
        'function vérifiant que ce que vous entrez dans votre control texte est bien numérique
        Dim i As Integer
        Dim t As String

        For i = 1 To s.Length
            t = Mid(s, i, 1)

            If s = "" Then
                'cas du controle blanc : on renvoit une erreur
                ToNumeric = -1
                Exit Function
            End If

            If t <> "0" And t <> "1" And t <> "2" And t <> "3" And t <> "4" And t <> "5" And t <> "6" And t <> "7" And t <> "8" And t <> "9" Then ' si n'est pas numérique
                ToNumeric = -1
                Exit Function
            End If
        Next
        ' si c'est numérique...
        ToNumeric = Val(s)
    End Function
    ''' <summary>
    ''' Tests "&lt;", "&gt;" and "=" separately and returns True if any of them holds, comparing the
    ''' first two pieces of each split. "3&gt;2" is True and "10=11" is False.
    ''' </summary>
    Public Function returnCondition(ByVal ScriptString As String) As Boolean
        '10<11
        '10>12
        '10=11
        Dim InferieurTab As String()
        Dim result As Boolean = False
        If ScriptString.IndexOf("<") <> -1 Then
            InferieurTab = ScriptString.Split("<"c)
            If trouvevalScript(InferieurTab(0)) < trouvevalScript(InferieurTab(1)) Then
                result = True
            End If
        End If
        If ScriptString.IndexOf(">") <> -1 Then
            InferieurTab = ScriptString.Split(">"c)
            If trouvevalScript(InferieurTab(0)) > trouvevalScript(InferieurTab(1)) Then
                result = True
            End If
        End If
        If ScriptString.IndexOf("=") <> -1 Then
            InferieurTab = ScriptString.Split("="c)
            If trouvevalScript(InferieurTab(0)) = trouvevalScript(InferieurTab(1)) Then
                result = True
            End If
        End If
        Return result
    End Function
    ''' <summary>
    ''' "1,5" gives 1.5 and "12abc" gives 12, since Val reads only the leading number.
    ''' </summary>
    Public Function trouvevalScript(ByVal s As String) As Single
        Try
            s = Replace(s, ",", ".")
            If s = "" Then
                s = "0"
            End If
            trouvevalScript = Val(s)
        Catch ex As Exception
            Return 0
        End Try
    End Function
End Class
End Namespace
