' Lets the user pick the interface language from radio buttons. Load checks the button matching
' the current LangageApplication. OK maps the checked button to a culture code, saves it to
' loca.txt in UserFolder and restarts the application.
Namespace SIMUL_CNC
Public Class FormGlobalization

    Private FormReload As FormPrincipale

    Public Sub New(ByVal fe As Object)
        FormReload = fe
        InitializeComponent()
    End Sub


    Private Sub FormGlobalization_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' An unlisted code leaves every button unchecked. The R_de_DE button corresponds to
        ' "nl-NL" both here and in BtnOK_Click.
        If (LangageApplication = "en-US") Then R_en_US.Checked = True
        If (LangageApplication = "nl-NL") Then R_de_DE.Checked = True
        If (LangageApplication = "fr-FR") Then R_fr_FR.Checked = True
        If (LangageApplication = "it-IT") Then R_it_IT.Checked = True
        If (LangageApplication = "pt-BR") Then R_pr_PR.Checked = True
        If (LangageApplication = "pl-PL") Then R_pl_PL.Checked = True
    End Sub

    Private Sub BtnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOK.Click
        ' The default keeps a valid code when no button is checked. Later tests override earlier
        ' ones.
        Dim globalChain As String = "en-US"
        If (R_en_US.Checked = True) Then globalChain = "en-US"
        If (R_de_DE.Checked = True) Then globalChain = "nl-NL"
        If (R_fr_FR.Checked = True) Then globalChain = "fr-FR"
        If (R_it_IT.Checked = True) Then globalChain = "it-IT"
        If (R_pr_PR.Checked = True) Then globalChain = "pt-BR"
        If (R_pl_PL.Checked = True) Then globalChain = "pl-PL"
        ' The file is saved before the restart is attempted, so the choice is kept even when
        ' Restart throws and the message asks for a manual restart.
        Call SauverTexte(UserFolder & "\loca.txt", globalChain)
        Try
            Application.Restart()
        Catch ex As Exception
            MsgBox("Restart program")
        End Try

    End Sub
End Class
End Namespace
