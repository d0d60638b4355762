' Plane-geometry helpers for the simulator, all working in radians on Single coordinates. Lines
' are handled as slope and intercept: TROUVEAB and TROUVECOORXYINTER do that arithmetic, and the
' perpendicular-foot, intersection, mirror and parallel routines are built on them. Directions
' come from agl2L through distancerayon. The offset routines chain these helpers: they pick a
' point at distance rayon beside the start point, then parral_ligne uses droiteperpenpoint to
' slide the segment onto that point. Results are mostly returned through ByRef CadPoint or CadLine
' arguments. The Function return value is Nothing.
Option Strict Off
Option Explicit On
Namespace SIMUL_CNC
Module FonctionGeometrique

    Public Sub renvoieparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, _
                                 ByVal G40v As Short, ByRef dl As CadLine)

        Dim DP1 As CadPoint
        Dim M1 As CadLine
        Dim SIG As Single
        Dim ANG As Single


        ' For the segment (0,0)→(10,0), the direction from p2 to p1 is 180°. G42 adds 90° to give
        ' 270°, so DP1 is (0,-rayon), to the right of travel. Any other code subtracts 90° and
        ' lands at (0,rayon), to the left.
        If G40v = 42 Then
            SIG = 90 * radians
        Else
            SIG = (90 * radians) * -1
        End If

        ' g = 0 means distancerayon never returns the -9 sentinel here, even when both points
        ' coincide.
        Dim col As Int16 = 0
        ANG = distancerayon(x1, y1, x2, y2, col) + SIG

        DP1.X = (x1 + rayon * Math.Cos(ANG))
        DP1.Y = (y1 + rayon * Math.Sin(ANG))

        ' AFFECTATION DES COORDONNEE A LA LIGNE 1
        parral_ligne(x1, y1, x2, y2, DP1.X, DP1.Y, M1)

        ' AFFECTATION DES NOUVELLE COORDONNEE A LA LIGNE
        dl.p1.X = M1.p1.X
        dl.p1.Y = M1.p1.Y
        dl.p2.X = M1.p2.X
        dl.p2.Y = M1.p2.Y


    End Sub

    ''' <summary>
    ''' Euclidean distance between the two points. For example, (0,0) and (3,4) give 5.
    ''' </summary>
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        ' DISTANCE ET ANGLE FONCTION COORDONEE
        'RENVOIE LA DISTANCE ENTRE DEUX POINTS

        Dim Y As Single
        Dim X As Single
        Y = (x1 - x2) * (x1 - x2)
        X = (y1 - y2) * (y1 - y2)
        distancepyta = CSng(Math.Sqrt(Y + X))

    End Function
    ''' <summary>
    ''' Returns the polar angle of the vector (longX, longY) in radians, from 0 up to just under 2π.
    ''' The return is untyped (Object), so callers convert it with CSng.
    ''' </summary>
    Public Function agl2L(ByRef longX As Single, ByRef longY As Single)

        ' These two shared conversion factors are reassigned on every call, and the other routines
        ' in this module multiply by radians.
        radians = (2 * Math.PI) / 360
        degrées = 360 / (2 * Math.PI)

        ' Here Atan is negative, so π/2 + Atan + π/2 puts the result in the second quadrant. For
        ' (-1,1): π + (-π/4) = 3π/4.
        If longX < 0 And longY > 0 Then 'NORD OUEST
            agl2L = (90 * radians) + Math.Atan(longY / longX) + (90 * radians)
        ElseIf longX > 0 And longY > 0 Then 'NORD EST
            agl2L = Math.Atan(longY / longX)
        ElseIf longX > 0 And longY < 0 Then 'SUD EST
            agl2L = Math.Atan(longY / longX) + (360 * radians)
        ElseIf longX < 0 And longY < 0 Then 'SUD OUEST
            agl2L = Math.Atan(longY / longX) + (180 * radians)
        ElseIf longX = 0 And longY > 0 Then
            agl2L = 90 * radians 'NORD
        ElseIf longX = 0 And longY < 0 Then
            agl2L = 270 * radians ' SUD
        ElseIf longX > 0 And longY = 0 Then
            agl2L = 0 ' EST
        ElseIf longX < 0 And longY = 0 Then
            agl2L = 180 * radians 'OUEST
        Else
            ' For the zero vector the result is Nothing, which CSng turns into 0.
            agl2L = Nothing
        End If
    End Function

    ''' <summary>
    ''' AB = 2 returns the y-intercept (DY1·DX2 − DY2·DX1)/(DX2 − DX1). Any other AB returns the
    ''' slope. For (0,1)-(2,5), the slope is 2 and the intercept is 1. Callers often store the slope
    ''' in a variable named b and the intercept in A.
    ''' </summary>
    Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)

        'RENVOIE LA VALEUR SELON AB , SI AB=1 LA VALEUR RETROUNER EST A SI AB=2 LA VALEUR RETROUNER EST B

        On Error Resume Next


        If AB = 2 Then
            TROUVEAB = (DY1 * DX2 + DY2 * DX1 * -1.0F) / (DX2 - DX1)
        Else
            TROUVEAB = (DY2 - DY1) / (DX2 - DX1)
        End If
    End Function

    ''' <summary>
    ''' Intersects y = a1·x + b1 with y = a2·x + b2. XY = 2 returns x = (b2 − b1)/(a1 − a2), and any
    ''' other value returns y on the second line. For y = x and y = −x + 2, x = 2/2 = 1 and y = 1.
    ''' </summary>
    Public Function TROUVECOORXYINTER(ByRef a1 As Single, ByRef b1 As Single, ByRef a2 As Single, ByRef b2 As Single, ByRef XY As Byte)

        On Error Resume Next

        If XY = 2 Then
            TROUVECOORXYINTER = ((b1 + b2 * -1.0F) / (a1 + a2 * -1.0F)) * -1.0F
            Exit Function
        Else
            Dim X As Single
            X = (b1 + b2 * -1.0F) / (a1 + a2 * -1.0F) * -1.0F
            TROUVECOORXYINTER = a2 * X + b2
            Exit Function
        End If


    End Function
    ''' <summary>
    ''' Returns the direction of the vector from (x2,y2) to (x1,y1), not a distance.
    ''' </summary>
    Public Function distancerayon(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef g As Short) As Single
        ' RENVOIE L'ANGLE ; SI DISTANCE = 0 ET G = 1 ALORS RENVOIE -9

        If Math.Round(x1, 2) = Math.Round(x2, 2) And Math.Round(y1, 2) = Math.Round(y2, 2) And g = 1 Then
            distancerayon = -9
        Else
            Dim X As Single
            Dim Y As Single
            X = x1 - x2
            Y = y1 - y2
            Dim ang As Single
            ang = CSng(agl2L(X, Y))
            ' An angle of exactly 0 is reported as 2π, so an eastward direction and coincident
            ' points with g ≠ 1 both give 2π.
            If ang = 0 Then
                ang = (360 * radians)
            End If
            distancerayon = ang
        End If

    End Function
    ''' <summary>
    ''' The foot of the perpendicular comes back in Pperpen. Vertical and horizontal lines are
    ''' solved directly so that no slope division happens for them.
    ''' </summary>
    Public Function droiteperpenpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pperpen As CadPoint)
        'RENVOIE DANS Pperpen LE PIED DE LA PERPENDICULAIRE ABAISSEE DE p1 SUR LA DROITE D1

        On Error Resume Next
        Dim A1, D11, A2, D12 As Single
        Dim PERPENX As Single
        Dim PERPENY As Single
        Dim A As Single
        Dim b As Single

        Dim z As Int16

        ' If D1 is a single point, both tests succeed, and the horizontal branch runs last and
        ' wins.
        If D1.p1.X = D1.p2.X Then
            Pperpen.X = D1.p1.X
            Pperpen.Y = p1.Y
            z = 1
        End If
        If D1.p1.Y = D1.p2.Y Then
            Pperpen.X = p1.X
            Pperpen.Y = D1.p1.Y
            z = 1
        End If
        ' Example: D1 (0,0)-(2,2) has slope 1 and intercept 0. From p1 (0,2), the perpendicular
        ' has slope −1 and intercept 2. They meet at x = 1, y = 1.
        If z = 0 Then
            PERPENX = CSng(droiteperpen(D1, p1, 1))
            PERPENY = CSng(droiteperpen(D1, p1, 2))

            D11 = CSng(D1.p1.X)
            A1 = CSng(D1.p1.Y)
            D12 = CSng(D1.p2.X)
            A2 = CSng(D1.p2.Y)

            b = CSng(TROUVEAB(D11, A1, D12, A2, 1))
            A = CSng(TROUVEAB(D11, A1, D12, A2, 2))
            'CALCUL DES COORDONEE POUR POINT PERPENDICULAIRE
            Pperpen.X = CSng(TROUVECOORXYINTER(PERPENX, PERPENY, b, A, 2))
            Pperpen.Y = CSng(TROUVECOORXYINTER(PERPENX, PERPENY, b, A, 1))
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' AB = 1 gives the perpendicular slope −1/m. AB = 2 gives the perpendicular's intercept
    ''' through p1, p1.Y − slope·p1.X. Any other AB returns Nothing.
    ''' </summary>
    Public Function droiteperpen(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef AB As Short)

        On Error Resume Next
        Dim D As Object = -1
        Dim xa As Single
        Dim ya As Single
        Dim xb As Single
        Dim yb As Single
        Dim PERPEN As Single
        Dim PERPENY As Single
        xa = D1.p1.X
        ya = D1.p1.Y
        xb = D1.p2.X
        yb = D1.p2.Y

        PERPEN = CSng(D / TROUVEAB(xa, ya, xb, yb, 1))
        PERPENY = CSng(p1.X * PERPEN + p1.Y * -1.0F)
        Select Case AB
            Case 1
                droiteperpen = PERPEN
            Case 2
                droiteperpen = PERPENY * -1.0F
        End Select
    End Function
    ''' <summary>
    ''' Intersects the infinite line through points 1 and 2 with the line through points 3 and 4,
    ''' and writes the result to Centerinter. The special cases are tested in sequence, so a later
    ''' matching case overwrites an earlier one.
    ''' </summary>
    Public Function intersectionrenvoie(ByRef CX1 As Single, ByRef CY1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single, ByRef Centerinter As CadPoint) As Single

        Dim col As Int16 = 0
        Dim CX As Single
        Dim CY As Single
        '''''''''POUR INTER'''''''''''''

        If CX1 = CX2 AndAlso CY3 = CY4 Then
            CY = CY3
            CX = CX1
            col = 1
        End If

        If CX3 = CX4 AndAlso CY1 = CY2 Then
            CY = CY1
            CX = CX3
            col = 2
        End If

        ' With the first line vertical, the result is the y of the second line at x = CX1 (b3
        ' holds the slope and a3 the intercept).
        If CX1 = CX2 AndAlso CY3 <> CY4 Then
            Dim b3 As Single
            Dim a3 As Single
            b3 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 1))
            a3 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 2))
            CY = CX1 * b3 + a3
            CX = CX1
            col = 3
        End If

        If CX3 = CX4 AndAlso CY1 <> CY2 Then
            Dim b3 As Single
            Dim a3 As Single
            b3 = CSng(TROUVEAB(CX1, CY1, CX2, CY2, 1))
            a3 = CSng(TROUVEAB(CX1, CY1, CX2, CY2, 2))
            CY = CX3 * b3 + a3
            CX = CX3
            col = 4
        End If

        ' General case. For (0,0)-(2,2) against (0,2)-(2,0), the slopes 1 and −1 with intercepts 0
        ' and 2 give (1,1).
        If col = 0 Then

            Dim b1 As Single
            Dim a1 As Single
            Dim b2 As Single
            Dim a2 As Single

            b1 = CSng(TROUVEAB(CX1, CY1, CX2, CY2, 1))
            a1 = CSng(TROUVEAB(CX1, CY1, CX2, CY2, 2))
            b2 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 1))
            a2 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 2))
            CY = CSng(TROUVECOORXYINTER(b1, a1, b2, a2, 1))
            CX = CSng(TROUVECOORXYINTER(b1, a1, b2, a2, 2))
        End If

        Centerinter.X = CX
        Centerinter.Y = CY
    End Function
    ' DANS CE MODULE : Fonctions angle (NoAn, anglecompris ..)
    Public Function NoAn(ByRef anglecourant As Single) As Single
        'NOA = NEW ANGLE
        If anglecourant > (360 * radians) Then
            ' Only one turn is removed, and only above 2π. For example, 7.0 becomes about 0.717.
            ' Negative angles pass through unchanged.
            NoAn = anglecourant - (360 * radians)
        Else
            NoAn = anglecourant
        End If

    End Function
    ''' <summary>
    ''' Returns whichever of A1 or A2 lies angularly closer to anglecourant. A value of −9 is the
    ''' distancerayon sentinel: it makes the other angle win outright.
    ''' </summary>
    Public Function anglecompris(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single) As Single
        If A1 = -9 Then
            anglecompris = A2

        ElseIf A2 = -9 Then
            anglecompris = A1
        Else
            Dim angle1 As Single
            Dim angle2 As Single
            Dim anglesortie As Single

            angle1 = anglecourant - A1

            If angle1 < 0 Then
                angle1 = angle1 * -1
            End If
            ' Folding across 180° measures the short way round. With current 350°, A1 = 10° gives
            ' 340°, which folds to 20°. A2 = 300° gives 50°, so A1 is chosen.
            If angle1 > (180 * radians) Then
                angle1 = (360 * radians) - angle1
            End If

            angle2 = anglecourant - A2
            If angle2 < 0 Then
                angle2 = angle2 * -1
            End If
            If angle2 > (180 * radians) Then
                angle2 = (360 * radians) - angle2
            End If

            ' On a tie, A1 is returned.
            If angle2 < angle1 Then
                anglesortie = A2
            Else
                anglesortie = A1
            End If

            anglecompris = anglesortie
        End If


    End Function

    ''' <summary>
    ''' Builds the string: "1" if A1 &gt; anglecourant, else "2"; then "3" if A2 &gt; anglecourant,
    ''' else "4"; then l, then k. For example, A1 above, A2 below, l = 0 and k = 5 give "1405".
    ''' Equal angles count as not greater.
    ''' </summary>
    Public Function codeangle(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single, ByRef l As Short, ByRef k As Short) As String

        ' CETTE FONCTION EST CD DES CODES ANGLE EX :POUR ANGLE CIRULAIRE UN COD
        ' 010201  (3 PREMIER INDIQUE DIREC DES POINTE ET LES DER LINTER OU
        'DE COORD OU
        'UN POINT APPARTIENT OU CAS CADLINE POINT SUR SEGMENT )

        Dim X As String
        X = CStr(l)
        Dim C As String


        If A1 > anglecourant Then
            C = "1"
        Else
            C = "2"
        End If
        If A2 > anglecourant Then
            C = C & "3"
        Else
            C = C & "4"
        End If

        X = C & X
        X = X & CStr(k)
        codeangle = X

    End Function

    ''' <summary>
    ''' Writes into Prota the segment (X1,y1)-(x2,y2) translated so that it passes through (X3,y3).
    ''' Each endpoint is moved by the vector from the perpendicular foot PP1 to (X3,y3).
    ''' </summary>
    Public Function parral_ligne(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef X3 As Single, ByRef y3 As Single, ByRef Prota As CadLine)

        Dim M1 As CadLine
        Dim MP1 As CadPoint
        Dim PP1 As CadPoint
        Dim DIST1 As Single
        Dim ang As Single

        M1.p1.X = CSng(Math.Round(X1, 3))
        M1.p1.Y = CSng(Math.Round(y1, 3))
        M1.p2.X = CSng(Math.Round(x2, 3))
        M1.p2.Y = CSng(Math.Round(y2, 3))

        MP1.X = CSng(Math.Round(X3, 3))
        MP1.Y = CSng(Math.Round(y3, 3))


        'RENVOIE LE CADPOINT PERPENDICULAIRE DE MP1 SUR LA LIGNE M1
        droiteperpenpoint(M1, MP1, PP1)
        'CALCUL DES POINTS DE LA NOUVELLE LIGNE
        DIST1 = CSng(distancepyta(PP1.X, PP1.Y, X1, y1))
        ang = CSng(distancerayon(X1, y1, PP1.X, PP1.Y, 0))
        ' The distance and direction from PP1 to the original endpoint, re-applied from (X3,y3),
        ' equal endpoint + ((X3,y3) − PP1).
        Prota.p1.X = X3 + DIST1 * Math.Cos(ang)
        Prota.p1.Y = y3 + DIST1 * Math.Sin(ang)

        DIST1 = CSng(distancepyta(PP1.X, PP1.Y, x2, y2))
        ang = CSng(distancerayon(x2, y2, PP1.X, PP1.Y, 0))
        Prota.p2.X = X3 + DIST1 * Math.Cos(ang)
        Prota.p2.Y = y3 + DIST1 * Math.Sin(ang)

        Return Nothing
    End Function

    ''' <summary>
    ''' Returns 1 when the two lines are treated as parallel and 0 otherwise.
    ''' </summary>
    Public Function droitesparralèle(ByRef cX1 As Single, ByRef cy1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single) As Short

        Dim b1 As Single
        Dim b2 As Single
        Dim z As Short = 0
        Dim coef1 As Single
        Dim coef2 As Single


        ' The parameters are ByRef, so this 3-decimal rounding also changes the caller's
        ' variables.
        cX1 = CSng(Math.Round(cX1, 3))
        CX2 = CSng(Math.Round(CX2, 3))
        cy1 = CSng(Math.Round(cy1, 3))
        CY2 = CSng(Math.Round(CY2, 3))
        CX3 = CSng(Math.Round(CX3, 3))
        CX4 = CSng(Math.Round(CX4, 3))
        CY3 = CSng(Math.Round(CY3, 3))
        CY4 = CSng(Math.Round(CY4, 3))


        ' A vertical line paired with a horizontal one is perpendicular, so the result is 0 before
        ' any slope is computed.
        If cX1 = CX2 AndAlso CY3 = CY4 Then
            droitesparralèle = 0
            Exit Function
        End If

        If CX3 = CX4 AndAlso cy1 = CY2 Then
            droitesparralèle = 0
            Exit Function
        End If

        If cX1 = CX2 AndAlso CX3 = CX4 Then
            droitesparralèle = 1
            Exit Function
        End If


        If cy1 = CY2 AndAlso CY3 = CY4 Then
            droitesparralèle = 1
            Exit Function
        End If


        If z = 0 Then
            coef1 = CSng(TROUVEAB(cX1, cy1, CX2, CY2, 1))
            b1 = CSng(TROUVEAB(cX1, cy1, CX2, CY2, 2))

            coef2 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 1))
            b2 = CSng(TROUVEAB(CX3, CY3, CX4, CY4, 2))

            ' Slopes are compared after rounding to 2 decimals, so slopes 0.501 and 0.504 count as
            ' parallel.
            If Math.Round(coef1, 2) = Math.Round(coef2, 2) Then
                droitesparralèle = 1
            Else
                ' DROITES PARRALLÈLES NON'
                droitesparralèle = 0
            End If
        End If
    End Function
    ''' <summary>
    ''' Law of cosines: returns the angle between sides l1 and l3 of a triangle whose third side is
    ''' l2, in the range 0 to π.
    ''' </summary>
    Public Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single


        'L1 = RAYON DU GRAND CERCLE
        'l2 = RAYON DU PETIT CERCLE ( D'où D O I T B E'TRE PLUS PETIT QUE L1 )


        Dim lx As Single
        Dim ly As Single

        ' lx is l1·cosθ. For l1 = 3, l2 = 4, l3 = 5: cosθ = 0.6, lx = 1.8, sqrt(9 − 3.24) = 2.4,
        ' and Atan(2.4/1.8) is about 0.927 rad. A negative Atan is shifted by π to cover obtuse
        ' angles.
        lx = (l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3) * l1
        ly = CSng(Math.Atan(CSng(Math.Sqrt((l1 * l1 - lx * lx))) / lx))
        If ly < 0 Then
            ly = (180 * radians) + ly
        End If
        cercle2angle = ly

    End Function
    ''' <summary>
    ''' Reflects p1 across D1 into Pmiror by going from p1 to the perpendicular foot, then the same
    ''' distance again in the same direction.
    ''' </summary>
    Public Function mirorpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pmiror As CadPoint)
        ' p1=cadpoint point a mirorer
        On Error Resume Next
        Dim COEF As Single
        Dim B As Single
        Dim ANGLE As Single
        Dim DIST As Single
        Dim cadpo As CadPoint


        droiteperpenpoint(D1, p1, cadpo)

        COEF = cadpo.X - p1.X
        B = cadpo.Y - p1.Y

        ANGLE = CSng(agl2L(COEF, B))

        COEF *= COEF
        B *= B
        DIST = CSng(Math.Sqrt(COEF + B))
        ' Example: D1 (0,0)-(2,2) and p1 (0,2) give the foot (1,1), offset (1,−1) and mirror
        ' (2,0). A point on the line maps to itself because the distance is 0.
        Pmiror.X = cadpo.X + DIST * Math.Cos(ANGLE)
        Pmiror.Y = cadpo.Y + DIST * Math.Sin(ANGLE)

        Return Nothing
    End Function
    ''' <summary>
    ''' Rotates p2 about pcentre by angle radians counterclockwise, keeping its radius, and writes
    ''' the result to Prota.
    ''' </summary>
    Public Function rotationpoint(ByRef pcentre As CadPoint, ByRef p2 As CadPoint, ByRef angle As Single, ByRef Prota As CadPoint)
        ' p2=cadpoint point a tourner autour de pcentre
        Dim coef1 As Single
        Dim coef2 As Single
        Dim ang1f As Single
        Dim dis As Single

        coef1 = p2.X - pcentre.X
        coef2 = p2.Y - pcentre.Y

        ang1f = CSng(agl2L(coef1, coef2))
        ang1f += angle

        ' on aura une coordonnee rectangulaire

        coef1 *= coef1
        coef2 *= coef2
        dis = CSng(Math.Sqrt(coef1 + coef2))
        ' Example: centre (0,0), p2 (1,0) and angle π/2 give (0,1).
        Prota.X = pcentre.X + dis * Math.Cos(ang1f)
        Prota.Y = pcentre.Y + dis * Math.Sin(ang1f)


        Return Nothing
    End Function


    ''' <summary>
    ''' Performs the same G41/G42 offset computation as renvoieparrallèle, step for step.
    ''' </summary>
    Public Sub RenvoieParrallele(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, _
                                 ByVal G40v As Short, ByRef dl As CadLine)

        Dim DP1 As CadPoint
        Dim M1 As CadLine
        Dim SIG As Single
        Dim ANG As Single


        If G40v = 42 Then
            SIG = 90 * radians
        Else
            SIG = (90 * radians) * -1
        End If

        Dim col As Int16 = 0
        ANG = distancerayon(x1, y1, x2, y2, col) + SIG

        DP1.X = (x1 + rayon * Math.Cos(ANG))
        DP1.Y = (y1 + rayon * Math.Sin(ANG))

        ' AFFECTATION DES COORDONNEE A LA LIGNE 1
        parral_ligne(x1, y1, x2, y2, DP1.X, DP1.Y, M1)

        ' AFFECTATION DES NOUVELLE COORDONNEE A LA LIGNE
        dl.p1.X = M1.p1.X
        dl.p1.Y = M1.p1.Y
        dl.p2.X = M1.p2.X
        dl.p2.Y = M1.p2.Y


    End Sub


End Module
End Namespace
