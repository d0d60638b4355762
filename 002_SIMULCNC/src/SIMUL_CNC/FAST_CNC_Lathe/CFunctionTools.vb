' Normalises lines of CNC lathe G-code text into a uniformly spaced, uppercase form, reads numeric
' word values out of such lines, and picks profile geometry near a mouse point. NettoyeLigne and
' NettoyeRealLigne chain many string rewrites in a fixed order. They strip CR/LF and, in
' NettoyeLigne, parenthesised comments, then turn tool words into explicit M6 tool-change words,
' drop leading zeros from G, M and N codes, and insert spaces so each address letter starts its
' own word. The TrouvevalLigne family then scans a line for a letter and converts the digits after
' it through trouveval. Controller-specific branches depend on the LangArmoire text of the shared
' EngineLathe, which must be set before any cleaning call.
Namespace SIMUL_CNC.FAST_CNC_Lathe
	Public Class CFunctionTools


		''' <summary>
		''' Shared engine: LangArmoire selects the controller-specific rewrites, and Entitys and
		''' FunctionGeo feed the profile-picking methods, so it must not be Nothing when those run.
		''' </summary>
		Public EngineLathe As CEngineLathe

		Public Sub New(ByVal EL As CEngineLathe)
			EngineLathe = EL
		End Sub

		''' <summary>
		''' Returns the number written right after the first occurrence of ref, or 0 when ref is
		''' absent or has no digits after it; the two cases give the same result. The line is
		''' uppercased and padded with a space so its last real character still falls inside the
		''' loop. Example: ref "X" in "g1x12.5z-3" sets trouve at the X, collects "12.5" and stops
		''' at Z, giving 12.5. The ref letter itself is never collected, because the digit test runs
		''' before trouve is set in the same pass.
		''' </summary>
		Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single ' on recupere une valeur apres une reference
			Dim I As Integer

			Dim valeurL As String = ""
			Dim trouve As Boolean
			If ligneActual Is Nothing Then
				ligneActual = ""
			End If
			ligneActual = ligneActual.ToUpper
			ligneActual += " "
			I = 1
			Do While I < ligneActual.Length

				If trouve = True Then
					' Only '-', digits, '.' and ',' extend the value, and the first other
					' character ends the scan, so a space or the next address letter closes the
					' word; trouveval turns commas into points later.
					If Mid(ligneActual, I, 1) = "-" Or Mid(ligneActual, I, 1) = "1" Or Mid(ligneActual, I, 1) = "2" Or Mid(ligneActual, I, 1) = "3" Or Mid(ligneActual, I, 1) = "4" Or Mid(ligneActual, I, 1) = "5" Or Mid(ligneActual, I, 1) = "6" Or Mid(ligneActual, I, 1) = "7" Or Mid(ligneActual, I, 1) = "8" Or Mid(ligneActual, I, 1) = "9" Or Mid(ligneActual, I, 1) = "0" Or Mid(ligneActual, I, 1) = "." Or Mid(ligneActual, I, 1) = "," Then
						valeurL += Mid(ligneActual, I, 1)
					Else
						Exit Do
					End If
				End If
				' A one-letter ref is skipped when B follows it, so asking for E does not read the
				' value of an EB word such as those NettoyeLigne writes.
				If Mid(ligneActual, I, 1) = ref And ref.Length = 1 AndAlso Mid(ligneActual, I + 1, 1) <> "B" Then
					trouve = True
				End If
				' A two-letter ref such as EB matches on both characters, and the extra increment
				' steps past its second letter so collection starts at the digits.
				If Mid(ligneActual, I, 2) = ref And ref.Length = 2 Then
					trouve = True
					I = I + 1
				End If

				I = I + 1
			Loop

			Return trouveval(valeurL)
		End Function


		''' <summary>
		''' Reads the number after a leading N: " n120g1" trims and uppercases to "N120G1 ", giving
		''' 120. Returns -1 when the trimmed line does not start with N, and 0 when no digits follow
		''' the N.
		''' </summary>
		Public Function TrouveValN(ByVal ligneActual As String) As Integer 'trouve le code N
			Dim I As Integer

			Dim trouve As Boolean
			ligneActual = ligneActual.ToUpper
			ligneActual = Trim(ligneActual) + " "

			If Mid(ligneActual, 1, 1) <> "N" Then
				Return -1
			End If
			I = 1
			Dim valeurL As String = ""

			Do While I < ligneActual.Length

				If trouve = True Then
					If Mid(ligneActual, I, 1) = "-" Or Mid(ligneActual, I, 1) = "1" Or Mid(ligneActual, I, 1) = "2" Or Mid(ligneActual, I, 1) = "3" Or Mid(ligneActual, I, 1) = "4" Or Mid(ligneActual, I, 1) = "5" Or Mid(ligneActual, I, 1) = "6" Or Mid(ligneActual, I, 1) = "7" Or Mid(ligneActual, I, 1) = "8" Or Mid(ligneActual, I, 1) = "9" Or Mid(ligneActual, I, 1) = "0" Or Mid(ligneActual, I, 1) = "." Or Mid(ligneActual, I, 1) = "," Then
						valeurL += Mid(ligneActual, I, 1)
					Else
						Exit Do
					End If
				End If
				If Mid(ligneActual, I, 1) = "N" Then
					trouve = True
				End If

				I = I + 1
			Loop
			Return CInt(trouveval(valeurL))
		End Function

		Function TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single ' on recupere une valeur apres une reference
			Dim I As Integer

			Dim valeurL As String = ""
			ligneActual = ligneActual.ToUpper
			ligneActual += " "
			Dim trouve As Boolean
			Dim deja As Boolean = False
			I = 1
			Do While I < ligneActual.Length

				If trouve = True Then
					If Mid(ligneActual, I, 1) = "-" Or Mid(ligneActual, I, 1) = "1" Or Mid(ligneActual, I, 1) = "2" Or Mid(ligneActual, I, 1) = "3" Or Mid(ligneActual, I, 1) = "4" Or Mid(ligneActual, I, 1) = "5" Or Mid(ligneActual, I, 1) = "6" Or Mid(ligneActual, I, 1) = "7" Or Mid(ligneActual, I, 1) = "8" Or Mid(ligneActual, I, 1) = "9" Or Mid(ligneActual, I, 1) = "0" Or Mid(ligneActual, I, 1) = "." Or Mid(ligneActual, I, 1) = "," Then
						valeurL += Mid(ligneActual, I, 1)
					Else
						Exit Do
					End If
				End If
				If Mid(ligneActual, I, 1) = ref Then
					If deja Then
						trouve = True

					Else
						deja = True
					End If
				End If

				I = I + 1
			Loop

			Return trouveval(valeurL)
		End Function

		''' <summary>
		''' Converts a collected number string to Single: commas become points, empty text becomes
		''' 0, and Val reads only the leading numeric part, so "1.2.3" gives 1.2 and a lone "-"
		''' gives 0. If an exception is raised, a message box shows the text and 0 is returned.
		''' </summary>
		Public Function trouveval(ByVal s As String) As Single
			Dim x As Single

			Try

				s = Replace(s, ",", ".")

				If s = "" Then s = "0"

				x = Val(s)

			Catch ex As Exception

				MsgBox("erreur de conversion : " + s)

			End Try
			Return x

		End Function

		''' <summary>
		''' Main cleaning pipeline; the result is uppercase, has a space before each address word,
		''' ends in a single space and feeds the TrouvevalLigne readers. Order matters: comments go
		''' before tool words are rewritten, leading zeros are dropped before the later checks for
		''' "G1 " and "M6", and the separator passes repeat after nettoyerParams because that step
		''' creates new # and = joins.
		''' </summary>
		Public Function NettoyeLigne(ByVal SourceText As String) As String
			Dim ligneenCour As String
			ligneenCour = SourceText

			' Keyword lines accepted by noClean come back exactly as given, with no CR/LF removal
			' and no uppercasing.
			If noClean(ligneenCour) Then
				Return ligneenCour
			End If

			If ligneenCour Is Nothing Then
				ligneenCour = ""
			End If

			ligneenCour = ligneenCour.Replace(Chr(10), "")
			ligneenCour = ligneenCour.Replace(Chr(13), "")
			' Comment text between parentheses is removed first, so letters inside a comment are
			' never split or rewritten as addresses.
			ligneenCour = REMISEENFORMEsupprimparentheses(ligneenCour)


			If ligneenCour.IndexOf("T") <> -1 Then
				' Tool-call forms are rewritten before any spaces are inserted, because
				' TrouveM6ligne matches compact patterns such as T0101.
				ligneenCour = TrouveM6ligne(ligneenCour)
			End If
			' A bare decimal point after an address gets a leading zero, so X.5 becomes X0.5.
			ligneenCour = Replace(ligneenCour, "F.", "F0.")
			ligneenCour = Replace(ligneenCour, "P.", "P0.")
			ligneenCour = Replace(ligneenCour, "K.", "K0.")
			ligneenCour = Replace(ligneenCour, "I.", "I0.")
			ligneenCour = Replace(ligneenCour, "J.", "J0.")
			ligneenCour = Replace(ligneenCour, "X.", "X0.")
			ligneenCour = Replace(ligneenCour, "Y.", "Y0.")
			ligneenCour = Replace(ligneenCour, "Z.", "Z0.")
			ligneenCour = Replace(ligneenCour, "C.", "C0.")

			' Each Replace is one non-overlapping pass, so three passes strip up to three leading
			' zeros: N0005 becomes N005, then N05, then N5.
			ligneenCour = Replace(ligneenCour, "N0", "N")
			ligneenCour = Replace(ligneenCour, "N0", "N")
			ligneenCour = Replace(ligneenCour, "N0", "N")
			If ligneenCour Is Nothing Then ligneenCour = ""

			' The three-axis run is replaced before the two-letter pairs below, so XYZ is not
			' split into XY plus Z.
			ligneenCour = Replace(ligneenCour, "XYZ", " X0. Y0. Z0.")

			' Leading zeros are removed so the later "G1 " test and the G and M readers see a
			' single form; for example, G01X5 becomes G1X5.
			ligneenCour = Replace(ligneenCour, "G01", "G1")
			ligneenCour = Replace(ligneenCour, "G02", "G2")
			ligneenCour = Replace(ligneenCour, "G03", "G3")
			ligneenCour = Replace(ligneenCour, "G00", "G0")


			ligneenCour = Replace(ligneenCour, "M01", "M1")
			ligneenCour = Replace(ligneenCour, "M02", "M2")
			ligneenCour = Replace(ligneenCour, "M03", "M3")
			ligneenCour = Replace(ligneenCour, "M04", "M4")
			ligneenCour = Replace(ligneenCour, "M05", "M5")
			ligneenCour = Replace(ligneenCour, "M06", "M6")
			ligneenCour = Replace(ligneenCour, "M07", "M7")
			ligneenCour = Replace(ligneenCour, "M08", "M8")
			ligneenCour = Replace(ligneenCour, "M09", "M9")

			' Adjacent axis letters with no value get explicit zero words, so XZ becomes X0. Z0.
			ligneenCour = Replace(ligneenCour, "XZ", " X0. Z0.")
			ligneenCour = Replace(ligneenCour, "YZ", " Y0. Z0.")
			ligneenCour = Replace(ligneenCour, "YX", " Y0. X0.")
			ligneenCour = Replace(ligneenCour, "XY", " X0. Y0.")


			' These letters get a space before them wherever they occur, whereas the letters
			' passed to nettoyerLettre below are split only after a digit, a point or =.
			ligneenCour = Replace(ligneenCour, "G", " G")
			ligneenCour = Replace(ligneenCour, "M", " M")

			ligneenCour = Replace(ligneenCour, "I", " I")
			ligneenCour = Replace(ligneenCour, "J", " J")
			ligneenCour = Replace(ligneenCour, "F", " F")
			ligneenCour = Replace(ligneenCour, "T", " T")
			ligneenCour = Replace(ligneenCour, "D", " D")
			ligneenCour = Replace(ligneenCour, "N", " N")

			ligneenCour = Replace(ligneenCour, "ER", " ER")
			ligneenCour = Replace(ligneenCour, "(", " ( ")
			ligneenCour = Replace(ligneenCour, ")", " ) ")


			ligneenCour = nettoyerLettre(ligneenCour, "R")
			ligneenCour = nettoyerLettre(ligneenCour, "E")

			' On a line holding a G1 word, each C that follows a number becomes an EB- word, so
			' "G1 X10 C2" becomes "G1 X10 EB-2". The general C pass further down then finds
			' nothing left to split on such lines.
			If ligneenCour.IndexOf("G1 ") <> -1 Then
				ligneenCour = nettoyerLettre(ligneenCour, "C")

				ligneenCour = Replace(ligneenCour, "" + " C", " EB" + "-")
			End If


			ligneenCour = nettoyerLettre(ligneenCour, "A")
			ligneenCour = nettoyerLettre(ligneenCour, "B")
			ligneenCour = nettoyerLettre(ligneenCour, "C")
			ligneenCour = nettoyerLettre(ligneenCour, "X")
			ligneenCour = nettoyerLettre(ligneenCour, "Y")
			ligneenCour = nettoyerLettre(ligneenCour, "Z")
			ligneenCour = nettoyerLettre(ligneenCour, "P")
			ligneenCour = nettoyerLettre(ligneenCour, "Q")
			ligneenCour = nettoyerLettre(ligneenCour, "R")
			ligneenCour = nettoyerLettre(ligneenCour, "U")
			ligneenCour = nettoyerLettre(ligneenCour, "K")

			ligneenCour = nettoyerLettre(ligneenCour, "S")

			ligneenCour = nettoyerLettre(ligneenCour, "#")
			ligneenCour = nettoyerLettre(ligneenCour, "H")
			' W is split off only when the line holds G28, U and W together.
			If ligneenCour.IndexOf("G28") <> -1 AndAlso ligneenCour.IndexOf("U") <> -1 AndAlso ligneenCour.IndexOf("W") <> -1 Then
				ligneenCour = nettoyerLettre(ligneenCour, "W")
			End If

			Dim GNN As String
			GNN = "G"
			' Same splitting as nettoyerLettre applied to G, without the = case.
			ligneenCour = Replace(ligneenCour, "." + GNN, ". " + GNN)
			ligneenCour = Replace(ligneenCour, "1" + GNN, "1 " + GNN)
			ligneenCour = Replace(ligneenCour, "2" + GNN, "2 " + GNN)
			ligneenCour = Replace(ligneenCour, "3" + GNN, "3 " + GNN)
			ligneenCour = Replace(ligneenCour, "4" + GNN, "4 " + GNN)
			ligneenCour = Replace(ligneenCour, "5" + GNN, "5 " + GNN)
			ligneenCour = Replace(ligneenCour, "6" + GNN, "6 " + GNN)
			ligneenCour = Replace(ligneenCour, "7" + GNN, "7 " + GNN)
			ligneenCour = Replace(ligneenCour, "8" + GNN, "8 " + GNN)
			ligneenCour = Replace(ligneenCour, "9" + GNN, "9 " + GNN)
			ligneenCour = Replace(ligneenCour, "0" + GNN, "0 " + GNN)
			ligneenCour = nettoyerLettre(ligneenCour, "L")

			ligneenCour = nettoyerLettre(ligneenCour, "<")
			ligneenCour = nettoyerLettre(ligneenCour, ">")
			ligneenCour = nettoyerLettre(ligneenCour, "=")
			ligneenCour = nettoyerLettre(ligneenCour, "#")
			ligneenCour = nettoyerLettre(ligneenCour, "-")
			ligneenCour = nettoyerLettre(ligneenCour, "+")


			' A minus before L is spaced out so that nettoyerParams can match its "- L" form.
			ligneenCour = Replace(ligneenCour, "-L", " - L")
			ligneenCour = nettoyerParams(ligneenCour)

			ligneenCour = nettoyerLettre(ligneenCour, "<")
			ligneenCour = nettoyerLettre(ligneenCour, ">")
			ligneenCour = nettoyerLettre(ligneenCour, "=")
			ligneenCour = nettoyerLettre(ligneenCour, "#")
			ligneenCour = nettoyerLettre(ligneenCour, "-")
			ligneenCour = nettoyerLettre(ligneenCour, "+")
			ligneenCour = ligneenCour + " "
			' Each Replace is a single pass, so a run of three spaces becomes two and then one.
			ligneenCour = Replace(ligneenCour, "   ", "  ")
			ligneenCour = Replace(ligneenCour, "  ", " ")

			' The cycle rewrites run only when LangArmoire contains HENDENHAIN, tested as a
			' substring.
			If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
				ligneenCour = transformeCycleHeidenhain(ligneenCour)
			End If
			ligneenCour = UCase(ligneenCour)

			Return ligneenCour


		End Function

		''' <summary>
		''' Rewrites tool-selection words so that each becomes an explicit M6 word followed by a
		''' short T word. Patterns are applied in a fixed order. Longer forms such as T1010 are
		''' replaced before T101; otherwise T1010 would become " M6 T1 " followed by a stray 0. The
		''' result can hold extra spaces, which NettoyeLigne collapses later.
		''' </summary>
		Public Function TrouveM6ligne(ByVal str As String) As String
			Dim i As Integer

			If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
				' On HENDENHAIN lines, each T<n>ID with n from 1 to 19 is blanked out first.
				For i = 1 To 19
					str = Replace(str, "T" & i & "ID", " ")
				Next
			End If



			If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 _
				Or EngineLathe.LangArmoire.IndexOf("FAGOR") <> -1 Then


				' On HENDENHAIN or FAGOR lines, a T whose value is above 0 gets M6 appended when
				' the line has no M6 yet, so "T5" becomes "T5 M6 ".
				If str.IndexOf("T") <> -1 And str.IndexOf("M6") = -1 Then
					If TrouvevalLigne("T", str) > 0 Then
						str = str + " M6 "
					End If
				End If
			End If

			' Fixed doubled tool forms map to the single tool number, so T0303 becomes " M6 T3 ".
			str = Replace(str, "T202", " " + "M6" + " " + "T2" + " ")
			str = Replace(str, "T303", " " + "M6" + " " + "T3" + " ")
			str = Replace(str, "T404", " " + "M6" + " " + "T4" + " ")
			str = Replace(str, "T505", " " + "M6" + " " + "T5" + " ")
			str = Replace(str, "T606", " " + "M6" + " " + "T6" + " ")
			str = Replace(str, "T707", " " + "M6" + " " + "T7" + " ")
			str = Replace(str, "T808", " " + "M6" + " " + "T8" + " ")
			str = Replace(str, "T909", " " + "M6" + " " + "T9" + " ")
			str = Replace(str, "T10010", " " + "M6" + " " + "T10" + " ")
			str = Replace(str, "T11011", " " + "M6" + " " + "T11" + " ")
			str = Replace(str, "T12012", " " + "M6" + " " + "T12" + " ")

			str = Replace(str, "T0101", " " + "M6" + " " + "T1" + " ")
			str = Replace(str, "T0202", " " + "M6" + " " + "T2" + " ")
			str = Replace(str, "T0303", " " + "M6" + " " + "T3" + " ")
			str = Replace(str, "T0404", " " + "M6" + " " + "T4" + " ")
			str = Replace(str, "T0505", " " + "M6" + " " + "T5" + " ")
			str = Replace(str, "T0606", " " + "M6" + " " + "T6" + " ")
			str = Replace(str, "T0707", " " + "M6" + " " + "T7" + " ")
			str = Replace(str, "T0808", " " + "M6" + " " + "T8" + " ")
			str = Replace(str, "T0909", " " + "M6" + " " + "T9" + " ")
			str = Replace(str, "T010010", " " + "M6" + " " + "T10" + " ")
			str = Replace(str, "T011011", " " + "M6" + " " + "T11" + " ")
			str = Replace(str, "T012012", " " + "M6" + " " + "T12" + " ")

			str = Replace(str, "T1010", " " + "M6" + " " + "T10" + " ")
			str = Replace(str, "T1111", " " + "M6" + " " + "T11" + " ")
			str = Replace(str, "T1212", " " + "M6" + " " + "T12" + " ")
			str = Replace(str, "T1313", " " + "M6" + " " + "T13" + " ")
			str = Replace(str, "T1414", " " + "M6" + " " + "T14" + " ")
			str = Replace(str, "T1515", " " + "M6" + " " + "T15" + " ")


			' The condition is checked once, before the loop. Only a line with no M6 yet gets its
			' T<n> D<n> pairs rewritten, for n from 1 to 24, with or without the space. For
			' example, T4D4 becomes " M6 T4 D4".
			If str.IndexOf("M6") = -1 AndAlso str.IndexOf("T") <> -1 Then
				For i = 1 To 24
					Dim istr As String
					istr = CStr(i)
					str = Replace(str, "T" + istr + " D" + istr, " " + "M6" + " " + "T" + istr + " D" + istr)
					str = Replace(str, "T" + istr + "D" + istr, " " + "M6" + " " + "T" + istr + " D" + istr)
				Next
			End If


			' Four-digit forms T<tool><offset>, with tool 01 to 18 and offset 01 to 24, keep only
			' the tool part, so T0305 becomes "M6 T03"; no space is placed before M6 here.
			For i = 1 To 24
				Dim istr As String
				istr = CStr(i)

				If istr.Length = 1 Then
					istr = "0" + istr
				End If
				str = Replace(str, "T01" + istr, "" + "M6" + " " + "T01")
				str = Replace(str, "T02" + istr, "" + "M6" + " " + "T02")
				str = Replace(str, "T03" + istr, "" + "M6" + " " + "T03")
				str = Replace(str, "T04" + istr, "" + "M6" + " " + "T04")
				str = Replace(str, "T05" + istr, "" + "M6" + " " + "T05")
				str = Replace(str, "T06" + istr, "" + "M6" + " " + "T06")
				str = Replace(str, "T07" + istr, "" + "M6" + " " + "T07")
				str = Replace(str, "T08" + istr, "" + "M6" + " " + "T08")
				str = Replace(str, "T09" + istr, "" + "M6" + " " + "T09")
				str = Replace(str, "T10" + istr, "" + "M6" + " " + "T10")
				str = Replace(str, "T11" + istr, "" + "M6" + " " + "T11")
				str = Replace(str, "T12" + istr, "" + "M6" + " " + "T12")
				str = Replace(str, "T13" + istr, "" + "M6" + " " + "T13")
				str = Replace(str, "T14" + istr, "" + "M6" + " " + "T14")
				str = Replace(str, "T15" + istr, "" + "M6" + " " + "T15")
				str = Replace(str, "T16" + istr, "" + "M6" + " " + "T16")
				str = Replace(str, "T17" + istr, "" + "M6" + " " + "T17")
				str = Replace(str, "T18" + istr, "" + "M6" + " " + "T18")

			Next
			str = Replace(str, "T101", " " + "M6" + " " + "T1" + " ")
			str = Replace(str, "T0112", " " + "M6" + " " + "T01" + " ")
			str = Replace(str, "T0212", " " + "M6" + " " + "T02" + " ")
			str = Replace(str, "T0312", " " + "M6" + " " + "T03" + " ")
			str = Replace(str, "T0412", " " + "M6" + " " + "T04" + " ")


			Return str
		End Function


		''' <summary>
		''' Cuts the line at the first ';' and drops that character and everything after it. IndexOf
		''' is zero-based, so Mid with that count keeps exactly the characters before it: "G1 X5
		''' ;NOTE" gives "G1 X5 ". A Nothing input returns empty text.
		''' </summary>
		Public Function NoCommentSiemens(ByVal SourceText As String) As String
			Dim ligneenCour As String
			ligneenCour = SourceText
			Dim i As Integer
			If ligneenCour Is Nothing Then ligneenCour = ""
			If ligneenCour.IndexOf(";") <> -1 Then
				i = ligneenCour.IndexOf(";")
				ligneenCour = Mid(ligneenCour, 1, i)
			End If
			Return ligneenCour
		End Function


		''' <summary>
		''' A variant of NettoyeLigne that keeps parenthesised text and has no keyword bypass and no
		''' HENDENHAIN cycle step. It also differs in these ways: only the fixed transformeToM6
		''' patterns create M6, S gets a space too, spaces inside parentheses are pulled in rather
		''' than padded, every C after a number becomes an EB- word even without G1, and G is split
		''' through nettoyerLettre.
		''' </summary>
		Public Function NettoyeRealLigne(ByVal SourceText As String) As String
			Dim ligneenCour As String
			ligneenCour = SourceText
			If ligneenCour Is Nothing Then ligneenCour = ""
			ligneenCour = ligneenCour.Replace(Chr(10), "")
			ligneenCour = ligneenCour.Replace(Chr(13), "")
			ligneenCour = Replace(ligneenCour, "F.", "F0.")
			ligneenCour = Replace(ligneenCour, "P.", "P0.")
			ligneenCour = Replace(ligneenCour, "K.", "K0.")
			ligneenCour = Replace(ligneenCour, "I.", "I0.")
			ligneenCour = Replace(ligneenCour, "J.", "J0.")
			ligneenCour = Replace(ligneenCour, "X.", "X0.")
			ligneenCour = Replace(ligneenCour, "Y.", "Y0.")
			ligneenCour = Replace(ligneenCour, "Z.", "Z0.")
			ligneenCour = Replace(ligneenCour, "C.", "C0.")

			ligneenCour = Replace(ligneenCour, "N0", "N")
			ligneenCour = Replace(ligneenCour, "N0", "N")
			ligneenCour = Replace(ligneenCour, "N0", "N")

			ligneenCour = transformeToM6(ligneenCour)


			ligneenCour = Replace(ligneenCour, "XYZ", " X0. Y0. Z0.")

			ligneenCour = Replace(ligneenCour, "G01", "G1")
			ligneenCour = Replace(ligneenCour, "G02", "G2")
			ligneenCour = Replace(ligneenCour, "G03", "G3")
			ligneenCour = Replace(ligneenCour, "G00", "G0")


			ligneenCour = Replace(ligneenCour, "M01", "M1")
			ligneenCour = Replace(ligneenCour, "M02", "M2")
			ligneenCour = Replace(ligneenCour, "M03", "M3")
			ligneenCour = Replace(ligneenCour, "M04", "M4")
			ligneenCour = Replace(ligneenCour, "M05", "M5")
			ligneenCour = Replace(ligneenCour, "M06", "M6")
			ligneenCour = Replace(ligneenCour, "M07", "M7")
			ligneenCour = Replace(ligneenCour, "M08", "M8")
			ligneenCour = Replace(ligneenCour, "M09", "M9")

			ligneenCour = Replace(ligneenCour, "XZ", " X0. Z0.")
			ligneenCour = Replace(ligneenCour, "YZ", " Y0. Z0.")
			ligneenCour = Replace(ligneenCour, "YX", " Y0. X0.")
			ligneenCour = Replace(ligneenCour, "XY", " X0. Y0.")


			ligneenCour = Replace(ligneenCour, "G", " G")
			ligneenCour = Replace(ligneenCour, "M", " M")

			ligneenCour = Replace(ligneenCour, "I", " I")
			ligneenCour = Replace(ligneenCour, "J", " J")
			ligneenCour = Replace(ligneenCour, "F", " F")
			ligneenCour = Replace(ligneenCour, "T", " T")
			ligneenCour = Replace(ligneenCour, "D", " D")
			ligneenCour = Replace(ligneenCour, "S", " S")
			ligneenCour = Replace(ligneenCour, "N", " N")

			ligneenCour = Replace(ligneenCour, "ER", " ER")

			' This runs twice because each pass is single and non-overlapping; together the passes
			' close up to two spaces after '(' and before ')'.
			ligneenCour = Replace(ligneenCour, "( ", " (")
			ligneenCour = Replace(ligneenCour, " )", ")")
			ligneenCour = Replace(ligneenCour, "( ", " (")
			ligneenCour = Replace(ligneenCour, " )", ")")

			ligneenCour = nettoyerLettre(ligneenCour, "R")
			ligneenCour = nettoyerLettre(ligneenCour, "E")
			ligneenCour = nettoyerLettre(ligneenCour, "C")
			ligneenCour = Replace(ligneenCour, "" + " C", " EB" + "-")

			ligneenCour = nettoyerLettre(ligneenCour, "A")

			ligneenCour = nettoyerLettre(ligneenCour, "X")
			ligneenCour = nettoyerLettre(ligneenCour, "Y")
			ligneenCour = nettoyerLettre(ligneenCour, "Z")
			ligneenCour = nettoyerLettre(ligneenCour, "P")
			ligneenCour = nettoyerLettre(ligneenCour, "Q")
			' Q and H get a space before them wherever they occur, not only after a number.
			ligneenCour = Replace(ligneenCour, "Q", " Q")

			ligneenCour = Replace(ligneenCour, "H", " H")


			ligneenCour = nettoyerLettre(ligneenCour, "G")
			ligneenCour = nettoyerLettre(ligneenCour, "L")
			ligneenCour = nettoyerLettre(ligneenCour, "<")
			ligneenCour = nettoyerLettre(ligneenCour, ">")
			ligneenCour = nettoyerLettre(ligneenCour, "=")
			ligneenCour = nettoyerLettre(ligneenCour, "#")
			ligneenCour = nettoyerLettre(ligneenCour, "-")
			ligneenCour = nettoyerLettre(ligneenCour, "+")


			ligneenCour = Replace(ligneenCour, "-L", " - L")
			ligneenCour = nettoyerParams(ligneenCour)

			ligneenCour = nettoyerLettre(ligneenCour, "<")
			ligneenCour = nettoyerLettre(ligneenCour, ">")
			ligneenCour = nettoyerLettre(ligneenCour, "=")
			ligneenCour = nettoyerLettre(ligneenCour, "#")
			ligneenCour = nettoyerLettre(ligneenCour, "-")
			ligneenCour = nettoyerLettre(ligneenCour, "+")
			ligneenCour = ligneenCour + " "
			ligneenCour = Replace(ligneenCour, "   ", "  ")
			ligneenCour = Replace(ligneenCour, "  ", " ")

			ligneenCour = UCase(ligneenCour)

			Return ligneenCour

		End Function

		''' <summary>
		''' Rewrites L&lt;n&gt; parameter words as #&lt;n&gt; only when LangArmoire is exactly
		''' "NUM", not a substring match as elsewhere, and the line contains L. Example: "L5=L5+1"
		''' becomes "#5=L5+1" in the loop, then "#5 = #5+1" through the "=L" rule. The letter-L
		''' rules after the loop cover L used as a value right after an address letter, after =,
		''' after "- " or after G79.
		''' </summary>
		Public Function nettoyerParams(ByVal str As String) As String
			Dim i As Integer
			If str Is Nothing Then str = ""
			If EngineLathe.LangArmoire = "NUM" Then
				If str.IndexOf("L") <> -1 Then
					' n runs from 200 down to 0. IndexOf only gates the rewrites, and each rewrite
					' needs a following space, =, > or <, so L12= is never hit by the L1 rules.
					For i = 200 To 0 Step -1
						If str.IndexOf("L" & i) <> -1 Then
							str = Replace(str, " L" & i & " ", " #" & i & " ")
							str = Replace(str, "L" & i & "=", "#" & i & "=")
							str = Replace(str, "L" & i & " =", "#" & i & " =")
							str = Replace(str, "L" & i & ">", "#" & i & ">")
							str = Replace(str, "L" & i & " >", "#" & i & " >")
							str = Replace(str, "L" & i & "<", "#" & i & "<")
							str = Replace(str, "L" & i & " <", "#" & i & " <")
						End If
					Next i

					str = Replace(str, "EL", "E#")

					str = Replace(str, "IL", "I#")
					str = Replace(str, "JL", "J#")
					str = Replace(str, "KL", "K#")
					str = Replace(str, "FL", "F#")

					str = Replace(str, "XL", "X#")
					str = Replace(str, "YL", "Y#")
					str = Replace(str, "ZL", "Z#")

					str = Replace(str, "=L", " = #")

					str = Replace(str, "- L", " - #")
					If str.IndexOf("G79") <> -1 Then
						str = Replace(str, "G79 L", "G79 #")
					End If
					str = Replace(str, "EAL", "EA#")
				End If
			End If
			Return str
		End Function

		''' <summary>
		''' Puts a space before lettre wherever it follows a digit, a '.' or '=', and leaves it
		''' joined everywhere else, so with "Z", "X1.5Z-2" becomes "X1.5 Z-2". lettre may be longer
		''' than one character, as with BR. Returns the input unchanged when lettre is absent, and
		''' empty text for Nothing.
		''' </summary>
		Public Function nettoyerLettre(ByVal str As String, ByVal lettre As String) As String
			If str Is Nothing Then str = ""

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
		''' A fixed subset of the TrouveM6ligne patterns, used by NettoyeRealLigne; a line without T
		''' returns at once. T0101-style forms become " M6 T1 ", and T1010 to T1515 become " M6 T10
		''' " to " M6 T15 ".
		''' </summary>
		Public Function transformeToM6(ByVal Str As String) As String
			If Str.IndexOf("T") = -1 Then Return Str
			Str = Replace(Str, "T0101", " " + "M6" + " " + "T1" + " ")
			Str = Replace(Str, "T0202", " " + "M6" + " " + "T2" + " ")
			Str = Replace(Str, "T0303", " " + "M6" + " " + "T3" + " ")
			Str = Replace(Str, "T0404", " " + "M6" + " " + "T4" + " ")
			Str = Replace(Str, "T0505", " " + "M6" + " " + "T5" + " ")
			Str = Replace(Str, "T0606", " " + "M6" + " " + "T6" + " ")
			Str = Replace(Str, "T0707", " " + "M6" + " " + "T7" + " ")
			Str = Replace(Str, "T0808", " " + "M6" + " " + "T8" + " ")
			Str = Replace(Str, "T0909", " " + "M6" + " " + "T9" + " ")
			Str = Replace(Str, "T010010", " " + "M6" + " " + "T10" + " ")
			Str = Replace(Str, "T011011", " " + "M6" + " " + "T11" + " ")
			Str = Replace(Str, "T012012", " " + "M6" + " " + "T12" + " ")

			Str = Replace(Str, "T1010", " " + "M6" + " " + "T10" + " ")
			Str = Replace(Str, "T1111", " " + "M6" + " " + "T11" + " ")
			Str = Replace(Str, "T1212", " " + "M6" + " " + "T12" + " ")
			Str = Replace(Str, "T1313", " " + "M6" + " " + "T13" + " ")
			Str = Replace(Str, "T1414", " " + "M6" + " " + "T14" + " ")
			Str = Replace(Str, "T1515", " " + "M6" + " " + "T15" + " ")

			Return Str
		End Function

		''' <summary>
		''' Applied last in NettoyeLigne on HENDENHAIN lines, after BR is split off following
		''' numbers. A G20 anywhere replaces the whole line with "M4 S3000" and drops every other
		''' word. "G14 " becomes G28 and G74 becomes G83, each padded with spaces.
		''' </summary>
		Public Function transformeCycleHeidenhain(ByVal Str As String) As String
			Str = nettoyerLettre(Str, "BR")
			If Str.IndexOf("G20") <> -1 Then
				Str = "M4" + " " + "S3000"
			End If
			If Str.IndexOf("G14 ") <> -1 Then
				Str = Str.Replace("G14", " G28 ")
			End If
			If Str.IndexOf("G74") <> -1 Then
				Str = Str.Replace("G74", " G83 ")
			End If

			Return Str
		End Function

		''' <summary>
		''' On HENDENHAIN lines, flags section and keyword lines that NettoyeLigne must return
		''' untouched. Whole-line keywords are compared trimmed and case-insensitively. The three
		''' substring tests run on the raw text, so they are case-sensitive. For any other
		''' controller the result is False.
		''' </summary>
		Public Function noClean(ByVal str As String) As Boolean
			Dim rep As Boolean = False

			If EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
				If str.ToUpper.Trim = "USINAGE" Then Return True
				If str.ToUpper.Trim = "PIECE BRUTE" Then Return True
				If str.ToUpper.Trim = "TOURELLE" Then Return True
				If str.IndexOf("SOUS-PROGRAMME") <> -1 Then Return True
				If str.IndexOf("SUBPROGRAM") <> -1 Then Return True
				If str.IndexOf("#CHARIOT") <> -1 Then Return True
				If str.ToUpper.Trim = "RETURN" Then Return True
				If str.ToUpper.Trim = "END" Then Return True

			End If


			Return rep
		End Function


		''' <summary>
		''' Deletes every N&lt;n&gt; word for n from 15000 down to 1. The descending order removes
		''' the longest number first: N120 goes at n = 120, whereas an ascending pass would cut N1
		''' out of it at n = 1 and leave "20". N0 is never removed.
		''' </summary>
		Function REMISEENFORMEsupprimN(ByVal str As String) As String
			Dim s As String
			Dim i As Long
			s = str
			For i = 15000 To 1 Step -1
				s = Replace(s, "N" & i, "")
			Next

			REMISEENFORMEsupprimN = s
		End Function

		''' <summary>
		''' Removes parenthesised comment text, so "G1 X5 (FINISH)" gives "G1 X5 ". The line is
		''' uppercased first so that no real character can be mistaken for the lowercase 'a' mask.
		''' Each character between '(' and ')' is masked one for one, which keeps ch aligned with s.
		''' After a '=', nothing is masked until the next ')' or line break.
		''' </summary>
		Function REMISEENFORMEsupprimparentheses(ByVal str As String) As String
			Dim s As String
			Dim i As Long
			Dim trouveparentheses As Short

			Dim l As String = vbCrLf

			Dim ch As String
			Dim car As String
			ch = UCase(str)
			Dim egale As Boolean = False
			s = ch
			For i = 1 To s.Length
				car = Mid(s, i, 1)
				If car = "=" Then
					egale = True
				End If
				If car = Chr(10) Or car = Chr(13) Or car = l Then
					egale = False
				End If

				' ')' is handled before the mask test and '(' after it, so neither bracket is
				' masked itself.
				If car = ")" Then
					trouveparentheses = 0
					egale = False
				End If

				If trouveparentheses = 1 AndAlso egale = False Then
					ch = Mid(ch, 1, i - 1) + "a" + Mid(ch, i + 1)
				End If

				If car = "(" Then
					trouveparentheses = 1

				End If

			Next
			' Doubling the first mask lets the closing ')' go even for a one-character comment:
			' "(X)" masks to "(a)", becomes "(aa)", then "a)", then empty, where plain "(a"
			' removal would leave ")". A line with no masked text, such as "()", keeps its
			' brackets.
			If ch.IndexOf("(a") <> -1 Then
				ch = Replace(ch, "(a", "(aa")
				ch = Replace(ch, "(a", "")
				ch = Replace(ch, "a)", "")
				ch = Replace(ch, "a", "")
			End If

			REMISEENFORMEsupprimparentheses = ch

		End Function

		''' <summary>
		''' Uses the same masking for square brackets but without the '=' rule, then deletes every
		''' mask, '[' and ']'. So "X[A+B]" becomes "X", and an empty "[]" disappears too.
		''' </summary>
		Function REMISEENFORMEsupprimparentheses2(ByVal str As String) As String
			Dim s As String
			Dim i As Long
			Dim trouveparentheses As Short

			Dim ch As String
			Dim car As String
			ch = UCase(str)

			s = ch
			For i = 1 To s.Length
				car = Mid(s, i, 1)
				If car = "]" Then
					trouveparentheses = 0
				End If
				If trouveparentheses = 1 Then
					ch = Mid(ch, 1, i - 1) + "a" + Mid(ch, i + 1)
				End If

				If car = "[" Then
					trouveparentheses = 1
				End If

			Next
			ch = Replace(ch, "a", "")
			ch = Replace(ch, "[", "")
			ch = Replace(ch, "]", "")

			REMISEENFORMEsupprimparentheses2 = ch

		End Function

		''' <summary>
		''' Snaps a mouse point to a nearby profile point; a point matches when its distancepyta
		''' result is below 1, and (-0.01, -0.01) comes back when nothing matches or Entitys is
		''' Nothing. A type-1 entity with G2G3 "G1" returns at once if its X,Y or X1,Y1 point
		''' matches, and other type-1 entities are skipped. A matching X,Y on a type-2 entity is
		''' recorded and its extremities go unchecked. All other entities get Extrem1 then Extrem2
		''' tested, and a later match overwrites an earlier one.
		''' </summary>
		Function TrouvePointProfil(ByVal Pmouse As PointF) As PointF
			Dim P As New PointF

			Dim Pmin As New PointF(-0.01, -0.01)
			Dim i As Integer


			Dim p1, p2 As PointF
			Dim d As Single


			Dim e As CEntityT

			If EngineLathe.Entitys Is Nothing Then Return Pmin
			For i = 0 To EngineLathe.Entitys.Count - 1
				e = EngineLathe.Entitys(i)
				Select Case e.TypeGeo
					Case 1
						If e.G2G3 <> "G1" Then Continue For

						If EngineLathe.FunctionGeo.distancepyta(e.X, e.Y, Pmouse.X, Pmouse.Y) < 1 Then
							Pmin.X = e.X
							Pmin.Y = e.Y
							Return Pmin
						End If
						If EngineLathe.FunctionGeo.distancepyta(e.X1, e.Y1, Pmouse.X, Pmouse.Y) < 1 Then
							Pmin.X = e.X1
							Pmin.Y = e.Y1
							Return Pmin
						End If

					Case 2
						If EngineLathe.FunctionGeo.distancepyta(e.X, e.Y, Pmouse.X, Pmouse.Y) < 1 Then
							Pmin.X = e.X
							Pmin.Y = e.Y
							Continue For
						End If

					Case 3


				End Select

				If EngineLathe.FunctionGeo.distancepyta(e.Extrem1.X, e.Extrem1.Y, Pmouse.X, Pmouse.Y) < 1 Then
					Pmin.X = e.Extrem1.X
					Pmin.Y = e.Extrem1.Y
				End If
				If EngineLathe.FunctionGeo.distancepyta(e.Extrem2.X, e.Extrem2.Y, Pmouse.X, Pmouse.Y) < 1 Then
					Pmin.X = e.Extrem2.X
					Pmin.Y = e.Extrem2.Y
				End If

			Next


			Return Pmin
		End Function


		''' <summary>
		''' Returns the first type-1 entity with G2G3 "G1" for which MouseOnLine(Pmouse, 1, 1) is
		''' true; entities of other types are never returned. The result is Nothing when nothing
		''' matches or Entitys is Nothing.
		''' </summary>
		Function TrouveElementProfil(ByVal Pmouse As PointF) As CEntityT

			Dim Pmin As New PointF(-0.01, -0.01)
			Dim i As Integer

			Dim e As CEntityT
			If EngineLathe.Entitys Is Nothing Then Return Nothing
			For i = 0 To EngineLathe.Entitys.Count - 1
				e = EngineLathe.Entitys(i)
				Select Case e.TypeGeo
					Case 2
					Case 3

					Case 1
						If e.G2G3 <> "G1" Then Continue For
						If e.MouseOnLine(Pmouse, 1, 1) Then
							Return e
						End If
				End Select


			Next
			Return Nothing
		End Function

	End Class
End Namespace
