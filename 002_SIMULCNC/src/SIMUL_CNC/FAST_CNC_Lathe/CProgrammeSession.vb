' Loads a CNC program text and splits it into per-line arrays for the lathe engine. RangeProg
' first clears the arrays through ResetTableau. It then fills LigneCNC, RealLigneCNC and
' SourceLigneCNC at the same index for each kept line and sets NbLigne to the number kept.
' RangeProg calls EngineLathe's cleaning helpers, so the session must be built with a constructor
' that sets EngineLathe.
Namespace SIMUL_CNC.FAST_CNC_Lathe
    Public Class CProgrammeSession
        Public SourceCNC As String
        ''' <summary>
        ''' Each array has 20001 slots, indices 0 to 20000.
        ''' </summary>
        Public LigneCNC(20000) As String
        Public RealLigneCNC(20000) As String
        Public SourceLigneCNC(20000) As String
        Public NbLigne As Integer
        Public EngineLathe As CEngineLathe

        Public Sub New()

        End Sub
        Public Sub New(ByVal SourceCN As String, ByVal EL As CEngineLathe)
            SourceCNC = SourceCN
            EngineLathe = EL

        End Sub

        Public Sub New(ByVal EL As CEngineLathe)
            EngineLathe = EL
        End Sub
        Public Function LireCNC(ByVal FilePath As String) As String
            Dim Source As String = ""
            Try
                ' Any read failure, such as a missing file, yields an empty string. ASCII decoding
                ' turns bytes above 127 into question marks.
                Source = My.Computer.FileSystem.ReadAllText(FilePath, System.Text.Encoding.ASCII)
            Catch ex As Exception
                Source = ""
            End Try
            Return Source
        End Function
        Public Sub RangeProg(ByVal SourceText As String)
            Dim lignes As String()
            ' This local shadows the field, so counting restarts at 0 on each call and the field
            ' is set only at the end.
            Dim NbLigne As Integer
            ResetTableau()
            lignes = SourceText.Split(CChar(vbLf))
            For i As Integer = 0 To lignes.Length - 1
                If lignes(i).Trim <> "" And NbLigne < 20001 Then
                    Dim LignCnc As String = lignes(i)
                    Dim LignCncSource As String = ""
                    LignCnc = LignCnc.Replace(vbCr, "")
                    LignCnc = LignCnc.Replace(vbLf, "")
                    ' The trimmed text is kept as the source line before spaces and tabs are
                    ' removed. For example, " N10 G01 X5" gives the source "N10 G01 X5" and the
                    ' command text "N10G01X5".
                    LignCncSource = LignCnc.Trim
                    LignCnc = LignCnc.Replace(" ", "")
                    LignCnc = LignCnc.Replace(vbTab, "")
                    LignCnc = LignCnc.Trim()
                    ' Lines whose first character, once whitespace is removed, is "$" or "/" are
                    ' dropped.
                    If LignCnc.Trim <> "" And Mid(LignCnc, 1, 1) <> "$" And Mid(LignCnc, 1, 1) <> "/" Then
                        Dim Cmd As String

                        Cmd = LignCnc
                        If EngineLathe.LangArmoire.IndexOf("SIEMENS") <> -1 Or EngineLathe.LangArmoire.IndexOf("HENDENHAIN") <> -1 Then
                            Cmd = EngineLathe.FunctionTools.NoCommentSiemens(Cmd)
                        End If
                        Cmd = EngineLathe.FunctionTools.NettoyeLigne(Cmd)

                        If Cmd.Trim <> "" Then
                            ' RealLigneCNC is derived from the whitespace-free line, not from Cmd,
                            ' so the comment and cleaning steps above do not shape it.
                            RealLigneCNC(NbLigne) = EngineLathe.FunctionTools.NettoyeRealLigne(LignCnc)
                            SourceLigneCNC(NbLigne) = LignCncSource
                            LigneCNC(NbLigne) = Cmd
                            NbLigne += 1
                        End If

                    End If

                End If
            Next
            Me.NbLigne = NbLigne
        End Sub
        Public Sub ResetTableau()
            For i As Integer = 0 To 19999
                LigneCNC(i) = ""
                RealLigneCNC(i) = ""
            Next
            LigneCNC(20000) = ""
        End Sub

    End Class
End Namespace
