' An options dialog for the simulator. On load it copies simulation speed, colours, coordinate
' text size, interface choice and the Z background flag from FormG and AppConfig into its
' controls, then translates the labels. The sample labels and the Z swatch hold the chosen colours
' until saving. Saving copies every control back into AppConfig and FormG before calling the save
' module, so the module sees the new values. It then rebuilds the interface and resizes the
' control image on FormG, and closes the dialog.
Namespace SIMUL_CNC
Public Class Options_programmes

    'Op't sauvegarder + enregistrer fichier .ini pour sauvegarder op't
    Private Sub Sauvegarder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Sauvegarder.Click

        AppConfig.C_ZBackcolor = CheckZBackcolor.Checked
        'Vitesse 
        FormG.vitesseIntervale = FGinterval.Value
        FormG.sautimage = FGsautimage.Value

        'Gestion des couleurs
        AppConfig.ligneColor = lignencours.ForeColor
        AppConfig.coordoColor = coordoX.ForeColor
        AppConfig.Z_Color = ZColor.BackColor

        'Taille de la zone de coordonnées
        AppConfig.coordoSizeText = NumericCoordoSizeText.Value

        'Sauvegarde du type d'interface
        AppConfig.interfaceSimul = ComboInterface.Text

        'Appel du module pour enregistrer le fichier ini.config
        Module_sauvegarde_option.Enregistrer_sauvegarde_option()

        'install Interface
        FormG.installInterface()

        'Redimensionne l'Image de contôle
        FormG.initialedit()

        ' The dialog closes only after FormG has been rebuilt with the new settings.
        Me.Close()

    End Sub

    'Traduction des champs du formulaire
    Private Sub traductionChamps()
        ' For any other language the controls keep the text set in the designer.
        If LangageApplication = "en-US" Then Trad_enUS()
        If LangageApplication = "it-IT" Then Trad_itIT()
        ' German and Dutch share the German labels; the Italian and German routines leave the
        ' interface group title unchanged.
        If LangageApplication = "de-DE" Or LangageApplication = "nl-NL" Then Trad_deDE()
    End Sub

    Private Sub Trad_Base()
        Me.Text = "Options programme SIMUL CNC"
        vitesse.Text = "Paramètres vitesse de simulation"
        Interval.Text = "Interval (40 par défaut) :"
        LabelSautImages.Text = "Saut d'image (1 par defaut)"
        GroupColors.Text = "Couleurs et tailles"
        GroupBoxInterface.Text = "Interface"
        Sauvegarder.Text = "Sauvegarder"
    End Sub

    Private Sub Trad_enUS()
        Me.Text = "Program Options SIMUL CNC"
        vitesse.Text = "Simulation speed settings"
        Interval.Text = "Interval (40 by default):"
        LabelSautImages.Text = "Frameskip (1 by default)"
        GroupColors.Text = " Colors and sizes"
        GroupBoxInterface.Text = "Interface"
        Sauvegarder.Text = "Save"
    End Sub

    Private Sub Trad_itIT()
        vitesse.Text = "Velocità dei parametri di simulazione"
        Interval.Text = "Intervallo (impostazione predefinita 40):"
        LabelSautImages.Text = "Vai a immagine (default 1)"
        Sauvegarder.Text = "Salva"
        Me.Text = "Opzioni programma SIMUL CNC"
        GroupColors.Text = "Colors and size"
    End Sub

    Private Sub Trad_deDE()
        vitesse.Text = "Geschwindigkeit der Simulation Parameter"
        Interval.Text = "Intervall (Standard 40):"
        LabelSautImages.Text = "Springen Sie zum Bild (Standard 1)"
        Sauvegarder.Text = "Speichern"
        Me.Text = "Optionen SIMUL CNC-Programm"
        GroupColors.Text = "Colors and size"
    End Sub

    'Chargement des options
    Private Sub Options_programmes_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        'Chargement de la vitesse de simulation
        FGinterval.Value = FormG.vitesseIntervale
        FGsautimage.Value = FormG.sautimage

        'Couleurs et taille 
        lignencours.ForeColor = AppConfig.ligneColor
        coordoX.ForeColor = AppConfig.coordoColor

        ' If the stored size is rejected by the control, for example because it is outside its
        ' range, the size falls back to 6.
        Try
            NumericCoordoSizeText.Value = AppConfig.coordoSizeText
        Catch ex As Exception
            NumericCoordoSizeText.Value = 6
        End Try

        ' The font is built here as well, because assigning a Value equal to the current one
        ' raises no ValueChanged, and the sample would then keep its designer font.
        coordoX.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, NumericCoordoSizeText.Value, System.Drawing.FontStyle.Regular)

        'Interface à afficher
        ComboInterface.Text = AppConfig.interfaceSimul
        ' Setting Checked to a different value raises CheckedChanged, which shows or hides the Z
        ' swatch.
        CheckZBackcolor.Checked = AppConfig.C_ZBackcolor

        ZColor.BackColor = AppConfig.Z_Color
        ' Translation runs last, after every value has been loaded.
        traductionChamps()

    End Sub


    'Selection de la couleur de la ligne en cours d'execution
    Private Sub lignencours_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lignencours.Click
        Dim colordialog As New ColorDialog
        colordialog.Color = lignencours.ForeColor
        ' The result of the dialog is ignored. On cancel, Color keeps the seeded value, so the
        ' sample colour stays the same.
        colordialog.ShowDialog()
        lignencours.ForeColor = colordialog.Color
    End Sub

    Private Sub coordoX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles coordoX.Click
        Dim colordialog As New ColorDialog
        colordialog.Color = coordoX.ForeColor
        colordialog.ShowDialog()
        coordoX.ForeColor = colordialog.Color
    End Sub


    Private Sub NumericCoordoSizeText_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericCoordoSizeText.ValueChanged
        ' The coordinate sample is redrawn in a serif font at the chosen size, so the user sees
        ' the result before saving.
        coordoX.Font = New System.Drawing.Font(System.Drawing.FontFamily.GenericSerif, NumericCoordoSizeText.Value, System.Drawing.FontStyle.Regular)
    End Sub

    Private Sub ZColor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZColor.Click
        Dim colordialog As New ColorDialog
        colordialog.Color = ZColor.BackColor
        colordialog.ShowDialog()
        ZColor.BackColor = colordialog.Color
    End Sub


    Private Sub CheckZBackcolor_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckZBackcolor.CheckedChanged
        ' Hiding the swatch does not stop its colour from being saved along with the checkbox
        ' state.
        ZColor.Visible = CheckZBackcolor.Checked
    End Sub


End Class
End Namespace
