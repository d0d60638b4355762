Namespace SIMUL_CNC
Public Class CLesson

    Public entityControl As CEntitys
    Public motsControl(1000) As String

    Sub New()
        entityControl = New CEntitys
    End Sub
    ''' <summary>
    ''' Appends to the first empty slot. Unset slots compare equal to "", so adding "" leaves the
    ''' slot free. A 1002nd word goes past the array.
    ''' </summary>
    Public Sub addMot(ByVal str As String)
        Dim i As Integer = 0
        While motsControl(i) <> ""
            i = i + 1
        End While
        motsControl(i) = str
    End Sub
End Class
End Namespace
