' Interprets a small script language against one CNC command line and draws through a Formdessin
' form. ExecuteScript loads Params with "$"-prefixed letter values from the command line, and with
' an "OLD_" prefix from the previous position. It then runs the ";"-separated statements in order:
' Float/Integer declarations add variables, "$name = expr" assignments overwrite them, Draw/Target
' calls evaluate their arguments and call the form, and IF(a==b){ blocks skip to their matching
' "}" when the sides differ. Expressions pass through Calculval: textual variable substitution,
' then one parenthesised group, then left-to-right arithmetic. TrouveCloseCoteForIF reads
' Pnbligne, which only ExecuteScript sets.
Namespace SIMUL_CNC
Public Class LectureScript

    ''' <summary>
    ''' The current command line and the previous position; ExecuteScript parses both into Params on
    ''' every run.
    ''' </summary>
    Dim OldPosi As String = ""
    Dim LigneCommande As String = ""

    ''' <summary>
    ''' Registered-variable list, searched by substring in VariablesContains.
    ''' </summary>
    Public VARIABLES_INSCRITES As String = ""
    Public Test As Boolean = False

    ''' <summary>
    ''' Variable store shared by parsing, declarations, assignments and expression substitution;
    ''' keys are "$" plus a name, and values are kept as text.
    ''' </summary>
    Public Params As System.Collections.Hashtable
    Dim ParamsCount As String
    Dim NbCote As Integer
    ''' <summary>
    ''' Statements of the script being run, kept so TrouveCloseCoteForIF can search past the current
    ''' IF.
    ''' </summary>
    Dim Pnbligne() As String


    Friend FormD As Formdessin '   formulaire appelant

    ''' <summary>
    ''' With this constructor OldPosi stays empty, so ExecuteScript's pass over it stores only the
    ''' key "$OLD_" with an empty value.
    ''' </summary>
    Public Sub New(ByVal lc As String, ByVal fd As Formdessin)
        Me.LigneCommande = lc
        Me.FormD = fd
        Params = New System.Collections.Hashtable
    End Sub

    Public Sub New(ByVal lc As String, ByVal op As String, ByVal fd As Formdessin)
        Me.LigneCommande = lc
        Me.OldPosi = op
        Me.FormD = fd
        Params = New System.Collections.Hashtable
    End Sub

    Public Sub New()
        Params = New System.Collections.Hashtable
    End Sub

    ''' <summary>
    ''' Splits a command line into name/value pairs: digits, "." and "-" go to the value, every
    ''' other character goes to the name, and each space stores "$"+SuFix+name. For example, "G1 X10
    ''' Y-5,5" with SuFix "OLD_" gives $OLD_G=1, $OLD_X=10 and $OLD_Y=-5.5. Letters after digits
    ''' join the same name, so "X10A" gives $XA=10.
    ''' </summary>
    Public Sub TrouveParamsLigneCommande(ByVal source As String, Optional ByVal SuFix As String = "")
        Dim Str_Compt As String = ""
        Dim val_Compt As String = ""
        Dim source1 As String

        ' The appended space flushes the last token, and ";" counts as a separator. A single pass
        ' of the double-space replace can still leave two spaces out of three or more, which
        ' stores the key "$"+SuFix with an empty value.
        source1 = source + " "
        source1 = source1.Replace(";", " ")
        source1 = source1.Replace("  ", " ")

        ' Decimal commas become points, so "5,5" reads as 5.5.
        source1 = source1.Replace(",", ".")

        For i = 0 To source1.Length - 1
            Select Case Mid(source1, i + 1, 1)

                Case " "

                    ' Item overwrites a key that is already present, so a repeated letter keeps
                    ' its last value.
                    Params.Item("$" + SuFix + Str_Compt) = val_Compt
                    Str_Compt = ""
                    val_Compt = ""
                Case Else

                    If Mid(source1, i + 1, 1).IndexOf("1") <> -1 Or Mid(source1, i + 1, 1).IndexOf("2") <> -1 Or Mid(source1, i + 1, 1).IndexOf("3") <> -1 Or Mid(source1, i + 1, 1).IndexOf("4") <> -1 Or Mid(source1, i + 1, 1).IndexOf("5") <> -1 Or Mid(source1, i + 1, 1).IndexOf("6") <> -1 Or Mid(source1, i + 1, 1).IndexOf("7") <> -1 Or Mid(source1, i + 1, 1).IndexOf("8") <> -1 Or Mid(source1, i + 1, 1).IndexOf("9") <> -1 Or Mid(source1, i + 1, 1).IndexOf("0") <> -1 Or Mid(source1, i + 1, 1).IndexOf(".") <> -1 Or Mid(source1, i + 1, 1).IndexOf("-") <> -1 Then

                        val_Compt += Mid(source1, i + 1, 1)

                    Else

                        Str_Compt += Mid(source1, i + 1, 1)

                    End If

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Rebuilds Params from scratch (command line first, then the OLD_ position), so variables
    ''' declared by an earlier run are gone. The script is then walked statement by statement:
    ''' ExecuteIfCondition sets i for IF blocks, and every other statement advances i by one.
    ''' </summary>
    Public Sub ExecuteScript(ByVal ScriptString As String)

        Params.Clear()
        TrouveParamsLigneCommande(LigneCommande)
        TrouveParamsLigneCommande(OldPosi, "OLD_")
        ' Line breaks are removed, so only ";" separates statements; a newline alone does not end
        ' one.
        ScriptString = ScriptString.Replace(Chr(13), "")
        ScriptString = ScriptString.Replace(Chr(10), "")
        Dim Pnbl() As String = ScriptString.Split(";")

        Pnbligne = Pnbl

        Dim i As Integer
        While i < Pnbl.Length

            ' ExecuteIfCondition returns -1 when no closing "}" is found, and that stops the
            ' script.
            If i = -1 Then Exit While

            ' Any statement containing "//" is skipped whole, not just from the marker onward.
            If Pnbl(i) <> "" And Pnbl(i).IndexOf("//") = -1 Then

                ' An IF statement must also hold "{". ExecuteIfCondition returns i+1 to run the
                ' body when the test holds, or the index of the matching "}" to skip it. The "}"
                ' statement then reaches ExecuteScriptByLigne, which matches none of its cases and
                ' ignores it.
                If Pnbl(i).IndexOf("IF") <> -1 And Pnbl(i).IndexOf("{") <> -1 Then
                    NbCote = NbCote + 1
                    i = ExecuteIfCondition(Pnbl(i), i)
                Else
                    ExecuteScriptByLigne(Pnbl(i))
                    i += 1
                End If

            Else
                i += 1
            End If
        End While

    End Sub

    ''' <summary>
    ''' Scans statements from the end and returns the index of the NbCote-th one containing "{",
    ''' counting backwards. With "{" at indexes 2 and 5, NbCote 1 gives 5, NbCote 2 gives 2, and
    ''' NbCote 3 gives nbligne.Length.
    ''' </summary>
    Public Function TrouveCloseCote(ByVal nbligne() As String, ByVal NbCote As Integer) As Integer

        Dim NBCT As Integer = 0

        Dim i As Integer = nbligne.Length - 1
        While i >= 0

            If nbligne(i) <> "" Then

                If nbligne(i).IndexOf("{") <> -1 Then
                    NBCT += 1

                    If NBCT = NbCote Then Return i

                End If

            End If
            i -= 1

        End While

        Return nbligne.Length

    End Function

    ''' <summary>
    ''' Finds the "}" that closes the IF at index i by counting nested "{" after it. For statements
    ''' IF{ (0), IF{ (1), } (2), } (3), starting from 0: index 1 raises the depth to 1, index 2
    ''' lowers it to 0, and index 3 is returned. A statement holding both braces opens before it
    ''' closes.
    ''' </summary>
    Public Function TrouveCloseCoteForIF(ByVal i As Integer) As Integer

        Dim NBCT As Integer = 0

        For idx = i + 1 To Pnbligne.Length - 1


            If Pnbligne(idx) <> "" Then

                If Pnbligne(idx).IndexOf("{") <> -1 Then
                    NBCT += 1
                End If

                If Pnbligne(idx).IndexOf("}") <> -1 Then
                    If NBCT = 0 Then Return idx

                    If NBCT > 0 Then

                        NBCT -= 1
                    End If
                End If
            End If

        Next
        ' Unbalanced braces show a message and return -1, which ends ExecuteScript's loop.
        MsgBox("Erreur de fermeture balise !")
        Return -1

    End Function

    ''' <summary>
    ''' Dispatch order matters. Any statement mentioning Draw or Target is treated as a call even if
    ''' it starts with "$", and one mentioning Float as a declaration. Only after those checks is a
    ''' leading "$" an assignment. Anything else, such as "}", does nothing.
    ''' </summary>
    Public Sub ExecuteScriptByLigne(ByVal ScriptString As String)

        ' Trimming removes the leading space a statement keeps after splitting on ";", so the "$"
        ' test looks at the real first character.
        ScriptString = Trim(ScriptString + " ")

        If ScriptString.IndexOf("Draw") <> -1 Or ScriptString.IndexOf("Target") <> -1 Then
            Call ExecuteScriptFunction(ScriptString)
            Exit Sub
        End If

        If ScriptString.IndexOf("Float") <> -1 Then
            Call ExecuteScriptDeclareVariable(ScriptString)
            Exit Sub
        End If

        If Mid(ScriptString, 1, 1).IndexOf("$") <> -1 Then
            Call ExecuteScriptAppliqueVariable(ScriptString)
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' Token state machine: step 0 waits for Float or Integer, step 1 takes the name, step 2
    ''' expects "=", and step 3 stores the value text, unevaluated, with Params.Add. Trace "Float $a
    ''' = -5": after formatting the tokens are Float, $a, =, "-", "5". The lone "-" is neither
    ''' stored nor cleared, so it joins the next token and $a gets "-5".
    ''' </summary>
    Public Sub ExecuteScriptDeclareVariable(ByVal ScriptString As String)

        Dim Vari As String = ""
        Dim Val_Vari As String = ""
        Dim tmp As String = ""

        Dim StrChaine As String = ScriptString

        StrChaine = MiseEnFormeScript(StrChaine)
        StrChaine = StrChaine.Replace(",", ".")


        Dim Step_ As Integer = 0

        For i = 0 To StrChaine.Length - 1
            ' The step tests run from 3 down to 0, so each token advances at most one step. When
            ' step 3 resets to 0, tmp is already empty and cannot match Float.
            Select Case Mid(StrChaine, i + 1, 1)

                Case " "

                    If Step_ = 3 AndAlso tmp <> "-" Then
                        Val_Vari = tmp
                        tmp = ""

                        Try
                            ' Hashtable.Add throws on an existing key, including keys loaded from
                            ' the command line such as "$X". The declaration is then reported and
                            ' not applied.
                            Params.Add(Vari, Val_Vari)
                        Catch ex As Exception
                            MsgBox("Erreur script : Déclaration " + Vari + " déjà existante.")
                        End Try

                        Step_ = 0
                    End If

                    If Step_ = 2 AndAlso tmp = "=" Then
                        Step_ = 3
                        tmp = ""
                    End If

                    If Step_ = 1 Then
                        Vari = tmp
                        tmp = ""
                        Step_ = 2
                    End If

                    If Step_ = 0 AndAlso (tmp = "Float" Or tmp = "Integer") Then
                        Step_ = 1
                        tmp = ""
                    End If

                Case Else
                    tmp = tmp + Mid(StrChaine, i + 1, 1)

            End Select
        Next

    End Sub

    ''' <summary>
    ''' Handles "$name = expression". The first token is the target, and at the first "=" token the
    ''' rest of the line from there is evaluated by Calculval and written with Params.Item, which
    ''' also creates an undeclared variable. Step 1 never clears tmp, so after that "=" the token
    ''' only grows and no second assignment happens. For example, "$a=$b*2" formats to "$a = $b * 2
    ''' " and $a receives Calculval of " $b * 2 ".
    ''' </summary>
    Public Sub ExecuteScriptAppliqueVariable(ByVal ScriptString As String)

        Dim Vari As String = ""
        Dim Val_Vari As String = ""
        Dim tmp As String = ""

        Dim StrChaine As String = ScriptString

        StrChaine = MiseEnFormeScript(StrChaine)
        StrChaine = StrChaine.Replace(",", ".")

        Dim Step_ As Integer = 0

        For i = 0 To StrChaine.Length - 1
            Select Case Mid(StrChaine, i + 1, 1)

                Case " "

                    If Step_ = 1 Then

                        If tmp <> "=" And tmp.IndexOf("$") <> -1 Then
                            Vari = Trim(tmp)
                        End If

                        If tmp = "=" Then

                            Val_Vari = Calculval(Mid(StrChaine, i + 1)).ToString
                            Params.Item(Vari) = Val_Vari

                        End If

                    End If

                    If Step_ = 0 Then

                        Vari = tmp
                        Step_ = 1
                        tmp = ""

                    End If

                Case Else
                    tmp = tmp + Mid(StrChaine, i + 1, 1)

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Spaces out "(", ")" and "," so that each argument is one token. Each argument between "("
    ''' and the first ")" is evaluated with Calculval into FloatParams, then the form method named
    ''' in the statement is called. For example, "DrawLine($x,0,10,$y)" becomes "DrawLine ( $x , 0 ,
    ''' 10 , $y ) " and passes four values. Arguments are split on spaces, so "$x + 1" yields three
    ''' arguments.
    ''' </summary>
    Public Sub ExecuteScriptFunction(ByVal ScriptString As String)

        ' Slots a call does not fill stay 0, so a DrawLine given three arguments passes 0 as the
        ' fourth.
        Dim FloatParams(10) As Single
        Dim StrParams(10) As String
        Dim Step_ As Integer = 0
        Dim tmp As String = ""

        Dim StrChaine As String = ScriptString

        StrChaine = StrChaine + " "
        StrChaine = StrChaine.Replace("(", " ( ")
        StrChaine = StrChaine.Replace(")", " ) ")
        StrChaine = StrChaine.Replace(",", " , ")
        StrChaine = StrChaine.Replace("  ", " ")

        Dim compteur As Integer = 0
        Dim K As Integer = 0


        For i = 0 To StrChaine.Length - 1
            Select Case Mid(StrChaine, i + 1, 1)

                Case " "

                    ' The K=1 test comes before the K=0 test, so the "(" that opens the list is
                    ' not itself taken as an argument. Once ")" sets K=2, the rest of the
                    ' statement is ignored.
                    If K = 1 Then

                        If Trim(tmp) <> "," And Trim(tmp) <> ")" Then


                            FloatParams(compteur) = Calculval(tmp)

                            StrParams(compteur) = tmp.Replace(Chr(34), "")

                            compteur = compteur + 1

                        End If


                        If Trim(tmp) = ")" Then

                            K = 2
                            ' The target is chosen by substring of the original statement; DrawSaw
                            ' takes five values and the other two take four.
                            If ScriptString.IndexOf("DrawLine") <> -1 Then
                                FormD.DrawLine(FloatParams(0), FloatParams(1), FloatParams(2), FloatParams(3))
                            End If

                            If ScriptString.IndexOf("DrawSaw") <> -1 Then
                                FormD.DrawSaw(FloatParams(0), FloatParams(1), FloatParams(2), FloatParams(3), FloatParams(4))
                            End If

                            If ScriptString.IndexOf("TargetLine") <> -1 Then
                                FormD.TargetLine(FloatParams(0), FloatParams(1), FloatParams(2), FloatParams(3))
                            End If

                        End If

                    End If

                    If K = 0 AndAlso tmp = "(" Then

                        K = 1
                    End If

                    tmp = ""

                Case Else
                    tmp = tmp + Mid(StrChaine, i + 1, 1)

            End Select

        Next

    End Sub

    ''' <summary>
    ''' Normalises "IF(a==b){" to "IF ( a==b {  ". At the "(" token after IF, it takes the text from
    ''' there up to three characters before the end; for "IF($a==5){" that is " $a==5 ".
    ''' Parentheses, quotes and spaces are then dropped, variables are substituted, and the two
    ''' sides of "==" are compared through trouveval.
    ''' </summary>
    Public Function ExecuteIfCondition(ByVal ScriptString As String, ByVal i As Integer) As Integer

        Dim FloatParams(10) As Single
        Dim StrParams(10) As String

        Dim Step_ As Integer = 0
        Dim tmp As String = ""
        Dim i2 As Integer
        Dim StrChaine As String = ScriptString

        StrChaine += " "
        StrChaine = StrChaine.Replace("){", " { ")
        StrChaine = StrChaine.Replace(") {", " { ")
        StrChaine = StrChaine.Replace("{", " { ")
        StrChaine = StrChaine.Replace(")", " ) ")
        StrChaine = StrChaine.Replace("(", " ( ")
        StrChaine = StrChaine.Replace("  ", " ")

        Dim compteur As Integer = 0
        Dim K As Integer = 0
        ' The default is to run the body, and a condition without "==" never changes it.
        Dim ret As Integer = i + 1

        For i2 = 0 To StrChaine.Length - 1
            Select Case Mid(StrChaine, i2 + 1, 1)


                Case " "

                    If K = 1 AndAlso tmp = "(" Then


                        Dim tmp2 As String = Mid(StrChaine, i2 + 1, StrChaine.Length() - i2 - 1 - 2)

                        If tmp2.IndexOf("==") <> -1 Then
                            tmp2 = tmp2.Replace("(", " ")
                            tmp2 = tmp2.Replace(")", " ")
                            tmp2 = tmp2.Replace("'", " ")
                            tmp2 = Trim(tmp2.Replace(" ", ""))
                            ' With spaces removed, a variable on the left is found by its "=="
                            ' suffix, and one on the right by the space ReplaceByVal appends.
                            tmp2 = ReplaceByVal(tmp2)

                            tmp2 = tmp2.Replace("==", ";")
                            Dim ValGauche As String = tmp2.Split(";")(0)
                            Dim ValDroite As String = tmp2.Split(";")(1)

                            ' Equal sides leave ret at i+1, so the body runs. Otherwise ret jumps
                            ' to the matching "}", or to -1 if there is none.
                            If ModuleRetrouveLigne.trouveval(ValGauche) = ModuleRetrouveLigne.trouveval(ValDroite) Then

                                Exit For

                            Else
                                ret = TrouveCloseCoteForIF(i)
                            End If

                        End If


                    End If

                    If K = 0 And tmp = "IF" Then
                        K = 1
                    End If

                    tmp = ""

                Case Else
                    tmp = tmp + Mid(StrChaine, i2 + 1, 1)

            End Select

        Next

        Return ret

    End Function

    ''' <summary>
    ''' Tests names against VARIABLES_INSCRITES by substring, so "X" is found inside "XY". A comma
    ''' list needs every part to be found, and an empty name returns False.
    ''' </summary>
    Public Function VariablesContains(ByVal a As String) As Boolean

        If a <> "" Then

            If a.IndexOf(",") <> -1 Then

                Dim tmpCount As Integer = 0
                Dim tmpbool As Boolean = True
                Dim nbligne() As String = a.Split(",")
                While tmpCount < nbligne.Length
                    If VARIABLES_INSCRITES.IndexOf(nbligne(tmpCount)) = -1 Then
                        tmpbool = False
                    End If
                    tmpCount += 1
                End While
                Return tmpbool

            End If

            If VARIABLES_INSCRITES.IndexOf(a) <> -1 Then
                Return True
            End If

        End If

    End Function

    ''' <summary>
    ''' Pads + - * / = with spaces and collapses doubled spaces after each step, so tokens can be
    ''' split on single spaces. For example, "$a=$b*2" becomes "$a = $b * 2 ". A leading minus also
    ''' becomes its own token, so "-5" turns into "- 5".
    ''' </summary>
    Public Function MiseEnFormeScript(ByVal ScriptString As String) As String

        MiseEnFormeScript = ScriptString + " "
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")


        MiseEnFormeScript = MiseEnFormeScript.Replace("+", " + ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")

        MiseEnFormeScript = MiseEnFormeScript.Replace("-", " - ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")


        MiseEnFormeScript = MiseEnFormeScript.Replace("*", " * ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")


        MiseEnFormeScript = MiseEnFormeScript.Replace("/", " / ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")


        MiseEnFormeScript = MiseEnFormeScript.Replace("=", " = ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")

        ' Separates a declaration written without a space, so "Float$a=1" becomes "Float $a = 1 ".
        MiseEnFormeScript = MiseEnFormeScript.Replace("Float", "Float ")
        MiseEnFormeScript = MiseEnFormeScript.Replace("  ", " ")

    End Function

    ''' <summary>
    ''' Substitutes variables first, so a name inside parentheses is already a value when
    ''' ReplaceParentheses reduces the group.
    ''' </summary>
    Public Function Calculval(ByVal ScriptString As String) As Single

        ScriptString = ReplaceByVal(ScriptString)

        If ScriptString.IndexOf("(") <> -1 Then
            ScriptString = ReplaceParentheses(ScriptString)
        End If

        Return CalculSimple(ScriptString)

    End Function

    ''' <summary>
    ''' Evaluates the text between the first "(" and the first ")" with CalculSimple and replaces
    ''' every copy of that group with the result. For example, "( 2 + 3 ) * 4" becomes the result
    ''' followed by " * 4". Only one group is reduced per call.
    ''' </summary>
    Public Function ReplaceParentheses(ByVal ScriptString As String) As String

        Dim StrChaine As String = ScriptString

        Dim i As Integer = StrChaine.IndexOf("(")
        Dim j As Integer = StrChaine.IndexOf(")")
        Dim tmp As String = Mid(StrChaine, i + 1, j - i + 1)
        Dim tmp2 As String = tmp.Replace("(", " ")
        tmp2 = tmp2.Replace(")", " ")
        tmp2 = tmp2.Replace("  ", " ")

        Dim calc As String = CalculSimple(tmp2)

        Return StrChaine.Replace(tmp, calc.ToString)

    End Function

    ''' <summary>
    ''' Evaluates space-separated tokens strictly left to right, with no precedence. An operator
    ''' token is remembered, and the next operand, read through trouveval, is applied to a running
    ''' total that starts at 0. So "2 + 3 * 4" is computed as (2 + 3) * 4, "- 5" as 0 - 5, and an
    ''' operand with no pending operator is added. Any exception returns 0.
    ''' </summary>
    Public Function CalculSimple(ByVal ScriptString As String) As Single

        'ScriptString contient exemple d'entrée le script suivant: "10 + 20" ("10 + 20 * -30" ne passe pas pour le moment)

        Try

            Dim val1 As Single = 0
            Dim val2 As Single = 0
            Dim tmp As String = ""
            Dim Step_ As String = ""


            ' A single token skips the loop and goes straight to trouveval.
            If Trim(ScriptString).IndexOf(" ") = -1 Then Return ModuleRetrouveLigne.trouveval(Trim(ScriptString))

            For i = 0 To ScriptString.Length - 1
                Select Case Mid(ScriptString, i + 1, 1)

                    Case " "
                        Dim Operateur As Short = 0
                        If tmp = "+" Then
                            Step_ = tmp
                            Operateur = 1
                        End If
                        If tmp = "-" Then
                            Step_ = tmp
                            Operateur = 1
                        End If
                        If tmp = "*" Then
                            Step_ = tmp
                            Operateur = 1
                        End If
                        If tmp = "/" Then
                            Step_ = tmp
                            Operateur = 1
                        End If

                        If Operateur = 0 And tmp <> "" Then


                            If Step_ <> "" Then

                                If Step_ = "/" Then
                                    val1 = val1 / ModuleRetrouveLigne.trouveval(tmp)
                                    Step_ = ""
                                End If

                                If Step_ = "*" Then
                                    val1 = val1 * ModuleRetrouveLigne.trouveval(tmp)
                                    Step_ = ""
                                End If

                                If Step_ = "+" Then
                                    val1 = val1 + ModuleRetrouveLigne.trouveval(tmp)
                                    Step_ = ""
                                End If

                                If Step_ = "-" Then
                                    val1 = val1 - ModuleRetrouveLigne.trouveval(tmp)
                                    Step_ = ""
                                End If

                            Else
                                val1 = val1 + ModuleRetrouveLigne.trouveval(tmp)
                            End If


                        End If

                        tmp = ""

                    Case Else
                        tmp = tmp + Mid(ScriptString, i + 1, 1)

                End Select

            Next

            Return val1

        Catch ex As Exception

            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Replaces each Params key only where it is followed by a space or "==", so "$X" is not
    ''' replaced inside "$XY"; the appended space lets a key at the very end match. Hashtable
    ''' enumeration order is unspecified, so the order in which keys are substituted is not fixed.
    ''' </summary>
    Public Function ReplaceByVal(ByVal ScriptString As String) As String

        Dim Sortie As String = ScriptString + " "

        For Each key In Params
            Dim maValeur As DictionaryEntry = key
            Sortie = Sortie.Replace(maValeur.Key.ToString + " ", maValeur.Value.ToString + " ")
            Sortie = Sortie.Replace(maValeur.Key.ToString + "==", maValeur.Value.ToString + "==")
        Next

        Return Sortie

    End Function

    ''' <summary>
    ''' Returns -1 unless every character is a decimal digit, so "-3" and "1.5" both give -1. An
    ''' empty string skips the loop and gives 0, and digit strings beyond the Integer range make
    ''' CInt throw.
    ''' </summary>
    Public Function ToNumeric(ByVal s As String) As Integer
        For i As Integer = 1 To s.Length
            Select Case (Mid(s, i, 1))

                Case ""
                    Return -1

                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9"
                Case Else
                    Return -1
            End Select
        Next
        Return CInt(Val(s))
    End Function

End Class
End Namespace
