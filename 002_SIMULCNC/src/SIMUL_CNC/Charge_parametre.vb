' Reads the program's XML machine configurations into key/value tables and fills two parallel form
' lists with the configurations that match the selected machine type. Lister_configurations scans
' the configurations folder and calls charge_data_cnc on each file. charge_data_cnc loads each
' script named in a configuration through ChargeOneScript. Every load overwrites DicoCNC, the
' script arrays and NbScriptCNC, so after a listing they hold the last file read.
Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Collections
Imports System.String
Imports System.Xml
Imports System.Xml.XPath


Namespace SIMUL_CNC
Module charge_parametre
    Public DicoCNC As Hashtable
    ''' <summary>
    ''' Each array has 101 slots (0 to 100). Slot NbScriptCNC is kept blank after the last loaded
    ''' script, so at most 100 scripts can be counted.
    ''' </summary>
    Public ScriptCNCSource As String() = New String(100) {}
    Public ScriptCNCCondition As String() = New String(100) {}
    Public NbScriptCNC As Integer

    '******************************************************************************
    Public Sub Lister_configurations(frp As FormPrincipale)
        ' An index not mapped below leaves this empty, and only files whose typecnc is empty will
        ' then match.
        Dim s_config As String = ""
        Dim f As String
        'cherche la config par defaut
        If frp.typecnc2.SelectedIndex = 0 Then s_config = "fr" 'fanuc
        If frp.typecnc2.SelectedIndex = 1 Or frp.typecnc2.SelectedIndex = 3 Then
            s_config = "tr"
        End If 'traid et traid maho (mds)
        If frp.typecnc2.SelectedIndex = 2 Then s_config = "ls" 'lasersoft
        Dim s_path As String = WriteTxt.UserFolder + "\Configurations\"
        ''lister les fichiers de config xml
        frp.ListBox3.Items.Clear() 'pour savoir ou est le fichier
        ' ListBox3 holds paths and configbox holds display names at the same indexes, so both
        ' lists must receive every add in the same order.
        frp.configbox.Items.Clear() 'pour afficher
        If frp.typecnc2.SelectedIndex = 1 Or frp.typecnc2.SelectedIndex = 0 Then
            frp.ListBox3.Items.Add("AUTO - GCODE")
            frp.configbox.Items.Add("AUTO - GCODE")
        End If
        Try
            For Each f In Directory.GetFileSystemEntries(s_path)
                Try
                    ' Mid$ cuts the folder prefix, and the Replace removes any backslash that
                    ' remains.
                    Dim fi As String = Mid$(f, Len(s_path) + 1)
                    fi = Strings.Replace(fi, "\", "",,,CompareMethod.Binary)
                    'format du fichier doit etre xml et existant
                    If File.Exists(f) And fi.IndexOf(".xml") <> -1 Then
                        Dim nom_config As String = fi
                        DicoCNC = charge_data_cnc(f)
                        ' A file without a "name" key makes ToString throw, and the inner Catch
                        ' skips that file.
                        nom_config = DicoCNC.Item("name").ToString
                        Dim b_ok As Boolean = False
                        Try
                            ' A value that CBool cannot parse leaves b_ok False, so the file is
                            ' hidden.
                            b_ok = CBool(DicoCNC.Item("ValideConfig").ToString)
                        Catch ex As Exception
                        End Try
                        If b_ok = True AndAlso s_config = DicoCNC.Item("typecnc").ToString Then
                            ' ajouter config de config
                            frp.ListBox3.Items.Add(f)
                            'ajouter nom
                            frp.configbox.Items.Add(nom_config)
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        Catch ex As Exception

        End Try
        Try
            ' This throws when the list is empty, and the error is ignored.
            frp.configbox.SelectedIndex = 0
        Catch ex As Exception

        End Try

    End Sub
    '******************************************************************************
    Public Function charge_data_cnc(ByVal s As String) As Hashtable
        ' A missing file returns early, so the script arrays and NbScriptCNC keep their previous
        ' values.
        If Not File.Exists(s) Then Return New Hashtable
        Dim dico_cnc_config As New Hashtable
        ''chargement de la config  CHARGER LES CONSTANTES
        Dim xmldoc = New XmlDocument()
        ' With no resolver, external DTDs and entities are not fetched.
        xmldoc.XmlResolver = Nothing
        xmldoc.Load(s)
        Dim xmlnodelst = xmldoc.DocumentElement.GetElementsByTagName("params_cnc")
        For Each xn As XmlNode In xmlnodelst
            For Each nn As XmlNode In xn.ChildNodes
                ' Hashtable.Add throws on a repeated child name, even across several params_cnc
                ' elements.
                dico_cnc_config.Add(nn.LocalName, nn.InnerText)
            Next
        Next
        NbScriptCNC = 0
        If dico_cnc_config.Contains("scripts") Then
            ' For example, "a;;b" loads "a" and "b", and the empty item is skipped.
            For Each nscript As String In dico_cnc_config.Item("scripts").ToString.Split(";"c)
                If nscript <> "" Then
                    ' The slot is cleared first and counted only when a script source was loaded.
                    ScriptCNCSource(NbScriptCNC) = ""
                    ScriptCNCCondition(NbScriptCNC) = ""
                    ChargeOneScript(nscript, NbScriptCNC)
                    ' A script that fails to load leaves its slot empty, so the next name reuses
                    ' that slot.
                    If ScriptCNCSource(NbScriptCNC) <> "" Then NbScriptCNC = NbScriptCNC + 1
                End If
            Next
        End If
        ScriptCNCSource(NbScriptCNC) = ""
        Return dico_cnc_config
    End Function

    ''' <summary>
    ''' Any load error is swallowed, which leaves the slot's source empty. When several nodes have
    ''' the same name, the last one wins.
    ''' </summary>
    Private Sub ChargeOneScript(fileS As String, IDScript As Integer)
        Try
            Dim xmldoc = New XmlDocument()
            xmldoc.XmlResolver = Nothing
            xmldoc.Load(WriteTxt.UserFolder & "\Scripts\" & fileS & ".xml")
            Dim xmlnodelst = xmldoc.DocumentElement.GetElementsByTagName("script_cnc")
            For Each xn As XmlNode In xmlnodelst
                For Each nn As XmlNode In xn.ChildNodes
                    If nn.LocalName = "Condition" Then
                        ScriptCNCCondition(IDScript) = nn.InnerText
                    End If
                    If nn.LocalName = "script" Then
                        ScriptCNCSource(IDScript) = nn.InnerText
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub
End Module
End Namespace
