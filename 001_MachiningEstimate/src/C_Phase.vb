''' <summary>
''' Models a single machining phase with its G-code function, cut lengths, feed, hole count and
''' estimated time, and keeps phases in a list-backed collection keyed by a generated text ID. Each
''' phase gets its ID at construction. C_Phases.Add uses that ID to refuse duplicates, and Remove
''' and GetByID look phases up by it. The detail property turns the numeric fields into a one-line
''' summary whose layout depends on the function name.
''' </summary>
Public Class C_Phase

    Private _ID_STR As String
    Private _I As Integer

    Private _ToolName As String
    Private _FPhaseDetail As PhaseDetail
    Friend BaseString As CStrings
    Friend LgWork As Single = 0
    Friend FWork As Single = 0
    Friend LgG1 As Single = 0
    Friend LgG0 As Single = 0
    Friend NbHole As Integer = 0
    Friend nameFonction As String = "G1"

    Friend _commentaire As String = ""

    Friend time As Single = 0
    Sub New()
        ' The ID joins five rounded random values in 0 to 5000 with the current day, month, year,
        ' minute and millisecond, separated by underscores; nothing here checks it against
        ' existing IDs.
        _ID_STR = CStr(CInt(Rnd() * 5000)) + "_" + _
                  CStr(CInt(Rnd() * 5000)) + "_" + _
                  CStr(CInt(Rnd() * 5000)) + "_" + _
                  CStr(CInt(Rnd() * 5000)) + "_" + _
                  CStr(CInt(Rnd() * 5000)) + "_" + _
                  CStr(System.DateTime.Now.Day) + "_" + _
                  CStr(System.DateTime.Now.Month) + "_" + _
                  CStr(System.DateTime.Now.Year) + "_" + _
                  CStr(System.DateTime.Now.Minute) + "_" + _
                  CStr(System.DateTime.Now.Millisecond)
        BaseString = New CStrings

    End Sub

    ''' <summary>
    ''' Settable, so changing the ID after Add changes how C_Phases matches this phase.
    ''' </summary>
    Property ID() As String
        Get
            Return _ID_STR
        End Get
        Set(ByVal Value As String)
            _ID_STR = Value

        End Set
    End Property

    Property commentaire() As String
        Get
            Return _commentaire
        End Get
        Set(ByVal Value As String)
            _commentaire = Value

        End Set
    End Property



    Public Property FPhaseDetail() As PhaseDetail
        Get
            FPhaseDetail = _FPhaseDetail

        End Get
        Set(ByVal Value As PhaseDetail)
            _FPhaseDetail = Value
        End Set
    End Property

    Public Property I() As Integer
        Get
            I = _I
        End Get
        Set(ByVal Value As Integer)
            _I = Value
        End Set
    End Property

    Public Function NbLigne() As Integer
        Return BaseString.Count
    End Function
    ReadOnly Property detail() As String
        Get
            Dim sepa = vbNewLine
            Dim read_str As String = ""


            ' Drilling cycles G81 to G84 report depth, hole count, feed and formatted time.
            If nameFonction = "G81" Or nameFonction = "G82" Or nameFonction = "G83" Or nameFonction = "G84" Then
                read_str = "Z:" & CStr(LgWork) & " NB:" & CStr(NbHole) & " F:" & CStr(FWork) & " T:" & timeSecondtoString(time)
            End If


            ' Any name containing G1, the default, reports time and G1 length instead; a name
            ' matching neither test yields an empty string.
            If (nameFonction.IndexOf("G1") <> -1) Then
                read_str = "T:" & timeSecondtoString(time) & " - G1 Lenght :" & LgG1 & " mm "
            End If


            Return read_str
        End Get

    End Property

    Property ToolName() As String
        Get

            Return _ToolName

        End Get
        Set(ByVal Value As String)
            _ToolName = Value
        End Set
    End Property

End Class

Public Class C_Phases
    Implements System.Collections.ICollection

    Private _CParams As New ArrayList
    Public id_str As String
    Private titre_str As String


    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return _CParams.Count
        End Get
    End Property


    Default Public ReadOnly Property Item(ByVal Key As Integer) As C_Phase
        Get
            Try

                ' An index outside the list makes ArrayList throw; the exception is caught and
                ' turned into Nothing, so callers must check the result.
                Item = CType(_CParams.Item(Key), C_Phase)

            Catch ex As Exception
                Item = Nothing
            End Try
        End Get
    End Property


    Public Sub Remove(ByVal ID_STR As String)


        Dim i As Integer
        ' Only the first phase with a matching ID is removed; leaving right after RemoveAt also
        ' avoids indexing past the shortened list.
        For i = 0 To _CParams.Count - 1
            With CType(_CParams.Item(i), C_Phase)
                If .ID = ID_STR Then
                    _CParams.RemoveAt(i)
                    Exit Sub
                End If
            End With
        Next

    End Sub

    Public Function GetByID(ByVal ID_STR As String) As C_Phase
        Dim i As Integer
        GetByID = Nothing
        ' The loop does not stop on a match, so if duplicate IDs exist the last one wins; Nothing
        ' is returned when none match.
        For i = 0 To _CParams.Count - 1
            With CType(_CParams.Item(i), C_Phase)
                If .ID = ID_STR Then
                    GetByID = CType(_CParams.Item(i), C_Phase)
                End If
            End With
        Next

    End Function

    Public Sub Add(ByRef Vobj As C_Phase)

        ' Nothing is ignored, and a phase whose ID is already present is silently dropped, so each
        ' stored ID is unique at insertion time.
        If Vobj Is Nothing Then Exit Sub
        Dim i As Integer
        For i = 0 To _CParams.Count - 1
            With CType(_CParams.Item(i), C_Phase)
                If .ID = Vobj.ID Then
                    Exit Sub
                End If
            End With
        Next

        _CParams.Add(Vobj)

    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            IsSynchronized = False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        GetEnumerator = Nothing
    End Function

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

    End Sub
End Class
