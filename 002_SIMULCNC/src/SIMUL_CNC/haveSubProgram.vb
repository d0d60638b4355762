' Finds the external subprograms called by M98 in a CNC program file. LoadFile reads the file and
' hands each M98 line to TraiteM98, which rescans the same file for a local definition ending in
' M99. Only when none is found does addProgram ask Find_File to look for a matching file in the
' folder of realchemin. Up to two distinct paths end up in program_1 and program_2.
' L_TrouvevalLigne and L_TrouvevalLignebis pull the numeric text that follows an address letter.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Text.RegularExpressions
Namespace SIMUL_CNC
Public Class haveSubProgram

    Private _CpointTs As ArrayList
    Friend path_chemin As String = ""
    Friend path_rep As String = ""
    Friend program_1 As String = ""
    Friend program_2 As String = ""
    ''' <summary>
    ''' Each entry is a lowercase extension with its dot and a trailing comma, because Find_File
    ''' searches this text for the file's extension plus ",".
    ''' </summary>
    Public Fil_1 As String = ".iso,.nc,.lst,.txt,.blc,.ls,"

    Public Sub New(ByVal url As String)
        MyBase.New()
        path_chemin = url
        _CpointTs = New ArrayList
    End Sub

    Public Sub New()
        MyBase.New()
        _CpointTs = New ArrayList
    End Sub

    ''' <summary>
    ''' The lines read come from fileTxt, but the folder searched comes from realchemin, so path_rep
    ''' must be set here before addProgram runs. FileInfo is built outside the Try, so an empty or
    ''' malformed realchemin throws to the caller.
    ''' </summary>
    Public Sub LoadFile(ByVal fileTxt As String, ByVal realchemin As String)
        Dim NumberLine As Integer = 0
        Dim StrLigne As String
        Dim objReader As TextReader
        path_rep = New FileInfo(realchemin).DirectoryName
        If File.Exists(fileTxt) Then
            Try
                objReader = New StreamReader(fileTxt)
                Do
                    StrLigne = objReader.ReadLine()
                    If StrLigne Is Nothing Then
                        Exit Do
                    Else
                        If StrLigne <> "" Then
                            Dim LigneActual As String = ""
                            LigneActual = StrLigne.ToUpper
                            ' Each M98 line triggers a full rescan of fileTxt, so a file with n
                            ' calls is read n+1 times.
                            If LigneActual.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(LigneActual, fileTxt)
                            NumberLine = NumberLine + 1
                        End If
                    End If
                Loop Until StrLigne Is Nothing

                objReader.Close()
                objReader = Nothing

            Catch objException As IOException
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Builds the label from the P word, e.g. "M98 P0012" gives 12 and the label "O12". Leading
    ''' zeros are lost, so the label as written after P is also accepted. The call counts as local
    ''' if a line holds the label without M98 and that line or a later one holds M99 without M98. Otherwise the folder is searched. P0 is never searched
    ''' for.
    ''' </summary>
    Friend Sub TraiteM98(ByVal StrLigne As String, ByVal fileTxt As String)
        Dim ifind As Short
        Dim [iN] As Integer = CInt(L_TrouvevalLigne("P", StrLigne))
        Dim _RechLabel As String = CStr([iN])
        _RechLabel = "O" + _RechLabel
        ' Only digits directly after the first P are captured, so "M98 P0012 L2" gives "O0012". If
        ' that P has no digit after it, the group is empty and the numeric label is used.
        Dim _RechLabelP As String = "O" + Regex.Match(StrLigne, "^[^P]*P([0-9]+)").Groups(1).Value
        If _RechLabelP = "O" Then _RechLabelP = _RechLabel
        Dim sortieLabel As String = "M99"
        Dim prgOk As Boolean = False
        Dim objReader2 As TextReader
        Dim StrLigne2 As String, LigneActual2 As String

        If [iN] = 0 Then
            prgOk = True
        End If

        Try
            objReader2 = New StreamReader(fileTxt)
            Do
                StrLigne2 = objReader2.ReadLine()
                If StrLigne2 Is Nothing Then
                    Exit Do
                Else
                    If StrLigne2 <> "" Then
                        LigneActual2 = StrLigne2.ToUpper

                        ' ifind is never reset. Once any line without M98 contains either label,
                        ' the first later M99 line without M98 marks the call as local. Labels
                        ' match as substrings anywhere in the line.
                        If ((LigneActual2.IndexOf(_RechLabel) <> -1) Or (LigneActual2.IndexOf(_RechLabelP) <> -1)) And (LigneActual2.IndexOf("M98") = -1) Then
                            ifind = 1
                        End If

                        If ifind <> 0 Then
                            If _RechLabel = sortieLabel Then Exit Do
                        End If

                        If (LigneActual2.IndexOf(sortieLabel) <> -1) And ((LigneActual2.IndexOf("M98") = -1)) And ifind = 1 Then
                            prgOk = True
                            Exit Do
                        End If
                    End If
                End If
            Loop Until StrLigne2 Is Nothing

            objReader2.Close()
            objReader2 = Nothing

        Catch objException As IOException
        End Try
        If Not prgOk Then addProgram(_RechLabel)
    End Sub
    ''' <summary>
    ''' Keeps at most two distinct paths. An empty result or a path already held is ignored, and
    ''' once both slots are full any further path is dropped.
    ''' </summary>
    Friend Sub addProgram(ByVal s As String)
        Dim path As String = path_rep
        ' If path_rep is still empty, Directory.GetFileSystemEntries throws inside Find_File. The
        ' exception is caught there, so nothing is stored.
        Dim Rf As String = Find_File(path, s)

        If Rf <> "" And program_1 <> Rf And program_2 <> Rf Then
            If program_1 = "" Then
                program_1 = Rf
            Else
                If program_2 = "" Then
                    program_2 = Rf
                End If
            End If
        End If
    End Sub
    Public Function Find_File(ByVal FilePath As String, ByVal name As String) As String
        Dim fichiers As String()
        Dim fichier As String, retf As String = "", nameshort As String
        Try

            fichiers = Directory.GetFileSystemEntries(FilePath)

            For Each fichier In fichiers
                ' Entries come back prefixed with FilePath, so cutting its length and removing
                ' backslashes leaves the bare file name.
                nameshort = VB.Mid(fichier, Len(FilePath) + 1)

                nameshort = Replace(nameshort, "\", "")
                If File.Exists(fichier) Then
                    Dim J_1 As String = fichier.ToLower
                    ' This comparison is case sensitive: ".NC" gives ".NC,", which the list lacks.
                    ' A file with no extension gives just ",", which the list contains, so such
                    ' files pass.
                    Dim J_2 As String = New FileInfo(fichier).Extension.ToString + ","
                    If Fil_1.IndexOf(J_2) <> -1 Then
                        ' The loop does not stop at a match, so when several files match, the last
                        ' one listed wins.
                        If nameshort.ToLower.IndexOf(name.ToLower) <> -1 Then
                            retf = fichier
                        End If
                    End If
                End If
            Next fichier

            ' In the second pass the label is reduced to digits, so "O12" becomes "12". That
            ' matches any accepted file whose name contains 12, such as "1234.nc".
            If retf = "" Then
                name = name.Replace("O0", "O")
                name = name.Replace("O0", "O")
                name = name.Replace("O", "")

                For Each fichier In fichiers
                    nameshort = VB.Mid(fichier, Len(FilePath) + 1)

                    nameshort = Replace(nameshort, "\", "")
                    If File.Exists(fichier) Then
                        Dim J_1 As String = fichier.ToLower
                        Dim J_2 As String = New FileInfo(fichier).Extension.ToString + ","
                        If Fil_1.IndexOf(J_2) <> -1 Then
                            If nameshort.ToLower.IndexOf(name.ToLower) <> -1 Then
                                retf = fichier
                            End If
                        End If
                    End If
                Next fichier
            End If

        Catch ex As Exception
        End Try
        ' Any exception is swallowed, and retf is returned as it stood: either empty or a path
        ' found before the failure.
        Return retf
    End Function
    ''' <summary>
    ''' Collects the characters after the first occurrence of ref and stops at the first one that is
    ''' not a digit, "-", "." or ",". For example, ref "P" on "M98 P0012 L3" collects "0012". The
    ''' loop ends at the original length, so the appended space is never visited. The collected text
    ''' goes to ModuleRetrouveLigne.trouveval, whose result is returned.
    ''' </summary>
    Public Function L_TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        Dim j As Integer, k As Integer, n As String
        Dim bloc As String
        bloc = "" : n = ""
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        For j = 1 To ligneActual.Length - 1
            If (k = 1) Then
                If ((VB.Mid(ligneActual, j, 1) <> "-") And (VB.Mid(ligneActual, j, 1) <> "1") And (VB.Mid(ligneActual, j, 1) <> "2") And (VB.Mid(ligneActual, j, 1) <> "3") And (VB.Mid(ligneActual, j, 1) <> "4") And (VB.Mid(ligneActual, j, 1) <> "5") And (VB.Mid(ligneActual, j, 1) <> "6") And (VB.Mid(ligneActual, j, 1) <> "7") And (VB.Mid(ligneActual, j, 1) <> "8") And (VB.Mid(ligneActual, j, 1) <> "9") And (VB.Mid(ligneActual, j, 1) <> "0") And (VB.Mid(ligneActual, j, 1) <> ".") And (VB.Mid(ligneActual, j, 1) <> ",")) Then
                    Exit For
                Else
                    bloc = bloc + VB.Mid(ligneActual, j, 1)
                End If
            End If
            If (VB.Mid(ligneActual, j, 1) = ref) Then
                k = 1
            End If
        Next
        n = bloc
        Return (ModuleRetrouveLigne.trouveval(n))
    End Function
    ''' <summary>
    ''' Works like L_TrouvevalLigne, except the first occurrence of ref only arms the search and
    ''' collecting starts after the second. For example, ref "X" on "X1X2.5" collects "2.5".
    ''' </summary>
    Public Function L_TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
        Dim j As Integer, k As Integer, n As String
        Dim bloc As String
        bloc = "" : n = ""
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim _one As Boolean = False
        For j = 1 To ligneActual.Length - 1
            If (k = 1) Then
                If ((VB.Mid(ligneActual, j, 1) <> "-") And (VB.Mid(ligneActual, j, 1) <> "1") And (VB.Mid(ligneActual, j, 1) <> "2") And (VB.Mid(ligneActual, j, 1) <> "3") And (VB.Mid(ligneActual, j, 1) <> "4") And (VB.Mid(ligneActual, j, 1) <> "5") And (VB.Mid(ligneActual, j, 1) <> "6") And (VB.Mid(ligneActual, j, 1) <> "7") And (VB.Mid(ligneActual, j, 1) <> "8") And (VB.Mid(ligneActual, j, 1) <> "9") And (VB.Mid(ligneActual, j, 1) <> "0") And (VB.Mid(ligneActual, j, 1) <> ".") And (VB.Mid(ligneActual, j, 1) <> ",")) Then
                    Exit For
                Else
                    bloc = bloc + VB.Mid(ligneActual, j, 1)
                End If
            End If
            If (VB.Mid(ligneActual, j, 1) = ref) Then
                If (_one) Then
                    k = 1
                Else
                    _one = True
                End If
            End If
        Next


        n = bloc
        Return (ModuleRetrouveLigne.trouveval(n))
    End Function

End Class
End Namespace
