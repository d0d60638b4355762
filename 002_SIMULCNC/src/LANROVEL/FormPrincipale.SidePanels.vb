' Loads demo and example CNC programs, checks a licence file, reads per-machine configuration
' files, and builds short G-code snippets for the user to insert. Clicking the picture box calls
' vérif_licence. Without a licence, it fills prog from ListBox1 (milling) or ListBox2 (turning),
' seeds the Tdon or Tourdon arrays and the start point, then calls traductionprogramme. Changing
' typecnc relabels the start-point axes and calls Lister_config_fraisage, which refills configbox;
' that selection in turn reads the chosen file into configfraisage. Three side tabs (edit, origin,
' info) slide open under timers and are reset together by initialedit, while the origin tab keeps
' G55G59 and the Gdec spinners in step under the stopenregorigin guard.
Option Strict Off
Option Explicit On
Imports System.IO
Namespace LANROVEL
Partial Public Class FormPrincipale
	Inherits System.Windows.Forms.Form

    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown
        ' valdl is 1 only when the licence file's first line matches and a second line follows;
        ' otherwise it is 0. It decides between the demo branch and the hot-zone branch below.
        Dim valdl As Short = vérif_licence()

        ' demo works as a switch between the two demos: the milling demo ends by setting it to 1,
        ' so the next click moves typecnc to turning and the turning demo runs instead.
        If demo = 1 Then
            demo = 2
            ' When the index actually changes, this raises typecnc_SelectedIndexChanged, which
            ' relabels the axes and reloads the configuration list before the branch below is
            ' chosen.
            typecnc.SelectedIndex = 1
            Labelprog.Text = " DEMO TURNING "
            Labelprog.ForeColor = Color.Red
        End If
        Dim i As Short
        Dim PT2 As String = vbNewLine
        If valdl = 0 Then
            If typecnc.SelectedIndex = 0 Then
                Labelprog.Text = " DEMO MILLING "
                prog.Text = "(DEMO PROGRAM)" & PT2
                ' i starts at 0 because a Short local defaults to zero. Exactly the first 70
                ' entries of ListBox1 are copied, so ListBox1 must hold at least 70 items.
                While i < 70
                    prog.Text = prog.Text + ListBox1.Items(i) + PT2
                    i = i + 1
                End While
                ' Only slots 1 to 12 of Tdon are set for the milling demo; slot 0 is left as it
                ' was.
                Tdon(1) = 8
                Tdon(2) = 5
                Tdon(3) = 2
                Tdon(4) = 5
                Tdon(5) = 6
                Tdon(6) = 10.25
                Tdon(7) = 12
                Tdon(8) = 16
                Tdon(9) = 20
                Tdon(10) = 22
                Tdon(11) = 23
                Tdon(12) = 35

                ' For milling the spinners are labelled X and Y, so the start point is X -20, Y
                ' -20.
                DepaX.Value = -20
                DepaY.Value = -20
                demo = 1
                ' Selecting index 1 raises configbox_SelectedIndexChanged, which loads that
                ' configuration into configfraisage before traductionprogramme runs. configbox
                ' must hold at least two entries here.
                configbox.SelectedIndex = 1
                traductionprogramme()
            Else 'ici on fait le tournage
                Labelprog.Text = " DEMO TURNING "
                prog.Text = "(DEMO PROGRAM)" & PT2
                ' Unlike the milling demo, every entry of ListBox2 is copied, whatever its count.
                While i < (ListBox2.Items.Count)

                    prog.Text = prog.Text + ListBox2.Items(i) + PT2
                    i = i + 1
                End While
                ' Tourdon is indexed (row, column): rows 1 to 12 get a value in column 0 and
                ' another in column 1; row 0 is untouched.
                Tourdon(1, 0) = 4
                Tourdon(2, 0) = 30
                Tourdon(3, 0) = 4

                Tourdon(4, 0) = 2
                Tourdon(5, 0) = 20
                Tourdon(6, 0) = 2
                Tourdon(7, 0) = 2
                Tourdon(8, 0) = 2
                Tourdon(9, 0) = 2
                Tourdon(10, 0) = 20

                Tourdon(11, 0) = 2
                Tourdon(12, 0) = 2
                Tourdon(1, 1) = 1.0
                Tourdon(2, 1) = 5
                Tourdon(3, 1) = 3
                Tourdon(4, 1) = 4
                Tourdon(5, 1) = 5
                Tourdon(6, 1) = 1
                Tourdon(7, 1) = 2
                Tourdon(8, 1) = 3
                Tourdon(9, 1) = 4

                Tourdon(10, 1) = 5
                Tourdon(11, 1) = 1
                Tourdon(12, 1) = 2

                ' typecnc_SelectedIndexChanged labels these spinners Z and X for turning, so this
                ' start point reads Z 10, X 75.
                DepaX.Value = 10
                DepaY.Value = 75
                configbox.SelectedIndex = 1
                traductionprogramme()
            End If

        Else

            ' Licensed users act only on clicks strictly inside the zone 97 to 149 by 51 to 107
            ' pixels, the same zone where MouseMove shows a hand cursor.
            If e.X > 96 And e.X < 150 And e.Y > 50 And e.Y < 108 And valdl <> 0 Then
                ' Resets the side tabs, reformats the program text and repaints the form and tabs
                ' before translating again.
                initialedit()
                REMISEENFORMEprogramme()
                Refresh()
                infomenu.Refresh()
                originemenu.Refresh()
                editmenu.Refresh()
                traductionprogramme()
            End If
        End If

    End Sub
    ''' <summary>
    ''' The advert window opens only when vérif_licence returns 0. Its Left is Me.Width minus its
    ''' own width minus 50; for example, a 1000-wide form and a 300-wide window give 650.
    ''' </summary>
    Sub obtienlicencepub()
        If vérif_licence() = 0 Then
            Dim fen As New publicen
            fen.Top = 50
            fen.Left = Me.Width - (fen.Width + 50)
            fen.Show()
        End If
    End Sub

    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
        ' Same strict rectangle as the click test in PictureBox1_MouseDown, so the hand cursor
        ' marks exactly the clickable zone.
        If e.X > 96 And e.X < 150 And e.Y > 50 And e.Y < 108 Then
            PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Else
            PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
        End If

    End Sub
    Private Sub typecnc_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles typecnc.SelectedIndexChanged
        ' If no MDI child is active, fd.Refresh fails; Resume Next lets the relabelling and the
        ' list reload still run.
        On Error Resume Next
        fd = ActiveMdiChild
        fd.Refresh()
        If typecnc.SelectedIndex = 0 Then
            Label1.Text = "Starting point:   X"
            Label2.Text = "Y"
        Else
            Label1.Text = "Starting point:   Z"
            Label2.Text = "X"

        End If
        ' Lister_config_fraisage ends by selecting the first entry, so the first configuration
        ' file of the new machine type is loaded at once.
        Lister_config_fraisage()


    End Sub

    Private Sub MenuItem30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem30.Click


    End Sub

    Private Sub MenuItem9_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' Only flips the check mark; the handler does nothing else.
        If MenuItem9.Checked = True Then
            MenuItem9.Checked = False
        Else
            MenuItem9.Checked = True
        End If

    End Sub

    Private Sub MenuItem10_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem10.Click
        If MenuItem10.Checked = True Then
            MenuItem10.Checked = False
        Else
            MenuItem10.Checked = True
        End If

    End Sub

    Private Sub CSI_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CSI.ValueChanged

        On Error Resume Next
        ' fd is the form that typecnc_SelectedIndexChanged takes from ActiveMdiChild.
        ' longueurcotvar is a third of CSI, so 9 gives 3. Resume Next skips both lines if fd is
        ' not set.
        fd.coteta = CSI.Value
        fd.longueurcotvar = CSI.Value / 3

    End Sub

    Private Sub MenuItem11_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem11.Click
        Dim helpfile1 As String

        ' langue 1 selects helpan.chm and any other value selects help.chm, both in the help
        ' folder under cheminapply.
        helpfile1 = cheminapply
        If langue = 1 Then
            helpfile1 = helpfile1 & "\help\helpan.chm"
        Else
            helpfile1 = helpfile1 & "\help\help.chm"
        End If

        ' Sets the HelpProvider's file and table-of-contents navigator for this form, then opens
        ' the same file at once.
        Helpcnc.HelpNamespace = helpfile1
        Helpcnc.SetHelpNavigator(Me, HelpNavigator.TableOfContents)

        Help.ShowHelp(Me, helpfile1)

    End Sub

    Private Sub MenuItem12_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem12.Click
        Dim f As New Apropos
        f.Show()

    End Sub

    Private Sub MenuItem14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem14.Click

        Dim f As New licensequest
        f.Show()

    End Sub

    Private Sub MenuItem15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem15.Click
        ' Hands the address to the shell, which opens it in the default browser.
        System.Diagnostics.Process.Start("http://www.simulator-vendor.example/index.htm")
    End Sub
    Private Function vérif_licence() As Short
        On Error Resume Next
        Dim MY_char As String
        Dim Sr As StreamReader
        Dim Strm As System.IO.Stream
        Dim i, licval, loki As Short
        'recherche de la licence
        'recherche de la licence
        licval = 1
        i = 1
        Dim cheminlic As String = cheminapply & "\rearprog.sto"
        Strm = File.OpenRead(cheminlic)
        Sr = New StreamReader(Strm, System.Text.Encoding.ASCII)
        Sr.BaseStream.Seek(0, SeekOrigin.Begin)
        While Sr.Peek > -1
            MY_char = Sr.ReadLine()


            ' The comparison is exact and case-sensitive; only a match sets loki to 5.
            If i = 1 Then
                Select Case MY_char
                    Case Is = "liok2304564"                'licence valable
                        loki = 5
                End Select
            End If

            If i = 2 Then
                If (loki = 5) Then
                    nomprop = LCase(MY_char)
                    Return 1
                Else
                    nomprop = " Pas de licence version demo "
                    Return 0
                End If
            End If
            i = i + 1
        End While
        '******************************************************
        Sr.Close()

    End Function


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick


        ' Polls lic on each tick and hides MenuItem13 once lic equals 1; nothing here shows it
        ' again.
        If lic = 1 Then
            MenuItem13.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Loads the same milling example as the demo, but without the licence check or the demo
    ''' header. It clears prog first and neither sets demo nor calls traductionprogramme.
    ''' </summary>
    Private Sub MenuItem16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem16.Click
        typecnc.SelectedIndex = 0
        Dim i As Short
        Dim PT2 As String = vbNewLine
        Labelprog.Text = " EXAMPLE OF MILLING "
        prog.Text = ""
        While i < 70
            prog.Text = prog.Text + ListBox1.Items(i) + PT2
            i = i + 1
        End While
        Tdon(1) = 8
        Tdon(2) = 5
        Tdon(3) = 2
        Tdon(4) = 5
        Tdon(5) = 6
        Tdon(6) = 10.25
        Tdon(7) = 12
        Tdon(8) = 16
        Tdon(9) = 20
        Tdon(10) = 22
        Tdon(11) = 23
        Tdon(12) = 35

        DepaX.Value = -20
        DepaY.Value = -20
        configbox.SelectedIndex = 1




    End Sub

    ''' <summary>
    ''' Turning counterpart of MenuItem16: it copies all of ListBox2 and seeds Tourdon and the Z/X
    ''' start point as the turning demo does, without translating.
    ''' </summary>
    Private Sub MenuItem17_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem17.Click
        typecnc.SelectedIndex = 1
        Dim i As Short
        Dim PT2 As String = vbNewLine
        prog.Text = ""
        Labelprog.Text = " EXAMPLE OF TURNING "
        While i < (ListBox2.Items.Count)

            prog.Text = prog.Text + ListBox2.Items(i) + PT2
            i = i + 1
        End While
        Tourdon(1, 0) = 4
        Tourdon(2, 0) = 30
        Tourdon(3, 0) = 4

        Tourdon(4, 0) = 2
        Tourdon(5, 0) = 20
        Tourdon(6, 0) = 2
        Tourdon(7, 0) = 2
        Tourdon(8, 0) = 2
        Tourdon(9, 0) = 2
        Tourdon(10, 0) = 20

        Tourdon(11, 0) = 2
        Tourdon(12, 0) = 2
        Tourdon(1, 1) = 1.0
        Tourdon(2, 1) = 5
        Tourdon(3, 1) = 3
        Tourdon(4, 1) = 4
        Tourdon(5, 1) = 5
        Tourdon(6, 1) = 1
        Tourdon(7, 1) = 2
        Tourdon(8, 1) = 3
        Tourdon(9, 1) = 4

        Tourdon(10, 1) = 5
        Tourdon(11, 1) = 1
        Tourdon(12, 1) = 2

        DepaX.Value = 10
        DepaY.Value = 75
        configbox.SelectedIndex = 1

    End Sub
    ''' <summary>
    ''' Fills ListBox3 with full paths and configbox with display names in parallel, so index i of
    ''' configbox matches the path at index i of ListBox3. The folder depends on typecnc.
    ''' </summary>
    Sub Lister_config_fraisage()

        Dim nom As String = cheminapply

        If typecnc.SelectedIndex = 0 Then
            nom = nom & "\configfraisage\"
        Else
            nom = nom & "\configtournage\"
        End If
        ListBox3.Items.Clear()
        configbox.Items.Clear()
        ' Any exception, such as a missing folder, is swallowed, leaving the lists with whatever
        ' was added before it.
        Try
            Dim all() As String
            Dim ficher, tablo As String
            all = Directory.GetFileSystemEntries(nom)
            For Each ficher In all

                ' Mid from Len(nom)+1 drops the folder prefix. For example,
                ' "...\configfraisage\mill.txt" gives "mill.txt"; the Replace then removes any
                ' backslash left over.
                tablo = Mid(ficher, Len(nom) + 1)
                tablo = Replace(tablo, "\", "")

                ' Keeps entries that are files, not folders, whose name contains .txt, .iso, .bmp
                ' or .emf anywhere. IndexOf is case-sensitive, so ".TXT" is skipped. Only ".txt"
                ' is stripped for display, so the other kinds keep their extension in configbox.
                If ((File.Exists(ficher)) And ((tablo.IndexOf(".txt") <> -1) Or (File.Exists(ficher)) And ((tablo.IndexOf(".iso") <> -1)) Or (File.Exists(ficher)) And ((tablo.IndexOf(".bmp") <> -1)) Or (File.Exists(ficher)) And ((tablo.IndexOf(".emf") <> -1)))) Then

                    ListBox3.Items.Add(ficher)
                    tablo = tablo.Replace(".txt", "")
                    configbox.Items.Add(tablo)
                End If
            Next
        Catch x As Exception


        End Try
        ' Items.Clear left SelectedIndex at -1, so this always raises
        ' configbox_SelectedIndexChanged and loads the first file. configbox needs at least one
        ' entry here.
        configbox.SelectedIndex = 0

    End Sub

    Private Sub configbox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles configbox.SelectedIndexChanged

        On Error Resume Next
        ' configbox.Text is the name without ".txt"; each reader adds the folder and ".txt" back.
        If typecnc.SelectedIndex = 0 Then
            lectureconfigf(configbox.Text)
        Else
            lectureconfigt(configbox.Text)
        End If

    End Sub
    ''' <summary>
    ''' Reads at most 16 lines into configfraisage(0) to configfraisage(15). It closes the stream
    ''' and leaves on the 17th. Resume Next skips failures, such as a missing file, leaving earlier
    ''' values in place.
    ''' </summary>
    Private Sub lectureconfigf(ByVal cf As String)
        On Error Resume Next
        Dim MY_char As String
        Dim Sr As StreamReader
        Dim Strm As System.IO.Stream
        Dim i As Short
        Dim cheminlic As String = cheminapply & "\configfraisage\" & cf & ".txt"
        Dim PT2 As String = vbNewLine


        Strm = File.OpenRead(cheminlic)

        Sr = New StreamReader(Strm, System.Text.Encoding.ASCII)
        Sr.BaseStream.Seek(0, SeekOrigin.Begin)
        While Sr.Peek > -1
            Dim suivant As String = Sr.Peek
            MY_char = Sr.ReadLine()
            If (i < 16) Then
                ' Commas become points so Val reads decimals: "2,5" gives 2.5. Val returns 0 for a
                ' line with no leading number.
                MY_char = Replace(MY_char, ",", ".")
                configfraisage(i) = Val(MY_char)
            Else
                Sr.Close()
                Exit Sub
            End If

            i = i + 1
        End While
        Sr.Close()

    End Sub
    ''' <summary>
    ''' Same parsing as lectureconfigf, but from the configtournage folder, and the values also go
    ''' into configfraisage. With no error handler here, failures reach
    ''' configbox_SelectedIndexChanged, whose Resume Next absorbs them.
    ''' </summary>
    Private Sub lectureconfigt(ByVal cf As String)
        Dim MY_char As String
        Dim Sr As StreamReader
        Dim Strm As System.IO.Stream
        Dim i As Short
        Dim cheminlic As String = cheminapply & "\configtournage\" & cf & ".txt"
        Dim PT2 As String = vbNewLine


        Strm = File.OpenRead(cheminlic)

        Sr = New StreamReader(Strm, System.Text.Encoding.ASCII)
        Sr.BaseStream.Seek(0, SeekOrigin.Begin)
        While Sr.Peek > -1
            Dim suivant As String = Sr.Peek
            MY_char = Sr.ReadLine()
            If (i < 16) Then
                MY_char = Replace(MY_char, ",", ".")
                configfraisage(i) = Val(MY_char)
            Else
                Sr.Close()
                Exit Sub
            End If

            i = i + 1
        End While
        Sr.Close()

    End Sub

    Private Sub Timeredit_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timeredit.Tick
        ' Each tick widens the panel by 30 pixels while it is under 200. Starting from 1 (set by
        ' initialedit), seven ticks reach 211 and growth stops. editmenu stays on the panel's
        ' right edge.
        If editfeuil.Width < 200 Then

            editfeuil.Width = editfeuil.Width + 30
            editmenu.Left = editfeuil.Left + editfeuil.Width
        End If
    End Sub

    Private Sub editmenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles editmenu.Click

        ' A first click starts the slide and hides the other two tabs; a second click closes it
        ' through initialedit. fd must refer to a form, because its Timertraject is stopped on
        ' every click.
        If Timeredit.Enabled = False Then
            Timeredit.Enabled = True
            editfeuil.Visible = True
            originemenu.Visible = False
            infomenu.Visible = False
        Else
            Timeredit.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False

    End Sub
    ''' <summary>
    ''' Stacks the three tabs to the right of Panel1, 10 pixels below its top, each under the
    ''' previous one. It collapses the three panels to width 1, hidden at editmenu's position, so
    ''' each slide starts from the same place. Timers are stopped both before and after the layout.
    ''' </summary>
    Private Sub initialedit()
        Timerorig.Enabled = False
        Timerinfo.Enabled = False
        Timeredit.Enabled = False

        editmenu.Left = Panel1.Left + Panel1.Width + 1
        editmenu.Top = Panel1.Top + 10
        editmenu.Visible = True
        originemenu.Left = editmenu.Left
        originemenu.Top = editmenu.Top + editmenu.Height
        originemenu.Visible = True
        infomenu.Left = originemenu.Left
        infomenu.Top = originemenu.Top + originemenu.Height
        infomenu.Visible = True

        editfeuil.Left = editmenu.Left
        editfeuil.Top = editmenu.Top
        editfeuil.Visible = False


        editfeuil.Width = 1
        origifeuil.Left = editmenu.Left
        origifeuil.Top = editmenu.Top
        origifeuil.Visible = False


        origifeuil.Width = 1
        infofeuil.Left = editmenu.Left
        infofeuil.Top = editmenu.Top
        infofeuil.Visible = False


        infofeuil.Width = 1
        Timerorig.Enabled = False
        Timerinfo.Enabled = False
        Timeredit.Enabled = False

        Refresh()
        infomenu.Refresh()
        originemenu.Refresh()
        editmenu.Refresh()

    End Sub

    Private Sub Timerorig_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timerorig.Tick
        If origifeuil.Width < 200 Then

            origifeuil.Width = origifeuil.Width + 30
            originemenu.Left = origifeuil.Left + origifeuil.Width
        End If
    End Sub

    Private Sub originemenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles originemenu.Click
        If Timerorig.Enabled = False Then
            Timerorig.Enabled = True
            origifeuil.Visible = True
            editmenu.Visible = False
            infomenu.Visible = False
        Else
            Timerorig.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False

    End Sub

    Private Sub Timerinfo_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timerinfo.Tick
        If infofeuil.Width < 200 Then

            infofeuil.Width = infofeuil.Width + 30
            infomenu.Left = infofeuil.Left + infofeuil.Width
        End If
    End Sub

    Private Sub infomenu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles infomenu.Click
        If Timerinfo.Enabled = False Then
            Timerinfo.Enabled = True
            infofeuil.Visible = True
            editmenu.Visible = False
            originemenu.Visible = False
        Else
            Timerinfo.Enabled = False
            initialedit()
        End If
        fd.Timertraject.Enabled = False

    End Sub
    ''' <summary>
    ''' With outilnum 3, the block reads "G40 G80 G17 G0", "M6 T3 D3" and "M3 S1000 M8", one per
    ''' line. When configfraisage(13) is 1, "G43 H3 Z100" is added. The result replaces Textm6, and
    ''' Button1 appends it to prog.
    ''' </summary>
    Private Sub génèreoutilchang()
        Dim outil As String = outilnum.Value
        Dim textouil As String


        Dim PT2 As String = vbNewLine 'passe ligne
        textouil = "G40 G80 G17 G0" & PT2
        textouil = textouil & "M6 T" & outil & " D" & outil & PT2
        textouil = textouil & "M3 S1000 M8" & PT2
        If configfraisage(13) = 1 Then
            textouil = textouil & "G43 H" & outil & " Z100" & PT2
        End If
        Textm6.Text = textouil
    End Sub
    Private Sub génèrepercagechange()
        Dim prof As String = Me.prof.Value
        Dim ER As String = remo.Value
        Dim textouil As String
        Dim PT2 As String = vbNewLine 'passe ligne
        ' With prof -10 and remo 2 this gives "G81 Z-10 ER2 F100" plus a line break.
        textouil = "G81 Z" & prof & " ER" & ER & " F100" & PT2
        Textm6.Text = textouil

    End Sub
    Private Sub génèrepercagechange2()
        Dim prof As String = prof2.Value
        Dim ER As String = ER2.Value
        Dim P As String = passe2.Value
        Dim textouil As String
        Dim PT2 As String = vbNewLine 'passe ligne
        ' Same as the G81 block, with the P word taken from passe2; for example "G83 Z-20 ER2 P5
        ' F100".
        textouil = "G83 Z" & prof & " ER" & ER & " P" & P & " F100" & PT2
        Textm6.Text = textouil

    End Sub

    Private Sub editionbox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles editionbox.SelectedIndexChanged
        ' Index 0 shows the tool-change group, 1 the G81 group and 2 the G83 group, and each
        ' regenerates its snippet so Textm6 matches the visible group.
        If editionbox.SelectedIndex = 0 Then
            GroupBox1.Visible = True
            GroupBox2.Visible = False
            GroupBox3.Visible = False
            génèreoutilchang()

        End If
        If editionbox.SelectedIndex = 1 Then
            GroupBox1.Visible = False
            GroupBox2.Visible = True
            GroupBox3.Visible = False
            génèrepercagechange()
        End If
        If editionbox.SelectedIndex = 2 Then
            GroupBox1.Visible = False
            GroupBox3.Visible = True
            GroupBox2.Visible = False
            génèrepercagechange2()
        End If

    End Sub

    ''' <summary>
    ''' Each spinner regenerates only the snippet it feeds, rewriting Textm6 at once.
    ''' </summary>
    Private Sub outilnum_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles outilnum.ValueChanged
        génèreoutilchang()

    End Sub

    Private Sub prof_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prof.ValueChanged
        génèrepercagechange()

    End Sub

    Private Sub remo_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles remo.ValueChanged
        génèrepercagechange()
    End Sub
    '*******************************************************************************

    Private Sub prof2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles prof2.ValueChanged
        génèrepercagechange2()


    End Sub

    Private Sub ER2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ER2.ValueChanged
        génèrepercagechange2()


    End Sub

    Private Sub passe2_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles passe2.ValueChanged
        génèrepercagechange2()


    End Sub
    '*****************FIN DE L'EVOLUTIONS**********************

    Private Sub MenuItem18_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem18.Click
        ' Shows Panel2 and copies the 16 loaded configuration values into V0 to V15.
        Panel2.Visible = True
        V0.Text = configfraisage(0)
        V1.Text = configfraisage(1)
        V2.Text = configfraisage(2)
        V3.Text = configfraisage(3)
        V4.Text = configfraisage(4)
        V5.Text = configfraisage(5)
        V6.Text = configfraisage(6)
        V7.Text = configfraisage(7)
        V8.Text = configfraisage(8)
        V9.Text = configfraisage(9)
        V10.Text = configfraisage(10)
        V11.Text = configfraisage(11)
        V12.Text = configfraisage(12)
        V13.Text = configfraisage(13)
        V14.Text = configfraisage(14)
        V15.Text = configfraisage(15)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Hides Panel2 and writes the same 16 values into V0 to V15 again.
        Panel2.Visible = False
        V0.Text = configfraisage(0)
        V1.Text = configfraisage(1)
        V2.Text = configfraisage(2)
        V3.Text = configfraisage(3)
        V4.Text = configfraisage(4)
        V5.Text = configfraisage(5)
        V6.Text = configfraisage(6)
        V7.Text = configfraisage(7)
        V8.Text = configfraisage(8)
        V9.Text = configfraisage(9)
        V10.Text = configfraisage(10)
        V11.Text = configfraisage(11)
        V12.Text = configfraisage(12)
        V13.Text = configfraisage(13)
        V14.Text = configfraisage(14)
        V15.Text = configfraisage(15)

    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click

    End Sub

    Private Sub MenuItem20_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem20.Click
        ' Passes this form to the configuration editor.
        Dim f As New configfraisageform(Me)
        f.Show()

    End Sub

    Private Sub fois1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois1.Click
        ' similzoom takes 1, 10 or 15 from the three items, which act as a radio group with
        ' exactly one checked.
        similzoom = 1
        fois1.Checked = True
        fois10.Checked = False
        fois100.Checked = False
    End Sub

    Private Sub fois10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois10.Click
        similzoom = 10
        fois1.Checked = False
        fois10.Checked = True
        fois100.Checked = False
    End Sub

    Private Sub fois100_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles fois100.Click
        similzoom = 15
        fois1.Checked = False
        fois10.Checked = False
        fois100.Checked = True
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Appends the current snippet to the end of prog; every snippet already ends with a line
        ' break.
        prog.Text = prog.Text & Textm6.Text
    End Sub

    Private Sub originebox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles originebox.SelectedIndexChanged
        ' Setting each Gdec value raises ValueChanged and calls enregorigine. The flag stops it
        ' from writing a half-loaded row, such as the new X with the old Y and Z, into G55G59.
        stopenregorigin = 1
        Gdecx.Value = G55G59(originebox.SelectedIndex, 0)
        Gdecy.Value = G55G59(originebox.SelectedIndex, 1)
        Gdecz.Value = G55G59(originebox.SelectedIndex, 2)

        stopenregorigin = 0


    End Sub
    ''' <summary>
    ''' Writes the three spinners into the G55G59 row picked by originebox (columns 0, 1 and 2 for
    ''' X, Y and Z), except while originebox_SelectedIndexChanged is loading.
    ''' </summary>
    Private Sub enregorigine()
        If stopenregorigin = 0 Then

            G55G59(originebox.SelectedIndex, 0) = Gdecx.Value
            G55G59(originebox.SelectedIndex, 1) = Gdecy.Value
            G55G59(originebox.SelectedIndex, 2) = Gdecz.Value


        End If
    End Sub

    Private Sub Gdecx_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecx.ValueChanged
        enregorigine()
    End Sub

    Private Sub Gdecy_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecy.ValueChanged
        enregorigine()
    End Sub

    Private Sub Gdecz_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Gdecz.ValueChanged
        enregorigine()
    End Sub



    ''' <summary>
    ''' Also saves when X or Y loses focus; Gdecz saves only through ValueChanged.
    ''' </summary>
    Private Sub Gdecx_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gdecx.LostFocus
        enregorigine()
    End Sub

    Private Sub Gdecy_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Gdecy.LostFocus
        enregorigine()
    End Sub

End Class
End Namespace
