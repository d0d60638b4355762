' Produces a syntax-colored RTF version of a RichTextBox's text, where letters followed by a
' number or sign become bold red, blue or green and listed keywords become underlined purple.
' RTB_Color_Rapide copies the box, builds the bold and underline fonts in module fields, then
' drives Colorlettre and Colormot. Those two repeatedly call changecouleur or changebackcouleur,
' each call styling one match and returning where the next search starts, or -1 to stop. The two
' fonts exist only during RTB_Color_Rapide, so the helpers must run inside it.
Imports System.Drawing

Module ColorationSyntaxique

	Public nbligneSTOP As Integer
	''' <summary>
	''' Shared by changecouleur and changebackcouleur; both fonts are created and disposed inside
	''' each RTB_Color_Rapide call.
	''' </summary>
	Private policeGras As Font
	Private policeSouligne As Font
	Public Function RTB_Color_Rapide(ByVal rtb As System.Windows.Forms.RichTextBox) As String

		' Styling a hidden copy leaves the caller's box, its selection and caret untouched; only
		' the resulting RTF text is handed back.
		Dim rtbc As New System.Windows.Forms.RichTextBox
		rtbc.Font = rtb.Font
		rtbc.Text = rtb.Text
		policeGras = New Font(rtb.Font.FontFamily, rtb.Font.Size, FontStyle.Bold, rtb.Font.Unit)
		policeSouligne = New Font(rtb.Font.FontFamily, rtb.Font.Size, FontStyle.Underline, rtb.Font.Unit)

		' At 1000 or more no styling is applied and the copy's plain RTF is returned.
		If nbligneSTOP < 1000 Then	'si< 1000 ligne colorise
			rtbc.SelectAll()
			rtbc.SelectionColor() = System.Drawing.Color.Black
			Colorlettre(rtbc, "T", System.Drawing.Color.Red)
			Colorlettre(rtbc, "S", System.Drawing.Color.Red)
			Colorlettre(rtbc, "H", System.Drawing.Color.Red)
			Colorlettre(rtbc, "F", System.Drawing.Color.Red)
			Colorlettre(rtbc, "R", System.Drawing.Color.Red)
			Colorlettre(rtbc, "Q", System.Drawing.Color.Red)
			Colorlettre(rtbc, "D", System.Drawing.Color.Red)

			Colorlettre(rtbc, "A", System.Drawing.Color.Blue)
			Colorlettre(rtbc, "B", System.Drawing.Color.Blue)
			Colorlettre(rtbc, "C", System.Drawing.Color.Blue)
			Colorlettre(rtbc, "X", System.Drawing.Color.Blue)
			Colorlettre(rtbc, "Y", System.Drawing.Color.Blue)
			Colorlettre(rtbc, "Z", System.Drawing.Color.Blue)

			Colorlettre(rtbc, "G", System.Drawing.Color.Green)
			Colorlettre(rtbc, "M", System.Drawing.Color.Green)

			' Keywords are styled after the letters, so their purple underline replaces any letter
			' color already set inside them.
			Colormot(rtbc, "BLK FORM", System.Drawing.Color.Purple)
			Colormot(rtbc, "TOOL CALL", System.Drawing.Color.Purple)
			Colormot(rtbc, "CALL", System.Drawing.Color.Purple)
			Colormot(rtbc, "LBL", System.Drawing.Color.Purple)
			Colormot(rtbc, "MAX", System.Drawing.Color.Purple)
			Colormot(rtbc, "AUTO", System.Drawing.Color.Purple)
			Colormot(rtbc, "END PGM", System.Drawing.Color.Purple)
			Colormot(rtbc, "BEGIN PGM", System.Drawing.Color.Purple)
			Colormot(rtbc, "CYCL DEF", System.Drawing.Color.Purple)

		End If
		Dim rtfResultat As String = rtbc.Rtf
		rtbc.Dispose()
		policeGras.Dispose()
		policeSouligne.Dispose()
		Return (rtfResultat)
	End Function

	''' <summary>
	''' Styles every occurrence of mot, then every occurrence of mot followed by a line feed, so the
	''' line break after a keyword also gets the underline; only the second pass is capped, at 201
	''' searches.
	''' </summary>
	Public Sub Colormot(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
		Dim dep As Integer = 0

		While dep <> -1
			dep = changebackcouleur(rtb, mot, Lcolor, dep)
		End While
		dep = 0
		Dim i As Integer = 0 'securité si arret incorrect
		While dep <> -1
			If i > 200 Then Exit Sub
			i += 1
			dep = changebackcouleur(rtb, mot & vbLf, Lcolor, dep)
		End While
	End Sub

	''' <summary>
	''' Walks the whole text once, each call resuming just past the previous hit or skipped letter.
	''' </summary>
	Public Sub Colorlettre(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal mot As String, ByVal Lcolor As System.Drawing.Color)
		Dim dep As Integer = 0
		While dep <> -1
			dep = changecouleur(rtb, mot, Lcolor, dep)
		End While
	End Sub

	''' <summary>
	''' Returns the index to resume from, or -1 when there is no further match or an exception was
	''' swallowed. Mid is 1-based, so Indexdebut + 2 reads the character just after the match.
	''' </summary>
	Public Function changecouleur(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal chaineatrouver As String, ByVal Lcolor As System.Drawing.Color, ByVal dep As Integer) As Integer
		Dim Indexdebut As Integer, longeur As Integer, prochainechainetesté As Integer = -1, charsuivant As String

		Try
			longeur = Len(chaineatrouver)
			Indexdebut = rtb.Text.IndexOf(chaineatrouver, dep)
			charsuivant = Mid(rtb.Text, Indexdebut + 2, 1)	'verification des pb de char autour ( - 20)
			' A single letter is styled only when followed by a digit, + or -: in "G01 X-5" the G
			' (next char 0) and X (next char -) are colored, while the A of "AUTO" is skipped and
			' the search resumes one past it.
			If longeur = 1 Then 'pour etre sur du char suivant ou precedeant
				If isNum(charsuivant) = False Then
					' With no match Mid read the first character of the text instead; if that is
					' not numeric, -1 is returned here, otherwise the check below still yields -1.
					If Indexdebut = -1 Then
						Return (-1)
					End If
					Return (Indexdebut + longeur)
				End If
			End If
			If Indexdebut <> -1 Then
				' Selecting restyles just the match; moving the caret to the end afterwards leaves
				' no live selection for the next call.
				rtb.Focus()
				rtb.Select(Indexdebut, longeur)
				rtb.SelectionColor = Lcolor
				rtb.SelectionFont = policeGras
				rtb.DeselectAll()
				rtb.SelectionStart = rtb.Text.Length 'desactive le focus
				prochainechainetesté = Indexdebut + longeur
			Else
				prochainechainetesté = -1
			End If

		Catch ex As Exception
		End Try
		Return (prochainechainetesté)

	End Function

	''' <summary>
	''' Same search and stepping as changecouleur but with the underlined font; keywords are longer
	''' than one letter, so they bypass the numeric-neighbor test.
	''' </summary>
	Public Function changebackcouleur(ByVal rtb As System.Windows.Forms.RichTextBox, ByVal chaineatrouver As String, ByVal Lcolor As System.Drawing.Color, ByVal dep As Integer) As Integer
		Dim Indexdebut As Integer, longeur As Integer, prochainechainetesté As Integer = -1, charsuivant As String
		Try
			longeur = Len(chaineatrouver)
			Indexdebut = rtb.Text.IndexOf(chaineatrouver, dep)
			charsuivant = Mid(rtb.Text, Indexdebut + 2, 1)
			If longeur = 1 Then 'pour etre sur du char suivant ou precedeant
				If isNum(charsuivant) = False Then
					If Indexdebut = -1 Then
						Return (-1)
					End If
					Return (Indexdebut + longeur)
				End If
			End If
			If Indexdebut <> -1 Then
				rtb.Focus()
				rtb.Select(Indexdebut, longeur)
				rtb.SelectionColor = Lcolor
				rtb.SelectionFont = policeSouligne
				rtb.DeselectAll()
				rtb.SelectionStart = rtb.Text.Length 'desactive le focus
				prochainechainetesté = Indexdebut + longeur
			Else
				prochainechainetesté = -1
			End If

		Catch ex As Exception
		End Try
		Return (prochainechainetesté)

	End Function

	''' <summary>
	''' Only a single digit, + or - counts; the empty string Mid returns for a match at the very end
	''' of the text is not numeric.
	''' </summary>
	Public Function isNum(ByVal s As String) As Boolean
		If s = "0" Or s = "1" Or s = "2" Or s = "3" Or s = "4" Or s = "5" Then Return True
		If s = "6" Or s = "7" Or s = "8" Or s = "9" Or s = "+" Or s = "-" Then Return True
		Return False
	End Function


End Module
