' Reads setup values out of a program's text before it runs. RetrouverParams splits the text into
' non-blank lines and passes each to ChercheParams, which stores work offsets and tool values into
' arrays on FormG and fills the shared pointFirst and pointSecond strings. FormG.runAnim is called
' only after every line has been scanned. TrouveValLine pulls the number that follows a given
' letter and is shared with the line-number strip's block comparison. FindBlockFrom carries state
' between lines: it is reset at the start of each scan, so the first BLK FORM line fills
' pointFirst and later ones fill pointSecond.
Namespace SIMUL_CNC
Module chercheparams

    ''' <summary>
    ''' 0 until a BLK FORM line has been seen in the current scan, then 1.
    ''' </summary>
    Public FindBlockFrom As Integer = 0

    Sub RetrouverParams(ByVal programme As String)

        FindBlockFrom = 0

        ' The array holds 50001 entries, so a program with more non-blank lines raises an index
        ' exception.
        Dim LignesCntCodeG(50000) As String
        Dim tous As String = programme
        Dim tmp As String = ""
        Dim CntLignes As Integer

        For k As Integer = 1 To tous.Length

            ' CR and LF each end a line. The empty segment between a CR and its LF is dropped by
            ' the blank check.
            If Mid(tous, k, 1) = vbCr Or Mid(tous, k, 1) = vbLf Then

                If Trim(tmp) <> "" Then
                    LignesCntCodeG(CntLignes) = tmp
                    ChercheParams(LignesCntCodeG(CntLignes))
                    CntLignes = CntLignes + 1
                End If
                tmp = ""
            Else
                tmp = tmp & Mid(tous, k, 1)
            End If
        Next k

        ' Handles a last line that has no line terminator.
        If Trim(tmp) <> "" Then
            LignesCntCodeG(CntLignes) = tmp
            ChercheParams(LignesCntCodeG(CntLignes))
        End If

        FormG.runAnim()

    End Sub

    Sub ChercheParams(ByVal lin As String)

        ' PG55 to PG59 fill rows 0 to 4 of G55G59, with columns 0, 1 and 2 holding X, Y and Z.
        If lin.IndexOf("PG55") <> -1 Then
            FormG.G55G59(0, 0) = TrouveValLine(lin, "X")
            FormG.G55G59(0, 1) = TrouveValLine(lin, "Y")
            FormG.G55G59(0, 2) = TrouveValLine(lin, "Z")
        End If

        If lin.IndexOf("PG56") <> -1 Then
            FormG.G55G59(1, 0) = TrouveValLine(lin, "X")
            FormG.G55G59(1, 1) = TrouveValLine(lin, "Y")
            FormG.G55G59(1, 2) = TrouveValLine(lin, "Z")
        End If

        If lin.IndexOf("PG57") <> -1 Then
            FormG.G55G59(2, 0) = TrouveValLine(lin, "X")
            FormG.G55G59(2, 1) = TrouveValLine(lin, "Y")
            FormG.G55G59(2, 2) = TrouveValLine(lin, "Z")
        End If
        If lin.IndexOf("PG58") <> -1 Then
            FormG.G55G59(3, 0) = TrouveValLine(lin, "X")
            FormG.G55G59(3, 1) = TrouveValLine(lin, "Y")
            FormG.G55G59(3, 2) = TrouveValLine(lin, "Z")
        End If
        If lin.IndexOf("PG59") <> -1 Then
            FormG.G55G59(4, 0) = TrouveValLine(lin, "X")
            FormG.G55G59(4, 1) = TrouveValLine(lin, "Y")
            FormG.G55G59(4, 2) = TrouveValLine(lin, "Z")
        End If
        ' The negative lookahead stops "PT1" from matching inside "PT12". For tool k, D is stored
        ' in Tourdon(k,0) and Tdon(k), and T is stored in Tourdon(k,1).
        For k As Integer = 1 To 39
            If System.Text.RegularExpressions.Regex.IsMatch(lin, "PT" & k & "(?!\d)") Then
                FormG.Tourdon(k, 0) = TrouveValLine(lin, "D")
                FormG.Tdon(k) = TrouveValLine(lin, "D")
                FormG.Tourdon(k, 1) = TrouveValLine(lin, "T")
            End If
        Next
        If lin.IndexOf("(BRUT1:") <> -1 Then
            ' Removing the marker, ")" and ";" leaves only the coordinate text.
            pointFirst = lin.Replace("(BRUT1:", "").Replace(")", "").Replace(";", "")
        End If
        If lin.IndexOf("(BRUT2:") <> -1 Then
            pointSecond = lin.Replace("(BRUT2:", "").Replace(")", "").Replace(";", "")
        End If
        If lin.IndexOf("BLK FORM ") <> -1 Then
            ' Removing " Z " lets the Z search skip the axis letter that follows the form number.
            ' "BLK FORM 0.1 Z X+0 Y+0 Z-40" becomes "0.1X+0 Y+0 Z-40", and the Z search then gives
            ' -40.
            Dim ligneR As String = lin.Replace(" Z ", "")
            ligneR = ligneR.Replace("BLK FORM ", "")
            ' This test comes before the FindBlockFrom = 0 branch increments the counter, so the
            ' first BLK FORM line does not also overwrite pointSecond.
            If FindBlockFrom = 1 Then pointSecond = "X" & TrouveValLine(lin, "X") & " Y" & TrouveValLine(lin, "Y") & " Z" & TrouveValLine(ligneR, "Z")
            If FindBlockFrom = 0 Then
                pointFirst = "X" & TrouveValLine(lin, "X") & " Y" & TrouveValLine(lin, "Y") & " Z" & TrouveValLine(ligneR, "Z")
                FindBlockFrom += 1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Finds the first occurrence of Ref and collects digits, signs, commas and dots from the
    ''' character after it, stopping at any other character. Val then parses the result: "X-12.5 Y3"
    ''' with "X" gives -12.5. Val stops at a comma, so "1,5" gives 1. When Ref is absent, tmp stays
    ''' empty and Val returns 0.
    ''' </summary>
    Public Function TrouveValLine(ByVal l As String, ByVal Ref As String) As Single

        Dim ind1 As Integer = l.IndexOf(Ref)
        Dim valeur As Single
        Dim tmp As String = ""
        Dim lgmax As Integer = l.Length

        If ind1 <> -1 Then

            ' ind1 is 0-based while Mid is 1-based, so ind1+2 is the character just after Ref.
            ' This assumes Ref is a single character.
            For k As Integer = ind1 + 2 To lgmax

                Select Case Mid(l, k, 1)
                    Case "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", "-", "+", ",", "."
                        tmp = tmp & Mid(l, k, 1)
                    Case Else
                        Exit For
                End Select
            Next k

        End If
        Try
            valeur = Val(tmp)
        Catch ex As Exception
            valeur = 0
        End Try
        Return valeur

    End Function

End Module
End Namespace
