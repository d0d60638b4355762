' Handles the drawing surface of the form: it builds the controls and menus, then turns mouse
' presses and moves on the drawing picture into actions chosen by the current tool code outil.
' Screen pixels become drawing units through the position of the hidden origine control and the
' zoom factor, with Y pointing up. Tools that need several clicks count them in clickoutil and
' collect the picked points or entities in shared arrays (XYCORDO, cotfonc, cotn). On the last
' click they call the routine that builds the result and reset the counter. MouseMove draws live
' previews, drives panning and drag-zoom, and resets tool state whenever outil changes.
Namespace LANROVEL
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(Formdessin))
        Me.Dessin_image = New System.Windows.Forms.PictureBox
        Me.origine = New System.Windows.Forms.PictureBox
        Me.accrocherond = New System.Windows.Forms.PictureBox
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.curseurs = New System.Windows.Forms.ImageList(Me.components)
        Me.fonctionscontextuelle = New System.Windows.Forms.ContextMenu
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.Fontselect = New System.Windows.Forms.FontDialog
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Dessin_imprime = New System.Drawing.Printing.PrintDocument
        Me.Previewdessin = New System.Windows.Forms.PrintPreviewDialog
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog
        Me.Contextcotation = New System.Windows.Forms.ContextMenu
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar
        Me.accrotempo = New System.Windows.Forms.PictureBox
        Me.Timertraject = New System.Windows.Forms.Timer(Me.components)
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'Dessin_image
        '
        Me.Dessin_image.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Dessin_image.BackColor = System.Drawing.Color.NavajoWhite
        Me.Dessin_image.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Dessin_image.Location = New System.Drawing.Point(0, 0)
        Me.Dessin_image.Name = "Dessin_image"
        Me.Dessin_image.Size = New System.Drawing.Size(804, 544)
        Me.Dessin_image.TabIndex = 0
        Me.Dessin_image.TabStop = False
        '
        'origine
        '
        Me.origine.BackColor = System.Drawing.Color.FromArgb(64, 64, 64)
        Me.origine.Location = New System.Drawing.Point(144, 240)
        Me.origine.Name = "origine"
        Me.origine.Size = New System.Drawing.Size(16, 16)
        Me.origine.TabIndex = 1
        Me.origine.TabStop = False
        Me.origine.Visible = False
        '
        'accrocherond
        '
        Me.accrocherond.BackColor = System.Drawing.Color.Firebrick
        Me.accrocherond.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.accrocherond.Location = New System.Drawing.Point(160, 400)
        Me.accrocherond.Name = "accrocherond"
        Me.accrocherond.Size = New System.Drawing.Size(16, 16)
        Me.accrocherond.TabIndex = 2
        Me.accrocherond.TabStop = False
        Me.accrocherond.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(192, 192, 255)
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Location = New System.Drawing.Point(736, 504)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(48, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = ""
        Me.TextBox1.Visible = False
        '
        'curseurs
        '
        Me.curseurs.ImageSize = New System.Drawing.Size(16, 16)
        Me.curseurs.ImageStream = CType(resources.GetObject("curseurs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.curseurs.TransparentColor = System.Drawing.Color.Transparent
        '
        'fonctionscontextuelle
        '
        Me.fonctionscontextuelle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.MenuItem9, Me.MenuItem11, Me.MenuItem2, Me.MenuItem1, Me.MenuItem5, Me.MenuItem3, Me.MenuItem4, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14})
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 0
        Me.MenuItem10.Text = "Plus de précision"
        Me.MenuItem10.Visible = False
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        Me.MenuItem9.Text = "Ok"
        Me.MenuItem9.Visible = False
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        Me.MenuItem11.Text = "Cotation"
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        Me.MenuItem2.Text = "Sélectionner"
        Me.MenuItem2.Visible = False
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        Me.MenuItem1.Text = "Zoom étendue"
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        Me.MenuItem5.Text = "-"
        Me.MenuItem5.Visible = False
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = 6
        Me.MenuItem3.Text = "Perpendiculaire a..."
        Me.MenuItem3.Visible = False
        '
        'MenuItem4
        '
        Me.MenuItem4.Index = 7
        Me.MenuItem4.Text = "Tangent a ..."
        Me.MenuItem4.Visible = False
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 8
        Me.MenuItem12.Text = "Lecture trajet"
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 9
        Me.MenuItem13.Text = "Trajet vitesse x 3"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(144, 8)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 24)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Label4"
        Me.Label4.Visible = False
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(216, 8)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(80, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Label5"
        Me.Label5.Visible = False
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(304, 8)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(80, 24)
        Me.Label22.TabIndex = 13
        Me.Label22.Text = "Label22"
        Me.Label22.Visible = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(392, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(64, 24)
        Me.Label23.TabIndex = 12
        Me.Label23.Text = "Label23"
        Me.Label23.Visible = False
        '
        'Previewdessin
        '
        Me.Previewdessin.AutoScrollMargin = New System.Drawing.Size(0, 0)
        Me.Previewdessin.AutoScrollMinSize = New System.Drawing.Size(0, 0)
        Me.Previewdessin.ClientSize = New System.Drawing.Size(400, 300)
        Me.Previewdessin.Document = Me.Dessin_imprime
        Me.Previewdessin.Enabled = True
        Me.Previewdessin.Icon = CType(resources.GetObject("Previewdessin.Icon"), System.Drawing.Icon)
        Me.Previewdessin.Location = New System.Drawing.Point(163, 17)
        Me.Previewdessin.MinimumSize = New System.Drawing.Size(375, 250)
        Me.Previewdessin.Name = "Previewdessin"
        Me.Previewdessin.TransparencyKey = System.Drawing.Color.Empty
        Me.Previewdessin.Visible = False
        '
        'Contextcotation
        '
        Me.Contextcotation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem8, Me.MenuItem7})
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        Me.MenuItem6.Text = "Déplacer cotation"
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        Me.MenuItem8.Text = "Modifier texte"
        Me.MenuItem8.Visible = False
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        Me.MenuItem7.Text = "Supprimer cotation"
        '
        'VScrollBar1
        '
        Me.VScrollBar1.Dock = System.Windows.Forms.DockStyle.Right
        Me.VScrollBar1.Location = New System.Drawing.Point(788, 0)
        Me.VScrollBar1.Maximum = 20000
        Me.VScrollBar1.Minimum = -20000
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(16, 557)
        Me.VScrollBar1.SmallChange = 4
        Me.VScrollBar1.TabIndex = 14
        '
        'HScrollBar1
        '
        Me.HScrollBar1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.HScrollBar1.Location = New System.Drawing.Point(0, 541)
        Me.HScrollBar1.Maximum = 20000
        Me.HScrollBar1.Minimum = -20000
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(788, 16)
        Me.HScrollBar1.SmallChange = 4
        Me.HScrollBar1.TabIndex = 15
        '
        'accrotempo
        '
        Me.accrotempo.BackColor = System.Drawing.Color.SlateBlue
        Me.accrotempo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.accrotempo.Location = New System.Drawing.Point(208, 296)
        Me.accrotempo.Name = "accrotempo"
        Me.accrotempo.Size = New System.Drawing.Size(16, 16)
        Me.accrotempo.TabIndex = 17
        Me.accrotempo.TabStop = False
        Me.accrotempo.Visible = False
        '
        'Timertraject
        '
        Me.Timertraject.Interval = 30
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 10
        Me.MenuItem14.Text = "STOP trajet"
        '
        'Formdessin
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(804, 557)
        Me.Controls.Add(Me.accrotempo)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.accrocherond)
        Me.Controls.Add(Me.origine)
        Me.Controls.Add(Me.Dessin_image)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "Formdessin"
        Me.Text = "Formdessin"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

