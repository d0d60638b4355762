' Turns mouse presses on the drawing picture box into actions for the active drawing tool: a press
' near PointEditOriginestart opens the line-edit panel, a right press opens a context menu, and a
' left press feeds the tool named by outil. Screen pixels are converted into drawing units through
' origine and zoom, and the snap marker accrocherond can replace the pointer position with
' accrox/accroy. Multi-click tools keep their progress in clickoutil and store the picked values
' in XYCORDO, cotfonc and cotn between calls.
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


#End Region

#Region " Windows Form Designer generated code "

    'Requise par le Concepteur Windows Form

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.

    'NOTE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formdessin))
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.curseurs = New System.Windows.Forms.ImageList(Me.components)
        Me.fonctionscontextuelle = New System.Windows.Forms.ContextMenu
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.MenuItem11 = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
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
        Me.Timertraject = New System.Windows.Forms.Timer(Me.components)
        Me.légende = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.PanelEditligne = New System.Windows.Forms.Panel
        Me.TextBoxOriginal = New System.Windows.Forms.TextBox
        Me.Button2 = New System.Windows.Forms.Button
        Me.LabelEdit = New System.Windows.Forms.Label
        Me.Button1 = New System.Windows.Forms.Button
        Me.TextBoxMod = New System.Windows.Forms.TextBox
        Me.Pub_Demo = New System.Windows.Forms.PictureBox
        Me.accrotempo = New System.Windows.Forms.PictureBox
        Me.accrocherond = New System.Windows.Forms.PictureBox
        Me.origine = New System.Windows.Forms.PictureBox
        Me.Dessin_image = New System.Windows.Forms.PictureBox
        Me.TimerHelpMessage = New System.Windows.Forms.Timer(Me.components)
        Me.légende.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelEditligne.SuspendLayout()
        CType(Me.Pub_Demo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.accrotempo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.accrocherond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.origine, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Dessin_image, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TextBox1
        '
        Me.TextBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.TextBox1, "TextBox1")
        Me.TextBox1.Name = "TextBox1"
        '
        'curseurs
        '
        Me.curseurs.ImageStream = CType(resources.GetObject("curseurs.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.curseurs.TransparentColor = System.Drawing.Color.Transparent
        '
        'fonctionscontextuelle
        '
        Me.fonctionscontextuelle.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem10, Me.MenuItem9, Me.MenuItem11, Me.MenuItem2, Me.MenuItem1, Me.MenuItem5, Me.MenuItem12, Me.MenuItem13, Me.MenuItem14})
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 0
        resources.ApplyResources(Me.MenuItem10, "MenuItem10")
        '
        'MenuItem9
        '
        Me.MenuItem9.Index = 1
        resources.ApplyResources(Me.MenuItem9, "MenuItem9")
        '
        'MenuItem11
        '
        Me.MenuItem11.Index = 2
        resources.ApplyResources(Me.MenuItem11, "MenuItem11")
        '
        'MenuItem2
        '
        Me.MenuItem2.Index = 3
        resources.ApplyResources(Me.MenuItem2, "MenuItem2")
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 4
        resources.ApplyResources(Me.MenuItem1, "MenuItem1")
        '
        'MenuItem5
        '
        Me.MenuItem5.Index = 5
        resources.ApplyResources(Me.MenuItem5, "MenuItem5")
        '
        'MenuItem12
        '
        Me.MenuItem12.Index = 6
        resources.ApplyResources(Me.MenuItem12, "MenuItem12")
        '
        'MenuItem13
        '
        Me.MenuItem13.Index = 7
        resources.ApplyResources(Me.MenuItem13, "MenuItem13")
        '
        'MenuItem14
        '
        Me.MenuItem14.Index = 8
        resources.ApplyResources(Me.MenuItem14, "MenuItem14")
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Previewdessin
        '
        resources.ApplyResources(Me.Previewdessin, "Previewdessin")
        Me.Previewdessin.Document = Me.Dessin_imprime
        Me.Previewdessin.Name = "Previewdessin"
        '
        'Contextcotation
        '
        Me.Contextcotation.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItem6, Me.MenuItem8, Me.MenuItem7})
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 0
        resources.ApplyResources(Me.MenuItem6, "MenuItem6")
        '
        'MenuItem8
        '
        Me.MenuItem8.Index = 1
        resources.ApplyResources(Me.MenuItem8, "MenuItem8")
        '
        'MenuItem7
        '
        Me.MenuItem7.Index = 2
        resources.ApplyResources(Me.MenuItem7, "MenuItem7")
        '
        'VScrollBar1
        '
        resources.ApplyResources(Me.VScrollBar1, "VScrollBar1")
        Me.VScrollBar1.Maximum = 20000
        Me.VScrollBar1.Minimum = -20000
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.SmallChange = 4
        '
        'HScrollBar1
        '
        resources.ApplyResources(Me.HScrollBar1, "HScrollBar1")
        Me.HScrollBar1.Maximum = 20000
        Me.HScrollBar1.Minimum = -20000
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.SmallChange = 4
        '
        'Timertraject
        '
        Me.Timertraject.Interval = 40
        '
        'légende
        '
        resources.ApplyResources(Me.légende, "légende")
        Me.légende.BackColor = System.Drawing.Color.PeachPuff
        Me.légende.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.légende.Controls.Add(Me.Label2)
        Me.légende.Controls.Add(Me.Label1)
        Me.légende.Controls.Add(Me.PictureBox1)
        Me.légende.Name = "légende"
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Yellow
        Me.PictureBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.PictureBox1, "PictureBox1")
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.TabStop = False
        '
        'PanelEditligne
        '
        Me.PanelEditligne.BackColor = System.Drawing.Color.NavajoWhite
        Me.PanelEditligne.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PanelEditligne.Controls.Add(Me.TextBoxOriginal)
        Me.PanelEditligne.Controls.Add(Me.Button2)
        Me.PanelEditligne.Controls.Add(Me.LabelEdit)
        Me.PanelEditligne.Controls.Add(Me.Button1)
        Me.PanelEditligne.Controls.Add(Me.TextBoxMod)
        resources.ApplyResources(Me.PanelEditligne, "PanelEditligne")
        Me.PanelEditligne.Name = "PanelEditligne"
        '
        'TextBoxOriginal
        '
        Me.TextBoxOriginal.BackColor = System.Drawing.SystemColors.MenuBar
        resources.ApplyResources(Me.TextBoxOriginal, "TextBoxOriginal")
        Me.TextBoxOriginal.Name = "TextBoxOriginal"
        Me.TextBoxOriginal.ReadOnly = True
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'LabelEdit
        '
        resources.ApplyResources(Me.LabelEdit, "LabelEdit")
        Me.LabelEdit.Name = "LabelEdit"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.SystemColors.ButtonFace
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'TextBoxMod
        '
        resources.ApplyResources(Me.TextBoxMod, "TextBoxMod")
        Me.TextBoxMod.Name = "TextBoxMod"
        '
        'Pub_Demo
        '
        Me.Pub_Demo.Cursor = System.Windows.Forms.Cursors.Hand
        resources.ApplyResources(Me.Pub_Demo, "Pub_Demo")
        Me.Pub_Demo.Name = "Pub_Demo"
        Me.Pub_Demo.TabStop = False
        '
        'accrotempo
        '
        Me.accrotempo.BackColor = System.Drawing.Color.DarkTurquoise
        Me.accrotempo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.accrotempo, "accrotempo")
        Me.accrotempo.Name = "accrotempo"
        Me.accrotempo.TabStop = False
        '
        'accrocherond
        '
        Me.accrocherond.BackColor = System.Drawing.Color.LightSalmon
        Me.accrocherond.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.accrocherond, "accrocherond")
        Me.accrocherond.Name = "accrocherond"
        Me.accrocherond.TabStop = False
        '
        'origine
        '
        Me.origine.BackColor = System.Drawing.Color.Gainsboro
        resources.ApplyResources(Me.origine, "origine")
        Me.origine.Name = "origine"
        Me.origine.TabStop = False
        '
        'Dessin_image
        '
        resources.ApplyResources(Me.Dessin_image, "Dessin_image")
        Me.Dessin_image.BackColor = System.Drawing.Color.NavajoWhite
        Me.Dessin_image.Cursor = System.Windows.Forms.Cursors.Cross
        Me.Dessin_image.Name = "Dessin_image"
        Me.Dessin_image.TabStop = False
        '
        'TimerHelpMessage
        '
        Me.TimerHelpMessage.Enabled = True
        Me.TimerHelpMessage.Interval = 5000
        '
        'Formdessin
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.Pub_Demo)
        Me.Controls.Add(Me.PanelEditligne)
        Me.Controls.Add(Me.légende)
        Me.Controls.Add(Me.accrotempo)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.accrocherond)
        Me.Controls.Add(Me.origine)
        Me.Controls.Add(Me.Dessin_image)
        Me.MinimizeBox = False
        Me.Name = "Formdessin"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.légende.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelEditligne.ResumeLayout(False)
        Me.PanelEditligne.PerformLayout()
        CType(Me.Pub_Demo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.accrotempo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.accrocherond, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.origine, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Dessin_image, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

#End Region

    Private Sub Dessin_image_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseDown
        Dim emplacement As Point
        Dim noligne As Short
        Dim xcoto, ycoto, dist As Single


        Try
            ' Any exception raised while taking focus is swallowed so that the click is still
            ' handled.
            Dessin_image.Focus()
        Catch ex As Exception

        End Try




        ' A press within 16 of PointEditOriginestart, as measured by distancepyta, opens the edit
        ' panel and ends the handler before any tool code runs.
        If distancepyta(PointEditOriginestart.X, PointEditOriginestart.Y, e.X, e.Y) < 16 Then          '*****demarrage prgrm
            PanelEditligne.Left = PointEditOriginestart.X
            PanelEditligne.Top = PointEditOriginestart.Y

            ' Only the right edge is clamped, so the panel is moved left until it fits inside
            ' Dessin_image.
            If PanelEditligne.Left + PanelEditligne.Width > Dessin_image.Width Then
                PanelEditligne.Left = Dessin_image.Width - PanelEditligne.Width
            End If

            PanelEditligne.Visible = True
            TextBoxOriginal.Text = RetrouverLigne(fr.progaffich.Text, tableaunoteprogramme(EntiteEdit))
            ' The editable box starts as a copy of the line found in the program text.
            TextBoxMod.Text = TextBoxOriginal.Text

            ' The snap position is set far outside the drawing.
            accrox = -10000
            accroy = -10000


            Exit Sub
        End If


        ' Converts pixels to drawing units and flips Y so that it grows upward. For example,
        ' origine.Left=100, e.X=300 and zoom=2 give 100, and origine.Top=400 with e.Y=250 gives
        ' 75.
        xcoto = Math.Round((e.X - origine.Left) / zoom, 4)
        ycoto = Math.Round((origine.Top - e.Y) / zoom, 4)
        '--------gestion des différents outils au premier clic------------------------------------------------

        emplacement.X = e.X
        emplacement.Y = e.Y


        If e.Button = MouseButtons.Right Then

            ' Unrounded coordinates are passed here, and a result of -1 is treated as no dimension
            ' under the pointer.
            dist = cotaselect((e.X - origine.Left) / zoom, (origine.Top - e.Y) / zoom)
            If dist <> -1 And outil = 38 Then  'menu contextuel  cotation fonctionnelle pointeur sur cote
                cote_select = CShort(dist)
                Contextcotation.Show(Dessin_image, emplacement)
            Else
                ' The visibility of each optional item depends on the current tool and how far its
                ' clicks have progressed, and it is set just before the menu is shown.
                If outil = 1 And clickoutil = 1 Then
                    MenuItem5.Visible = True
                Else
                    MenuItem5.Visible = False
                End If

                If outil = 11 And clickoutil >= 2 Then 'polygone 
                    MenuItem9.Visible = True
                Else
                    MenuItem9.Visible = False
                End If
                If outil = 4 Then MenuItem10.Visible = True Else MenuItem10.Visible = False

                fonctionscontextuelle.Show(Dessin_image, emplacement)
            End If


        Else

            ' The bounds test is strict, so a press inside the snap marker uses the stored snap
            ' point instead of the rounded pointer position.
            If e.X > accrocherond.Left And e.X < accrocherond.Left + accrocherond.Width And e.Y > accrocherond.Top And e.Y < accrocherond.Top + accrocherond.Height Then
                xcoto = accrox
                ycoto = accroy

            End If
            Select Case outil

                Case 0
                    ' Clears the temporary snap offsets and records the first point.
                    tempoaccrox = 0
                    tempoaccroy = 0
                    XYCORDO(0, 1) = xcoto
                    XYCORDO(0, 2) = ycoto
                    clickoutil = 1
                Case 110    'affichage d'une  origine demarrage prog
                    ' The offset from the origin is kept in screen pixels, not divided by zoom.
                    déplax = e.X - origine.Left
                    déplay = origine.Top - e.Y
                    clickoutil = 1


                Case 100 'deplacement zoom
                    déplax = e.X   'point référence de la souris pour le déplacement ecran
                    ' déplay is reused here to hold the zoom in force before the move, not a Y
                    ' position.
                    déplay = zoom   'point the reference du zoom avant déplacement
                    clickoutil = 1

                Case 101                            'zoomnormal
                    ' Recomputes from the mouse, which discards any snap substitution made above.
                    ' CInt rounds these values to whole drawing units before zoom_normal receives
                    ' them.
                    xcoto = Math.Round((e.X - origine.Left) / zoom, 4)
                    ycoto = Math.Round((origine.Top - e.Y) / zoom, 4)
                    outilast = outil  'memorisation du dernier outil pour le re lancer apres ajustement du zoom
                    as_zoom.zoom_normal(New Point(CInt(xcoto), CInt(ycoto)), Me)
                    clickoutil = 0

                Case 9  'choix cercle texte entitée

                    dist = -1
                    ' A press that lands on no entity leaves the selection state unchanged.
                    dist = survole_entitée((e.X - origine.Left) / zoom, ((origine.Top - e.Y) / zoom))
                    If dist = -1 Then Exit Sub
                    deselectionne()


                    ' Two different entities must be picked, each marked with colour 3. Once
                    ' clickoutil reaches 2 no case matches, so later presses only call
                    ' deselectionne until something else resets clickoutil.
                    Select Case clickoutil
                        Case 0
                            XYCORDO(0, 1) = dist
                            clickoutil = 1
                            tableaudessin(9, dist) = 3 ' couleurentité
                        Case 1
                            ' Picking the first entity again is ignored.
                            If dist = XYCORDO(0, 1) Then Exit Sub
                            clickoutil = 2
                            XYCORDO(0, 2) = dist
                            tableaudessin(9, dist) = 3 'couleurentité
                            Rayon_automatique()


                    End Select



                Case 10 'bouton chanfrein automatique
                    dist = -1
                    ' Uses the same two-entity selection as the radius tool, but finishes with
                    ' chanfrein_automatique.
                    dist = survole_entitée((e.X - origine.Left) / zoom, ((origine.Top - e.Y) / zoom))
                    If dist = -1 Then Exit Sub
                    deselectionne()
                    Select Case clickoutil

                        Case 0
                            XYCORDO(0, 1) = dist
                            clickoutil = 1
                            tableaudessin(9, dist) = 3 ' couleurentité
                        Case 1
                            If dist = XYCORDO(0, 1) Then Exit Sub
                            clickoutil = 2
                            XYCORDO(0, 2) = dist
                            tableaudessin(9, dist) = 3 'couleurentité
                            chanfrein_automatique()

                    End Select


                Case 40 'cotation simplifiée
                    enregistrecotation(6, "")

                Case 38 ' cotation fonctionelle

                    ' Nothing happens while tableaudessin(1, 0) is zero.
                    If tableaudessin(1, 0) <> 0 Then

                        noligne = -1


                        noligne = survole_entitée((e.X - origine.Left) / zoom, ((origine.Top - e.Y) / zoom))


                        ' Each press fills slot clickoutil of cotfonc with a type code in cotn.
                        ' The snap point gives 1, an entity under the pointer gives 2 with its
                        ' index stored, and an empty spot gives 3 with raw coordinates. The snap
                        ' point takes priority over the entity.
                        If e.X > accrocherond.Left And e.X < accrocherond.Left + accrocherond.Width And e.Y > accrocherond.Top And e.Y < accrocherond.Top + accrocherond.Height Then
                            cotfonc(clickoutil, 1) = accrox
                            cotfonc(clickoutil, 2) = accroy
                            cotn(clickoutil) = 1
                            clickoutil += 1
                        ElseIf noligne <> -1 Then
                            cotfonc(clickoutil, 1) = noligne
                            cotn(clickoutil) = 2
                            tableaudessin(9, noligne) = 4 ' changement couleur entité
                            clickoutil += 1

                        Else
                            ' Only a free point triggers every dimension generator.
                            cotfonc(clickoutil, 1) = (e.X - origine.Left) / zoom
                            cotfonc(clickoutil, 2) = (origine.Top - e.Y) / zoom
                            cotn(clickoutil) = 3
                            clickoutil += 1
                            '=========================generer cotation onglet  2 points======================================
                            génèrecotation2points()
                            génèrecotation_ent()
                            génèrecotation2pointsent_lignecercle()
                            génèrecotation2pointsent_pointligne()
                            génèrecotation2pointsent_pointcercle()
                            génèrecotationangle()
                        End If
                        '=======================================================================
                        If clickoutil = 4 Or cotn(0) = 3 Then 'déselectionne couleur entite
                            clickoutil = 0
                            cotn(0) = 0
                            cotn(1) = 0
                            cotn(2) = 0
                            cotn(3) = 0
                            deselectionne()

                            texteprovisoire(0) = "0"
                            texteprovisoire(1) = "0"
                            texteprovisoire(2) = "0"
                            texteprovisoire(3) = "0"
                            texteprovisoire(4) = "0"
                            texteprovisoire(5) = "0"
                            texteprovisoire(6) = ""


                        End If

                    End If

                ' Four presses build the tapping. They record the first point, then the
                ' distancepyta value from that point, then the memfonction values, then the final
                ' point. After the fourth press all seven values go to génèretaraudage and the
                ' step count returns to 0.
                Case 11
                    Select Case clickoutil

                        Case 0
                            XYCORDO(0, 1) = xcoto
                            XYCORDO(0, 2) = ycoto
                            clickoutil = 1

                        Case 1
                            XYCORDO(1, 1) = distancepyta(XYCORDO(0, 1), XYCORDO(0, 2), xcoto, ycoto)
                            clickoutil = 2

                        Case 2
                            XYCORDO(2, 1) = memfonction(1)
                            XYCORDO(2, 2) = memfonction(2)
                            clickoutil = 3

                        Case 3

                            XYCORDO(3, 1) = xcoto
                            XYCORDO(3, 2) = ycoto
                            génèretaraudage(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(1, 1), XYCORDO(2, 1), XYCORDO(2, 2), XYCORDO(3, 1), XYCORDO(3, 2))
                            clickoutil = 0

                    End Select


                Case 39 ' point en cours
                    ' Stores the current point and flags it before fr.ajoutepoint is called.
                    point1c = 1
                    xtc = xcoto
                    ytc = ycoto
                    fr.ajoutepoint()
            End Select
        End If


    End Sub


End Class
End Namespace
