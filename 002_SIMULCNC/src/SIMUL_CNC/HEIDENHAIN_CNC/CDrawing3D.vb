' Draws the milling engine's toolpath entities and its current tool on a Graphics surface in a
' simple perspective view. Rotation turns three angles in degrees into the 3x3 matrix held in
' Matrice. Return2DPoint uses that shared matrix and the engine's X0/Y0 origin to map each 3D
' point to screen coordinates, so Rotation must run before any painting. Ecran_Paint3D walks the
' engine's entity list and draws straight moves and 30-point outlines, while Tool_Paint3D draws
' the tool at the current trajectory index. In both, the engine's mode3D flag decides whether
' depths are kept or flattened to zero.
Namespace SIMUL_CNC.HEIDENHAIN_CNC
    Public Class CDrawing3D
        ''' <summary>
        ''' Source of the origin, entity list, trajectory arrays and mode3D flag read by every
        ''' projection and drawing method.
        ''' </summary>
        Public EngineMilling As CEngineMillingHeidenhain
        Public X0 As Integer, Y0 As Integer, Z0 As Integer
        ''' <summary>
        ''' Perspective scale in Return2DPoint; a larger value enlarges the picture relative to the
        ''' fixed depth offset of 200.
        ''' </summary>
        Public Distance As Integer = 400
        Public RotationVal As Integer = 60
        ' Déplacement de rotation du point 
        Public IsMouve As Boolean = False
        Public MemRotationVal As Integer = 60
        Public MemPoint As Point
        ' Matrice de rotation
        Public Matrice(2, 2) As Double
        Public Recadre3D As Boolean = True
        Public Sens As Integer = 0 ' Sens du recadrage 3D
        Public Sens2 As Integer = 0 ' Sens 2 du recadrage 3D
        Public NbRecadre As Integer = 0
        ''' <summary>
        ''' Leaves EngineMilling unset, so it must be assigned before projecting or painting,
        ''' because those methods read the engine's origin.
        ''' </summary>
        Public Sub New()
        End Sub


        Public Sub New(ByVal EL As CEngineMillingHeidenhain)
            EngineMilling = EL
        End Sub


        ' Appel au préalable de rotation 
        Public Sub Rotation(ByVal p As Point3D)
            ' Angles are in degrees about X (A), Y (B) and Z (C); the entries form
            ' Rz(C)·Ry(B)·Rx(A), with the first index as the row.
            Dim A As Double = p.X
            Dim B As Double = p.Y
            Dim C As Double = p.Z
            Dim ToRad As Double = Math.PI / 180
            A = A * ToRad
            B = B * ToRad
            C = C * ToRad

            Matrice(0, 0) = Math.Cos(C) * Math.Cos(B)
            Matrice(1, 0) = Math.Sin(C) * Math.Cos(B)
            Matrice(2, 0) = -Math.Sin(B)
            Matrice(0, 1) = (Math.Cos(C) * Math.Sin(B) * Math.Sin(A)) - (Math.Sin(C) * Math.Cos(A))
            Matrice(1, 1) = (Math.Sin(C) * Math.Sin(B) * Math.Sin(A)) + (Math.Cos(A) * Math.Cos(C))
            Matrice(2, 1) = Math.Sin(A) * Math.Cos(B)
            Matrice(0, 2) = (Math.Cos(C) * Math.Sin(B) * Math.Cos(A)) + (Math.Sin(C) * Math.Sin(A))
            Matrice(1, 2) = (Math.Sin(C) * Math.Sin(B) * Math.Cos(A)) - (Math.Cos(C) * Math.Sin(A))
            Matrice(2, 2) = Math.Cos(A) * Math.Cos(B)
        End Sub

        Public Function Return2DPoint(ByVal p As Point3D) As PointF
            ' The origin is refreshed from the engine on every call, so moving the engine's origin
            ' pans the view without further setup.
            X0 = EngineMilling.X0 : Y0 = EngineMilling.Y0
            Dim Retp As New Point3D(0, 0, 0)

            ' Each output takes a column of Matrice, so the point is multiplied by the transposed
            ' matrix, which is the inverse rotation.
            Retp.X = Matrice(0, 0) * p.X + Matrice(1, 0) * p.Y + Matrice(2, 0) * p.Z
            Retp.Y = Matrice(0, 1) * p.X + Matrice(1, 1) * p.Y + Matrice(2, 1) * p.Z
            Retp.Z = Matrice(0, 2) * p.X + Matrice(1, 2) * p.Y + Matrice(2, 2) * p.Z

            Dim c As New PointF

            ' Perspective divide: with zero angles and Distance 400, point (100, 50, 0) gives
            ' 100*400/200 = 200 and 50*400/200 = 100, which are then shifted by X0 and Y0; a
            ' larger rotated Z pulls points toward the origin.
            c.X = (Retp.X * Distance) / (Retp.Z + 200) + X0
            c.Y = (Retp.Y * Distance) / (Retp.Z + 200) + Y0
            Return c

        End Function
        '===========================================================================================
        '   Affichage écran de la machine PAINT 3D
        '===========================================================================================
        Sub Ecran_Paint3D(ByVal g As Graphics, ByVal orig As PointF)

            ' No entity list means nothing to draw.
            If EngineMilling.Entitys Is Nothing = True Then Exit Sub
            X0 = EngineMilling.X0
            Y0 = EngineMilling.Y0
            Z0 = EngineMilling.Z0

            For i As Integer = 0 To EngineMilling.Entitys.Count - 1
                Dim e As CEntityF = CType(EngineMilling.Entitys(i), CEntityF)

                ' A straight move from (X, Y, Z) to (X1, Y1, Z1); Y and Z are negated before
                ' projection, and in 2D mode Z is forced to 0 so the path lies in one plane.
                If e.TypeGeo = 1 Then
                    ' An exception on one entity is swallowed, so the remaining entities still
                    ' draw.
                    Try
                        Dim o1 As PointF
                        Dim o2 As PointF
                        If EngineMilling.mode3D = True Then
                            o1 = Return2DPoint(New Point3D(e.X, e.Y * -1, e.Z * -1))
                            o2 = Return2DPoint(New Point3D(e.X1, e.Y1 * -1, e.Z1 * -1))
                        Else
                            o1 = Return2DPoint(New Point3D(e.X, e.Y * -1, 0))
                            o2 = Return2DPoint(New Point3D(e.X1, e.Y1 * -1, 0))
                        End If

                        Using p As Pen = New Pen(e.ColorTrait)

                            ' Rapid G0 moves are drawn dashed, and all other moves solid.
                            If e.G2G3 = "G0" Then
                                p.DashStyle = Drawing2D.DashStyle.Dash
                            End If
                            g.DrawLine(p, o1, o2)
                        End Using


                        ' Stores the projected endpoints on the entity itself; they are
                        ' overwritten on each paint.
                        e.Xscreen1 = o1.X : e.Yscreen1 = o1.Y : e.Xscreen2 = o2.X : e.Yscreen2 = o2.Y

                    Catch ex As Exception
                    End Try

                End If
                ' A closed outline sampled through the entity's indexer at indices 30 down to 1.
                If e.TypeGeo = 3 Then
                    Try
                        Dim z As Single = e.Z * -1
                        If EngineMilling.mode3D = False Then z = 0
                        Dim xa As Single = e.Extrem1.X
                        Dim ya As Single = e.Extrem1.Y
                        Dim xc As Single = 0
                        Dim yc As Single = 0
                        For n As Integer = 30 To 1 Step -1
                            xc = e(n).X
                            yc = e(n).Y
                            ' At n = 30 only the start point is taken, so the segments run
                            ' e(30)→e(29) … e(2)→e(1), 29 lines in all.
                            If n <> 30 Then
                                Dim p1 As PointF = Return2DPoint(New Point3D(xa, ya * -1, z))
                                Dim p2 As PointF = Return2DPoint(New Point3D(xc, yc * -1, z))

                                Using ap As Pen = New Pen(e.ColorTrait)
                                    g.DrawLine(ap, p1, p2)
                                End Using
                            End If
                            xa = xc
                            ya = yc
                        Next
                        ' The closing segment runs from e(1) back to Extrem1.
                        xc = e.Extrem1.X
                        yc = e.Extrem1.Y

                        Dim p11 As PointF = Return2DPoint(New Point3D(xa, ya * -1, z))
                        Dim p22 As PointF = Return2DPoint(New Point3D(xc, yc * -1, z))

                        Using ap As Pen = New Pen(e.ColorTrait)
                            g.DrawLine(ap, p11, p22)
                        End Using


                    Catch ex As Exception

                    End Try

                End If
            Next
        End Sub
        '==========================================================================================
        '   Tracer de l'outil en ecran 3D
        '==========================================================================================
        Sub Tool_Paint3D(ByVal g As Graphics, ByVal orig As PointF)
            ' A negative index means there is no current trajectory position, so no tool is drawn.
            If EngineMilling.TrajectEvol < 0 Then Exit Sub


            X0 = EngineMilling.X0
            Y0 = EngineMilling.Y0
            Z0 = EngineMilling.Z0
            Dim p1 As PointF = EngineMilling.Traject(EngineMilling.TrajectEvol)
            ' A temporary type-3 entity centred on the current trajectory point, whose sample
            ' points trace the tool's outline.
            Dim el As New CEntityF(3)
            el.X = p1.X
            el.Y = p1.Y
            el.Rayon = 2
            Try
                ' If the size lookup throws, the radius stays at 2.
                el.Rayon = FackTools.TailleToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
            Catch ex As Exception

            End Try

            el.AngelDep = 0
            el.AngelEcart = 350

            Dim p As Pen = New Pen(Color.Red)
            Dim typ As Integer = 0
            Try
                typ = FackTools.DataToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
            Catch ex As Exception
            End Try
            ' Tool type 1 draws green; type 0 and any other value draw red.
            Select Case typ
                Case 0
                    p.Dispose()
                    p = New Pen(Color.Red)
                Case 1
                    p.Dispose()
                    p = New Pen(Color.Green)
            End Select

            Dim xa As Single = el.Extrem1.X
            Dim ya As Single = el.Extrem1.Y
            Dim xc As Single = 0
            Dim yc As Single = 0
            Dim ipt As Integer = 30
            Dim ini As Boolean = False


            ' Depth comes from TrajectZ at the same index and is negated like entity Z.
            Dim z As Single = EngineMilling.TrajectZ(EngineMilling.TrajectEvol) * -1
            If EngineMilling.mode3D = False Then
                z = 0
            End If

            ' Unlike Ecran_Paint3D, the first pass also draws Extrem1→el(30), giving 30 segments
            ' before the closing one.
            While (ipt > 0)

                xc = el(ipt).X
                yc = el(ipt).Y

                Dim p11 As PointF = Return2DPoint(New Point3D(xa, ya * -1, z))
                Dim p22 As PointF = Return2DPoint(New Point3D(xc, yc * -1, z))

                g.DrawLine(p, p11, p22)

                ' In 3D a second outline is drawn offset by -20 in Z to show the tool's height.
                If EngineMilling.mode3D = True Then

                    ' ini flips on each pass, so the vertical connector is drawn on passes 1, 3 …
                    ' 29, which makes 15 of the 30.
                    If ini = False Then

                        'Trace de la petite droite du debut 
                        Dim p12 As PointF = Return2DPoint(New Point3D(xa, ya * -1, z))
                        Dim p12v As PointF = Return2DPoint(New Point3D(xa, ya * -1, z - 20))
                        g.DrawLine(p, p12, p12v)
                        ini = True
                    Else
                        ini = False
                    End If

                    p11 = Return2DPoint(New Point3D(xa, ya * -1, z - 20))
                    p22 = Return2DPoint(New Point3D(xc, yc * -1, z - 20))
                    g.DrawLine(p, p11, p22)
                End If
                xa = xc : ya = yc
                ipt = ipt - 1
            End While

            xc = el.Extrem1.X
            yc = el.Extrem1.Y

            ' The closing segment is drawn only at z; the outline offset by -20 stays open.
            Dim p111 As PointF = Return2DPoint(New Point3D(xa, ya * -1, z))
            Dim p222 As PointF = Return2DPoint(New Point3D(xc, yc * -1, z))

            g.DrawLine(p, p111, p222)
            ' Releases whichever pen the Select Case left in p.
            p.Dispose()

        End Sub


    End Class

End Namespace
