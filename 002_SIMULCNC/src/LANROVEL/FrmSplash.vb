' Shows a splash window whose load step reads a license file and sets the shared owner name
' nomprop and, when licensed, the shared flag lic, so that both are ready for the rest of the
' program. Timer1 closes the window on its first tick.
Namespace LANROVEL
Public Class Frmsplash
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Me.Close()
    End Sub

    Private Sub Frmsplash_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim ver As Short
        ver = vérif_licence()
        ' vérif_licence returns 0 for the demo case, so any other value marks the program as
        ' licensed and shows the owner name with an "M." prefix.
        If ver = 0 Then
            Label4.Text = nomprop
        Else
            lic = 1
            Label4.Text = "M." & nomprop
        End If
    End Sub
    ''' <summary>
    ''' Reads rearprog.sto as ASCII lines. The second line becomes the lowercased owner name only if
    ''' the first line equals the fixed marker. A file with fewer than two lines ends the loop, so
    ''' the function returns the default 0 and leaves nomprop unchanged.
    ''' </summary>
    Private Function vérif_licence() As Short

        On Error Resume Next
        Dim compt, txt, chemin As String
        Dim nu As Short = 1
        Dim j As Short = 1
        Dim même As Short
        chemin = cheminapply & "\rearprog.sto"
        Dim resonse As System.IO.Stream = System.IO.File.OpenRead(chemin)
        Dim rdrfichier As System.IO.StreamReader = New System.IO.StreamReader(resonse, System.Text.Encoding.ASCII)
        rdrfichier.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        Do While rdrfichier.Peek() > -1
            txt = rdrfichier.ReadLine()
            compt = txt
            If j = 1 Then
                If compt = "liok2304564" Then
                    même = 5
                End If
            End If
            If j = 2 Then
                ' The result is decided on the second line, so the reader is closed here before
                ' either return.
                rdrfichier.Close()
                If même = 5 Then
                    nomprop = LCase(compt)
                    Return 1
                Else
                    nomprop = " demo version "
                    Return 0
                End If
            End If
            j = j + 1


        Loop
        rdrfichier.Close()
    End Function

End Class
End Namespace
