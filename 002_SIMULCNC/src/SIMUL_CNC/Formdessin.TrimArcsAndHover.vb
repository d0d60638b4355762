' Trims arcs at their intersection points, hit-tests the entities under the pointer, selects
' entities inside a dragged box and deletes entities. All of it works on the shared tableaudessin
' table, where each column of row 1 gives an entity's type: 1 line, 2 circle, 3 arc, 255 deleted,
' 0 end of list. It also uses the fichierintersec rows that name the two entities meeting at each
' point. ajustagearccercle reads the cut points of one arc from fichierintersec, splits the arc
' into pieces and drops the piece under the pointer. It then writes each kept piece back through
' XYCORDO and enregistre_type. supprent always clears the matching intersection rows through
' supprimerintersect, so later trims ignore cuts on deleted entities.
Option Strict Off
Option Explicit On
Namespace SIMUL_CNC
Partial Public Class Formdessin
	Inherits System.Windows.Forms.Form

	''''''''DECOUPE_ARCCERCLE'''''''''''''''''''''

    Public Sub ajustagearccercle(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)
        ' Any runtime error, such as a row index past 200, goes to the next statement, so the
        ' routine goes on with whatever the arrays hold at that point.
        On Error Resume Next

        Dim i As Short
        Dim pp, pi, dc As Short
        Dim prive As Single
        ' Columns 1 and 2 hold the cut point and column 3 the distancerayon value. Column 4 is 1
        ' for unsorted, 2 for already copied and 0 for the end of the list.
        Dim area(200, 4) As Single
        Dim xyarc(11) As Object
        Dim anglerive As Single
        Dim xdes, ydes As Single

        xyarc(1) = tableaudessin(1, cc) 'X  centredup
        xyarc(2) = tableaudessin(2, cc) 'Y  centredup
        xyarc(3) = tableaudessin(3, cc) 'X  dedebutarc
        xyarc(4) = tableaudessin(4, cc) 'Y  dedebutarc
        xyarc(5) = tableaudessin(5, cc) 'X  defin arc
        xyarc(6) = tableaudessin(6, cc) 'Y  defin arc
        xyarc(7) = tableaudessin(7, cc) 'arc id

        ' The arc's end bound is start plus sweep, converted with radians and wrapped once past a
        ' full turn.
        anglerive = xyarc(6) * radians + xyarc(7) * radians
        If anglerive > 360 * radians Then
            anglerive = anglerive - 360 * radians
        End If

        ' Both bounds are mirrored as a full turn minus the angle. For a start of 30 and a sweep
        ' of 60, in degree terms, xyarc(7) becomes 330 and xyarc(6) becomes 270, so xyarc(7) is
        ' normally the larger bound.
        xyarc(7) = xyarc(6) * radians
        xyarc(6) = anglerive
        xyarc(7) = 360 * radians - xyarc(7)
        xyarc(6) = 360 * radians - xyarc(6)

        If xyarc(7) > 360 * radians Then
            xyarc(7) = xyarc(7) - 360 * radians
        End If

        If xyarc(6) > 360 * radians Then
            xyarc(6) = xyarc(6) - 360 * radians
        End If
        '''''''''TROUVE les intersection SUR details'''''' 
        While fichierintersec(3, i) <> 0

            ' Rows marked 255 were cleared by supprimerintersect. Only rows naming cc in column 4
            ' or 5 are cuts of this arc.
            If fichierintersec(3, i) <> 255 And (fichierintersec(4, i) = cc Or fichierintersec(5, i) = cc) Then
                ' A point whose value equals either mirrored bound to two decimals is an end of
                ' the arc, not a cut, so it is skipped.
                If (System.Math.Round((distancerayon(fichierintersec(1, i), fichierintersec(2, i), xyarc(3), xyarc(4), 0)), 2) <> System.Math.Round((xyarc(6)), 2)) And (System.Math.Round((distancerayon(fichierintersec(1, i), fichierintersec(2, i), xyarc(3), xyarc(4), 0)), 2) <> System.Math.Round((xyarc(7)), 2)) Then
                    area(pp, 1) = fichierintersec(1, i)
                    area(pp, 2) = fichierintersec(2, i)
                    area(pp, 3) = distancerayon(fichierintersec(1, i), fichierintersec(2, i), xyarc(3), xyarc(4), 0)
                    area(pp, 4) = 1
                    pp = pp + 1 'point de surface entrante
                    pi = pi + 1 'point de surface sortante 
                    dc = dc + 1 ' nombre de portion
                End If
            End If
            i = i + 1
        End While
        '''''''''''''''''''''''''''''''
        If dc = 0 Then ' s il n en a pas (sommet arc ou surface partiel)
            supprent(cc)
            Dessin_image.Refresh()
            Exit Sub
        End If
        '''''ordonne les point trouver par rapport au centre'''''''' 
        Dim area1(200, 4) As Single
        Dim ni, pm As Short
        pp = 0
        ' The minimum of column 3 is kept in ydes so the sort below can reset its running maximum
        ' after each pass.
        prive = area(0, 3)
        While area(pp, 4) <> 0
            If area(pp, 3) < prive Then

                prive = area(pp, 3)
            End If
            pp = pp + 1
        End While
        ydes = prive
        pp = 0
        ' Selection sort on column 3. Each pass runs to the row with column 4 = 0, copies the
        ' largest unused value into area1, marks it 2 and restarts at row 0. ydes holds the
        ' minimum so that prive can be reset after each pass. area1 keeps only the value, not the
        ' point.
        While ni < pi
            If area(pp, 3) >= prive And area(pp, 4) = 1 Then
                pm = pp ' recupere id du plus grand
                prive = area(pp, 3)

            End If
            If area(pp, 4) = 0 Then
                xdes = 1
                area1(ni, 3) = area(pm, 3) ' envoi le plus grand dans le nouveau tableaux
                area1(ni, 4) = 1
                area(pm, 4) = 2 'elliminer du tableau a ordonné

                ni = ni + 1 ' incremente l'id du nouveau tableaux
                prive = ydes
            End If
            If area(pp, 4) = 1 Or area(pp, 4) = 2 Then
                pp = pp + 1
            End If
            If xdes = 1 Then
                pp = 0
                xdes = 0
            End If
        End While
        '''''''''''''''so area1() sur point orientation 360 a 0 degrées juste et triés'''''''
        '''''''''''''''fusionne les points trier pour arc juste'''''''
        'SI IL ON A DES DOUBLON DU A LA TOLERENCE DES POINTS EN ERREUR sans le centre et sans les conflis
        'NOUS LES SUPPRIME
        Dim baloney(200, 6) As Single
        Dim vf(200, 4) As Single
        Dim pk As Single
        ' The first sorted value always seeds vf. xdes and ydes are reused as counters starting at
        ' 1, and dc counts the values kept.
        If area1(0, 4) <> 0 Then
            pk = area1(0, 3)
            vf(0, 3) = area1(0, 3)
            vf(0, 4) = 1
            xdes = 1
            ydes = 1
            dc = 1
        Else : dc = 0
        End If
        While area1(ydes, 4) <> 0
            ' An entry is compared with the entry just before it, not with the last one kept. For
            ' sorted values 3.10, 3.10 and 2.00, vf gets 3.10 and 2.00.
            If (System.Math.Round(area1(ydes, 3), 2)) = (System.Math.Round(pk, 2)) Then
                area1(ydes, 4) = 2
            Else
                ' Values equal to either arc bound are dropped here too, so no zero-length piece
                ' is built.
                If (System.Math.Round(area1(ydes, 3), 2)) <> (System.Math.Round((xyarc(6)), 2)) And (System.Math.Round(area1(ydes, 3), 2)) <> (System.Math.Round((xyarc(7)), 2)) Then
                    vf(xdes, 3) = area1(ydes, 3)
                    vf(xdes, 4) = 1
                    xdes = xdes + 1
                    dc = dc + 1
                Else : area1(ydes, 4) = 2
                End If
            End If
            pk = area1(ydes, 3)
            ydes = ydes + 1
        End While
        '''''fin de fusion
        If dc = 0 Then
            supprent(cc)
            Dessin_image.Refresh()
        End If
        Dim pkyui As Single
        ' Each baloney row is one piece: columns 1 to 3 hold the centre and radius, 5 the first
        ' bound, 4 the second, and 6 = 1 while in use. With kept cuts a > b, the rows run xyarc(7)
        ' to a, a to b, and b to xyarc(6). The zero row after them ends the list.
        baloney(0, 1) = xyarc(3) : baloney(0, 2) = xyarc(4) : baloney(0, 3) = xyarc(5) : baloney(0, 5) = xyarc(7) : baloney(0, 4) = vf(0, 3) : baloney(0, 6) = 1 : pkyui = vf(0, 3)
        pp = 1
        If dc > 1 Then
            While vf(pp, 4) <> 0
                Dim nom As String
                nom = CStr(pp)
                nom = "arc" & nom
                ' Each row takes the previous cut as its first bound and the current cut as its
                ' second, so pieces chain without gaps.
                baloney(pp, 1) = xyarc(3) : baloney(pp, 2) = xyarc(4) : baloney(pp, 3) = xyarc(5) : baloney(pp, 5) = pkyui : baloney(pp, 4) = vf(pp, 3) : baloney(pp, 6) = 1 : pkyui = vf(pp, 3)
                pp = pp + 1
            End While
        End If
        baloney(pp, 1) = xyarc(3) : baloney(pp, 2) = xyarc(4) : baloney(pp, 3) = xyarc(5) : baloney(pp, 5) = pkyui : baloney(pp, 4) = xyarc(6) : baloney(pp, 6) = 1
        pp = 0
        ''''baloney pour trouve point acces au arc 

        Dim angle, anglea, r As Single
        Dim anglerecup As Short = -1
        pp = 0
        While baloney(pp, 6) <> 0
            ' The pointer counts as on the arc only when its distance from the centre, rounded to
            ' a whole number, equals the rounded radius.
            angle = ((sx - xyarc(3)) * (sx - xyarc(3))) : angle = angle + ((xyarc(4) - sy) * (xyarc(4) - sy))
            angle = Math.Sqrt(angle)
            angle = Math.Round((angle))
            If angle = System.Math.Round((xyarc(5))) Then
                anglea = System.Math.Round(baloney(pp, 4), 2)
                anglerive = System.Math.Round(baloney(pp, 5), 2)
                r = agl2L(sx - xyarc(3), sy - xyarc(4))
                r = Math.Round(r, 2)
                ' Normal piece: the pointer's agl2L value lies between the second and first
                ' bounds.
                If r >= anglea And r <= anglerive And anglea <= anglerive Then
                    anglerecup = pp
                End If
                ' Piece crossing zero: the second bound is the larger, so the pointer must lie
                ' above it or below the first bound. If several pieces match, the last one wins.
                If anglea >= anglerive Then
                    If r >= anglea Or r <= anglerive Then
                        anglerecup = pp
                    End If
                End If
            End If
            pp = pp + 1
        End While

        ' If the pointer is on no piece, the arc is left untouched.
        If anglerecup = -1 Then Exit Sub
        supprent(cc)

        pp = 0
        While baloney(pp, 6) <> 0
            If pp <> anglerecup Then
                ' XYCORDO row 0 gets the centre and row 1 the radius. The mirrored bounds are
                ' turned back into a start angle and a sweep with degrées.
                XYCORDO(0, 1) = baloney(pp, 1) : XYCORDO(0, 2) = baloney(pp, 2) : XYCORDO(1, 1) = baloney(pp, 3) : XYCORDO(1, 2) = baloney(pp, 5)
                XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                ' With first bound 300 and second 200 in degrees, (1,2) becomes -300 and then 60,
                ' and (2,1) becomes 100. For 10 and 350, the start is 350 and the sweep is 20.
                XYCORDO(2, 1) = ((baloney(pp, 4) * degrées) + XYCORDO(1, 2)) * -1
                If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                enregistre_type(3, Color.Black, 0, 0)
            End If

            pp = pp + 1
        End While

        Dessin_image.Refresh()

    End Sub


    ''''FIN DE DECOUPE'''

    ''''controlle si le point passe par la ligne d attente
    Private Function controleligneajust(ByVal D1 As CadLine, ByVal p1 As CadPoint) As Byte

        Dim coef, prive As Single
        prive = 1


        ' The slope is taken with Y reversed, so Y grows downward as on the drawing surface.
        coef = (D1.p1.Y - D1.p2.Y) / (D1.p2.X - D1.p1.X) ' coerficient
        ' The point is on the line when the slope-predicted offset, truncated by Int, lies within
        ' prive (1 unit) of the point's Y offset from p1. X must also be strictly between the end
        ' points, in either order.
        If Int((p1.X - D1.p1.X) * coef) < D1.p1.Y - p1.Y + prive And Int((p1.X - D1.p1.X) * coef) > D1.p1.Y - p1.Y - prive And p1.X < D1.p2.X And p1.X > D1.p1.X Then
            controleligneajust = 1
        ElseIf Int((p1.X - D1.p1.X) * coef) < D1.p1.Y - p1.Y + prive And Int((p1.X - D1.p1.X) * coef) > D1.p1.Y - p1.Y - prive And p1.X > D1.p2.X And p1.X < D1.p1.X Then
            controleligneajust = 1
        ElseIf Math.Round(p1.X) = Math.Round(D1.p1.X) And Math.Round(p1.X) = Math.Round(D1.p2.X) Then
            If D1.p1.Y > D1.p2.Y Then
                If p1.Y < D1.p1.Y And p1.Y > D1.p2.Y Then
                    controleligneajust = 1
                End If
            ElseIf p1.Y > D1.p1.Y And p1.Y < D1.p2.Y Then
                controleligneajust = 1
            End If
        Else
            controleligneajust = 0
        End If
    End Function
    Public Sub supprent(ByVal e As Short)
        ' The row is kept with type 255 instead of 0, because every scan stops at the first type
        ' 0. Later rows then stay reachable.
        tableaudessin(1, e) = 255
        tableaudessin(2, e) = 0
        tableaudessin(3, e) = 0
        tableaudessin(4, e) = 0
        tableaudessin(5, e) = 0
        tableaudessin(6, e) = 0
        tableaudessin(7, e) = 0
        tableaudessin(8, e) = 0
        tableaudessin(9, e) = 0

        ' Intersection rows naming this entity are marked 255, so ajustagearccercle no longer
        ' treats them as cuts.
        supprimerintersect(e)
    End Sub

    ''' <summary>
    ''' Returns the id of the first entity under the pointer, or -1. Lines are tested first, then
    ''' arcs, then circles, so a line wins over an arc at the same spot.
    ''' </summary>
    Public Function survole_entitée(ByVal sx As Single, ByRef sy As Single)
        Dim id, niveau As Short

        Dim xdep, ydep, xfin, yfin As Single
        Dim lg As Double
        Dim colorzoom As Short
        Dim angle, lg2, anglea, anglerive As Single
        ' colorzoom is 0 in either branch, so the arc and circle distances below are compared as
        ' whole numbers.
        If zoom > 15 Then colorzoom = 0 Else colorzoom = 0
        id = 0
        Do While tableaudessin(1, id) <> 0
            ' Only lines drawn in black are hit-tested. Arcs and circles are tested whatever their
            ' colour.
            If tableauColor(id).ToArgb = Color.Black.ToArgb Then
                xdep = tableaudessin(3, id)
                ydep = tableaudessin(4, id)
                xfin = tableaudessin(5, id)
                yfin = tableaudessin(6, id)

                If tableaudessin(1, id) = 1 Then

                    niveau = 1
                    lg = (ydep - yfin) / (xfin - xdep) ' coerficient
                    ' Same tolerance test as controleligneajust, with niveau as a margin of 1 unit
                    ' and X strictly between the ends.
                    If Int((sx - tableaudessin(3, id)) * lg) < tableaudessin(4, id) - sy + niveau And Int((sx - tableaudessin(3, id)) * lg) > tableaudessin(4, id) - sy - niveau And sx < tableaudessin(5, id) And sx > tableaudessin(3, id) Then
                        survole_entitée = id
                        Exit Function
                    ElseIf Int((sx - tableaudessin(3, id)) * lg) < tableaudessin(4, id) - sy + niveau And Int((sx - tableaudessin(3, id)) * lg) > tableaudessin(4, id) - sy - niveau And sx > tableaudessin(5, id) And sx < tableaudessin(3, id) Then
                        survole_entitée = id
                        Exit Function
                    ElseIf Math.Round(sx) = Math.Round(tableaudessin(3, id)) And Math.Round(sx) = Math.Round(tableaudessin(5, id)) Then
                        If tableaudessin(4, id) > tableaudessin(6, id) Then
                            If sy < tableaudessin(4, id) And sy > tableaudessin(6, id) Then

                                survole_entitée = id
                                Exit Function
                            End If
                        ElseIf sy > tableaudessin(4, id) And sy < tableaudessin(6, id) Then
                            survole_entitée = id
                            Exit Function
                        End If
                    End If
                End If
            End If
            id = id + 1
        Loop

        '_______arc cercle
        id = 0
        While tableaudessin(1, id) <> 0
            xdep = tableaudessin(3, id)
            ydep = tableaudessin(4, id)
            xfin = tableaudessin(5, id)
            yfin = tableaudessin(6, id)
            If tableaudessin(1, id) = 3 Then
                lg2 = ((sx - tableaudessin(3, id)) * (sx - tableaudessin(3, id)))
                lg2 = lg2 + ((tableaudessin(4, id) - sy) * (tableaudessin(4, id) - sy))
                lg2 = Math.Sqrt(lg2)
                lg2 = Math.Round(lg2, colorzoom)

                ' An arc stores its centre in columns 3 and 4, its radius in column 5, its start
                ' angle in column 6 and its sweep in column 7.
                If lg2 = Math.Round(tableaudessin(5, id), colorzoom) Then
                    anglea = Math.Round(tableaudessin(6, id), 2)
                    anglerive = Math.Round(tableaudessin(7, id), 2)
                    anglerive += anglea
                    If anglerive > 360 Then anglerive = anglerive - 360
                    ' The end and start are mirrored as 360 minus the angle, matching the reversed
                    ' Y used by agl2L.
                    anglerive = 360 - anglerive
                    anglea = 360 - anglea
                    Dim Xder As Single = (sx - tableaudessin(3, id))
                    Dim Yder As Single = (sy - tableaudessin(4, id))
                    angle = agl2L(Xder, Yder) * degrées
                    angle = Math.Round(angle, 2)

                    ' For a start of 350 and a sweep of 20, the end is 10, so anglea becomes 10
                    ' and anglerive 350. A pointer at 5 or 355 then matches through the second
                    ' branch.
                    If angle <= anglea And angle >= anglerive And anglea >= anglerive Then
                        survole_entitée = id
                        Exit Function
                    ElseIf anglea <= anglerive Then
                        If angle <= anglea Or angle >= anglerive Then
                            survole_entitée = id
                            Exit Function
                        End If
                    End If
                End If
            End If
            id += 1
        End While
        '______cercle
        id = 0
        While tableaudessin(1, id) <> 0
            xdep = tableaudessin(3, id)
            ydep = tableaudessin(4, id)
            xfin = tableaudessin(5, id)
            yfin = tableaudessin(6, id)
            If tableaudessin(1, id) = 2 Then
                lg2 = ((sx - tableaudessin(3, id)) * (sx - tableaudessin(3, id)))
                lg2 = lg2 + ((tableaudessin(4, id) - sy) * (tableaudessin(4, id) - sy))
                lg2 = Math.Sqrt(lg2)
                lg2 = Math.Round(lg2, colorzoom)
                ' A circle is hit when the rounded distance from its centre equals its rounded
                ' radius, anywhere around it.
                If lg2 = Math.Round(tableaudessin(5, id), colorzoom) Then
                    survole_entitée = id
                    Exit Function
                End If
            End If
            id += 1
        End While
        ' The surface is redrawn only when nothing is found.
        Dessin_image.Refresh()
        survole_entitée = -1

    End Function
    Public Sub supprimerintersect(ByRef fichiersup As Short)
        Dim l As Short
        While fichierintersec(3, l) <> 0
            ' Rows are marked 255 rather than cleared, because the scan stops at the first column
            ' 3 equal to 0.
            If fichierintersec(4, l) = fichiersup Or fichierintersec(5, l) = fichiersup Then fichierintersec(3, l) = 255
            l += 1
        End While
    End Sub
    Public Function survole_tangent(ByVal sx As Single, ByRef sy As Single)
        On Error Resume Next
        Dim l As Short
        ' Exactly the five rows 0 to 4 of fichiertangent are tested. Columns 3 and 4 hold a centre
        ' and column 5 a radius, compared after rounding to whole numbers.
        While l <> 5
            Dim lg As Single
            lg = (sx - fichiertangent(3, l)) * (sx - fichiertangent(3, l))
            lg = lg + ((fichiertangent(4, l) - sy) * (fichiertangent(4, l) - sy))
            lg = Math.Sqrt(lg)
            lg = Math.Round(lg)
            If (lg) = Math.Round(fichiertangent(5, l)) Then
                survole_tangent = l
                Exit Function
            End If
            l = l + 1
        End While
        survole_tangent = -1
        Dessin_image.Refresh()
    End Function
    Public Sub survoleselect(ByVal sx As Single, ByRef sy As Single, ByVal sx2 As Single, ByRef sy2 As Single)

        Dim i As Short
        Dim pp As Short
        Dim stop1 As Double
        While tableaudessin(1, pp) <> 0
            i = 0
            stop1 = tableaudessin(1, pp)
            Select Case stop1
                Case 1
                    ' Each test accepts the value strictly between the two corners in either
                    ' order, so the box can be dragged in any direction.
                    If (tableaudessin(3, pp) > sx And tableaudessin(3, pp) < sx2) Or (tableaudessin(3, pp) < sx And tableaudessin(3, pp) > sx2) Then i = i + 1
                    If (tableaudessin(4, pp) > sy And tableaudessin(4, pp) < sy2) Or (tableaudessin(4, pp) < sy And tableaudessin(4, pp) > sy2) Then i = i + 1
                    If (tableaudessin(5, pp) > sx And tableaudessin(5, pp) < sx2) Or (tableaudessin(5, pp) < sx And tableaudessin(5, pp) > sx2) Then i = i + 1
                    If (tableaudessin(6, pp) > sy And tableaudessin(6, pp) < sy2) Or (tableaudessin(6, pp) < sy And tableaudessin(6, pp) > sy2) Then i = i + 1
                    ' A line is selected only when both end points lie inside the box. Column 9
                    ' set to 1 marks it selected, and entities already marked stay marked.
                    If i >= 4 Then tableaudessin(9, pp) = 1
                ' For circles and arcs, only the centre in columns 3 and 4 has to lie inside the
                ' box.
                Case 2, 3
                    If (tableaudessin(3, pp) > sx And tableaudessin(3, pp) < sx2) Or (tableaudessin(3, pp) < sx And tableaudessin(3, pp) > sx2) Then i = i + 1
                    If (tableaudessin(4, pp) > sy And tableaudessin(4, pp) < sy2) Or (tableaudessin(4, pp) < sy And tableaudessin(4, pp) > sy2) Then i = i + 1
                    If i >= 2 Then tableaudessin(9, pp) = 1
            End Select
            pp = pp + 1
        End While
        Dessin_image.Refresh()
    End Sub
    ''' <summary>
    ''' Clears the active tool, the XYCORDO rows filled while drawing, the first pending text value
    ''' and the selection, then redraws.
    ''' </summary>
    Public Sub end_outil()
        clickoutil = 0
        outil = 0
        XYCORDO(0, 1) = 0 : XYCORDO(0, 2) = 0 : XYCORDO(1, 1) = 0 : XYCORDO(1, 2) = 0
        XYCORDO(2, 1) = 0 : XYCORDO(2, 2) = 0
        texteprovisoire(0) = 0

        deselectionne()
        Dessin_image.Refresh()
    End Sub
End Class
End Namespace
