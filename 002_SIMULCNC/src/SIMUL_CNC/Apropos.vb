' Each time the form is activated, the licence text box selection collapses to position zero, so
' no text appears highlighted.
Namespace SIMUL_CNC
Public Class Apropos

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub Apropos_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        TextBoxLicence.Select(0, 0)

    End Sub
End Class
End Namespace
