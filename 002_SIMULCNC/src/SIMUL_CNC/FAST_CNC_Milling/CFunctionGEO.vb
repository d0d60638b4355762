' Plane-geometry helpers for the milling simulation: distances, direction angles in radians,
' slope/intercept line forms, intersections, perpendicular feet and sideways offsets of a segment
' by a tool radius. agl2L maps a vector to an angle in [0, 2π). distancerayon wraps agl2L and can
' return a -9 "no angle" marker, which anglecompris recognises. The offset path runs
' RenvoieParrallele → parral_ligne → droiteperpenpoint → droiteperpen, TROUVEAB and
' TROUVECOORXYINTER, passing CadLine and CadPoint values ByRef as outputs.
Namespace SIMUL_CNC.FAST_CNC_Milling
Public Class CFunctionGeo

    ' Fonction géométriques
    '**************************************************************
    Public radians As Single = 0.017453292      '0.01745329
    Public degrées As Single = 57.29578         '180/pi
    ''' <summary>
    ''' Set only by the one-argument constructor; the parameterless one leaves it Nothing.
    ''' </summary>
    Public EngineMilling As CEngineMilling
    '**************************************************************


    Public Sub New()
    End Sub

    Public Sub New(ByVal EL As CEngineMilling)
        EngineMilling = EL
    End Sub

    Function distancepyta(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single

        Dim xx As Single = (x1 - x2) * (x1 - x2)
        Dim yy As Single = (y1 - y2) * (y1 - y2)

        distancepyta = Math.Sqrt(xx + yy)

    End Function

    ''' <summary>
    ''' Corrects Math.Atan's (−π/2, π/2) result per quadrant to give the vector's direction in [0,
    ''' 2π); axis cases avoid dividing by zero. Example: (−1, 1) gives −0.785 + π = 2.356, i.e.
    ''' 135°. A zero vector returns 0.
    ''' </summary>
    Function agl2L(ByVal longX As Single, ByVal longY As Single)

        ' Resets the public factors on every call, overwriting whatever a caller stored in them.
        radians = 0.017453292      '0.01745329
        degrées = 57.29578         '180/pi

        If longX < 0 And longY > 0 Then
            Return 90 * radians + Math.Atan(longY / longX) + 90 * radians
        ElseIf (longX > 0 And longY > 0) Then
            Return Math.Atan(longY / longX)
        ElseIf (longX > 0 And longY < 0) Then
            Return Math.Atan(longY / longX) + 360 * radians
        ElseIf (longX < 0 And longY < 0) Then
            Return Math.Atan(longY / longX) + 180 * radians
        ElseIf (longX = 0 And longY > 0) Then
            Return 90 * radians
        ElseIf (longX = 0 And longY < 0) Then
            Return 270 * radians
        ElseIf (longX > 0 And longY = 0) Then
            Return 0
        ElseIf (longX < 0 And longY = 0) Then
            Return 180 * radians
        End If
        Return 0

    End Function

    ''' <summary>
    ''' AB = 2 returns the intercept, otherwise the slope. Example: (1,3),(2,5) gives b = (3·2 −
    ''' 5·1)/1 = 1 and a = (5 − 3)/1 = 2.
    ''' </summary>
    Function TROUVEAB(ByVal DX1 As Single, ByVal DY1 As Single, ByVal DX2 As Single, ByVal DY2 As Single, ByVal AB As Byte)

        If (AB = 2) Then
            TROUVEAB = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
        Else
            TROUVEAB = (DY2 - DY1) / (DX2 - DX1)
        End If

    End Function

    ''' <summary>
    ''' Intersects y = a1·x + b1 with y = a2·x + b2: XY = 2 returns x = (b2 − b1)/(a1 − a2), any
    ''' other value returns y on the second line. Example: y = 2x + 1 and y = −x + 4 give x = 1, y =
    ''' 3.
    ''' </summary>
    Function TROUVECOORXYINTER(ByVal a1 As Single, ByVal b1 As Single, ByVal a2 As Single, ByVal b2 As Single, ByVal XY As Byte)

        On Error Resume Next
        If XY = 2 Then
            TROUVECOORXYINTER = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
        Else
            Dim a As Single
            a = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
            TROUVECOORXYINTER = a2 * a + b2
        End If

    End Function

    ''' <summary>
    ''' Despite its name, returns the direction angle of the vector from (x2, y2) to (x1, y1). With
    ''' g = 1, points equal to 2 decimals give -9.
    ''' </summary>
    Function distancerayon(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal g As Short) As Single

        If (Math.Round(x1, 2) = Math.Round(x2, 2) And Math.Round(y1, 2) = Math.Round(y2, 2)) And g = 1 Then
            distancerayon = -9
        Else
            Dim a As Single = x1 - x2
            Dim b As Single = y1 - y2
            Dim s As Single = agl2L(a, b)
            ' A zero angle is reported as 2π, so a +X direction or, with g = 0, a coincident pair
            ' yields 2π.
            If s = 0 Then s = 360 * radians
            distancerayon = s
        End If

    End Function

    ''' <summary>
    ''' Subtracts one turn only, so exactly 2π is kept and values above 4π stay above 2π.
    ''' </summary>
    Function NoAn(ByVal anglecourant As Single) As Single

        If anglecourant > 360 * radians Then
            NoAn = anglecourant - 360 * radians
        Else
            NoAn = anglecourant
        End If

    End Function

    ''' <summary>
    ''' Picks whichever of A1, A2 is closer to anglecourant the short way round; -9 selects the
    ''' other, ties favour A1. Example: current 10°, A1 350°, A2 40° fold to gaps 20° and 30°, so
    ''' A1.
    ''' </summary>
    Function anglecompris(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single) As Single

        If A1 = -9 Then
            anglecompris = A2
        ElseIf A2 = -9 Then
            anglecompris = A1
        Else
            Dim a As Single = anglecourant - A1
            If a < 0 Then a = a * -1
            If a > 180 * radians Then a = 360 * radians - a
            Dim b As Single = anglecourant - A2
            If b < 0 Then b = b * -1
            If b > 180 * radians Then b = 360 * radians - b
            If b < a Then anglecompris = A2 Else anglecompris = A1
        End If

    End Function

    ''' <summary>
    ''' Example: A1 above anglecourant, A2 not, l = 1, k = 0 gives "1410"; multi-digit or negative l
    ''' or k lengthen the string.
    ''' </summary>
    Function codeangle(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single, ByVal l As Short, ByVal k As Short) As String

        Dim c As String = CStr(l)
        If A1 > anglecourant Then codeangle = "1" Else codeangle = "2"
        If A2 > anglecourant Then codeangle = codeangle & "3" Else codeangle = codeangle & "4"
        codeangle = codeangle & c
        c = CStr(k)
        codeangle = codeangle & c

    End Function

    ''' <summary>
    ''' Returns 1 when the two segments are parallel, else 0. Rounding to 3 decimals first makes
    ''' nearly equal coordinates count as equal.
    ''' </summary>
    Function droitesparralèle(ByVal cX1 As Single, ByVal cy1 As Single, ByVal CX2 As Single, ByVal CY2 As Single, ByVal CX3 As Single, ByVal CY3 As Single, ByVal CX4 As Single, ByVal CY4 As Single) As Short

        Dim A2 As Double
        Dim B2 As Double
        Dim A1 As Double
        Dim B1 As Double
        Dim v1 As Short = 0

        cX1 = Math.Round(cX1, 3)
        CX2 = Math.Round(CX2, 3)
        cy1 = Math.Round(cy1, 3)
        CY2 = Math.Round(CY2, 3)
        CX3 = Math.Round(CX3, 3)
        CX4 = Math.Round(CX4, 3)
        CY3 = Math.Round(CY3, 3)
        CY4 = Math.Round(CY4, 3)

        ' Axis-aligned pairs are settled without slopes: vertical with horizontal is 0, both
        ' vertical or both horizontal is 1.
        If (cX1 = CX2 AndAlso CY3 = CY4) Then
            droitesparralèle = 0
        ElseIf (CX3 = CX4 AndAlso cy1 = CY2) Then
            droitesparralèle = 0
        ElseIf (cX1 = CX2 AndAlso CX3 = CX4) Then
            droitesparralèle = 1
        ElseIf (cy1 = CY2 AndAlso CY3 = CY4) Then
            droitesparralèle = 1
        ElseIf (v1 = 0) Then

            A2 = TROUVEAB(cX1, cy1, CX2, CY2, 1)
            B2 = TROUVEAB(cX1, cy1, CX2, CY2, 2)
            A1 = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            B1 = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            ' Slopes compared at 2 decimals, so 0.501 and 0.504 count as parallel.
            If (Math.Round(A2, 2) = Math.Round(A1, 2)) Then
                droitesparralèle = 1
            Else
                droitesparralèle = 0
            End If
        Else
            droitesparralèle = 0
        End If

    End Function

    ''' <summary>
    ''' Law of cosines: a is l1 times the cosine of the angle between l1 and l3 (opposite l2), and
    ''' atan of the other leg over a recovers it. Example: sides 3, 4, 5 give a = 1.8, leg 2.4,
    ''' about 53.13°; sides 3, 5, 4 give a = 0, the Double division gives +∞ and atan gives 90°.
    ''' </summary>
    Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single

        Dim a As Double = ((l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3)) * l1
        Dim B As Double = Math.Atan(Math.Sqrt(l1 * l1 - a * a) / a)
        ' An obtuse angle makes a and the atan negative; adding π moves it into (π/2, π).
        If B < 0 Then B = 180 * radians + B
        cercle2angle = B

    End Function

    ''' <summary>
    ''' G40v = 42 offsets to the right of travel, any other value to the left. Example: (0,0)-(10,0)
    ''' with 42 takes back direction π, adds π/2 to get 3π/2, so the new start is (0, −rayon).
    ''' </summary>
    Sub RenvoieParrallele(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, ByVal G40v As Short, ByRef dl As CadLine)


        Dim parral As CadLine
        Dim radiusPa As Single
        Dim coefrayon As Single
        Dim newx1 As Single
        Dim newy1 As Single

        If G40v = 42 Then
            coefrayon = 90 * radians
        Else
            coefrayon = 90 * radians * -1
        End If

        ' Je trouve l'angle de la droite
        radiusPa = distancerayon(x1, y1, x2, y2, 0) + coefrayon
        ' j'ajoute l'angle de départ de ma droite le point de départ de la droite parralèle
        newx1 = x1 + rayon * Math.Cos(radiusPa)
        newy1 = y1 + rayon * Math.Sin(radiusPa)

        parral_ligne(x1, y1, x2, y2, newx1, newy1, parral)

        ' dl is ByRef, so the caller's structure receives these coordinates.
        dl.p1.X = parral.p1.X
        dl.p1.Y = parral.p1.Y
        dl.p2.X = parral.p2.X
        dl.p2.Y = parral.p2.Y

    End Sub

    ''' <summary>
    ''' Builds the parallel through (X3,y3): finds the foot of the perpendicular from that point,
    ''' then places each new endpoint at (X3,y3) plus the vector from the foot to the matching old
    ''' endpoint, stored as distance and direction. Output goes to Prota; the return value is
    ''' Nothing.
    ''' </summary>
    Function parral_ligne(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef X3 As Single, ByRef y3 As Single, ByRef Prota As CadLine)

        Dim pPerpen As CadPoint
        Dim D1 As CadLine

        ' Rounding lets the exact-equality axis tests in droiteperpenpoint catch nearly
        ' axis-aligned lines.
        D1.p1.X = system.math.round(X1, 3)
        D1.p1.Y = system.math.round(y1, 3)
        D1.p2.X = system.math.round(x2, 3)
        D1.p2.Y = system.math.round(y2, 3)


        Dim Ppoint As CadPoint
        Ppoint.X = system.math.round(X3, 3)
        Ppoint.Y = system.math.round(y3, 3)

        droiteperpenpoint(D1, Ppoint, pPerpen)

        Dim radius As Single
        radius = distancepyta(pPerpen.X, pPerpen.Y, X1, y1)

        Dim RADIUSP As Single
        RADIUSP = distancerayon(X1, y1, pPerpen.X, pPerpen.Y, 0)
        Prota.p1.X = X3 + radius * Math.Cos(RADIUSP)
        Prota.p1.Y = y3 + radius * Math.Sin(RADIUSP)

        radius = distancepyta(pPerpen.X, pPerpen.Y, x2, y2)

        RADIUSP = distancerayon(x2, y2, pPerpen.X, pPerpen.Y, 0)

        Prota.p2.X = X3 + radius * Math.Cos(RADIUSP)
        Prota.p2.Y = y3 + radius * Math.Sin(RADIUSP)

        parral_ligne = Nothing

    End Function

    ''' <summary>
    ''' For slope m the perpendicular through p1 has slope −1/m; AB = 1 returns that slope, AB = 2
    ''' its intercept (negating B gives p1.Y − a·p1.X), anything else Nothing.
    ''' </summary>
    Function droiteperpen(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef AB As Short)

        On Error Resume Next

        Dim a As Single = -1 / TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 1)
        Dim B As Single = p1.X * a - p1.Y

        Select Case AB
            Case 1
                Return a
            Case 2
                Return B * -1
        End Select

        Return Nothing

    End Function

    ''' <summary>
    ''' Vertical and horizontal lines are solved directly to avoid an infinite slope; a single-point
    ''' D1 meets both tests and the horizontal one, running last, wins.
    ''' </summary>
    Function droiteperpenpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pperpen As CadPoint)

        On Error Resume Next

        Dim x1, y1, x2, y2, a1, b1, a2, b2 As Single
        Dim v1 As Short

        If (D1.p1.X = D1.p2.X) Then
            Pperpen.X = D1.p1.X
            Pperpen.Y = p1.Y
            v1 = 1
        End If
        If (D1.p1.Y = D1.p2.Y) Then
            Pperpen.X = p1.X
            Pperpen.Y = D1.p1.Y
            v1 = 1
        End If
        ' Example: D1 (0,0)-(2,2) and p1 (0,2): perpendicular y = −x + 2 meets y = x at (1, 1).
        If v1 = 0 Then
            a1 = droiteperpen(D1, p1, 1)
            b1 = droiteperpen(D1, p1, 2)
            x1 = D1.p1.X
            y1 = D1.p1.Y
            x2 = D1.p2.X
            y2 = D1.p2.Y
            a2 = TROUVEAB(x1, y1, x2, y2, 1)
            b2 = TROUVEAB(x1, y1, x2, y2, 2)
            Pperpen.X = TROUVECOORXYINTER(a1, b1, a2, b2, 2)
            Pperpen.Y = TROUVECOORXYINTER(a1, b1, a2, b2, 1)
        End If

        Return Nothing

    End Function

    ''' <summary>
    ''' Being structures, CadLine and CadPoint are copied on assignment, so results travel back
    ''' through ByRef parameters.
    ''' </summary>
    Structure CadLine
        Public p1 As CadPoint
        Public p2 As CadPoint

    End Structure

    Structure CadPoint

        Public X As Single
        Public Y As Single

    End Structure

End Class
End Namespace
