Imports System.Math
Namespace SIMUL_CNC
Partial Public Class Formdessin
    Inherits System.Windows.Forms.Form

#Region "tangente"

#End Region

#Region "taraudage"
    'retour de la fonction mrenvoie
#End Region

#Region "dessin"
    Friend Sub DESSINEtangent(ByVal e As Graphics)
        ' Draws four preview entries, indices 0 to 3, which must exist in both fichiertangent and
        ' tableaudessin.
        If outil = 52 And clickoutil = 3 Then
            Dim para As Short = 0
            dessine(e, fichiertangent(3, para) * zoom, fichiertangent(4, para) * zoom, fichiertangent(5, para) * zoom, tableaudessin(6, para) * zoom, tableaudessin(7, para) * zoom, tableaudessin(8, para) * zoom, 2, 7, origine.Left, origine.Top, "", 0)
            para = 1
            dessine(e, fichiertangent(3, para) * zoom, fichiertangent(4, para) * zoom, fichiertangent(5, para) * zoom, tableaudessin(6, para) * zoom, tableaudessin(7, para) * zoom, tableaudessin(8, para) * zoom, 2, 7, origine.Left, origine.Top, "", 0)
            para = 2
            dessine(e, fichiertangent(3, para) * zoom, fichiertangent(4, para) * zoom, fichiertangent(5, para) * zoom, tableaudessin(6, para) * zoom, tableaudessin(7, para) * zoom, tableaudessin(8, para) * zoom, 2, 7, origine.Left, origine.Top, "", 0)
            para = 3
            dessine(e, fichiertangent(3, para) * zoom, fichiertangent(4, para) * zoom, fichiertangent(5, para) * zoom, tableaudessin(6, para) * zoom, tableaudessin(7, para) * zoom, tableaudessin(8, para) * zoom, 2, 7, origine.Left, origine.Top, "", 0)
        End If
    End Sub

    Friend Sub intersectiondess(ByVal e As Graphics)
        Dim para As Short

        On Error GoTo l1
        'le tableau est dimensionné pour les intersections de l'actuel usinage
        'seuls les points d'intersection seront tracés

        While fichierintersec(3, para) <> 0
            ' A zero in row 3 ends the list and 255 marks an entry to skip. The array therefore
            ' needs a column with zero in row 3 after the last point.
            On Error GoTo l1
            If fichierintersec(3, para) <> 255 Then
                Dim valx As Single = fichierintersec(1, para) * zoom
                Dim valy As Single = fichierintersec(2, para) * zoom
                dessine(e, valx, valy, 2.5, 0, 0, 0, 2, 5, origine.Left, origine.Top, "", 0)
            End If
' An error on an entry is cleared and resumes here, and only moves on to the next index.
l2:
            On Error GoTo 0
            para += 1
        End While
        Exit Sub
