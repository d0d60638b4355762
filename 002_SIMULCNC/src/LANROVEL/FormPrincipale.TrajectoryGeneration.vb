' Turns parsed CNC program blocks into sampled toolpath points on the active MDI child form, and
' also handles the main form's file, print, toolbar and layer commands. traiteligne and
' traitecercle resolve the current block (lignep1) against the previous position (lignep2) and the
' modal state in progr. They then call a génère_ routine that appends points to fd.trajectoire,
' fd.diatra and fd.diatour at the shared trajectprogress cursor. The feed-line and arc generators
' add path length to distancet and estimated time to timet. XYCORDO is a shared scratch array that
' hands coordinates, arc data or entity ids to fd's routines.
Option Explicit On 

Imports System.math
Imports System.text
Namespace LANROVEL
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Handles a G0 or G1 block: fills in missing coordinates, records the entity on fd and
    ''' generates its points. If lignep2.EB is set, it then inserts an automatic fillet or chamfer
    ''' between the last two entities. -0.001 marks an X, Y or EB that was not given. Under On Error
    ''' Resume Next, any runtime error is skipped and execution continues with the next statement.
    ''' </summary>
    Private Sub traiteligne()
        On Error Resume Next

        ' PERCAGE 64 makes the block a no-op here, so xmem is left unchanged.
        If progr.PERCAGE = 64 Then Exit Sub
        fd = Me.ActiveMdiChild
        ' For the first operation, the previous position is seeded from the DepaX/DepaY controls
        ' and no fillet or chamfer is pending.
        If OPER = 1 Then
            lignep2.G = 0
            lignep2.X = DepaX.Value
            lignep2.Y = DepaY.Value
            lignep2.EB = -0.001
        End If
        'condition modulable XYCORDO
        If Me.progr.PERCAGE = 80 And Me.lignep1.G = -1 Then Me.lignep1.G = Me.lignep2.G
        ' Just before this test, a block with G -1 under PERCAGE 80 inherits lignep2.G, so a bare
        ' coordinate line continues the last motion.
        If Me.lignep1.G = 1 Or Me.lignep1.G = 0 Then
            ' G1 without a feed stops the run through stoppro; G0 needs no feed.
            If Me.lignep1.G = 1 And Me.progr.F = 0 Then
                MessageBox.Show("Pour une Fonction: G1 ; il faut une avance: F", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Me.stoppro = 1
                Exit Sub
            End If
            ' ABSOLUE 91 treats coordinates as increments: a missing axis counts as 0 and the
            ' value is added to the previous position, so previous X 10 with X5 gives 15.
            ' Otherwise a missing axis keeps its previous value.
            If Me.progr.ABSOLUE = 91 Then
                If Me.lignep1.X = -0.001 Then Me.lignep1.X = 0
                If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = 0
                Me.lignep1.X = Me.lignep2.X + Me.lignep1.X
                Me.lignep1.Y = Me.lignep2.Y + Me.lignep1.Y
            Else
                If Me.lignep1.X = -0.001 Then Me.lignep1.X = Me.lignep2.X
                If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = Me.lignep2.Y
            End If
            ' Row 0 holds the end point and row 1 the start point when the entity is recorded.
            XYCORDO(0, 1) = lignep1.X
            XYCORDO(0, 2) = lignep1.Y
            XYCORDO(1, 1) = lignep2.X
            XYCORDO(1, 2) = lignep2.Y
            ' G0 is recorded with enregistre_type(1, 4) and sampled every 3 units without
            ' compensation; G1 uses enregistre_type(1, 0) and the compensated 1-unit sampler.
            If Me.lignep1.G = 0 Then
                fd.enregistre_type(1, 4)
                génère_traject_ligneg0(lignep2.X, lignep2.Y, lignep1.X, lignep1.Y)
            End If
            If Me.lignep1.G = 1 Then
                fd.enregistre_type(1, 0)
                génère_traject_ligne(lignep2.X, lignep2.Y, lignep1.X, lignep1.Y)
            End If
            ' ent2 and ent1 shift like a two-entry history: afterwards ent1 holds entlast and ent2
            ' the entity before it. The fillet and chamfer routines receive both through
            ' XYCORDO(0, *).
            ent2 = ent1
            ent1 = entlast
            If Me.lignep2.EB <> -0.001 Then
                ' A positive EB requests a fillet of that radius; a negative one requests a
                ' chamfer of size -EB, so EB -2 passes 2 to chanfrein_automatique.
                If Me.lignep2.EB > 0 Then
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = Me.lignep2.EB
                    fd.Rayon_automatique()
                Else
                    XYCORDO(0, 1) = ent2
                    XYCORDO(0, 2) = ent1
                    XYCORDO(1, 1) = Me.lignep2.EB * -1
                    fd.chanfrein_automatique()
                End If

            End If
        End If
        ' xmem takes the resolved X even when the block was neither G0 nor G1.
        Me.xmem = Me.lignep1.X
    End Sub

    Private Sub traitecercle()
        On Error Resume Next
        Dim angle1, angle2 As Single
        Dim prog As Single
        Dim vitesse_mr_seconde As Single      'temps entre bt
        prog = progr.F
        Dim f As Single
        vitesse_mr_seconde = 60 / prog
        Dim dx, dy, dd As Single
        If Me.progr.PERCAGE = 64 Then Exit Sub
        Dim xmachine, ymachine, imachine, jmachine, rmachine As Single
        fd = Me.ActiveMdiChild
        ' As in traiteligne, the first operation seeds the previous position from the start
        ' controls.
        If OPER = 1 Then
            lignep2.G = 1
            lignep2.X = CSng(DepaX.Value)
            lignep2.Y = CSng(DepaY.Value)
        End If
        ' Arcs need a feed; without one, the run stops through stoppro.
        If (Me.lignep1.G = 2 Or Me.lignep1.G = 3) And Me.progr.F = 0 Then
            MessageBox.Show("Pour une Fonction: G2 ou G3 ; il faut une avance: F", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.stoppro = 1
            Exit Sub
        End If
        If lignep1.G = 2 Or lignep1.G = 3 Then
            If Me.lignep1.I = -0.001 And Me.lignep1.j = -0.001 And Me.lignep1.R <> -0.001 Then
                If Me.progr.ABSOLUE = 91 Then
                    If Me.lignep1.X = -0.001 Then Me.lignep1.X = 0
                    If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = 0
                    Me.lignep1.X = Me.lignep2.X + Me.lignep1.X
                    Me.lignep1.Y = Me.lignep2.Y + Me.lignep1.Y
                Else
                    If Me.lignep1.X = -0.001 Then Me.lignep1.X = Me.lignep2.X
                    If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = Me.lignep2.Y
                End If

                ' dx is the chord length and f the distance from the chord midpoint to the centre.
                ' rmachine is the angle at the start point between chord and radius. R 5 over a
                ' chord of 6 gives f = Sqrt(25 - 9) = 4 and rmachine = Atan(4 / 3) ≈ 0.927.
                dx = distancepyta(lignep1.X, lignep1.Y, lignep2.X, lignep2.Y)
                dy = dx / 2 * (dx / 2)
                dd = lignep1.R * lignep1.R
                f = Sqrt(dd - dy)
                rmachine = Atan(f / (dx / 2))
                ' imachine is the direction distancerayon returns for the end/start pair. Adding
                ' rmachine for G3, or subtracting it for G2, gives the angle that places the
                ' centre R units from the start point, on opposite sides of the chord for the two
                ' directions.
                imachine = distancerayon(lignep1.X, lignep1.Y, lignep2.X, lignep2.Y, 0)
                If Me.lignep1.G = 3 Then
                    jmachine = imachine + rmachine
                End If
                If Me.lignep1.G = 2 Then
                    jmachine = imachine - rmachine
                End If

                xmachine = (lignep2.X + lignep1.R * Cos(jmachine))
                ymachine = (lignep2.Y + lignep1.R * Sin(jmachine))
                ' Each angle is the direction distancerayon gives between a point and the centre,
                ' scaled by degrées and taken from 360; G2 uses the start point for angle1 and G3
                ' the end point. The sweep is 360 - angle1 + angle2, wrapped once above 360:
                ' angle1 30 and angle2 300 give 630, then 270.
                If Me.lignep1.G = 2 Then
                    angle1 = (360 - distancerayon(lignep2.X, lignep2.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = (360 - distancerayon(lignep1.X, lignep1.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = 360 - angle1 + angle2
                    If angle2 > 360 Then angle2 -= 360
                End If
                If Me.lignep1.G = 3 Then
                    angle1 = (360 - distancerayon(lignep1.X, lignep1.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = (360 - distancerayon(lignep2.X, lignep2.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = 360 - angle1 + angle2
                    If angle2 > 360 Then angle2 -= 360
                End If
                ' XYCORDO carries centre X, centre Y, radius, start angle and sweep to the
                ' generator. The arc is recorded with enregistre_type(3, 0) only after its points
                ' exist.
                XYCORDO(0, 1) = xmachine
                XYCORDO(0, 2) = ymachine
                XYCORDO(1, 1) = lignep1.R
                XYCORDO(1, 2) = angle1
                XYCORDO(2, 1) = angle2
                If lignep1.G = 2 Then
                    génère_traject_cercle(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                Else
                    génère_traject_cercleg3(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                End If
                fd.enregistre_type(3, 0)

            End If
        End If
        If Me.lignep1.G = 2 Or Me.lignep1.G = 3 Then
            If Me.lignep1.I <> -0.001 And Me.lignep1.j <> -0.001 And Me.lignep1.R = -0.001 Then
                If Me.progr.ABSOLUE = 91 Then
                    If Me.lignep1.X = -0.001 Then Me.lignep1.X = 0
                    If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = 0
                    Me.lignep1.X = Me.lignep2.X + Me.lignep1.X
                    Me.lignep1.Y = Me.lignep2.Y + Me.lignep1.Y
                Else
                    If Me.lignep1.X = -0.001 Then Me.lignep1.X = Me.lignep2.X
                    If Me.lignep1.Y = -0.001 Then Me.lignep1.Y = Me.lignep2.Y
                End If
                xmachine = Me.lignep1.I
                ymachine = Me.lignep1.j
                imachine = distancepyta(lignep1.X, lignep1.Y, xmachine, ymachine)
                rmachine = distancepyta(lignep2.X, lignep2.Y, xmachine, ymachine)
                ' Start and end must lie the same distance from the centre after rounding to one
                ' decimal. For example, 5.04 and 5.06 round to 5.0 and 5.1 and stop the run, while
                ' 5.04 and 4.96 both give 5.0 and pass.
                If Round(imachine, 1) <> Round(rmachine, 1) Then
                    MessageBox.Show("Erreur de point d'arrivée ou de départ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Me.stoppro = 1
                    Exit Sub
                End If
                If Me.lignep1.G = 2 Then
                    angle1 = (360 - distancerayon(lignep2.X, lignep2.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = (360 - distancerayon(lignep1.X, lignep1.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = 360 - angle1 + angle2
                    If angle2 > 360 Then angle2 -= 360
                End If
                If Me.lignep1.G = 3 Then
                    angle1 = (360 - distancerayon(lignep1.X, lignep1.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = (360 - distancerayon(lignep2.X, lignep2.Y, xmachine, ymachine, 0) * degrées)
                    angle2 = 360 - angle1 + angle2
                    If angle2 > 360 Then angle2 -= 360
                End If
                XYCORDO(0, 1) = xmachine
                XYCORDO(0, 2) = ymachine
                ' The radius passed on is the end point's distance to the centre.
                XYCORDO(1, 1) = imachine
                XYCORDO(1, 2) = angle1
                XYCORDO(2, 1) = angle2
                If lignep1.G = 2 Then
                    génère_traject_cercle(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                Else
                    génère_traject_cercleg3(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                End If
                fd.enregistre_type(3, 0)
            End If
        End If
        ' As in traiteligne, xmem takes the resolved X.
        Me.xmem = Me.lignep1.X
    End Sub

    ''' <summary>
    ''' A tool change cancels G41/G42 back to 40, counts the change, adds 20 to timet, sets PERCAGE
    ''' to 80 and selects tool T. And binds tighter than Or, so the first test reads (M6 and 41) or
    ''' (M6 and 42).
    ''' </summary>
    Private Sub traite_changement_outil()

        If Me.lignep1.M6 = 6 And Me.progr.CORRECTION = 41 Or Me.lignep1.M6 = 6 And Me.progr.CORRECTION = 42 Then
            Me.progr.CORRECTION = 40
        End If
        If Me.lignep1.M6 = 6 Then
            Me.changeoutil += 1
            Me.timet += 20
            Me.progr.PERCAGE = 80
            Me.progr.T = Me.lignep1.T
            Me.ntool += 1
        End If
        ' M3 with no spindle speed S stops the run.
        If Me.lignep1.M3 = 3 And Me.progr.S = 0 Then
            MessageBox.Show("Aucune vitesse pour : S ", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.stoppro = 1
            Exit Sub

        End If


    End Sub
    ''' <summary>
    ''' Samples a rapid move every 3 units from (x1, y1) toward (x2, y2), always uncompensated, and
    ''' adds nothing to distancet or timet. Points are emitted at 0, 3, 6 and so on while distance
    ''' remains. A length of 10 gives 4 points (0, 3, 6, 9), a length of 9 gives 3, and zero length
    ''' gives none; the end point itself is not emitted.
    ''' </summary>
    Private Sub génère_traject_ligneg0(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        Dim angleplanxy, distancerestante, deltax, deltay, diamètreoutil As Single
        Dim tourdata(1) As Short
        Dim test As Single
        Dim rdon As Short = 0

        'oup 2: création de nouveaux cadres pour les positions de G41-42-40
        If Me.progr.T > 0 And Me.progr.T < 13 Then
            ' Tools 1 to 12 use half of their Tdon value scaled by similzoom, plus their Tourdon
            ' data; any other T uses 2 with tourdata left at 0. tourdata is Short, so the Single
            ' products are rounded to whole numbers on assignment.
            diamètreoutil = CSng(Me.Tdon(Me.progr.T)) / 2 * Module1.similzoom
            tourdata(0) = CSng(Me.Tourdon(Me.progr.T, 0)) * similzoom
            tourdata(1) = CSng(Me.Tourdon(Me.progr.T, 1)) * 1
        Else
            diamètreoutil = 2
        End If
        distancerestante = distancepyta(x1, y1, x2, y2)
        rdon = 0

        ' Each point lies at distance test from (x1, y1) along the direction distancerayon returns
        ' for the end/start pair.
        angleplanxy = distancerayon(x2, y2, x1, y1, rdon)
        test = 0
        Do Until distancerestante <= 0
            deltax = x1 + test * Cos(angleplanxy)
            deltay = y1 + test * Sin(angleplanxy)
            fd.trajectoire(trajectprogress).X = deltax
            fd.trajectoire(trajectprogress).Y = deltay
            fd.diatra(trajectprogress) = diamètreoutil
            fd.diatour(trajectprogress, 0) = tourdata(0)
            fd.diatour(trajectprogress, 1) = tourdata(1)
            trajectprogress = trajectprogress + 1
            test = test + 3
            distancerestante = distancerestante - 3
        Loop
        'fin oup 2

    End Sub
    ''' <summary>
    ''' Samples a feed move every 1 unit after shifting it sideways by the tool radius for G41 or
    ''' G42. It adds the length to distancet and the length times 60/F to timet, so a length of 50
    ''' at F 600 adds 5.
    ''' </summary>
    Private Sub génère_traject_ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single)
        'pour trajectoire écran progessif c'est ici qu'il faut intervenir ici il y a les coordoonée modulé par les correcteurs G40-41-42
        'oup 1: modification de la coordonnée issue du 'programme pour la rendre en correction par rapport au diamètre d'outil
        Dim newcoordonné As Module1.CadLine
        Dim n1, d1, deltax, deltay, distancerestante As Single
        Dim prog As Single
        Dim vitesse_mr_seconde As Single      'temps entre bt

        prog = progr.F
        vitesse_mr_seconde = 60 / prog
        Dim tourdata(1) As Short
        Dim diatest As Single
        If Me.progr.T > 0 And Me.progr.T < 13 Then
            ' diatest, the scaled half-diameter, serves both as the offset distance and as the
            ' drawn size.
            diatest = CSng(Me.Tdon(Me.progr.T)) / 2 * Module1.similzoom
            tourdata(0) = CSng(Me.Tourdon(Me.progr.T, 0)) * similzoom
            tourdata(1) = CSng(Me.Tourdon(Me.progr.T, 1)) * 1
        Else
            diatest = 2
        End If
        ' renvoieparrallèle returns the parallel segment in newcoordonné. Its ends replace the
        ' inputs, so the length and direction below are those of the offset line.
        If Me.progr.CORRECTION = 41 Then
            renvoieparrallèle(x1, y1, x2, y2, diatest, 41, newcoordonné)
            x1 = newcoordonné.p1.X
            y1 = newcoordonné.p1.Y
            x2 = newcoordonné.p2.X
            y2 = newcoordonné.p2.Y
        End If
        If Me.progr.CORRECTION = 42 Then
            renvoieparrallèle(x1, y1, x2, y2, diatest, 42, newcoordonné)
            x1 = newcoordonné.p1.X
            y1 = newcoordonné.p1.Y
            x2 = newcoordonné.p2.X
            y2 = newcoordonné.p2.Y
        End If
        'fin oup 1
        'oup 2: création de nouveaux cadres pour les positions de G41-42-40
        distancerestante = distancepyta(x1, y1, x2, y2)
        'ici indicateur pour statistique fenetre
        distancet += distancerestante
        timet += distancerestante * vitesse_mr_seconde
        Dim rdon As Short = 0

        n1 = distancerayon(x2, y2, x1, y1, rdon)
        d1 = 0
        Dim go As Short
        Dim bg As Short
        ' Under G40 the first points are withheld: go starts at 0 and bg counts steps up to
        ' Fix(diatest). With diatest 3, positions 0 to 3 are skipped and emission starts at d1 =
        ' 4.
        go = 1
        If Me.progr.CORRECTION = 40 Then
            go = 0
        End If
        Do Until distancerestante <= 0
            If go = 1 Then
                deltax = x1 + d1 * Cos(n1)
                deltay = y1 + d1 * Sin(n1)
                fd.trajectoire(trajectprogress).X = deltax
                fd.trajectoire(trajectprogress).Y = deltay
                fd.diatra(trajectprogress) = diatest
                fd.diatour(trajectprogress, 0) = tourdata(0)
                fd.diatour(trajectprogress, 1) = tourdata(1)
                trajectprogress = trajectprogress + 1
            End If
            d1 = d1 + 1
            distancerestante = distancerestante - 1
            'si le passage de G40 vers G41-42 la frequence de polygonalisation est modifiée
            If Me.progr.CORRECTION = 40 Then
                If bg < Fix(diatest) Then
                    bg = bg + 1
                Else
                    go = 1
                End If
            End If

        Loop

        ' Under G41/G42 the cursor steps back Fix(diatest) slots, so the last points of this
        ' segment are overwritten by whatever is generated next; diatest 3.7 backs up 3.
        If Me.progr.CORRECTION = 41 Or Me.progr.CORRECTION = 42 Then
            trajectprogress = trajectprogress - Fix(diatest)
        End If
        'fin oup 2

    End Sub
    ''' <summary>
    ''' Samples a G2 arc around (x1, y1) with radius r, from start angle a1 over sweep a2, in
    ''' 5-degree steps. G42 shrinks the radius by diat and G41 grows it, the reverse of the G3
    ''' routine. The arc length uses a circumference of 2 × 3.14 × r: r 10 and a2 90 give 62.8 ×
    ''' 0.25 = 15.7.
    ''' </summary>
    Private Sub génère_traject_cercle(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single)

        Dim prog As Single
        Dim narc As Single
        Dim angleplandepart, pas, angleduplan, angle, ycercle As Single
        Dim rayoncercle, reste As Single
        Dim vitesse_mr_seconde As Single      'temps entre bt

        prog = progr.F
        vitesse_mr_seconde = 60 / prog
        Dim tourdata(1) As Short
        Dim diat As Single
        If Me.progr.T > 0 And Me.progr.T < 13 Then
            diat = CSng(Me.Tdon(Me.progr.T)) / 2 * Module1.similzoom
            tourdata(0) = CSng(Me.Tourdon(Me.progr.T, 0)) * similzoom
            tourdata(1) = CSng(Me.Tourdon(Me.progr.T, 1)) * 1
        Else
            diat = 2
        End If
        If Me.progr.CORRECTION = 42 Then r = r - diat
        If Me.progr.CORRECTION = 41 Then r = r + diat
        rayoncercle = r * 2
        rayoncercle = rayoncercle * 3.14
        ' Angles are scaled by radians for Sin/Cos, and the start angle is mirrored as 360 - a1.
        ' The step is -5 degrees; a negative sweep flips it to +5 and makes the step count
        ' positive.
        angleplandepart = -5 * radians
        angleduplan = a1 * radians
        'correction pour ajustement a cose 
        angleduplan = 360 * radians - angleduplan
        narc = a2 / 5
        If narc < 0 Then angleplandepart = 5 * radians
        If narc < 0 Then narc = narc * -1
        If a2 < 0 Then a2 = a2 * -1
        reste = a2 / 360
        reste = rayoncercle * reste

        distancet += reste
        timet += reste * vitesse_mr_seconde
        ' angle starts at 0, so the first point lies at angleduplan. One point is emitted per
        ' remaining step, counting a fractional step, so narc 18.4 gives 19 points. A 90-degree
        ' sweep gives 18 points, the last one 85 degrees from the start.
        Do Until narc <= 0

            ycercle = Sin(angleduplan + angle) * r + y1
            pas = Cos(angleduplan + angle) * r + x1
            fd.trajectoire(trajectprogress).X = pas
            fd.trajectoire(trajectprogress).Y = ycercle
            fd.diatra(trajectprogress) = diat
            fd.diatour(trajectprogress, 0) = tourdata(0)
            fd.diatour(trajectprogress, 1) = tourdata(1)
            trajectprogress = trajectprogress + 1
            angle = angle + angleplandepart
            narc = narc - 1
        Loop
    End Sub
    ''' <summary>
    ''' Samples a G3 arc from the same inputs as the G2 routine, but G41 shrinks the radius and G42
    ''' grows it. angleparcourir starts at -a2, taken before a2 is made positive, and steps +5
    ''' degrees toward angleduplan. A 90-degree sweep therefore emits 18 points from -90 to -5
    ''' degrees relative to angleduplan, and a negative a2 starts on the other side and steps by -5.
    ''' </summary>
    Private Sub génère_traject_cercleg3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single)
        Dim narc, reste, rayoncercle, angle, pas, angleplandepart As Single
        Dim prog As Single
        Dim angleduplan As Single
        Dim angleparcourir As Single
        Dim vitesse_mr_seconde As Single      'temps entre bts
        prog = progr.F
        vitesse_mr_seconde = 60 / prog
        Dim tourdata(1) As Short
        Dim diat As Single
        If Me.progr.T > 0 And Me.progr.T < 13 Then
            diat = CSng(Me.Tdon(Me.progr.T)) / 2 * Module1.similzoom
            tourdata(0) = CSng(Me.Tourdon(Me.progr.T, 0)) * similzoom
            tourdata(1) = CSng(Me.Tourdon(Me.progr.T, 1)) * 1
        Else
            diat = 2
        End If
        If Me.progr.CORRECTION = 41 Then r = r - diat
        If Me.progr.CORRECTION = 42 Then r = r + diat
        rayoncercle = r * 2
        rayoncercle = rayoncercle * 3.14
        angleplandepart = 5 * radians
        angleduplan = a1 * radians
        'correction pour ajustement arc cosinus 
        angleduplan = 360 * radians - angleduplan
        narc = a2 / 5
        angleparcourir = -a2 * radians
        If a2 < 0 Then a2 = a2 * -1
        reste = a2 / 360
        reste = rayoncercle * reste

        distancet += reste
        timet += reste * vitesse_mr_seconde
        If narc < 0 Then angleplandepart = -5 * radians
        If narc < 0 Then narc = narc * -1
        Do Until narc <= 0
            angle = Sin(angleduplan + angleparcourir) * r + y1
            pas = Cos(angleduplan + angleparcourir) * r + x1
            fd.trajectoire(trajectprogress).X = pas
            fd.trajectoire(trajectprogress).Y = angle
            fd.diatra(trajectprogress) = diat
            fd.diatour(trajectprogress, 0) = tourdata(0)
            fd.diatour(trajectprogress, 1) = tourdata(1)
            trajectprogress = trajectprogress + 1
            angleparcourir = angleparcourir + angleplandepart
            narc = narc - 1
        Loop
    End Sub
    ''' <summary>
    ''' Builds the segment parallel to (x1, y1)-(x2, y2) at distance rayon. G40v 42 turns the
    ''' segment direction by +90 degrees and any other value by -90. The point rayon away from the
    ''' start in that direction goes to parral_ligne, whose two ends are copied into dl.
    ''' </summary>
    Private Sub renvoieparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, ByVal G40v As Short, ByRef dl As Module1.CadLine)
        'à partir de 2 coordonée il renvoit 2 nouvelles coordonée par rapport à une dist donnée
        Dim angleplan As Single
        Dim rdon As Short = 0
        Dim anglepartotate As Single
        Dim newcoordonné As Module1.CadLine
        Dim p1x, p1y As Single
        If G40v = 42 Then
            anglepartotate = 90 * radians
        Else
            anglepartotate = (90 * radians) * -1
        End If
        angleplan = distancerayon(x1, y1, x2, y2, rdon) + anglepartotate

        p1x = x1 + rayon * Cos(angleplan)
        p1y = y1 + rayon * Sin(angleplan)
        parral_ligne(x1, y1, x2, y2, p1x, p1y, newcoordonné)
        dl.p1.X = newcoordonné.p1.X
        dl.p1.Y = newcoordonné.p1.Y
        dl.p2.X = newcoordonné.p2.X
        dl.p2.Y = newcoordonné.p2.Y
    End Sub

    Private Sub Enregistrer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Enregistrer.Click
        Enregistrerfichier()
    End Sub

    Private Sub Enregistrersous_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Enregistrersous.Click
        enregistrer_sous()
    End Sub


    Private Sub Ouvrir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Ouvrir.Click
        FichierOpen()

    End Sub


    Private Sub MenuItem28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        fd.Dessin_image.BackColor = Color.Black
    End Sub

    Private Sub MenuItem29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem29.Click
        imprimedoc()

    End Sub
    ''' <summary>
    ''' On Error Resume Next also skips the error raised when no MDI child is active and fd is
    ''' Nothing.
    ''' </summary>
    Sub imprimedoc()
        On Error Resume Next
        fd = Me.ActiveMdiChild
        fd.imprimecall()

    End Sub
#Region "barre d'outil"

    ''' <summary>
    ''' Dispatch is by button position: 3 new, 4 open, 5 print, 6 save, 10 line tool, 11
    ''' fd.zoométendu, 12 circle tool, 14 layer bar, 15 tool data form. Any other position does
    ''' nothing.
    ''' </summary>
    Private Sub ToolBar2_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar2.ButtonClick
        ' créer en tant que nouveau 
        ' ouvrir
        ' imprimmer
        ' enregister
        ' zoom+
        ' zoom-


        fd = Me.ActiveMdiChild

        Select Case ToolBar2.Buttons.IndexOf(e.Button)

            Case 3
                NEWdessin()
            Case 4
                FichierOpen()
            Case 5
                imprimedoc()
            Case 6
                Enregistrerfichier()

            'Case dessin de ligne
            Case 10
                ' outilast keeps the tool in use before the switch, and clickoutil goes back to 0
                ' with each tool change.
                outilast = outil
                outil = 100
                clickoutil = 0
                'Case zoom étendu
            Case 11
                fd.zoométendu()
                'Case cercle
            Case 12
                outilast = outil
                outil = 110
                clickoutil = 0
            Case 14
                ' The layer toolbar is placed just below ToolBar2, aligned with Combocalque, and
                ' gestop is shown pushed.
                Me.Toolcalque.Left = Me.Combocalque.Left
                Me.Toolcalque.Top = Me.ToolBar2.Top + Me.ToolBar2.Height
                Me.Toolcalque.Visible = True
                Me.gestop.Pushed = True
            Case 15
                DOa()
        End Select


    End Sub

    ''' <summary>
    ''' Opens the tool editor for the machine type: Formoutils for typecnc index 0, the tourdata
    ''' form for any other index, each given this form.
    ''' </summary>
    Private Sub DOa()
        If Me.typecnc.SelectedIndex = 0 Then
            Dim newfomr As New Formoutils(Me)
            newfomr.Show()
        Else
            Dim newfomr As New tourdata(Me)
            newfomr.Show()
        End If
    End Sub
    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        fd.zoométendu()
    End Sub
#End Region

    ''' <summary>
    ''' The combo index is mapped through fd.indexcalque to a slot of fd.fichiercalque, whose rows
    ''' 1, 2 and 3 are per-slot flags. Buttons 2 and 3 toggle rows 2 and 3, turning any value other
    ''' than 1 into 1. The icons and the drawing are then refreshed.
    ''' </summary>
    Private Sub Toolcalque_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles Toolcalque.ButtonClick
        Dim indexcalque As Short
        fd = Me.ActiveMdiChild
        afficheicocalque()
        indexcalque = fd.indexcalque(Combocalque.SelectedIndex)
        Select Case Toolcalque.Buttons.IndexOf(e.Button)
            Case 0
                Me.Toolcalque.Left = Me.Combocalque.Left
                Me.Toolcalque.Top = Me.ToolBar2.Top + Me.ToolBar2.Height
                Me.Toolcalque.Visible = False
            Case 1
                nouveau_calque()
            Case 2
                If fd.fichiercalque(2, indexcalque) = 1 Then
                    fd.fichiercalque(2, indexcalque) = 0

                Else
                    fd.fichiercalque(2, indexcalque) = 1
                End If
            Case 3
                If fd.fichiercalque(3, indexcalque) = 1 Then
                    fd.fichiercalque(3, indexcalque) = 0

                Else
                    fd.fichiercalque(3, indexcalque) = 1
                End If
            Case 4
                supprimer_calque()

        End Select
        afficheicocalque()
        fd.Dessin_image.Refresh()
    End Sub


    ''' <summary>
    ''' Shows image 4 or 5 on visiblecalque and image 0 or 1 on blockcalque, depending on whether
    ''' the slot's row 2 and row 3 flags are 0.
    ''' </summary>
    Sub afficheicocalque()
        Dim indexcalque As Short
        fd = Me.ActiveMdiChild
        indexcalque = fd.indexcalque(Combocalque.SelectedIndex)
        If fd.fichiercalque(2, indexcalque) = 0 Then
            Me.visiblecalque.ImageIndex = 4
        Else
            Me.visiblecalque.ImageIndex = 5
        End If
        If fd.fichiercalque(3, indexcalque) = 0 Then
            Me.blockcalque.ImageIndex = 0
        Else
            Me.blockcalque.ImageIndex = 1
        End If

    End Sub
    ''' <summary>
    ''' Creates a layer in the first slot from 1 to 20 whose row 1 is 0; slot 0 is never chosen. The
    ''' default name is "calque " followed by the current combo item count. An empty name, which
    ''' InputBox also returns on Cancel, creates nothing, but fd.calquechargement runs in every
    ''' case.
    ''' </summary>
    Private Sub nouveau_calque()
        Dim boucle, index As Short
        Dim titrecalque As String
        boucle = 1
        fd = Me.ActiveMdiChild
        'le comptage s'effectue de 0 à 20 
        Dim str As String = Combocalque.Items.Count
        str = "calque " & str
        titrecalque = InputBox("Saisissez le nom du calque", "Création d'un nouveau calque", str)
        If titrecalque <> "" Then

            Do While boucle < 21
                'la 1 ere occurence libre pour ecrire dans le tableau de calque
                If fd.fichiercalque(1, boucle) = 0 Then
                    index = boucle
                    ' Setting boucle to 100 ends the search and leaves it at 101. An unsuccessful
                    ' search leaves it at exactly 21, which the test below relies on.
                    boucle = 100
                End If
                boucle = boucle + 1
            Loop
            'si le nombre de calque est à son max (20 max)
            If boucle = 21 Then
                MsgBox("nombre de calques trop élevée")

            Else
                'on active le calque en lecture, écriture etr visibilité
                fd.fichiercalque(1, index) = 1
                fd.fichiercalque(2, index) = 1
                fd.fichiercalque(3, index) = 1
                fd.calquenom(index) = titrecalque
            End If
        End If
        fd.calquechargement()
    End Sub
    ''' <summary>
    ''' Asks for confirmation and refuses slot 0. Otherwise it clears the slot's three flags, calls
    ''' fd.Supprimercalque with that slot and reloads the layer list.
    ''' </summary>
    Private Sub supprimer_calque()
        Dim rep As DialogResult

        rep = MessageBox.Show(Me, "voulez vous supprimer tout les éléments du calque?", "", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If rep = DialogResult.Yes Then
            fd = Me.ActiveMdiChild
            If fd.indexcalque(Combocalque.SelectedIndex) = 0 Then
                MessageBox.Show("calque principal impossible à supprimer !!", "", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Else
                'reinitialisation de la ligne du tableau fichier calque 
                fd.fichiercalque(1, fd.indexcalque(Combocalque.SelectedIndex)) = 0
                fd.fichiercalque(2, fd.indexcalque(Combocalque.SelectedIndex)) = 0
                fd.fichiercalque(3, fd.indexcalque(Combocalque.SelectedIndex)) = 0
                fd.Supprimercalque(fd.indexcalque(Combocalque.SelectedIndex))

                fd.calquechargement()
            End If
        End If


    End Sub
    Private Sub Combocalque_SelectionChangeCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Combocalque.SelectionChangeCommitted

        afficheicocalque()
    End Sub
End Class
End Namespace
