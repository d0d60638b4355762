' Handles mouse movement, mouse release and painting for the drawing surface Dessin_image, and
' converts between screen pixels and drawing coordinates through the shared fields origine and
' zoom. MouseMove updates the coordinate readout and snap state, reacts to tool changes through
' outilast, adjusts zoom or pan while a drag is active, and previews edits before asking for a
' repaint. Paint draws the layers in a fixed order, so later layers appear on top, then the
' message, the snap label and the help banner. MouseUp ends drags, and for tool 0 it commits a
' crossing selection. The edit handle position stored during Paint is read by the next MouseMove,
' so the two handlers share state through the form's fields.
Imports System.Drawing.Point
Imports System.Math
Imports System.Drawing.Printing

Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

    Private Sub Dessin_image_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseMove
        'pour éviter les problèmes de souris, on mat bien a jour sa position dans le pictureplan
        Me.eXY = New PointF(e.X, e.Y) 'prend les coordonnées de la souris

        ' The counter climbs by one per move event and stops at 4.
        If Me.départ < 4 Then Me.départ = Me.départ + 1 ' pour attendre le premier traitement
        'coordonné pour la souris , pour le calcul precitction , par rapport a la position de l'origine
        Dim Calcul_X As Single = (e.X - Me.origine.Left) / Me.zoom
        Dim Calcul_Y As Single = (Me.origine.Top - e.Y) / Me.zoom
        'coordonné pour le déplacement de la souris et echantillonage de la vitesse de la maccrox de déplacement
        Maccrox = Calcul_X
        Maccroy = Calcul_Y
        'coordonnées de l'origine
        MouseXY.X = ((Me.Dessin_image.Width / 2) - origine.Left) / zoom
        MouseXY.Y = (origine.Top - (Me.Dessin_image.Height / 2)) / zoom
        ' Affichage du deplacement 
        If alterMoveCursor Then

            Dim ModeLatheXY As Boolean = False
            ' For typecnc2 indexes 1 and 3, the axes are relabelled: the horizontal drawing axis
            ' is shown as Z and the vertical one as X.
            If fr.typecnc2.SelectedIndex = 1 Or fr.typecnc2.SelectedIndex = 3 Then
                ModeLatheXY = True
            End If

            Dim messou As String = " X" + CStr(Math.Round(Maccrox, 2)) + " Y" + CStr(Math.Round(Maccroy, 2))
            If ModeLatheXY = True Then
                messou = "X" + CStr(Math.Round(Maccroy, 2)) + " Z" + CStr(Math.Round(Maccrox, 2))
            End If
            ' When the cursor lies strictly inside the accrocherond box and a snap value exists
            ' (accrox is not -10000), the label shows the snapped point to 3 decimals instead of
            ' the raw cursor position to 2 decimals.
            If Me.eXY.X > Me.accrocherond.Left And Me.eXY.X < (Me.accrocherond.Left + Me.accrocherond.Width) And Me.eXY.Y > Me.accrocherond.Top And Me.eXY.Y < (Me.accrocherond.Top + Me.accrocherond.Height) Then

                If Me.accrox <> -10000 Then

                    messou = "X" + CStr(Math.Round(Me.accrox, 3)) + " Y" + CStr(Math.Round(Me.accroy, 3))
                    If ModeLatheXY = True Then
                        ' In the relabelled axis mode, the snapped vertical value is shown
                        ' doubled. A snapped accroy of 12.5 is displayed as X25.
                        messou = "X" + CStr(Math.Round(Me.accroy * 2, 3)) + " Z" + CStr(Math.Round(Me.accrox, 3))
                    End If
                End If
            End If
            FormG.CoordoXYlab.Text = " " + messou
            FormG.ToolBase.Refresh()
            Me.alterMoveCursor = False
        Else
            Me.alterMoveCursor = True
        End If

        If outil <> 101 Then

            If outil = 38 Then ' cercle entité

                ' A hovered entity becomes EntiteEdit only when its column 10 is 0. Otherwise
                ' EntiteEdit keeps its previous value.
                Dim EntiteScan As Integer = survole_entitée(Calcul_X, Calcul_Y)
                If EntiteScan <> -1 Then 'si la souris ne survol pas une entité ,sinon la precedente
                    If tableaudessin(10, EntiteScan) = 0 Then EntiteEdit = EntiteScan 'on verrouille l'entité à ne pas modifier
                End If
            End If

            'accroche sur le point origine start (verification pour les entité a deplacé)
            If distancepyta(Me.PointEditOriginestart.X, Me.PointEditOriginestart.Y, e.X, e.Y) < 16 Then

                ' The cursor is within 16 pixels of the edit handle computed in the last Paint.
                ' The snap values are set to the -10000 marker, and the handler returns before
                ' tool changes, drag handling and the repaint.
                Me.Dessin_image.Cursor = Cursors.Hand
                Me.accrox = -10000
                Me.accroy = -10000
                Exit Sub
            End If

            'remise des valeurs d'accrox
            accrocheligne(Calcul_X, Calcul_Y)

        End If

        ' Runs once per tool change. Tool 36 starts with clickoutil already at 1, and every tool
        ' except 9 and 40 hides the provisional dimension text before initialoutil runs.
        If outilast <> outil Then
            ' avant
            If outil = 36 Then
                clickoutil = 1
            End If
            If (outil <> 9 And outil <> 40) Then
                texteprovisoire(0) = 0 'permet de supprimer la renseigne cotatat position
            End If
            initialoutil()
            ' puis apres
            outilast = outil
        End If

        If outil = 110 And clickoutil = 0 Then
            Me.Dessin_image.Cursor = Cursors.Hand
        End If

        ' Each of these tools takes a cursor built from the handle of the matching control's
        ' cursor.
        If outil = 100 Then
            Me.Dessin_image.Cursor = New Cursor(fr.loupe.Cursor.Handle)
        End If
        If outil = 101 Then
            Me.Dessin_image.Cursor = New Cursor(fr.zoomplus.Cursor.Handle)
        End If
        If outil = 30 Then
            Me.Dessin_image.Cursor = New Cursor(fr.ajuste.Cursor.Handle)
        End If

        If outil = 100 And clickoutil = 1 Then
            Me.Dessin_image.Cursor = New Cursor(fr.loupe.Cursor.Handle)
            Dim ValueZoom As Single 'ajout le zoom à la valeur de la position de la souris avant l'execution (deplacement de la souris sur la ligne en bas 
            ' The zoom follows the horizontal drag distance at 60 pixels per unit, added to the
            ' value held in déplay. With e.X=220, déplax=100 and déplay=1.5, the zoom becomes 2 +
            ' 1.5 = 3.5. Any result below 0.1 is clamped to 0.1.
            ValueZoom = (e.X - Me.déplax) / 60.0!
            ValueZoom = Me.déplay + ValueZoom
            If ValueZoom < 0.1 Then
                Me.zoom = 0.1
            Else
                Me.zoom = ValueZoom
            End If
        End If

        ' deplacement de la feille
        If outil = 110 And clickoutil = 1 Then
            ' Panning moves the origin with the cursor. déplax and déplay hold the offset between
            ' the cursor and the origin, with opposite signs for the two axes.
            Cursor.Current = New Cursor(fr.movecur.Cursor.Handle)
            origine.Left = e.X - Me.déplax
            origine.Top = e.Y + Me.déplay
        End If

        If outil = 101 Then  'zoom par lasso
            ' Passing Single values to the Point constructor rounds the drawing coordinates to
            ' whole numbers.
            Effectue_zoom_normal(New Point(Calcul_X, Calcul_Y), Me)
        End If

        'renseigne cotation position
        If outil = 40 Then
            ' Feeds the cursor position into the provisional dimension text and raises its flag,
            ' so DessinCotation draws it at the cursor.
            texteprovisoire(1) = Calcul_X
            texteprovisoire(2) = Calcul_Y
            texteprovisoire(0) = 1
        End If

        ' line edit et point edit
        If (outil = 33 And clickoutil = 1) Or (outil = 34 And clickoutil = 1) Then
            ' on selectionne outil arc
            'on affiche la bonne onne de ligne en cour de trace
            dessinepb(Me.Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, Calcul_X * zoom, Calcul_Y * zoom, Calcul_X * zoom, Calcul_Y * zoom, 1, 6, Me.origine.Left, Me.origine.Top)
        End If

        ' The hovered entity gets state 4 in column 9. If nothing is hovered, everything is
        ' deselected. While a click is in progress, each dimensioning helper gets the current
        ' position.
        If outil = 38 Then ' cercle entité
            Dim EntiteScan As Short = survole_entitée(Calcul_X, Calcul_Y)
            If EntiteScan <> -1 Then 'si la souris ne survol pas une entité ,sinon la precedente
                tableaudessin(9, EntiteScan) = 4
            Else
                deselectionne()
            End If

            If clickoutil <> 0 Then
                cotationmove_ent(Calcul_X, Calcul_Y)
                cotationmove2_ent_lignecercle(Calcul_X, Calcul_Y)
                cotationmove2_ent_angle(Calcul_X, Calcul_Y)
                cotationmove2_ent_lignepoint(Calcul_X, Calcul_Y)
                cotationmove2_ent_cerclepoint(Calcul_X, Calcul_Y)
                cotationmove2p(Calcul_X, Calcul_Y)
            End If

            Me.Dessin_image.Cursor = New Cursor(fr.cotat.Cursor.Handle)
        End If

        ' While Timertraject is enabled, mouse moves don't force a repaint.
        If (Me.Timertraject.Enabled = False) Then Me.Dessin_image.Refresh()


    End Sub
    ''' <summary>
    ''' The drawing layers come in this order; each later layer is painted over the earlier ones.
    ''' Setting Stopdesin to 1 suppresses all painting, including the message and the help banner.
    ''' </summary>
    Private Sub Dessin_image_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Dessin_image.Paint

        If Stopdesin = 1 Then Exit Sub
        DessinBrut(e)
        DessinCotation(e)
        DESSINEtype(e.Graphics)
        dessine_fonction_imprime(e.Graphics)
        DESSINEtraject(e.Graphics)

        If FormG.MenuEditInPlace.Checked Then DESSINE_Edit_Ligne_Programme(e)


        If outil = 101 Then 'dessin du lasso
            dessine(e.Graphics, as_zoom.RectangleZoom.X * zoom, as_zoom.RectangleZoom.Y * zoom, (as_zoom.RectangleZoom.X + as_zoom.RectangleZoom.Width) * zoom, as_zoom.RectangleZoom.Y * zoom, 0, 0, 1, 23, Me.origine.Left, Me.origine.Top)
            dessine(e.Graphics, as_zoom.RectangleZoom.X * zoom, (as_zoom.RectangleZoom.Y + as_zoom.RectangleZoom.Height) * zoom, (as_zoom.RectangleZoom.X + as_zoom.RectangleZoom.Width) * zoom, (as_zoom.RectangleZoom.Y + as_zoom.RectangleZoom.Height) * zoom, 0, 0, 1, 23, Me.origine.Left, Me.origine.Top)
            dessine(e.Graphics, as_zoom.RectangleZoom.X * zoom, as_zoom.RectangleZoom.Y * zoom, as_zoom.RectangleZoom.X * zoom, (as_zoom.RectangleZoom.Y + as_zoom.RectangleZoom.Height) * zoom, 0, 0, 1, 23, Me.origine.Left, Me.origine.Top)
            dessine(e.Graphics, (as_zoom.RectangleZoom.X + as_zoom.RectangleZoom.Width) * zoom, as_zoom.RectangleZoom.Y * zoom, (as_zoom.RectangleZoom.X + as_zoom.RectangleZoom.Width) * zoom, (as_zoom.RectangleZoom.Y + as_zoom.RectangleZoom.Height) * zoom, 0, 0, 1, 23, Me.origine.Left, Me.origine.Top)

        End If


        If Messages IsNot Nothing Then
            Dim fontDrawString As Font = New Font(FontFamily.GenericSansSerif, 12, FontStyle.Regular, GraphicsUnit.Pixel)

            ' Mid from position 1 keeps the first 200 characters. A 250-character message
            ' becomes 200 characters.
            If Messages.Length > 200 Then Messages = Mid(Messages, 1, 200) 'verifie la taile max
            ' The truncation above writes back into Messages, so the stored message stays
            ' shortened after this paint.
            e.Graphics.DrawString(Messages, fontDrawString, Brushes.BlueViolet, 50, 10)
            fontDrawString.Dispose()

        End If

        Dim ModeLatheXY As Boolean = False
        ' Uses the same axis relabelling rule as MouseMove, including the doubled vertical value.
        If fr.typecnc2.SelectedIndex = 1 Or fr.typecnc2.SelectedIndex = 3 Then
            ModeLatheXY = True
        End If

        Dim recmouse As New Rectangle(0, Me.Dessin_image.Height - 77, 300, 55)
        Dim fontdraw As Font = New Font(FontFamily.GenericSansSerif, 14, FontStyle.Regular, GraphicsUnit.Pixel)

        If Me.accrox <> -10000 Then
            Dim messou As String = " X" + CStr(Math.Round(Me.accrox, 3)) + " Y" + CStr(Math.Round(Me.accroy, 3))
            If ModeLatheXY = True Then
                messou = " X" + CStr(Math.Round(Me.accroy * 2, 3)) + " Z" + CStr(Math.Round(Me.accrox, 3))
            End If
            ' The label sits in a box 15 pixels right of and 14 pixels above the snap marker, 100
            ' by 18 pixels, over a white fill with alpha 180 so the drawing shows through.
            Dim RectMouse As New Rectangle(Me.accrocherond.Left + 15, Me.accrocherond.Top - 14, 10 * 10, 18)
            Using BrushMouse As New SolidBrush(Color.FromArgb(180, Color.White))
                e.Graphics.FillRectangle(BrushMouse, RectMouse)
            End Using
            e.Graphics.DrawString(messou, fontdraw, Brushes.Black, RectMouse)
        End If
        fontdraw.Dispose()

        DrawHelpForDemo(e)
    End Sub
    Private Sub DrawHelpForDemo(e As System.Windows.Forms.PaintEventArgs)

        ' The banner appears only while TimerHelpMessage is stopped and evolutraject is 0. The
        ' image is loaded from disk on each paint and released afterwards.
        If TimerHelpMessage.Enabled = False AndAlso evolutraject = 0 Then
            Dim ConTent = New StringFormat()
            ConTent.Alignment = StringAlignment.Center
            ConTent.LineAlignment = StringAlignment.Center

            ' The banner sits 245 pixels above the form's bottom in demo mode and 284 pixels
            ' otherwise.
            Dim Recta As Point = New Point(0, Me.Height - 245)
            If MODE_DEMO = False Then Recta = New Point(0, Me.Height - 284)
            Dim ImageHelp As Image = System.Drawing.Image.FromFile(Application.StartupPath() & "/dataimg/HelpOne.png")

            Dim RectIma As New Rectangle
            RectIma.X = Recta.X
            RectIma.Y = Recta.Y
            RectIma.Width = ImageHelp.Width
            RectIma.Height = ImageHelp.Height
            e.Graphics.DrawImage(ImageHelp, RectIma)

            Dim MyRectangleF As New Rectangle
            ' The text area is inset 12 pixels from the image's left edge, and the text is centred
            ' inside it.
            MyRectangleF.X = Recta.X + 12
            MyRectangleF.Y = Recta.Y
            MyRectangleF.Width = ImageHelp.Width - 12
            MyRectangleF.Height = ImageHelp.Height

            Dim HelpSTR As String = HelpStart()
            Using HelpFont As New Font("Arial", 10, FontStyle.Regular)
                e.Graphics.DrawString(HelpSTR, HelpFont, Brushes.Black, MyRectangleF, ConTent)
            End Using
            ImageHelp.Dispose()
        End If
    End Sub
    Private Function HelpStart() As String

        ' English is the default. Only an exact match of LangageApplication against one of the
        ' four culture names replaces it.
        Dim HelpSTR As String = "To start the tracing and the simulation simply press the Green Button!"
        If LangageApplication = "fr-FR" Then
            HelpSTR = "Pour démarrer le tracage et la simulation appuyer simplement sur le Bouton vert !"
        End If
        If LangageApplication = "it-IT" Then
            HelpSTR = "Per avviare l'analisi e la simulazione è sufficiente premere il tasto verde!"
        End If
        If LangageApplication = "pt-BR" Then
            HelpSTR = "Para iniciar o rastreamento ea simulação Basta pressionar o botão verde!"
        End If
        If LangageApplication = "pl-PL" Then
            HelpSTR = "Aby rozpocząć śledzenie i symulacji, wystarczy nacisnąć zielony przycisk!"
        End If
        Return HelpSTR
    End Function
    Private Sub Dessin_image_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Dessin_image.MouseUp
        Dim Calcul_X As Single = ((e.X - Me.origine.Left) / Me.zoom)
        Dim Calcul_Y As Single = ((Me.origine.Top - e.Y) / Me.zoom)

        ' Tool 0 passes the press point stored in XYCORDO and the release point to survoleselect,
        ' then clears them. Tools 100 and 110 just end their drag. Any other tool leaves
        ' clickoutil unchanged.
        Select Case outil
            Case 0
                'on valide les selection des entity avec un traversage dans ce cas
                survoleselect(XYCORDO(0, 1), XYCORDO(0, 2), Calcul_X, Calcul_Y)
                XYCORDO(0, 1) = 0 'remise à zero sur le MouseUp
                XYCORDO(0, 2) = 0
                clickoutil = 0
            Case 100
                clickoutil = 0
            Case 110
                clickoutil = 0
        End Select
    End Sub
    ''' <summary>
    ''' Paints the rectangle spanned by the two corner points in pointFirst and pointSecond as a
    ''' grey fill with a purple dash-dot outline. It draws only when column 1 of entry 0 in
    ''' tableaudessin is non-zero.
    ''' </summary>
    Private Sub DessinBrut(e As PaintEventArgs)


        If tableaudessin(1, 0) <> 0 Then

            Dim RectangleBrut As New Rectangle(0, 0, 0, 0)
            Dim xyzBas As New Point3D(0, 0, 0)
            Dim xyzHaut As New Point3D(0, 0, 0)
            ' For typecnc2 index 1 only, the Z word maps to the horizontal axis and X to the
            ' vertical axis, and Z is not kept. An empty point string leaves that corner at 0.
            If fr.typecnc2.SelectedIndex = 1 Then

                If pointFirst <> "" Then
                    xyzBas.X = TrouveValFromPoint("Z", pointFirst)
                    xyzBas.Y = TrouveValFromPoint("X", pointFirst)
                End If
                If pointSecond <> "" Then
                    xyzHaut.X = TrouveValFromPoint("Z", pointSecond)
                    xyzHaut.Y = TrouveValFromPoint("X", pointSecond)
                End If
            Else
                If pointFirst <> "" Then
                    xyzBas.X = TrouveValFromPoint("X", pointFirst)
                    xyzBas.Y = TrouveValFromPoint("Y", pointFirst)
                    xyzBas.Z = TrouveValFromPoint("Z", pointFirst)
                End If
                If pointSecond <> "" Then
                    xyzHaut.X = TrouveValFromPoint("X", pointSecond)
                    xyzHaut.Y = TrouveValFromPoint("Y", pointSecond)
                    xyzHaut.Z = TrouveValFromPoint("Z", pointSecond)
                End If
            End If


            ' Takes the smaller X and the smaller Y, so corners given in either order give the
            ' same rectangle.
            Dim xyzActual As New Point3D(xyzBas.X, xyzBas.Y, xyzBas.Z)
            If xyzHaut.X < xyzActual.X Then
                xyzActual.X = xyzHaut.X
            End If
            If xyzHaut.Y < xyzActual.Y Then
                xyzActual.Y = xyzHaut.Y
            End If
            ' Converts the lower-left corner to pixels. Because screen Y grows downward, the top
            ' edge is found by subtracting the height. For example, corners (0,0) and (50,20) with
            ' zoom 2 and origin (100,300) give X=100, Y=300-40=260, width 100 and height 40.
            Dim dimh As Integer = Me.origine.Left + (xyzActual.X * zoom)
            Dim dimV As Double = Me.origine.Top - (xyzActual.Y * zoom)
            ' The extents keep their fractional part. 10.6 stays 10.6.
            Dim distanceL As Double = xyzHaut.X - xyzBas.X
            Dim distanceH As Double = xyzHaut.Y - xyzBas.Y
            If distanceL < 0 Then
                distanceL = distanceL * -1
            End If
            If distanceH < 0 Then
                distanceH = distanceH * -1
            End If
            dimV = dimV - (distanceH * zoom)
            RectangleBrut.X = dimh
            RectangleBrut.Y = dimV
            RectangleBrut.Width = distanceL * zoom
            RectangleBrut.Height = distanceH * zoom

            Dim peDash As New Pen(Drawing.Color.Purple, 1)
            peDash.DashStyle = Drawing.Drawing2D.DashStyle.DashDot
            With e
                .Graphics.FillRectangle(Drawing.Brushes.Gainsboro, RectangleBrut)
                .Graphics.DrawRectangle(peDash, RectangleBrut)
            End With
            peDash.Dispose()
        End If


    End Sub
    ''' <summary>
    ''' Returns the number that follows the address letter ref in a line of text.
    ''' </summary>
    Function TrouveValFromPoint(ref As String, ligneActual As String) As Double
        ' The text is uppercased but ref is not, so ref must be uppercase to match.
        ligneActual = ligneActual.ToUpper 'passage en majuscule
        ' The loop stops one position before the end, so the added space lets the last real
        ' character be read.
        ligneActual = ligneActual & " "

        Dim startTrouve As Integer = 1
        Dim readVa As Integer
        Dim readVar As String = ""
        ' Scans with 1-based Mid positions. Once ref is found, the following characters that are
        ' digits, '-', '.' or ',' are collected until any other character ends the scan.
        While startTrouve < ligneActual.Length

            'on écrit la variable tant que variable pas egal 1
            If readVa = 1 Then

                ' The letter that matched is not collected, because the flag is tested before it
                ' is set. Tracing "X12.5 Y3" with ref "X": X sets the flag, then "12.5" is
                ' collected and the space stops the scan.
                If (Mid(ligneActual, startTrouve, 1) = "-" Or Mid(ligneActual, startTrouve, 1) = "1" Or Mid(ligneActual, startTrouve, 1) = "2" Or Mid(ligneActual, startTrouve, 1) = "3" Or Mid(ligneActual, startTrouve, 1) = "4" Or Mid(ligneActual, startTrouve, 1) = "5" Or Mid(ligneActual, startTrouve, 1) = "6" Or Mid(ligneActual, startTrouve, 1) = "7" Or Mid(ligneActual, startTrouve, 1) = "8" Or Mid(ligneActual, startTrouve, 1) = "9" Or Mid(ligneActual, startTrouve, 1) = "0" Or Mid(ligneActual, startTrouve, 1) = "." Or Mid(ligneActual, startTrouve, 1) = ",") Then
                    readVar = readVar & Mid(ligneActual, startTrouve, 1)
                Else
                    Exit While
                End If
            End If

            'recupere la position de l'origine X,Y,Z si verifie
            If Mid(ligneActual, startTrouve, 1) = ref And ref.Length = 1 Then readVa = 1

            ' For a two-letter ref, the extra increment skips its second letter, so collection
            ' starts right after the pair.
            If Mid(ligneActual, startTrouve, 2) = ref And ref.Length = 2 Then
                readVa = 1
                startTrouve = startTrouve + 1
            End If

            startTrouve = startTrouve + 1
        End While

        ' If ref is never found, an empty string is passed to trouveval.
        Dim valeurX As Double = trouveval(readVar)
        Return valeurX
    End Function
    ''' <summary>
    ''' Draws each stored dimension text at its drawing position, size and angle, then the
    ''' provisional text being placed. On Error Resume Next lets any failing statement be skipped
    ''' while drawing continues.
    ''' </summary>
    Private Sub DessinCotation(e As PaintEventArgs)
        On Error Resume Next
        Dim cotationText As SolidBrush = New SolidBrush(Drawing.Color.Firebrick)
        Dim cotationTextEdit As SolidBrush = New SolidBrush(Drawing.Color.SlateBlue)

        Dim xyzeditor(7) As Double
        Dim tailcot As Single
        Dim e1 As Short

        Dim N As Short = 1
        Dim I As Short = 0
        ' Entries are read from index 0 until the first one whose type in fichiercotation is 0.
        ' Entries of type 255 are stepped over without drawing.
        While fichiercotation(1, e1) <> 0

            If N = 1 Then
                Dim DecalageX As Single = 0
                Dim DecalageY As Single = 0

                If fichiercotation(1, e1) <> 255 Then

                    ' Commas are turned into dots because Val reads only '.' as the decimal
                    ' separator. Without this, "12,5" would parse as 12.
                    textcotation(e1, 1) = Replace(textcotation(e1, 1), ",", ".")
                    xyzeditor(1) = Val(textcotation(e1, 1)) 'cotation position x
                    textcotation(e1, 2) = Replace(textcotation(e1, 2), ",", ".")
                    xyzeditor(2) = Val(textcotation(e1, 2)) 'cotation position y
                    textcotation(e1, 3) = Replace(textcotation(e1, 3), ",", ".")
                    ' The size is rounded to a whole number, then divided by 10 and scaled by zoom
                    ' in millimetres. A size of 35 becomes 3.5 mm at zoom 1.
                    tailcot = CInt(Val(textcotation(e1, 3))) 'cotation taille
                    textcotation(e1, 5) = Replace(textcotation(e1, 5), ",", ".")
                    xyzeditor(5) = Val(textcotation(e1, 5)) 'cotation angle
                    textcotation(e1, 7) = Replace(textcotation(e1, 7), ",", ".")
                    xyzeditor(7) = Val(textcotation(e1, 7)) 'cotation longueur editbox

                    ' For type 7, the position and size are divided by renvoieechelle(), and the
                    ' position is shifted by entries 5 and 6 of fichierimprime.
                    If fichiercotation(1, e1) = 7 Then
                        DecalageX = fichierimprime(5)
                        DecalageY = fichierimprime(6)

                        Dim PosiX As Single
                        PosiX = Val((xyzeditor(1) / renvoieechelle()) + DecalageX)
                        xyzeditor(1) = PosiX
                        Dim PosiY As Single
                        PosiY = Val((xyzeditor(2) / renvoieechelle()) + DecalageY)
                        xyzeditor(2) = PosiY

                        tailcot = tailcot / renvoieechelle()

                    End If


                    tailcot = (tailcot / 10) * zoom
                    Dim x1 As Single = Me.origine.Left
                    Dim y1 As Single = Me.origine.Top
                    Dim fontdraw As Font = New Font(textcotation(e1, 4), tailcot, FontStyle.Regular, GraphicsUnit.Millimeter)
                    With e
                        ' The transform moves to the text's pixel position and rotates by its
                        ' angle, so the text is drawn at 0,0. The rotation and translation are
                        ' then undone in reverse order, so later layers in this Graphics are not
                        ' affected.
                        .Graphics.TranslateTransform((xyzeditor(1) * zoom) + x1, y1 - ((xyzeditor(2) + I) * zoom))
                        .Graphics.RotateTransform(xyzeditor(5))
                        .Graphics.DrawString(textcotation(e1, 6), fontdraw, cotationText, 0, 0)
                        .Graphics.RotateTransform(-xyzeditor(5))
                        .Graphics.TranslateTransform(-((xyzeditor(1) * zoom) + Me.origine.Left), -(Me.origine.Top - ((xyzeditor(2) + I) * zoom)))
                    End With
                    fontdraw.Dispose()
                End If

                'renvoie la position de la cotation
                Dim positionCotation(3) As Single
                positionCotation(2) = xyzeditor(1)
                positionCotation(3) = xyzeditor(2)
                Dim waRay As Single = tailcot / 2
                positionCotation(2) = positionCotation(2) + (waRay * Cos((((360 - xyzeditor(5))) - 90) * radians))
                positionCotation(3) = positionCotation(3) + (waRay * Sin((((360 - xyzeditor(5))) - 90) * radians))
                waRay = Len(textcotation(e1, 6)) * (tailcot / 3)
                positionCotation(0) = positionCotation(2) + (waRay * Cos(((360 - xyzeditor(5) - 0)) * radians))
                positionCotation(1) = positionCotation(3) + (waRay * Sin(((360 - xyzeditor(5) - 0)) * radians))
                'fin de recuperation de la position
            End If

            'fin de ce type de cotation
            e1 += 1
        End While


        ' The provisional text is drawn in a different colour from stored dimensions. MouseMove
        ' sets its flag and position for tool 40 and clears the flag on a tool change.
        If texteprovisoire(0) = 1 Then
            ' renseigne cotation position
            texteprovisoire(1) = Replace(texteprovisoire(1), ",", ".")
            xyzeditor(1) = Val(texteprovisoire(1)) 'cotation position x
            texteprovisoire(2) = Replace(texteprovisoire(2), ",", ".")
            xyzeditor(2) = Val(texteprovisoire(2)) 'cotation position y
            texteprovisoire(3) = Replace(texteprovisoire(3), ",", ".")
            tailcot = CInt(Val(texteprovisoire(3))) 'cotation taille
            texteprovisoire(4) = Replace(texteprovisoire(4), ",", ".")
            xyzeditor(4) = Val(texteprovisoire(4)) 'cotation police
            texteprovisoire(5) = Replace(texteprovisoire(5), ",", ".")
            xyzeditor(5) = Val(texteprovisoire(5)) 'cotation angle
            texteprovisoire(6) = Replace(texteprovisoire(6), ",", ".")
            xyzeditor(6) = Val(texteprovisoire(6)) 'cotation texte (non ici)
            texteprovisoire(7) = Replace(texteprovisoire(7), ",", ".")
            xyzeditor(7) = Val(texteprovisoire(7)) 'cotation longueur 

            Dim x1 As Single = Me.origine.Left
            Dim y1 As Single = Me.origine.Top
            Dim fontdraw As Font = New Font(texteprovisoire(4), (tailcot / 10) * zoom, FontStyle.Regular, GraphicsUnit.Millimeter)
            With e
                .Graphics.TranslateTransform((xyzeditor(1) * zoom) + x1, y1 - ((xyzeditor(2) + I) * zoom))
                .Graphics.RotateTransform(xyzeditor(5))
                .Graphics.DrawString(texteprovisoire(6), fontdraw, cotationTextEdit, 0, 0)
                .Graphics.RotateTransform(-xyzeditor(5))
                .Graphics.TranslateTransform(-((xyzeditor(1) * zoom) + Me.origine.Left), -(Me.origine.Top - ((xyzeditor(2) + I) * zoom)))
            End With
            fontdraw.Dispose()

        End If
        cotationText.Dispose()
        cotationTextEdit.Dispose()
    End Sub
    ' --------------------------------- Dessine Line Edit Editer --------------------------------------------
    Private Sub DESSINE_Edit_Ligne_Programme(e As PaintEventArgs)
        ' EntiteEdit set to -1 means no handle. Each pass recomputes PointEditOrigine and
        ' PointEditOriginestart from the current origin and zoom, and MouseMove hit-tests against
        ' them.
        If EntiteEdit <> -1 Then
            Select Case tableaudessin(1, EntiteEdit)
                Case 1
                    ' For type 1 entities, the anchor comes from columns 7 and 8.
                    PointEditOrigine.X = (Me.origine.Left + (tableaudessin(7, EntiteEdit) * Me.zoom))
                    PointEditOrigine.Y = (Me.origine.Top - (tableaudessin(8, EntiteEdit) * Me.zoom))
                    PointEditOriginestart.X = (Me.origine.Left + (tableaudessin(7, EntiteEdit) * Me.zoom))
                    PointEditOriginestart.Y = (Me.origine.Top - (tableaudessin(8, EntiteEdit) * Me.zoom))

                    Dim decaER As Boolean = False
                    ' The handle is offset from the anchor by 10*zoom in X when the rounded
                    ' columns 3 and 5 match, and by 10*zoom in Y when columns 4 and 6 match. When
                    ' neither matches, it moves 7*zoom in both.
                    If Math.Round(tableaudessin(3, EntiteEdit)) = Math.Round(tableaudessin(5, EntiteEdit)) Then
                        PointEditOriginestart.X = PointEditOriginestart.X + (10 * zoom)
                        decaER = True
                    End If
                    If Math.Round(tableaudessin(4, EntiteEdit)) = Math.Round(tableaudessin(6, EntiteEdit)) Then
                        PointEditOriginestart.Y = PointEditOriginestart.Y + (10 * zoom)
                        decaER = True
                    End If
                    If decaER = False Then
                        PointEditOriginestart.X = PointEditOriginestart.X + (7 * zoom)
                        PointEditOriginestart.Y = PointEditOriginestart.Y + (7 * zoom)
                    End If
                    e.Graphics.DrawLine(Pens.Chartreuse, PointEditOrigine.X, PointEditOrigine.Y, PointEditOriginestart.X, PointEditOriginestart.Y)
                    ' The image is drawn 8 pixels up and left of the handle point.
                    e.Graphics.DrawImage(ImgEdit, PointEditOriginestart.X - 8, PointEditOriginestart.Y - 8)
                Case 3
                    ' For type 3 entities, the handle sits on columns 3 and 4 with no offset and
                    ' no connecting line.
                    PointEditOrigine.X = (Me.origine.Left + (tableaudessin(3, EntiteEdit) * Me.zoom))
                    PointEditOrigine.Y = (Me.origine.Top - (tableaudessin(4, EntiteEdit) * Me.zoom))
                    PointEditOriginestart.X = (Me.origine.Left + (tableaudessin(3, EntiteEdit) * Me.zoom))
                    PointEditOriginestart.Y = (Me.origine.Top - (tableaudessin(4, EntiteEdit) * Me.zoom))
                    e.Graphics.DrawImage(ImgEdit, PointEditOriginestart.X - 8, PointEditOriginestart.Y - 8)
            End Select
        End If
    End Sub

End Class
End Namespace
