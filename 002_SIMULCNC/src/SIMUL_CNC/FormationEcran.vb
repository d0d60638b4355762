' Runs the training screen, where the user picks a tutorial from a menu panel and pages through
' its steps. Each tutorial's XML is read into three parallel arrays (text, image file, audio file)
' indexed by step, and IDTuto is the step shown. The link handlers load a file and show step 0,
' and the next and previous buttons move IDTuto within the filled steps. ChargeTuto renders the
' current step in every case.
Imports System.Xml

Namespace SIMUL_CNC
Public Class FormationEcran
    ''' <summary>
    ''' Each array declared with bound 200 has 201 slots, indices 0 to 200.
    ''' </summary>
    Dim texteformation(200), imagetuto(200), audio(200) As String
    Dim IDTuto As Integer
    ''' <summary>
    ''' Clears indices 0 through 199 so a shorter tutorial loaded after a longer one leaves no stale
    ''' steps behind.
    ''' </summary>
    Sub videtuto()
        Dim i As Integer = 0
        While (i < 200)
            texteformation(i) = ""
            imagetuto(i) = ""
            audio(i) = ""
            i += 1
        End While
    End Sub
    ''' <summary>
    ''' Each description node starts a new step, and image or audio nodes are stored under the
    ''' latest description, so they must follow it in document order. If loading fails, the arrays
    ''' stay cleared and the caller shows an empty step.
    ''' </summary>
    Private Sub OuvrirFichierXmlTutoByVal(ByVal PathSave As String)
        videtuto()
        Dim xmlDoc As System.Xml.XmlDocument = New System.Xml.XmlDocument()
        ' With no resolver, the document's external references are not fetched.
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(PathSave)
        Catch ex As Exception
            MsgBox("Erreur chargement fichier")
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' Starts at -1 so the first description lands at index 0.
        Dim prgID As Integer = -1
        Dim dataNodeCollection As XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName("data")
        For Each xDataNode As XmlNode In dataNodeCollection
            For Each xNode As XmlNode In xDataNode.ChildNodes
                If xNode.LocalName = "description" Then
                    prgID += 1
                    texteformation(prgID) = xNode.InnerText
                End If
                If xNode.LocalName = "image" Then
                    imagetuto(prgID) = xNode.InnerText
                End If
                If xNode.LocalName = "audio" Then
                    audio(prgID) = xNode.InnerText
                End If
            Next
        Next
    End Sub

    Private Sub FormationEcran_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        AfficheMenuInitial()
    End Sub

    Private Sub MenuToolStripMenuItem_Click(sender As System.Object, e As System.EventArgs) Handles MenuToolStripMenuItem.Click
        AfficheMenuInitial()
    End Sub

    Private Sub AfficheMenuInitial()
        PictureEcran.Visible = False
        ' Places the picture where the menu panel sits so both occupy the same area; only one is
        ' visible at a time.
        PictureEcran.Top = Panel1.Top
        PictureEcran.Left = Panel1.Left
        Panel1.Visible = True

        ' The French branch keeps the designer's label texts and only sets the comment.
        If LangageApplication = "fr-FR" Then
            'French version
            LabelComment.Text = "Bienvenue dans le centre de formation." & vbCrLf & "Choisissez un tutoriel."
            Try
                My.Computer.Audio.Play(Application.StartupPath & "\formationdata\intro.wav")
            Catch ex As Exception
            End Try
        Else
            'English version
            LabelTitle.Text = "TUTORIALS SIMUL CNC"
            LabelComment.Text = "Welcome to the training center." & vbCrLf & "Choose a tutorial."
            LinkLabelVisiteRapide.Text = "Simul CNC quick visit"
            LinkLabelDiscoverCNC.Text = "Discover the CNC with Simul CNC"
            Try
                My.Computer.Audio.Play(Application.StartupPath & "\formationdata\intro_en.wav")
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub ChargeTuto()
        Dim cTexte As String
        cTexte = texteformation(IDTuto)
        ' Tutorial text marks line breaks with [br] or [Br]; other casings stay as written.
        cTexte = cTexte.Replace("[br]", vbCrLf)
        cTexte = cTexte.Replace("[Br]", vbCrLf)
        LabelComment.Text = cTexte
        ' The old image is detached before disposal so the control never draws a disposed bitmap,
        ' and disposing releases the file it was loaded from.
        Dim ancienneImage As Image = PictureEcran.Image
        PictureEcran.Image = Nothing
        If ancienneImage IsNot Nothing Then ancienneImage.Dispose()
        Try
            PictureEcran.Image = Image.FromFile(Application.StartupPath & "/formationdata/" & imagetuto(IDTuto))
        Catch ex As Exception
            ' A missing or unreadable image leaves the picture blank instead of stopping the step.
            PictureEcran.Image = Nothing
        End Try
        ' Step audio plays only for the French interface.
        If LangageApplication = "fr-FR" Then
            Try
                My.Computer.Audio.Play(Application.StartupPath & "\formationdata\" & audio(IDTuto))
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelVisiteRapide.LinkClicked
        IDTuto = 0
        Dim PathXML As String
        If LangageApplication = "fr-FR" Then
            PathXML = Application.StartupPath & "\formationdata\tuto1.xml"
        Else
            PathXML = Application.StartupPath & "\formationdata\tuto1_en.xml"
        End If
        OuvrirFichierXmlTutoByVal(PathXML)
        PictureEcran.Visible = True
        Panel1.Visible = False
        ChargeTuto()
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        ' A visible menu panel means no tutorial is open, so paging is ignored.
        If Panel1.Visible = True Then Exit Sub
        ' The end of a tutorial is detected by an empty image name. For example, if steps 0 to 2
        ' have images and step 3 has none, IDTuto stops at 2, even when step 3 has text.
        If imagetuto(IDTuto + 1) = "" Then Exit Sub
        IDTuto += 1
        ChargeTuto()
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If Panel1.Visible = True Then Exit Sub
        ' Step 0 is the first step, so going back stops there.
        If IDTuto <= 0 Then Exit Sub
        IDTuto -= 1
        ChargeTuto()
    End Sub


    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Try
            PictureEcran.Refresh()
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LinkLabel2_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabelDiscoverCNC.LinkClicked
        IDTuto = 0
        Dim PathXML As String
        If LangageApplication = "fr-FR" Then
            PathXML = Application.StartupPath & "\formationdata\tuto2.xml"
        Else
            PathXML = Application.StartupPath & "\formationdata\tuto2_en.xml"
        End If
        OuvrirFichierXmlTutoByVal(PathXML)
        PictureEcran.Visible = True
        Panel1.Visible = False
        ChargeTuto()
    End Sub
End Class
End Namespace
