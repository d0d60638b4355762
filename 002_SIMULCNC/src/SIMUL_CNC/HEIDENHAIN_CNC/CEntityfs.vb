' Keeps CEntityF objects in insertion order in an ArrayList and treats them as one profile. It
' looks entities up by index or by their computed ID, paints them, and reports overall bounds. It
' also tests a round tool against lines and arcs for collisions. Callers walk it through Count and
' the indexer.
Namespace SIMUL_CNC.HEIDENHAIN_CNC
Public Class CEntityFs
    Implements ICollection

    Private _Entitys As New ArrayList
    Public Sub New()

    End Sub
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Dim c As Integer = _Entitys.Count
            Return c
        End Get
    End Property
    ''' <summary>
    ''' Any failure, such as an index outside 0..Count-1, yields Nothing instead of an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntityF
        Get
            Try
                Return _Entitys(Key)
            Catch ex As Exception

                Return Nothing
            End Try

        End Get
    End Property

    ''' <summary>
    ''' Removes only the first entity whose computed ID matches. Leaving right after RemoveAt also
    ''' stops the loop from running past the shortened list.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            If CType(_Entitys(i), CEntityF).ID = ID Then _Entitys.RemoveAt(i) : Exit Sub
        Next
    End Sub
    ''' <summary>
    ''' Scans the whole list, so with duplicate IDs the last match is returned; Nothing is returned
    ''' when none matches.
    ''' </summary>
    Public Function GetByID(ByVal ID_obj As String) As CEntityF
        Dim i As Integer
        Dim GO As CEntityF = Nothing
        Dim GO1 As CEntityF
        For i = 0 To _Entitys.Count - 1
            GO1 = CType(_Entitys(i), CEntityF)
            If GO1.ID = ID_obj Then
                GO = CType(_Entitys(i), CEntityF)
            End If
        Next
        Return GO
    End Function
    Public Sub DeSelect()
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            CType(_Entitys(i), CEntityF).isSelect = False
        Next
    End Sub
    Public Sub Add(ByRef Vobj As CEntityF)
        _Entitys.Add(Vobj)
    End Sub
    ''' <summary>
    ''' Zero-radius entities are ignored. An entity with the same type, centre and radius as an
    ''' existing one is removed instead of added, by deleting the first entity with its ID, which
    ''' also depends on X1 and Y1. Adding an identical circle twice therefore toggles it off.
    ''' </summary>
    Public Sub AddCercle(ByRef Vobj As CEntityF)
        If Vobj.RAYON = 0 Then
            Exit Sub
        End If

        Dim i As Integer
        Dim ok As Boolean = False
        For i = 0 To _Entitys.Count - 1
            Dim Geo As CEntityF
            Geo = CType(_Entitys(i), CEntityF)
            If Geo.TypeGeo = Vobj.TypeGeo And Geo.X = Vobj.X And Geo.Y = Vobj.Y And Geo.RAYON = Vobj.RAYON Then
                ok = True
            End If
        Next
        If Not ok Then
            _Entitys.Add(Vobj)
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
    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            CType(_Entitys(i), CEntityF).Paint(g, Origine, zoom)
        Next
    End Sub
    ''' <summary>
    ''' Each entity's value already includes its 5-unit margin. An empty collection returns 10000
    ''' here and in MinY, and -10000 from MaxX and MaxY.
    ''' </summary>
    Public Function MinX() As Single
        Dim Vmin As Single = 10000
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            Dim OG As CEntityF = CType(_Entitys(i), CEntityF)
            If OG.MinX() < Vmin Then Vmin = OG.MinX()
        Next
        Return Vmin

    End Function
    Public Function MinY() As Single
        Dim Vmin As Single = 10000
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            Dim OG As CEntityF = CType(_Entitys(i), CEntityF)
            If OG.MinY() < Vmin Then Vmin = OG.MinY()
        Next
        Return Vmin
    End Function
    Public Function MaxX() As Single
        Dim Vmax As Single = -10000
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            Dim OG As CEntityF = CType(_Entitys(i), CEntityF)
            If OG.MaxX() > Vmax Then Vmax = OG.MaxX()
        Next
        Return Vmax
    End Function
    Public Function MaxY() As Single
        Dim Vmax As Single = -10000
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            Dim OG As CEntityF = CType(_Entitys(i), CEntityF)
            If OG.MaxY() > Vmax Then Vmax = OG.MaxY()
        Next
        Return Vmax
    End Function
    ''' <summary>
    ''' Probes the centre plus points one radius away on the sides the motion points to. With sensX
    ''' 1 and sensY -1 it probes (X + r, Y), (X, Y - r) and the centre, and fullColide with a
    ''' non-zero sensX adds the corner one radius up on that side. Zero directions probe only the
    ''' centre. Every probe runs, because And does not short-circuit, but the first hit fixes Ok.
    ''' </summary>
    Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, ByVal sensX As Single, ByVal sensY As Single, Optional ByVal fullColide As Boolean = False) As Boolean
        Dim Ok As Boolean = False

        If sensY < 0 Then
            If IsToucheProfil(New PointF(M.X, M.Y - rayon)) And (Ok = False) Then Ok = True
        End If
        If sensX < 0 Then
            If IsToucheProfil(New PointF(M.X - rayon, M.Y)) And (Ok = False) Then Ok = True
        End If
        If sensY > 0 Then
            If IsToucheProfil(New PointF(M.X, M.Y + rayon)) And (Ok = False) Then Ok = True
        End If
        If sensX > 0 Then
            If IsToucheProfil(New PointF(M.X + rayon, M.Y)) And (Ok = False) Then Ok = True
        End If
        If IsToucheProfil(New PointF(M.X, M.Y)) And (Ok = False) Then Ok = True
        If sensX > 0 And fullColide Then
            If IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) And (Ok = False) Then Ok = True
        End If
        If sensX < 0 And fullColide Then
            If IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) And (Ok = False) Then Ok = True
        End If
        Return Ok
        
    End Function
    ''' <summary>
    ''' Only lines and arcs are tested, each with tolerance 1, so full circles (type 2) never
    ''' register a touch; the first hit returns True.
    ''' </summary>
    Public Function IsToucheProfil(ByVal M As PointF) As Boolean
        Dim Ok As Boolean = False
        For i = 0 To _Entitys.Count - 1
            Dim OG As CEntityF = CType(_Entitys(i), CEntityF)
            If OG.TypeGeo = 1 Then
                If OG.MouseOnLine(M, 2, 1) Then Return True
            End If
            If OG.TypeGeo = 3 Then
                If OG.MouseOnArc(M, 1) Then Return True
            End If
        Next
        Return Ok
    End Function


End Class
End Namespace
