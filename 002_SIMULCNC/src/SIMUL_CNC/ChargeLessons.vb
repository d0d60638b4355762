' Reads a lesson XML file into a CLesson. Every "data" element's children are scanned: "line" and
' "arc" children become CEntity objects added to entityControl, and non-blank "mot" text goes
' through addMot. Each entity is built from several sibling elements, so their order matters: X
' starts a new entity and the last field (Y1 or ECART) adds it to the lesson. A file that cannot
' be loaded yields an empty CLesson instead of an error.
Imports System.Xml

Namespace SIMUL_CNC
Module ChargeLessons
    'Charge une leçon à partir d'un fichier XML
    Public Function OuvrirDataLessons(ByVal Pth As String) As CLesson
        Dim XmlDoc As XmlDocument = New XmlDocument
        ' Any load failure, such as a missing file or malformed XML, returns an empty lesson, so
        ' callers receive no exception.
        Try
            XmlDoc.Load(Pth)
        Catch ex As System.Exception
            Return New CLesson()
        End Try

        ' E starts as a type-1 entity so that a field read before any X still has an object to
        ' write to.
        Dim E As CEntity = New CEntity(1)  'Objet CEntity
        Dim T As CLesson = New CLesson()   'Objet CLesson

        'on charge le document XML
        Dim nodes As XmlNodeList = XmlDoc.DocumentElement.GetElementsByTagName("data")

        Dim node As XmlNode
        Dim lesson As XmlNode
        Dim attribute As XmlNode

        'Parcours dans le document XML
        For Each node In nodes
            For Each lesson In node.ChildNodes
                If lesson.LocalName = "line" Then
                    'instance de CEntity
                    For Each attribute In lesson.ChildNodes
                        ' Field names are compared in upper case, so "x" and "X" both match, while
                        ' "line", "arc" and "mot" must match exactly.
                        If attribute.LocalName.ToUpper = "X" Then
                            E = New CEntity(1)
                            E.X = trouveval(attribute.InnerText)
                        End If
                        If attribute.LocalName.ToUpper = "Y" Then E.Y = trouveval(attribute.InnerText)
                        If attribute.LocalName.ToUpper = "X1" Then E.X1 = trouveval(attribute.InnerText)
                        ' Y1 closes a line, so only lines that reach a Y1 element are added.
                        If attribute.LocalName.ToUpper = "Y1" Then
                            E.Y1 = trouveval(attribute.InnerText)
                            T.entityControl.Add(E) 'ajoute une entité dans la leçon
                        End If
                    Next attribute
                End If
                If lesson.LocalName = "arc" Then
                    'instance de CEntity
                    For Each attribute In lesson.ChildNodes
                        If attribute.LocalName.ToUpper = "X" Then
                            E = New CEntity(3)
                            E.X = trouveval(attribute.InnerText)
                        End If
                        If attribute.LocalName.ToUpper = "Y" Then E.Y = trouveval(attribute.InnerText)
                        If attribute.LocalName.ToUpper = "RAYON" Then E.RAYON = trouveval(attribute.InnerText)
                        If attribute.LocalName.ToUpper = "DEP" Then E.AngelDep = trouveval(attribute.InnerText)
                        ' ECART closes an arc the way Y1 closes a line.
                        If attribute.LocalName.ToUpper = "ECART" Then
                            E.AngelEcart = trouveval(attribute.InnerText)
                            T.entityControl.Add(E) 'ajoute une entité dans la leçon
                        End If
                    Next attribute
                End If
                If lesson.LocalName = "mot" Then
                    ' Whitespace-only text is skipped, so "  " never reaches addMot.
                    If lesson.InnerText.Trim <> "" Then 'on ajoute que les mots présents
                        T.addMot(lesson.InnerText.Trim)
                    End If
                End If
            Next lesson
        Next node
        Return T
    End Function


End Module
End Namespace
