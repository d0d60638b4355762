' Reads numeric values out of uppercase NC program lines and rewrites Fanuc-style lines into a
' spaced, normalised form. TrouvevalLigne and TrouvevalLignebis scan a line for an address,
' collect the sign, digits and separators that follow it, and pass that text to trouveval, which
' turns it into a Double and gives 0 when nothing was collected. NettoyeRealLigne stands apart: it
' runs a long fixed chain of string replacements in which later rules act on the text left by
' earlier ones, so their order matters.
Namespace SIMUL_CNC.HEIDENHAIN_CNC
Public Class CFunctionTools
    ''' <summary>
    ''' Milling engine passed to the constructor and kept for the life of the instance.
    ''' </summary>
    Public EngineMilling As CEngineMillingHeidenhain

    Sub New(ByVal EL As CEngineMillingHeidenhain)

        EngineMilling = EL

    End Sub

    ''' <summary>
    ''' Returns the number written right after the address ref, e.g. ref "X" on "g1 x12.5 y3"
    ''' collects "12.5" and returns 12.5; if ref is missing, or is followed directly by a
    ''' non-numeric character, it returns 0.
    ''' </summary>
    Public Function TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Double
        Dim k As Integer
        Dim Toposition As Boolean
        ' Only the line is uppercased, not ref, so callers must pass ref in uppercase or it never
        ' matches.
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim resultat As String
        resultat = ""
        Toposition = False
        ' The bound is the original length, so the appended space is never read and a value at the
        ' very end of the line stops only because the loop ends.
        For k = 1 To ligneActual.Length - 1 'XYZ
            ' Characters are collected before the ref test on the same position, so collection
            ' starts at the character after the match and stops at the first character that is not
            ' a sign, digit, point or comma.
            If Toposition = True Then 'trouvé xy apres 0 ne prendre que les valeur negative ou chiffre
                Select Case Mid(ligneActual, k, 1)
                    Case "+", "-", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ".", ","
                    Case Else
                        Exit For
                End Select
                resultat = resultat & Mid(ligneActual, k, 1)
            End If
            If Mid(ligneActual, k, ref.Length) = ref Then
                Toposition = True
                ' For a multi-character ref the loop variable is moved to the last character of
                ' the match, so the next pass reads the first character after ref.
                If ref.Length > 1 Then k = k + ref.Length - 1
            End If
        Next
        Return trouveval(resultat)

    End Function
    ''' <summary>
    ''' Like TrouvevalLigne, but the value is taken after the second occurrence of the single
    ''' character ref, e.g. ref "X" on "L X10 X20" gives 20; with fewer than two occurrences it
    ''' returns 0. The Double from trouveval is narrowed to Single.
    ''' </summary>
    Public Function TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
        Dim k As Integer
        Dim Toposition As Boolean
        Dim Toposition2 As Boolean
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim resultat As String
        resultat = ""
        Toposition = False
        Toposition2 = False
        For k = 1 To ligneActual.Length - 1 'XYZ
            If Toposition2 = True Then 'trouvé xy apres 0 ne prendre que les valeur negative ou chiffre
                Select Case Mid(ligneActual, k, 1)
                    ' Unlike TrouvevalLigne, "+" is not accepted here, so a value written as "+5"
                    ' stops at once and yields 0.
                    Case "-", "1", "2", "3", "4", "5", "6", "7", "8", "9", "0", ".", ","
                    Case Else
                        Exit For
                End Select
                resultat = resultat & Mid(ligneActual, k, 1)
            End If
            ' Compares one character, so a ref longer than one character never matches.
            If Mid(ligneActual, k, 1) = ref Then  'XYZ
                If Toposition Then Toposition2 = True Else Toposition = True
            End If
        Next
        Return trouveval(resultat)

    End Function


    ''' <summary>
    ''' Normalises collected number text and converts it with Val, which reads only the leading
    ''' numeric part and always expects "." as the decimal point, e.g. "+12,5" becomes "12.5" and
    ''' then 12.5.
    ''' </summary>
    Public Function trouveval(ByVal s As String) As Double
        Dim i As Double
        Try
            s = Replace(s, "+", "")
            s = Replace(s, ",", ".")
            ' Empty text, from a missing address, becomes "0" so the result is 0.
            If s = "" Then s = "0"
            i = Val(s)

        Catch ex As Exception
            ' If conversion throws, the text is shown in a message box and i keeps its default of
            ' 0.
            MsgBox("Erreur de conversion : " & s)
        End Try
        Return i
    End Function
