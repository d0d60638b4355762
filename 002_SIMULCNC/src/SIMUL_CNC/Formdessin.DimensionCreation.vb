' Draws dimension arrowheads on screen and turns the user's dimension picks into dimension
' records. The picks live in shared arrays: cotn holds a kind code for each of four picks, and
' cotfonc holds each pick's X and Y in columns 1 and 2; for a kind-2 pick, column 1 instead holds
' an entity column index into tableaudessin, whose row 1 is the entity's type code. Each
' génèrecotation routine first checks that the cotn pattern is one it handles and works out the
' two measured points. It then writes them and two placement picks into PXYcotation(3..10), and
' only after that calls enregistrecotation with a kind code and the rounded text, so that call can
' read the coordinates. The arrow routines reduce their input to one position and angle per
' arrowhead and pass these to dessine_flêche.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "dessins flêches angles Ecran"
    ''' <summary>
    ''' Puts an arrowhead at each end of a segment. Each direction comes from distancerayon in mode
    ''' 0, taken between the segment midpoint and that end. Because the midpoint is symmetric, the
    ''' two calls yield opposite directions along the segment. The ByRef coordinates are only read,
    ''' never changed.
    ''' </summary>
    Sub dessineligneflêche(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, _
    ByRef y2 As Single, ByVal e As System.Drawing.Graphics, Optional ByVal cou As Int16 = 4)

        Dim X0 As Single
        Dim Y0 As Single
        Dim ang As Single
        ' The midpoint is the shared reference for both directions. For ends (0,0) and (10,0) it
        ' is (5,0).
        X0 = (X1 + x2) / 2
        Y0 = (y1 + y2) / 2
        ang = FonctionGeometrique.distancerayon(X0, Y0, X1, y1, 0)
        dessine_flêche(X1, y1, ang, cou, e)
        ang = FonctionGeometrique.distancerayon(X0, Y0, x2, y2, 0)
        dessine_flêche(x2, y2, ang, cou, e)
    End Sub
   

    ''' <summary>
    ''' Puts arrowheads at the two ends of an arc-like dimension, where A1 and A2 are the angles at
    ''' those ends. Each angle is offset by 90 * radians, in opposite senses (+ at the first end, -
    ''' at the second), before it is handed to dessine_flêche.
    ''' </summary>
    Sub dessineangleflêche(ByRef X1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single, _
    ByRef A1 As Single, ByRef A2 As Single, ByVal e As System.Drawing.Graphics, Optional ByVal cou As Int16 = 4)
        Dim ang As Single
        ang = A1 + 90 * radians
        dessine_flêche(X1, y1, ang, cou, e)
        ang = A2 - 90 * radians
        dessine_flêche(x2, y2, ang, cou, e)
    End Sub

    ''' <summary>
    ''' Puts one arrowhead on the circle of radius r centred at (Xr, yr), on the side facing the
    ''' reference point (X1, y1).
    ''' </summary>
    Sub dessinerayonflêche(ByRef Xr As Single, ByRef yr As Single, ByRef r As Single, ByRef X1 As Single, _
    ByRef y1 As Single, ByVal e As System.Drawing.Graphics, Optional ByVal cou As Int16 = 4)
        Dim x As Single
        Dim y As Single
        Dim angle As Single
        ' The angle feeds Math.Cos and Math.Sin below, so distancerayon in mode 0 returns it in
        ' radians.
        angle = FonctionGeometrique.distancerayon(X1, y1, Xr, yr, 0)
        ' Moves r from the centre along that angle. With centre (0,0), r = 5 and angle 0, the
        ' arrow sits at (5,0).
        x = Xr + (r * Math.Cos(angle))
        y = yr + (r * Math.Sin(angle))
        ' The direction is recomputed from the point on the circle back to the centre, so the
        ' arrowhead lines up with the radius.
        angle = FonctionGeometrique.distancerayon(x, y, Xr, yr, 0)
        dessine_flêche(x, y, angle, cou, e)
    End Sub
#End Region

#Region "Cote"
    ''' <summary>
    ''' Dimensions the distance between two picked points, cotfonc rows 0 and 1, placed using picks
    ''' 2 and 3. Nothing happens unless cotn is exactly 1,1,3,3.
    ''' </summary>
    Private Sub génèrecotation2points()
        If cotn(0) = 1 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then
            Dim retour As String
            Dim distance As Single
            ' rf records the chosen kind. If the X of placement pick 2 lies strictly between the
            ' two points' X values, the result is 1 (horizontal). Otherwise, if its Y lies
            ' strictly between their Y values, the result is 2 (vertical). Otherwise it is 3
            ' (direct). A value equal to an endpoint is not between, so it falls through to the
            ' next test.
            Dim rf As Int16
            'schéma1&3
            If cotfonc(2, 1) > cotfonc(0, 1) And cotfonc(2, 1) < cotfonc(1, 1) Or _
            cotfonc(2, 1) < cotfonc(0, 1) And cotfonc(2, 1) > cotfonc(1, 1) Then
                ' Only the X difference counts. For points (10,0) and (0,5) with pick 2 at (4,20),
                ' the difference is 10 - 0 = 10 and rf = 1. Taking the absolute value makes the
                ' text independent of the order of the picks.
                distance = cotfonc(0, 1) - cotfonc(1, 1)
                If distance < 0 Then
                    distance = distance * -1
                End If
                ' Two decimals are kept before the number becomes the dimension text.
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                ' Indexes 3-6 take the two measured points and 7-10 take the two placement picks.
                ' Every branch of every routine here fills indexes 3-10 in this order before
                ' calling enregistrecotation.
                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 1
                enregistrecotation(rf, retour)
                'schema2 
            ElseIf cotfonc(2, 2) > cotfonc(0, 2) And cotfonc(2, 2) < cotfonc(1, 2) Or _
            cotfonc(2, 2) < cotfonc(0, 2) And cotfonc(2, 2) > cotfonc(1, 2) Then
                ' Only the Y difference counts. For points (0,0) and (10,5) with pick 2 at (20,3),
                ' X fails the first test and 3 lies between 0 and 5, so the distance is 5 and rf =
                ' 2.
                distance = cotfonc(0, 2) - cotfonc(1, 2)
                If distance < 0 Then
                    distance = distance * -1
                End If
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 2
                enregistrecotation(rf, retour)
            Else
               
                ' When neither coordinate of pick 2 is between the points, the straight-line
                ' distance is used. For (0,0) and (10,5) that gives sqrt(125), which rounds to
                ' 11.18.
                distance = FonctionGeometrique.distancepyta(cotfonc(0, 1), cotfonc(0, 2), cotfonc(1, 1), cotfonc(1, 2))
                If distance < 0 Then
                    distance = distance * -1
                End If
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = cotfonc(0, 1)
                PXYcotation(4) = cotfonc(0, 2)
                PXYcotation(5) = cotfonc(1, 1)
                PXYcotation(6) = cotfonc(1, 2)
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 3
                enregistrecotation(rf, retour)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dimensions from an entity of type 2 or 3 to an entity of type 1, with the picks in either
    ''' order. The type-2/3 entity's point at rows 3-4 is projected with droiteperpenpoint onto the
    ''' line through the type-1 entity's rows 3-6, and that pair is measured. On Error Resume Next
    ''' means any failing statement is skipped and execution carries on with the next one.
    ''' </summary>
    Private Sub génèrecotation2pointsent_lignecercle()
        'schema 4
        On Error Resume Next
        Dim retour As String
        Dim distance As Single
        Dim xh1 As Single
        Dim yh1 As Single
        Dim xh2 As Single
        Dim yh2 As Single
        Dim l1 As CadLine
        Dim l2 As CadPoint
        Dim l3 As CadPoint
        ' err starts at 0 and becomes 1 only when one of the two type pairings below matches. If
        ' neither matches, the routine stops without recording anything.
        Dim err As Int16

        ' Case where pick 0 is the type-2/3 entity and pick 1 is the type-1 entity. Because And/Or
        ' here do not short-circuit, all four tableaudessin lookups are evaluated.
        If tableaudessin(1, cotfonc(0, 1)) = 2 And tableaudessin(1, cotfonc(1, 1)) = 1 Or _
                tableaudessin(1, cotfonc(0, 1)) = 3 And tableaudessin(1, cotfonc(1, 1)) = 1 Then
            l1.p1.X = CType(tableaudessin(3, cotfonc(1, 1)), Single)
            l1.p1.Y = CType(tableaudessin(4, cotfonc(1, 1)), Single)
            l1.p2.X = CType(tableaudessin(5, cotfonc(1, 1)), Single)
            l1.p2.Y = CType(tableaudessin(6, cotfonc(1, 1)), Single)
            l2.X = CType(tableaudessin(3, cotfonc(0, 1)), Single)
            l2.Y = CType(tableaudessin(4, cotfonc(0, 1)), Single)
            ' The projected point is read back from l3 and becomes the second measured point. The
            ' type-2/3 entity's point is the first.
            FonctionGeometrique.droiteperpenpoint(l1, l2, l3)
            xh1 = CType(tableaudessin(3, cotfonc(0, 1)), Single)
            yh1 = CType(tableaudessin(4, cotfonc(0, 1)), Single)
            xh2 = l3.X
            yh2 = l3.Y
            err = 1
        End If
        ' The same computation with the roles of picks 0 and 1 swapped.
        If tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 2 Or _
                tableaudessin(1, cotfonc(0, 1)) = 1 And tableaudessin(1, cotfonc(1, 1)) = 3 Then
            l1.p1.X = CType(tableaudessin(3, cotfonc(0, 1)), Single)
            l1.p1.Y = CType(tableaudessin(4, cotfonc(0, 1)), Single)
            l1.p2.X = CType(tableaudessin(5, cotfonc(0, 1)), Single)
            l1.p2.Y = CType(tableaudessin(6, cotfonc(0, 1)), Single)
            l2.X = CType(tableaudessin(3, cotfonc(1, 1)), Single)
            l2.Y = CType(tableaudessin(4, cotfonc(1, 1)), Single)
            FonctionGeometrique.droiteperpenpoint(l1, l2, l3)
            xh1 = CType(tableaudessin(3, cotfonc(1, 1)), Single)
            yh1 = CType(tableaudessin(4, cotfonc(1, 1)), Single)
            xh2 = l3.X
            yh2 = l3.Y
            err = 1
        End If
        If err = 0 Then Exit Sub

        ' The pick pattern is only checked after the geometry, so the entity lookups above run
        ' even when cotn does not match 2,2,3,3.
        If cotn(0) = 2 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Then
            Dim rf As Int16
            ' The same horizontal / vertical / direct choice as for two points, tested against the
            ' derived pair (xh1,yh1)-(xh2,yh2).
            If cotfonc(2, 1) > xh1 And cotfonc(2, 1) < xh2 Or _
            cotfonc(2, 1) < xh1 And cotfonc(2, 1) > xh2 Then
                ' Example: if the point is (2,8) and its projection is (2,0), the X test fails
                ' because pick 2 cannot lie strictly between 2 and 2. A pick at (5,3) then passes
                ' the Y test, giving a distance of 8 with rf = 2.
                distance = xh1 - xh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 1
                enregistrecotation(rf, retour)
            ElseIf cotfonc(2, 2) > yh1 And cotfonc(2, 2) < yh2 Or _
            cotfonc(2, 2) < yh1 And cotfonc(2, 2) > yh2 Then
                distance = yh1 - yh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 2
                enregistrecotation(rf, retour)
            Else
                ' Direct case. The measured length is the distance between the point and its
                ' projection.
                distance = FonctionGeometrique.distancepyta(xh1, yh1, xh2, yh2)
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 3
                enregistrecotation(rf, retour)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dimensions a picked point (kind 1) against an entity of type 1 (kind 2), in either order.
    ''' The distance is taken from the point to its perpendicular projection onto the line through
    ''' that entity's rows 3-6.
    ''' </summary>
    Private Sub génèrecotation2pointsent_pointligne()
        '5 6
        On Error Resume Next
        Dim retour As String
        Dim distance As Single
        Dim xh1 As Single
        Dim yh1 As Single
        Dim xh2 As Single
        Dim yh2 As Single
        Dim l1 As CadLine
        Dim l2 As CadPoint
        Dim l3 As CadPoint
        Dim err As Int16

        ' AndAlso makes sure cotfonc(1,1) is used as a tableaudessin index only when pick 1 really
        ' is an entity. Otherwise a coordinate would be used as the index.
        If cotn(0) = 1 AndAlso cotn(1) = 2 AndAlso tableaudessin(1, cotfonc(1, 1)) = 1 Then
            l1.p1.X = CType(tableaudessin(3, cotfonc(1, 1)), Single)
            l1.p1.Y = CType(tableaudessin(4, cotfonc(1, 1)), Single)
            l1.p2.X = CType(tableaudessin(5, cotfonc(1, 1)), Single)
            l1.p2.Y = CType(tableaudessin(6, cotfonc(1, 1)), Single)
            l2.X = CType(cotfonc(0, 1), Single)
            l2.Y = CType(cotfonc(0, 2), Single)
            FonctionGeometrique.droiteperpenpoint(l1, l2, l3)
            xh1 = CType(cotfonc(0, 1), Single)
            yh1 = CType(cotfonc(0, 2), Single)
            xh2 = l3.X
            yh2 = l3.Y
            err = 1
        End If
        ' Mirror case: the entity is pick 0 and the free point is pick 1.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 1 Then
            l1.p1.X = CType(tableaudessin(3, cotfonc(0, 1)), Single)
            l1.p1.Y = CType(tableaudessin(4, cotfonc(0, 1)), Single)
            l1.p2.X = CType(tableaudessin(5, cotfonc(0, 1)), Single)
            l1.p2.Y = CType(tableaudessin(6, cotfonc(0, 1)), Single)
            l2.X = CType(cotfonc(1, 1), Single)
            l2.Y = CType(cotfonc(1, 2), Single)
            FonctionGeometrique.droiteperpenpoint(l1, l2, l3)
            xh1 = CType(cotfonc(1, 1), Single)
            yh1 = CType(cotfonc(1, 2), Single)
            xh2 = l3.X
            yh2 = l3.Y
            err = 1
        End If
        If err = 0 Then Exit Sub

        ' Both orders are accepted as long as picks 2 and 3 are placement picks. Either way,
        ' (xh1,yh1) is the free point.
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Or _
        cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then
            Dim rf As Int16
            ' Same three-way choice as the other routines. Pick 2 decides between the X
            ' difference, the Y difference and the direct length.
            If cotfonc(2, 1) > xh1 And cotfonc(2, 1) < xh2 Or _
            cotfonc(2, 1) < xh1 And cotfonc(2, 1) > xh2 Then
                distance = xh1 - xh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 1
                enregistrecotation(rf, retour)
            ElseIf cotfonc(2, 2) > yh1 And cotfonc(2, 2) < yh2 Or _
            cotfonc(2, 2) < yh1 And cotfonc(2, 2) > yh2 Then
                distance = yh1 - yh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 2
                enregistrecotation(rf, retour)
            Else
                ' Direct case. The result is the perpendicular distance from the point to the
                ' line.
                distance = FonctionGeometrique.distancepyta(xh1, yh1, xh2, yh2)
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 3
                enregistrecotation(rf, retour)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dimensions a picked point against an entity of type 2 or 3, in either order. It measures to
    ''' the entity's point at rows 3-4 rather than to any projection.
    ''' </summary>
    Private Sub génèrecotation2pointsent_pointcercle()
        'schema7 8 9
        On Error Resume Next
        Dim retour As String
        Dim distance As Single
        Dim xh1 As Single
        Dim yh1 As Single
        Dim xh2 As Single
        Dim yh2 As Single
        Dim err As Int16

        ' Each side of the Or short-circuits internally through AndAlso, so an entity lookup
        ' happens only when pick 1 is of kind 2.
        If cotn(0) = 1 AndAlso cotn(1) = 2 AndAlso tableaudessin(1, cotfonc(1, 1)) = 2 Or _
                cotn(0) = 1 AndAlso cotn(1) = 2 AndAlso tableaudessin(1, cotfonc(1, 1)) = 3 Then
            xh1 = CType(cotfonc(0, 1), Single)
            yh1 = CType(cotfonc(0, 2), Single)
            xh2 = CType(tableaudessin(3, cotfonc(1, 1)), Single)
            yh2 = CType(tableaudessin(4, cotfonc(1, 1)), Single)
            err = 1
        End If
        ' Mirror case, with the entity as pick 0.
        If cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 2 Or _
                cotn(1) = 1 AndAlso cotn(0) = 2 AndAlso tableaudessin(1, cotfonc(0, 1)) = 3 Then
            xh1 = CType(cotfonc(1, 1), Single)
            yh1 = CType(cotfonc(1, 2), Single)
            xh2 = CType(tableaudessin(3, cotfonc(0, 1)), Single)
            yh2 = CType(tableaudessin(4, cotfonc(0, 1)), Single)
            err = 1
        End If

        ' No matching point/entity pairing means there is nothing to measure.
        If err = 0 Then Exit Sub
        If cotn(0) = 1 And cotn(1) = 2 And cotn(2) = 3 And cotn(3) = 3 Or _
        cotn(0) = 2 And cotn(1) = 1 And cotn(2) = 3 And cotn(3) = 3 Then
            Dim rf As Int16
            If cotfonc(2, 1) > xh1 And cotfonc(2, 1) < xh2 Or _
            cotfonc(2, 1) < xh1 And cotfonc(2, 1) > xh2 Then
                ' Example: a point at (0,0) and an entity point at (6,4), with pick 2 at (3,9). 3
                ' lies between 0 and 6, so the text is "6" and rf = 1.
                distance = xh1 - xh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 1
                enregistrecotation(rf, retour)
            ElseIf cotfonc(2, 2) > yh1 And cotfonc(2, 2) < yh2 Or _
            cotfonc(2, 2) < yh1 And cotfonc(2, 2) > yh2 Then
                distance = yh1 - yh2
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 2
                enregistrecotation(rf, retour)
            Else
                distance = FonctionGeometrique.distancepyta(xh1, yh1, xh2, yh2)
                If distance < 0 Then distance = distance * -1
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = xh1
                PXYcotation(4) = yh1
                PXYcotation(5) = xh2
                PXYcotation(6) = yh2
                PXYcotation(7) = cotfonc(2, 1)
                PXYcotation(8) = cotfonc(2, 2)
                PXYcotation(9) = cotfonc(3, 1)
                PXYcotation(10) = cotfonc(3, 2)
                rf = 3
                enregistrecotation(rf, retour)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Dimensions a single entity (pick 0) placed by picks 1 and 2. The cotn pattern must be
    ''' 2,3,3,0. The entity's type code decides what is measured and which kind code goes to
    ''' enregistrecotation.
    ''' </summary>
    Private Sub génèrecotation_ent()
        If cotn(0) = 2 And cotn(1) = 3 And cotn(2) = 3 And cotn(3) = 0 Then
            Dim retour As String
            Dim retour1 As String
            Dim distance As Single
            'schema1 
            If tableaudessin(1, cotfonc(0, 1)) = 1 Then
                ' Type 1: the length between the entity's two points at rows 3-4 and 5-6. It is
                ' always recorded with kind 3, whatever the placement.
                distance = FonctionGeometrique.distancepyta(tableaudessin(3, cotfonc(0, 1)), tableaudessin(4, cotfonc(0, 1)), _
                tableaudessin(5, cotfonc(0, 1)), tableaudessin(6, cotfonc(0, 1)))
                If distance < 0 Then
                    distance = distance * -1
                End If
                distance = Math.Round(distance, 2)
                retour = CType(distance, String)
                PXYcotation(3) = CType(tableaudessin(3, cotfonc(0, 1)), Single)
                PXYcotation(4) = CType(tableaudessin(4, cotfonc(0, 1)), Single)
                PXYcotation(5) = CType(tableaudessin(5, cotfonc(0, 1)), Single)
                PXYcotation(6) = CType(tableaudessin(6, cotfonc(0, 1)), Single)
                ' With only two placement picks, indexes 7-10 take picks 1 and 2 instead of 2 and
                ' 3.
                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)
                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)
                ' The kind is passed as a literal here, so no rf is kept.
                enregistrecotation(3, retour)
                'shema2
            ElseIf tableaudessin(1, cotfonc(0, 1)) = 2 Then
                ' Type 2: row 5 is doubled before rounding and prefixed with Ø. A row-5 value of
                ' 7.5 gives "Ø15".
                distance = tableaudessin(5, cotfonc(0, 1)) * 2
                distance = Math.Round(distance, 2)
                retour = "Ø"
                retour1 = CType(distance, String)
                retour = retour & retour1
                PXYcotation(3) = CType(tableaudessin(3, cotfonc(0, 1)), Single)
                PXYcotation(4) = CType(tableaudessin(4, cotfonc(0, 1)), Single)
                PXYcotation(5) = CType(tableaudessin(5, cotfonc(0, 1)), Single)
                ' Index 6 receives the entity's column index, not a coordinate.
                PXYcotation(6) = cotfonc(0, 1)
                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)
                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)
                ' Types 2 and 3 are both recorded with kind 4. Only the text prefix tells them
                ' apart.
                enregistrecotation(4, retour)
                'schéma3
            ElseIf tableaudessin(1, cotfonc(0, 1)) = 3 Then
                ' Type 3: row 5 is rounded first. In the M branch it is doubled afterwards.
                distance = tableaudessin(5, cotfonc(0, 1))
                distance = Math.Round(distance, 2)
                ' Exact Single equality is required. Only rows 6 and 7 holding exactly 0.01 and
                ' 270.01 select the M form.
                If tableaudessin(6, cotfonc(0, 1)) = 0.01F And tableaudessin(7, cotfonc(0, 1)) = 270.01F Then
                    retour = "M"
                    ' A row-5 value of 7.5 gives "M15" here, or "R7.5" in the branch below.
                    retour1 = CType(distance * 2, String)
                    retour = retour & retour1
                Else
                    retour = "R"
                    retour1 = CType(distance, String)
                    retour = retour & retour1
                End If
                PXYcotation(3) = CType(tableaudessin(3, cotfonc(0, 1)), Single)
                PXYcotation(4) = CType(tableaudessin(4, cotfonc(0, 1)), Single)
                PXYcotation(5) = CType(tableaudessin(5, cotfonc(0, 1)), Single)
                PXYcotation(6) = cotfonc(0, 1)
                PXYcotation(7) = cotfonc(1, 1)
                PXYcotation(8) = cotfonc(1, 2)
                PXYcotation(9) = cotfonc(2, 1)
                PXYcotation(10) = cotfonc(2, 2)
                enregistrecotation(4, retour)
            End If
        End If
    End Sub
#End Region

End Class
End Namespace
