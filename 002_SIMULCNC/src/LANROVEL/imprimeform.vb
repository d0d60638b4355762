' A print-setup dialog that edits the page settings of the drawing form passed to its constructor.
' It covers orientation, one of four paper formats, a two-part scale, nine title-block fields and
' two page offsets. Load copies the form's current values into the controls and only then sets
' charge to 1. After that, every control event calls donnéesimprimeregisted, which writes all the
' controls back into des.fichierimprime and des.fichiercartouche and redraws the preview. Printing
' saves the settings, closes the dialog and hands off to des.imprimedoc.
Namespace LANROVEL
Public Class imprimeform
    ''' <summary>
    ''' The drawing form that owns every setting this dialog shows; the dialog keeps no state of its
    ''' own apart from the load flag.
    ''' </summary>
    Dim des As Formdessin
    Sub New(ByVal fir As Object)
        ' fir is typed Object and converted to Formdessin on assignment, so any other type raises
        ' an invalid-cast error here.
        des = fir
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Stays 0 while m_e_p_restaure sets the controls, so the change events it fires cannot write
    ''' half-restored values back into des.
    ''' </summary>
    Dim charge As Short
    Private Sub imprimeform_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        m_e_p_restaure()
        charge = 1
        ' charge is already 1, so this TextChanged stores today's date in fichiercartouche(1) and
        ' redraws, replacing the restored date.
        Textcart1.Text = Today
        If langue = 1 Then
            impok.Text = "Print"
        End If
    End Sub

    Private Sub E1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E1.ValueChanged
        Dim tsc As String
        Dim ts As String
        tsc = E1.Value
        ts = E2.Value
        ' Builds the scale label from both parts: E1 = 1 and E2 = 50 gives "1/50". Setting this
        ' text also fires Textcart6_TextChanged, so the update runs twice.
        Textcart6.Text = tsc + "/" + ts
        donnéesimprimeregisted()
    End Sub

    Private Sub E2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles E2.ValueChanged
        Dim tsc As String
        Dim ts As String
        tsc = E1.Value
        ts = E2.Value
        Textcart6.Text = tsc + "/" + ts
        donnéesimprimeregisted()
    End Sub
    ''' <summary>
    ''' Copies every control into des on each call rather than only the one that changed, then
    ''' redraws the zoomed print preview.
    ''' </summary>
    Sub donnéesimprimeregisted()
        If charge = 0 Then Exit Sub
        ' If neither orientation button is checked, index 4 keeps its previous value; the same
        ' holds for the format index below.
        If portrait1.Checked Then des.fichierimprime(4) = 0 'portrait /paysage

        If portrait2.Checked Then des.fichierimprime(4) = 1 'portrait /paysage
        des.fichierimprime(2) = E1.Value ' echelle 1/-x
        des.fichierimprime(3) = E2.Value ' echelle x/-1
        If format1.Checked Then des.fichierimprime(1) = 0
        If format2.Checked Then des.fichierimprime(1) = 1
        If format3.Checked Then des.fichierimprime(1) = 2
        If format4.Checked Then des.fichierimprime(1) = 3
        des.fichiercartouche(0) = Textcart0.Text
        des.fichiercartouche(1) = Textcart1.Text
        des.fichiercartouche(2) = Textcart2.Text
        des.fichiercartouche(3) = Textcart3.Text
        des.fichiercartouche(4) = Textcart4.Text
        des.fichiercartouche(5) = Textcart5.Text
        des.fichiercartouche(6) = Textcart6.Text
        des.fichiercartouche(7) = Textcart7.Text
        des.fichiercartouche(8) = Textcart8.Text
        ' The preview is recomputed from the arrays just written, so it always matches the
        ' controls.
        des.dessine_zoom_imprime()
        des.Dessin_image.Refresh()

    End Sub

    Private Sub charge_m_e_p_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles charge_m_e_p.Click
        Dim nom As String
        'effacage du cartouche actuel
        donnéesimprimeregisted()
        ' From here on, errors are ignored silently, including failures while reading the layout
        ' file.
        On Error Resume Next
        nom = cheminapply
        ' Only portrait (0) with format 0 selects formatA4.ang; any other pairing, such as
        ' landscape with format 0, loads formatA4p.ang.
        If des.fichierimprime(4) = 0 And des.fichierimprime(1) = 0 Then
            nom = nom + "\formatA4.ang"
        Else
            nom = nom + "\formatA4p.ang"
        End If
        ' A missing file shows its path and returns before removal, so the current title block
        ' stays intact.
        If Not System.IO.File.Exists(nom) Then MsgBox(nom, MsgBoxStyle.Exclamation) : Exit Sub
        ' The old title block is removed first so the two reading passes do not add a second copy
        ' onto the drawing.
        des.Supprimercartouche()
        des.lecture_mise_en_plan1(nom)
        des.lecture_mise_en_plan2(nom)
        des.Dessin_image.Refresh()
    End Sub

    Private Sub m_e_p_restaure()
        If des.fichierimprime(4) = 0 Then
            portrait1.Checked = True
            portrait2.Checked = False
        Else
            portrait1.Checked = False
            portrait2.Checked = True
        End If
        ' A stored format outside 0 to 3 checks none of these, leaving the buttons as they were
        ' designed.
        If des.fichierimprime(1) = 0 Then format1.Checked = True
        If des.fichierimprime(1) = 1 Then format2.Checked = True
        If des.fichierimprime(1) = 2 Then format3.Checked = True
        If des.fichierimprime(1) = 3 Then format4.Checked = True
        Textcart0.Text = des.fichiercartouche(0)
        Textcart1.Text = des.fichiercartouche(1)
        Textcart2.Text = des.fichiercartouche(2)
        Textcart3.Text = des.fichiercartouche(3)
        Textcart4.Text = des.fichiercartouche(4)
        Textcart5.Text = des.fichiercartouche(5)
        Textcart6.Text = des.fichiercartouche(6)
        Textcart7.Text = des.fichiercartouche(7)
        Textcart8.Text = des.fichiercartouche(8)
        ' The scale is restored only when both parts are non-zero. Setting E1 and E2 fires
        ' ValueChanged, which rewrites Textcart6 with "E1/E2" over the restored field 6.
        If Not des.fichierimprime(3) = 0 And Not des.fichierimprime(2) = 0 Then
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
    ''' Fields 7 and 8 update only when the selection changes; typed text is saved at the next
    ''' update triggered by another control.
    ''' </summary>
    Private Sub Textcart7_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcart7.SelectedIndexChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub Textcart8_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Textcart8.SelectedIndexChanged
        donnéesimprimeregisted()
    End Sub

    Private Sub impok_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles impok.Click
        On Error Resume Next
        ' The settings are saved before closing, so the printed page uses exactly what the dialog
        ' showed.
        Me.donnéesimprimeregisted()
        Me.Close()
        ' Clears any error left by the earlier lines, so the message below reports only a failure
        ' from printing.
        Err.Clear()
        des.imprimedoc()
        If Err.Number <> 0 Then MsgBox(Err.Description, MsgBoxStyle.Exclamation)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Steps offset index 5 by one; the matching double-click handlers step by three.
        des.fichierimprime(5) = des.fichierimprime(5) - 1
        donnéesimprimeregisted()
    End Sub

    Private Sub haut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles haut.Click
        ' Index 6 goes down by one here and up by one in bas_Click; the double-click handlers move
        ' it by three.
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

    ''' <summary>
    ''' Shows the drawing form's print dialog; its result is not examined here.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        des.PrintDialog1.ShowDialog()
    End Sub
End Class
End Namespace
