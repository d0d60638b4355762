' Turns the G-code text in the program editor into drawing trajectories for the simulator.
' traductionProgramme is the entry point. It checks the text, loads the machine configuration
' dictionary and resets the drawing. It then either passes the whole text to an external
' Heidenhain, lathe or milling engine and transfers that engine's entities, or walks the text line
' by line, sending each non-blank line to GenereProgDes. traductionG77 and traductionM98 rescan
' the same prog.Text to replay one subroutine block through GenereProgDes. AfficheRecentFile fills
' a panel with recent-file entries, and InitVariables resets the shared state that the
' line-by-line path relies on.
Imports System.IO
Imports SIMUL_CNC.ArcParams
Imports SIMUL_CNC.ModuleGlobal
Imports SIMUL_CNC.ModuleTrajectoire
Imports SIMUL_CNC.FormPrincipale
Imports SIMUL_CNC.ModuleStructure
Imports System.Linq
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Math
Imports WykobiToSimul

Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

#Region "Declaration des Variables"
    ''' <summary>
    ''' When True, AfficheRecentFile does nothing at all.
    ''' </summary>
    Friend FromLanroVelFAO As Boolean

#End Region

#Region "Traduction sous-programme appel (G77)"
    ''' <summary>
    ''' Replays every line from the one containing "N"&amp;ND through the one containing "N"&amp;NF.
    ''' For ND=10 and NF=30 it looks for "N10" and "N30". Lines containing G77 or G64 never count as
    ''' start or end markers.
    ''' </summary>
    Friend Sub traductionG77(ByVal ND As Integer, ByVal NF As Integer)
        Dim debutm As String
        Dim n0, n2, NT, x As Integer
        Dim lign, textp As String
        Dim passag As Short
        Dim ND3, NF3 As String

        lignep1 = lignep2

        x = 0
        n0 = 0
        NT = 0
        passag = 0

        debutm = Chr(13) & Chr(10) '-objet separant les lignes de programme

        ' The extra CRLF terminates the last line, so the separator search also yields it.
        textp = prog.Text & debutm

        ND3 = "N" & CType(ND, String) ' numero de ligne de debut de recherche de code   
        NF3 = "N" & CType(NF, String) ' numero de ligne de fin de recherche de code 

        n0 = 0
        NT = 0
        n2 = Len(textp)
        ' A reversed or one-line range returns before any scanning.
        If ND >= NF Then Exit Sub

        ' x is not advanced here, so the loop ends only when no separator remains or when the end
        ' line is reached.
        While (x < n2)
            n0 = NT
            NT = textp.IndexOf(debutm, NT + 1)
            If NT < 0 Then Exit While
            ' Each slice runs from the previous separator up to and including this line's CR.
            ' After the first line, the slice also starts with the previous separator's LF.
            lign = Mid(textp, n0 + 1, (NT + 1 - n0))
            lign = LTrim(lign)
            If lign.IndexOf(ND3) >= 0 And lign.IndexOf("G77") = -1 And lign.IndexOf("G64") = -1 Then
                passag = 1 'debut du sous-programme trouvé
            End If
            ' Once the start line is found, every following line is translated and appended to
            ' variablebox, including the start and end lines.
            If passag <> 0 Then
                GenereProgDes(lign) 'creation du programme annexe au format descarte
                variablebox.Text = variablebox.Text & lign & debutm
            End If
            ' Requiring passag = 1 means an NF line that appears before the start line is ignored.
            If lign.IndexOf(NF3) >= 0 And lign.IndexOf("G77") = -1 And lign.IndexOf("G64") = -1 And passag = 1 Then 'test sur le bon N° de ligne programme
                Exit While 'fin du sous-programme trouvé
            End If
            NT = NT + 1
        End While
    End Sub
#End Region

