' A print-setup dialog that edits the print settings and title-block texts held by a Formdessin,
' and redraws that form's preview after each change. Each handled control change goes through
' donnéesimprimeregisted. That method copies the orientation, format, the two numeric values and
' nine texts into des.fichierimprime and des.fichiercartouche, then redraws des.Dessin_image. On
' load, m_e_p_restaure fills the controls from those arrays before charge is set, so the events
' raised while filling write nothing back. Other buttons shift the offsets in fichierimprime(5)
' and (6), load a title-block template file, or save, close and print.
Namespace SIMUL_CNC
Public Class imprimeform
    ''' <summary>
    ''' The drawing form whose arrays this dialog reads and writes. New assigns it from an untyped
    ''' argument, so an argument that is not a Formdessin fails at that assignment.
    ''' </summary>
    Dim des As Formdessin
    ''' <summary>
    ''' Stays zero until Load has restored the controls, and while it is zero donnéesimprimeregisted
    ''' does nothing. Any nonzero value counts as True in the If test.
    ''' </summary>
    Dim charge As Short

    Public Sub New(ByVal fir As Object)
        des = fir
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        
    End Sub

    Private Sub imprimeform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Restore runs while charge is still zero, so the CheckedChanged, TextChanged and
        ' ValueChanged events it triggers do not write half-filled values back into des.
        m_e_p_restaure()
        charge = 1

        ' This runs after charge is 1, so today's date replaces the restored fichiercartouche(1).
        ' Its TextChanged handler then writes the date back and redraws the preview.
        Textcart1.Text = Today

        ' Only langue = 1 changes the button text; any other value keeps the designer text.
        If langue = 1 Then
            impok.Text = "Print"
        End If
    End Sub

    Private Sub E1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E1.ValueChanged
        Dim rep1, rep2 As String
        rep1 = E1.Value
        rep2 = E2.Value
        ' Textcart6 is rebuilt as E1/E2, so values 1 and 50 give "1/50". This runs even while
        ' charge is zero, so restoring E1 and E2 overwrites the restored Textcart6 text.
        Textcart6.Text = rep1 & "/" & rep2
        donnéesimprimeregisted()
    End Sub

    Private Sub E2_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles E2.ValueChanged
        Dim rep1, rep2 As String
        rep1 = E1.Value
        rep2 = E2.Value
        Textcart6.Text = rep1 & "/" & rep2
        donnéesimprimeregisted()
    End Sub

    ''' <summary>
    ''' Copies the whole dialog state into des and redraws, rather than copying only the field that
    ''' changed, so after any handled change the arrays reflect every control at once.
    ''' </summary>
    Public Sub donnéesimprimeregisted()

        If charge Then

            ' Orientation goes to fichierimprime(4): 0 for portrait1 and 1 for portrait2. If
            ' neither is checked, the old value stays.
            If portrait1.Checked Then
                des.fichierimprime(4) = 0
            End If

            If portrait2.Checked Then
                des.fichierimprime(4) = 1
            End If

            ' E1 and E2 go to slots 2 and 3, which m_e_p_restaure reads back only when both are
            ' nonzero.
            des.fichierimprime(2) = E1.Value
            des.fichierimprime(3) = E2.Value


            ' format1 to format4 map to 0 to 3 in fichierimprime(1); with none checked, the old
            ' value stays.
            If format1.Checked Then
                des.fichierimprime(1) = 0
            End If

            If format2.Checked Then
                des.fichierimprime(1) = 1
            End If
            If format3.Checked Then
                des.fichierimprime(1) = 2
            End If
            If format4.Checked Then
                des.fichierimprime(1) = 3
            End If

            ' The nine title-block texts, indices 0 to 8, mirror Textcart0 to Textcart8.
            des.fichiercartouche(0) = Textcart0.Text
            des.fichiercartouche(1) = Textcart1.Text
            des.fichiercartouche(2) = Textcart2.Text
            des.fichiercartouche(3) = Textcart3.Text
            des.fichiercartouche(4) = Textcart4.Text
            des.fichiercartouche(5) = Textcart5.Text
            des.fichiercartouche(6) = Textcart6.Text
            des.fichiercartouche(7) = Textcart7.Text
            des.fichiercartouche(8) = Textcart8.Text


            ' The zoomed print preview is recomputed first, and the refresh then repaints it.
            des.dessine_zoom_imprime()
            des.Dessin_image.Refresh()

        End If
    End Sub

    Private Sub charge_m_e_p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles charge_m_e_p.Click

        ' The controls are saved first so that the template choice below uses the orientation and
        ' format shown on screen.
        donnéesimprimeregisted()

        ' A missing template is reported and the title block is kept. Any other error while reading
        ' is shown after reading, and the preview is still refreshed.
        On Error Resume Next
        Dim nomfich As String = cheminapply
        ' Only fichierimprime(4) = 0 together with format 0 picks formatA4.ang. Every other
        ' combination picks formatA4p.ang, for example orientation 1 with format 0, or orientation
        ' 0 with format 2. Both files are looked for directly under cheminapply.
        If des.fichierimprime(4) = 0 And des.fichierimprime(1) = 0 Then
            nomfich = nomfich.Insert(nomfich.Length, "\formatA4.ang")
        Else
            nomfich = nomfich.Insert(nomfich.Length, "\formatA4p.ang")
        End If

        If Not System.IO.File.Exists(nomfich) Then
            MsgBox(nomfich, MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        ' The current title block is removed only after the file is known to exist. Then the same
        ' file goes to both readers in this order.
        des.Supprimercartouche()
        des.lecture_mise_en_plan1(nomfich)
        des.lecture_mise_en_plan2(nomfich)
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)

        des.Dessin_image.Refresh()

    End Sub

    Private Sub m_e_p_restaure()

        ' Any nonzero fichierimprime(4) selects portrait2.
        If des.fichierimprime(4) = 0 Then
            portrait1.Checked = True
            portrait2.Checked = False
        Else
            portrait1.Checked = False
            portrait2.Checked = True
        End If

        ' A value outside 0 to 3 checks no format here, leaving the designer's selection.
        If des.fichierimprime(1) = 0 Then
            format1.Checked = True
        End If
        If des.fichierimprime(1) = 1 Then
            format2.Checked = True
        End If
        If des.fichierimprime(1) = 2 Then
            format3.Checked = True
        End If
        If des.fichierimprime(1) = 3 Then
            format4.Checked = True
        End If

        Textcart0.Text = des.fichiercartouche(0)
        Textcart1.Text = des.fichiercartouche(1)
        Textcart2.Text = des.fichiercartouche(2)
        Textcart3.Text = des.fichiercartouche(3)
        Textcart4.Text = des.fichiercartouche(4)
        Textcart5.Text = des.fichiercartouche(5)
        Textcart6.Text = des.fichiercartouche(6)
        Textcart7.Text = des.fichiercartouche(7)
        Textcart8.Text = des.fichiercartouche(8)

        ' A zero in either slot leaves E1 and E2 at their designer values. Setting them raises
        ' ValueChanged, which rewrites Textcart6 from the two values.
        If (des.fichierimprime(3) <> 0) And (des.fichierimprime(2) <> 0) Then
            E1.Value = des.fichierimprime(2)
            E2.Value = des.fichierimprime(3)
        End If

    End Sub

    Private Sub format1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles format1.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub format2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles format2.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub format3_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles format3.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub format4_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles format4.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub portrait1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portrait1.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub portrait2_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles portrait2.CheckedChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart0.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart1.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart2.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart3.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart4.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart5.TextChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart6_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart6.TextChanged
        donnéesimprimeregisted()
    End Sub

    ''' <summary>
    ''' Textcart7 and Textcart8 write back only when the selected index changes. Text typed into
    ''' them is stored only on the next handled change of another control.
    ''' </summary>
    Private Sub Textcart7_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart7.SelectedIndexChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart8_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Textcart8.SelectedIndexChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub impok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles impok.Click
        ' An error in saving, closing or imprimedoc does not stop the sequence and is shown at the end.
        On Error Resume Next
        ' The state is saved before the form closes and before des.imprimedoc prints it.
        donnéesimprimeregisted()
        Me.Close()
        des.imprimedoc()
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    ''' <summary>
    ''' Button1 and Button2 move fichierimprime(5) down or up by 1, and their double clicks by 3.
    ''' Button5 and Button6 move it by 20. haut, bas, Button4 and Button3 do the same for
    ''' fichierimprime(6). No limit is applied, so five Button1 clicks from 2 give -3.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        des.fichierimprime(5) = des.fichierimprime(5) - 1
        donnéesimprimeregisted()
    End Sub

    Private Sub haut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles haut.Click
        des.fichierimprime(6) = des.fichierimprime(6) - 1
        donnéesimprimeregisted()
    End Sub

    Private Sub bas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bas.Click
        des.fichierimprime(6) = des.fichierimprime(6) + 1
        donnéesimprimeregisted()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        des.fichierimprime(5) = des.fichierimprime(5) + 1
        donnéesimprimeregisted()
    End Sub

    Private Sub Button2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.DoubleClick
        des.fichierimprime(5) = des.fichierimprime(5) + 3
        donnéesimprimeregisted()
    End Sub

    Private Sub bas_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles bas.DoubleClick
        des.fichierimprime(6) = des.fichierimprime(6) + 3
        donnéesimprimeregisted()
    End Sub

    Private Sub haut_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles haut.DoubleClick
        des.fichierimprime(6) = des.fichierimprime(6) - 3
        donnéesimprimeregisted()
    End Sub

    Private Sub Button1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.DoubleClick
        des.fichierimprime(5) = des.fichierimprime(5) - 3
        donnéesimprimeregisted()
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        des.PrintDialog1.ShowDialog()
    End Sub

    ''' <summary>
    ''' Moves fichierimprime(6) up by 20, the coarse counterpart of bas, and redraws through
    ''' donnéesimprimeregisted.
    ''' </summary>
    Private Sub Button3_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        des.fichierimprime(6) = des.fichierimprime(6) + 20
        donnéesimprimeregisted()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        des.fichierimprime(6) = des.fichierimprime(6) - 20
        donnéesimprimeregisted()
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        des.fichierimprime(5) = des.fichierimprime(5) - 20
        donnéesimprimeregisted()
    End Sub

    ''' <summary>
    ''' Moves fichierimprime(5) up by 20, the coarse counterpart of Button2, followed by the same
    ''' save and redraw.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        des.fichierimprime(5) = des.fichierimprime(5) + 20
        donnéesimprimeregisted()
    End Sub
End Class
End Namespace
