' Paints the drawing view: DESSINEtype first draws the dimensions from fichiercotation through
' dessinecotation, then walks the tableaudessin table, which ends at the first entry whose column
' 1 is 0, and draws each entry with dessineOne or dessine. After that it overlays saw entries, the
' origin symbol, the snap marker and the tool target. DESSINEtraject separately draws the tool at
' its current trajectory point and writes its coordinates into labels. Every method shares
' origine, the screen position of the drawing zero, and zoom; drawing Y grows upward, so screen Y
' is origine.Top minus the zoomed value.
Imports System.Math
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "declaration d'aprés codage automatique"
#End Region
#Region "declaration video"
#End Region


    ''' <summary>
    ''' Draw order matters: dimensions go first, ordinary entries next, saw entries in a second
    ''' pass, and origin, snap marker and target last, so later items are painted over earlier ones.
    ''' </summary>
    Friend Sub DESSINEtype(ByVal e As System.Drawing.Graphics)
        Dim xrap, yrap As Single
        Dim intensmaxc As Short
        Dim i As Short, arcencour As Boolean

        ' Offsets added only to the scaled coordinates of entry types 11 to 13. They are read
        ' before the STOPS check, but nothing is drawn when STOPS is 1.
        xrap = fichierimprime(5)
        yrap = fichierimprime(6)
        If STOPS = 1 Then Exit Sub
        dessinecotation(e)
        intensmaxc = 1
        Dim exeptfilter As String
        ' The trailing space lets the last token in the filter match the "T<n> " pattern built
        ' below. A blank filter becomes "", which turns filtering off.
        exeptfilter = ModuleGlobal.FormG.ProgFilter.Text.ToUpper & " "
        If exeptfilter.Trim() = "" Then exeptfilter = ""
        arcencour = False
        ' When outil is 100 or 110 and clickoutil is 1, type-1 entries whose column 10 is 4 are
        ' skipped, and the origin spokes are hidden.
        If (outil = 110) And clickoutil = 1 Then arcencour = True
        If (outil = 100) And clickoutil = 1 Then arcencour = True

        ' i starts at 0, its default value. Column 1 holds the entry type, and a 0 there ends the
        ' table.
        While tableaudessin(1, i) <> 0

            Try
                ' Column 9 picks the intensity passed to dessine for types 11 to 13. Any other
                ' value keeps the previous entry's intensity, because intensmaxc lives outside the
                ' loop.
                If tableaudessin(9, i) = 0 Then intensmaxc = 1
                If tableaudessin(9, i) = 3 Then intensmaxc = 3
                If tableaudessin(9, i) = 4 Then intensmaxc = 7
                Dim couleur1 = tableauColor(i)
                ' Tool filter example: with filter "t1 t3", exeptfilter is "T1 T3 ". An entry
                ' whose column 2 is 3 builds "T3 ", is found, and turns red. One with 13 builds
                ' "T13 ", is not found, and turns gray. Entries whose column 10 is 4 keep their
                ' own colour.
                If exeptfilter <> "" Then
                    If tableaudessin(10, i) <> 4 Then
                        Dim exept = "T" & CStr(CInt(tableaudessin(2, i))) & " "
                        If exeptfilter.IndexOf(exept) <> -1 Then
                            couleur1 = System.Drawing.Color.Red
                        Else
                            couleur1 = System.Drawing.Color.Gray
                        End If
                    End If
                End If
                ' While a current tool TEnCours is set, entries of every other tool get intensity
                ' 99. This affects only the dessine calls for types 11 to 13, not the colour used
                ' by types 1 to 3.
                If (Not (TEnCours = tableaudessin(2, i))) And TEnCours <> 0 Then intensmaxc = 99
                Select Case tableaudessin(1, i)
                    Case 1
                        If (tableaudessin(10, i) = 4) And arcencour = True Then
                        Else
                            ' Types 1 to 3 are already in drawing units, so they are only
                            ' multiplied by zoom and drawn in couleur1.
                            dessineOne(e, tableaudessin(3, i) * zoom, tableaudessin(4, i) * zoom, tableaudessin(5, i) * zoom, tableaudessin(6, i) * zoom, tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 1, couleur1, origine.Left, origine.Top)
                        End If
                    Case 2
                        dessineOne(e, tableaudessin(3, i) * zoom, tableaudessin(4, i) * zoom, tableaudessin(5, i) * zoom, tableaudessin(6, i) * zoom, tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, couleur1, origine.Left, origine.Top)
                    Case 3
                        ' Only columns 3 to 5 are zoomed for type 3; columns 6 to 8 are passed
                        ' unchanged.
                        dessineOne(e, tableaudessin(3, i) * zoom, tableaudessin(4, i) * zoom, tableaudessin(5, i) * zoom, tableaudessin(6, i), tableaudessin(7, i), tableaudessin(8, i), 3, couleur1, origine.Left, origine.Top)
                    Case 11
                        ' Type 11 coordinates are divided by renvoieechelle(), shifted by
                        ' xrap/yrap, then zoomed. Example: column 3 = 20, scale 2, xrap 5, zoom 3
                        ' gives (20/2+5)*3 = 45.
                        dessine(e, (tableaudessin(3, i) / renvoieechelle() + xrap) * zoom, (tableaudessin(4, i) / renvoieechelle() + yrap) * zoom, (tableaudessin(5, i) / renvoieechelle() + xrap) * zoom, (tableaudessin(6, i) / renvoieechelle() + yrap) * zoom, tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 1, intensmaxc, origine.Left, origine.Top, "", 0)
                    Case 12
                        ' Only the first point is shifted by xrap/yrap. Columns 5 and 6 are scaled
                        ' and zoomed as sizes without an offset.
                        dessine(e, (tableaudessin(3, i) / renvoieechelle() + xrap) * zoom, (tableaudessin(4, i) / renvoieechelle() + yrap) * zoom, tableaudessin(5, i) / renvoieechelle() * zoom, tableaudessin(6, i) / renvoieechelle() * zoom, tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 2, intensmaxc, origine.Left, origine.Top, "", 0)
                    Case 13
                        dessine(e, (tableaudessin(3, i) / renvoieechelle() + xrap) * zoom, (tableaudessin(4, i) / renvoieechelle() + yrap) * zoom, tableaudessin(5, i) / renvoieechelle() * zoom, tableaudessin(6, i) * zoom, tableaudessin(7, i) * zoom, tableaudessin(8, i) * zoom, 3, intensmaxc, origine.Left, origine.Top, "", 0)
                End Select
            Catch ex As Exception
            End Try

            i = i + 1
        End While
        i = 0
        ' The second pass draws type-10 entries with DrawSawEcran after all other entries, so they
        ' appear on top; their columns 3 to 7 are passed unzoomed.
        While tableaudessin(1, i) <> 0
            If tableaudessin(1, i) = 10 Then
                DrawSawEcran(e, tableaudessin(3, i), tableaudessin(4, i), tableaudessin(5, i), tableaudessin(6, i), tableaudessin(7, i))
            End If
            i = i + 1
        End While

        DESSINEorigine(e)
        DESSINEaccro(e)
        DessineTargetTool(e)
    End Sub
    ''' <summary>
    ''' Acts only while outil is 39. It turns the mouse position eXY into drawing units, optionally
    ''' snaps and rounds it, shows it in the target labels and draws the tool outline there.
    ''' </summary>
    Friend Sub DessineTargetTool(ByVal e As System.Drawing.Graphics)
        Dim point0 As PointF
        If outil = 39 Then
            ' Screen to drawing conversion, with Y inverted. Example: origine.Left 100,
            ' origine.Top 400, zoom 2, eXY (160, 300) gives (30, 50).
            point0.X = (eXY.X - Me.origine.Left) / zoom
            point0.Y = (Me.origine.Top - eXY.Y) / zoom
            Dim fixate As Integer
            ' The test uses strict comparisons, so a cursor exactly on the accrocherond border
            ' does not snap to accrox/accroy.
            If (eXY.X > accrocherond.Left) And (eXY.X < accrocherond.Left + accrocherond.Width) And (eXY.Y > accrocherond.Top) And (eXY.Y < accrocherond.Top + accrocherond.Height) Then
                point0.X = accrox
                point0.Y = accroy
                fixate = 1
            End If
            ' Rounding runs after snapping, so a snapped point is rounded too.
            If fr.Checkarrondir.Checked = True Then
                point0.X = Math.Round(point0.X)
                point0.Y = Math.Round(point0.Y)
            End If
            ' Red labels tell the user the shown value is the snapped point rather than the raw
            ' cursor.
            If fixate = 1 Then
                fr.LabelTargetXval.ForeColor = Color.Red
                fr.LabelTargetYval.ForeColor = Color.Red
            Else
                fr.LabelTargetXval.ForeColor = Color.Black
                fr.LabelTargetYval.ForeColor = Color.Black
            End If
            Dim str As String
            str = CStr(Math.Round(point0.X, 2))
            fr.LabelTargetXval.Text = str
            If fr.typecnc2.SelectedIndex = 0 Then
                str = CStr(Math.Round(point0.Y, 2))
                fr.LabelTargetYval.Text = str
            Else
                ' For any typecnc2 index other than 0, the shown Y is doubled, e.g. 12.5 is
                ' displayed as 25.
                str = CStr(Math.Round(point0.Y, 2) * 2)
                fr.LabelTargetYval.Text = str
            End If

            ' Refresh repaints the labels at once instead of waiting for the next message loop
            ' pass.
            fr.LabelTargetXval.Refresh()
            fr.LabelTargetYval.Refresh()
            ' When point1c is 1, a line is drawn from the target to the stored point xtc/ytc.
            If (Me.point1c = 1) Then
                dessine(e, (point0.X) * zoom, (point0.Y) * zoom, Me.xtc * zoom, ytc * zoom, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            End If
            Dim rayon As Single
            If fr.typecnc2.SelectedIndex = 0 Then
                ' With typecnc2 index 0, half of the Tdon value for the selected Ntrajoutil is
                ' drawn as a circle radius. Otherwise Tourdon columns 0 and 1 give the radius and
                ' length passed to tracoutilbox.
                rayon = fr.Tdon(fr.Ntrajoutil.Value) / 2
                dessine(e, (point0.X) * zoom, (point0.Y) * zoom, rayon * zoom, 0, 0, 0, 2, 11, origine.Left, origine.Top, "", 0)
            Else
                rayon = fr.Tourdon(fr.Ntrajoutil.Value, 0)
                Dim longueur As Single
                longueur = fr.Tourdon(fr.Ntrajoutil.Value, 1)
                Dim point1 As PointF
                point1.X = point0.X
                point1.Y = point0.Y
                ModuleTournageTool.tracoutilbox(e, point1, longueur, rayon, origine, zoom)
            End If
            Dessin_image.Cursor = Cursors.Cross
        End If
    End Sub
    ''' <summary>
    ''' Draws a red zigzag from (x1, y1) to (x2, y2), alternating between points offset to each side
    ''' of the line. Coordinates are in drawing units and converted to screen here. pas sets the
    ''' spacing, and 0 falls back to 2.
    ''' </summary>
    Friend Sub DrawSawEcran(ByVal e As System.Drawing.Graphics, ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal pas As Single)
        Dim penc As System.Drawing.Pen
        Dim angltl As Single
        penc = New Pen(Color.Red, 2)
        If pas = 0 Then pas = 2
        Dim pt1, pt2 As System.Drawing.PointF
        Dim pti, ptr As System.Drawing.PointF
        Dim dw As Single
        Dim pas1 As Single
        Dim col As Integer

        ' angltl is used as an angle in radians by Cos/Sin below. ptr and pti are the start point
        ' pushed a quarter turn to each side by pas*0.866/2.
        angltl = FonctionGeometrique.distancerayon(x2, y2, x1, y1, 0)
        ptr.X = x1 + pas * 0.866 / 2 * Cos(angltl + radians * 90)
        ptr.Y = y1 + pas * 0.866 / 2 * Sin(angltl + radians * 90)
        pti.X = x1 + pas * 0.866 / 2 * Cos(angltl - radians * 90)
        pti.Y = y1 + pas * 0.866 / 2 * Sin(angltl - radians * 90)


        pt1.X = x1
        pt1.Y = y1
        dw = FonctionGeometrique.distancepyta(x1, y1, x2, y2)
        ' Each step advances pas/2 along the line and alternates sides. Example: pas 2 and length
        ' 5 give steps at 0, 1, 2, 3 and 4, then the final line below closes to (x2, y2).
        While pas1 < dw
            If col = 0 Then
                pt2.X = ptr.X + pas1 * Cos(angltl)
                pt2.Y = ptr.Y + pas1 * Sin(angltl)
                col = 1
            Else
                pt2.X = pti.X + pas1 * Cos(angltl)
                pt2.Y = pti.Y + pas1 * Sin(angltl)
                col = 0
            End If
            e.DrawLine(penc, origine.Left + pt1.X * zoom, origine.Top - pt1.Y * zoom, origine.Left + pt2.X * zoom, origine.Top - pt2.Y * zoom)
            pt1.X = pt2.X
            pt1.Y = pt2.Y
            pas1 = pas1 + pas / 2
        End While
        e.DrawLine(penc, origine.Left + pt1.X * zoom, origine.Top - pt1.Y * zoom, origine.Left + x2 * zoom, origine.Top - y2 * zoom)
        ' The pen is created on every call, so it is disposed here.
        penc.Dispose()


    End Sub
    Private Sub DESSINEaccro(ByVal e As System.Drawing.Graphics)
        ' The position is zoomed but the radius 5 is not, so the snap marker keeps the same size
        ' at any zoom.
        dessine(e, accrox * zoom, accroy * zoom, 5, 0, 0, 0, 2, 5, origine.Left, origine.Top, "", 0)
    End Sub

    ''' <summary>
    ''' Draws the tool at trapoint only while evolutraject is below evolutrajectstop, or always when
    ''' exportHtml is set. The crosshair and coordinate labels below are updated on every call.
    ''' </summary>
    Friend Sub DESSINEtraject(ByVal e As System.Drawing.Graphics)
        Dim point11 As System.Drawing.PointF
        If evolutraject < evolutrajectstop Or exportHtml = True Then
            If ModuleGlobal.FormG.dessineoutil.Checked Or exportHtml = True Then
                ' For typecnc2 indexes 1 and 3, tracoutil draws the tool from diatour for the
                ' current step. Step 0 has no tool yet and gets a fixed marker of radius 8.
                If fr.typecnc2.SelectedIndex = 1 Or fr.typecnc2.SelectedIndex = 3 Then
                    If evolutraject = 0 Then
                        dessine(e, trapoint.X * zoom, trapoint.Y * zoom, 8, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                    Else
                        point11.X = trapoint.X
                        point11.Y = trapoint.Y
                        tracoutil(e, point11, diatour(evolutraject, 1), diatour(evolutraject, 0), origine, zoom)
                    End If
                Else
                    Select Case fr.axecnc.SelectedIndex
                        Case 0
                            Dim radiusc As Single
                            If evolutraject = 0 Then
                                radiusc = 8
                                dessine(e, trapoint.X * zoom, trapoint.Y * zoom, radiusc, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                            Else
                                ' The diameter from diatra is zoomed. A non-positive value falls
                                ' back to 2 so the marker stays visible.
                                radiusc = diatra(evolutraject) * zoom
                                If radiusc <= 0 Then radiusc = 2
                                dessine(e, trapoint.X * zoom, trapoint.Y * zoom, radiusc, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)
                            End If
                        Case 1
                            If evolutraject <> 0 Then
                                Dim radiusc As Single
                                radiusc = diatra(evolutraject) * zoom
                                dessine(e, (trapoint.Y * zoom) + radiusc, trapointz * zoom, (trapoint.Y * zoom) + radiusc, (trapointz + 150) * zoom, 0, 0, 1, 10, origine.Left, origine.Top, "", 0)
                                dessine(e, (trapoint.Y * zoom) - radiusc, trapointz * zoom, (trapoint.Y * zoom) - radiusc, (trapointz + 150) * zoom, 0, 0, 1, 10, origine.Left, origine.Top, "", 0)
                            End If
                    End Select
                End If

            Else
                ' With tool drawing off and no HTML export, only a radius-1 dot marks the point.
                Dim radiusc As Single = 1
                dessine(e, trapoint.X * zoom, trapoint.Y * zoom, radiusc, 0, 0, 0, 2, 10, origine.Left, origine.Top, "", 0)

            End If

        End If
        ' MenuItem9 adds a crosshair with four arms of 500 drawing units centred on trapoint.
        If fr.MenuItem9.Checked Then
            dessine(e, trapoint.X * zoom, trapoint.Y * zoom, (trapoint.X + 500) * zoom, trapoint.Y * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
            dessine(e, trapoint.X * zoom, trapoint.Y * zoom, trapoint.X * zoom, (trapoint.Y + 500) * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
            dessine(e, trapoint.X * zoom, trapoint.Y * zoom, (trapoint.X - 500) * zoom, trapoint.Y * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
            dessine(e, trapoint.X * zoom, trapoint.Y * zoom, trapoint.X * zoom, (trapoint.Y - 500) * zoom, 0, 0, 1, 15, origine.Left, origine.Top, "", 0)
        End If
        Dim str As String
        ' For typecnc2 indexes 1 and 3, trapoint.X is labelled Z and trapoint.Y is labelled X, and
        ' the Z label is left blank. Each value is rounded to two decimals and prefixed, e.g.
        ' 12.3456 becomes "Z12.35".
        If fr.typecnc2.SelectedIndex = 1 Or fr.typecnc2.SelectedIndex = 3 Then
            str = CStr(Math.Round(trapoint.X, 2))
            str = "Z" & str
            fr.coordoX.Text = str
            str = CStr(Math.Round(trapoint.Y, 2))
            str = "X" & str
            fr.coordoY.Text = str
            str = CStr(Math.Round(trapointz, 2))
            str = ""
            fr.coordoZ.Text = str
        Else
            str = CStr(Math.Round(trapoint.X, 2))
            str = "X" & str
            fr.coordoX.Text = str
            str = CStr(Math.Round(trapoint.Y, 2))
            str = "Y" & str
            fr.coordoY.Text = str
            str = CStr(Math.Round(trapointz, 2))
            str = "Z" & str
            fr.coordoZ.Text = str
        End If
    End Sub
    ''' <summary>
    ''' Draws the origin symbol at drawing (0, 0): three circles and their spokes use unzoomed
    ''' sizes, so they keep a constant size on screen.
    ''' </summary>
    Friend Sub DESSINEorigine(ByVal e As System.Drawing.Graphics)
        'cercle du zero objet
        dessine(e, 0, 0, 10, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        dessine(e, 0, 0, 9.5, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        dessine(e, 0, 0, 9.3, 0, 0, 0, 2, 4, origine.Left, origine.Top, "", 0)
        Dim arcencour As Boolean
        arcencour = False
        If (outil = 110) And clickoutil = 1 Then arcencour = True
        If (outil = 100) And clickoutil = 1 Then arcencour = True
        ' The spokes are hidden while an arc tool (outil 100 or 110 with clickoutil 1) is in use.
        ' The diagonal spokes sit at radius 9.3 to 10 in the first and third quadrants only,
        ' giving a quartered look.
        If arcencour = False Then
            dessine(e, 0, 0, 0, 9, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 0, -9, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 9, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -9, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 7.07, 7.07, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 9.23, 3.82, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 3.82, 9.23, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 9.8, 1.95, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 1.95, 9.8, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 8.31, 5.55, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, 5.55, 8.31, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)

            dessine(e, 0, 0, -7.07, -7.07, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -9.23, -3.82, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -3.82, -9.23, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -9.8, -1.95, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -1.95, -9.8, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -8.31, -5.55, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
            dessine(e, 0, 0, -5.55, -8.31, 0, 0, 1, 6, origine.Left, origine.Top, "", 0)
        End If

        ' Axis stubs of 40 units, followed by type-4 calls that place the text labels at (0, 50)
        ' and (40, 0).
        dessine(e, 0, 0, 40, 0, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        dessine(e, 0, 0, 0, 40, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
        ' The text shown for the two axes depends on typecnc2. Index 0 uses y/x, index 3 uses z
        ' vertical and x horizontal, and any other index uses x vertical and z horizontal.
        If fr.typecnc2.SelectedIndex = 0 Then 'fraiseuse
            dessine(e, 0, 50, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "y +", 0)
            dessine(e, 40, 0, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "x +", 0)
        ElseIf fr.typecnc2.SelectedIndex = 3 Then 'tour sous portique
            dessine(e, 0, 50, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "z +", 0)
            dessine(e, 40, 0, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "x +", 0)
        Else 'tour avec outil sous un porte outil
            dessine(e, 0, 50, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "x +", 0)
            dessine(e, 40, 0, 0, 0, 0, 0, 4, 6, origine.Left, origine.Top, "z +", 0)
        End If
    End Sub

    ''' <summary>
    ''' Draws every dimension in fichiercotation until column 1 is 0; column 1 selects the dimension
    ''' kind. Points are in drawing units and zoomed for dessine. The arrow helpers receive unzoomed
    ''' values.
    ''' </summary>
    Friend Sub dessinecotation(ByVal e As System.Drawing.Graphics)
        ' Any failing statement is skipped and execution continues with the next one, so a bad
        ' entry draws partially instead of stopping the whole list.
        On Error Resume Next
        Dim taill = sizevariable
        Dim i As Short
        Dim y1, x1 As Single
        Dim line As ModuleStructure.CadLine
        While fichiercotation(1, i) <> 0
            Select Case fichiercotation(1, i)
                Case 1 'horizontale
                    Dim taille1 As Single
                    taill = sizevariable
                    taille1 = fichiercotation(11, i)
                    y1 = fichiercotation(8, i)
                    ' Horizontal dimension: extension lines from (col3, col4) and (col5, col6)
                    ' rise to height col8, and the dimension line joins them at that height.
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, fichiercotation(3, i) * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, fichiercotation(5, i) * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, fichiercotation(3, i) * zoom, y1 * zoom, fichiercotation(5, i) * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    taill = sizevariable
                    dessineligneflêche(fichiercotation(3, i), y1, fichiercotation(5, i), y1, e, 4)

                Case 2 ' verticale
                    Dim taille1 As Single
                    taille1 = fichiercotation(11, i)
                    taill = sizevariable
                    x1 = fichiercotation(7, i)
                    ' Vertical dimension: the mirror of case 1. Extension lines run horizontally
                    ' to x = col7, and the dimension line is vertical there.
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, x1 * zoom, fichiercotation(4, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, x1 * zoom, fichiercotation(6, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, x1 * zoom, fichiercotation(4, i) * zoom, x1 * zoom, fichiercotation(6, i) * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    taill = sizevariable
                    dessineligneflêche(x1, fichiercotation(4, i), x1, fichiercotation(6, i), e, 4)

                Case 3 ' ligne

                    taill = sizevariable
                    Dim anglel As Single
                    anglel = FonctionGeometrique.distancerayon(fichiercotation(3, i), fichiercotation(4, i), fichiercotation(5, i), fichiercotation(6, i), 0)
                    anglel = anglel * degrées
                    If anglel > 90 And anglel < 271 Then anglel = anglel - 180
                    ' parral_ligne fills line with the parallel segment from columns 3 to 8. Its
                    ' p1 and p2 anchor the extension lines and the dimension line.
                    FonctionGeometrique.parral_ligne(fichiercotation(3, i), fichiercotation(4, i), fichiercotation(5, i), fichiercotation(6, i), fichiercotation(7, i), fichiercotation(8, i), line)
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, line.p1.X * zoom, line.p1.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, fichiercotation(5, i) * zoom, fichiercotation(6, i) * zoom, line.p2.X * zoom, line.p2.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, line.p1.X * zoom, line.p1.Y * zoom, line.p2.X * zoom, line.p2.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    taill = sizevariable
                    dessineligneflêche(line.p1.X, line.p1.Y, line.p2.X, line.p2.Y, e, 4)
                Case 4 ' rayon
                    taill = sizevariable
                    Dim taille1 As Single
                    taille1 = fichiercotation(11, i)
                    x1 = fichiercotation(7, i)
                    y1 = fichiercotation(8, i)
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, x1 * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    ' Column 6 is an index into tableaudessin. The short 3-unit tick points right
                    ' when the leader end lies right of that entry's column 3, otherwise left.
                    If x1 > tableaudessin(3, fichiercotation(6, i)) Then
                        dessine(e, x1 * zoom, y1 * zoom, (x1 + 3) * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    Else
                        dessine(e, x1 * zoom, y1 * zoom, (x1 - 3) * zoom, y1 * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    End If
                    taill = sizevariable
                    dessinerayonflêche(fichiercotation(3, i), fichiercotation(4, i), fichiercotation(5, i), fichiercotation(7, i), fichiercotation(8, i), e, 4)
                Case 5 ' angle
                    taill = sizevariable
                    Dim Axy As System.Drawing.PointF, Bxy As System.Drawing.PointF
                    Dim xa, ya, xb, yb As Single
                    ' Angle dimension: columns 5 and 6 are angles in radians, column 7 the radius,
                    ' and (col3, col4) the centre. A and B are the ends of the two sides.
                    xa = Cos(fichiercotation(5, i)) * fichiercotation(7, i) + fichiercotation(3, i)
                    ya = Sin(fichiercotation(5, i)) * fichiercotation(7, i) + fichiercotation(4, i)
                    Axy.X = xa
                    Axy.Y = ya
                    xb = Cos(fichiercotation(6, i)) * fichiercotation(7, i) + fichiercotation(3, i)
                    yb = Sin(fichiercotation(6, i)) * fichiercotation(7, i) + fichiercotation(4, i)
                    Bxy.X = xb
                    Bxy.Y = yb
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, Axy.X * zoom, Axy.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, Bxy.X * zoom, Bxy.Y * zoom, 0, 0, 1, 4, origine.Left, origine.Top, "", 0)
                    Dim astart, aend As Single
                    ' Example: col5 = 30° and col6 = 90° give aend -90, wrapped to 270, and astart
                    ' -(30 - 90) = 60. Both values are passed to the type-3 arc in that order. A
                    ' single 360 is added, so only values down to -360 end up positive.
                    aend = fichiercotation(6, i)
                    aend = aend * degrées * -1
                    astart = ((fichiercotation(5, i) * degrées) + aend) * -1
                    If astart < 0 Then astart = 360 + astart
                    If aend < 0 Then aend = 360 + aend
                    dessine(e, fichiercotation(3, i) * zoom, fichiercotation(4, i) * zoom, fichiercotation(7, i) * zoom, aend, astart, 0, 3, 4, origine.Left, origine.Top, "", 0)
                    taill = sizevariable
                    dessineangleflêche(Axy.X, Axy.Y, Bxy.X, Bxy.Y, fichiercotation(5, i), fichiercotation(6, i), e, 4)
            End Select

            i = i + 1
        End While
    End Sub

End Class
End Namespace