#Region "Traduction M98 ( Sous-programme externe)"
    'M98 P6 sous programme d' appel
    Friend Sub traductionM98(ByVal P As Short)
        ' Any runtime error in this routine, including one raised inside GenereProgDes, is
        ' skipped, and execution continues at the next statement.
        On Error Resume Next
        Dim debutm As String
        Dim n0, n2, NT, x As Integer
        Dim lign, textp As String
        Dim passag As Short
        Dim O7, O7a, O7b, O7c, O7d As String

        lignep1 = lignep2

        x = 0
        n0 = 0
        NT = 0
        passag = 0

        debutm = Chr(13) & Chr(10) '-objet separant les lignes de programme

        textp = prog.Text & debutm

        ' For P=6 the accepted headers are "O6", "O06", ":6" and ":06".
        O7 = CType(P, String)
        O7 = "O" & O7

        O7b = CType(P, String)
        O7b = "O0" & O7b

        O7a = CType(P, String)
        O7a = ":" & O7a


        O7c = CType(P, String)
        O7c = ":0" & O7c

        ' The block ends at the first M99 found after the header.
        O7d = "M99"

        n0 = 0
        NT = 0
        n2 = Len(textp)

        While (x < n2)
            n0 = NT
            NT = textp.IndexOf(debutm, NT + 1)
            ' If the text runs out before M99, the routine returns after whatever lines were
            ' already replayed.
            If NT < 0 Then
                Exit Sub
            End If
            lign = Mid(textp, n0 + 1, (NT + 1 - n0))
            lign = LTrim(lign)
            ' ContientEntete rejects a header followed by a digit, so "O6" does not match "O60".
            If ContientEntete(lign, O7) Or ContientEntete(lign, O7b) Or ContientEntete(lign, O7a) Or ContientEntete(lign, O7c) Then
                passag = 1 'debut du sous-programme trouvé
            End If
            If passag <> 0 Then
                GenereProgDes(lign) 'creation du programme annexe au format descarte
            End If
            ' Unlike G77, lines replayed here are not appended to variablebox.
            If lign.IndexOf(O7d) >= 0 And passag = 1 Then 'test sur le bon N° de ligne programme
                Exit While 'fin du sous-programme trouvé
            End If
            NT = NT + 1
            x = x + 1
        End While
    End Sub

    ''' <summary>
    ''' Returns True if any occurrence of entete ends the line or is followed by a non-digit. In
    ''' "O61 O6 X0", the first "O6" is followed by '1' and is skipped, while the second is followed
    ''' by a space, so the result is True.
    ''' </summary>
    Private Function ContientEntete(ByVal lign As String, ByVal entete As String) As Boolean
        Dim p As Integer = lign.IndexOf(entete)
        While p >= 0
            Dim fin As Integer = p + entete.Length
            If fin >= lign.Length OrElse Not Char.IsDigit(lign(fin)) Then Return True
            p = lign.IndexOf(entete, p + 1)
        End While
        Return False
    End Function
#End Region

#Region "Affichage des derniers fichiers lu"
    Friend Sub AfficheRecentFile()
        Dim n As Integer
        Dim a As Integer
        Dim fi As RecentFile

        ' Work is done only after OpenParam, and only if NbRecentFile is positive.
        If FromLanroVelFAO = False Then
            OpenParam()
            If NbRecentFile <= 0 Then
                Exit Sub
            End If

            ' The panel takes the form width minus the side panel and a 100-pixel margin, and is
            ' never narrower than 500.
            PanelRecentFile.Width = Me.Width - (PanelContains.Width + 100)
            If PanelRecentFile.Width < 500 Then PanelRecentFile.Width = 500
            PanelRecentFile.Height = 500
            PanelRecentFile.Top = 45
            PanelRecentFile.Visible = True
            PanelRecentFile.BorderStyle = BorderStyle.None
            ' Entries are stacked downward from y=25, with a 5-pixel gap between them.
            a = 25
            For n = 0 To NbRecentFile - 1
                ' Slots with an empty name or an empty path are skipped without leaving a gap.
                If FileName(n) <> "" And FileRecents(n) <> "" Then
                    fi = New RecentFile(Me)
                    fi.Top = a
                    fi.NomFile.Text = FileName(n)
                    fi.PathFile.Text = FileRecents(n)
                    ' The short form is the first 15 characters of the path, then "...", then
                    ' Nomfichier of the path.
                    fi.ShortPathFile.Text = Mid(FileRecents(n), 1, 15) & "..." & Nomfichier(FileRecents(n))
                    fi.LabelType.Text = TypeOfFile(n)
                    fi.LabelConfig.Text = ConfigOfFile(n)
                    fi.LabelDate.Text = FileDate(n)
                    PanelRecentFile.Controls.Add(fi)
                    a = a + fi.Height + 5
                End If
            Next
        End If
    End Sub
#End Region 'Objet Recent File

#Region "initialisation  des  VARIABLES"
    ''' <summary>
    ''' Resets counters, offsets, error flags and the progr defaults before a line-by-line
    ''' translation. formappar is cleared here, so the error window can appear again on the next
    ''' run.
    ''' </summary>
    Friend Sub InitVariables()

        ReadVariables = New LectureVariables
        Messages = ""

        'variables utilisees

        Stopdesin = 1
        Xdec = 0 : Ydec = 0 : Zdec = 0
        distancet = 0
        timet = 0
        changeoutil = 0
        progr.ABSOLUE = 90
        progr.PERCAGE = 80
        progr.OUTIL = 0
        progr.CORRECTION = 40
        progr.F = 1
        progr.S = 100
        stoppro = 0
        trajectprogress = 0
        formappar = 0

    End Sub
#End Region

