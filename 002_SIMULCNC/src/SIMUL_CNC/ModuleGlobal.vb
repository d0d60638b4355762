Namespace SIMUL_CNC
Module ModuleGlobal
    Public FormG As FormPrincipale
    ''' <summary>
    ''' Empty rather than Nothing, so it is usable before its first assignment.
    ''' </summary>
    Public pointFirst As String = ""
    Public pointSecond As String = ""
    Public ActualLineStr As String = "" 'numéro de la ligne en cours de traitement.
End Module
End Namespace
