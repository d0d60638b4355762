' Turns parsed program blocks into a sampled toolpath for the simulator, and also handles the
' form's menu items and its start/stop image button. The block being processed is in lignep1 and
' the previous position is in lignep2. traitecercle and traite_changement_outil resolve arc
' geometry or a tool change from these and pass the result to the line, arc or tool-change
' generators. Every generator writes the same parallel arrays on fd at index trajectprogress and
' then advances it, so the order of calls is the order of points on the path. The feed and arc
' generators also add to the running distancet and timet totals.
Imports System.Windows.Forms
Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D


Namespace SIMUL_CNC
Partial Public Class FormPrincipale
    Inherits System.Windows.Forms.Form


    Private Sub traitecercle()

        Dim distance As Single
        Dim vitesse_pr_seconde& = progr.F
        Dim vitesse_mr_seconde! = 60 / vitesse_pr_seconde
        Dim dist_Carre, angl, rayon, AngleOrigineVecteur, orientation As Single
        Dim centre As CadPoint
        ' A PERCAGE value of 64 skips all arc handling, including the update of xmem at the end.
        If progr.PERCAGE <> 64 Then
            appliqueFD()
            ' When OPER is 1, the start point is replaced by the values typed in depax and depay.
            ' If Val throws, both boxes are reset to 0, and lignep2 keeps whatever was assigned
            ' before the failure.
            If OPER = 1 Then
                ' c'est un pointage
                lignep2.G = 1
                Try
                    lignep2.X = Val(depax.Text)
                    lignep2.Y = Val(depay.Text)

                Catch exp As Exception
                    depax.Text = 0
                    depay.Text = 0
                End Try

            End If
            If (lignep1.G = 2 Or lignep1.G = 3) AndAlso (lignep1.I = -0.001F And lignep1.J = -0.001F And lignep1.R <> -0.001F) Then
                ' With ABSOLUE 91, the target is an offset from lignep2, so a missing axis becomes
                ' 0 and stays at the start position. Otherwise a missing axis simply copies
                ' lignep2.
                If progr.ABSOLUE = 91 Then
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
                ' The chord is rounded to 3 decimals. Half of it is one leg of the right triangle
                ' formed by the start point, the chord midpoint and the centre.
                distance = Math.Round(distancepyta(lignep1.X, lignep1.Y, lignep2.X, lignep2.Y), 3)
                dist_Carre = distance / 2 * (distance / 2)

                ' angl is the angle at the start point between the chord and the centre. Example:
                ' start (0,0), end (10,0), R=10 gives d=10 and (d/2)²=25. Then sqrt(100-25)=8.66
                ' and atan(8.66/5)=1.047 rad (60°). If R is smaller than d/2, Sqrt returns NaN,
                ' and NaN then flows into the centre.
                angl = Math.Atan(CSng(Math.Sqrt(lignep1.R * lignep1.R - dist_Carre)) / (distance / 2))
                ' The value returned by distancerayon is used here as a direction angle in
                ' radians. G3 rotates it by +angl and G2 by -angl, and stepping R along that
                ' direction from lignep2 gives the centre.
                rayon = distancerayon(lignep1.X, lignep1.Y, lignep2.X, lignep2.Y, 0)
                Dim or2 As Single = lignep1.X
                Dim or1 As Single = lignep2.X
                If lignep1.G = 3 Then AngleOrigineVecteur = rayon + angl
                If lignep1.G = 2 Then AngleOrigineVecteur = rayon - angl
                centre.X = Math.Cos(AngleOrigineVecteur) * lignep1.R + lignep2.X
                centre.Y = Math.Sin(AngleOrigineVecteur) * lignep1.R + lignep2.Y

                ' For G2, orientation is taken from the start point and the sweep runs to the end
                ' point. Both are converted with degrées and wrapped once past 360. Example: start
                ' term 90 and end term 0 give orientation 270 and angl 360. The sweep is then
                ' 360-270+360=450, which wraps to 90.
                If lignep1.G = 2 Then
                    orientation = 360 - distancerayon(lignep2.X, lignep2.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - distancerayon(lignep1.X, lignep1.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - orientation + angl
                    If angl > 360 Then
                        angl = angl - 360
                    End If
                End If
                ' G3 uses the same formula with the two points swapped: orientation comes from the
                ' end point.
                If lignep1.G = 3 Then
                    orientation = 360 - distancerayon(lignep1.X, lignep1.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - distancerayon(lignep2.X, lignep2.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - orientation + angl
                    If angl > 360 Then
                        angl = angl - 360
                    End If
                End If

                ' genere les donnees et enregistre les données dans la trajéctoire
                XYCORDO(0, 1) = centre.X
                XYCORDO(0, 2) = centre.Y
                XYCORDO(1, 1) = lignep1.R
                XYCORDO(1, 2) = orientation
                XYCORDO(2, 1) = angl

                ' XYCORDO carries the centre in row 0, the radius and orientation in row 1, and
                ' the sweep in row 2. G2 goes to the generator that steps by -5°, and G3 goes to
                ' the one that steps by +5°.
                If lignep1.G = 2 Then
                    genere_traject_cercle(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                Else
                    genere_traject_cercleg3(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                End If
                ' Called once per arc, after all of the arc's points have been written.
                fd.enregistre_type(3, Color.Black, 0, progr.T)
            End If
            If (lignep1.G = 2 Or lignep1.G = 3) AndAlso (Not lignep1.I = -0.001F And Not lignep1.J = -0.001F And lignep1.R = -0.001F) Then
                If progr.ABSOLUE = 91 Then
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
                centre.X = lignep1.I
                centre.Y = lignep1.J
                ' rayon is measured from the end point and distance from the start point. The
                ' sampled arc uses rayon.
                rayon = distancepyta(lignep1.X, lignep1.Y, centre.X, centre.Y)
                distance = distancepyta(lignep2.X, lignep2.Y, centre.X, centre.Y)
                ' The two radii are compared at one decimal. Radii of 2 or less are never
                ' reported, and a mismatch only adds a message without stopping generation.
                If rayon > 2 And Not Math.Round(rayon, 1) = Math.Round(distance, 1) Then
                    Messages = Messages & " - Erreur de point d'arrivée ou de départ"
                End If

                If lignep1.G = 2 Then
                    orientation = 360 - distancerayon(lignep2.X, lignep2.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - distancerayon(lignep1.X, lignep1.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - orientation + angl
                    If angl > 360 Then
                        angl = angl - 360
                    End If
                End If
                If lignep1.G = 3 Then
                    orientation = 360 - distancerayon(lignep1.X, lignep1.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - distancerayon(lignep2.X, lignep2.Y, centre.X, centre.Y, 0) * degrées
                    angl = 360 - orientation + angl
                    If angl > 360 Then
                        angl = angl - 360
                    End If
                End If

                XYCORDO(0, 1) = centre.X
                XYCORDO(0, 2) = centre.Y
                XYCORDO(1, 1) = rayon
                XYCORDO(1, 2) = orientation
                XYCORDO(2, 1) = angl

                If lignep1.G = 2 Then
                    genere_traject_cercle(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                Else
                    genere_traject_cercleg3(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(1, 2), XYCORDO(2, 1))
                End If
                fd.enregistre_type(3, Color.Black, 0, progr.T)
            End If

            xmem = lignep1.X
        End If

    End Sub

    ''' <summary>
    ''' Handles the M6 and M3 flags of the current block. This includes cancelling cutter
    ''' compensation and updating the tool counters.
    ''' </summary>
    Private Sub traite_changement_outil()

        ' A tool change always cancels correction 41 or 42.
        If lignep1.M6 = 6 And progr.CORRECTION = 41 Or lignep1.M6 = 6 And progr.CORRECTION = 42 Then progr.CORRECTION = 40
        ' generechangementoutil runs before progr.T is replaced, so its retract points carry the
        ' outgoing tool's diameter.
        If lignep1.M6 = 6 Then
            ' alors cette opération va consister a générer le changement d'outil
            If typecnc2.SelectedIndex = 0 Then
                Call generechangementoutil()
            End If
            ' Each tool change adds a fixed 20 to timet, on top of any motion time.
            changeoutil = changeoutil + 1
            timet = timet + 20
            progr.PERCAGE = 80
            progr.T = lignep1.T
            ' Records the new tool at the current index before any point for it is written; the
            ' next generator overwrites this slot.
            fd.OutilEnCours(trajectprogress) = progr.T
            ntool = ntool + 1
        End If
        ' M3 with no S value sets stoppro, which is the only path in this code that asks
        ' processing to halt.
        If lignep1.M3 = 3 And progr.S = 0 Then
            Messages = Messages & " - Aucune vitesse pour : S "
            stoppro = 1
        End If
    End Sub

    ''' <summary>
    ''' Samples a rapid move every 3 units starting at (x1,y1), and adds nothing to distancet or
    ''' timet. The number of points is distance/3 rounded up, and the end point is never written.
    ''' Example: distance 10 writes points at 0, 3, 6 and 9.
    ''' </summary>
    Private Sub genere_traject_ligneg0(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single)
        ' genere les donnees et enregistre les données dans la trajéctoire
        On Error Resume Next
        Dim distance As Single
        Dim Orientation As Single
        Dim ang As Single
        Dim dist As Single
        Dim z As Single
        Dim Outilencour As Single
        Dim oustdiadr(1) As Short
        ' Tool numbers 1 to 40 take half of Tdon, scaled by similzoom, plus the two Tourdon
        ' values. Any other number gets a fixed radius of 2 and leaves oustdiadr at 0. The other
        ' generators repeat this lookup.
        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If

        z = z1
        Dim stepZ As Single
        stepZ = z2 - z1

        distance = distancepyta(x1, y1, x2, y2)
        ' The end point is passed first; the result is used as the travel direction from (x1,y1).
        Orientation = distancerayon(x2, y2, x1, y1, 0)
        If stepZ <> 0 Then
            ' The Z change is spread over the number of 3-unit samples. z is incremented before
            ' each store, so the first point is already one step below or above z1.
            stepZ = stepZ / (distance / 3)
        End If
        dist = 0
        Dim pointx, pointy As Single
        While distance > 0
            pointx = x1 + Math.Cos(Orientation) * dist
            pointy = y1 + Math.Sin(Orientation) * dist
            z = z + stepZ
            fd.trajectoire(trajectprogress).X = pointx
            fd.trajectoire(trajectprogress).Y = pointy
            fd.trajectoirz(trajectprogress) = z
            fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
            fd.OutilEnCours(trajectprogress) = progr.T
            fd.diatra(trajectprogress) = Outilencour
            fd.diatour(trajectprogress, 0) = oustdiadr(0)
            fd.diatour(trajectprogress, 1) = oustdiadr(1)
            fd.ligneencours_st(trajectprogress) = Perreur
            fd.OutilEnCours(trajectprogress) = progr.T
            trajectprogress = trajectprogress + 1
            dist = dist + 3
            distance = distance - 3
            GlobalTargetPoint.X = pointx
            GlobalTargetPoint.Y = pointy
            GlobalTargetPoint.Z = z

        End While
    End Sub
    ''' <summary>
    ''' Samples a feed move at 1-unit steps and applies cutter compensation when the machine type is
    ''' not index 1. It also adds the move's length to distancet and its time to timet.
    ''' </summary>
    Private Sub genere_traject_ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single)
        ' genere les donnees et enregistre les données dans la trajéctoire
        ' cas des coordonnees xyzabc et toute geometrie
        Dim Outilencour As Single
        Dim oustdiadr(1) As Short
        Dim vitesse_pr_seconde! = progr.F
        Dim angldt As Single
        Dim vitesse_mr_seconde = 60 / vitesse_pr_seconde

        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If
        Dim linz As CadLine
        'traitement de la correction de rayon d'outil

        If typecnc2.SelectedIndex <> 1 Then
            If progr.CORRECTION = 41 Then
                renvoieparrallèle(x1, y1, x2, y2, Outilencour, 41, linz)
                x1 = linz.p1.X
                y1 = linz.p1.Y
                x2 = linz.p2.X
                y2 = linz.p2.Y
            End If
            If progr.CORRECTION = 42 Then
                renvoieparrallèle(x1, y1, x2, y2, Outilencour, 42, linz)
                x1 = linz.p1.X
                y1 = linz.p1.Y
                x2 = linz.p2.X
                y2 = linz.p2.Y
            End If
        End If
        Dim z As Single
        z = z1
        Dim stepZ As Single
        stepZ = z2 - z1

        Dim distance As Single
        distance = distancepyta(x1, y1, x2, y2)
        distancet = distancet + distance
        ' Time is length multiplied by 60/F. Example: F=600 and a 50-unit move add 5 to timet.
        timet = timet + (distance * vitesse_mr_seconde)
        Dim ang As Single
        Dim Orientation As Single
        Dim dist As Single
        Orientation = distancerayon(x2, y2, x1, y1, 0)
        Dim pointx, pointy As Single
        dist = 0
        If stepZ <> 0 Then
            ' This is the Z change per 1-unit step. Z only advances on steps that are actually
            ' written.
            stepZ = stepZ / distance
        End If
        ' Under G40, the first Fix(tool radius)+1 steps are skipped, because Lng must reach
        ' Fix(Outilencour) before stepreverse turns on. Example: radius 2.5 skips the steps at 0,
        ' 1 and 2, and the first stored point is at 3.
        Dim stepreverse As Short = 1
        If progr.CORRECTION = 40 Then stepreverse = 0
        Dim Lng As Short

        While distance > 0

            If stepreverse = 1 Then

                pointx = x1 + Math.Cos(Orientation) * dist
                pointy = y1 + Math.Sin(Orientation) * dist
                z = z + stepZ
                fd.trajectoire(trajectprogress).X = pointx
                fd.trajectoire(trajectprogress).Y = pointy
                fd.trajectoirz(trajectprogress) = z
                fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
                fd.diatra(trajectprogress) = Outilencour
                fd.diatour(trajectprogress, 0) = oustdiadr(0)
                fd.diatour(trajectprogress, 1) = oustdiadr(1)
                fd.ligneencours_st(trajectprogress) = Perreur
                fd.OutilEnCours(trajectprogress) = progr.T
                trajectprogress = trajectprogress + 1
                GlobalTargetPoint.X = pointx
                GlobalTargetPoint.Y = pointy
                GlobalTargetPoint.Z = z
            End If
            dist = dist + 1
            distance = distance - 1
            If progr.CORRECTION = 40 Then
                If Lng < Fix(Outilencour) Then
                    Lng = Lng + 1
                Else
                    stepreverse = 1
                End If
            End If
        End While

        ' Under 41 or 42, the index is pulled back by Fix(tool radius), so the next segment
        ' overwrites the last points of this one.
        If progr.CORRECTION = 41 Or progr.CORRECTION = 42 Then
            trajectprogress = trajectprogress - Fix(Outilencour)
        End If

    End Sub
    ''' <summary>
    ''' Writes a single point at pts with the current tool data and no interpolation. Unlike the
    ''' generators, it leaves GlobalTargetPoint, distancet and timet unchanged.
    ''' </summary>
    Private Sub addTrajectoireLine(ByVal pts As Point3D, ByVal line As String)
        Dim Outilencour As Single
        Dim oustdiadr(1) As Short
        Dim vitesse_pr_seconde! = progr.F
        Dim vitesse_mr_seconde = 60 / vitesse_pr_seconde

        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If

        fd.trajectoire(trajectprogress).X = pts.X
        fd.trajectoire(trajectprogress).Y = pts.Y
        fd.trajectoirz(trajectprogress) = pts.Z
        fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
        fd.diatra(trajectprogress) = Outilencour
        fd.diatour(trajectprogress, 0) = oustdiadr(0)
        fd.diatour(trajectprogress, 1) = oustdiadr(1)
        fd.ligneencours_st(trajectprogress) = Perreur
        fd.OutilEnCours(trajectprogress) = progr.T
        trajectprogress = trajectprogress + 1

    End Sub
    ''' <summary>
    ''' Samples a G2 arc around (x1,y1) in 5° steps starting at 360°-a1, with Z held at lignep1.Z.
    ''' </summary>
    Private Sub genere_traject_cercle(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single)
        Dim Outilencour As Single
        Dim oustdiadr(1) As Short
        Dim vitesse_pr_seconde& = progr.F
        Dim vitesse_mr_seconde! = 60 / vitesse_pr_seconde

        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If
        ' test si rayon outil plus grand que rayon cercle
        Dim posx, posy, ang, print_ang, free_ang, angl, circonf, rapcirc, tmp, angdecal, posz As Single

        ' The tool-larger-than-radius warning is checked against the radius before compensation
        ' here. The IndexOf test keeps the same warning from being appended twice.
        If Outilencour > r And (progr.CORRECTION = 41 Or progr.CORRECTION = 42) Then
            Dim MB As String = ToolTrad.Text.Replace("{0}", "T" + progr.T.ToString + " R>!")
            If Messages.IndexOf(MB) = -1 Then Messages = Messages + MB + sl

        End If
        ' cas de la correction de rayon
        If progr.CORRECTION = 42 Then r = r - Outilencour
        ' In this generator, 42 shrinks the radius and 41 grows it; genere_traject_cercleg3 does
        ' the opposite.
        If progr.CORRECTION = 41 Then r = r + Outilencour
        ' on commence les calculs
        circonf = r * 2 * 3.14
        ' The default step is -5°. A negative sweep flips it to +5° and makes the step count
        ' positive.
        angdecal = -5 * radians
        ang = a1 * radians
        free_ang = 360 * radians - ang
        ' The loop writes ceil(|a2|/5) points starting at offset 0, so the final angle itself is
        ' not written. Example: a2=90 writes offsets 0 to -85, which is 18 points.
        tmp = a2 / 5
        If tmp < 0 Then angdecal = 5 * radians
        If tmp < 0 Then tmp = tmp * -1
        If a2 < 0 Then a2 = a2 * -1
        rapcirc = a2 / 360
        ' The arc length uses 3.14 for pi. Example: r=10 and a2=90 give circonf 62.8 and rapcirc
        ' 15.7, which is added to distancet and converted to time as for lines.
        rapcirc = circonf * rapcirc
        distancet = distancet + rapcirc
        timet = timet + (rapcirc * vitesse_mr_seconde)
        While tmp > 0
            posy = Math.Sin(free_ang + print_ang) * r + y1
            posx = Math.Cos(free_ang + print_ang) * r + x1
            fd.trajectoire(trajectprogress).X = posx
            fd.trajectoire(trajectprogress).Y = posy
            fd.trajectoirz(trajectprogress) = lignep1.Z
            fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
            fd.OutilEnCours(trajectprogress) = progr.T
            fd.diatra(trajectprogress) = Outilencour
            fd.diatour(trajectprogress, 0) = oustdiadr(0)
            fd.diatour(trajectprogress, 1) = oustdiadr(1)
            fd.ligneencours_st(trajectprogress) = Perreur
            fd.OutilEnCours(trajectprogress) = progr.T
            trajectprogress = trajectprogress + 1
            print_ang = print_ang + angdecal
            tmp = tmp - 1
            GlobalTargetPoint.X = posx
            GlobalTargetPoint.Y = posy
            GlobalTargetPoint.Z = lignep1.Z
        End While


    End Sub

    ''' <summary>
    ''' Samples a G3 arc. It starts at 360°-a1-a2 and steps +5° back toward 360°-a1, so the last
    ''' point falls one step short of it.
    ''' </summary>
    Private Sub genere_traject_cercleg3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, ByVal a1 As Single, ByVal a2 As Single)
        Dim Outilencour As Single
        Dim oustdiadr(1) As Short
        Dim vitesse_pr_seconde& = progr.F
        Dim vitesse_mr_seconde! = 60 / vitesse_pr_seconde
        Dim posx, posy, ang, print_ang, free_ang, angl, circonf, rapcirc, tmp, angdecal, posz, ang_print As Single
        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If

        ' Compensation is applied before the warning check, so this warning compares the tool
        ' against the adjusted radius.
        If progr.CORRECTION = 41 Then
            r = r - Outilencour
        End If
        If progr.CORRECTION = 42 Then
            r = r + Outilencour
        End If

        ' test si rayon outil plus grand que rayon cercle
        If Outilencour > r And (progr.CORRECTION = 41 Or progr.CORRECTION = 42) Then
            Dim MB As String = ToolTrad.Text.Replace("{0}", "T" + progr.T.ToString + " R>!")
            If Messages.IndexOf(MB) = -1 Then Messages = Messages + MB + sl
        End If
        ' on commence les calculs
        circonf = r * 2 * 3.14
        angdecal = 5 * radians
        ang = a1 * radians
        free_ang = 360 * radians - ang
        tmp = a2 / 5
        ' The start offset is taken from the signed a2, before the sign is removed. Example: a2=90
        ' writes offsets -90 up to -5, which is 18 points.
        ang_print = -a2 * radians

        If a2 < 0 Then a2 = a2 * -1
        rapcirc = a2 / 360
        rapcirc = circonf * rapcirc
        distancet = distancet + rapcirc
        timet = timet + (rapcirc * vitesse_mr_seconde)
        ' tmp still holds the signed value here, so a negative sweep starts at +|a2| and steps
        ' -5°.
        If tmp < 0 Then angdecal = -5 * radians
        If tmp < 0 Then tmp = tmp * -1
        While tmp > 0
            posy = Math.Sin(free_ang + ang_print) * r + y1
            posx = Math.Cos(free_ang + ang_print) * r + x1
            fd.trajectoire(trajectprogress).X = posx
            fd.trajectoire(trajectprogress).Y = posy
            fd.trajectoirz(trajectprogress) = lignep1.Z
            fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
            fd.OutilEnCours(trajectprogress) = progr.T
            fd.diatra(trajectprogress) = Outilencour
            fd.diatour(trajectprogress, 0) = oustdiadr(0)
            fd.diatour(trajectprogress, 1) = oustdiadr(1)
            fd.ligneencours_st(trajectprogress) = Perreur
            fd.OutilEnCours(trajectprogress) = progr.T
            trajectprogress = trajectprogress + 1
            ang_print = ang_print + angdecal
            tmp = tmp - 1
            GlobalTargetPoint.X = posx
            GlobalTargetPoint.Y = posy
            GlobalTargetPoint.Z = lignep1.Z
        End While

    End Sub
    'les fonctions du menu
    Private Sub generechangementoutil()
        ' Generer la trajectoire du changement d'outil
        Dim Outilencour As Single
        ' Writes a retract path from lignep2 toward Z=150, X=-50, Y=-50 in 2-unit steps, then
        ' resets both block positions to the depax/depay point at Z 150. The next move starts from
        ' that point, not from where the path ended.
        Dim xp, yp, zp As Single

        Dim oustdiadr(1) As Short
        zp = lignep2.Z
        If progr.T > 0 And progr.T < 41 Then
            Outilencour = Tdon(progr.T) / 2 * similzoom
            oustdiadr(0) = Tourdon(progr.T, 0) * similzoom
            oustdiadr(1) = Tourdon(progr.T, 1)
        Else
            Outilencour = 2
        End If
        xp = lignep2.X
        yp = lignep2.Y
        ' Only Z ends the loop, once Fix(zp/2) is 75, which means zp is in [150,152). Example:
        ' zp=101 stops at 151 after 25 points. A start of 151 writes no points. X and Y only move
        ' to within 2 units of -50 and may oscillate around it.
        While Fix(zp / 2) <> 75
            fd.trajectoire(trajectprogress).X = xp
            fd.trajectoire(trajectprogress).Y = yp
            fd.trajectoirz(trajectprogress) = zp
            fd.trajectoireNumLigne(trajectprogress) = LigneEnCours
            fd.diatra(trajectprogress) = Outilencour
            fd.diatour(trajectprogress, 0) = oustdiadr(0)
            fd.diatour(trajectprogress, 1) = oustdiadr(1)
            fd.ligneencours_st(trajectprogress) = Perreur
            trajectprogress = trajectprogress + 1

            ' Each axis moves 2 units toward its target per point, and an axis already exactly on
            ' target does not move.
            If zp > 150 Then zp = zp - 2
            If zp < 150 Then zp = zp + 2
            If xp > -50 Then xp = xp - 2
            If xp < -50 Then xp = xp + 2
            If yp > -50 Then yp = yp - 2
            If yp < -50 Then yp = yp + 2

        End While
        lignep1.X = Val(depax.Text)
        lignep1.Y = Val(depay.Text)
        lignep1.Z = 150
        lignep2.X = Val(depax.Text)
        lignep2.Y = Val(depay.Text)
        lignep2.Z = 150
        GlobalTargetPoint.X = lignep1.X
        GlobalTargetPoint.Y = lignep1.Y
        GlobalTargetPoint.Z = lignep1.Z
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
    ''' Printing is refused in demo mode, with a message in French or English depending on
    ''' LangageApplication.
    ''' </summary>
    Public Sub imprimedoc()
        ' impression du graphique
        On Error Resume Next

        If MODE_DEMO Then
            If LangageApplication = "fr-FR" Then
                MessageBox.Show("La fonction imprimer n'est pas valable sans licence!")
            Else
                MessageBox.Show("The print function is not valid without a license!")
            End If
        Else

            ' appliqueFD runs before fd.imprimecall, as it does before arc generation.
            appliqueFD()
            fd.imprimecall()
        End If
    End Sub


    Private Sub DonneesOutils()
        ' Machine types 0 and 4 open Formoutils and all others open tourdata. Both windows are
        ' modeless and receive this form.
        If typecnc2.SelectedIndex = 0 Or typecnc2.SelectedIndex = 4 Then
            Dim fodef As New Formoutils(Me)
            fodef.Show()

        Else
            Dim fodata As New tourdata(Me)
            fodata.Show()
        End If

    End Sub


    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        fd.zoomEtendu()

    End Sub

    ''' <summary>
    ''' Hit-tests the button image. X 20 to 69 with Y 13 to 59 starts, and the same X with Y 91 to
    ''' 139 stops. placeLoad runs on every press, even outside both zones.
    ''' </summary>
    Private Sub startstop_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startstop.MouseDown

        placeLoad()
        If e.X > 19 And e.X < 70 Then
            If e.Y > 12 And e.Y < 60 Then
                BtnStartAction()
                ' The cursor is loaded from h_point.cur in the application folder each time Start
                ' is pressed.
                startstop.Cursor = New System.Windows.Forms.Cursor(Application.StartupPath & "\h_point.cur")
                PicLoad.Visible = False

            End If

            If e.Y > 90 And e.Y < 140 Then
                BtnStopAction()
                ' The red image stays shown until MouseUp restores bnormal.
                startstop.Image = bred.Image
            End If

        End If
    End Sub
    Private Sub startstop_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startstop.MouseUp
        startstop.Image = bnormal.Image
    End Sub

    ''' <summary>
    ''' Shows the hand cursor over the same two zones MouseDown tests, and the arrow cursor
    ''' everywhere else.
    ''' </summary>
    Private Sub startstop_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles startstop.MouseMove
        Dim DAPO As Short

        If e.X > 19 And e.X < 70 Then
            If e.Y > 12 And e.Y < 60 Then
                System.Windows.Forms.Cursor.Current = New System.Windows.Forms.Cursor(normalhand.Cursor.Handle)
                DAPO = 1
            End If
            If e.Y > 90 And e.Y < 140 Then
                System.Windows.Forms.Cursor.Current = New System.Windows.Forms.Cursor(normalhand.Cursor.Handle)
                DAPO = 1
            End If
        End If
        If DAPO = 0 Then
            System.Windows.Forms.Cursor.Current = Cursors.Arrow
        End If
    End Sub


    ''' <summary>
    ''' Reloads and reformats the program text only when nblignes is under 15000.
    ''' traductionProgramme runs in every case.
    ''' </summary>
    Friend Sub Draw()
        If nblignes < 15000 Then
            ' Replacing sl with LF and then LF with sl turns every sl and every bare LF into sl,
            ' so the text uses one line separator throughout.
            prog.Text = progaffich.Text.Replace(sl, Chr(10))
            prog.Text = prog.Text.Replace(Chr(10), sl)
            RetrouverParams(prog.Text)

            prog.Text = REMISEENFORMEprogramme(prog.Text)
            Refresh()
            PanelRecentFile.Visible = False
        End If
        traductionProgramme(True)
    End Sub

End Class
End Namespace
