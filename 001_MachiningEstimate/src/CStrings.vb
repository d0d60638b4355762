' Keeps CString objects in insertion order in an untyped list and offers indexed access, lookup
' and removal by ID, plus a helper that parses numeric text.
Imports System.Collections
Public Class CStrings
    Implements IEnumerable, ICollection

    Private _CpointTs As ArrayList
    Sub New()
        _CpointTs = New ArrayList
    End Sub

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return _CpointTs.Count
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal Key As Integer) As CString
        Get

            Try
                ' A failed cast or a key beyond Count is caught, and Nothing is returned instead.
                Return CType(_CpointTs.Item(Key), CString)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Only the first entry whose ID matches is removed; the loop then stops.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        Dim Objet As CString
        For i = 0 To _CpointTs.Count - 1
            Objet = CType(_CpointTs.Item(i), CString)
            If Objet.ID = ID Then
                _CpointTs.RemoveAt(i)
                Exit Sub
            End If
        Next i
    End Sub
    Public Function GetByID(ByVal ID As String) As CString
        Dim i As Integer
        Dim Objet As CString
        GetByID = Nothing
        ' The scan does not stop at a match, so with duplicate IDs the last one is returned, and
        ' Nothing if none match.
        For i = 0 To _CpointTs.Count - 1
            Objet = CType(_CpointTs.Item(i), CString)
            If Objet.ID = ID Then GetByID = Objet
        Next
    End Function
    Public Sub Add(ByRef Vobj As CString)
        _CpointTs.Add(Vobj)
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

    Public Function trouveval(ByVal s As String) As Single
        ' Turns a decimal comma into a point so Val can read it, e.g. "12,5" becomes 12.5. Empty
        ' text yields 0, and Val stops at the first character it cannot parse.
        s = Replace(s, ",", ".")
        If s = "" Then s = "0"
        trouveval = Val(s)
    End Function
End Class
