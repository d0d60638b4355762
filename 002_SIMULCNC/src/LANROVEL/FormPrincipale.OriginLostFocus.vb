' Hooks the LostFocus event of Gdecz so that enregorigine runs each time that control loses focus.
Imports VB = Microsoft.VisualBasic
Imports Outils

Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    Private Sub Gdecz_LostFocus( _
                ByVal sender As Object, _
                ByVal e As System.EventArgs _
                ) Handles Gdecz.LostFocus
            ' No check that the value changed, so this runs on every focus loss.
            enregorigine()
    End Sub

End Class
End Namespace
