' Form handlers: one shows a maximized print preview of Printtool, and the other opens a
' ToolsManager.
Namespace SIMUL_CNC
Public Class DataToolsMilling

    Private Sub PictureBox13_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnPrintListe.Click
        PrintPreview3.WindowState = FormWindowState.Maximized
        PrintPreview3.Document = Printtool
        PrintPreview3.ShowDialog()
    End Sub

    Private Sub SynchroToolManager_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SynchroToolManager.Click
        ' ToolsManager is shown modeless before this form closes, so it stays open.
        Dim form As ToolsManager = New ToolsManager(False)
        form.Show()
        Me.Close()
    End Sub

End Class
End Namespace
