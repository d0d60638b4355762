' Creates the per-user application folders and reads and writes text files. InitialisePathUser
' calls CreatePathUser, which builds the folders and copies files from the program's Scripts and
' Configurations folders, then records the folder in UserFolder. WriteTexte tries several ways of
' writing and collects failure text in Messages. LireTexte and SauverTexte hide errors by
' returning "" or showing a message box.
Imports System.IO

Namespace SIMUL_CNC
Module WriteTxt
    Public MODE_DEMO As Boolean = True
    ''' <summary>
    ''' InitialisePathUser leaves UserFolder unchanged when the folder is missing and sets it to ""
    ''' on an exception.
    ''' </summary>
    Public UserFolder, LangageApplication As String
    Public MinLangage As String
    Public Sub InitialisePathUser()
        ' This call is outside the Try, so its exceptions, such as an unset USERPROFILE, reach the
        ' caller.
        CreatePathUser()
        Dim result As Boolean = False
        Try
            Dim NomTempo As String = Environment.GetEnvironmentVariable("USERPROFILE")
            NomTempo = NomTempo & "\VeltaVo\SIMUL CNC"
            If Directory.Exists(NomTempo) Then
                UserFolder = NomTempo
                result = True
            End If
        Catch ex As Exception
            UserFolder = ""
        End Try
    End Sub
    ''' <summary>
    ''' Builds %USERPROFILE%\VeltaVo\SIMUL CNC with mytool, Scripts and Configurations below it.
    ''' Files the user already has are never overwritten.
    ''' </summary>
    Public Sub CreatePathUser()
        Dim Nomtempo As String = Environment.GetEnvironmentVariable("USERPROFILE")
        Dim FileName As String = Nomtempo.ToString
        If Directory.Exists(FileName) Then
            FileName = FileName & "\VeltaVo"
            If Not Directory.Exists(FileName) Then
                Directory.CreateDirectory(FileName)
            End If
            If Directory.Exists(FileName) Then
                FileName = FileName & "\SIMUL CNC"
                If Not Directory.Exists(FileName) Then
                    Directory.CreateDirectory(FileName)
                End If
            End If
        End If
        Dim AppFolder As String = Nomtempo.ToString & "\VeltaVo\SIMUL CNC"
        Dim NewDir As String = AppFolder & "\mytool"
        If Not Directory.Exists(NewDir) Then
            Directory.CreateDirectory(NewDir)
        End If
        Dim ScriptsFolder As String = AppFolder & "\Scripts"
        If Not Directory.Exists(ScriptsFolder) Then
            Directory.CreateDirectory(ScriptsFolder)
        End If
        ' Runs on every call, but copies only top-level .xml files that are absent.
        CopieRepertoire(Application.StartupPath & "\Scripts", ScriptsFolder)
        Dim ConfigFolder As String = AppFolder & "\Configurations"
        ' A new Configurations folder gets top-level .xml files only, while an existing one is
        ' completed recursively.
        If Not Directory.Exists(ConfigFolder) Then
            Directory.CreateDirectory(ConfigFolder)
            CopieRepertoire(Application.StartupPath & "\Configurations", ConfigFolder)
        Else
            CompleteRepertoire(Application.StartupPath & "\Configurations", ConfigFolder)
        End If
    End Sub
    ''' <summary>
    ''' Returns True if any attempt succeeds. After a failed first write, both fallbacks run, the
    ''' second replacing the first's output when it works, and each failure adds a line tagged 2, 3
    ''' or 1 to Messages. PrintLine adds a line break after texte.
    ''' </summary>
    Public Function WriteTexte(ByVal sFile As String, ByVal texte As String) As Boolean
        Dim result As Boolean
        Messages = ""
        Dim ok As Boolean = False
        Try
            My.Computer.FileSystem.WriteAllText(sFile, texte, False)
            ok = True
        Catch ex As Exception
            Messages &= "2: " & ex.Message & vbNewLine
        End Try
        If ok = True Then
            result = True
        Else
            Try
                FileOpen(1, sFile, OpenMode.Output)
                PrintLine(1, texte)
                FileClose(1)
                ok = True
            Catch ex As Exception
                Messages &= "3: " & ex.Message & vbNewLine
                FileClose(1)
            End Try
            Try
                Dim writer As FileStream = File.Create(sFile)
                Dim utf8 As New System.Text.UTF8Encoding(True)
                Dim bytes As Byte() = utf8.GetBytes(texte)
                writer.Write(bytes, 0, bytes.Length)
                writer.Close()
                ok = True
            Catch ex As Exception
                Messages &= "1: " & ex.Message & vbNewLine
            End Try
            If ok = True Then
                result = True
            End If
        End If
        Return result
    End Function
    Private Sub CopieRepertoire(ByVal FolderBase As String, ByVal FolderDest As String)
        Dim Dossier As String = FolderBase
        Try
            Dim Contenu As String
            For Each Contenu In Directory.GetFileSystemEntries(Dossier)
                ' Strips the base path and backslashes to get the bare name, so
                ' "Base\Scripts\a.xml" under "Base\Scripts" gives "a.xml". The ".xml" test matches
                ' anywhere in the name.
                Dim str As String = Mid(Contenu, Len(Dossier) + 1)
                str = Replace(str, "\", "")
                If (File.Exists(Contenu) And str.IndexOf(".xml") <> -1) Then
                    CopieFileExecute(Contenu, FolderDest & "\" & str)
                End If
            Next
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Copies only when the destination is absent; failures are ignored.
    ''' </summary>
    Friend Sub CopieFileExecute(ByVal FileBase As String, ByVal FileDest As String)
        Try
            If Not File.Exists(FileDest) Then
                FileCopy(FileBase, FileDest)
            End If
        Catch Ex As Exception
        End Try
    End Sub
    Friend Sub CopieFileExecuteOver(ByVal FileBase As String, ByVal FileDest As String)
        Try
            FileCopy(FileBase, FileDest)
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Creates missing subfolders and copies absent files whose name contains one of the listed
    ''' extensions, recursing into each subfolder. Having no Try, it lets a missing source folder
    ''' throw to the caller.
    ''' </summary>
    Private Sub CompleteRepertoire(ByVal FolderBase As String, ByVal FolderDest As String)
        Dim Dossier As String = FolderBase
        Dim Contenu As String
        For Each Contenu In Directory.GetFileSystemEntries(Dossier)
            Dim str As String = Mid(Contenu, Len(Dossier) + 1)
            str = Replace(str, "\", "")
            If (File.Exists(Contenu) And (str.IndexOf(".xml") <> -1 Or str.IndexOf(".jpg") <> -1 Or str.IndexOf(".html") <> -1 Or str.IndexOf(".css") <> -1 Or str.IndexOf(".png") <> -1 Or str.IndexOf(".gif") <> -1)) Then
                CopieFileExecute(Contenu, FolderDest & "\" & str)
            ElseIf Directory.Exists(Contenu) Then
                If Directory.Exists(FolderDest & "\" & str) Then
                Else
                    Directory.CreateDirectory(FolderDest & "\" & str)
                End If
                If (Directory.Exists(FolderDest & "\" & str)) Then
                    CompleteRepertoire(Contenu, FolderDest & "\" & str)
                End If
            End If
        Next
    End Sub
    Private Sub CompleteFileExecute(ByVal FileBase As String, ByVal FileDest As String)
        Try
            If Not File.Exists(FileDest) Then
                FileCopy(FileBase, FileDest)
            End If
        Catch Ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Any failure returns "", so a missing file and an empty one look alike.
    ''' </summary>
    Public Function LireTexte(ByVal FilePath As String) As String
        Dim texte As String = ""
        Try
            texte = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.ASCII)
        Catch ex As Exception
            texte = ""
        End Try
        Return texte
    End Function
    ''' <summary>
    ''' Overwrites the file and shows an error in a message box instead of throwing it.
    ''' </summary>
    Public Sub SauverTexte(ByVal FilePath As String, ByVal texte As String)
        Try
            My.Computer.FileSystem.WriteAllText(FilePath, texte, False)
        Catch Ex As Exception
            MsgBox("Erreur : " & Ex.Message)
        End Try
    End Sub
End Module
End Namespace
