' Models one 2D drawing entity whose kind is set by TypeGeo: 1 is a line from (X,Y) to (X1,Y1), 2
' a full circle and 3 an arc. Circles and arcs are centred on (X,Y) with radius RAYON, and an arc
' starts at AngelDep and sweeps AngelEcart degrees. Coordinate getters round to two decimals while
' the fields keep full precision. Paint hands the angles to GDI+ with Y flipped, and the end-point
' properties turn a screen angle A into the world angle 360 - A. Hit tests, bounds and painting
' all read the same fields.
Namespace SIMUL_CNC.HEIDENHAIN_CNC
Public Class CEntityF
    Private _TypeGeo As Integer
    Private _X As Single
    Private _Y As Single
    Private _Z As Single
    Private _X1 As Single
    Private _Y1 As Single
    Private _Z1 As Single
    Private _RAYON As Single
    Private _ID As String
    Private _isSelect As Boolean
    Private _AngelDep As Single
    Private _AngelEcart As Single
    Private _Color As Color
    Public N As Integer
    Public G2G3 As String
    Private _T As Integer
    Private _ligne As String
    ''' <summary>
    ''' Degree-to-radian and radian-to-degree factors, pi/180 and 180/pi.
    ''' </summary>
    Private radians As Single = 0.0174532925
    Private degrées As Single = 57.29578
    ''' <summary>
    ''' Results of distancerayon that are multiplied by degrées are taken as radians in this class.
    ''' </summary>
    Private FunctionGeo As New CFunctionGeoHeidenhain
    ''' <summary>
    ''' New entities are black with both Z values at zero; every other field keeps its default until
    ''' set.
    ''' </summary>
    Public Sub New(ByVal IdType As Integer)
        _TypeGeo = IdType
        _Color = Color.Black
        _Z = 0
        _Z1 = 0
    End Sub

    Public Property TypeGeo() As Integer
        Get
            Return _TypeGeo
        End Get
        Set(ByVal Value As Integer)
            _TypeGeo = Value
        End Set
    End Property
    Public Property ID() As String
        Get
            ' The key is rebuilt from the raw coordinates, radius and type on each read. A value
            ' given to the setter is kept in _ID but never returned, and two entities with
            ' identical geometry share one ID.
            Return _X & " " & _Y & " " & _X1 & " " & _Y1 & " " & _RAYON & " " & _TypeGeo
        End Get
        Set(value As String)
            _ID = value
        End Set
    End Property
    Public Property X() As Single
        Get
            ' Only the read value is rounded: 12.3456 is stored and 12.35 returned, so callers
            ' comparing X see two decimals.
            Return Math.Round(_X, 2)
        End Get
        Set(ByVal Value As Single)
            _X = Value
        End Set
    End Property
    Public Property Y() As Single
        Get
            Return Math.Round(_Y, 2)
        End Get
        Set(ByVal Value As Single)
            _Y = Value
        End Set
    End Property
    Public Property Z() As Single
        Get
            Return Math.Round(_Z, 2)
        End Get
        Set(ByVal Value As Single)
            _Z = Value
        End Set
    End Property



    Public Property X1() As Single
        Get
            Return Math.Round(_X1, 2)
        End Get
        Set(ByVal Value As Single)
            _X1 = Value
        End Set
    End Property
    Public Property Y1() As Single
        Get
            Return Math.Round(_Y1, 2)
        End Get
        Set(ByVal Value As Single)
            _Y1 = Value
        End Set
    End Property


    Public Property Z1() As Single
        Get
            Return Math.Round(_Z1, 2)
        End Get
        Set(ByVal Value As Single)
            _Z1 = Value
        End Set
    End Property
    'Propriétés Screen 
    Private _Xscreen1 As Single
    Private _Yscreen1 As Single
    Private _Xscreen2 As Single
    Private _Yscreen2 As Single

    ''' <summary>
    ''' Screen coordinates are only stored and returned rounded to two decimals; no member of this
    ''' class computes or reads them.
    ''' </summary>
    Public Property Xscreen1() As Single
        Get
            Return Math.Round(_Xscreen1, 2)
        End Get
        Set(ByVal Value As Single)
            _Xscreen1 = Value
        End Set
    End Property

    Public Property Yscreen1() As Single
        Get
            Return Math.Round(_Yscreen1, 2)
        End Get
        Set(ByVal Value As Single)
            _Yscreen1 = Value
        End Set
    End Property
    Public Property Xscreen2() As Single
        Get
            Return Math.Round(_Xscreen2, 2)
        End Get
        Set(ByVal Value As Single)
            _Xscreen2 = Value
        End Set
    End Property
    Public Property Yscreen2() As Single
        Get
            Return Math.Round(_Yscreen2, 2)
        End Get
        Set(ByVal Value As Single)
            _Yscreen2 = Value
        End Set
    End Property

    'Fin Screen 

    Public ReadOnly Property P_CENTER() As PointF
        Get
            Dim p As PointF
            ' Midpoint of the two end points, which is meaningful for lines: (0,0) to (10,4) gives
            ' (5,2).
            p.X = (_X + _X1) / 2
            p.Y = (_Y + _Y1) / 2
            Return p
        End Get
    End Property
    Public Property ColorTrait() As Color
        Get
            Return _Color
        End Get
        Set(ByVal Value As Color)
            _Color = Value
        End Set
    End Property
    Public Property RAYON() As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal Value As Single)
            _RAYON = Value
        End Set
    End Property

    Public Property AngelDep() As Single
        Get
            Return _AngelDep
        End Get
        Set(ByVal Value As Single)
            _AngelDep = Value
        End Set
    End Property
    Public Property AngelEcart() As Single
        Get
            Return _AngelEcart
        End Get
        Set(ByVal Value As Single)
            _AngelEcart = Value
        End Set
    End Property

    Public ReadOnly Property AngelFin() As Single
        Get
            ' World angle of the arc end, offset by 720: AngelDep 0 and AngelEcart 90 give 360 +
            ' 270 = 630, the same direction as 270.
            Dim d As Single = 360 - _AngelDep
            Dim f As Single = 360 - _AngelEcart
            d = d + f
            Return d
        End Get
    End Property

    Public Property Extrem1() As PointF
        Get
            Dim p As PointF

            ' The start point lies at world angle 360 - AngelDep and is rounded so near-zero
            ' cosines become exact. Centre (10,0), radius 5 and AngelDep 90 give angle 270 and the
            ' point (10,-5).
            Dim d As Single = 360 - _AngelDep
            p.X = Math.Round(Math.Cos((d * radians)) * RAYON + X, 2)
            p.Y = Math.Round(Math.Sin((d * radians)) * RAYON + Y, 2)
            Return p
        End Get
        Set(ByVal Value As PointF)
            ' The start moves to the direction of Value around the centre, and the sweep grows by
            ' what the start lost. AngelDep + AngelEcart, and so the end point, stay unchanged.
            Dim DA As Single = _AngelDep
            _AngelDep = 360 - FunctionGeo.distancerayon(Value.X, Value.Y, _X, _Y, 0) * degrées
            _AngelEcart = _AngelEcart + (DA - _AngelDep)
        End Set
    End Property

    Public Property Extrem2() As PointF
        Get
            Dim p As PointF

            Dim d As Single = 360 - _AngelDep
            Dim f As Single = 360 - _AngelEcart
            d = d + f
            p.X = Math.Round(Math.Cos((d * radians)) * RAYON + X, 2)
            p.Y = Math.Round(Math.Sin((d * radians)) * RAYON + Y, 2)
            Return p
        End Get
        Set(ByVal Value As PointF)
            ' The start angle stays and the sweep is recomputed so that AngelDep + AngelEcart
            ' equals the new end angle. A negative f is wrapped once by adding 360, and AngelEcart
            ' turns negative when f is below AngelDep.
            Dim f As Single = 360 - FunctionGeo.distancerayon(Value.X, Value.Y, _X, _Y, 0) * degrées
            If f < 0 Then f = f + 360
            _AngelEcart = f - _AngelDep
        End Set
    End Property

    Public ReadOnly Property ExtremMilieu() As PointF
        Get
            Dim p As PointF

            Dim d As Single = 360 - _AngelDep
            ' Point halfway along the sweep; unlike the end points it is not rounded.
            Dim f As Single = 360 - _AngelEcart / 2
            d = d + f
            p.X = Math.Cos((d * radians)) * RAYON + X
            p.Y = Math.Sin((d * radians)) * RAYON + Y
            Return p
        End Get
     
    End Property

    ''' <summary>
    ''' Given one end of the arc, returns the other end, matching at one decimal. A point matching
    ''' neither end returns (0,0), and one matching both returns Extrem1 because the second test
    ''' runs last.
    ''' </summary>
    Public Function TrouvePointNonUtiliseArc(ByVal pts As PointF) As PointF
        Dim pt As New PointF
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

    ''' <summary>
    ''' Splits the sweep into 30 equal steps, unrounded: NB 0 is the start and NB 30 the end. With
    ''' AngelEcart 90, NB 10 lies 30 degrees along.
    ''' </summary>
    Default Public ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF
        Get
            Dim p As PointF

            Dim d As Single = 360 - _AngelDep
            Dim f As Single = 360 - _AngelEcart / 30 * NB
            d = d + f
            p.X = Math.Cos((d * radians)) * RAYON + X
            p.Y = Math.Sin((d * radians)) * RAYON + Y
            Return p
        End Get
    End Property
    ''' <summary>
    ''' M must first be nearer the centre than RAYON by distancepyta, so points just outside the arc
    ''' never match. The arc is then approximated by 30 chords from ExtremByEcart, and M must lie
    ''' within snap of one of them vertically.
    ''' </summary>
    Public Function MouseOnArc(ByVal M As PointF, Optional ByVal snap As Integer = 2) As Boolean
        Dim Ok As Boolean = False
        If FunctionGeo.distancepyta(X, Y, M.X, M.Y) < RAYON Then
            Dim ptsx As Single = Extrem1.X
            Dim ptsy As Single = Extrem1.Y
            'TRAIT PAR TRAITS
            Dim i As Integer
            For i = 1 To 30
                Dim pt As PointF = ExtremByEcart(i)
                Dim ptsx1 As Single = pt.X
                Dim ptsy1 As Single = pt.Y
                Dim a As Double
                ' a is the chord slope with its sign flipped to suit the ptsy - M.Y comparison
                ' below. A chord with equal X ends never matches, because the strict X range it
                ' needs is empty.
                a = (ptsy - ptsy1) / (ptsx1 - ptsx)

                ' For chord (0,0) to (10,10), a is -1. With M at (5,6), Int(5 * -1) = -5 lies
                ' strictly between -6 - 2 and -6 + 2, and 0 < 5 < 10, so True is returned. The
                ' next line covers chords running right to left.
                If Int((M.X - ptsx) * a) < ptsy - M.Y + snap And Int((M.X - ptsx) * a) > ptsy - M.Y - snap And M.X < ptsx1 And M.X > ptsx Then Return True
                If Int((M.X - ptsx) * a) < ptsy - M.Y + snap And Int((M.X - ptsx) * a) > ptsy - M.Y - snap And M.X > ptsx1 And M.X < ptsx Then Return True
                ptsx = ptsx1
                ptsy = ptsy1
            Next
        End If
        ' Ok never changes, so reaching here means no chord matched and False is returned.
        Return Ok
    End Function

    Public Function MouseOnAngle(ByVal M As PointF) As Boolean
        ' Dist1 is the direction of M from the centre in degrees. Only that direction is checked,
        ' not the distance, so any point in the accepted quadrant matches.
        Dim Dist1 As Single = FunctionGeo.distancerayon(M.X, M.Y, X, Y, 0) * degrées
        ' Only 90-degree arcs that start at 0, 90, 180 or 270 can match. Any other arc returns
        ' False.
        If (Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90) AndAlso (Dist1 > 270 And Dist1 < 360) Then
            Return True
        ElseIf (Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90) AndAlso (Dist1 > 90 And Dist1 < 180) Then
            Return True
        ElseIf (Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90) AndAlso (Dist1 > 0 And Dist1 < 90) Then
            Return True
        ElseIf (Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90) AndAlso (Dist1 > 180 And Dist1 < 270) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Ends are compared exactly, without the rounding TrouvePointNonUtiliseArc uses. A positive
    ''' sweep gives 3 from the start and 2 from the end, a zero or negative sweep the reverse, and a
    ''' point on neither end returns 0.
    ''' </summary>
    Public Function trouveG2G3(ByVal p As PointF) As Integer
        If Extrem1.X = p.X And Extrem1.Y = p.Y Then
            If AngelEcart > 0 Then Return 3 Else Return 2
        ElseIf Extrem2.X = p.X And Extrem2.Y = p.Y Then
            If AngelEcart > 0 Then Return 2 Else Return 3

        End If

    End Function
    ''' <summary>
    ''' The property is a String over an Integer field. Setting non-numeric text throws
    ''' InvalidCastException, and reading returns the number as text.
    ''' </summary>
    Public Property T() As String
        Get
            Return _T
        End Get
        Set(ByVal Value As String)
            _T = Value
        End Set
    End Property
    Public Property Ligne() As String
        Get
            Return _ligne
        End Get
        Set(ByVal Value As String)
            _ligne = Value
        End Set
    End Property

    ''' <summary>
    ''' Angle1 and Angle2 pass the end points to distancerayon in opposite orders and return its
    ''' result unconverted, unlike the members that multiply it by degrées.
    ''' </summary>
    Public ReadOnly Property Angle1() As Single
        Get
            Dim D As Single = FunctionGeo.distancerayon(X, Y, X1, Y1, 0)
            Return D
        End Get
    End Property

    Public ReadOnly Property Angle2() As Single
        Get
            Dim D As Single = FunctionGeo.distancerayon(X1, Y1, X, Y, 0)
            Return D
        End Get
    End Property
    ''' <summary>
    ''' Runs the same vertical-offset chord test as MouseOnArc on the raw end points, with a default
    ''' snap of 4. A separate test follows for near-vertical lines, where the slope test cannot
    ''' match.
    ''' </summary>
    Public Function MouseOnLine(ByVal M As PointF, Optional ByVal Precision As Integer = 2, Optional ByVal snap As Integer = 4) As Boolean
        'PERFECT
        Dim Ok As Boolean = False
        Dim ptsx = _X
        Dim ptsy = _Y
        Dim ptsx1 = _X1
        Dim ptsy1 = _Y1
        Dim a As Double
        a = (ptsy - ptsy1) / (ptsx1 - ptsx)

        If Int((M.X - ptsx) * a) < ptsy - M.Y + snap And Int((M.X - ptsx) * a) > ptsy - M.Y - snap And M.X < ptsx1 And M.X > ptsx Then Return True
        If Int((M.X - ptsx) * a) < ptsy - M.Y + snap And Int((M.X - ptsx) * a) > ptsy - M.Y - snap And M.X > ptsx1 And M.X < ptsx Then Return True

        ' All three X values must round to the same multiple of Precision. With Precision 2, X 10,
        ' X1 10.4 and M.X 9.5 all give 5, and M.Y must then lie strictly between the two Y ends.
        If Math.Round(M.X / Precision) = Math.Round(ptsx / Precision) And Math.Round(M.X / Precision) = Math.Round(ptsx1 / Precision) Then
            If ptsy > ptsy1 Then
                If M.Y < ptsy And M.Y > ptsy1 Then Return True
            Else
                If M.Y > ptsy And M.Y < ptsy1 Then Return True
            End If
        End If


        Return Ok
    End Function
    Public Property isSelect() As Boolean
        Get
            Return _isSelect
        End Get
        Set(ByVal Value As Boolean)
            _isSelect = Value
        End Set
    End Property
    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)

        ' Alpha 250 draws nearly opaque. Any drawing exception is swallowed, and the pen is still
        ' disposed in Finally.
        Dim PenTrait As New Pen((Color.FromArgb(250, _Color)))
        Try
            ' Screen Y is Origine.Y minus the scaled world Y, so world up is screen up.
            If _TypeGeo = 1 Then g.DrawLine(PenTrait, Origine.X + X1 * zoom, Origine.Y - Y1 * zoom, Origine.X + X * zoom, Origine.Y - Y * zoom)
            ' Because Y is flipped, the bounding box top edge uses Y + RAYON; type 2 always draws
            ' the full 360 degrees.
            If _TypeGeo = 2 Then g.DrawArc(PenTrait, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            If _TypeGeo = 3 Then g.DrawArc(PenTrait, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)

        Catch ex As Exception
        Finally
            PenTrait.Dispose()
        End Try

    End Sub
    Public Function MinX() As Single
        ' Starts at 10000, so any other TypeGeo returns 9995. Arcs use the full circle extent, and
        ' 5 units of margin are removed: centre X 20 with radius 8 gives 12 - 5 = 7.
        Dim Vmin As Single = 10000
        If _TypeGeo = 1 Then
            If X < Vmin Then Vmin = X
            If X1 < Vmin Then Vmin = X1
        End If

        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X < Vmin Then Vmin = X
            If X - (RAYON) < Vmin Then Vmin = X - (RAYON)
        End If
        Return Vmin - 5

    End Function

    Public Function MaxX() As Single
        ' Mirror of MinX: starts at -10000, takes the largest end X or X + RAYON, then adds 5.
        Dim Vmax As Single = -10000
        If _TypeGeo = 1 Then
            If X > Vmax Then Vmax = X
            If X1 > Vmax Then Vmax = X1
        End If

        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X > Vmax Then Vmax = X
            If X + (RAYON) > Vmax Then Vmax = X + (RAYON)
        End If
        Return Vmax + 5
    End Function
    Public Function MinY() As Single
        ' Same rule on Y: a circle with centre Y 3 and radius 4 gives -1 - 5 = -6.
        Dim Vmin As Single = 10000
        If _TypeGeo = 1 Then
            If Y < Vmin Then Vmin = Y
            If Y1 < Vmin Then Vmin = Y1
        End If

        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y < Vmin Then Vmin = Y
            If Y - (RAYON) < Vmin Then Vmin = Y - (RAYON)
        End If
        Return Vmin - 5
    End Function

    Public Function MaxY() As Single
        ' Largest end Y or Y + RAYON, plus 5; other types return -9995.
        Dim Vmax As Single = -10000
        If _TypeGeo = 1 Then
            If Y > Vmax Then Vmax = Y
            If Y1 > Vmax Then Vmax = Y1
        End If

        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y > Vmax Then Vmax = Y
            If Y + (RAYON) > Vmax Then Vmax = Y + (RAYON)
        End If
        Return Vmax + 5
    End Function

    ''' <summary>
    ''' Copies geometry, colour, radius and angles only; N, G2G3, T, Ligne, selection, screen values
    ''' and _ID stay at their defaults. Coordinates pass through the rounding getters, so the copy
    ''' holds two-decimal values while RAYON and the angles keep full precision.
    ''' </summary>
    Public Function Clone() As CEntityF
        Dim FS As New CEntityF(_TypeGeo)
        FS.X = X
        FS.Y = Y
        FS.Z = Z
        FS.X1 = X1
        FS.Y1 = Y1
        FS.Z1 = Z1
        FS.ColorTrait = _Color
        FS.RAYON = RAYON

        FS.AngelDep = AngelDep
        FS.AngelEcart = AngelEcart
        Return FS
    End Function


End Class
End Namespace
