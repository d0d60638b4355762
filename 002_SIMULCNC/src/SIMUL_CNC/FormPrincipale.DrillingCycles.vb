' Turns parsed drilling-cycle, straight-move and G64 profile blocks into drawing entities and
' tool-path points on the display form fd. Each routine compares the current block lignep1 with
' the previous position lignep2 and the modal program state progr. A coordinate equal to -0.001
' means "not given": it is filled from the previous point, or, when ABSOLUE is 91, taken as zero
' and added to the previous point. Geometry is written into the shared XYCORDO array just before
' each fd.enregistre_type call, and path points go either through
' genere_traject_ligne/genere_traject_ligneg0 or straight into fd's trajectory arrays at index
' trajectprogress. ent1/ent2 hold the last two recorded entities, so a radius or chamfer on the
' previous block is built between them, and xmem keeps the last X for the turning drill cycle.
Option Strict Off
Option Explicit On


Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D

Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Handles the milling drilling cycles G80–G89: it validates the block, updates the modal cycle
    ''' in progr.PERCAGE, adds the drilling depth to the distance and time totals, draws the hole
    ''' and appends the hole position to the animation path.
    ''' </summary>
    Private Sub traiteperçage()
        Dim Diamnominal As Single
        ' Index 0 is multiplied by similzoom and index 1 is copied as is; both stay 0 when the
        ' tool number is outside 1..40.
        Dim Nbtours(1) As Short
        Dim percage0 As String
        Dim p0 As Short

        ' variables internes
        '   Nbtours Y
        '   Diamnominal outil
        '   distancet distance totale du parcours
        '   timet temps total
        '   zperc distance de perçage
        '   p0 =1 erreur de saisie

        '_________________________________________
        ' rechercher le diamètre de l'outil et le nombre de tours

        If (progr.T > 0) And (progr.T < 41) Then
            ' Tool radius scaled to the display, e.g. Tdon = 10 with similzoom = 2 gives 10.
            Diamnominal = (Tdon(progr.T) / 2) * similzoom
            Nbtours(0) = Tourdon(progr.T, 0) * similzoom
            Nbtours(1) = Tourdon(progr.T, 1)
        Else
            ' Any tool number outside 1..40 falls back to a fixed radius of 2.
            Diamnominal = 2
        End If
        appliqueFD()
        ' Kept as text only so the incomplete-cycle message can name the cycle number.
        percage0 = lignep1.PERCAGE
        Select Case lignep1.PERCAGE
            Case 80 'fin G81
                ' Leaving a G64 profile with G80 puts the current point back to the position
                ' stored in pointmemo.
                If (progr.PERCAGE = 64) Then ' ajout 230312
                    lignep1.X = pointmemo.X 'valeur par défaut
                    lignep1.Y = pointmemo.Y 'valeur par défaut
                End If
                progr.PERCAGE = 80
            ' Cases 81 to 89 follow one pattern: they warn if another cycle is still active, and
            ' they make the cycle modal only when the block gives a Z depth, which zperc keeps for
            ' the following holes.
            Case 81 ' perçage à sec
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 81
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 82 ' perçage avec temps d'attente au fond  
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 82
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 83 'perçage avec débourrage (pas de débourrage ! )  
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 83
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 84 'taraudage à droite  
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 84
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 85 ' alisage
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 85
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 86 ' alésage
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 86
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 87 ' alésage avec débourrage (pas de débourrage ! )  
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                ' G87 also needs a nonzero feed, and it is stored as cycle 86, so later blocks are
                ' handled as 86.
                If (progr.F <> 0) And (lignep1.Z <> -0.001) Then
                    progr.PERCAGE = 86
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If

            Case 88  'taraudage à gauche
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 88
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
            Case 89 ' alésage avec pause
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 89
                    zperc = lignep1.Z
                Else
                    p0 = 1
                End If
        End Select

        ' p0 is set only by a cycle block with no Z (or, for G87, no feed), and in that case
        ' progr.PERCAGE keeps its earlier value.
        If p0 = 1 Then Messages = Messages & "Le cycle " & percage0 & " est probablement incomplet" & sl

        ' perçage avec départ ; diamètre par rapport au diamètre de l'outil
        '
        If (progr.PERCAGE <> 80) And (progr.T <> 0) Then
            ' A cycle that is still modal goes on here for every later block, so each block with a
            ' new XY drills a new hole at the stored depth zperc.
            If progr.PERCAGE <> 64 Then
                If (progr.T > 0) And (progr.T < 41) Then
                    Diamnominal = (Tdon(progr.T) / 2) * similzoom
                Else
                    Diamnominal = 2
                End If
                '________________________________________________________
                Dim long0, temps As Single
                Dim speed As Long
                speed = progr.F
                long0 = zperc
                ' Only the magnitude of the depth counts, so Z-10 and Z10 both add 10.
                If long0 < 0 Then
                    long0 = long0 * -1
                End If
                distancet = distancet + long0
                If speed <> 0 Then
                    ' Time per unit of depth in seconds for a feed per minute, e.g. F = 120 gives
                    ' 0.5, so a depth of 10 adds 5 s to timet.
                    temps = 60 / speed
                    timet = timet + (long0 * temps)
                End If
                ' sens du parcours si absolu inversion nécessaire
                If progr.ABSOLUE = 91 Then
                    ' Incremental mode: a missing X or Y counts as a zero offset, and the block
                    ' values are then added to the previous position.
                    If lignep1.X = -0.001 Then
                        lignep1.X = 0
                    End If
                    If lignep1.Y = -0.001 Then
                        lignep1.Y = 0
                    End If
                    lignep1.X = lignep2.X + lignep1.X
                    lignep1.Y = lignep2.Y + lignep1.Y
                Else
                    ' Absolute mode: a missing X or Y keeps the previous coordinate, so a block
                    ' with only Y moves along Y.
                    If lignep1.X = -0.001 Then
                        lignep1.X = lignep2.X
                    End If
                    If lignep1.Y = -0.001 Then
                        lignep1.Y = lignep2.Y
                    End If
                End If
                ' définir l'outil 
                ' appliquer l'outil
                XYCORDO(0, 1) = lignep1.X
                XYCORDO(0, 2) = lignep1.Y
                ' XYCORDO row 0 holds the hole centre and XYCORDO(1,1) the scaled radius that the
                ' following enregistre_type call draws.
                XYCORDO(1, 1) = Diamnominal
                ' Every cycle except tapping G84 is recorded as a type 2 entity; G84 is recorded
                ' as type 3 with the extra values below.
                If progr.PERCAGE <> 84 Then
                    fd.enregistre_type(2, Color.Black, 22, progr.T)
                Else
                    ' 3pts sur le cercle
                    XYCORDO(1, 2) = 0.01
                    ' These two values, together with the centre and radius already stored, are
                    ' the parameters read by the type 3 entity.
                    XYCORDO(2, 1) = 270.01
                    fd.enregistre_type(3, Color.Black, 22, progr.T)
                End If
                ' Rapid move from the previous point to the hole, in all three axes.
                genere_traject_ligneg0(lignep2.X, lignep2.Y, lignep2.Z, lignep1.X, lignep1.Y, lignep1.Z)

                ' ajout 210613
                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1

                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1

                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1

                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1

                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1

                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1
                ' Seventh and last copy of the hole point.
                fd.trajectoire(trajectprogress).X = lignep1.X
                fd.trajectoire(trajectprogress).Y = lignep1.Y
                fd.diatra(trajectprogress) = Diamnominal
                fd.diatour(trajectprogress, 0) = Nbtours(0)
                fd.diatour(trajectprogress, 1) = Nbtours(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                trajectprogress += 1
            End If '151111
        End If
    End Sub
    ''' <summary>
    ''' Turning version of the drilling cycles: only G80, G81 and G83/G87 are handled, the other
    ''' cycle codes only add a "not supported in turning" message, and the hole is drawn along the
    ''' spindle axis from xmem to the programmed X.
    ''' </summary>
    Private Sub traiteperçage2()

        Dim Diamnominal, diam As Single

        Dim Nbtours(1) As Short

        Dim percage0 As String

        Dim p0 As Short

        ' variables internes '
        '   Nbtours Y
        '   Diamnominal outil
        '   distancet distance totale du parcours
        '   timet temps total
        '   zperc distance de perçage
        '   p0 =1 erreur de saisie

        '_________________________________________
        ' rechercher le diamètre de l'outil et le nombre de tours


        If (progr.T > 0) And (progr.T < 41) Then
            ' Nbtours(0) is the value used below as the width of the drawn bore.
            diam = Tdon(progr.T) / 2
            Diamnominal = similzoom
            Nbtours(0) = Tourdon(progr.T, 0) * similzoom
            Nbtours(1) = Tourdon(progr.T, 1)
        End If
        appliqueFD()
        percage0 = lignep1.PERCAGE
        ' Unlike the milling version, no depth is stored in zperc here; the target depth is the X
        ' of the block.
        Select Case lignep1.PERCAGE
            Case 80 'fin G81
                If (progr.PERCAGE = 64) Then ' ajout 230312
                    lignep1.X = pointmemo.X 'valeur par défaut
                    lignep1.Y = pointmemo.Y 'valeur par défaut
                End If
                progr.PERCAGE = 80
            Case 81 ' perçage à sec
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                If lignep1.Z <> -0.001 Then
                    progr.PERCAGE = 81
                Else
                    p0 = 1
                End If
            Case 82 ' perçage "fraisage"   non pris en compte en tournage 
                ' Unsupported turning cycles leave progr.PERCAGE unchanged, so a cycle that was
                ' active before stays active.
                Messages = Messages & "G82 non pris en compte en tournage " & sl
            Case 83, 87 'perçage avec débourrage (pas de débourrage ! )  ou un lissage
                If progr.PERCAGE <> 80 Then Messages = Messages & "Penser à annuler vos précédents cycles avec G80"
                ' G83 and G87 are both stored as cycle 83 and need a nonzero feed and a P value.
                If (progr.F <> 0) And (lignep1.P <> -0.001) Then
                    progr.PERCAGE = 83
                Else
                    p0 = 1
                End If
            Case 84 'taraudage à droite   non pris en compte en tournage 
                Messages = Messages & "G84 non pris en compte en tournage " & sl
            Case 85 ' alisage. non pris en compte en tournage 
                Messages = Messages & "G85 non pris en compte en tournage " & sl
            Case 86 ' alésage   non pris en compte en tournage 
                Messages = Messages & "G86 non pris en compte en tournage " & sl
            Case 88 'taraudage à gauche   non pris en compte en tournage 
                Messages = Messages & "G88 non pris en compte en tournage " & sl
            Case 89 ' alésage avec pause. non pris en compte en tournage 
                Messages = Messages & "G89 non pris en compte en tournage " & sl
        End Select

        If p0 = 1 Then Messages = Messages & "Le cycle " & percage0 & " est probablement incomplet" & sl

        ' perçage avec départ ; diamètre par rapport au diamètre de l'outil
        '
        If (progr.PERCAGE <> 80) And (progr.PERCAGE <> 64) Then
            If (progr.T > 0) And (progr.T < 13) Then
                Diamnominal = Tdon(progr.T) / 2
                Diamnominal = similzoom
            End If
            ' sens du parcours si absolu inversion nécessaire
            If progr.ABSOLUE = 91 Then
                If lignep1.X = -0.001 Then
                    lignep1.X = 0
                End If
                If lignep1.Y = -0.001 Then
                    lignep1.Y = 0
                End If
                lignep1.X = lignep2.X + lignep1.X
                lignep1.Y = lignep2.Y + lignep1.Y
            Else
                If lignep1.X = -0.001 Then
                    lignep1.X = lignep2.X
                End If
                If lignep1.Y = -0.001 Then
                    lignep1.Y = lignep2.Y
                End If
            End If
            ' définir l'outil 
            ' appliquer l'outil
            XYCORDO(0, 1) = lignep1.X
            ' Two horizontal lines at plus and minus half of Nbtours(0), running from the drilled
            ' X back to xmem, outline the bore; e.g. Nbtours(0) = 20 draws them at 10 and -10.
            XYCORDO(0, 2) = Nbtours(0) / 2
            XYCORDO(1, 1) = xmem
            XYCORDO(1, 2) = Nbtours(0) / 2
            fd.enregistre_type(1, Color.Black, 22, progr.T)
            XYCORDO(0, 1) = lignep1.X
            XYCORDO(0, 2) = (Nbtours(0) / 2) * -1
            XYCORDO(1, 1) = xmem
            XYCORDO(1, 2) = (Nbtours(0) / 2) * -1
            fd.enregistre_type(1, Color.Black, 22, progr.T)
            ' Feed move along the axis from the last X to the drilled X, then a rapid return to
            ' xmem, so the tool ends where the cycle began.
            genere_traject_ligne(xmem, 0, 0, lignep1.X, 0, 0)
            genere_traject_ligneg0(lignep1.X, 0, 0, xmem, 0, 0)

        End If

    End Sub


    ''' <summary>
    ''' Draws one segment of a G64 profile between the previous and current points and adds any
    ''' radius or chamfer requested on the previous block; errors inside are ignored because of On
    ''' Error Resume Next.
    ''' </summary>
    Private Sub traiteG64profil()
        ' ajout version 61 du 010207
        ' ajout version 60e 180807
        ' ajout version 60e 190807 fin du non destructif
        '
        On Error Resume Next
        ' A G80 on either the modal state or the current block ends the profile, and nothing is
        ' drawn.
        If (progr.PERCAGE = 80) Or (lignep1.PERCAGE = 80) Then
            Exit Sub
        End If
        fd.légende.Visible = True
        ' calcul du temps et de la distance
        If evolG64 < 2 Then
            evolG64 = evolG64 + 1
        Else
            If progr.ABSOLUE = 91 Then
                If lignep1.X = -0.001 Then
                    lignep1.X = 0
                End If
                If lignep1.Y = -0.001 Then
                    lignep1.Y = 0
                End If
                lignep1.X = lignep2.X + lignep1.X
                lignep1.Y = lignep2.Y + lignep1.Y
            Else
                If lignep1.X = -0.001 Then
                    lignep1.X = lignep2.X
                End If
                If lignep1.Y = -0.001 Then
                    lignep1.Y = lignep2.Y
                End If
            End If
            ' appliquer l'outil
            If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                XYCORDO(0, 1) = lignep1.X
                XYCORDO(0, 2) = lignep1.Y
                XYCORDO(1, 1) = lignep2.X
                XYCORDO(1, 2) = lignep2.Y
            End If
            fd.enregistre_type(1, Color.Black, 6, 0)
            ' Shifts the entity history so that ent2 is the segment before the previous one and
            ' ent1 is the one fd has just recorded in entlast.
            ent2 = ent1
            ' il est impossible d'avoir fin1 et fin2 (chanfrein et rayon à faire avant d'avoir le nouveau point
            ent1 = entlast
            ' EB on the previous block selects the corner between the last two segments: a
            ' positive value gives a fillet of that radius, a negative one gives a chamfer of its
            ' absolute size, e.g. EB-2 gives a chamfer of 2.
            If lignep2.EB <> -0.001 Then
                If lignep2.EB > 0 Then
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = lignep2.EB
                    fd.Rayon_automatique()
                Else
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = lignep2.EB * -1
                    fd.chanfrein_automatique()
                End If
            End If
            ' Stores the profile X as the start point for the turning drill cycle.
            xmem = lignep1.X
        End If

    End Sub


    ''' <summary>
    ''' Handles G0/G1 straight moves: it resolves missing and incremental coordinates, maps them to
    ''' the chosen drawing plane, records the segment and its path, and then adds a corner radius or
    ''' chamfer left pending from the previous block.
    ''' </summary>
    Private Sub traiteligne()
        ' ajout version 60e 240807 pour éviter histoire de ligne courbe 
        ' ajout version 60e 300207 année 2007
        '
        On Error Resume Next
        ' While a G64 profile is active, straight blocks are handled by traiteG64profil, not here.
        If (progr.PERCAGE = 64) Then ' modif 30207 version 50
            ' fin du non destructif
            Exit Sub
        End If
        ' elimination des boucles infinies.
        appliqueFD()
        ' At the start of an operation the previous point is reset to the start position typed in
        ' depax/depay, as a rapid with no pending corner.
        If OPER = 1 Then
            lignep2.G = 0
            lignep2.X = Val(depax.Text)
            lignep2.Y = Val(depay.Text)
            lignep2.EB = -0.001
            lignep2.R = -0.001
        End If
        ' After G80 a block with no G code (-1) inherits the previous G, so G0/G1 stay modal.
        If (progr.PERCAGE = 80) And (lignep1.G = -1) Then
            lignep1.G = lignep2.G
        End If
        ' An angle is turned into the missing X or Y before the coordinates are resolved.
        If lignep1.ANGLE <> -0.001 Then
            traite_Angle_tournage()  ' conversion de l'angle en x ou en y
        End If
        If (lignep1.G = 1) Or (lignep1.G = 0) Then
            ' A feed move with no feed stops the simulation through stoppro before anything is
            ' drawn.
            If (lignep1.G = 1) And (progr.F = 0) Then
                Messages = Messages & " - Pour une Fonction: G1 ; il faut une avance: F"
                stoppro = 1
                Exit Sub
            End If
            ' sens du parcours si absolu inversion nécessaire
            If progr.ABSOLUE = 91 Then
                ' The -0.001F literal matches the Single sentinel; in incremental mode a missing
                ' axis adds nothing, and in absolute mode it keeps the previous value.
                If lignep1.X = -0.001F Then
                    lignep1.X = 0
                End If
                If lignep1.Y = -0.001F Then
                    lignep1.Y = 0
                End If
                If lignep1.Z = -0.001F Then
                    lignep1.Z = 0
                End If
                lignep1.X = lignep2.X + lignep1.X
                lignep1.Y = lignep2.Y + lignep1.Y
                lignep1.Z = lignep2.Z + lignep1.Z
            Else
                If lignep1.X = -0.001F Then
                    lignep1.X = lignep2.X
                End If
                If lignep1.Y = -0.001F Then
                    lignep1.Y = lignep2.Y
                End If
                If lignep1.Z = -0.001F Then
                    lignep1.Z = lignep2.Z
                End If
            End If

            ' appliquer l'outil
            If (typecnc2.SelectedIndex = 0) Or (typecnc2.SelectedIndex = 2) Then
                Select Case axecnc.SelectedIndex
                    Case 0
                        XYCORDO(0, 1) = lignep1.X
                        XYCORDO(0, 2) = lignep1.Y
                        XYCORDO(1, 1) = lignep2.X
                        XYCORDO(1, 2) = lignep2.Y
                    Case 1
                        XYCORDO(0, 1) = lignep1.Y
                        XYCORDO(0, 2) = lignep1.Z
                        XYCORDO(1, 1) = lignep2.Y
                        XYCORDO(1, 2) = lignep2.Z
                    Case 2
                        XYCORDO(0, 1) = lignep1.X
                        XYCORDO(0, 2) = lignep1.Z
                        XYCORDO(1, 1) = lignep2.X
                        XYCORDO(1, 2) = lignep2.Z
                End Select
            End If
            ' Machine types 1 and 3 always draw in XY.
            If (typecnc2.SelectedIndex = 1) Or (typecnc2.SelectedIndex = 3) Then
                XYCORDO(0, 1) = lignep1.X
                XYCORDO(0, 2) = lignep1.Y
                XYCORDO(1, 1) = lignep2.X
                XYCORDO(1, 2) = lignep2.Y
            End If
            ' Rapid moves are drawn in blue-violet with style 4 and feed moves in black with style
            ' 0, each paired with the matching trajectory generator.
            If lignep1.G = 0 Then
                fd.enregistre_type(1, Color.BlueViolet, 4, progr.T)
                genere_traject_ligneg0(lignep2.X, lignep2.Y, lignep2.Z, lignep1.X, lignep1.Y, lignep1.Z)
            End If
            If lignep1.G = 1 Then
                fd.enregistre_type(1, Color.Black, 0, progr.T)     'ou oldT
                genere_traject_ligne(lignep2.X, lignep2.Y, lignep2.Z, lignep1.X, lignep1.Y, lignep1.Z)
            End If
            ' Must run after the segment is recorded, so that entlast is the new segment and
            ' ent2/ent1 are the two segments that meet at the previous point.
            ent2 = ent1
            ' il est impossible d'avoir fin1 et fin2 (chanfrein et rayon à faire avant d'avoir le nouveau point
            ent1 = entlast
            ' ligne dans l'axe 2D
            If (lignep2.G = 0) Or (lignep2.G = 1) Then
                ' remplacer le rayon EB par le rayon R
                ' 270310
                If (lignep2.R <> -0.001) And (lignep2.EB = -0.001) Then
                    ' On a previous G0/G1, an R with no EB is treated as EB and then cleared, so
                    ' it goes through the same fillet or chamfer rule below.
                    lignep2.EB = lignep2.R
                    lignep2.R = -0.001
                End If
            End If
            ' rayon
            If lignep2.EB <> -0.001 Then
                ' Positive EB gives a fillet of that radius and negative EB gives a chamfer of its
                ' absolute size, between ent2 and ent1.
                If lignep2.EB > 0 Then
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = lignep2.EB
                    fd.Rayon_automatique()
                Else
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = lignep2.EB * -1
                    fd.chanfrein_automatique()
                End If
            End If

        End If
        ' Runs for every block that reaches this point, whatever its G code, so the turning drill
        ' cycle starts from the last X given.
        xmem = lignep1.X

    End Sub

    ''' <summary>
    ''' Works out the coordinate missing from a block that has an angle, from the previous point
    ''' lignep2 and the tangent of ANGLE times radians; it changes nothing when both X and Y are
    ''' given.
    ''' </summary>
    Private Sub traite_Angle_tournage()
        'calcul d'un x ou d'un y sur un angle par rapport à Z
        ' G1 X0 Y-20 A45.1
        '   G1 X-20 Y0 A-45.1
        Dim diffx, diffy, sy As Single
        ' recherche de X
        If (lignep1.X = -0.001) And (lignep1.Y <> -0.001) And (lignep1.ANGLE < 0) Then
            diffy = lignep1.Y - lignep2.Y
            sy = diffy / Math.Tan(lignep1.ANGLE * radians)
            lignep1.X = lignep2.X + sy
        End If
        ' Same formula as the negative-angle branch, kept separate for positive angles.
        If (lignep1.X = -0.001) And (lignep1.Y <> -0.001) And (lignep1.ANGLE > 0) Then
            diffy = lignep1.Y - lignep2.Y
            sy = diffy / Math.Tan(lignep1.ANGLE * radians)
            lignep1.X = lignep2.X + sy
        End If
        ' With Y missing, Y = previous Y + dx * tan; e.g. previous (0,0), block X-20 and a tangent
        ' of 1 gives Y = -20.
        If (lignep1.Y = -0.001) And (lignep1.X <> -0.001) Then
            diffx = lignep1.X - lignep2.X
            sy = lignep2.Y + (diffx * Math.Tan(lignep1.ANGLE * radians))
            lignep1.Y = sy
        End If
    End Sub

End Class
End Namespace
