' Models a machining profile as lines, full circles and arcs (type codes 1, 2 and 3), keeps them
' in ArrayList-backed collections, and provides drawing, bounding extents and point hit tests.
' CEntity stores raw coordinates, but its X/Y getters round to two decimals, and its arc end
' points are derived from centre X,Y, RAYON, start angle AngelDep and sweep AngelEcart. CEntitys
' loops over its entities to paint them, to combine their extents and to ask each one whether a
' point touches it; the precise test also records the touched entity's ID in LastIntTouche. CGeo
' and CGeos form a simpler parallel model whose getters multiply every stored value by Zoom when
' read.
Imports System.Math
Namespace SIMUL_CNC
''' <summary>
''' Objet CEntity servant a definir les entitées geometrique constituant un profil -- Line ARC
''' </summary>
Public Class CEntity

    Private _TypeGeo As Integer '1 LINE  2 CERCLE  3 ARC    
    Private _X As Single
    Private _Y As Single
    Private _X1 As Single
    Private _Y1 As Single
    Private _RAYON As Single
    ''' <summary>
    ''' Only written by the ID setter and copied by Clone; the ID getter never reads it.
    ''' </summary>
    Private _ID As String
    Private _isSelect As Boolean
    ''' <summary>
    ''' Both angles are held as Integer while their properties take Double, so an assigned value is
    ''' rounded to a whole degree (45.6 is stored as 46).
    ''' </summary>
    Private _AngelDep As Integer
    Private _AngelEcart As Integer
    ''' <summary>
    ''' Set to True together with TouchePointf by MouseOnArc and MouseOnLine on a hit; neither
    ''' method ever sets it back to False.
    ''' </summary>
    Private _Touche As Boolean
    Private _TouchePointf As PointF

    Public Sub New(ByVal IdType As Integer)
        Me._TypeGeo = IdType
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
            ' The ID is rebuilt from the raw geometry on every read, so two entities with
            ' identical geometry share an ID, and moving an entity changes it. A line from (0,0)
            ' to (10,5) reads as "0 0 10 5 0 1". Remove and GetByID match on this value.
            Return _X & " " & _Y & " " & _X1 & " " & _Y1 & " " & _RAYON & " " & _TypeGeo
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property


    Public Property X() As Single
        Get
            ' Rounding to two decimals on read (1.234 becomes 1.23) is what the equality checks in
            ' CEntitys.Add and trouveG2G3 compare, while MouseOnLine and Paint use the raw or
            ' rounded values as written.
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

    Public Property Touche() As Boolean
        Get
            Return _Touche
        End Get
        Set(ByVal value As Boolean)
            _Touche = value
        End Set
    End Property

    Public Property TouchePointf() As PointF
        Get
            Return _TouchePointf
        End Get
        Set(ByVal value As PointF)
            _TouchePointf = value
        End Set
    End Property


#Region "Centre"
    Public ReadOnly Property P_CENTER() As PointF
        Get
            ' Midpoint of the raw first and second points: (0,0) and (10,4) give (5,2).
            P_CENTER.X = (_X + _X1) / 2
            P_CENTER.Y = (_Y + _Y1) / 2
        End Get
    End Property
#End Region

