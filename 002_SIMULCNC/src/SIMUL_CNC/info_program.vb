' Shows summary figures of a loaded CNC program in a two-column grid of label and value. The
' Clignes object given to the constructor supplies every value. Load adds the rows with French
' labels under fr-FR and English labels otherwise.
Namespace SIMUL_CNC
Public Class info_program

    ''' <summary>
    ''' Assigned in the constructor before InitializeComponent, so it is set by the time Load runs.
    ''' </summary>
    Dim lignes As Clignes

    ''' <summary>
    ''' ls arrives as Object and is converted to Clignes when assigned.
    ''' </summary>
    Public Sub New(ByVal ls As Object)
        lignes = ls
        InitializeComponent()
    End Sub




    Private Sub info_program_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If a value call throws, only that Rows.Add statement is skipped: the row is missing and
        ' the remaining rows are still added.
        On Error Resume Next
        If (LangageApplication = "fr-FR") Then
            InformationsGrid.Rows.Add("Type CN", lignes.TrouveType())
            InformationsGrid.Rows.Add("Langage CN", lignes.TrouveLang())
            InformationsGrid.Rows.Add("Taille fichier", (lignes.tailleFile))
            InformationsGrid.Rows.Add("Nb lignes", lignes.numberOfLigne)
            InformationsGrid.Rows.Add("Longueur G0", lignes.longueurG(0))
            InformationsGrid.Rows.Add("Temps G0", lignes.tempsG0())
            InformationsGrid.Rows.Add("Nb Chg Outil", lignes.nbChgTool)
            InformationsGrid.Rows.Add("Temps Chg Outil", lignes.TimeChgTool)
        Else
            InformationsGrid.Rows.Add("Type CNC", lignes.TrouveType())
            InformationsGrid.Rows.Add("Langage CNC", lignes.TrouveLang())
            InformationsGrid.Rows.Add("File size", (lignes.tailleFile))
            InformationsGrid.Rows.Add("Number of line", lignes.numberOfLigne)
            InformationsGrid.Rows.Add("Length G0", lignes.longueurG(0))
            InformationsGrid.Rows.Add("Time G0", lignes.tempsG0())
            InformationsGrid.Rows.Add("Nb Chg Tool", lignes.nbChgTool)
            InformationsGrid.Rows.Add("Time Chg Tool", lignes.TimeChgTool)
        End If

    End Sub

End Class
End Namespace
