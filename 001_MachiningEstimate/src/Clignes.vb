' Loads a G-code program text file into a list of Cligne objects, one per non-empty line, and
' derives machining estimates from that list: path lengths, rapid and feed times, drilling-cycle
' lengths and times, tool-change count and time, machine type and control dialect. LoadFile must
' run first, because it fills both the list and the header text txtlecture that TrouveType and
' TrouveLang inspect. longueurG, longueurPercage, tempsG0, tempsG1 and tempsPercage each reset the
' shared accumulator longu and walk the list until a line flagged isEnd. Along the way they pass
' M98 and G77 lines to TraiteM98 and TraiteG77, which replay the called block through traiteAction
' into that same accumulator. The time methods and TimeChgTool add their results into total_time,
' which tempsTotal formats, and TimeChgTool depends on nbChgTool having set nbTool.
Imports System.IO

Public Class Clignes
    Implements System.Collections.ICollection

    ''' <summary>
    ''' Holds the Cligne objects in file order; every scan, lookup and subroutine replay indexes
    ''' into it.
    ''' </summary>
    Private _CpointTs As New ArrayList

#Region "Property"
    Private one_Synchro As Integer

    Public Chemin As String
    ''' <summary>
    ''' The first 51 non-empty lines joined with no separator; TrouveType upper-cases it in place.
    ''' </summary>
    Public txtlecture As String
    Public tailleFile As String
    Public numberOfLigne As String
    ''' <summary>
    ''' Also holds seconds and tool counts, and traiteAction adds into it during subroutine replay,
    ''' so each public calculation resets it before scanning.
    ''' </summary>
    Friend longu As Single = 0 ' une long universelle qui sert a calculer les diferente longueur
    ''' <summary>
    ''' z_g81 and z_g81_end are written only by longueurPercage and read by traiteAction for both
    ''' the L_G81 and T_G81 cases.
    ''' </summary>
    Private z_g81 As Single = 0
    Private z_g81_end As Single = 0
    ''' <summary>
    ''' Written only by tempsPercage, from the last line naming a drilling cycle; it is the divisor
    ''' for T_G81 in traiteAction.
    ''' </summary>
    Private f_g81 As Single = 0

    ''' <summary>
    ''' Set by nbChgTool and read by TimeChgTool, so it stays 0 until nbChgTool has run.
    ''' </summary>
    Friend nbTool As Integer
    ''' <summary>
    ''' Seconds summed by TimeChgTool, tempsG1, tempsPercage and tempsG0, each rounded to Integer on
    ''' addition; nothing here resets it, so calling a method twice counts its time twice.
    ''' </summary>
    Friend total_time As Integer