#Region "Rayon Angle Extremite / MilieuxEcart"
    Public Property RAYON() As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal value As Single)
            _RAYON = value
        End Set
    End Property

    Public Property AngelDep() As Double
        Get
            Return _AngelDep
        End Get
        Set(ByVal value As Double)
            _AngelDep = value
        End Set
    End Property

    Public Property AngelEcart() As Double
        Get
            Return _AngelEcart
        End Get
        Set(ByVal value As Double)
            _AngelEcart = value
        End Set
    End Property

    Public ReadOnly Property AngelFin() As Double
        Get
            ' Adds the two mirrored angles without reducing them: start 30 and sweep 90 give 330 +
            ' 270 = 600.
            Dim truc As Double = (360 - _AngelDep)
            Dim truc1 As Double = (360 - _AngelEcart)
            Return truc + truc1
        End Get
    End Property

    Public Property Extrem1() As PointF
        Get
            ' Paint passes AngelDep to DrawArc, whose angles run clockwise on screen; because Y is
            ' flipped when drawing, the same point in Y-up world coordinates lies at 360 -
            ' AngelDep. With centre (0,0), RAYON 10 and AngelDep 90, the angle is 270 and the
            ' point is (0,-10).
            Dim Angeru As Single = (360 - _AngelDep)
            Extrem1.X = Math.Round(Math.Cos(Angeru * radians) * RAYON + X, 2)
            Extrem1.Y = Math.Round(Math.Sin(Angeru * radians) * RAYON + Y, 2)
        End Get
        Set(ByVal value As PointF)
            Dim Val As Single = _AngelDep
            ' Computes the new start from the point's angle about the centre, then shifts the
            ' sweep by the old start minus the new one so the other end stays in place: start 30
            ' and sweep 60 moved to start 10 give sweep 80, still ending at 90.
            _AngelDep = 360 - FonctionGeometrique.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
            _AngelEcart += (Val - _AngelDep)
        End Set
    End Property

    Public Property Extrem2() As PointF
        Get
            ' The angle sum is 720 - (AngelDep + AngelEcart), which points the same way as the far
            ' end of the drawn sweep: start 0 and sweep 90 give 630, the same as 270, so the point
            ' is (X, Y - RAYON).
            Dim Angeru As Single = (360 - _AngelDep)
            Dim angleF As Single = (360 - _AngelEcart)

            Angeru = Angeru + angleF
            Extrem2.X = Math.Round(Math.Cos(Angeru * radians) * RAYON + X, 2)
            Extrem2.Y = Math.Round(Math.Sin(Angeru * radians) * RAYON + Y, 2)
        End Get
        Set(ByVal value As PointF)
            Dim Val As Single
            Val = 360 - FonctionGeometrique.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
            ' Negative angles are brought into 0..360 before the sweep is derived; the start is
            ' kept and the sweep becomes new angle minus start, which may come out negative.
            If Val < 0 Then
                Val = Val + 360
            End If
            _AngelEcart = Val - _AngelDep
        End Set
    End Property

    Public ReadOnly Property ExtremMilieu() As PointF
        Get
            Dim Angeru As Single = (360 - _AngelDep)
            ' Half the sweep gives the arc's middle; unlike Extrem1 and Extrem2 the result is not
            ' rounded.
            Dim angleF As Single = (360 - _AngelEcart / 2)
            Angeru = Angeru + angleF
            ExtremMilieu.X = Cos(Angeru * radians) * RAYON + X
            ExtremMilieu.Y = Sin(Angeru * radians) * RAYON + Y
        End Get
    End Property

    Public Function TrouvePointNonUtiliseArc(ByVal pts As PointF) As PointF
        ' Ends are compared at one decimal, and the opposite end is returned. If neither end
        ' matches, the default PointF (0,0) comes back; if both match, the second test decides.
        If Round(Extrem1.X, 1) = Round(pts.X, 1) And Round(Extrem1.Y, 1) = Round(pts.Y, 1) Then TrouvePointNonUtiliseArc.X = Extrem2.X : TrouvePointNonUtiliseArc.Y = Extrem2.Y
        If Round(Extrem2.X, 1) = Round(pts.X, 1) And Round(Extrem2.Y, 1) = Round(pts.Y, 1) Then TrouvePointNonUtiliseArc.X = Extrem1.X : TrouvePointNonUtiliseArc.Y = Extrem1.Y
    End Function

    Default Public ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF
        Get
            Dim Angeru As Single = (360 - _AngelDep)
            ' Splits the sweep into 30 equal steps: NB 0 points the same way as Extrem1 and NB 30
            ' the same way as Extrem2, both unrounded; with sweep 90, NB 10 is 30 degrees along
            ' from the start.
            Dim angleF As Single = (360 - _AngelEcart / 30 * NB)
            Angeru = Angeru + angleF
            ExtremByEcart.X = Cos(Angeru * radians) * RAYON + X
            ExtremByEcart.Y = Sin(Angeru * radians) * RAYON + Y
        End Get
    End Property
#End Region

