' Drives the main window of the CNC simulator. It loads and saves the ISO program held in the prog
' text box, sets up menus, tables and help at start-up, and translates the program into a drawing.
' traductionprogramme cuts the text into CRLF-ended lines and hands each one to génèreprogdes,
' which draws on a fresh Formdessin child reached through fd. traductionG79, traductionG77 and
' traductionM98 rescan the same text to jump to a labelled line or to replay a block of lines.
' Labelprog.Text doubles as the current file path, and flags such as stoppro, sautG79 and
' Stopdesin carry state between the translation routines.
Imports System.IO
Imports System.Math
Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form




    ''' <summary>
    ''' Putting back a caption that starts with "PROGRA" leaves no file path, so the next Save goes
    ''' through Save as, since Enregistrerfichier tests those first six characters.
    ''' </summary>
    Private Sub Nouveau_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Nouveau.Click
        Labelprog.Text = "PROGRAMME :"
        prog.Text = ""
    End Sub
    ''' <summary>
    ''' Each call opens one more Formdessin as an MDI child of this form and titles it from the
    ''' running Nombredocs count, so the first call gives "Simulation 1". Callers then reach the new
    ''' form through ActiveMdiChild.
    ''' </summary>
    Public Sub NEWdessin()
        Dim frm As New Formdessin(Me) 'passer en argument la form parent
        'il y a une form principale et forme enfant 
        Nombredocs = Nombredocs + 1
        frm.MdiParent = Me
        frm.Text = "Simulation " & Nombredocs
        frm.Show()
        frm.Refresh()
    End Sub
    Public Sub infonow()
        Noteinfo.Text = dialogue.Renvoie_parle("")
    End Sub

    ''' <summary>
    ''' Besides setting the English captions, this clears typecnc, refills it with two entries and
    ''' selects the first, so any list it held before is lost.
    ''' </summary>
    Private Sub menuanglais()

        Fichier.Text = "File"
        Nouveau.Text = "New"
        Ouvrir.Text = "Open"
        Enregistrer.Text = "Save"
        Enregistrersous.Text = "Save as"
        MenuItem29.Text = "Print"

        MenuItem2.Text = "View"
        MenuItem4.Text = "zoom expansive"
        MenuItem7.Text = "zoom out/in"
        MenuItem6.Text = "Move"

        MenuItem9.Text = "tool path center"
        MenuItem10.Text = "coordinates X Y"
        MenuItem30.Text = "help"
        MenuItem11.Text = "help"
        MenuItem12.Text = "About"
        MenuItem14.Text = "To reach has your number of licence"
        MenuItem15.Text = "Information on the next version of Simul CNC.ang"

        Labelprog.Text = "PROGRAM"
        'langue anglaise
        typecnc.Items.Clear()
        typecnc.Items.Add("CNC MILLING")
        typecnc.Items.Add("CNC TURNING")
        typecnc.SelectedIndex = 0

    End Sub

    Private Sub FormPrincipale_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' These conversion factors are used by the rest of the program. An angle of 90 times
        ' radians gives PI/2, and PI/2 times degrées gives back 90.
        radians = PI / 180
        degrées = 180 / PI
        ' langue is fixed to 1 just before the tests, so the English menu always runs here and the
        ' langue = 0 branch does not.
        langue = 1
        If langue = 1 Then
            menuanglais()

        End If
        If langue = 0 Then
            MenuItem16.Text = "Exemples de fraisage"
            MenuItem17.Text = "Exemples de tournage"
        End If

        editionbox.SelectedIndex = 0
        initialedit()
        similzoom = 1
        NEWdessin()
        ' The cursor files are opened by bare name, so they resolve against the current directory.
        ' The same directory is saved in cheminapply and later used for the help file and the Open
        ' dialog.
        movecur.Cursor = New Windows.Forms.Cursor("h_move.cur")
        loupe.Cursor = New Windows.Forms.Cursor("loupe.cur")
        cotat.Cursor = New Windows.Forms.Cursor("cotation.cur")
        cheminapply = CurDir()
        Dim sq As New Frmsplash

        sq.Show()

        ' These fixed tables are read by other routines. Tdon and Tourdon are filled from index 1
        ' to 12, which leaves Tdon(0) unset.
        tiretspe(0) = 5 : tiretspe(1) = 5
        tiretspe2(0) = 16 : tiretspe2(1) = 8 : tiretspe2(2) = 5 : tiretspe2(3) = 8
        tiretspe3(0) = 1 : tiretspe3(1) = 1
        Tdon(1) = 8 : Tdon(2) = 5 : Tdon(3) = 2 : Tdon(4) = 5 : Tdon(5) = 6
        Tdon(6) = 10.25
        Tdon(7) = 12 : Tdon(8) = 16 : Tdon(9) = 20 : Tdon(10) = 22 : Tdon(11) = 23 : Tdon(12) = 35
        Tourdon(1, 0) = 2 : Tourdon(2, 0) = 2 : Tourdon(3, 0) = 2 : Tourdon(4, 0) = 2
        Tourdon(5, 0) = 20
        Tourdon(6, 0) = 2
        Tourdon(7, 0) = 2 : Tourdon(8, 0) = 2 : Tourdon(9, 0) = 2 : Tourdon(10, 0) = 20
        Tourdon(11, 0) = 2 : Tourdon(12, 0) = 2
        Tourdon(1, 1) = 1 : Tourdon(2, 1) = 2 : Tourdon(3, 1) = 3 : Tourdon(4, 1) = 4
        Tourdon(5, 1) = 5
        Tourdon(6, 1) = 1

        Tourdon(7, 1) = 2 : Tourdon(8, 1) = 3 : Tourdon(9, 1) = 4 : Tourdon(10, 1) = 5
        Tourdon(11, 1) = 1 : Tourdon(12, 1) = 2

        Lister_config_fraisage()
        Dim reponse As Short

        'activer le help de microsoft avec un fichier chm linker
        Dim chemindrive As String
        chemindrive = cheminapply
        chemindrive = chemindrive + "\help\help.chm"

        Helpcnc.HelpNamespace = chemindrive
        Helpcnc.SetHelpNavigator(Me, DirectCast(HelpNavigator.TableOfContents, HelpNavigator))

        ' A result of 0 puts the form in demo mode. The program box gets a demo heading plus the
        ' first 70 items of ListBox1, so ListBox1 must hold at least 70 items. The load then
        ' returns early, which skips the Panel2 placement, génèreoutilchang and the originebox
        ' selection.
        reponse = vérif_licence()
        Dim mycomment As String
        mycomment = vbCrLf
        If reponse = 0 Then
            Labelprog.Text = " DEMO VERSION  "
            prog.Text = "(DEMO PROGRAM)" + mycomment

            Dim i As Short
            ' i starts at the Short default of 0, so items 0 to 69 are appended, each followed by
            ' CRLF.
            While i < 70
                prog.Text = prog.Text + ListBox1.Items(i) + mycomment

                i = i + 1
            End While
            Exit Sub
        End If

        initialedit()
        Panel2.Left = editmenu.Left + 50
        Panel2.Top = editmenu.Top

        génèreoutilchang()
        originebox.SelectedIndex = 0


    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Errors are ignored, so the click ends quietly when no drawing child is open and fd is
        ' Nothing. Toolcalque is hidden before fd is touched, so it is hidden in either case.
        On Error Resume Next
        fd = ActiveMdiChild

        Toolcalque.Visible = False
        fd.Dessin_image.Refresh()
    End Sub






    ''' <summary>
    ''' Unlike the other mode handlers here, this one keeps the previous value of outil in outilast
    ''' before switching. Every handler in this group sets outil to a mode code and resets
    ''' clickoutil to 0.
    ''' </summary>
    Private Sub MenuItem6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem6.Click
        ' letape d avant
        outilast = outil


        outil = 110
        clickoutil = 0

    End Sub

    Private Sub MenuItem7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem7.Click

        outil = 100
        clickoutil = 0

    End Sub

    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 30
        clickoutil = 0

    End Sub

    Private Sub MenuItem10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 9
        clickoutil = 0
    End Sub

    Private Sub MenuItem11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 10
        clickoutil = 0

    End Sub

    Private Sub MenuItem12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 40
        clickoutil = 0

    End Sub

    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 38
        clickoutil = 0
    End Sub

    Private Sub MenuItem18_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 52 'arc+x
        clickoutil = 0
    End Sub

    Private Sub MenuItem20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 33
        clickoutil = 0
    End Sub

    Private Sub MenuItem21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 34
        clickoutil = 0
    End Sub

    Private Sub MenuItem22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 35
        clickoutil = 0
    End Sub

    Private Sub MenuItem23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 37
        clickoutil = 0
    End Sub

    Private Sub MenuItem24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 36
        clickoutil = 0
    End Sub

    Private Sub MenuItem25_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        outil = 31
        clickoutil = 0
    End Sub
    Private Sub Enregistrerfichier()

        On Error Resume Next
        fd = ActiveMdiChild



        Dim reponse As Short
        reponse = vérif_licence()
        If reponse = 0 Then
            MessageBox.Show("La fonction enregistrer n'est pas valable sans licence!")
        End If
        ' A label starting with "PROGRA", such as "PROGRAM" or "PROGRAMME :", means no file path
        ' is set yet, so the save is handed to Save as.
        If Mid(Labelprog.Text, 1, 6) = "PROGRA" Then
            enregistrer_sous()
            Exit Sub
        End If


        Dim chemin As String

        fd.evalordre = 0
        fd.valordre = 0
        fd.oreta = 0

        chemin = Labelprog.Text
        programmecourant = prog.Text

        ' Clearing here drops any error left by the Resume Next lines above, such as a missing
        ' drawing child. The message below then reports only a failure of the file write.
        Err.Clear()
        ' File number 1 is shared with enregistrer_sous. Output mode replaces any existing
        ' content, and PrintLine adds a line break after the program text.
        FileOpen(1, chemin, OpenMode.Output)
        PrintLine(1, programmecourant)
        FileClose(1)
        If Err.Number <> 0 Then MessageBox.Show(Err.Description, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    ''' <summary>
    ''' The chosen path is stored in Labelprog before writing, so later Save calls go straight to
    ''' this file.
    ''' </summary>
    Private Sub enregistrer_sous()
        fd = ActiveMdiChild


        On Error GoTo Fichier
        SaveFileDialog1.Title = "Enregistrer sous"

        If SaveFileDialog1.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        ' A cancelled dialog or an empty FileName ends here. Any error later in this routine jumps
        ' to the end without saving.
        If SaveFileDialog1.FileName = "" Then Exit Sub
        Dim chemin As String
        chemin = SaveFileDialog1.FileName


        programmecourant = prog.Text
        Labelprog.Text = chemin

        FileOpen(1, chemin, OpenMode.Output)
        PrintLine(1, programmecourant)
        FileClose(1)
' This label is reached both after a normal write and on error. Closing again releases file number
' 1 when the error came before the first close. On a normal pass Err.Number is 0, so no message
' appears.
Fichier:
        FileClose(1)
        If Err.Number <> 0 Then MessageBox.Show(Err.Description, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
    ''' <summary>
    ''' Replaces prog.Text with the file read as ASCII, adding CRLF after every line, so a non-empty
    ''' file leaves text ending with CRLF. Errors from OpenRead are not handled here and pass to the
    ''' caller's handler.
    ''' </summary>
    Private Sub lectureessai2(ByRef xfile As String)


        Dim flux As Stream
        Dim reader As StreamReader
        Dim line As String
        lnom = 0

        prog.Text = ""
        Dim CR As String
        CR = vbCrLf


        flux = File.OpenRead(xfile)
        reader = New StreamReader(flux, System.Text.Encoding.ASCII)
        reader.BaseStream.Seek(0, SeekOrigin.Begin)
        While reader.Peek > -1
            Dim aa As String
            aa = reader.Peek
            line = reader.ReadLine
            prog.Text = prog.Text + line + CR

        End While

        reader.Close()

    End Sub

    ''' <summary>
    ''' Without a licence the routine returns before the dialog is shown.
    ''' </summary>
    Private Sub FichierOpen()
        Dim reponse As Short
        reponse = vérif_licence()
        If reponse = 0 Then
            MessageBox.Show("La fonction ouvrir n'est pas valable sans licence!")
            Exit Sub
        End If

        C_OUVRIR.Title = "Ouvrir un programme"
        C_OUVRIR.InitialDirectory = cheminapply

        C_OUVRIR.FilterIndex = 1
        C_OUVRIR.Filter = "Programmes ISO(*.iso)|*.iso |Fichiers textes(*.txt)|*.txt"
        ' Only this second filter string stays in effect, so FilterIndex 1 selects the iso files
        ' entry.
        C_OUVRIR.Filter = "iso files (*.iso)|*.iso|All files (*.*)|*.*"
        On Error GoTo Fichier
        If C_OUVRIR.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then Exit Sub
        If C_OUVRIR.FileName = "" Then Exit Sub

        Dim chemin As String
        chemin = C_OUVRIR.FileName
        ' The path is stored once the read has succeeded so that a later Save writes back to this
        ' file. Until then Save falls back to Save as.
        Labelprog.Text = "PROGRAM"

        lectureessai2(chemin)
        Labelprog.Text = chemin
Fichier:
    End Sub
    Friend Sub Fichiercharge(ByVal sFile As String, ByVal frmd As Formdessin)

        frmd.Refresh()
    End Sub

    Friend Sub traductionprogramme()

        On Error Resume Next
        barre.Visible = True
        barre2.Visible = True

        barre.Height = 2
        barre2.Height = 2


        ' Stopdesin stays 1 while translating and after a stopped run. Only a run that reaches the
        ' end sets it back to 0.
        Stopdesin = 1

        Xdec = 0 : Ydec = 0
        Zdec = 0
        distancet = 0
        timet = 0
        changeoutil = 0
        ' The active drawing is closed and a new one is opened, so every run draws on a blank
        ' Formdessin. fd is then read again so that it points at the new child.
        fd = ActiveMdiChild
        ' initialise les variables  
        fd.Close()
        NEWdessin()
        fd = ActiveMdiChild
        progr.ABSOLUE = 90
        progr.PERCAGE = 80
        progr.OUTIL = 0

        progr.CORRECTION = 40
        progr.F = 1
        progr.S = 100
        stoppro = 0


        trajectprogress = 0


        formappar = 0

        ' Text that is empty or made only of spaces is rejected before any parsing.
        If prog.Text = "" Or prog.Text = " " Or prog.Text = "  " Or Trim(Replace(prog.Text, " ", "")) = "" Then
            MessageBox.Show("Aucun programme à éxécuter!!", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            barre.Visible = False : barre2.Visible = False
            Exit Sub
        End If

        OPER = 0
        Dim xchaine As String

        Dim CR As String
        xchaine = prog.Text
        CR = vbCrLf
        ' The CRLF added here lets the loop below find the end of the last line.
        If Not xchaine.EndsWith(CR) Then xchaine = xchaine + CR
        ' configfraisage(1) chooses which end code must appear somewhere in the text: 0 needs M2,
        ' 1 needs M30 and 2 needs M60, while other values skip the check. The search is a plain
        ' substring test, so M2 is also found inside M20.
        If configfraisage(1) = 0 Then
            If xchaine.IndexOf("M2") = -1 Then
                MessageBox.Show("Fin de programme M2 attendu!!", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : barre.Visible = False : barre2.Visible = False : Exit Sub
            End If
        End If
        If configfraisage(1) = 1 Then
            If xchaine.IndexOf("M30") = -1 Then
                MessageBox.Show("Fin de programme M30 attendu!!", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : barre.Visible = False : barre2.Visible = False : Exit Sub
            End If
        End If
        If configfraisage(1) = 2 Then
            If xchaine.IndexOf("M60") = -1 Then
                MessageBox.Show("Fin de programme M60 attendu!!", "", MessageBoxButtons.OK, MessageBoxIcon.Error) : barre.Visible = False : barre2.Visible = False : Exit Sub
            End If
        End If

        'affaire de tiret via le g79 dans la sub géneration
        Dim ligtraiter As String
        Dim X1, X2 As Integer
        X2 = 0
        X1 = 0

        Dim h As Long
        Dim prop As Single
        Dim longligne As Long
        longligne = xchaine.Length


        ' h is never changed, so the loop ends only through Exit While, either when no CR is left
        ' or when stoppro is set.
        While h < longligne
            ' When a G79 jump is pending, X1 is replaced by the offset of the target line from
            ' traductionG79, so the next extraction restarts there. If no target is found, stoppro
            ' is set and the check below stops the loop.
            If sautG79 = 79 Then
                X1 = traductionG79()
                sautG79 = 0
            End If


            X2 = X1
            ' The search starts one past the current offset. A CRLF is added above when the text
            ' does not end with one, so the final line is passed to génèreprogdes too.
            X1 = xchaine.IndexOf(CR, X1 + 1)
            If X1 < 0 Then Exit While

            If stoppro = 1 Then
                Exit While
                ' fin au programme
            End If
            ' Mid is 1-based, so each piece runs from index X2 through the CR at X1. For "N1
            ' G0"+CRLF+"N2 X5"+CRLF, the first pass has X2 0 and X1 5 and takes six characters. X1
            ' then becomes 6, so the second piece starts with the LF at index 6, which LTrim
            ' leaves in place.
            ligtraiter = Mid(xchaine, X2 + 1, X1 + 1 - X2)
            ligtraiter = LTrim(ligtraiter)

            génèreprogdes(ligtraiter)

            X1 = X1 + 1

            ' Progress is the share of characters consumed, scaled to 264 pixels. After 132 of 528
            ' characters, both bars are 66 high.
            prop = X1 / longligne
            barre.Height = prop * 264

            barre2.Height = barre.Height

            barre.Refresh() : barre2.Refresh()

            ' Each piece keeps at least its CR, so every extracted line is counted, blank ones
            ' too. nlign is not reset in this routine.
            If ligtraiter <> "" Then
                nlign = nlign + 1
                ' pour le total du nombre de lignes programmées 
            End If

        End While

        ' On a stopped run, formappar makes sure the error form is shown only once per run. The
        ' bars are hidden and the trajectory timer is not started.
        If stoppro = 1 Then
            If formappar = 0 Then
                Dim OPOUPL As New formerreur
                OPOUPL.Show()
                formappar = 1
            End If
            barre.Visible = False : barre2.Visible = False

            Exit Sub
        End If
        Stopdesin = 0

        ' After a full pass, the drawing receives trajectprogress as its stop value, zooms to fit,
        ' and starts Timertraject.
        fd.evolutrajectstop = trajectprogress
        fd.zoométendu()
        barre.Visible = False : barre2.Visible = False

        fd.Timertraject.Enabled = True

        AT.Text = Round(distancet)
        AT.Text = AT.Text + " mn"


        Dim secs, mins, heures, minsreste, heurest As Short


        Dim minsc, secsc, heurec As String
        Dim temp As Long

        ' timet is rounded and split by 60 twice. With 3725 this gives mins 62, secs 5, heures 1
        ' and minsreste 2. minsc holds the seconds and secsc the minutes, so TPU shows 01:02:05,
        ' in hours, minutes and seconds.
        temp = Round(timet)

        mins = Fix(temp / 60)
        secs = temp - (mins * 60)

        temp = mins
        heures = Fix(temp / 60)
        minsreste = temp - (heures * 60)
        temp = heures
        heurest = heures

        minsc = Round(CDec(secs))
        secsc = Round(CDec(minsreste))
        heurec = Round(CDec(heurest))

        ' Single-digit fields get a leading zero.
        If heurec.Length() = 1 Then heurec = "0" + heurec
        If secsc.Length() = 1 Then secsc = "0" + secsc
        If minsc.Length() = 1 Then minsc = "0" + minsc
        TPU.Text = heurec + ":" + secsc + ":" + minsc

        Label34.Text = nlign
        Label36.Text = ntool


    End Sub

    ''' <summary>
    ''' Finds the first line labelled "N" plus sautG79N and returns the offset where that line
    ''' starts, which traductionprogramme uses as its new scan position. prog2 begins with
    ''' prog.Text, just as xchaine does, so the offsets line up. If the CR search runs out before a
    ''' match, stoppro is set to 1 and the result is 0.
    ''' </summary>
    Friend Function traductionG79() As Long
        'on cherche la ligne sautG79N (on la trouve pas car on bloque dans la boucle)
        On Error Resume Next

        lignep1 = lignep2


        Dim ligtraiter As String
        Dim X1, X2 As Integer
        Dim L1 As String

        Dim h As Long


        Dim longligne As Integer
        Dim CR As String
        Dim prog2 As String
        CR = vbCrLf
        prog2 = prog.Text + CR
        L1 = sautG79N

        L1 = "N" + L1

        X2 = 0
        X1 = 0
        longligne = prog2.Length
        While h < longligne
            X2 = X1
            X1 = prog2.IndexOf(CR, X1 + 1)
            If X1 < 0 Then stoppro = 1 : Exit Function

            ligtraiter = Mid(prog2, X2 + 1, X1 + 1 - X2)
            ligtraiter = LTrim(ligtraiter)


            ' The label must not be followed by another digit, so N1 does not match N10. The first
            ' line containing it wins. Lines holding G79 or G64 are excluded so the jump line itself
            ' is not taken as the target.
            If contientlabel(ligtraiter, L1) And ligtraiter.IndexOf("G79") = -1 And ligtraiter.IndexOf("G64") = -1 Then
                ' forcage du dessin du tiret pour la solution tiret --- gestion en plus du sauting du g79
                ' et du saut des tires du G64
                traductionG79 = X2
                Exit Function
            End If
            X1 = X1 + 1
        End While
    End Function
    ''' <summary>
    ''' Returns True when numero occurs in ligne with no digit right after it. For "N10 G0 N1 X5"
    ''' and "N1", the hit at 0 is followed by 0 and rejected. The next search from index 1 finds
    ''' index 7, followed by a space, so the result is True. A hit at the very end of the line also
    ''' counts.
    ''' </summary>
    Private Function contientlabel(ByVal ligne As String, ByVal numero As String) As Boolean
        Dim p As Integer = ligne.IndexOf(numero)
        While p <> -1
            If p + numero.Length >= ligne.Length OrElse Not Char.IsDigit(ligne(p + numero.Length)) Then Return True
            p = ligne.IndexOf(numero, p + 1)
        End While
        Return False
    End Function
    'traduction de la boucle g77 identique au g79 sauf
    Friend Sub traductionG77(ByVal ND As Short, ByVal NF As Short)

        ' Sends to génèreprogdes every line from the first one containing "N"+ND up to and
        ' including the first later line containing "N"+NF. Lines holding G77 or G64 neither open
        ' nor close the range. ND 5 and NF 9 give the labels N5 and N9. Matching is a plain
        ' substring test, so N5 is also found in N50. If the closing label never appears, the
        ' replay runs to the end of the text.
        On Error Resume Next
        lignep1 = lignep2
        Dim ligtraiter As String
        Dim X1, X2 As Integer
        Dim L1, L2 As String
        Dim Flecheg77 As Short
        Dim h As Short
        Dim longligne As Integer
        Dim CR As String
        Dim prog2 As String
        CR = vbCrLf
        prog2 = prog.Text + CR
        L1 = ND
        L1 = "N" + L1
        L2 = NF
        L2 = "N" + L2
        X2 = 0
        X1 = 0
        longligne = prog2.Length
        While h < longligne
            X2 = X1
            X1 = prog2.IndexOf(CR, X1 + 1)
            If X1 < 0 Then Exit Sub

            ligtraiter = Mid(prog2, X2 + 1, X1 + 1 - X2)
            ligtraiter = LTrim(ligtraiter)

            If ligtraiter.IndexOf(L1) <> -1 And ligtraiter.IndexOf("G77") = -1 And ligtraiter.IndexOf("G64") = -1 Then
                Flecheg77 = 1
            End If
            If Flecheg77 Then

                génèreprogdes(ligtraiter)
            End If
            ' The closing test runs after the line is replayed, so the NF line is drawn too. When
            ' ND and NF label the same line, only that line is replayed.
            If ligtraiter.IndexOf(L2) <> -1 And ligtraiter.IndexOf("G77") = -1 And ligtraiter.IndexOf("G64") = -1 And Flecheg77 = 1 Then


                Exit Sub
            End If
            X1 = X1 + 1
        End While
    End Sub
    ''' <summary>
    ''' Replays lines from the first one containing O, O0, : or :0 followed by P, through the first
    ''' line at or after it that contains M99. With P 12, the start markers are O12, O012, :12 and
    ''' :012. Every replayed line, including the start and M99 lines, goes to génèreprogdes, and if
    ''' no M99 follows, the replay runs to the end.
    ''' </summary>
    Friend Sub traductionM98(ByVal P As Short)
        ' cette procedure est une sopription de la procedure G77 


        On Error Resume Next
        lignep1 = lignep2
        Dim ligtraiter As String
        Dim X1, X2 As Integer
        Dim L1, L2, L3, L4, L5 As String
        Dim Flecheg77 As Short
        Dim h As Short
        Dim longligne As Integer
        Dim CR As String
        Dim prog2 As String
        CR = vbCrLf
        prog2 = prog.Text + CR
        L1 = P
        L1 = "O" + L1 'attention changemnt de programme eventuel
        L4 = P
        L4 = "O0" + L4

        L2 = P
        L2 = ":" + L2 'numero de fin peut etre sans numero dans ce cas e modifier prog programmer juste "M99"
        L5 = P
        L5 = ":0" + L5

        L3 = "M99"
        X2 = 0
        X1 = 0
        longligne = prog2.Length
        While h < longligne
            X2 = X1
            X1 = prog2.IndexOf(CR, X1 + 1)
            If X1 < 0 Then Exit Sub

            ligtraiter = Mid(prog2, X2 + 1, X1 + 1 - X2)
            ligtraiter = LTrim(ligtraiter)

            If ligtraiter.IndexOf(L1) <> -1 Or ligtraiter.IndexOf(L4) <> -1 Or ligtraiter.IndexOf(L2) <> -1 Or ligtraiter.IndexOf(L5) <> -1 Then
                Flecheg77 = 1
            End If
            If Flecheg77 Then
                génèreprogdes(ligtraiter)
            End If
            ' The start line is itself tested, so a start line that also contains M99 replays only
            ' itself.
            If ligtraiter.IndexOf(L3) <> -1 And Flecheg77 = 1 Then


                Exit Sub
            End If
            X1 = X1 + 1
        End While

    End Sub

End Class
End Namespace
