Option Strict Off
Option Explicit On
Namespace LANROVEL
Partial Public Class configfraisageform
	Inherits System.Windows.Forms.Form
	
#Region "Déclaration des Boutons/Controles/Appels/Déclarations de Variables pour ce Module"
    Dim frp As FormPrincipale
#End Region
    Sub New(ByVal fi As Object)

        ' Kept so the main window's list can be refreshed after a save.
        frp = CType(fi, FormPrincipale)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#Region "Appels Procedures"
	Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim chemin As String
        Dim fichier1 As String
        Dim identification As String
        Dim ligne As String
        ligne = génèrefichierconfigfraisage()
        ' demande de l'identification de fichier pour l'armoire CNC 
        identification = InputBox("Veuillez donner une identification pour cette armoire cnc", "Identification armoire cnc", "nom de votre armoire")
        ' Cancel in InputBox also returns an empty string, so it is rejected here too.
        If identification = "" Then
            MsgBox("Nom d'armoire non valide !!!")
            Exit Sub
        End If
        ' ouverture du fichier informatique sur le disque dur
        chemin = CurDir()
        fichier1 = chemin & "\configfraisage\" & identification & ".txt"
        ' enregistrement du fichier informatique sur le disque dur 
        FileOpen(1, fichier1, OpenMode.Output)
        ' PrintLine adds its own line end after the final CRLF, so the file ends with an empty
        ' line.
        PrintLine(1, ligne)
        FileClose(1)
        ' mise a jour de la liste
        frp.Lister_config_fraisage()
        '  refermeture de la fenetre
        Me.Close()
    End Sub
    ''' <summary>
    ''' Builds the configuration as thirteen CRLF-terminated flag lines in a fixed order. The order
    ''' is the file format, so inserting or moving a flag shifts the meaning of every later line.
    ''' With the dialog's defaults the result is thirteen "0" lines.
    ''' </summary>
    Private Function génèrefichierconfigfraisage() As String
        ' positionnement du CR
        Dim cr, ligne, positionacc As String
        cr = Chr(13) & Chr(10)
        'adressage absolu
        If ijk.Checked = True Then
            ' Under Option Strict Off the Integer 0 or 1 becomes the text "0" or "1". Absolute I J
            ' K writes "0" and relative writes "1".
            ligne = 0
        Else
            ligne = 1
        End If
        ligne = ligne & cr
        'selection de la fin de prog
        If finprog.Checked = True Then
            ' The three radios share one group, so exactly one applies: M2 gives "0", M30 "1", M60
            ' "2".
            positionacc = "0"
        End If
        If finprog2.Checked = True Then
            positionacc = "1"
        End If
        If finprog3.Checked = True Then
            positionacc = "2"
        End If
        ligne = ligne & positionacc & cr
        'selection de la fin de sousprogramme
        If finsousprog.Checked = True Then
            ' M99 is the only radio in its group and starts checked, so this line is always "0".
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        'programmation access sous prog & bloc
        If CheckBoxg77.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxg79.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxM98.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        ' programmation accesss cycle
        If CheckBoxG45.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxac79.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxg87.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxg88.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        If CheckBoxg89.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        ' on programme les fonctions standart suivantes G52 ; G43
        ' decalage d'origine 
        If G52box.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        ' correcteur longeur 
        If G43cdl.Checked = True Then
            positionacc = "1"
        Else
            positionacc = "0"
        End If
        ligne = ligne & positionacc & cr
        Return ligne
    End Function
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim chemin As String
        Dim fichier1 As String
        Dim identification As String
        Dim ligne As String
        ligne = génèrefichierconfigfraisage()
        ' demande de l'identification de fichier pour l'armoire CNC 
        identification = InputBox("Veuillez donner une identification pour cette armoire cnc", "Identification armoire cnc", "nom de votre armoire")
        If identification = "" Then
            MsgBox("Nom d'armoire non valide !!!")
            Exit Sub
        End If
        ' ouverture du fichier informatique sur le disque dur
        chemin = CurDir()
        ' Same flags as the milling save; only the target folder differs.
        fichier1 = chemin & "\configtournage\" & identification & ".txt"
        ' enregistrement du fichier informatique sur le disque dur 
        FileOpen(1, fichier1, OpenMode.Output)
        PrintLine(1, ligne)
        FileClose(1)
        ' mise a jour de la liste
        frp.Lister_config_fraisage()
        '  refermeture de la fenetre
        Me.Close()
    End Sub
#End Region
End Class
End Namespace