#Region "MonOn"

    Public Function MouseOnArc(M As PointF, Optional snap As Integer = 2) As Boolean

        ' Points whose distancepyta to the centre is not below RAYON are rejected first; the arc
        ' is then walked as 30 chords from Extrem1, each tested the same way as MouseOnLine, and
        ' the first hit stops the walk.
        MouseOnArc = False
        'Mouseon 1er Point 
        If FonctionGeometrique.distancepyta(X, Y, M.X, M.Y) < RAYON Then
            Dim pf As PointF = Extrem1
            For i As Integer = 1 To 30
                'Tracer du Segment
                Dim pt As PointF = ExtremByEcart(i)
                Dim ptx As Single = pt.X, pty As Single = pt.Y, pfx As Single = pf.X, pfy As Single = pf.Y
                ' Pent is the negated slope of the chord in Y-up coordinates. A chord whose X ends
                ' are equal can never match, because M.X must lie strictly between them.
                Dim Pent As Double = (pfy - pty) / (ptx - pfx)

                ' Int floors the predicted drop from pfy at M.X, which must sit within snap of the
                ' actual drop pfy - M.Y. For a chord from (0,0) to (10,10), Pent is -1, and M
                ' (5,6) gives -5, which lies between -8 and -4 when snap is 2.
                If Int((M.X - pfx) * Pent) < pfy - M.Y + snap And Int((M.X - pfx) * Pent) > pfy - M.Y - snap And M.X < ptx And M.X > pfx Then
                    _Touche = True
                    _TouchePointf.X = M.X
                    _TouchePointf.Y = M.Y
                    MouseOnArc = True
                    Exit Function
                End If
                ' Same test for a chord running right to left.
                If Int((M.X - pfx) * Pent) < pfy - M.Y + snap And Int((M.X - pfx) * Pent) > pfy - M.Y - snap And M.X > ptx And M.X < pfx Then
                    _Touche = True
                    _TouchePointf.X = M.X
                    _TouchePointf.Y = M.Y
                    MouseOnArc = True
                    Exit Function
                End If
                pf = pt
            Next
        End If
        Return MouseOnArc
    End Function

    Public Function MouseOnAngle(ByVal M As PointF) As Boolean
        ' nb is the angle of M about the centre, scaled by degrées as in the Extrem setters.
        Dim nb As Single = FonctionGeometrique.distancerayon(M.X, M.Y, X, Y, 0) * degrées
        ' Only arcs whose sweep rounds to 90 and whose start rounds to 0, 90, 180 or 270 are tested.
        ' Every other arc returns False.
        If Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90 Then
            ' Each tested range is the 360-minus mirror of the arc's on-screen sweep, matching the
            ' conversion used in Extrem1.
            If 270 < nb And nb < 360 Then Return True
        End If
        If Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90 Then
            If 90 < nb And nb < 180 Then Return True
        End If
        If Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90 Then
            If 0 < nb And nb < 90 Then Return True
        End If
        If Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90 Then
            If 180 < nb And nb < 270 Then Return True
        End If
        Return False
    End Function

    Public Function trouveG2G3(ByVal p As PointF) As Integer
        ' Match is exact on the two-decimal end points. A positive sweep runs clockwise on screen
        ' but counter-clockwise in Y-up world coordinates, so starting from Extrem1 returns 3 and
        ' starting from Extrem2 returns 2; a negative sweep swaps them. A point matching neither
        ' end returns 0.
        If Extrem1.X = p.X And Extrem1.Y = p.Y Then
            If AngelEcart > 0 Then
                Return 3
            Else
                Return 2
            End If
        ElseIf Extrem2.X = p.X And Extrem2.Y = p.Y Then
            If AngelEcart > 0 Then
                Return 2
            Else
                Return 3
            End If
        End If
    End Function

    ''' <summary>
    ''' Angle entre le 1er Point et le 2ieme pts
    ''' </summary>
    ''' <returns>Valeur Positive d'un angle</returns>
    Public ReadOnly Property Angle1() As Single
        Get
            ' Returns distancerayon unscaled, without the degrées factor that the other angle uses
            ' apply.
            Return FonctionGeometrique.distancerayon(X, Y, X1, Y1, 0)
        End Get
    End Property

    ''' <summary>
    ''' Angle entre le 2ieme point et le 1er pts
    ''' </summary>
    ''' <returns>Valeur Positive d'un angle</returns>
    Public ReadOnly Property Angle2() As Single
        Get
            Return FonctionGeometrique.distancerayon(X1, Y1, X, Y, 0)
        End Get
    End Property


    Public Function MouseOnLine(M As PointF, Optional Precision As Integer = 2, Optional snap As Integer = 4) As Boolean
        MouseOnLine = False
        ' Raw fields are used here, not the two-decimal getters.
        Dim Pointe1X As Single = _X, Pointe1Y As Single = _Y, Pointe2x As Single = _X1, Pointe2y As Single = _Y1
        Dim Pent As Double = (Pointe1Y - Pointe2y) / (Pointe2x - Pointe1X)
        ' Same floored drop test as MouseOnArc, accepting M.X strictly between the ends in either
        ' order; the strict bounds stop these two checks from matching a vertical line.
        If Int((M.X - Pointe1X) * Pent) < Pointe1Y - M.Y + snap And Int((M.X - Pointe1X) * Pent) > Pointe1Y - M.Y - snap And M.X < Pointe2x And M.X > Pointe1X Then
            _Touche = True
            _TouchePointf.X = M.X
            _TouchePointf.Y = M.Y
            Return True
        End If
        If Int((M.X - Pointe1X) * Pent) < Pointe1Y - M.Y + snap And Int((M.X - Pointe1X) * Pent) > Pointe1Y - M.Y - snap And M.X > Pointe2x And M.X < Pointe1X Then
            _Touche = True
            _TouchePointf.X = M.X
            _TouchePointf.Y = M.Y
            Return True
        End If
        ' Vertical fallback: M.X and both end X values must round to the same Precision bucket, so
        ' with Precision 3, X 10 and 10.4 both give 3, and Y must then lie strictly between the
        ' ends. A miss falls through and returns False.
        If Round(M.X / Precision) = Round(Pointe1X / Precision) And Round(M.X / Precision) = Round(Pointe2x / Precision) Then
            If Pointe1Y > Pointe2y Then
                If M.Y < Pointe1Y And M.Y > Pointe2y Then
                    _Touche = True
                    _TouchePointf.X = M.X
                    _TouchePointf.Y = M.Y
                    Return True
                End If
            Else
                If M.Y > Pointe1Y And M.Y < Pointe2y Then
                    _Touche = True
                    _TouchePointf.X = M.X
                    _TouchePointf.Y = M.Y
                    Return True
                End If
            End If
        End If
    End Function

