' Copies the output of the lathe, milling and Heidenhain milling engines into a Formdessin form in
' two passes. The first pass walks the entities and loads coordinates into the shared XYCORDO
' array and Noteprogramme, then records each one through fd.enregistre_type with a geometry code.
' The second pass fills fd's parallel trajectory arrays point by point and sets evolutrajectstop
' to the last index written. Tool sizes come from FormG tables for tools 1 to 40 and carry over to
' later points when a tool is out of range.
Imports SIMUL_CNC.Formdessin

Namespace SIMUL_CNC
Module TransfertEngineToOld
    ''' <summary>
    ''' The first loop records entities (1 line, 3 arc, 10 saw). The second copies trajectory points
    ''' 0 to TrajectInt - 1, with tool sizes.
    ''' </summary>
    Sub TransfertLatheToSimul(ByVal fcl As FAST_CNC_Lathe.CEngineLathe, _
                              ByVal EntityTs As FAST_CNC_Lathe.CEntityTs, ByVal fd As Formdessin)
        ' rayon and Tourdon hold the last valid tool size, reused for points whose tool number is
        ' outside 1 to 40.
        Dim c As Integer = 0, rayon As Single, Tourdon(1) As Short
        Dim I As Integer
        For I = 0 To EntityTs.Count - 1
            Dim EntityT As FAST_CNC_Lathe.CEntityT
            EntityT = EntityTs.Item(I)

            Dim Tc2 As Integer = EntityT.T
            ' XYCORDO and Noteprogramme are filled before each enregistre_type call, which itself
            ' receives only type, colour and tool values.
            Noteprogramme = EntityT.Ligne
            If EntityT.TypeGeo = 1 Then
                ' Row 0 holds the start point and row 1 the end point; column 1 is X and column 2
                ' is Y.
                XYCORDO(0, 1) = EntityT.X
                XYCORDO(0, 2) = EntityT.Y

                XYCORDO(1, 1) = EntityT.X1
                XYCORDO(1, 2) = EntityT.Y1

                ' Rapid moves and blue entities are recorded in BlueViolet with 4 and tool 0;
                ' other lines keep their own colour and tool.
                If (EntityT.G2G3 = "G0" Or EntityT.VColor.ToArgb = Color.Blue.ToArgb) Then
                    fd.enregistre_type(1, Color.BlueViolet, 4, 0)
                Else
                    fd.enregistre_type(1, EntityT.VColor, 0, Tc2)
                End If
            End If
            If EntityT.TypeGeo = 10 Then

                ' Saw entities go straight to DrawSaw without touching XYCORDO.
                fd.DrawSaw(EntityT.X, EntityT.Y, EntityT.X1, EntityT.Y1, EntityT.RAYON)

            End If
            If EntityT.TypeGeo = 3 Then

                XYCORDO(0, 1) = EntityT.X
                XYCORDO(0, 2) = EntityT.Y

                ' For arcs, row 0 is the centre, and the radius and both angles fill rows 1 and 2.
                XYCORDO(1, 1) = EntityT.RAYON
                XYCORDO(1, 2) = EntityT.AngelDep
                XYCORDO(2, 1) = EntityT.AngelEcart


                fd.enregistre_type(3, EntityT.VColor, 0, Tc2)


            End If

            ' The first runAnim comes at the twelfth entity, then one every eleven, keeping the
            ' form responsive during long loops.
            If c > 10 Then FormG.runAnim() : c = 0
            c += 1
        Next

        Dim ToursonOutil(1) As Short
        For I = 0 To fcl.TrajectInt - 1
            Dim n As Integer
            n = fcl.NumTool(I)

            ' An exception while reading FormG's tables is swallowed, leaving the previous sizes
            ' in place.
            If n > 0 And n < 41 Then
                Try
                    rayon = FormG.Tdon(n) / 2 * similzoom
                    ToursonOutil(0) = FormG.Tourdon(n, 0) * similzoom
                    ToursonOutil(1) = FormG.Tourdon(n, 1)
                    ' Arrays are reference types, so this shares ToursonOutil rather than copying
                    ' it; values are copied out per point below.
                    Tourdon = ToursonOutil
                Catch ex As Exception
                End Try
            End If

            ' fd's arrays use the engine's point index, so each must hold at least TrajectInt
            ' entries.
            fd.trajectoire(I).X = fcl.Traject(I).X
            fd.trajectoire(I).Y = fcl.Traject(I).Y
            fd.ligneencours_st(I) = fcl.SessionProg.RealLigneCNC(fcl.TrajectNumLigne(I))
            fd.OutilEnCours(I) = fcl.NumTool(I)
            fd.trajectoireNumLigne(I) = fcl.TrajectNumLigne(I)
            fd.diatra(I) = rayon
            fd.diatour(I, 0) = Tourdon(0)
            fd.diatour(I, 1) = Tourdon(1)
        Next
        ' With no points this becomes -1.
        fd.evolutrajectstop = fcl.TrajectInt - 1

    End Sub


    Sub TransfertMillingToSimul(ByVal fcl As FAST_CNC_Milling.CEngineMilling, _
                                ByVal EntityFs As FAST_CNC_Milling.CEntityFs, ByVal fd As Formdessin)

        Dim c As Integer = 0, diam As Single, Tourdon(1) As Integer
        Dim I As Integer
        For I = 0 To EntityFs.Count - 1
            Dim EntityF As FAST_CNC_Milling.CEntityF

            EntityF = EntityFs.Item(I)
            Dim Tc2 As Integer = EntityF.T
            Noteprogramme = EntityF.Ligne
            If EntityF.TypeGeo = 1 Then
                XYCORDO(0, 1) = EntityF.X
                XYCORDO(0, 2) = EntityF.Y

                XYCORDO(1, 1) = EntityF.X1
                XYCORDO(1, 2) = EntityF.Y1

                ' Only G0 moves are drawn as rapids; every other line and arc here is drawn in
                ' black.
                If (EntityF.G2G3 = "G0") Then
                    fd.enregistre_type(1, Color.BlueViolet, 4, 0)
                Else
                    fd.enregistre_type(1, Color.Black, 0, Tc2)
                End If
            End If
            If EntityF.TypeGeo = 3 Then
                XYCORDO(0, 1) = EntityF.X
                XYCORDO(0, 2) = EntityF.Y

                XYCORDO(1, 1) = EntityF.RAYON
                XYCORDO(1, 2) = EntityF.AngelDep
                XYCORDO(2, 1) = EntityF.AngelEcart

                fd.enregistre_type(3, Color.Black, 0, Tc2)
            End If



            If c > 20 Then FormG.runAnim() : c = 0
            c += 1
        Next
        Dim ft As String
        ' The filter is upper-cased with a trailing space, and a blank filter becomes empty, which
        ' turns filtering off. With "T3 T5" the filter becomes "T3 T5 ", so tool 3 matches "T3 "
        ' while tool 35 does not.
        ft = FormG.ProgFilter.Text.ToUpper & " "
        If ft.Trim = "" Then ft = ""
        Dim nTtr As Integer = 0
        Dim ToursonOutil(1) As Integer

        ' Sizes are refreshed only when the tool changes, and the start value 0 means a leading
        ' tool 0 triggers nothing.
        Dim Old_nOutil As Integer = 0
        Dim cp As Integer = 0
        For I = 0 To fcl.TrajectInt - 1

            ' runAnim fires on every 102nd point.
            If cp > 100 Then
                FormG.runAnim()
                cp = 0
            Else
                cp += 1
            End If
            Dim n As Integer = fcl.NumTool(I)
            If Old_nOutil <> n Then
                Old_nOutil = n
                If n > 0 And n < 41 Then
                    Try
                        ' A zero diameter keeps the previous diam, while diatour receives the
                        ' unscaled Tdon and Tdona values.
                        If FormG.Tdon(n) <> 0 Then
                            diam = FormG.Tdon(n) / 2 * similzoom
                        End If
                        ToursonOutil(0) = FormG.Tdon(n)
                        ToursonOutil(1) = FormG.Tdona(n)
                        Tourdon = ToursonOutil
                    Catch ex As Exception  ' PB
                    End Try
                End If
            End If


            Dim st As String

            st = "T" & n & " "

            ' Rejected points are skipped, and nTtr packs the kept ones from index 0.
            ' trajectoireNumLigne still holds the original source line for lookups.
            If ft = "" Or (ft.IndexOf(st) <> -1) Then

                fd.trajectoire(nTtr).X = fcl.Traject(I).X
                fd.trajectoire(nTtr).Y = fcl.Traject(I).Y
                fd.trajectoirz(nTtr) = fcl.TrajectZ(I)
                Dim rrSt As String = fcl.SessionProg.RealLigneCNC(fcl.TrajectNumLigne(I))

                fd.ligneencours_st(nTtr) = rrSt

                fd.OutilEnCours(nTtr) = n
                fd.trajectoireNumLigne(nTtr) = fcl.TrajectNumLigne(I)
                fd.diatra(nTtr) = diam
                fd.diatour(nTtr, 0) = Tourdon(0)
                fd.diatour(nTtr, 1) = Tourdon(1)

                nTtr += 1
            End If
        Next
        ' Counts only points that passed the filter, giving -1 when none did.
        fd.evolutrajectstop = nTtr - 1
        fd.Dessin_image.Refresh()
    End Sub


    Sub TransfertHEIDENHAINMillingToSimul(ByVal fcl As HEIDENHAIN_CNC.CEngineMillingHeidenhain, _
                                ByVal EntityFs As HEIDENHAIN_CNC.CEntityFs, ByVal fd As Formdessin)

        Dim c As Integer = 0, diam As Single, Tourdon(1) As Integer
        Dim I As Integer
        For I = 0 To EntityFs.Count - 1
            Dim EntityF As HEIDENHAIN_CNC.CEntityF

            EntityF = EntityFs.Item(I)
            Dim Tc2 As Integer = EntityF.T
            Noteprogramme = EntityF.Ligne
            If EntityF.TypeGeo = 1 Then
                XYCORDO(0, 1) = EntityF.X
                XYCORDO(0, 2) = EntityF.Y

                XYCORDO(1, 1) = EntityF.X1
                XYCORDO(1, 2) = EntityF.Y1

                If (EntityF.G2G3 = "G0") Then
                    fd.enregistre_type(1, Color.BlueViolet, 4, 0)
                Else
                    fd.enregistre_type(1, Color.Black, 0, Tc2)
                End If
            End If
            If EntityF.TypeGeo = 3 Then
                XYCORDO(0, 1) = EntityF.X
                XYCORDO(0, 2) = EntityF.Y

                XYCORDO(1, 1) = EntityF.RAYON
                XYCORDO(1, 2) = EntityF.AngelDep
                XYCORDO(2, 1) = EntityF.AngelEcart

                fd.enregistre_type(3, Color.Black, 0, Tc2)
            End If



            If c > 10 Then FormG.runAnim() : c = 0
            c += 1
        Next

        Dim ToursonOutil(1) As Integer

        Dim Old_nOutil As Integer = 0
        Dim cp As Integer = 0
        For I = 0 To fcl.TrajectInt - 1

            ' This loop refreshes the drawing every 52nd point instead of calling runAnim.
            If cp > 50 Then
                fd.Dessin_image.Refresh()
                cp = 0
            Else
                cp += 1
            End If
            Dim n As Integer = fcl.NumTool(I)
            If Old_nOutil <> n Then
                Old_nOutil = n
                If n > 0 And n < 41 Then
                    Try
                        If FormG.Tdon(n) <> 0 Then
                            diam = FormG.Tdon(n) / 2 * similzoom
                        End If
                        ToursonOutil(0) = FormG.Tdon(n)
                        ToursonOutil(1) = FormG.Tdona(n)
                        Tourdon = ToursonOutil
                    Catch ex As Exception  ' PB
                    End Try
                End If
            End If


            ' No tool filter here: every engine point is copied at its own index.
            fd.trajectoire(I).X = fcl.Traject(I).X
            fd.trajectoire(I).Y = fcl.Traject(I).Y
            fd.trajectoirz(I) = fcl.TrajectZ(I)
            Dim rrSt As String = fcl.SessionProg.RealLigneCNC(fcl.TrajectNumLigne(I))

            fd.ligneencours_st(I) = rrSt

            fd.OutilEnCours(I) = n
            fd.trajectoireNumLigne(I) = fcl.TrajectNumLigne(I)
            fd.diatra(I) = diam
            fd.diatour(I, 0) = Tourdon(0)
            fd.diatour(I, 1) = Tourdon(1)


        Next
        fd.evolutrajectstop = fcl.TrajectInt - 1
    End Sub

End Module
End Namespace
