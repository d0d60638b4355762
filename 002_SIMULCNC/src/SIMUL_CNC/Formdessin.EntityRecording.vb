' Keeps the drawing and its dimension texts in slot tables on the form, and hit-tests, converts
' and samples them. tableaudessin holds one entity per column index: row 1 is the type code, rows
' 3–8 hold coordinates, row 9 a selection flag and row 10 a marker. fichiercotation and
' textcotation do the same for dimensions and texts. Each table is read as a list that ends at the
' first slot whose type is 0, and the writers reuse the last slot of type 255 before appending at
' that end. AddPointTraject fills parallel trajectory arrays that LanceTestScript hands to
' Timertraject.
Imports System.Drawing.Drawing2D
Imports System.Math
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "Declaration Variables"

    ''' <summary>
    ''' Returns the index of the first dimension text whose baseline passes near (sx, sy), or -1;
    ''' the Short index comes back as a Single.
    ''' </summary>
    Public Function cotaselect(ByVal sx As Single,
                                  ByRef sy As Single) As Single
        Dim i As Short
        Dim x1, x2, y1, y2, zz, pasde As Single
        Dim tb(7) As Double
        Dim xyc(5) As Single
        ' i starts at 0 and the walk stops at the first type-0 slot; freed slots (255) are stepped
        ' over, not treated as the end.
        While fichiercotation(1, i) <> 0
            If fichiercotation(1, i) <> 255 Then
                ' Val reads only a dot as the decimal mark, and texte_enregistre stores numbers
                ' through an implicit culture-dependent conversion, so commas are turned into dots
                ' and written back into the table.
                textcotation(i, 1) = Replace(textcotation(i, 1), ",", ".", 1, -1)
                tb(1) = Val(textcotation(i, 1))
                textcotation(i, 2) = Replace(textcotation(i, 2), ",", ".", 1, -1)
                tb(2) = Val(textcotation(i, 2))
                textcotation(i, 3) = Replace(textcotation(i, 3), ",", ".", 1, -1)
                zz = Math.Round(Val(textcotation(i, 3)))
                textcotation(i, 5) = Replace(textcotation(i, 5), ",", ".", 1, -1)
                tb(5) = Val(textcotation(i, 5))
                textcotation(i, 7) = Replace(textcotation(i, 7), ",", ".", 1, -1)
                tb(7) = Val(textcotation(i, 7))
                ' Type 7 keeps its position and size in other units. If renvoieechelle() returns 2
                ' and fichierimprime(5) is 10, an x of 100 becomes 100 / 2 + 10 = 60.
                If fichiercotation(1, i) = 7 Then
                    tb(1) = tb(1) / renvoieechelle() + fichierimprime(5)
                    tb(2) = tb(2) / renvoieechelle() + fichierimprime(6)
                    zz = zz / renvoieechelle()
                End If

                ' The start point moves half the text size at right angles to the text. For angle
                ' 0 and size 10 the offset is 5 toward 270°, so y drops by 5.
                xyc(2) = tb(1)
                xyc(3) = tb(2)
                pasde = zz / 2
                xyc(2) = xyc(2) + (pasde * Cos((360 - tb(5) - 90) * radians))
                xyc(3) = xyc(3) + (pasde * Sin((360 - tb(5) - 90) * radians))

                ' Baseline length is estimated as character count times a third of the size: 6
                ' characters at size 9 give 18.
                pasde = (Len(textcotation(i, 6)) * (zz / 3))
                xyc(0) = xyc(2) + pasde * Cos((360 - tb(5)) * radians)
                xyc(1) = xyc(3) + pasde * Sin((360 - tb(5)) * radians)
                x1 = xyc(2)
                y1 = xyc(3)
                x2 = xyc(0)
                y2 = xyc(1)
                Dim impa As Short
                Dim a As Double
                impa = 5
                ' This is the slope with y flipped. When both ends share an x, the Single division
                ' gives an infinity or NaN, so both slope tests below fail and only the
                ' near-vertical test can match.
                a = (y1 - y2) / (x2 - x1)
                ' Hit when (sx − x1)·a, truncated, lies within ±impa of y1 − sy and sx is strictly
                ' between the ends. For a horizontal text at y1 = 100 and sy = 97: 0 < 8 and 0 >
                ' −2.
                If Int(((sx - xyc(2)) * a)) < xyc(3) - sy + impa And Int(((sx - xyc(2)) * a)) > xyc(3) - sy - impa _
                   And sx < xyc(0) And sx > xyc(2) Then
                    Return i
                End If
                ' The same test for text whose end lies to the left of its start.
                If Int((sx - xyc(2)) * a) < xyc(3) - sy + impa And Int(((sx - xyc(2)) * a)) > xyc(3) - sy - impa _
           And sx > xyc(0) And sx < xyc(2) Then
                    Return i
                End If

                ' Near-vertical case: both ends must round to the same x, within 2 of rounded sx;
                ' then sy must lie strictly between the end y values, in either order.
                If (Math.Round(sx) = Math.Round(xyc(2)) And Math.Round(sx) = Math.Round(xyc(0))) _
                    Or (Math.Round(sx) = Math.Round(xyc(2) - 1) And Math.Round(sx) = Math.Round(xyc(0) - 1)) _
                    Or (Math.Round(sx) = Math.Round(xyc(2) + 1) And Math.Round(sx) = Math.Round(xyc(0) + 1)) _
                    Or (Math.Round(sx) = Math.Round(xyc(2) - 2) And Math.Round(sx) = Math.Round(xyc(0) - 2)) _
                    Or (Math.Round(sx) = Math.Round(xyc(2) + 2) And Math.Round(sx) = Math.Round(xyc(0) + 2)) Then
                    If xyc(3) > xyc(1) Then
                        If sy < xyc(3) And sy > xyc(1) Then
                            Return i
                        End If
                    Else
                        If sy > xyc(3) And sy < xyc(1) Then
                            Return i
                        End If
                    End If
                End If
            End If
            i += 1
        End While
        Return -1
    End Function
    ''' <summary>
    ''' Records the pending dimension of kind t: copies PXYcotation into a dimension slot, stores
    ''' its text through texte_enregistre, then clears the tool state.
    ''' </summary>
    Private Sub enregistrecotation(ByRef t As Short,
                                 ByVal cota As String)
        ' An error while writing the slot gives the slot back and keeps the pending dimension.
        On Error GoTo echec
        Dim c As Short
        Dim d As Short = -1
        ' After the scan, c is the first type-0 slot and d is the last 255 slot, if there is one.
        While fichiercotation(1, c) <> 0
            If fichiercotation(1, c) = 255 Then
                d = c
            End If
            c += 1
        End While
        If d <> -1 Then
            c = d
        End If
        Select Case t
            Case 1
                fichiercotation(1, c) = 1
                fichiercotation(2, c) = 0
                ' Rows 3–10 come straight from PXYcotation; rows 9 and 10 also give the text
                ' position.
                fichiercotation(3, c) = PXYcotation(3)
                fichiercotation(4, c) = PXYcotation(4)
                fichiercotation(5, c) = PXYcotation(5)
                fichiercotation(6, c) = PXYcotation(6)
                fichiercotation(7, c) = PXYcotation(7)
                fichiercotation(8, c) = PXYcotation(8)
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                ' Kind 1 writes text at angle 0 and does not write row 11. Kind 2 below uses 270.
                texte_enregistre(c, 0, cota, "arial black",
                                 texteprovisoire(3), fichiercotation(9, c), fichiercotation(10, c))
            Case 2
                fichiercotation(1, c) = 2
                fichiercotation(2, c) = 0
                fichiercotation(3, c) = PXYcotation(3)
                fichiercotation(4, c) = PXYcotation(4)
                fichiercotation(5, c) = PXYcotation(5)
                fichiercotation(6, c) = PXYcotation(6)
                fichiercotation(7, c) = PXYcotation(7)
                fichiercotation(8, c) = PXYcotation(8)
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                ' Kinds 2, 3 and 4 set row 11 to the constant 2; kind 5 copies it from
                ' PXYcotation(11).
                fichiercotation(11, c) = 2
                texte_enregistre(c, 270, cota, "arial black", texteprovisoire(3), fichiercotation(9, c), fichiercotation(10, c))
            Case 3
                fichiercotation(1, c) = 3
                fichiercotation(2, c) = 0
                fichiercotation(3, c) = PXYcotation(3)
                fichiercotation(4, c) = PXYcotation(4)
                fichiercotation(5, c) = PXYcotation(5)
                fichiercotation(6, c) = PXYcotation(6)
                fichiercotation(7, c) = PXYcotation(7)
                fichiercotation(8, c) = PXYcotation(8)
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                fichiercotation(11, c) = 2
                ' distancerayon gives the direction between the two points, and degrées scales it.
                ' Angles strictly between 90 and 271 are turned back by 180 before the sign flip:
                ' 120 becomes −60, then 60; 30 becomes −30.
                Dim angle As Single = distancerayon(fichiercotation(3, c), fichiercotation(4, c), fichiercotation(5, c), fichiercotation(6, c), 0)
                angle = angle * degrées
                If angle > 90 And angle < 271 Then
                    angle -= 180
                End If
                angle = angle * (-1)
                texte_enregistre(c, angle, cota, "arial black", texteprovisoire(3), fichiercotation(9, c), fichiercotation(10, c))
            Case 4
                fichiercotation(1, c) = 4
                fichiercotation(2, c) = 0
                fichiercotation(3, c) = PXYcotation(3)
                fichiercotation(4, c) = PXYcotation(4)
                fichiercotation(5, c) = PXYcotation(5)
                fichiercotation(6, c) = PXYcotation(6)
                fichiercotation(7, c) = PXYcotation(7)
                fichiercotation(8, c) = PXYcotation(8)
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                fichiercotation(11, c) = 2
                texte_enregistre(c, 0, cota, "arial black", texteprovisoire(3), fichiercotation(9, c), fichiercotation(10, c))
            Case 5
                fichiercotation(1, c) = 5
                fichiercotation(2, c) = 0
                fichiercotation(3, c) = PXYcotation(3)
                fichiercotation(4, c) = PXYcotation(4)
                fichiercotation(5, c) = PXYcotation(5)
                fichiercotation(6, c) = PXYcotation(6)
                fichiercotation(7, c) = PXYcotation(7)
                fichiercotation(8, c) = PXYcotation(8)
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                fichiercotation(11, c) = PXYcotation(11)
                texte_enregistre(c, 0, cota, "arial black", texteprovisoire(3), fichiercotation(9, c), fichiercotation(10, c))
            Case 6
                fichiercotation(1, c) = 6
                fichiercotation(2, c) = 0
                ' Kinds 6 and 7 take the angle, text, font, size and position all from
                ' texteprovisoire, and write no coordinates to rows 3–8.
                texte_enregistre(c, texteprovisoire(5), texteprovisoire(6), texteprovisoire(4), texteprovisoire(3), texteprovisoire(1), texteprovisoire(2))
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                fichiercotation(11, c) = PXYcotation(11)
            Case 7
                fichiercotation(1, c) = 7
                fichiercotation(2, c) = 0
                texte_enregistre(c, texteprovisoire(5), texteprovisoire(6), texteprovisoire(4), texteprovisoire(3), texteprovisoire(1), texteprovisoire(2))
                fichiercotation(9, c) = PXYcotation(9)
                fichiercotation(10, c) = PXYcotation(10)
                fichiercotation(11, c) = PXYcotation(11)
        End Select
        ' The handler is switched off before the UI reset, so a failure from here on is raised
        ' normally instead of releasing the slot.
        On Error GoTo 0
        Dessin_image.Refresh()
        ' The tool, the cotn points and texteprovisoire(0) are reset only after a successful
        ' write.
        clickoutil = 0
        cotn(0) = 0
        cotn(1) = 0
        cotn(2) = 0
        cotn(3) = 0
        deselectionne()
        texteprovisoire(0) = 0
        Exit Sub
