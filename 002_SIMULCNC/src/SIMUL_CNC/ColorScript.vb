' Normalizes keyword casing in a RichTextBox with whole-word regex replacements, then colors
' keywords and operators and shows the result. The text is copied into the shared PSColoration
' box, set to black, colored one search at a time, and its RTF is copied back with the caret
' restored. Colorlettre colors every occurrence of a string, while Colormot colors it only when a
' space or line feed follows. Both loop on changecouleur, which returns the index just past a
' match, or -1 to stop.
Imports System.Text.RegularExpressions

Namespace SIMUL_CNC
Module ColorScript

    ''' <summary>
    ''' Shared staging box for coloring; it must be assigned before PS_Color_Rapide runs, otherwise
    ''' its Text access throws a NullReferenceException.
    ''' </summary>
    Public PSColoration As RichTextBox

    Public Sub PS_Color_Rapide(ByVal rtb As RichTextBox)
        ' Saved because Text and Rtf are reassigned below; restored on the last line.
        Dim position_curseur As Integer = rtb.SelectionStart
        ' Replacement is case-sensitive and only touches whole words (keyword parts may join, as in "drawline");
        ' each pair keeps length.
        rtb.Text = Regex.Replace(rtb.Text, "\bif\b", "IF")
        rtb.Text = Regex.Replace(rtb.Text, "\biF\b", "IF")
        rtb.Text = Regex.Replace(rtb.Text, "\bFLOAT\b", "Float")
        rtb.Text = Regex.Replace(rtb.Text, "\bfloat\b", "Float")
        ' The joined forms are fixed in two steps: "drawline" becomes "Drawline" here, then
        ' "DrawLine" below. Likewise "targetline" becomes "targetLine", then "TargetLine".
        rtb.Text = Regex.Replace(rtb.Text, "\bdraw(?=(?:line|Line|saw|Saw)?\b)", "Draw")
        rtb.Text = Regex.Replace(rtb.Text, "(?<=\b(?:draw|Draw|target|Target)?)line\b", "Line")
        rtb.Text = Regex.Replace(rtb.Text, "(?<=\b(?:draw|Draw|target|Target)?)saw\b", "Saw")
        rtb.Text = Regex.Replace(rtb.Text, "\btarget(?=(?:line|Line|saw|Saw)?\b)", "Target")

        PSColoration.Text = rtb.Text

        PSColoration.SelectAll()
        PSColoration.SelectionColor = Color.Black

        ' Colorlettre also matches inside longer words, so "IF" in "DIFF" turns red.
        Colorlettre(PSColoration, "IF", Color.Red)
        Colorlettre(PSColoration, "Float", Color.Blue)
        Colorlettre(PSColoration, "DrawLine", Color.Blue)
        Colorlettre(PSColoration, "TargetLine", Color.Blue)
        Colorlettre(PSColoration, "DrawSaw", Color.Blue)


        ' In "a = b", the colored text is "= " together with its space; a "=" at the very end of
        ' the text is left black.
        Colormot(PSColoration, "!", Color.Purple)
        Colormot(PSColoration, "=", Color.Purple)
        Colormot(PSColoration, "-", Color.Purple)
        Colormot(PSColoration, "*", Color.Purple)
        Colormot(PSColoration, "/", Color.Purple)

        Colorlettre(PSColoration, "$", Color.Green)
        Colormot(PSColoration, "OR", Color.Blue)


        rtb.Rtf = PSColoration.Rtf
        rtb.SelectionStart = position_curseur
    End Sub

    Public Sub Colormot(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim indice_depart As Integer = 0

        Do Until indice_depart = -1
            indice_depart = changecouleur(rtb, mot & " ", Lcolor, indice_depart)
        Loop

        indice_depart = 0

        Do Until indice_depart = -1
            indice_depart = changecouleur(rtb, mot & vbLf, Lcolor, indice_depart)
        Loop
    End Sub

    Public Sub Colorlettre(ByVal rtb As RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
        Dim indice_depart As Integer = 0
        Do Until indice_depart = -1
            indice_depart = changecouleur(rtb, mot, Lcolor, indice_depart)
        Loop
    End Sub

    ''' <summary>
    ''' Selects the first match at or after dep and gives it the color in a regular font. Returns
    ''' the index past the match so the caller's loop moves on, or -1 when nothing is found or any
    ''' exception is swallowed.
    ''' </summary>
    Public Function changecouleur(ByVal rtb As RichTextBox, ByVal chaineatrouver As String, ByVal Lcolor As System.Drawing.Color, ByVal dep As Integer) As Integer
        Dim i As Integer = -1
        Try
            Dim nombre_de_caractere As Integer = Len(chaineatrouver)
            Dim indice_depart As Integer = rtb.Text.IndexOf(chaineatrouver, dep)
            If indice_depart <> -1 Then
                rtb.Focus()
                rtb.[Select](indice_depart, nombre_de_caractere)
                rtb.SelectionColor = Lcolor
                rtb.SelectionFont = New System.Drawing.Font(rtb.Font.FontFamily, rtb.Font.Size, FontStyle.Regular, rtb.Font.Unit)
                rtb.[DeselectAll]()
                rtb.SelectionStart = rtb.Text.Length
                i = indice_depart + nombre_de_caractere
            Else
                i = -1
            End If
        Catch ex As Exception
        End Try
        Return i
    End Function

End Module
End Namespace
