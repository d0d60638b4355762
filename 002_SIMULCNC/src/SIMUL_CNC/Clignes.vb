' Loads a CNC part program file into an ordered list of Cligne line objects and computes
' statistics from it: path lengths per motion code, drilling lengths, tool-change counts and
' machining times. LoadFile must run first. It fills the list, carrying the modal motion code,
' feed, spindle value and position from each line to the next. It also keeps the first 51
' non-empty lines in txtlecture, which TrouveType and TrouveLang search. The length and time
' methods walk the list up to the first end line; on M98 or G77 lines they replay the called block
' through TraiteM98 or TraiteG77, which hand each line to traiteAction, all adding into the shared
' longu field.
Namespace SIMUL_CNC


Public Class Clignes
    Implements System.Collections.ICollection

    ''' <summary>
    ''' Holds the lines in file order, one Cligne per non-empty line. TraiteG77 and TraiteM98 scan
    ''' it from the top to find the blocks they replay.
    ''' </summary>
    Private _CpointTs As New System.Collections.ArrayList
    Private one_Synchro As Integer
    Public Chemin As String
    Public txtlecture As String
    Public tailleFile As String
    Public numberOfLigne As String
    ''' <summary>
    ''' Shared accumulator. Every length, time and count method resets it, then traiteAction adds to
    ''' it while a called block is replayed, so those methods must not run interleaved.
    ''' </summary>
    Friend longu As Single = 0.0F
    ''' <summary>
    ''' Start and end heights (with z_g81_end) from the last walked line that spelled out G81, G83
    ''' or G84. traiteAction uses them for drilling lines inside called blocks.
    ''' </summary>
    Private z_g81 As Single = 0.0F
    Private z_g81_end As Single = 0.0F
    ''' <summary>
    ''' Per-second feed of the last explicit G8x line. Only tempsPercage sets it, and only
    ''' traiteAction "T_G81" reads it.
    ''' </summary>
    Private f_g81 As Single = 0.0F
    ''' <summary>
    ''' Set by nbChgTool and multiplied by TimeChgTool, so nbChgTool has to run first or the count
    ''' stays 0.
    ''' </summary>
    Friend nbTool As Integer
    ''' <summary>
    ''' Whole seconds added by TimeChgTool, tempsG1, tempsPercage and tempsG0. Nothing here resets
    ''' it, so calling one of them twice counts its time twice in tempsTotal.
    ''' </summary>
    Friend total_time As Integer


    ''' <summary>
    ''' Appends one Cligne per non-empty line to whatever the list already holds. A missing file
    ''' returns at once with only Chemin set.
    ''' </summary>
    Public Sub LoadFile(ByVal fileTxt As String)
        Chemin = fileTxt
        Dim nbligne As Integer = 0
        If Not System.IO.File.Exists(fileTxt) = True Then
            Exit Sub
        End If
        ' An IOException ends reading quietly. Lines already added stay in the list, and the size
        ' and count below are still set.
        Try
            Dim fichierLu As System.IO.TextReader
            fichierLu = New System.IO.StreamReader(fileTxt)
            Dim strLine As String
            ' Point, lastFCT, lastF and lastS carry the modal state. Each is passed into the next
            ' line's Trouve calls and then replaced by that line's values. Empty lines are skipped
            ' and leave this state untouched.
            Dim Point As New FAST_CNC_Milling.Point3D(0, 0, 0)
            Dim ctl As Cligne
            Dim lastFCT As Short = 0
            Dim lastF As Single = 0.0F
            Dim lastS As Integer = 0
            Do
                strLine = fichierLu.ReadLine()
                If strLine Is Nothing Then
                Else
                    If Not strLine = "" Then

                        ctl = New Cligne(strLine)
                        ' Only the first 51 non-empty lines (nbligne 0 to 50) are joined, with no
                        ' separator, into the text that TrouveType and TrouveLang search.
                        If nbligne < 51 Then
                            txtlecture = txtlecture & strLine
                        End If
                        ctl.TrouveM6()
                        ctl.TrouveFct(lastFCT)
                        ctl.TrouveAxeX(Point.X)
                        ctl.TrouveAxeY(Point.Y)
                        ctl.TrouveAxeZ(Point.Z)
                        ctl.TrouveF(lastF)
                        ctl.TrouveS(lastS)
                        ' P1 gets the position left by the previous line before CalculLongueur
                        ' runs, so the length is computed with this line's start point in place.
                        ctl.P1.X = Point.X
                        ctl.P1.Y = Point.Y
                        ctl.P1.Z = Point.Z
                        ctl.CalculLongueur()
                        ctl.ligne = strLine
                        ' For a drilling cycle, the start height is the line's own Z and the end
                        ' height is the Z before it, unless the line holds an R, whose value then
                        ' wins. Example: previous Z 10 and "G81 Z-5 R2" give start -5 and end 2.
                        If ctl.FCT = 81 Or ctl.FCT = 83 Then

                            If Not (strLine.IndexOf("81") = -1) Or Not (strLine.IndexOf("83") = -1) Then
                                ctl.G81_start = ctl.P.Z
                                ctl.G81_end = Point.Z
                                If strLine.IndexOf("R") <> -1 Then
                                    ctl.G81_end = TrouveValRefs(strLine, "R")
                                End If
                                If strLine.IndexOf("ER") <> -1 Then
                                    ctl.G81_end = TrouveValRefs(strLine, "R")
                                End If
                            End If

                        End If
                        ' The state is updated after Add, from this line's values, so the next
                        ' line starts where this one ended.
                        Add(ctl)
                        lastFCT = ctl.FCT
                        Point.X = ctl.P.X
                        Point.Y = ctl.P.Y
                        Point.Z = ctl.P.Z
                        lastF = ctl.F
                        lastS = ctl.S
                        nbligne += 1
                    End If

                End If
            Loop Until strLine Is Nothing
            fichierLu.Close()
            fichierLu = Nothing
        Catch ex As System.IO.IOException

        End Try
        Try
            ' Size in thousands of bytes, rounded by CInt (ties to even). Example: 12345 bytes
            ' gives 12.345, so "12 ko". Any error leaves it empty.
            tailleFile = CInt(New System.IO.FileInfo(fileTxt).Length / 1000) & " ko"
        Catch ex As Exception
            tailleFile = ""
        End Try
        numberOfLigne = nbligne
    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Count = _CpointTs.Count
        End Get
    End Property

    ''' <summary>
    ''' An out-of-range index is caught and gives Nothing instead of an exception.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As Integer) As Cligne
        Get
            Try
                Return CType(_CpointTs(Key), Cligne)
            Catch ex As Exception
                ' The Key must be incorrect.
            End Try
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Removes only the first line whose ID matches. No match leaves the list unchanged.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer
        For i = 0 To _CpointTs.Count - 1
            If CType(_CpointTs(i), Cligne).ID = ID Then
                _CpointTs.RemoveAt(i)
                Return
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Returns the number written right after the first occurrence of the letter ref, or 0 if none
    ''' follows. The line is upper-cased, so ref must be upper case. Once ref is seen, digits, '-',
    ''' '.' and ',' are collected until any other character. Example: "g81 z-5 r2,5" with "R"
    ''' collects "2,5", giving 2.5.
    ''' </summary>
    Public Function TrouveValRefs(ByVal _ligne As String, ByVal ref As String) As Single
        _ligne = _ligne.ToUpper
        _ligne &= " "
        Dim icar As Integer
        Dim bolcpt As Integer
        Dim strval As String = ""
        ' Mid is 1-based and the loop stops one short of the end. The appended space is never
        ' read, but the line's own last character still is.
        For icar = 1 To _ligne.Length() - 1
            If bolcpt = 1 Then

                If Not Mid(_ligne, icar, 1) = "-" _
   And Not Mid(_ligne, icar, 1) = "1" _
  And Not Mid(_ligne, icar, 1) = "2" _
  And Not Mid(_ligne, icar, 1) = "3" _
  And Not Mid(_ligne, icar, 1) = "4" _
  And Not Mid(_ligne, icar, 1) = "5" _
  And Not Mid(_ligne, icar, 1) = "6" _
  And Not Mid(_ligne, icar, 1) = "7" _
  And Not Mid(_ligne, icar, 1) = "8" _
  And Not Mid(_ligne, icar, 1) = "9" _
  And Not Mid(_ligne, icar, 1) = "0" _
  And Not Mid(_ligne, icar, 1) = "." _
  And Not Mid(_ligne, icar, 1) = "," Then
                    Exit For
                Else
                    strval &= Microsoft.VisualBasic.Mid(_ligne, icar, 1)
                End If
            End If

            ' This test comes after the collect test, so the ref letter itself is never collected.
            ' Only the first occurrence counts, because the first non-number character after it
            ' ends the loop.
            If Mid(_ligne, icar, 1) = ref Then
                bolcpt = 1
            End If
        Next icar
        Return trouvevalR(strval)
    End Function

    ''' <summary>
    ''' Commas become dots so that Val, which reads only a dot, parses decimal commas. An empty
    ''' string gives 0. Val stops at the first character it cannot read, so "-3.5-" gives -3.5.
    ''' </summary>
    Public Function trouvevalR(ByVal s As String) As Single
        Try
            s = Replace(s, ",", ".")
            If s = "" Then
                s = "0"
            End If
            trouvevalR = Val(s)
        Catch ex As Exception
            MsgBox("erreur de conversion : " & s)
        End Try


    End Function

    ''' <summary>
    ''' Sums LONGUEUR over lines with motion code t, stopping after the first end line. Each M98 or
    ''' G77 line adds its called block again through traiteAction with "L_G" &amp; t. traiteAction
    ''' handles only "L_G0", "L_G1" and "L_G81", so for other t the called blocks add nothing. The
    ''' result is rounded to 2 decimals.
    ''' </summary>
    Public Function longueurG(ByVal t As Integer) As Double
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        For i = 0 To _CpointTs.Count() - 1
            ctl = CType(_CpointTs(i), Cligne)
            If ctl.FCT = t Then
                longu += ctl.LONGUEUR
            End If
            If ctl.ligne.ToUpper.IndexOf("M98") <> -1 Then
                TraiteM98(ctl.ligne.ToUpper, "L_G" & t)
            End If
            If ctl.ligne.ToUpper.IndexOf("G77") <> -1 Then
                TraiteG77(ctl.ligne.ToUpper, "L_G" & t)
            End If
            If ctl.isEnd Then
                Exit For
            End If
        Next i
        Return Math.Round(longu, 2)
    End Function

    ''' <summary>
    ''' Sums drilling-cycle lengths for codes 81, 83 and 84. Each such line is measured by
    ''' CalculLongueurPercage with the heights held in the fields.
    ''' </summary>
    Public Function longueurPercage() As Double
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        z_g81 = 0.0F
        For i = 0 To _CpointTs.Count() - 1
            ctl = CType(_CpointTs(i), Cligne)
            Dim bol_g81 As Boolean = False
            If ctl.FCT = 81 Or ctl.FCT = 83 Or ctl.FCT = 84 Then
                bol_g81 = True
            End If
            If bol_g81 Then
                ' Only a line whose text spells out the cycle code updates the heights. This test
                ' is on the line as read, not upper-cased. Lines carried by the modal code reuse
                ' the heights of the last such line.
                If Not (ctl.ligne.IndexOf("G81") = -1) Or Not (ctl.ligne.IndexOf("G83") = -1) Or Not (ctl.ligne.IndexOf("G84") = -1) Then
                    z_g81 = ctl.G81_start
                    z_g81_end = ctl.G81_end

                End If
                ctl.CalculLongueurPercage(z_g81, z_g81_end)
                ' bol_g81 is already true inside this block, so every 81, 83 or 84 line adds its
                ' length.
                If ctl.isPointPercage Or bol_g81 Then

                    longu += ctl.LONGUEUR
                End If
            End If
            If ctl.ligne.ToUpper.IndexOf("M98") <> -1 Then
                TraiteM98(ctl.ligne.ToUpper, "L_G81")
            End If
            If ctl.ligne.ToUpper.IndexOf("G77") <> -1 Then
                TraiteG77(ctl.ligne.ToUpper, "L_G81")
            End If
            If ctl.isEnd Then
                Exit For
            End If
        Next i
        Return Math.Round(longu, 2)
    End Function

    ''' <summary>
    ''' Counts M6 lines across the whole list, ignoring end lines, using longu as the counter. The
    ''' count is stored in nbTool for TimeChgTool.
    ''' </summary>
    Public Function nbChgTool() As Integer
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        For i = 0 To _CpointTs.Count() - 1
            ctl = CType(_CpointTs(i), Cligne)
            If ctl.M6 Then
                longu += 1
            End If
        Next i
        nbTool = longu
        Return longu

    End Function

    ''' <summary>
    ''' Multiplies nbTool by the per-change seconds from AppConfig for the detected machine type and
    ''' adds the product to total_time. Example: 4 changes at 8 s give "0H 00M 32S". A failed
    ''' conversion returns zero time and adds nothing.
    ''' </summary>
    Public Function TimeChgTool() As String
        longu = 0.0F
        Try
            If TrouveType() = "Lathe" Then
                longu = CInt(nbTool) * CInt(AppConfig.chg_tool_lathe)
            Else
                longu = CInt(nbTool) * CInt(AppConfig.chg_tool_milling)
            End If
            total_time += longu

        Catch ex As Exception
            longu = 0.0F
        End Try
        Return timeSecondtoString(longu)

    End Function

    ''' <summary>
    ''' Each code-1 line adds LONGUEUR divided by its per-second feed, F_seconde_Lathe when
    ''' TrouveType reports a lathe and F_seconde otherwise. Example: length 30 at 5 per second adds
    ''' 6 s. The walk stops after the first end line.
    ''' </summary>
    Public Function tempsG1() As String
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        Try
            For i = 0 To _CpointTs.Count() - 1
                ctl = CType(_CpointTs(i), Cligne)
                If ctl.FCT = 1 Then
                    If TrouveType() = "Lathe" Then
                        longu += ctl.LONGUEUR / ctl.F_seconde_Lathe
                    Else
                        longu += ctl.LONGUEUR / ctl.F_seconde
                    End If
                End If
                If ctl.ligne.ToUpper.IndexOf("M98") <> -1 Then
                    TraiteM98(ctl.ligne.ToUpper, "T_G1")
                End If
                If ctl.ligne.ToUpper.IndexOf("G77") <> -1 Then
                    TraiteG77(ctl.ligne.ToUpper, "T_G1")
                End If
                If ctl.isEnd Then
                    Exit For
                End If
            Next i
            ' Added only when the whole walk succeeds. On an exception nothing is added and the
            ' result reads "0H 00M 00S".
            total_time += longu

        Catch ex As Exception
            longu = 0.0F
        End Try
        Return timeSecondtoString(longu)
    End Function
    ''' <summary>
    ''' Same walk as longueurPercage, but each drilling line's length becomes time using that line's
    ''' own per-second feed.
    ''' </summary>
    Public Function tempsPercage() As String
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        z_g81 = 0.0F
        z_g81_end = 0.0F
        Try
            For i = 0 To _CpointTs.Count() - 1
                ctl = CType(_CpointTs(i), Cligne)
                ' z_g81 and z_g81_end are the fields and keep the last G8x line's heights.
                ' f_g81 stays a field and keeps the last G8x line's feed for traiteAction.
                Dim bol_g81 As Boolean = False
                If ctl.FCT = 81 Or ctl.FCT = 83 Or ctl.FCT = 84 Then
                    bol_g81 = True
                End If
                If bol_g81 Then
                    If Not (ctl.ligne.IndexOf("G81") = -1) Or Not (ctl.ligne.IndexOf("G83") = -1) Or Not (ctl.ligne.IndexOf("G84") = -1) Then
                        z_g81 = ctl.G81_start
                        z_g81_end = ctl.G81_end
                        If TrouveType() = "Lathe" Then
                            f_g81 = ctl.F_seconde_Lathe
                        Else
                            f_g81 = ctl.F_seconde
                        End If
                    End If
                    ' CalculLongueurPercage runs before LONGUEUR is read, so the division uses the
                    ' drilling length for the current heights.
                    If ctl.isPointPercage Or bol_g81 Then
                        ctl.CalculLongueurPercage(z_g81, z_g81_end)
                        If TrouveType() = "Lathe" Then
                            longu += ctl.LONGUEUR / ctl.F_seconde_Lathe
                        Else
                            longu += ctl.LONGUEUR / ctl.F_seconde
                        End If

                    End If
                End If
                If ctl.ligne.ToUpper.IndexOf("M98") <> -1 Then
                    TraiteM98(ctl.ligne.ToUpper, "T_G81")
                End If
                If ctl.ligne.ToUpper.IndexOf("G77") <> -1 Then
                    TraiteG77(ctl.ligne.ToUpper, "T_G81")
                End If
                If ctl.isEnd Then
                    Exit For
                End If
            Next i
            total_time += longu

        Catch ex As Exception
            longu = 0.0F
        End Try
        Return timeSecondtoString(longu)

    End Function
    ''' <summary>
    ''' The rapid rate from AppConfig is per minute, so /60 gives per second. Example: 12000 / 60 =
    ''' 200, so a move of 100 takes 0.5 s. Lines inside called blocks use the same rate (traiteAction
    ''' "T_G0").
    ''' </summary>
    Public Function tempsG0() As String
        Dim i As Integer
        Dim ctl As Cligne
        longu = 0.0F
        Try
            For i = 0 To _CpointTs.Count() - 1
                ctl = CType(_CpointTs(i), Cligne)
                If ctl.FCT = 0 Then
                    If TrouveType() = "Lathe" Then
                        longu += ctl.LONGUEUR / (AppConfig.f_g0_lathe / 60)
                    Else
                        longu += ctl.LONGUEUR / (AppConfig.f_g0_milling / 60)
                    End If

                End If
                If ctl.ligne.ToUpper.IndexOf("M98") <> -1 Then
                    TraiteM98(ctl.ligne.ToUpper, "T_G0")
                End If
                If ctl.ligne.ToUpper.IndexOf("G77") <> -1 Then
                    TraiteG77(ctl.ligne.ToUpper, "T_G0")
                End If
                If ctl.isEnd Then
                    Exit For
                End If

            Next i

            total_time += longu
        Catch ex As Exception
            longu = 0.0F
        End Try
        Return timeSecondtoString(longu)
    End Function

    Public Function tempsTotal() As String
        Return timeSecondtoString(total_time)
    End Function

    ''' <summary>
    ''' Same scan as TrouveValRefs with the arguments swapped, converted by trouveval. Example:
    ''' ("P", "M98 P100") gives 100.
    ''' </summary>
    Public Function L_TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        ligneActual = ligneActual.ToUpper
        ligneActual &= " "
        Dim icar As Integer
        Dim bolcpt As Integer
        Dim strval As String = ""
        For icar = 1 To ligneActual.Length() - 1
            If bolcpt = 1 Then

                If Not Mid(ligneActual, icar, 1) = "-" _
   And Not Mid(ligneActual, icar, 1) = "1" _
  And Not Mid(ligneActual, icar, 1) = "2" _
  And Not Mid(ligneActual, icar, 1) = "3" _
  And Not Mid(ligneActual, icar, 1) = "4" _
  And Not Mid(ligneActual, icar, 1) = "5" _
  And Not Mid(ligneActual, icar, 1) = "6" _
  And Not Mid(ligneActual, icar, 1) = "7" _
  And Not Mid(ligneActual, icar, 1) = "8" _
  And Not Mid(ligneActual, icar, 1) = "9" _
  And Not Mid(ligneActual, icar, 1) = "0" _
  And Not Mid(ligneActual, icar, 1) = "." _
  And Not Mid(ligneActual, icar, 1) = "," Then
                    Exit For
                Else
                    strval &= Microsoft.VisualBasic.Mid(ligneActual, icar, 1)
                End If
            End If
            If Mid(ligneActual, icar, 1) = ref Then
                bolcpt = 1
            End If

        Next icar
        Return trouveval(strval)
    End Function

    ''' <summary>
    ''' Like L_TrouvevalLigne, but it skips the first occurrence of ref and reads the value after
    ''' the second. Example: ("N", "G77 N10 N20 S3") gives 20, while L_TrouvevalLigne gives 10.
    ''' </summary>
    Public Function L_TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
        ligneActual = ligneActual.ToUpper
        ligneActual &= " "
        Dim icar As Integer
        Dim bolcpt As Integer
        Dim bolref As Boolean = False
        Dim strval As String = ""
        For icar = 1 To ligneActual.Length() - 1
            If bolcpt = 1 Then

                If Not Mid(ligneActual, icar, 1) = "-" _
   And Not Mid(ligneActual, icar, 1) = "1" _
  And Not Mid(ligneActual, icar, 1) = "2" _
  And Not Mid(ligneActual, icar, 1) = "3" _
  And Not Mid(ligneActual, icar, 1) = "4" _
  And Not Mid(ligneActual, icar, 1) = "5" _
  And Not Mid(ligneActual, icar, 1) = "6" _
  And Not Mid(ligneActual, icar, 1) = "7" _
  And Not Mid(ligneActual, icar, 1) = "8" _
  And Not Mid(ligneActual, icar, 1) = "9" _
  And Not Mid(ligneActual, icar, 1) = "0" _
  And Not Mid(ligneActual, icar, 1) = "." _
  And Not Mid(ligneActual, icar, 1) = "," Then
                    Exit For
                Else
                    strval &= Microsoft.VisualBasic.Mid(ligneActual, icar, 1)
                End If
            End If

            ' The first match only sets bolref; the second match switches collecting on.
            If Mid(ligneActual, icar, 1) = ref Then
                If bolref Then
                    bolcpt = 1
                Else
                    bolref = True
                End If
            End If
        Next icar
        Return trouveval(strval)
    End Function

    ''' <summary>
    ''' Replays the block range named on a G77 line: the first N value is the start, the second the
    ''' end, and S the repeat count. Each repeat scans from the top, passing lines to traiteAction
    ''' from the first one containing "N" &amp; start through the one containing "N" &amp; end.
    ''' Example: "G77 N10 N20 S3" adds lines N10 to N20 three times.
    ''' </summary>
    Friend Sub TraiteG77(ByVal StrLigneG77 As String, ByVal typ As String)
        Dim I_N_start As Integer = CInt(L_TrouvevalLigne("N", StrLigneG77))
        Dim I_N_End As Integer = L_TrouvevalLignebis("N", StrLigneG77)
        Dim I_S As Integer = L_TrouvevalLigne("S", StrLigneG77)
        ' A missing or zero S still replays the range once.
        If I_S = 0 Then
            I_S = 1
        End If
        Dim ctl As Cligne
        Dim I_PROG As Short
        Dim strN_Start As String = CStr(I_N_start)
        strN_Start = "N" & strN_Start
        Dim strN_END As String = CStr(I_N_End)
        strN_END = "N" & strN_END
        For i As Integer = 0 To I_S - 1
            I_PROG = 0
            For j As Integer = 0 To _CpointTs.Count() - 1
                ctl = CType(_CpointTs(j), Cligne)
                Dim strLigne As String = ctl.ligne
                ' Lines holding G77 or G64 are excluded from both tests. The calling line, which
                ' also contains these N texts, therefore neither opens nor closes the range.
                If Not (strLigne.IndexOf(strN_Start) = -1) And strLigne.IndexOf("G77") = -1 And strLigne.IndexOf("G64") = -1 Then
                    I_PROG = 1
                End If
                If I_PROG Then
                    traiteAction(ctl, typ)
                End If
                ' The end line has already gone to traiteAction, so it is counted. An end text
                ' seen before the start is ignored.
                If Not (strLigne.IndexOf(strN_END) = -1) And strLigne.IndexOf("G77") = -1 And strLigne.IndexOf("G64") = -1 Then
                    If I_PROG = 1 Then
                        Exit For
                    End If
                End If
            Next j

        Next
    End Sub
    ''' <summary>
    ''' Replays a subprogram once. The P value becomes the label "O" &amp; P, and lines from the
    ''' first one holding that label (and no M98) through the next M99 are passed to traiteAction,
    ''' both ends included. Example: "M98 P100" replays from the O100 line to the following M99.
    ''' </summary>
    Friend Sub TraiteM98(ByVal StrLigneM98 As String, ByVal typ As String)
        Dim ctl As Cligne
        Dim I_PROG As Short
        Dim strM98 As String = CStr(CInt(L_TrouvevalLigne("P", StrLigneM98)))
        strM98 = "O" & strM98
        Dim strM99 As String = "M99"
        For j As Integer = 0 To _CpointTs.Count() - 1
            ctl = CType(_CpointTs(j), Cligne)
            Dim strLigne As String = ctl.ligne
            If Not (strLigne.IndexOf(strM98) = -1) And strLigne.IndexOf("M98") = -1 Then
                I_PROG = 1
            End If
            If I_PROG Then
                traiteAction(ctl, typ)
                If strM98 = strM99 Then
                    Exit For
                End If


            End If
            If Not (strLigne.IndexOf(strM99) = -1) And strLigne.IndexOf("M98") = -1 Then
                If I_PROG = 1 Then

                    Exit For
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Adds one replayed line's share to longu according to typ: length or time for code 0 or 1.
    ''' For the drilling kinds, only lines with NOFCT = 1 and isPointPercage count, measured with
    ''' the heights the caller's walk left in the fields. An unknown typ adds nothing.
    ''' </summary>
    Public Sub traiteAction(ByVal Vobj As Cligne, ByVal typ As String)
        If typ = "L_G0" Then
            If Vobj.FCT = 0 Then
                longu += Vobj.LONGUEUR
            End If

        End If
        If typ = "L_G1" Then
            If Vobj.FCT = 1 Then
                longu += Vobj.LONGUEUR
            End If
        End If
        If typ = "L_G81" Then
            If Vobj.NOFCT = 1 Then
                If Vobj.isPointPercage Then
                    Vobj.CalculLongueurPercage(z_g81, z_g81_end)
                    longu += Vobj.LONGUEUR

                End If

            End If
        End If
        If typ = "T_G0" Then
            If Vobj.FCT = 0 Then
                If TrouveType() = "Lathe" Then
                    longu += Vobj.LONGUEUR / (AppConfig.f_g0_lathe / 60)
                Else
                    longu += Vobj.LONGUEUR / (AppConfig.f_g0_milling / 60)
                End If


            End If
        End If
        If typ = "T_G1" Then
            If Vobj.FCT = 1 Then
                If TrouveType() = "Lathe" Then
                    longu += Vobj.LONGUEUR / Vobj.F_seconde_Lathe
                Else
                    longu += Vobj.LONGUEUR / Vobj.F_seconde
                End If
            End If
        End If
        If typ = "T_G81" Then
            If Vobj.NOFCT = 1 Then
                If Vobj.isPointPercage Then
                    Vobj.CalculLongueurPercage(z_g81, z_g81_end)
                    ' Divides by f_g81, the feed tempsPercage stored from the last explicit G8x
                    ' line it walked before reaching the calling line.
                    longu += Vobj.LONGUEUR / f_g81
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Example: 3725.6 s gives seconds 3726, minutes 3726 \ 60 = 62, seconds 3726 - 3720 = 6, then
    ''' 1 hour and 2 minutes, so "1H 02M 06S". Hours are not padded.
    ''' </summary>
    Public Function timeSecondtoString(ByVal s As Double) As String
        Dim seconde As Integer = 0
        Dim minute As Integer = 0
        Dim heure As Integer = 0
        Try
            ' If rounding to Integer fails, all parts stay 0 and the result is "0H 00M 00S".
            seconde = CInt(Math.Round(s))
            minute = seconde \ 60
            seconde -= (minute * 60)
            heure = minute \ 60
            minute -= (heure * 60)
        Catch ex As Exception

        End Try
        Dim strmin As String = ""
        ' Minutes and seconds below 10 get a leading zero, so 6 becomes "06".
        If minute < 10 Then
            strmin = "0"
        End If
        Dim strsec As String = ""
        If seconde < 10 Then
            strsec = "0"
        End If

        Return CStr(heure) & "H " & strmin & CStr(minute) & "M " & strsec & CStr(seconde) & "S"

    End Function

    ''' <summary>
    ''' Guesses the machine type from the text kept in txtlecture, each later test overriding
    ''' earlier ones. A G43 anywhere gives "Mill/Center" even after lathe hints, and text with no Y
    ''' at all counts as a lathe. It upper-cases txtlecture in place. With no line loaded,
    ''' txtlecture is Nothing, the catch returns "", and callers take the non-lathe branch.
    ''' </summary>
    Public Function TrouveType() As String
        Try
            txtlecture = txtlecture.ToUpper
            Dim typeLu As String = "Mill/Center" ' par defaut
            If txtlecture.IndexOf("G97 S") <> -1 Then
                typeLu = "Lathe"
            End If
            If txtlecture.IndexOf("G96 S") <> -1 Then ' VC constant 
                typeLu = "Lathe"
            End If
            If txtlecture.IndexOf("Y") = -1 Then
                typeLu = "Lathe"
            End If
            If (txtlecture.IndexOf("TOURNAGE") <> -1 Or txtlecture.IndexOf("LATHE") <> -1) Then
                typeLu = "Lathe"
            End If
            If txtlecture.IndexOf("G43") <> -1 Then
                typeLu = "Mill/Center"
            End If
            Return typeLu
        Catch ex As Exception
            Return ""

        End Try

    End Function

    ''' <summary>
    ''' Guesses the dialect from the same text, later tests overriding earlier ones. G1 or G01 gives
    ''' "ISO", then type-specific codes refine it, and "M98 P", tested last, wins. It returns "?"
    ''' when nothing matches or the text is missing.
    ''' </summary>
    Public Function TrouveLang() As String
        Dim type As String = "?"
        Try
            ' Called first also because it upper-cases txtlecture, which the tests below rely on.
            Dim strType As String = TrouveType()
            If txtlecture.IndexOf("G1") <> -1 Or txtlecture.IndexOf("G01") <> -1 Then
                type = "ISO"
            End If
            If txtlecture.IndexOf("FANUC") <> -1 Then
                type = "FANUC"
            End If
            If strType = "Lathe" Then
                If txtlecture.IndexOf("M2") <> -1 Then
                    type = "NUM"
                End If
                If txtlecture.IndexOf("M30") <> -1 And txtlecture.IndexOf("G28") <> -1 Then
                    type = "FANUC"
                End If
                If txtlecture.IndexOf("G64") <> -1 Then
                    type = "NUM"
                End If
                If txtlecture.IndexOf("G77") <> -1 Then
                    type = "NUM"
                End If

                If txtlecture.IndexOf("M98 P") <> -1 Then
                    type = "FANUC"
                End If
            End If
            If strType = "Mill/Center" Then
                If txtlecture.IndexOf("G43") <> -1 Then
                    type = "FANUC"
                End If
                If txtlecture.IndexOf("G77 N") <> -1 Then
                    type = "NUM"
                End If
                If txtlecture.IndexOf("M98 P") <> -1 Then
                    type = "FANUC"
                End If
            End If

        Catch ex As Exception

        End Try
        Return type
    End Function
    ''' <summary>
    ''' Rebuilds the program text from the stored lines, each followed by CR LF. Empty lines skipped
    ''' by LoadFile do not come back.
    ''' </summary>
    Public Function FullProg() As String
        Dim i As Integer
        Dim ctl As Cligne
        Dim strprg As String = ""
        Try
            For i = 0 To _CpointTs.Count() - 1
                ctl = CType(_CpointTs(i), Cligne)

                strprg &= ctl.ligne & vbCrLf
            Next i
        Catch ex As Exception

        End Try

        Return strprg
    End Function

    ''' <summary>
    ''' Keeps scanning after a match, so with duplicate IDs the last one is returned, while Remove
    ''' takes the first. Returns Nothing if none match.
    ''' </summary>
    Public Function GetByID(ByVal ID As String) As Cligne
        Dim i As Integer
        Dim ctl As Cligne
        Dim pt As Cligne = Nothing
        For i = 0 To _CpointTs.Count() - 1
            ctl = CType(_CpointTs(i), Cligne)
            If ctl.ID = ID Then
                pt = ctl
            End If
        Next i
        Return pt
    End Function

    Public Sub Add(ByRef Vobj As Cligne)
        _CpointTs.Add(Vobj)
    End Sub

    Public Sub CopyTo(ByVal array As System.Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo

    End Sub

    Public ReadOnly Property IsSynchronized() As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SyncRoot() As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Nothing
        End Get
    End Property

    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Nothing
    End Function

    ''' <summary>
    ''' Same conversion as trouvevalR but without the error message box.
    ''' </summary>
    Public Function trouveval(ByVal s As String) As Single
        s = Replace(s, ",", ".")
        If s = "" Then
            s = "0"
        End If
        trouveval = Val(s)
    End Function




End Class
End Namespace