l1:
        Resume l2
    End Sub

    Friend Sub DESSINEtaraudage(ByVal clickval As Short, ByVal x1 As Single, ByVal y1 As Single, ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)
        Dim valtext As String

        Dim sautligne As String = vbCrLf


        ' clickval 1 takes the size from m; clickvals 2 and 3 take it from XYCORDO(1, 1).
        If clickval = 1 Then

            mrenvoie(m)


            ' taraudval(0) * 2 is the full nominal diameter, so 3 becomes "ISO M 6".
            valtext = taraudval(0) * 2


            valtext = "ISO M " + valtext

            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, 2, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, 3, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, valtext)
        End If
        If clickval = 2 Then
            mrenvoie(XYCORDO(1, 1))
            valtext = taraudval(0) * 2
            valtext = "ISO M " + valtext
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, 2, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, 3, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, valtext)
        End If
        If clickval = 3 Then
            'pour ce cas il convient de dessiner le runard du taraud
            Dim point As CadPoint
            mrenvoie(XYCORDO(1, 1))
            valtext = taraudval(0) * 2
            valtext = "ISO M " + valtext
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, 2, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(0) * zoom, 0, 270, 0 * zoom, 3, 7, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, valtext)
            'récupère le point perpendiculaire selectionné
            Prenvoie(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(2, 1), XYCORDO(2, 2), XYCORDO(3, 1), XYCORDO(3, 2), point)
            ' point is both input and output. The ByVal X and Y are copied before po is written,
            ' so the perpendicular point is read intact.
            fixedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, point)
            'affiche la longueur sur la fixe
            Dim longueur As Single = droitelg(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y)
            valtext = longueur
            valtext = sautligne + " Profondeur de taraudage " + sautligne + valtext + " mn"
            dessinepb(Dessin_image, XYCORDO(0, 1) * zoom, XYCORDO(0, 2) * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, valtext)
            'à partir du point perpendiculaire on affiche les deux droites parrallèles
            Dim dl1, dl2 As New CadLine
            ' The thread limits lie taraudval(0) on each side of the axis running from XYCORDO(2)
            ' to point. The hole lines further down use taraudval(1) instead.
            parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), dl1)
            parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), dl2)
            'ces droites parralèles couverts par la demie du diametre du taraud
            dessinepb(Dessin_image, dl1.p1.x * zoom, dl1.p1.y * zoom, dl1.p2.x * zoom, dl1.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, dl2.p1.x * zoom, dl2.p1.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            'ce sont alors les limites du taraudage
            dessinepb(Dessin_image, dl2.p1.x * zoom, dl2.p1.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            'qui ajoute une limite haute à la ligne de taraudage
            dessinepb(Dessin_image, dl1.p2.x * zoom, dl1.p2.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            Dim nouveaupoint As CadPoint
            'on prolonge la ligne au point d'entrée de l'outil par la valeur plusprof
            Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, plusprofrenvoie(taraudval(0)), nouveaupoint)
            'reparrallelisel'ensemble pour faire l'affichage du trop mâche

            parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, taraudval(1), dl1)
            parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, taraudval(1), dl2)
            'ces droites parralèles couverts par la demie du diametre du trou
            dessinepb(Dessin_image, dl1.p1.x * zoom, dl1.p1.y * zoom, dl1.p2.x * zoom, dl1.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, dl2.p1.x * zoom, dl2.p1.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            'les parrallele 2
            dessinepb(Dessin_image, dl2.p1.x * zoom, dl2.p1.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            'qui ajoute une limite haute à la ligne de taraudage
            dessinepb(Dessin_image, dl1.p2.x * zoom, dl1.p2.y * zoom, dl2.p2.x * zoom, dl2.p2.y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            'on prolonge pour affichage le fond du trou
            Dim angle As Single = taraudval(1) / Tan(60 * radians)
            ' nouveaupoint is both input and output. Its X and Y are passed ByVal, so they are
            ' read before the tip point replaces it.
            Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, angle, nouveaupoint)
            dessinepb(Dessin_image, dl1.p2.x * zoom, dl1.p2.y * zoom, nouveaupoint.X * zoom, nouveaupoint.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
            dessinepb(Dessin_image, dl2.p2.x * zoom, dl2.p2.y * zoom, nouveaupoint.X * zoom, nouveaupoint.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
        End If

    End Sub
#End Region

#Region "mise au point du tableau"

    Friend Sub génèretaraudage(ByVal x1 As Single, ByVal y1 As Single, ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)
        'pour ce cas il convient de dessiner le runard du taraud
        '10 possibilités pour toutes ces droites et points
        Dim point As CadPoint

        ' The first index is the entity from 0 to 9. The second is the point or value row, and the
        ' third is 1 for X and 2 for Y. Entry 0 is the hole circle, entry 1 the tap-radius record
        ' with 0 and 270, and entries 2 to 9 are line segments. Values are kept in model units;
        ' only the dessinepb calls multiply by zoom.
        Dim ctapoint(9, 5, 2) As Single
        'le premier indice sera définit par le nombre de droites ou pt géné



        mrenvoie(XYCORDO(1, 1))

        dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, 2, 3, origine.Left, origine.Top, "")
        ctapoint(0, 0, 1) = x1
        ctapoint(0, 0, 2) = y1
        ctapoint(0, 1, 1) = taraudval(1)

        ctapoint(1, 0, 1) = x1
        ctapoint(1, 0, 2) = y1
        ctapoint(1, 1, 1) = taraudval(0)
        ctapoint(1, 1, 2) = 0
        ctapoint(1, 2, 1) = 270
        'récupère le point perpendiculaire selectionné
        Prenvoie(XYCORDO(0, 1), XYCORDO(0, 2), XYCORDO(2, 1), XYCORDO(2, 2), XYCORDO(3, 1), XYCORDO(3, 2), point)
        fixedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, point)

        'à partir du point perpendiculaire on affiche les deux droites parrallèles
        Dim dl1, dl2 As New CadLine
        parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), dl1)
        parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, taraudval(0), dl2)

        'ces droites parralèles couverts par la demie du diametre du taraud
        ctapoint(2, 0, 1) = dl1.p1.x
        ctapoint(2, 0, 2) = dl1.p1.y

        ctapoint(2, 1, 1) = dl1.p2.x
        ctapoint(2, 1, 2) = dl1.p2.y
        ctapoint(3, 0, 1) = dl2.p1.x
        ctapoint(3, 0, 2) = dl2.p1.y
        ctapoint(3, 1, 1) = dl2.p2.x
        ctapoint(3, 1, 2) = dl2.p2.y
        'ce sont alors les limites du taraudage

        'qui ajoute une limite haute à la ligne de taraudage
        ctapoint(4, 0, 1) = dl1.p2.x
        ctapoint(4, 0, 2) = dl1.p2.y
        ctapoint(4, 1, 1) = dl2.p2.x
        ctapoint(4, 1, 2) = dl2.p2.y

        Dim nouveaupoint As CadPoint
        'on prolonge la ligne au point d'entrée de l'outil par la valeur plusprof
        Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), point.X, point.Y, plusprofrenvoie(taraudval(0)), nouveaupoint)
        'reparrallelisel'ensemble pour faire l'affichage du trop mâche

        parrallèledroite1(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, taraudval(1), dl1)
        parrallèledroite2(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, taraudval(1), dl2)

        'ces droites parralèles couverts par la demie du diametre du trou
        ctapoint(5, 0, 1) = dl1.p1.x
        ctapoint(5, 0, 2) = dl1.p1.y
        ctapoint(5, 1, 1) = dl1.p2.x
        ctapoint(5, 1, 2) = dl1.p2.y
        ctapoint(6, 0, 1) = dl2.p1.x
        ctapoint(6, 0, 2) = dl2.p1.y
        ctapoint(6, 1, 1) = dl2.p2.x
        ctapoint(6, 1, 2) = dl2.p2.y
        'les parrallele 2

        'qui ajoute une limite haute à la ligne de taraudage
        ctapoint(7, 0, 1) = dl1.p2.x
        ctapoint(7, 0, 2) = dl1.p2.y
        ctapoint(7, 1, 1) = dl2.p2.x
        ctapoint(7, 1, 2) = dl2.p2.y

        'on prolonge pour affichage le fond du trou
        Dim angle As Single = taraudval(1) / Tan(60 * radians)
        Prolongedroite(XYCORDO(2, 1), XYCORDO(2, 2), nouveaupoint.X, nouveaupoint.Y, angle, nouveaupoint)
        'dessine l'angle pointu du taraud

        ctapoint(8, 0, 1) = dl1.p2.x
        ctapoint(8, 0, 2) = dl1.p2.y
        ctapoint(8, 1, 1) = nouveaupoint.X
        ctapoint(8, 1, 2) = nouveaupoint.Y
        ctapoint(9, 0, 1) = dl2.p2.x
        ctapoint(9, 0, 2) = dl2.p2.y
        ctapoint(9, 1, 1) = nouveaupoint.X
        ctapoint(9, 1, 2) = nouveaupoint.Y

        Dim para As Short

        ' This loop overwrites XYCORDO, which until now held the picked points, so every
        ' calculation that reads them has to come before it.
        While para < 10
            If para = 0 Or para = 1 Then
                XYCORDO(0, 1) = ctapoint(para, 0, 1)
                XYCORDO(0, 2) = ctapoint(para, 0, 2)
                XYCORDO(1, 1) = ctapoint(para, 1, 1)
                If para = 0 Then
                    enregistre_type(2, Color.Black, 0, 0)
                End If
                If para = 1 Then
                    ' For the tap record the angle slots get 0.01 and 270.01 here rather than
                    ' being read from ctapoint.
                    XYCORDO(1, 2) = 0.01
                    XYCORDO(2, 1) = 270.01
                    enregistre_type(3, Color.Black, 0, 0)
                End If
            Else
                XYCORDO(0, 1) = ctapoint(para, 0, 1)
                XYCORDO(0, 2) = ctapoint(para, 0, 2)
                XYCORDO(1, 1) = ctapoint(para, 1, 1)
                XYCORDO(1, 2) = ctapoint(para, 1, 2)
                enregistre_type(1, Color.Black, 0, 0)
            End If
            para += 1
        End While

    End Sub

    ''' <summary>
    ''' Records only the hole circle and the tap record, entries 0 and 1. It reads no perpendicular
    ''' or depth points from XYCORDO(2) and XYCORDO(3).
    ''' </summary>
    Friend Sub génèretaraudageseul(ByVal x1 As Single, ByVal y1 As Single, ByVal m As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)
        'on supprime au dernier moment la fixe, les parrallèles, les infos sur le dessin
        'pour ce cas il convient de dessiner le runard du taraud
        '10 possibilités pour toutes ces droites et points

        Dim ctapoint(9, 5, 2) As Single
        'le premier indice sera définit par le nombre de droites ou pt géné

        mrenvoie(XYCORDO(1, 1))

        dessinepb(Dessin_image, x1 * zoom, y1 * zoom, taraudval(1) * zoom, 0 * zoom, 0 * zoom, 0 * zoom, 2, 3, origine.Left, origine.Top, "")


        ctapoint(0, 0, 1) = x1
        ctapoint(0, 0, 2) = y1
        ctapoint(0, 1, 1) = taraudval(1)

        ctapoint(1, 0, 1) = x1
        ctapoint(1, 0, 2) = y1
        ctapoint(1, 1, 1) = taraudval(0)
        ctapoint(1, 1, 2) = 0
        ctapoint(1, 2, 1) = 270


        Dim para As Short

        While para < 10
            'Pour l'instant seules deux droites sont générées lors du taraudage
            If para = 0 Or para = 1 Then
                XYCORDO(0, 1) = ctapoint(para, 0, 1)
                XYCORDO(0, 2) = ctapoint(para, 0, 2)
                XYCORDO(1, 1) = ctapoint(para, 1, 1)
                If para = 0 Then
                    enregistre_type(2, Color.Black, 0, 0)
                End If
                If para = 1 Then
                    XYCORDO(1, 2) = 0.01
                    XYCORDO(2, 1) = 270.01
                    enregistre_type(3, Color.Black, 0, 0)
                End If

            End If
            para += 1
        End While

    End Sub

