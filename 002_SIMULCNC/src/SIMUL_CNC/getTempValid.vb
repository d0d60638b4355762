' Builds a short code from the machine name: its first two characters become numbers through
' trschar, followed by the name length and "23", with a dash inserted. A name shorter than two
' characters gives a random number below 1000 instead.
Namespace SIMUL_CNC
Module getTempValid
    Function getnumbertemp() As String
        Randomize()
        Dim str As String = ""
        Try
            str = System.Environment.MachineName.ToLower

        Catch ex As Exception

        End Try
        If str.Length > 1 Then
            Dim c As String = trschar(Mid(str, 1, 1))
            Dim c2 As String = trschar(Mid(str, 2, 1))
            Dim rtr As String = (c & c2 & str.Length.ToString & "23")
            ' For name "pc1" in month 3, the parts are 75, 23, 3 and 23, giving "7523323" and then
            ' "7523-3323". The fourth character appears on both sides of the dash.
            str = Mid(rtr, 1, 4) & "-" & Mid(rtr, 4)
        Else
            str = 1000 * Rnd()
        End If
        Return str
    End Function
    Function trschar(ByVal s As String) As String
        Dim s2 As String = "abcdefghijklmnopqrstuvwxyz0123456789-éùàèê !:/;.?"
        ' The character's position in the alphabet, or -1 when absent, is combined with the
        ' current month, so the result changes month to month.
        Dim i As Integer = s2.IndexOf(s)
        Return (DateTime.Now.Month * 5 + i * 4).ToString
    End Function
End Module
End Namespace
