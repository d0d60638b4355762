' Projects milling geometry and the current tool into a perspective view drawn with GDI+. Rotation
' fills Matrice from three angles, and Return2DPoint uses it to rotate each Point3D, divide by
' depth plus 200 and offset to EngineMilling's X0/Y0. Rotation must run first, because an all-zero
' Matrice sends every point to (X0, Y0). Ecran_Paint3D draws line and polyline entities, and
' Tool_Paint3D draws the tool at TrajectEvol. Both negate Y, and with mode3D off they flatten
' depth to 0.
Imports MachiningEstimate.FAST_CNC_Lathe



Namespace FAST_CNC_Milling
Public Class CDrawing3D
    Public EngineMilling As CEngineMilling

    'camera point
    Public X0 As Integer
    Public Y0 As Integer
    Public Z0 As Integer
    Public Distance As Integer = 400
    Public RotationVal As Integer = 60
    Public IsMouve As Boolean = False
    Public MemRotationVal As Integer = 60
    Public MemPoint As System.Drawing.Point
    Public Matrice(2, 2) As Double

    Public Sub New()

    End Sub

    Public Sub New(ByVal EL As CEngineMilling)
        EngineMilling = EL
    End Sub

    ''' <summary>
    ''' Angles in p are in degrees and are converted to radians. The combined rotation stays in the
    ''' shared Matrice, where column c holds the coefficients Return2DPoint multiplies with (X, Y,
    ''' Z) to get rotated axis c.
    ''' </summary>
    Sub Rotation(ByVal p As Point3D)

        Dim Matrice0 As Double

        Dim rx As Double = p.X
        Dim ry As Double = p.Y
        Dim rz As Double = p.Z

        Matrice0 = (System.Math.PI / 180)
        rx *= Matrice0
        ry *= Matrice0
        rz *= Matrice0

        'convert degres to pi 
        Matrice(0, 0) = Math.Cos(rz) * Math.Cos(ry)
        Matrice(1, 0) = Math.Sin(rz) * Math.Cos(ry)
        Matrice(2, 0) = -Math.Sin(ry)

        Matrice(0, 1) = Math.Cos(rz) * Math.Sin(ry) * Math.Sin(rx) - Math.Sin(rz) * Math.Cos(rx)
        Matrice(1, 1) = Math.Sin(rz) * Math.Sin(ry) * Math.Sin(rx) + Math.Cos(rx) * Math.Cos(rz)
        Matrice(2, 1) = Math.Sin(rx) * Math.Cos(ry)

        Matrice(0, 2) = Math.Cos(rz) * Math.Sin(ry) * Math.Cos(rx) + Math.Sin(rz) * Math.Sin(rx)
        Matrice(1, 2) = Math.Sin(rz) * Math.Sin(ry) * Math.Cos(rx) - Math.Cos(rz) * Math.Sin(rx)
        Matrice(2, 2) = Math.Cos(rx) * Math.Cos(ry)


    End Sub


    Public Function Return2DPoint(ByVal p As Point3D) As System.Drawing.PointF

        ' The centre is refreshed from EngineMilling on every call, so changes to its X0/Y0 apply
        ' to the next point.
        X0 = EngineMilling.X0
        Y0 = EngineMilling.Y0

        Dim zz As System.Drawing.PointF
        Dim p3dnew As New Point3D(0, 0, 0)

        p3dnew.X = Matrice(0, 0) * p.X + Matrice(1, 0) * p.Y + Matrice(2, 0) * p.Z
        p3dnew.Y = Matrice(0, 1) * p.X + Matrice(1, 1) * p.Y + Matrice(2, 1) * p.Z
        p3dnew.Z = Matrice(0, 2) * p.X + Matrice(1, 2) * p.Y + Matrice(2, 2) * p.Z

        ' Rotated X and Y are scaled by Distance / (Z + 200). For example, with Distance 400, the
        ' rotated point (100, 50, 0) lands at X0 + 200, Y0 + 100, while Z = 200 gives X0 + 100, Y0
        ' + 50.
        zz.X = (p3dnew.X * Distance / (p3dnew.Z + 200)) + X0
        zz.Y = (p3dnew.Y * Distance / (p3dnew.Z + 200)) + Y0

        Return zz

    End Function

    Public Recadre3D As Boolean = True
    Public Sens As Integer = 0
    Public Sens2 As Integer = 0
    Public NbRecadre As Integer = 0
    Public Sub Ecran_Paint3D(ByVal g As System.Drawing.Graphics, ByVal orig As System.Drawing.PointF)

        If EngineMilling.Entitys Is Nothing Then Exit Sub

        X0 = EngineMilling.X0
        Y0 = EngineMilling.Y0
        Z0 = EngineMilling.Z0

        For ii As Integer = 0 To EngineMilling.Entitys.Count - 1
            Dim z As CEntityF

            z = EngineMilling.Entitys(ii)
            If z.TypeGeo = TypeEntityF.gLine Then
                Dim p1 As System.Drawing.PointF
                Dim p2 As System.Drawing.PointF

                ' A failure on one entity is swallowed, so the remaining entities still draw.
                Try

                    ' In 3D mode Y and Z are negated; otherwise Z is 0, so only the XY plane is
                    ' rotated and projected.
                    If EngineMilling.mode3D = True Then
                        p1 = Return2DPoint(New Point3D(z.X, z.Y * -1, z.Z * -1))
                        p2 = Return2DPoint(New Point3D(z.X1, z.Y1 * -1, z.Z1 * -1))
                    Else
                        p1 = Return2DPoint(New Point3D(z.X, z.Y * -1, 0))
                        p2 = Return2DPoint(New Point3D(z.X1, z.Y1 * -1, 0))
                    End If
                    Using ptrPen As New System.Drawing.Pen(z.ColorTrait)

                        ' Entities whose G2G3 is "G0" are drawn dashed, and all others solid.
                        If z.G2G3 = "G0" Then
                            ptrPen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                        End If

                        g.DrawLine(ptrPen, p1, p2)
                    End Using

                    ' The projected endpoints are cached on the entity and are updated only when
                    ' drawing succeeds.
                    z.Xscreen1 = p1.X
                    z.Yscreen1 = p1.Y
                    z.Xscreen2 = p2.X
                    z.Yscreen2 = p2.Y

                Catch ex As Exception
                End Try

            End If


            If z.TypeGeo = TypeEntityF.gPolyline Then

                Try

                    ' The whole polyline is drawn at the single height of its Z, negated, or at 0
                    ' outside 3D mode.
                    Dim zHautZ1 As Single = z.Z * -1
                    If EngineMilling.mode3D = False Then zHautZ1 = 0

                    Dim X1 As Single = z.Extrem1().X
                    Dim Y1 As Single = z.Extrem1().Y
                    Dim X2 As Single = 0
                    Dim Y2 As Single = 0

                    ' The pass at 30 only seeds X1/Y1, so segments run from z(30) down to z(0),
                    ' and the closing segment then joins z(0) back to Extrem1.
                    For I As Integer = 30 To 0 Step -1
                        Dim pt As PointF = z(I)
                        X2 = pt.X
                        Y2 = pt.Y
                        If I <> 30 Then
                            Dim p1 As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zHautZ1))
                            Dim p2 As System.Drawing.PointF = Return2DPoint(New Point3D(X2, Y2 * -1, zHautZ1))
                            Using polyPen As New System.Drawing.Pen(z.ColorTrait)
                                g.DrawLine(polyPen, p1, p2)
                            End Using
                        End If

                        X1 = X2
                        Y1 = Y2
                    Next I

                    Dim ptTmp As PointF = z.Extrem1()
                    X2 = ptTmp.X
                    Y2 = ptTmp.Y
                    Dim ptrl1 As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zHautZ1))
                    Dim ptrl2 As System.Drawing.PointF = Return2DPoint(New Point3D(X2, Y2 * -1, zHautZ1))
                    Using closePen As New System.Drawing.Pen(z.ColorTrait)
                        g.DrawLine(closePen, ptrl1, ptrl2)
                    End Using

                Catch ex As Exception
                End Try

            End If


        Next


    End Sub

    Public Sub Tool_Paint3D(ByVal g As System.Drawing.Graphics, ByVal orig As System.Drawing.PointF)

        Dim p1 As System.Drawing.PointF
        Dim p2 As System.Drawing.PointF

        ' A negative TrajectEvol means there is no current position, so nothing is drawn.
        If EngineMilling.TrajectEvol < 0 Then Exit Sub

        X0 = EngineMilling.X0
        Y0 = EngineMilling.Y0
        Z0 = EngineMilling.Z0

        Dim pos As PointF = EngineMilling.Traject(EngineMilling.TrajectEvol)

        ' A temporary circle entity at the tool position supplies the ring's sample points. Its
        ' radius is 2 unless the tool size lookup succeeds.
        Dim z As New CEntityF(TypeOutils.gCircle)
        z.X = pos.X
        z.Y = pos.Y
        z.RAYON = 2
        Try 'if gcode not initialised with outils  ,so go error
            z.RAYON = DataToolManage.TailleToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
        Catch ex As Exception

        End Try

        z.AngelDep = 0
        z.AngelEcart = 350


        Dim clr As Pen = New System.Drawing.Pen(Color.Red)
        Dim tooltypes As Integer = 0

        Try
            tooltypes = DataToolManage.DataToolType(EngineMilling.NumTool(EngineMilling.TrajectEvol))
        Catch ex As Exception

        End Try
        ' Type 1 draws green. Type 0, any other type, and a failed lookup (which leaves 0) draw
        ' red.
        Select Case tooltypes
            Case 0
                clr.Dispose()
                clr = New Pen(Color.Red)
            Case 1
                clr.Dispose()
                clr = New Pen(Color.Green)
        End Select

        Dim X1 As Single = z.Extrem1().X
        Dim Y1 As Single = z.Extrem1().Y
        Dim X2 As Single = 0
        Dim Y2 As Single = 0
        ' Depth follows TrajectZ at the same index, negated, or is 0 outside 3D mode.
        Dim zTool As Single = EngineMilling.TrajectZ(EngineMilling.TrajectEvol) * -1
        If EngineMilling.mode3D = False Then zTool = 0

        Dim passehaut As Boolean = False
        ' Every pass draws, so the first segment runs from Extrem1 to z(30).
        For I As Integer = 30 To 0 Step -1
            Dim pt As PointF = z(I)

            X2 = pt.X
            Y2 = pt.Y

            Dim ptr1 As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zTool))
            Dim ptr2 As System.Drawing.PointF = Return2DPoint(New Point3D(X2, Y2 * -1, zTool))
            g.DrawLine(clr, ptr1, ptr2)

            If EngineMilling.mode3D = True Then

                ' passehaut alternates on each pass, so a vertical edge to zTool - 20 is drawn at
                ' every other sample, while the second ring at zTool - 20 is drawn on every pass.
                If passehaut = False Then
                    Dim p3_1 As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zTool))
                    Dim p3_2 As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zTool - 20))
                    g.DrawLine(clr, p3_1, p3_2)
                    passehaut = True

                Else
                    passehaut = False
                End If

                Dim p3_1b As System.Drawing.PointF = Return2DPoint(New Point3D(X1, Y1 * -1, zTool - 20))
                Dim p3_2b As System.Drawing.PointF = Return2DPoint(New Point3D(X2, Y2 * -1, zTool - 20))
                g.DrawLine(clr, p3_1b, p3_2b)

            End If

            X1 = X2
            Y1 = Y2
        Next I


        Dim ptTmpD As PointF = z.Extrem1()
        X2 = ptTmpD.X
        Y2 = ptTmpD.Y
        ' The closing segment joins only the base ring.
        p1 = Return2DPoint(New Point3D(X1, Y1 * -1, zTool))
        p2 = Return2DPoint(New Point3D(X2, Y2 * -1, zTool))
        g.DrawLine(clr, p1, p2)
        clr.Dispose()



    End Sub

End Class
End Namespace