#End Region

    ''' <summary>
    ''' A missing file sets only Chemin and returns, leaving the list and every other field as they
    ''' were.
    ''' </summary>
    Public Sub LoadFile(ByVal fileTxt As String)
        Dim num_ligne As Integer = 0

        Chemin = fileTxt
        If Not File.Exists(fileTxt) Then
            Exit Sub
        End If

        '--------------------------------------
        Try

            ' An IOException while reading ends the load without a message; lines already added
            ' stay in the list.
            Dim tr As TextReader = New StreamReader(fileTxt)
            Dim line As String
            ' point_bas, M6_Svalue, Fvalue and numO pass the previous stored line's pg.P, FCT, F
            ' and S into the next line's Trouve calls; for the first line they are all zero.
            Dim point_bas As New Point3D(0, 0, 0)

            Dim M6_Svalue As Short
            Dim Fvalue As Single
            Dim numO As Integer

            While (True)
                line = tr.ReadLine()
                If (line Is Nothing) Then
                    Exit While
                End If

                If Not line = "" Then

                    Dim pg As Cligne
                    pg = New Cligne(line)
                    ' Only num_ligne 0 to 50, the first 51 non-empty lines, reach txtlecture.
                    If num_ligne < 51 Then txtlecture += line
                    pg.TrouveM6()
                    pg.TrouveFct(M6_Svalue)
                    pg.TrouveAxeX(point_bas.X)
                    pg.TrouveAxeY(point_bas.Y)
                    pg.TrouveAxeZ(point_bas.Z)
                    pg.TrouveF(Fvalue)
                    pg.TrouveS(numO)
                    pg.CalculLongueur()
                    ' pg.P1 receives the previous line's pg.P coordinates; point_bas is updated
                    ' only further down.
                    pg.P1.X = point_bas.X
                    pg.P1.Y = point_bas.Y
                    pg.P1.Z = point_bas.Z
                    pg.ligne = line
                    ' For a drilling line the start comes from this line's pg.P.Z and the end from
                    ' the previous Z, unless an R value is present. Example: previous Z 5 and "G81
                    ' X10 Z-12 R2" give G81_end 2.
                    If pg.FCT = 81 Or pg.FCT = 83 Then
                        If line.IndexOf("81") <> -1 Or line.IndexOf("83") <> -1 Then
                            pg.G81_start = CSng(pg.P.Z)
                            pg.G81_end = CSng(point_bas.Z)
                            If line.IndexOf("R") <> -1 Then pg.G81_end = TrouveValRefs(line, "R")
                            If line.IndexOf("ER") <> -1 Then pg.G81_end = TrouveValRefs(line, "R")
                        End If
                    End If
                    Me.Add(pg)

                    ' These are updated only after the line is stored, so the next line is parsed
                    ' against this line's values.
                    M6_Svalue = pg.FCT
                    point_bas.X = pg.P.X
                    point_bas.Y = pg.P.Y
                    point_bas.Z = pg.P.Z
                    Fvalue = pg.F
                    numO = pg.S
                    num_ligne += 1
                End If

            End While

            tr.Close()
            tr = Nothing
        Catch ex As System.IO.IOException
        End Try

        Try
            ' The size is divided by 1000 and truncated, so 25 600 bytes gives "25 ko"; any
            ' failure leaves an empty string.
            tailleFile = Int(New System.IO.FileInfo(fileTxt).Length / 1000) & " ko"
        Catch ex As Exception
            tailleFile = ""
        End Try
        ' Only non-empty lines are counted; the Integer becomes text through the assignment.
        numberOfLigne = num_ligne

    End Sub

    Public ReadOnly Property Count() As Integer Implements System.Collections.ICollection.Count
        Get
            Return _CpointTs.Count
        End Get
    End Property

    ''' <summary>
    ''' Any index that ArrayList rejects, whether negative or past the end, returns Nothing instead
    ''' of throwing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal Key As Integer) As Cligne
        Get
            Try
                Dim pGerber As Cligne = _CpointTs(Key)
                Return pGerber

            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only the first Cligne with a matching ID is removed; with no match the list is unchanged.
    ''' </summary>
    Public Sub Remove(ByVal ID As String)
        Dim i As Integer

        For i = 0 To _CpointTs.Count - 1
            Dim pg As Cligne
            pg = _CpointTs(i)
            If pg.ID = ID Then
                _CpointTs.RemoveAt(i)
                Exit Sub
            End If
        Next

    End Sub

    ''' <summary>
    ''' Reads the number after the first occurrence of the letter ref. Example: "G81 Z-5 R2.5" with
    ''' "R" collects "2.5" and returns 2.5. If that first letter is followed by a non-numeric
    ''' character, as in "RAPID", the result is 0.
    ''' </summary>
    Function TrouveValRefs(ByVal _ligne As String, ByVal ref As String) As Single
        Dim i_r As Integer
        Dim x As Integer
        Dim tl As String = _ligne.ToUpper
        ' The loop stops one character short of the end, so the appended space lets the real last
        ' character be examined.
        tl = tl & " "
        x = 1
        Dim val_r As String = ""
        While x < tl.Length
            ' This check runs before the ref test, so the letter itself is never collected; the
            ' first character outside digits, sign and separators ends the scan.
            If i_r = 1 Then
                If Mid(tl, x, 1) = "-" Or Mid(tl, x, 1) = "1" Or Mid(tl, x, 1) = "2" Or Mid(tl, x, 1) = "3" Or Mid(tl, x, 1) = "4" Or Mid(tl, x, 1) = "5" Or _
                Mid(tl, x, 1) = "6" Or Mid(tl, x, 1) = "7" Or Mid(tl, x, 1) = "8" Or Mid(tl, x, 1) = "9" Or Mid(tl, x, 1) = "0" Or Mid(tl, x, 1) = "." _
                Or Mid(tl, x, 1) = "," Then
                    val_r = val_r & Mid(tl, x, 1)
                Else
                    GoTo 100
                End If
            End If

            If Mid(tl, x, 1) = ref Then
                i_r = 1
            End If
            x += 1
        End While
100:
        Return trouvevalR(val_r)


    End Function

    ''' <summary>
    ''' Commas become dots before Val, which reads only the leading numeric part, so "1.2.3" gives
    ''' 1.2 and an empty string gives 0. If an exception is caught, a message is shown and the
    ''' function returns its default, 0.
    ''' </summary>
    Function trouvevalR(ByVal s As String) As Single
        ' efface le . ou les , et les passe a 0
        Try
            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            Return Val(s)
        Catch ex As Exception
            MsgBox("erreur de conversion : " & s)
        End Try

    End Function

    ''' <summary>
    ''' Sums LONGUEUR over lines whose FCT equals t, up to and including the first isEnd line, and
    ''' rounds to 2 decimals. Replayed subroutines use the key "L_G" &amp; t, which traiteAction
    ''' handles only for t = 0 or 1.
    ''' </summary>
    Public Function longueurG(ByVal t As Integer) As Double
        Dim i As Integer
        longu = 0
        For i = 0 To _CpointTs.Count - 1
            Dim Vobj As Cligne
            Vobj = _CpointTs(i)
            If Vobj.FCT = t Then longu = longu + Vobj.LONGUEUR
            If Vobj.ligne.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(Vobj.ligne.ToUpper, "L_G" & t)
            If Vobj.ligne.ToUpper.IndexOf("G77") <> -1 Then TraiteG77(Vobj.ligne.ToUpper, "L_G" & t)
            If Vobj.isEnd = True Then Exit For
        Next
        Return Math.Round(longu, 2)
    End Function

    ''' <summary>
    ''' Sums drilling lengths up to the first isEnd line, rounded to 2 decimals, and leaves the
    ''' cycle bounds in z_g81 and z_g81_end for the L_G81 and T_G81 replays.
    ''' </summary>
    Public Function longueurPercage() As Double
        Dim i As Integer
        Dim isG81 As Boolean
        longu = 0
        z_g81 = 0
        For i = 0 To _CpointTs.Count - 1
            Dim Vobj As Cligne
            Vobj = _CpointTs(i)
            isG81 = False

            ' FCT 81, 83 or 84 marks a drilling line. Only a line whose text names G81, G83 or G84
            ' resets the cycle bounds, and later lines of the same cycle reuse them.
            If Vobj.FCT = 81 Or Vobj.FCT = 83 Or Vobj.FCT = 84 Then isG81 = True

            If isG81 = True Then
                If Vobj.ligne.IndexOf("G81") <> -1 Or Vobj.ligne.IndexOf("G83") <> -1 Or Vobj.ligne.IndexOf("G84") <> -1 Then
                    z_g81 = Vobj.G81_start
                    z_g81_end = Vobj.G81_end
                End If
                Vobj.CalculLongueurPercage(z_g81, z_g81_end)
                If Vobj.isPointPercage = True Or isG81 = True Then
                    longu = longu + Vobj.LONGUEUR
                End If

            End If

            If Vobj.ligne.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(Vobj.ligne.ToUpper, "L_G81")
            If Vobj.ligne.ToUpper.IndexOf("G77") <> -1 Then TraiteG77(Vobj.ligne.ToUpper, "L_G81")
            If Vobj.isEnd = True Then Exit For

        Next
        Return Math.Round(longu, 2)
    End Function

    ''' <summary>
    ''' Scans the whole list, ignoring isEnd and subroutines, and counts lines with M6 set, using
    ''' longu as the counter.
    ''' </summary>
    Public Function nbChgTool() As Integer
        Dim i As Integer
        longu = 0
        For i = 0 To _CpointTs.Count - 1
            Dim Vobj As Cligne
            Vobj = _CpointTs(i)
            If Vobj.M6 = True Then longu += 1
        Next
        nbTool = longu
        Return longu
    End Function

    ''' <summary>
    ''' Both machine types are charged 8 seconds per tool change; the result is added to total_time.
    ''' </summary>
    Public Function TimeChgTool() As String
        longu = 0
        Try
            If TrouveType() = "Lathe" Then
                longu = nbTool * 8 'sec
            Else
                longu = nbTool * 8 'sec
            End If
            total_time += longu
        Catch ex As Exception
            longu = 0
        End Try
        Return timeSecondtoString(longu)
    End Function


    ''' <summary>
    ''' Feed time is LONGUEUR divided by F_seconde, or by F_seconde_Lathe when TrouveType says
    ''' Lathe; for example, 100 over 2 adds 50 s. On any exception it returns "0H 00M 00S" and
    ''' total_time is unchanged, because the addition comes after the loop.
    ''' </summary>
    Public Function tempsG1() As String
        Dim i As Integer
        longu = 0
        Try
            For i = 0 To _CpointTs.Count - 1
                Dim Vobj As Cligne
                Vobj = _CpointTs(i)
                If Vobj.FCT = 1 Then
                    If TrouveType() = "Lathe" Then
                        longu += Vobj.LONGUEUR / Vobj.F_seconde_Lathe
                    Else
                        longu += Vobj.LONGUEUR / Vobj.F_seconde
                    End If
                End If
                If Vobj.ligne.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(Vobj.ligne.ToUpper, "T_G1")
                If Vobj.ligne.ToUpper.IndexOf("G77") <> -1 Then TraiteG77(Vobj.ligne.ToUpper, "T_G1")
                If Vobj.isEnd = True Then Exit For

            Next
            total_time += longu
        Catch ex As Exception
            longu = 0
        End Try
        Return timeSecondtoString(longu)
    End Function

    ''' <summary>
    ''' The main loop takes cycle bounds from the locals start_g81 and end_g81. Replayed blocks
    ''' instead use z_g81 and z_g81_end, which only longueurPercage sets, together with the f_g81
    ''' captured here.
    ''' </summary>
    Public Function tempsPercage() As String
        Dim i As Integer

        longu = 0
        Dim start_g81 As Single = 0
        Dim end_g81 As Single = 0
        Try
            For i = 0 To _CpointTs.Count - 1
                Dim Vobj As Cligne
                Vobj = _CpointTs(i)

                Dim isG81 As Boolean
                isG81 = False
                If Vobj.FCT = 81 Or Vobj.FCT = 83 Or Vobj.FCT = 84 Then isG81 = True

                If isG81 = True Then
                    If Vobj.ligne.IndexOf("G81") <> -1 Or Vobj.ligne.IndexOf("G83") <> -1 Or Vobj.ligne.IndexOf("G84") <> -1 Then
                        start_g81 = Vobj.G81_start
                        end_g81 = Vobj.G81_end
                        If TrouveType() = "Lathe" Then
                            f_g81 = Vobj.F_seconde_Lathe
                        Else
                            f_g81 = Vobj.F_seconde
                        End If
                    End If
                    If Vobj.isPointPercage = True Or isG81 = True Then
                        Vobj.CalculLongueurPercage(start_g81, end_g81)
                        If TrouveType() = "Lathe" Then
                            longu += Vobj.LONGUEUR / Vobj.F_seconde_Lathe
                        Else
                            longu += Vobj.LONGUEUR / Vobj.F_seconde
                        End If
                    End If
                End If

                If Vobj.ligne.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(Vobj.ligne.ToUpper, "T_G81")
                If Vobj.ligne.ToUpper.IndexOf("G77") <> -1 Then TraiteG77(Vobj.ligne.ToUpper, "T_G81")
                If Vobj.isEnd = True Then Exit For
            Next
            total_time += longu
        Catch ex As Exception
            longu = 0
        End Try
        Return timeSecondtoString(longu)
    End Function

    ''' <summary>
    ''' Rapid lines (FCT 0) are divided by the same fixed constant on both machine types.
    ''' </summary>
    Public Function tempsG0() As String
        Dim i As Integer
        longu = 0
        Try
            For i = 0 To _CpointTs.Count - 1
                Dim Vobj As Cligne
                Vobj = _CpointTs(i)
                If Vobj.FCT = 0 Then
                    If TrouveType() = "Lathe" Then
                        longu = longu + (Vobj.LONGUEUR / 133.33333333333334)
                    Else
                        longu = longu + (Vobj.LONGUEUR / 133.33333333333334)
                    End If
                End If
                If Vobj.ligne.ToUpper.IndexOf("M98") <> -1 Then TraiteM98(Vobj.ligne.ToUpper, "T_G0")
                If Vobj.ligne.ToUpper.IndexOf("G77") <> -1 Then TraiteG77(Vobj.ligne.ToUpper, "T_G0")
                If Vobj.isEnd = True Then Exit For

            Next
            total_time += longu
        Catch ex As Exception
            longu = 0
        End Try
        Return timeSecondtoString(longu)
    End Function

    ''' <summary>
    ''' Reflects only the time methods already called since the object was created.
    ''' </summary>
    Public Function tempsTotal() As String
        Return timeSecondtoString(total_time)
    End Function

    ''' <summary>
    ''' Uses the same scan as TrouveValRefs but converts with trouveval, which shows no message.
    ''' Example: "M98 P1234" with "P" gives 1234.
    ''' </summary>
    Function L_TrouvevalLigne(ByVal ref As String, ByVal ligneActual As String) As Single
        Dim i_r_l As Integer
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim x As Integer = 1
        Dim val_r As String = ""
        While x < ligneActual.Length
            If i_r_l = 1 Then
                If Mid(ligneActual, x, 1) = "-" Or Mid(ligneActual, x, 1) = "1" Or Mid(ligneActual, x, 1) = "2" Or Mid(ligneActual, x, 1) = "3" Or Mid(ligneActual, x, 1) = "4" Or Mid(ligneActual, x, 1) = "5" Or _
                Mid(ligneActual, x, 1) = "6" Or Mid(ligneActual, x, 1) = "7" Or Mid(ligneActual, x, 1) = "8" Or Mid(ligneActual, x, 1) = "9" Or Mid(ligneActual, x, 1) = "0" Or Mid(ligneActual, x, 1) = "." _
                Or Mid(ligneActual, x, 1) = "," Then
                    val_r = val_r & Mid(ligneActual, x, 1)
                Else
                    GoTo 100
                End If
            End If

            If Mid(ligneActual, x, 1) = ref Then
                i_r_l = 1
            End If
            x += 1
        End While

