Namespace SIMUL_CNC.HEIDENHAIN_CNC

'***********************************************************************************************
'* recuperation de l'angle par triangulation , longueur des arets connus
'* méthode trigonométrique pour vérifier un point appartient a la courbe
'* recuperation de points communs a 2 astes
'***********************************************************************************************
Public Class CFunctionGeoHeidenhain
#Region " vars - MillingEngine "
    Public radians As Single = 0.017453292
    Public degrées As Single = 57.29578

    Public EngineMilling As CEngineMillingHeidenhain

    Sub New()

    End Sub

    Sub New(ByVal EL As CEngineMillingHeidenhain)
        EngineMilling = EL
    End Sub
#End Region

#Region " calcul des infos "
    Function distancepyta(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Single
        ' calcul de la distance entre deux points avec pytagors
        Dim tx As Single = (x1 - x2) * (x1 - x2)
        Dim ty As Single = (y1 - y2) * (y1 - y2)
        Return System.Math.Sqrt(tx + ty)
    End Function

    ''' <summary>
    ''' Returns the direction of the vector (longX, longY) in radians, within 0 to 2 pi,
    ''' counterclockwise from +X; (-1, 1) gives Atan(-1) + pi = 135 degrees, and (0, 0) gives 0.
    ''' </summary>
    Function agl2L(ByVal longX As Single, ByVal longY As Single)
        ' calcul de l'angle par triangulation en radiant (pi)
        radians = 0.017453292
        degrées = 57.29578
        If longX < 0 And longY > 0 Then
            agl2L = 90 * radians + System.Math.Atan(longY / longX) + 90 * radians
        ElseIf longX > 0 And longY > 0 Then
            agl2L = System.Math.Atan(longY / longX)
        ElseIf longX > 0 And longY < 0 Then
            agl2L = System.Math.Atan(longY / longX) + 360 * radians
        ElseIf longX < 0 And longY < 0 Then
            agl2L = System.Math.Atan(longY / longX) + 180 * radians
        ElseIf longX = 0 And longY > 0 Then
            agl2L = 90 * radians
        ElseIf longX = 0 And longY < 0 Then
            agl2L = 270 * radians
        ElseIf longX > 0 And longY = 0 Then
            agl2L = 0
        ElseIf longX < 0 And longY = 0 Then
            agl2L = 180 * radians
        Else
            agl2L = 0
        End If
    End Function

    ''' <summary>
    ''' Mode 2 returns the intercept b, any other mode the slope a, of the line through the two
    ''' points; for (1,1) and (3,5), b = -1 and a = 2. Vertical lines are tested by callers before
    ''' calling this.
    ''' </summary>
    Function TROUVEAB(ByVal DX1 As Single, ByVal DY1 As Single, ByVal DX2 As Single, ByVal DY2 As Single, ByVal AB As Byte)
        ' on trouve AB de f(x)=ax+b(mode ) ou f(y)=cx+d(mode 2)
        If AB = 2 Then
            TROUVEAB = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
        Else
            TROUVEAB = (DY2 - DY1) / (DX2 - DX1)
        End If
    End Function

    Function TROUVECOORXYINTER(ByVal a1 As Single, ByVal b1 As Single, ByVal a2 As Single, ByVal b2 As Single, ByVal XY As Byte)
        ' on trouve les coordonnée du point d'inter entre deux fa(x)=b1 et fb(x)=b2
        Dim tempxy As Single
        On Error Resume Next
        ' XY = 2 returns the x of the crossing, (b2 - b1) / (a1 - a2); otherwise the y on the
        ' second line at that x.
        If XY = 2 Then TROUVECOORXYINTER = (b1 + b2 * -1) / (a1 + a2 * -1) * -1 Else tempxy = (b1 + b2 * -1) / (a1 + a2 * -1) * -1 : TROUVECOORXYINTER = a2 * tempxy + b2
    End Function

    ''' <summary>
    ''' Returns the direction from point 2 to point 1, never 0: a zero angle becomes a full turn.
    ''' With g = 1 and points equal to 2 decimals it returns -9, which anglecompris treats as no
    ''' angle.
    ''' </summary>
    Function distancerayon(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal g As Short) As Single
        ' calcul de l'angle par pytagors en radiant avec 0 pour la droite vers le haut
        If System.Math.Round(x1, 2) = System.Math.Round(x2, 2) And System.Math.Round(y1, 2) = System.Math.Round(y2, 2) And g = 1 Then
            distancerayon = -9
        Else
            Dim coefx As Single, coefy As Single
            Dim tempira As Single
            coefx = x1 - x2
            coefy = y1 - y2
            tempira = agl2L(coefx, coefy)
            If tempira = 0 Then tempira = 360 * radians
            distancerayon = tempira
        End If
    End Function

    ''' <summary>
    ''' Removes one turn only once, so inputs up to two full turns end within one turn.
    ''' </summary>
    Function NoAn(ByVal anglecourant As Single) As Single
        If anglecourant > 360 * radians Then
            NoAn = anglecourant - 360 * radians
        Else
            NoAn = anglecourant
        End If
    End Function

    ''' <summary>
    ''' Returns whichever of A1 or A2 is nearer to anglecourant around the circle; a tie returns A1.
    ''' </summary>
    Function anglecompris(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single) As Single
        If A1 = -9 Then anglecompris = A2 : Exit Function
        If A2 = -9 Then anglecompris = A1 : Exit Function
        Dim tempA1 As Single, tempA2 As Single
        tempA1 = anglecourant - A1
        If tempA1 < 0 Then
            tempA1 *= -1
        End If
        If tempA1 > 180 * radians Then
            tempA1 = 360 * radians - tempA1
        End If
        tempA2 = anglecourant - A2
        If tempA2 < 0 Then
            tempA2 *= -1
        End If
        If tempA2 > 180 * radians Then
            tempA2 = 360 * radians - tempA2
        End If
        If tempA2 < tempA1 Then
            anglecompris = A2
        Else
            anglecompris = A1
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Builds "1" or "2", then "3" or "4", then l and k as text; A1 above, A2 not above, l = 0, k =
    ''' 1 gives "1401".
    ''' </summary>
    Function codeangle(ByVal anglecourant As Single, ByVal A1 As Single, ByVal A2 As Single, ByVal l As Short, ByVal k As Short) As String
        ' angl permet de définir dans quel quart de cercle est le point par rapport au centre
        Dim tempstr As String
        Dim a As String
        tempstr = CStr(l)
        If A1 > anglecourant Then codeangle = "1" Else codeangle = "2"
        If A2 > anglecourant Then codeangle = codeangle & "3" Else codeangle = codeangle & "4"
        a = codeangle & tempstr
        tempstr = CStr(k)
        codeangle = a & tempstr
    End Function

    Function droitesparralèle(ByVal cX1 As Single, ByVal cy1 As Single, ByVal CX2 As Single, ByVal CY2 As Single, ByVal CX3 As Single, ByVal CY3 As Single, ByVal CX4 As Single, ByVal CY4 As Single) As Short
        ' renvoi 1 si les deux fonctions affines sont parrallèles
        Dim a1 As Double
        Dim a2 As Double
        Dim t1 As Double
        Dim t2 As Double
        Dim m As Short
        m = 0
        cX1 = System.Math.Round(cX1, 3)
        CX2 = System.Math.Round(CX2, 3)
        cy1 = System.Math.Round(cy1, 3)
        CY2 = System.Math.Round(CY2, 3)
        CX3 = System.Math.Round(CX3, 3)
        CX4 = System.Math.Round(CX4, 3)
        CY3 = System.Math.Round(CY3, 3)
        CY4 = System.Math.Round(CY4, 3)
        ' Coordinates are rounded to 3 decimals first; a vertical against a horizontal is never
        ' parallel, two verticals or two horizontals always are, and other pairs compare slopes
        ' rounded to 2 decimals.
        If cX1 = CX2 AndAlso CY3 = CY4 Then
            droitesparralèle = 0
        ElseIf CX3 = CX4 AndAlso cy1 = CY2 Then
            droitesparralèle = 0
        ElseIf cX1 = CX2 AndAlso CX3 = CX4 Then
            droitesparralèle = 1
        ElseIf cy1 = CY2 AndAlso CY3 = CY4 Then
            droitesparralèle = 1
        ElseIf m = 0 Then
            a1 = TROUVEAB(cX1, cy1, CX2, CY2, 1)
            t1 = TROUVEAB(cX1, cy1, CX2, CY2, 2)
            a2 = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            t2 = TROUVEAB(CX3, CY3, CX4, CY4, 2)
            If System.Math.Round(a1, 2) = System.Math.Round(a2, 2) Then
                droitesparralèle = 1
            Else
                droitesparralèle = 0
            End If
        Else
            droitesparralèle = 0
        End If
    End Function

    Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single
        ' on calcule le plus petit des angles du triangle isocèle dont on connait la base, et deux cotés egaux utilisant al kashi
        Dim arrondi As Double
        Dim resultat As Double
        ' By the law of cosines this is the projection of l1 on l3; Atan of the height over it
        ' gives the angle between l1 and l3, so sides 1, 1, 1 give 60 degrees.
        arrondi = CDbl((l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3)) * l1
        resultat = System.Math.Atan(System.Math.Sqrt(l1 * l1 - arrondi * arrondi) / arrondi)
        ' A negative projection means an obtuse angle, so half a turn is added to keep the result
        ' within 0 to pi.
        If resultat < 0 Then resultat = 180 * radians + resultat
        cercle2angle = resultat
    End Function

    Sub RenvoieParrallele(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal rayon As Single, ByVal G40v As Short, ByRef dl As CadLine)
        ' renvoie une ligne parralèle a la ligne en paramètre a une distance de son rayon
        ' l'epressions des angles se fait en radiant et variable globale RADIANS
        Dim pentich1 As Single
        Dim hyporayon As Single
        Dim coscorrect As Single
        Dim sincorrect As Single
        Dim dl2 As CadLine
        If G40v = 42 Then
            pentich1 = 90 * radians ' on calcule pour le rayon a droite
        Else
            pentich1 = (90 * radians) * -1 ' on calcul pour le rayon a gauche
        End If
        ' The angle from p2 to p1 is the travel direction plus half a turn, so adding 90 degrees
        ' points to the right of travel for 42 and subtracting it points to the left.
        hyporayon = distancerayon(x1, y1, x2, y2, 0) + pentich1 ' on calcul l'angle que l'on vas utiliser pour deplacer le Ptsaisie par rapport au bord de la pano
        coscorrect = x1 + rayon * System.Math.Cos(hyporayon) ' le sinus et cosinus servte a deplacer en point  (attention changement d'axe x et y par rapport au cercle trigo)
        sincorrect = y1 + rayon * System.Math.Sin(hyporayon)
        parral_ligne(x1, y1, x2, y2, coscorrect, sincorrect, dl2) ' on calcul la droite parallèle par tValeur
        ' Only the point coordinates of dl are written.
        dl.p1.X = dl2.p1.X : dl.p1.Y = dl2.p1.Y : dl.p2.X = dl2.p2.X : dl.p2.Y = dl2.p2.Y ' on renvoie 
    End Sub

    Function parral_ligne(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef X3 As Single, ByRef y3 As Single, ByRef Prota As CadLine)
        ' cette fonction a pour but de donner une droite parrallèle a une ligne Pdepart
        ' savoir qu'en faisant homothétie sur la parrallèle par rapport a PTsaisie avec rapport 1/-1 on trouve la perpendiculaire
        Dim Pperpen As CadPoint
        Dim d2 As CadLine
        Dim d As CadPoint
        d2.p1.X = System.Math.Round(X1, 3) : d2.p1.Y = System.Math.Round(y1, 3)
        d2.p2.X = System.Math.Round(x2, 3) : d2.p2.Y = System.Math.Round(y2, 3)
        d.X = System.Math.Round(X3, 3) : d.Y = System.Math.Round(y3, 3)
        droiteperpenpoint(d2, d, Pperpen) ' on trouve le point de la perpendiculaire de la droite passant par la pano
        Dim tmpdist As Single
        Dim tmpania As Single
        tmpdist = distancepyta(Pperpen.X, Pperpen.Y, X1, y1)
        tmpania = distancerayon(X1, y1, Pperpen.X, Pperpen.Y, 0)
        ' Each endpoint keeps its offset from the foot, so the result is the input line moved by
        ' the vector from the foot to (X3, y3), with the same length.
        Prota.p1.X = X3 + tmpdist * System.Math.Cos(tmpania)
        Prota.p1.Y = y3 + tmpdist * System.Math.Sin(tmpania)
        tmpdist = distancepyta(Pperpen.X, Pperpen.Y, x2, y2)
        tmpania = distancerayon(x2, y2, Pperpen.X, Pperpen.Y, 0)
        Prota.p2.X = X3 + tmpdist * System.Math.Cos(tmpania)
        Prota.p2.Y = y3 + tmpdist * System.Math.Sin(tmpania)
        parral_ligne = Nothing
        Exit Function
    End Function

    ''' <summary>
    ''' AB = 1 returns the slope -1/a of the perpendicular, AB = 2 its intercept through p1, y -
    ''' slope * x.
    ''' </summary>
    Function droiteperpen(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef AB As Short)
        Dim Pa As Single, Pb As Single
        On Error Resume Next
        Pa = -1 / TROUVEAB(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, 1)
        Pb = p1.X * Pa - p1.Y
        Select Case AB
            Case 1
                droiteperpen = Pa
            Case 2
                droiteperpen = Pb * -1
        End Select

        Exit Function
    End Function

    Function droiteperpenpoint(ByRef D1 As CadLine, ByRef p1 As CadPoint, ByRef Pperpen As CadPoint)
        ' renvoie le point rentré en parametre et le point app a la perpendiculaire a une droite passant par un point
        Dim PerpenA As Single
        Dim PerpenB As Single
        Dim nax1 As Single
        Dim nay1 As Single
        Dim nax2 As Single
        Dim nay2 As Single
        Dim nxa As Single
        Dim nxb As Single
        Dim Flaggeneric As Short
        On Error Resume Next
        ' Vertical and horizontal lines are solved directly; when both tests match, the horizontal
        ' case overwrites the vertical one.
        If D1.p1.X = D1.p2.X Then
            Pperpen.X = D1.p1.X
            Pperpen.Y = p1.Y
            Flaggeneric = 1
        End If
        If D1.p1.Y = D1.p2.Y Then
            Pperpen.X = p1.X
            Pperpen.Y = D1.p1.Y
            Flaggeneric = 1
        End If
        If Flaggeneric = 0 Then
            PerpenA = droiteperpen(D1, p1, 1)
            PerpenB = droiteperpen(D1, p1, 2)
            nax1 = D1.p1.X : nay1 = D1.p1.Y : nax2 = D1.p2.X : nay2 = D1.p2.Y
            nxa = TROUVEAB(nax1, nay1, nax2, nay2, 1)
            nxb = TROUVEAB(nax1, nay1, nax2, nay2, 2)
            Pperpen.X = TROUVECOORXYINTER(PerpenA, PerpenB, nxa, nxb, 2)
            Pperpen.Y = TROUVECOORXYINTER(PerpenA, PerpenB, nxa, nxb, 1)
        End If
        Exit Function
    End Function