#End Region

#Region "programme de récupération du meilleur lot de taraud"

    ''' <summary>
    ''' Maps a size to a pair in taraudval. Index 0 is half the tap diameter and index 1 half the
    ''' tapping hole. m is doubled first. Select Case takes the first matching range, so a value on
    ''' a shared bound goes to the lower row. For example m = 3 gives 6, which matches 5 To 6, so
    ''' taraudval(0) = 3 and the label reads ISO M 6. taraudval must already hold two elements.
    ''' </summary>
    Private Sub mrenvoie(ByVal m As Single)
        m *= 2
        Select Case m
            Case 0 To 3
                taraudval(0) = 1.5
                taraudval(1) = 1.25
            Case 3 To 4
                taraudval(0) = 2
                taraudval(1) = 1.65
            Case 4 To 5
                taraudval(0) = 2.5
                taraudval(1) = 2.1
            Case 5 To 6
                taraudval(0) = 3
                taraudval(1) = 2.5
            Case 6 To 8
                taraudval(0) = 4
                taraudval(1) = 3.375
            Case 8 To 10
                taraudval(0) = 5
                taraudval(1) = 4.25
            Case 10 To 12
                taraudval(0) = 6
                taraudval(1) = 5.125
            Case 12 To 14
                taraudval(0) = 7
                taraudval(1) = 6
            Case 14 To 16
                taraudval(0) = 8
                taraudval(1) = 7
            Case 16 To 18
                taraudval(0) = 9
                taraudval(1) = 7.75
            Case 18 To 20
                taraudval(0) = 10
                taraudval(1) = 8.75
            Case 20 To 22
                taraudval(0) = 11
                taraudval(1) = 9.75
            Case 22 To 27
                taraudval(0) = 12
                taraudval(1) = 10.5
            Case 27 To 30
                taraudval(0) = 13.5
                taraudval(1) = 12
            Case Is >= 30
                taraudval(0) = 15
                taraudval(1) = 13.25
            ' Anything not matched above, negative sizes included, gets the smallest pair.
            Case Else
                taraudval(0) = 1.5
                taraudval(1) = 1.25

        End Select
    End Sub

