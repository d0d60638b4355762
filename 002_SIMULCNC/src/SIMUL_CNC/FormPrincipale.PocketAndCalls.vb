' Prepares and expands parsed CNC program blocks held in lignep1. ReInitL1 resets a block to
' sentinel values, ControlLigneValide rejects lines that match a configurable exception list, and
' traiteligneavecparma substitutes #n parameters into a line. traiteg45 appends the outline of a
' rounded rectangular pocket to the drawing and trajectory buffers through fd. TRAITEg77,
' TRAITEg64 and TRAITEM98 turn block-range and M98 calls into calls to traductionG77 and
' traductionM98. The TRAITE routines read the -0.001 and zero values that ReInitL1 writes as
' "argument not given", so a block must be reset before its fields are filled, and errors are
' appended to ModuleStructure.Messages, each ended by sl.
Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts lignep1 back into its "nothing read yet" state before the next block is parsed;
    ''' TRAITEg64 tests I, K, R and P against -0.001F to detect a missing argument.
    ''' </summary>
    Private Sub ReInitL1()

        ' Code fields G, PERCAGE and Gtournage use -1 as "none", while coordinate and argument
        ' fields use -0.001.
        lignep1.G = -1
        lignep1.R = -0.001
        lignep1.X = -0.001
        lignep1.Y = -0.001
        lignep1.Z = -0.001
        lignep1.ANGLE = -0.001
        lignep1.R = -0.001
        lignep1.I = -0.001
        lignep1.J = -0.001
        lignep1.EB = -0.001
        lignep1.ER = -0.001
        lignep1.EF = -0.001
        lignep1.P = -0.001
        lignep1.Q = -0.001
        ' Tool, spindle, G77 return, block-range and pocket fields use 0 as "not set", which is
        ' what the RETOURG77, ND and NF tests in TRAITEg77 and TRAITEg64 rely on.
        lignep1.T = 0
        lignep1.M6 = 0
        lignep1.M3 = 0
        lignep1.PERCAGE = -1
        lignep1.RETOURG77 = 0
        lignep1.ND = 0
        lignep1.NF = 0
        lignep1.Gtournage = -1
        ' A repeat count of 1 makes TRAITEM98 call the subprogram exactly once when no repeat
        ' count is given.
        lignep1.M98L = 1
        lignep1.pocheg45r = 0.0
        lignep1.Appeldecycleg79 = 0
        lignep1.decalageorigine = 0

    End Sub
    ''' <summary>
    ''' Returns False when the line contains any entry of the "exception" parameter in DicoCNC
    ''' followed by a space or a semicolon; returns True when that parameter is absent, blank, or
    ''' nothing matches.
    ''' </summary>
    Private Function ControlLigneValide(ByVal ligne As String) As Boolean
        Dim lok As Boolean = True
        Dim ldiff As String
        Dim it As Integer
        'teste si la ligne est en exception
        If charge_parametre.DicoCNC.Contains("exception") Then
            ' CR and LF are removed so an exception list typed over several lines reads as one
            ' string before it is split.
            ldiff = Trim(charge_parametre.DicoCNC("exception").ToString)
            ldiff = ldiff.Replace(vbCr, "")
            ldiff = ldiff.Replace(vbLf, "")
            If ldiff.Trim <> "" Then
                If ldiff.IndexOf(";") <> -1 Then
                    ' Empty entries, such as the one left by a trailing ";", are skipped by the
                    ' lresa(it) <> "" test so they cannot match every line.
                    Dim lresa() As String = ldiff.Split(";"c)
                    While it < lresa.Length
                        ' For example, with the list "M30;G4" the line "G4 X1" fails because it
                        ' contains "G4 ", while "G4" at the very end of a line, with nothing after
                        ' it, does not match.
                        If lresa(it) <> "" AndAlso (ligne.IndexOf(lresa(it) + " ") <> -1 Or ligne.IndexOf(lresa(it) + ";") <> -1) Then
                            lok = False
                        End If
                        it = it + 1
                    End While
                Else
                    ' Without a semicolon the whole trimmed text is a single exception entry,
                    ' tested the same way.
                    If ligne.IndexOf(ldiff + " ") <> -1 Or ligne.IndexOf(ldiff + ";") <> -1 Then lok = False
                End If

            End If

        End If
        Return lok
    End Function
    ''' <summary>
    ''' Replaces each #n reference in p with param(n) and returns the new string, leaving p
    ''' unchanged; for example "X#3 Y#5" with param(3)="10" and param(5)="2" gives "X10 Y2".
    ''' </summary>
    Private Function traiteligneavecparma(ByVal p As String) As String
        Dim retour As String = p
        ' The index and length are Int16, so the line must be no longer than 32767 characters.
        Dim i, longu As Int16
        Dim debut As Int16 = 1
        Dim vtext As Int16 = 0
        Dim varp As String
        Dim exten As String = ""
        Dim resa As String = ""
        Dim ppar As String
        longu = p.Length
        For i = debut To longu
            ' While inside a reference, digits accumulate in exten; the first non-digit ends the
            ' number and every occurrence of "#" & exten in the result is replaced at once.
            If vtext = 1 Then
                If "0123456789".IndexOf(Mid(p, i, 1)) <> -1 Then  'chiffre
                    exten = exten & Mid(p, i, 1)

                Else  'fin de la variable
                    resa = param(Val(exten))
                    ppar = "#" & exten
                    retour = retour.Replace(ppar, resa)
                    vtext = 0
                    exten = ""
                End If
            End If
            ' This test runs after the reference is closed, so a "#" that ends one reference
            ' immediately starts the next, as in "#1#2".
            If vtext = 0 And Mid(p, i, 1) = "#" Then vtext = 1

        Next
        ' A reference that runs to the end of the line never meets a closing non-digit, so it is
        ' substituted here.
        If vtext = 1 Then retour = retour.Replace("#" & exten, param(Val(exten)))
        Return retour
    End Function
    ''' <summary>
    ''' Outlines a pocket centred on (x, y), ex wide and ey high, with corners rounded to radius r,
    ''' going top, right, bottom, left; for x=0, y=0, ex=40, ey=20, r=5 the top edge runs from
    ''' (-15,10) to (15,10) with corner centre (15,5).
    ''' </summary>
    Private Sub traiteg45(ByVal x As Single, ByVal y As Single, ByVal ex As Single, ByVal ey As Single, ByVal r As Single)
        Dim diam As Single
        ' Half of the Tdon value for the current tool progr.T is stored with each trajectory point
        ' below.
        diam = Tdon(progr.T) / 2
        ' Row 0 and row 1 of XYCORDO hold the two ends of a straight edge, shortened by r at each
        ' end so it meets the rounded corners.
        ModuleStructure.XYCORDO(0, 1) = x - ex / 2 + r
        ModuleStructure.XYCORDO(0, 2) = (y + ey / 2)
        ModuleStructure.XYCORDO(1, 1) = (x + ex / 2 - r)
        ModuleStructure.XYCORDO(1, 2) = y + ey / 2
        fd.enregistre_type(1, Color.Black, 0, 0)
        ' Row 0 is overwritten with the point inset r from both edges, which is the centre of a
        ' corner arc of radius r; rows 1 and 2 carry r and two angle values for the arc record.
        ModuleStructure.XYCORDO(0, 1) = x + ex / 2 - r
        ModuleStructure.XYCORDO(0, 2) = y + ey / 2 - r
        ModuleStructure.XYCORDO(1, 1) = r
        ModuleStructure.XYCORDO(1, 2) = 0
        ModuleStructure.XYCORDO(2, 1) = -90
        fd.enregistre_type(3, Color.Black, 0, 0)

        'ligne1
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r1
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r2
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r3
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r4
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r5
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1


        ' Right side: with the example values the edge runs from (20,5) to (20,-5) and the corner
        ' centre is (15,-5).
        ModuleStructure.XYCORDO(0, 1) = x + ex / 2
        ModuleStructure.XYCORDO(0, 2) = y + ey / 2 - r
        ModuleStructure.XYCORDO(1, 1) = x + ex / 2
        ModuleStructure.XYCORDO(1, 2) = y - ey / 2 + r
        fd.enregistre_type(1, Color.Black, 0, 0)
        ModuleStructure.XYCORDO(0, 1) = x + ex / 2 - r
        ModuleStructure.XYCORDO(0, 2) = y - ey / 2 + r
        ModuleStructure.XYCORDO(1, 1) = r
        ModuleStructure.XYCORDO(1, 2) = 0
        ModuleStructure.XYCORDO(2, 1) = 90
        fd.enregistre_type(3, Color.Black, 0, 0)

        'ligne2
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r1
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r2
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r3
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r4
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r5
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1


        ' Bottom side: the edge runs from (-15,-10) to (15,-10) and the corner centre is (-15,-5)
        ' in the example.
        ModuleStructure.XYCORDO(0, 1) = x - ex / 2 + r
        ModuleStructure.XYCORDO(0, 2) = y - ey / 2
        ModuleStructure.XYCORDO(1, 1) = x + ex / 2 - r
        ModuleStructure.XYCORDO(1, 2) = y - ey / 2
        fd.enregistre_type(1, Color.Black, 0, 0)
        ModuleStructure.XYCORDO(0, 1) = x - ex / 2 + r
        ModuleStructure.XYCORDO(0, 2) = y - ey / 2 + r
        ModuleStructure.XYCORDO(1, 1) = r
        ModuleStructure.XYCORDO(1, 2) = 90
        ModuleStructure.XYCORDO(2, 1) = 90
        fd.enregistre_type(3, Color.Black, 0, 0)

        'ligne3
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r1
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r2
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r3
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r4
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r5
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1


        ' Left side: the edge runs from (-20,5) to (-20,-5) and the corner centre is (-15,5) in
        ' the example, which closes the outline.
        ModuleStructure.XYCORDO(0, 1) = x - ex / 2
        ModuleStructure.XYCORDO(0, 2) = y + ey / 2 - r
        ModuleStructure.XYCORDO(1, 1) = x - ex / 2
        ModuleStructure.XYCORDO(1, 2) = y - ey / 2 + r
        fd.enregistre_type(1, Color.Black, 0, 0)
        ModuleStructure.XYCORDO(0, 1) = x - ex / 2 + r
        ModuleStructure.XYCORDO(0, 2) = y + ey / 2 - r
        ModuleStructure.XYCORDO(1, 1) = r
        ModuleStructure.XYCORDO(1, 2) = 180
        ModuleStructure.XYCORDO(2, 1) = 90
        fd.enregistre_type(3, Color.Black, 0, 0)

        'ligne4
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r1
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r2
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r3
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r4
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
        'r5
        fd.trajectoire(ModuleStructure.trajectprogress).X = ModuleStructure.XYCORDO(0, 1)
        fd.trajectoire(ModuleStructure.trajectprogress).Y = ModuleStructure.XYCORDO(0, 2)
        fd.diatra(ModuleStructure.trajectprogress) = diam
        fd.ligneencours_st(ModuleStructure.trajectprogress) = ModuleStructure.Perreur
        ModuleStructure.trajectprogress += 1
    End Sub

    ''' <summary>
    ''' Expands a G77 block-range call only when RETOURG77 is 77 and both ND and NF are non-zero; a
    ''' zero bound from ReInitL1 means no call.
    ''' </summary>
    Private Sub TRAITEg77()
        If lignep1.RETOURG77 = 77 And lignep1.ND <> 0 And lignep1.NF <> 0 Then
            ' Equal bounds are an error: a message is added and stoppro is set to 1 so processing
            ' stops, and traductionG77 is not called.
            If lignep1.ND = lignep1.NF Then
                ModuleStructure.Messages = ModuleStructure.Messages + "Erreur appel de bloc N" + sl
                stoppro = 1
                Return
            End If
            ' The bounds are passed in their original order; unlike TRAITEg64, no swap is done
            ' here.
            traductionG77(lignep1.ND, lignep1.NF)
        End If
    End Sub


    ''' <summary>
    ''' Expands a G64 cycle over the block range ND..NF when Gtournage is 64 and both bounds are
    ''' non-zero.
    ''' </summary>
    Private Sub TRAITEg64()
        If lignep1.Gtournage = 64 And lignep1.ND <> 0 And lignep1.NF <> 0 Then
            ' Missing arguments are detected through the -0.001 values left by ReInitL1 or a zero
            ' progr.F; these checks only add messages and do not stop the expansion.
            If lignep1.I = -0.001F Or lignep1.K = -0.001F Or progr.F = 0 Then ModuleStructure.Messages = ModuleStructure.Messages + "Erreur G64 il manque un argument I K ou F !!" + sl
            If lignep1.R = -0.001F And lignep1.P = -0.001F Then ModuleStructure.Messages = ModuleStructure.Messages + "Erreur G64 il manque un argument P ou R" + sl
            'traite 
            If lignep1.ND = lignep1.NF Then
                ModuleStructure.Messages = ModuleStructure.Messages + "Erreur appel de bloc N" + sl
            End If
            ' The bounds are swapped so ND is never above NF; for example ND=40 and NF=20 become
            ' ND=20 and NF=40.
            If lignep1.ND > lignep1.NF Then
                Dim resa As Int16
                resa = lignep1.NF
                lignep1.NF = lignep1.ND
                lignep1.ND = resa
            End If
            ' The X and Y of lignep2 are saved into pointmemo before the blocks are expanded by
            ' traductionG77.
            pointmemo.X = lignep2.X
            pointmemo.Y = lignep2.Y
            traductionG77(lignep1.ND, lignep1.NF)
            ' progr.PERCAGE and evolG64 are set only after traductionG77 returns, so the expanded
            ' blocks are handled before the cycle state is marked.
            progr.PERCAGE = 64
            evolG64 = 0
        End If

    End Sub

    ''' <summary>
    ''' Runs the M98 subprogram named by M98P when M98 is 98 and M98P is non-zero, repeating it
    ''' according to M98L.
    ''' </summary>
    Private Sub TRAITEM98()
        If lignep1.M98 = 98 And lignep1.M98P <> 0 Then
            ' The first call is unconditional, so an M98L of 1, 0 or less still gives one run;
            ' CShort raises an OverflowException if M98P does not fit in a 16-bit integer.
            traductionM98(CShort(lignep1.M98P))
            ' Each further test adds one run while M98L exceeds its threshold, for example M98L=3
            ' gives three runs, and any count of 20 or more is capped at 20 runs.
            If lignep1.M98L > 1 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 2 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 3 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 4 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 5 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 6 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 7 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 8 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 9 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 10 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 11 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 12 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 13 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 14 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 15 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 16 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 17 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 18 Then traductionM98(CShort(lignep1.M98P))
            If lignep1.M98L > 19 Then traductionM98(CShort(lignep1.M98P))
        End If
    End Sub


End Class
End Namespace
