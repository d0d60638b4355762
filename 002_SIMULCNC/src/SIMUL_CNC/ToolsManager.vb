' Form that lets the user pick a named tool list from an external tool-database folder, previews
' that list's tools by position, and copies their sizes, types and descriptions into FormG's tool
' tables. On load it fills the combo with the list file names, reads base_tool_cut.xml into baseT
' once, and then builds the preview. Each later change of selection rebuilds the preview from
' baseT. chargeListe fills the shared arrays tailleTool, typeTool and commentaireTool, and
' BtnLoadListe_Click copies them to FormG before reopening the milling or turning data form. The
' tournage flag, set by the constructor, chooses between turning and milling handling throughout.
Imports System.IO
Imports System.Xml
Namespace SIMUL_CNC
Public Class ToolsManager
    ''' <summary>
    ''' Folder of the tool database, set by ListeCuttingTools and used by OuvrirBASE and by image
    ''' loading, so ListeCuttingTools must run before either of them.
    ''' </summary>
    Dim UserFolderTool As String
    Dim baseT As C_TOOLS
    ''' <summary>
    ''' Stays False until baseT is read, so the selection change raised while the combo is being
    ''' filled does not call chargeListe while baseT is still Nothing.
    ''' </summary>
    Dim isLoad As Boolean = False

    Friend tournage As Boolean = False
    ''' <summary>
    ''' Indexed by tool position 1 to 40, written by chargeListe and read by BtnLoadListe_Click.
    ''' </summary>
    Friend tailleTool(42) As Single
    Friend commentaireTool(42) As String
    Friend typeTool(42) As Integer
    Public PathProgramFile As String
    Friend DirectoryTool As String
    Public Sub New(ByVal tourn As Boolean)

        ' Cet appel est requis par le concepteur.
        InitializeComponent()
        tournage = tourn
        ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

    End Sub
    Private Sub ToolsManager_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ListeCuttingTools()
        ' When no list was found, looks for the editor in both standard install folders and, if it
        ' is absent, offers to open its download page. No or Cancel returns before the base is
        ' read, so isLoad stays False and no preview is built.
        If ComboListe.Items.Count = 0 Then
            Dim linstall As Boolean = True
            If System.IO.File.Exists("C:\Program Files (x86)\CUTTING TOOLS MANAGER\tool_edit.exe") = True Then linstall = False
            If System.IO.File.Exists("C:\Program Files\CUTTING TOOLS MANAGER\tool_edit.exe") = True Then linstall = False
            If linstall = True Then
                ' Lets the message box and the browser appear above this form.
                TopMost = False
                Dim qst As MsgBoxResult = MsgBox("Le logiciel Cutting tools Manager n'a pas été detecté sur cet ordinateur voulez vous l'intaller ?", MsgBoxStyle.YesNoCancel)
                If qst = MsgBoxResult.Cancel Or qst = MsgBoxResult.No Then Return
                If qst = MsgBoxResult.Yes Then
                    Try
                        System.Diagnostics.Process.Start("http://www.toolsoft.example/cutting_tools_manager.php")
                    Catch ex As Exception
                        MsgBox("Go to http://www.toolsoft.example/cutting_tools_manager.php")
                    End Try
                End If
            End If
        End If

        baseT = OuvrirBASE()
        isLoad = True
        chargeListe()
    End Sub
    Private Sub ListeCuttingTools()
        ComboListe.Items.Clear()
        Try
            Dim rep As String = UserFolder
            ' Derives the tool folder by swapping the folder name in the user folder path, and
            ' falls back to a folder under the all-users profile when that folder does not exist.
            rep = rep.Replace("SIMUL CNC", "TOOL CUT MANAGER")
            UserFolderTool = rep
            If Directory.Exists(rep) = False Then rep = System.Environment.GetEnvironmentVariable("ALLUSERSPROFILE") & "\VeltaVo\TOOL CUT MANAGER"
            UserFolderTool = rep
            rep = rep & "\listoftools"
            ' Throws when listoftools is missing; the empty Catch then leaves the combo empty and
            ' the check below disables it.
            Dim dirs As String() = Directory.GetFileSystemEntries(rep)
            For Each filename As String In dirs
                Dim nom As String = filename
                ' Example: with rep "D:\X\listoftools" and filename "D:\X\listoftools\Lathe.lto",
                ' this Mid gives "\Lathe.lto" and the next gives "Lathe.lto".
                nom = Mid(nom, Len(rep) + 1)
                ' Removes the separator left after the folder prefix ("\", or "/" under Mono), leaving
                ' the bare file name.
                nom = Mid(nom, 2)
                ' File.Exists skips subfolders; any name containing ".lto" is kept, and the
                ' Replace strips it to give the list name shown in the combo.
                If File.Exists(filename) = True And nom.IndexOf(".lto") <> -1 Then
                    Dim nomC As String = nom
                    nomC = nomC.Replace(".lto", "")
                    ComboListe.Items.Add(nomC)
                End If
            Next
            ' On an empty list this assignment throws and the Catch swallows it.
            ComboListe.SelectedIndex = 0
        Catch ex As Exception
        End Try
        If ComboListe.Items.Count = 0 Then
            ComboListe.Enabled = False
            BtnLoadListe.Enabled = False
            Return

        End If

    End Sub
    ''' <summary>
    ''' Builds the tool collection from base_tool_cut.xml, returning an empty C_TOOLS when the file
    ''' cannot be loaded. Clearing XmlResolver stops the document from fetching external DTDs or
    ''' entities.
    ''' </summary>
    Function OuvrirBASE() As C_TOOLS
        Dim xmlDoc As XmlDocument = New XmlDocument
        xmlDoc.XmlResolver = Nothing
        Try
            xmlDoc.Load(UserFolderTool & "\base_tool_cut.xml")
        Catch ex As Exception
            Return New C_TOOLS
        End Try

        Dim basetoolcut As New C_TOOLS
        ' Each tool element holds a flat run of children: ID_STR starts a new C_TOOL, the
        ' following fields fill it, and endobj adds it to the collection.
        Dim rcl As New C_TOOL
        Dim nodes As XmlNodeList = xmlDoc.DocumentElement.GetElementsByTagName("tool")
        For Each node As XmlNode In nodes
            For Each child As XmlNode In node.ChildNodes
                If child.LocalName = "ID_STR" Then
                    rcl = New C_TOOL
                    rcl.ID_STR = child.InnerText()
                End If
                If child.LocalName = "NOM_TOOL" Then rcl.NOM_TOOL = child.InnerText()
                If child.LocalName = "GROUPE_TOOL" Then rcl.GROUPE_TOOL = child.InnerText()
                If child.LocalName = "TYPE_MACHINE" Then rcl.TYPE_MACHINE = CInt(child.InnerText())
                If child.LocalName = "TYPE_TOOL" Then rcl.TYPE_TOOL = child.InnerText()
                If child.LocalName = "IMAGE_TOOL" Then rcl.IMAGE_TOOL = child.InnerText()
                If child.LocalName = "TYPE_TOOL_MAT" Then rcl.TYPE_TOOL_MAT = CInt(child.InnerText())
                If child.LocalName = "TYPE_ELEMENT" Then rcl.TYPE_ELEMENT = CInt(child.InnerText())
                If child.LocalName = "AvanceParDent" Then rcl.AvanceParDent = trouveval(child.InnerText())
                If child.LocalName = "NbDents" Then rcl.NbDents = CInt(trouveval(child.InnerText()))
                If child.LocalName = "Longeur" Then rcl.Longeur = CInt(trouveval(child.InnerText()))
                If child.LocalName = "Diametre" Then rcl.Diametre = trouveval(child.InnerText())
                If child.LocalName = "Commentaire" Then rcl.Commentaire = child.InnerText()
                If child.LocalName = "POT" Then rcl.POT = child.InnerText()
                If child.LocalName = "endobj" Then
                    rcl.iscreate = False
                    basetoolcut.Add(rcl)
                End If

            Next
        Next
        Return basetoolcut
    End Function
    Private Sub ComboListe_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboListe.SelectedIndexChanged
        If isLoad = True Then chargeListe()
    End Sub
    ''' <summary>
    ''' Resets positions 0 to 40 so that tools removed from the newly selected list leave no stale
    ''' values.
    ''' </summary>
    Private Sub effaceTableaux()
        For i As Integer = 0 To 40
            tailleTool(i) = 0
            commentaireTool(i) = ""
            typeTool(i) = 0
        Next

    End Sub
    ''' <summary>
    ''' Rebuilds the preview for the selected list. For each position 1 to 41 it scans baseT for
    ''' tools with TYPE_ELEMENT 0 whose GROUPE_TOOL contains "!list;" and whose position in that
    ''' list equals the counter, so the previews come out ordered by position.
    ''' </summary>
    Private Sub chargeListe()
        ' Copies the controls to an array first, because disposing them while walking
        ' PanelApercu.Controls would change the collection during the loop. Disposing each image
        ' releases the file that Image.FromFile keeps open.
        Dim anciens(PanelApercu.Controls.Count - 1) As Control
        PanelApercu.Controls.CopyTo(anciens, 0)
        PanelApercu.Controls.Clear()
        For Each ctl As Control In anciens
            Dim m As ToolMini = TryCast(ctl, ToolMini)
            If m IsNot Nothing AndAlso m.ImageMini.Image IsNot Nothing Then m.ImageMini.Image.Dispose()
            ctl.Dispose()
        Next
        effaceTableaux()

        Dim compteur As Integer = 1
        Dim retourach As String = vbCrLf
        Dim posx As Integer = 2
        Dim posy As Integer = 2
        Dim line As Integer = 0
        While compteur < 42
            For line = 0 To baseT.Count - 1
                Dim rcl As C_TOOL = baseT(line)
                If rcl.TYPE_ELEMENT = 0 Then
                    If rcl.GROUPE_TOOL.IndexOf("!" & ComboListe.Text & ";") <> -1 Then
                        Dim cpt As String = compteur.ToString
                        ' Position 41 matches tools with no position in this list. They are shown
                        ' last, labelled "T", and never written to the arrays, because the cpt <>
                        ' "" checks exclude them.
                        If compteur = 41 Then cpt = ""
                        If rcl.recupPOT(ComboListe.Text) = cpt Then
                            rcl.actualgroupe = ComboListe.Text


                            Dim mini As New ToolMini
                            mini.ImageMini.Image = Image.FromFile((UserFolderTool & "\images\" & rcl.IMAGE_TOOL).Replace("\", "/"))
                            mini.LabelT.Text = "T" & cpt
                            Dim descri As String = ""
                            If rcl.NOM_TOOL <> "" Then descri &= rcl.NOM_TOOL & " " & retourach

                            ' For turning, the type comes from the image file name and later
                            ' checks override earlier ones. Example: "t_gorge_int" first matches
                            ' "t_gorge" (2), then becomes 4. "t_filetage_int" gives 3, and the
                            ' next check excludes it from 6. Drills and centre drills get 5 with
                            ' their diameter as the size; every other tool keeps size 2.
                            If tournage = True Then
                                If rcl.TYPE_TOOL <> "" Then descri &= rcl.TYPE_TOOL & " " & retourach
                                mini.LabelDescription.Text = descri & "Long " & rcl.Longeur & retourach
                                If cpt <> "" Then
                                    Dim cp As Integer = CInt(cpt)
                                    tailleTool(cp) = 2
                                    typeTool(cp) = 6 ' filetage
                                    If rcl.IMAGE_TOOL.IndexOf("t_couteau") <> -1 Then typeTool(cp) = 1 'tourner
                                    If rcl.IMAGE_TOOL.IndexOf("t_gorge") <> -1 Then typeTool(cp) = 2 'gorgeage ext
                                    If rcl.IMAGE_TOOL.IndexOf("t_filetage_int") <> -1 Or rcl.IMAGE_TOOL.IndexOf("t_alesage.jpg") <> -1 Or rcl.IMAGE_TOOL.IndexOf("t_alesage.jpg") <> -1 Then typeTool(cp) = 3 ' alesage
                                    If rcl.IMAGE_TOOL.IndexOf("t_gorge_int") <> -1 Then typeTool(cp) = 4 'gorgeage int 
                                    If rcl.IMAGE_TOOL.IndexOf("t_filetage") <> -1 And rcl.IMAGE_TOOL.IndexOf("t_filetage_int") = -1 Then typeTool(cp) = 6 'filetage 
                                    If rcl.IMAGE_TOOL.IndexOf("foret") <> -1 Or rcl.IMAGE_TOOL.IndexOf("pointage") <> -1 Then
                                        typeTool(cp) = 5
                                        tailleTool(cp) = rcl.Diametre
                                    End If

                                    ' The empty check can only match when both descri and the tool
                                    ' comment are empty.
                                    commentaireTool(cp) = descri & rcl.Commentaire
                                    If commentaireTool(cp) = "" Then commentaireTool(cp) = descri
                                End If

                            Else
                                ' For milling, the size is always the diameter and the type is
                                ' always 1.
                                mini.LabelDescription.Text = descri & "Ø " & rcl.Diametre & retourach & "Long " & rcl.Longeur & retourach
                                If cpt <> "" Then
                                    Dim cp As Integer = CInt(cpt)
                                    tailleTool(cp) = rcl.Diametre
                                    commentaireTool(cp) = descri & " - Long:" & rcl.Longeur & " - (" & rcl.Commentaire & ")"
                                    If commentaireTool(cp) = "" Then commentaireTool(cp) = descri
                                    typeTool(cp) = 1
                                End If
                            End If
                            mini.Top = posy
                            mini.Left = posx
                            PanelApercu.Controls.Add(mini)
                            ' Places the previews in two columns. Example: the first goes at x 2,
                            ' the second at 2 + width + 2, and the third returns to x 2 one row
                            ' lower.
                            If posx = 2 Then
                                posx += mini.Width + 2
                            Else
                                posx = 2 : posy += mini.Height + 2
                            End If

                        End If

                    End If
                End If
            Next
            compteur += 1
        End While

    End Sub
    ''' <summary>
    ''' Copies only positions whose type is above zero, so FormG entries for empty positions keep
    ''' their old values. It then reopens the milling or turning data form on FormG and closes this
    ''' form.
    ''' </summary>
    Private Sub BtnLoadListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnLoadListe.Click
        For i = 1 To 40
            If typeTool(i) > 0 Then
                If tournage = True Then
                    FormG.Tourdon(i, 0) = tailleTool(i)
                    FormG.Tourdon(i, 1) = typeTool(i)
                    FormG.Tourdona(i) = commentaireTool(i)

                Else

                    FormG.Tdon(i) = tailleTool(i)
                    FormG.Tdona(i) = commentaireTool(i)
                End If

            End If
        Next
        If tournage = False Then
            Dim FRM As New Formoutils(FormG)
            FRM.Show()
        Else
            Dim frm As New tourdata(FormG)
            frm.Show()


        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Reopens the same data form without copying anything to FormG.
    ''' </summary>
    Private Sub BtnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnCancel.Click
        If tournage = False Then
            Dim FRM As New Formoutils(FormG)
            FRM.Show()
        Else
            Dim frm As New tourdata(FormG)
            frm.Show()

        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Locates the editor, starts it, and enables the timer whose tick closes this form. On failure
    ''' it restores the cursor and the button and shows the error.
    ''' </summary>
    Private Sub BtnToolEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnToolEdit.Click
        ControlCuttingTools()
        BtnToolEdit.Enabled = False
        Cursor = Cursors.WaitCursor
        Try
            If File.Exists(PathProgramFile) = True Then
                Dim pgr As New System.Diagnostics.Process()
                pgr.StartInfo.FileName = PathProgramFile
                pgr.Start()
                TimerLaunchCTM.Enabled = True
            End If
        Catch ex As Exception
            Cursor = Cursors.Default
            BtnToolEdit.Enabled = True
            MsgBox(ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Prefers the Program Files install over the x86 one, and leaves the path empty when neither
    ''' exists.
    ''' </summary>
    Sub ControlCuttingTools()
        If File.Exists("C:\Program Files\CUTTING TOOLS MANAGER\tool_edit.exe") = True Then
            PathProgramFile = "C:\Program Files\CUTTING TOOLS MANAGER\tool_edit.exe"
            Return
        End If
        If File.Exists("C:\Program Files (x86)\CUTTING TOOLS MANAGER\tool_edit.exe") = True Then
            PathProgramFile = "C:\Program Files (x86)\CUTTING TOOLS MANAGER\tool_edit.exe"
            Return
        End If
        PathProgramFile = ""
    End Sub

    ''' <summary>
    ''' Closes the form on the first tick after the editor is launched.
    ''' </summary>
    Private Sub TimerLaunchCTM_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLaunchCTM.Tick
        Close()
        TimerLaunchCTM.Enabled = False
    End Sub
End Class
End Namespace
