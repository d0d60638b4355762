Namespace FAST_CNC_Milling
Public Class CFunctionGeo

    Structure CadPoint
        Dim X As Single, Y As Single
    End Structure

    Structure CadLine
        Dim p1 As CadPoint
        Dim p2 As CadPoint
    End Structure

    ''' <summary>
    ''' radians converts degrees to radians when multiplied, for example 90 * radians. agl2L resets
    ''' both fields on every call.
    ''' </summary>
    Public radians As Single = 0.0174532925 : Public degrées As Single = 180 / Math.PI
    Public EngineMilling As CEngineMilling

    Public Sub New()

    End Sub
    Public Sub New(ByVal EL As CEngineMilling)

        EngineMilling = EL
    End Sub

    Function distancepyta(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single

        Dim c_1 As Single, c_2 As Single

        c_1 = (x1 - x2) * (x1 - x2)
        c_2 = (y1 - y2) * (y1 - y2)
        distancepyta = Math.Sqrt(c_1 + c_2)

    End Function

    ''' <summary>
    ''' Returns the direction of (longx, longy) in radians in [0, 2*pi), chosen by quadrant. For
    ''' (-1, 1): Atan(-1) = -pi/4, plus pi gives 3*pi/4. A zero vector returns 0.
    ''' </summary>
    Public Function agl2L(ByVal longx As Single, ByVal longy As Single)

        ' cette fonction renvoie l'angle en fonction de la propre 
        ' valeur des longueurs suivant x et suivant y

        radians = 0.0174532925 : degrées = 180 / 3.1415926535897931
        ' longx        longueur x        (+; -)
        ' longy        longueur y        (+; -)

        ' renvoie      valeur de l'angle en fonction de
        '              longy et longx

        If longx < 0 And longy > 0 Then
            agl2L = 90 * radians + Math.Atan(longy / longx) + 90 * radians
            Exit Function
        End If
        If longx > 0 And longy > 0 Then
            agl2L = Math.Atan(longy / longx)

            Exit Function
        End If
        If longx > 0 And longy < 0 Then
            agl2L = Math.Atan(longy / longx) + 360 * radians

            Exit Function
        End If
        If longx < 0 And longy < 0 Then
            agl2L = Math.Atan(longy / longx) + 180 * radians

            Exit Function
        End If

        If longx = 0 And longy > 0 Then
            agl2L = 90 * radians

            Exit Function
        End If
        If longx = 0 And longy < 0 Then
            agl2L = 270 * radians

            Exit Function
        End If

        If longx > 0 And longy = 0 Then
            agl2L = 0

            Exit Function
        End If
        If longx < 0 And longy = 0 Then
            agl2L = 180 * radians

            Exit Function
        End If

        agl2L = 0

    End Function

    ''' <summary>
    ''' Returns the intercept b when AB is 2, otherwise the slope a, of the line through two points.
    ''' For (1,3) and (2,5): b = (3*2 - 5*1)/(2-1) = 1 and a = (3 - 1)/1 = 2.
    ''' </summary>
    Public Function TROUVEAB(ByVal DX1 As Single, ByVal DY1 As Single, ByVal DX2 As Single, ByVal DY2 As Single, ByVal AB As Byte)

        '///////////DETERMINE PAR SUBSTITUTION DE X=0 DANS Y=axX+b///////////////
        '/////////BByvalREDUIT L'EQUATION  : b=Y-((DY1-DY2)/(DX1-DX2)* X) ou b = 1(A)/////////////

        '/////////PAR SUBSTITUTION DE Y=0 ON OBTIENT: ,0=((DY1-DY2)/(DX1-DX2)*X)+b//////////////
        '/////////D'OU X=-b/a/////////////

        '/////////////////////////////////////////////////////////////////////////////////////
        '///////////      AB = Type de resultat , A = 1, B=2, x=3 y=4 I j=5 UNIQ...
        If AB = 2 Then

            TROUVEAB = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
            Exit Function
        End If
        TROUVEAB = (DY2 - DY1) / (DX2 - DX1)

    End Function

    ''' <summary>
    ''' XY = 2 gives the x where the two lines meet, (b2 - b1)/(a1 - a2). Any other XY gives y on
    ''' the second line at that x.
    ''' </summary>
    Public Function TROUVECOORXYINTER(ByVal a1 As Single, ByVal b1 As Single, ByVal a2 As Single, ByVal b2 As Single, ByVal XY As Byte)

        'ON ARRIVE A TROUVER UX1(AXE DES X) x1*a1+b1=x1*a2+b2
        '                         /ux1(x1 commun)*a(l),ux1*a(2),+b1-b2=0 -> ux1*(a1-a2)=b2-b1
        '                         /x1=(b2-b1)/(a1-a2) avec xinter =-b/a
        'x1=(b1+b2*-1)/(a1+a2*-1)*-1
        'on trouve y1 Y1=x1*a1+b1
        'x1=x1*a1+b1
        'x1=x1-b1/a1
        ' AB = 1, cherche Y, AB = 2, cherche X
        Dim c As Single
        On Error GoTo e1
        If XY = 2 Then
            TROUVECOORXYINTER = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
            Exit Function
        End If
        c = (b1 + b2 * -1) / (a1 + a2 * -1) * -1
        TROUVECOORXYINTER = (a2 * c) + b2
e1:
    End Function

    ''' <summary>
    ''' Returns the direction from the second point to the first, in radians, in the range (0,
    ''' 2*pi]. With g = 1 and points equal to two decimals it returns -9 instead, the value that
    ''' anglecompris treats as no angle.
    ''' </summary>
    Function distancerayon(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal g As Short) As Single
        ' cette fonction permet de trouver l'angle compris dans notre
        ' repére trigonométrique à partir de l'équation de la droite
        ' passant par deux points dont leurs coordonnées cartésiennes
        ' sont connues.
        ' x1          coordonnées du 1er point par rapport a x
        ' y1          coordonnées du 1er point par rapport a y
        ' x2          coordonnées du 2iéme point par rapport a x
        ' y2          coordonnées du 2iéme point par rapport a y
        ' renvoie     une valeur en radians ayant les coordonnées
        '             cartésiennes.
        Dim longx As Single, longy As Single, valret As Single

        If Math.Round(x1, 2) = Math.Round(x2, 2) And Math.Round(y1, 2) = Math.Round(y2, 2) And g = 1 Then
            distancerayon = -9
            Exit Function
        End If
        longx = x1 - x2
        longy = y1 - y2

        valret = agl2L(longx, longy)

        ' A direction of 0 is reported as a full turn, so the result is never 0.
        If valret = 0 Then
            valret = 360 * radians

        End If
        distancerayon = valret

    End Function

    ''' <summary>
    ''' Subtracts only one turn, so inputs above 4*pi stay above 2*pi.
    ''' </summary>
    Public Function NoAn(ByVal anglecourant As Single) As Single

        ' cette fonction reposition dans notre repere trigo un valeur
        ' de plus de 360.
        ' anglecourant        valeur d'entre servant de point de depart
        '                     pour le calcul (doit etre inferieur a 360 °)
        ' renvoie             la nouvelle position dans notre repére
        '                     trigonométrique, si =  0 on renvoie 360 °.

        If anglecourant > 360 * radians Then
            NoAn = anglecourant - 360 * radians
            Exit Function
        End If
        NoAn = anglecourant
    End Function

    ''' <summary>
    ''' Returns whichever of A1 or A2 is closer to anglecourant across the 0/2*pi wrap. For 350, 10
    ''' and 300 degrees, the gaps are 20 and 50, so A1 is returned. On a tie A1 wins.
    ''' </summary>
    Public Function anglecompris(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single) As Single
        ' fonction pour determiner sans ordre un angle compris entre deux angles
        ' donnes en parametres. c'est donc la plus petite valeur de vA1 ou vA2

        'anglecourant         angle de reference servant de pivot
        ' A1                  angle1
        ' A2                  angle2
        ' renvoie             l'angle le plus proche de anglecourant

        Dim valeur1 As Single, valeur2 As Single
        If A1 = -9 Then
            anglecompris = A2
            Exit Function
        End If
        If A2 = -9 Then
            anglecompris = A1
            Exit Function
        End If

        valeur1 = anglecourant - A1
        If valeur1 < 0 Then valeur1 = valeur1 * -1
        ' Folding gaps over pi takes the shorter way round the circle.
        If valeur1 > 180 * radians Then valeur1 = 360 * radians - valeur1
        valeur2 = anglecourant - A2
        If valeur2 < 0 Then valeur2 = valeur2 * -1
        If valeur2 > 180 * radians Then valeur2 = 360 * radians - valeur2
        If valeur2 < valeur1 Then
            anglecompris = A2
            Exit Function
        End If

        anglecompris = A1

    End Function

    ''' <summary>
    ''' Code digits: 1 or 2 for A1 above or not above anglecourant, 3 or 4 for A2, then l and k as
    ''' written. An l or k of two or more digits makes the code longer than three characters.
    ''' </summary>
    Public Function codeangle(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single, ByVal l As Short, ByVal k As Short) As String
        ' fonction codant une valeur angulaire avec un code 3 chiffres
        ' anglecourant        angle de reference servant de pivot
        ' A1                  angle1
        ' A2                  angle2
        ' l                   numero identificateur type entier
        '                     pour differencier l'angle avec celui de
        '                     ca projection
        ' k                   type entier autre code impairmant des le
        '                     code ci-apres
        ' renvoie chaine      le code (3 chiffre 1+l+k)
        ' ex: 220 = angle formé par un autre benefice lié a l'angle
        '           reference mais diffèrent par contre des angle de
        '           projection (l = 2)
        '     131 = angle servant à la projection et mesuré avec un
        '           élément coté sens horaire(k=3)

        Dim chaine As String, mchaine As String, valeur As String, chainedecodé1 As String

        mchaine = CStr(l)

        If A1 > anglecourant Then
            chaine = "1"
        Else
            chaine = "2"
        End If

        If A2 > anglecourant Then
            chaine = chaine & "3"
        Else
            chaine = chaine & "4"
        End If

        chainedecodé1 = chaine & mchaine
        valeur = CStr(k)

        codeangle = chainedecodé1 & valeur

    End Function

    ''' <summary>
    ''' Coordinates are rounded to three decimals so near-vertical and near-horizontal lines are
    ''' caught by the exact tests below. A vertical line against a horizontal one returns 0 first.
    ''' Slopes are compared to two decimals, and unequal slopes leave the default result 0.
    ''' </summary>
    Public Function droitesparralèle(ByVal cX1 As Single, ByVal cy1 As Single, ByVal CX2 As Single, ByVal CY2 As Single, ByVal CX3 As Single, ByVal CY3 As Single, ByVal CX4 As Single, ByVal CY4 As Single) As Short
        Dim modifstate As Short, coefa1 As Double, coefa2 As Double, coefb1 As Double, coefb2 As Double
        modifstate = 0

        'permet de déterminer si deux droites sont parralèle
        ' Cx1,Cy1,Cx2,Cy2    coodonnées de la droite1
        ' Cx3,Cy3,Cx4,Cy4    coodonnées de la droite2
        ' renvoie 0 si c'est pas le cas, 1 pour le cas contraire


        cX1 = Math.Round(cX1, 3)
        CX2 = Math.Round(CX2, 3)

        cy1 = Math.Round(cy1, 3)
        CY2 = Math.Round(CY2, 3)

        CX3 = Math.Round(CX3, 3)
        CX4 = Math.Round(CX4, 3)
        CY3 = Math.Round(CY3, 3)
        CY4 = Math.Round(CY4, 3)

        If (cX1 = CX2) Then
            If (CY3 = CY4) Then
                droitesparralèle = 0
                Exit Function
            End If
        End If
        If (CX3 = CX4) Then
            If (cy1 = CY2) Then
                droitesparralèle = 0
                Exit Function
            End If
        End If
        If cX1 = CX2 Then   ' la ligne 1 est parralèle ax:0
            If CX3 = CX4 Then
                droitesparralèle = 1
                Exit Function
            End If
        End If
        If cy1 = CY2 Then   ' la ligne 1 est parralèle a y:0
            If CY3 = CY4 Then
                droitesparralèle = 1
                Exit Function
            End If
        End If

        'recherche A:
        If modifstate = 0 Then

            'trouve a et b de la droite 1: a
            coefa1 = TROUVEAB(cX1, cy1, CX2, CY2, 1)

            'trouve a et b de la droite 1: b
            coefb1 = TROUVEAB(cX1, cy1, CX2, CY2, 2)

            'trouve a et b de la droite 2: a
            coefa2 = TROUVEAB(CX3, CY3, CX4, CY4, 1)

            'trouve a et b de la droite 2: b
            coefb2 = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            If Math.Round(coefa1, 2) = Math.Round(coefa2, 2) Then
                droitesparralèle = 1
                Exit Function
            End If
        Else
            droitesparralèle = 0
            Exit Function
        End If
    End Function

    ''' <summary>
    ''' Law of cosines: the angle between l1 and l3, opposite l2. For l1 = 3, l2 = 4, l3 = 5: cos =
    ''' 18/30 = 0.6, adjacent = 1.8, opposite = 2.4, giving atan(4/3), about 53.13 degrees.
    ''' </summary>
    Public Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single
        '       ©                l3
        '/s               ©
        '    l2            l1
        '                   ©
        'Trouve two angle form by 3 links to Pitagora s demonstration

        Dim angle1 As Double, tmp As Double, cosun As Double, sinxcos As Double
        'lont  =   longueur total

        'trouver angle 1
        cosun = (((l1 * l1) + (l3 * l3)) - (l2 * l2)) / (2 * l1 * l3)

        'trouve les sinus de l'angle A1
        sinxcos = (cosun * l1)
        tmp = (l1 * l1) - (sinxcos * sinxcos)
        tmp = Math.Sqrt(tmp)

        angle1 = Math.Atan(tmp / sinxcos)
        ' A negative arctangent means an obtuse angle, so pi is added. The result lies in [0, pi).
        If angle1 < 0 Then angle1 = 180 * radians + angle1

        cercle2angle = angle1

    End Function

    ''' <summary>
    ''' Offsets the segment by rayon. G40v = 42 turns +90 degrees from the direction given by
    ''' distancerayon, and any other value turns -90 degrees.
    ''' </summary>
    Public Sub RenvoieParrallele(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, ByVal G40v As Short, ByRef dl As CadLine)
        'retourne une parrallele d'un angle radians par rapport aux coordonnées x1,y1 x2,y2
        ' G40v                     =   Definit la compensation
        Dim x3 As Single, y3 As Single, p_anglecorrige As Single, p_point As CadLine, ang As Single


        If G40v = 42 Then
            ang = 90 * radians
        Else
            ang = 90 * radians * -1
        End If
        ' distancerayon gives the direction from x2,y2 towards x1,y1, so the offset point is taken
        ' beside x1,y1.
        p_anglecorrige = distancerayon(x1, y1, x2, y2, 0) + ang

        x3 = (x1) + (rayon * Math.Cos(p_anglecorrige))
        y3 = (y1) + (rayon * Math.Sin(p_anglecorrige))

        parral_ligne(x1, y1, x2, y2, x3, y3, p_point)
        ' Fields are copied one by one into the ByRef result rather than assigning the whole
        ' structure.
        dl.p1.X = p_point.p1.X             'piege ByRef
        dl.p1.Y = p_point.p1.Y
        dl.p2.X = p_point.p2.X
        dl.p2.Y = p_point.p2.Y
    End Sub

    ''' <summary>
    ''' Builds a segment through X3,Y3 with the same direction and length as X1,y1 to x2,y2. Each
    ''' end is X3,Y3 moved by the vector from the foot of the perpendicular to that end.
    ''' </summary>
    Public Function parral_ligne(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef X3 As Single, ByRef y3 As Single, ByRef Prota As CadLine)
        '' Prota                 =  Renvoi avec le même angle X1,Y1,x2,y2
        '' X1,y1,x2,y2          =  coordonnées du segment (droite1)
        '' X3,Y3                =  coordonnées de la droite (point) perpendiculaire (dans l'angle)

        Dim ll_rayon2 As Single, l_angle As Single, l_point As CadPoint, l_point2 As CadPoint, l_angleintersect As Single, l_line As CadLine

        l_line.p1.X = Math.Round(X1, 3)
        l_line.p1.Y = Math.Round(y1, 3)
        l_line.p2.X = Math.Round(x2, 3)
        l_line.p2.Y = Math.Round(y2, 3)

        l_point.X = Math.Round(X3, 3)
        l_point.Y = Math.Round(y3, 3)


        ' The foot is found on the rounded copy, but the distances below use the unrounded ends.
        droiteperpenpoint(l_line, l_point, l_point2)

        ll_rayon2 = distancepyta(l_point2.X, l_point2.Y, X1, y1)
        l_angle = distancerayon((X1), (y1), (l_point2.X), (l_point2.Y), 0)

        Prota.p1.X = (X3) + (ll_rayon2 * Math.Cos(l_angle))
        Prota.p1.Y = (y3) + (ll_rayon2 * Math.Sin(l_angle))

        ll_rayon2 = distancepyta(l_point2.X, l_point2.Y, x2, y2)
        l_angleintersect = distancerayon((x2), (y2), (l_point2.X), (l_point2.Y), 0)
        Prota.p2.X = (X3) + (ll_rayon2 * Math.Cos(l_angleintersect))
        Prota.p2.Y = (y3) + (ll_rayon2 * Math.Sin(l_angleintersect))

        Return Nothing
    End Function

    ''' <summary>
    ''' AB = 1 gives the perpendicular slope -1/a. AB = 2 gives the intercept p1.Y - slope*p1.X of
    ''' the perpendicular through p1. Any other AB returns Nothing.
    ''' </summary>
    Public Function droiteperpen(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef AB As Short)
        On Error Resume Next

        Dim l_resA As Single, l_resB As Single
        l_resA = -1 / TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 1)
        l_resB = (((p1.X * l_resA) - p1.Y))
        Select Case AB
            Case 1
                Return l_resA
            Case 2
                Return (l_resB) * -1
        End Select
    End Function

    ''' <summary>
    ''' Puts into Pperpen the foot of the perpendicular from p1 onto D1. Vertical and horizontal
    ''' lines are handled directly. Only other lines go through the slope and intercept path.
    ''' </summary>
    Public Function droiteperpenpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pperpen As CadPoint)
        'retourne un point perpendiculaire d'un point par rapport à la droite d1
        'la limitation CONTRAIRE  de Octobre 2000
        'retourne un point perpendiculaire d'un point par rapport à la droite d1
        '''  retourne un point perpendiculaire d'un point par rapport à la droite d1
        Dim l_pa As Single, l_pb As Single, l_a As Single, l_B As Single, x1 As Single, x2 As Single, y1 As Single, y2 As Single, incl As Short

        'Cas -Maxi
        On Error GoTo Err_Os_x
        If D1.p1.X = D1.p2.X Then

            Pperpen.X = D1.p1.X
            Pperpen.Y = p1.Y
            incl = 1
        End If
        'Cas -Maxi
        On Error GoTo Err_Os_y
        If D1.p1.Y = D1.p2.Y Then
            Pperpen.X = p1.X
            Pperpen.Y = D1.p1.Y
            incl = 1
        End If

        On Error GoTo Err_Os


        If incl = 0 Then

            l_pa = droiteperpen(D1, p1, 1)
            l_pb = droiteperpen(D1, p1, 2)

            x1 = D1.p1.X : y1 = D1.p1.Y
            x2 = D1.p2.X : y2 = D1.p2.Y

            l_a = TROUVEAB(x1, y1, x2, y2, 1)
            l_B = TROUVEAB(x1, y1, x2, y2, 2)

            Pperpen.X = TROUVECOORXYINTER(l_pa, l_pb, l_a, l_B, 2)
            Pperpen.Y = TROUVECOORXYINTER(l_pa, l_pb, l_a, l_B, 1)

        End If
        droiteperpenpoint = Nothing
        Exit Function

' The labels fall through: an error while testing for a vertical line sets both X and Y, not only
' X.
Err_Os_x:
        Pperpen.X = D1.p1.X

Err_Os_y:
        Pperpen.Y = p1.Y
Err_Os:
        Exit Function

    End Function

End Class
End Namespace