#End Region


#Region "Select"
    Public Property isSelect() As Boolean
        Get
            Return _isSelect
        End Get
        Set(ByVal value As Boolean)
            _isSelect = value
        End Set
    End Property
#End Region


    Public Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Origine As PointF, ByVal zoom As Single, ByVal Col As Color)
        ' World to screen mapping: screen X is Origine.X + x * zoom and screen Y is Origine.Y - y
        ' * zoom, so world Y points up.
        Dim stylo As New System.Drawing.Pen(Col)

        Try
            If _TypeGeo = 1 Then
                ' A line is drawn from its second point to its first.
                g.DrawLine(stylo, Origine.X + Me.X1 * zoom, Origine.Y - Me.Y1 * zoom, Origine.X + Me.X * zoom, Origine.Y - Me.Y * zoom)
            End If
            If _TypeGeo = 2 Then
                ' The bounding square's top-left corner is (X - RAYON, Y + RAYON) in world terms
                ' because of the Y flip; a circle is a 0 to 360 arc.
                g.DrawArc(stylo, Origine.X + (X - RAYON) * zoom, Origine.Y - (Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)
            End If
            If _TypeGeo = 3 Then
                ' Arc angles go to DrawArc unchanged; the end-point properties mirror them to
                ' match what is drawn.
                g.DrawArc(stylo, Origine.X + (Me.X - RAYON) * zoom, Origine.Y - (Me.Y + RAYON) * zoom, RAYON * 2 * zoom, RAYON * 2 * zoom, CSng(AngelDep), CSng(AngelEcart))
            End If
        Catch ex As Exception

        Finally
            ' Any drawing exception is caught and ignored, and the pen is always disposed.
            stylo.Dispose()
        End Try
    End Sub
    ''' <summary>
    ''' Retourne la Valeur Min de cotes delimitant L'objet
    ''' </summary>
    Public Function MinX(Optional dec As Integer = 5) As Single
        ' Lines use both X values; circles and arcs use the centre and the full-circle left edge
        ' even when the arc does not reach it. The margin dec is then subtracted, so a circle with
        ' X 20 and RAYON 5 gives 10. Other types return 10000 - dec.
        Dim minval As Single = 10000
        If _TypeGeo = 1 Then
            If X < minval Then minval = X
            If X1 < minval Then minval = X1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X < minval Then minval = X
            If X - RAYON < minval Then minval = X - RAYON
        End If
        Return minval - dec
    End Function
    ''' <summary>
    ''' Retourne la Valeur Max de cotes delimitant L'objet
    ''' </summary>
    Public Function MaxX(Optional dec As Integer = 5) As Single
        ' Mirror of MinX: the largest extent plus dec, so a circle with X 20 and RAYON 5 gives 30.
        Dim minval As Single = -10000
        If _TypeGeo = 1 Then
            If X > minval Then minval = X
            If X1 > minval Then minval = X1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If X > minval Then minval = X
            If X + RAYON > minval Then minval = X + RAYON
        End If
        Return minval + dec
    End Function
    ''' <summary>
    ''' Retourne la Valeur Min de cotes delimitant L'objet
    ''' </summary>
    Public Function MinY(Optional dec As Integer = 5) As Single
        ' Same scheme as MinX applied to Y values.
        Dim minval As Single = 10000
        If _TypeGeo = 1 Then
            If Y < minval Then minval = Y
            If Y1 < minval Then minval = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y < minval Then minval = Y
            If Y - RAYON < minval Then minval = Y - RAYON
        End If
        Return minval - dec
    End Function
    ''' <summary>
    ''' Retourne la Valeur Max de cotes delimitant L'objet
    ''' </summary>
    Public Function MaxY(Optional dec As Integer = 5) As Single
        ' Same scheme as MaxX applied to Y values.
        Dim minval As Single = -10000
        If _TypeGeo = 1 Then
            If Y > minval Then minval = Y
            If Y1 > minval Then minval = Y1
        End If
        If _TypeGeo = 3 Or _TypeGeo = 2 Then
            If Y > minval Then minval = Y
            If Y + RAYON > minval Then minval = Y + RAYON
        End If
        Return minval + dec
    End Function

    Public Function Clone() As CEntity
        Dim Vobj As New CEntity(Me._TypeGeo)
        ' Values are copied through the rounded getters, so the clone's coordinates are rounded to
        ' two decimals; the stored _ID is copied rather than the computed ID.
        Vobj.X = Me.X
        Vobj.Y = Me.Y
        Vobj.X1 = Me.X1
        Vobj.Y1 = Me.Y1
        Vobj.RAYON = Me.RAYON
        Vobj.ID = Me._ID
        Vobj.AngelDep = Me.AngelDep
        Vobj.AngelEcart = Me.AngelEcart
        Vobj.Touche = Me._Touche
        Vobj.TouchePointf = New PointF(Me._TouchePointf.X, Me._TouchePointf.Y)
        Return Vobj
    End Function
End Class

''' <summary>
''' Objet Entitys servant a Regouper des Entitys de Type CEntity 
''' </summary>
Public Class CEntitys
    Implements IEnumerable, ICollection

    ''' <summary>
    ''' Holds CEntity references untyped; each access casts with CType.
    ''' </summary>
    Private _Entitys As New ArrayList
    ''' <summary>
    ''' Written only by IsToucheProfilPrecis on a hit, and left unchanged on a miss.
    ''' </summary>
    Public LastIntTouche As String

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = _Entitys.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntity
        Get
            ' Any failure, such as an index out of range or a failed cast, returns Nothing instead
            ' of throwing.
            Try
                Return CType(_Entitys(Key), CEntity)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        ' Only the first entity whose computed ID matches is removed; since ID comes from
        ' geometry, this is the first with that exact shape.
        For i = 0 To _Entitys.Count - 1
            If CType(_Entitys(i), CEntity).ID = ID Then
                _Entitys.RemoveAt(i)
                Exit Sub
            End If
        Next i
    End Sub

    Public Function GetByID(ByVal ID_obj As String) As CEntity
        GetByID = Nothing
        Dim Vobj As CEntity
        Dim i As Integer
        ' There is no early exit, so when several entities share an ID the last one wins; Nothing
        ' when none match.
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.ID = ID_obj Then
                GetByID = Vobj
            End If
        Next i
    End Function

    Public Sub DeSelect()
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            CType(_Entitys(i), CEntity).isSelect = False
        Next i
    End Sub

    Public Sub Add(ByRef Vobj As CEntity)
        Dim i As Integer
        Dim existe = False
        ' An entity counts as a duplicate when type and rounded start point match, plus the
        ' rounded second point for type 1 or the radius for type 3. Type 2 entries never count as
        ' duplicates here. The reference itself is stored, not a copy.
        For i = 0 To _Entitys.Count - 1
            With CType(_Entitys(i), CEntity)
                If .TypeGeo = Vobj.TypeGeo And .X = Vobj.X And .Y = Vobj.Y Then
                    If .TypeGeo = 1 And .X1 = Vobj.X1 And .Y1 = Vobj.Y1 Then existe = True 'Si la LIGNE Existe
                    If .TypeGeo = 3 And .RAYON = Vobj.RAYON Then existe = True 'Si lE cERCLE existe
                End If
            End With
        Next i
        If Not existe Then _Entitys.Add(Vobj)
    End Sub

    Public Sub AddCercle(ByRef Vobj As CEntity)
        ' Zero-radius circles are ignored. Adding a circle equal to a stored one removes the
        ' stored one instead, so a second identical add toggles it off.
        If Vobj.RAYON = 0 Then Exit Sub
        Dim i As Integer
        Dim existe = False
        Dim idExiste As String = Nothing
        For i = 0 To _Entitys.Count - 1
            With CType(_Entitys(i), CEntity)
                If .TypeGeo = Vobj.TypeGeo And .X = Vobj.X And .Y = Vobj.Y And .RAYON = Vobj.RAYON Then existe = True : idExiste = .ID 'Si lE cERCLE existe
            End With
        Next i
        If Not existe Then
            _Entitys.Add(Vobj)
        Else
            ' Removal is by the ID string of the stored circle that matched the equality test
            ' above.
            Remove(idExiste)
        End If
    End Sub

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        Return Nothing
    End Function


    Public Sub Paint(ByVal g As System.Drawing.Graphics, ByVal Origine As PointF, ByVal zoom As Single, ByVal Col As Color)
        Dim i As Integer
        ' Every entity is drawn in list order with the same colour.
        For i = 0 To _Entitys.Count - 1
            CType(_Entitys(i), CEntity).Paint(g, Origine, zoom, Col)
        Next i
    End Sub

    Public Function MinX(Optional dec As Integer = 5) As Single
        Dim minval As Single = 10000
        Dim Vobj As CEntity
        Dim i As Integer
        ' Each entity's MinX already subtracts dec, so the margin is applied once. An empty
        ' collection returns 10000.
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.MinX(dec) < minval Then minval = Vobj.MinX(dec)
        Next i
        Return minval
    End Function

    ''' <summary>
    ''' Retourne la Valeur Min de cotes delimitant L'objet
    ''' </summary>
    Public Function MinY(Optional dec As Integer = 5) As Single
        Dim minval As Single = 10000
        Dim Vobj As CEntity
        Dim i As Integer
        ' Same scheme as MinX over MinY; an empty collection returns 10000.
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.MinY(dec) < minval Then minval = Vobj.MinY(dec)
        Next i
        Return minval
    End Function

    ''' <summary>
    ''' Retourne la Valeur Max de cotes delimitant L'objet
    ''' </summary>
    Public Function MaxX(Optional dec As Integer = 5) As Single
        Dim ABAISSEMENT As Single = -10000
        Dim Vobj As CEntity
        Dim i As Integer
        ' Largest per-entity MaxX, which already includes dec; an empty collection returns -10000.
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.MaxX(dec) > ABAISSEMENT Then ABAISSEMENT = Vobj.MaxX(dec)
        Next i
        Return ABAISSEMENT
    End Function

    ''' <summary>
    ''' Retourne la Valeur Max de cotes delimitant L'objet
    ''' </summary>
    Public Function MaxY(Optional dec As Integer = 5) As Single
        Dim ABAISSEMENT As Single = -10000
        Dim Vobj As CEntity
        Dim i As Integer
        ' Same scheme as MaxX over MaxY; an empty collection returns -10000.
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.MaxY(dec) > ABAISSEMENT Then ABAISSEMENT = Vobj.MaxY(dec)
        Next i
        Return ABAISSEMENT
    End Function

    Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, sensX As Single, sensY As Single, Optional ByVal fullColide As Boolean = False) As Boolean
        ' Probes points at distance rayon from M on the sides given by the signs of sensX and
        ' sensY, a zero sign skipping that axis, and always probes M itself; fullColide adds the
        ' upper corner on the sensX side. Once RET is True, later probes still run but cannot
        ' change it. Each probe uses the default snaps of IsToucheProfil.
        Dim RET As Boolean = False
        If sensY < 0 Then If IsToucheProfil(New PointF(M.X, M.Y - rayon)) = True And RET = False Then RET = True
        If sensX < 0 Then If IsToucheProfil(New PointF(M.X - rayon, M.Y)) = True And RET = False Then RET = True
        If sensY > 0 Then If IsToucheProfil(New PointF(M.X, M.Y + rayon)) = True And RET = False Then RET = True
        If sensX > 0 Then If IsToucheProfil(New PointF(M.X + rayon, M.Y)) = True And RET = False Then RET = True
        If IsToucheProfil(New PointF(M.X, M.Y)) = True And RET = False Then RET = True
        If sensX > 0 And fullColide = True Then
            If IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) = True And RET = False Then RET = True
        End If
        If sensX < 0 And fullColide = True Then
            If IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) = True And RET = False Then RET = True
        End If
        Return RET
    End Function

    ''' <summary>
    ''' Retourne True si le pointF ET TOUCHE PUIS MEMORISE LE NOM DE l'èlèment DANS LASTINTTOUCHE
    ''' </summary>
    ''' <param name="M">Point à Tester</param>
    ''' <returns>boolean</returns>
    Public Function IsToucheProfilPrecis(ByVal M As PointF) As Boolean

        ' Uses tight tolerances, snap 1 and Precision 2, and stops at the first touching entity in
        ' list order, storing its ID. Type 2 circles are never tested.
        IsToucheProfilPrecis = False
        Dim i As Integer
        Dim Vobj As CEntity
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.TypeGeo = 1 Then If Vobj.MouseOnLine(M, 2, 1) = True Then LastIntTouche = Vobj.ID : Return True
            If Vobj.TypeGeo = 3 Then If Vobj.MouseOnArc(M, 1) = True Then LastIntTouche = Vobj.ID : Return True
        Next i
        Return False
    End Function
    ''' <summary>
    ''' Retourne True si le pointF ET TOUCHE
    ''' </summary>
    ''' <param name="M">Point à Tester</param>
    ''' <returns>boolean</returns>
    Public Function IsToucheProfil(ByVal M As PointF, ByVal snap As Integer) As Boolean

        ' The caller's snap applies to both lines and arcs, with Precision 3 for the vertical
        ' check; no ID is recorded.
        IsToucheProfil = False
        Dim i As Integer
        Dim Vobj As CEntity
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.TypeGeo = 1 Then If Vobj.MouseOnLine(M, 3, snap) = True Then Return True
            If Vobj.TypeGeo = 3 Then If Vobj.MouseOnArc(M, snap) = True Then Return True
        Next i
        Return False
    End Function

    Public Function IsToucheProfil(ByVal M As PointF) As Boolean

        ' Fixed looser tolerances: snap 5 for lines and 6 for arcs.
        IsToucheProfil = False
        Dim i As Integer
        Dim Vobj As CEntity
        For i = 0 To _Entitys.Count - 1
            Vobj = CType(_Entitys(i), CEntity)
            If Vobj.TypeGeo = 1 Then If Vobj.MouseOnLine(M, 3, 5) = True Then Return True
            If Vobj.TypeGeo = 3 Then If Vobj.MouseOnArc(M, 6) = True Then Return True
        Next i
        Return False
    End Function

