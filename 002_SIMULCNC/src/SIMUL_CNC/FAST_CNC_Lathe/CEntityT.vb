' Holds one drawable 2-D element and provides its endpoint math, mouse hit tests, bounding boxes,
' length, cloning and painting; the paint code draws a segment for type code 1, a full circle for
' 2 and an arc for 3. Lines run from (X1,Y1) to (X,Y); circles and arcs use X,Y as centre with
' RAYON and whole-degree start and sweep angles that are passed straight to Graphics.DrawArc.
' Every paint method maps model Y upward with Origine.Y - Y*zoom, so arc endpoints are computed at
' model angle 360 minus the drawing angle. Arc hit testing walks 30 chords produced by the default
' indexed property. PaintCadre caches its frame in Carre on first use, so later coordinate changes
' do not move the frame while Carre.Width is nonzero.
Imports System.Math

Namespace SIMUL_CNC.FAST_CNC_Lathe
Public Class CEntityT

    ''' <summary>
    ''' Cadre and Carre start empty; a zero Carre.Width is what tells PaintCadre to compute the
    ''' frame.
    ''' </summary>
    Sub New(ByVal IdType As Integer)
        _TypeGeo = IdType
        VColor = Color.Black
        PenSize = 1
        Cadre = New Rectangle(0, 0, 0, 0)
        Carre = New Rectangle(0, 0, 0, 0)
        FunctionGeo = New CFunctionGeo
    End Sub

    Public Property TypeGeo() As Integer
        Get
            Return _TypeGeo
        End Get
        Set(ByVal value As Integer)
            _TypeGeo = value
        End Set
    End Property

    Public Property ID() As String
        Get
            ' Built from the raw fields, e.g. a type 1 line from 0,0 to 10,5 with radius 0 reads
            ' "0 0 10 5 0 1".
            Return _X & " " & _Y & " " & _X1 & " " & _Y1 & " " & _RAYON & " " & _TypeGeo
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property
    Public Property X() As Single
        Get
            ' Stored at full precision but read back rounded to 2 decimals; the same holds for Y,
            ' X1 and Y1, and the Extrem and hit-test code sees the rounded values.
            Return Math.Round(_X, 2)
        End Get
        Set(ByVal value As Single)
            _X = value
        End Set
    End Property
    Public Property Y() As Single
        Get
            Return Math.Round(_Y, 2)
        End Get
        Set(ByVal value As Single)
            _Y = value
        End Set
    End Property
    Public Property X1() As Single
        Get
            Return Math.Round(_X1, 2)
        End Get
        Set(ByVal value As Single)
            _X1 = value
        End Set
    End Property
    Public Property Y1() As Single
        Get
            Return Math.Round(_Y1, 2)
        End Get
        Set(ByVal value As Single)
            _Y1 = value
        End Set
    End Property
    Public ReadOnly Property P_CENTER() As PointF

        Get
            Dim pt As New PointF
            ' Uses the unrounded fields, giving the midpoint of a line segment.
            pt.X = (_X + _X1) / 2
            pt.Y = (_Y + _Y1) / 2
            Return pt
        End Get
    End Property
    Public Property RAYON() As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal value As Single)
            _RAYON = value
        End Set
    End Property
    Public Property AngelDep() As Single
        Get
            Return _AngelDep
        End Get
        Set(ByVal value As Single)
            ' The backing field is an Integer, so CInt rounds fractional degrees to whole degrees
            ' (halves go to the even number); AngelEcart behaves the same.
            _AngelDep = CInt(value)
        End Set
    End Property
    Public Property AngelEcart() As Single
        Get
            Return _AngelEcart
        End Get
        Set(ByVal value As Single)
            _AngelEcart = CInt(value)
        End Set
    End Property
    Public ReadOnly Property AngelFin() As Single
        Get
            ' Equals 720 - AngelDep - AngelEcart without wrapping to 0..360, e.g. start 30 and
            ' sweep 90 give 600, the same direction as 240.
            Dim Depart As Single = 360 - _AngelDep
            Dim Fin As Single = 360 - _AngelEcart
            Fin += Depart
            Return Fin
        End Get
    End Property
    Public Property Extrem1() As PointF
        Get
            Dim pt As New PointF
            ' DrawArc angles run clockwise on screen while the model Y axis points up, so start
            ' angle 90 lands at model angle 270, below the centre.
            Dim DepartAbsolue As Single = 360 - _AngelDep
            pt.X = Math.Round(Cos(DepartAbsolue * radians) * RAYON + X, 2)
            pt.Y = Math.Round(Sin(DepartAbsolue * radians) * RAYON + Y, 2)
            Return pt
        End Get
        Set(ByVal value As PointF)
            Dim oldangeldep As Single = AngelDep
            ' distancerayon's result is used as radians and converted to degrees; the sweep is
            ' then shifted so the far end stays put, e.g. start 0 sweep 90 and a point at model
            ' angle 315 give start 45 and sweep 45, still ending at 90.
            _AngelDep = 360 - FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * (degrées)
            _AngelEcart += (oldangeldep - AngelDep)
        End Set
    End Property
    Public Property Extrem2() As PointF
        Get
            Dim pt As New PointF
            Dim Depart As Single = 360 - _AngelDep
            Dim Fin As Single = 360 - _AngelEcart
            ' Sums to 720 - (AngelDep + AngelEcart); cosine and sine repeat every 360, so no wrap
            ' is needed.
            Depart += Fin
            pt.X = Math.Round(Cos(Depart * radians) * RAYON + X, 2)
            pt.Y = Math.Round(Sin(Depart * radians) * RAYON + Y, 2)
            Return pt
        End Get
        Set(ByVal value As PointF)
            Dim Fin As Single
            ' Only the sweep changes: a point at model angle 270 with start 0 gives Fin 90 and
            ' sweep 90. The negative check only acts if the computed angle exceeds 360.
            Fin = FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * (degrées)
            Fin = 360 - Fin
            If Fin < 0 Then Fin = Fin + 360
            _AngelEcart = (Fin) - _AngelDep
        End Set
    End Property

    Public ReadOnly Property ExtremMilieu() As PointF
        Get
            Dim pt As New PointF
            Dim Depart As Single = 360 - _AngelDep
            ' Half the sweep gives the arc midpoint; unlike Extrem1 and Extrem2 the result is not
            ' rounded.
            Dim Fin As Single = 360 - _AngelEcart / 2
            Depart += Fin
            pt.X = Cos(Depart * radians) * RAYON + X
            pt.Y = Sin(Depart * radians) * RAYON + Y
            Return pt
        End Get
    End Property

    Public Function TrouvePointNonUtiliseArc(pts As PointF) As PointF
        Dim pt As New PointF
        ' Matches to 1 decimal and returns the opposite end; with no match it returns (0,0), and
        ' if both ends match the second test wins and Extrem1 is returned.
        If Math.Round(Extrem1.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem1.Y, 1) = Math.Round(pts.Y, 1) Then
            pt.X = Extrem2.X
            pt.Y = Extrem2.Y
        End If
        If Math.Round(Extrem2.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem2.Y, 1) = Math.Round(pts.Y, 1) Then
            pt.X = Extrem1.X
            pt.Y = Extrem1.Y
        End If
        Return pt
    End Function

    Default Public ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF
        Get
            Dim pt As New PointF
            Dim Depart As Single = 360 - _AngelDep
            ' Point NB of 30 equal steps along the sweep: NB 0 is the Extrem1 direction and NB 30
            ' the Extrem2 direction, e.g. sweep 90 and NB 10 is 30 degrees past the start.
            Dim Fin As Single = 360 - _AngelEcart / 30 * NB
            Depart += Fin
            pt.X = Cos(Depart * radians) * RAYON + X
            pt.Y = Sin(Depart * radians) * RAYON + Y
            Return pt
        End Get
    End Property
    Public Function MouseOnArc(ByVal M As PointF, Optional snap As Integer = 2) As Boolean
        Dim resultat As Boolean = False
        ' Only points strictly inside the full circle are tested, so a click just outside the
        ' curve never hits.
        If FunctionGeo.distancepyta(X, Y, M.X, M.Y) < RAYON Then
            Dim ptx As PointF = Extrem1
            Dim i As Integer
            For i = 1 To 30
                Dim ptx1 As PointF = ExtremByEcart(i)
                Dim Ax As Single = ptx.X
                Dim Ay As Single = ptx.Y
                Dim Bx As Single = ptx1.X
                Dim By As Single = ptx1.Y
                ' Ay - y on the chord line equals (x - Ax) * m1, so the two tests below accept a
                ' point whose vertical offset from the chord is under snap, with x strictly
                ' between the chord ends; vertical chords therefore never match.
                Dim m1 As Double = (Ay - By) / (Bx - Ax)
                If Int((M.X - Ax) * m1) < Ay - M.Y + snap And Int((M.X - Ax) * m1) > Ay - M.Y - snap And M.X < Bx And M.X > Ax Then
                    Return True
                End If
                If Int((M.X - Ax) * m1) < Ay - M.Y + snap And Int((M.X - Ax) * m1) > Ay - M.Y - snap And M.X > Bx And M.X < Ax Then
                    Return True
                End If
                ptx = ptx1
            Next
        End If

        Return resultat
    End Function

    ''' <summary>
    ''' Only quarter arcs (sweep 90) starting at 0, 90, 180 or 270 are tested. Alpha is the mouse angle
    ''' around the centre in degrees.
    ''' </summary>
    Public Function MouseOnAngle(M As PointF) As Boolean
        Dim Alpha As Single
        Alpha = FunctionGeo.distancerayon(M.X, M.Y, X, Y, 0) * degrées
        ' Because Y is flipped, a quarter drawn from start S covers model angles 270 - S to 360 -
        ' S, e.g. start 180 covers 90 to 180; ends are excluded and any other arc returns False.
        If Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90 AndAlso Alpha > 270 And Alpha < 360 Then
            Return True
        ElseIf Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90 AndAlso Alpha > 90 And Alpha < 180 Then
            Return True
        ElseIf Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90 AndAlso Alpha > 0 And Alpha < 90 Then
            Return True
        ElseIf Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90 AndAlso Alpha > 180 And Alpha < 270 Then
            Return True
        End If
        Return False
    End Function
    Public Function trouveG2G3(p As PointF) As Integer
        ' Uses exact comparison against the 2-decimal Extrem values; leaving from Extrem1 gives 3
        ' for a positive sweep, leaving from Extrem2 reverses it, and a point on neither end
        ' returns the Integer default 0.
        If Extrem1.X = p.X And Extrem1.Y = p.Y Then
            If AngelEcart > 0 Then Return 3 Else Return 2
        ElseIf Extrem2.X = p.X And Extrem2.Y = p.Y Then
            If AngelEcart > 0 Then Return 2 Else Return 3
        End If
    End Function

    Public ReadOnly Property Angle1() As Single
        Get
            ' Returns distancerayon's raw result from the first point to the second, with no
            ' degree conversion; Angle2 swaps the order.
            Return FunctionGeo.distancerayon(X, Y, X1, Y1, 0)
        End Get
    End Property
    Public ReadOnly Property Angle2() As Single
        Get
            Return FunctionGeo.distancerayon(X1, Y1, X, Y, 0)
        End Get
    End Property
    Public Function MouseOnLine(ByVal M As PointF, Optional Precision As Integer = 2, Optional snap As Integer = 4) As Boolean
        Dim resultat As Boolean = False
        Dim Ax As Single = _X
        Dim Ay As Single = _Y
        Dim Bx As Single = _X1
        Dim By As Single = _Y1

        ' Same vertical-offset test as MouseOnArc: for a horizontal line at Y 5 with snap 4, m1 is
        ' 0, so mouse Y strictly between 1 and 9 hits when X lies between the ends.
        Dim m1 As Double = (Ay - By) / (Bx - Ax)
        If Int((M.X - Ax) * m1) < Ay - M.Y + snap And Int((M.X - Ax) * m1) > Ay - M.Y - snap And M.X < Bx And M.X > Ax Then Return True
        If Int((M.X - Ax) * m1) < Ay - M.Y + snap And Int((M.X - Ax) * m1) > Ay - M.Y - snap And M.X > Bx And M.X < Ax Then Return True

        ' Handles near-vertical lines, which fail the strict x-range test above: with Precision 2,
        ' Ax = Bx = 10 and mouse X 10.8, all three round to 5, so only the Y range is checked.
        If Math.Round(M.X / Precision) = Math.Round(Ax / Precision) And Math.Round(M.X / Precision) = Math.Round(Bx / Precision) Then
            If Ay > By Then
                If M.Y < Ay And M.Y > By Then
                    Return True
                End If
            Else
                If M.Y > Ay And M.Y < By Then
                    Return True
                End If
            End If
        End If
        Return resultat
    End Function

    Public Property isSelect() As Boolean
        Get
            Return _isSelect
        End Get
        Set(ByVal value As Boolean)
            _isSelect = value

        End Set
    End Property
    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim fnt As New Font(FontFamily.GenericMonospace, 13, FontStyle.Regular, GraphicsUnit.Pixel)
        Dim p As New Pen(VColor, PenSize)

        Try
            ' Screen X grows from Origine.X while screen Y is Origine.Y minus the model value, so
            ' positive Y is drawn upward.
            If _TypeGeo = 1 Then
                g.DrawLine(p, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
            End If
            If _TypeGeo = 2 Then
                ' The bounding box's top-left corner is the model point (X - RAYON, Y + RAYON),
                ' which becomes the upper-left on screen after the flip.
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            End If
            If _TypeGeo = 3 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
            End If

            ' The N label is written at the (X1,Y1) end and only for a pen width of 2.
            If mode_test And N <> 0 And N <> -1 And PenSize = 2 Then g.DrawString("N" & N, fnt, Brushes.Blue, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom)

        Catch ex As Exception

        End Try
        ' Any drawing exception is caught and discarded above, so the font and pen are still
        ' disposed here.
        fnt.Dispose()
        p.Dispose()

    End Sub

    Public Sub PaintSelect(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As New Pen(Color.Blue, 1.5F)
        Try
            If _TypeGeo = 1 Then
                g.DrawLine(p, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
            End If
            If _TypeGeo = 2 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            End If
            If _TypeGeo = 3 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
            End If
        Catch ex As Exception

        End Try
        p.Dispose()
        ' The gray frame is drawn over the blue highlight.
        PaintCadre(g, Origine, zoom)

    End Sub

    Public Sub PaintCadre(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As New Pen(Color.Gray, 1)
        Try
            If _TypeGeo = 1 Then
                ' Computed once and then reused; Cadre's Width and Height hold MaxX and MaxY, not
                ' a size.
                If Carre.Width = 0 Then
                    Cadre.X = MinX
                    Cadre.Y = MinY()
                    Cadre.Width = MaxX()
                    Cadre.Height = MaxY()

                    ' Example: a line from 0,0 to 20,0 gives Cadre (0,0,20,0), a 20 by 20 square
                    ' shifted to Y -10, then the 5-unit margin yields X -5, Y -15, side 30.
                    Carre.Width = Cadre.Width - Cadre.X
                    Carre.Height = Cadre.Height - Cadre.Y
                    Carre.X = (Cadre.X)
                    Carre.Y = (Cadre.Y)
                    If Carre.Width > Carre.Height Then Carre.Height = Carre.Width Else Carre.Width = Carre.Height
                    ' A horizontal or vertical line has zero extent on one axis, so the square is
                    ' centred on it along that axis.
                    If Cadre.Y = Cadre.Height Then Carre.Y = Cadre.Y - Carre.Height / 2
                    If Cadre.X = Cadre.Width Then Carre.X = Cadre.X - Carre.Width / 2
                    Carre.X -= 5
                    Carre.Y -= 5
                    Carre.Width += 10
                    Carre.Height += 10
                End If
                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom)
                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - Carre.Y * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - Carre.Y * zoom)
                g.DrawLine(p, Origine.X + Carre.X * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + Carre.X * zoom, Origine.Y - Carre.Y * zoom)
                g.DrawLine(p, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - (Carre.Y + Carre.Height) * zoom, Origine.X + (Carre.X + Carre.Width) * zoom, Origine.Y - Carre.Y * zoom)
            End If
            If _TypeGeo = 2 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            End If
            If _TypeGeo = 3 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
            End If
        Catch ex As Exception

        End Try
        p.Dispose()


    End Sub
    Public Sub PaintPointsDetails(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim p As New Pen(Color.Blue, 3)

        Try
            If _TypeGeo = 1 Then
                g.DrawLine(p, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
                ' Marks both ends with coordinate labels; circles and arcs only get the thick
                ' outline.
                PaintPointExtrem(g, Origine, zoom, New PointF(X1, Y1))
                PaintPointExtrem(g, Origine, zoom, New PointF(X, Y))
            End If
            If _TypeGeo = 2 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            End If
            If _TypeGeo = 3 Then
                g.DrawArc(p, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
            End If
        Catch ex As Exception

        End Try
        p.Dispose()
    End Sub
    Public Sub PaintPointExtrem(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single, ByVal PtMesure As PointF)
        Dim CP As String = vbCrLf
        Dim tb As Single = 5D
        Dim fnt As New Font(FontFamily.GenericMonospace, 13, FontStyle.Regular, GraphicsUnit.Pixel)
        ' Shows the horizontal coordinate as Z and twice the vertical one as X, e.g. point (12.5,
        ' 4.25) reads Z12.5 over X8.5.
        Dim Coordonnes As String = "Z" & Math.Round(PtMesure.X, 2).ToString() & CP _
            & "X" & Math.Round(PtMesure.Y * 2, 2).ToString()

        Dim PtCoord As New Point
        ' The 70 by 34 pixel label box sits just above and slightly left of the point and keeps
        ' that pixel size at any zoom.
        PtCoord.X = Origine.X + (PtMesure.X * zoom) - 5
        PtCoord.Y = Origine.Y - (PtMesure.Y * zoom) - 34
        Dim br As New SolidBrush(Color.FromArgb(200, Color.WhiteSmoke))
        g.FillRectangle(br, PtCoord.X - 2, PtCoord.Y - 2, 70, 34)
        g.DrawRectangle(Pens.Gray, PtCoord.X - 2, PtCoord.Y - 2, 70, 34)
        g.DrawString(Coordonnes, fnt, Brushes.Purple, PtCoord)

        g.FillEllipse(Brushes.Pink, Origine.X + (PtMesure.X * zoom - tb), Origine.Y - (PtMesure.Y * zoom + tb), tb * 2, tb * 2)
        g.DrawEllipse(Pens.Black, Origine.X + (PtMesure.X * zoom - tb), Origine.Y - (PtMesure.Y * zoom + tb), tb * 2, tb * 2)
        br.Dispose()
        fnt.Dispose()
    End Sub


    Public Function MinX() As Single
        ' Starts from a 10000 sentinel, so type codes other than 1, 2 and 3 return it unchanged;
        ' MaxX, MinY and MaxY mirror this with -10000 or 10000.
        Dim sngX As Single = 10000
        If _TypeGeo = 1 Then
            If X < sngX Then sngX = X
            If X1 < sngX Then sngX = X1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X < sngX Then sngX = X
            ' Arcs use the whole circle's extent, so their box can exceed the drawn arc.
            If X - RAYON < sngX Then sngX = X - RAYON
        End If
        Return sngX
    End Function
    Public Function MaxX() As Single
        Dim sngX As Single = -10000
        If _TypeGeo = 1 Then
            If X > sngX Then sngX = X
            If X1 > sngX Then sngX = X1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X > sngX Then sngX = X
            If X + RAYON > sngX Then sngX = X + RAYON
        End If
        Return sngX
    End Function
    Public Function MinY() As Single
        Dim sngX As Single = 10000
        If _TypeGeo = 1 Then
            If Y < sngX Then sngX = Y
            If Y1 < sngX Then sngX = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y < sngX Then sngX = Y
            If Y - RAYON < sngX Then sngX = Y - RAYON
        End If
        Return sngX
    End Function
    Public Function MaxY() As Single
        Dim sngX As Single = -10000
        If _TypeGeo = 1 Then
            If Y > sngX Then sngX = Y
            If Y1 > sngX Then sngX = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y > sngX Then sngX = Y
            If Y + RAYON > sngX Then sngX = Y + RAYON
        End If
        Return sngX
    End Function

    Public Function CalculLongueur() As Single
        Dim Longueur As Single = 0
        ' Full circles (type 2) and unknown types return 0.
        If TypeGeo = 1 Then Longueur = distancepyta(_X, _Y, _X1, _Y1)
        If TypeGeo = 3 Then
            ' Circumference scaled by sweep/360, e.g. radius 10 and sweep 90 give about 15.71; a
            ' negative sweep gives a negative length.
            Longueur = PI * (RAYON * 2)
            Longueur /= 360
            Longueur *= AngelEcart
        End If
        Return Longueur
    End Function

    Public Function Clone() As CEntityT
        Dim R As CEntityT
        R = New CEntityT(_TypeGeo)

        ' Copies through the rounding getters, so the clone holds 2-decimal coordinates; color,
        ' pen size, N, Cadre, Carre and selection are not copied and take the constructor
        ' defaults.
        R.X = Me.X
        R.Y = Me.Y
        R.X1 = Me.X1
        R.Y1 = Me.Y1
        R.RAYON = Me.RAYON
        R.G2G3 = Me.G2G3
        R.AngelDep = Me.AngelDep
        R.AngelEcart = Me.AngelEcart

        Return R
    End Function

    Private _TypeGeo As Integer
    Private FunctionGeo As CFunctionGeo
    Private _X As Single
    Private _Y As Single
    Private _X1 As Single
    Private _Y1 As Single
    Private _RAYON As Single
    Private _ID As String
    Private _isSelect As Boolean
    Private _AngelDep As Integer
    Private _AngelEcart As Integer
    Public VColor As Color
    Public PenSize As Integer
    Public N As Integer
    Public T As Integer
    Public Last_N As Integer
    Public Ligne As String
    Public G2G3 As String
    Public G0 As Boolean = False
    Public Cadre As Rectangle
    Public Carre As Rectangle

    ''' <summary>
    ''' Factors for converting degrees to radians and back, used by the endpoint and angle code.
    ''' </summary>
    Private radians As Single = PI / 180
    Private degrées As Single = 180 / PI
    Private mode_test As Boolean = False

    ''' <summary>
    ''' Plain Euclidean distance; the ByRef arguments are read but never changed.
    ''' </summary>
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim X As Single = (x1 - x2) * (x1 - x2)
        Dim Y As Single = (y1 - y2) * (y1 - y2)
        Return CSng(System.Math.Sqrt(X + Y))
    End Function

End Class
End Namespace