#End Region

    Friend Sub préservetableau()


    End Sub
    Friend Sub supprimtableau()


    End Sub
   
    ''''''''souris dessin'''''''''''''''''''''
    Private Sub Dessin_image_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseDown
        ' Drawing coordinates are measured from the top-left of origine and divided by zoom, with
        ' Y flipped. For example, origine at (144,240), click at (244,140) and zoom 2 give
        ' (50,50), rounded to 4 decimals.
        Dim entX As Single = Math.Round(CDbl(((e.X - origine.Left) / zoom)), 4)
        Dim entY As Single = Math.Round(CDbl(((origine.Top - e.Y) / zoom)), 4)
        Dim localisation As Point
        localisation.X = e.X
        localisation.Y = e.Y

        Dim arroni As Single
        Dim idc As Short


        ' A right click only opens a context menu and never reaches the tool dispatch below.
        If e.Button = Windows.Forms.MouseButtons.Right Then
            Dim rep As Single = cotaselect(((e.X - origine.Left) / zoom), ((origine.Top - e.Y) / zoom))

            ' cotaselect returns -1 when no dimension is under the cursor. The dimension menu
            ' replaces the general menu only while tool 38 is active.
            If rep <> -1 And outil = 38 Then
                cote_select = rep
                Contextcotation.Show(Dessin_image, localisation)
                Exit Sub
            End If


            ' Menu items are shown or hidden on every right click, so their visibility always
            ' matches the current tool and click count.
            If outil = 1 And clickoutil = 1 Then
                MenuItem3.Visible = True
                MenuItem4.Visible = True
                MenuItem5.Visible = True
            Else
                MenuItem3.Visible = False
                MenuItem4.Visible = False
                MenuItem5.Visible = False
            End If
            If outil = 11 And clickoutil >= 2 Then
                MenuItem9.Visible = True
            Else : MenuItem9.Visible = False
            End If
            If outil = 4 Then MenuItem10.Visible = True Else MenuItem10.Visible = False
            fonctionscontextuelle.Show(Dessin_image, localisation)
            Exit Sub
        End If
        '''''''''''''' accroche grille '''''''''''''
        If fr.ToolBar1.Buttons(0).Pushed = True And e.X > accrocherond.Left And e.X < (accrocherond.Left + accrocherond.Width) And (e.Y > accrocherond.Top) And e.Y < (accrocherond.Top + accrocherond.Height) Then
            ' With the snap button pushed, a click strictly inside the accrocherond marker's box
            ' uses the snap point accrox/accroy instead of the raw pointer position.
            entX = accrox
            entY = accroy
        End If
        '''''''''''''' destination selon outil pushe'''''''''''''
        Select Case outil
            ' Tool 0 stores the pressed point as the first corner in XYCORDO row 0 and clears the
            ' temporary snap point.
            Case 0

                tempoaccrox = 0
                tempoaccroy = 0
                XYCORDO(0, 1) = entX
                XYCORDO(0, 2) = entY
                clickoutil = 1
            ' Panning stores the click's offset from the origin, with Y flipped, so that MouseMove
            ' can move origine by the drag distance.
            Case 110
                déplax = e.X - origine.Left
                déplay = origine.Top - e.Y
                clickoutil = 1
            ' Drag-zoom reuses déplax for the starting pixel X and déplay for the starting zoom.
            ' MouseMove reads both to compute the new zoom.
            Case 100
                déplax = e.X
                déplay = zoom
                clickoutil = 1
            ' Tool 9 needs two different entities, found by survole_entitée (-1 means none). The
            ' first click stores one and marks it with state 3, and the second click triggers the
            ' automatic fillet.
            Case 9
                arroni = -1
                arroni = Me.survole_entitée(((e.X - origine.Left) / zoom), ((origine.Top - e.Y) / zoom))
                If arroni <> -1 Then
                    déselectionne()
                    Select Case clickoutil
                        Case 0
                            XYCORDO(0, 1) = arroni
                            clickoutil = 1
                            tableaudessin(9, arroni) = 3

                        Case 1
                            ' Clicking the same entity twice leaves at once, so fr.infonow is not
                            ' called on that click.
                            If arroni = XYCORDO(0, 1) Then Exit Sub
                            préservetableau()
                            clickoutil = 2
                            XYCORDO(0, 2) = arroni
                            tableaudessin(9, arroni) = 3
                            Rayon_automatique()
                    End Select

                End If

            ' Tool 10 follows the same two-entity pattern as tool 9 but ends with the automatic
            ' chamfer.
            Case 10
                arroni = -1
                arroni = survole_entitée(((e.X - origine.Left) / zoom), ((origine.Top - e.Y) / zoom))
                If arroni <> -1 Then
                    déselectionne()
                    Select Case clickoutil
                        Case 0
                            XYCORDO(0, 1) = arroni
                            clickoutil = 1
                            tableaudessin(9, arroni) = 3

                        Case 1
                            If arroni = XYCORDO(0, 1) Then Exit Sub
                            préservetableau()
                            clickoutil = 2
                            XYCORDO(0, 2) = arroni
                            tableaudessin(9, arroni) = 3
                            chanfrein_automatique()
                    End Select

                End If
            Case 40
                enregistrecotation(6, "")


            Case 38
                ' Dimensioning is refused while the first drawing entry still holds its default
                ' value.
                If tableaudessin(1, 0) = Nothing Then Exit Sub
                idc = -1
                idc = Me.survole_entitée(((e.X - origine.Left) / zoom), ((origine.Top - e.Y) / zoom))
                ' Each click fills slot clickoutil of cotfonc. cotn records the kind: 1 for snap
                ' coordinates, 2 for an entity index, 3 for a free point. The snap test comes
                ' first, so a snap point wins over an entity under the cursor.
                If fr.ToolBar1.Buttons(0).Pushed = True And e.X > accrocherond.Left And e.X < (accrocherond.Left + accrocherond.Width) And (e.Y > accrocherond.Top) And (e.Y < accrocherond.Top + accrocherond.Height) Then
                    cotfonc(clickoutil, 1) = accrox
                    cotfonc(clickoutil, 2) = accroy
                    cotn(clickoutil) = 1
                    clickoutil += 1
                ElseIf idc <> -1 Then
                    cotfonc(clickoutil, 1) = idc
                    cotn(clickoutil) = 2
                    tableaudessin(9, idc) = 4
                    clickoutil += 1
                Else
                    ' A free point finishes the pick. Every generation routine is called, and each
                    ' is left to decide whether the collected kinds match its case.
                    cotfonc(clickoutil, 1) = (e.X - origine.Left) / zoom
                    cotfonc(clickoutil, 2) = (origine.Top - e.Y) / zoom
                    cotn(clickoutil) = 3
                    clickoutil += 1
                    génèrecotation2points()
                    génèrecotation_ent()
                    génèrecotation2pointsent_lignecercle()
                    génèrecotation2pointsent_pointligne()
                    génèrecotation2pointsent_pointcercle()
                    génèrecotationangle()
                End If

                ' The sequence resets after the fourth click, or at once if the first pick was a
                ' free point. The kind codes and the temporary text fields are also reset.
                If clickoutil = 4 Or cotn(0) = 3 Then
                    clickoutil = 0
                    cotn(0) = 0
                    cotn(1) = 0
                    cotn(2) = 0
                    cotn(3) = 0

                    déselectionne()
                    texteprovisoire(0) = "0"
                    texteprovisoire(1) = "0"
                    texteprovisoire(2) = "0"
                    texteprovisoire(3) = "0"
                    texteprovisoire(4) = "0"
                    texteprovisoire(5) = "0"
                    texteprovisoire(6) = ""
                End If

            ' Tool 11 takes four clicks: a center, then a second point whose distance from the
            ' center becomes the radius, then the values held in memfonction(1) and (2), then an
            ' end point that triggers génèretaraudage.
            Case 11
                Select Case clickoutil
                    Case 0
                        XYCORDO(0, 1) = entX
                        XYCORDO(0, 2) = entY
                        clickoutil = 1
                    Case 1
                        XYCORDO(1, 1) = distancepyta(XYCORDO(0, 1), XYCORDO(0, 2), entX, entY)
                        clickoutil = 2
                    Case 2
                        XYCORDO(2, 1) = (memfonction(1))
                        XYCORDO(2, 2) = (memfonction(2))
                        clickoutil = 3
                    Case 3
                        XYCORDO(3, 1) = entX
                        XYCORDO(3, 2) = entY
                        préservetableau()
                        génèretaraudage(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(2, 1), XYCORDO(2, 2), XYCORDO(3, 1), XYCORDO(3, 2))
                        clickoutil = 0
                End Select
        End Select

        ' The status refresh runs only when no branch above left early.
        fr.infonow()

       
    End Sub
    Private Sub Dessin_image_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseMove
        Dim entX, entY As Single
        ' départ counts up only to 4 and then stays there.
        If départ < 4 Then départ += 1
        ' Unlike MouseDown, these coordinates are not rounded.
        entX = (e.X - origine.Left) / zoom
        entY = (origine.Top - e.Y) / zoom

        If fr.ToolBar1.Buttons(0).Pushed = True Then
            accrocheligne(entX, entY)
        End If

        ' On a tool change, the tool state is set up again once. Tool 36 starts already at click
        ' 1, and tools 9 and 40 keep texteprovisoire(0).
        If outilast <> outil Then
            If outil = 36 Then clickoutil = 1
            If Not outil = 9 And Not outil = 40 Then texteprovisoire(0) = 0

            initialoutil()

            outilast = outil
        End If

        ' The empty Then skips the repaint only when no tool action is in progress. Tool 40 always
        ' repaints.
        If clickoutil = 0 And outil <> 40 Then Else Dessin_image.Refresh()

        If outil = 110 And clickoutil = 0 Then Dessin_image.Cursor = Cursors.Hand
        If outil = 100 Then Dessin_image.Cursor = New Cursor(Me.fr.loupe.Cursor.Handle)
        If outil = 30 Then Dessin_image.Cursor = New Cursor(Me.fr.ajuste.Cursor.Handle)
        If outil = 100 And clickoutil = 1 Then
            Me.Dessin_image.Cursor = New Cursor(Me.fr.loupe.Cursor.Handle)
            ' The new zoom is the starting zoom plus the drag distance divided by 60, with a floor
            ' of 0.1. For example, zoom 1 dragged 120 px right gives 3, and dragged 120 px left
            ' gives -1, which becomes 0.1.
            Dim tamponzoom As Single = (e.X - déplax) / 60
            tamponzoom = déplay + tamponzoom
            If tamponzoom < 0.1 Then zoom = 0.1 Else zoom = tamponzoom
            Dessin_image.Refresh()

        End If
        If outil = 110 And clickoutil = 1 Then

            Cursor.Current = New Cursor(Me.fr.movecur.Cursor.Handle)
            ' Because déplay was stored as origine.Top minus the start Y, adding it to the current
            ' Y moves origine by exactly the vertical drag.
            Me.origine.Left = (e.X - déplax)
            Me.origine.Top = (e.Y + déplay)
          
        End If
        ' The pending dimension text follows the pointer. texteprovisoire(0) set to 1 marks it as
        ' placed for drawing.
        If outil = 40 Then
            texteprovisoire(1) = entX
            texteprovisoire(2) = entY
            texteprovisoire(0) = 1
        End If
        If (outil = 33 And clickoutil = 1) Or (outil = 34 And clickoutil = 1) Then

            ' Tools 33 and 34 draw a rubber-band line from the stored first point to the pointer,
            ' scaled to pixels by zoom.
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, entX * zoom, entY * zoom, entX * zoom, entY * zoom, 1, 6, origine.Left, origine.Top, "")
        End If


        ' Hovering highlights the entity under the pointer with state 4. When the pointer is over
        ' no entity, the selection is cleared.
        If outil = 38 Then
            Dim idc As Short = Me.survole_entitée(entX, entY)
            If idc <> -1 Then
                tableaudessin(9, idc) = 4
                Dessin_image.Refresh()
            Else
                déselectionne()
            End If

            If clickoutil <> 0 Then
                Me.cotationmove_ent(entX, entY)

                Me.cotationmove2_ent_lignecercle(entX, entY)
                Me.cotationmove2_ent_angle(entX, entY)
                Me.cotationmove2_ent_lignepoint(entX, entY)
                Me.cotationmove2_ent_cerclepoint(entX, entY)
                Me.cotationmove2p(entX, entY)
            End If
            Dessin_image.Cursor = New Cursor(Me.fr.cotat.Cursor.Handle)
        End If


    End Sub

'''''''''''''''''''''''''''''''''''''''''''''''''''''souris de dessin'''''''''''''''''''''

End Class
End Namespace