End Class


Public Class CGeo
    ''' <summary>
    ''' Unlike CEntity, every coordinate getter here multiplies by _Zoom, which is 0 until set, so
    ''' before Zoom is assigned all coordinates and RAYON read as 0.
    ''' </summary>
    Private _TypeGeo As Integer '1 LINE  2 CERCLE  3 ARC   
    Private _X As Single
    Private _Y As Single
    Private _X1 As Single
    Private _Y1 As Single
    Private _X2 As Single
    Private _Y2 As Single
    Private _RAYON As Single
    Private _Zoom As Single
    Private _ID As String
    Private _isSelect As Boolean

    Public Sub New(ByVal IdType As Integer)
        Me._TypeGeo = IdType
    End Sub

    Public Property TypeGeo() As Integer
        Get
            Return _TypeGeo
        End Get
        Set(ByVal value As Integer)
            _TypeGeo = value
        End Set
    End Property

    Public Property Zoom() As Single
        Get
            Return _Zoom
        End Get
        Set(ByVal value As Single)
            _Zoom = value
        End Set
    End Property

    Public Property ID() As String
        Get
            ' Plain stored value, unlike the computed ID of CEntity.
            Return _ID
        End Get
        Set(ByVal value As String)
            _ID = value
        End Set
    End Property
    Public Property X() As Single
        Get
            Return _X * _Zoom
        End Get
        Set(ByVal value As Single)
            _X = value
        End Set
    End Property
    Public Property Y() As Single
        Get
            Return _Y * _Zoom
        End Get
        Set(ByVal value As Single)
            _Y = value
        End Set
    End Property

    Public Property X1() As Single
        Get
            Return _X1 * _Zoom
        End Get
        Set(ByVal value As Single)
            _X1 = value
        End Set
    End Property

    Public Property Y1() As Single
        Get
            Return _Y1 * _Zoom
        End Get
        Set(ByVal value As Single)
            _Y1 = value
        End Set
    End Property

    Public Property X2() As Single
        Get
            Return _X2 * _Zoom
        End Get
        Set(ByVal value As Single)
            _X2 = value
        End Set
    End Property

    Public Property Y2() As Single
        Get
            Return _Y2 * _Zoom
        End Get
        Set(ByVal value As Single)
            _Y2 = value
        End Set
    End Property

    Public Property RAYON() As Single
        Get
            Return _RAYON * _Zoom
        End Get
        Set(ByVal value As Single)
            _RAYON = value
        End Set
    End Property
    Public Property isSelect() As Boolean
        Get
            ' A set flag is -1 as a number, so negation gives 1, and the product with _Zoom
            ' converts back to Boolean: the getter reads True only when selected and Zoom is
            ' non-zero.
            Return -_isSelect * _Zoom
        End Get
        Set(ByVal value As Boolean)
            _isSelect = value
        End Set
    End Property

    Public Function Clone() As CGeo
        Dim Vobj As New CGeo(Me._TypeGeo)
        ' Raw values are copied, so zoom is not applied twice; Zoom, ID and isSelect are not
        ' copied, leaving the clone's Zoom at 0.
        Vobj.X = Me._X
        Vobj.Y = Me._Y
        Vobj.X1 = Me._X1
        Vobj.Y1 = Me._Y1
        Vobj.X2 = Me._X2
        Vobj.Y2 = Me._Y2
        Vobj.RAYON = Me._RAYON
        Return Vobj
    End Function
