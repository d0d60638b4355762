' Declares two shared integer arrays of 201 entries, indices 0 to 200.
Namespace SIMUL_CNC
Module FackTools
    Public TailleToolType(200), DataToolType(200) As Integer

End Module
End Namespace
