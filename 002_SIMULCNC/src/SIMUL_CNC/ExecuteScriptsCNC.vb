' Runs every registered CNC script whose condition matches a command line. TraiteScriptsCNC
' lowercases the line and each condition and tests them with IsGoodLigne. For each match it hands
' the line, the previous position and the form to a new LectureScript, which executes that
' script's source. IsGoodLigne is a plain substring test, or an all-parts-present test when the
' condition holds ";".
Namespace SIMUL_CNC
Module ExecuteScriptsCNC

    Public Function TraiteScriptsCNC(ByVal TextSource As String, ByVal OldPosi As String, ByVal fd As Formdessin) As Boolean

        Dim returnvar As Boolean = False

        For i As Integer = 0 To NbScriptCNC - 1

            ' Several scripts can fire for the same line; the result only says whether at least
            ' one did.
            If IsGoodLigne(TextSource.ToLower, ScriptCNCCondition(i).ToLower) Then
                returnvar = True
                Dim MyScript As New SIMUL_CNC.LectureScript(TextSource, OldPosi, fd)
                MyScript.ExecuteScript(ScriptCNCSource(i))

            End If

        Next

        Return returnvar

    End Function

    ''' <summary>
    ''' Whether the condition is split on ";" depends on the condition containing ";", not on the
    ''' command line.
    ''' </summary>
    Public Function IsGoodLigne(ByVal TextSource As String, ByVal ScriptCNCCondition As String) As Boolean

        Dim returnvar As Boolean = False

        If ScriptCNCCondition.IndexOf(";") <> -1 Then

            Dim cptcompteur As Integer = 0
            Dim Bool As Boolean = True
            Dim nbligne() As String = ScriptCNCCondition.Split(";")
            While cptcompteur < nbligne.Length

                If TextSource.IndexOf(nbligne(cptcompteur)) = -1 Then
                    Bool = False
                End If

                cptcompteur += 1

            End While
            returnvar = Bool

        ElseIf TextSource.IndexOf(ScriptCNCCondition) <> -1 Then

            returnvar = True

        End If

        Return returnvar

    End Function

End Module
End Namespace
