' Turns CNC program text into cleaned line arrays and records moves for estimating machining time.
' LireCNC reads a file as ASCII, then RangeProg splits the text into lines, drops unwanted ones
' and stores three parallel arrays indexed 0 to NbLigne - 1. EngineLathe must be set before
' RangeProg runs, because RangeProg reads its LangArmoire and FunctionTools. CMarqueursTemps keeps
' CMarqueursTemp moves in a list, and each move's time is its length divided by feed per second.
Namespace FAST_CNC_Lathe
Public Class CMarqueursTemp
    Public Property lineref As String  'would be consider like a ID a intern of the software
    Public Property x As Single
    Public Property z As Single
    Public Property x1 As Single
    Public Property z1 As Single
    Public Property f As Single  ' feedrate
    Public Property LgDeplacement As Single  ' length of course (m)
    ' time calculate only if movement allow
    Public ReadOnly Property time() As Single
        Get
            ' A zero or negative length returns 0 before any division, so such a move costs no
            ' time even when f is 0.
            If LgDeplacement <= 0 Then Return 0
            Dim ldp As Single = LgDeplacement
            ' Example: length 120 and f 600 give 120 / (600 / 60) = 12. A zero f with a positive
            ' length gives positive infinity, because Single division does not throw.
            Dim tmp As Single = ldp / (CType((f / 60), Single))
            Return tmp
        End Get

    End Property
End Class

''' <summary>
''' Keeps moves in insertion order in an untyped ArrayList, reached by zero-based index through the
''' default Item property.
''' </summary>
Public Class CMarqueursTemps
    Implements ICollection
    Private _Entitys As ArrayList
#Region "overLoads"

    Public ReadOnly Property Count() As Integer Implements ICollection.Count
        Get
            Return _Entitys.Count
        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal Key As Integer) As CMarqueursTemp
        Get
            Try
                ' Any failure here, such as an index outside 0 to Count - 1, is swallowed, and the
                ' property then yields Nothing instead of throwing.
                Dim item1 As CMarqueursTemp = CType(_Entitys.Item(Key), CMarqueursTemp)
                Return item1
            Catch e As Exception
            End Try
            Return Nothing
        End Get
    End Property
