' Plane geometry helpers for lathe calculations, working in radians: point distance, vector
' direction angles, line slope and intercept, the crossing point of two lines, a parallel test and
' a triangle angle from three sides. agl2L is the core angle routine. distancerayon builds on it
' and returns -9 for coincident points, a value that anglecompris treats as missing.
' droitesparralèle handles vertical and horizontal lines itself, then uses TROUVEAB to compare
' slopes. The shared fields radians and degrées are reassigned by agl2L on every call.
Namespace FAST_CNC_Lathe
Public Class CFunctionGeo
    ''' <summary>
    ''' Degree-to-radian factor (π/180); degrées holds its inverse, 180/π.
    ''' </summary>
    Public radians As Single = 0.017453292F

    Public degrées As Single = 57.29578F
    Public EngineLathe As CEngineLathe


    Sub New()

    End Sub
    Sub New(ByVal EL As CEngineLathe)
        EngineLathe = EL
    End Sub
    ''' <summary>
    ''' Euclidean distance between the two points, for example (0,0) and (3,4) give 5.
    ''' </summary>
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim A As Single
        Dim B As Single
        A = (x1 - x2) * (x1 - x2)
        B = (y1 - y2) * (y1 - y2)


        distancepyta = Math.Sqrt(A + B)
    End Function
    Public Function agl2L(ByRef longX As Single, ByRef longY As Single)
        ' Resets the shared conversion fields, so any value a caller stored in them is overwritten
        ' here.
        radians = 0.017453292
        degrées = 57.29578

        ' Maps the vector's direction into [0, 2π) by quadrant; for (-1,1), Atan(-1) is -45°, plus
        ' 180° gives 135°; the zero vector falls through to 0.
        If longX < 0 And longY > 0 Then
            Return (90 * radians + Math.Atan((longY / longX)) + 90 * radians)
        ElseIf longX > 0 And longY > 0 Then
            Return Math.Atan((longY / longX))
        ElseIf longX > 0 And longY < 0 Then
            Return Math.Atan((longY / longX)) + 360 * radians
        ElseIf longX < 0 And longY < 0 Then
            Return Math.Atan((longY / longX)) + 180 * radians
        ElseIf longX = 0 And longY > 0 Then
            Return 90 * radians
        ElseIf longX = 0 And longY < 0 Then
            Return 270 * radians
        ElseIf longX > 0 And longY = 0 Then
            Return 0
        ElseIf longX < 0 And longY = 0 Then
            Return 180 * radians
        End If

        Return 0
    End Function

    Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)
        If AB = 2 Then

            ' Y-intercept of the line through both points: for (1,3) and (2,5), (3*2 - 5*1)/1 = 1.
            Return (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)

        Else
            ' Otherwise it returns the slope, here (5-3)/1=2.
            Return (DY2 - DY1) / (DX2 - DX1)

        End If

    End Function
    ''' <summary>
    ''' Intersects y = a1·x + b1 with y = a2·x + b2; XY = 2 returns x, anything else returns y; for
    ''' y=2x+1 and y=-x+4, x=(4-1)/3=1 and y=3.
    ''' </summary>
    Public Function TROUVECOORXYINTER(ByRef a1 As Single, ByRef b1 As Single, ByRef a2 As Single, ByRef b2 As Single, ByRef XY As Byte)
        On Error Resume Next
        Dim A As Single
        If XY = 2 Then
            Return (b1 + b2 * -1) / (a1 + a2 * -1) * -1

        Else
            A = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
            'b1=Y1 ' et ' a1 = -x1
            '   y=(-axp1)+xp1   xp1= y1-(-a1)  y=(ap1+y1)
            Return (a2 * A + b2)
        End If


    End Function

    ''' <summary>
    ''' Returns the direction from point 2 to point 1, not a length; with g = 1, points equal to two
    ''' decimals give -9, and an angle of 0 becomes 2π, so results lie in (0, 2π].
    ''' </summary>
    Public Function distancerayon(ByRef x1 As Single, ByRef y1 As Single, _
        ByRef x2 As Single, ByRef y2 As Single, ByRef g As Short) As Single
        Dim A As Single
        Dim B As Single
        Dim c As Single
        If System.Math.Round(x1, 2) = System.Math.Round(x2, 2) And _
            System.Math.Round(y1, 2) = System.Math.Round(y2, 2) And g = 1 Then
            distancerayon = -9
        Else
            A = x1 - x2
            B = y1 - y2
            c = agl2L(A, B)
            If c = 0 Then c = 360 * radians
            distancerayon = c
        End If

    End Function

    ''' <summary>
    ''' Removes one full turn only when the angle exceeds 2π, for example 370° becomes 10°; 2π
    ''' itself is kept.
    ''' </summary>
    Public Function NoAn(ByRef anglecourant As Single) As Single
        If anglecourant > Radians * 360 Then
            NoAn = anglecourant - Radians * 360
        Else
            NoAn = anglecourant
        End If
    End Function
    ''' <summary>
    ''' Picks whichever of A1 and A2 is closer to anglecourant around the circle, with distances
    ''' folded to at most π; ties go to A1; for current 350°, A1 10° (distance 20°) beats A2 300°
    ''' (distance 50°).
    ''' </summary>
    Public Function anglecompris(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single) As Single
        Dim L As Single
        Dim L2 As Single
        If A1 = -9 Then
            Return A2
        ElseIf A2 = -9 Then
            Return A1

        End If
        L = anglecourant - A1
        If L < 0 Then L = L * -1
        If L > 180 * Radians Then L = 360 * Radians - L
        L2 = anglecourant - A2
        If L2 < 0 Then L2 = L2 * -1
        If L2 > 180 * Radians Then L2 = 360 * Radians - L2
        If L2 < L Then
            Return A2
        Else
            Return A1
        End If

    End Function
    ''' <summary>
    ''' Builds a code whose first digit is 1 or 2 (A1 above the current angle or not), whose second
    ''' is 3 or 4 (same test for A2), followed by l and k; for example A1 above, A2 below, l=5, k=12
    ''' gives "14512".
    ''' </summary>
    Public Function codeangle(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single, ByRef l As Short, ByRef k As Short) As String
        Dim li As String = CStr(l)
        Dim dim2 As String
        Dim a As String
        If A1 > anglecourant Then
            a = "1"
        Else : a = "2"
        End If


        If A2 > anglecourant Then
            a = a & "3"
        Else : a = a & "4"
        End If

        dim2 = a & li

        li = CStr(k)
        codeangle = dim2 & li
    End Function
    ''' <summary>
    ''' Returns 1 when the segments' lines are parallel and 0 otherwise; coordinates are rounded in
    ''' place, so the caller's variables change too.
    ''' </summary>
    Public Function droitesparralèle(ByRef cX1 As Single, ByRef cy1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, _
                                     ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single) As Short
        Dim p1, p2, p3, p4 As Double

        droitesparralèle = 0


        cX1 = Math.Round(cX1, 3)
        CX2 = Math.Round(CX2, 3)
        cy1 = Math.Round(cy1, 3)
        CY2 = Math.Round(CY2, 3)
        CX3 = Math.Round(CX3, 3)
        CX4 = Math.Round(CX4, 3)
        CY3 = Math.Round(CY3, 3)
        CY4 = Math.Round(CY4, 3)
        ' A vertical line paired with a horizontal one is never parallel; two vertical or two
        ' horizontal lines always are.
        If cX1 = CX2 Then
            If CY3 = CY4 Then
                Return 0
            End If

        End If
        If CX3 = CX4 Then
            If cy1 = CY2 Then
                Return 0
            End If
        End If
        If cX1 = CX2 Then
            If CX3 = CX4 Then
                Return 1
            End If
        End If
        If cy1 = CY2 Then
            If CY3 = CY4 Then
                Return 1
            End If

        End If

        If droitesparralèle = 0 Then
            p1 = TROUVEAB(cX1, cy1, CX2, CY2, 1)
            p2 = TROUVEAB(cX1, cy1, CX2, CY2, 2)
            p3 = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            p4 = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            ' Slopes are compared at two decimals.
            If Math.Round(p1, 2) = Math.Round(p3, 2) Then
                Return 1
            Else
                Return 0
            End If

        Else
            Return 0
        End If
    End Function
    Public Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single
        'retourne l'angle alpha du cercle 1 par rapport au cercle2
        Dim B As Double
        Dim a As Double
        Dim Aa As Double
        Dim v1 As Double
        ' Law of cosines: B is the cosine of the angle between sides l1 and l3; for sides 2,2,2,
        ' B=0.5, a=1, Aa=√3, and Atan gives 60°.
        B = (l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3)
        a = B * l1
        Aa = (l1 * l1) - (a * a)
        Aa = System.Math.Sqrt(Aa)

        v1 = Math.Atan(Aa / a)
        ' A negative cosine yields a negative Atan, so adding π keeps the angle in the range 0 to
        ' π.
        If v1 < 0 Then v1 = 180 * radians + v1
        Return CSng(v1)

    End Function

End Class
End Namespace
