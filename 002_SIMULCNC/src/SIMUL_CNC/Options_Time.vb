' Edits the time-calculation settings kept in AppConfig: rapid feed for milling and turning and
' tool-change time for each. On load, the four numeric controls are filled from AppConfig and the
' texts are set for the chosen language. Save copies the controls back into AppConfig, persists
' them with save_data_config and closes the form.
Namespace SIMUL_CNC
Public Class Options_Time


    ''' <summary>
    ''' Values are written into AppConfig before save_data_config, so the persisted data holds the
    ''' edited numbers. Closing last loses nothing because they are already stored.
    ''' </summary>
    Private Sub Sauvegarder_Click(sender As System.Object, e As System.EventArgs) Handles Sauvegarder.Click

        AppConfig.f_g0_milling = num_f_g0_milling.Value
        AppConfig.f_g0_lathe = num_f_g0_lathe.Value

        AppConfig.chg_tool_milling = num_chg_tool_milling.Value
        AppConfig.chg_tool_lathe = num_chg_tool_lathe.Value

        AppConfig.save_data_config()
        Me.Close()
            
    End Sub

    ''' <summary>
    ''' Controls are filled before save_data_config runs, so that call writes back the values just
    ''' read and leaves them unchanged.
    ''' </summary>
    Private Sub Options_Time_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load

        num_f_g0_milling.Value = AppConfig.f_g0_milling
        num_f_g0_lathe.Value = AppConfig.f_g0_lathe

        num_chg_tool_milling.Value = AppConfig.chg_tool_milling
        num_chg_tool_lathe.Value = AppConfig.chg_tool_lathe

        AppConfig.save_data_config()
        Call traduction()

    End Sub

    ''' <summary>
    ''' Traduction en fonction du langage choix par utilisateur
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub traduction()

        ' Each language has its own If. Any LangageApplication other than "base", "it-IT" or
        ' "en-US" leaves the designer's texts as they are.
        If WriteTxt.LangageApplication = "base" Then

            LabelG0Fraisage.Text = "Avance rapide Fraisage"
            LabelG0Tournage.Text = "Avance rapide Tournage"
            LabelToolFraisage.Text = "Changement outil Fraisage"
            LabelToolTournage.Text = "Changement outil Tournage"
            GroupBox1.Text = "Paramétrage du calcul temps"
            Sauvegarder.Text = "Sauvegarder"

            ' The "mm/min" unit texts are identical in every language; only the seconds labels are
            ' translated.
            Labelmm.Text = "mm/min"
            Labelmm2.Text = "mm/min"
            LabelSecond.Text = "Secondes"
            LabelSecond2.Text = "Secondes"
            Me.Text = "Options Time"
        End If

        If WriteTxt.LangageApplication = "it-IT" Then

            LabelG0Fraisage.Text = "Avanti veloce fresatura"
            LabelG0Tournage.Text = "Avanti veloce tornitura"
            LabelToolFraisage.Text = "Strumento di cambiamento fresatura"
            LabelToolTournage.Text = "Strumento di cambiamento tornitura"
            GroupBox1.Text = "Impostando il calcolo del tempo"
            Sauvegarder.Text = "Salva"

            Labelmm.Text = "mm/min"
            Labelmm2.Text = "mm/min"
            LabelSecond.Text = "Secondi"
            LabelSecond2.Text = "Secondi"
            Me.Text = "Tempo di opzioni"
        End If

        ' English texts, applied only when LangageApplication is exactly "en-US".
        If WriteTxt.LangageApplication = "en-US" Then

            LabelG0Fraisage.Text = "Fast forward Milling"
            LabelG0Tournage.Text = "Fast Forward Turning"
            LabelToolFraisage.Text = "Milling tool change"
            LabelToolTournage.Text = "Turning tool change"
            GroupBox1.Text = "Setting time calculation"
            Sauvegarder.Text = "Save"

            Labelmm.Text = "mm/min"
            Labelmm2.Text = "mm/min"
            LabelSecond.Text = "Seconds"
            LabelSecond2.Text = "Seconds"
            Me.Text = "Time options"
        End If


    End Sub


End Class
End Namespace
