' Renders the milling workpiece and the current tool position as a perspective wireframe with
' GDI+. Rotation turns three angles in degrees into a 3x3 matrix stored in Matrice. Return2DPoint
' multiplies each model point by that matrix, divides by depth and offsets the result by the
' engine's origin. Ecran_Paint3D walks the engine's entity list, drawing segments and sampled
' arcs, while Tool_Paint3D draws the tool at the current trajectory step as a ring, or as a
' cylinder in 3D mode. Rotation must run before any projection, because until then Matrice holds
' zeros and every point collapses onto the origin.
Imports System.Math
Namespace SIMUL_CNC.FAST_CNC_Milling
Public Class CDrawing3D
    Public EngineMilling As CEngineMilling
    'CoordSystem Origin
    Public X0, Y0, Z0 As Integer
    ''' <summary>
    ''' Perspective scale: the projected offset is the coordinate times Distance over (depth + 200),
    ''' so at depth 0 a point 10 units off the axis lands 20 pixels from the origin.
    ''' </summary>
    Public Distance As Integer = 400
    Public RotationVal As Integer = 60
    Public IsMouve As Boolean = False
    Public MemRotationVal As Integer = 60
    Public MemPoint As Point
    ''' <summary>
    ''' Filled by Rotation; Return2DPoint reads it with the first index as the input axis and the
    ''' second as the output axis.
    ''' </summary>
    Public Matrice(2, 2) As Double
    Public Recadre3D As Boolean = True
    Public Sens As Integer = 0
    Public Sens2 As Integer = 0
    Public NbRecadre As Integer = 0
    Sub New()
    End Sub
    ''' <summary>
    ''' Every drawing method dereferences EngineMilling, so an instance built with the parameterless
    ''' constructor needs this field assigned before any paint or projection call.
    ''' </summary>
    Sub New(ByVal EL As CEngineMilling)
        'Initialize EngineMilling
        EngineMilling = EL
    End Sub
    ''' <summary>
    ''' p.X, p.Y and p.Z are angles in degrees; with all three at 0 the matrix is the identity, so
    ''' projection becomes pure perspective.
    ''' </summary>
    Public Sub Rotation(ByVal p As Point3D)
        Dim a = p.X
        Dim b = p.Y
        Dim c = p.Z
        Dim radians As Double = PI / 180
        a *= (radians)
        b *= (radians)
        c *= (radians)
        'Source : Programming in 3 dimension
        Matrice(0, 0) = Cos(c) * Cos(b)
        Matrice(1, 0) = Sin(c) * Cos(b)
        Matrice(2, 0) = -Sin(b)
        Matrice(0, 1) = Cos(c) * Sin(b) * Sin(a) - Sin(c) * Cos(a)
        Matrice(1, 1) = Sin(c) * Sin(b) * Sin(a) + Cos(a) * Cos(c)
        Matrice(2, 1) = Sin(a) * Cos(b)
        Matrice(0, 2) = Cos(c) * Sin(b) * Cos(a) + Sin(c) * Sin(a)
        Matrice(1, 2) = Sin(c) * Sin(b) * Cos(a) - Cos(c) * Sin(a)
        Matrice(2, 2) = Cos(a) * Cos(b)
    End Sub
    ''' <summary>
    ''' X0 and Y0 are refreshed from the engine on each call, so an origin change takes effect on
    ''' the next point. With the identity matrix and Distance 400, (10, 5, 0) gives X0 + 10*400/200
    ''' = X0 + 20 and Y0 + 10; at depth 200 the same point shrinks to X0 + 10.
    ''' </summary>
    Public Function Return2DPoint(ByVal p As Point3D) As PointF
        X0 = EngineMilling.X0
        Y0 = EngineMilling.Y0
        Dim p2 As New Point3D(0.0, 0.0, 0.0)
        'p2 = Matrice x P3D
        p2.X = Matrice(0, 0) * p.X + Matrice(1, 0) * p.Y + Matrice(2, 0) * p.Z
        p2.Y = Matrice(0, 1) * p.X + Matrice(1, 1) * p.Y + Matrice(2, 1) * p.Z
        p2.Z = Matrice(0, 2) * p.X + Matrice(1, 2) * p.Y + Matrice(2, 2) * p.Z
        Dim p3 As New PointF()
        p3.X = CSng(p2.X * Distance / (p2.Z + 200) + X0)
        p3.Y = CSng(p2.Y * Distance / (p2.Z + 200) + Y0)
        Return p3
    End Function
    Public Sub Ecran_Paint3D(ByVal g As Graphics, ByVal orig As PointF)
        'Draw whole workpiece on screen
        Dim ex As Exception
        ' When the engine has no entity list, nothing is drawn and the origin fields keep their
        ' previous values.
        If Not (EngineMilling.Entitys Is Nothing) Then
            X0 = EngineMilling.X0
            Y0 = EngineMilling.Y0
            Z0 = EngineMilling.Z0
            Dim i As Integer = 0
            Dim E As CEntityF
            For i = 0 To EngineMilling.Entitys.Count - 1
                E = EngineMilling.Entitys(i)
                ' TypeGeo 1 is a straight segment between (X, Y, Z) and (X1, Y1, Z1); an exception
                ' for one entity is swallowed so the rest of the list still draws.
                If E.TypeGeo = 1 Then
                    Try
                        'Draw simple segment
                        Dim ScreenPos As PointF
                        Dim ScreenPos2 As PointF
                        ' Y and Z are negated so model Y up becomes screen Y down; in 2D mode
                        ' depth is forced to 0, giving a flat view under the current rotation.
                        If EngineMilling.mode3D Then
                            ScreenPos = Return2DPoint(New Point3D(E.X, E.Y * -1, E.Z * -1))
                            ScreenPos2 = Return2DPoint(New Point3D(E.X1, E.Y1 * -1, E.Z1 * -1))
                        Else
                            ScreenPos = Return2DPoint(New Point3D(E.X, E.Y * -1, 0.0))
                            ScreenPos2 = Return2DPoint(New Point3D(E.X1, E.Y1 * -1, 0.0))
                        End If
                        Using p As New Pen(E.ColorTrait)
                            ' G0 moves are dashed to set them apart from the other moves.
                            If E.G2G3 = "G0" Then
                                p.DashStyle = Drawing.Drawing2D.DashStyle.Dash
                            End If
                            g.DrawLine(p, ScreenPos, ScreenPos2)
                        End Using
                        ' The projected endpoints are stored on the entity and overwritten on
                        ' every repaint.
                        E.Xscreen1 = ScreenPos.X
                        E.Yscreen1 = ScreenPos.Y
                        E.Xscreen2 = ScreenPos2.X
                        E.Yscreen2 = ScreenPos2.Y
                    Catch ex
                    End Try
                End If


                ' TypeGeo 3 is drawn as a polyline through the 30 points returned by the entity's
                ' indexer, all at the entity's Z, or 0 in 2D mode; Z1 is not used here.
                If E.TypeGeo = 3 Then
                    Try
                        Dim Z As Single = E.Z * -1
                        If EngineMilling.mode3D = False Then
                            Z = 0
                        End If
                        'Draw arc
                        Dim X, X1, Y, Y1, NewX, NewY As Single
                        X = E.Extrem1.X
                        Y = E.Extrem1.Y
                        X1 = 0
                        Y1 = 0
                        Dim j As Integer = 0
                        ' The first pass (j = 30) only records a start point, so lines run from
                        ' E(30) to E(29) down to E(2) to E(1), giving 29 segments, then one more
                        ' below to Extrem1.
                        For j = 30 To 1 Step -1
                            Dim Pos As PointF = E(j)
                            X1 = Pos.X
                            Y1 = Pos.Y
                            If Not (j = 30) Then
                                Dim ScreenPos As PointF = Return2DPoint(New Point3D(X, Y * -1, Z))
                                Dim ScreenPos2 As PointF = Return2DPoint(New Point3D(X1, Y1 * -1, Z))
                                Using arcPen As New Pen(E.ColorTrait)
                                    g.DrawLine(arcPen, ScreenPos, ScreenPos2)
                                End Using
                            End If
                            X = X1
                            Y = Y1
                        Next j

                        'Draw last line from intermediate point to end point
                        X1 = E.Extrem1.X
                        Y1 = E.Extrem1.Y
                        Dim ScreenPos3 As PointF = Return2DPoint(New Point3D(X, Y * -1, Z))
                        Dim ScreenPos4 As PointF = Return2DPoint(New Point3D(X1, Y1 * -1, Z))
                        Using endPen As New Pen(E.ColorTrait)
                            g.DrawLine(endPen, ScreenPos3, ScreenPos4)
                        End Using
                    Catch ex
                    End Try
                End If
            Next
        End If
    End Sub

    Public Sub Tool_Paint3D(ByVal g As Graphics, ByVal orig As PointF)
        ' A negative TrajectEvol means there is no current trajectory step, so nothing is drawn.
        If EngineMilling.TrajectEvol < 0 Then Exit Sub
        Dim ex As Exception
        X0 = EngineMilling.X0
        Y0 = EngineMilling.Y0
        Z0 = EngineMilling.Z0
        Dim TraejctPoint As PointF = EngineMilling.Traject(EngineMilling.TrajectEvol)
        ' A temporary arc entity centred on the trajectory point exists only to produce the tool
        ' outline points through its indexer.
        Dim E As CEntityF = New CEntityF(3)
        E.X = TraejctPoint.X
        E.Y = TraejctPoint.Y
        ' The radius defaults to 2 and stays 2 if the tool size lookup throws.
        E.RAYON = 2
        Try
            E.RAYON = FackTools.TailleToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
        Catch ex
        End Try
        E.AngelDep = 0
        E.AngelEcart = 350
        Dim p As Pen = New Pen(System.Drawing.Color.Red)
        ' Tool type 0 gives red and 1 gives green; any other value, or a failed lookup, keeps the
        ' initial red pen.
        Dim typetool As Integer = 0
        Try
            typetool = FackTools.DataToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
        Catch ex
        End Try
        Select Case typetool
            Case 0
                p.Dispose()
                p = New Pen(System.Drawing.Color.Red)
            Case 1
                p.Dispose()
                p = New Pen(System.Drawing.Color.Green)
        End Select

        Dim X, Y, NewX, NewY, X1, Y1 As Single
        X = E.Extrem1.X
        Y = E.Extrem1.Y
        X1 = 0
        Y1 = 0
        Dim j As Integer = 30
        Dim pass As Boolean = False
        ' Trajectory Z is negated like entity Z so the tool sits at the same depth as the
        ' workpiece drawing; in 2D mode it is flattened to 0.
        Dim ZTraject As Single = EngineMilling.TrajectZ(EngineMilling.TrajectEvol) * -1
        If EngineMilling.mode3D = False Then
            ZTraject = 0
        End If

        ' Unlike the arc loop in Ecran_Paint3D, this draws on every step, so the first segment
        ' joins Extrem1 to E(30).
        While (j > 0)
            Dim Pos As PointF = E(j)
            X1 = Pos.X
            Y1 = Pos.Y
            Dim ScreenPos As PointF = Return2DPoint(New Point3D(X, Y * -1, ZTraject))
            Dim ScreenPos2 As PointF = Return2DPoint(New Point3D(X1, Y1 * -1, ZTraject))
            g.DrawLine(p, ScreenPos, ScreenPos2) 'Low


            ' In 3D mode a second ring is drawn at drawn Z minus 20, which is machine Z plus 20.
            ' The pass flag alternates, so vertical edges appear at j = 30, 28, ..., 2, giving 15
            ' edges that outline a cylinder.
            If EngineMilling.mode3D Then
                If pass = False Then
                    Dim ScreenPos0 As PointF = Return2DPoint(New Point3D(X, Y * -1, ZTraject))
                    Dim ScreenPos01 As PointF = Return2DPoint(New Point3D(X, Y * -1, ZTraject - 20))
                    g.DrawLine(p, ScreenPos0, ScreenPos01)
                    pass = True
                Else
                    pass = False
                End If
                ScreenPos = Return2DPoint(New Point3D(X, Y * -1, ZTraject - 20))
                ScreenPos2 = Return2DPoint(New Point3D(X1, Y1 * -1, ZTraject - 20))
                g.DrawLine(p, ScreenPos, ScreenPos2) 'Hight
            End If
            X = X1
            Y = Y1
            j -= 1
        End While
        ' The closing segment back to Extrem1 is drawn on the lower ring only.
        X1 = E.Extrem1.X
        Y1 = E.Extrem1.Y
        Dim ScreenPos3 As PointF = Return2DPoint(New Point3D(X, Y * -1, ZTraject))
        Dim ScreenPos4 As PointF = Return2DPoint(New Point3D(X1, Y1 * -1, ZTraject))
        g.DrawLine(p, ScreenPos3, ScreenPos4)
        p.Dispose()
    End Sub
End Class

End Namespace
