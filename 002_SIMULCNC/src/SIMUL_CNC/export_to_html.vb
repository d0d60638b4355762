' Exports the current simulation as a static HTML page in a SIMULCNCHTML folder, with data and img
' subfolders, inside the folder the user picks. The export handler deletes old non-image files
' there and copies in the base_html template found beside the executable. CreateImages then steps
' along the trajectory of the main form and saves one scaled JPEG for every 10 points. It fills
' the placeholders of the copied index.html, opens the page and closes the form. The FolderDest
' field carries the export path from the handler into CreateImages.
Imports System.IO

Namespace SIMUL_CNC
Public Class export_to_html
    ''' <summary>
    ''' Main form passed to the constructor; CreateImages draws through it and reads the program
    ''' text from its prog control.
    ''' </summary>
    Private frmP As FormPrincipale
    Public Sub New(ByVal f As FormPrincipale)
        InitializeComponent()
        frmP = f
    End Sub
    Private Sub BtnDir_Click(ByVal sender As Object, ByVal e As EventArgs) Handles BtnDir.Click
        FolderBrowserDialog1.ShowDialog()
        If FolderBrowserDialog1.SelectedPath <> "" Then
            directorie.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub
    ''' <summary>
    ''' Set by the export handler to the chosen folder plus \SIMULCNCHTML and read later by
    ''' CreateImages, so it must be assigned before that call.
    ''' </summary>
    Private FolderDest As String
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExportHtml.Click
        ' recup des dossiers
        FolderDest = directorie.Text
        If Directory.Exists(directorie.Text) Then
            ' The button is re-enabled here only if copying the template fails, and CreateImages
            ' closes the form when it finishes.
            BtnExportHtml.Enabled = False
            FolderDest = FolderDest + "\SIMULCNCHTML"
            ' dossier principal
            Try
                ' Each cleanup step has its own Try, so a missing folder on a first export or a
                ' locked file does not stop the next step; all such errors are ignored.
                Vide_Folder(FolderDest)
            Catch ex As Exception
            End Try
            Try
                Vide_Folder(FolderDest + "\data")
            Catch ex As Exception
            End Try
            Try
                Vide_Folder(FolderDest + "\img")
            Catch ex As Exception
            End Try
            Try
                Kill(FolderDest)
            Catch ex As Exception
            End Try
            Try
                File.Delete(FolderDest)
            Catch ex As Exception
            End Try
            ' Folders are created only when absent, so existing ones keep any images left in them.
            If Not Directory.Exists(FolderDest) Then
                Directory.CreateDirectory(FolderDest)
            End If
            If Not Directory.Exists(FolderDest + "\data") Then
                Directory.CreateDirectory(FolderDest + "\data")
            End If
            If Not Directory.Exists(FolderDest + "\img") Then
                Directory.CreateDirectory(FolderDest + "\img")
            End If
            Try
                ' Copying is not recursive, so the template's data subfolder needs a second call;
                ' an error in either call is shown, the button is re-enabled and no images are
                ' made.
                CopieRepertoireHTML(Application.StartupPath + "\base_html", FolderDest)
                CopieRepertoireHTML(Application.StartupPath + "\base_html\data", FolderDest + "\data")
            Catch ex As Exception
                MsgBox(ex.Message)
                BtnExportHtml.Enabled = True
                Exit Sub
            End Try
            CreateImages()
        Else
            MsgBox("Error folder")
        End If
    End Sub
    ''' <summary>
    ''' Deletes the files directly inside a folder, keeping any whose path contains .png, .gif or
    ''' .jpg; subfolders stay, and any error, such as a missing folder, ends the method silently.
    ''' </summary>
    Sub Vide_Folder(ByVal FolderDest As String)
        Dim mesfich As New ArrayList
        Dim Entry As String
        Dim i As Integer
        Dim Fichier As String
        Try
            Dim sCollection() As String
            sCollection = System.IO.Directory.GetFileSystemEntries(FolderDest)
            For Each Entry In sCollection
                Fichier = Replace(Mid(Entry, Len(FolderDest) + 1), "\", "")
                If System.IO.File.Exists(Entry) Then
                    ' si c'est un fichier
                    If Not ((Entry.IndexOf(".png") <> -1) Or (Entry.IndexOf(".gif") <> -1) Or (Entry.IndexOf(".jpg") <> -1)) Then
                        System.IO.File.Delete(Entry)
                    End If
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
  
    ''' <summary>
    ''' Copies only top-level files of FolderBase whose names contain .js, .html, .jpg, .png or .css
    ''' anywhere (so a.json also matches); errors go back to the caller.
    ''' </summary>
    Private Sub CopieRepertoireHTML(ByVal FolderBase As String, ByVal FolderDest As String)
        Dim mesfich As New ArrayList
        Dim FileBase As String
        Dim FileDest As String
        Dim Entry As String
        Dim i As Integer
        Dim Fichier As String
        Dim sCollection() As String
        FileBase = FolderBase
        Try
            sCollection = System.IO.Directory.GetFileSystemEntries(FileBase)
            For Each Entry In sCollection
                ' Removing the folder prefix and every backslash leaves the bare name, e.g.
                ' C:\app\base_html\index.html becomes index.html.
                Fichier = Mid(Entry, Len(FileBase) + 1)
                Fichier = Replace(Fichier, "\", "")
                If System.IO.File.Exists(Entry) And ((Fichier.IndexOf(".js") <> -1) Or (Fichier.IndexOf(".html") <> -1) Or (Fichier.IndexOf(".jpg") <> -1) Or (Fichier.IndexOf(".png") <> -1) Or (Fichier.IndexOf(".css") <> -1)) Then
                    ' si c'est un fichier
                    CopieFileExecuteHTML(Entry, FolderDest + "\" + Fichier)
                End If
            Next
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Deletion of the destination is tried first and its failure ignored; if the file still exists
    ''' afterwards the copy is skipped without error, while a failing copy is rethrown.
    ''' </summary>
    Private Sub CopieFileExecuteHTML(ByVal FileBase As String, ByVal FileDest As String)
        'Il faut supprimer le fichier de destination
        Try
            File.Delete(FileDest)
        Catch ex As Exception
        End Try
        Try
            If Not System.IO.File.Exists(FileDest) Then
                FileCopy(FileBase, FileDest)
            End If
        Catch ex As Exception
            Throw
        End Try
    End Sub
    ' création des images pour le html
    Private Sub CreateImages()
        Dim FileDest As String
        Dim index As Integer
        Dim compt As Integer
        Dim cx As Integer
        Dim ox As Integer
        Dim cy As Integer
        Dim oy As Integer
        Dim ratio As Single
        Dim diff As Integer
        Dim xorg As Integer
        Dim yorg As Integer
        Dim imgsize As Size
        Dim image As Bitmap
        Dim ctx As Graphics
        frmP.Draw()
        FileDest = FolderDest + "\img"
        index = 1
        compt = 1
        frmP.fd.exportHtml = True
        ' Frames are saved for index 1, 11, 21, ... below evolutrajectstop; with a stop of 25 that
        ' gives 1.jpg to 3.jpg and compt ends at 4, while Value stays under Maximum.
        ProgressHtml.Maximum = frmP.fd.evolutrajectstop + 10
        Dim contenu As String
        While index < frmP.fd.evolutrajectstop
            ProgressHtml.Value = index
            ProgressHtml.Refresh()
            image = New Bitmap(frmP.fd.Dessin_image.Width, frmP.fd.Dessin_image.Height)
            ratio = frmP.fd.Dessin_image.Width / frmP.fd.Dessin_image.Height
            diff = 0
            xorg = 0
            yorg = 0
            ' Fits the drawing into a 490 x 453 box while keeping its aspect ratio. For 800 x 400
            ' the ratio is 2, giving 490 x 245; for 300 x 600 the ratio is 0.5, giving 226 x 453.
            If ratio > 490 / 453 Then
                xorg = 490
                yorg = CInt(490 / ratio)
            Else
                yorg = 453
                xorg = CInt(453 * ratio)
            End If
            ' Each frame is drawn at the full size of Dessin_image on its background colour, then
            ' scaled into the fitted size in a second bitmap; both bitmaps and graphics objects
            ' are disposed each pass.
            ctx = Graphics.FromImage(image)
            ctx.Clear(frmP.fd.Dessin_image.BackColor)
            frmP.fd.DESSINEtype(ctx)
            frmP.fd.DESSINEtraject(ctx)
            Dim imagef As New Bitmap(xorg, yorg)
            Dim graph As Graphics = Graphics.FromImage(imagef)
            graph.DrawImage(image, 0, 0, xorg, yorg)
            imagef.Save(FileDest & "\" & compt & ".jpg")
            graph.Dispose()
            imagef.Dispose()
            ctx.Dispose()
            image.Dispose()
            compt = compt + 1
            index += 10
            ' Advancing evolutraject by 10 and copying that trajectory point and its Z value moves
            ' the drawn position forward for the next frame.
            frmP.fd.evolutraject += 10
            frmP.fd.trapoint.X = frmP.fd.trajectoire(frmP.fd.evolutraject).X
            frmP.fd.trapoint.Y = frmP.fd.trajectoire(frmP.fd.evolutraject).Y
            frmP.fd.trapointz = frmP.fd.trajectoirz(frmP.fd.evolutraject)
        End While
        ' modification du fichier html final
        contenu = LireCode(FolderDest + "\index.html")
        ' LireCode returns an empty string on any read failure, so an unreadable or empty
        ' index.html ends the export here, after the images are already saved.
        If contenu = "" Then
            MsgBox("Error index.html")
            Me.Close()
            Exit Sub
        End If
        Dim ch_retour As String
        ch_retour = vbCrLf
        ' Replace swaps every occurrence of each placeholder; CRLF breaks in the program become
        ' <br /> tags, and evol_data receives the number of images saved (compt - 1).
        contenu = contenu.Replace("program_data", frmP.prog.Text.Replace(ch_retour, "<br />"))
        contenu = contenu.Replace("evol_data", (compt - 1).ToString)
        contenu = contenu.Replace("title_data", Me.Tilte.Text.ToString)
        SauverCode(FolderDest + "\index.html", contenu)
        System.Diagnostics.Process.Start(FolderDest + "\index.html")
        Me.Close()
    End Sub
    ''' <summary>
    ''' Reads the whole file with the system's default ANSI encoding and turns any exception into an
    ''' empty string.
    ''' </summary>
    Public Function LireCode(ByVal FilePath As String) As String
        Dim retour As String
        retour = ""
        Try
            retour = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.Default)
        Catch ex As Exception
            retour = ""
        End Try
        Return retour
    End Function
    ''' <summary>
    ''' Overwrites the file, since append is False; no encoding is passed, so the method's UTF-8
    ''' default applies rather than the encoding LireCode read with.
    ''' </summary>
    Public Sub SauverCode(ByVal FilePath As String, ByVal texte As String)
        My.Computer.FileSystem.WriteAllText(FilePath, texte, False)
    End Sub
End Class
End Namespace