#End Region

#Region "programme analytique récupérant un point perpendiculaire"


    ''' <summary>
    ''' Returns in po the perpendicular point from x3,y3 onto the line through x1,y1 and x2,y2. A
    ''' vertical line gives (x1, y3) and a horizontal one gives (x3, y2). If both tests hold, the
    ''' horizontal case wins because it runs last.
    ''' </summary>
    Private Sub Prenvoie(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByRef po As CadPoint)

        Dim [type] As Short
        'test pour savoir si la droite est fixe ou mobile
        If x1 = x2 Then
            'droite parall à ligne fixe
            po.X = x1
            po.Y = y3
            [type] = 1
        End If
        If y1 = y2 Then
            'droite parall à ligne fixe
            po.X = x3
            po.Y = y2
            [type] = 1
        End If
        If [type] = 0 Then
            'récupère en deax passe les équations des deux droites   
            Dim pog1 As New CadPoint
            Dim dl1 As New CadLine
            With pog1
                .X = x3
                .Y = y3
            End With
            With dl1.p1
                .X = x1
                .Y = y1
            End With
            With dl1.p2
                .X = x2
                .Y = y2
            End With
            Dim x, y, a1, b1 As Single
            x = droiteperpen(dl1, pog1, 1)
            y = droiteperpen(dl1, pog1, 2)
            a1 = TROUVEAB(x1, y1, x2, y2, 1)
            b1 = TROUVEAB(x1, y1, x2, y2, 2)
            'détermine le point d'intersection renvoyé 

            po.X = TROUVECOORXYINTER(x, y, a1, b1, 2)
            po.Y = TROUVECOORXYINTER(x, y, a1, b1, 1)
        End If

    End Sub

#End Region

#Region "prolonge une droite d'un certain nombre de mm"
    ''' <summary>
    ''' po lies lg from x2,y2, opposite to the angle distancerayon returns for these points. An lg
    ''' of 0 returns x2,y2 unchanged.
    ''' </summary>
    Private Sub Prolongedroite(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef po As CadPoint)
        'prolonge d'une lg la ligne x2 y2 cette fonction est appelée pour tracées les droites parralèles
        Dim xa As Single
        Dim ya As Single
        Dim angle As Single
        Dim lgdr As Short = 0
        angle = distancerayon(x1, y1, x2, y2, lgdr)
        'détermine la direction négative de x1y1 vers x2y2            
        lg *= -1
        xa = x2 + lg * Cos(angle)
        ya = y2 + lg * Sin(angle)
        po.X = xa
        po.Y = ya

    End Sub
#End Region

#Region "ajoute en fixant une droite d'un certain nombre de mm"

    ''' <summary>
    ''' The distance is truncated to whole units before use, so 12.9 becomes 12. lg is a Short, so a
    ''' distance of 32768 or more overflows.
    ''' </summary>
    Private Sub fixedroite(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByRef po As CadPoint)
        Dim xa As Single
        Dim ya As Single
        Dim angle As Single
        Dim lgdr As Short = 0
        angle = distancerayon(x1, y1, x2, y2, lgdr)
        angle = 360 * radians + angle
        Dim lg As Short = Fix(distancepyta(x1, y1, x2, y2))
        lg *= -1
        xa = x1 + lg * Cos(angle)
        ya = y1 + lg * Sin(angle)
        po.X = xa
        po.Y = ya


    End Sub
#End Region
#Region "Indique la longueur entre deux points"
    ''' <summary>
    ''' Length is truncated toward zero into a Short, so the displayed tapping depth is in whole
    ''' units: 12.9 shows as 12. Lengths of 32768 or more overflow.
    ''' </summary>
    Private Function droitelg(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single) As Short
        Dim lg As Short = Fix(distancepyta(x1, y1, x2, y2))

        Return lg
    End Function
#End Region

#Region "renvoie plusprof"
    ''' <summary>
    ''' Returns the extra hole depth for a half tap diameter l, which is doubled before matching.
    ''' The first match wins, so l = 3 gives 6 and the result is 2, not 4. Unlisted sizes return
    ''' Nothing, which becomes 0 when passed as a Single length, so the hole gets no extra depth.
    ''' </summary>
    Private Function plusprofrenvoie(ByVal l As Single) As Object
        Dim lg As Single
        lg = l * 2
        Select Case lg
            Case 3 To 4
                plusprofrenvoie = 1.5
            Case 5 To 6
                plusprofrenvoie = 2
            Case 6 To 8
                plusprofrenvoie = 4
            Case 10 To 12
                plusprofrenvoie = 7
            Case 12 To 14
                plusprofrenvoie = 8
            Case 16 To 18
                plusprofrenvoie = 9
            Case 20 To 22
                plusprofrenvoie = 10
            Case 24 To 27, 30
                plusprofrenvoie = 11
            Case Else
                plusprofrenvoie = Nothing
        End Select

    End Function
