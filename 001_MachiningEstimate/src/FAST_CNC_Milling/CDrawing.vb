' Draws 2D milling overlays with GDI+: a shaded origin marker and the tool's current position
' along EngineMilling's trajectory.
Imports MachiningEstimate.FAST_CNC_Lathe



Namespace FAST_CNC_Milling
Public Class CDrawing

    Public EngineMilling As CEngineMilling

    Public Sub New()

    End Sub

    Public Sub New(ByVal EL As CEngineMilling)
        EngineMilling = EL
    End Sub

    'draw a origin define with the two coordinate
    Public Sub PaintOrigine(ByVal g As System.Drawing.Graphics, ByVal Origine As System.Drawing.PointF)

        ' A 20-pixel circle is centred on the origin, and two opposite quarters are filled in
        ' translucent gray (alpha 100): 0 back to -90 degrees, and 90 to 180.
        Dim p As New Pen(Color.Black, 1)
        Dim b As New SolidBrush(Color.FromArgb(100, Color.Gray))

        Dim taille As Single = 20
        g.DrawEllipse(p, Origine.X - (taille / 2), Origine.Y - (taille / 2), taille, taille)
        g.FillPie(b, Origine.X - (taille / 2), Origine.Y - (taille / 2), taille, taille, 0, -90)
        g.FillPie(b, Origine.X - (taille / 2), Origine.Y - (taille / 2), taille, taille, 90, 90)
        p.Dispose()
        b.Dispose()
    End Sub

    Public Sub PaintTool(ByVal g As System.Drawing.Graphics, ByVal Origine As System.Drawing.PointF, ByVal zoom As Single)
        ' A TrajectEvol of -1 means there is no position yet; otherwise it indexes Traject.
        If EngineMilling.TrajectEvol = -1 Then Exit Sub
        Dim taille As Single = 2
        Dim clr As Pen = New System.Drawing.Pen(Color.Red)

        ' Coordinates are scaled by zoom, and Y is subtracted so that positive Y goes up. Shifting
        ' the corner by taille centres the 4-pixel circle on the point.
        g.DrawEllipse(clr, Origine.X + (EngineMilling.Traject(EngineMilling.TrajectEvol).X * zoom - taille), Origine.Y - (EngineMilling.Traject(EngineMilling.TrajectEvol).Y * zoom + taille), taille * 2, taille * 2)
        clr.Dispose()

    End Sub

End Class
End Namespace
