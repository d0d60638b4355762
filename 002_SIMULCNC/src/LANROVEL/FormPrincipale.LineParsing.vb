' Parses one line of a CNC part program into the lignep1 record, then hands that record to the
' simulation routines. génèreprogdes cleans the text and splits it on spaces into words. It sets
' fields of lignep1, progr and module-level offsets from the first letter of each word, and reads
' the axes differently for milling (typecnc index 0) and lathe (index 1). lignep2 holds the
' previous block for the relative-to-absolute arc centre conversion. The stoppro flag gates
' everything: 1 means an error stop, 2 means the program end was reached, and each handler runs
' only while it is 0.
Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    Private Sub génèreprogdes(ByVal p As String)

        ' Any runtime error, such as CShort on a malformed word, is skipped and execution
        ' continues with the next statement, so the field that word targets keeps its previous
        ' value.
        On Error Resume Next


        'Variable utilisée comme compteur ou magasin
        Dim A As Short
        ' compteur is never changed, so compteur < b stays true and the loop ends only through E =
        ' 1 or an Exit Sub.
        Dim compteur As Short
        Dim point As Short
        Dim C As String
        Dim X As Short
        Dim b As Short

        Dim E As Short
        Dim centre As Short
        Dim LL As String
        Dim ligne As String
        Dim retour As String

        ' stoppro = 1 is an error stop. formerreur opens only while formappar is 0, and formappar
        ' is then set, so repeated calls show it once; the block is not parsed.
        If stoppro = 1 Then
            If formappar = 0 Then
                Dim form10 As New formerreur
                form10.Show()
                formappar = 1
            End If

            Exit Sub
        End If
        ' stoppro = 2 marks that the end-of-program code was met, and later blocks are ignored
        ' silently.
        If stoppro = 2 Then Exit Sub

        ''position '''pour retour G77
        lignep2.X = lignep1.X
        ' lignep2 is assigned from lignep1 before lignep1 is reset, and its X and Y are read after
        ' the loop as the previous block's position.
        lignep2 = lignep1
        OPER = OPER + 1

        ' Perreur receives the raw block text before any cleanup.
        Perreur = p
        retour = Chr(13) & Chr(10)
        'Elimine les double espace
        p = Replace(p, "  ", " ")
        'Elimine les retours à la ligne
        p = Replace(p, retour, "")
        ' Lone line feeds are removed as well as CR-LF pairs.
        p = Replace(p, Chr(10), "")
        'Elimine les expaces non significatives
        p = LTrim(p)
        'stocke en C la longueur de la chaine p
        C = CStr(p.Length)
        '''''''''''''''''''''''''''''''''''''''
        '*****************cadrage programme
        ''''''''''''''''''''''''''''''''''''''
        ligne = p
        b = 10
        point = 0
        ' Words are cut with 1-based Mid and 0-based IndexOf, and IndexOf + 1 is the 1-based
        ' position of the next space. For "G01 X10 Y5", point 1 gives A = 4 and LL = Mid(ligne, 1,
        ' 3) = "G01". A then becomes 5, the next search gives A = 8 and LL = "X10". When no space
        ' remains, IndexOf returns -1, A becomes 0 and is replaced by the length, and E = 1 ends
        ' the loop after that word.
        A = 1
        ' The value -1 for G, PERCAGE and Gtournage, and -0.001 for the coordinate and parameter
        ' fields, mark "not given on this block". The arc check after the loop tests for -0.001.
        lignep1.G = -1

        lignep1.X = -0.001
        lignep1.Y = -0.001
        lignep1.Z = -0.001
        lignep1.R = -0.001
        lignep1.I = -0.001
        lignep1.j = -0.001
        lignep1.EB = -0.001
        lignep1.ER = -0.001
        lignep1.EF = -0.001
        lignep1.P = -0.001
        lignep1.Q = -0.001
        ' pocheg45, pocheg87 and M98 are not reset here, so they carry over from earlier blocks
        ' until cleared. The pocket flags are cleared after traiteg45 runs.
        lignep1.T = 0
        lignep1.M6 = 0
        lignep1.M3 = 0
        lignep1.PERCAGE = -1
        lignep1.RETOURG77 = 0
        lignep1.ND = 0
        lignep1.NF = 0
        lignep1.Gtournage = -1
        lignep1.M98L = 1
        lignep1.pocheg45r = 0
        lignep1.Appeldecycleg79 = 0
        lignep1.decalageorigine = 0
        'boucle principale de traitement
        While compteur < b
            'incrémente point qui mémorise la position
            '                         du précedent blanc
            point = A
            'incrémente A et recherche la position du blanc
            '                               suivant
            A = ligne.IndexOf(" ", A) + 1
            'le blanc n'existe pas
            If A < 0 Then Exit While
            'ligne entierement effectuée
            If A = 0 Then A = p.Length : E = 1
            'récupère la signification si le blanc existe
            LL = Mid(ligne, point, A - point)
            'Trace si ne commentaire
            If (Mid(LL, 1, 1)) = "(" Then
                ' A word beginning with "(" opens a comment. X stays 1 and every following word is
                ' skipped until a word beginning with ")". X is a local, so each call starts
                ' outside a comment.
                X = 1
            End If
            ' The ")" word clears X and then falls through the Select without matching any letter.
            If (Mid(LL, 1, 1)) = ")" Then
                X = 0
            End If
            If X = 0 Then


                ' Dispatch is on the word's first letter, and words are read left to right. A mode
                ' word (G45, G87, G79, G52, G77, G64, M98) must therefore come before the words it
                ' changes on the same block.
                Select Case Mid(LL, 1, 1)
                    Case "G"
                        ' Val of the digits selects the case, so "G01" and "G1" both give 1.
                        Select Case Val(Mid(LL, 2))
                            Case 0, 1, 2, 3
                                lignep1.G = CShort(Mid(LL, 2))
                            Case 90, 91
                                ' G90/G91 and G40–G42 go to progr and hold for later blocks, while
                                ' motion and cycle codes go to the per-block lignep1.
                                progr.ABSOLUE = Val(Mid(LL, 2))
                            Case 80, 81, 82, 83, 84, 85, 86, 88, 89
                                lignep1.PERCAGE = Val(Mid(LL, 2))
                            Case 87
                                ' With option 8 set, G87 is a pocket whose size comes from the X,
                                ' Y and R words. Otherwise it is stored as a drilling cycle
                                ' number, like G81.
                                If configfraisage(8) = 1 Then
                                    lignep1.pocheg87 = 87
                                Else
                                    lignep1.PERCAGE = Val(Mid(LL, 2))
                                End If
                            Case 52
                                ' With option 11 set, G52 turns the X, Y and Z words of this block
                                ' into the offsets Xdec, Ydec and Zdec. g52actif then stops a
                                ' later G54 from zeroing them.
                                If configfraisage(11) = 1 Then
                                    lignep1.decalageorigine = 1
                                    g52actif = 1
                                End If
                            Case 54
                                If configfraisage(12) = 1 Then
                                    If g52actif = 0 Then
                                        Xdec = 0
                                        Ydec = 0
                                        Zdec = 0
                                    End If
                                End If

                            Case 55
                                If configfraisage(12) = 1 Then
                                    ' G55 to G59 load rows 0 to 4 of G55G59, with columns X, Y and
                                    ' Z. For example, G57 reads row 2.
                                    Xdec = G55G59(0, 0)
                                    Ydec = G55G59(0, 1)
                                    Zdec = G55G59(0, 2)
                                End If

                            Case 56
                                If configfraisage(12) = 1 Then
                                    Xdec = G55G59(1, 0)
                                    Ydec = G55G59(1, 1)
                                    Zdec = G55G59(1, 2)
                                End If

                            Case 57
                                If configfraisage(12) = 1 Then
                                    Xdec = G55G59(2, 0)
                                    Ydec = G55G59(2, 1)
                                    Zdec = G55G59(2, 2)
                                End If

                            Case 58
                                If configfraisage(12) = 1 Then
                                    Xdec = G55G59(3, 0)
                                    Ydec = G55G59(3, 1)
                                    Zdec = G55G59(3, 2)
                                End If

                            Case 59
                                If configfraisage(12) = 1 Then
                                    Xdec = G55G59(4, 0)
                                    Ydec = G55G59(4, 1)
                                    Zdec = G55G59(4, 2)
                                End If

                            Case 42, 41, 40
                                progr.CORRECTION = Val(Mid(LL, 2))
                            Case 77
                                If configfraisage(3) = 1 Then
                                    ' Once the G77 marker is set, the N words that follow fill ND
                                    ' and NF.
                                    lignep1.RETOURG77 = 77
                                End If
                            Case 79
                                If configfraisage(4) = 1 Then
                                    ' Option 4 arms a jump whose target is the N word stored in
                                    ' sautG79N. Option 7 also copies this block's X, Y and Z into
                                    ' Xappel, Yappel and Zappel.
                                    sautG79 = 79
                                End If
                                If configfraisage(7) = 1 Then
                                    lignep1.Appeldecycleg79 = 79
                                End If
                            Case 64
                                lignep1.Gtournage = 64
                            Case 45
                                lignep1.pocheg45 = 45
                        End Select

                    Case "D"
                        lignep1.D = CShort(Mid(LL, 2))
                    Case "P"
                        lignep1.P = Val(Mid(LL, 2))
                        ' After M98 on the same block, P is also stored in M98P, and L fills M98L.
                        If lignep1.M98 = 98 Then lignep1.M98P = Val(Mid(LL, 2))
                    Case "L"
                        If lignep1.M98 = 98 Then lignep1.M98L = Val(Mid(LL, 2))
                    Case "Q"
                        lignep1.Q = Val(Mid(LL, 2))
                    Case "E"
                        ' EB is normally a scaled value. After G45 it is the pocket radius and is
                        ' taken unscaled, while EX and EY give the scaled pocket sizes.
                        If Mid(LL, 1, 2) = "EB" And (lignep1.pocheg45 <> 45) Then lignep1.EB = Val(Mid(LL, 3)) * similzoom
                        If Mid(LL, 1, 2) = "EB" And (lignep1.pocheg45 = 45) Then lignep1.pocheg45r = Val(Mid(LL, 3))
                        If Mid(LL, 1, 2) = "EF" Then lignep1.EF = Val(Mid(LL, 3))
                        If Mid(LL, 1, 2) = "EX" And (lignep1.pocheg45 = 45) Then lignep1.pocheg45EX = Val(Mid(LL, 3)) * similzoom
                        If Mid(LL, 1, 2) = "EY" And (lignep1.pocheg45 = 45) Then lignep1.pocheg45EY = Val(Mid(LL, 3)) * similzoom
                    Case "X"
                        '  si decalageorigine alors X decalage

                        If lignep1.decalageorigine = 1 Then
                            ' Under G52 the offset itself is scaled by similzoom.
                            Xdec = Val(Mid(LL, 2)) * similzoom
                        Else

                            ' In milling, X = (value + Xdec) * similzoom, so X10 with Xdec 2 and
                            ' similzoom 3 gives 36. On a lathe, X is a diameter halved into
                            ' lignep1.Y with no offset, so X40 at similzoom 1 gives 20.
                            If typecnc.SelectedIndex = 0 Then lignep1.X = (Val(Mid(LL, 2)) + Xdec) * similzoom
                            If typecnc.SelectedIndex = 1 Then lignep1.Y = Val(Mid(LL, 2)) / 2 * similzoom
                            If lignep1.Appeldecycleg79 = 79 And (typecnc.SelectedIndex = 0) Then
                                Xappel = (Val(Mid(LL, 2))) * similzoom
                            End If
                            If lignep1.pocheg87 = 87 And (typecnc.SelectedIndex = 0) Then
                                lignep1.pocheg87EX = (Val(Mid(LL, 2))) * similzoom
                            End If
                        End If

                    Case "Y"
                        If lignep1.decalageorigine = 1 Then
                            Ydec = Val(Mid(LL, 2)) * similzoom
                        Else
                            If typecnc.SelectedIndex = 1 Then
                                ' A lathe rejects Y: stoppro is set to 1 and the rest of the block
                                ' is dropped.
                                MessageBox.Show("Aucun axe Y sur un tour !!!", "", MessageBoxButtons.OK, MessageBoxIcon.Stop)
                                stoppro = 1
                                Exit Sub
                            End If
                            If typecnc.SelectedIndex = 0 Then lignep1.Y = (Val(Mid(LL, 2)) + Ydec) * similzoom
                            If lignep1.Appeldecycleg79 = 79 And typecnc.SelectedIndex = 0 Then
                                Yappel = Val(Mid(LL, 2)) * similzoom
                            End If
                            If lignep1.pocheg87 = 87 And (typecnc.SelectedIndex = 0) Then
                                lignep1.pocheg87EY = (Val(Mid(LL, 2))) * similzoom
                            End If
                        End If
                    Case "Z"
                        If lignep1.decalageorigine = 1 Then
                            Zdec = Val(Mid(LL, 2)) * similzoom
                        Else
                            ' On a lathe, Z goes into lignep1.X. In milling, Z gets no Zdec added,
                            ' unlike X and Y.
                            If typecnc.SelectedIndex = 1 Then lignep1.X = Val(Mid(LL, 2)) * similzoom
                            If typecnc.SelectedIndex = 0 Then lignep1.Z = Val(Mid(LL, 2)) * similzoom
                            If lignep1.Appeldecycleg79 = 79 And typecnc.SelectedIndex = 0 Then
                                Zappel = Val(Mid(LL, 2)) * similzoom
                            End If
                        End If

                    Case "I"
                        If typecnc.SelectedIndex = 1 Then
                            lignep1.j = Val(Mid(LL, 2)) / 2 * similzoom
                        End If
                        If typecnc.SelectedIndex = 0 Then
                            centre = 1
                            lignep1.I = Val(Mid(LL, 2)) * similzoom
                        End If

                    Case "J"
                        If typecnc.SelectedIndex = 1 Then
                            lignep1.I = Val(Mid(LL, 2)) * similzoom
                        End If
                        If typecnc.SelectedIndex = 0 Then
                            centre = 1
                            lignep1.j = Val(Mid(LL, 2)) * similzoom
                        End If
                    Case "R"

                        ' When the G87 pocket is active, R also becomes its radius.
                        If lignep1.pocheg87 = 87 And (typecnc.SelectedIndex = 0) Then
                            lignep1.pocheg87r = Val(Mid(LL, 2)) * similzoom
                        End If
                        lignep1.R = Val(Mid(LL, 2)) * similzoom
                    Case "M"
                        If Mid(LL, 1, 2) = "M6" Then lignep1.M6 = 6
                        ' M3 and M4 both set lignep1.M3 to 3.
                        If Mid(LL, 1, 2) = "M3" Or Mid(LL, 1, 2) = "M4" Then
                            lignep1.M3 = 3
                        End If
                        If configfraisage(5) = 1 Then
                            If Mid(LL, 1, 3) = "M98" Then lignep1.M98 = 98
                        End If
                        ' configfraisage(1) picks the end code: 0 for M2, 1 for M30, 2 for M60. A
                        ' match sets stoppro = 2 and leaves before any handler runs for this
                        ' block.
                        If configfraisage(1) = 0 Then
                            If Mid(LL, 1, 2) = "M2" Then
                                stoppro = 2
                                Exit Sub

                            End If
                        End If
                        If configfraisage(1) = 1 Then
                            If Mid(LL, 1, 3) = "M30" Then
                                stoppro = 2
                                Exit Sub

                            End If
                        End If
                        If configfraisage(1) = 2 Then
                            If Mid(LL, 1, 3) = "M60" Then
                                stoppro = 2
                                Exit Sub


                            End If
                        End If


                    Case "F"

                        ' F and S update progr and hold for later blocks, while T sets only this
                        ' block's tool.
                        progr.F = Val(Mid(LL, 2))
                    Case "S"
                        progr.S = Val(Mid(LL, 2))
                    Case "T"
                        lignep1.T = Val(Mid(LL, 2))
                    Case "N"
                        ' After G77, the first N fills ND and the second fills NF, so "G77 N10
                        ' N20" gives ND = 10 and NF = 20. After G64 the order reverses: "G64 N10
                        ' N20" gives NF = 10 and ND = 20. A block number read before the G word is
                        ' not affected.
                        If lignep1.ND <> 0 And lignep1.RETOURG77 = 77 Then lignep1.NF = Val(Mid(LL, 2))
                        If lignep1.ND = 0 And lignep1.RETOURG77 = 77 Then lignep1.ND = Val(Mid(LL, 2))
                        If lignep1.NF <> 0 And lignep1.Gtournage = 64 Then lignep1.ND = Val(Mid(LL, 2))
                        If lignep1.NF = 0 And lignep1.Gtournage = 64 Then lignep1.NF = Val(Mid(LL, 2))
                        ' While sautG79 is set, every N word, including a leading block number,
                        ' overwrites sautG79N.
                        If sautG79 = 79 Then
                            sautG79N = Val(Mid(LL, 2))
                        End If
                End Select

            End If


            'début du mot suivant est initalisé
            '                              à la fin du motprécédent
            A = A + 1

            ' E was set when the last word was taken, so the loop ends after processing it.
            If E = 1 Then Exit While
        End While

        'condition supprimant g00 si inutile
        If lignep1.Gtournage = -1 And lignep1.PERCAGE = -1 And lignep1.RETOURG77 = 0 And lignep1.G = -1 And lignep1.M6 = -1 Then
            If lignep2.G = 0 Or lignep2.G = 0 Then lignep1.G = lignep2.G
        End If

        'Identification des coordonnees relatives avec
        '       l'origine des coordonnees du contour

        If configfraisage(0) = 1 And (typecnc.SelectedIndex = 0) And centre = 1 Then
            'coordonnes en absolu

            lignep1.I = lignep2.X + lignep1.I
            ' With option 0 set in milling and a centre word given, centre offsets are relative to
            ' the previous point. For example, a previous X of 10 and I5 give I = 15.
            lignep1.j = lignep2.Y + lignep1.j

        End If
        If configfraisage(0) = 0 And (typecnc.SelectedIndex = 0) And lignep1.R <> -0.001 And lignep1.I <> -0.001 And lignep1.j <> -0.001 Then
            ' Coordonnés incrémantale
            lignep1.I = lignep1.I + Xdec
            lignep1.j = lignep1.j + Ydec
        End If


        'Appelles les sous programmes


        If stoppro = 0 Then
            ' stoppro is tested before each handler, so once it is non-zero no later handler runs
            ' for this block.
            TRAITEg77()
        Else : Exit Sub
        End If

        If stoppro = 0 Then
            TRAITEg64()
        Else : Exit Sub
        End If

        If stoppro = 0 Then
            TRAITEM98()
        Else : Exit Sub
        End If
        If lignep1.pocheg45 = 45 And typecnc.SelectedIndex = 0 Then
            If stoppro = 0 Then
                ' The default pocket radius is half of Tdon(progr.T), so an entry of 10 gives 5.
                ' After the pocket, the flags are cleared and X and Y are taken from the DepaX and
                ' DepaY controls.
                If lignep1.pocheg45r = 0 Then lignep1.pocheg45r = Tdon(progr.T) / 2
                traiteg45(lignep1.X, lignep1.Y, lignep1.pocheg45EX, lignep1.pocheg45EY, lignep1.pocheg45r)
                lignep1.pocheg45 = 0
                lignep1.pocheg45EX = 0
                lignep1.pocheg45EY = 0
                lignep1.X = Me.DepaX.Value
                lignep1.Y = Me.DepaY.Value
            Else : Exit Sub
            End If
        Else

            If lignep1.pocheg87 = 87 And typecnc.SelectedIndex = 0 Then
                If stoppro = 0 Then
                    If lignep1.pocheg87r = 0 Then lignep1.pocheg87r = Tdon(progr.T) / 2
                    ' The G87 pocket is placed at Xappel and Yappel rather than at this block's X
                    ' and Y.
                    traiteg45(Xappel, Yappel, lignep1.pocheg87EX, lignep1.pocheg87EY, lignep1.pocheg87r)
                    lignep1.pocheg87 = 0
                    lignep1.pocheg87EX = 0
                    lignep1.pocheg87EY = 0
                    lignep1.X = Me.DepaX.Value
                    lignep1.Y = Me.DepaY.Value
                Else : Exit Sub
                End If

            End If

        End If

        ' The drilling routine depends on the machine type: traiteperçage for milling,
        ' traiteperçage2 for a lathe.
        If typecnc.SelectedIndex = 0 Then
            If stoppro = 0 Then
                traiteperçage()
            Else : Exit Sub
            End If
        End If
        If typecnc.SelectedIndex = 1 Then
            If stoppro = 0 Then
                traiteperçage2()
            Else : Exit Sub
            End If
        End If

        If stoppro = 0 Then
            ' Line, arc and tool-change handling run last and see lignep1 after any pocket has
            ' replaced its X and Y.
            traiteligne()
        Else : Exit Sub
        End If

        If stoppro = 0 Then
            traitecercle()
        Else : Exit Sub
        End If

        If stoppro = 0 Then
            traite_changement_outil()
        End If

    End Sub


End Class
End Namespace
