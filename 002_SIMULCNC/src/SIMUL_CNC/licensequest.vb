Namespace SIMUL_CNC
Public Class licensequest
    ''' <summary>
    ''' Holds the form handed to the constructor; the Object argument is converted to FormPrincipale
    ''' when assigned.
    ''' </summary>
    Dim fo As FormPrincipale

    Sub New(ByVal fi As Object)
        fo = fi
        InitializeComponent()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Both links are disabled first so a second click cannot start LaunchLicence again before
        ' the dialog closes.
        Me.LinkLabel1.Enabled = False
        Me.LinkLabel2.Enabled = False
        LaunchLicence()
        Me.Close()

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim temp As String
        Dim Texte As String
        Dim Chiffre As String

        Dim Char_1 As String
        Dim Char_2 As String
        Dim code As Short
        Dim code_char As Short

        Dim Valide As Short

        ' CR+LF separates the two lines written to each file below.
        Chiffre = Chr(13) & Chr(10)
        temp = getTempValid.getnumbertemp
        ' The trial key is the getTempValid number followed by "77", which the user types split
        ' across Licen_A, a dash and licen1.
        temp = temp & "77"

        ' The key parts are trimmed, but the name is only lowercased, so a name with surrounding
        ' spaces fails this branch.
        If (Licen_A.Text.Trim & "-" & licen1.Text.Trim) = temp And licen2.Text.ToLower = "trysimul" Then
            Texte = temp & Chiffre & "trysimul"
            WriteTexte(UserFolder & "\tempprog.demo", Texte)
            Try
                ' If Restart throws, the user is told to restart by hand.
                Application.Restart()
            Catch ex As Exception
                MsgBox("Restart program please !")
            End Try

        Else
            Char_1 = licen1.Text
            Char_2 = licen2.Text
            ' Both prefix boxes must match, case-insensitively; otherwise the fields are cleared
            ' and the check stops.
            If Licen_A.Text.ToUpper <> "E7ANBD" Or Licen_0.Text.ToUpper <> "XV" Then
                If LangageApplication = "fr-FR" Then
                    MsgBox("Votre licence n'est pas valide !!")
                Else
                    MsgBox("Your license is not valid!")
                End If
                licen1.Text = ""
                licen2.Text = ""
                Licen_A.Text = ""
                Exit Sub
            End If
            ' Valide starts at 0: this prefix adds 1 and the check character adds 2, so only both
            ' together reach 3.
            If Mid(Char_1, 1, 7) = "2362191" Then
                Valide = Valide + 1
            End If
            ' Characters 8–9 of licen1 hold a character code, e.g. a name starting with "b"
            ' becomes "B", code 66, so those digits must read 66.
            Char_1 = Mid(Char_1, 8, 2)
            ' Val yields 0 for non-numeric text, which no letter code matches.
            code = Val(Char_1)
            Char_2 = Trim(Char_2)
            Char_2 = UCase(Char_2)
            ' An empty name skips validation silently, with no message.
            If Char_2 <> "" Then

                ' Asc reads only the first character of the name.
                code_char = Asc(Char_2)
                If code = code_char Then
                    Valide = Valide + 2
                End If
                If Valide = 3 Then
                    If LangageApplication = "fr-FR" Then
                        MsgBox("Votre licence a été validé")
                        MsgBox("Merci de votre Achat, redémarrer le programme")
                    Else
                        MsgBox("Your licence was validated")
                        MsgBox("Thank you for your Purchase, to start again the program")
                    End If
                    Texte = "lioksimulcnisazetrze1907" & Chiffre & licen2.Text
                    WriteTexte(UserFolder & "\rearprog.sto", Texte)
                    Try
                        Application.Restart()
                    Catch ex As Exception
                        MsgBox("Restart program")
                    End Try
                    Me.Close()

                Else
                    If LangageApplication = "fr-FR" Then
                        MsgBox("Votre licence n'est pas valide !!")
                    Else
                        MsgBox("Your licence is not valid!!")
                    End If
                    licen1.Text = ""
                    licen2.Text = ""
                    Licen_A.Text = ""
                End If
            End If
        End If


    End Sub

    Private Sub licensequest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Only captions switch here; message boxes follow LangageApplication instead.
        If langue = 1 Then
            Label3.Text = "Your name"
            Label2.Text = "Number"
            Label1.Text = "To resolve the software to enter below your number of licence and your name:"
            Button1.Text = "Valid"
        End If
    End Sub

    Private Sub LinkLabel2_LinkClicked(ByVal sender As Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel2.LinkClicked
        LaunchTry()
        Me.Close()
    End Sub
End Class
End Namespace
