Imports System.Xml
Imports System.IO

Namespace SIMUL_CNC
Module SaveParamAppli
    Public NbRecentFile As Integer
    Public FileRecents(50) As String
    Public FileName(11) As String
    Public FileDate(11) As String
    Public TypeOfFile(11) As String
    Public ConfigOfFile(11) As String

    Public Sub SaveParam()
        Dim xmldoc As New XmlDocument 'instance du document
        Dim xmlelem As XmlElement 'element courant
        Dim xmlsubelem As XmlElement
        Dim i As Integer

        xmldoc.LoadXml("<d></d>")
        xmldoc.CreateElement("data")

        ' Only slots 0 to 9 are written, so entries shifted into slots 10 and 11 are lost at the
        ' next load. Empty slots are written as empty elements.
        For i = 0 To 9


            xmlelem = xmldoc.CreateElement("URL")
            xmlsubelem = xmldoc.CreateElement("file")
            xmlsubelem.InnerText = FileRecents(i)
            xmlelem.AppendChild(xmlsubelem)

            xmlsubelem = xmldoc.CreateElement("Name")
            xmlsubelem.InnerText = FileName(i)
            xmlelem.AppendChild(xmlsubelem)

            xmlsubelem = xmldoc.CreateElement("Date")
            xmlsubelem.InnerText = FileDate(i)
            xmlelem.AppendChild(xmlsubelem)

            xmlsubelem = xmldoc.CreateElement("TypeOfFile")
            xmlsubelem.InnerText = TypeOfFile(i)
            xmlelem.AppendChild(xmlsubelem)

            xmlsubelem = xmldoc.CreateElement("ConfigOfFile")
            xmlsubelem.InnerText = ConfigOfFile(i)
            xmlelem.AppendChild(xmlsubelem)

            xmldoc.DocumentElement.AppendChild(xmlelem)

        Next
        xmldoc.Save(UserFolder & "\" & "param.xml")

    End Sub
    Public Sub OpenParam()
        Dim xmldoc As New XmlDocument 'instance du document
        Try
            xmldoc.Load(UserFolder & "\" & "param.xml")
        Catch ex As Exception
            Exit Sub
        End Try

        Dim i As Integer = -1
        Dim nodes As XmlNodeList
        Dim nodes2 As XmlNodeList
        Dim rownode As XmlNode
        Dim tmp As XmlNode
        Dim encours As Boolean = False

        ' An entry whose file no longer exists is skipped and later ones move up, so slot numbers
        ' after a load can differ from those saved. SaveParam writes at most ten URL entries,
        ' which keeps i within the arrays.
        nodes = xmldoc.DocumentElement.GetElementsByTagName("URL")
        For Each rownode In nodes
            nodes2 = rownode.ChildNodes
            ' Name, Date, TypeOfFile and ConfigOfFile are taken only after a kept file in the same
            ' URL entry, so file must come before them.
            For Each tmp In nodes2
                If tmp.LocalName = "file" Then
                    If IO.File.Exists(tmp.InnerText) Then
                        i = i + 1
                        FileRecents(i) = tmp.InnerText
                        encours = True
                        ' Added to and never reset here, so a second call counts the same files
                        ' again.
                        NbRecentFile = NbRecentFile + 1
                    Else
                        encours = False
                    End If
                End If
                If tmp.LocalName = "Name" And encours Then FileName(i) = tmp.InnerText
                If tmp.LocalName = "Date" And encours Then FileDate(i) = tmp.InnerText
                If tmp.LocalName = "TypeOfFile" And encours Then TypeOfFile(i) = tmp.InnerText
                If tmp.LocalName = "ConfigOfFile" And encours Then ConfigOfFile(i) = tmp.InnerText
            Next
        Next

    End Sub
    ''' <summary>
    ''' The new file goes to slot 0 and slots 0 to 10 move down one, dropping slot 11; after adding
    ''' A then B, slot 0 holds B and slot 1 holds A. A path already in slots 0 to 10 changes nothing
    ''' and nothing is saved.
    ''' </summary>
    Public Sub AddFileParam(ByVal f As String, ByVal TypeFile As String, ByVal ConfigFile As String)
        'si le fichier est deja config. dans les favoris on ne le rajoute pas. il est deja dans la liste.
        Dim ii As Integer
        For ii = 0 To 10
            If f = FileRecents(ii) Then Exit Sub
        Next
        Try


            'on décale tous les fichiers de 1.
            FileRecents(11) = FileRecents(10) 'pour début
            FileRecents(10) = FileRecents(9) 'pour début
            FileRecents(9) = FileRecents(8) 'pour début
            FileRecents(8) = FileRecents(7) 'pour début
            FileRecents(7) = FileRecents(6) 'pour début
            FileRecents(6) = FileRecents(5) 'pour début
            FileRecents(5) = FileRecents(4) 'pour début
            FileRecents(4) = FileRecents(3) 'pour début
            FileRecents(3) = FileRecents(2) 'pour début
            FileRecents(2) = FileRecents(1) 'pour début
            FileRecents(1) = FileRecents(0) 'pour début

            FileName(11) = FileName(10) 'pour début
            FileName(10) = FileName(9) 'pour début
            FileName(9) = FileName(8) 'pour début
            FileName(8) = FileName(7) 'pour début
            FileName(7) = FileName(6) 'pour début
            FileName(6) = FileName(5) 'pour début
            FileName(5) = FileName(4) 'pour début
            FileName(4) = FileName(3) 'pour début
            FileName(3) = FileName(2) 'pour début
            FileName(2) = FileName(1) 'pour début
            FileName(1) = FileName(0) 'pour début

            FileDate(11) = FileDate(10) 'pour début
            FileDate(10) = FileDate(9) 'pour début
            FileDate(9) = FileDate(8) 'pour début
            FileDate(8) = FileDate(7) 'pour début
            FileDate(7) = FileDate(6) 'pour début
            FileDate(6) = FileDate(5) 'pour début
            FileDate(5) = FileDate(4) 'pour début
            FileDate(4) = FileDate(3) 'pour début
            FileDate(3) = FileDate(2) 'pour début
            FileDate(2) = FileDate(1) 'pour début
            FileDate(1) = FileDate(0) 'pour début

            TypeOfFile(11) = TypeOfFile(10) 'pour début
            TypeOfFile(10) = TypeOfFile(9) 'pour début
            TypeOfFile(9) = TypeOfFile(8) 'pour début
            TypeOfFile(8) = TypeOfFile(7) 'pour début
            TypeOfFile(7) = TypeOfFile(6) 'pour début
            TypeOfFile(6) = TypeOfFile(5) 'pour début
            TypeOfFile(5) = TypeOfFile(4) 'pour début
            TypeOfFile(4) = TypeOfFile(3) 'pour début
            TypeOfFile(3) = TypeOfFile(2) 'pour début
            TypeOfFile(2) = TypeOfFile(1) 'pour début
            TypeOfFile(1) = TypeOfFile(0) 'pour début

            ConfigOfFile(11) = ConfigOfFile(10) 'pour début
            ConfigOfFile(10) = ConfigOfFile(9) 'pour début
            ConfigOfFile(9) = ConfigOfFile(8) 'pour début
            ConfigOfFile(8) = ConfigOfFile(7) 'pour début
            ConfigOfFile(7) = ConfigOfFile(6) 'pour début
            ConfigOfFile(6) = ConfigOfFile(5) 'pour début
            ConfigOfFile(5) = ConfigOfFile(4) 'pour début
            ConfigOfFile(4) = ConfigOfFile(3) 'pour début
            ConfigOfFile(3) = ConfigOfFile(2) 'pour début
            ConfigOfFile(2) = ConfigOfFile(1) 'pour début
            ConfigOfFile(1) = ConfigOfFile(0) 'pour début

            'on intègre dans le tableau pour écriture
            FileRecents(0) = f
            ' Gives an empty name, after a message box, when the file does not exist.
            FileName(0) = Nomfichier(f)
            ' Stored as text in the current culture's date format.
            FileDate(0) = CStr(DateTime.Now)
            TypeOfFile(0) = TypeFile
            ConfigOfFile(0) = ConfigFile

            'on sauvegarde
            SaveParam()
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Every matching slot among 0 to 10 is updated; the name is left as it was, and the list is
    ''' saved even when nothing matched. Save errors are not caught here.
    ''' </summary>
    Public Sub UpdateFileParam(ByVal f As String, ByVal TypeFile As String, ByVal ConfigFile As String)
        Dim ii As Integer
        For ii = 0 To 10
            If f = FileRecents(ii) Then
                FileDate(ii) = CStr(DateTime.Now)
                TypeOfFile(ii) = TypeFile
                ConfigOfFile(ii) = ConfigFile
            End If
        Next
        'on sauvegarde
        SaveParam()
    End Sub

    ''' <summary>
    ''' Only the path is blanked; the other fields stay in place, and the entry is dropped at the
    ''' next load because an empty path fails the existence check.
    ''' </summary>
    Public Sub DeleteFileParam(ByVal f As String)
        Dim ii As Integer
        For ii = 0 To 10
            If f = FileRecents(ii) Then
                FileRecents(ii) = ""
            End If
        Next
        'on sauvegarde
        Try
            SaveParam()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Returns the text after the last backslash, e.g. "C:\cnc\piece.nc" gives "piece.nc".
    ''' </summary>
    Public Function Nomfichier(ByVal nomcomplet As String) As String
        Dim st() As String
        If Not (Dir(nomcomplet) = "") Then
            st = Split(nomcomplet, "\", -1, CompareMethod.Text)
            Return st(UBound(st))
        Else
            MsgBox("Le fichier n'existe pas : " & nomcomplet)
            Return ""
        End If
    End Function
End Module
End Namespace
