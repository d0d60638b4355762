' Stores two-dimensional drawing entities (lines, full circles and arcs) in model coordinates with
' Y pointing up. It draws them onto a Graphics surface through an origin and zoom, tests points
' against them, and reports padded bounding extents. CEntityF holds one entity; an arc keeps a
' centre (X,Y), RAYON, a start AngelDep and a sweep AngelEcart in degrees, in the clockwise sense
' used by DrawArc, and its endpoint properties turn these into model points. CEntityFs keeps
' entities in an ArrayList in insertion order and passes painting, extent and hit-test calls to
' each one. IsCercleToucheProfil probes a few points around a circle through IsToucheProfil, which
' in turn calls MouseOnLine or MouseOnArc.
Namespace FAST_CNC_Milling
''' <summary>
''' TypeGeo selects the shape: 1 is a line from (X1,Y1) to (X,Y), 2 is a full circle centred on
''' (X,Y), and 3 is an arc on that circle. Paint draws nothing for any other value, and the extent
''' functions leave their sentinels unchanged for it.
''' </summary>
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
    ''' These are the conversion factors pi/180 (degrees to radians) and 180/pi (radians to
    ''' degrees), used by every angle calculation below.
    ''' </summary>
    Private radians As Single = 0.01745329252
    Private degrées As Single = 57.2957795
    Private FunctionGeo As New CFunctionGeo


    ''' <summary>
    ''' Only the type, a black colour and zero Z values are set here; coordinates, radius and angles
    ''' start at 0 until assigned.
    ''' </summary>
    Public Sub New(ByVal IdType As Integer)
        Me._TypeGeo = IdType
        Me._Color = Color.Black
        Me._Z = 0
        Me._Z1 = 0
    End Sub

    Public Property TypeGeo() As Integer
        Get
            Return Me._TypeGeo
        End Get
        Set(ByVal Value As Integer)
            Me._TypeGeo = Value
        End Set
    End Property
    ''' <summary>
    ''' The text is rebuilt from the raw fields on each read, so two entities of the same type with
    ''' equal X, Y, X1, Y1 and RAYON get the same ID; CEntityFs.Remove and GetByID match on this
    ''' text, and the value given to the setter plays no part in it.
    ''' </summary>
    Public Property ID() As String
        Get
            Return CStr(Me._X) & " " & CStr(Me._Y) & " " & CStr(Me._X1) & " " & CStr(Me._Y1) & " " & CStr(Me._RAYON) & " " & CStr(Me._TypeGeo)
        End Get
        Set(ByVal Value As String)
            Me._ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Each coordinate getter rounds to 2 decimals while the field keeps full precision; P_CENTER
    ''' and MouseOnLine read the unrounded fields.
    ''' </summary>
    Public Property X() As Single
        Get
            Return Math.Round(Me._X, 2)
        End Get
        Set(ByVal Value As Single)
            Me._X = Value
        End Set
    End Property
    Public Property Y() As Single
        Get
            Return Math.Round(Me._Y, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Y = Value
        End Set
    End Property
    Public Property Z() As Single
        Get
            Return Math.Round(Me._Z, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Z = Value
        End Set
    End Property
    Public Property X1() As Single
        Get
            Return Math.Round(Me._X1, 2)
        End Get
        Set(ByVal Value As Single)
            Me._X1 = Value
        End Set
    End Property
    Public Property Y1() As Single
        Get
            Return Math.Round(Me._Y1, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Y1 = Value
        End Set
    End Property
    Public Property Z1() As Single
        Get
            Return Math.Round(Me._Z1, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Z1 = Value
        End Set
    End Property

    Private _Xscreen1 As Single
    Private _Yscreen1 As Single
    Private _Xscreen2 As Single
    Private _Yscreen2 As Single

    Public Property Xscreen1() As Single
        Get
            Return Math.Round(Me._Xscreen1, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Xscreen1 = Value
        End Set
    End Property
    Public Property Yscreen1() As Single
        Get
            Return Math.Round(Me._Yscreen1, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Yscreen1 = Value
        End Set
    End Property
    Public Property Xscreen2() As Single
        Get
            Return Math.Round(Me._Xscreen2, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Xscreen2 = Value
        End Set
    End Property
    Public Property Yscreen2() As Single
        Get
            Return Math.Round(Me._Yscreen2, 2)
        End Get
        Set(ByVal Value As Single)
            Me._Yscreen2 = Value
        End Set
    End Property

    ''' <summary>
    ''' The result is the midpoint of the two stored points, from unrounded values; for (0,0) and
    ''' (10,4) it is (5,2).
    ''' </summary>
    Public ReadOnly Property P_CENTER() As PointF
        Get
            Dim O As New PointF
            O.X = (Me._X + Me._X1) / 2
            O.Y = (Me._Y + Me._Y1) / 2
            Return O
        End Get
    End Property

    Public Property ColorTrait() As Color
        Get
            Return Me._Color
        End Get
        Set(ByVal Value As Color)
            Me._Color = Value
        End Set
    End Property

    Public Property RAYON() As Single
        Get
            Return Me._RAYON
        End Get
        Set(ByVal Value As Single)
            Me._RAYON = Value
        End Set
    End Property
    Public Property AngelDep() As Single
        Get
            Return Me._AngelDep
        End Get
        Set(ByVal Value As Single)
            Me._AngelDep = Value
        End Set
    End Property
    Public Property AngelEcart() As Single
        Get
            Return Me._AngelEcart
        End Get
        Set(ByVal Value As Single)
            Me._AngelEcart = Value
        End Set
    End Property

    ''' <summary>
    ''' Gives the end direction as (360 - AngelDep) + (360 - AngelEcart), which equals -(AngelDep +
    ''' AngelEcart) modulo 360; for AngelDep 30 and AngelEcart 90 it returns 600, the same direction
    ''' as 240.
    ''' </summary>
    Public ReadOnly Property AngelFin() As Single
        Get
            Dim AngleCalculated As Single
            Dim AngelEcartConverted As Single
            AngleCalculated = 360 - Me._AngelDep
            AngelEcartConverted = 360 - Me._AngelEcart
            AngleCalculated = AngleCalculated + AngelEcartConverted
            Return AngleCalculated
        End Get
    End Property

    ''' <summary>
    ''' Using 360 - AngelDep negates the clockwise DrawArc start angle, which gives the
    ''' counter-clockwise direction in the Y-up model; with centre (0,0), RAYON 10 and AngelDep 90
    ''' the angle is 270 and the point is (0,-10), rounded to 2 decimals.
    ''' </summary>
    Public Property Extrem1() As PointF
        Get
            Dim AngleCalculated As Single
            Dim Extrem As New PointF
            AngleCalculated = 360 - Me._AngelDep
            Extrem.X = Math.Round(System.Math.Cos(AngleCalculated * radians) * Me.RAYON + Me.X, 2)
            Extrem.Y = Math.Round(System.Math.Sin(AngleCalculated * radians) * Me.RAYON + Me.Y, 2)
            Return Extrem
        End Get
        Set(ByVal Value As PointF)
            Dim O As Single = Me._AngelDep
            Me._AngelDep = 360 - FunctionGeo.distancerayon(Value.X, Value.Y, Me._X, Me._Y, 0) * degrées
            Me._AngelEcart = Me._AngelEcart + (O - Me._AngelDep)
        End Set
    End Property
    Public Property Extrem2() As PointF
        Get
            Dim AngleCalculated As Single
            Dim AngelEcartConverted As Single
            Dim Extrem As New PointF
            AngleCalculated = 360 - Me._AngelDep
            AngelEcartConverted = 360 - Me._AngelEcart
            AngleCalculated = AngleCalculated + AngelEcartConverted
            Extrem.X = Math.Round(System.Math.Cos(AngleCalculated * radians) * Me.RAYON + Me.X, 2)
            Extrem.Y = Math.Round(System.Math.Sin(AngleCalculated * radians) * Me.RAYON + Me.Y, 2)
            Return Extrem
        End Get
        Set(ByVal Value As PointF)
            ' Only the end moves here: the new end angle is wrapped into 0..360 and the sweep
            ' becomes its difference from the unchanged AngelDep.
            Dim AngleCalculated As Single
            AngleCalculated = 360 - FunctionGeo.distancerayon(Value.X, Value.Y, Me._X, Me._Y, 0) * degrées
            If AngleCalculated < 0 Then AngleCalculated = AngleCalculated + 360
            Me._AngelEcart = AngleCalculated - Me._AngelDep
        End Set
    End Property

    ''' <summary>
    ''' The angle -AngelDep - AngelEcart/2 (mod 360) places this point halfway along the sweep;
    ''' unlike Extrem1 and Extrem2, the result is not rounded.
    ''' </summary>
    Public ReadOnly Property ExtremMilieu() As PointF
        Get
            Dim AngleCalculated As Single
            Dim AngelEcartConverted As Single
            Dim Extrem As New PointF
            AngleCalculated = 360 - Me._AngelDep
            AngelEcartConverted = 360 - Me._AngelEcart / 2
            AngleCalculated = AngleCalculated + AngelEcartConverted
            Extrem.X = Math.Cos(AngleCalculated * radians) * Me.RAYON + Me.X
            Extrem.Y = Math.Sin(AngleCalculated * radians) * Me.RAYON + Me.Y
            Return Extrem
        End Get
    End Property
    ''' <summary>
    ''' NB divides the sweep into 30 steps, so NB 0 lies on Extrem1 and NB 30 on Extrem2; for
    ''' AngelDep 0, AngelEcart 90 and NB 10 the angle is 690, the same direction as -30. As the
    ''' default property, entity(i) reads this point.
    ''' </summary>
    Default Public ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF
        Get
            Dim AngleCalculated As Single
            Dim AngelEcartConverted As Single
            Dim Extrem As New PointF
            AngleCalculated = 360 - Me._AngelDep
            AngelEcartConverted = 360 - Me._AngelEcart / 30 * NB
            AngleCalculated += AngelEcartConverted

            Extrem.X = Math.Cos(AngleCalculated * radians) * Me.RAYON + Me.X
            Extrem.Y = Math.Sin(AngleCalculated * radians) * Me.RAYON + Me.Y
            Return Extrem
        End Get
    End Property
    ''' <summary>
    ''' Given one endpoint, matched to 1 decimal, this returns the other endpoint. If pts matches
    ''' neither, the result is the empty PointF (0,0); if both endpoints match, the second test wins
    ''' and Extrem1 is returned.
    ''' </summary>
    Public Function TrouvePointNonUtiliseArc(ByVal pts As PointF) As PointF
        Dim p As New PointF
        If (Math.Round(Me.Extrem1.X, 1) = Math.Round(pts.X, 1)) And _
            (Math.Round(Me.Extrem1.Y, 1) = Math.Round(pts.Y, 1)) Then
            p.X = Me.Extrem2.X
            p.Y = Me.Extrem2.Y
        End If
        If (Math.Round(Me.Extrem2.X, 1) = Math.Round(pts.X, 1)) And _
                 (Math.Round(Me.Extrem2.Y, 1) = Math.Round(pts.Y, 1)) Then
            p.X = Me.Extrem1.X
            p.Y = Me.Extrem1.Y
        End If

        Return p
    End Function
    ''' <summary>
    ''' The point must first be closer to the centre than RAYON by distancepyta; the sweep is then
    ''' split into 30 chords, and the result is True as soon as M falls in a vertical band of width
    ''' snap around any chord.
    ''' </summary>
    Public Function MouseOnArc(ByVal M As PointF, Optional ByVal snap As Integer = 2) As Boolean
        MouseOnArc = False
        Dim D As Single = FunctionGeo.distancepyta(X, Y, M.X, M.Y)
        If D < RAYON Then
            Dim xStart As Single = Extrem1.X
            Dim yStart As Single = Extrem1.Y
            ' The segments tested run from Extrem1 to ExtremByEcart(1), then between consecutive
            ' samples from 1 up to 30.
            For i = 1 To 30
                Dim Pts As PointF = ExtremByEcart(i)
                Dim x2, y2 As Single
                x2 = Pts.X
                y2 = Pts.Y
                ' m1 is the negative of the chord's slope, so the tests below check that M.Y is
                ' near yStart + slope*(M.X - xStart); Int truncates the left side before the
                ' comparison with the snap bounds.
                Dim m1 As Double = (yStart - y2) / (x2 - xStart)
                ' Two forms cover chords running left-to-right and right-to-left; M.X must lie
                ' strictly between the chord's x ends, so a chord with equal x ends never matches.
                If Int((M.X - xStart) * m1) < yStart - M.Y + snap And Int((M.X - xStart) * m1) > yStart - M.Y - snap And M.X < x2 And M.X > xStart Then Return True
                If Int((M.X - xStart) * m1) < yStart - M.Y + snap And Int((M.X - xStart) * m1) > yStart - M.Y - snap And M.X > x2 And M.X < xStart Then Return True
                xStart = x2
                yStart = y2

            Next
        End If
    End Function
    ''' <summary>
    ''' Only quarter arcs (AngelEcart rounding to 90) that start at 0, 90, 180 or 270 are recognised;
    ''' every other arc returns False. D is the direction of M from the centre, in degrees.
    ''' </summary>
    Public Function MouseOnAngle(ByVal M As PointF) As Boolean
        Dim D As Single = FunctionGeo.distancerayon(M.X, M.Y, X, Y, 0) * degrées
        ' Each range is the set of model directions the arc covers: a start of 0 swept 90
        ' clockwise on the flipped screen spans model angles -90..0, that is 270..360.
        If Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90 Then
            If D > 270 And D < 360 Then Return True
        End If
        If Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90 Then
            If D > 90 And D < 180 Then Return True
        End If
        If Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90 Then
            If D > 0 And D < 90 Then Return True
        End If
        ' A start of 90 accepts D in 180..270, with open bounds.
        If Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90 Then
            If D > 180 And D < 270 Then Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Returns 3 or 2 depending on which endpoint p equals and on the sign of AngelEcart, and 0
    ''' when p equals neither. The comparison is exact, against the 2-decimal values that Extrem1
    ''' and Extrem2 return.
    ''' </summary>
    Public Function trouveG2G3(ByVal p As PointF) As Integer
        If Me.Extrem1.X = p.X And Me.Extrem1.Y = p.Y Then
            If Me.AngelEcart > 0 Then Return 3 Else Return 2
        ElseIf Me.Extrem2.X = p.X And Me.Extrem2.Y = p.Y Then
            If Me.AngelEcart > 0 Then Return 2 Else Return 3
        Else

        End If

    End Function

    ''' <summary>
    ''' The value is stored as an Integer; the setter's CInt raises an exception for text that is
    ''' not numeric.
    ''' </summary>
    Public Property T() As String
        Get
            Return CStr(Me._T)
        End Get
        Set(ByVal Value As String)
            Me._T = CInt(Value)
        End Set
    End Property

    Public Property Ligne() As String
        Get
            Return Me._ligne
        End Get
        Set(ByVal Value As String)
            Me._ligne = Value
        End Set
    End Property
    ''' <summary>
    ''' Angle1 and Angle2 pass the same two rounded points to distancerayon in opposite orders.
    ''' </summary>
    Public ReadOnly Property Angle1() As Single
        Get
            Return FunctionGeo.distancerayon(X, Y, X1, Y1, 0)
        End Get
    End Property
    Public ReadOnly Property Angle2() As Single
        Get
            Return FunctionGeo.distancerayon(X1, Y1, X, Y, 0)
        End Get
    End Property

    ''' <summary>
    ''' Uses the same band test as MouseOnArc, with the raw endpoints. Because that test needs M.X
    ''' strictly between the ends, lines that are vertical or nearly vertical are handled by the
    ''' bucket test further down.
    ''' </summary>
    Public Function MouseOnLine(ByVal M As PointF, Optional ByVal Precision As Integer = 2, Optional ByVal snap As Integer = 4) As Boolean
        MouseOnLine = False
        Dim xStart As Single = Me._X
        Dim yStart As Single = Me._Y
        Dim x2 As Single = Me._X1
        Dim y2 As Single = Me._Y1
        Dim slope As Double = (yStart - y2) / (x2 - xStart)

        If Int((M.X - xStart) * slope) < yStart - M.Y + snap And Int((M.X - xStart) * slope) > yStart - M.Y - snap And M.X < x2 And M.X > xStart Then Return True
        If Int((M.X - xStart) * slope) < yStart - M.Y + snap And Int((M.X - xStart) * slope) > yStart - M.Y - snap And M.X > x2 And M.X < xStart Then Return True
        ' All three x values must round to the same bucket of width Precision. Math.Round uses
        ' banker's rounding: with Precision 2, x values of 10 and 10.4 and M.X 9.2 all land in
        ' bucket 5, whereas 9 lands in bucket 4.
        If Math.Round(M.X / Precision) = Math.Round(xStart / Precision) And Math.Round(M.X / Precision) = Math.Round(x2 / Precision) Then
            If yStart > y2 Then
                If M.Y < yStart And M.Y > y2 Then Return True
            Else
                If M.Y > yStart And M.Y < y2 Then Return True
            End If
        End If
    End Function

    Public Property isSelect() As Boolean
        Get
            Return _isSelect
        End Get
        Set(ByVal Value As Boolean)
            Me._isSelect = Value
        End Set
    End Property

    ''' <summary>
    ''' Model Y is flipped against the screen: a point maps to (Origine.X + X*zoom, Origine.Y -
    ''' Y*zoom).
    ''' </summary>
    Public Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Origine As PointF, ByVal zoom As Single)

        Dim p As New Pen(Color.FromArgb(250, Me._Color))

        Try

            If Me._TypeGeo = 1 Then g.DrawLine(p, Origine.X + CSng(Me.X1 * zoom), Origine.Y - CSng(Me.Y1 * zoom), Origine.X + CSng(Me.X * zoom), Origine.Y - CSng(Me.Y * zoom))

            ' The bounding square's top-left corner is (X - RAYON, Y + RAYON) in model terms,
            ' since the larger model Y is higher on screen.
            If Me._TypeGeo = 2 Then g.DrawArc(p, Origine.X + CSng((Me.X - Me.RAYON) * zoom), Origine.Y - CSng((Me.Y + Me.RAYON) * zoom), CSng(Me.RAYON * 2 * zoom), CSng(Me.RAYON * 2 * zoom), 0, 360)

            ' AngelDep and AngelEcart go straight to DrawArc as the clockwise start and sweep, in
            ' degrees.
            If Me._TypeGeo = 3 Then g.DrawArc(p, Origine.X + CSng((Me.X - Me.RAYON) * zoom), Origine.Y - CSng((Me.Y + Me.RAYON) * zoom), CSng(Me.RAYON * 2 * zoom), CSng(Me.RAYON * 2 * zoom), Me.AngelDep, Me.AngelEcart)
        Catch ex As Exception

        End Try
        ' Any exception from drawing is caught above, so this line always runs and the pen is
        ' released on every call.
        p.Dispose()
    End Sub

    ''' <summary>
    ''' Circles and arcs use the full circle's extent whatever their sweep, and every result is
    ''' padded by 5; a circle at X 20 with RAYON 8 gives MinX 7. Types other than 1, 2 or 3 return
    ''' the sentinel plus or minus the padding, for example 9995 here.
    ''' </summary>
    Public Function MinX() As Single
        Dim Mini As Single = 10000
        If Me._TypeGeo = 1 Then
            If Me.X < Mini Then Mini = Me.X
            If Me.X1 < Mini Then Mini = Me.X1
        End If
        If Me._TypeGeo = 3 Or Me._TypeGeo = 2 Then
            If Me.X < Mini Then Mini = Me.X
            If Me.X - Me.RAYON < Mini Then Mini = Me.X - Me.RAYON
        End If
        Return Mini - 5
    End Function

    Public Function MaxX() As Single
        Dim Maxi As Single = -10000
        If Me._TypeGeo = 1 Then
            If Me.X > Maxi Then Maxi = Me.X
            If Me.X1 > Maxi Then Maxi = Me.X1
        End If
        If Me._TypeGeo = 3 Or Me._TypeGeo = 2 Then
            If Me.X > Maxi Then Maxi = Me.X
            If Me.X + Me.RAYON > Maxi Then Maxi = Me.X + Me.RAYON
        End If
        Return Maxi + 5
    End Function

    Public Function MinY() As Single
        Dim Mini As Single = 10000
        If Me._TypeGeo = 1 Then
            If Me.Y < Mini Then Mini = Me.Y
            If Me.Y1 < Mini Then Mini = Me.Y1
        End If
        If Me._TypeGeo = 3 Or Me._TypeGeo = 2 Then
            If Me.Y < Mini Then Mini = Me.Y
            If Me.Y - Me.RAYON < Mini Then Mini = Me.Y - Me.RAYON
        End If
        Return Mini - 5
    End Function

    Public Function MaxY() As Single
        Dim Maxi As Single = -10000
        If Me._TypeGeo = 1 Then
            If Me.Y > Maxi Then Maxi = Me.Y
            If Me.Y1 > Maxi Then Maxi = Me.Y1
        End If
        If Me._TypeGeo = 3 Or Me._TypeGeo = 2 Then
            If Me.Y > Maxi Then Maxi = Me.Y
            If Me.Y + Me.RAYON > Maxi Then Maxi = Me.Y + Me.RAYON
        End If
        Return Maxi + 5
    End Function

    ''' <summary>
    ''' Coordinates are copied through the rounding getters, so the copy holds 2-decimal values. N,
    ''' G2G3, T, Ligne, isSelect and the screen fields are not copied.
    ''' </summary>
    Public Function Clone() As CEntityF
        Dim StrumentLine As New CEntityF(Me._TypeGeo)
        With StrumentLine
            .X = Me.X
            .Y = Me.Y
            .Z = Me.Z
            .X1 = Me.X1
            .Y1 = Me.Y1
            .Z1 = Me.Z1
            .ColorTrait = Me._Color
            .RAYON = Me.RAYON
            .AngelDep = Me.AngelDep
            .AngelEcart = Me.AngelEcart
        End With
        Return StrumentLine
    End Function


