' Declares an empty FormP class in the FAST_CNC_Milling namespace.
Namespace SIMUL_CNC.FAST_CNC_Milling
Public Class FormP

End Class
End Namespace
