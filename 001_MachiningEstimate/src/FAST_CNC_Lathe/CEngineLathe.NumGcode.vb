' Handles one lathe program line per call, and all but the last step apply only to the NUM
' controller. Speed lines and G52 lines add the previous point to the path, and G77 and G79 lines
' go to their jump routines. A G64 block is recorded point by point until G80 hands it to
' TraiteG64NUM. True comes back only for G52, G79 and G63 lines.
Namespace FAST_CNC_Lathe
Partial Public Class CEngineLathe

    Public Function GcodeNum(ByVal StrLigne As String, ByVal IndexPts As Integer) As Boolean
        Dim ret As Boolean = False

        ' GCODE NUM VITESSE
        If LangArmoire = "NUM" Then
            If MasqueIsOk("G=97;S>0;M>0", StrLigne) Or MasqueIsOk("G=96;S>0;M>0", StrLigne) Then
                AddPointTraject4(OldPoint, IndexPts)
            End If

            If StrLigne.IndexOf("G52 ") <> -1 Then
                AddPointTraject4(OldPoint, IndexPts)
                ret = True
                GcodeNum = True
                Exit Function
            End If
            ' loopInf counts G77 and G79 expansions. Once it reaches 5000, those expansions and
            ' new G64 captures stop, which bounds a loop of jumps.
            If StrLigne.IndexOf("G64 ") <> -1 And loopInf < 5000 Then
                StrLigneG64 = StrLigne.Clone
                FonctionG64 = "G64"
                NumLigneG64 = IndexPts
                IndexG64 = 0
            End If


            If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "N") > 1 And loopInf < 5000 Then
                TraiteG77(StrLigne, IndexPts)
                loopInf = loopInf + 1
            End If
            If StrLigne.IndexOf("G77 ") <> -1 And InstanceCount(StrLigne, "H") = 1 Then
                TraiteG77H(StrLigne)

            End If


            If StrLigne.IndexOf("G79 ") <> -1 And StrLigne.IndexOf(" N") <> -1 And loopInf < 5000 Then
                If StrLigne.IndexOf("<") = -1 And StrLigne.IndexOf(">") = -1 And StrLigne.IndexOf("=") = -1 Then

                    TraiteG79(StrLigne)
                    loopInf = loopInf + 1
                    ret = True
                    GcodeNum = True
                    Exit Function

                Else
                    TraiteG79IF(StrLigne)
                    loopInf = loopInf + 1
                    ret = True
                    GcodeNum = True
                    Exit Function

                End If

            End If

            ' The G64 line reaches this branch in the same call, so its own point becomes
            ' TrajectG64(0). FonctionG64 is cleared before TraiteG64NUM runs.
            If FonctionG64 = "G64" Then
                If StrLigne.IndexOf("G80 ") <> -1 Then
                    FonctionG64 = ""
                    TraiteG64NUM(StrLigneG64, IndexPts)

                Else
                    TrajectG64(IndexG64) = New PointF(ThisPoint.X, ThisPoint.Y)
                    IndexG64 = IndexG64 + 1
                    OldPoint.X = ThisPoint.X
                    OldPoint.Y = ThisPoint.Y

                End If
            End If


        End If
        ' This runs for every controller language, not only NUM, and its True overrides ret.
        If MasqueIsOk("G=63;N>0;EZ", StrLigne) Then

            Dim Pass As Single = FunctionTools.TrouvevalLigne("P", StrLigne)
            TraiteEBAUCHE_Z(StrLigne, "G63", Pass, "N", "N", IndexPts)
            OldPoint.X = ThisPoint.X
            OldPoint.Y = ThisPoint.Y
            GcodeNum = True
        Else
            GcodeNum = ret
        End If

    End Function
End Class
End Namespace
