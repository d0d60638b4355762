' Keeps the drawing's shared entity table tableaudessin up to date: it snaps the end of a line
' being drawn, deletes entities by selection or by layer, and finds and records crossings between
' line entities. Every scan starts at slot 0 and stops at the first slot whose type row (row 1) is
' 0. Deleted slots are therefore marked 255 rather than 0, so later entries stay reachable.
' recherche_intersections loads two lines into fichierfonction and calls ajusterentite, which
' computes the crossing, tests it against both segments and passes accepted points to
' enregistre_intersections. The load handler sets the form's defaults, and appliqueavance turns a
' speed setting into the trajectory timer interval.
#Region "Imports"

Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Font
Imports System




#End Region

Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "fonctions"

    ''' <summary>
    ''' Snaps D1.p2 by projecting it onto horizontal and vertical lines through the endpoints of
    ''' every line entity (type 1). The nearest projection, measured from D1.p2, goes into
    ''' tempoaccrox/tempoaccroy, and the endpoint that produced it goes into
    ''' droiteaccrox/droiteaccroy. These fields keep the nearest candidate even when it is too far
    ''' to be shown.
    ''' </summary>
    Private Function approxipoint(ByVal D1 As CadLine) As CadPoint
        Dim pointapp, pointi As CadPoint
        Dim droite As CadLine
        Dim precis As Single = Single.MaxValue
        Dim compt As Short

        ' Any runtime error in the body moves on to the next statement instead of leaving the
        ' function.
        On Error Resume Next

        ' Returns with no snap unless slot 0 holds an entity.
        If tableaudessin(1, 0) = 0 Then
            Exit Function
        End If


        ' Slots with type 255 (deleted) or other types keep the loop going, but only type 1 is
        ' handled by the Select Case.
        While tableaudessin(1, compt) <> 0

            Select Case tableaudessin(1, compt)

                Case 1

                    ' Rows 3–4 hold the entity's start point and rows 5–6 its end point. Each
                    ' endpoint is tested twice: once against a vertical line and once against a
                    ' horizontal line.
                    pointi.X = tableaudessin(3, compt)
                    pointi.Y = tableaudessin(4, compt)


                    droite.p1.X = pointi.X : droite.p1.Y = pointi.Y
                    ' The second point is offset by 100 only so that the two points define a
                    ' vertical line through the endpoint. The horizontal case below offsets X
                    ' instead.
                    droite.p2.X = pointi.X : droite.p2.Y = pointi.Y + 100

                    ' Writes the crossing of D1 with the reference line into pointapp.
                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, droite.p1.X, droite.p1.Y, droite.p2.X, _
                                        droite.p2.Y, pointapp)

                    Dim prece As Single
                    ' Fix after Round keeps whole units only: a distance of 3.87 becomes 3 and 0.7
                    ' becomes 0.
                    prece = Fix(Round(distancepyta(D1.p2.X, D1.p2.Y, pointapp.X, pointapp.Y), 2))

                    ' precis starts at Single.MaxValue, so the first candidate is always taken.
                    ' After that, only a smaller distance replaces it.
                    If prece < precis Then
                        precis = prece
                        ' The snap point and its source endpoint are stored together, so they
                        ' always describe the same candidate.
                        tempoaccrox = pointapp.X : tempoaccroy = pointapp.Y
                        droiteaccrox = pointi.X : droiteaccroy = pointi.Y

                    End If

                    droite.p1.X = pointi.X : droite.p1.Y = pointi.Y
                    droite.p2.X = pointi.X + 100 : droite.p2.Y = pointi.Y

                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, droite.p1.X, droite.p1.Y, droite.p2.X, _
                                           droite.p2.Y, pointapp)


                    prece = Fix(Round(distancepyta(D1.p2.X, D1.p2.Y, pointapp.X, pointapp.Y), 2))

                    If prece < precis Then
                        precis = prece
                        tempoaccrox = pointapp.X : tempoaccroy = pointapp.Y
                        droiteaccrox = pointi.X : droiteaccroy = pointi.Y


                    End If

                    ' The same two tests are repeated for the end point in rows 5–6.
                    pointi.X = tableaudessin(5, compt)
                    pointi.Y = tableaudessin(6, compt)

                    droite.p1.X = pointi.X : droite.p1.Y = pointi.Y
                    droite.p2.X = pointi.X : droite.p2.Y = pointi.Y + 100

                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, droite.p1.X, droite.p1.Y, droite.p2.X, _
                                            droite.p2.Y, pointapp)


                    prece = Fix(Round(distancepyta(D1.p2.X, D1.p2.Y, pointapp.X, pointapp.Y), 2))

                    If prece < precis Then
                        precis = prece
                        tempoaccrox = pointapp.X : tempoaccroy = pointapp.Y
                        droiteaccrox = pointi.X : droiteaccroy = pointi.Y


                    End If


                    droite.p1.X = pointi.X : droite.p1.Y = pointi.Y
                    droite.p2.X = pointi.X + 100 : droite.p2.Y = pointi.Y


                    intersectionrenvoie(D1.p1.X, D1.p1.Y, D1.p2.X, D1.p2.Y, droite.p1.X, droite.p1.Y, droite.p2.X, _
                                        droite.p2.Y, pointapp)

                    prece = Fix(Round(distancepyta(D1.p2.X, D1.p2.Y, pointapp.X, pointapp.Y), 2))

                    If prece < precis Then
                        precis = prece
                        tempoaccrox = pointapp.X : tempoaccroy = pointapp.Y
                        droiteaccrox = pointi.X : droiteaccroy = pointi.Y

                    End If


            End Select

            compt = compt + 1

        End While

        ' Only a truncated distance of 0 to 3 moves the marker. For example, 3.87 becomes 3 and
        ' passes, while 3.999 rounds to 4.00 and does not.
        If precis < 4 Then

            Dim ppx, ppy As Single
            ppx = Round(tempoaccrox, 2)
            ppy = Round(tempoaccroy, 2)
            ' Converts drawing units to screen pixels and centres the marker on the point. The Y
            ' axis is flipped: with zoom 5, a point at y = 10 sits 50 pixels above origine.Top.
            accrotempo.Left = ppx * zoom + origine.Left - accrotempo.Width / 2
            accrotempo.Top = origine.Top - ppy * zoom - accrotempo.Height / 2

        End If

    End Function


#End Region

    Private Sub Formdessin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' This interval is replaced by appliqueavance below, which sets a value for every Short
        ' input.
        If FormG.vitesseIntervale <> 0 Then
            Timertraject.Interval = FormG.vitesseIntervale
        Else
            Timertraject.Interval = 40
        End If

        ' The pencil image is loaded from the dataimg folder next to the executable.
        ImgEdit = Image.FromFile(Application.StartupPath & "/dataimg/pencil.gif")

        pause = 0
        appliqueavance(fr.potentio)


        ' When langue is 1, the menu captions are switched to English. Otherwise the designer
        ' captions stay.
        If langue = 1 Then
            MenuItem11.Text = "Quotation"
            MenuItem1.Text = "Zoom wide"
            MenuItem12.Text = "Reading way"
            MenuItem13.Text = "Way speed X 3"
            MenuItem6.Text = "To move quotation"
            MenuItem7.Text = "To remove quotation"

        End If

        accrox = -10000
        accroy = -10000
        ' Drawing coordinates are multiplied by zoom when converted to screen pixels, as in
        ' approxipoint.
        zoom = 5

        texteprovisoire(0) = 0

        texteprovisoire(1) = 2 'type cote

        texteprovisoire(2) = 2 'calque
        texteprovisoire(3) = 10 ' taille
        texteprovisoire(4) = "arial black" 'police
        texteprovisoire(5) = 0 'gras
        texteprovisoire(6) = "texte" 'texte provisoire à remplacer avant enregistrement
        texteprovisoire(7) = 0 'RVB

        départ = 1

        fichierimprime(5) = -30
        fichierimprime(6) = 96

        ' The scrollbars start at the current origin, so scrolling begins from the present view.
        HScrollBar1.Value = origine.Left
        VScrollBar1.Value = origine.Top

        outil = 38
        ' Val gives 0 for text that does not start with a number. longueurcotvar is a third of
        ' this value, for example 12 gives 4.
        coteta = Val(fr.CSI.Text)
        anglecotvar = 30
        longueurcotvar = coteta / 3

    End Sub

    ''' <summary>
    ''' Maps the speed setting f to the trajectory timer interval in milliseconds: higher f means
    ''' shorter ticks and faster playback. Values come in pairs, for example 8 or 9 gives 80 ms,
    ''' which is about 12 ticks per second. Every Short value falls in one case, since negatives
    ''' give 240 and 30 or more gives 1.
    ''' </summary>
    Public Sub appliqueavance(ByVal f As Short)
        Select Case f
            Case Is < 0
                Timertraject.Interval = 240
            Case 0, 1
                Timertraject.Interval = 210
            Case 2, 3
                Timertraject.Interval = 160
            Case 4, 5
                Timertraject.Interval = 140
            Case 6, 7
                Timertraject.Interval = 100
            Case 8, 9
                Timertraject.Interval = 80
            Case 10, 11
                Timertraject.Interval = 70
            Case 12, 13
                Timertraject.Interval = 60
            Case 14, 15
                Timertraject.Interval = 50
            Case 16, 17
                Timertraject.Interval = 40
            Case 18, 19
                Timertraject.Interval = 30
            Case 20, 21
                Timertraject.Interval = 20
            Case 22, 23
                Timertraject.Interval = 15
            Case 24, 25
                Timertraject.Interval = 12
            Case 26, 27
                Timertraject.Interval = 10
            Case 28, 29
                Timertraject.Interval = 3
            Case Is >= 30
                Timertraject.Interval = 1
        End Select
    End Sub

    ''' <summary>
    ''' Clears the selection flag (row 9) of every entity up to the first empty slot, then repaints
    ''' so the highlight disappears.
    ''' </summary>
    Public Sub deselectionne()

        Dim i As Short

        While tableaudessin(1, i)
            tableaudessin(9, i) = 0
            i = i + 1
        End While

        Dessin_image.Refresh()
    End Sub

    ''' <summary>
    ''' Deletes every entity whose selection flag (row 9) is 1.
    ''' </summary>
    Public Sub Supprimer()
        Dim i As Short

        While tableaudessin(1, i)
            ' si selec
            If tableaudessin(9, i) = 1 Then
                ' Type 255 keeps the slot non-zero, so this loop and the other scans go on past
                ' it. Setting 0 here would end every later scan at this slot.
                tableaudessin(1, i) = 255
                tableaudessin(2, i) = 0
                tableaudessin(3, i) = 0
                tableaudessin(4, i) = 0
                tableaudessin(5, i) = 0
                tableaudessin(6, i) = 0
                tableaudessin(7, i) = 0
                tableaudessin(8, i) = 0
                tableaudessin(9, i) = 0

                ' The entity's recorded intersections are removed through supprimerintersect,
                ' using the same slot index.
                supprimerintersect(i)
            End If
            i = i + 1
        End While
        i = 0
    End Sub

    ''' <summary>
    ''' Deletes every drawing entity and every dimension whose layer (row 2) equals l, then
    ''' repaints.
    ''' </summary>
    Friend Sub Supprimercalque(ByVal l As Single)

        Dim i As Short

        While tableaudessin(1, i)
            ' si selec
            If tableaudessin(2, i) = l Then
                tableaudessin(1, i) = 255
                tableaudessin(2, i) = 0
                tableaudessin(3, i) = 0
                tableaudessin(4, i) = 0
                tableaudessin(5, i) = 0
                tableaudessin(6, i) = 0
                tableaudessin(7, i) = 0
                tableaudessin(8, i) = 0
                tableaudessin(9, i) = 0

                supprimerintersect(i)
            End If
            i = i + 1
        End While
        ' i must go back to 0 because the dimension loop below scans fichiercotation from its
        ' first slot.
        i = 0

        While fichiercotation(1, i)
            ' si selec
            If fichiercotation(2, i) = l Then
                ' Dimensions use the same 255 marker as entities, so the scan of fichiercotation
                ' also continues past deleted slots.
                fichiercotation(1, i) = 255
                fichiercotation(2, i) = 0
                fichiercotation(3, i) = 0
                fichiercotation(4, i) = 0
                fichiercotation(5, i) = 0
                fichiercotation(6, i) = 0
                fichiercotation(7, i) = 0
                fichiercotation(8, i) = 0
                fichiercotation(9, i) = 0
                fichiercotation(10, i) = 0
                fichiercotation(11, i) = 0
                textcotation(i, 6) = ""
                ' Clears the dimension selection, which may have pointed at a dimension just
                ' deleted.
                cote_select = -1
            End If
            i = i + 1
        End While

        Dessin_image.Refresh()

    End Sub

    ''' <summary>
    ''' Pairs entity enttableau with every other line entity when enttableau is itself a line. Each
    ''' pair's coordinates, rounded to 3 decimals, go into fichierfonction: column 1 for enttableau
    ''' and column 2 for the other line. The slot indices go in row 10.
    ''' </summary>
    Private Sub recherche_intersections(ByRef enttableau As Short)

        Dim compteent As Short

        While tableaudessin(1, compteent)

            ' si ligne trouvée
            If tableaudessin(1, enttableau) = 1 And tableaudessin(1, compteent) = 1 And Not compteent = enttableau Then

                fichierfonction(3, 1) = Round(tableaudessin(3, enttableau), 3)
                fichierfonction(4, 1) = Round(tableaudessin(4, enttableau), 3)
                fichierfonction(5, 1) = Round(tableaudessin(5, enttableau), 3)
                fichierfonction(6, 1) = Round(tableaudessin(6, enttableau), 3)

                fichierfonction(10, 1) = enttableau

                fichierfonction(3, 2) = Round(tableaudessin(3, compteent), 3)
                fichierfonction(4, 2) = Round(tableaudessin(4, compteent), 3)
                fichierfonction(5, 2) = Round(tableaudessin(5, compteent), 3)
                fichierfonction(6, 2) = Round(tableaudessin(6, compteent), 3)

                fichierfonction(10, 2) = compteent

                ' ajusterentite reads only fichierfonction, so both columns must be filled before
                ' this call.
                ajusterentite()
            End If
            compteent = compteent + 1
        End While
    End Sub

    ' si ligne trouvée après avoir été enregistré

    Private Sub ajusterentite()

        ' Finds where the two lines in fichierfonction cross and records the point only if it lies
        ' inside both segments. etape records the case: 1 and 2 for a vertical line meeting a
        ' horizontal one, 3 and 4 for a vertical line meeting a sloped one, and 0 when neither
        ' line is vertical. The later blocks overwrite etape when more than one condition matches.
        Dim prevXIN As Single
        Dim prevYIN As Single
        Dim compt As Short

        On Error Resume Next

        Dim erreur As Short
        Dim etape As Short = 0
        Dim ab1, ab2, mv1, mv2 As Single

        If fichierfonction(3, 1) = fichierfonction(5, 1) Then
            If fichierfonction(4, 2) = fichierfonction(6, 2) Then
                prevYIN = fichierfonction(4, 2)
                prevXIN = fichierfonction(3, 1)
                etape = 1
            End If
        End If

        If fichierfonction(3, 2) = fichierfonction(5, 2) Then
            If fichierfonction(4, 1) = fichierfonction(6, 1) Then
                prevYIN = fichierfonction(4, 1)
                prevXIN = fichierfonction(3, 2)
                etape = 2
            End If
        End If


        If fichierfonction(3, 1) = fichierfonction(5, 1) Then
            If Not fichierfonction(4, 2) = fichierfonction(6, 2) Then

                mv1 = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 1)
                ab1 = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 2)

                prevYIN = fichierfonction(3, 1) * mv1 + ab1
                prevXIN = fichierfonction(3, 1)

                etape = 3
            End If
        End If


        If fichierfonction(3, 2) = fichierfonction(5, 2) Then
            If Not fichierfonction(4, 1) = fichierfonction(6, 1) Then

                mv2 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                ab2 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)

                prevYIN = fichierfonction(3, 2) * mv2 + ab2
                prevXIN = fichierfonction(3, 2)

                etape = 4
            End If
        End If

        If etape = 0 Then

            If Round(fichierfonction(4, 2), 3) = Round(fichierfonction(6, 2), 3) Then


                mv1 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                ab1 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)
                mv2 = 0
                ab2 = fichierfonction(6, 2)

                ' Option 1 of TROUVECOORXYINTER is stored as Y and option 2 as X.
                prevYIN = TROUVECOORXYINTER(mv1, ab1, mv2, ab2, 1)
                prevXIN = TROUVECOORXYINTER(mv1, ab1, mv2, ab2, 2)

            Else

                mv1 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 1)
                ab1 = TROUVEAB(fichierfonction(3, 1), fichierfonction(4, 1), fichierfonction(5, 1), fichierfonction(6, 1), 2)
                mv2 = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 1)
                ab2 = TROUVEAB(fichierfonction(3, 2), fichierfonction(4, 2), fichierfonction(5, 2), fichierfonction(6, 2), 2)

                prevYIN = TROUVECOORXYINTER(mv1, ab1, mv2, ab2, 1)
                prevXIN = TROUVECOORXYINTER(mv1, ab1, mv2, ab2, 2)

            End If
        End If

        If etape = 0 Then


            Dim yy, xx As Single
            ' Despite their names, xx holds the Y of the crossing and yy its X in the tests below.
            xx = prevYIN
            yy = prevXIN

            On Error GoTo L0
            ' erreur is the tolerance in drawing units for accepting the point as lying on a
            ' segment.
            erreur = 3

            Dim mvprovi As Double
            mvprovi = (fichierfonction(4, 1) - fichierfonction(6, 1)) / (fichierfonction(5, 1) - fichierfonction(3, 1))

            ' The two tests cover segments drawn left to right and right to left. Strict
            ' comparisons mean a crossing exactly at an endpoint X does not count.
            If Int((yy - fichierfonction(3, 1)) * mvprovi) < fichierfonction(4, 1) - xx + erreur _
                And Int((yy - fichierfonction(3, 1)) * mvprovi) > fichierfonction(4, 1) - xx - erreur _
                And yy < fichierfonction(5, 1) And yy > fichierfonction(3, 1) Then
                compt = 2
            End If

            If Int((yy - fichierfonction(3, 1)) * mvprovi) < fichierfonction(4, 1) - xx + erreur _
                And Int((yy - fichierfonction(3, 1)) * mvprovi) > fichierfonction(4, 1) - xx - erreur _
                And yy > fichierfonction(5, 1) And yy < fichierfonction(3, 1) Then
                compt = 2
            End If

' This point is also reached by falling through, so the vertical-segment test always runs. yy is
' rounded to 2 decimals but the endpoints are rounded to whole numbers. For example, endpoints
' with X 12.2 and 11.9 both round to 12 and match yy = 12.00, and then Y decides.
L0:
            If Round(yy, 2) = Round(fichierfonction(3, 1)) And Round(yy, 2) = Round(fichierfonction(5, 1)) Then


                If fichierfonction(4, 1) > fichierfonction(6, 1) Then
                    If xx < fichierfonction(4, 1) And xx > fichierfonction(6, 1) Then
                        compt = 2
                    End If
                Else
                    If xx > fichierfonction(4, 1) And xx < fichierfonction(6, 1) Then
                        compt = 2
                    End If
                End If


            End If


            On Error GoTo L1
            erreur = 3

            mvprovi = (fichierfonction(4, 2) - fichierfonction(6, 2)) / (fichierfonction(5, 2) - fichierfonction(3, 2))

            If Int((yy - fichierfonction(3, 2)) * mvprovi) < fichierfonction(4, 2) - xx + erreur _
                And Int((yy - fichierfonction(3, 2)) * mvprovi) > fichierfonction(4, 2) - xx - erreur _
                And yy < fichierfonction(5, 2) And yy > fichierfonction(3, 2) Then
                compt = compt + 1
            End If

            If Int((yy - fichierfonction(3, 2)) * mvprovi) < fichierfonction(4, 2) - xx + erreur _
                And Int((yy - fichierfonction(3, 2)) * mvprovi) > fichierfonction(4, 2) - xx - erreur _
                And yy > fichierfonction(5, 2) And yy < fichierfonction(3, 2) Then
                compt = compt + 1
            End If

L1:
            If Round(yy, 2) = Round(fichierfonction(3, 2)) And Round(yy, 2) = Round(fichierfonction(5, 2)) Then

                If fichierfonction(4, 2) > fichierfonction(6, 2) Then
                    If xx < fichierfonction(4, 2) And xx > fichierfonction(6, 2) Then
                        compt = compt + 1
                    End If
                Else
                    If xx > fichierfonction(4, 2) And xx < fichierfonction(6, 2) Then
                        compt = compt + 1
                    End If
                End If


            End If


        End If
        ' In VB, And binds tighter than Or, so each condition reads (A And B) Or (C And D),
        ' covering both drawing directions of a segment.
        If compt < 3 And etape = 1 Then
            If prevXIN > fichierfonction(3, 2) And prevXIN < fichierfonction(5, 2) Or _
                   prevXIN < fichierfonction(3, 2) And prevXIN > fichierfonction(5, 2) Then


                ' Strict bounds reject crossings at endpoints. For example, vertical x = 5 from y
                ' 0 to 10 and horizontal y = 10 give prevYIN = 10, which is not below 10, so
                ' nothing is recorded.
                If prevYIN > fichierfonction(4, 1) And prevYIN < fichierfonction(6, 1) Or _
                       prevYIN < fichierfonction(4, 1) And prevYIN > fichierfonction(6, 1) Then
                    compt = 3

                End If
            End If
        End If

        If compt < 3 And etape = 2 Then
            If prevXIN > fichierfonction(3, 1) And prevXIN < fichierfonction(5, 1) Or _
               prevXIN < fichierfonction(3, 1) And prevXIN > fichierfonction(5, 1) Then


                If prevYIN > fichierfonction(4, 2) And prevYIN < fichierfonction(6, 2) Or _
                       prevYIN < fichierfonction(4, 2) And prevYIN > fichierfonction(6, 2) Then
                    compt = 3

                End If
            End If

        End If

        If compt < 3 And etape = 4 Then
            If prevXIN > fichierfonction(3, 1) And prevXIN < fichierfonction(5, 1) Or _
               prevXIN < fichierfonction(3, 1) And prevXIN > fichierfonction(5, 1) Then


                If prevYIN > fichierfonction(4, 2) And prevYIN < fichierfonction(6, 2) Or _
                       prevYIN < fichierfonction(4, 2) And prevYIN > fichierfonction(6, 2) Then

                    If prevYIN > fichierfonction(4, 1) And prevYIN < fichierfonction(6, 1) Or _
                           prevYIN < fichierfonction(4, 1) And prevYIN > fichierfonction(6, 1) Then
                        compt = 3


                    End If
                End If
            End If
        End If


        If compt < 3 And etape = 3 Then
            If prevXIN > fichierfonction(3, 2) And prevXIN < fichierfonction(5, 2) Or _
                       prevXIN < fichierfonction(3, 2) And prevXIN > fichierfonction(5, 2) Then


                If prevYIN > fichierfonction(4, 1) And prevYIN < fichierfonction(6, 1) Or _
                       prevYIN < fichierfonction(4, 1) And prevYIN > fichierfonction(6, 1) Then


                    If prevYIN > fichierfonction(4, 2) And prevYIN < fichierfonction(6, 2) Or _
                           prevYIN < fichierfonction(4, 2) And prevYIN > fichierfonction(6, 2) Then
                        compt = 3


                    End If
                End If
            End If
        End If

        ' compt >= 3 is the only way a crossing is stored. It is reached by finding the point on
        ' both segments in case 0, or by passing the range checks in cases 1 to 4.
        If compt >= 3 Then
            enregistre_intersections(prevXIN, prevYIN, fichierfonction(10, 1), fichierfonction(10, 2))
        End If

    End Sub

    ''' <summary>
    ''' Adds one crossing to fichierintersec: X and Y in rows 1–2 rounded to 3 decimals, flag 1 in
    ''' row 3, and the two entity slot indices in rows 4–5.
    ''' </summary>
    Private Sub enregistre_intersections(ByRef IX As Single, ByRef IY As Single, ByRef repère As Single, ByRef repère2 As Single)

        Dim i As Short
        Dim enregistrement As Short = -1

        ' Scans to the first slot whose flag is 0 and remembers the last freed slot (255) on the
        ' way. For example, flags 1, 255, 1, 255, 0 give enregistrement = 3.
        While fichierintersec(3, i)
            If fichierintersec(3, i) = 255 Then enregistrement = i
            i = i + 1
        End While

        ' A freed slot is reused when one exists. Otherwise the record goes into the first empty
        ' slot, which extends the list.
        If enregistrement <> -1 Then i = enregistrement

        fichierintersec(1, i) = Round(IX, 3)
        fichierintersec(2, i) = Round(IY, 3)
        fichierintersec(3, i) = 1
        fichierintersec(4, i) = repère
        fichierintersec(5, i) = repère2

    End Sub


End Class
End Namespace
