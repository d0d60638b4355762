' Windows Forms window that urges the user to obtain a licence. The shared langue value sets
' English texts at load and picks which order page the first link opens, while the second link
' opens a courrierform window.
Namespace LANROVEL
Public Class publicen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'Cet appel est requis par le Concepteur de Windows Form.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Opens one of two order pages in the default browser: one for langue = 1, the other for any
    ''' other value.
    ''' </summary>
    Private Sub LinkLabel1_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        If langue = 1 Then
            System.Diagnostics.Process.Start("https://www.yaskifo.com/order.asp?ID=8314,123445")
            Exit Sub

        Else
            System.Diagnostics.Process.Start("https://www.yaskifo.com/order.asp?ID=8314,120540")
            Exit Sub
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs)

        If langue = 1 Then
            System.Diagnostics.Process.Start("https://www.yaskifo.com/order.asp?ID=8314,123445")
            Exit Sub

        Else
            System.Diagnostics.Process.Start("https://www.yaskifo.com/order.asp?ID=8314,120540")
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Only langue = 1 replaces the designer texts with English ones; other values keep them.
    ''' </summary>
    Private Sub publicen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If langue = 1 Then
            LinkLabel1.Text = "To obtain a licence now!!!"
            Label2.Text = "Program has graphic simulation in a clic!!"
        End If


    End Sub


    ''' <summary>
    ''' Each click creates and shows a new non-modal courrierform, so repeated clicks open several
    ''' windows.
    ''' </summary>
    Private Sub LinkLabel2_LinkClicked_1(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        Dim a As New courrierform
        a.Show()
    End Sub
End Class
End Namespace
