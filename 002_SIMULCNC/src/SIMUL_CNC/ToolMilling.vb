' Declares the ToolMilling class; this declaration adds no members.
Namespace SIMUL_CNC
Public Class ToolMilling

End Class
End Namespace
