' Computes the drawing's bounding box, centres the view on a point, deletes entities by type code,
' and trims a line or circle at its intersections. All of it works on shared arrays: tableaudessin
' holds one entity per column, with its type in row 1, and a 0 in row 1 ends the list. ajustage
' and ajustagecercle read the crossing points recorded in fichierintersec and cut the entity into
' pieces. They then call supprent on the original and rebuild every piece except the clicked one.
' Each rebuilt piece is loaded into XYCORDO just before its enregistre_type call, so that order
' must be kept.
Imports System.Math
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Grows z_xmini/z_xmaxi/z_ymini/z_ymaxi over type-1 lines (both end points) and type-2/3
    ''' circles (centre ± radius). The four bounds are assigned only once a qualifying entity has
    ''' been seen, so an empty list leaves them unchanged. Example: a single line from (5,1) to
    ''' (-3,7) gives x from -3 to 5 and y from -2 to 7, because of the ±2 starting box.
    ''' </summary>
    Public Sub calculExtremitees()
        '=========================
        Dim pais As Byte
        Dim ic As Short
        While tableaudessin(1, ic) <> 0
            If tableaudessin(1, ic) = 1 Then
                ' pais starts at 0, which equals Nothing for a Byte. The first qualifying entity
                ' therefore seeds the bounds, and later entities only widen them.
                If pais = Nothing Then
                    z_xmaxi = 2
                    z_ymaxi = 2
                    z_xmini = -2
                    z_ymini = -2
                    pais = 1
                End If
                If tableaudessin(3, ic) > z_xmaxi Then
                    z_xmaxi = tableaudessin(3, ic)
                End If
                If tableaudessin(5, ic) > z_xmaxi Then
                    z_xmaxi = tableaudessin(5, ic)
                End If
                If tableaudessin(3, ic) < z_xmini Then
                    z_xmini = tableaudessin(3, ic)
                End If
                If tableaudessin(5, ic) < z_xmini Then
                    z_xmini = tableaudessin(5, ic)
                End If
                If tableaudessin(4, ic) > z_ymaxi Then
                    z_ymaxi = tableaudessin(4, ic)
                End If
                If tableaudessin(6, ic) > z_ymaxi Then
                    z_ymaxi = tableaudessin(6, ic)
                End If
                If tableaudessin(4, ic) < z_ymini Then
                    z_ymini = tableaudessin(4, ic)
                End If
                If tableaudessin(6, ic) < z_ymini Then
                    z_ymini = tableaudessin(6, ic)
                End If
            End If
            ' Circles whose row 10 is 4 are left out. The centre is (row 3, row 4) and the radius
            ' is row 5.
            If (tableaudessin(1, ic) = 2 Or tableaudessin(1, ic) = 3) And tableaudessin(10, ic) <> 4 Then
                If pais = Nothing Then
                    z_xmaxi = tableaudessin(3, ic) + tableaudessin(5, ic)
                    z_ymaxi = tableaudessin(4, ic) + tableaudessin(5, ic)
                    z_xmini = tableaudessin(3, ic) - tableaudessin(5, ic)
                    z_ymini = tableaudessin(4, ic) - tableaudessin(5, ic)
                    pais = 1
                End If
                Dim rayota As Single = tableaudessin(5, ic)
                ' Circles of radius 150 or more never widen the bounds after seeding. They still
                ' seed them if they come first.
                If rayota < 150 Then
                    If tableaudessin(3, ic) + rayota > z_xmaxi Then
                        z_xmaxi = tableaudessin(3, ic) + rayota
                    End If
                    If tableaudessin(3, ic) - rayota > z_xmaxi Then
                        z_xmaxi = tableaudessin(3, ic) - rayota
                    End If
                    If tableaudessin(4, ic) + rayota > z_ymaxi Then
                        z_ymaxi = tableaudessin(4, ic) + rayota
                    End If
                    If tableaudessin(4, ic) - rayota > z_ymaxi Then
                        z_ymaxi = tableaudessin(4, ic) - rayota
                    End If
                    If tableaudessin(4, ic) + rayota < z_ymini Then
                        z_ymini = tableaudessin(4, ic) + rayota
                    End If
                    If tableaudessin(4, ic) - rayota < z_ymini Then
                        z_ymini = tableaudessin(4, ic) - rayota
                    End If
                    If tableaudessin(3, ic) + rayota < z_xmini Then
                        z_xmini = tableaudessin(3, ic) + rayota
                    End If
                    If tableaudessin(3, ic) - rayota < z_xmini Then
                        z_xmini = tableaudessin(3, ic) - rayota
                    End If
                End If
            End If
            ic = ic + 1
        End While
    End Sub


    ''' <summary>
    ''' Shifts the origin control so that trapoint, scaled by zoom, falls at the image centre; Y is
    ''' added because screen Y grows downward. Example: a width of 800, trapoint.X = 10 and zoom = 2
    ''' give Left = 400 - 20 = 380.
    ''' </summary>
    Public Sub zoomtrajet()
        '======================
        origine.Left = (Dessin_image.Width / 2) - (trapoint.X * zoom)
        origine.Top = (Dessin_image.Height / 2) + (trapoint.Y * zoom)
        Dessin_image.Refresh()
    End Sub
    ''' <summary>
    ''' Blanks every entity of type 11, 12 or 13, and every fichiercotation record of type 7.
    ''' </summary>
    Public Sub Supprimercartouche()
        '=============================
        Dim c As Short
        While tableaudessin(1, c) <> 0
            Select Case tableaudessin(1, c)
                Case 11, 12, 13
                    ' The type is set to 255 rather than 0 because 0 ends the While scans here and
                    ' elsewhere, so a 0 would hide every later entity.
                    tableaudessin(1, c) = 255
                    tableaudessin(2, c) = 0
                    tableaudessin(3, c) = 0
                    tableaudessin(4, c) = 0
                    tableaudessin(5, c) = 0
                    tableaudessin(6, c) = 0
                    tableaudessin(7, c) = 0
                    tableaudessin(8, c) = 0
                    tableaudessin(9, c) = 0
            End Select
            c = c + 1
        End While
        c = 0
        ' Same marking for fichiercotation, where rows 2 to 11 are cleared.
        While fichiercotation(1, c) <> 0
            If fichiercotation(1, c) = 7 Then
                fichiercotation(1, c) = 255
                fichiercotation(2, c) = 0
                fichiercotation(3, c) = 0
                fichiercotation(4, c) = 0
                fichiercotation(5, c) = 0
                fichiercotation(6, c) = 0
                fichiercotation(7, c) = 0
                fichiercotation(8, c) = 0
                fichiercotation(9, c) = 0
                fichiercotation(10, c) = 0
                fichiercotation(11, c) = 0
            End If
            c = c + 1
        End While
    End Sub
    ''' <summary>
    ''' Trims line cc at the click point (sx, sy). The line is cut at every qualifying crossing, the
    ''' piece under the click is dropped, and the rest are re-recorded as new lines. cc, sx and sy
    ''' are only read.
    ''' </summary>
    Public Sub ajustage(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)
        'controle les intersections le long des lignes apres debridage outils ligne
        'mais prend qu'un seul point en compte si l'intersection est en plus d'un point
        '================================
        On Error Resume Next
        Dim TCONTROL As Object
        Dim flexo(200, 4) As Single
        Dim c, ci, co, k, ctr As Short
        Dim li, lc As Single
        Dim pc, pa As Single
        Dim ca As Short
        Dim drapeau As Single
        Dim pente As Double
        Dim a As CadLine
        Dim pl As CadPoint
        a.p1.X = tableaudessin(3, cc)
        a.p1.Y = tableaudessin(4, cc)
        a.p2.X = tableaudessin(5, cc)
        a.p2.Y = tableaudessin(6, cc)
        ' A record counts when its row 3 is neither 0 nor 255, its row 4 or row 5 names cc, and
        ' controleligneajust accepts the point for this line. flexo row 3 keeps the distancepyta
        ' value from the start point, and row 4 = 1 marks the slot as used.
        While fichierintersec(3, c) <> 0
            pl.X = fichierintersec(1, c)
            pl.Y = fichierintersec(2, c)
            If fichierintersec(3, c) <> 255 And ((fichierintersec(4, c) = cc And controleligneajust(a, pl) = 1) Or (fichierintersec(5, c) = cc And controleligneajust(a, pl) = 1)) Then
                ' Crossings that coincide with either end point, to 2 decimals, are skipped, since
                ' cutting there would make an empty piece.
                If Round(fichierintersec(1, c), 2) <> Round(tableaudessin(3, cc), 2) Or Round(fichierintersec(2, c), 2) <> Round(tableaudessin(4, cc), 2) Then
                    If Round(fichierintersec(1, c), 2) <> Round(tableaudessin(5, cc), 2) Or Round(fichierintersec(2, c), 2) <> Round(tableaudessin(6, cc), 2) Then
                        flexo(ci, 1) = fichierintersec(1, c) : flexo(ci, 2) = fichierintersec(2, c)
                        flexo(ci, 3) = distancepyta(fichierintersec(1, c), fichierintersec(2, c), tableaudessin(3, cc), tableaudessin(4, cc))
                        flexo(ci, 4) = 1
                        ci = ci + 1
                        co = co + 1
                        ctr = 1
                    End If
                End If
            End If
            c = c + 1
        End While
        ' With no interior crossing, the whole line is deleted.
        If ctr = 0 Then supprent(cc) : Dessin_image.Refresh() : Exit Sub
        Dim flexod(200, 4) As Single
        ci = 0
        li = flexo(0, 3)
        ' li becomes the largest distance, and lc keeps it so each selection pass can restart from
        ' it.
        While flexo(ci, 4) <> 0
            If flexo(ci, 3) > li Then
                li = flexo(ci, 3)
            End If
            ci = ci + 1
        End While
        lc = li
        ci = 0
        ' Repeated minimum selection copies the points to flexod by rising distance. When ci
        ' reaches the empty slot (row 4 = 0), the current minimum ca is emitted and flagged 2 so
        ' later passes skip it, then the scan restarts at 0. With equal distances, the later entry
        ' is taken first.
        While k < co
            If flexo(ci, 3) <= li And flexo(ci, 4) = 1 Then
                ca = ci
                li = flexo(ci, 3)
            End If
            If flexo(ci, 4) = 0 Then
                drapeau = 1
                flexod(k, 1) = flexo(ca, 1)
                flexod(k, 2) = flexo(ca, 2)
                flexod(k, 3) = flexo(ca, 3)
                flexod(k, 4) = 1
                flexo(ca, 4) = 2
                k = k + 1
                li = lc
            End If
            If flexo(ci, 4) = 1 Or flexo(ci, 4) = 2 Then ci = ci + 1
            If drapeau = 1 Then ci = 0 : drapeau = Nothing
        End While
        ' Builds n+1 pieces from n sorted points, each piece from a point back to the previous
        ' point or line end. Example: the line (0,0)-(10,0) with crossings at x=7 and x=3 gives
        ' (3,0)-(0,0), (7,0)-(3,0) and (7,0)-(10,0).
        Dim flexot(400, 5) As Single
        flexot(0, 1) = flexod(0, 1)
        flexot(0, 2) = flexod(0, 2)
        flexot(0, 3) = tableaudessin(3, cc)
        flexot(0, 4) = tableaudessin(4, cc)
        flexot(0, 5) = 1
        pc = flexod(0, 1) : pa = flexod(0, 2)
        k = 1
        While flexod(k, 4) <> 0
            flexot(k, 1) = flexod(k, 1)
            flexot(k, 2) = flexod(k, 2)
            flexot(k, 3) = pc : flexot(k, 4) = pa
            flexot(k, 5) = 1
            pc = flexod(k, 1) : pa = flexod(k, 2)
            k = k + 1
        End While
        flexot(k, 1) = pc
        flexot(k, 2) = pa
        flexot(k, 3) = tableaudessin(5, cc)
        flexot(k, 4) = tableaudessin(6, cc)
        flexot(k, 5) = 1
        ' ctr ends as the last piece that contains the click, or -1 if none does.
        k = 0 : ctr = -1
        While flexot(k, 5) <> 0
            TCONTROL = 4
            ' pente is the negated usual slope, so a point on the piece satisfies (sx - x1)·pente
            ' = y1 - sy. The test accepts a floored left side within ±4 of y1 - sy, with sx
            ' strictly between the piece's X values in either order.
            pente = (flexot(k, 2) - flexot(k, 4)) / (flexot(k, 3) - flexot(k, 1))
            If Int((sx - flexot(k, 1)) * pente) < flexot(k, 2) - sy + TCONTROL And Int((sx - flexot(k, 1)) * pente) > flexot(k, 2) - sy - TCONTROL And (sx < flexot(k, 3)) And (sx > flexot(k, 1)) Then ctr = k
            If Int((sx - flexot(k, 1)) * pente) < flexot(k, 2) - sy + TCONTROL And Int((sx - flexot(k, 1)) * pente) > flexot(k, 2) - sy - TCONTROL And (sx > flexot(k, 3)) And (sx < flexot(k, 1)) Then ctr = k
            ' Vertical pieces fail the X-range test, so they match when the rounded X values agree
            ' and sy lies strictly between the two Y values.
            If Round(sx) = Round(flexot(k, 1)) And Round(sx) = Round(flexot(k, 3)) Then
                If flexot(k, 2) > flexot(k, 4) Then
                    If sy < flexot(k, 2) And sy > flexot(k, 4) Then ctr = k
                Else
                    If sy > flexot(k, 2) And sy < flexot(k, 4) Then ctr = k
                End If
            End If
            k = k + 1
        End While
        If ctr = -1 Then Exit Sub
        ' The original line is removed only after a piece has been hit.
        supprent(cc)
        k = 0
        While flexot(k, 5) <> 0
            If k <> ctr Then
                XYCORDO(0, 1) = flexot(k, 1)
                XYCORDO(0, 2) = flexot(k, 2)
                XYCORDO(1, 1) = flexot(k, 3)
                XYCORDO(1, 2) = flexot(k, 4)
                ' A piece whose ends agree to 2 decimals is not recorded, and XYCORDO is cleared
                ' instead.
                If Round(XYCORDO(0, 1), 2) = Round(XYCORDO(1, 1), 2) And Round(XYCORDO(0, 2), 2) = Round(XYCORDO(1, 2), 2) Then
                    XYCORDO(0, 1) = 0 : XYCORDO(0, 2) = 0
                    XYCORDO(1, 1) = 0 : XYCORDO(1, 2) = 0
                Else
                    enregistre_type(1, Color.Black, 0, 0)
                End If
            End If
            k = k + 1
        End While
    End Sub
    ''' <summary>
    ''' Trims circle cc at the click. Its crossing points split it into arcs between consecutive
    ''' angles around the centre, the arc under the click is dropped, and the others are re-recorded
    ''' as type-3 arcs. All crossings are used, including repeats.
    ''' </summary>
    Public Sub ajustagecercle(ByRef cc As Short, ByRef sx As Single, ByRef sy As Single)
        'controle les intersections le long des cercles apres debridage outils lignes
        'prend en compte les 2 points d'intersection  avec le cercle
        '=============================================
        On Error Resume Next
        Dim flexo(200, 4) As Single, ctr As Short
        Dim c, ci, co, k As Short
        Dim li, lc As Single
        Dim pc As Single
        Dim ca As Short
        Dim TCONTROL As Single
        Dim Tempo, tt, t1 As Single
        '==============================================
        While fichierintersec(3, c) <> 0
            If fichierintersec(3, c) <> 255 And (fichierintersec(4, c) = cc Or fichierintersec(5, c) = cc) Then
                flexo(ci, 1) = fichierintersec(1, c) : flexo(ci, 2) = fichierintersec(2, c)
                ' Row 3 holds distancerayon's value for the point about the centre. It is used
                ' below as the point's angle, compared with agl2L and scaled by degrées.
                flexo(ci, 3) = distancerayon(fichierintersec(1, c), fichierintersec(2, c), tableaudessin(3, cc), tableaudessin(4, cc), 0)
                flexo(ci, 4) = 1
                ci = ci + 1
                co = co + 1
                ctr = ctr + 1
            End If
            c = c + 1
        End While
        ' Fewer than two crossings cannot bound an arc, so the circle is deleted.
        If ctr < 2 Then supprent(cc) : Dessin_image.Refresh() : Exit Sub
        Dim flexod(200, 4) As Single
        ci = 0
        li = flexo(0, 3)
        While flexo(ci, 4) <> 0
            If flexo(ci, 3) > li Then
                li = flexo(ci, 3)
            End If
            ci = ci + 1
        End While
        lc = li
        ci = 0
        While k < co
            If flexo(ci, 3) <= li And flexo(ci, 4) = 1 Then
                ca = ci
                li = flexo(ci, 3)
            End If
            If flexo(ci, 4) = 0 Then
                TCONTROL = 1
                flexod(k, 3) = flexo(ca, 3)
                flexod(k, 4) = 1
                flexo(ca, 4) = 2
                k = k + 1
                li = lc
            End If
            If flexo(ci, 4) = 1 Or flexo(ci, 4) = 2 Then ci = ci + 1
            If TCONTROL = 1 Then ci = 0 : TCONTROL = Nothing
        End While
        ' Sorted angles that equal their predecessor to 2 decimals are dropped, leaving distinct
        ' angles in flexot.
        Dim flexot(200, 4) As Single
        k = 0
        lc = flexod(0, 3)
        Dim pa As Single
        flexot(0, 3) = flexod(0, 3)
        flexot(0, 4) = 1
        li = 1 : Tempo = 1
        While flexod(Tempo, 4) <> 0
            If Round(flexod(Tempo, 3), 2) = Round(lc, 2) Then
                flexod(Tempo, 4) = 2
            Else
                flexot(li, 3) = flexod(Tempo, 3)
                flexot(li, 4) = 1
                li = li + 1
            End If
            lc = flexod(Tempo, 3)
            Tempo = Tempo + 1
        End While
        ' Arc 0 runs from the first angle to the second. The final arc runs from the last angle
        ' back to the first, so the arcs close the full turn. With two angles, 0.5 and 2.0, the
        ' arcs are 0.5→2.0 and 2.0→0.5.
        Dim flexoc(200, 6) As Single
        flexoc(0, 1) = tableaudessin(3, cc)
        flexoc(0, 2) = tableaudessin(4, cc)
        flexoc(0, 3) = tableaudessin(5, cc)
        flexoc(0, 4) = flexot(0, 3)
        flexoc(0, 5) = flexot(1, 3)
        flexoc(0, 6) = 1
        pc = flexot(1, 3) : pa = flexot(0, 3)
        k = 1
        ' Only with more than two crossings are middle arcs added, each from pc to the next angle.
        ' Example: angles a0<a1<a2 give arc 1 a1→a2, and arc 2 becomes the wrap a2→a0.
        If ctr > 2 Then
            While flexot(k, 4) <> 0
                If flexot(k + 1, 4) <> 0 Then
                    flexoc(k, 1) = tableaudessin(3, cc)
                    flexoc(k, 2) = tableaudessin(4, cc)
                    flexoc(k, 3) = tableaudessin(5, cc)
                    flexoc(k, 4) = pc : flexoc(k, 5) = flexot(k + 1, 3)
                    flexoc(k, 6) = 1 : pc = flexot(k + 1, 3)
                End If
                k = k + 1
            End While
            ' After the loop, k is one past the last used angle slot, so stepping back puts the
            ' wrap arc there.
            k = k - 1
        End If
        flexoc(k, 1) = tableaudessin(3, cc)
        flexoc(k, 2) = tableaudessin(4, cc)
        flexoc(k, 3) = tableaudessin(5, cc)
        flexoc(k, 4) = pc : flexoc(k, 5) = pa
        flexoc(k, 6) = 1
        Tempo = 0
        Dim ca1, pa1 As Single
        Dim trouve As Short
        k = 0 : trouve = -1
        While flexoc(k, 6) <> 0
            ' The click must lie on the circle: its distance from the centre, rounded to an
            ' integer, must equal the rounded radius.
            TCONTROL = ((sx - tableaudessin(3, cc)) * (sx - tableaudessin(3, cc)))
            TCONTROL = TCONTROL + ((tableaudessin(4, cc) - sy) * (tableaudessin(4, cc) - sy))
            TCONTROL = Sqrt(TCONTROL)
            TCONTROL = Round(TCONTROL)
            If TCONTROL = Round(tableaudessin(5, cc)) Then
                ca1 = Round(flexoc(k, 4), 2)
                pa1 = Round(flexoc(k, 5), 2)
                Tempo = sx - tableaudessin(3, cc)
                tt = sy - tableaudessin(4, cc)
                t1 = agl2L(Tempo, tt)
                t1 = Round(t1, 2)
                If t1 >= ca1 And t1 <= pa1 And ca1 <= pa1 Then trouve = k
                ' An arc whose start is not below its end wraps past zero, so the click angle
                ' matches if it is at or above the start, or at or below the end.
                If ca1 >= pa1 Then
                    If t1 >= ca1 Or t1 <= pa1 Then trouve = k
                End If
            End If
            k = k + 1
        End While
        If trouve = -1 Then Exit Sub
        supprent(cc)
        k = 0
        While flexoc(k, 6) <> 0
            If k <> trouve Then
                XYCORDO(0, 1) = flexoc(k, 1)
                XYCORDO(0, 2) = flexoc(k, 2)
                XYCORDO(1, 1) = flexoc(k, 3)
                XYCORDO(1, 2) = flexoc(k, 5)
                ' XYCORDO(1,2) gets the negated end angle in degrees. XYCORDO(2,1) gets end minus
                ' start, computed before either value is wrapped. Example: start 90° and end 30°
                ' give -30 → 330 and -60 → 300.
                XYCORDO(1, 2) = XYCORDO(1, 2) * degrées * -1
                XYCORDO(2, 1) = (flexoc(k, 4) * degrées) + XYCORDO(1, 2)
                XYCORDO(2, 1) = XYCORDO(2, 1) * -1
                ' Negative results are moved into 0–360 by adding 360.
                If XYCORDO(2, 1) < 0 Then XYCORDO(2, 1) = 360 + XYCORDO(2, 1)
                If XYCORDO(1, 2) < 0 Then XYCORDO(1, 2) = 360 + XYCORDO(1, 2)
                enregistre_type(3, Color.Black, 0, 0)
            End If
            k = k + 1
        End While
        Dessin_image.Refresh()
    End Sub
End Class
End Namespace