End Class

Public Class CGeos
    Implements IEnumerable, ICollection

    Private _Geos As New ArrayList

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Count = _Geos.Count
        End Get
    End Property

    Default Public ReadOnly Property Item(ByVal Key As Integer) As CGeo
        Get
            Try
                Return CType(_Geos(Key), CGeo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
    End Property

    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        For i = 0 To _Geos.Count - 1
            ' Matches the stored ID and removes only the first match.
            If CType(_Geos(i), CGeo).ID = ID Then
                _Geos.RemoveAt(i)
                Exit Sub
            End If
        Next i
    End Sub

    Public Function GetByID(ByVal ID_obj As String) As CGeo
        GetByID = Nothing
        Dim Vobj As CGeo
        Dim i As Integer
        ' As in CEntitys, the last matching item is returned, or Nothing.
        For i = 0 To _Geos.Count - 1
            Vobj = CType(_Geos(i), CGeo)
            If Vobj.ID = ID_obj Then
                GetByID = Vobj
            End If
        Next i
    End Function

    Public Sub DeSelect()
        Dim i As Integer
        For i = 0 To _Geos.Count - 1
            CType(_Geos(i), CGeo).isSelect = False
        Next i
    End Sub

    Public Sub Add(ByRef Vobj As CGeo)
        ' No duplicate check, unlike CEntitys.Add.
        _Geos.Add(Vobj)
    End Sub

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements ICollection.CopyTo
    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator

        Return Nothing
    End Function
End Class
End Namespace
