' Keeps the visible drawing area as a shared world-space rectangle. The Effectue_ routines
' re-centre it on a point at 90% or 110% of the current view, and zoom_normal turns it into the
' form's scale, origin and scroll positions.
Imports System.Drawing.Drawing2D
Imports System

Namespace SIMUL_CNC
Module as_zoom
    Public RectangleZoom As RectangleF
  
    Sub zoom_normal(ByVal ptsEcran As PointF, ByVal fe As Formdessin)
        Dim surfaceReference As Single
        ' Only the width sets the scale: 800 pixels over a 360-unit-wide rectangle gives about
        ' 2.22.
        surfaceReference = (fe.Dessin_image.Width) / RectangleZoom.Width
        fe.zoom = surfaceReference
        fe.origine.Left = CInt(RectangleZoom.X * surfaceReference * -1)
        fe.origine.Top = CInt((RectangleZoom.Height + RectangleZoom.Y) * surfaceReference)
        Try
            ' Setting a scroll bar value outside its range throws; the error is ignored so the
            ' redraw still runs.
            fe.HScrollBar1.Value = fe.origine.Left
            fe.VScrollBar1.Value = fe.origine.Top
        Catch ex As Exception
        End Try

        fe.Dessin_image.Refresh()
    End Sub

    Sub Effectue_zoom_normal(ByVal ptsEcran As PointF, ByVal fe As Formdessin)
        Dim surfaceReference As Single
        Dim surfaceReference2 As Single
        surfaceReference = (fe.Dessin_image.Width) / fe.zoom
        surfaceReference2 = (fe.Dessin_image.Height) / fe.zoom
        ' Visible size is pixels divided by scale, shrunk by 10%: 800/2 = 400 becomes 360, so
        ' centring on X=100 gives X=-80.
        surfaceReference = surfaceReference * 0.9
        surfaceReference2 = surfaceReference2 * 0.9
        RectangleZoom.X = ptsEcran.X - surfaceReference / 2
        RectangleZoom.Y = ptsEcran.Y - surfaceReference2 / 2
        RectangleZoom.Y = RectangleZoom.Y
        RectangleZoom.Width = surfaceReference
        RectangleZoom.Height = surfaceReference2
        fe.Refresh()
    End Sub
    Sub Effectue_zoom_global(ByVal ptsEcran As PointF, ByVal fe As Formdessin)
        Dim surfaceReference As Single
        Dim surfaceReference2 As Single
        surfaceReference = (fe.Dessin_image.Width) / fe.zoom
        surfaceReference2 = (fe.Dessin_image.Height) / fe.zoom
        ' Growing the view by 10% instead zooms out.
        surfaceReference = surfaceReference * 1.1
        surfaceReference2 = surfaceReference2 * 1.1
        RectangleZoom.X = ptsEcran.X - surfaceReference / 2
        RectangleZoom.Y = ptsEcran.Y - surfaceReference2 / 2
        RectangleZoom.Y = RectangleZoom.Y
        RectangleZoom.Width = surfaceReference
        RectangleZoom.Height = surfaceReference2
        fe.Refresh()
    End Sub

End Module
End Namespace
