' Formats a duration in seconds as minutes:seconds, rounding the seconds up to the next half
' minute.
Partial Module ModulePhase

    'secondes to string
    Function timeSecondtoString(ByVal timesecondin As Single) As String
        Dim timesecond As Single
        Dim timeminute As Single
        ' For example, 155 s gives 2 min 35 s, shown as 03:00, and 125 s gives 02:30.
        timeminute = timesecondin \ 60
        timesecond = timesecondin Mod 60

        'si moin de 30 seconde alors up de 30 seconde

        If (timesecond) > 0 And (timesecond) <= 30 Then
            timesecond = 30
        Else
            If (timesecond) > 30 And (timesecond) <= 60 Then
                timeminute += 1
            End If
            timesecond = 0

        End If
        Return Format(timeminute, "0#") + ":" + Format(timesecond, "0#")
    End Function


End Module
