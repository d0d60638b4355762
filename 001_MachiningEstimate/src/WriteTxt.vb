''' <summary>
''' Creates a shared folder under the all-users profile and writes text files using fallback
''' methods. InitialisePathUser first builds the folder chain through CreatePathUser, then stores
''' the path in UserFolder only when that folder exists. WriteTexte tries WriteAllText first. If
''' that fails, it tries the legacy file-number API and then a byte stream, appending each error to
''' MessagesErr.
''' </summary>
Module WriteTxt
    Public UserFolder As String
    Public MessagesErr As String
    Public Sub InitialisePathUser()

        CreatePathUser()
        Dim Ok0 As Boolean = False
        Try
            Dim Var1 As String
            Var1 = Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
            Var1 += "\VeltaVo\SIMUL CNC" ' win8 c'est ProgramData win XP c'est Documents and Settings\All Users\Application Data
            If IO.Directory.Exists(Var1) = True Then
                UserFolder = Var1
                Ok0 = True
            End If

        Catch ex As Exception
            ' Any exception while building the path clears UserFolder, while a missing folder
            ' leaves it unchanged.
            UserFolder = ""
        End Try

        If Ok0 = True Then
        End If
    End Sub

    Public Sub CreatePathUser()
        Dim Val As String
        Dim Var1 = Environment.GetEnvironmentVariable("ALLUSERSPROFILE")
        Val = Var1.ToString()
        ' Nothing is created when the profile folder itself is absent.
        If IO.Directory.Exists(Val) Then
            Val += "\VeltaVo"
            If Not IO.Directory.Exists(Val) Then IO.Directory.CreateDirectory(Val)
            If IO.Directory.Exists(Val) Then
                Val += "\SIMUL CNC"
                If Not IO.Directory.Exists(Val) Then IO.Directory.CreateDirectory(Val)
            End If
        Else

        End If
    End Sub

    Public Function WriteTexte(ByVal sFile As String, ByVal texte As String) As Boolean
        Dim Val As Boolean
        ' Cleared on each call so callers read only the errors from this write.
        MessagesErr = ""
        Val = False
        Try
            My.Computer.FileSystem.WriteAllText(sFile, texte, False)
            Val = True
        Catch ex As Exception
            MessagesErr += "2: " + ex.Message + vbNewLine
        End Try
        If Val = True Then Return True
        Try
            ' Uses the fixed file number 1, and the catch closes it so a failed attempt does not
            ' leave it open.
            FileOpen(1, sFile, OpenMode.Output)
            PrintLine(1, texte)
            FileClose(1)
            Val = True
        Catch ex As Exception
            MessagesErr += "3: " + ex.Message + vbNewLine
            FileClose(1)
        End Try

        ' Runs after the legacy attempt whether or not it succeeded, recreating the file from
        ' UTF-8 bytes.
        Try
            Dim OutputFile As IO.FileStream
            Dim Buffer As Byte()
            'Create the file 
            OutputFile = IO.File.Create(sFile)
            'Create the info to write to file, with UTF8 encoding  
            Buffer = (New System.Text.UTF8Encoding(True)).GetBytes(texte)
            'Write the info to our file 
            OutputFile.Write(Buffer, 0, Buffer.Length)
            'Close the file  
            OutputFile.Close()
            Val = True
        Catch ex As Exception
            MessagesErr += "1: " + ex.Message + vbNewLine
        End Try
        If Val = True Then Return True

        Return Val
    End Function
    
End Module
