''' <summary>
''' Panel for one tool; IDindex must hold a valid TailleToolType index before the spinner value
''' changes.
''' </summary>
Public Class ToolDescription

    Public IDindex As Integer
    Private FormReload As FormP
    Private InitDone As Boolean


    ''' <summary>
    ''' fe is converted to FormP at run time, so any other type throws here.
    ''' </summary>
    Public Sub New(ByVal fe As Object)

        ' Cet appel est requis par le concepteur de composants.
        FormReload = fe
        InitializeComponent()
        InitDone = True

        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub

    Private Sub NumericVal_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericVal.ValueChanged
        If InitDone Then TailleToolType(IDindex) = NumericVal.Value
    End Sub

    Private Sub BtnSuiv_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSuiv.Click
    End Sub

    Private Sub BtnPrec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrec.Click
    End Sub
End Class
