' Saves the options chosen on this form as a small text file that holds one value per line. Both
' save buttons first build the same text in génèrefichierconfigfraisage. They then ask for a name
' and write the file. Button1 writes it under the configfraisage folder and Button3 under the
' configtournage folder, both below the current working directory. Each save button closes the
' form after writing, and Button2 closes it without saving.
Namespace SIMUL_CNC
Public Class configfraisageform
    Dim frp As FormPrincipale
    Public Sub New(ByVal fi As Object)
        frp = fi
        InitializeComponent()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim nom As String
        Dim arm As String
        Dim config As String

        config = génèrefichierconfigfraisage()

        nom = InputBox("Veuillez donner une identification pour cette armoire cnc", "Identification armoire cnc", "nom de votre armoire")
        ' InputBox returns an empty string both when the box is cleared and when Cancel is
        ' pressed, so either way nothing is written.
        If nom = "" Then
            MsgBox("Nom d'armoire non valide !")
            Exit Sub
        End If
        ' The typed name goes into the path exactly as entered, and a file that already exists
        ' with that name is overwritten by OpenMode.Output.
        arm = CurDir() + "\configfraisage\" + nom + ".txt"
        ' File number 1 is hard-coded, so this relies on no other file being open under number 1
        ' at this moment.
        FileOpen(1, arm, OpenMode.Output)
        ' PrintLine adds its own line break after the text, which already ends in vbCrLf, so the
        ' file ends with an empty line.
        PrintLine(1, config)
        FileClose(1)
        Me.Close()
    End Sub

    ''' <summary>
    ''' Builds 13 lines, each ending in vbCrLf, where each line's position identifies the option it
    ''' holds.
    ''' </summary>
    Private Function génèrefichierconfigfraisage() As String
        Dim fichierconfig As String
        Dim cr As String
        Dim val As String

        fichierconfig = ""
        cr = vbCrLf
        ' Assigning a number to the String val turns it into "0" or "1".
        If ijk.Checked Then val = 0 Else val = 1
        fichierconfig = CStr(val) + cr
        ' The last checked of these three options wins. If none is checked, val keeps the value
        ' from the first line.
        If finprog.Checked Then val = "0"
        If finprog2.Checked Then val = "1"
        If finprog3.Checked Then val = "2"
        fichierconfig = fichierconfig + val + cr
        ' When finsousprog is unchecked, this line repeats the value written just above.
        If finsousprog.Checked Then val = "0"
        fichierconfig = fichierconfig + val + cr
        ' For example, with only CheckBoxg77 ticked, this line and the ten after it read
        ' 1,0,0,0,0,0,0,0,0,0.
        If CheckBoxg77.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxg79.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxM98.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxG45.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxac79.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxg87.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxg88.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If CheckBoxg89.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If G52box.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr
        If G43cdl.Checked Then val = "1" Else val = "0"
        fichierconfig = fichierconfig + val + cr

        génèrefichierconfigfraisage = fichierconfig
    End Function

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim nom As String
        Dim arm As String
        Dim config As String

        config = génèrefichierconfigfraisage()

        nom = InputBox("Veuillez donner une identification pour cette armoire cnc", "Identification armoire cnc", "nom de votre armoire")
        If nom = "" Then
            MsgBox("Nom d'armoire non valide !")
            Exit Sub
        End If
        ' This is the same as Button1_Click except for the target folder.
        arm = CurDir() + "\configtournage\" + nom + ".txt"
        FileOpen(1, arm, OpenMode.Output)
        PrintLine(1, config)
        FileClose(1)
        Me.Close()
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

    End Sub
End Class
End Namespace
