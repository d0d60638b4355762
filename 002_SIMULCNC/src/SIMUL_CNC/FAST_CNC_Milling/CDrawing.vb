' Draws two overlay markers for the milling view: the coordinate origin, and the tool at the
' current index TrajectEvol of the engine's Traject list. A TrajectEvol of -1 draws no tool.
Imports System.Drawing
Namespace SIMUL_CNC.FAST_CNC_Milling
    Public Class CDrawing
        Public EngineMilling As CEngineMilling

        Public Sub New()

        End Sub
        Public Sub New(ByVal EL As CEngineMilling)
            EngineMilling = EL
        End Sub
        Public Sub PaintOrigine(ByVal g As Graphics, ByVal Origine As PointF)
            Dim pen As New Pen(System.Drawing.Color.Black, 1)
            Dim Brosh As New SolidBrush(Color.FromArgb(100, Color.Gray))
            Dim size As Single = 20
            g.DrawEllipse(pen, Origine.X - (size / 2), Origine.Y - (size / 2), size, size)
            ' A sweep of -90 from 0 and a sweep of 90 from 90 shade two opposite quadrants, upper
            ' right and lower left on screen, in translucent gray.
            g.FillPie(Brosh, Origine.X - (size / 2), Origine.Y - (size / 2), size, size, 0, -90)
            g.FillPie(Brosh, Origine.X - (size / 2), Origine.Y - (size / 2), size, size, 90, 90)
            pen.Dispose()
            Brosh.Dispose()
        End Sub
        Public Sub PaintTool(ByVal g As Graphics, ByVal Origine As PointF, ByVal zoom As Single)
            If EngineMilling.TrajectEvol = -1 Then Exit Sub
            Dim rayon As Single = 2
            Dim pen As New Pen(System.Drawing.Color.Red, 1)
            ' World Y is flipped to point up. Example: origin (100, 200), point (10, 5), zoom 2
            ' give a 4-pixel box at (118, 188) centred on (120, 190); the radius is not scaled by
            ' zoom.
            g.DrawEllipse(pen, Origine.X + ((EngineMilling.Traject(EngineMilling.TrajectEvol).X * zoom) - rayon), Origine.Y - ((EngineMilling.Traject(EngineMilling.TrajectEvol).Y * zoom) + rayon), rayon * 2, rayon * 2)
            pen.Dispose()
        End Sub

    End Class

End Namespace