#End Region

#Region "droite parallèle et écart de valeur lg"
    ''' <summary>
    ''' Builds the segment offset by lg on one side of X1y1–x2y2. Both end angles are taken from the
    ''' midpoint, so they point in opposite directions. The first end therefore turns by -90° and
    ''' the second by +90°, which puts both offset points on the same side. parrallèledroite2 swaps
    ''' the turns to reach the other side.
    ''' </summary>
    Private Sub parrallèledroite1(ByVal X1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef dl As CadLine)
        'récupère le milieu de la droite
        'avant de trouver la perpendiculaire
        Dim milx, mily As Single
        milx = (X1 + x2) / 2
        mily = (y1 + y2) / 2
        Dim p1, p2 As CadPoint
        trouvepointparrallèle1(X1, y1, distancerayon(milx, mily, X1, y1, 0), lg, p1)
        trouvepointparrallèle2(x2, y2, distancerayon(milx, mily, x2, y2, 0), lg, p2)
        dl.p1 = p1
        dl.p2 = p2

    End Sub

    Private Sub parrallèledroite2(ByVal X1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal lg As Single, ByRef dl As CadLine)
        Dim milx, mily As Single
        milx = (X1 + x2) / 2
        mily = (y1 + y2) / 2
        Dim p1, p2 As CadPoint
        trouvepointparrallèle2(X1, y1, distancerayon(milx, mily, X1, y1, 0), lg, p1)
        trouvepointparrallèle1(x2, y2, distancerayon(milx, mily, x2, y2, 0), lg, p2)
        dl.p1 = p1
        dl.p2 = p2

    End Sub

    Private Sub trouvepointparrallèle1(ByVal X1 As Single, ByVal y1 As Single, ByVal angle As Single, ByVal lg As Single, ByRef dl As CadPoint)
        'ce sous programme calcule le point parralèlle à x1y1
        'distant de lg 
        Dim angl As Single = 90
        angl *= radians
        angle = angle - angl
        dl.X = X1 + lg * Cos(angle)
        dl.Y = y1 + lg * Sin(angle)
    End Sub
    Private Sub trouvepointparrallèle2(ByVal X1 As Single, ByVal y1 As Single, ByVal angle As Single, ByVal lg As Single, ByRef dl As CadPoint)
        Dim angl As Single = 90
        angl *= radians
        angle = angle + angl

        dl.X = X1 + lg * Cos(angle)
        dl.Y = y1 + lg * Sin(angle)

    End Sub