echec:
        ' A reused slot goes back to 255 so the slots after it stay reachable. An appended slot
        ' goes back to 0 so the list ends there again.
        fichiercotation(1, c) = If(d <> -1, CShort(255), CShort(0))
    End Sub
    ''' <summary>
    ''' Fills text row a: row 0 is the flag 1, rows 1–2 the position, 3 the size, 4 the font, 5 the
    ''' angle and 6 the text. A keyword such as "date" stores fichiercartouche(1) instead of the
    ''' word itself.
    ''' </summary>
    Sub texte_enregistre(ByVal a As Short, ByVal angle As Single, ByVal texte As String, ByVal police As String, ByVal taille As String, ByVal x1 As String, ByVal y1 As String)

        textcotation(a, 0) = 1
        textcotation(a, 1) = x1
        textcotation(a, 2) = y1
        textcotation(a, 3) = taille
        textcotation(a, 4) = police
        ' The Single angle becomes a string through the current culture, which is why cotaselect
        ' swaps commas before calling Val.
        textcotation(a, 5) = angle
        Select Case texte
            Case "dessinateur"
                textcotation(a, 6) = fichiercartouche(0)
            Case "date"
                textcotation(a, 6) = fichiercartouche(1)
            Case "piece"
                textcotation(a, 6) = fichiercartouche(2)
            Case "nplan"
                textcotation(a, 6) = fichiercartouche(3)
            Case "repere"
                textcotation(a, 6) = fichiercartouche(4)
            Case "nombre"
                textcotation(a, 6) = fichiercartouche(5)
            Case "echelle"
                textcotation(a, 6) = fichiercartouche(6)
            Case "tolerance"
                textcotation(a, 6) = fichiercartouche(7)
            Case "matiere"
                textcotation(a, 6) = fichiercartouche(8)
            Case Else
                textcotation(a, 6) = texte
        End Select
        textcotation(a, 7) = texteprovisoire(7)
    End Sub

    ''' <summary>
    ''' Writes the entity held in XYCORDO into a free drawing slot and records its slot in entlast,
    ''' its colour and Noteprogramme. For any t other than 1, 2 or 3, only those three are set and
    ''' the type row is left as it was.
    ''' </summary>
    Sub enregistre_type(ByRef t As Short, couleur As Color, Optional ByVal dt As Short = 0, Optional ByVal calque As Integer = 0)
        Dim p As Short
        Dim k As Short = -1
        While tableaudessin(1, p) <> 0
            If tableaudessin(1, p) = 255 Then
                k = p
            End If
            p += 1
        End While
        If k <> -1 Then
            p = k
        End If
        entlast = p
        tableauColor(p) = couleur
        Select Case t
            Case 1
                tableaudessin(1, p) = 1
                tableaudessin(2, p) = calque
                tableaudessin(3, p) = XYCORDO(0, 1)
                tableaudessin(4, p) = XYCORDO(0, 2)
                tableaudessin(5, p) = XYCORDO(1, 1)
                tableaudessin(6, p) = XYCORDO(1, 2)
                ' Row 2 of XYCORDO is overwritten with the midpoint, so a caller's data there is
                ' lost for lines. A line from (0,0) to (3,5) stores (1.5, 2.5), rounded to 3
                ' places.
                XYCORDO(2, 1) = (XYCORDO(0, 1) + XYCORDO(1, 1)) / 2
                XYCORDO(2, 2) = (XYCORDO(0, 2) + XYCORDO(1, 2)) / 2
                tableaudessin(7, p) = CSng(Math.Round(XYCORDO(2, 1), 3)) 'ajout d'origine
                tableaudessin(8, p) = CSng(Math.Round(XYCORDO(2, 2), 3)) 'ajout d'origine
                tableaudessin(10, p) = dt
            Case 2
                tableaudessin(1, p) = 2
                tableaudessin(2, p) = calque
                tableaudessin(3, p) = XYCORDO(0, 1)
                tableaudessin(4, p) = XYCORDO(0, 2)
                tableaudessin(5, p) = XYCORDO(1, 1)
                ' Type 2 writes XYCORDO(1,1) into both rows 5 and 6, with a sweep from 0 to 360.
                tableaudessin(6, p) = XYCORDO(1, 1)
                tableaudessin(7, p) = 0
                tableaudessin(8, p) = 360
                tableaudessin(10, p) = dt
            Case 3
                tableaudessin(1, p) = 3
                tableaudessin(2, p) = calque
                tableaudessin(3, p) = XYCORDO(0, 1)
                tableaudessin(4, p) = XYCORDO(0, 2)
                tableaudessin(5, p) = XYCORDO(1, 1)
                tableaudessin(6, p) = XYCORDO(1, 2)
                ' For type 3, rows 5–7 take XYCORDO(1,1), (1,2) and (2,1); addCentityRed fills
                ' these with RAYON, AngelDep and AngelEcart.
                tableaudessin(7, p) = XYCORDO(2, 1)
                tableaudessin(8, p) = 0
                tableaudessin(10, p) = dt
        End Select
        tableaunoteprogramme(p) = Noteprogramme
    End Sub
    ''' <summary>
    ''' Rows above 2 keep their old values, but a type of 0 puts every slot past the list end, so
    ''' they are never read.
    ''' </summary>
    Public Sub resetDessin()
        Dim i As Short
        ' Every drawing slot is cleared, with the dimension slots that exist at the same index.
        While i <= tableaudessin.GetUpperBound(1)
            tableaudessin(0, i) = 0
            tableaudessin(1, i) = 0
            tableaudessin(2, i) = 0
            If i <= fichiercotation.GetUpperBound(1) Then
                fichiercotation(0, i) = 0
                fichiercotation(1, i) = 0
            End If
            i += 1
        End While
        ' Moves origine far to the left of its container.
        origine.Left = -10000
        Dessin_image.Refresh()
    End Sub
    ''' <summary>
    ''' Frees every slot with marker 10, which addCentityRed sets, using 255 rather than 0 so slots
    ''' after it remain in the list.
    ''' </summary>
    Public Sub DeleteDessinRed()
        Dim i As Short
        While i <= tableaudessin.GetUpperBound(1)
            If tableaudessin(10, i) = 10 Then
                tableaudessin(0, i) = 0
                tableaudessin(1, i) = 255
                tableaudessin(2, i) = 0
            End If
            i += 1
        End While
        Dessin_image.Refresh()
    End Sub
    ''' <summary>
    ''' Copies a line (TypeGeo 1) or an arc (TypeGeo 3) into XYCORDO and records it in black with
    ''' marker 10; other types are ignored.
    ''' </summary>
    Friend Sub addCentityRed(ByVal Vobj As CEntity)
        Dim t As Short
        If Vobj.TypeGeo = 1 Then
            XYCORDO(0, 1) = Vobj.X
            XYCORDO(0, 2) = Vobj.Y
            XYCORDO(1, 1) = Vobj.X1
            XYCORDO(1, 2) = Vobj.Y1
            t = 1
            enregistre_type(t, Color.Black, 10)
        End If
        If Vobj.TypeGeo = 3 Then
            XYCORDO(0, 1) = Vobj.X
            XYCORDO(0, 2) = Vobj.Y
            XYCORDO(1, 1) = Vobj.RAYON
            XYCORDO(1, 2) = Vobj.AngelDep
            XYCORDO(2, 1) = Vobj.AngelEcart
            t = 3
            enregistre_type(t, Color.Black, 10)
        End If
    End Sub
    ''' <summary>
    ''' Linear search by exact equality of coordinates, for lines and arcs only; other types never
    ''' match, and layer and colour are not compared.
    ''' </summary>
    Friend Function Find_Centity(ByVal coll As CEntitys, ByVal ent As CEntity) As Boolean
        Dim i As Integer
        Dim r As CEntity
        For i = 0 To coll.Count - 1
            r = coll.Item(i)
            If r.TypeGeo = 1 Then
                If r.TypeGeo = ent.TypeGeo Then
                    If (r.X = ent.X And r.Y = ent.Y) And (r.X1 = ent.X1 And r.Y1 = ent.Y1) Then
                        Find_Centity = True
                        Exit Function
                    End If
                End If
            End If
            If r.TypeGeo = 3 Then
                If r.TypeGeo = ent.TypeGeo Then
                    If (r.X = ent.X And r.Y = ent.Y And r.RAYON = ent.RAYON) And (r.AngelDep = ent.AngelDep And r.AngelEcart = ent.AngelEcart) Then
                        Find_Centity = True
                        Exit Function
                    End If
                End If
            End If
        Next
        Find_Centity = False
    End Function
    ''' <summary>
    ''' Converts slots from 0 up to the first type-0 slot. Freed 255 slots are included, and they
    ''' come out with only their type set.
    ''' </summary>
    Public Function ConvertToCentitys(ByVal fd As Formdessin) As CEntitys
        ConvertToCentitys = New CEntitys
        Dim i As Integer
        Dim r As CEntity
        While fd.tableaudessin(1, i) <> 0
            r = ConvertToEntity(fd, i)
            ConvertToCentitys.Add(r)
            i += 1
        End While
    End Function
    ''' <summary>
    ''' Maps rows back to fields by type. Line: rows 3–6. Type 2: centre and radius from row 5. Arc:
    ''' centre, radius, start and sweep from rows 5–7. Type 6: only a point. Any other type, such as
    ''' 10, gets only TypeGeo.
    ''' </summary>
    Public Function ConvertToEntity(ByVal fd As Formdessin, ByVal IdEnt As Integer) As CEntity
        ConvertToEntity = New CEntity(fd.tableaudessin(1, IdEnt))
        If ConvertToEntity.TypeGeo = 1 Then
            ConvertToEntity.X = fd.tableaudessin(3, IdEnt)
            ConvertToEntity.Y = fd.tableaudessin(4, IdEnt)
            ConvertToEntity.X1 = fd.tableaudessin(5, IdEnt)
            ConvertToEntity.Y1 = fd.tableaudessin(6, IdEnt)
        End If
        If ConvertToEntity.TypeGeo = 2 Then
            ConvertToEntity.X = fd.tableaudessin(3, IdEnt)
            ConvertToEntity.Y = fd.tableaudessin(4, IdEnt)
            ConvertToEntity.RAYON = fd.tableaudessin(5, IdEnt)
        End If
        If ConvertToEntity.TypeGeo = 3 Then
            ConvertToEntity.X = fd.tableaudessin(3, IdEnt)
            ConvertToEntity.Y = fd.tableaudessin(4, IdEnt)
            ConvertToEntity.RAYON = fd.tableaudessin(5, IdEnt)
            ConvertToEntity.AngelDep = fd.tableaudessin(6, IdEnt)
            ConvertToEntity.AngelEcart = fd.tableaudessin(7, IdEnt)
        End If
        If ConvertToEntity.TypeGeo = 6 Then
            ConvertToEntity.X = fd.tableaudessin(3, IdEnt)
            ConvertToEntity.Y = fd.tableaudessin(4, IdEnt)
        End If
    End Function
    ''' <summary>
    ''' Adds a line on layer 0 with marker 0, using the same slot choice as enregistre_type. The
    ''' midpoint is not rounded, and tableauColor and tableaunoteprogramme keep whatever they held
    ''' at that index.
    ''' </summary>
    Public Sub DrawLine(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Dim p As Short
        Dim k As Short = -1
        While tableaudessin(1, p) <> 0
            If tableaudessin(1, p) = 255 Then
                k = p
            End If
            p += 1
        End While
        If k <> -1 Then
            p = k
        End If
        entlast = p
        tableaudessin(1, p) = 1
        tableaudessin(2, p) = 0
        tableaudessin(3, p) = X1
        tableaudessin(4, p) = Y1
        tableaudessin(5, p) = X2
        tableaudessin(6, p) = Y2
        Dim MX As Single = (X1 + X2) / 2
        Dim MY As Single = (Y1 + Y2) / 2
        tableaudessin(7, p) = MX
        tableaudessin(8, p) = MY
        tableaudessin(10, p) = 0
    End Sub

    ''' <summary>
    ''' VB names ignore case, so the slot index needs a name other than p to avoid clashing with the
    ''' parameter P.
    ''' </summary>
    Public Sub DrawSaw(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single, ByVal P As Single)
        Dim p2 As Short
        Dim k As Short = -1
        While tableaudessin(1, p2) <> 0
            If tableaudessin(1, p2) = 255 Then
                k = p2
            End If
            p2 += 1
        End While
        If k <> -1 Then
            p2 = k
        End If
        entlast = p2
        tableaudessin(1, p2) = 10
        tableaudessin(2, p2) = 0
        tableaudessin(3, p2) = X1
        tableaudessin(4, p2) = Y1
        tableaudessin(5, p2) = X2
        tableaudessin(6, p2) = Y2
        ' Row 7 holds P here, not a midpoint.
        tableaudessin(7, p2) = P
        tableaudessin(10, p2) = 0
    End Sub

    ''' <summary>
    ''' Samples the segment from (X1,Y1) toward (X2,Y2) in steps of one unit, sending each point to
    ''' AddPointTraject. The end point itself is excluded: a length of 3.5 gives samples at 0, 1, 2
    ''' and 3, and a zero length gives none.
    ''' </summary>
    Public Sub TargetLine(ByVal X1 As Single, ByVal Y1 As Single, ByVal X2 As Single, ByVal Y2 As Single)
        Dim agl As Single
        Dim p2, p As PointF
        Dim a As Single
        Dim PTA As Single
        Dim w As Short = 0
        ' The direction from distancerayon is passed straight to Cos and Sin.
        agl = distancerayon(X2, Y2, X1, Y1, w)
        p2.X = X1
        p2.Y = Y1

        PTA = FonctionGeometrique.distancepyta(X1, Y1, X2, Y2)
        While (a < PTA)
            p.X = X1 + a * Cos(agl)
            p.Y = Y1 + a * Sin(agl)
            AddPointTraject(p)
            a += 1
        End While
    End Sub

    ''' <summary>
    ''' Appends one point to the parallel trajectory arrays at trajectprogress, then advances it; z
    ''' and diatra are always 0.
    ''' </summary>
    Sub AddPointTraject(ByVal pro As PointF)
        Dim diamtour(1) As Short
        ' The diatour values are taken from FormG.Tourdon only when FormG.progr.T is between 1 and
        ' 40; otherwise both stay 0. Column 0 is multiplied by similzoom, then rounded into a
        ' Short.
        If FormG.progr.T > 0 And FormG.progr.T < 41 Then
            Dim demi_diam_cutter As Single = FormG.Tdon(FormG.progr.T) / 2
            Dim zoompreced As Single = similzoom
            diamtour(0) = (FormG.Tourdon(FormG.progr.T, 0) * similzoom)
            diamtour(1) = (FormG.Tourdon(FormG.progr.T, 1))
        End If

        trajectoire(trajectprogress).X = pro.X
        trajectoire(trajectprogress).Y = pro.Y
        trajectoirz(trajectprogress) = 0
        trajectoireNumLigne(trajectprogress) = LigneEnCours
        diatra(trajectprogress) = 0
        diatour(trajectprogress, 0) = diamtour(0)
        diatour(trajectprogress, 1) = diamtour(1)
        ligneencours_st(trajectprogress) = Perreur
        OutilEnCours(trajectprogress) = FormG.progr.T
        trajectprogress += 1

    End Sub

    ''' <summary>
    ''' Empties the first 10000 drawing slots by type only and drops every trajectory point; the
    ''' other arrays keep their contents.
    ''' </summary>
    Public Sub EffaceAll()
        Dim p As Short
        While p < 10000
            tableaudessin(1, p) = 0
            p += 1
        End While
        trajectprogress = 0
    End Sub
    ''' <summary>
    ''' The playback range is set before the timer is enabled, so the first tick already sees the
    ''' bounds.
    ''' </summary>
    Public Sub LanceTestScript()
        evolutrajectstop = trajectprogress
        evolutraject = 0
        zoomEtendu()
        Timertraject.Enabled = True
    End Sub
    Public Sub initialoutil()
        Dessin_image.Cursor = Cursors.Cross
    End Sub
#End Region
    ''' <summary>
    ''' Sets row 9 to 1 for each entity under (sx, sy). Flags are never cleared here, so earlier
    ''' selections stay, and 255 slots are tested with their old coordinates.
    ''' </summary>
    Private Sub selectionLigne(ByRef sx As Single, ByRef sy As Single)
        Dim i As Short
        While tableaudessin(1, i) <> 0
            Dim x1 As Single = tableaudessin(3, i)
            Dim y1 As Single = tableaudessin(4, i)
            Dim x2 As Single = tableaudessin(5, i)
            Dim y2 As Single = tableaudessin(6, i)
            Select Case tableaudessin(1, i)
                Case 1
                    Dim impa As Short
                    Dim a As Double
                    ' The tolerance is 1 here, against 5 in cotaselect, so lines must be hit more
                    ' exactly than texts.
                    impa = 1
                    a = (y1 - y2) / (x2 - x1)

                    If Int(((sx - tableaudessin(3, i)) * a)) < tableaudessin(4, i) - sy + impa And Int(((sx - tableaudessin(3, i)) * a)) > tableaudessin(4, i) - sy - impa _
                        And sx < tableaudessin(5, i) And sx > tableaudessin(3, i) Then
                        tableaudessin(9, i) = 1
                    End If
                    If Int((sx - tableaudessin(3, i)) * a) < tableaudessin(4, i) - sy + impa And Int(((sx - tableaudessin(3, i)) * a)) > tableaudessin(4, i) - sy - impa _
               And sx > tableaudessin(5, i) And sx < tableaudessin(3, i) Then
                        tableaudessin(9, i) = 1
                    End If

                    ' A vertical line matches only when sx rounds to the same value as both ends.
                    If (Math.Round(sx) = Math.Round(tableaudessin(3, i)) And Math.Round(sx) = Math.Round(tableaudessin(5, i))) Then
                        If tableaudessin(4, i) > tableaudessin(6, i) Then
                            If sy < tableaudessin(4, i) And sy > tableaudessin(6, i) Then
                                tableaudessin(9, i) = 1
                            End If
                        Else
                            If sy > tableaudessin(4, i) And sy < tableaudessin(6, i) Then
                                tableaudessin(9, i) = 1
                            End If
                        End If

                    End If
                Case 2
                    ' Circle hit when the rounded distance to the centre equals the rounded
                    ' radius. For centre (0,0) and radius 10, the point (6, 8.2) is 10.13 away,
                    ' which rounds to 10, so it is a hit.
                    If CSng(Math.Round(CSng(Math.Sqrt(CSng(CSng((sx - tableaudessin(3, i)) * (sx - tableaudessin(3, i))) + (((tableaudessin(4, i)) - sy) * ((tableaudessin(4, i)) - sy))))))) = Math.Round(tableaudessin(5, i)) Then
                        tableaudessin(9, i) = 1
                    End If
                Case 3
                    If CSng(Math.Round(CSng(Math.Sqrt(CSng(CSng((sx - tableaudessin(3, i)) * (sx - tableaudessin(3, i))) + (((tableaudessin(4, i)) - sy) * ((tableaudessin(4, i)) - sy))))))) = Math.Round(tableaudessin(5, i)) Then
                        Dim a, b, b1 As Single
                        ' Start a and end b are mirrored as 360 − angle. Start 30 with sweep 60
                        ' gives b = 270 and a = 330, so a point at 300 is a hit.
                        a = Math.Round(tableaudessin(6, i), 2)
                        b = Math.Round(tableaudessin(7, i), 2)
                        b = a + b
                        If b > 360 Then
                            b = b - 360
                        End If
                        b = 360 - b
                        a = 360 - a
                        b1 = agl2L(sx - tableaudessin(3, i), sy - tableaudessin(4, i)) * degrées
                        b1 = Math.Round(b1, 2)
                        If b1 <= a And b1 >= b And a >= b Then
                            tableaudessin(9, i) = 1
                        Else
                            ' When the arc crosses 0 the range wraps. Start 330 with sweep 60
                            ' gives a = 30 and b = 330, so a hit needs b1 ≤ 30 or b1 ≥ 330.
                            If a <= b Then
                                If b1 <= a Or b1 >= b Then
                                    tableaudessin(9, i) = 1
                                End If
                            End If
                        End If
                    End If
            End Select
            i += 1
        End While
        Dessin_image.Refresh()
    End Sub
End Class
End Namespace