#Region "conversion fanuc 16i to heidenhain"

    ''' <summary>
    ''' Turns a Fanuc 16i line into a spaced form, with a space before each address letter, a
    ''' leading zero on bare decimals, tool calls as "M6 Tn" and G/M codes without leading zeros,
    ''' then uppercases it. Replace compares case by case here, so lowercase input escapes every
    ''' rule until the final UCase.
    ''' </summary>
    Public Function NettoyeRealLigne(ByVal SourceText As String) As String
        Dim ResultText As String
        ' Line breaks are removed first so the whole line is handled as one string.
        ResultText = SourceText.Replace(vbLf, "").Replace(vbCr, "")
        ' Gives a leading zero to values written without one, e.g. "X.5" becomes "X0.5".
        ResultText = Replace(ResultText, "F.", "F0.")
        ResultText = Replace(ResultText, "P.", "P0.")
        ResultText = Replace(ResultText, "K.", "K0.")
        ResultText = Replace(ResultText, "I.", "I0.")
        ResultText = Replace(ResultText, "J.", "J0.")
        ResultText = Replace(ResultText, "X.", "X0.")
        ResultText = Replace(ResultText, "Y.", "Y0.")
        ResultText = Replace(ResultText, "Z.", "Z0.")
        ResultText = Replace(ResultText, "C.", "C0.")
        ' Each pass removes one zero after N, so up to three leading zeros go, e.g. "N0010"
        ' becomes "N010" and then "N10".
        ResultText = Replace(ResultText, "N0", "N")
        ResultText = Replace(ResultText, "N0", "N")
        ResultText = Replace(ResultText, "N0", "N")
        ' Fanuc tool words that repeat the tool number are mapped to a tool change, e.g. "T0303"
        ' becomes " M6 T3 "; surplus spaces are reduced at the end.
        ResultText = Replace(ResultText, "T0101", " M6 T1 ")
        ResultText = Replace(ResultText, "T0202", " M6 T2 ")
        ResultText = Replace(ResultText, "T0303", " M6 T3 ")
        ResultText = Replace(ResultText, "T0404", " M6 T4 ")
        ResultText = Replace(ResultText, "T0505", " M6 T5 ")
        ResultText = Replace(ResultText, "T0606", " M6 T6 ")
        ResultText = Replace(ResultText, "T0707", " M6 T7 ")
        ResultText = Replace(ResultText, "T0808", " M6 T8 ")
        ResultText = Replace(ResultText, "T0909", " M6 T9 ")
        ResultText = Replace(ResultText, "T010010", " M6 T10 ")
        ResultText = Replace(ResultText, "T011011", " M6 T11 ")
        ResultText = Replace(ResultText, "T012012", " M6 T12 ")

        ResultText = Replace(ResultText, "T1010", " M6 T10 ")
        ResultText = Replace(ResultText, "T1111", " M6 T11 ")
        ResultText = Replace(ResultText, "T1212", " M6 T12 ")
        ResultText = Replace(ResultText, "T1313", " M6 T13 ")
        ResultText = Replace(ResultText, "T1414", " M6 T14 ")
        ResultText = Replace(ResultText, "T1515", " M6 T15 ")
        ' The three-axis form must run before the two-axis pairs below, or "XYZ" would be split as
        ' "XY" plus "Z".
        ResultText = Replace(ResultText, "XYZ", " X0. Y0. Z0.")
        ' Drops the leading zero of two-digit G and M codes, e.g. "G01" becomes "G1".
        ResultText = Replace(ResultText, "G01", "G1")
        ResultText = Replace(ResultText, "G02", "G2")
        ResultText = Replace(ResultText, "G03", "G3")
        ResultText = Replace(ResultText, "G00", "G0")

        ResultText = Replace(ResultText, "M01", "M1")
        ResultText = Replace(ResultText, "M02", "M2")
        ResultText = Replace(ResultText, "M03", "M3")
        ResultText = Replace(ResultText, "M04", "M4")
        ResultText = Replace(ResultText, "M05", "M5")
        ResultText = Replace(ResultText, "M06", "M6")
        ResultText = Replace(ResultText, "M07", "M7")
        ResultText = Replace(ResultText, "M08", "M8")
        ResultText = Replace(ResultText, "M09", "M9")

        ' Bare axis pairs are given zero values, e.g. "XY" becomes " X0. Y0.".
        ResultText = Replace(ResultText, "XZ", " X0. Z0.")
        ResultText = Replace(ResultText, "YZ", " Y0. Z0.")
        ResultText = Replace(ResultText, "YX", " Y0. X0.")
        ResultText = Replace(ResultText, "XY", " X0. Y0.")
        ' Puts a space before each of these letters wherever it occurs, including inside text
        ' between parentheses.
        ResultText = Replace(ResultText, "G", " G")
        ResultText = Replace(ResultText, "M", " M")
        ResultText = Replace(ResultText, "I", " I")
        ResultText = Replace(ResultText, "J", " J")
        ResultText = Replace(ResultText, "F", " F")
        ResultText = Replace(ResultText, "T", " T")
        ResultText = Replace(ResultText, "D", " D")
        ResultText = Replace(ResultText, "S", " S")
        ResultText = Replace(ResultText, "N", " N")
        ResultText = Replace(ResultText, "ER", " ER")
        ' Pulls spaces out of parentheses after the letter spacing, e.g. "( X" becomes " (X"; each
        ' pair runs twice so nested spacing is also cleared.
        ResultText = Replace(ResultText, "( ", " (")
        ResultText = Replace(ResultText, " )", ")")
        ResultText = Replace(ResultText, "( ", " (")
        ResultText = Replace(ResultText, " )", ")")
        ' Each block splits a letter from a number that ends in a digit or point, e.g. "X10.R5"
        ' becomes "X10. R5"; Q, H and L are then spaced wherever they occur.
        ResultText = Replace(ResultText, ".R", ". R")
        ResultText = Replace(ResultText, "1R", "1 R")
        ResultText = Replace(ResultText, "2R", "2 R")
        ResultText = Replace(ResultText, "3R", "3 R")
        ResultText = Replace(ResultText, "4R", "4 R")
        ResultText = Replace(ResultText, "5R", "5 R")
        ResultText = Replace(ResultText, "6R", "6 R")
        ResultText = Replace(ResultText, "7R", "7 R")
        ResultText = Replace(ResultText, "8R", "8 R")
        ResultText = Replace(ResultText, "9R", "9 R")
        ResultText = Replace(ResultText, "0R", "0 R")
        ResultText = Replace(ResultText, ".E", ". E")
        ResultText = Replace(ResultText, "1E", "1 E")
        ResultText = Replace(ResultText, "2E", "2 E")
        ResultText = Replace(ResultText, "3E", "3 E")
        ResultText = Replace(ResultText, "4E", "4 E")
        ResultText = Replace(ResultText, "5E", "5 E")
        ResultText = Replace(ResultText, "6E", "6 E")
        ResultText = Replace(ResultText, "7E", "7 E")
        ResultText = Replace(ResultText, "8E", "8 E")
        ResultText = Replace(ResultText, "9E", "9 E")
        ResultText = Replace(ResultText, "0E", "0 E")
        ResultText = Replace(ResultText, ".C", ". C")
        ResultText = Replace(ResultText, "1C", "1 C")
        ResultText = Replace(ResultText, "2C", "2 C")
        ResultText = Replace(ResultText, "3C", "3 C")
        ResultText = Replace(ResultText, "4C", "4 C")
        ResultText = Replace(ResultText, "5C", "5 C")
        ResultText = Replace(ResultText, "6C", "6 C")
        ResultText = Replace(ResultText, "7C", "7 C")
        ResultText = Replace(ResultText, "8C", "8 C")
        ResultText = Replace(ResultText, "9C", "9 C")
        ResultText = Replace(ResultText, "0C", "0 C")
        ' Runs after the C spacing above, so every C that now follows a space is written as "EB-",
        ' e.g. "X10.C2." becomes "X10. EB-2.".
        ResultText = Replace(ResultText, " C", " EB-")
        ResultText = Replace(ResultText, ".A", ". A")
        ResultText = Replace(ResultText, "1A", "1 A")
        ResultText = Replace(ResultText, "2A", "2 A")
        ResultText = Replace(ResultText, "3A", "3 A")
        ResultText = Replace(ResultText, "4A", "4 A")
        ResultText = Replace(ResultText, "5A", "5 A")
        ResultText = Replace(ResultText, "6A", "6 A")
        ResultText = Replace(ResultText, "7A", "7 A")
        ResultText = Replace(ResultText, "8A", "8 A")
        ResultText = Replace(ResultText, "9A", "9 A")
        ResultText = Replace(ResultText, "0A", "0 A")
        ResultText = Replace(ResultText, ".X", ". X")
        ResultText = Replace(ResultText, "1X", "1 X")
        ResultText = Replace(ResultText, "2X", "2 X")
        ResultText = Replace(ResultText, "3X", "3 X")
        ResultText = Replace(ResultText, "4X", "4 X")
        ResultText = Replace(ResultText, "5X", "5 X")
        ResultText = Replace(ResultText, "6X", "6 X")
        ResultText = Replace(ResultText, "7X", "7 X")
        ResultText = Replace(ResultText, "8X", "8 X")
        ResultText = Replace(ResultText, "9X", "9 X")
        ResultText = Replace(ResultText, "0X", "0 X")
        ResultText = Replace(ResultText, ".Y", ". Y")
        ResultText = Replace(ResultText, "1Y", "1 Y")
        ResultText = Replace(ResultText, "2Y", "2 Y")
        ResultText = Replace(ResultText, "3Y", "3 Y")
        ResultText = Replace(ResultText, "4Y", "4 Y")
        ResultText = Replace(ResultText, "5Y", "5 Y")
        ResultText = Replace(ResultText, "6Y", "6 Y")
        ResultText = Replace(ResultText, "7Y", "7 Y")
        ResultText = Replace(ResultText, "8Y", "8 Y")
        ResultText = Replace(ResultText, "9Y", "9 Y")
        ResultText = Replace(ResultText, "0Y", "0 Y")
        ResultText = Replace(ResultText, ".Z", ". Z")
        ResultText = Replace(ResultText, "1Z", "1 Z")
        ResultText = Replace(ResultText, "2Z", "2 Z")
        ResultText = Replace(ResultText, "3Z", "3 Z")
        ResultText = Replace(ResultText, "4Z", "4 Z")
        ResultText = Replace(ResultText, "5Z", "5 Z")
        ResultText = Replace(ResultText, "6Z", "6 Z")
        ResultText = Replace(ResultText, "7Z", "7 Z")
        ResultText = Replace(ResultText, "8Z", "8 Z")
        ResultText = Replace(ResultText, "9Z", "9 Z")
        ResultText = Replace(ResultText, "0Z", "0 Z")
        ResultText = Replace(ResultText, ".P", ". P")
        ResultText = Replace(ResultText, "1P", "1 P")
        ResultText = Replace(ResultText, "2P", "2 P")
        ResultText = Replace(ResultText, "3P", "3 P")
        ResultText = Replace(ResultText, "4P", "4 P")
        ResultText = Replace(ResultText, "5P", "5 P")
        ResultText = Replace(ResultText, "6P", "6 P")
        ResultText = Replace(ResultText, "7P", "7 P")
        ResultText = Replace(ResultText, "8P", "8 P")
        ResultText = Replace(ResultText, "9P", "9 P")
        ResultText = Replace(ResultText, "0P", "0 P")
        ResultText = Replace(ResultText, ".Q", ". Q")
        ResultText = Replace(ResultText, "1Q", "1 Q")
        ResultText = Replace(ResultText, "2Q", "2 Q")
        ResultText = Replace(ResultText, "3Q", "3 Q")
        ResultText = Replace(ResultText, "4Q", "4 Q")
        ResultText = Replace(ResultText, "5Q", "5 Q")
        ResultText = Replace(ResultText, "6Q", "6 Q")
        ResultText = Replace(ResultText, "7Q", "7 Q")
        ResultText = Replace(ResultText, "8Q", "8 Q")
        ResultText = Replace(ResultText, "9Q", "9 Q")
        ResultText = Replace(ResultText, "0Q", "0 Q")
        ResultText = Replace(ResultText, "Q", " Q")
        ResultText = Replace(ResultText, "H", " H")
        ResultText = Replace(ResultText, "L", " L")

        Dim k As String
        k = "G"
        ' Splits G from a preceding digit or point, adds a trailing space, then reduces runs of
        ' spaces in two passes: three become two and two become one, so a run of three ends as
        ' one, before the whole line is uppercased.
        Return UCase(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(Replace(ResultText, "." & k, ". " & k), "1" & k, "1 " & k), "2" & k, "2 " & k), "3" & k, "3 " & k), "4" & k, "4 " & k), "5" & k, "5 " & k), "6" & k, "6 " & k), "7" & k, "7 " & k), "8" & k, "8 " & k), "9" & k, "9 " & k), "0" & k, "0 " & k) & " ", "   ", "  "), "  ", " "))


    End Function
#End Region


End Class
End Namespace
