' Records timed lathe moves. Each CMarqueursTemp keeps a line reference, a feed f and a travel
' length, and derives a duration from them. CMarqueursTemps keeps these entries in an ArrayList in
' insertion order. Its Add overloads either compute the length from two points with distancepyta
' or take a length directly, and Item reads entries back by position.
Namespace SIMUL_CNC.FAST_CNC_Lathe
    Public Class CMarqueursTemp
        Public Property lineref As String
        Public Property x As Single
        Public Property z As Single
        Public Property x1 As Single
        Public Property z1 As Single
        Public Property f As Single
        Public Property LgDeplacement As Single

        Public ReadOnly Property time As Single
            Get
                ' A zero or negative stored length returns 0 before the feed is used. Past this
                ' gate the time uses the stored LgDeplacement.
                If LgDeplacement <= 0 Then Return 0
                ' Dividing f by 60 turns a feed per minute into a time per second. Example:
                ' LgDeplacement 30 and f 600 give 30 / 10 = 3. The arithmetic is floating point,
                ' so an f of 0 gives positive infinity rather than an exception.
                Return CSng(LgDeplacement / (f / 60))

            End Get
        End Property
    End Class
    Public Class CMarqueursTemps
        Implements ICollection
        Private _Entitys As New ArrayList

        Default Public ReadOnly Property Item(ByVal Key As Integer) As CMarqueursTemp
            Get
                ' ArrayList throws for an index below 0 or at or above Count; the exception is
                ' caught and Nothing is returned instead.
                Try
                    Return CType(_Entitys(Key), CMarqueursTemp)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property

        Public Sub Remove(ByVal ID As String)
            Dim i As Integer
            Dim Vobj As CMarqueursTemp
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CMarqueursTemp)
            Next i
        End Sub
        Public Function GetByID(ByVal ID_obj As String) As CMarqueursTemp
            GetByID = Nothing
            Dim Vobj As CMarqueursTemp
            Dim i As Integer
            For i = 0 To _Entitys.Count - 1
                Vobj = CType(_Entitys(i), CMarqueursTemp)
            Next i
            Return GetByID
        End Function
        ''' <summary>
        ''' Stores the caller's instance itself, so later changes to it show up in the list.
        ''' </summary>
        Public Overloads Sub Add(ByRef Vobj As CMarqueursTemp)
            _Entitys.Add(Vobj)
        End Sub
        Public Overloads Sub Add(ByVal line As String, ByVal x As Single, ByVal z As Single, ByVal x1 As Single, ByVal z1 As Single, ByVal f As Single)
            Dim vobj As New CMarqueursTemp
            vobj.x = x
            vobj.z = z
            vobj.x1 = x1
            vobj.z1 = z1
            vobj.f = f
            ' The length is the straight distance between (x, z) and (x1, z1). For example, (10,
            ' 0) to (13, 4) gives 5, and with f 300 the time is 5 / 5 = 1.
            vobj.LgDeplacement = distancepyta(x, z, x1, z1)
            vobj.lineref = line
            _Entitys.Add(vobj)
        End Sub
        ''' <summary>
        ''' Leaves x, z, x1 and z1 at 0, so only the length and the feed carry information.
        ''' </summary>
        Public Overloads Sub Add(ByVal line As String, ByVal LgDeplacement As Single, ByVal f As Single)
            Dim vobj As New CMarqueursTemp
            vobj.f = f
            vobj.LgDeplacement = LgDeplacement
            vobj.lineref = line
            _Entitys.Add(vobj)
        End Sub

        ''' <summary>
        ''' Euclidean distance in the plane. Math.Sqrt returns a Double, which is narrowed to Single
        ''' on return.
        ''' </summary>
        Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
            Dim ecartx As Single
            Dim ecarty As Single
            ecartx = (x1 - x2) * (x1 - x2)
            ecarty = (y1 - y2) * (y1 - y2)
            Return Math.Sqrt(ecartx + ecarty)

        End Function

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
    End Class
End Namespace
