' Edits CNC scripts, each kept as one XML file named after the script in the Scripts subfolder of
' WriteTxt.UserFolder. The combo box lists those files; selecting one loads its condition, old
' position, sample and script text into four text boxes, and saving writes the same four elements
' back under cnc/script_cnc. The test button runs the edited script through LectureScript against
' the drawing form FormD, and MyScript is recoloured by ColorScript after loading and while
' typing.
Imports System.Windows.Forms
Imports System.IO
Imports System.Xml


Namespace SIMUL_CNC
Public Class EditScript
    Dim ls As LectureScript
    Dim sl As String = vbCrLf
    ''' <summary>
    ''' Assigned only by the constructor that takes a Formdessin; BtnTest_Click calls into it.
    ''' </summary>
    Friend FormD As Formdessin
    Friend NameScript As String

    Public Sub New()


        ' Cet appel est requis par le concepteur.
        InitializeComponent()

    End Sub
    Public Sub New(ByVal fd As Formdessin)


        ' Cet appel est requis par le concepteur.
        InitializeComponent()

        FormD = fd
    End Sub

    ''' <summary>
    ''' Setting PSColoration comes before any colouring call. Lister_script selects index 0, which
    ''' fires SelectedIndexChanged and already loads and colours that script, so the ChargeScript
    ''' call that follows reloads the same file.
    ''' </summary>
    Private Sub EditScript_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ls = New LectureScript()
        MyScript.Text = ""
        ColorScript.PSColoration = progaffichColoration
        Lister_script()
        ChargeScript()
        ColorScript.PS_Color_Rapide(MyScript)
    End Sub

    ''' <summary>
    ''' The four boxes are cleared first, so a missing or unparsable file leaves them empty and the
    ''' exception ends the method. Children are matched by local name; if a file holds several
    ''' script_cnc elements, the last one read wins.
    ''' </summary>
    Private Sub ChargeScript()
        Try
            TextTraite.Text = ""
            MyScript.Text = ""
            TextObli.Text = ""
            TextOld.Text = ""

            Dim name As String = ComboScript.Text

            Dim doc As New XmlDocument()
            doc.Load(WriteTxt.UserFolder & "\Scripts\" & name & ".xml")
            Dim lstNoeud As XmlNodeList = doc.DocumentElement.GetElementsByTagName("script_cnc")
            For Each node As XmlNode In lstNoeud
                For Each Soustitre As XmlNode In node.ChildNodes

                    If Soustitre.LocalName = "Condition" Then
                        TextObli.Text = Soustitre.InnerText
                    End If

                    If Soustitre.LocalName = "OldPosition" Then
                        TextOld.Text = Soustitre.InnerText
                    End If

                    If Soustitre.LocalName = "sample" Then
                        TextTraite.Text = Soustitre.InnerText
                    End If

                    If Soustitre.LocalName = "script" Then
                        MyScript.Text = Soustitre.InnerText
                    End If


                Next
            Next
        Catch ex As Exception
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Builds a new document each time and overwrites the file, using the element names
    ''' ChargeScript reads.
    ''' </summary>
    Private Sub SaveScript(ByVal name As String)


        Dim doc As New XmlDocument()
        doc.LoadXml("<cnc></cnc>")


        Dim newMessageNode As XmlElement = doc.CreateElement("script_cnc")

        Dim newRoom As XmlElement = doc.CreateElement("Condition")
        newRoom.InnerText = TextObli.Text
        newMessageNode.AppendChild(newRoom)

        newRoom = doc.CreateElement("OldPosition")
        newRoom.InnerText = TextOld.Text
        newMessageNode.AppendChild(newRoom)

        newRoom = doc.CreateElement("sample")
        newRoom.InnerText = TextTraite.Text
        newMessageNode.AppendChild(newRoom)

        newRoom = doc.CreateElement("script")
        newRoom.InnerText = MyScript.Text
        newMessageNode.AppendChild(newRoom)

        doc.DocumentElement.AppendChild(newMessageNode)

        doc.Save(WriteTxt.UserFolder & "\Scripts\" & name & ".xml")

    End Sub


    Private Sub MyScript_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyScript.KeyUp
        ' Recolouring only on Enter or Space limits it to word and line boundaries.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Space Then
            ColorScript.PS_Color_Rapide(MyScript)
            MyScript.Focus()
        End If
    End Sub

    Private Sub BtnSaveScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveScript.Click

        ' The combo text may be typed rather than chosen, which saves under a new name. The label
        ' is hidden again by TimerSO.
        Dim name As String = ComboScript.Text
        SaveScript(name)
        LblSaveOK.Visible = True
        TimerSO.Enabled = True

    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub BtnTest_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnTest.Click
        FormD.EffaceAll()
        ' A fresh reader gets the sample text and old position, and Test is set before the script
        ' runs.
        ls = New LectureScript(TextTraite.Text, TextOld.Text, FormD)
        ls.Test = True
        ls.ExecuteScript(MyScript.Text)
        FormD.LanceTestScript()
        FormD.Dessin_image.Refresh()
    End Sub

    Public Sub Lister_script()

        Dim monrepertoire As String = WriteTxt.UserFolder & "\Scripts\"
        ComboScript.Items.Clear()

        Try
            Dim fileEntries As String() = Directory.GetFileSystemEntries(monrepertoire)

            For Each fichier As String In fileEntries


                ' Mid is 1-based, so Len + 1 starts just past the folder; for a 13-character
                ' folder path, "...\Scripts\a.xml" yields "a.xml".
                Dim nomdecefichier As String = Mid(fichier, Len(monrepertoire) + 1)
                nomdecefichier = Replace(Replace(nomdecefichier, "\", ""), "/", "")

                ' File.Exists excludes subfolders; any name containing ".xml" is listed with that
                ' text removed.
                If File.Exists(fichier) = True And Not nomdecefichier.IndexOf(".xml") = -1 Then
                    Dim val As String = nomdecefichier.Replace(".xml", "")
                    ComboScript.Items.Add(val)
                End If
            Next
        Catch ex As Exception
            Exit Sub
        End Try

        Try
            ' Throws when the list is empty, leaving nothing selected.
            ComboScript.SelectedIndex = 0
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub


    Private Sub AddScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddScript.Click
        Dim name As String = InputBox("Nom du nouveau script", "Nom du nouveau script", "", Me.Left + Me.Width + 5, -1)
        ' An empty string also covers a cancelled InputBox.
        If name.Length = 0 Then
            Exit Sub
        End If
        ' An existing script is selected, not overwritten.
        If File.Exists(WriteTxt.UserFolder & "\Scripts\" & name & ".xml") Then ComboScript.SelectedItem = name : Exit Sub
        ' The condition and old-position boxes keep their text and are saved into the new file.
        TextTraite.Text = ""
        MyScript.Text = ""

        SaveScript(name)
        ' The list is rebuilt before selecting the new name, and that selection loads it.
        Lister_script()
        ComboScript.SelectedItem = name
    End Sub

    Private Sub ComboScript_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboScript.SelectedIndexChanged
        ChargeScript()
        ColorScript.PS_Color_Rapide(MyScript)
    End Sub

    Private Sub DeleteScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteScript.Click
        If MsgBox("Voulez-vous vraiment supprimer ce script ? ", MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
            Dim name As String = ComboScript.Text
            File.Delete(WriteTxt.UserFolder & "\Scripts\" & name & ".xml")
            ' Relisting selects the first remaining script.
            Lister_script()
        End If
    End Sub

    ''' <summary>
    ''' Turns itself off after one tick, so the label shows once per save.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerSO.Tick
        LblSaveOK.Visible = False
        TimerSO.Enabled = False
    End Sub
End Class
End Namespace
