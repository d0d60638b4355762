' Plane-geometry helpers for lines given by two points and for angles in radians: distances,
' direction angles, slope and intercept, perpendicular feet, line intersections, parallel tests,
' reflection and rotation of points. Most routines reduce a line to slope and intercept through
' TROUVEAB, then intersect two such lines through TROUVECOORXYINTER, and they handle vertical and
' horizontal lines first. The point-building routines return their results through ByRef CadPoint
' or CadLine parameters. agl2L assigns the shared radians factor, which distancerayon, NoAn,
' anglecompris and cercle2angle also read.
Option Strict Off
Imports System.Math
Namespace LANROVEL
Module Modulefonction1
    Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim a As Single, b As Single
        a = (x1 - x2) * (x1 - x2)
        b = (y1 - y2) * (y1 - y2)
        distancepyta = Sqrt((a + b))
    End Function
    ''' <summary>
    ''' Returns the direction of the vector (longX, longY) in radians, from 0 up to 2π, as Atan of
    ''' the ratio plus a quadrant offset; e.g. (-1, 1) gives 90° + (-45°) + 90° = 135°. Axis-aligned
    ''' vectors take the fixed branches, and (0, 0) matches no branch, so the result stays unset.
    ''' </summary>
    Function agl2L(ByRef longX As Single, ByRef longY As Single)
        radians = 0.017453292#
        degrées = 57.29578#
        If longX < 0 And longY > 0 Then agl2L = 90 * radians + Atan(longY / longX) + 90 * radians
        If longX > 0 And longY > 0 Then agl2L = Atan(longY / longX)
        If longX > 0 And longY < 0 Then agl2L = Atan(longY / longX) + 360 * radians
        If longX < 0 And longY < 0 Then agl2L = Atan(longY / longX) + 180 * radians
        If longX = 0 And longY > 0 Then agl2L = 90 * radians
        If longX = 0 And longY < 0 Then agl2L = 270 * radians
        If longX > 0 And longY = 0 Then agl2L = 0
        If longX < 0 And longY = 0 Then agl2L = 180 * radians
    End Function
    ''' <summary>
    ''' With AB = 2 returns the y-intercept of the line through the two points, otherwise its slope;
    ''' for (0, 1) and (2, 5) the slope is 2 and the intercept is (1·2 − 5·0)/2 = 1.
    ''' </summary>
    Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)
        On Error Resume Next
        If AB = 2 Then Return ((DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1))
        TROUVEAB = (DY2 - DY1) / (DX2 - DX1)
    End Function
    ''' <summary>
    ''' Intersects y = a1·x + b1 with y = a2·x + b2, where x = −(b1 − b2)/(a1 − a2). XY = 2 returns
    ''' x, any other value returns y = a2·x + b2. For y = x and y = −x + 2 this gives x = 1 and y =
    ''' 1.
    ''' </summary>
    Function TROUVECOORXYINTER(ByRef a1 As Single, ByRef b1 As Single, ByRef a2 As Single, ByRef b2 As Single, ByRef XY As Byte)
        Dim a As Single
        On Error Resume Next
        If XY = 2 Then Return (b1 + b2 * -1) / (a1 + a2 * -1) * -1
        a = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
        TROUVECOORXYINTER = a2 * a + b2
    End Function
    'envoie l'orginentation du cercle
    Function distancerayon(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef g As Int16) As Single
        Dim f As Single
        ' Gives the angle of the vector from (x2, y2) to (x1, y1). When g = 1 and the points agree
        ' to two decimals it returns −9 instead, which anglecompris treats as no angle. A zero
        ' angle is reported as 2π.
        If Round(x1, 2) = Round(x2, 2) And Round(y1, 2) = Round(y2, 2) And g = 1 Then
            distancerayon = -9
        Else

            f = agl2L(x1 - x2, y1 - y2)
            If f = 0 Then f = 360 * radians
            distancerayon = f

        End If
    End Function


    ''' <summary>
    ''' Writes into Pperpen the foot of the perpendicular from p1 onto D1. Vertical and horizontal
    ''' lines are projected directly and flagged in e, so the slope path, which would divide by
    ''' zero, is skipped. Otherwise the perpendicular through p1 (slope −1/m) is intersected with
    ''' D1.
    ''' </summary>
    Function droiteperpenpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pperpen As CadPoint)
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim e As Int16
        On Error Resume Next
        If D1.p1.X = D1.p2.X Then Pperpen.X = D1.p1.X : Pperpen.Y = p1.Y : e = 1
        If D1.p1.Y = D1.p2.Y Then Pperpen.X = p1.X : Pperpen.Y = D1.p1.Y : e = 1
        If e = 0 Then
            a = droiteperpen(D1, p1, 1)
            c = droiteperpen(D1, p1, 2)
            b = TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 1)
            d = TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 2)
            Pperpen.X = TROUVECOORXYINTER(a, c, b, d, 2)
            Pperpen.Y = TROUVECOORXYINTER(a, c, b, d, 1)

        End If
    End Function
    ''' <summary>
    ''' AB = 1 returns the perpendicular slope −1/m; AB = 2 returns the intercept p1.Y − a·p1.X of
    ''' the perpendicular through p1. Any other AB returns nothing.
    ''' </summary>
    Function droiteperpen(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef AB As Int16)
        Dim a As Single
        Dim b As Single
        Dim c As Single
        On Error Resume Next
        c = -1
        a = c / TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 1)
        b = p1.X * a - p1.Y
        Select Case AB
            Case 1
                Return a
            Case 2
                Return b * -1
        End Select
    End Function
    ''' <summary>
    ''' Stores in Centerinter the crossing of the line through points 1–2 with the line through
    ''' points 3–4. n records which case applied, so the general slope/intercept intersection runs
    ''' only when no vertical case matched; a vertical line fixes x and the other line supplies y.
    ''' </summary>
    Function intersectionrenvoie(ByRef CX1 As Single, ByRef CY1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single, ByRef Centerinter As CadPoint) As Single
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        Dim e As Single
        Dim f As Single
        Dim n As Int16 = 0
        If CX1 = CX2 And CY3 = CY4 Then d = CY3 : c = CX1 : n = 1
        If CX3 = CX4 And CY1 = CY2 Then d = CY1 : c = CX3 : n = 2
        If CX1 = CX2 And CY3 <> CY4 Then
            b = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            f = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            d = CX1 * b + f
            c = CX1
            n = 3
        End If

        If CX3 = CX4 And CY1 <> CY2 Then
            a = TROUVEAB(CX1, CY1, CX2, CY2, 1)
            e = TROUVEAB(CX1, CY1, CX2, CY2, 2)
            d = CX3 * a + e
            c = CX3
            n = 4
        End If

        If n = 0 Then
            a = TROUVEAB(CX1, CY1, CX2, CY2, 1)
            e = TROUVEAB(CX1, CY1, CX2, CY2, 2)
            b = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            f = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            d = TROUVECOORXYINTER(a, e, b, f, 1)
            c = TROUVECOORXYINTER(a, e, b, f, 2)
        End If
        Centerinter.X = c
        Centerinter.Y = d
    End Function
    ''' <summary>
    ''' Subtracts 2π only once, so an angle slightly above 2π is folded back but a value above 4π
    ''' stays out of range.
    ''' </summary>
    Function NoAn(ByRef anglecourant As Single) As Single
        If anglecourant > 360 * radians Then
            Return anglecourant - 360 * radians
        Else
            Return anglecourant
        End If
    End Function
    ''' <summary>
    ''' Returns whichever of A1 and A2 lies closer to anglecourant around the circle. Each gap is
    ''' measured as the shorter arc, so a gap over π becomes 2π minus it. Ties go to A1, and a −9
    ''' marker on either side returns the other angle.
    ''' </summary>
    Function anglecompris(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single) As Single
        Dim aa As Single
        Dim bb As Single

        If A1 = -9 Then Return A2
        If A2 = -9 Then Return A1

        aa = anglecourant - A1
        If aa < 0 Then aa = aa * -1
        If aa > 180 * radians Then aa = 360 * radians - aa
        bb = anglecourant - A2
        If bb < 0 Then bb = bb * -1
        If bb > 180 * radians Then bb = 360 * radians - bb
        If bb < aa Then

            Return A2
        Else

            Return A1

        End If
    End Function
    ''' <summary>
    ''' Builds a text code from "1" or "2" for whether A1 is above anglecourant, then "3" or "4"
    ''' likewise for A2, then l and k as decimal text; e.g. A1 above, A2 not, l = 5 and k = 2 give
    ''' "1452".
    ''' </summary>
    Function codeangle(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single, ByRef l As Int16, ByRef k As Int16) As String
        Dim b As String
        Dim T As String
        Dim d As String = l
        If A1 > anglecourant Then b = "1" Else b = "2"
        If A2 > anglecourant Then b += "3" Else b += "4"
        T = (b + d)
        d = k
        Return T + d
    End Function
    ''' <summary>
    ''' Writes into Prota a segment through (X3, y3) that is parallel to the segment (X1, y1)–(x2,
    ''' y2) and as long. It finds the foot a2 of the perpendicular from point 3, then moves each
    ''' endpoint by its offset from a2, so each Prota end is point 3 + (endpoint − a2).
    ''' </summary>
    Function parral_ligne(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef X3 As Single, ByRef y3 As Single, ByRef Prota As CadLine)
        Dim p As CadLine
        p.p1.X = Round(X1, 3)
        p.p1.Y = Round(y1, 3)
        p.p2.X = Round(x2, 3)
        p.p2.Y = Round(y2, 3)
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim p2 As CadPoint
        p2.X = Round(X3, 3)
        p2.Y = Round(y3, 3)
        Dim a2 As CadPoint
        droiteperpenpoint(p, p2, a2)
        c = distancepyta(a2.X, a2.Y, X1, y1)
        b = distancerayon(X1, y1, a2.X, a2.Y, 0)
        Prota.p1.X = X3 + c * Cos(b)
        Prota.p1.Y = y3 + c * Sin(b)
        c = distancepyta(a2.X, a2.Y, x2, y2)
        a = distancerayon(x2, y2, a2.X, a2.Y, 0)
        Prota.p2.X = X3 + c * Cos(a)
        Prota.p2.Y = y3 + c * Sin(a)
    End Function
    ''' <summary>
    ''' Returns 1 for parallel lines and 0 otherwise. The coordinates are rounded to three decimals
    ''' in place, so the caller's ByRef variables change. Vertical and horizontal pairs are decided
    ''' first; other lines are compared by slope, rounded to two decimals.
    ''' </summary>
    Function droitesparralèle(ByRef cX1 As Single, ByRef cy1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single) As Int16
        Dim b As Single
        Dim a As Single
        Dim s As Single
        Dim s2 As Single
        Dim j As Int16 = 0
        cX1 = Round(cX1, 3)
        CX2 = Round(CX2, 3)
        cy1 = Round(cy1, 3)
        CY2 = Round(CY2, 3)
        CX3 = Round(CX3, 3)
        CX4 = Round(CX4, 3)
        CY3 = Round(CY3, 3)
        CY4 = Round(CY4, 3)
        If cX1 = CX2 And CY3 = CY4 Then Return 0
        If CX3 = CX4 And cy1 = CY2 Then Return 0
        If cX1 = CX2 And CX3 = CX4 Then Return 1
        If cy1 = CY2 And CY3 = CY4 Then Return 1

        If j = 0 Then
            a = TROUVEAB(cX1, cy1, CX2, CY2, 1)
            b = TROUVEAB(cX1, cy1, CX2, CY2, 2)
            s = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            s2 = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            If Round(a, 2) = Round(s, 2) Then
                Return 1
            Else
                Return 0
            End If
        End If

    End Function
    ''' <summary>
    ''' Uses the law of cosines to return the angle between sides l1 and l3, opposite side l2. The
    ''' angle comes from Atan of the sine over the cosine and is shifted by π when obtuse; for l1 =
    ''' 3, l2 = 4, l3 = 5: cos = 0.6, c = 1.8, b = 2.4, angle ≈ 0.927 rad.
    ''' </summary>
    Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single
        Dim a As Single
        Dim b As Single
        Dim c As Single
        a = (l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3)
        c = a * l1
        b = l1 * l1 - c * c
        b = Sqrt(b)
        cercle2angle = Atan(b / c)
        If cercle2angle < 0 Then cercle2angle = 180 * radians + cercle2angle

    End Function
    ''' <summary>
    ''' Reflects p1 across D1 into Pmiror by stepping from the foot d the same distance again in the
    ''' direction p1 → d, which gives d + (d − p1).
    ''' </summary>
    Function mirorpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pmiror As CadPoint)
        Dim d As CadPoint
        Dim a As Single
        Dim b As Single
        Dim c As Single
        On Error Resume Next
        droiteperpenpoint(D1, p1, d)
        b = d.X - p1.X
        c = d.Y - p1.Y
        a = agl2L(b, c)
        b = b * b
        c = c * c
        c = Sqrt(b + c)
        Pmiror.X = d.X + c * Cos(a)
        Pmiror.Y = d.Y + c * Sin(a)
    End Function
    ''' <summary>
    ''' Rotates p2 about pcentre by angle radians and keeps its distance, by adding angle to the
    ''' polar direction from agl2L.
    ''' </summary>
    Function rotationpoint(ByRef pcentre As CadPoint, ByRef p2 As CadPoint, ByRef angle As Single, ByRef Prota As CadPoint)
        Dim a As Single
        Dim b As Single
        Dim c As Single
        Dim d As Single
        b = p2.X - pcentre.X
        c = p2.Y - pcentre.Y
        a = agl2L(b, c)
        a = a + angle
        b = b * b
        c = c * c
        d = Sqrt(b + c)
        Prota.X = pcentre.X + d * Cos(a)
        Prota.Y = pcentre.Y + d * Sin(a)
    End Function
End Module
End Namespace
