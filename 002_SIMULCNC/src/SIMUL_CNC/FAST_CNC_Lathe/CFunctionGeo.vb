Namespace SIMUL_CNC.FAST_CNC_Lathe
Public Class CFunctionGeo
    Public radians As Single = Math.Acos(-1) / 180
    Public degrées As Single = 180 / Math.Acos(-1)
    Public EngineLathe As CEngineLathe

    Public Sub New()



    End Sub
    Public Sub New(ByVal EL As CEngineLathe)
        EngineLathe = EL
    End Sub


    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim BX As Single 'calcule la distance en 2D (X,Y)
        Dim BY As Single
        BX = (x1 - x2) * (x1 - x2)
        BY = (y1 - y2) * (y1 - y2)
        Return Math.Sqrt(BX + BY)
    End Function

    ''' <summary>
    ''' Returns the direction of (longX, longY) in radians, in the range 0 to just under 2π. (0,0)
    ''' returns 0. Example: (-1,1) gives Atan(-1) + π = 3π/4, which is 135°.
    ''' </summary>
    Public Function agl2L(ByRef longX As Single, ByRef longY As Single) ' ATAN2
        ' The conversion fields are public, so they are set again here before they are used.
        radians = Math.Acos(-1) / 180
        degrées = 180 / Math.Acos(-1)
        If longX < 0 And longY > 0 Then
            Return (90 * radians) + (Math.Atan(longY / longX)) + (90 * radians)
        ElseIf longX > 0 And longY > 0 Then
            Return (Math.Atan(longY / longX))
        ElseIf longX > 0 And longY < 0 Then
            Return (Math.Atan(longY / longX)) + (360 * radians)
        ElseIf longX < 0 And longY < 0 Then
            Return (Math.Atan(longY / longX)) + (180 * radians)

        ElseIf longX = 0 And longY > 0 Then
            Return (90 * radians)
        ElseIf longX = 0 And longY < 0 Then
            Return (270 * radians)

        ElseIf longX > 0 And longY = 0 Then
            Return (0)
        ElseIf longX < 0 And longY = 0 Then
            Return (180 * radians)

        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Returns the intercept b of the line through the two points when AB is 2, and the slope a
    ''' otherwise. Example: (1,2),(3,6) gives b = (2*3 - 6*1)/2 = 0 and a = 2.
    ''' </summary>
    Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte)
        'resolution de equation pour trouver a ou b dans y = a * x + b
        ' y - b = a * x => a = (y - b) / x
        'c = y - b => a = c / x

        If AB = 2 Then Return ((DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1))  ' b = (y1*x2 - y2*x1)/(x2 – x1)
        Return ((DY2 - DY1) / (DX2 - DX1))  ' a = (y2 - y1) / (x2 - x1)

    End Function

    Public Function TROUVECOORXYINTER(ByRef a1 As Single, ByRef b1 As Single, ByRef a2 As Single, ByRef b2 As Single, ByRef XY As Byte)
        On Error Resume Next
        'trouve le point d'intersection entre 2 droites
        Dim a As Single
        If XY = 2 Then Return ((b1 + b2 * -1) / (a1 + a2 * -1)) * -1 'trouve x
        a = ((b1 + b2 * -1) / (a1 + a2 * -1)) * -1
        Return (((a2 * a) + b2)) 'trouve y
    End Function

    ''' <summary>
    ''' Returns the angle from point 2 to point 1 in (0, 2π], or the marker -9 when the points match
    ''' to 2 decimals and g is 1.
    ''' </summary>
    Public Function distancerayon(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, ByRef g As Short) As Single 'oriente est 1 l'arc selon le sens anti-horaire
        Dim x, y As Single
        Dim c As Single
        If Math.Round(x1, 2) = Math.Round(x2, 2) And Math.Round(y1, 2) = Math.Round(y2, 2) And g = 1 Then Return -9
        x = x1 - x2
        y = y1 - y2
        c = agl2L(x, y)
        ' A direction of 0, including coincident points when g is not 1, is reported as a full
        ' turn.
        If c = 0 Then c = 360 * radians
        Return c
    End Function
    Public Function NoAn(ByRef anglecourant As Single) As Single
        ' Only one turn is removed.
        If anglecourant > 360 * radians Then Return anglecourant - 360 * radians Else Return anglecourant
    End Function
    ''' <summary>
    ''' Returns whichever of A1 and A2 is nearer on the circle, and A1 on a tie.
    ''' </summary>
    Public Function anglecompris(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single) As Single

        'trouve si l'angle est compris dans angle A1 et A2
        Dim AC As Single

        If A1 = -9 Then Return A2 '
        If A2 = -9 Then Return A1 '' permet de sauter une verrification si c'est un angle circulaire

        AC = anglecourant - A1
        If AC < 0 Then AC = AC * -1
        ' Distances are folded to at most 180°, so 350° against 10° counts as 20°.
        If AC > (180 * radians) Then AC = (360 * radians) - AC


        Dim A2S As Single
        A2S = anglecourant - A2
        If A2S < 0 Then A2S = A2S * -1
        If A2S > (180 * radians) Then A2S = (360 * radians) - A2S

        If A2S < AC Then Return A2
        Return A1
    End Function
    ''' <summary>
    ''' Example: A1 above, A2 not above, l = 0, k = 1 gives "1401".
    ''' </summary>
    Public Function codeangle(ByRef anglecourant As Single, ByRef A1 As Single, ByRef A2 As Single, ByRef l As Short, ByRef k As Short) As String

        Dim a As String
        a = CStr(l)
        Dim code As String
        If A1 > anglecourant Then code = "1" Else code = "2"
        If A2 > anglecourant Then code += "3" Else code += "4"
        code += a
        a = CStr(k)
        Return code + a
    End Function


    ''' <summary>
    ''' Returns 1 for parallel lines and 0 otherwise. The eight ByRef coordinates are rounded to 3
    ''' decimals in the caller's variables.
    ''' </summary>
    Public Function droitesparralèle(ByRef cX1 As Single, ByRef cy1 As Single, ByRef CX2 As Single, ByRef CY2 As Single, ByRef CX3 As Single, ByRef CY3 As Single, ByRef CX4 As Single, ByRef CY4 As Single) As Short
        Dim a, b As Double
        Dim d As Short = 0
        'pour cette fonction, retourne 1 si les droites sont parallèle


        cX1 = Math.Round(cX1, 3)
        CX2 = Math.Round(CX2, 3)
        cy1 = Math.Round(cy1, 3)
        CY2 = Math.Round(CY2, 3)
        CX3 = Math.Round(CX3, 3)
        CX4 = Math.Round(CX4, 3)
        CY3 = Math.Round(CY3, 3)
        CY4 = Math.Round(CY4, 3)


        If cX1 = CX2 AndAlso CY3 = CY4 Then
            Return 0
        ElseIf CX3 = CX4 AndAlso cy1 = CY2 Then
            Return 0
        ElseIf cX1 = CX2 AndAlso CX3 = CX4 Then
            Return 1
        ElseIf cy1 = CY2 AndAlso CY3 = CY4 Then
            Return 1
        End If

        If d = 0 Then
            'derniere seclusion

            a = TROUVEAB(cX1, cy1, CX2, CY2, 1) 'pour le l'angle de la premiere droite
            Dim AX2 As Double = TROUVEAB(cX1, cy1, CX2, CY2, 2)

            b = TROUVEAB(CX3, CY3, CX4, CY4, 1)
            Dim AX4 As Double = TROUVEAB(CX3, CY3, CX4, CY4, 2)

            ' Slopes that are equal to 2 decimals count as parallel.
            If Math.Round(a, 2) = Math.Round(b, 2) Then
                Return 1
            Else
                Return 0
            End If
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Law of cosines: x = l1*cos A, where A lies between l1 and l3. Example: 1,1,1 gives x = 0.5,
    ''' then Atan(1.732) = π/3.
    ''' </summary>
    Public Function cercle2angle(ByRef l1 As Single, ByRef l2 As Single, ByRef l3 As Single) As Single
        ' trouve l'angle interraier et retor la valeur distance(X) sur le segement opposer

        ' le triangle :
        ' a * a = b * b + c * c - (2 * b * c * cos A)

        Dim x As Double = CDbl((l1 * l1 + l3 * l3 - l2 * l2) / (2 * l1 * l3)) * l1 ' angle * le rayon
        Dim y As Double = (Math.Atan(Math.Sqrt((l1 * l1) - (x * x)) / x)) ' longueur opposé / longueur adjacent = Tangente
        ' An obtuse A gives a negative Atan, so π is added to it.
        If y < 0 Then y = (180 * radians) + y
        Return y
    End Function

End Class
End Namespace
