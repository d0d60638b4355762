Module ModuleGlobal
    Public FMain As Main
    ''' <summary>
    ''' The window that shows the milling engine's progress; late bound, as this program has none.
    ''' </summary>
    Public FormG As Object
    Public maxEvol As Integer = 1
End Module