100:
        Return trouveval(val_r)
    End Function


    ''' <summary>
    ''' The first occurrence of ref is skipped and the number after the second is read. Example:
    ''' "G77 N10 N20 S3" with "N" gives 20.
    ''' </summary>
    Function L_TrouvevalLignebis(ByVal ref As String, ByVal ligneActual As String) As Single
        Dim i_r_l As Integer
        ligneActual = ligneActual.ToUpper
        ligneActual = ligneActual & " "
        Dim x As Integer
        Dim flg As Boolean = False
        x = 1
        Dim val_r As String = ""
        While x < ligneActual.Length
            If i_r_l = 1 Then
                If Mid(ligneActual, x, 1) = "-" Or Mid(ligneActual, x, 1) = "1" Or Mid(ligneActual, x, 1) = "2" Or Mid(ligneActual, x, 1) = "3" Or Mid(ligneActual, x, 1) = "4" Or Mid(ligneActual, x, 1) = "5" Or _
           Mid(ligneActual, x, 1) = "6" Or Mid(ligneActual, x, 1) = "7" Or Mid(ligneActual, x, 1) = "8" Or Mid(ligneActual, x, 1) = "9" Or Mid(ligneActual, x, 1) = "0" Or Mid(ligneActual, x, 1) = "." _
           Or Mid(ligneActual, x, 1) = "," Then
                    val_r = val_r & Mid(ligneActual, x, 1)
                Else
                    GoTo 100
                End If
            End If
            If Mid(ligneActual, x, 1) = ref Then
                If flg = True Then
                    i_r_l = 1
                Else
                    flg = True
                End If
            End If
            x += 1
        End While
