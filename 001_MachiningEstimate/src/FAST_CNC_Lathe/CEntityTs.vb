' Stores the entities of a profile in an ArrayList and works on them as a group: adding, drawing,
' extents, total length and point collision tests. IsToucheProfil walks the list in order and
' stops at the first line or arc the point lies on, saving that index in last_touch.
' IsCercleToucheProfil builds on it by probing several points around a given point. The extent
' functions start from sentinels of plus or minus 10000, so an empty list reports those sentinels.
Imports System
Imports System.Drawing
Imports System.Collections

Namespace FAST_CNC_Lathe
Public Class CEntityTs
    Implements IEnumerable, ICollection
    Private _Entitys As ArrayList
    ''' <summary>
    ''' Index of the entity hit by the latest successful IsToucheProfil call; a test that finds
    ''' nothing leaves it unchanged.
    ''' </summary>
    Public last_touch As Integer

    Sub New()
        _Entitys = New ArrayList
    End Sub
    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return _Entitys.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As Integer) As CEntityT
        Get
            Try
                ' Out-of-range keys and failed casts are caught and give Nothing.
                Return CType(_Entitys.Item(Key), CEntityT)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        Dim Objet As CEntityT
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.ID = ID Then
                _Entitys.RemoveAt(i)
                Exit Sub
            End If
        Next i
    End Sub
    Public Function GetByID(ByVal ID_obj As String) As CEntityT
        Dim i As Integer
        Dim Objet As CEntityT
        GetByID = Nothing
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            ' Scanning continues after a match, so the last entity with that ID is returned.
            If Objet.ID = ID_obj Then GetByID = Objet
        Next
    End Function
    Public Sub DeSelect()
        Dim i As Integer
        Dim Objet As CEntityT
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            Objet.isSelect = False
        Next
    End Sub
    Public Sub Add(ByRef Vobj As CEntityT)
        Dim obj As CEntityT
        Try
            Dim trouve As Boolean = False
            Dim i As Integer
            ' Compares each stored entity with the new one on TypeGeo, X and Y, then on X1 and Y1
            ' for type 1 or on radius and angles for type 3. Any exception during the scan is
            ' swallowed, and Vobj is still appended below.
            For i = 0 To _Entitys.Count - 1
                obj = CType(_Entitys.Item(i), CEntityT)
                If ((obj.TypeGeo = Vobj.TypeGeo) And (obj.X = Vobj.X) And (obj.Y = Vobj.Y)) Then
                    If ((obj.TypeGeo = 1) And (obj.X1 = Vobj.X1) And (obj.Y1 = Vobj.Y1)) Then _Entitys.Remove(obj.ID)
                    If ((obj.TypeGeo = 3) And (obj.RAYON = Vobj.RAYON) And (obj.AngelDep = Vobj.AngelDep) And (obj.AngelEcart = Vobj.AngelEcart)) Then _Entitys.Remove(obj.ID)
                End If
            Next i
        Catch ex As Exception

        End Try
        _Entitys.Add(Vobj)
    End Sub
    Public Sub AddCercle(ByRef Vobj As CEntityT)
        Dim obj As CEntityT

        ' A circle of zero radius is never stored.
        If Vobj.RAYON = 0 Then Exit Sub
        Dim i As Integer
        Dim trouve As Boolean = False
        For i = 0 To _Entitys.Count - 1
            obj = CType(_Entitys.Item(i), CEntityT)
            ' A match needs the same type, X, Y and RAYON; the scan does not stop at the first
            ' one.
            If ((obj.TypeGeo = Vobj.TypeGeo) And (obj.X = Vobj.X) And (obj.Y = Vobj.Y) And (obj.RAYON = Vobj.RAYON)) Then trouve = True
        Next i
        ' With no match the circle is appended. With a match nothing is added, and the first
        ' entity whose ID equals Vobj's ID is removed instead.
        If trouve = False Then
            _Entitys.Add(Vobj)
        Else
            Remove(Vobj.ID)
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

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function

    Public Sub Paint(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        Dim i As Integer
        Dim Objet As CEntityT
        ' Entities are drawn in list order, so later ones paint over earlier ones where they
        ' overlap.
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            Objet.Paint(g, Origine, zoom)
        Next
    End Sub
    Public Function MinX() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        ' Starts at the 10000 sentinel, so an entity whose minimum is not below it cannot lower
        ' the result.
        MinX = 10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.MinX < MinX Then MinX = Objet.MinX()
        Next
    End Function
    Public Function MinY() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MinY = 10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.MinY < MinY Then MinY = Objet.MinY()
        Next
    End Function
    Public Function MaxX() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MaxX = -10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.MaxX > MaxX Then MaxX = Objet.MaxX()
        Next
    End Function
    Public Function MaxXBrut() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MaxXBrut = -10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            ' Only entities tagged G1, G2 or G3 count toward this maximum, while MinXBrut below
            ' takes every entity.
            If Objet.G2G3 = "G1" Or Objet.G2G3 = "G2" Or Objet.G2G3 = "G3" Then
                If Objet.MaxX > MaxXBrut Then MaxXBrut = Objet.MaxX()
            End If
        Next
    End Function
    Public Function MinXBrut() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MinXBrut = 10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.MinX < MinXBrut Then MinXBrut = Objet.MinX()
        Next
    End Function
    Public Function MaxY() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MaxY = -10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.MaxY > MaxY Then MaxY = Objet.MaxY()
        Next
    End Function
    Public Function MaxYBrut() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        MaxYBrut = -10000
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            If Objet.G2G3 = "G1" Or Objet.G2G3 = "G2" Or Objet.G2G3 = "G3" Then
                If Objet.MaxY > MaxYBrut Then MaxYBrut = Objet.MaxY()
            End If
        Next
    End Function
    Public Function IsCercleToucheProfil(ByVal M As PointF, ByVal rayon As Single, ByVal sensX As Single, ByVal sensY As Single, Optional ByVal fullColide As Boolean = False) As Boolean
        'Teste la collision avec le cercle O,Rayon
        Dim b As Boolean = False
        ' A directional probe runs only when its sign matches, offset by rayon along that axis;
        ' the probe at M itself always runs. For M=(10,5), rayon 2, sensX 1 and sensY 0, the
        ' probes are (12,5) and (10,5), plus (12,7) with fullColide. Because And does not
        ' short-circuit, each enabled probe still calls IsToucheProfil after b is True, so
        ' last_touch ends at the hit from the last touching probe.
        If sensY < 0 Then If Me.IsToucheProfil(New PointF(M.X, M.Y - rayon)) = True And b = False Then b = True
        If sensX < 0 Then If Me.IsToucheProfil(New PointF(M.X - rayon, M.Y)) = True And b = False Then b = True
        If sensY > 0 Then If Me.IsToucheProfil(New PointF(M.X, M.Y + rayon)) = True And b = False Then b = True
        If sensX > 0 Then If Me.IsToucheProfil(New PointF(M.X + rayon, M.Y)) = True And b = False Then b = True
        If Me.IsToucheProfil(New PointF(M.X, M.Y)) = True And b = False Then b = True
        ' The diagonal probes, offset by rayon along X and along +Y, run only with fullColide and
        ' only when sensX is nonzero.
        If sensX > 0 And fullColide = True Then If Me.IsToucheProfil(New PointF(M.X + rayon, M.Y + rayon)) = True And b = False Then b = True
        If sensX < 0 And fullColide = True Then If Me.IsToucheProfil(New PointF(M.X - rayon, M.Y + rayon)) = True And b = False Then b = True
        Return b
    End Function
    Public Function IsToucheProfil(ByVal M As PointF) As Boolean
        Dim Collision As Boolean = False
        Dim Objet As CEntityT
        Dim i As Integer
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            ' Type 1 entities are tested with MouseOnLine and type 3 with MouseOnArc; any other
            ' type never registers a hit.
            If Objet.TypeGeo = 1 Then
                If Objet.MouseOnLine(M, 2, 1) = True Then
                    last_touch = i
                    ' The first entity in list order that the point lies on wins, so earlier
                    ' entities take precedence.
                    Return True
                End If
            End If
            If Objet.TypeGeo = 3 Then
                If Objet.MouseOnArc(M, 2) = True Then
                    last_touch = i
                    Return True
                End If
            End If
        Next i
        Return Collision
    End Function
    Public Function totaldistance() As Single
        Dim i As Integer
        Dim Objet As CEntityT
        totaldistance = 0
        For i = 0 To _Entitys.Count - 1
            Objet = CType(_Entitys.Item(i), CEntityT)
            ' Adds up each entity's own CalculLongueur; an empty list gives 0.
            totaldistance = totaldistance + Objet.CalculLongueur
        Next
    End Function
End Class
End Namespace
