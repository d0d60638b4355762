' Draws two GDI+ overlays: a quartered origin mark, and a small red circle at the milling engine's
' current trajectory point. PaintTool reads that point from EngineMilling, so the field must be
' set first.
Namespace SIMUL_CNC.HEIDENHAIN_CNC
Public Class CDrawing
#Region "<PROPRIETES>"

    Public EngineMilling As CEngineMillingHeidenhain
#End Region
#Region "<SUB>"
    Public Sub New()

    End Sub
    Public Sub New(ByVal EL As CEngineMillingHeidenhain)
        EngineMilling = EL
    End Sub
    Public Sub PaintOrigine(ByVal g As Graphics, ByVal Origine As PointF)

        Dim PenTrait As New Pen(Color.Black, 1)

        Dim Brosse As New SolidBrush(Color.FromArgb(100, Color.Gray))
        Dim taille As Single = 20
        g.DrawEllipse(PenTrait, Origine.X - taille / 2, Origine.Y - taille / 2, taille, taille)
     
        ' Two opposite quarters are filled, giving a checkered origin mark 20 pixels across.
        g.FillPie(Brosse, Origine.X - taille / 2, Origine.Y - taille / 2, taille, taille, 0, -90)
        g.FillPie(Brosse, Origine.X - taille / 2, Origine.Y - taille / 2, taille, taille, 90, 90)
        Brosse.Dispose()
        PenTrait.Dispose()
    End Sub
    Public Sub PaintTool(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
        ' A TrajectEvol of -1 means there is no current point, so nothing is drawn.
        If EngineMilling.TrajectEvol = -1 Then Exit Sub
        Dim TailleCroix As Single = 2
        Dim PenAxeZ As New Pen(Color.Red, 1)
        ' Y is subtracted because screen Y grows downward; the 4-pixel circle is centred on the
        ' scaled point.
        g.DrawEllipse(PenAxeZ, Origine.X + (EngineMilling.Traject(EngineMilling.TrajectEvol).X * zoom - TailleCroix), Origine.Y - (EngineMilling.Traject(EngineMilling.TrajectEvol).Y * zoom + TailleCroix), TailleCroix * 2, TailleCroix * 2)
        PenAxeZ.Dispose()
    End Sub

#End Region
End Class
End Namespace
