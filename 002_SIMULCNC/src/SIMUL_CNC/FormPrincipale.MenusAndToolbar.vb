' Handles the main form's menus, toolbar buttons, the Potent slider, the program text box's
' context menu and printing, and the layout of the left panel PanelContains. Menu and button
' handlers mostly open other forms, toggle check marks or set the shared tool code outil, and
' evalmode, MODE_DEMO or verifLicence block some of them. A slider drag runs through MouseDown,
' which stores the start state, then MouseMove, which updates fd and fd_3d live, then MouseUp,
' which commits potentio. Printing first calls ChargeLignes to split progaffich into lignes_prog,
' then draws two columns. RezisePanel_Click steps the panel width and then calls resizeContains,
' which lays out every control inside it.
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Finds the help entry for the word in Gdecouvre and shows its text and image. Each letter
    ''' test overwrites st, so when several letters are present the last one tested wins: "X10 F200"
    ''' gives "F". If no letter matched, st is still the whole text, and the M and G steps remove a
    ''' leading zero: "M03" becomes "M3" and "G01" becomes "G1". A plain "G0" is kept as it is.
    ''' IndexOf is case-sensitive, so lowercase letters are not matched.
    ''' </summary>
    Private Sub controlaide()
        Dim rc As String = vbCrLf
        Dim st As String = Gdecouvre.Text
        If Gdecouvre.Text.IndexOf("X") <> -1 Then st = "X"
        If Gdecouvre.Text.IndexOf("Y") <> -1 Then st = "Y"
        If Gdecouvre.Text.IndexOf("Z") <> -1 Then st = "Z"
        If Gdecouvre.Text.IndexOf("I") <> -1 Then st = "I"
        If Gdecouvre.Text.IndexOf("J") <> -1 Then st = "J"
        If Gdecouvre.Text.IndexOf("K") <> -1 Then st = "K"
        If Gdecouvre.Text.IndexOf("F") <> -1 Then st = "F"
        If Gdecouvre.Text.IndexOf("R") <> -1 Then st = "R"
        If Gdecouvre.Text.IndexOf("S") <> -1 Then st = "S"
        If Gdecouvre.Text.IndexOf("N") <> -1 Then st = "N"
        If Gdecouvre.Text.IndexOf("H") <> -1 Then st = "H"
        If Gdecouvre.Text.IndexOf("T") <> -1 Then st = "T"
        If Gdecouvre.Text.IndexOf("D") <> -1 Then st = "D"
        If Gdecouvre.Text.IndexOf("M") <> -1 Then st = st.Replace("M0", "M")
        If Gdecouvre.Text.IndexOf("G") <> -1 And Not (Gdecouvre.Text.Trim().ToUpper() = "G0") Then st = st.Replace("G0", "G")
        st = st.Trim()
        Dim numhelp As Integer = help_context.trouveHelp(st)
        ' An unknown word clears both the label and the image, so help from the previous word is
        ' not left on screen.
        If numhelp = -1 Then
            Labelaide.Text = ""
            imageaide.Image = Nothing
            Exit Sub
        End If
        ' Stored help text marks line breaks with "[br]", and they are turned into CR LF here.
        Labelaide.Text = help_context.help_context_str(numhelp).Replace("[br]", rc)
        imageaide.Image = help_context.help_context_img(numhelp)
    End Sub

    ''' <summary>
    ''' Starts a slider drag: the press position and the current potentio are kept so MouseMove and
    ''' MouseUp can measure the offset from them, and potentoutil = 1 marks a drag in progress.
    ''' </summary>
    Private Sub Potent_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Potent.MouseDown
        potentiox = e.X
        tempopotentio = potentio
        potentoutil = 1
        System.Windows.Forms.Cursor.Current = New Cursor(movecur.Cursor.Handle)
    End Sub

    Private Sub Potent_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Potent.MouseMove
        Dim tempo1 As Single
        Dim potent2 As Integer
        Dim potent3 As Integer
        If (potentoutil = 1) Then
            ' Every 5 pixels of horizontal drag moves the value by one step. Starting at 10 and
            ' dragging 60 px right gives 10 + 12 = 22.
            tempo1 = (e.X - potentiox) / 5
            potent2 = (tempopotentio + tempo1)
            If Not (fd_3d Is Nothing) Then
                ' The 3D view's interval falls by 2 for each step and never drops below 1. Step 10
                ' gives 70 - 20 = 50, and step 35 gives 0, which is raised to 1.
                Dim cv As Integer = (70 - (potent2 * 2))
                If cv < 1 Then cv = 1
                fd_3d.valInterval = cv
                Label41.Text = cv
            End If
            ' This is called on every move, so the slider image and fd follow the mouse before the
            ' button is released. The value is not clamped first, so fd is only updated while it
            ' lies between 0 and 30.
            applikimge(potent2)
            potent3 = (tempopotentio + tempo1)
            If (potent3 <= 0) Then potent3 = 0
            If (potent3 >= 30) Then potent3 = 29
            System.Windows.Forms.Cursor.Current = New Cursor(movecur.Cursor.Handle)
        Else
            System.Windows.Forms.Cursor.Current = New Cursor(normalhand.Cursor.Handle)
        End If
    End Sub

    ''' <summary>
    ''' Passes s to fd.appliqueavance only when it lies between 0 and 30, and chooses one of 15
    ''' slider pictures with two values per picture: 7 gives P4 and 22 gives P12. Values below 0
    ''' show P1 and values of 30 or more show P15. The image is reloaded from the poten folder on
    ''' each call.
    ''' </summary>
    Private Function applikimge(ByVal s As Short)
        If (s >= 0) And (s <= 30) Then fd.appliqueavance(s)
        Select Case s
            Case Is < 0
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P1.jpg")
            Case 0, 1
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P1.jpg")
            Case 2, 3
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P2.jpg")
            Case 4, 5
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P3.jpg")
            Case 6, 7
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P4.jpg")
            Case 8, 9
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P5.jpg")
            Case 10, 11
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P6.jpg")
            Case 12, 13
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P7.jpg")
            Case 14, 15
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P8.jpg")
            Case 16, 17
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P9.jpg")
            Case 18, 19
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P10.jpg")
            Case 20, 21
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P11.jpg")
            Case 22, 23
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P12.jpg")
            Case 24, 25
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P13.jpg")
            Case 26, 27
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P14.jpg")
            Case 28, 29
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P15.jpg")
            Case Is >= 30
                Potent.Image = Image.FromFile(Application.StartupPath + "/poten/P15.jpg")
        End Select
        Potent.Refresh()
        Return Nothing
    End Function

    ''' <summary>
    ''' Ends a drag. The value is clamped to 0 through 28 before it is stored in potentio, so the
    ''' next drag starts from a value that applikimge accepts. potentoutil is reset even when no
    ''' drag was in progress.
    ''' </summary>
    Private Sub Potent_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Potent.MouseUp
        Dim tempo1 As Single
        Dim potent2 As Short
        If (potentoutil = 1) Then
            tempo1 = (e.X - potentiox) / 5
            potent2 = (tempopotentio + tempo1)
            If (potent2 >= 30) Then potent2 = 28
            If (potent2 <= 0) Then potent2 = 0
            applikimge(potent2)
            potentio = potent2
        End If
        potentoutil = 0
    End Sub

    ''' <summary>
    ''' Builds a lowercase name from the program label: a backslash becomes "r", the accented e and
    ''' a become plain letters, and punctuation and operators become "y". "Pièce 1.nc" gives "piece
    ''' 1ync". A label whose first six characters are "PROGRA" gives "noprog".
    ''' </summary>
    Private Function nomenregtool() As String
        Dim nompiece As String
        nompiece = Labelprog.Text
        If Not Mid$(nompiece, 1, 6) = "PROGRA" Then
            nompiece = LCase$(nompiece)
            nompiece = nompiece.Replace("\", "r")
            nompiece = nompiece.Replace("é", "e")
            nompiece = nompiece.Replace("è", "e")
            nompiece = nompiece.Replace("ê", "e")
            nompiece = nompiece.Replace("è", "e")
            nompiece = nompiece.Replace("è", "e")
            nompiece = nompiece.Replace("è", "e")
            nompiece = nompiece.Replace("è", "e")
            nompiece = nompiece.Replace("à", "a")
            nompiece = nompiece.Replace("â", "a")
            nompiece = nompiece.Replace(".", "y")
            nompiece = nompiece.Replace(",", "y")
            nompiece = nompiece.Replace(";", "y")
            nompiece = nompiece.Replace(":", "y")
            nompiece = nompiece.Replace("!", "y")
            nompiece = nompiece.Replace("?", "y")
            nompiece = nompiece.Replace("+", "y")
            nompiece = nompiece.Replace("-", "y")
            nompiece = nompiece.Replace("*", "y")
            nompiece = nompiece.Replace("/", "y")
            Return nompiece
        Else
            Return "noprog"
        End If
    End Function

    Private Sub progaffich_TextChanged(ByVal sende As System.Object, ByVal e As System.EventArgs)
        ' Resetting enregistrementfichier to 0 marks the program text as changed since the last
        ' save.
        enregistrementfichier = 0
    End Sub

    Private Sub MenuItem9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        If MenuItem9.Checked Then
            MenuItem9.Checked = False
        Else
            MenuItem9.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Opens the French help page for fr-FR and the English page for any other language. Only the
    ''' French branch catches a failure to start the browser, and it shows the address in a message
    ''' box.
    ''' </summary>
    Private Sub MenuItem11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuHelp.Click
        If LangageApplication = "fr-FR" Then
            Try
                Process.Start("http://www.vendor.example/HELP/SimulCNC/SimulCNC.htm")
            Catch ex As Exception
                MsgBox("Go to http://www.vendor.example/HELP/SimulCNC/SimulCNC.htm")
            End Try
        Else
            Process.Start("http://www.vendor.example/enUS/HELP/SimulCNC/SimulCNC.htm")
        End If
    End Sub

    Private Sub MenuItem12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuAbout.Click
        Dim about As New Apropos
        about.Show()
    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click
        Dim license As New licensequest(Me)
        license.Show()

    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        If LangageApplication = "en-US" Then
            Try
                Process.Start("http://www.product.example/simul-cnc.php")
            Catch ex As Exception

            End Try
        Else
            Try
                Process.Start("http://www.vendor.example")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub BtnOuvrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnOuvrir.Click
        FichierOpen()
    End Sub

    Private Sub BtnImprimer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnImprimer.Click
        imprimedoc()
    End Sub

    Private Sub BtnSauve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSauve.Click
        Enregistrerfichier()
    End Sub

    Private Sub BtnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoom.Click
        ' The previous tool code is kept in outilast. Code 100 selects zoom, and clickoutil = 0
        ' clears the click count for the new tool.
        outilast = outil
        outil = 100 'Zoom
        clickoutil = 0
    End Sub

    Private Sub BtnZoomEtendu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomEtendu.Click
        fd.zoomEtendu()
    End Sub

    Private Sub BtnMouve_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnMouve.Click
        outilast = outil
        ' Code 110 selects panning, with the previous tool kept and the click count cleared as for
        ' zoom.
        outil = 110 'trans
        clickoutil = 0
    End Sub


    Private Sub BtnTool_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTool.Click
        ' Editing the tool data counts as a change, so the save flag is reset after the dialog
        ' call.
        DonneesOutils()
        enregistrementfichier = 0
    End Sub

    Private Sub GotoVeltaVo_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GotoVeltaVo.Click
        ' Picks the site page from LangageApplication. Unlike the help menu, no branch catches a
        ' failure of Process.Start.
        If LangageApplication = "en-US" Then
            Process.Start("http://www.product.example/simul-cnc.php") 'simulCnc software 
        ElseIf LangageApplication = "it-IT" Then
            Process.Start("http://www.vendor.example/itIT/index.php") 'simulCnc software 
        ElseIf LangageApplication = "pt-BR" Then
            Process.Start("http://www.vendor.example/ptBR/index.php") 'simulCnc software 
        Else
            Process.Start("http://www.vendor.example")
        End If
    End Sub

    Private Sub BtnZoomPlus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnZoomPlus.Click
        outil = 101 'Zoom+
    End Sub

    Private Sub Options_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Options.Click
        If Not (evalmode = True) Then
            Dim optionform As New Options_programmes
            optionform.Show()
        Else
            MsgBox("not in eval mode")
        End If
    End Sub

    ''' <summary>
    ''' Each click steps the panel width through a cycle, with maxedit going 0 to 1 to 2 and back to
    ''' 0 and the width going 320, 400, 550. The arrow image shows the direction of the next step.
    ''' The recent-files panel is hidden first and then placed 30 px past the new width.
    ''' </summary>
    Private Sub RezisePanel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RezisePanel.Click
        If PanelRecentFile.Visible Then
            PanelRecentFile.Visible = False
        End If
        placeLoad()
        If (maxedit = 1) Then
            PanelContains.Width = 400
            RezisePanel.Image = Image.FromFile(Application.StartupPath + "/dataimg/flechegauche.jpg")
            initialedit()
            maxedit = 2
        ElseIf (maxedit = 2) Then
            PanelContains.Width = 550
            RezisePanel.Image = Image.FromFile(Application.StartupPath + "/dataimg/flechedroite.jpg")
            initialedit()
            maxedit = 0
        ElseIf (maxedit = 0) Then
            PanelContains.Width = 320
            maxedit = 1
            RezisePanel.Image = Image.FromFile(Application.StartupPath + "/dataimg/flechegauche.jpg")
            initialedit()
        End If
        PanelRecentFile.Left = PanelContains.Width + 30
        ' resizeContains runs last because it lays out every control from the new
        ' PanelContains.Width.
        resizeContains()
    End Sub

    Private Sub progaffich_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles progaffich.KeyUp
        ' Any key release marks the program as edited, whether or not the key changed the text.
        ProgChange = True
    End Sub

    Private Sub progaffich_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles progaffich.MouseDown
        If e.Button() = Windows.Forms.MouseButtons.Right Then
            ContextProg.Show(progaffich, e.Location)
        End If
    End Sub

    Private Sub CouperToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CouperToolStripMenuItem.Click
        ' With nothing selected the clipboard is kept, because Clipboard.SetText throws on an
        ' empty string.
        If progaffich.SelectionLength = 0 Then Exit Sub
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(progaffich.SelectedText)
        progaffich.SelectedText = ""
    End Sub

    Private Sub CopierToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopierToolStripMenuItem.Click
        If progaffich.SelectionLength = 0 Then Exit Sub
        My.Computer.Clipboard.Clear()
        My.Computer.Clipboard.SetText(progaffich.SelectedText)

    End Sub

    ''' <summary>
    ''' Paste takes whatever the clipboard holds and puts it at the caret, replacing any selection.
    ''' </summary>
    Private Sub CollerToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollerToolStripMenuItem.Click
        progaffich.Paste()
    End Sub

    Private Sub CopierToutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CopierToutToolStripMenuItem.Click
        If progaffich.TextLength = 0 Then Exit Sub
        My.Computer.Clipboard.Clear()
        ' Every LF becomes CR LF, so programs that expect Windows line endings keep the line
        ' breaks when the text is pasted.
        My.Computer.Clipboard.SetText(progaffich.Text.Replace(Chr(10), Chr(13) + Chr(10)))

    End Sub

    Private Sub SélectionnerToutToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SélectionnerToutToolStripMenuItem.Click
        progaffich.SelectAll()
    End Sub

    Private Sub ImprimerLeProgrammeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ImprimerLeProgrammeToolStripMenuItem.Click
        PrintPreviewProg.WindowState = FormWindowState.Maximized
        PrintPreviewProg.Document = PrintProg
        PrintPreviewProg.ShowDialog()
    End Sub


    Private Sub PrintProg_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles PrintProg.PrintPage
        ChargeLignes()
        Dim text1 As String = ""
        Dim text2 As String = ""
        Dim ts As Integer = 0
        For ts = 0 To 83
            text1 = text1 + lignes_prog(ts) + Chr(10)
        Next
        ' After the first loop ts is 84, so this loop carries on from the line after the left
        ' column.
        For ts = ts To 199
            text2 = text2 + lignes_prog(ts) + Chr(10)
        Next
        Dim fnt As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim rectCol1 As New Rectangle
        ' Each column's text box sits 5 px inside its blue frame: text starts at (15,15) and the
        ' frame at (10,10). The second column is the same pair moved to X 420 and X 415.
        rectCol1.X = 15
        Dim rectCol2 As New Rectangle
        rectCol2.X = 10
        rectCol1.Y = 15
        rectCol1.Width = 380
        rectCol1.Height = 1140
        rectCol2.Y = 10
        rectCol2.Width = 380
        rectCol2.Height = 1150
        e.Graphics.DrawString(text1, fnt, Brushes.Black, rectCol1, StringFormat.GenericDefault)
        e.Graphics.DrawRectangle(Pens.Blue, rectCol2)
        rectCol1.X = 420
        rectCol1.Y = 15
        rectCol1.Width = 380
        rectCol1.Height = 1140
        rectCol2.X = 415
        rectCol2.Y = 10
        rectCol2.Width = 380
        rectCol2.Height = 1150
        e.Graphics.DrawString(text2, fnt, Brushes.Black, rectCol1, StringFormat.GenericDefault)
        e.Graphics.DrawRectangle(Pens.Blue, rectCol2)
    End Sub

    ''' <summary>
    ''' Fills lignes_prog with one entry per line of progaffich, without the LF characters. Besides
    ''' the cases in the comment below, a text with more lines than lignes_prog holds also ends the
    ''' loop, when the index goes out of range inside the Try.
    ''' </summary>
    Private Sub ChargeLignes()
        Dim txt As String = progaffich.Text
        ' Lines of a longer earlier text are cleared, so they are not printed again.
        Array.Clear(lignes_prog, 0, lignes_prog.Length)
        Dim p1 As Short = 0
        Dim p2 As Long = txt.Length
        Dim pg As Short = txt.IndexOf(Chr(10))
        ' Mid counts from 1, so the first line starts at position 1.
        p1 = 1
        Dim nbl As Integer
        ' The loop ends only through the Catch, when IndexOf starts past the end. Once no LF
        ' remains, the last line runs to the end of the text. Positions are Short, so text longer
        ' than 32767 characters also stops the loop here with an overflow.
        While p1 <> -1
            Try
                ' p1 is a 1-based Mid position while IndexOf counts from 0, so p2n + 1 lands on
                ' the LF that ends the previous line. That LF is copied at the start of the next
                ' line and removed by Replace. For "N10 G0 X0" LF "N20 X5" LF, the first pass
                ' stores "N10 G0 X0", the second takes LF + "N20 X5" and stores "N20 X5". The search
                ' starts just after that LF, so a line of one character or an empty line is kept.
                Dim p2n As Short = txt.IndexOf(Chr(10), If(nbl = 0, 0, p1))
                ' When no LF is left, the end is taken as the text length, so l = length - p1 + 1
                ' covers the rest of the text. p1 then passes the end, and the next IndexOf throws
                ' and ends the loop.
                If p2n = -1 Then p2n = txt.Length
                Dim l As Integer = ((p2n - p1) + 1)
                lignes_prog(nbl) = Mid(txt, p1, l).Replace(Chr(10), "")
                p1 = p2n + 1
                nbl = nbl + 1
            Catch ex As Exception
                Exit While
            End Try

        End While
    End Sub


    Private Sub CSI_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CSI.TextChanged
        ' Errors are ignored, so a text that cannot be used, or an fd that is Nothing, leaves the
        ' values unchanged instead of raising. Val reads the leading number: "12mm" gives 12 and a
        ' length of 4, and "abc" gives 0.
        On Error Resume Next
        fd.coteta = Val(CSI.Text)
        fd.longueurcotvar = Val(CSI.Text) / 3
    End Sub

    Private Sub MenuCentreFormation_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuCentreFormation.Click
        Dim formEcran As New FormationEcran
        ' The help form is placed from the main form's size, 10 px in from its right edge and 20
        ' px up from its bottom.
        formEcran.Left = Me.Width - formEcran.Width - 10
        formEcran.Top = Me.Height - formEcran.Height - 20
        formEcran.Show()
    End Sub

    ''' <summary>
    ''' The script editor and the configuration editor below both receive fd, are refused in
    ''' evaluation mode, and hide the recent-files panel before they open.
    ''' </summary>
    Private Sub MenuItem18_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuScript.Click
        If Not (evalmode = True) Then
            PanelRecentFile.Visible = False
            Dim scriptForm As New EditScript(fd)
            scriptForm.Left = 5
            scriptForm.Top = 10
            scriptForm.Show()
        Else
            MsgBox("not in eval mode")
        End If
    End Sub

    Private Sub MenuConfig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuConfig.Click
        If Not (evalmode = True) Then
            PanelRecentFile.Visible = False
            Dim editconfig As New EditConfigScript(fd)
            editconfig.Left = Me.Width - editconfig.Width - 10
            editconfig.Top = 10
            editconfig.Show()
        Else
            MsgBox("not in eval mode")
        End If
    End Sub

    Private Sub RecentFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RecentFile.Click
        ' In demo mode the recent-files panel is never shown. Otherwise it opens just to the right
        ' of PanelContains, in the same place that RezisePanel_Click uses.
        If MODE_DEMO Then
            MessageBox.Show(StrNotInDemo)
            Exit Sub
        End If
        PanelRecentFile.Left = PanelContains.Width + 30
        PanelRecentFile.Visible = True
    End Sub

    Private Sub FermerRecent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FermerRecent.Click
        PanelRecentFile.Visible = False
    End Sub

    Private Sub ExportDXF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportDXF.Click
        ' verifLicence returning 0 blocks the DXF export, and the HTML export below uses the same
        ' test.
        If verifLicence() = 0 Then
            MessageBox.Show(StrNotInDemo)
            Exit Sub
        End If
        Dim f_export As New ExportDxfForm(fd)
        f_export.Show()
    End Sub

    Private Sub MenuQuit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuQuit.Click
        ' Options and configuration are saved before the child forms fd and fd_3d close, and each
        ' of those is closed only if it exists. Any exception from Application.Exit is swallowed.
        Enregistrer_sauvegarde_option()
        AppConfig.save_data_config()
        If Not (fd Is Nothing) Then fd.Close()
        If Not (fd_3d Is Nothing) Then fd_3d.Close()
        Try
            Application.Exit()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub MenuLanguage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLanguage.Click
        Dim fglob As New FormGlobalization(Me)
        fglob.Show()
    End Sub

    Private Sub ExportToHtml_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToHtml.Click
        If verifLicence() = 0 Then
            MessageBox.Show(StrNotInDemo)
            Exit Sub
        End If
        Dim export_w As New export_to_html(Me)
        export_w.Show()
    End Sub

    Private Sub MenuLogs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuLogs.Click
        ' Toggles the log box. Showing it resets its size to 350 by 450, and its Top is set to 10
        ' in both cases.
        If TextLogs.Visible Then
            TextLogs.Visible = False
        Else
            TextLogs.Visible = True
            TextLogs.Height = 450
            TextLogs.Width = 350
        End If
        TextLogs.Top = 10
    End Sub

    Private Sub MenuEditInPlace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuEditInPlace.Click
        If MenuEditInPlace.Checked Then
            MenuEditInPlace.Checked = False
        Else
            MenuEditInPlace.Checked = True
        End If
    End Sub

    Private Sub RacOpenProg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RacOpenProg.Click
        FichierOpen()
    End Sub

    ''' <summary>
    ''' Lays out the form again on every size change. The practice panel and the buy link share the
    ''' same corner, 40 px from the right and 80 px from the bottom, and the panel is brought in
    ''' front of the link.
    ''' </summary>
    Private Sub FormPrincipale_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        PanelContains.Refresh()
        P_Options_time.Left = infofeuil.Width - P_Options_time.Width - 4
        P_Options_time.Top = 4
        installInterface()
        HelpContetPanel()
        PictureInterface.Top = PanelCoordos.Top + PanelCoordos.Height - 5

        PanelControlPractice.Left = Me.Width - PanelControlPractice.Width - 40
        PanelControlPractice.Top = Me.Height - PanelControlPractice.Height - 80
        LinkBuySimulCNC.Left = Me.Width - LinkBuySimulCNC.Width - 40
        LinkBuySimulCNC.Top = Me.Height - LinkBuySimulCNC.Height - 80
        PanelControlPractice.BringToFront()

        placeLoad()
        PanelContains.Refresh()
        ' A height below 450 is raised to 460. Setting Height raises Resize again, so the layout
        ' runs once more at the new height.
        If Me.Height < 450 Then
            Me.Height = 460
        End If
    End Sub

    Private Sub FormPrincipale_ResizeEnd(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        installInterface()
        PanelContains.Refresh()
    End Sub

    ''' <summary>
    ''' Centres the loading picture in the area to the right of PanelContains. With a form 1000
    ''' wide, a panel 320 wide and a picture 200 wide, Left = 320 + (1000 - 320 - 200) / 2 = 560.
    ''' </summary>
    Private Sub placeLoad()
        PicLoad.BringToFront()
        PicLoad.Left = PanelContains.Width + ((Me.Width - PanelContains.Width - PicLoad.Width) / 2)
        PicLoad.Top = ((Me.Height - PicLoad.Width) / 2)
    End Sub

#Region "subfunction"
    ''' <summary>
    ''' Lays out PanelContains from the bottom up: P_logo is placed 245 px above the bottom,
    ''' configbox above it, and PanelCoordos above configbox. Colours and the title are reset on
    ''' each call. In the "operator" interface the theme is black, P_logo is placed 180 px above the
    ''' bottom, and the coordinate block moves to the right edge at 300 px wide, with configbox,
    ''' Potent and the two tool buttons stacked below it. The keyboard panel is shown only in that
    ''' interface.
    ''' </summary>
    Friend Sub resizeContains()
        PanelContains.Height = Me.Height - ToolBase.Height - 60
        Me.Text = "SIMUL CNC 2019"
        P_logo.Image = Image.FromFile(Application.StartupPath + "/dataimg/logo.jpg")
        P_logo.SizeMode = PictureBoxSizeMode.AutoSize
        P_logo.BackColor = Color.FromArgb(155, 160, 163)
        PanelContains.BackColor = Color.FromArgb(155, 160, 163)
        fondDecors.BackColor = PanelContains.BackColor
        Labelprog.ForeColor = Color.Black
        fondDecors2.Visible = False
        If AppConfig.interfaceSimul = "operator" Then
            PanelContains.BackColor = Color.Black
            fondDecors.BackColor = PanelContains.BackColor
            PanelCoordos.BackColor = Color.Black
            Labelprog.ForeColor = Color.White
            P_logo.BackColor = Color.Black
            P_logo.Visible = False
        End If
        fondDecors2.SendToBack()
        fondDecors.SendToBack()
        fondDecors.Left = 0
        fondDecors.Top = 0
        fondDecors.Width = PanelContains.Width
        fondDecors.Height = PanelContains.Height
        Potent.Left = 3

        lignencours.ForeColor = AppConfig.ligneColor
        coordoX.ForeColor = AppConfig.coordoColor
        coordoY.ForeColor = AppConfig.coordoColor
        coordoZ.ForeColor = AppConfig.coordoColor
        coordoX.Font = New Font(FontFamily.GenericSerif, AppConfig.coordoSizeText, FontStyle.Regular)
        coordoY.Font = coordoX.Font
        coordoZ.Font = coordoX.Font
        Dim wpc As Integer = PanelContains.Width

        P_logo.Top = PanelContains.Height - 245
        P_logo.Left = 4
        If AppConfig.interfaceSimul = "operator" Then
            P_logo.Top = PanelContains.Height - 180
        End If
        Potent.Top = P_logo.Top + 65
        dessineoutil.Top = PanelContains.Height - dessineoutil.Height - 5
        simuloutil.Top = PanelContains.Height - simuloutil.Height - 5
        configbox.Top = P_logo.Top - configbox.Height
        configbox.Left = 2
        configbox.Width = wpc - 4
        ' PanelCoordos.Top is computed from the height it has at this point, because its Height is
        ' only set to 50 a few lines later.
        PanelCoordos.Top = configbox.Top - PanelCoordos.Height
        PanelCoordos.Width = wpc - 4 - RezisePanel.Width
        PanelCoordos.Left = 2
        PanelCoordos.Height = 50
        startstop.Left = wpc - startstop.Width + 3
        startstop.Top = configbox.Top + configbox.Height
        If AppConfig.interfaceSimul = "operator" Then
            PanelCoordos.Width = 300
            PanelCoordos.Left = wpc - PanelCoordos.Width - 5
            configbox.Top = PanelCoordos.Top + PanelCoordos.Height - 1
            configbox.Left = PanelCoordos.Left
            configbox.Width = PanelCoordos.Width
            Potent.Top = configbox.Top + configbox.Height
            Potent.Left = configbox.Left
            dessineoutil.Top = Potent.Top + Potent.Height
            simuloutil.Top = Potent.Top + Potent.Height
            dessineoutil.Left = Potent.Left
            simuloutil.Left = dessineoutil.Left + dessineoutil.Width

            fondDecors2.Visible = True
            fondDecors2.BackColor = Color.FromArgb(155, 160, 163)
            fondDecors2.Left = PanelCoordos.Left - 3
            fondDecors2.Top = PanelCoordos.Top - 3
            fondDecors2.Width = PanelCoordos.Width + 6
            fondDecors2.Height = 250

        End If
        RezisePanel.Top = PanelCoordos.Top
        RezisePanel.Left = PanelCoordos.Left + PanelCoordos.Width
        lignencours.Width = PanelCoordos.Width
        ' The current line takes the top half of PanelCoordos, and X, Y and Z each take a third of
        ' its width: 300 wide gives three fields of 100.
        lignencours.Height = PanelCoordos.Height / 2
        lignencours.Left = 0
        lignencours.Top = 0
        Dim wcoord As Integer = PanelCoordos.Width / 3
        coordoX.BorderStyle = BorderStyle.None
        coordoY.BorderStyle = BorderStyle.None
        coordoZ.BorderStyle = BorderStyle.None
        lignencours.BorderStyle = BorderStyle.None
        coordoX.Left = 0
        coordoX.Height = lignencours.Height
        coordoY.Height = lignencours.Height
        coordoZ.Height = lignencours.Height
        coordoX.Width = wcoord
        coordoY.Width = wcoord
        coordoZ.Width = wcoord
        coordoY.Left = wcoord
        coordoZ.Left = wcoord * 2
        Labelprog.Left = 0
        Labelprog.Top = 0
        Labelprog.Width = wpc - 4
        Labelprog.Height = 30
        Dim ecart_rezise As Integer = 10
        ' The program box moves right and gets narrower as nblignes reaches 100 and then 1000.
        ' With wpc 320 and 150 lines, Left is 28 and Width is 320 - 30 - 10 = 280.
        If nblignes < 100 Then
            progaffich.Width = wpc - 24 - ecart_rezise
            progaffich.Left = 20
        End If
        If nblignes >= 100 Then
            progaffich.Width = wpc - 30 - ecart_rezise
            progaffich.Left = 28
        End If
        If nblignes >= 1000 Then
            progaffich.Width = wpc - 44 - ecart_rezise
            progaffich.Left = 40
        End If
        ' The program box fills the panel height minus 350 px, or minus 440 px in the "operator"
        ' interface, which leaves room for the blocks placed below it.
        progaffich.Height = PanelContains.Height - 350
        If AppConfig.interfaceSimul = "operator" Then
            progaffich.Height = PanelContains.Height - 440
        End If
        progaffich.Top = Labelprog.Height + 2
        ' SubProgramDetect sits just outside PanelContains on the right, 20 px above the panel's
        ' bottom edge, and is brought to the front so it is not hidden.
        SubProgramDetect.Left = PanelContains.Left + PanelContains.Width + 5
        SubProgramDetect.Top = PanelContains.Top + PanelContains.Height - SubProgramDetect.Height - 20
        SubProgramDetect.BringToFront()
        If AppConfig.interfaceSimul = "operator" Then
            P_logo2.Visible = True
            P_logo2.Top = PanelCoordos.Top - PanelCoordos.Height - P_logo2.Height
            P_logo2.Left = PanelCoordos.Left
            PanelClavier.Visible = True
            PanelClavier.Top = PanelCoordos.Top - 140
            PanelClavier.Left = 10
            PanelClavier.Width = PanelContains.Width - PanelCoordos.Width - 30
            PanelClavier.Height = 320
            PanelClavier.BackColor = Color.Black
            initializeClavier()
        Else
            P_logo2.Visible = False
            P_logo.Visible = True
            RacOpenProg.Visible = False
            PanelClavier.Visible = False
        End If
        BtnFilter.Left = PanelContains.Width - BtnFilter.Width - 5
        BtnFilter.Top = 5
    End Sub

#End Region


End Class
End Namespace
