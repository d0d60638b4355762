' Declares the main form's public text box, button and toolbar with WithEvents, so Handles clauses
' can bind their events.
Namespace LANROVEL
Partial Public Class FormPrincipale

    Inherits System.Windows.Forms.Form


#Region " Windows Form Designer generated code "

    Public WithEvents Noteinfo As System.Windows.Forms.TextBox
    Public WithEvents perpendiculaire As System.Windows.Forms.Button
    Public WithEvents ToolBar1 As System.Windows.Forms.ToolBar
#End Region

End Class
End Namespace
