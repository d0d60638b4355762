Imports SIMUL_CNC.FAST_CNC_Milling

Namespace SIMUL_CNC
''' <summary>
''' The 3D milling window (machine type 4): CEngineMilling computes the path, TimerTraject walks
''' it, and CDrawing3D draws the program and the tool in perspective.
''' </summary>
Public Class Fraisage_3D
    Inherits Form

    Friend WithEvents TimerTraject As New Timer With {.Interval = 40}
    Public ProgText As String = ""
    Public EngineMilling As CEngineMilling

    ''' <summary>
    ''' The animation interval in ms, set by the feed dial.
    ''' </summary>
    Public Property valInterval As Integer
        Get
            Return TimerTraject.Interval
        End Get
        Set(ByVal value As Integer)
            TimerTraject.Interval = value
        End Set
    End Property

    Public Sub New()
        BackColor = Color.White
        DoubleBuffered = True
        Size = New Size(800, 600)
    End Sub

    ''' <summary>
    ''' Computes the path of the file at path, or of ProgText when path is empty, and starts the walk.
    ''' </summary>
    Public Sub START(ByVal path As String)
        Dim source As String = ProgText
        If path <> "" Then source = IO.File.ReadAllText(path)
        EngineMilling = New CEngineMilling(source, ClientSize.Width, ClientSize.Height, 10)
        EngineMilling.mode3D = True
        EngineMilling.ServiceDrawing3D.Rotation(New FAST_CNC_Milling.Point3D(EngineMilling.ServiceDrawing3D.RotationVal, 0, 0))
        EngineMilling.Ecran_Recadre()
        EngineMilling.TrajectEvol = 0
        TimerTraject.Enabled = True
    End Sub

    ''' <summary>
    ''' One point per tick; TrajectEvol is -1 once the path is done, and the demo program list
    ''' opens as after a 2D run. In step mode each tick waits for the next step.
    ''' </summary>
    Private Sub TimerTraject_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles TimerTraject.Tick
        EngineMilling.TrajectEvol += EngineMilling.Vitesse
        If EngineMilling.TrajectEvol >= EngineMilling.TrajectInt Then
            EngineMilling.TrajectEvol = -1
            TimerTraject.Enabled = False
            FormG.obtienlicencepub()
        Else
            FormG.lignencours.Text = EngineMilling.SessionProg.LigneCNC(EngineMilling.TrajectNumLigne(EngineMilling.TrajectEvol))
            If FormG.STEPbySTEP Then TimerTraject.Enabled = False
        End If
        Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)
        If EngineMilling Is Nothing Then Exit Sub
        EngineMilling.ServiceDrawing3D.Ecran_Paint3D(e.Graphics, EngineMilling.origine)
        EngineMilling.ServiceDrawing3D.Tool_Paint3D(e.Graphics, EngineMilling.origine)
    End Sub

    ''' <summary>
    ''' A drag turns the view: RotationVal is the rotation at mouse down plus the drag's X.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        MyBase.OnMouseDown(e)
        If EngineMilling Is Nothing Then Exit Sub
        EngineMilling.ServiceDrawing3D.IsMouve = True
        EngineMilling.ServiceDrawing3D.MemPoint = e.Location
        EngineMilling.ServiceDrawing3D.MemRotationVal = EngineMilling.ServiceDrawing3D.RotationVal
    End Sub

    Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
        MyBase.OnMouseMove(e)
        If EngineMilling Is Nothing OrElse Not EngineMilling.ServiceDrawing3D.IsMouve Then Exit Sub
        With EngineMilling.ServiceDrawing3D
            .RotationVal = .MemRotationVal + e.X - .MemPoint.X
            .Rotation(New FAST_CNC_Milling.Point3D(.RotationVal, 0, 0))
        End With
        Invalidate()
    End Sub

    Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If EngineMilling IsNot Nothing Then EngineMilling.ServiceDrawing3D.IsMouve = False
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        TimerTraject.Dispose()
        MyBase.OnFormClosed(e)
    End Sub
End Class
End Namespace
