' Finds which line of an NC program text corresponds to a given block. The program is split on CR
' and LF into a module-level array of non-blank lines. Each stored line is then compared with the
' block on the N, X, Y and Z words that the block contains. Word values are pulled out by
' TrouvevalLigne and parsed by trouveval. The first matching line is returned, or "Aucune
' référence !" when nothing matches or an exception occurs.
Namespace SIMUL_CNC
Module ModuleRetrouveLigne
    ''' <summary>
    ''' Shared buffer with 50001 slots, cleared and refilled on each RetrouverLigne call.
    ''' </summary>
    Dim lignes(50000) As String

    Public Function RetrouverLigne(ByVal programme As String, ByVal ligneActual As String) As String
        RetrouverLigne = "Aucune référence !"
        Try

            Dim X As Integer
            Dim y As Integer
            Dim s As String
            Dim a As Integer
            X = 1

            'decomposer le programme ligne par ligne
            Array.Clear(lignes, 0, lignes.Length)
            ' The trailing LF makes the last line get stored even without a final line break.
            Dim strT As String = programme & Chr(10)

            s = ""
            While X <= strT.Length

                If Mid(strT, X, 1) = Chr(13) Or Mid(strT, X, 1) = Chr(10) Then
                    ' Blank lines are skipped, so stored lines are contiguous and the first empty
                    ' slot marks the end.
                    If Trim(s) <> "" Then
                        lignes(a) = s
                        a = a + 1
                    End If
                    s = ""
                Else
                    s = s & Mid(strT, X, 1)
                End If
                X = X + 1
            End While

            '--- Parcourir les lignes du programme pour retrouver la ligne en cours ---'

            y = 0
            While lignes(y) <> ""

                Dim trouve As Boolean
                trouve = True

                ' A word is compared only if its letter appears in ligneActual. The N value must
                ' also be non-zero. A block with none of N, X, Y or Z matches the first stored
                ' line.
                If Not ligneActual.ToUpper.IndexOf("N") = -1 Then

                    If TrouvevalLigne("N", ligneActual) = TrouvevalLigne("N", lignes(y)) And TrouvevalLigne("N", ligneActual) <> 0 Then
                        trouve = True
                    Else
                        trouve = False
                    End If

                End If

                If Not ligneActual.ToUpper.IndexOf("X") = -1 And trouve = True Then

                    If TrouvevalLigne("X", ligneActual) = TrouvevalLigne("X", lignes(y)) Then
                        trouve = True
                    Else
                        trouve = False
                    End If

                End If

                If Not ligneActual.ToUpper.IndexOf("Y") = -1 And trouve = True Then

                    If TrouvevalLigne("Y", ligneActual) = TrouvevalLigne("Y", lignes(y)) Then
                        trouve = True
                    Else
                        trouve = False
                    End If

                End If

                If Not ligneActual.ToUpper.IndexOf("Z") = -1 And trouve = True Then

                    If TrouvevalLigne("Z", ligneActual) = TrouvevalLigne("Z", lignes(y)) Then
                        trouve = True
                    Else
                        trouve = False
                    End If

                End If

                If trouve = True Then
                    RetrouverLigne = lignes(y)
                    Exit While
                End If

                y = y + 1

            End While

        Catch ex As Exception

        End Try
    End Function

    ''' <summary>
    ''' Returns the number after the first occurrence of letter ref. With "N10 X-2,5 Y3" and ref "X"
    ''' it returns −2.5. A missing letter gives 0.
    ''' </summary>
    Private Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single

        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim z As Integer = 1
        Dim v As Integer
        Dim valeur As String = ""

        While z < ligneActual.Length

            ' The test runs before v is set, so collection starts on the character after the
            ' letter and stops at the first character that is not part of a number.
            If v = 1 Then
                If Mid(ligneActual, z, 1) = "-" Or Mid(ligneActual, z, 1) = "0" Or Mid(ligneActual, z, 1) = "1" Or _
                    Mid(ligneActual, z, 1) = "2" Or Mid(ligneActual, z, 1) = "3" Or _
                    Mid(ligneActual, z, 1) = "4" Or Mid(ligneActual, z, 1) = "5" Or _
                Mid(ligneActual, z, 1) = "6" Or Mid(ligneActual, z, 1) = "7" Or _
                Mid(ligneActual, z, 1) = "8" Or Mid(ligneActual, z, 1) = "9" Or Mid(ligneActual, z, 1) = "." Or Mid(ligneActual, z, 1) = "," Then
                    valeur = valeur & Mid(ligneActual, z, 1)
                Else
                    Exit While
                End If
            End If

            If Mid(ligneActual, z, 1) = ref Then
                v = 1
            End If

            z = z + 1
        End While

        Return trouveval(valeur)
    End Function
    ''' <summary>
    ''' Commas become dots so both decimal separators parse. An empty string gives 0, and Val reads
    ''' only the leading numeric part.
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
End Module
End Namespace