#End Region


#Region "Dessine parrallèle lorsque le bouton droit est pressé"
    Private Sub DESSINEparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single)

        'tout d'abord on récupère le point perpendiculaire
        'puis à partir de ce point perpendiculaire un angle est créé qui part de ce point
        Dim point, pointp As CadPoint
        Dim dl As New CadLine
        Prenvoie(x1, y1, x2, y2, x3, y3, point)
        ' The offset is rounded to 2 decimals and then truncated, so the preview moves in whole
        ' units. 7.996 rounds to 8.00 and stays 8, while 7.994 becomes 7.
        Dim distance As Single = Fix(Math.Round(distancepyta(point.X, point.Y, x3, y3), 2))
        Dim angle As Single = distancerayon(x3, y3, point.X, point.Y, 0)
        angle *= degrées
        ' Snaps the direction to 5° steps toward zero. 47.3° gives Fix(9.46) = 9, so 45°; −47.3°
        ' gives −45°.
        angle = Fix(angle / 5)
        angle *= 5
        angle *= radians
        pointp.X = point.X + distance * Cos(angle)
        pointp.Y = point.Y + distance * Sin(angle)
        Dim valtext As String = distance
        valtext = "écart : " + valtext
        parral_ligne(x1, y1, x2, y2, pointp.X, pointp.Y, dl)
        'on dessine les parrallèles
        dessinepb(Dessin_image, dl.p1.X * zoom, dl.p1.Y * zoom, dl.p2.X * zoom, dl.p2.Y * zoom, 0, 0, 1, 3, origine.Left, origine.Top, "")
        'on dessine l'écart à la souris
        dessinepb(Dessin_image, x3 * zoom, y3 * zoom, 0, 0, 0, 0, 4, 3, origine.Left, origine.Top, valtext)

    End Sub
