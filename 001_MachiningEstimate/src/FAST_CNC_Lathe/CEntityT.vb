' Models one element of a drawn profile as a line (TypeGeo 1, from X1,Y1 to X,Y), a full circle
' (2, centre X,Y and RAYON) or an arc (3, same centre and radius plus a start angle AngelDep and a
' sweep AngelEcart in degrees). Coordinates live in a Y-up model space, and every paint routine
' maps them to the screen as Origine.X + x*zoom and Origine.Y - y*zoom. Because of that flip,
' Extrem1, Extrem2 and ExtremByEcart negate the arc angles to turn them back into model points.
' Those points feed the mouse hit tests and the G2/G3 direction lookup. The Min/Max bounds feed
' the frame drawn by PaintCadre.
Namespace FAST_CNC_Lathe
Partial Public Class CEntityT
    Public Property TypeGeo As Integer
    Dim FunctionGeo As CFunctionGeo
    Dim _X As Single
    Dim _Y As Single
    Dim _X1 As Single
    Dim _Y1 As Single
    Dim _RAYON As Single
    Dim _ID As String

    Dim _isSelect As Boolean
    ''' <summary>
    ''' Stored as Integer although AngelDep and AngelEcart are Single, so each assignment rounds to
    ''' a whole degree with VB's round-half-to-even rule, for example 44.5 becomes 44 and 45.5
    ''' becomes 46.
    ''' </summary>
    Dim _AngelDep As Integer
    Dim _AngelEcart As Integer
    Public VColor As Drawing.Color
    Public PenSize As Integer
    Public N As Integer
    Public T As Integer
    Public Last_N As Integer
    Public Ligne As String
    Public G2G3 As String
    Public G0 As Boolean
    ''' <summary>
    ''' Cadre holds MinX, MinY, MaxX and MaxY in its X, Y, Width and Height slots, and Carre is the
    ''' padded square PaintCadre draws around a line; both are integer rectangles, so bounds are
    ''' rounded to whole units.
    ''' </summary>
    Public Cadre As Rectangle
    Public Carre As Rectangle
    Property ID As String
        Get
            ' Built from the unrounded fields and the type, so two entities with the same geometry
            ' give the same text.
            Return _X & " " & _Y & " " & _X1 & " " & _Y1 & " " & _RAYON & " " & _TypeGeo
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property
    ''' <summary>
    ''' Getters round to two decimals while setters keep full precision, so code reading X, Y, X1
    ''' and Y1 (drawing, bounds, Clone) sees the rounded value while code using the underscore
    ''' fields sees the exact one.
    ''' </summary>
    Property X As Single
        Get
            Return Math.Round(_X, 2)
        End Get
        Set(ByVal value As Single)
            _X = value
        End Set
    End Property
    Property Y As Single
        Get
            Return Math.Round(_Y, 2)
        End Get
        Set(ByVal value As Single)
            _Y = value
        End Set
    End Property
    Property X1 As Single
        Get
            Return Math.Round(_X1, 2)
        End Get
        Set(ByVal value As Single)
            _X1 = value
        End Set
    End Property
    Property Y1 As Single
        Get
            Return Math.Round(_Y1, 2)
        End Get
        Set(ByVal value As Single)
            _Y1 = value
        End Set
    End Property

    Public ReadOnly Property P_CENTER As PointF
        Get
            Dim pts As PointF
            ' Midpoint of the two stored points from the exact fields; for a line (0,0)-(10,4) it
            ' is (5,2).
            pts.X = (_X + _X1) / 2
            pts.Y = (_Y + _Y1) / 2
            Return pts
        End Get
    End Property

    Property RAYON As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal value As Single)
            _RAYON = value
        End Set
    End Property

    Property AngelDep As Single
        Get
            Return _AngelDep
        End Get
        Set(ByVal value As Single)
            _AngelDep = value
        End Set
    End Property
    Property AngelEcart As Single
        Get
            Return _AngelEcart
        End Get
        Set(ByVal value As Single)
            _AngelEcart = value
        End Set
    End Property

    Public ReadOnly Property AngelFin As Single ' est calculer à partir de angeldep et angelecart
        Get
            ' Works out to 720 - AngelDep - AngelEcart, for example 720 - 30 - 60 = 630, the same
            ' direction as -90; it matches the angle Extrem2 uses and is not brought below 360.
            Dim ang As Single = 360 - _AngelDep
            Dim ang1 As Single = 360 - _AngelEcart
            ang = ang + ang1
            Return ang
        End Get
    End Property

    Property Extrem1 As PointF
        Get
            Dim ptx As PointF
            ' The model angle is the negated screen start angle because Y is flipped when
            ' painting; with centre (0,0), RAYON 10 and AngelDep 0 this gives angle 360 and the
            ' point (10,0).
            Dim ang As Single = 360 - _AngelDep
            ptx.X = Math.Round(Math.Cos((ang * radians)) * RAYON + X, 2)
            ptx.Y = Math.Round(Math.Sin((ang * radians)) * RAYON + Y, 2)
            Return ptx
        End Get
        Set(ByVal value As PointF) ' on connais le point d'un extrem , il permet de mettre a jour l'angledep
            Dim a As Single
            a = _AngelDep

            ' The start angle is rewritten from the picked point and the sweep shifts by the same
            ' amount the other way, so AngelDep + AngelEcart, and with it Extrem2, stay fixed;
            ' start 30 with sweep 60 moved to start 10 gives sweep 80.
            _AngelDep = 360 - FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
            _AngelEcart = _AngelEcart + (a - _AngelDep)
        End Set
    End Property
    Property Extrem2 As PointF
        Get
            Dim ptx As PointF
            ' With AngelDep 0 and AngelEcart 90 the angle is 360 + 270 = 630, pointing straight
            ' down, which gives (0,-10) for radius 10 at the origin; on screen this is where
            ' DrawArc's clockwise 90-degree sweep ends.
            Dim ang As Single = 360 - _AngelDep
            Dim ang1 As Single = 360 - _AngelEcart
            ang = ang + ang1
            ptx.X = Math.Round(Math.Cos((ang * radians)) * RAYON + X, 2)
            ptx.Y = Math.Round(Math.Sin((ang * radians)) * RAYON + Y, 2)

            Return ptx
        End Get
        Set(ByVal value As PointF) ' on connais le point d'un extrem , il permet de mettre a jour l'angleEcart
            Dim angl As Single
            ' Only the sweep changes, so Extrem1 stays fixed and the new sweep can come out
            ' negative; a start of 90 and a picked angle of 30 give a sweep of -60.
            angl = 360 - FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
            If angl < 0 Then angl = angl + 360
            _AngelEcart = angl - _AngelDep
        End Set
    End Property


    ReadOnly Property ExtremMilieu As PointF
        Get
            Dim ptx As PointF
            ' Same formula as Extrem2 with half the sweep, giving the arc's middle point; unlike
            ' the end points it is not rounded.
            Dim ang As Single = 360 - _AngelDep
            Dim ang1 As Single = 360 - _AngelEcart / 2
            ang = ang + ang1
            ptx.X = Math.Cos((ang * radians)) * RAYON + X
            ptx.Y = Math.Sin((ang * radians)) * RAYON + Y

            Return ptx
        End Get
    End Property
    Public Function TrouvePointNonUtiliseArc(ByVal pts As PointF) As PointF ' donne le point d'un arc non utiliser
        Dim ptx As New PointF
        ' Points are compared at one decimal: a match with Extrem1 returns Extrem2 and the
        ' reverse, a point matching both ends up with Extrem1, and a point matching neither
        ' returns (0,0).
        If (Math.Round(Extrem1.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem1.Y, 1) = Math.Round(pts.Y, 1)) = True Then ptx.X = Extrem2.X : ptx.Y = Extrem2.Y
        If (Math.Round(Extrem2.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem2.Y, 1) = Math.Round(pts.Y, 1)) = True Then ptx.X = Extrem1.X : ptx.Y = Extrem1.Y
        Return ptx
    End Function
    Default ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF ' nb entre 1 et 30
        Get
            Dim ptx As PointF
            ' NB steps along the sweep in thirtieths: 0 gives Extrem1's position, 15 the midpoint
            ' and 30 Extrem2, all unrounded; as the default property it is reached as entity(i).
            Dim ang As Single = 360 - _AngelDep
            Dim ang1 As Single = 360 - (_AngelEcart / 30) * NB
            ang = ang + ang1
            ptx.X = Math.Cos((ang * radians)) * RAYON + X
            ptx.Y = Math.Sin((ang * radians)) * RAYON + Y

            Return ptx
        End Get

    End Property

    Public Function MouseOnArc(ByVal M As PointF, Optional snap As Integer = 2) As Boolean
        Dim r As Boolean = False
        Dim i As Integer
        Dim a As Double
        Dim anglToMouse As Single
        Dim x1, y1, x2, y2 As Single

        ' Only a mouse strictly closer to the centre than RAYON is tested, so a point just outside
        ' the curve never hits, whatever the snap.
        anglToMouse = distancepyta(X, Y, M.X, M.Y)
        If anglToMouse < RAYON Then
            x1 = Extrem1.X : y1 = Extrem1.Y
            ' The chords run from Extrem1 along the arc to Extrem2, one thirtieth at a time.
            For i = 1 To 30
                x2 = ExtremByEcart(i).X
                y2 = ExtremByEcart(i).Y
                ' a is the negated chord slope, so y1 - (M.X - x1)*a is the chord's height at M.X;
                ' a hit needs Int((M.X - x1)*a) within snap of y1 - M.Y and M.X strictly between
                ' the chord's x ends, one test for each direction, so a chord with equal x ends
                ' never matches.
                a = (y1 - y2) / (x2 - x1)
                'Fonction mathématique basique : y = ax + b

                If Int((M.X - x1) * a) < y1 - M.Y + snap And Int((M.X - x1) * a) > y1 - M.Y - snap And M.X < x2 And M.X > x1 Then
                    Return True
                End If
                If Int((M.X - x1) * a) < y1 - M.Y + snap And Int((M.X - x1) * a) > y1 - M.Y - snap And M.X > x2 And M.X < x1 Then
                    Return True
                End If
                ' The next chord starts where this one ended.
                x1 = x2 : y1 = y2

            Next

        End If
        Return r

    End Function

    Public Function MouseOnAngle(ByVal M As PointF) As Boolean
        Dim anglToMouse As Single
        anglToMouse = FunctionGeo.distancerayon(M.X, M.Y, X, Y, 0) * degrées

        ' Only quarter arcs (sweep 90) starting at 0, 90, 180 or 270 can return True. Each range is
        ' the mirrored sweep, so start 0 covers 270 to 360, ends excluded.
        If Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90 Then
            If anglToMouse > 270 And anglToMouse < 360 Then Return True
        End If
        If Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90 Then
            If anglToMouse > 90 And anglToMouse < 180 Then Return True
        End If
        If Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90 Then
            If anglToMouse > 0 And anglToMouse < 90 Then Return True
        End If
        If Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90 Then
            If anglToMouse > 180 And anglToMouse < 270 Then Return True
        End If
        Return False
    End Function

    Function trouveG2G3(ByVal p As PointF) As Integer 'retourne le sens de la droite
        Dim sens As Integer
        ' p is matched exactly against the two-decimal rounded end points, so it must be rounded
        ' the same way; at Extrem1 a positive sweep returns 3 and a zero or negative one 2, at
        ' Extrem2 the answers swap, and any other point returns 0.
        If Extrem1.X = p.X And Extrem1.Y = p.Y Then
            If AngelEcart > 0 Then
                sens = 3
            Else
                sens = 2

            End If
        ElseIf Extrem2.X = p.X And Extrem2.Y = p.Y Then
            If AngelEcart > 0 Then
                sens = 2
            Else
                sens = 3

            End If
        Else
        End If
        Return sens
    End Function

    ReadOnly Property Angle1 As Single
        Get
            ' Angle1 passes (X,Y) first and Angle2 passes (X1,Y1) first to the same
            ' FunctionGeo.distancerayon call.
            Return FunctionGeo.distancerayon(X, Y, X1, Y1, 0)
        End Get
    End Property
    ReadOnly Property Angle2 As Single
        Get
            Return FunctionGeo.distancerayon(X1, Y1, X, Y, 0)
        End Get
    End Property

    Public Function MouseOnLine(ByVal M As PointF, Optional Precision As Integer = 2, Optional snap As Integer = 4) As Boolean
        Dim r As Boolean = False
        Dim a As Double
        Dim x1 As Single = _X
        Dim y1 As Single = _Y
        Dim x2 As Single = _X1
        Dim y2 As Single = _Y1
        ' Uses the exact fields; a is the negated slope as in MouseOnArc. For the line
        ' (0,0)-(10,10), a is -1 and the mouse (5,5.5) gives Int(-5) = -5, inside -5.5 plus or
        ' minus 4, with 0 < 5 < 10, so the first branch returns True.
        a = (y1 - y2) / (x2 - x1)
        'Fonction mathématique basique : y = ax + b

        If Int((M.X - x1) * a) < y1 - M.Y + snap And Int((M.X - x1) * a) > y1 - M.Y - snap And M.X < x2 And M.X > x1 = True Then
            Return True
        ElseIf Int((M.X - x1) * a) < y1 - M.Y + snap And Int((M.X - x1) * a) > y1 - M.Y - snap And M.X > x2 And M.X < x1 = True Then
            Return True
        ElseIf Math.Round(M.X / Precision) = Math.Round(x1 / Precision) And Math.Round(M.X / Precision) = Math.Round(x2 / Precision) = True Then
            If y1 > y2 Then
                If M.Y < y1 And M.Y > y2 = True Then Return True
            Else
                If M.Y > y1 And M.Y < y2 = True Then Return True
            End If
        End If
        Return r
    End Function

    Public Property isSelect As Boolean
        Get
            Return _isSelect
        End Get
        Set(ByVal value As Boolean)
            _isSelect = value
        End Set
    End Property

    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim fontMesure As New Font(FontFamily.GenericMonospace, 13, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim r As Pen = New Pen(VColor, PenSize)

        ' Drawing errors are swallowed so the font and pen below are still disposed.
        Try
            If _TypeGeo = 1 Then g.DrawLine(r, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
            ' Circles and arcs use the circle's bounding square with its top-left at model (X -
            ' RAYON, Y + RAYON); arcs pass AngelDep and AngelEcart straight to DrawArc, whose
            ' clockwise screen angles match the negated model angles in Extrem1 and Extrem2.
            If _TypeGeo = 2 Then g.DrawArc(r, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            If _TypeGeo = 3 Then g.DrawArc(r, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
            ' The N label is drawn at (X1,Y1) only in test mode, for entities whose N is neither 0
            ' nor -1 and whose pen width is 2.
            If mode_test = True And N <> 0 And N <> -1 And PenSize = 2 Then
                g.DrawString("N" & N, fontMesure, Brushes.Blue, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom)
            End If

        Catch ex As Exception

        End Try
        fontMesure.Dispose()
        r.Dispose()

    End Sub
    Public Sub PaintSelect(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As Pen = New Pen(Color.Blue, 1.5)

        Try
            If _TypeGeo = 1 Then g.DrawLine(p, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
            If _TypeGeo = 2 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            If _TypeGeo = 3 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
        Catch ex As Exception
        End Try
        p.Dispose()
        ' The entity is outlined in thin blue first, then framed in gray.
        PaintCadre(g, Origine, zoom)
    End Sub

    Public Sub PaintCadre(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As Pen = New Pen(Color.Gray, 1)
        Try


            If _TypeGeo = 1 Then
                ' The square is computed once and cached: it is rebuilt only while Carre.Width is
                ' 0, so after a line's ends move it stays where it was until Carre is reset.
                If Carre.Width = 0 Then
                    Cadre.X = MinX()
                    Cadre.Y = MinY()
                    Cadre.Width = MaxX()
                    Cadre.Height = MaxY()
                    ' Example: the horizontal line (0,3)-(20,3) gives Cadre (0,3,20,3) and a 20 by
                    ' 0 span, widened to 20 by 20; as MinY equals MaxY, Carre.Y moves down by half
                    ' to -7 so the line sits mid-square, and the 5-unit margin then gives
                    ' (-5,-12,30,30).
                    Carre.Width = Cadre.Width - Cadre.X
                    Carre.Height = Cadre.Height - Cadre.Y
                    Carre.X = Cadre.X
                    Carre.Y = Cadre.Y
                    If Carre.Width > Carre.Height Then Carre.Height = Carre.Width Else Carre.Width = Carre.Height
                    If Cadre.Y = Cadre.Height Then Carre.Y = Cadre.Y - Carre.Height / 2
                    If Cadre.X = Cadre.Width Then Carre.X = Cadre.X - Carre.Width / 2
                    Carre.X = Carre.X - 5
                    Carre.Y = Carre.Y - 5
                    Carre.Width = Carre.Width + 10
                    Carre.Height = Carre.Height + 10

                End If

                ' The four sides are placed in model units, so the frame and its margin scale with
                ' zoom.
                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom)

                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y) * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y) * zoom)

                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y) * zoom)

                g.DrawLine(p, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y) * zoom)

            End If
            If _TypeGeo = 2 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            If _TypeGeo = 3 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)

        Catch ex As Exception
        End Try
        p.Dispose()


    End Sub
    Public Sub PaintPointsDetails(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As Pen = New Pen(Color.Blue, 3)
        Try
            ' Lines also get both ends labelled through PaintPointExtrem; circles and arcs get
            ' only the thick outline.
            If _TypeGeo = 1 Then
                g.DrawLine(p, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
                PaintPointExtrem(g, Origine, zoom, New PointF(X1, Y1))

                PaintPointExtrem(g, Origine, zoom, New PointF(X, Y))
            End If
            If _TypeGeo = 2 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            If _TypeGeo = 3 Then g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)

        Catch ex As Exception
        End Try
        p.Dispose()


    End Sub
    Public Sub PaintPointExtrem(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single, ByVal PtMesure As PointF)
        Dim sbg As SolidBrush
        Dim fontMesure As Font
        Dim ptsM As Point
        Dim Z As String
        Dim EA As String = vbNewLine
        Dim radius As Single = 5
        fontMesure = New Font(FontFamily.GenericMonospace, 13, FontStyle.Regular, GraphicsUnit.Pixel)
        ' The label shows PtMesure.X after Z and twice PtMesure.Y after X, each to two decimals,
        ' so the point (12.5, 7.25) reads Z12.5 and X14.5.
        Z = "Z" & Math.Round(PtMesure.X, 2).ToString & EA & "X" & Math.Round(PtMesure.Y * 2, 2).ToString
        ' The 70 by 34 pixel box sits just left of and above the point, and the marker disc has a
        ' fixed 5-pixel radius, so neither scales with zoom.
        ptsM.X = Origine.X + PtMesure.X * zoom - 5
        ptsM.Y = Origine.Y - PtMesure.Y * zoom - 34
        sbg = New SolidBrush(Color.FromArgb(200, Color.WhiteSmoke))

        g.FillRectangle(sbg, ptsM.X - 2, ptsM.Y - 2, 70, 34)
        g.DrawRectangle(Pens.Gray, ptsM.X - 2, ptsM.Y - 2, 70, 34)
        g.DrawString(Z, fontMesure, Brushes.Purple, ptsM)

        g.FillEllipse(Brushes.Pink, Origine.X + (PtMesure.X * zoom - radius), Origine.Y - (PtMesure.Y * zoom + radius), radius * 2, radius * 2)
        g.DrawEllipse(Pens.Black, Origine.X + (PtMesure.X * zoom - radius), Origine.Y - (PtMesure.Y * zoom + radius), radius * 2, radius * 2)
        sbg.Dispose()
        fontMesure.Dispose()
    End Sub

    Public Function MinX() As Single
        ' The 10000 start acts as a ceiling, so any other type returns 10000; circles and arcs use
        ' the full circle's extent X - RAYON whatever part an arc covers, and MaxX, MinY and MaxY
        ' follow the same pattern.
        Dim MIN As Single = 10000

        If _TypeGeo = 1 Then
            If X < MIN Then MIN = X
            If X1 < MIN Then MIN = X1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X < MIN Then MIN = X
            If X - RAYON < MIN Then MIN = X - RAYON
        End If


        Return MIN
    End Function
    Public Function MaxX() As Single
        Dim MAX As Single = -10000

        If _TypeGeo = 1 Then
            If X > MAX Then MAX = X
            If X1 > MAX Then MAX = X1

        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X > MAX Then MAX = X
            If X + RAYON > MAX Then MAX = X + RAYON
        End If

        Return MAX
    End Function

    Public Function MinY() As Single
        Dim MIN As Single = 10000
        If _TypeGeo = 1 = True Then
            If Y < MIN Then MIN = Y
            If Y1 < MIN Then MIN = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then

            If Y < MIN Then MIN = Y
            If Y - RAYON < MIN Then MIN = Y - RAYON
        End If

        Return MIN
    End Function
    Public Function MaxY() As Single
        Dim MAX As Single = -10000

        If _TypeGeo = 1 Then
            If Y > MAX Then MAX = Y
            If Y1 > MAX Then MAX = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y > MAX Then MAX = Y
            If Y + RAYON > MAX Then MAX = Y + RAYON
        End If
        Return MAX
    End Function
    Public Function CalculLongueur() As Single
        Dim [long] As Single = 0
        If TypeGeo = 1 Then [long] = distancepyta(_X, _Y, _X1, _Y1)
        ' Arcs give circumference times sweep over 360, so RAYON 10 with sweep 90 gives about
        ' 15.71 and a negative sweep a negative length; full circles and other types return 0.
        If TypeGeo = 3 Then
            [long] = Math.PI * (RAYON * 2)
            [long] = [long] / 360
            [long] = [long] * AngelEcart
        End If
        Return [long]
    End Function
    Public Function Clone() As CEntityT
        Dim e As New CEntityT(_TypeGeo)
        ' Coordinates go through the rounding getters, so the copy holds them to two decimals;
        ' colour, pen size, numbering, selection and the cached frame are not copied.
        e.X = Me.X
        e.Y = Me.Y
        e.X1 = Me.X1
        e.Y1 = Me.Y1
        e.RAYON = Me.RAYON
        e.G2G3 = Me.G2G3
        e.AngelDep = _AngelDep
        e.AngelEcart = _AngelEcart
        Return e
    End Function

    Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        ' Plain Euclidean distance in Single; the ByRef arguments are only read.
        Dim d1 As Single = (x1 - x2) * (x1 - x2)
        Dim d2 As Single = (y1 - y2) * (y1 - y2)
        Return Math.Sqrt(d1 + d2)
    End Function

    ''' <summary>
    ''' radians multiplies degree angles before Math.Cos and Math.Sin, degrées multiplies
    ''' FunctionGeo.distancerayon results so they can be combined with AngelDep, and mode_test turns
    ''' on the N labels in Paint.
    ''' </summary>
    Dim radians As Single
    Dim degrées As Single
    Dim mode_test As Boolean


End Class
End Namespace
