' Declares a public class that has no members, state or behavior yet.
Imports System.Windows.Forms

Namespace SIMUL_CNC
Public Class ToolMini

End Class
End Namespace
