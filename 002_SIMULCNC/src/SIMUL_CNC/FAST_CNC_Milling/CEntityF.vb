' Models 2D milling geometry and tests screen points against it. A CEntityF is a line from (X, Y)
' to (X1, Y1) when TypeGeo is 1, a full circle of radius RAYON around (X, Y) when it is 2, and an
' arc from AngelDep sweeping AngelEcart degrees when it is 3. Paint maps world coordinates to the
' screen with an origin and a zoom and flips Y; the arc endpoint formulas mirror that flip.
' CEntityFs holds entities in an ArrayList and combines their painting, bounds and hit tests.
Imports System.Drawing
Namespace SIMUL_CNC.FAST_CNC_Milling
    Public Class CEntityF
        Dim _TypeGeo As Integer
        Dim _X As Single
        Dim _Y As Single
        Dim _Z As Single
        Dim _X1 As Single
        Dim _Y1 As Single
        Dim _Z1 As Single
        Dim _RAYON As Single
        Dim _ID As String
        Dim _isSelect As Boolean
        Dim _AngelDep As Single
        Dim _AngelEcart As Single
        Dim _Color As System.Drawing.Color
        Public N As Integer
        Public G2G3 As String
        Dim _T As Integer
        Dim _ligne As String
        ''' <summary>
        ''' New entities start black with Z and Z1 at 0; every other field keeps its type default.
        ''' </summary>
        Public Sub New(ByVal IdType As Integer)
            _TypeGeo = IdType
            _Color = Color.Black
            _Z = 0
            _Z1 = 0
        End Sub
        '### Propriétés

        Public Property TypeGeo() As Integer
            Get
                Return _TypeGeo
            End Get
            Set(ByVal value As Integer)
                _TypeGeo = value
            End Set
        End Property

        Public Property ID As String
            Get
                ' Rebuilt on each read from the raw X, Y, X1, Y1, RAYON and TypeGeo, so entities
                ' with equal geometry share an ID; CEntityFs.Remove and GetByID match on it.
                ' Numbers use the current culture, for example "1.5 2 0 0 0 1" for a line from
                ' (1.5, 2) to (0, 0).
                Return _X & " " & _Y & " " & _X1 & " " & _Y1 & " " & _RAYON & " " & _TypeGeo
            End Get
            Set(ByVal Value As String)
                _ID = Value
            End Set
        End Property

        Public Property X() As Single
            Get
                ' Like the other coordinate getters, returns the value rounded to two decimals by
                ' Math.Round's default to-even rule, so 3.14159 gives 3.14. ID, P_CENTER and
                ' MouseOnLine read the unrounded fields instead.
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

        Public Property Z() As Single
            Get
                Return Math.Round(_Z, 2)
            End Get
            Set(ByVal value As Single)
                _Z = value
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

        Public Property Z1() As Single
            Get
                Return Math.Round(_Z1, 2)
            End Get
            Set(ByVal value As Single)
                _Z1 = value
            End Set
        End Property

        Dim _Xscreen1 As Single
        Dim _Yscreen1 As Single
        Dim _Xscreen2 As Single
        Dim _Yscreen2 As Single

        Public Property Xscreen1() As Single
            Get
                Return Math.Round(_Xscreen1, 2)
            End Get
            Set(ByVal value As Single)
                _Xscreen1 = value
            End Set
        End Property

        Public Property Yscreen1() As Single
            Get
                Return Math.Round(_Yscreen1, 2)
            End Get
            Set(ByVal value As Single)
                _Yscreen1 = value
            End Set
        End Property

        Public Property Xscreen2() As Single
            Get
                Return Math.Round(_Xscreen2, 2)
            End Get
            Set(ByVal value As Single)
                _Xscreen2 = value
            End Set
        End Property

        Public Property Yscreen2() As Single
            Get
                Return Math.Round(_Yscreen2, 2)
            End Get
            Set(ByVal value As Single)
                _Yscreen2 = value
            End Set
        End Property

        Public ReadOnly Property P_CENTER As PointF
            Get
                ' Midpoint of the two raw endpoints, as used for a line: (0, 0) and (4, 2) give
                ' (2, 1).
                Return New PointF((_X + _X1) / 2, (_Y + _Y1) / 2)

            End Get
        End Property

        Public Property ColorTrait As System.Drawing.Color
            Get
                Return _Color

            End Get
            Set(ByVal value As System.Drawing.Color)
                _Color = value
            End Set
        End Property

        Public Property RAYON As Single
            Get
                Return _RAYON
            End Get
            Set(ByVal value As Single)
                _RAYON = value
            End Set
        End Property
        Public Property AngelDep As Single
            Get
                Return _AngelDep
            End Get
            Set(ByVal value As Single)
                _AngelDep = value
            End Set
        End Property

        Public Property AngelEcart As Single
            Get
                Return _AngelEcart
            End Get
            Set(ByVal value As Single)
                _AngelEcart = value
            End Set
        End Property

        ''' <summary>
        ''' World angle of the arc's end, the same sum Extrem2 uses, not reduced to 0 to 360.
        ''' AngelDep 30 and AngelEcart 60 give 330 + 300 = 630, which is equivalent to 270.
        ''' </summary>
        Public ReadOnly Property AngelFin As Single
            Get
                Dim A As Single = 360 - _AngelDep
                Dim B As Single = 360 - _AngelEcart
                Return A + B
            End Get
        End Property

        Dim radians As Single = Math.PI / 180
        Dim degrées As Single = 180 / Math.PI

        Dim FunctionGeo As New CFunctionGeo
        Public Property Extrem1() As PointF
            Get
                Dim P As PointF
                ' GDI+ measures arc angles clockwise on a Y-down screen, while these formulas work
                ' in Y-up world space, so 360 - AngelDep gives the start point that Paint draws.
                ' Example: centre (0, 0), RAYON 10 and AngelDep 90 give angle 270 and the point
                ' (0, -10).
                Dim A As Single = 360 - _AngelDep
                P.X = Math.Round(Math.Cos(A * radians) * RAYON + X, 2)
                P.Y = Math.Round(Math.Sin(A * radians) * RAYON + Y, 2)
                Return P
            End Get
            Set(ByVal value As PointF)
                ' Moves the start while keeping AngelDep + AngelEcart constant, so Extrem2 stays
                ' put. AngelDep 30 and AngelEcart 60, with a new AngelDep of 10, leave AngelEcart
                ' at 80.
                Dim Ecart As Single = _AngelDep
                _AngelDep = 360 - FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
                _AngelEcart += Ecart - _AngelDep
            End Set
        End Property
        Public Property Extrem2() As PointF
            Get
                Dim P As PointF
                Dim A As Single = 360 - _AngelDep
                Dim B As Single = 360 - _AngelEcart
                A += B
                P.X = Math.Round(Math.Cos(A * radians) * RAYON + X, 2)
                P.Y = Math.Round(Math.Sin(A * radians) * RAYON + Y, 2)
                Return P
            End Get
            Set(ByVal value As PointF)
                ' The distancerayon result, converted to degrees, is put in the same 360 - angle
                ' form as AngelDep. AngelDep is kept, and AngelEcart is set so that their sum
                ' equals A; AngelDep 30 and A 120 give AngelEcart 90.
                Dim A As Single = 360 - FunctionGeo.distancerayon(value.X, value.Y, _X, _Y, 0) * degrées
                If A < 0 Then A += 360
                _AngelEcart = A - _AngelDep
            End Set
        End Property


        Public ReadOnly Property ExtremMilieu As PointF
            Get
                Dim P As PointF
                Dim A As Single = 360 - _AngelDep
                ' Precedence makes this 360 - (AngelEcart / 2), so the unrounded point lies
                ' halfway along the sweep. AngelDep 0 and AngelEcart 90 give 675, that is 315
                ' degrees, between the start at 0 and the end at 270.
                Dim B As Single = 360 - _AngelEcart / 2
                A += B
                P.X = Math.Cos(A * radians) * RAYON + X
                P.Y = Math.Sin(A * radians) * RAYON + Y
                Return P
            End Get
        End Property

        ''' <summary>
        ''' Given one end of the arc, returns the other, comparing at one decimal. A point matching
        ''' neither end gives the default (0, 0); a point matching both gives Extrem1, because the
        ''' second test runs last.
        ''' </summary>
        Public Function TrouvePointNonUtiliseArc(ByVal pts As PointF) As PointF
            Dim PtsReturn As PointF
            If Math.Round(Extrem1.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem1.Y, 1) = Math.Round(pts.Y, 1) Then
                PtsReturn.X = Extrem2.X
                PtsReturn.Y = Extrem2.Y
            End If
            If Math.Round(Extrem2.X, 1) = Math.Round(pts.X, 1) And Math.Round(Extrem2.Y, 1) = Math.Round(pts.Y, 1) Then
                PtsReturn.X = Extrem1.X
                PtsReturn.Y = Extrem1.Y
            End If
            Return PtsReturn
        End Function
        Default Public ReadOnly Property ExtremByEcart(ByVal NB As Integer) As PointF
            Get
                Dim P As PointF
                Dim A As Single = 360 - _AngelDep
                ' Splits the sweep into 30 equal steps: NB 0 is the start and NB 30 the end, both
                ' unrounded. With AngelEcart 90, NB 10 lands 30 degrees along the arc.
                Dim B As Single = 360 - _AngelEcart / 30 * NB
                A += B
                P.X = Math.Cos(A * radians) * RAYON + X
                P.Y = Math.Sin(A * radians) * RAYON + Y
                Return P
            End Get
        End Property


        Public Function MouseOnArc(ByVal M As PointF, Optional ByVal snap As Integer = 2) As Boolean
            Dim Point1 As PointF
            Dim Ret As Boolean = False
            ' Only points strictly inside the circle are tested, so a point just outside the arc
            ' never matches, even within snap.
            If FunctionGeo.distancepyta(Me.X, Me.Y, M.X, M.Y) < RAYON Then
                Point1.X = Me.ExtremByEcart(30).X
                Point1.Y = Me.ExtremByEcart(30).Y
                ' Walks the arc as 30 chords, from the end back to the start; Point1 holds the
                ' previous sample.
                For i As Integer = 29 To 0 Step -1
                    Dim pts As PointF = Me.ExtremByEcart(i)
                    Dim x As Single = pts.X
                    Dim y As Single = pts.Y


                    ' a is minus the chord's slope, so a point on the chord satisfies a * (M.X -
                    ' Point1.X) = Point1.Y - M.Y. M is accepted when Int of the left side is
                    ' within snap of the right side and M.X lies strictly between the chord's X
                    ' values, so a chord whose ends share X never matches.
                    Dim a As Double = (Point1.Y - y) / (x - Point1.X)

                    If Int((M.X - Point1.X) * a) < Point1.Y - M.Y + snap And _
                       Int((M.X - Point1.X) * a) > Point1.Y - M.Y - snap And M.X < x And M.X > Point1.X Then
                        Return True
                    End If
                    If Int((M.X - Point1.X) * a) < Point1.Y - M.Y + snap And _
                        Int((M.X - Point1.X) * a) > Point1.Y - M.Y - snap And M.X > x And M.X < Point1.X Then
                        Return True
                    End If
                    Point1.X = x
                    Point1.Y = y
                Next
            End If
            Return Ret
        End Function
        ''' <summary>
        ''' Recognises only 90-degree arcs starting at 0, 90, 180 or 270, using the quadrant of the
        ''' point seen from the centre. Any other arc gives False.
        ''' </summary>
        Public Function MouseOnAngle(ByVal M As PointF) As Boolean
            Dim a As Single = FunctionGeo.distancerayon(M.X, M.Y, X, Y, 0)
            a *= degrées
            ' The quadrant bounds are strict, so a point exactly 0, 90, 180 or 270 degrees from
            ' the centre gives False.
            If Math.Round(_AngelDep) = 0 And Math.Round(_AngelEcart) = 90 AndAlso a > 270 And a < 360 Then
                Return True
            ElseIf Math.Round(_AngelDep) = 180 And Math.Round(_AngelEcart) = 90 AndAlso a > 90 And a < 180 Then
                Return True
            ElseIf Math.Round(_AngelDep) = 270 And Math.Round(_AngelEcart) = 90 AndAlso a > 0 And a < 90 Then
                Return True
            ElseIf Math.Round(_AngelDep) = 90 And Math.Round(_AngelEcart) = 90 AndAlso a > 180 And a < 270 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Compares p exactly with the rounded endpoints, so p must carry the same two-decimal
        ''' rounding. With Y flipped, a positive AngelEcart runs counter-clockwise in world space
        ''' from Extrem1, which returns 3, the G-code for counter-clockwise interpolation. From
        ''' Extrem2 the answer reverses to 2, and any other point gives 0.
        ''' </summary>
        Function trouveG2G3(ByVal p As PointF) As Integer
            If Extrem1.X = p.X And Extrem1.Y = p.Y Then
                If AngelEcart > 0 Then Return 3 Else Return 2
            ElseIf Extrem2.X = p.X And Extrem2.Y = p.Y Then
                If AngelEcart > 0 Then Return 2 Else Return 3
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Backed by an Integer, so a set value goes through VB's string-to-number conversion; a
        ''' non-numeric string throws InvalidCastException.
        ''' </summary>
        Public Property T() As String
            Get

                Return _T
            End Get
            Set(ByVal value As String)
                _T = value
            End Set
        End Property

        Public Property Ligne() As String
            Get
                Return _ligne
            End Get
            Set(ByVal value As String)
                _ligne = value
            End Set
        End Property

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

        Public Function MouseOnLine(ByVal M As PointF, Optional ByVal Precision As Integer = 2, Optional ByVal snap As Integer = 4) As Boolean
            Dim Ret As Boolean = False
            Dim x1 As Single = _X
            Dim y1 As Single = _Y
            Dim x2 As Single = _X1
            Dim y2 As Single = _Y1
            ' Same chord test as MouseOnArc, on the raw endpoints. Example: (0, 0) to (10, 10)
            ' with snap 4 and M at (5, 5.5) gives Int(-5) = -5, which lies between -9.5 and -1.5,
            ' so the result is True.
            Dim a As Double = (y1 - y2) / (x2 - x1)

            If Int((M.X - x1) * a) < y1 - M.Y + snap And _
                    Int((M.X - x1) * a) > y1 - M.Y - snap And M.X < x2 And M.X > x1 Then
                Return True
            End If
            If Int((M.X - x1) * a) < y1 - M.Y + snap And _
                Int((M.X - x1) * a) > y1 - M.Y - snap And M.X > x2 And M.X < x1 Then
                Return True
            End If
            ' Handles near-vertical lines, which fail the tests above. M.X, x1 and x2 must round
            ' to the same multiple of Precision, and M.Y must lie strictly between y1 and y2. With
            ' Precision 2 and x1 = x2 = 10, an M.X of 10.8 gives 5 for all three; 11 gives 5.5,
            ' rounded to even as 6, and fails.
            If Math.Round(M.X / Precision) = Math.Round(x1 / Precision) And Math.Round(M.X / Precision) = Math.Round(x2 / Precision) Then
                If y1 > y2 Then
                    If (M.Y < y1 And M.Y > y2) Then
                        Return True
                    End If
                Else
                    If (M.Y > y1 And M.Y < y2) Then
                        Return True
                    End If
                End If

            End If
            Return Ret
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

            Dim pen As New Pen(System.Drawing.Color.FromArgb(250, _Color))
            ' Any drawing exception is caught and ignored, so CEntityFs.Paint goes on with the
            ' remaining entities; the pen is disposed either way.
            Try
                If _TypeGeo = 1 Then g.DrawLine(pen, Origine.X + (X1 * zoom), Origine.Y - (Y1 * zoom), Origine.X + (X * zoom), Origine.Y - (Y * zoom))

                ' The bounding square's top-left corner is (X - RAYON, Y + RAYON) in world space.
                ' Type 3 passes AngelDep and AngelEcart straight to DrawArc as clockwise screen
                ' degrees.
                If _TypeGeo = 2 Then g.DrawArc(pen, Origine.X + ((X - RAYON) * zoom), Origine.Y - ((Y + RAYON) * zoom), RAYON * 2 * zoom, RAYON * 2 * zoom, 0, 360)

                If _TypeGeo = 3 Then
                    g.DrawArc(pen, Origine.X + ((X - RAYON) * zoom), Origine.Y - ((Y + RAYON) * zoom), RAYON * 2 * zoom, RAYON * 2 * zoom, AngelDep, AngelEcart)
                End If

            Catch ex As Exception
            Finally
                pen.Dispose()
            End Try
        End Sub
        Public Function MinX() As Single
            ' Starts from the sentinel 10000. Lines use both X values, while circles and arcs use
            ' X - RAYON as if the full circle were drawn, and 5 is subtracted as margin. A circle
            ' at X 20 with RAYON 8 gives 7; any other TypeGeo gives 9995.
            Dim Min As Single = 10000

            If _TypeGeo = 1 Then
                If X < Min Then Min = X
                If X1 < Min Then Min = X1

            End If
            If _TypeGeo = 3 Or _TypeGeo = 2 Then
                If X < Min Then Min = X
                If X - RAYON < Min Then Min = X - RAYON
            End If

            Return Min - 5
        End Function
        Public Function MaxX() As Single
            ' Mirror of MinX: the sentinel is -10000, circles and arcs use X + RAYON, and 5 is
            ' added as margin.
            Dim MAx As Single = -10000

            If _TypeGeo = 1 Then
                If X > MAx Then MAx = X
                If X1 > MAx Then MAx = X1

            End If
            If _TypeGeo = 3 Or _TypeGeo = 2 Then
                If X > MAx Then MAx = X
                If X + RAYON > MAx Then MAx = X + RAYON
            End If

            Return MAx + 5
        End Function
        Public Function MinY() As Single
            Dim Min As Single = 10000

            If _TypeGeo = 1 Then
                If Y < Min Then Min = Y
                If Y1 < Min Then Min = Y1

            End If
            If _TypeGeo = 3 Or _TypeGeo = 2 Then
                If Y < Min Then Min = Y
                If Y - RAYON < Min Then Min = Y - RAYON
            End If

            Return Min - 5
        End Function
        Public Function MaxY() As Single
            Dim MAx As Single = -10000

            If _TypeGeo = 1 Then
                If Y > MAx Then MAx = Y
                If Y1 > MAx Then MAx = Y1

            End If
            If _TypeGeo = 3 Or _TypeGeo = 2 Then
                If Y > MAx Then MAx = Y
                If Y + RAYON > MAx Then MAx = Y + RAYON
            End If

            Return MAx + 5
        End Function
        Public Function Clone() As CEntityF
            ' Copies geometry, colour, radius and angles through the rounded getters, so the
            ' clone's coordinates are rounded to two decimals. N, G2G3, T, Ligne and isSelect keep
            ' their defaults.
            Dim Ret As New CEntityF(_TypeGeo)
            Ret.X = X
            Ret.Y = Y
            Ret.Z = Z
            Ret.X1 = X1
            Ret.Y1 = Y1
            Ret.Z1 = Z1
            Ret.ColorTrait = _Color
            Ret.RAYON = RAYON
            Ret.AngelDep = AngelDep
            Ret.AngelEcart = AngelEcart
            Return Ret
        End Function


    End Class


    Public Class CEntityFs
        Implements ICollection
        Private _Entitys As New ArrayList


        Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntityF
            Get
                ' ArrayList throws for an index outside the list; the exception is caught and
                ' Nothing is returned.
                Try
                    Return CType(_Entitys(Key), CEntityF)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property


        Public Sub Remove(ByVal ID As String)
            Dim i As Integer
            Dim Vobj As CEntityF
            ' Removes only the first entity whose computed ID matches. Exit Sub matters because
            ' RemoveAt shifts later items while the loop bound stays fixed.
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                If Vobj.ID = ID Then
                    _Entitys.RemoveAt(i)
                    Exit Sub
                End If
            Next i
        End Sub
        Public Function GetByID(ByVal ID_obj As String) As CEntityF
            GetByID = Nothing
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                ' The loop does not stop at a match, so the last matching entity is returned, or
                ' Nothing if none matches.
                If Vobj.ID = ID_obj Then GetByID = Vobj
            Next i
            Return GetByID
        End Function
        Public Sub DeSelect()
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                Vobj.isSelect = False
            Next i
        End Sub
        Public Sub Add(ByRef Vobj As CEntityF)
            _Entitys.Add(Vobj)
        End Sub
        ''' <summary>
        ''' A zero radius is ignored. A circle whose TypeGeo, X, Y and RAYON equal an existing
        ''' entity's is not added; instead, the first entity whose ID equals the new one's is
        ''' removed, so adding the same circle twice takes it out again.
        ''' </summary>
        Public Sub AddCercle(ByRef Vobj As CEntityF)
            If Vobj.RAYON = 0 Then Exit Sub
            Dim i As Integer
            Dim ElmentToAdd As Boolean = False
            Dim Vobj1 As CEntityF
            For i = 0 To _Entitys.Count - 1
                Vobj1 = CType(_Entitys(i), CEntityF)
                If Vobj.TypeGeo = Vobj1.TypeGeo And Vobj.X = Vobj1.X And Vobj.Y = Vobj1.Y And Vobj.RAYON = Vobj1.RAYON Then
                    ElmentToAdd = True
                End If
            Next
            If ElmentToAdd = False Then
                _Entitys.Add(Vobj)
            Else
                Me.Remove(Vobj.ID)
            End If

        End Sub
        Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

        End Sub

        Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
            Get
                Return _Entitys.Count
            End Get
        End Property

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
        Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                Vobj.Paint(g, Origine, zoom)
            Next
        End Sub
        ''' <summary>
        ''' Each entity's bound already includes its margin of 5. An empty collection returns the
        ''' sentinel 10000, and MaxX and MaxY likewise return -10000.
        ''' </summary>
        Public Function MinX() As Single
            Dim Min As Single = 10000
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                If Vobj.MinX < Min Then Min = Vobj.MinX
            Next
            Return Min
        End Function
        Public Function MinY() As Single
            Dim Min As Single = 10000
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                If Vobj.MinY < Min Then Min = Vobj.MinY
            Next
            Return Min
        End Function
        Public Function MaxX() As Single
            Dim Max As Single = -10000
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                If Vobj.MaxX > Max Then Max = Vobj.MaxX
            Next
            Return Max
        End Function
        Public Function MaxY() As Single
            Dim Max As Single = -10000
            Dim Vobj As CEntityF
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CEntityF)
                If Vobj.MaxY > Max Then Max = Vobj.MaxY
            Next
            Return Max
        End Function

        ''' <summary>
        ''' Returns True if any probed point touches the profile. An axis probe runs only for a
        ''' non-zero direction on that axis, the centre is always probed, and fullColide adds the
        ''' corner (M.X ± rayon, M.Y + rayon) on the sensX side. And and AndAlso share precedence,
        ''' so the Colision = False terms never skip a probe. Example: sensX 1 and sensY 0 probe
        ''' (M.X + rayon, M.Y) and M.
        ''' </summary>
        Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, ByVal sensX As Single, ByVal sensY As Single, Optional fullColide As Boolean = False) As Boolean
            Dim Colision As Boolean = False
            If sensY < 0 AndAlso IsToucheProfil(New PointF(M.X, M.Y - rayon)) And Colision = False Then
                Colision = True
            End If
            If sensX < 0 AndAlso IsToucheProfil(New PointF(M.X - rayon, M.Y)) And Colision = False Then
                Colision = True
            End If
            If sensY > 0 AndAlso IsToucheProfil(New PointF(M.X, M.Y + rayon)) And Colision = False Then
                Colision = True
            End If
            If sensX > 0 AndAlso IsToucheProfil(New PointF(M.X + rayon, M.Y)) And Colision = False Then
                Colision = True
            End If
            If IsToucheProfil(New PointF(M.X, M.Y)) And Colision = False Then
                Colision = True
            End If
            If sensX > 0 And fullColide AndAlso IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) And Colision = False Then
                Colision = True
            End If
            If sensX < 0 And fullColide AndAlso IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) And Colision = False Then
                Colision = True
            End If
            Return Colision
        End Function
        Public Function IsToucheProfil(ByVal M As PointF) As Boolean
            Dim Ret As Boolean = False

            Dim i As Integer

            For i = 0 To _Entitys.Count - 1
                Dim E As CEntityF = CType(_Entitys(i), CEntityF)
                ' Lines are tested with Precision 2 and snap 1, and arcs with snap 1; full circles
                ' (TypeGeo 2) never register a hit. The first hit returns True.
                If E.TypeGeo = 1 Then If E.MouseOnLine(M, 2, 1) Then Return True
                If E.TypeGeo = 3 Then If E.MouseOnArc(M, 1) Then Return True
            Next
            Return Ret
        End Function
    End Class
End Namespace
