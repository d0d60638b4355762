' Draws the lathe view onto a Graphics surface using the scale and screen origin held by the
' CEngineLathe given to the constructor. Model points map to pixels as Origine.X + Z * zoom
' horizontally and Origine.Y - radius * zoom vertically, so larger radii are drawn higher. Each
' painter creates and disposes its own pens, brushes and fonts. The parameterless constructor
' leaves EngineLathe unset, so it must be assigned before any painter other than PaintOrigine
' runs.
Namespace FAST_CNC_Lathe
Public Class CDrawing
	Public EngineLathe As CEngineLathe
	Private Rect_Z As Integer
	Public Sub New()
	End Sub
	Public Sub New(ByVal EL As CEngineLathe)
		EngineLathe = EL
	End Sub
	''' <summary>
	''' Draws a 20-pixel circle centred on Ori with two opposite quadrants shaded; GDI+ angles run
	''' clockwise, so 0 with a -90 sweep fills the upper-right quarter and 90 with 90 the
	''' lower-left.
	''' </summary>
	Public Sub PaintOrigine(ByVal g As Graphics, ByVal Ori As System.Drawing.PointF)
		Dim aPen As New Pen(Color.Black, 1.0F)
		Dim aSolidBrush As New SolidBrush(Color.FromArgb(100, Color.Gray))
		Dim oRadius As Single = 20
		g.DrawEllipse(aPen, Ori.X - oRadius / 2, Ori.Y - oRadius / 2, oRadius, oRadius)
		g.FillPie(aSolidBrush, Ori.X - oRadius / 2, Ori.Y - oRadius / 2, oRadius, oRadius, 0, -90)
		g.FillPie(aSolidBrush, Ori.X - oRadius / 2, Ori.Y - oRadius / 2, oRadius, oRadius, 90, 90)
		aSolidBrush.Dispose()
		aPen.Dispose()
	End Sub

	''' <summary>
	''' PtMesure.X is the Z position and PtMesure.Y the radius, and the label shows twice the
	''' radius: with (10, 5) and zoom 2 a 6-pixel dot is centred at Origine plus (20, -10), labelled
	''' " Z10  X10" 16 pixels higher.
	''' </summary>
	Public Sub PaintPointCotation(ByVal g As Graphics, ByVal PtMesure As PointF)
		Dim e As Single = 3
		g.FillEllipse(Brushes.Pink, EngineLathe.Origine.X + (PtMesure.X * EngineLathe.zoom - e), EngineLathe.Origine.Y - (PtMesure.Y * EngineLathe.zoom + e), e * 2, e * 2)
		g.DrawEllipse(Pens.Black, EngineLathe.Origine.X + (PtMesure.X * EngineLathe.zoom - e), EngineLathe.Origine.Y - (PtMesure.Y * EngineLathe.zoom + e), e * 2, e * 2)
		Dim MiniFont As New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)
		Dim str As String = " Z" & Math.Round(PtMesure.X, 2).ToString & "  X" & Math.Round(PtMesure.Y * 2, 2).ToString
		g.DrawString(str, MiniFont, Brushes.Red, EngineLathe.Origine.X + PtMesure.X * EngineLathe.zoom, EngineLathe.Origine.Y - PtMesure.Y * EngineLathe.zoom - 16)
		MiniFont.Dispose()
	End Sub

	Public Sub PaintBrut(ByVal g As Graphics)
		Dim E_rect_Brut As Rectangle
		Dim aPen As New Pen(Color.Black, 1.0F)
		Dim aSolidBrush As New SolidBrush(Color.WhiteSmoke)
		' One pixel left of the smallest Z, matching the 2 pixels added to the width.
		E_rect_Brut.X = CInt(EngineLathe.Origine.X + EngineLathe.Minimum_Z * EngineLathe.zoom) - 1
		Dim Mx As Single = EngineLathe.Entitys.MaxXBrut()
		Dim Mi As Single = EngineLathe.Entitys.MinXBrut()
		Dim e As Integer = 0
		' When the minimum is positive, its rounded value is added to the width.
		If Mi > 0 Then e = CInt(Mi)
		Dim w As Single = Mx - Mi + e
		' A 2-unit margin above the largest radius; doubling h centres the rectangle on the axis,
		' so MaxYBrut 20 at zoom 2 spans Origine.Y-44 to Origine.Y+44.
		Dim h As Single = EngineLathe.Entitys.MaxYBrut() + 2
		E_rect_Brut.Y = CInt(EngineLathe.Origine.Y - h * EngineLathe.zoom)
		E_rect_Brut.Width = CInt(w * EngineLathe.zoom) + 2
		E_rect_Brut.Height = CInt(h * 2 * EngineLathe.zoom)
		g.FillRectangle(aSolidBrush, E_rect_Brut)
		g.DrawRectangle(aPen, E_rect_Brut)
		aSolidBrush.Dispose()
		aPen.Dispose()
	End Sub

	Public Sub PaintAxe(ByVal g As Graphics)
		Dim aPen As New Pen(Color.Purple, 2.0F)
		aPen.DashStyle = Drawing2D.DashStyle.DashDot
		' Runs the full drawing width at the origin's height, the line PaintBrut's rectangle is
		' centred on.
		g.DrawLine(aPen, 0, EngineLathe.Origine.Y, EngineLathe.E_Width, EngineLathe.Origine.Y)
		aPen.Dispose()
	End Sub
End Class
End Namespace
