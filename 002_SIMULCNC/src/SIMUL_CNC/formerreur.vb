Namespace SIMUL_CNC
''' <summary>
''' The G-code error window: the messages that ModuleStructure.Messages holds and the faulty line
''' (Perreur), with a button that closes it.
''' </summary>
Public Class formerreur
    Inherits Form

    Friend WithEvents TextMessages As New TextBox With {.Multiline = True, .ReadOnly = True, .ScrollBars = ScrollBars.Vertical, .Dock = DockStyle.Fill}
    Friend WithEvents LabelLigne As New Label With {.Dock = DockStyle.Top, .Height = 40, .ForeColor = Color.Red}
    Friend WithEvents BtnClose As New Button With {.Text = "OK", .Dock = DockStyle.Bottom}

    Public Sub New()
        Text = "Erreur"
        Size = New Size(420, 260)
        StartPosition = FormStartPosition.CenterScreen
        TextMessages.Text = ModuleStructure.Messages
        LabelLigne.Text = ModuleStructure.Perreur
        Controls.AddRange(New Control() {TextMessages, LabelLigne, BtnClose})
    End Sub

    Private Sub BtnClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub
End Class
End Namespace
