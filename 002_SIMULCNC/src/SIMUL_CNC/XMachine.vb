' Holds the data for cutting tools and a collection of them. C_TOOLS stores each item once by its
' ID_STR string and holds two kinds of item told apart by TYPE_ELEMENT: value 0 is matched by
' ID_STR, and value 1 is matched by GROUPE_TOOL. A type-0 item records its memberships as "!name;"
' tokens inside GROUPE_TOOL, which GetCountByName counts and renameListe rewrites. Each tool also
' keeps per-list position numbers in POT as "list:num;" entries, and toRow reads the entry for
' actualgroupe.
Namespace SIMUL_CNC
''' <summary>
''' Class des outils
''' </summary>
Public Class C_TOOL
    ''' <summary>
    ''' Built when the object is created from five Rnd values scaled to 0–5000 and joined by "_".
    ''' The day, month, year, minute and millisecond are then appended with no separators, so
    ''' uniqueness rests on chance and the clock. Add relies on this string to refuse duplicates.
    ''' </summary>
    Private _ID_STR As String = CInt(Rnd() * 5000) & "_" & CInt(Rnd() * 5000) & "_" & CInt(Rnd() * 5000) & "_" & CInt(Rnd() * 5000) & "_" & CInt(Rnd() * 5000) & "_" & Date.Now.Day & Date.Now.Month & Date.Now.Year & Date.Now.Minute & Date.Now.Millisecond
    Private _TYPE_ELEMENT As Integer
    Private _TYPE_MACHINE As Integer
    Private _TYPE_TOOL As String
    Private _TYPE_TOOL_MAT As Integer
    Private _NOM_TOOL As String
    Private _GROUPE_TOOL As String
    Private _IMAGE_TOOL As String
    Private _DateAchat As Date
    Private _DatefinDeVie As Date
    Private _Diametre As Single
    Private _Longeur As Integer
    Private _Commentaire As String
    Private _AvanceParDent As Single
    Private _NbDents As Integer
    'specifique
    Private _actualgroupe As String
    ''' <summary>
    ''' Holds zero or more "list:num;" entries, for example "A:3;B:5;". It is written by addPOT and
    ''' read by recupPOT.
    ''' </summary>
    Private _POT As String
    Private _iscreate As Boolean

    Public Property TYPE_ELEMENT() As Integer
        Get
            Return _TYPE_ELEMENT
        End Get
        Set(ByVal Value As Integer)
            _TYPE_ELEMENT = Value
        End Set
    End Property
    Public Property iscreate() As Boolean
        Get
            Return _iscreate
        End Get
        Set(ByVal Value As Boolean)
            _iscreate = Value
        End Set
    End Property
    Public Property POT() As String
        Get
            Return _POT
        End Get
        Set(ByVal Value As String)
            _POT = Value
        End Set
    End Property
    ''' <summary>
    ''' Replaces or appends the position for one list. With _POT = "A:3;B:5;", calling addPOT("A",
    ''' "7") removes "A:3;" and leaves "B:5;A:7;". The new entry always goes at the end.
    ''' </summary>
    Public Sub addPOT(ByVal list As String, ByVal num As String)
        ' Old entries are looked for only when _POT already holds at least one ";" separator. The
        ' split leaves an empty last piece after the final ";", and that piece is skipped.
        If Not _POT Is Nothing AndAlso _POT.IndexOf(";") <> -1 Then
            Dim pots() As String = _POT.Split(";")
            For i As Integer = 0 To pots.Length - 1
                If pots(i) <> "" AndAlso pots(i).Split(":")(0) = list Then
                    ' Replace removes every copy of the whole "list:num;" text, so no older
                    ' duplicate is left behind.
                    _POT = _POT.Replace(pots(i) & ";", "") 'suppression des enregistrements equivalent
                End If
            Next
        End If
        ' If _POT is Nothing, VB string concatenation treats it as empty, so the first call
        ' produces just "list:num;".
        _POT = _POT & list & ":" & num & ";"
    End Sub
    ''' <summary>
    ''' Returns the num part of the first entry whose list name equals list, scanning left to right.
    ''' It returns "" when there is no match or when _POT is Nothing or has no ";".
    ''' </summary>
    Public Function recupPOT(ByVal list As String) As String
        If Not _POT Is Nothing AndAlso _POT.IndexOf(";") <> -1 Then
            Dim pots() As String = _POT.Split(";")
            For i As Integer = 0 To pots.Length - 1
                If pots(i) <> "" Then
                    Dim val() As String = pots(i).Split(":")
                    If val(0) = list Then
                        Return val(1)
                    End If
                End If
            Next
        End If
        Return ""
    End Function
    Public Property actualgroupe() As String
        Get
            Return _actualgroupe
        End Get
        Set(ByVal Value As String)
            _actualgroupe = Value
        End Set
    End Property
    Public Property ID_STR() As String
        Get
            Return _ID_STR
        End Get
        Set(ByVal Value As String)
            _ID_STR = Value
        End Set
    End Property
    Public Property TYPE_MACHINE() As Integer
        Get
            Return _TYPE_MACHINE
        End Get
        Set(ByVal Value As Integer)
            _TYPE_MACHINE = Value
        End Set
    End Property
    Public Property IMAGE_TOOL() As String
        Get
            Return _IMAGE_TOOL
        End Get
        Set(ByVal Value As String)
            _IMAGE_TOOL = Value
        End Set
    End Property

    Public Property TYPE_TOOL() As String
        Get
            Return _TYPE_TOOL
        End Get
        Set(ByVal Value As String)
            _TYPE_TOOL = Value
        End Set
    End Property
    Public Property TYPE_TOOL_MAT() As Integer
        Get
            Return _TYPE_TOOL_MAT
        End Get
        Set(ByVal Value As Integer)
            _TYPE_TOOL_MAT = Value
        End Set
    End Property
    Public Property NOM_TOOL() As String
        Get
            Return _NOM_TOOL
        End Get
        Set(ByVal Value As String)
            _NOM_TOOL = Value
        End Set
    End Property
    Public Property GROUPE_TOOL() As String
        Get
            Return _GROUPE_TOOL
        End Get
        Set(ByVal Value As String)
            _GROUPE_TOOL = Value
        End Set
    End Property
    Public Property DateAchat() As Date
        Get
            Return _DateAchat
        End Get
        Set(ByVal Value As Date)
            _DateAchat = Value
        End Set
    End Property
    Public Property DatefinDeVie() As Date
        Get
            Return _DatefinDeVie
        End Get
        Set(ByVal Value As Date)
            _DatefinDeVie = Value
        End Set
    End Property
    Public Property Diametre() As Single
        Get
            Return _Diametre
        End Get
        Set(ByVal Value As Single)
            _Diametre = Value
        End Set
    End Property
    Public Property Longeur() As Integer
        Get
            Return _Longeur
        End Get
        Set(ByVal Value As Integer)
            _Longeur = Value
        End Set
    End Property
    Public Property Commentaire() As String
        Get
            Return _Commentaire
        End Get
        Set(ByVal Value As String)
            _Commentaire = Value
        End Set
    End Property
    Public Property AvanceParDent() As Single
        Get
            Return _AvanceParDent
        End Get
        Set(ByVal Value As Single)
            _AvanceParDent = Value
        End Set
    End Property
    Public Property NbDents() As Integer
        Get
            Return _NbDents
        End Get
        Set(ByVal Value As Integer)
            _NbDents = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns a four-string array typed as Object: ID, the position in the current actualgroupe
    ''' list ("" if none), name and type. The array is ready to be added as a grid row.
    ''' </summary>
    Public ReadOnly Property toRow() As Object
        Get
            Return New String() {_ID_STR, recupPOT(_actualgroupe), _NOM_TOOL, _TYPE_TOOL}
        End Get
    End Property
End Class

''' <summary>
''' Class de collection des outils
''' </summary>
Public Class C_TOOLS
    Implements System.Collections.IEnumerable, System.Collections.ICollection
    ''' <summary>
    ''' The untyped store behind the collection, holding C_TOOL objects in insertion order.
    ''' </summary>
    Private _CParams As New ArrayList
    Public id_str As String
    Private titre_str As String

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return _CParams.Count
        End Get
    End Property

    ''' <summary>
    ''' Récupérer un élèment de la liste
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As Integer) As C_TOOL
        Get
            ' An index out of range, or an item that is not a C_TOOL, is caught here, and the
            ' property returns Nothing instead of throwing.
            Try
                Item = CType(_CParams.Item(Key), C_TOOL)
            Catch
                Item = CType(Nothing, C_TOOL)
            End Try
        End Get
    End Property


    ''' <summary>
    ''' Supprimer un élèment de la liste
    ''' </summary>
    Public Sub Remove(ByVal ID_STR As String)
        ' The upper bound is fixed when the loop starts. Exit For is needed because after RemoveAt
        ' the indices shift and the loop would read past the end. Only the first match is removed.
        For i As Integer = 0 To _CParams.Count - 1
            If CType(_CParams.Item(i), C_TOOL).ID_STR = ID_STR Then
                _CParams.RemoveAt(i)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Récupérer un élèment de la liste par son identifiant
    ''' </summary>
    Public Function GetByID(ByVal ID_STR As String) As C_TOOL
        ' Only items with TYPE_ELEMENT 0 are considered. The loop does not stop at a match, so the
        ' last match wins. Add refuses duplicate IDs, so normally there is at most one match.
        Dim result As C_TOOL = Nothing
        For i As Integer = 0 To _CParams.Count - 1
            Dim vv As C_TOOL = CType(_CParams.Item(i), C_TOOL)
            If vv.TYPE_ELEMENT = 0 AndAlso vv.ID_STR = ID_STR Then
                result = vv
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Finds the TYPE_ELEMENT 1 item whose GROUPE_TOOL equals name exactly, returning the last
    ''' match or Nothing.
    ''' </summary>
    Public Function GetListeByName(ByVal name As String) As C_TOOL
        Dim result As C_TOOL = Nothing
        For i As Integer = 0 To _CParams.Count - 1
            Dim vv As C_TOOL = CType(_CParams.Item(i), C_TOOL)
            If vv.TYPE_ELEMENT = 1 AndAlso vv.GROUPE_TOOL = name Then
                result = vv
            End If
        Next
        Return result
    End Function
    ''' <summary>
    ''' Counts type-0 items whose GROUPE_TOOL contains the token "!name;". With GROUPE_TOOL values
    ''' "!P1;!P2;" and "!P2;", GetCountByName("P2") returns 2.
    ''' </summary>
    Public Function GetCountByName(ByVal name As String) As Integer
        Dim i As Integer = 0
        For k As Integer = 0 To _CParams.Count - 1
            Dim vv As C_TOOL = CType(_CParams.Item(k), C_TOOL)
            If vv.TYPE_ELEMENT = 0 AndAlso vv.GROUPE_TOOL.IndexOf("!" & name & ";") <> -1 Then
                i += 1
            End If
        Next
        Return i
    End Function
    ''' <summary>
    ''' Ajouter un élèment de la liste
    ''' </summary>
    ''' <param name="Vobj">L'objet à ajouter</param>
    Public Sub [Add](ByRef Vobj As C_TOOL)
        ' Nothing is ignored. An object whose ID_STR is already present leaves the list unchanged,
        ' so the first object added with that ID is kept.
        If Not Vobj Is Nothing Then
            Dim i As Integer
            For i = 0 To _CParams.Count - 1
                If CType(_CParams.Item(i), C_TOOL).ID_STR = Vobj.ID_STR Then
                    Exit Sub
                End If
            Next
            _CParams.Add(Vobj)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the membership token in every type-0 item. Renaming P1 to P3 turns "!P1;!P2;" into
    ''' "!P3;!P2;". Passing "" as newname deletes the token instead, giving "!P2;". POT entries and
    ''' type-1 items are not touched here.
    ''' </summary>
    Public Sub renameListe(ByVal name As String, ByVal newname As String)
        For i As Integer = 0 To _CParams.Count - 1
            Dim vv As C_TOOL = CType(_CParams.Item(i), C_TOOL)
            If vv.TYPE_ELEMENT = 0 Then
                ' The "!" and ";" delimiters keep a rename of "P1" from matching inside "!P10;".
                Dim old_nametxt As String = "!" & name & ";"
                Dim new_nametxt As String = "!" & newname & ";"
                If newname = "" Then new_nametxt = ""
                If vv.GROUPE_TOOL.IndexOf(old_nametxt) <> -1 Then
                    vv.GROUPE_TOOL = vv.GROUPE_TOOL.Replace(old_nametxt, new_nametxt)
                End If
            End If
        Next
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
End Class

End Namespace