#Region "LANCER la traduction"
    Friend Sub traductionProgramme(Optional ByVal draw As Boolean = False)
        ' With machine type index 4, nothing is translated.
        If typecnc2.SelectedIndex <> 4 Then
            ' The text of LabelPointToPoint is used as the message when the line limit is reached.
            If nblignes >= limitlignes Then
                MessageBox.Show(LabelPointToPoint.Text, "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' The last test alone rejects any text made only of spaces, which covers the three
            ' literal checks before it.
            If prog.Text = "" Or prog.Text = " " Or prog.Text = "  " Or Trim(Replace(prog.Text, " ", "")) = "" Then
                MessageBox.Show("No program !!", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            Dim sub1 As String = ""
            ' Subroutine text is appended to the program for both the engine paths and the
            ' line-by-line path.
            If subProgramme = 1 Then
                sub1 = LoadAllSubRoutine(Labelprog.Text)
            End If

            ' ListBox3 and configbox are read with the same index, so the two lists must stay in
            ' the same order.
            DicoCNC = charge_data_cnc(ListBox3.Items(configbox.SelectedIndex))

            appliqueFD()
            fd.Close()
            NEWdessin()
            appliqueFD()
            ' The engine paths read progaffich.Text, while the line-by-line path reads prog.Text.
            Dim ImportProg As String = progaffich.Text
            Dim CheckAutoGCode As Boolean = False

            ' A true CheckAutoGCode entry sends any configuration down the AUTO - GCODE engine
            ' path.
            If DicoCNC.Contains("CheckAutoGCode") Then
                CheckAutoGCode = CBool(DicoCNC("CheckAutoGCode").ToString)
            End If


            If configbox.Text = "HEIDENHAIN CODE" Then
                Dim sign As String = Chr(13) & Chr(10)
                Dim totalprogHeid As String = ImportProg + sub1
                ' Mixed line endings become CRLF without doubling. For example, "a\r\nb\nc"
                ' becomes "a\nb\nc" and then "a\r\nb\r\nc".
                totalprogHeid = totalprogHeid.Replace(sign, Chr(10))
                totalprogHeid = totalprogHeid.Replace(Chr(10), sign)
                ' For any other machine type, a Heidenhain configuration falls through to the
                ' later checks.
                If typecnc2.SelectedIndex = 0 Then

                    Dim ii As Integer
                    Dim tailletoolfactor As Single
                    ' Each of the 40 tool sizes is half of FormG.Tdon times the zoom; a Tdon of 10
                    ' at zoom 2 gives 10.
                    For ii = 0 To 40 - 1
                        tailletoolfactor = (FormG.Tdon(ii) / 2) * similzoom
                        TailleToolType(ii) = tailletoolfactor
                    Next

                    Dim engine As New HEIDENHAIN_CNC.CEngineMillingHeidenhain(totalprogHeid, fd.Dessin_image.Width, fd.Dessin_image.Height, 10)

                    TransfertEngineToOld.TransfertHEIDENHAINMillingToSimul(engine, engine.Entitys, fd)

                    FormG.runAnim()

                    fd.evolutraject = 0
                    fd.zoomEtendu()
                    ' The trajectory timer starts only when tool simulation is checked and no
                    ' plain draw was requested; otherwise obtienlicencepub runs.
                    If simuloutil.Checked = True And draw = False Then
                        fd.Timertraject.Enabled = True
                    Else
                        obtienlicencepub()
                    End If

                    startstop.Enabled = True
                    Exit Sub
                End If
            End If

            If configbox.Text = "AUTO - GCODE" Or CheckAutoGCode = True Then
                Dim sign As String = Chr(13) & Chr(10)
                Dim totalprogHeid As String = ImportProg + sub1
                totalprogHeid = totalprogHeid.Replace(sign, Chr(10))
                totalprogHeid = totalprogHeid.Replace(Chr(10), sign)
                ' The lathe engine is used for index 1 and the milling engine for index 0. Other
                ' indexes fall through to the line-by-line path.
                If typecnc2.SelectedIndex = 1 Then
                    Dim engine As New FAST_CNC_Lathe.CEngineLathe(totalprogHeid, fd.Dessin_image.Width, fd.Dessin_image.Height, 10, False)

                    TransfertEngineToOld.TransfertLatheToSimul(engine, engine.Entitys, fd)

                    FormG.runAnim()

                    fd.evolutraject = 0
                    fd.zoomEtendu()
                    If simuloutil.Checked = True And draw = False Then
                        fd.Timertraject.Enabled = True
                    Else
                        obtienlicencepub()
                    End If

                    startstop.Enabled = True
                    Exit Sub
                End If

                If typecnc2.SelectedIndex = 0 Then
                    ' The W/R reformatting is applied only before the milling engine.
                    totalprogHeid = REMISEENFORME_W_R(totalprogHeid)
                    Dim ii As Integer
                    Dim tailletoolfactor As Single
                    For ii = 0 To 40 - 1
                        tailletoolfactor = (FormG.Tdon(ii) / 2) * similzoom
                        TailleToolType(ii) = tailletoolfactor
                    Next

                    Dim engine As New FAST_CNC_Milling.CEngineMilling(totalprogHeid, fd.Dessin_image.Width, fd.Dessin_image.Height, 10)

                    TransfertEngineToOld.TransfertMillingToSimul(engine, engine.Entitys, fd)

                    FormG.runAnim()

                    fd.evolutraject = 0
                    fd.zoomEtendu()
                    If simuloutil.Checked = True And draw = False Then
                        fd.Timertraject.Enabled = True
                    Else
                        obtienlicencepub()
                    End If

                    startstop.Enabled = True
                    Exit Sub
                End If
            End If

            Dim n2, NT, donc As Long
            Dim textp, lign As String
            Dim K, i As Integer
            Dim NbLigne As Integer

            InitVariables()
            OPER = 0 'programme en cours

            Dim debutm As String = Chr(13) & Chr(10) '-objet separant les lignes de programme
            ' prog.Text is replaced by the reformatted text with subroutines included, and
            ' traductionG77 and traductionM98 later rescan this replaced text.
            prog.Text = REMISEENFORMEprogramme(prog.Text & sub1)

            textp = REMISEENFORME_W_R(prog.Text)

            'recherche le  "M30  fin de programme"
            donc = textp.IndexOf(DicoCNC("finprog").ToString)

            ' The starting target comes from the two position boxes, with Z fixed at 150.
            GlobalTargetPoint.X = Val(depax.Text)
            GlobalTargetPoint.Y = Val(depay.Text)
            GlobalTargetPoint.Z = 150

            n2 = textp.Length 'longueur du programme

            K = 0
            i = 0
            NT = 0

            Me.progr.g17g18g19 = 0

            If typecnc2.SelectedIndex = 2 Then
                Tdon(1) = 1 : Me.progr.T = 1 'par defaut la valeur du porte outil sera 1
            End If
            NbLigne = 0
            While (NT < n2)

                ' When the G79 flag is set, traductionG79 returns the position from which scanning
                ' resumes, and the flag is then cleared.
                If sautG79 = 79 Then
                    i = traductionG79()
                    sautG79 = 0
                End If

                K = i
                ' IndexOf throws if the start index passes the end of the text, for example after
                ' a G79 jump; that case is treated as end of program.
                Try
                    i = textp.IndexOf(debutm, i + 1)
                Catch ex As Exception
                    i = -1
                End Try


                If i < 0 Then
                    Exit While
                End If
                ' Scanning stops as soon as stoppro is 1, and the error window is shown below.
                If stoppro = 1 Then
                    Exit While
                End If
                lign = Mid(textp, K + 1, (i + 1 - K))
                lign = LTrim(lign)
                ' Moving past the CR makes the next slice begin at its LF.
                i = i + 1
                NbLigne += 1
                ' LigneEnCours counts every line, blank ones included.
                LigneEnCours = NbLigne

                ' Only lines that renvoielignevide reports as non-blank are shown in variablebox
                ' and translated.
                If renvoielignevide(lign) = 0 Then
                    variablebox.Text = variablebox.Text & lign & debutm
                    GenereProgDes(lign)
                End If
            End While

            ' For machine type index 3, the profile is doubled once all lines are translated.
            If typecnc2.SelectedIndex = 3 Then
                fd.DoubleProfil()
            End If

            If stoppro = 1 Then
                ' formappar keeps the error window from opening more than once per run.
                If formappar = 0 Then
                    Dim formError As New formerreur
                    formError.Show()
                    formappar = 1
                End If
            Else
                Stopdesin = 0

                ' The stop point is recorded before the three padding entries are added, so
                ' playback ends at the last real move.
                fd.evolutrajectstop = trajectprogress
                fd.zoomEtendu()

                'on ajoute 3 positions pour remonter en fin de traject et avoir toute la hauteur de piece
                fd.ligneencours_st(trajectprogress) = ""
                trajectprogress += 1
                fd.ligneencours_st(trajectprogress) = ""
                trajectprogress += 1
                fd.ligneencours_st(trajectprogress) = ""
                trajectprogress += 1
                ' Playback starts again from the first trajectory point.
                fd.evolutraject = 0
                If simuloutil.Checked = True And draw = False Then
                    fd.Timertraject.Enabled = True
                Else
                    obtienlicencepub()
                End If

                startstop.Enabled = True
            End If
        End If
    End Sub
#End Region '#Region "LANCER la traduction"
End Class
End Namespace
