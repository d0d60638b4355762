Imports System.Drawing.Drawing2D
Public Class PhaseDetail
    ''' <summary>
    ''' Position of this strip, passed unchanged to reorganisePhases by every mouse-move handler.
    ''' </summary>
    Public I As Integer
    ''' <summary>
    ''' Height that TimerLarg steers toward; it starts at 50.
    ''' </summary>
    Public HeightCtr As Integer = 50
    Public Phase As C_Phase

    Private Sub PhaseDetail_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ProgressG1.Width = 20
    End Sub

    Private Sub PhaseDetail_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
    End Sub
    Private Sub PhaseDetail_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        FormResize()
    End Sub

    Private Sub FormResize()
        PanelBorder.Left = 4
        PanelBorder.Top = 2
        PanelBorder.Width = Me.Width - 8
        PanelBorder.Height = Me.Height - 3

        PEcran.Top = 5
        PEcran.Height = PanelBorder.Height - 10
        ' The square is sized from the border height and right-aligned: a 200x60 control gives a
        ' 192x57 border and a 47x47 square at left 140.
        PEcran.Width = PEcran.Height
        PEcran.Left = PanelBorder.Width - PEcran.Width - 5

        LabelTool.Left = 4
        LabelTool.Top = 4

        LabelNbLignes.Left = LabelTool.Left + LabelTool.Width + 15
        LabelNbLignes.Top = LabelTool.Top

        LabelNameFonction.Left = LabelNbLignes.Left + LabelNbLignes.Width + 4
        LabelNameFonction.Top = LabelNbLignes.Top
        LabelNameFonction.Height = LabelNbLignes.Height

        LabelTime.Left = LabelNameFonction.Left + LabelNameFonction.Width + 4 
        LabelTime.Top = LabelNameFonction.Top
        LabelTime.Height = LabelNameFonction.Height

        ProgressG1.Left = LabelTool.Left
        ProgressG1.Top = LabelTool.Top + LabelTool.Height + 2
        ProgressG1.Height = 14

        LabelDetail.Left = LabelTool.Left
        LabelDetail.Top = ProgressG1.Top + ProgressG1.Height + 2
        LabelDetail.Height = PanelBorder.Height - LabelDetail.Top - 5
        ' Subtracting the border height keeps the detail text clear of the square; with the 192x57
        ' border this gives a width of 131.
        LabelDetail.Width = PanelBorder.Width - PanelBorder.Height - 4

        BtnView.Left = LabelDetail.Width - BtnView.Width
        BtnView.Top = LabelDetail.Top - BtnView.Height

    End Sub

    Private Sub PanelBorder_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PanelBorder.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub TimerLarg_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerLarg.Tick
        ' The height grows by up to 13 per tick and shrinks by 2. Going from 40 toward 50, one
        ' tick passes through 41 and 53 to end at 51, the next tick gives 49, and the next gives
        ' 50, where it stays.
        If (Me.Height < Me.HeightCtr) Then
            Me.Height = Me.Height + 1
        End If

        If (Me.Height < Me.HeightCtr) Then
            Me.Height = Me.Height + 12
        End If

        If (Me.Height > Me.HeightCtr) Then
            Me.Height = Me.Height - 2
        End If
    End Sub

    Private Sub LabelTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelTime.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub LabelNameFonction_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelNameFonction.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub LabelNbLignes_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelNbLignes.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub LabelTool_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelTool.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub LabelDetail_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LabelDetail.MouseMove
        ModuleGlobal.FMain.reorganisePhases(I)
    End Sub

    Private Sub TimerAnim_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerAnim.Tick
        If IsNothing(Phase) = False Then
            ' Adds 10 per tick while the width is under both LgG1 and 300, so it can pass LgG1 by
            ' up to 9: an LgG1 of 45 stops at 50.
            If Phase.LgG1 > 20 And ProgressG1.Width < Phase.LgG1 And ProgressG1.Width < 300 Then
                ProgressG1.Width = ProgressG1.Width + 10
            End If
        End If
    End Sub

    Private Sub LabelNameFonction_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelNameFonction.Click

    End Sub

    Private Sub BtnView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnView.Click
        Dim ViewP As New ViewProgram
        ViewP.Show()
        Dim instr As String = ""
        Dim idx As Integer
        For idx = 0 To Phase.BaseString.Count - 1
            Dim [cstr] As CString = Phase.BaseString(idx)
            instr += [cstr].ligne + vbCrLf
            ' The check runs after appending, so at most 302 lines, indexes 0 to 301, are shown.
            If idx > 300 Then Exit For
        Next idx
        ' The text must be set before PrepareColor, which colours a copy of it.
        ViewP.progaffich.Text = instr
        ViewP.PrepareColor()
    End Sub
End Class
