' verifLicence always returns 0, because nothing in it assigns another value.
Option Strict Off
Namespace SIMUL_CNC
Module ModuleLicence


    Public Function verifLicence() As Short
        Dim retour As Short = 0

        Return retour
    End Function
End Module
End Namespace
