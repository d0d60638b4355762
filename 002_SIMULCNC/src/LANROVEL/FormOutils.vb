' Lets the user edit twelve numeric values held in the main form's Tdon array, slots 1 to 12. Load
' copies each slot into the matching control, T1 to T12, and only then opens the write-back path.
' After that, every value change writes all twelve controls back into Tdon as Single. Closing the
' form or leaving it saves them once more.
Namespace LANROVEL
Public Class Formoutils
    Dim fr As FormPrincipale
    ''' <summary>
    ''' Stays 0 until Load has filled every control, so enregval writes nothing while the controls
    ''' are still being set.
    ''' </summary>
    Dim attendval As Short
    ''' <summary>
    ''' The owner is stored in fr before InitializeComponent runs, so every later handler can reach
    ''' Tdon.
    ''' </summary>
    Public Sub New(ByVal fir)

        ' Cet appel est requis par le Concepteur Windows Form.
        fr = fir
        InitializeComponent()

    End Sub

    Private Sub Formoutils_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only when langue is 1 is the caption replaced with English text; otherwise the designer
        ' caption stays.
        If langue = 1 Then
            Me.Text = "Data tools"
        End If
        ' Setting a control's value here fires its ValueChanged handler. If saving were already
        ' on, setting T1 would copy T2 to T12 over Tdon(2) to Tdon(12) while they still hold their
        ' designer values.
        T1.Value = CDec(fr.Tdon(1))
        T2.Value = CDec(fr.Tdon(2))
        T3.Value = CDec(fr.Tdon(3))
        T4.Value = CDec(fr.Tdon(4))
        T5.Value = CDec(fr.Tdon(5))
        T6.Value = CDec(fr.Tdon(6))
        T7.Value = CDec(fr.Tdon(7))
        T8.Value = CDec(fr.Tdon(8))
        T9.Value = CDec(fr.Tdon(9))
        T10.Value = CDec(fr.Tdon(10))
        T11.Value = CDec(fr.Tdon(11))
        T12.Value = CDec(fr.Tdon(12))

        ' Saving is switched on only after all twelve controls hold the loaded values.
        attendval = 1
    End Sub

    ''' <summary>
    ''' Copies every control back, not only the one that changed, so every handler can share this
    ''' one routine.
    ''' </summary>
    Private Sub enregval()
        If attendval = 1 Then
            fr.Tdon(11) = CSng(T11.Value)
            fr.Tdon(4) = CSng(T4.Value)
            fr.Tdon(5) = CSng(T5.Value)
            fr.Tdon(6) = CSng(T6.Value)
            fr.Tdon(8) = CSng(T8.Value)
            fr.Tdon(7) = CSng(T7.Value)
            fr.Tdon(1) = CSng(T1.Value)
            fr.Tdon(9) = CSng(T9.Value)
            fr.Tdon(2) = CSng(T2.Value)
            fr.Tdon(10) = CSng(T10.Value)
            fr.Tdon(11) = CSng(T11.Value)
            fr.Tdon(3) = CSng(T3.Value)
            fr.Tdon(12) = CSng(T12.Value)
        End If
    End Sub

    Private Sub T10_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T10.ValueChanged
        enregval()
    End Sub

    Private Sub T3_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T3.ValueChanged
        enregval()
    End Sub

    Private Sub T12_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T12.ValueChanged
        enregval()
    End Sub

    Private Sub T1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T1.ValueChanged
        enregval()
    End Sub

    Private Sub T2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T2.ValueChanged
        enregval()
    End Sub

    Private Sub T4_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T4.ValueChanged
        enregval()
    End Sub

    Private Sub T5_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T5.ValueChanged
        enregval()
    End Sub

    Private Sub T6_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T6.ValueChanged
        enregval()
    End Sub

    Private Sub T7_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T7.ValueChanged
        enregval()
    End Sub

    Private Sub T8_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T8.ValueChanged
        enregval()
    End Sub

    Private Sub T9_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T9.ValueChanged
        enregval()
    End Sub

    Private Sub T11_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles T11.ValueChanged
        enregval()
    End Sub

    Private Sub T11_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles T11.Disposed
        enregval()
    End Sub

    Private Sub Formoutils_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Leave
        enregval()
    End Sub

    Private Sub Formoutils_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        enregval()
    End Sub
End Class
End Namespace
