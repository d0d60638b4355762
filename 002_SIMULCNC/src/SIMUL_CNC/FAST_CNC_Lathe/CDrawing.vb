' Keeps a list of profile entities (type 1 is treated as a line, type 3 as an arc) and draws a
' lathe view with GDI+. CEntityTs holds the entities in an ArrayList, paints them, gives their
' bounding extents and tests points or a cutter circle against them, recording the index of the
' entity touched last. CDrawing reads the origin, zoom and entity list from a CEngineLathe to draw
' the origin mark, the stock rectangle, measured points and the spindle axis. World X maps to
' screen X as Origine.X + X*zoom, and world Y is flipped as Origine.Y - Y*zoom.
Option Strict Off
Option Explicit On

Imports System.Collections
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace SIMUL_CNC.FAST_CNC_Lathe

Public Class CEntityTs
    Implements IEnumerable, ICollection

    ''' <summary>
    ''' Stores CEntityT objects untyped, so each access casts back to CEntityT.
    ''' </summary>
    Private _Entitys As New ArrayList

    'Touch Profile Last
    Public last_touch As Integer

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return _Entitys.Count
        End Get
    End Property

    ' allow a property index for retrieving items from the collection
    Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntityT
        Get
            ' An index outside 0..Count-1 makes ArrayList throw, which is caught here so the
            ' caller gets Nothing instead.
            Try
                Return CType(_Entitys.Item(Key), CEntityT)
            Catch
                Return Nothing
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Removes only the first entity whose ID matches; an unknown ID leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        Dim _Entity As CEntityT

        For i = 0 To _Entitys.Count - 1
            If CType(_Entitys(i), CEntityT).ID = ID Then
                _Entitys.RemoveAt(i)
                Exit Sub
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Scans the whole list without stopping, so if several entities share an ID the last one wins;
    ''' returns Nothing when none match.
    ''' </summary>
    Public Function GetByID(ByVal ID_obj As String) As CEntityT
        Dim i As Integer
        Dim _Entity, V As CEntityT
        V = Nothing
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.ID = ID_obj Then
                V = _Entity
            End If
        Next i
        Return V
    End Function
    Public Sub DeSelect()
        Dim i As Integer
        Dim _Entity As CEntityT
        For i = 0 To _Entitys.Count - 1
            CType(_Entitys(i), CEntityT).isSelect = False
        Next i

    End Sub

    Public Sub Add(ByRef Vobj As CEntityT)
        ' Supprimer les anciens objet Sui recouvre la nouvelle egeo
        Try
            Dim i As Integer
            Dim _entity As CEntityT
            For i = 0 To _Entitys.Count - 1
                _entity = CType(_Entitys(i), CEntityT)
                ' Existing entities are compared with the new one on geometry type and start
                ' point, then on end point for lines or on radius and angles for arcs.
                If _entity.TypeGeo = Vobj.TypeGeo And _entity.X = Vobj.X And _entity.Y = Vobj.Y Then
                    If _entity.TypeGeo = 1 And _entity.X1 = Vobj.X1 And _entity.Y1 = Vobj.Y1 Then
                        ' c une ligne
                        Me._Entitys.Remove(_entity.ID)
                    End If
                    If _entity.TypeGeo = 3 And _entity.RAYON = Vobj.RAYON And _entity.AngelDep = Vobj.AngelDep And _entity.AngelEcart = Vobj.AngelEcart Then
                        ' c'est un cercle
                        Me._Entitys.Remove(_entity.ID)
                    End If
                End If
            Next i
        Catch ex As Exception
        End Try

        ' The new entity is appended in every case, even if the comparison loop above throws.
        Me._Entitys.Add(Vobj)

    End Sub

    Public Sub AddCercle(ByRef Vobj As CEntityT)
        ' A zero-radius circle is ignored.
        If Vobj.RAYON = 0 Then
            Exit Sub
        End If
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim isExist As Boolean = False
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.TypeGeo = Vobj.TypeGeo And _Entity.X = Vobj.X And _Entity.Y = Vobj.Y And _Entity.RAYON = Vobj.RAYON Then
                isExist = True
            End If
        Next
        ' When a circle of the same type, centre and radius is already present, the new object is
        ' not added and Remove is called with its ID instead.
        If isExist = False Then
            ' le rayon n'existe pas alors ajouter
            Me._Entitys.Add(Vobj)
        Else
            ' Le cercle existe deja, il faut juste le supprimer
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

    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim i As Integer
        Dim _Entity As CEntityT
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            _Entity.Paint(g, Origine, zoom)

        Next i
    End Sub
    ''' <summary>
    ''' Starts from 10000, so an empty list, or one whose entities all lie beyond that value,
    ''' returns 10000. The other Min functions use the same sentinel and the Max functions use
    ''' -10000.
    ''' </summary>
    Public Function MinX() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = 10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.MinX < V Then V = _Entity.MinX()

        Next i
        Return V
    End Function
    Public Function MinY() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = 10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.MinY < V Then V = _Entity.MinY()

        Next i
        Return V
    End Function
    Public Function MaxX() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = -10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.MaxX > V Then V = _Entity.MaxX

        Next i
        Return V
    End Function
    Public Function MaxXBrut() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = -10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            ' Only entities whose G2G3 code is G1, G2 or G3 count toward this extent, whereas
            ' MinXBrut below considers every entity.
            If _Entity.G2G3 = "G1" Or _Entity.G2G3 = "G2" Or _Entity.G2G3 = "G3" Then
                If _Entity.MaxX > V Then V = _Entity.MaxX
            End If


        Next i
        Return V
    End Function
    Public Function MinXBrut() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = 10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.MinX < V Then V = _Entity.MinX

        Next i
        Return V
    End Function
    Public Function MaxY() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = -10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.MaxY > V Then V = _Entity.MaxY()

        Next i
        Return V
    End Function
    Public Function MaxYBrut() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = -10000
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            If _Entity.G2G3 = "G1" Or _Entity.G2G3 = "G2" Or _Entity.G2G3 = "G3" Then
                If _Entity.MaxY > V Then V = _Entity.MaxY()
            End If


        Next i
        Return V
    End Function

    ''' <summary>
    ''' Probes the cutter edge point on each side it is moving toward, plus its centre, and with
    ''' fullColide also the upper corner on the X side of travel. For example, M=(10,5), rayon=2,
    ''' sensY=-1 and sensX=0 tests (10,3) and then (10,5).
    ''' </summary>
    Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, ByVal sensX As Single, ByVal sensY As Single, Optional ByVal fullColide As Boolean = False) As Boolean
        ' fullColide : La fraise tou avec tout son diametre
        ' Teste un point et ces 4 coin, ex : Vers le bas sensY=-1
        ' On teste alors seulement les pts concidéré
        Dim r As Boolean = False
        If sensY < 0 Then
            ' And does not short-circuit, so IsToucheProfil runs for every probe even after r is
            ' True. As a result last_touch reflects the last probe that hit, not the first.
            If IsToucheProfil(New PointF(M.X, M.Y - rayon)) And Not r Then r = True
        End If

        If sensX < 0 Then
            If IsToucheProfil(New PointF(M.X - rayon, M.Y)) And Not r Then r = True
        End If

        If sensY > 0 Then
            If IsToucheProfil(New PointF(M.X, M.Y + rayon)) And Not r Then r = True
        End If

        If sensX > 0 Then
            If IsToucheProfil(New PointF(M.X + rayon, M.Y)) And Not r Then r = True
        End If


        If IsToucheProfil(New PointF(M.X, M.Y)) And Not r Then r = True


        If sensX > 0 And fullColide = True Then
            If IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) And Not r Then r = True
        End If


        If sensX < 0 And fullColide = True Then
            If IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) And Not r Then r = True
        End If

        Return r
    End Function

    Public Function IsToucheProfil(ByVal M As PointF) As Boolean
        IsToucheProfil = False
        Dim en As CEntityT
        ' Returns on the first line or arc the point lies on, so earlier entities take priority
        ' when several touch; the function result stays False otherwise.
        For i As Integer = 0 To _Entitys.Count - 1

            en = _Entitys(i)

            ' MouseOnLine and MouseOnArc receive fixed values of 2 (and 1 for lines) as their
            ' tolerance arguments.
            If en.TypeGeo = 1 AndAlso en.MouseOnLine(M, 2, 1) Then
                last_touch = i
                Return True
            End If

            If en.TypeGeo = 3 AndAlso en.MouseOnArc(M, 2) Then
                last_touch = i
                Return True
            End If

        Next i
    End Function
    ''' <summary>
    ''' Adds the CalculLongueur of each entity; an empty list gives 0.
    ''' </summary>
    Public Function totaldistance() As Single
        Dim i As Integer
        Dim _Entity As CEntityT
        Dim V As Single = 0
        For i = 0 To _Entitys.Count - 1
            _Entity = CType(_Entitys(i), CEntityT)
            V += _Entity.CalculLongueur()
        Next i
        Return V
    End Function


