' Guesses whether a CNC program is for turning or milling and sets FormG's machine-type selector
' and configuration list to match. autoDetectMachine reads the file as ASCII for about 1500 lines
' and starts from turning. On each line it runs TrouveTournage and then TrouveFraisage, so a
' milling match on the same line wins, and the last matching line decides. Both tests read
' addresses through TrouveValRefs, which returns the number after a letter or 0 when it is absent.
Imports System.Text
Imports System.IO
Imports System.Math

Namespace SIMUL_CNC
Module DetectType


    Sub autoDetectMachine(ByVal fichierCMD As String)
        Dim tournage As Boolean
        tournage = True

        Dim str As Stream = File.OpenRead(fichierCMD)

        Dim sr As StreamReader = New StreamReader(str, System.Text.Encoding.ASCII)
        sr.BaseStream.Seek(0, SeekOrigin.Begin)
        Dim ilin As Integer = 0
        While sr.Peek > -1

            Dim TextLine As String = sr.ReadLine()
            ' A line that matches neither test leaves the current guess unchanged, so a file with
            ' no recognisable feed or Y value stays on turning.
            If TrouveTournage(TextLine) = True Then tournage = True
            If TrouveFraisage(TextLine) = True Then tournage = False
            If ilin > 1500 Then Exit While
            ilin += 1
        End While
        sr.Close()

        If tournage Then
            FormG.typecnc2.SelectedIndex = 1
            FormG.rafraichirListedeConfigurationMachine()
            FormG.configbox.SelectedIndex = 0
        Else
            FormG.typecnc2.SelectedIndex = 0
            FormG.rafraichirListedeConfigurationMachine()
            FormG.configbox.SelectedIndex = 0
        End If
    End Sub

    Function TrouveTournage(ByVal strLigne As String) As Boolean

        Dim Trouve As Boolean = False
        ' Only an F in the first column returns early. A line with no F gets 0 from TrouveValRefs,
        ' which the test below rejects. For example, "G1 X10 F0.15" gives 0.15 and counts as
        ' turning.
        If strLigne.IndexOf("F") = 0 Then Return False
        Dim Vr As Single = TrouveValRefs(strLigne, "F")
        If Vr <> 0 And Vr < 1 Then Trouve = True

        Return Trouve
    End Function

    Function TrouveFraisage(ByVal strLigne As String) As Boolean

        Dim Trouve As Boolean = False

        If Not strLigne.IndexOf("Y") = 0 Then
            Dim Vr As Single = TrouveValRefs(strLigne, "Y")

            ' A Y above 1 or a feed above 20 marks milling; "G1 X5 Y12 F300" passes both.
            If Vr <> 0 And Vr > 1 Then Trouve = True
        End If

        If Not strLigne.IndexOf("F") = 0 Then
            Dim VFf As Single = TrouveValRefs(strLigne, "F")
            If VFf > 20 Then Trouve = True
        End If

        Return Trouve
    End Function

    Function TrouveValRefs(ByVal ligne As String, ByVal ref As String) As Single
        Dim str As String

        str = ligne.ToUpper & " "
        Dim i As Integer = 1
        Dim trouve As Integer

        Dim Val As String = ""

        ' The trailing space lets the loop reach the last real character. Once the letter is seen,
        ' digits, signs, dots and commas are collected until the first other character, so only
        ' the first occurrence is read: "g1 y-2.5 f100" with "Y" gives "-2.5".
        While i < str.Length
            If trouve = 1 Then
                If Not (Mid(str, i, 1) = "-" Or Mid(str, i, 1) = "1" Or Mid(str, i, 1) = "2" Or Mid(str, i, 1) = "3" _
                        Or Mid(str, i, 1) = "4" Or Mid(str, i, 1) = "5" Or Mid(str, i, 1) = "6" Or Mid(str, i, 1) = "7" Or _
                         Mid(str, i, 1) = "8" Or Mid(str, i, 1) = "9" Or Mid(str, i, 1) = "0" Or Mid(str, i, 1) = "." Or _
                        Mid(str, i, 1) = ",") Then Exit While
                Val = Val & Mid(str, i, 1)
            End If

            If Mid(str, i, 1) = ref Then trouve = 1

            i = i + 1
        End While

        Return trouvevalR(Val)

    End Function

    Function trouvevalR(ByVal s As String) As Single
        Dim nb As Single
        Try
            ' A comma decimal becomes a dot before Val, empty text becomes 0, and Val keeps only
            ' the leading numeric part.
            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            nb = Val(s)
        Catch ex As Exception
            nb = 0
        End Try
        Return nb
    End Function

End Module
End Namespace
