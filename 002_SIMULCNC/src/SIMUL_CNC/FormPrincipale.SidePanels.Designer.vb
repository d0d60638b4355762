Namespace SIMUL_CNC
Partial Class FormPrincipale
    Inherits System.Windows.Forms.Form

    Friend WithEvents Timerinfo As System.Windows.Forms.Timer
    Friend WithEvents editfeuil As System.Windows.Forms.Panel
    Friend WithEvents origifeuil As System.Windows.Forms.Panel
    Friend WithEvents infofeuil As System.Windows.Forms.Panel
    Friend WithEvents LabelEditLarge As System.Windows.Forms.Label
    Friend WithEvents GroupToolChange As System.Windows.Forms.GroupBox
    Friend WithEvents ButtonValidGcode As System.Windows.Forms.Button
    Friend WithEvents LabelNumTool As System.Windows.Forms.Label
    Friend WithEvents editionbox As System.Windows.Forms.ComboBox
    Friend WithEvents OutilNum As System.Windows.Forms.NumericUpDown
    Friend WithEvents TextResult As System.Windows.Forms.TextBox
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents fois1 As System.Windows.Forms.MenuItem
    Friend WithEvents fois10 As System.Windows.Forms.MenuItem
    Friend WithEvents fois100 As System.Windows.Forms.MenuItem
    Friend WithEvents GroupG81 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelG81_EndZ As System.Windows.Forms.Label
    Friend WithEvents LabelG81_StartZ As System.Windows.Forms.Label
    Friend WithEvents prof As System.Windows.Forms.NumericUpDown
    Friend WithEvents remo As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupG83 As System.Windows.Forms.GroupBox
    Friend WithEvents LabelG83_startZ As System.Windows.Forms.Label
    Friend WithEvents LabelG83_endz As System.Windows.Forms.Label
    Friend WithEvents LabelG83_passe As System.Windows.Forms.Label
    Friend WithEvents ER2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents prof2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents passe2 As System.Windows.Forms.NumericUpDown
    Friend WithEvents PictureOrigine As System.Windows.Forms.PictureBox
    Friend WithEvents originebox As System.Windows.Forms.ComboBox
    Friend WithEvents LabelOrigine As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Gdecx As System.Windows.Forms.NumericUpDown
    Friend WithEvents Gdecy As System.Windows.Forms.NumericUpDown
    Friend WithEvents Gdecz As System.Windows.Forms.NumericUpDown
    Friend WithEvents GroupTarget As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTargetNumToll As System.Windows.Forms.Label
    Friend WithEvents LabelTargetX As System.Windows.Forms.Label
    Friend WithEvents LabelTargetY As System.Windows.Forms.Label
    Friend WithEvents LabelTargetXval As System.Windows.Forms.Label
    Friend WithEvents LabelTargetYval As System.Windows.Forms.Label
    Public WithEvents Ntrajoutil As System.Windows.Forms.NumericUpDown
    Public WithEvents Checkarrondir As System.Windows.Forms.CheckBox
    Friend WithEvents GroupIncrement As System.Windows.Forms.GroupBox
    Friend WithEvents LabelIncrement As System.Windows.Forms.Label
    Public WithEvents NumericIncrement As System.Windows.Forms.NumericUpDown
    Friend WithEvents LabelIncrementComment As System.Windows.Forms.Label
    Friend WithEvents lignencours As System.Windows.Forms.Label
    Friend WithEvents simuloutil As System.Windows.Forms.CheckBox
    Public WithEvents axecnc As System.Windows.Forms.ComboBox
    Friend WithEvents coordoX As System.Windows.Forms.Label
    Friend WithEvents coordoY As System.Windows.Forms.Label
    Friend WithEvents coordoZ As System.Windows.Forms.Label
    Friend WithEvents Timeraide As System.Windows.Forms.Timer
    Friend WithEvents aidemenu As System.Windows.Forms.PictureBox
    Friend WithEvents aidefeuil As System.Windows.Forms.Panel
    Friend WithEvents LabelHelpContext As System.Windows.Forms.Label
    Friend WithEvents PanelHelpContext As System.Windows.Forms.Panel
End Class
End Namespace