End Class
Public Class CDrawing
    Dim Rect_Z As Integer
    Public EngineLathe As CEngineLathe

    Public Sub New()

    End Sub
    Public Sub New(ByVal EL As CEngineLathe)
        EngineLathe = EL
    End Sub

    ''' <summary>
    ''' Draws a 20-pixel circle centred on Ori and fills two opposite quarters in translucent gray.
    ''' In GDI+ the sweep from 0 by -90 is the upper-right quadrant, and from 90 by 90 it is the
    ''' lower-left.
    ''' </summary>
    Public Sub PaintOrigine(ByVal g As Graphics, ByVal Ori As PointF)
        Dim MyPen = New Pen(Color.Black, 1)
        Dim MyBrush = New SolidBrush(Color.FromArgb(100, Color.Gray))
        Dim w As Single = 20
        g.DrawEllipse(MyPen, Ori.X - w / 2, Ori.Y - w / 2, w, w)
        g.FillPie(MyBrush, Ori.X - w / 2, Ori.Y - w / 2, w, w, 0, -90)
        g.FillPie(MyBrush, Ori.X - w / 2, Ori.Y - w / 2, w, w, 90, 90)
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub
    Public Sub PaintPointCotation(ByVal g As Graphics, ByVal PtMesure As PointF)
        Dim s As Single = 3
        ' Converts the world point to screen coordinates with Y flipped, then offsets by s so the
        ' 6-pixel dot is centred on it.
        g.FillEllipse(Brushes.Pink, EngineLathe.Origine.X + (PtMesure.X * EngineLathe.zoom - s), EngineLathe.Origine.Y - (PtMesure.Y * EngineLathe.zoom + s), s * 2, s * 2)
        g.DrawEllipse(Pens.Black, EngineLathe.Origine.X + (PtMesure.X * EngineLathe.zoom - s), EngineLathe.Origine.Y - (PtMesure.Y * EngineLathe.zoom + s), s * 2, s * 2)

        Dim F As Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)
        ' The horizontal coordinate is labelled Z and the vertical one is doubled and labelled X,
        ' as a diameter. For example, (12.345, 7.5) gives " Z12.35  X15".
        Dim txt As String = " Z" & Math.Round(PtMesure.X, 2).ToString & "  X" & Math.Round(PtMesure.Y * 2, 2).ToString
        ' The label starts at the point and sits 16 pixels above it.
        g.DrawString(txt, F, Brushes.Red, EngineLathe.Origine.X + PtMesure.X * EngineLathe.zoom, EngineLathe.Origine.Y - PtMesure.Y * EngineLathe.zoom - 16)
        F.Dispose()


    End Sub
    Public Sub PaintBrut(ByVal g As Graphics)
        Dim MyPen = New Pen(Color.Black, 1)
        Dim MyBrush = New SolidBrush(Color.WhiteSmoke)
        Dim r As Rectangle
        ' The left edge is placed at the engine's Minimum_Z converted to screen, one pixel further
        ' left.
        r.X = CInt(EngineLathe.Origine.X + EngineLathe.Minimum_Z * EngineLathe.zoom) - 1
        Dim MaxX, MinX As Single
        MaxX = EngineLathe.Entitys.MaxXBrut()
        MinX = EngineLathe.Entitys.MinXBrut()
        Dim decalX As Integer = 0
        ' When MinX is positive, decalX takes its value, rounded to an Integer, which makes the
        ' width roughly MaxX. Otherwise the width is MaxX - MinX.
        If MinX > 0 Then decalX = MinX

        Dim W As Single = MaxX - MinX + decalX
        Dim H As Single
        ' The stock half-height is the top of the G1/G2/G3 profile plus a margin of 2.
        H = EngineLathe.Entitys.MaxYBrut() + 2


        ' The rectangle spans from +H to -H around the axis. For example, MaxYBrut=20 and zoom=2
        ' give H=22, a top at Origine.Y-44 and a height of 88 pixels. MaxXBrut=50 and MinXBrut=-5
        ' give a width of 55*2+2=112 pixels.
        r.Y = EngineLathe.Origine.Y - H * EngineLathe.zoom
        r.Width = CInt(W * EngineLathe.zoom) + 2
        r.Height = H * 2 * EngineLathe.zoom

        g.FillRectangle(MyBrush, r)
        g.DrawRectangle(MyPen, r)
        MyPen.Dispose()
        MyBrush.Dispose()
    End Sub

    Public Sub PaintAxe(ByVal g As Graphics)
        Dim MyPen = New Pen(Color.Purple, 2)
        MyPen.DashStyle = Drawing2D.DashStyle.DashDot

        ' Draws a dash-dot line at the origin's screen Y, running from the left edge to E_Width.
        g.DrawLine(MyPen, 0, EngineLathe.Origine.Y, EngineLathe.E_Width, EngineLathe.Origine.Y)
        MyPen.Dispose()

    End Sub

End Class

End Namespace