#End Region
#Region "Renvoie parrallèle de type ligne"
    Private Sub renvoieparrallèle(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal x3 As Single, ByVal y3 As Single, ByRef dl As CadLine, Optional ByVal roundval As Short = 0)

        'tout d'abord on récupère le point perpendiculaire
        'puis à partir de ce point perpendiculaire un angle est créé qui part de ce point
        Dim ligne As New CadLine
        Dim point As CadPoint
        Dim distance As Single

        If roundval = 1 Then
            Prenvoie(x1, y1, x2, y2, x3, y3, point)
            distance = Fix(Math.Round(distancepyta(point.X, point.Y, x3, y3), 2))
            Dim angle As Single = distancerayon(x3, y3, point.X, point.Y, 0)
            angle *= degrées
            angle = Fix(angle / 5)
            angle *= 5
            angle *= radians
            Dim pointp As CadPoint
            pointp.X = point.X + distance * Cos(angle)
            pointp.Y = point.Y + distance * Sin(angle)
            x3 = pointp.X
            y3 = pointp.Y
        Else
            distance = Math.Round(distancepyta(point.X, point.Y, x3, y3), 2)
        End If
        Dim valtext As String = distance
        valtext = "écart : " + valtext
        parral_ligne(x1, y1, x2, y2, x3, y3, ligne)
        dl.p1.X = ligne.p1.X
        dl.p1.Y = ligne.p1.Y
        dl.p2.X = ligne.p2.X
        dl.p2.Y = ligne.p2.Y

    End Sub

#End Region

End Class
End Namespace