#End Region

#Region " calcul et cloture des angles "
    Public Structure CadPoint
        Public X As Single
        Public Y As Single
    End Structure

    Public Structure CadLine
        Public p1 As CadPoint
        Public p2 As CadPoint
    End Structure

    ' calcule si court rayon
    Sub Rayon_automatique(ByVal Cent1 As CEntityF, ByVal Cent2 As CEntityF, ByVal RND As Single, ByVal cm As CEngineMillingHeidenhain)
        Dim x As Single, y As Single, ra As Single, coodx As Single, coody As Single, angl As Single, angl2 As Single, anglc As Single
        Dim Pintersection As CadPoint
        Dim dec As Short, d1p1 As CadPoint, d1p2 As CadPoint, dec2 As Short
        Dim dp1 As CadLine
        Dim f1, f2 As CadPoint
        f1.X = Cent1.x
        f1.Y = Cent1.y
        f2.X = Cent1.X1
        f2.Y = Cent1.Y1
        Dim f3, f4 As CadPoint
        f3.X = Cent2.x
        f3.Y = Cent2.y
        f4.X = Cent2.X1
        f4.Y = Cent2.Y1

        ' When both moves start at the same point, Cent2 is read end first so the dec = 2 case
        ' handles it; dec2 records that Cent2's start, not its end, must be moved.
        If f1.X = f3.X And f1.Y = f3.Y And dec = 0 Then
            f1.X = Cent1.x
            f1.Y = Cent1.y
            f2.X = Cent1.X1
            f2.Y = Cent1.Y1
            f4.X = Cent2.x
            f4.Y = Cent2.y
            f3.X = Cent2.X1
            f3.Y = Cent2.Y1
            dec2 = 1
        End If
        dp1.p1.X = f1.X
        dp1.p1.Y = f1.Y
        dp1.p2.X = f2.X
        dp1.p2.Y = f2.Y
        Dim dp2 As CadLine
        dp2.p1.X = f3.X
        dp2.p1.Y = f3.Y
        dp2.p2.X = f4.X
        dp2.p2.Y = f4.Y
        ' Only the first matching shared endpoint is used, since each test requires dec to still
        ' be 0; angl and angl2 are the directions leaving the corner along each move.
        If f1.X = f4.X And f1.Y = f4.Y And dec = 0 Then
            dec = 2
            coodx = f1.X : coody = f1.Y
            x = f2.X - f1.X : y = f2.Y - f1.Y
            angl = agl2L(x, y)
            x = f3.X - f4.X : y = f3.Y - f4.Y
            angl2 = agl2L(x, y)
        End If

        If f2.X = f3.X And f2.Y = f3.Y And dec = 0 Then
            dec = 3
            coodx = f2.X : coody = f2.Y
            x = f1.X - f2.X : y = f1.Y - f2.Y
            angl = agl2L(x, y)
            x = f4.X - f3.X : y = f4.Y - f3.Y
            angl2 = agl2L(x, y)
        End If
        If f2.X = f4.X And f2.Y = f4.Y And dec = 0 Then
            dec = 4
            coodx = f2.X : coody = f2.Y
            x = f1.X - f2.X : y = f1.Y - f2.Y
            angl = agl2L(x, y)
            x = f3.X - f4.X : y = f3.Y - f4.Y
            angl2 = agl2L(x, y)
        End If
        If dec <> 0 Then
            anglc = angl2 - angl
            ra = angl + anglc / 2
            ' A difference beyond 180 degrees makes the mean point away from the inside of the
            ' corner, so the bisector is turned half a turn and the smaller angle is kept.
            If anglc > 180 * radians Then ra += 180 * radians : anglc = 360 * radians - anglc ' angle corriger
            If anglc < -180 * radians Then ra -= 180 * radians : anglc = 360 * radians + anglc
            ' Distance from the corner to the arc centre along the bisector is RND / sin(half the
            ' corner angle); for a 90 degree corner and RND 2 this is 2 / 0.7071, about 2.83.
            Dim tempD As Single = (RND / System.Math.Sin(anglc / 2))
            If tempD < 0 Then tempD *= -1
            Dim deplayX, deplayY As Single
            Dim pointre As New System.Drawing.PointF
            pointre.X = coodx : pointre.Y = coody
            deplayX = pointre.X + tempD * System.Math.Cos(ra)   ' le sinus et cosinus servte a deplacer en  point  (attention changement d'axe x et y par rapport au cercle trigo)
            deplayY = pointre.Y + tempD * System.Math.Sin(ra)
            ' on vas cree les droite perpendiculaire et en trouver les interesection avec la ligne 1 et 2 a l'angle de coodx et code Y
            ' ces droite resultat vont servir a creer les intersections entre le cercle et la perpendiculaire et donc coupé le cercle en 2
            pointre.X = deplayX : pointre.Y = deplayY
            Pintersection.X = deplayX ' c'est le cercle qui seras couper avec la perpendiculaire pour avoir deux demi cercles ( le plus petit es A ) pour ainsi couper l'angle aux extrémité
            Pintersection.Y = deplayY
            ' The feet of the perpendiculars from the arc centre onto each move are the tangent
            ' points where the moves are cut.
            droiteperpenpoint(dp1, Pintersection, d1p1)
            droiteperpenpoint(dp2, Pintersection, d1p2)

            x = d1p1.X - Pintersection.X : y = d1p1.Y - Pintersection.Y
            angl = agl2L(x, y)
            x = d1p2.X - Pintersection.X : y = d1p2.Y - Pintersection.Y
            angl2 = agl2L(x, y)
            Dim anglf, angll As Single
            anglc = angl2 - angl 'on recalcul l'angle corrigé (nouveau)
            If anglc < 0 Then anglc = angl : angl = angl2 : angl2 = anglc ' conversion a cause du sens trigo
            anglc = angl2 - angl
            If anglc > 180 * radians Then anglf = angl2 : angll = angl Else anglf = angl : angll = angl2
            '******************************pour compenser erreur hasard*****************************************************
            Dim u1 As Single = anglf
            anglf = angll
            anglf *= degrées * -1
            angll = (u1 * degrées + anglf) * -1 'l'orientation du plan est a l'envers a cause du repere du pano classique
            If angll < 0 Then angll = 360 + angll
            If anglf < 0 Then anglf = 360 + anglf ' a cause du repere, les angle sont inverser
            Dim EntityTemp As New CEntityF(QCADEntitysEnumF.eARC)
            With EntityTemp
                .x = pointre.X : .y = pointre.Y : .z = Cent2.z
                .RAYON = RND
                .AngelDep = anglf : .AngelEcart = angll
                .N = cm.ActualN : .T = cm.ToolActive
                .Ligne = "RND " & RND
            End With
            cm.Entitys.Add(EntityTemp)
            ' The shared endpoints of both moves are replaced by the tangent points after the arc
            ' has been added; with no shared endpoint nothing is changed or added.
            Select Case dec
                Case 2
                    If dec2 = 0 Then
                        Cent1.X = d1p1.X : Cent1.Y = d1p1.Y
                        Cent2.X1 = d1p2.X : Cent2.Y1 = d1p2.Y

                    Else
                        Cent1.X = d1p1.X : Cent1.Y = d1p1.Y
                        Cent2.X = d1p2.X : Cent2.Y = d1p2.Y
                    End If

                Case 3
                    Cent1.X1 = d1p1.X : Cent1.Y1 = d1p1.Y
                    Cent2.X = d1p2.X : Cent2.Y = d1p2.Y

                Case 4
                    Cent1.X1 = d1p1.X : Cent1.Y1 = d1p1.Y
                    Cent2.X1 = d1p2.X : Cent2.Y1 = d1p2.Y
            End Select
        End If

    End Sub

#End Region
End Class

End Namespace
