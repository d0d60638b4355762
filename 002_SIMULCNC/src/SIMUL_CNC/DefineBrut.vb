' Lets the user edit the two raw stock points kept in the shared pointFirst and pointSecond, and
' shows them as a preview block. Load copies the stored values into the text boxes. Each edit
' rebuilds the preview, and OK writes the values back.
Namespace SIMUL_CNC
Public Class DefineBrut

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' Only OK copies the typed values back; closing the form any other way leaves the shared
        ' points unchanged.
        pointFirst = BrutPoint1.Text
        pointSecond = BrutPoint2.Text
        Me.Close()
    End Sub

    Private Sub DefineBrut_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Setting these boxes fires their TextChanged handlers, so the preview already shows the
        ' stored points when the form opens.
        BrutPoint1.Text = pointFirst
        BrutPoint2.Text = pointSecond
        traduction()
    End Sub

    Private Sub BrutPoint1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrutPoint1.TextChanged
        BrutSnap()
    End Sub

    Private Sub BrutPoint2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BrutPoint2.TextChanged
        BrutSnap()
    End Sub

    ''' <summary>
    ''' Example: "x10 " alone gives "(BRUT1:X10)", and both filled give two lines joined by CRLF.
    ''' The empty test uses the untrimmed text, so spaces alone give "(BRUT1:)".
    ''' </summary>
    Public Sub BrutSnap()
        Dim text As String = ""
        If BrutPoint1.Text <> "" Then
            text = text & "(BRUT1:" & BrutPoint1.Text.ToUpper.Trim & ")"
        End If
        If BrutPoint2.Text <> "" Then
            If text <> "" Then text = text & vbCrLf
            text = text & "(BRUT2:" & BrutPoint2.Text.ToUpper.Trim & ")"
        End If
        TextSnap.Text = text
    End Sub

    Public Sub traduction()
        ' English is set for any non-French language, and Italian then overwrites it, so French
        ' keeps the designer texts.
        If (LangageApplication <> "fr-FR") Then
            Label1.Text = "First point :"
            Label2.Text = "Second point :"
            Me.Text = "Define the gross"
        End If
        If (LangageApplication = "it-IT") Then
            Label1.Text = "Primo punto :"
            Label2.Text = "Secondo punto :"
            Me.Text = "Definire il lordo"
        End If

    End Sub

End Class
End Namespace
