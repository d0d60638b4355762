''' <summary>
''' Shows program text in a window. PrepareColor copies progaffich's font and text into
''' RichTextBoxPrepare, puts the RTF returned by ColorationSyntaxique.RTB_Color_Rapide back into
''' progaffich and restores the caret, leaving the plain text if anything throws.
''' </summary>
Public Class ViewProgram

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        Me.Close()
    End Sub
    Public Sub PrepareColor()
        Try
            Dim selstart As Integer = Me.progaffich.SelectionStart

            Me.RichTextBoxPrepare.Font = Me.progaffich.Font
            Me.RichTextBoxPrepare.Text = Me.progaffich.Text
            Dim rtf As String = ColorationSyntaxique.RTB_Color_Rapide(Me.RichTextBoxPrepare)
            Me.progaffich.Rtf = rtf
            Me.progaffich.SelectionStart = selstart

        Catch ex As Exception

        End Try
    End Sub
End Class
