Imports System.Drawing.Drawing2D

Namespace FAST_CNC_Milling
''' <summary>
''' All parse state lives in public fields, and each helper service is constructed with Me, so the
''' helpers can reach this shared state.
''' </summary>
Public Class CEngineMilling


    'Traitement de recherche d'erreur avec Engine remake complet
    Public Entitys As CEntityFs
    ''' <summary>
    ''' Position before the current line; handlers copy ThisPoint into it after emitting a move, so
    ''' each move entity runs from OldPoint to ThisPoint.
    ''' </summary>
    Public OldPoint As Point3D
    ''' <summary>
    ''' Position after the current line, filled by RecupVals from the line's coordinate words plus
    ''' offsets.
    ''' </summary>
    Public ThisPoint As Point3D
    Public DecalagePoint As Point3D
    ''' <summary>
    ''' Work origin taken from G55 to G59 lines and added to X, Y and Z read from later lines.
    ''' </summary>
    Public OriginePoint As Point3D
    ''' <summary>
    ''' Modal motion code G0, G1, G2 or G3. It stays empty until the first one is seen, and no move
    ''' is emitted while it is empty.
    ''' </summary>
    Public ActualInterpolation As String
    ''' <summary>
    ''' Cutter compensation G40, G41 or G42. Any value other than G40 makes the Genere_ samplers
    ''' offset the path by the tool size.
    ''' </summary>
    Public ActualDec As String
    ''' <summary>
    ''' G90 or G91. In G91 the coordinate readers add each value to OldPoint.
    ''' </summary>
    Public ActualPositionMode As String
    ''' <summary>
    ''' Plane code. G17 reads X/Y/Z directly, G18 swaps Y and Z, and G19 leaves ThisPoint unchanged
    ''' because neither reader runs.
    ''' </summary>
    Public ActualG17 As String = "G17"
    ''' <summary>
    ''' Last arc radius from an R word, used by the R form of TrouveArcEntity.
    ''' </summary>
    Public R As Single
    ''' <summary>
    ''' Last arc center from the I/J words; TrouveArcEntityIJ may rewrite it into absolute
    ''' coordinates.
    ''' </summary>
    Public IJ As PointF
    ''' <summary>
    ''' Drawing scale computed by TrouveLimite.
    ''' </summary>
    Public zoom As Single = 1


    Public FormPr As FormP
    Public origine As PointF
    ''' <summary>
    ''' TrajectNumLigne, Traject, TrajectZ, NumTool and TurnBroche are parallel arrays indexed by
    ''' TrajectInt. AddPointTraject stops filling them after index 20000, so only the first 20001
    ''' slots are used.
    ''' </summary>
    Public TrajectNumLigne(600000) As Integer
    Public Traject(100000) As PointF
    Public TrajectZ(100000) As Single
    ''' <summary>
    ''' Count of filled path slots. It is reset to 0 only in TrouveLimite, so the draw pass must run
    ''' before the target pass adds points.
    ''' </summary>
    Public TrajectInt As Integer 
    Public TrajectEvol As Integer = -1
    Public Vitesse As Integer = 1
    Public NumTool(100000) As Integer
    Public TurnBroche(100000) As String
    ''' <summary>
    ''' Spindle value copied into TurnBroche with each path point.
    ''' </summary>
    Public BrocheTurn As String
    ''' <summary>
    ''' Tool number taken from the T word on M6 lines. Tool size lookups for compensation and
    ''' drilling markers use it.
    ''' </summary>
    Public ToolActive As Integer
    'Dimension Ecran 
    Public E_Width As Integer = 800
    ''' <summary>
    ''' Bitmap size used by CreateProfil and the area Ajuste_Recadre fits the drawing into.
    ''' </summary>
    Public E_Height As Integer = 600

    ''' <summary>
    ''' Bounds filled by TrouveLimite. After that method the MinZ, MaxZ and G1_ values hold
    ''' magnitudes, and their sign is lost.
    ''' </summary>
    Public MinZ As Single = 0.0 
    Public MaxZ As Single = 0.0 
    Public MaxX As Single = 0.0 
    Public LargZ As Single = 0.0 
    Public G1_MinZ As Single = 0.0 
    Public G1_MaxZ As Single = 0.0 
    Public G1_MaxX As Single = 0.0 
    Public G1_LargZ As Single = 0.0 
    ''' <summary>
    ''' Signed copy of G1_MinZ, taken before TrouveLimite makes it positive.
    ''' </summary>
    Public Rect_Z As Single = 0.0 
    ''' <summary>
    ''' Block number of the line being processed; it is reset to 0 before every line.
    ''' </summary>
    Public ActualN As Integer = 0
    ''' <summary>
    ''' Active drilling cycle (G81 to G84). While it is set, positioning lines in the target pass
    ''' produce drill markers instead of moves.
    ''' </summary>
    Public ActualCycleG As String = ""

    Public SessionProg As CProgrammeSession
    Public FunctionTools As CFunctionTools
    Public FunctionGeo As CFunctionGeo

    Public ServiceDrawing As CDrawing
    Public ServiceDrawing3D As CDrawing3D
    Public ReadVariables As LectureVariables
    Public FormGeneral As FormP
    ''' <summary>
    ''' When False, Ajuste_Recadre projects everything with Z set to 0 to fit a flat view.
    ''' </summary>
    Public mode3D As Boolean
    ''' <summary>
    ''' Dialect guessed by TrouveLangArmoire: "NUM", "FANUC", "SIEMENS", "Philips 432" or "???".
    ''' Dialect-specific handling in RecupVals and TraiteTargetLine depends on it.
    ''' </summary>
    Public LangArmoire As String

    ''' <summary>
    ''' Rotation angle in degrees set by NUM ED words. Both 0 and 360 are treated as no rotation.
    ''' </summary>
    Public ED_ROT As Single = 0.0

    ''' <summary>
    ''' Previous line of the target pass. The FANUC G70 handling reads the drilling line and its L
    ''' word from here.
    ''' </summary>
    Public old_str_ligne As String
    Public work_str_ligne As String

    ''' <summary>
    ''' Origin table with rows 0 to 4 for G55 to G59 and columns X, Y, Z. Entries are used for any
    ''' axis a G55 to G59 line leaves out.
    ''' </summary>
    Friend G55G59(4, 2) As Single


    ''' <summary>
    ''' Only creates the offsets and helper services. The caller must still load the program and run
    ''' TrouveLangArmoire, TransposeToDraw and TransposeToTarget.
    ''' </summary>
    Sub New()
        DecalagePoint = New Point3D(0, 0, 0)
        OriginePoint = New Point3D(0, 0, 0)
        TrajectEvol = -1 
        ToolActive = 0
        SessionProg = New CProgrammeSession(Me)
        FunctionTools = New CFunctionTools(Me)
        FunctionGeo = New CFunctionGeo(Me)
        ServiceDrawing = New CDrawing(Me)
        ServiceDrawing3D = New CDrawing3D(Me)
        ReadVariables = New LectureVariables
    End Sub

    ''' <summary>
    ''' Runs the full pipeline. RangeProg must come first because TrouveLangArmoire (through
    ''' findExtraLanguage) scans the loaded lines. TransposeToDraw must come before
    ''' TransposeToTarget because it resets TrajectInt and creates the Entitys list that the target
    ''' pass appends to.
    ''' </summary>
    Sub New(ByVal SourceCNC As String, ByVal W As Integer, ByVal H As Integer, ByVal DecalageMandrin As Integer) 
        E_Width = W
        E_Height = H
        DecalagePoint = New Point3D(0, 0, 0)
        OriginePoint = New Point3D(0, 0, 0)
        TrajectEvol = -1 
        ToolActive = 0
        SessionProg = New CProgrammeSession(Me)
        FunctionTools = New CFunctionTools(Me)
        FunctionGeo = New CFunctionGeo(Me)
        ServiceDrawing = New CDrawing(Me)
        ServiceDrawing3D = New CDrawing3D(Me)
        ReadVariables = New LectureVariables
        SessionProg.RangeProg(SourceCNC)
        TrouveLangArmoire(SourceCNC)
        TransposeToDraw()
        TransposeToTarget()
    End Sub

    ''' <summary>
    ''' Pre-scans the program to size the view. MinZ/MaxZ track the smallest and largest X seen. The
    ''' G1_ bounds do the same only for non-rapid moves, with G1_MaxX taking the largest Y. Example:
    ''' X from -50 to 150 and MaxX 40 on an 800x600 screen give LargZ 200, zoom 800/200*0.7 = 2.8,
    ''' Largzoom 600/80*0.7 = 5.25 (so zoom stays 2.8), and origine.X = 50*2.8+100 = 240.
    ''' </summary>
    Public Sub TrouveLimite()
        Dim Indexerror As Integer
        Dim tmpLine As String
        TrajectInt = 0
        MinZ = 2000
        MaxZ = -2000
        MaxX = 0
        G1_MinZ = 2000
        G1_MaxZ = -2000
        G1_MaxX = 0
        ThisPoint = New Point3D(0, 0, 0)
        OldPoint = New Point3D(0, 0, 0)
        ' Stops at the first empty line, or after index 20001 because of the check at the bottom
        ' of the loop.
        While Not SessionProg.LigneCNC(Indexerror) = ""

            tmpLine = SessionProg.LigneCNC(Indexerror)

            ' The checks run in this order, so when a line holds several motion codes, G3 wins
            ' over G2, G2 over G0, and G0 over G1.
            If Not tmpLine.IndexOf("G1 ") = -1 Then ActualInterpolation = "G1"
            If Not tmpLine.IndexOf("G0 ") = -1 Then ActualInterpolation = "G0"
            If Not tmpLine.IndexOf("G2 ") = -1 Then ActualInterpolation = "G2"
            If Not tmpLine.IndexOf("G3 ") = -1 Then ActualInterpolation = "G3"

            If Not ActualInterpolation = "" Then

                If Not tmpLine.IndexOf("Y") = -1 Then
                    ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", SessionProg.LigneCNC(Indexerror))
                Else
                    ThisPoint.Y = OldPoint.X
                End If
                If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
                If ThisPoint.X > MaxZ Then MaxZ = ThisPoint.X

                If Not tmpLine.IndexOf("X") = -1 Then
                    ThisPoint.X = FunctionTools.TrouvevalLigne("X", SessionProg.LigneCNC(Indexerror))
                Else
                    ThisPoint.X = OldPoint.X
                End If


                If ThisPoint.X > MaxX Then MaxX = ThisPoint.X

                If Not ActualInterpolation = "G0" Then
                    If ThisPoint.X < G1_MinZ Then G1_MinZ = ThisPoint.X
                    If ThisPoint.X > G1_MaxZ Then G1_MaxZ = ThisPoint.X
                    If ThisPoint.Y > G1_MaxX Then G1_MaxX = ThisPoint.Y
                End If

            End If

            If Indexerror > 20000 Then Exit While
            Indexerror += 1
        End While
        Rect_Z = G1_MinZ
        ' Negative bounds are flipped so that LargZ and G1_LargZ below are the sum of the extents
        ' on both sides of zero.
        If G1_MinZ < 0 Then G1_MinZ *= -1
        If G1_MaxZ < 0 Then G1_MaxZ *= -1

        If MinZ < 0 Then MinZ *= -1
        If MaxZ < 0 Then MaxZ *= -1

        LargZ = MaxZ + MinZ
        G1_LargZ = G1_MaxZ + G1_MinZ
        zoom = E_Width / LargZ

        zoom *= 0.7

        Dim Largzoom As Single

        Largzoom = E_Height / (MaxX * 2)
        Largzoom *= 0.7


        ' Keeps the smaller of the two scales so the scan fits both across the width and within
        ' twice MaxX in height.
        If Largzoom < zoom Then zoom = Largzoom

        origine.X = MinZ * zoom + 100

    End Sub

    ''' <summary>
    ''' First pass. It resets bounds through TrouveLimite and replaces Entitys, then turns each line
    ''' into line and arc entities without path points (Target is False in the arc calls).
    ''' </summary>
    Public Sub TransposeToDraw()

        Dim i, EnableLigne As Integer
        Dim CurrentLigne As String
        EnableLigne = 0
        i = 0

        TrouveLimite()

        Entitys = New CEntityFs

        Dim nbloop As Integer = 1

        ED_ROT = 0
        DecalagePoint = New Point3D(0, 0, 0)

        ' Both points start at Z 50, so the first move comes down from that height.
        ThisPoint = New Point3D(0, 0, 50)
        OldPoint = New Point3D(0, 0, 50)
        ActualCycleG = ""
        ' Stops at the first blank line, at an M30/M2 end code, or once i reaches NbLigne.
        While Not SessionProg.LigneCNC(i).Trim = ""
            ActualN = 0

            CurrentLigne = SessionProg.LigneCNC(i)

            If Me.isEndLine(CurrentLigne) Then Exit While

            TraiteDrawLigne(CurrentLigne, i)


            ' Programs over 20000 lines are thinned after the first 31 lines, with a step of
            ' ModuleGlobal.maxEvol, or 2 above 100000 lines. Lines that are stepped over never
            ' reach RecupVals, so their modal codes and coordinates are not seen.
            If i > 30 And SessionProg.NbLigne > 20000 Then
                nbloop = ModuleGlobal.maxEvol
                If SessionProg.NbLigne > 100000 Then nbloop = 2
            End If

            i += nbloop

            ' Hands control to FormG.runAnim once every 101 processed lines.
            If EnableLigne > 100 Then
                ModuleGlobal.FormG.runAnim()

                EnableLigne = 0
            End If
            EnableLigne += 1
            If i >= SessionProg.NbLigne Then Exit Sub
        End While
    End Sub

    ''' <summary>
    ''' Draw-pass handling of one line. It updates modal state, follows M98 calls, tracks tool
    ''' changes, and adds a line or arc entity from OldPoint to ThisPoint.
    ''' </summary>
    Public Sub TraiteDrawLigne(ByVal StrLigne As String, ByVal IndexPts As Integer)

        RecupVals(StrLigne)
        Dim Ent0, Ent1 As CEntityF

        ' The block number comes from the N word, except on lines with G64 or G65.
        If StrLigne.IndexOf("G64 ") = -1 And StrLigne.IndexOf("G65 ") = -1 And Not StrLigne.IndexOf("N") = -1 Then
            ActualN = FunctionTools.TrouvevalLigne("N", StrLigne)
        End If

        ' M98 with a P word draws the called subprogram's lines in place through TraiteM98 with
        ' isDraw True. A nested call inside that subprogram recurses again.
        If Not StrLigne.IndexOf("M98 ") = -1 And Not StrLigne.IndexOf(" P") = -1 Then
            TraiteM98(StrLigne, True)
        End If

        If Not StrLigne.IndexOf("M6 ") = -1 Then
            ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
            ActualCycleG = ""
        End If

        If Not StrLigne.IndexOf("G80 ") = -1 Then ActualCycleG = ""


        If Not ActualInterpolation = "" Then 

            If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

            ' G0 and G1 become line entities. Rapids are tagged "G0" and colored blue, and
            ' Ajuste_Recadre uses that tag to leave them out of the screen fit.
            If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then
                Ent0 = New CEntityF(1)

                Ent0.X = OldPoint.X
                Ent0.Y = OldPoint.Y
                Ent0.Z = OldPoint.Z

                Ent0.X1 = ThisPoint.X
                Ent0.Y1 = ThisPoint.Y
                Ent0.Z1 = ThisPoint.Z
                Ent0.N = ActualN
                Ent0.T = ToolActive
                Ent0.Ligne = StrLigne

                If ActualInterpolation = "G0" Then
                    Ent0.G2G3 = "G0"
                    Ent0.ColorTrait = System.Drawing.Color.Blue
                End If
                

                Entitys.Add(Ent0)

            End If

            ' When a line holds both " R" and " I", the I/J form is used because it is checked
            ' second. When it holds neither, the bare arc entity created here is added with only
            ' Z, code, N, tool and text set.
            If ActualInterpolation = "G2" Or ActualInterpolation = "G3" Then

                Ent1 = New CEntityF(3)
                If Not StrLigne.IndexOf(" R") = -1 Then
                    Ent1 = TrouveArcEntity(R, ActualInterpolation, False, IndexPts)
                End If
                If Not StrLigne.IndexOf(" I") = -1 Then
                    Ent1 = TrouveArcEntityIJ(ActualInterpolation, False, IndexPts)
                End If

                If Not Ent1 Is Nothing Then
                    Ent1.Z = ThisPoint.Z
                    Ent1.G2G3 = ActualInterpolation.Trim.ToUpper
                    Ent1.N = ActualN
                    Ent1.T = ToolActive
                    Ent1.Ligne = StrLigne

                    Entitys.Add(Ent1)

                End If
            End If

            ' OldPoint advances even when no arc entity was produced, so the next move starts from
            ' this line's end point.
            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y
            OldPoint.Z = ThisPoint.Z


        End If

    End Sub


    ''' <summary>
    ''' Second pass. It replays the program from the start with fresh position, offset, rotation and
    ''' cycle state, producing path points, drilling markers, dialect cycles and rotated contours
    ''' into the existing Entitys.
    ''' </summary>
    Public Sub TransposeToTarget()

        Dim i, EnableLigne As Integer
        Dim CurrentLigne As String
        i = 0
        EnableLigne = 0
        ThisPoint = New Point3D(0, 0, 50)
        OldPoint = New Point3D(0, 0, 50)
        DecalagePoint = New Point3D(0, 0, 0)
        ED_ROT = 0
        ActualCycleG = ""

        ' Compensation starts at G40 for this pass, so a G41/G42 left over from the draw pass does
        ' not shift the first path points.
        ActualDec = "G40"

        While Not SessionProg.LigneCNC(i) = ""

            ActualN = 0
            CurrentLigne = SessionProg.LigneCNC(i)

            If Me.isEndLine(CurrentLigne) Then Exit While

            TraiteTargetLine(CurrentLigne, i)

            old_str_ligne = CurrentLigne
            

            If EnableLigne > 100 Then
                ModuleGlobal.FormG.runAnim()

                EnableLigne = 0
            End If
            EnableLigne += 1

            'pour éviter de faire moulte lignes en tt sur le m98
            If i > 30 And SessionProg.NbLigne > 20000 Then i += 5

            i += 1
        End While

    End Sub

    ''' <summary>
    ''' Target-pass handling of one line. The dialect cycles are checked first. An active or newly
    ''' defined drilling cycle then ends the line, and otherwise the move is sampled into the path.
    ''' </summary>
    Public Sub TraiteTargetLine(ByVal StrLigne As String, ByVal IndexPts As Integer)
        RecupVals(StrLigne)

        If LangArmoire = "NUM" Then
            ' A NUM G77 repeat is handled only when the line carries at least two N words, which
            ' supply the start and end labels.
            If Not StrLigne.IndexOf("G77 ") = -1 And InstanceCount(StrLigne, "N") > 1 Then
                TraiteG77(StrLigne)
            End If

        End If

        If Not StrLigne.IndexOf("M98 ") = -1 And Not StrLigne.IndexOf(" P") = -1 Then
            TraiteM98(StrLigne)
        End If

        If Not StrLigne.IndexOf("M6 ") = -1 Then
            ToolActive = FunctionTools.TrouvevalLigne("T", StrLigne)
            ' Setting "G80" here is not one of G81 to G84, so no drilling cycle stays active
            ' across a tool change.
            ActualCycleG = "G80"
        End If

        If LangArmoire = "NUM" Then


            ' Example match: "G45 X20 Y10 Z-5 EX40 EY20 EB5" has G45, X, Z and positive EX and EY,
            ' so it becomes a pocket outline through lireG45.
            If MasqueIsOk("G=45;X;Z;EX>0;EY>0", StrLigne) Then
                lireG45(StrLigne, IndexPts)
            End If
        End If

        If LangArmoire = "FANUC" Then

            ' The G70 bolt-hole circle is handled only when the previous line was a drilling
            ' cycle, because TraiteG70HoleCircle reads the L word of that previous line.
            If isFonctionPercage(old_str_ligne) Then

                If MasqueIsOk("G=70;I>0;J>0;L", StrLigne) Then
                    TraiteG70HoleCircle(StrLigne, IndexPts)
                End If

            End If
            If MasqueIsOk("G=12;I>0", StrLigne) Or MasqueIsOk("G=13;I>0", StrLigne) Then
                TraiteG12(StrLigne, IndexPts)
            End If

        End If


        If Not StrLigne.IndexOf("G80 ") = -1 Then ActualCycleG = ""


        If Not ActualInterpolation = "" Then


            If ThisPoint.X < MinZ Then MinZ = ThisPoint.X

            ' While a cycle from G81 to G84 is active, each line with a position only drops a
            ' drill marker at its XY, between the stored start and end Z. No line or arc is
            ' emitted for it.
            If ActualCycleG = "G81" Or ActualCycleG = "G82" Or ActualCycleG = "G83" Or ActualCycleG = "G84" Then
                Dim isPhilips432 As Boolean = False
                If LangArmoire = "Philips 432" Then

                    If MasqueIsOk("G=77;J>0;R>0", StrLigne) Then

                        Dim Vk, Vi As Single
                        Dim VR As Single
                        Dim TotPercage As Integer
                        VR = FunctionTools.TrouvevalLigne("R", StrLigne)
                        TotPercage = FunctionTools.TrouvevalLigne("J", StrLigne)
                        Vi = FunctionTools.TrouvevalLigne("I", StrLigne)
                        Vk = FunctionTools.TrouvevalLigne("K", StrLigne)

                        CreatePercageRotation(New PointF(ThisPoint.X, ThisPoint.Y), R, Vi, Vk, TotPercage)

                        ' Clearing the cycle after the pattern keeps later positioning lines from
                        ' adding single drill markers.
                        ActualCycleG = ""
                        isPhilips432 = True
                    End If
                End If

                If Not isPhilips432 Then


                    CreateTargetPercage(New Point3D(ThisPoint.X, ThisPoint.Y, G81_er_z), _
                                        New Point3D(ThisPoint.X, ThisPoint.Y, G81_end_z), IndexPts)
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                End If

                Exit Sub
            End If


            ' A drilling definition line stores its Z range for the following lines. ER gives the
            ' start Z and Z gives the end, and each defaults to the current Z when missing.
            If isFonctionPercage(StrLigne) Then
                G81_er_z = ThisPoint.Z
                If Not StrLigne.IndexOf("ER") = -1 Then
                    G81_er_z = FunctionTools.TrouvevalLigne("ER", StrLigne)
                End If
                G81_end_z = ThisPoint.Z
                If Not StrLigne.IndexOf("Z") = -1 Then
                    G81_end_z = FunctionTools.TrouvevalLigne("Z", StrLigne)
                End If

                If Not StrLigne.IndexOf("G81 ") = -1 Then ActualCycleG = "G81"
                If Not StrLigne.IndexOf("G82 ") = -1 Then ActualCycleG = "G82"
                If Not StrLigne.IndexOf("G83 ") = -1 Then ActualCycleG = "G83"
                If Not StrLigne.IndexOf("G84 ") = -1 Then ActualCycleG = "G84"

                ' For Philips 432 no marker is made here; that dialect's holes come from the G77
                ' pattern line instead.
                If Not LangArmoire = "Philips 432" Then
                    CreateTargetPercage(New Point3D(ThisPoint.X, ThisPoint.Y, G81_er_z), _
                                        New Point3D(ThisPoint.X, ThisPoint.Y, G81_end_z), IndexPts)
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y
                End If
                Exit Sub
            End If


            Dim Ent0, Ent1 As CEntityF
            If ActualInterpolation = "G0" Or ActualInterpolation = "G1" Then

                Ent0 = New CEntityF(1)

                Ent0.X = OldPoint.X
                Ent0.Y = OldPoint.Y
                Ent0.Z = OldPoint.Z

                Ent0.X1 = ThisPoint.X
                Ent0.Y1 = ThisPoint.Y
                Ent0.Z1 = ThisPoint.Z
                Ent0.N = ActualN
                Ent0.T = ToolActive
                Ent0.Ligne = StrLigne

                ' The sampling step depends on whether this line's text contains "G0 ". A modal
                ' rapid continued on a line without G0 is sampled with the 2-unit feed step.
                If StrLigne.IndexOf("G0 ") = -1 Then
                    Genere_Traject_Ligne(Ent0.X, Ent0.Y, Ent0.X1, Ent0.Y1, Ent0.Z, Ent0.Z1, IndexPts, False)
                Else
                    Genere_Traject_Ligne(Ent0.X, Ent0.Y, Ent0.X1, Ent0.Y1, Ent0.Z, Ent0.Z1, IndexPts, True)
                End If

                ' The line entity is added here only under an active rotation; unrotated contours
                ' come from the draw pass.
                If Not Ent0 Is Nothing And Not ED_ROT = 0 And Not ED_ROT = 360 Then

                    If ActualInterpolation = "G0" Then
                        Ent0.G2G3 = "G0"
                        Ent0.ColorTrait = System.Drawing.Color.Blue
                    End If

                    Ent0.Ligne = StrLigne

                    Entitys.Add(Ent0)
                End If

            End If

            ' With Target True, the arc builders also write the sampled arc into the path arrays.
            If ActualInterpolation = "G2" Or ActualInterpolation = "G3" Then
                Ent1 = New CEntityF(3)

                If Not StrLigne.IndexOf(" R") = -1 Then
                    Ent1 = TrouveArcEntity(R, ActualInterpolation, True, IndexPts)
                End If
                If Not StrLigne.IndexOf(" I") = -1 Then
                    Ent1 = TrouveArcEntityIJ(ActualInterpolation, True, IndexPts)
                End If

                If Not Ent1 Is Nothing And Not ED_ROT = 0 And Not ED_ROT = 360 Then

                    Ent1.Z = ThisPoint.Z
                    Ent1.G2G3 = ActualInterpolation.Trim.ToUpper
                    Ent1.T = ToolActive
                    Ent1.N = ActualN
                    Ent1.Ligne = StrLigne
                    Entitys.Add(Ent1)
                End If
            End If
            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y
            OldPoint.Z = ThisPoint.Z
        End If
    End Sub

    ''' <summary>
    ''' Updates modal state and ThisPoint from one line. It first handles variables, then modal
    ''' codes, then either a G52 offset or the line's coordinates, origin change, rotation and arc
    ''' words.
    ''' </summary>
    Private Sub RecupVals(ByVal StrLigne As String)
        Dim isOkToARC As Boolean

        ' Lines with # and = run through the variable script. Other # lines have values
        ' substituted in StrLigne, and because StrLigne is passed ByVal, only the rest of this
        ' method sees the substituted text.
        If Not StrLigne.IndexOf("#") = -1 Then
            If Not StrLigne.IndexOf("=") = -1 Then
                ReadVariables.ExecuteScript(StrLigne)
            Else
                StrLigne = ReadVariables.ReplaceByVal(StrLigne)
            End If
        End If


        ' Each code must be followed by a space in the line text. When several appear, the later
        ' check wins.
        If Not StrLigne.IndexOf("G1 ") = -1 Then ActualInterpolation = "G1"
        If Not StrLigne.IndexOf("G0 ") = -1 Then ActualInterpolation = "G0"
        If Not StrLigne.IndexOf("G2 ") = -1 Then ActualInterpolation = "G2"
        If Not StrLigne.IndexOf("G3 ") = -1 Then ActualInterpolation = "G3"

        If Not StrLigne.IndexOf("G40 ") = -1 Then ActualDec = "G40"
        If Not StrLigne.IndexOf("G41 ") = -1 Then ActualDec = "G41"
        If Not StrLigne.IndexOf("G42 ") = -1 Then ActualDec = "G42"

        If Not StrLigne.IndexOf("G90 ") = -1 Then ActualPositionMode = "G90"
        If Not StrLigne.IndexOf("G91 ") = -1 Then ActualPositionMode = "G91"

        If Not StrLigne.IndexOf("G17 ") = -1 Then ActualG17 = "G17"
        If Not StrLigne.IndexOf("G18 ") = -1 Then ActualG17 = "G18"
        If Not StrLigne.IndexOf("G19 ") = -1 Then ActualG17 = "G19"

        ' A G52 line only sets the offset for the axes it names, and reads no move coordinates.
        If Not StrLigne.IndexOf("G52 ") = -1 Then
            If Not StrLigne.IndexOf("X") = -1 Then DecalagePoint.X = FunctionTools.TrouvevalLigne("X", StrLigne)
            If Not StrLigne.IndexOf("Y") = -1 Then DecalagePoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne)
            If Not StrLigne.IndexOf("Z") = -1 Then DecalagePoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne)

        Else

            ' FANUC incremental words: U, V and W are added to OldPoint's X, Y and Z.
            If LangArmoire = "FANUC" Then
                If Not StrLigne.IndexOf("U") = -1 Then
                    ThisPoint.X = FunctionTools.TrouvevalLigne("U", StrLigne)
                    ThisPoint.X = OldPoint.X + ThisPoint.X
                End If
                If Not StrLigne.IndexOf("V") = -1 Then
                    ThisPoint.Y = FunctionTools.TrouvevalLigne("V", StrLigne)
                    ThisPoint.Y = OldPoint.Y + ThisPoint.Y
                End If
                If Not StrLigne.IndexOf("W") = -1 Then
                    ThisPoint.Z = FunctionTools.TrouvevalLigne("W", StrLigne)
                    ThisPoint.Z = OldPoint.Z + ThisPoint.Z
                End If

            End If

            ' A G55 to G59 line ends processing here once OriginePoint is updated.
            If RepereOrigine(StrLigne) Then Exit Sub

            isOkToARC = True

            ' A NUM ED word sets the rotation, or adds to it under G91, so ED45 twice in G91 gives
            ' 90. The ED line itself is not rotated.
            If LangArmoire = "NUM" Then
                If Not StrLigne.IndexOf("ED") = -1 Then
                    If ActualPositionMode = "G91" Then
                        ED_ROT += FunctionTools.TrouvevalLigne("ED", StrLigne)
                    Else
                        ED_ROT = FunctionTools.TrouvevalLigne("ED", StrLigne)
                    End If
                    isOkToARC = False
                End If
            End If


            ' Coordinates are read only once a motion mode is known, or on a G81 line.
            If Not ActualInterpolation = "" Or Not StrLigne.IndexOf("G81 ") = -1 Then
                If ActualG17 = "G17" Then
                    trouveCoordoG17(StrLigne)
                End If
                If ActualG17 = "G18" Then
                    trouveCoordoG18(StrLigne)
                End If

                If Not StrLigne.IndexOf("I") = -1 And StrLigne.IndexOf("R") = -1 Then
                    IJ.X = FunctionTools.TrouvevalLigne("I", StrLigne) + DecalagePoint.X
                    If Not StrLigne.IndexOf("J") = -1 Then
                        IJ.Y = FunctionTools.TrouvevalLigne("J", StrLigne) + DecalagePoint.Y
                    End If

                End If
                If Not StrLigne.IndexOf("R") = -1 Then
                    R = FunctionTools.TrouvevalLigne("R", StrLigne)
                End If

                ' Rotation is about (0,0). With ED_ROT 90, the point (10,0) becomes (0,10). Only
                ' the axes written on the line take the rotated value, so the other axis keeps its
                ' unrotated value.
                If Not ED_ROT = 0 And Not ED_ROT = 360 And isOkToARC Then
                    Dim p2 As Point3D = rotationpoint(New PointF(0, 0), ThisPoint, ED_ROT)
                    If Not StrLigne.IndexOf("X") = -1 Then ThisPoint.X = p2.X
                    If Not StrLigne.IndexOf("Y") = -1 Then ThisPoint.Y = p2.Y
                End If
            End If


        End If
    End Sub

    ''' <summary>
    ''' Reads X, Y and Z into ThisPoint for the XY plane. Example: X5 with DecalagePoint.X 2 and
    ''' OriginePoint.X 100 gives 107, and under G91 OldPoint.X is added on top. An axis that is
    ''' missing keeps OldPoint's value.
    ''' </summary>
    Private Sub trouveCoordoG17(ByVal StrLigne As String)

        If Not StrLigne.IndexOf("X") = -1 Then
            ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X
            If ActualPositionMode = "G91" Then ThisPoint.X = OldPoint.X + ThisPoint.X
        Else
            ' With no X but an EA angle and a Y, X is found along the line at angle EA from
            ' OldPoint through trouveEA_X.
            If Not StrLigne.IndexOf("EA") = -1 And Not StrLigne.IndexOf("Y") = -1 Then
                ThisPoint.X = trouveEA_X(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), FunctionTools.TrouvevalLigne("Y", StrLigne))
            Else
                ThisPoint.X = OldPoint.X
            End If
        End If
        If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
        If Not StrLigne.IndexOf("Y") = -1 Then
            ThisPoint.Y = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Y + OriginePoint.Y
            If ActualPositionMode = "G91" Then ThisPoint.Y = OldPoint.Y + ThisPoint.Y
        Else
            ' With no Y but EA and X, Y is found along the angled line using the X just computed.
            If Not StrLigne.IndexOf("EA") = -1 And Not StrLigne.IndexOf("X") = -1 Then
                ThisPoint.Y = trouveEA_Y(OldPoint, FunctionTools.TrouvevalLigne("EA", StrLigne), ThisPoint.X)
            Else

                ThisPoint.Y = OldPoint.Y
            End If
        End If
        If Not StrLigne.IndexOf("Z") = -1 Then
            ThisPoint.Z = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Z + OriginePoint.Z
            If ActualPositionMode = "G91" Then ThisPoint.Z = OldPoint.Z + ThisPoint.Z
        Else
            ThisPoint.Z = OldPoint.Z
        End If
    End Sub

    ''' <summary>
    ''' XZ-plane reading. The line's Y word drives ThisPoint.Z and its Z word drives ThisPoint.Y, so
    ''' "X10 Z-5" with zero offsets gives ThisPoint.X 10 and ThisPoint.Y -5 for the flat drawing.
    ''' </summary>
    Private Sub trouveCoordoG18(ByVal StrLigne As String)
        If Not StrLigne.IndexOf("X") = -1 Then
            ThisPoint.X = FunctionTools.TrouvevalLigne("X", StrLigne) + DecalagePoint.X + OriginePoint.X

            If ActualPositionMode = "G91" Then ThisPoint.X = OldPoint.X + ThisPoint.X
        Else
            ThisPoint.X = OldPoint.X
        End If
        If ThisPoint.X < MinZ Then MinZ = ThisPoint.X
        If Not StrLigne.IndexOf("Y") = -1 Then
            ThisPoint.Z = FunctionTools.TrouvevalLigne("Y", StrLigne) + DecalagePoint.Z + OriginePoint.Z
            If ActualPositionMode = "G91" Then ThisPoint.Z = OldPoint.Z + ThisPoint.Z
        Else
            ThisPoint.Z = OldPoint.Z
        End If
        If Not StrLigne.IndexOf("Z") = -1 Then
            ThisPoint.Y = FunctionTools.TrouvevalLigne("Z", StrLigne) + DecalagePoint.Y + OriginePoint.Y
            If ActualPositionMode = "G91" Then ThisPoint.Y = OldPoint.Y + ThisPoint.Y
        Else
            ThisPoint.Y = OldPoint.Y
        End If
    End Sub

    ''' <summary>
    ''' A line ends the program when it contains M30, M2 or M02 followed by a space or a semicolon.
    ''' </summary>
    Private Function isEndLine(ByVal StrLigne As String) As Boolean
        If Not StrLigne.IndexOf("M30 ") = -1 Or Not StrLigne.IndexOf("M30;") = -1 Or _
            Not StrLigne.IndexOf("M2;") = -1 Or Not StrLigne.IndexOf("M02;") = -1 Or _
            Not StrLigne.IndexOf("M2 ") = -1 Or Not StrLigne.IndexOf("M02 ") = -1 Then
            isEndLine = True
        Else
            isEndLine = False
        End If
    End Function

    ''' <summary>
    ''' All five codes are tested without stopping early. If a line names several, the last one
    ''' found sets OriginePoint, and the result is True when any of them matched.
    ''' </summary>
    Private Function RepereOrigine(ByVal St As String) As Boolean
        Dim Vb As Boolean = False
        Dim Vt As Boolean
        Vt = activeOrigine("G55", St)
        If Vt Then Vb = True
        Vt = activeOrigine("G56", St)
        If Vt Then Vb = True
        Vt = activeOrigine("G57", St)
        If Vt Then Vb = True
        Vt = activeOrigine("G58", St)
        If Vt Then Vb = True
        Vt = activeOrigine("G59", St)
        If Vt Then Vb = True

        Return Vb
    End Function

    ''' <summary>
    ''' On a line with the given code, axes written on the line set OriginePoint directly and
    ''' missing axes come from the matching G55G59 row. A line with no axis words takes the whole
    ''' row.
    ''' </summary>
    Private Function activeOrigine(ByVal fct As String, ByVal St As String) As Boolean
        Dim Vb As Boolean = False

        If Not St.IndexOf(fct & " ") = -1 Then
            Vb = True
            If Not St.IndexOf("X") = -1 Or Not St.IndexOf("Y") = -1 Or Not St.IndexOf("Z") = -1 Then
                If Not St.IndexOf("X") = -1 Then
                    OriginePoint.X = FunctionTools.TrouvevalLigne("X", St)
                Else
                    OriginePoint.X = G55G59(renvoiNbOri(fct), 0)
                End If
                If Not St.IndexOf("Y") = -1 Then
                    OriginePoint.Y = FunctionTools.TrouvevalLigne("Y", St)
                Else
                    OriginePoint.Y = G55G59(renvoiNbOri(fct), 1)
                End If
                If Not St.IndexOf("Z") = -1 Then
                    OriginePoint.Z = FunctionTools.TrouvevalLigne("Z", St)
                Else
                    OriginePoint.Z = G55G59(renvoiNbOri(fct), 2)
                End If
            Else
                OriginePoint.X = G55G59(renvoiNbOri(fct), 0)
                OriginePoint.Y = G55G59(renvoiNbOri(fct), 1)
                OriginePoint.Z = G55G59(renvoiNbOri(fct), 2)
            End If
        End If

        Return Vb
    End Function
    ''' <summary>
    ''' Maps G55 to G59 onto rows 0 to 4 of G55G59. Any other text returns 0.
    ''' </summary>
    Private Function renvoiNbOri(ByVal fct As String) As Integer
        Dim Vi As Integer
        If fct = "G55" Then
            Vi = 0
        ElseIf fct = "G56" Then
            Vi = 1
        ElseIf fct = "G57" Then
            Vi = 2
        ElseIf fct = "G58" Then
            Vi = 3
        ElseIf fct = "G59" Then
            Vi = 4
        End If
        Return Vi
    End Function

    ''' <summary>
    ''' Y on the line leaving p2 at angle EA degrees: p2.Y + (X - p2.X) * tan(EA). From (0,0) with
    ''' EA 45 and X 10, Y is 10. It also sets the shared radians field.
    ''' </summary>
    Public Function trouveEA_Y(ByRef p2 As Point3D, ByVal EA As Single, ByVal X As Single) As Single
        radians = (Math.PI * 2) / 360
        Dim EA_Rad As Single = 0
        Dim prjct_rayon, result3 As Single
        prjct_rayon = X - p2.X
        EA *= radians
        EA_Rad = prjct_rayon * Math.Tan(EA)

        result3 = p2.Y + EA_Rad

        Return result3
    End Function
    ''' <summary>
    ''' X on the line leaving p2 at angle EA degrees: p2.X + (Y - p2.Y) / tan(EA). From (0,0) with
    ''' EA 45 and Y 10, X is 10.
    ''' </summary>
    Public Function trouveEA_X(ByRef p2 As Point3D, ByVal EA As Single, ByVal Y As Single) As Single
        radians = (Math.PI * 2) / 360
        Dim EA_Rad As Single = 0
        Dim prjct_rayon, result3 As Single
        prjct_rayon = Y - p2.Y
        EA *= radians
        EA_Rad = prjct_rayon / Math.Tan(EA)

        result3 = p2.X + EA_Rad

        Return result3
    End Function

    ''' <summary>
    ''' Conversion factors between degrees and radians, refreshed by the angle helpers each time
    ''' they run.
    ''' </summary>
    Public degrées As Single
    Public radians As Single
    ''' <summary>
    ''' Rotates p2 about pcentre by angle degrees, working through the polar angle from agl2L and
    ''' the distance, and keeps p2's Z. Centre (0,0), point (10,0) and angle 90 give about (0,10).
    ''' </summary>
    Public Function rotationpoint(ByRef pcentre As PointF, ByRef p2 As Point3D, ByRef angle As Single) As Point3D

        radians = (Math.PI * 2) / 360
        degrées = 360 / (Math.PI * 2)

        Dim x, y, StrDir, Sdistrot, angleenrad As Single
        x = p2.X - pcentre.X
        y = p2.Y - pcentre.Y
        StrDir = agl2L(x, y)
        angleenrad = angle * radians
        StrDir = StrDir + (angleenrad)
        x *= x
        y *= y
        Sdistrot = Math.Sqrt(x + y)
        rotationpoint = New Point3D(0, 0, p2.Z)
        rotationpoint.X = pcentre.X + Sdistrot * Math.Cos(StrDir)
        rotationpoint.Y = pcentre.Y + Sdistrot * Math.Sin(StrDir)
    End Function

    ''' <summary>
    ''' Plain Euclidean distance: (0,0) to (3,4) gives 5.
    ''' </summary>
    Public Function distancepyta(ByRef x1 As Single, ByRef y1 As Single, ByRef x2 As Single, ByRef y2 As Single) As Single
        Dim vx, vy As Single
        vx = (x1 - x2) * (x1 - x2)
        vy = (y1 - y2) * (y1 - y2)
        Return Math.Sqrt(vx + vy)

    End Function

    ''' <summary>
    ''' Direction of the vector (longX, longY) in radians, in the range 0 to 2π, built from Atan
    ''' plus a quadrant correction. (-1,1) gives 135°, (-1,-1) gives 225° and (1,-1) gives 315°. The
    ''' return type is untyped, so it is Object, and a zero vector returns Nothing.
    ''' </summary>
    Public Function agl2L(ByRef longX As Single, ByRef longY As Single)
        radians = (Math.PI * 2) / 360
        degrées = 360 / (Math.PI * 2)

        If longX < 0 And longY > 0 Then
            agl2L = 90 * radians + Math.Atan(longY / longX) + 90 * radians

            Exit Function
        End If
        If longX > 0 And longY > 0 Then
            agl2L = Math.Atan(longY / longX)

            Exit Function
        End If
        If longX > 0 And longY < 0 Then
            agl2L = Math.Atan(longY / longX) + 360 * radians

            Exit Function
        End If
        If longX < 0 And longY < 0 Then
            agl2L = Math.Atan(longY / longX) + 180 * radians

            Exit Function
        End If
        If longX = 0 And longY > 0 Then
            agl2L = 90 * radians

            Exit Function
        End If
        If longX = 0 And longY < 0 Then
            agl2L = 270 * radians

            Exit Function
        End If
        If longX > 0 And longY = 0 Then
            agl2L = 0

            Exit Function
        End If
        If longX < 0 And longY = 0 Then
            agl2L = 180 * radians

            Exit Function
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Line through two points. AB = 2 returns the intercept b = (y1*x2 - y2*x1)/(x2 - x1), and any
    ''' other AB returns the slope (y1 - b)/x1. Points (1,3) and (2,5) give b 1 and slope 2. On
    ''' Error Resume Next keeps errors from propagating.
    ''' </summary>
    Public Function TROUVEAB(ByRef DX1 As Single, ByRef DY1 As Single, ByRef DX2 As Single, ByRef DY2 As Single, ByRef AB As Byte) ' recherche lequation d'une crosite
        Dim B As Single
        Dim XXX As Object

        On Error Resume Next
        If AB = 2 Then
            XXX = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
            Return XXX
        End If
        B = (DY1 * DX2 + DY2 * DX1 * -1) / (DX2 - DX1)
        XXX = (DY1 - B) / DX1
        Return XXX

    End Function


    ''' <summary>
    ''' True when the line holds G81, G82, G83 or G84 followed by a space; Nothing gives False.
    ''' </summary>
    Public Function isFonctionPercage(ByVal StrLigne As String) As Boolean
        Dim bReturn As Boolean = False
        If StrLigne Is Nothing Then Return False
        If Not StrLigne.IndexOf("G81 ") = -1 Or Not StrLigne.IndexOf("G82 ") = -1 Or _
            Not StrLigne.IndexOf("G83 ") = -1 Or Not StrLigne.IndexOf("G84 ") = -1 Then
            bReturn = True
        End If

        Return bReturn

    End Function

    ''' <summary>
    ''' Start and end Z of the current drilling cycle, set on the cycle line and reused by every
    ''' following positioning line until the cycle ends.
    ''' </summary>
    Private G81_er_z As Single = 0, G81_end_z As Single = 0

    ''' <summary>
    ''' Drill marker: a 359-degree arc of tool radius at the top, a line down, and another at the
    ''' bottom, all purple; radius 2 is used when the tool size lookup gives 0. It then adds one
    ''' path point per unit of depth, so a top Z of 2 and a bottom Z of -3 give points at 2, 1, 0,
    ''' -1 and -2. Equal Z values add no points.
    ''' </summary>
    Friend Sub CreateTargetPercage(ByVal p As Point3D, ByVal p2 As Point3D, ByVal IndexPts As Integer)
        Dim Ent0, Ent1, Ent2 As CEntityF

        Dim Rayon As Single = DataToolManage.TailleToolType(ToolActive)

        If Rayon = 0 Then Rayon = 2

        Ent0 = New CEntityF(3)
        Ent0.X = p.X
        Ent0.Y = p.Y
        Ent0.Z = p.Z
        Ent0.AngelDep = 0
        Ent0.AngelEcart = 359
        Ent0.ColorTrait = Color.Purple
        Ent0.RAYON = Rayon
        Ent0.T = ToolActive

        Entitys.Add(Ent0)

        Ent1 = New CEntityF(1)
        Ent1.X = p.X
        Ent1.Y = p.Y
        Ent1.Z = p.Z
        Ent1.X1 = p2.X
        Ent1.Y1 = p2.Y
        Ent1.Z1 = p2.Z
        Ent1.N = ActualN
        Ent1.T = ToolActive
        Ent1.ColorTrait = Color.Purple
        Entitys.Add(Ent1)


        Ent2 = New CEntityF(3)
        Ent2.X = p2.X
        Ent2.Y = p2.Y
        Ent2.Z = p2.Z
        Ent2.AngelDep = 0
        Ent2.AngelEcart = 359
        Ent2.ColorTrait = Color.Purple
        Ent2.RAYON = Rayon
        Ent2.T = ToolActive
        Entitys.Add(Ent2)

        Dim NbRep, LargZ, Z0 As Single

        LargZ = p.Z - p2.Z
        If LargZ < 0 Then LargZ *= -1

        NbRep = (p2.Z - p.Z) / LargZ
        Z0 = p.Z
        While LargZ > 0
            AddPointTraject(New Point(p.X, p.Y), Z0, IndexPts)
            Z0 += NbRep
            LargZ -= 1
        End While

    End Sub

    ''' <summary>
    ''' NUM G77 repeat: the block range between two N labels is replayed NbRepet times through
    ''' TraiteTargetLine, so nested cycles inside the range are also handled.
    ''' </summary>
    Friend Sub TraiteG77(ByVal StrLigne As String)
        Dim Num_Rep, Pas As Integer
        Dim Ceb, Cef As String
        Dim TrouveEndDebutGo As Short
        Dim Num_encour, StringDebut As Integer
        Dim newpositiontest As String
        Dim NbRepet As Integer

        ' Mid is 1-based while IndexOf is 0-based, so the text kept starts one character before
        ' G77 and drops the N words that come before it.
        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G77"))

        Pas = FunctionTools.TrouvevalLigne("N", StrLigne)
        Num_Rep = FunctionTools.TrouvevalLignebis("N", StrLigne)
        NbRepet = FunctionTools.TrouvevalLigne("S", StrLigne)
        ' A missing or zero S word means one pass.
        If NbRepet = 0 Then NbRepet = 1
        Ceb = CStr(Pas)
        Ceb = "N" & Ceb
        Cef = CStr(Num_Rep)
        Cef = "N" & Cef

        Num_encour = 0
        ' Each repeat rescans from the first program line. Processing starts at the first line
        ' holding the start label outside G77/G64 lines, and stops after the line with the end
        ' label, which is included.
        While Num_encour < NbRepet
            StringDebut = 0
            TrouveEndDebutGo = 0
            While Not SessionProg.LigneCNC(StringDebut) = ""

                newpositiontest = SessionProg.LigneCNC(StringDebut)


                If Not newpositiontest.IndexOf(Ceb) = -1 And newpositiontest.IndexOf("G77") = -1 And newpositiontest.IndexOf("G64") = -1 Then TrouveEndDebutGo = 1

                If Not TrouveEndDebutGo = 0 Then
                    Me.TraiteTargetLine(newpositiontest, StringDebut)

                End If

                If Not newpositiontest.IndexOf(Cef) = -1 And newpositiontest.IndexOf("G77") = -1 And newpositiontest.IndexOf("G64") = -1 And TrouveEndDebutGo = 1 Then Exit While

                StringDebut += 1
            End While
            Num_encour += 1
        End While

    End Sub

    ''' <summary>
    ''' Subprogram call: looks for the program header built from the P number, replays the lines
    ''' from there up to the M99 through the target or draw handler depending on isDraw, and ends
    ''' the scan at that M99.
    ''' </summary>
    Friend Sub TraiteM98(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
        Dim i, NumProg As Integer

        Dim ceDeb, ceFin As String
        Dim TrouveEndDebutGo As Short

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("M98"))
        
        NumProg = FunctionTools.TrouvevalLigne("P", StrLigne)
        ' For P100 the start markers are ":0100" or "O100".
        ceDeb = ":0" & NumProg
        ceFin = "O" & NumProg

        Dim FinRoutine As String = "M99"

        While Not SessionProg.LigneCNC(i) = ""

            Dim Ligne As String = SessionProg.LigneCNC(i)
            ' And binds tighter than Or, so a ":0" header matches even on a line containing M98,
            ' while an "O" header matches only on lines without M98.
            If Not Ligne.IndexOf(ceDeb) = -1 Or Not Ligne.IndexOf(ceFin) = -1 And Ligne.IndexOf("M98") = -1 Then TrouveEndDebutGo = 1


            If Not TrouveEndDebutGo = 0 Then
                If Not isDraw Then
                    Me.TraiteTargetLine(Ligne, i)
                Else
                    Me.TraiteDrawLigne(Ligne, i)
                End If
                If ceDeb = FinRoutine Then Exit While
            End If

            ' Stops at the first M99 after the start that is not on an M98 line. Without an M99
            ' the scan runs to the first empty line.
            If Not Ligne.IndexOf(FinRoutine) = -1 And Ligne.IndexOf("M98") = -1 And TrouveEndDebutGo = 1 Then Exit While

            i += 1
        End While
    End Sub



    Friend Sub TraiteG70HoleCircle(ByVal StrLigne As String, Optional ByVal isDraw As Boolean = False)
        Dim tot As Integer = FunctionTools.TrouvevalLigne("L", old_str_ligne)
        Dim Vi, Vj As Single
        Dim angelAdd As Single
        Dim NBHole As Integer
        Dim PointInit, PointFirst, PointTemp, PointNext As Point3D
        Dim Rayon As Single = DataToolManage.TailleToolType(ToolActive)

        If Rayon = 0 Then Rayon = 2

        StrLigne = Mid(StrLigne, StrLigne.IndexOf("G70"))

        Vi = FunctionTools.TrouvevalLigne("I", StrLigne)
        Vj = FunctionTools.TrouvevalLigne("J", StrLigne)
        NBHole = FunctionTools.TrouvevalLigne("L", StrLigne)

        ' An L of 0 makes the step infinite and the hole loop below does not run.
        angelAdd = 360 / NBHole

        PointInit = New Point3D(OldPoint.X, OldPoint.Y, OldPoint.Z)

        PointFirst = New Point3D(OldPoint.X + Vi, OldPoint.Y, OldPoint.Z)
        PointNext = PointFirst

        ' The center circle is drawn only when the previous drilling line had a positive L.
        If tot > 0 Then
            Dim Ent0 As CEntityF

            Ent0 = New CEntityF(3)
            Ent0.X = PointInit.X
            Ent0.Y = PointInit.Y
            Ent0.Z = PointNext.Z
            Ent0.AngelDep = 0
            Ent0.AngelEcart = 359
            Ent0.ColorTrait = Color.Purple
            Ent0.RAYON = Rayon
            Ent0.T = ToolActive

            Entitys.Add(Ent0)
        End If


        While NBHole > 0


            PointTemp = rotationpoint(New PointF(PointInit.X, PointInit.Y), PointFirst, Vj)
            Dim Ent1 As CEntityF

            Ent1 = New CEntityF(3)
            Ent1.X = PointTemp.X
            Ent1.Y = PointTemp.Y
            Ent1.Z = PointTemp.Z
            Ent1.AngelDep = 0
            Ent1.AngelEcart = 359
            Ent1.ColorTrait = Color.Purple
            Ent1.RAYON = Rayon
            Ent1.T = ToolActive

            Entitys.Add(Ent1)

            Vj += angelAdd
            NBHole -= 1
        End While

    End Sub

    Private Sub TraiteG12(ByVal StrLigne As String, ByVal IndexPts As Integer)
        Dim Vi As Single

        Vi = FunctionTools.TrouvevalLigne("I", StrLigne)


        Dim Ent0, Ent1 As CEntityF

        Ent0 = New CEntityF(3)
        Ent0.X = OldPoint.X
        Ent0.Y = OldPoint.Y
        Ent0.Z = OldPoint.Z
        Ent0.AngelDep = 0
        Ent0.AngelEcart = 359
        Ent0.ColorTrait = Color.Red
        Ent0.RAYON = Vi
        Ent0.T = ToolActive

        Entitys.Add(Ent0)

        If Not StrLigne.IndexOf("K") = -1 Then
            Dim Vk As Single

            Vk = FunctionTools.TrouvevalLigne("K", StrLigne)
            Ent1 = New CEntityF(3)
            Ent1.X = OldPoint.X
            Ent1.Y = OldPoint.Y
            Ent1.Z = OldPoint.Z
            Ent1.AngelDep = 0
            Ent1.AngelEcart = 359
            Ent1.ColorTrait = Color.Brown
            Ent1.RAYON = Vk
            Ent1.T = ToolActive


            Entitys.Add(Ent1)
        End If

    End Sub

    ''' <summary>
    ''' Reads a NUM G45 pocket and passes it to traiteg45: X and Y center, EX and EY size, ER and Z
    ''' for the two depths, EB for the corner radius. The values are held as Integer, so fractional
    ''' words are rounded first.
    ''' </summary>
    Private Sub lireG45(ByVal StrLigne As String, ByVal IndexPts As Integer)
        Dim X, Y, EX, EY, Angle, Z1, Z2 As Integer
        X = FunctionTools.TrouvevalLigne("X", StrLigne)
        Y = FunctionTools.TrouvevalLigne("Y", StrLigne)
        EX = FunctionTools.TrouvevalLigne("EX", StrLigne)
        EY = FunctionTools.TrouvevalLigne("EY", StrLigne)

        Z1 = FunctionTools.TrouvevalLigne("ER", StrLigne)
        Z2 = FunctionTools.TrouvevalLigne("Z", StrLigne)

        Angle = FunctionTools.TrouvevalLigne("EB", StrLigne)

        traiteg45(X, Y, EX, EY, Z1, Z2, Angle, 1, IndexPts)

    End Sub

    ''' <summary>
    ''' Draws a rounded rectangle centered on (x,y), of size ex by ey with corner radius r, at both
    ''' Z1 and Z2, with vertical links at the eight tangent points. For x 0, y 0, ex 40, ey 20 and r
    ''' 5, the top edge runs from (-15,10) to (15,10), the right edge at x 20 from y 5 to -5, and
    ''' the arc centers are (±15,±5).
    ''' </summary>
    Private Sub traiteg45(ByVal x As Single, ByVal y As Single, ByVal ex As Single, ByVal ey As Single, _
                          ByVal Z1 As Single, ByVal Z2 As Single, ByVal r As Single, ByVal ActualN As Integer, ByVal IndexPts As Integer)
        Dim Ent0, Ent1, Ent2, Ent3, Ent4, Ent5, Ent6, Ent7 As CEntityF
        Dim Ent8 As CEntityF
        Dim couleur As Color = Color.Green
        Dim p1, p2, p3, p4, p5, p6, p7, p8 As PointF

        p1.X = x - ex / 2 + r
        p1.Y = y + ey / 2
        p2.X = x + ex / 2 - r
        p2.Y = p1.Y

        Ent0 = New CEntityF(1)
        Ent0.X = p1.X
        Ent0.Y = p1.Y
        Ent0.Z = Z1
        Ent0.X1 = p2.X
        Ent0.Y1 = p2.Y
        Ent0.Z1 = Z1
        Ent0.N = ActualN
        Ent0.ColorTrait = couleur
        Ent0.T = ToolActive
        Entitys.Add(Ent0)


        ' The copy at Z2 reuses the same XY, so both depths share one outline.
        Ent0 = Ent0.Clone
        Ent0.Z = Z2
        Ent0.Z1 = Z2
        Ent0.T = ToolActive
        Entitys.Add(Ent0)

        Ent1 = New CEntityF(1)
        Ent1.X = p1.X
        Ent1.Y = p1.Y
        Ent1.Z = Z1
        Ent1.X1 = p1.X
        Ent1.Y1 = p1.Y
        Ent1.Z1 = Z2
        Ent1.ColorTrait = couleur
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        Ent1 = Ent1.Clone
        Ent1.X = p2.X
        Ent1.Y = p2.Y
        Ent1.X1 = p2.X
        Ent1.Y1 = p2.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        p3.X = x + ex / 2
        p3.Y = y + ey / 2 - r
        p4.X = p3.X
        p4.Y = y - ey / 2 + r

        Ent2 = New CEntityF(1)
        Ent2.X = p3.X
        Ent2.Y = p3.Y
        Ent2.Z = Z1
        Ent2.X1 = p4.X
        Ent2.Y1 = p4.Y
        Ent2.Z1 = Z1
        Ent2.N = ActualN
        Ent2.ColorTrait = couleur
        Ent2.T = ToolActive
        Entitys.Add(Ent2)

        Ent2 = Ent2.Clone
        Ent2.Z = Z2
        Ent2.Z1 = Z2
        Ent2.T = ToolActive
        Entitys.Add(Ent2)

        '-----------------------

        Ent1 = Ent1.Clone
        Ent1.X = p3.X
        Ent1.Y = p3.Y
        Ent1.X1 = p3.X
        Ent1.Y1 = p3.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        Ent1 = Ent1.Clone
        Ent1.X = p4.X
        Ent1.Y = p4.Y
        Ent1.X1 = p4.X
        Ent1.Y1 = p4.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        p5.X = x - ex / 2 + r
        p5.Y = y - ey / 2
        p6.X = x + ex / 2 - r
        p6.Y = p5.Y

        Ent3 = New CEntityF(1)
        Ent3.X = p5.X
        Ent3.Y = p5.Y
        Ent3.Z = Z1
        Ent3.X1 = p6.X
        Ent3.Y1 = p6.Y
        Ent3.Z1 = Z1
        Ent3.N = ActualN
        Ent3.ColorTrait = couleur
        Ent3.T = ToolActive
        Entitys.Add(Ent3)

        Ent3 = Ent3.Clone
        Ent3.Z = Z2
        Ent3.Z1 = Z2
        Ent3.T = ToolActive
        Entitys.Add(Ent3)

        '-----------------------

        Ent1 = Ent1.Clone
        Ent1.X = p5.X
        Ent1.Y = p5.Y
        Ent1.X1 = p5.X
        Ent1.Y1 = p5.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        Ent1 = Ent1.Clone
        Ent1.X = p6.X
        Ent1.Y = p6.Y
        Ent1.X1 = p6.X
        Ent1.Y1 = p6.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        p7.X = x - ex / 2
        p7.Y = y + ey / 2 - r
        p8.X = p7.X
        p8.Y = y - ey / 2 + r

        Ent4 = New CEntityF(1)
        Ent4.X = p7.X
        Ent4.Y = p7.Y
        Ent4.Z = Z1
        Ent4.X1 = p8.X
        Ent4.Y1 = p8.Y
        Ent4.Z1 = Z1
        Ent4.N = ActualN
        Ent4.ColorTrait = couleur
        Ent4.T = ToolActive
        Entitys.Add(Ent4)

        Ent4 = Ent4.Clone
        Ent4.Z = Z2
        Ent4.Z1 = Z2
        Ent4.T = ToolActive
        Entitys.Add(Ent4)

        '-----------------------

        Ent1 = Ent1.Clone
        Ent1.X = p7.X
        Ent1.Y = p7.Y
        Ent1.X1 = p7.X
        Ent1.Y1 = p7.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        Ent1 = Ent1.Clone
        Ent1.X = p8.X
        Ent1.Y = p8.Y
        Ent1.X1 = p8.X
        Ent1.Y1 = p8.Y
        Ent1.T = ToolActive
        Entitys.Add(Ent1)

        ' Corner arcs are added only for a positive radius, each at both depths; with r 0 the
        ' straight edges meet at the corners.
        If r > 0 Then
            Ent5 = New CEntityF(3)
            Ent5.X = x + ex / 2 - r
            Ent5.Y = y + ey / 2 - r

            Ent5.Z = Z1
            Ent5.RAYON = r
            Ent5.AngelDep = 0
            Ent5.AngelEcart = -90
            Ent5.ColorTrait = couleur
            Ent5.T = ToolActive
            Entitys.Add(Ent5)


            Ent5 = Ent5.Clone
            Ent5.Z = Z2
            Ent5.Z1 = Z2
            Ent5.T = ToolActive
            Entitys.Add(Ent5)

            Ent6 = New CEntityF(3)
            Ent6.X = x + ex / 2 - r
            Ent6.Y = y - ey / 2 + r

            Ent6.Z = Z1
            Ent6.RAYON = r
            Ent6.AngelDep = 0
            Ent6.AngelEcart = 90
            Ent6.ColorTrait = couleur
            Ent6.T = ToolActive
            Entitys.Add(Ent6)
            Ent6 = Ent6.Clone
            Ent6.Z = Z2
            Ent6.Z1 = Z2
            Ent6.T = ToolActive
            Entitys.Add(Ent6)

            Ent7 = New CEntityF(3)
            Ent7.X = x - ex / 2 + r
            Ent7.Y = y - ey / 2 + r

            Ent7.Z = Z1
            Ent7.RAYON = r
            Ent7.AngelDep = 90
            Ent7.AngelEcart = 90
            Ent7.ColorTrait = couleur
            Ent7.T = ToolActive
            Entitys.Add(Ent7)
            Ent7 = Ent7.Clone
            Ent7.Z = Z2
            Ent7.Z1 = Z2
            Ent7.T = ToolActive
            Entitys.Add(Ent7)

            Ent8 = New CEntityF(3)
            Ent8.X = x - ex / 2 + r
            Ent8.Y = y + ey / 2 - r

            Ent8.Z = Z1
            Ent8.RAYON = r
            Ent8.AngelDep = 180
            Ent8.AngelEcart = 90
            Ent8.ColorTrait = couleur
            Ent8.T = ToolActive
            Entitys.Add(Ent8)


            Ent8 = Ent8.Clone
            Ent8.Z = Z2
            Ent8.Z1 = Z2
            Ent8.T = ToolActive
            Entitys.Add(Ent8)
        End If
    End Sub


    ''' <summary>
    ''' Places nbHole tool-size circles at Z 0 on radius Rayon around ptsCenter. They start at
    ''' angleFirst and are spaced angleTotal/(nbHole-1) apart, so 4 holes over 90° sit at first,
    ''' +30, +60 and +90 degrees. With one hole the spacing is unused because only the first
    ''' position is placed.
    ''' </summary>
    Friend Sub CreatePercageRotation(ByVal ptsCenter As PointF, ByVal Rayon As Single, ByVal angleFirst As Single, ByVal angleTotal As Single, ByVal nbHole As Integer)
        Dim tempAngle As Single = angleFirst
        Dim vp As PointF
        radians = (Math.PI * 2) / 360

        Dim toolsize As Single = DataToolManage.TailleToolType(ToolActive)

        If toolsize = 0 Then toolsize = 2

        Dim indexPath As Integer = 0
        Dim angleTemp As Single = angleTotal / (nbHole - 1)
        Dim tempRad As Single
        Dim ent0 As CEntityF
        While indexPath < nbHole
            tempRad = tempAngle * radians

            vp.X = ptsCenter.X + (Math.Cos(tempRad) * Rayon)
            vp.Y = ptsCenter.Y + (Math.Sin(tempRad) * Rayon)

            ent0 = New CEntityF(3)
            ent0.X = vp.X
            ent0.Y = vp.Y
            ent0.Z = 0
            ent0.AngelDep = 0
            ent0.AngelEcart = 359
            ent0.ColorTrait = Color.Green
            ent0.RAYON = toolsize
            ent0.T = ToolActive
            Entitys.Add(ent0)

            tempAngle += angleTemp
            indexPath += 1
        End While


    End Sub

    ''' <summary>
    ''' Guesses the dialect from the uppercased whole source. Later tests override earlier ones, so
    ''' SIEMENS markers beat FANUC, which beats NUM. A G77 line with positive J and R, found by
    ''' findExtraLanguage, overrides everything. A text with both "M98 P" and "G77" ends up FANUC.
    ''' </summary>
    Public Sub TrouveLangArmoire(ByVal txtlecture As String)

        txtlecture = txtlecture.ToUpper()

        LangArmoire = "???"

        If Not txtlecture.IndexOf("M2") = -1 Then
            LangArmoire = "NUM"
        End If

        If Not txtlecture.IndexOf("T0101") = -1 And Not txtlecture.IndexOf("M30") = -1 Then
            LangArmoire = "FANUC"
        End If
        If Not txtlecture.IndexOf("M30") = -1 And Not txtlecture.IndexOf("G28") = -1 Then
            LangArmoire = "FANUC"
        End If

        If Not txtlecture.IndexOf("G64") = -1 Then
            LangArmoire = "NUM"
        End If
        If Not txtlecture.IndexOf("G77") = -1 Then
            LangArmoire = "NUM"
        End If

        If Not txtlecture.IndexOf("G45") = -1 Then
            LangArmoire = "NUM"
        End If

        If Not txtlecture.IndexOf("M98 P") = -1 Then
            LangArmoire = "FANUC"
        End If

        If Not txtlecture.IndexOf("G43 H") = -1 Then
            LangArmoire = "FANUC"
        End If

        If Not txtlecture.IndexOf("_MPF:") = -1 Then
            LangArmoire = "SIEMENS"
        End If
        If Not txtlecture.IndexOf("_SPF:") = -1 Then
            LangArmoire = "SIEMENS"

        End If
        If Not txtlecture.IndexOf("SINUMERIK") = -1 Then
            LangArmoire = "SIEMENS"

        End If

        Dim extralanguage As String = findExtraLanguage()

        If Not extralanguage = "" Then
            LangArmoire = extralanguage
        End If
    End Sub

    ''' <summary>
    ''' Scans the loaded lines up to the first blank one and returns "Philips 432" when any line
    ''' matches a G77 with positive J and R, otherwise an empty string. Each MasqueIsOk call also
    ''' refills ParamsISO as a side effect.
    ''' </summary>
    Public Function findExtraLanguage() As String
        Dim i As Integer
        Dim Valret As String = ""
        While Not SessionProg.LigneCNC(i).Trim = ""
            ActualN = 0
            Dim CurrentLigne As String = SessionProg.LigneCNC(i)

            If Me.MasqueIsOk("G=77;J>0;R>0", CurrentLigne) Then
                Valret = "Philips 432"
            End If

            i += 1
        End While

        Return Valret
    End Function


    ''' <summary>
    ''' Steps AZ down by 0.5 until the point (AZ, AX) touches the profile and returns that value
    ''' plus 0.5. Starting at 10 with a hit at 7.5 returns 8. Without any hit above Min_Z, the
    ''' starting AZ is returned.
    ''' </summary>
    Public Function TrouveZ(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_Z As Single) As Single
        Dim ReturnedZ As Single = AZ

        While AZ > Min_Z
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                ReturnedZ = AZ
                Return ReturnedZ + 0.5

            End If
            AZ -= 0.5
        End While
        Return ReturnedZ
    End Function
    ''' <summary>
    ''' Same search along AX with Z held fixed, stepping down by 0.5 and returning the hit plus 0.5,
    ''' or the starting AX.
    ''' </summary>
    Public Function TrouveX(ByVal Profil As CEntityFs, ByVal AZ As Single, ByVal AX As Single, ByVal Min_X As Single) As Single
        Dim ReturnedX As Single = AX

        While AX > Min_X
            If Profil.IsToucheProfil(New PointF(AZ, AX)) Then
                ReturnedX = AX
                Return ReturnedX + 0.5

            End If
            AX -= 0.5
        End While
        Return ReturnedX
    End Function

    ''' <summary>
    ''' Decides whether IJ is an absolute center or an offset from the start point. Equal distances
    ''' from both endpoints mean absolute. For old (0,0), end (20,0) and IJ (10,0), both distances
    ''' are 10, so R is 10. Otherwise IJ is shifted by OldPoint, and the field is changed in place.
    ''' A zero chord, as in a full circle, uses the center-based builder; any other chord uses the
    ''' radius-based builder.
    ''' </summary>
    Public Function TrouveArcEntityIJ(ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF


        Dim DistancePB1 As Single = FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, _
                                                             IJ.X, IJ.Y)
        Dim DistancePB2 As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, _
                                                             IJ.X, IJ.Y)

        Dim dis1, dis2 As Single
        Dim pIJ As New PointF(IJ.X, IJ.Y)

        Dim var_R As Single = 0
        Dim IsRdonc As Boolean = False

        If Math.Round(DistancePB1, 2) = Math.Round(DistancePB2, 2) Then
            IsRdonc = True
        End If

        ' Beyond 100 units the distances are also compared after halving and rounding, so 240.2
        ' and 240.8 both give 120 and count as equal.
        If DistancePB1 > 100 Then
            dis1 = CSng(Math.Round(DistancePB1 / 2))
            dis2 = CSng(Math.Round(DistancePB2 / 2))
            If dis1 = dis2 Then
                IsRdonc = True
            End If
        End If


        If IsRdonc Then
            var_R = DistancePB1
        Else
            IJ.X = OldPoint.X + IJ.X
            IJ.Y = OldPoint.Y + IJ.Y
            pIJ = New PointF(IJ.X, IJ.Y)
            var_R = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, _
                                        IJ.X, IJ.Y)
        End If


        Dim DistanceP123 As Single = FunctionGeo.distancepyta(OldPoint.X, OldPoint.Y, _
                                                              ThisPoint.X, ThisPoint.Y)

        ' Small arcs whose radius exceeds nine chords give no entity. A chord of 0.5 with radius 5
        ' passes 5 > 4.5 and 5 < 7, so Nothing is returned.
        If var_R > DistanceP123 * 9 And Not DistanceP123 = 0 And var_R < 7 Then
            Return Nothing
        End If

        If DistanceP123 = 0 Then
            Return TrouveArcEntity(var_R, Var_G, pIJ, Target, IndexPts)
        Else
            Return TrouveArcEntity(var_R, Var_G, Target, IndexPts)
        End If

    End Function


    ''' <summary>
    ''' Full-circle arc around a known center. The start angle is the direction from the center to
    ''' OldPoint, in degrees, and the sweep is -360 for G2 or +360 otherwise. With Target True it is
    ''' also sampled into the path.
    ''' </summary>
    Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Pcentre As PointF, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim Ent1 As New CEntityF(3)

        Ent1.X = Pcentre.X
        Ent1.Y = Pcentre.Y

        Ent1.RAYON = Var_R

        Ent1.AngelDep = FunctionGeo.distancerayon(Ent1.X, Ent1.Y, _
                                        OldPoint.X, OldPoint.Y, 0) * FunctionGeo.degrées

        If Var_G = "G2" Then

            Ent1.AngelEcart = -360

        Else

            Ent1.AngelEcart = 360
        End If

        If Target Then
            If Var_G = "G2" Then
                Genere_traject_cercle_G2(Ent1.X, Ent1.Y, Var_R, Ent1.AngelDep, Ent1.AngelEcart, ThisPoint.Z, IndexPts)
            End If
            If Var_G = "G3" Then
                Genere_traject_cercle_G3(Ent1.X, Ent1.Y, Var_R, Ent1.AngelDep, Ent1.AngelEcart, ThisPoint.Z, IndexPts)
            End If

        End If

        Return Ent1

    End Function

    ''' <summary>
    ''' Finds the arc center from the two end points and radius Var_R. tang is the distance from the
    ''' chord midpoint to the center, sqrt(R² - (d/2)²), and atang is the angle between the chord
    ''' and the line to the center. Chord 10 with R 10 gives tang 8.66 and atang 60°. G3 adds atang
    ''' to the chord direction and G2 subtracts it.
    ''' </summary>
    Public Function TrouveArcEntity(ByVal Var_R As Single, ByVal Var_G As String, ByVal Target As Boolean, ByVal IndexPts As Integer) As CEntityF
        Dim Ent1 As New CEntityF(3)

        Dim Distance As Single = Math.Round(FunctionGeo.distancepyta(ThisPoint.X, ThisPoint.Y, _
                                             OldPoint.X, OldPoint.Y), 3)

        Dim Radius As Single = Math.Round((Distance / 2) * (Distance / 2), 4)
        Dim Rpow As Single = Var_R * Var_R
        Dim tang As Single = Math.Sqrt(Rpow - Radius)

        ' When the half-chord exceeds R by under 0.05 in squared terms, it is clamped to R, so
        ' tang becomes 0 and the center sits at the chord midpoint instead of the square root
        ' going negative.
        If (Radius - Rpow < 0.05) And (Radius - Rpow > 0) Then
            Radius = Rpow
            tang = Math.Sqrt(Rpow - Radius)
        End If


        Dim atang As Single = Math.Atan(tang / (Distance / 2))

        Dim angle1 As Single = FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, OldPoint.X, OldPoint.Y, 0)
        Dim angleCentre As Single
        If Var_G = "G3" Then
            angleCentre = angle1 + atang
        End If
        If Var_G = "G2" Then
            angleCentre = angle1 - atang
        End If

        Dim pCentre As PointF


        pCentre.X = Math.Round(OldPoint.X + Var_R * Math.Cos(angleCentre), 3)


        pCentre.Y = Math.Round(OldPoint.Y + Var_R * Math.Sin(angleCentre), 3)

        Dim AngleCarte1, AngleCarte2 As Single
        ' The angles are measured on a mirrored scale (360 minus the direction), and the sweep
        ' AngleCarte2 is brought back under 360 when the difference overflows.
        If Var_G = "G2" Then
            AngleCarte1 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, pCentre.X, pCentre.Y, 0) * FunctionGeo.degrées

            AngleCarte2 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, pCentre.X, pCentre.Y, 0) * FunctionGeo.degrées
            AngleCarte2 = 360 - AngleCarte1 + AngleCarte2
            If AngleCarte2 > 360 Then
                AngleCarte2 -= 360
            End If
        End If

        If Var_G = "G3" Then

            AngleCarte1 = 360 - FunctionGeo.distancerayon(ThisPoint.X, ThisPoint.Y, pCentre.X, pCentre.Y, 0) * FunctionGeo.degrées

            AngleCarte2 = 360 - FunctionGeo.distancerayon(OldPoint.X, OldPoint.Y, pCentre.X, pCentre.Y, 0) * FunctionGeo.degrées

            AngleCarte2 = 360 - AngleCarte1 + AngleCarte2

            If AngleCarte2 > 360 Then
                AngleCarte2 -= 360
            End If
        End If

        Ent1.X = pCentre.X
        Ent1.Y = pCentre.Y

        Ent1.RAYON = Var_R

        Ent1.AngelDep = AngleCarte1
        Ent1.AngelEcart = AngleCarte2

        If Target Then
            If Var_G = "G2" Then
                Genere_traject_cercle_G2(Ent1.X, Ent1.Y, Var_R, AngleCarte1, AngleCarte2, ThisPoint.Z, IndexPts)
            End If
            If Var_G = "G3" Then
                Genere_traject_cercle_G3(Ent1.X, Ent1.Y, Var_R, AngleCarte1, AngleCarte2, ThisPoint.Z, IndexPts)
            End If

        End If




        Return Ent1

    End Function

    ''' <summary>
    ''' Samples a straight move into the path, one point every 4 units for rapids and every 2 for
    ''' feeds, starting at the first end. Under G41/G42 both ends are first shifted sideways by the
    ''' tool size through FunctionGeo.RenvoieParrallele.
    ''' </summary>
    Private Sub Genere_Traject_Ligne(ByVal x1 As Single, ByVal y1 As Single, ByVal x2 As Single, ByVal y2 As Single, _
                                    ByVal z1 As Single, ByVal z2 As Single, ByVal IndexPts As Integer, ByVal G0 As Boolean)
        Dim rad0 As Single
        Dim longueur As Single
        Dim radius2 As Single
        Dim ppts As PointF
        Dim vint As Short

        If Not ActualDec = "G40" Then

            ' Tool numbers above 200 are replaced by 1 in the field itself before the size lookup.
            If ToolActive > 200 Then ToolActive = 1
            Dim rayon As Single = DataToolManage.TailleToolType(ToolActive)
            If ActualDec = "G41" Then
                Dim Ln As CFunctionGeo.CadLine
                FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, rayon, 41, Ln)
                x1 = Ln.p1.X
                y1 = Ln.p1.Y
                x2 = Ln.p2.X
                y2 = Ln.p2.Y

            End If
            If ActualDec = "G42" Then
                Dim Ln As CFunctionGeo.CadLine
                FunctionGeo.RenvoieParrallele(x1, y1, x2, y2, rayon, 42, Ln)
                x1 = Ln.p1.X
                y1 = Ln.p1.Y
                x2 = Ln.p2.X
                y2 = Ln.p2.Y

            End If

        End If

        longueur = FunctionGeo.distancepyta(x1, y1, x2, y2)
        radius2 = FunctionGeo.distancerayon(x2, y2, x1, y1, 0)
        Dim vz As Single = 0


        ' Z is shared out over the same number of steps as the samples. A 10-unit feed gives 5
        ' points at 0, 2, 4, 6 and 8, with Z rising by a fifth each; a 10-unit rapid gives 3
        ' points, each adding a third of the Z change.
        If Not z1 = z2 Then
            If G0 Then
                vz = (z2 - z1) / Math.Max(1, Math.Ceiling(longueur / 4))
            Else
                vz = (z2 - z1) / Math.Max(1, Math.Ceiling(longueur / 2))
            End If
        Else
            vz = 0
        End If

        rad0 = 0
        vint = 1
        While longueur > 0
            If vint = 1 Then
                Dim tmpx, tmpy As Single
                tmpx = x1 + (rad0 * Math.Cos(radius2))
                tmpy = y1 + (rad0 * Math.Sin(radius2))
                ppts.X = tmpx
                ppts.Y = tmpy
                AddPointTraject(ppts, z1, IndexPts)
                z1 += vz
            End If
            If G0 Then
                rad0 += 4
                longueur -= 4
            Else
                rad0 += 2
                longueur -= 2
            End If
        End While
    End Sub

    ''' <summary>
    ''' Samples a G2 arc in 5-degree steps, so a sweep a2 of 90 gives 18 points at height z. The
    ''' start angle is mirrored as 360 - a1. The step turns negative for a positive sweep and
    ''' positive for a negative one. G42 shrinks the radius by the tool size and G41 enlarges it.
    ''' </summary>
    Private Sub Genere_traject_cercle_G2(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, _
                                            ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
        Dim tempangle As Single
        Dim prec, i As Single
        Dim vy, vx As Single

        Dim vr As Single = (r * 2)

        vr = vr * 3.14

        Dim VarAngle As Single
        Dim Capture As PointF

        If ActualDec = "G42" Then
            r -= DataToolManage.TailleToolType(ToolActive)
        End If
        If ActualDec = "G41" Then
            r += DataToolManage.TailleToolType(ToolActive)
        End If

        prec = (-5 * FunctionGeo.radians)
        a1 = (a1 * FunctionGeo.radians)
        a1 = ((360 * FunctionGeo.radians) - a1)
        i = (a2 / 5)

        If i < 0 Then prec = (5 * FunctionGeo.radians)
        If i < 0 Then i *= -1
        If a2 < 0 Then a2 *= -1
        VarAngle = (a2 / 360)
        VarAngle = (vr * VarAngle)

        While i > 0
            vy = ((Math.Sin((a1 + tempangle)) * r) + y1)
            vx = ((Math.Cos((a1 + tempangle)) * r) + x1)

            Capture = New PointF(vx, vy)
            AddPointTraject(Capture, z, IndexPts)

            tempangle += prec
            i -= 1
        End While

    End Sub

    ''' <summary>
    ''' Samples a G3 arc in 5-degree steps, starting a2 degrees before the mirrored start angle, so
    ''' 90 degrees gives 18 points. Compensation works in the opposite direction to G2: G42 enlarges
    ''' the radius and G41 shrinks it.
    ''' </summary>
    Private Sub Genere_traject_cercle_G3(ByVal x1 As Single, ByVal y1 As Single, ByVal r As Single, _
                                            ByVal a1 As Single, ByVal a2 As Single, ByVal z As Single, ByVal IndexPts As Integer)
        Dim prec, i, temp As Single
        Dim vy, vx As Single

        Dim vr As Single = (r * 2)

        vr = vr * 3.14

        Dim VarAngle As Single
        Dim Capture As PointF

        If ActualDec = "G42" Then
            r += DataToolManage.TailleToolType(ToolActive)
        End If
        If ActualDec = "G41" Then
            r -= DataToolManage.TailleToolType(ToolActive)
        End If
        prec = (5 * FunctionGeo.radians)
        a1 = (a1 * FunctionGeo.radians)
        a1 = ((360 * FunctionGeo.radians) - a1)
        i = (a2 / 5)

        temp = (-a2 * FunctionGeo.radians)

        If a2 < 0 Then a2 *= -1
        VarAngle = (a2 / 360)
        VarAngle = (vr * VarAngle)

        If i < 0 Then prec = (-5 * FunctionGeo.radians)
        If i < 0 Then i *= -1

        While i > 0
            vy = ((Math.Sin((a1 + temp)) * r) + y1)
            vx = ((Math.Cos((a1 + temp)) * r) + x1)

            Capture = New PointF(vx, vy)
            AddPointTraject(Capture, z, IndexPts)

            temp += prec
            i -= 1
        End While

    End Sub


    ''' <summary>
    ''' Appends one path point with its source line index, tool and spindle state. Once TrajectInt
    ''' passes 20000, further points are dropped silently.
    ''' </summary>
    Private Sub AddPointTraject(ByVal pts As PointF, ByVal z As Single, ByVal IndexPts As Integer)
        If TrajectInt > 20000 Then Exit Sub


        TrajectNumLigne(TrajectInt) = IndexPts
        Traject(TrajectInt).X = pts.X
        Traject(TrajectInt).Y = pts.Y
        TrajectZ(TrajectInt) = z
        NumTool(TrajectInt) = ToolActive
        TurnBroche(TrajectInt) = BrocheTurn

        TrajectInt += 1
    End Sub


    ''' <summary>
    ''' Screen bounds and margins written by Ajuste_Recadre. X0 and Y0 hold the final drawing
    ''' origin.
    ''' </summary>
    Public X0, Y0, Z0, MinEcranX, MinEcranY, MaxEcranX, MaxEcranY, Dec_X, Dec_Y As Integer

    ''' <summary>
    ''' Fits the 3D view to the screen by nudging ServiceDrawing3D.Distance until the smaller margin
    ''' from Ajuste_Recadre lies between -20 and 20. The step is 30, 10 or 2 depending on how far
    ''' off the margin is, so a margin of 120 adds 30. It stops after 2001 tries, then pulls the
    ''' distance in by 50 and places the origin so the drawing's minimum corner sits at the last
    ''' margin.
    ''' </summary>
    Public Sub Ecran_Recadre()

        If Entitys Is Nothing Then Exit Sub
        origine.X = 0
        origine.Y = 0
        Dim resColissant As Single
        ServiceDrawing3D.Distance = 400
        resColissant = Ajuste_Recadre()
        Dim nbloop As Integer = 0
        Do While resColissant > 20 Or resColissant < -20
            resColissant = Ajuste_Recadre()
            If resColissant > 100 Then
                ServiceDrawing3D.Distance += 30
            ElseIf resColissant > 50 Then
                ServiceDrawing3D.Distance += 10
            ElseIf resColissant > 20 Then
                ServiceDrawing3D.Distance += 2
            End If
            If resColissant < -100 Then
                ServiceDrawing3D.Distance -= 30
            ElseIf resColissant < -50 Then
                ServiceDrawing3D.Distance -= 10
            ElseIf resColissant < -20 Then
                ServiceDrawing3D.Distance -= 2
            End If
            If nbloop > 2000 Then Exit Sub
            nbloop += 1
        Loop

        ServiceDrawing3D.Distance -= 50
        origine.X = (MinEcranX * -1) + Dec_X
        origine.Y = (MinEcranY * -1) + Dec_Y

        X0 = origine.X
        Y0 = origine.Y

    End Sub

    ''' <summary>
    ''' Projects every entity through ServiceDrawing3D.Return2DPoint and returns the smaller of the
    ''' horizontal and vertical free margins. A 700x400 span on an 800x600 screen gives 50 and 100,
    ''' so 50 is returned. Y is negated for screen orientation, and any entity whose projection
    ''' fails is skipped.
    ''' </summary>
    Public Function Ajuste_Recadre() As Single

        Dim DimCentreX, DimCentreY, Ret As Single
        MinEcranX = 20000
        MinEcranY = 20000
        MaxEcranX = -20000
        MaxEcranY = -20000
        X0 = 0
        Y0 = 0

        Dim i As Integer = 0

        Dim Fg As CEntityF

        Dim p1, p2 As PointF
        Dim p3, p4 As PointF
        Dim pmark As Integer
        Dim tx1, ty1, tx0 As Single
        Dim ptt As PointF
        For i = 0 To Entitys.Count - 1
            Fg = Entitys.Item(i)

            ' Lines are measured by their two end points, and rapids tagged G0 are left out of the
            ' bounds.
            If Fg.TypeGeo = 1 Then

                Try
                    If mode3D Then
                        p1 = ServiceDrawing3D.Return2DPoint _
                        (New Point3D(Fg.X, Fg.Y * -1, Fg.Z * -1))

                        p2 = ServiceDrawing3D.Return2DPoint _
                            (New Point3D(Fg.X1, Fg.Y1 * -1, Fg.Z1 * -1))
                    Else
                        p1 = ServiceDrawing3D.Return2DPoint _
                            (New Point3D(Fg.X, Fg.Y * -1, 0))

                        p2 = ServiceDrawing3D.Return2DPoint _
                            (New Point3D(Fg.X1, Fg.Y1 * -1, 0))
                    End If

                    If Not Fg.G2G3 = "G0" Then
                        If p1.X < MinEcranX Then MinEcranX = p1.X
                        If p2.X < MinEcranX Then MinEcranX = p2.X

                        If p1.X > MaxEcranX Then MaxEcranX = p1.X
                        If p2.X > MaxEcranX Then MaxEcranX = p2.X

                        If p1.Y < MinEcranY Then MinEcranY = p1.Y
                        If p2.Y < MinEcranY Then MinEcranY = p2.Y

                        If p1.Y > MaxEcranY Then MaxEcranY = p1.Y
                        If p2.Y > MaxEcranY Then MaxEcranY = p2.Y


                    End If
                Catch ex As Exception

                End Try

            End If

            ' Arcs are measured through consecutive sample points from 30 down to 1 of the
            ' entity's indexer, at their own Z in 3D mode or at 0 in the flat view.
            If Fg.TypeGeo = 3 Then
                Try
                    tx0 = Fg.Z * -1
                    If Not mode3D Then tx0 = 0
                    ptt = Fg.Extrem1
                    tx1 = ptt.X
                    ty1 = ptt.Y

                    Dim txx, tyy As Single
                    txx = 0
                    tyy = 0

                    For pmark = 30 To 1 Step -1

                        ptt = Fg(pmark)

                        txx = ptt.X
                        tyy = ptt.Y

                        If Not pmark = 30 Then
                        
                            p3 = ServiceDrawing3D.Return2DPoint _
                                (New Point3D(tx1, ty1 * -1, tx0))
                            p4 = ServiceDrawing3D.Return2DPoint _
                                (New Point3D(txx, tyy * -1, tx0))

                            If p3.X < MinEcranX Then MinEcranX = p3.X
                            If p4.X < MinEcranX Then MinEcranX = p4.X

                            If p3.X > MaxEcranX Then MaxEcranX = p3.X
                            If p4.X > MaxEcranX Then MaxEcranX = p4.X

                            If p3.Y < MinEcranY Then MinEcranY = p3.Y
                            If p4.Y < MinEcranY Then MinEcranY = p4.Y

                            If p3.Y > MaxEcranY Then MaxEcranY = p3.Y
                            If p4.Y > MaxEcranY Then MaxEcranY = p4.Y
                        End If

                        tx1 = txx
                        ty1 = tyy
                    Next

                Catch ex As Exception

                End Try
            End If

        Next
        

        DimCentreX = MaxEcranX - MinEcranX
        Dim tmp_X As Single = (E_Width - DimCentreX) / 2

        DimCentreY = MaxEcranY - MinEcranY
        Dim tmp_Y As Single = (E_Height - DimCentreY) / 2

        Dec_X = tmp_X
        Dec_Y = tmp_Y

        If tmp_X < tmp_Y Then
            Ret = tmp_X
        Else
            Ret = tmp_Y
        End If

        Return Ret 

    End Function

    ''' <summary>
    ''' Renders the current entities and origin mark into a new E_Width by E_Height bitmap,
    ''' optionally refitting the view first. The Graphics object is disposed here, and the bitmap is
    ''' returned to the caller.
    ''' </summary>
    Public Function CreateProfil(ByVal recadre As Boolean) As Image

        If recadre Then Ecran_Recadre()
        X0 = origine.X
        Y0 = origine.Y

        Dim BackBuff As New Bitmap(E_Width, E_Height)

        Dim g As Graphics = Graphics.FromImage(BackBuff)
        Dim bckCont As System.Drawing.Drawing2D.GraphicsContainer

        bckCont = g.BeginContainer()
        g.PixelOffsetMode = PixelOffsetMode.HighQuality


        ServiceDrawing3D.Ecran_Paint3D(g, origine)
        ServiceDrawing.PaintOrigine(g, origine)

        g.EndContainer(bckCont)
        g.Dispose()
        Return BackBuff
    End Function


    Private Function Snif(ByVal StrLigne As String, ByVal IndexPts As Integer, ByVal isTarget As Boolean) As Boolean
        Dim returnBool As Boolean = False


        Return returnBool
    End Function


    ''' <summary>
    ''' Words of the last line tested by MasqueIsOk, keyed "$" plus letters, for example "$J", with
    ''' the number text as the value.
    ''' </summary>
    Public ParamsISO As Hashtable

    ''' <summary>
    ''' Tests a line against a mask of ";"-separated parts. "G=77" needs the text G77 in the line,
    ''' "J&gt;0" needs a parsed J value above 0, and a bare "X" needs the text X. For "G77 J4 R20"
    ''' the mask "G=77;J&gt;0;R&gt;0" finds G77, J 4 and R 20, and returns True.
    ''' </summary>
    Public Function MasqueIsOk(ByVal Mask As String, ByVal ValString As String) As Boolean
        Dim Ret As Boolean = False
        Dim isOK As Boolean = True
        ValString = ValString.ToUpper
        Try
            If Not Mask = "" And Not ValString = "" Then
                Dim allMask As String() = Mask.Split(";")
                Dim paramMask, firstpart, lastpart, tmpString, tmpBefore() As String

                For Each paramMask In allMask
                    ' A missing "=" code returns False at once, before ParamsISO is refreshed.
                    If Not paramMask.IndexOf("=") = -1 Then
                        firstpart = paramMask.Replace("=", "").Trim.ToUpper
                        If ValString.IndexOf(firstpart) = -1 Then
                            isOK = False
                            Return False
                        End If
                    End If

                    If Not paramMask.IndexOf(">") = -1 Then
                        tmpBefore = paramMask.Split(">")
                        firstpart = tmpBefore(0)
                        lastpart = tmpBefore(1)

                        ' The line is split into words once per call, on the first comparison
                        ' part.
                        If Ret = False Then
                            ParamsISO = New Hashtable
                            TrouveParamsLigneCommande(ValString)
                            Ret = True
                        End If

                        If ParamsISO.ContainsKey("$" & firstpart) Then
                            Dim Vl As Single
                            tmpString = ParamsISO.Item("$" & firstpart)
                            Vl = FunctionTools.trouveval(tmpString)
                            If Vl <= FunctionTools.trouveval(lastpart) Then
                                isOK = False
                            End If
                        Else
                            ' A compared word missing from the line fails the mask.
                            isOK = False
                        End If

                    End If

                    If Not paramMask.IndexOf("||") = -1 Then
                        tmpBefore = paramMask.Split("|")
                        firstpart = tmpBefore(0)
                        lastpart = tmpBefore(1)

                        If ValString.IndexOf(firstpart.Trim.ToUpper) = -1 And ValString.IndexOf(lastpart.Trim.ToUpper) = -1 Then
                            isOK = False
                        End If

                    End If


                    ' Parts without "=" or ">" only need their text to appear somewhere in the
                    ' uppercased line.
                    If paramMask.IndexOf("=") = -1 And paramMask.IndexOf(">") = -1 Then
                        If ValString.IndexOf(paramMask.Trim.ToUpper) = -1 Then
                            isOK = False
                        End If
                    End If
                Next
            Else
                isOK = False
            End If
        Catch ex As Exception
            isOK = False
        End Try
        ' Refreshes ParamsISO for masks without comparisons, so on every return except the early
        ' False above it holds this line's words.
        If Ret = False Then
            ParamsISO = New Hashtable
            TrouveParamsLigneCommande(ValString)
            Ret = True
        End If

        Return isOK
    End Function

    ''' <summary>
    ''' Splits a line into letter-name and number pairs: each run of characters up to a space is
    ''' divided into digit, point and minus characters (the value) and all other characters (the
    ''' name). "X-12.5 EX40" gives $X = "-12.5" and $EX = "40". Semicolons become spaces and commas
    ''' become points.
    ''' </summary>
    Public Sub TrouveParamsLigneCommande(ByVal source As String)

        Dim i As Integer
        Dim NewVar, TmpVal As String
        Dim tmp2, tmpString As String
        NewVar = ""
        TmpVal = ""

        tmpString = source
        tmpString &= " "
        tmpString = tmpString.Replace(";", " ")
        tmpString = tmpString.Replace("  ", " ")
        tmpString = tmpString.Replace(",", ".")
        While i < tmpString.Length
            tmp2 = Mid(tmpString, i + 1, 1)
            If tmp2 = " " Then

                Dim IsAddOk As Boolean = True

                ' G words with values 0, 1, 2, 3, 80, 90 or 91 are not stored, which leaves the $G
                ' key free for another G code on the same line, such as the 77 in "G1 G77".
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 0 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 1 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 2 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 3 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 80 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 90 Then IsAddOk = False
                If NewVar = "G" And FunctionTools.trouveval(TmpVal) = 91 Then IsAddOk = False

                ' Hashtable.Add throws on a repeated key and the error is swallowed, so the first
                ' occurrence of a name on the line is kept.
                Try
                If Not NewVar = "" And IsAddOk Then ParamsISO.Add("$" & NewVar, TmpVal)
                Catch ex As Exception

                End Try
                NewVar = ""
                TmpVal = ""
            Else
                If Not tmp2.IndexOf("1") = -1 Or _
                Not tmp2.IndexOf("2") = -1 Or _
                Not tmp2.IndexOf("3") = -1 Or _
                Not tmp2.IndexOf("4") = -1 Or _
                Not tmp2.IndexOf("5") = -1 Or _
                Not tmp2.IndexOf("6") = -1 Or _
                Not tmp2.IndexOf("7") = -1 Or _
                Not tmp2.IndexOf("8") = -1 Or _
                Not tmp2.IndexOf("9") = -1 Or _
                Not tmp2.IndexOf("0") = -1 Or _
                Not tmp2.IndexOf(".") = -1 Or _
                Not tmp2.IndexOf("-") = -1 Then

                    TmpVal &= tmp2

                Else
                    NewVar &= tmp2
                End If
            End If


            i += 1
        End While
    End Sub

    ''' <summary>
    ''' Counts occurrences of StringToFind through the upper bound of Split. "N10 G77 N20 N30" with
    ''' "N" splits into 4 parts and returns 3. An empty search string returns 0.
    ''' </summary>
    Public Function InstanceCount(ByVal StringToSearch As String, ByVal StringToFind As String) As Long

        Dim i As Integer
        If Len(StringToFind) Then
            i = UBound(Split(StringToSearch, _
            StringToFind, , vbBinaryCompare))
        End If
        Return i

    End Function
End Class
End Namespace