End Class

''' <summary>
''' Entities are kept in an ArrayList; indexes follow insertion order and shift down when an entity
''' is removed.
''' </summary>
Public Class CEntityFs
    Implements ICollection, IEnumerable
    Private _Entitys As New ArrayList

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return Me._Entitys.Count
        End Get
    End Property

    ''' <summary>
    ''' An index out of range, or an element that is not a CEntityF, is caught and yields Nothing
    ''' instead of an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntityF
        Get
            Try
                Dim Strumento As CEntityF = CType(Me._Entitys.Item(Key), CEntityF)
                Return Strumento
            Catch ex As Exception

            End Try
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the first entity whose derived ID matches is removed. Exit For is needed because
    ''' RemoveAt shifts the later items while the loop bound was fixed before the removal.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim S_ID As CEntityF

        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)

            If S_ID.ID = ID Then
                Me._Entitys.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub
    ''' <summary>
    ''' The loop does not stop at a match, so when several entities share an ID the last one is
    ''' returned; with no match the result is Nothing.
    ''' </summary>
    Public Function GetByID(ByVal ID_obj As String) As CEntityF
        Dim i As Integer
        Dim strument As CEntityF = Nothing
        Dim Strun As CEntityF
        For i = 0 To Me._Entitys.Count - 1
            Strun = CType(Me._Entitys.Item(i), CEntityF)
            If Strun.ID = ID_obj Then strument = Strun
        Next
        Return strument
    End Function
    Public Sub DeSelect()
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            S_ID.isSelect = False
        Next

    End Sub
    ''' <summary>
    ''' No duplicate check is made here, unlike AddCercle.
    ''' </summary>
    Public Sub Add(ByRef Vobj As CEntityF)
        Me._Entitys.Add(Vobj)
    End Sub
    ''' <summary>
    ''' A zero radius is ignored. A circle matching an existing one in type, centre and radius is
    ''' not added; instead the first entity with the same derived ID is removed, so adding an
    ''' identical circle twice leaves none. If X1 or Y1 differ, the IDs differ and nothing is
    ''' removed.
    ''' </summary>
    Public Sub AddCercle(ByRef Vobj As CEntityF)
        If Vobj.RAYON = 0 Then Exit Sub
        Dim Exit_Reste As Boolean = False
        Dim Cerc As CEntityF

        For i = 0 To Me._Entitys.Count - 1
            Cerc = CType(Me._Entitys.Item(i), CEntityF)
            If Cerc.TypeGeo = Vobj.TypeGeo And Cerc.X = Vobj.X And Cerc.Y = Vobj.Y And Cerc.RAYON = Vobj.RAYON Then Exit_Reste = True
        Next
        If Not Exit_Reste Then
            Me._Entitys.Add(Vobj)
        Else
            Me.Remove(Vobj.ID)
        End If
    End Sub
    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

    End Sub
    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function

    ''' <summary>
    ''' Entities are drawn in insertion order, so later ones paint over earlier ones.
    ''' </summary>
    Public Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            S_ID.Paint(g, Origine, zoom)
        Next
    End Sub
    ''' <summary>
    ''' Each entity's value already includes its 5-unit padding; an empty collection returns the
    ''' sentinel 10000 (or -10000 for the maxima).
    ''' </summary>
    Public Function MinX() As Single
        Dim Mini As Single = 10000
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            If S_ID.MinX < Mini Then Mini = S_ID.MinX
        Next
        Return Mini
    End Function
    Public Function MinY() As Single
        Dim Mini As Single = 10000
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            If S_ID.MinY < Mini Then Mini = S_ID.MinY
        Next
        Return Mini
    End Function
    Public Function MaxX() As Single
        Dim Maxi As Single = -10000
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            If S_ID.MaxX > Maxi Then Maxi = S_ID.MaxX
        Next
        Return Maxi
    End Function
    Public Function MaxY() As Single
        Dim Maxi As Single = -10000
        Dim S_ID As CEntityF
        For i As Integer = 0 To Me._Entitys.Count - 1
            S_ID = CType(Me._Entitys.Item(i), CEntityF)
            If S_ID.MaxY > Maxi Then Maxi = S_ID.MaxY
        Next
        Return Maxi
    End Function

    ''' <summary>
    ''' The centre is always probed, and one extra point at distance rayon is added along each axis
    ''' whose sens value is non-zero, on the side of its sign. With M (10,10), rayon 3, sensX 1 and
    ''' sensY -1, the probes are (10,7), (13,10) and (10,10).
    ''' </summary>
    Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, ByVal sensX As Single, ByVal sensY As Single, Optional ByVal fullColide As Boolean = False) As Boolean
        IsCercleToucheProfil = False
        If sensY < 0 Then
            If Me.IsToucheProfil(New PointF(M.X, M.Y - rayon)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
        If sensX < 0 Then
            If Me.IsToucheProfil(New PointF(M.X - rayon, M.Y)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
        If sensY > 0 Then
            If Me.IsToucheProfil(New PointF(M.X, M.Y + rayon)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
        If sensX > 0 Then
            If Me.IsToucheProfil(New PointF(M.X + rayon, M.Y)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
        ' And does not short-circuit, so each probe's IsToucheProfil call still runs after an
        ' earlier hit; the flag only keeps the result True.
        If Me.IsToucheProfil(New PointF(M.X, M.Y)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        ' With fullColide, a diagonal probe one rayon above M is added toward the sensX side only,
        ' for example (13,13) in the case above.
        If sensX > 0 And fullColide Then
            If Me.IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
        If sensX < 0 And fullColide Then
            If Me.IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) And IsCercleToucheProfil = False Then IsCercleToucheProfil = True
        End If
    End Function
    ''' <summary>
    ''' Lines are tested with Precision 2 and snap 1, arcs with snap 1; the first hit returns True,
    ''' and otherwise the result is False.
    ''' </summary>
    Public Function IsToucheProfil(ByVal M As PointF) As Boolean
        Dim i As Integer
        Dim strument As Boolean = False
        Dim Strun As CEntityF
        For i = 0 To Me._Entitys.Count - 1
            Strun = CType(Me._Entitys.Item(i), CEntityF)
            If Strun.TypeGeo = 1 Then
                If Strun.MouseOnLine(M, 2, 1) Then Return True

            End If

            ' Only type 3 arcs are tested here, so full circles (type 2) never count as a touch.
            If Strun.TypeGeo = 3 Then
                If Strun.MouseOnArc(M, 1) Then Return True
            End If

        Next
        Return strument
    End Function

End Class
End Namespace
