' Keeps a type code and a size for each tool number, set to defaults or read from the tool-change
' lines of a CNC program, and shows them in the per-slot tool controls. DataToolType and
' TailleToolType are indexed by tool number and shared by all three routines.
' TrouveToolsByProgramme redraws through AfficheTools only when at least one tag such as (TCE
' followed by digits was found.
Imports System.Windows.Forms
Module DataToolManage
    ''' <summary>
    ''' Type codes 0 to 6 map to the labels TCE, TCI, TDD, TFE, TGE, TGI and TFI in AfficheTools,
    ''' and ImageToolMini is indexed by that code; a size of 0 means unset and is shown as 5.
    ''' </summary>
    Public DataToolType(100), TailleToolType(100) As Integer
    Public ImageToolMini(20) As Image
    Public ToolObjet(20) As ToolDescription
    Public DataToolSize(20) As Integer

    ''' <summary>
    ''' Only tools 2, 6 and 7 get a size here; the others keep 0 and display as 5.
    ''' </summary>
    Sub InitialiseTool()
        DataToolType(1) = 0
        DataToolType(2) = 2 : TailleToolType(2) = 25
        DataToolType(3) = 1
        DataToolType(4) = 3
        DataToolType(5) = 4
        DataToolType(6) = 2 : TailleToolType(6) = 15
        DataToolType(7) = 2 : TailleToolType(7) = 5
    End Sub

    Public Sub AfficheTools()
        Dim i As Integer, TS As Integer

        ' Only slots 1 to 10 are drawn and empty slots are skipped; a type code outside 0 to 6
        ' still picks an image but leaves the label text unchanged.
        For i = 1 To 10
            If Not (ToolObjet(i) Is Nothing) Then
                ToolObjet(i).PictureTool.Image = ImageToolMini(DataToolType(i))
                ToolObjet(i).NumericVal.Enabled = True
                TS = TailleToolType(i)
                If TS = 0 Then TS = 5
                ToolObjet(i).NumericVal.Value = TS
                Select Case DataToolType(i)
                    Case 0 : ToolObjet(i).Racourci.Text = "TCE"
                    Case 1 : ToolObjet(i).Racourci.Text = "TCI"
                    Case 2 : ToolObjet(i).Racourci.Text = "TDD"
                    Case 3 : ToolObjet(i).Racourci.Text = "TFE"
                    Case 4 : ToolObjet(i).Racourci.Text = "TGE"
                    Case 5 : ToolObjet(i).Racourci.Text = "TGI"
                    Case 6 : ToolObjet(i).Racourci.Text = "TFI"
                End Select
            End If
        Next
    End Sub

    Public Function TrouveToolsByProgramme(ByVal EL As FAST_CNC_Lathe.CEngineLathe) As Boolean
        Dim i As Integer, j As Integer, LigneReal As String, LigneCNC As String, CMDTFound As Boolean
        Dim NumTool As Integer
        For i = 1 To 10
            ' The sizes now in the controls are copied back first, so tools the program does not
            ' tag keep the user's values.
            TailleToolType(i) = ToolObjet(i).NumericVal.Value
        Next
        TrouveToolsByProgramme = False
        With EL.SessionProg
            j = 0
            ' The scan stops at the first blank real line, so a blank line in the middle ends it.
            Do While EL.SessionProg.RealLigneCNC(j).Trim <> ""
                EL.ActualN = 0
                LigneReal = .RealLigneCNC(j)
                LigneCNC = .LigneCNC(j)
                CMDTFound = False
                If LigneCNC.IndexOf("M6") <> -1 Then CMDTFound = True
                ' With a FAGOR control any T marks a tool change, not only M6.
                If (EL.LangArmoire = "FAGOR" And LigneCNC.IndexOf("T") <> -1) Then CMDTFound = True
                If CMDTFound = True Then
                    ' Spaces are stripped so that a tag written as ( TCE 25 still matches with its
                    ' digits right after it.
                    LigneReal = LigneReal.Replace(" ", "")
                    NumTool = EL.FunctionTools.TrouvevalLigne("T", LigneCNC)
                    ' The tags are tested in this order, so when one line carries two tags the
                    ' later test wins.
                    If LigneReal.IndexOf("(TCE") <> -1 Then
                        DataToolType(NumTool) = 0
                        TailleToolType(NumTool) = TrouveTailleTool("(TCE", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TCI") <> -1 Then
                        DataToolType(NumTool) = 1
                        TailleToolType(NumTool) = TrouveTailleTool("(TCI", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TDD") <> -1 Then
                        DataToolType(NumTool) = 2
                        TailleToolType(NumTool) = TrouveTailleTool("(TDD", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TFE") <> -1 Then
                        DataToolType(NumTool) = 3
                        TailleToolType(NumTool) = TrouveTailleTool("(TFE", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TGE") <> -1 Then
                        DataToolType(NumTool) = 4
                        TailleToolType(NumTool) = TrouveTailleTool("(TGE", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TGI") <> -1 Then
                        DataToolType(NumTool) = 5
                        TailleToolType(NumTool) = TrouveTailleTool("(TGI", LigneReal) : TrouveToolsByProgramme = True
                    End If
                    If LigneReal.IndexOf("(TFI") <> -1 Then
                        DataToolType(NumTool) = 6
                        TailleToolType(NumTool) = TrouveTailleTool("(TFI", LigneReal) : TrouveToolsByProgramme = True
                    End If
                End If
                j += 1
            Loop
        End With
        If TrouveToolsByProgramme = True Then AfficheTools()
    End Function

    Function TrouveTailleTool(ByVal TypeTool As String, ByVal ligneActual As String) As Integer
        Dim i As Integer, NumString As String, c As String, NumVal As Integer
        ligneActual = ligneActual.ToUpper
        ligneActual = Trim(ligneActual & " ")
        ' IndexOf is zero based and Mid one based, so adding 5 to the index of the four-character
        ' tag lands on the first character after it. Example: in T1M6(TCE25) the tag is at index
        ' 4, reading starts at position 9, and 25 is returned.
        i = ligneActual.IndexOf(TypeTool) + 5 : NumString = ""
        Do While i <= ligneActual.Length
            c = Mid(ligneActual, i, 1)
            If c = "1" Or c = "2" Or c = "3" Or c = "4" Or c = "5" Or c = "6" Or c = "7" Or c = "8" Or c = "9" Or c = "0" Then
                NumString = NumString & Mid(ligneActual, i, 1)
            Else
                ' A non-digit straight after the tag returns 0 rather than the default 5; only
                ' digits running to the end of the line reach the default below.
                Return Val(NumString)
            End If
            i += 1
        Loop
        NumVal = Val(NumString)
        If NumVal = 0 Then NumVal = 5
        Return NumVal
    End Function

End Module