100:
        Return trouveval(val_r)
    End Function


    ''' <summary>
    ''' From "G77 N10 N20 S3" the start marker is "N10", the end marker is "N20" and the block
    ''' repeats 3 times; a missing or zero S gives one pass. Each pass scans the list from the top
    ''' and feeds lines to traiteAction, from the start marker through the end marker, inclusive.
    ''' </summary>
    Friend Sub TraiteG77(ByVal StrLigne As String, ByVal typ As String)
        Dim NoDebut As Integer
        Dim NoFin As Integer
        Dim repetition As Integer

        NoDebut = L_TrouvevalLigne("N", StrLigne)
        NoFin = L_TrouvevalLignebis("N", StrLigne)
        repetition = L_TrouvevalLigne("S", StrLigne)
        Dim nof_S As String
        Dim nod_S As String

        If repetition = 0 Then repetition = 1

        nof_S = NoDebut
        nof_S = "N" & nof_S

        nod_S = NoFin
        nod_S = "N" & nod_S

        For i_G77 As Integer = 0 To repetition - 1
            ' Declared with an initializer inside the pass loop, so the flag is cleared before
            ' every pass.
            Dim flg_T As Short = 0
            Dim i As Integer
            For i = 0 To _CpointTs.Count - 1
                Dim Vobj As Cligne
                Vobj = _CpointTs(i)

                Dim StrLigne_1 As String = Vobj.ligne
                If StrLigne_1.IndexOf(nof_S) <> -1 And StrLigne_1.IndexOf("G77") = -1 And StrLigne_1.IndexOf("G64") = -1 Then
                    flg_T = 1
                End If
                If flg_T <> 0 Then
                    traiteAction(Vobj, typ)
                End If
                ' If the end marker never appears after the start, the pass runs to the end of the
                ' list.
                If StrLigne_1.IndexOf(nod_S) <> -1 And StrLigne_1.IndexOf("G77") = -1 And StrLigne_1.IndexOf("G64") = -1 And flg_T = 1 Then
                    Exit For
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' "M98 P1234" looks for "O1234" on a line without M98 and replays once, from that line through
    ''' the first following line containing M99. Without an M99, the replay runs to the end of the
    ''' list.
    ''' </summary>
    Friend Sub TraiteM98(ByVal StrLigne As String, ByVal typ As String)

        Dim NoDebut As Integer
        NoDebut = L_TrouvevalLigne("P", StrLigne)

        Dim nof_S As String
        Dim nod_S As String
        nof_S = NoDebut
        nof_S = "O" & nof_S

        nod_S = "M99"

        Dim flg_T As Short
        For i As Integer = 0 To _CpointTs.Count - 1
            Dim Vobj As Cligne
            Vobj = _CpointTs(i)

            Dim StrLigne_1 As String = Vobj.ligne
            If StrLigne_1.IndexOf(nof_S) <> -1 And StrLigne_1.IndexOf("M98") = -1 Then
                flg_T = 1
            End If
            If flg_T <> 0 Then
                traiteAction(Vobj, typ)
                If nof_S = nod_S Then Exit Sub
            End If
            If StrLigne_1.IndexOf(nod_S) <> -1 And StrLigne_1.IndexOf("M98") = -1 And flg_T = 1 Then
                Exit Sub
            End If

        Next


    End Sub

    ''' <summary>
    ''' Adds into longu according to typ, so replayed blocks merge into the calling method's running
    ''' sum. The G81 cases recompute the drilling length from the field bounds before adding it.
    ''' </summary>
    Public Sub traiteAction(ByVal Vobj As Cligne, ByVal typ As String)

        If typ = "L_G0" Then
            If Vobj.FCT = 0 Then longu += Vobj.LONGUEUR
        End If
        If typ = "L_G1" Then
            If Vobj.FCT = 1 Then longu += Vobj.LONGUEUR
        End If

        If typ = "L_G81" Then
            If Vobj.NOFCT = 1 Then
                If Vobj.isPointPercage = True Then
                    Vobj.CalculLongueurPercage(z_g81, z_g81_end)
                    longu += Vobj.LONGUEUR
                End If
            End If
        End If

        If typ = "T_G0" Then
            If Vobj.FCT = 0 Then
                If TrouveType() = "Lathe" Then
                    longu += Vobj.LONGUEUR / 133.33333333333334
                Else
                    longu += Vobj.LONGUEUR / 133.33333333333334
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
                If Vobj.isPointPercage = True Then
                    Vobj.CalculLongueurPercage(z_g81, z_g81_end)
                    longu += Vobj.LONGUEUR / f_g81
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: 3725 gives mn 3725, then sc 62, mn 5, hr 1, sc 2, which formats as "1H 02M 05S". By
    ''' the end mn holds seconds and sc holds minutes. Only minutes and seconds are zero-padded. A
    ''' Double too large for Integer makes the first assignment throw, which gives "0H 00M 00S".
    ''' </summary>
    Public Function timeSecondtoString(ByVal s As Double) As String
        Dim mn As Integer : mn = 0
        Dim sc As Integer : sc = 0
        Dim hr As Integer : hr = 0
        Try
            mn = s
            sc = mn \ 60
            mn = mn - (sc * 60)
            hr = sc \ 60
            sc = sc - (hr * 60)
        Catch ex As Exception
        End Try
        Dim ssc As String = "" : If sc < 10 Then ssc = "0"
        Dim ss As String = "" : If mn < 10 Then ss = "0"
        Return hr & "H " & ssc & sc & "M " & ss & mn & "S"

    End Function

    ''' <summary>
    ''' The tests run in order and later ones override earlier ones, so G43 anywhere forces
    ''' Mill/Center even when lathe hints are present. If txtlecture is Nothing because no line was
    ''' loaded, ToUpper throws and " " is returned.
    ''' </summary>
    Function TrouveType() As String
        Try

            txtlecture = txtlecture.ToUpper
            Dim typo As String = "Mill/Center"
            '''''''''''''Type lathe''''''''''''''
            If txtlecture.IndexOf("G97 S") <> -1 Then typo = "Lathe"
            If txtlecture.IndexOf("G96 S") <> -1 Then typo = "Lathe"
            If txtlecture.IndexOf("Y") = -1 Then typo = "Lathe"
            If txtlecture.IndexOf("TOURNAGE") <> -1 Or txtlecture.IndexOf("LATHE") <> -1 Then typo = "Lathe"

            If txtlecture.IndexOf("G43") <> -1 Then typo = "Mill/Center"


            Return typo

        Catch ex As Exception
            Return " "
        End Try

    End Function

    ''' <summary>
    ''' Calls TrouveType first, which upper-cases txtlecture so the tests below match regardless of
    ''' case. The last matching test wins; for example, lathe text containing both M2 and "M98 P"
    ''' gives FANUC. Returns "?" when nothing matches or an exception occurs.
    ''' </summary>
    Function TrouveLang() As String
        Dim tl As String = "?"

        Try

            Dim Typ As String = TrouveType()
            If txtlecture.IndexOf("G1") <> -1 Or txtlecture.IndexOf("G01") <> -1 Then tl = "ISO"
            If txtlecture.IndexOf("FANUC") <> -1 Then tl = "FANUC"
            If Typ = "Lathe" Then
                If txtlecture.IndexOf("M2") <> -1 Then tl = "NUM"
                If txtlecture.IndexOf("M30") <> -1 And txtlecture.IndexOf("G28") <> -1 Then tl = "FANUC"
                If txtlecture.IndexOf("G64") <> -1 Then tl = "NUM"
                If txtlecture.IndexOf("G77") <> -1 Then tl = "NUM"
                If txtlecture.IndexOf("M98 P") <> -1 Then tl = "FANUC"
            End If
            If Typ = "Mill/Center" Then
                If txtlecture.IndexOf("G43") <> -1 Then tl = "FANUC"
                If txtlecture.IndexOf("G77 N") <> -1 Then tl = "NUM"
                If txtlecture.IndexOf("M98 P") <> -1 Then tl = "FANUC"
            End If

        Catch ex As Exception

        End Try


        Return tl
    End Function

    ''' <summary>
    ''' Rebuilds the program text from the stored lines joined with CRLF; blank lines from the file
    ''' are absent.
    ''' </summary>
    Overloads Function FullProg() As String
        Dim i As Integer
        Dim fullp As String = ""


        Try
            For i = 0 To _CpointTs.Count - 1
                Dim Vobj As Cligne
                Vobj = _CpointTs(i)

                fullp = fullp & Vobj.ligne & vbCrLf

            Next
        Catch ex As Exception

        End Try

        Return fullp

    End Function

    ''' <summary>
    ''' The loop does not stop at a match, so it returns the last Cligne with that ID, or Nothing,
    ''' whereas Remove acts on the first.
    ''' </summary>
    Public Function GetByID(ByVal ID As String) As Cligne
        Dim i As Integer
        Dim gerber As Cligne : gerber = Nothing
        For i = 0 To _CpointTs.Count - 1
            Dim pixel As Cligne
            pixel = _CpointTs(i)
            If pixel.ID = ID Then gerber = pixel
        Next
        Return gerber
    End Function

    ''' <summary>
    ''' Appends without checking for an existing ID.
    ''' </summary>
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
    ''' Performs the same conversion as trouvevalR but with no Try, so an exception reaches the
    ''' caller.
    ''' </summary>
    Function trouveval(ByVal s As String) As Single
        ' efface le . ou les , et les passe a 0
        s = Replace(s, ",", ".")
        If s = "" Then s = "0"

        Return Val(s)

    End Function
End Class
