Namespace SIMUL_CNC
Partial Class FormPrincipale
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timeaide As System.Windows.Forms.Timer
    Friend WithEvents Gdecouvre As System.Windows.Forms.Label
    Friend WithEvents imageaide As System.Windows.Forms.PictureBox
    Friend WithEvents Labelaide As System.Windows.Forms.TextBox
    Friend WithEvents variablebox As System.Windows.Forms.TextBox
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents normalhand As System.Windows.Forms.Button
    Friend WithEvents bred As System.Windows.Forms.PictureBox
    Friend WithEvents bnormal As System.Windows.Forms.PictureBox
    Friend WithEvents Label42 As System.Windows.Forms.Label
End Class
End Namespace