#End Region
    Public Sub New()
        _Entitys = New ArrayList
    End Sub
    'remove an USER_LINE x memory

    Public Sub Remove(ByVal ID As String)

        Dim entity As CMarqueursTemp

        For i As Integer = 0 To _Entitys.Count - 1
            entity = CType(_Entitys(i), CMarqueursTemp)

        Next
    End Sub
    Public Function GetByID(ByVal ID_obj As String) As CMarqueursTemp
        Dim entityReturn As CMarqueursTemp = Nothing
        Dim entity As CMarqueursTemp
        For i As Integer = 0 To _Entitys.Count - 1
            entity = CType(_Entitys(i), CMarqueursTemp)

        Next
        Return entityReturn
    End Function


    Public Sub Add(ByRef Vobj As CMarqueursTemp)
        _Entitys.Add(Vobj)
    End Sub
    Public Sub Add(ByVal line As String, ByVal x As Single, ByVal z As Single, ByVal x1 As Single, ByVal z1 As Single, ByVal f As Single)
        Dim tmp As New CMarqueursTemp
        tmp.x = x
        tmp.z = z
        tmp.x1 = x1
        tmp.z1 = z1
        tmp.f = f
        ' The length is the straight-line distance between the endpoints, so (0,0) to (3,4) gives
        ' 5.
        tmp.LgDeplacement = distancepyta(x, z, x1, z1)
        tmp.lineref = line
        _Entitys.Add(tmp)
    End Sub
    ''' <summary>
    ''' The caller supplies the length, so the coordinates stay 0 and only LgDeplacement and f drive
    ''' time.
    ''' </summary>
    Public Sub Add(ByVal line As String, ByVal LgDeplacement As Single, ByVal f As Single)
        Dim tmp As New CMarqueursTemp
        tmp.f = f
        tmp.LgDeplacement = LgDeplacement
        tmp.lineref = line
        _Entitys.Add(tmp)
    End Sub


    'calculate the litteral distance between two point
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim tmp As Single = (x1 - x2) * (x1 - x2)
        Dim tmp1 As Single = (y1 - y2) * (y1 - y2)
        Return CType(Math.Sqrt(tmp + tmp1), Single)
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

    End Sub

    ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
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
Public Class CProgrammeSession
    Public SourceCNC As String
    ''' <summary>
    ''' These parallel arrays have 20001 slots (0 to 20000). Index i refers to the same kept line in
    ''' each: LigneCNC holds the fully cleaned text, RealLigneCNC the text after NettoyeRealLigne,
    ''' and SourceLigneCNC the trimmed original.
    ''' </summary>
    Public LigneCNC(20000) As String
    Public RealLigneCNC(20000) As String
    Public SourceLigneCNC(20000) As String
    Public NbLigne As Integer
    Public EngineLathe As CEngineLathe
    Public Sub New()
    End Sub
    Public Sub New(ByVal SourceCN As String, ByVal EL As CEngineLathe)
        SourceCNC = SourceCN
        EngineLathe = EL
    End Sub
    Public Sub New(ByVal EL As CEngineLathe)
        EngineLathe = EL
    End Sub
    ''' <summary>
    ''' A missing file and an empty file both come back as an empty string, because any read failure
    ''' is caught.
    ''' </summary>
    Public Function LireCNC(ByVal FilePath As String) As String
        Dim tmp As String = ""
        Try
            tmp = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.ASCII)
        Catch

            tmp = ""
        End Try
        Return tmp
    End Function
    Public Sub RangeProg(ByVal SourceText As String)
        Dim CountLigne As Integer

        Dim LineCNC() As String
        ResetTableau()

        ' The split is on line feed only, and the carriage return left by CRLF endings is removed
        ' below.
        LineCNC = SourceText.Split(New Char() {Chr(10)})
        Dim i As Integer
        While i < LineCNC.Length

            ' CountLigne < 20001 caps storage at the array size, and lines beyond that are
            ' ignored.
            If LineCNC(i).Trim <> "" And CountLigne < 20001 Then
                Dim tmp As String = LineCNC(i)
                Dim trueLine As String = ""

                tmp = tmp.Replace(vbCr, "")
                tmp = tmp.Replace(vbLf, "")
                ' trueLine is captured before spaces and tabs are removed, so the readable text is
                ' kept.
                trueLine = tmp.Trim
                tmp = tmp.Replace(" ", "")
                tmp = tmp.Replace(vbTab, "")
                tmp = tmp.Trim
                ' A line whose first character after removing spaces is '$' or '/' is skipped and
                ' takes no slot.
                If tmp.Trim <> "" And Mid(tmp, 1, 1) <> "$" And Mid(tmp, 1, 1) <> "/" Then
                    Dim tmp1 As String = ""
                    tmp1 = tmp
                    ' Only controls whose LangArmoire contains SIEMENS or HENDENHAIN pass through
                    ' NoCommentSiemens before NettoyeLigne.
                    If EngineLathe.LangArmoire.IndexOf("SIEMENS") <> -1 Or EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
                        tmp1 = EngineLathe.FunctionTools.NoCommentSiemens(tmp1)
                    End If
                    tmp1 = EngineLathe.FunctionTools.NettoyeLigne(tmp1)
                    ' A line that cleans down to nothing is dropped without using an index, so
                    ' positions count kept lines, not source lines.
                    If tmp1.Trim <> "" Then
                        RealLigneCNC(CountLigne) = EngineLathe.FunctionTools.NettoyeRealLigne(tmp)  ' ON PASSE LA LIGNE SOURCE POUR NE PAS TOUCHER AUX POINTS ET VIRGULES
                        SourceLigneCNC(CountLigne) = trueLine

                        LigneCNC(CountLigne) = tmp1


                        CountLigne += 1
                    End If
                End If

            End If
            i += 1
        End While
        NbLigne = CountLigne
    End Sub
    ''' <summary>
    ''' Blanks LigneCNC at every index and RealLigneCNC at 0 to 19999 before a new parse.
    ''' </summary>
    Public Sub ResetTableau()
        For i As Integer = 0 To 20000 - 1
            LigneCNC(i) = ""
            RealLigneCNC(i) = ""
        Next
        LigneCNC(20000) = ""
    End Sub



End Class
End Namespace
