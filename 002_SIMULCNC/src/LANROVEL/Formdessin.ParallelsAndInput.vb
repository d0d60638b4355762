' Geometry helpers and keyboard input for a drawing form. Points are pushed along an angle, offset
' sideways from a segment, or snapped to whole lengths and 5-degree steps. The results are either
' drawn at once through dessinepb or stored as entities by filling XYCORDO and calling
' enregistre_type. tableaudessin holds entities column by column: row 1 is the type code, and
' every scan stops at the first type 0. Row 2 is the layer and row 9 is a flag tested before
' deletion. Text typed in TextBox1 is interpreted according to the current tool (outil) and its
' click stage (clickoutil), which together decide what a key press stores.
Imports System.Math
Imports System.Drawing.Printing

Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Offsets (x2,y2) by -lg along the angle distancerayon returns for the two points. With an
    ''' angle of 0, lg = 10 and (x2,y2) = (50,20), po becomes (40,20).
    ''' </summary>
    Private Sub Prolongedroite(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef po As CadPoint)
        Dim rayon, newx2, newy2, nlg As Single
        Dim nip As Short = 0
        rayon = distancerayon(x1, y1, x2, y2, nip)
        ' Negating lg reverses the direction of travel along that angle.
        nlg = -lg
        newx2 = x2 + nlg * Cos(rayon)
        newy2 = y2 + nlg * Sin(rayon)
        po.X = newx2
        po.Y = newy2
    End Sub

    ''' <summary>
    ''' Works from the first point rather than the second, stepping back by the whole segment length
    ''' along the angle of the pair.
    ''' </summary>
    Private Sub fixedroite(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef po As CadPoint)
        Dim rayon, newx1, newy2 As Single
        Dim lg As Short
        Dim nip As Short = 0
        rayon = distancerayon(x1, y1, x2, y2, nip)
        rayon = 360 * radians + rayon
        ' lg is a Short, so Fix truncates the length toward zero before the sign flip: a length of
        ' 12.9 becomes -12.
        lg = Fix(distancepyta(x1, y1, x2, y2))
        lg = lg * -1
        newx1 = x1 + lg * Cos(rayon)
        newy2 = y1 + lg * Sin(rayon)
        po.X = newx1
        po.Y = newy2
    End Sub

    ''' <summary>
    ''' Returns the distancepyta result truncated toward zero into a Short, so 7.8 gives 7. A result
    ''' beyond the Short range raises an overflow on assignment.
    ''' </summary>
    Private Function droitelg(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Short
        Dim lg As Short
        lg = Fix(distancepyta(x1, y1, x2, y2))
        Return lg
    End Function

    ''' <summary>
    ''' Doubles l and returns the value of the first range that contains it. For example, l = 5.5
    ''' doubles to 11 and returns 7. The return type is Object, so a doubled value outside every
    ''' range, such as 9 or 15, returns Nothing.
    ''' </summary>
    Private Function plusprofrenvoie(ByVal l As Single)
        l = l * 2
        If l >= 3 And l <= 4 Then Return 1.5
        If l >= 5 And l <= 6 Then Return 2
        ' A doubled value of exactly 6 is already caught by the line above and returns 2, not 4.
        If l >= 6 And l <= 8 Then Return 4
        If l >= 10 And l <= 12 Then Return 7
        If l >= 12 And l <= 14 Then Return 8
        If l >= 16 And l <= 18 Then Return 9
        If l >= 20 And l <= 22 Then Return 10
        If l >= 24 And l <= 27 Then Return 11
        If l = 30 Then Return 11
    End Function

    ''' <summary>
    ''' Builds a line parallel to the segment at distance lg. Each end is moved by lg along the
    ''' angle from the midpoint to that end, turned a quarter turn. The first end takes minus and
    ''' the second takes plus, and parrallèledroite2 swaps these so the pair gives the two sides.
    ''' </summary>
    Private Sub parrallèledroite1(ByVal X1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef dl As CadLine)
        Dim p1, p2 As CadPoint
        Dim mX, mY As Single
        mX = (X1 + x2) / 2
        mY = (y1 + y2) / 2
        trouvepointparrallèle1(X1, y1, distancerayon(mX, mY, X1, y1, 0), lg, p1)
        trouvepointparrallèle2(x2, y2, distancerayon(mX, mY, x2, y2, 0), lg, p2)
        dl.p1 = p1
        dl.p2 = p2
    End Sub

    Private Sub parrallèledroite2(ByVal X1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef dl As CadLine)
        Dim p1, p2 As CadPoint
        Dim mX, mY As Single
        mX = (X1 + x2) / 2
        mY = (y1 + y2) / 2
        trouvepointparrallèle2(X1, y1, distancerayon(mX, mY, X1, y1, 0), lg, p1)
        trouvepointparrallèle1(x2, y2, distancerayon(mX, mY, x2, y2, 0), lg, p2)
        dl.p1 = p1
        dl.p2 = p2
    End Sub

    ''' <summary>
    ''' Places a point lg from (X1,y1) at angle minus 90 * radians. With angle 0, lg 5 and a start
    ''' at (0,0), it gives (0,-5), while trouvepointparrallèle2 gives (0,5).
    ''' </summary>
    Private Sub trouvepointparrallèle1(ByVal X1 As Single, ByVal y1 As Single, ByVal angle As Single, ByVal lg As Single, ByRef dl As CadPoint)
        Dim na As Single = 90
        na = na * radians
        Dim na2 As Single = angle - na
        dl.X = X1 + lg * Cos(na2)
        dl.Y = y1 + lg * Sin(na2)
    End Sub
    Private Sub trouvepointparrallèle2(ByVal X1 As Single, ByVal y1 As Single, ByVal angle As Single, ByVal lg As Single, ByRef dl As CadPoint)
        Dim na As Single = 90
        na = na * radians
        Dim na2 As Single = angle + na
        dl.X = X1 + lg * Cos(na2)
        dl.Y = y1 + lg * Sin(na2)

    End Sub


    ''' <summary>
    ''' Draws, without storing anything, the outline around the segment (x1,y1)-(x2,y2). It consists
    ''' of a 180-degree sweep of radius diamètre/2 at each end plus the two parallel sides at that
    ''' distance. All coordinates are scaled by zoom and placed relative to origine.
    ''' </summary>
    Private Sub DESSINElumière(ByVal diamètre As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal anglo As Single)
        Dim anglo2, anglo3 As Single
        Dim D1, D2 As CadLine
        Dim rt As String = vbCrLf


        ' The start angle is 90 minus anglo, converted back with degrées for dessinepb. The far
        ' end below starts from 270 instead, so its sweep faces the opposite way.
        anglo2 = 90 * radians - anglo
        anglo2 = anglo2 * degrées
        anglo3 = 180
        dessinepb(Dessin_image, x1 * zoom, y1 * zoom, diamètre / 2 * zoom, anglo2, anglo3, 0 * zoom, 3, 3, origine.Left, origine.Top, "")
        '**************************
        anglo2 = 270 * radians - anglo
        anglo2 = anglo2 * degrées
        anglo3 = 180
        dessinepb(Dessin_image, x2 * zoom, y2 * zoom, diamètre / 2 * zoom, anglo2, anglo3, 0 * zoom, 3, 3, origine.Left, origine.Top, "")
        '*************************
        parrallèledroite1(x1, y1, x2, y2, diamètre / 2, D1)
        parrallèledroite2(x1, y1, x2, y2, diamètre / 2, D2)

        dessinepb(Dessin_image, D1.p1.X * zoom, D1.p1.Y * zoom, D1.p2.X * zoom, D1.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
        dessinepb(Dessin_image, D2.p1.X * zoom, D2.p1.Y * zoom, D2.p2.X * zoom, D2.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
        '***************************
    End Sub


    ''' <summary>
    ''' Builds the same four pieces as DESSINElumière but saves them as entities. tablo rows 0 and 1
    ''' hold each end's centre, radius, start angle and sweep. Rows 2 and 3 hold the endpoints of
    ''' the two parallel sides. The loop then copies each row into XYCORDO and calls
    ''' enregistre_type.
    ''' </summary>
    Private Sub génèrelumière(ByVal diamètre As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal anglo As Single)

        ' Only rows 0 to 3 are filled, and index 0 of the last dimension is never written, so 1 is
        ' X and 2 is Y.
        Dim tablo(9, 5, 2) As Single
        Dim anglo2, anglo3 As Single
        Dim D1, D2 As CadLine
        Dim i As Short
        Dim rt As String = vbCrLf


        anglo2 = 90 * radians - anglo
        anglo2 = anglo2 * degrées
        anglo3 = 180
        tablo(0, 0, 1) = x1
        tablo(0, 0, 2) = y1
        tablo(0, 1, 1) = diamètre / 2
        tablo(0, 1, 2) = anglo2
        tablo(0, 2, 1) = anglo3
        '**************************
        anglo2 = 270 * radians - anglo
        anglo2 = anglo2 * degrées
        anglo3 = 180
        tablo(1, 0, 1) = x2
        tablo(1, 0, 2) = y2
        tablo(1, 1, 1) = diamètre / 2
        tablo(1, 1, 2) = anglo2
        tablo(1, 2, 1) = anglo3
        '*************************
        parrallèledroite1(x1, y1, x2, y2, diamètre / 2, D1)
        parrallèledroite2(x1, y1, x2, y2, diamètre / 2, D2)

        tablo(2, 0, 1) = D1.p1.X
        tablo(2, 0, 2) = D1.p1.Y
        tablo(2, 1, 1) = D1.p2.X
        tablo(2, 1, 2) = D1.p2.Y
        tablo(3, 0, 1) = D2.p1.X
        tablo(3, 0, 2) = D2.p1.Y
        tablo(3, 1, 1) = D2.p2.X
        tablo(3, 1, 2) = D2.p2.Y
        '***************************

        While (i < 4)

            If i = 0 Or i = 1 Then
                ' Combotrait is set back to index 0 before each of the two type-3 saves.
                fr.Combotrait.SelectedIndex = 0

                XYCORDO(0, 1) = tablo(i, 0, 1)
                XYCORDO(0, 2) = tablo(i, 0, 2)
                XYCORDO(1, 1) = tablo(i, 1, 1)
                XYCORDO(1, 2) = tablo(i, 1, 2)
                XYCORDO(2, 1) = tablo(i, 2, 1)
                enregistre_type(3, 0)
            Else
                XYCORDO(0, 1) = tablo(i, 0, 1)
                XYCORDO(0, 2) = tablo(i, 0, 2)
                XYCORDO(1, 1) = tablo(i, 1, 1)
                XYCORDO(1, 2) = tablo(i, 1, 2)
                enregistre_type(1, 0)
            End If
            i = i + 1
        End While
    End Sub

    ''' <summary>
    ''' Previews a parallel through a snapped version of (x3,y3). Prenvoie gives p0, and the
    ''' distance from p0 to (x3,y3) is rounded and truncated to a whole number. The angle from
    ''' (x3,y3) to p0 is brought down to a multiple of 5 degrees, and the snapped point is rebuilt
    ''' from p0 with both values.
    ''' </summary>
    Private Sub DESSINEparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)
        Dim na As Single
        Dim dl As CadLine
        Dim p0 As CadPoint
        Dim newx3, newy3, lg As Single
        Dim chaine As String
        Prenvoie(x1, y1, x2, y2, x3, y3, p0)
        lg = Fix(Math.Round(distancepyta(p0.X, p0.Y, x3, y3), 2))

        na = distancerayon(x3, y3, p0.X, p0.Y, 0)
        na = na * degrées
        ' Fix truncates toward zero, so 47 degrees becomes 45 and -47 becomes -45.
        na = Fix(na / 5)
        na = na * 5
        na = na * radians
        newx3 = p0.X + lg * Cos(na)
        newy3 = p0.Y + lg * Sin(na)
        ' The whole-number gap is shown as text, so a distance of 12.87 reads "écart : 12".
        chaine = lg
        chaine = "écart : " + chaine
        parral_ligne(x1, y1, x2, y2, newx3, newy3, dl)
        dessinepb(Dessin_image, dl.p1.X * zoom, dl.p1.Y * zoom, dl.p2.X * zoom, dl.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
        ' The gap label is drawn at the raw cursor point (x3,y3), not at the snapped point.
        dessinepb(Dessin_image, x3 * zoom, y3 * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, chaine)
    End Sub

    ''' <summary>
    ''' Same computation as DESSINEparrallèle, but the parallel line is returned through dl instead
    ''' of being drawn. roundval = 1 applies the whole-number distance and 5-degree snapping, and
    ''' any other value uses (x3,y3) as given.
    ''' </summary>
    Private Sub renvoieparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByRef dl As CadLine, Optional ByVal roundval As Short = 0)
        Dim na As Single
        Dim dl2 As CadLine
        Dim p0 As CadPoint
        Dim newx3, newy3, lg As Single
        Dim chaine As String

        'humaniser
        If roundval = 1 Then
            Prenvoie(x1, y1, x2, y2, x3, y3, p0)
            lg = Fix(Math.Round(distancepyta(p0.X, p0.Y, x3, y3), 2))

            na = distancerayon(x3, y3, p0.X, p0.Y, 0)
            na = na * degrées
            na = Fix(na / 5)
            na = na * 5
            na = na * radians
            newx3 = p0.X + lg * Cos(na)
            newy3 = p0.Y + lg * Sin(na)
        Else
            newx3 = x3
            newy3 = y3
            lg = Math.Round(distancepyta(p0.X, p0.Y, x3, y3), 2)
        End If
        chaine = lg
        chaine = "écart : " + chaine
        parral_ligne(x1, y1, x2, y2, newx3, newy3, dl2)
        ' Each coordinate is copied separately into the caller's dl from the line parral_ligne
        ' filled.
        dl.p1.X = dl2.p1.X
        dl.p1.Y = dl2.p1.Y
        dl.p2.X = dl2.p2.X
        dl.p2.Y = dl2.p2.Y
    End Sub

    ''' <summary>
    ''' Checks every type-1 entity for the point where D1 meets a vertical or a horizontal line
    ''' through either end of that entity. The candidate nearest to D1.p2 goes into
    ''' tempoaccrox/tempoaccroy, and the entity end it came from goes into
    ''' droiteaccrox/droiteaccroy.
    ''' </summary>
    Private Function approxipoint(ByVal D1 As CadLine) As CadPoint
        'cette fonction sert à cibler les intersections possibles
        On Error Resume Next
        Dim ent As Short
        Dim D2 As CadLine
        Dim Dsoeur As Single
        Dim ptsans As CadPoint
        Dim ptsans2 As CadPoint
        Dim scrox, scroy As Single
        Dim trouve As Boolean

        ' If entry 1 has type 0, the default CadPoint is returned without scanning.
        If tableaudessin(1, 1) = 0 Then Return ptsans
        ent = 0
        While tableaudessin(1, ent) <> 0
            Select Case tableaudessin(1, ent)

                Case 1
                    trouve = True

                    '*** cote gauche de la fenetre ****
                    ptsans.X = tableaudessin(3, ent)
                    ptsans.Y = tableaudessin(4, ent)
                    D2.p1.X = ptsans.X
                    D2.p1.Y = ptsans.Y
                    D2.p2.X = ptsans.X
                    ' The +100 only gives the helper line a direction. A vertical and a horizontal
                    ' through the first end are tried, then the same through the second end.
                    D2.p2.Y = ptsans.Y + 100
                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, D2.p1.X, D2.p1.Y, D2.p2.X, D2.p2.Y, ptsans2)


                    Dim gh As Single = Fix(Math.Round(distancepyta(D1.p2.X, D1.p2.Y, ptsans2.X, ptsans2.Y), 2))
                    ' Dsoeur starts at 0, so the first candidate is always taken. After that, a
                    ' candidate wins only when strictly closer and above zero: distances 12, 3, 0,
                    ' 7 keep 3. If the first distance is 0, Dsoeur stays 0 and the next candidate
                    ' is taken anyway.
                    If (gh < Dsoeur And gh > 0) Or Dsoeur = 0 Then
                        Dsoeur = gh
                        '******1er pt intersect
                        tempoaccrox = ptsans2.X
                        tempoaccroy = ptsans2.Y
                        droiteaccrox = ptsans.X
                        droiteaccroy = ptsans.Y
                    End If


                    '*****cote bas ******
                    ptsans.X = tableaudessin(3, ent)
                    ptsans.Y = tableaudessin(4, ent)
                    D2.p1.X = ptsans.X
                    D2.p1.Y = ptsans.Y
                    D2.p2.X = ptsans.X + 100
                    D2.p2.Y = ptsans.Y
                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, D2.p1.X, D2.p1.Y, D2.p2.X, D2.p2.Y, ptsans2)


                    gh = Fix(Math.Round(distancepyta(D1.p2.X, D1.p2.Y, ptsans2.X, ptsans2.Y), 2))
                    If (gh < Dsoeur And gh > 0) Or Dsoeur = 0 Then
                        Dsoeur = gh
                        tempoaccrox = ptsans2.X
                        tempoaccroy = ptsans2.Y
                        droiteaccrox = ptsans.X
                        droiteaccroy = ptsans.Y
                    End If

                    '*** cote droit de la fenetre ****
                    ptsans.X = tableaudessin(5, ent)
                    ptsans.Y = tableaudessin(6, ent)
                    D2.p1.X = ptsans.X
                    D2.p1.Y = ptsans.Y
                    D2.p2.X = ptsans.X
                    D2.p2.Y = ptsans.Y + 100
                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, D2.p1.X, D2.p1.Y, D2.p2.X, D2.p2.Y, ptsans2)


                    gh = Fix(Math.Round(distancepyta(D1.p2.X, D1.p2.Y, ptsans2.X, ptsans2.Y), 2))
                    If (gh < Dsoeur And gh > 0) Or Dsoeur = 0 Then
                        Dsoeur = gh
                        tempoaccrox = ptsans2.X
                        tempoaccroy = ptsans2.Y
                        droiteaccrox = ptsans.X
                        droiteaccroy = ptsans.Y
                    End If

                    '*****cote bas ******
                    ptsans.X = tableaudessin(5, ent)
                    ptsans.Y = tableaudessin(6, ent)
                    D2.p1.X = ptsans.X
                    D2.p1.Y = ptsans.Y
                    D2.p2.X = ptsans.X + 100
                    D2.p2.Y = ptsans.Y
                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, D2.p1.X, D2.p1.Y, D2.p2.X, D2.p2.Y, ptsans2)


                    gh = Fix(Math.Round(distancepyta(D1.p2.X, D1.p2.Y, ptsans2.X, ptsans2.Y), 2))
                    If (gh < Dsoeur And gh > 0) Or Dsoeur = 0 Then
                        Dsoeur = gh
                        tempoaccrox = ptsans2.X
                        tempoaccroy = ptsans2.Y
                        droiteaccrox = ptsans.X
                        droiteaccroy = ptsans.Y
                    End If





            End Select
            ent = ent + 1
        End While
        ' The accrotempo marker moves only when a type-1 entity was seen and the best distance is
        ' under 4. World y is subtracted from origine.Top because screen y grows downward, and
        ' half the marker size centres it on the point.
        If trouve And Dsoeur < 4 Then
            scrox = Math.Round(tempoaccrox, 2)
            scroy = Math.Round(tempoaccroy, 2)
            accrotempo.Left = scrox * zoom + origine.Left - accrotempo.Width / 2
            accrotempo.Top = origine.Top - scroy * zoom - accrotempo.Height / 2
        End If
    End Function

    ''' <summary>
    ''' Sets the form's starting state. Menu labels switch to English when langue = 1, the snap
    ''' point is parked far off the drawing at -10000, and zoom is 5. Default text settings go into
    ''' texteprovisoire, and the scrollbars are matched to origine. Rows 1 to 3 of layer 0 in
    ''' fichiercalque are set to 1.
    ''' </summary>
    Private Sub Formdessin_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If langue = 1 Then
            MenuItem11.Text = "Quotation"
            MenuItem1.Text = "Zoom wide"
            MenuItem12.Text = "Reading way"
            MenuItem13.Text = "Way speed X 3"
            MenuItem6.Text = "To move quotation"
            MenuItem7.Text = "To remove quotation"
        End If
        accrox = -10000
        accroy = -10000
        zoom = 5
        texteprovisoire(0) = 0
        texteprovisoire(1) = 2
        texteprovisoire(2) = 2
        texteprovisoire(3) = 10
        texteprovisoire(4) = "arial black"
        texteprovisoire(5) = 0
        texteprovisoire(6) = "texte"
        texteprovisoire(7) = 0
        départ = 1
        fichierimprime(5) = -30
        fichierimprime(6) = 96
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top
        calquechargement()
        outil = 38
        coteta = fr.CSI.Value
        anglecotvar = 30
        ' The dimension arrow length is one third of coteta, so 9 gives 3.
        longueurcotvar = coteta / 3
        fichiercalque(1, 0) = 1
        fichiercalque(2, 0) = 1
        fichiercalque(3, 0) = 1

        ' Runs after layer 0's flags are set, so the icons reflect them when layer 0 is selected.
        afficheicocalque()
        fr.Combotrait.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets two icons from the selected layer's flags in fichiercalque. Row 2 picks image 4 or 5
    ''' for visiblecalque, and row 3 picks image 0 or 1 for blockcalque. Any nonzero value counts as
    ''' set.
    ''' </summary>
    Sub afficheicocalque()
        If Me.fichiercalque(2, fr.Combocalque.SelectedIndex) = 0 Then
            fr.visiblecalque.ImageIndex = 4

        Else
            fr.visiblecalque.ImageIndex = 5

        End If
        If Me.fichiercalque(3, fr.Combocalque.SelectedIndex) = 0 Then
            fr.blockcalque.ImageIndex = 0

        Else
            fr.blockcalque.ImageIndex = 1

        End If
    End Sub

    ''' <summary>
    ''' Clears row 9 of every entry up to the first with type 0, so Supprimer finds nothing to
    ''' delete until entries are flagged again, then repaints.
    ''' </summary>
    Sub déselectionne()
        Dim i As Short

        While Me.tableaudessin(1, i) <> 0
            tableaudessin(9, i) = 0
            i = i + 1
        End While
        Dessin_image.Refresh()
    End Sub

    ''' <summary>
    ''' Deletes entries whose row 9 is 1 and whose layer has both row 3 and row 2 of fichiercalque
    ''' at 1. A removed slot gets type 255 rather than 0, because every scan stops at type 0 and
    ''' would otherwise lose the entries after it.
    ''' </summary>
    Sub Supprimer()
        Dim entier As Short
        While tableaudessin(1, entier) <> 0

            If tableaudessin(9, entier) = 1 And fichiercalque(3, tableaudessin(2, entier)) = 1 And fichiercalque(2, tableaudessin(2, entier)) = 1 Then
                tableaudessin(1, entier) = 255
                tableaudessin(2, entier) = 0
                tableaudessin(3, entier) = 0
                tableaudessin(4, entier) = 0
                tableaudessin(5, entier) = 0
                tableaudessin(6, entier) = 0
                tableaudessin(7, entier) = 0
                tableaudessin(8, entier) = 0
                tableaudessin(9, entier) = 0
                ' supprimerintersect receives the index after its fields have been cleared.
                supprimerintersect(entier)
            End If
            entier = entier + 1
        End While
        entier = 0
    End Sub

    ''' <summary>
    ''' Removes every drawing entry and every fichiercotation entry on layer l, with no flag checks,
    ''' using the same 255 marker to keep later entries reachable.
    ''' </summary>
    Friend Sub Supprimercalque(ByVal l As Single)
        Dim entier As Short
        While tableaudessin(1, entier) <> 0
            If tableaudessin(2, entier) = l Then
                tableaudessin(1, entier) = 255
                tableaudessin(2, entier) = 0
                tableaudessin(3, entier) = 0
                tableaudessin(4, entier) = 0
                tableaudessin(5, entier) = 0
                tableaudessin(6, entier) = 0
                tableaudessin(7, entier) = 0
                tableaudessin(8, entier) = 0
                tableaudessin(9, entier) = 0
                supprimerintersect(entier)
            End If

            entier = entier + 1
        End While
        ' entier is reset so the second scan starts at entry 0 of fichiercotation.
        entier = 0

        While fichiercotation(1, entier) <> 0
            If fichiercotation(2, entier) = l Then
                fichiercotation(1, entier) = 255
                fichiercotation(2, entier) = 0
                fichiercotation(3, entier) = 0
                fichiercotation(4, entier) = 0
                fichiercotation(5, entier) = 0
                fichiercotation(6, entier) = 0
                fichiercotation(7, entier) = 0
                fichiercotation(8, entier) = 0
                fichiercotation(9, entier) = 0
                fichiercotation(10, entier) = 0
                fichiercotation(11, entier) = 0
                textcotation(entier, 6) = ""
                ' cote_select is reset to -1 whenever a dimension on the layer is removed.
                cote_select = -1
            End If

            entier = entier + 1
        End While
        Dessin_image.Refresh()


    End Sub

    ''' <summary>
    ''' Delete (46) removes the flagged entries and resets the snap point and its marker to the
    ''' origin. Esc (27) cancels the tool. Enter (13) parses the typed text. Space (32) ends a
    ''' chained segment at the last snap candidate.
    ''' </summary>
    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Dim ob As Short
        Dim no As Short
        If e.KeyValue = 46 Then
            Supprimer()
            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            ' 0 * zoom places the marker over the drawing's origin on screen.
            accrocherond.Left = 0 * zoom + origine.Left - accrocherond.Width / 2
            accrocherond.Top = origine.Top - 0 * zoom - accrocherond.Height / 2
            accrox = 0
            accroy = 0
            déselectionne()
            Exit Sub
        End If
        If e.KeyValue = 27 Then ' if it is  "esc"
            outil = 0
            clickoutil = 0
            TextBox1.Text = ""
            accroy = 0
            accrox = 0
            déselectionne()
            Exit Sub
        End If

        Dim CHAINE As String
        Dim Xsoeur As String
        Dim Ysoeur As String
        Dim Vsoeur As Single
        Dim Vsoeur2 As Single
        Dim typajustement As Byte

        If e.KeyValue = 13 Then

            CHAINE = UCase(TextBox1.Text)
            TextBox1.Text = ""
            ' Both start at the ';' position. ob is reused for later searches, while no keeps the
            ' separator position for the splits below.
            ob = CHAINE.IndexOf(";")
            no = CHAINE.IndexOf(";")
            If ob = -1 Then
                TextBox1.Text = " Erreur de saisie "
                TextBox1.Select(0, Len(TextBox1.Text))
                Exit Sub
            Else

                ' Without '°', "X;Y" is split at ';' as typajustement 0, and a leading 'D' or 'R'
                ' switches to 2 or 3. With '°', the text before '°' is the angle and the text
                ' after ';' the length: "45°;10" gives "45" and "10".
                ob = CHAINE.IndexOf("°")
                If ob = -1 Then
                    Xsoeur = Strings.Left(CHAINE, no)
                    no = CHAINE.Length - no - 1
                    Ysoeur = Strings.Right(CHAINE, no)
                    typajustement = 0

                    ob = 0
                    ob = CHAINE.IndexOf("D")
                    If ob <> -1 Then
                        ' A 'D' or 'R' anywhere but first jumps to mlb, skipping every tool action
                        ' and fr.infonow.
                        If ob = 0 Then typajustement = 2 Else GoTo mlb

                    End If
                    ob = 0
                    ob = CHAINE.IndexOf("R")
                    If ob <> -1 Then
                        If ob = 0 Then
                            typajustement = 3

                        Else
                            GoTo mlb

                        End If

                    End If
                Else
                    Xsoeur = Strings.Left(CHAINE, ob)
                    no = CHAINE.Length - no - 1
                    Ysoeur = Strings.Right(CHAINE, no)
                    typajustement = 1
                End If

                ' Val reads only leading numeric text, so "D;12" gives Vsoeur 0 and Vsoeur2 12.
                Vsoeur = Val(Xsoeur)
                Vsoeur2 = Val(Ysoeur)

                ' Tool 1 with a point already placed takes X;Y as an offset. The new end becomes
                ' the next start, so segments chain.
                If outil = 1 And typajustement = 0 And clickoutil = 1 Then
                    XYCORDO(1, 1) = XYCORDO(0, 1) + Vsoeur
                    XYCORDO(1, 2) = XYCORDO(0, 2) + Vsoeur2
                    enregistre_type(1, 0)
                    clickoutil = 1
                    XYCORDO(0, 1) = XYCORDO(1, 1)
                    XYCORDO(0, 2) = XYCORDO(1, 2)
                End If
                ' Polar entry uses the angle scaled by radians and the length from the previous
                ' point: "90°;10" from (0,0) ends near (0,10).
                If outil = 1 And typajustement = 1 And clickoutil = 1 Then
                    Vsoeur = Vsoeur * radians
                    XYCORDO(1, 1) = XYCORDO(0, 1) + Vsoeur2 * Cos(Vsoeur)
                    XYCORDO(1, 2) = XYCORDO(0, 2) + Vsoeur2 * Sin(Vsoeur)
                    enregistre_type(1, 0)
                    clickoutil = 1
                    XYCORDO(0, 1) = XYCORDO(1, 1)
                    XYCORDO(0, 2) = XYCORDO(1, 2)
                End If
                ' And binds tighter than Or, so this reads as tool 2 at stage 1 with either type 3
                ' or type 2.
                If outil = 2 And typajustement = 3 And clickoutil = 1 Or outil = 2 And typajustement = 2 And clickoutil = 1 Then
                    ' 'R' stores double the typed value and 'D' stores it as typed. Ysoeur is a
                    ' String converted implicitly.
                    If typajustement = 3 Then XYCORDO(1, 1) = Ysoeur * 2.0
                    If typajustement = 2 Then XYCORDO(1, 1) = Ysoeur
                    enregistre_type(2, 0)
                    clickoutil = 0
                End If
                ' Tool 3 takes two Enters. At stage 1 the length and 360 minus the angle are
                ' stored and the stage becomes 2. At stage 2 the new angle becomes 360 minus
                ' itself minus the stored one, and the entity is saved. The stage-2 test comes
                ' first so one Enter cannot run both.
                If outil = 3 And typajustement = 1 And clickoutil = 2 Then
                    Vsoeur = 360 - Vsoeur - XYCORDO(1, 2)
                    XYCORDO(2, 1) = Vsoeur
                    enregistre_type(3, 0)
                    clickoutil = 0
                End If
                If outil = 3 And typajustement = 1 And clickoutil = 1 Then
                    XYCORDO(1, 1) = Vsoeur2
                    XYCORDO(1, 2) = 360 - Vsoeur
                    clickoutil = 2
                End If
                ' An absolute "X;Y" with no point yet sets the starting point for tools 1 to 3 and
                ' moves to stage 1.
                If (outil = 1 Or outil = 2 Or outil = 3) AndAlso (typajustement = 0 And clickoutil = 0) Then
                    XYCORDO(0, 1) = Vsoeur
                    XYCORDO(0, 2) = Vsoeur2
                    clickoutil = 1

                End If

            End If
        End If
        ' Space ends the segment at tempoaccrox/tempoaccroy, the candidate approxipoint last kept,
        ' and chains from there.
        If e.KeyValue = 32 Then
            If outil = 1 And clickoutil = 1 Then
                XYCORDO(1, 1) = tempoaccrox
                XYCORDO(1, 2) = tempoaccroy
                enregistre_type(1, 0)
                clickoutil = 1
                XYCORDO(0, 1) = XYCORDO(1, 1)
                XYCORDO(0, 2) = XYCORDO(1, 2)
                TextBox1.Text = ""
            End If


        End If
        ' Runs after every key except Delete, Esc, Enter text without ';' and the jumps to mlb.
        fr.infonow()
mlb:
    End Sub


    ''' <summary>
    ''' Pairs entry enttableau, when it is type 1, with each other type-1 entry up to the first type
    ''' 0. For each pair, both endpoint sets, rounded to 3 decimals, and both indexes go into
    ''' columns 1 and 2 of fichierfonction before ajusterentité runs.
    ''' </summary>
    Private Sub recherche_intersections(ByRef enttableau As Short)
        Dim I As Short
        While tableaudessin(1, I) <> 0

            If tableaudessin(1, enttableau) = 1 And tableaudessin(1, I) = 1 Then
                If I <> enttableau Then
                    fichierfonction(3, 1) = Math.Round(tableaudessin(3, enttableau), 3)
                    fichierfonction(4, 1) = Math.Round(tableaudessin(4, enttableau), 3)
                    fichierfonction(5, 1) = Math.Round(tableaudessin(5, enttableau), 3)
                    fichierfonction(6, 1) = Math.Round(tableaudessin(6, enttableau), 3)
                    fichierfonction(10, 1) = enttableau

                    fichierfonction(3, 2) = Math.Round(tableaudessin(3, I), 3)
                    fichierfonction(4, 2) = Math.Round(tableaudessin(4, I), 3)
                    fichierfonction(5, 2) = Math.Round(tableaudessin(5, I), 3)
                    fichierfonction(6, 2) = Math.Round(tableaudessin(6, I), 3)
                    fichierfonction(10, 2) = I
                    ajusterentité()
                End If
            End If
            I = I + 1
        End While
    End Sub
End Class
End Namespace
