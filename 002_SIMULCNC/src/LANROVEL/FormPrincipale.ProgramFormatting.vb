' Reformats the machining program held in the prog text control into one uppercase,
' space-separated layout. REMISEENFORMEprogramme works directly on prog.Text. It uppercases the
' text and turns commas into periods, then lowercases the text inside parentheses so the
' case-sensitive letter rules skip it. Next it expands bare axis groups, drops leading zeros from
' common G and M codes, puts a space before address letters, collapses repeated spaces and
' uppercases everything again. The replacements depend on their order, because several expect
' earlier ones to have run already.
Imports System.Data.SqlTypes

Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.Math

Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

#End Region

#Region "Remise en forme programme"
    Friend Sub REMISEENFORMEprogramme()
        Dim i As Long = 1
        Dim longueur As Long
        Dim ecrire As Short
        Dim ligne As String = vbCrLf

        ' Uppercasing first means every later pattern only has to match capitals.
        prog.Text = UCase(prog.Text)
        prog.Text = Replace(prog.Text, ",", ".")
        ' Temp1 is a snapshot used only to find parentheses; the loop below rewrites prog.Text one
        ' character at a time, so positions in both strings stay aligned.
        Dim Temp1 As String = prog.Text
        ' recherche parenthese et remplacer par miniscule
        longueur = Temp1.Length
        ' ecrire starts at 0, so only characters after a "(" and before the next ")" are
        ' lowercased; the final character of the text is never examined because the test is
        ' strict.
        While (i < longueur)
            Dim str As String = Mid(Temp1, CInt(i), 1)
            If str = ")" Then
                ecrire = 0
            End If
            If ecrire = 1 Then
                ' For "(ABC)" the characters A, B and C become lowercase, while the brackets
                ' themselves stay unchanged.
                prog.Text = Mid(prog.Text, 1, CInt(i - 1)) + LCase(str) + Mid(prog.Text, CInt(i + 1))
            End If
            If str = "(" Then
                ecrire = 1

            End If
            i += 1
        End While

        ' This must run before the two-letter rules below, otherwise "XY" would match inside "XYZ"
        ' and leave a bare Z.
        prog.Text = Replace(prog.Text, "XYZ", " X0. Y0. Z0.")

        ' For example, "G01X5" becomes "G1X5" here and later becomes " G1 X5".
        prog.Text = Replace(prog.Text, "G01", "G1")
        prog.Text = Replace(prog.Text, "G02", "G2")
        prog.Text = Replace(prog.Text, "G03", "G3")
        prog.Text = Replace(prog.Text, "G00", "G0")
        prog.Text = Replace(prog.Text, "M06", "M6")
        prog.Text = Replace(prog.Text, "M03", "M3")
        prog.Text = Replace(prog.Text, "M08", "M8")
        prog.Text = Replace(prog.Text, "M05", "M5")
        prog.Text = Replace(prog.Text, "M01", "M1")

        prog.Text = Replace(prog.Text, "XZ", " X0. Z0.")
        prog.Text = Replace(prog.Text, "YZ", " Y0. Z0.")
        prog.Text = Replace(prog.Text, "YX", " Y0. X0.")
        prog.Text = Replace(prog.Text, "XY", " X0. Y0.")

        ' Each listed uppercase letter gets a leading space, so "N10G1" becomes " N10 G1";
        ' lowercase text between parentheses does not match.
        prog.Text = Replace(prog.Text, "G", " G")
        prog.Text = Replace(prog.Text, "M", " M")
        prog.Text = Replace(prog.Text, "I", " I")
        prog.Text = Replace(prog.Text, "J", " J")
        prog.Text = Replace(prog.Text, "F", " F")
        prog.Text = Replace(prog.Text, "T", " T")
        prog.Text = Replace(prog.Text, "D", " D")
        prog.Text = Replace(prog.Text, "S", " S")
        prog.Text = Replace(prog.Text, "N", " N")
        prog.Text = Replace(prog.Text, "ER", " ER")

        ' The brackets are padded on both sides; any extra spaces are collapsed at the end.
        prog.Text = Replace(prog.Text, "(", " ( ")
        prog.Text = Replace(prog.Text, ")", " ) ")

        ' R, X, Y, Z, P and Q are separated only when they follow a digit or a period, as in
        ' "X5.Y2" becoming "X5. Y2"; a letter already preceded by a space is left as it is.
        prog.Text = Replace(prog.Text, ".R", ". R")
        prog.Text = Replace(prog.Text, "1R", "1 R")
        prog.Text = Replace(prog.Text, "2R", "2 R")
        prog.Text = Replace(prog.Text, "3R", "3 R")
        prog.Text = Replace(prog.Text, "4R", "4 R")
        prog.Text = Replace(prog.Text, "5R", "5 R")
        prog.Text = Replace(prog.Text, "6R", "6 R")
        prog.Text = Replace(prog.Text, "7R", "7 R")
        prog.Text = Replace(prog.Text, "8R", "8 R")
        prog.Text = Replace(prog.Text, "9R", "9 R")
        prog.Text = Replace(prog.Text, "0R", "0 R")

        prog.Text = Replace(prog.Text, ".X", ". X")
        prog.Text = Replace(prog.Text, "1X", "1 X")
        prog.Text = Replace(prog.Text, "2X", "2 X")
        prog.Text = Replace(prog.Text, "3X", "3 X")
        prog.Text = Replace(prog.Text, "4X", "4 X")
        prog.Text = Replace(prog.Text, "5X", "5 X")
        prog.Text = Replace(prog.Text, "6X", "6 X")
        prog.Text = Replace(prog.Text, "7X", "7 X")
        prog.Text = Replace(prog.Text, "8X", "8 X")
        prog.Text = Replace(prog.Text, "9X", "9 X")
        prog.Text = Replace(prog.Text, "0X", "0 X")

        prog.Text = Replace(prog.Text, ".Y", ". Y")
        prog.Text = Replace(prog.Text, "1Y", "1 Y")
        prog.Text = Replace(prog.Text, "2Y", "2 Y")
        prog.Text = Replace(prog.Text, "3Y", "3 Y")
        prog.Text = Replace(prog.Text, "4Y", "4 Y")
        prog.Text = Replace(prog.Text, "5Y", "5 Y")
        prog.Text = Replace(prog.Text, "6Y", "6 Y")
        prog.Text = Replace(prog.Text, "7Y", "7 Y")
        prog.Text = Replace(prog.Text, "8Y", "8 Y")
        prog.Text = Replace(prog.Text, "9Y", "9 Y")
        prog.Text = Replace(prog.Text, "0Y", "0 Y")

        prog.Text = Replace(prog.Text, ".Z", ". Z")
        prog.Text = Replace(prog.Text, "1Z", "1 Z")
        prog.Text = Replace(prog.Text, "2Z", "2 Z")
        prog.Text = Replace(prog.Text, "3Z", "3 Z")
        prog.Text = Replace(prog.Text, "4Z", "4 Z")
        prog.Text = Replace(prog.Text, "5Z", "5 Z")
        prog.Text = Replace(prog.Text, "6Z", "6 Z")
        prog.Text = Replace(prog.Text, "7Z", "7 Z")
        prog.Text = Replace(prog.Text, "8Z", "8 Z")
        prog.Text = Replace(prog.Text, "9Z", "9 Z")
        prog.Text = Replace(prog.Text, "0Z", "0 Z")

        prog.Text = Replace(prog.Text, ".P", ". P")
        prog.Text = Replace(prog.Text, "1P", "1 P")
        prog.Text = Replace(prog.Text, "2P", "2 P")
        prog.Text = Replace(prog.Text, "3P", "3 P")
        prog.Text = Replace(prog.Text, "4P", "4 P")
        prog.Text = Replace(prog.Text, "5P", "5 P")
        prog.Text = Replace(prog.Text, "6P", "6 P")
        prog.Text = Replace(prog.Text, "7P", "7 P")
        prog.Text = Replace(prog.Text, "8P", "8 P")
        prog.Text = Replace(prog.Text, "9P", "9 P")
        prog.Text = Replace(prog.Text, "0P", "0 P")

        prog.Text = Replace(prog.Text, ".Q", ". Q")
        prog.Text = Replace(prog.Text, "1Q", "1 Q")
        prog.Text = Replace(prog.Text, "2Q", "2 Q")
        prog.Text = Replace(prog.Text, "3Q", "3 Q")
        prog.Text = Replace(prog.Text, "4Q", "4 Q")
        prog.Text = Replace(prog.Text, "5Q", "5 Q")
        prog.Text = Replace(prog.Text, "6Q", "6 Q")
        prog.Text = Replace(prog.Text, "7Q", "7 Q")
        prog.Text = Replace(prog.Text, "8Q", "8 Q")
        prog.Text = Replace(prog.Text, "9Q", "9 Q")
        prog.Text = Replace(prog.Text, "0Q", "0 Q")
        ' Every Q gets a space, so a Q already spaced by the rules above gains a second one, which
        ' the space collapse then removes.
        prog.Text = Replace(prog.Text, "Q", " Q")

        prog.Text = Replace(prog.Text, "H", " H")
        prog.Text = Replace(prog.Text, "L", " L")
        ' Each Replace is a single pass: three spaces become two and then one, while four spaces
        ' become three and then two.
        prog.Text = Replace(prog.Text, "   ", "  ")
        prog.Text = Replace(prog.Text, "  ", " ")

        ' Uppercasing again also restores the parenthesised text that the loop lowercased.
        prog.Text = UCase(prog.Text)
        Temp1 = prog.Text + ligne
        ' Refresh makes the control redraw at once with the reformatted text.
        prog.Refresh()
    End Sub
#End Region

End Class
End Namespace
