Imports System.IO
Imports System.Xml

Namespace SIMUL_CNC
Module help_context
    Private help_context_lib(1000) As String ' tableau pour la recherche, langue native
    Private help_context_lib2(1000) As String ' tableua pour la recherche, langue anglaise
    Private help_context_lib3(1000) As String ' tableau pour la recherche, langue specifique

    Public help_context_str(1000) As String ' tableau pour la recherche
    Public help_context_img(1000) As Image ' tableau pour la recherche


    Public Sub OpenHelpContext(ByVal loc As String)
        'on selectionne le fichier XML contenant les la documentation en fonction de la langue de la version
        Dim xmlhelp As New XmlDocument
        Try
            loc = Mid(loc, 1, 2) ' xxxx-XXXX --> xx ex: fr-FR --> fr

            'test si le fichier existe on le selection sinon par defaut en anglais.
            If IO.File.Exists(Application.StartupPath & "\help\context_help_" & loc & ".xml") = False Then loc = "en"
            ' If the English file is missing too, Load throws and the document stays empty; the
            ' loop below then throws at once and the arrays keep their earlier content.
            xmlhelp.Load(Application.StartupPath & "\help\context_help_" & loc & ".xml")
        Catch ex As Exception

        End Try

        Dim i As Integer
        Dim row As XmlNodeList
        Dim nodes2 As XmlNodeList
        Dim rownode As XmlNode
        Dim tmp As XmlNode

        Try
            ' Starts at -1 so the first lib fills slot 0; lib2, lib3, libelle and image go to the
            ' slot of the last lib read, so lib must come first in each data entry.
            i = -1
            row = xmlhelp.DocumentElement.GetElementsByTagName("data")
            For Each rownode In row
                nodes2 = rownode.ChildNodes
                For Each tmp In nodes2
                    If tmp.LocalName = "lib" Then
                        i = i + 1
                        help_context_lib(i) = tmp.InnerText
                    End If
                    If tmp.LocalName = "lib2" Then
                        help_context_lib2(i) = tmp.InnerText
                    End If
                    If tmp.LocalName = "lib3" Then
                        help_context_lib3(i) = tmp.InnerText
                    End If

                    If tmp.LocalName = "libelle" Then
                        help_context_str(i) = tmp.InnerText
                    End If
                    If tmp.LocalName = "image" Then
                        Try
                            ' A missing or unreadable image leaves that slot Nothing and loading
                            ' goes on.
                            help_context_img(i) = Image.FromFile(Application.StartupPath & "/dataimg/" & tmp.InnerText)
                        Catch ex As Exception
                        End Try
                    End If
                Next
            Next
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Returns the first slot, in index order, whose lib, lib2 or lib3 equals w, or -1 when none
    ''' does; slot 1000 is never searched. An empty w matches a slot never filled, since VB compares
    ''' Nothing equal to "".
    ''' </summary>
    Public Function trouveHelp(ByVal w As String) As Integer
        Dim i As Integer
        Dim retval As Integer = -1

        Try
            For i = 0 To 1000 - 1
                If help_context_lib(i) = w Then
                    Return i
                End If
                If help_context_lib2(i) = w Then
                    Return i
                End If

                If help_context_lib3(i) = w Then
                    Return i
                End If
            Next
        Catch ex As Exception

        End Try
        Return retval
    End Function

End Module
End Namespace
