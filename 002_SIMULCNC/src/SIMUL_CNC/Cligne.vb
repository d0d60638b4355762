' Holds one line of CNC program text together with the machine state parsed from it: end point,
' start point, feed, spindle speed, motion or cycle code and a tool-change flag. A caller builds
' it from the raw line, then calls the Trouve methods with the previous line's values, so a word
' this line omits carries forward. The axis, feed and speed readers all go through TrouveValRefs
' and trouvevalR, which read the number written after a letter. CalculLongueur or
' CalculLongueurPercage then turn the points into a move length, and the feed-derived rates can be
' applied to it for timing.
Option Strict On

Imports SIMUL_CNC.FAST_CNC_Milling

Namespace SIMUL_CNC
Public Class Cligne
    Private _ID As Integer
    ''' <summary>
    ''' P is the end point of this line's move; CalculLongueur measures the distance to it from P1.
    ''' </summary>
    Private _P As Point3D
    Private _P1 As Point3D
    Private _ligne As String
    Private _RAYON As Single
    ''' <summary>
    ''' _FCT holds the code chosen by TrouveFct: 0 to 3 for G0 to G3, 81, 83 or 84 for a cycle, and
    ''' -1 when a cycle is cancelled or the program ends. _NOFCT is 1 when the line had no such
    ''' code, else 0.
    ''' </summary>
    Private _FCT As Short
    Private _NOFCT As Short

    Private _LONGUEUR As Single
    Private _M6 As Boolean
    Private _F As Single
    Private _S As Integer
    Private _G81_start As Single
    Private _G81_end As Single


    ''' <summary>
    ''' Both points start at the origin, and every numeric field stays zero until a setter or a
    ''' Trouve method fills it.
    ''' </summary>
    Public Sub New(ByVal _ligneV As String)
        _ligne = _ligneV
        _P = New Point3D(0, 0, 0)
        _P1 = New Point3D(0, 0, 0)
    End Sub
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property


    Public Property P() As Point3D
        Get
            Return _P
        End Get
        Set(ByVal value As Point3D)
            _P = value
        End Set
    End Property
    Public Property P1() As Point3D
        Get
            Return _P1
        End Get
        Set(ByVal value As Point3D)
            _P1 = value
        End Set
    End Property

    Public Property RAYON() As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal value As Single)
            _RAYON = value
        End Set
    End Property

    Public Property F() As Single
        Get
            Return _F
        End Get
        Set(ByVal value As Single)
            _F = value
        End Set
    End Property
    Public Property S() As Integer
        Get
            Return _S
        End Get
        Set(ByVal value As Integer)
            _S = value
        End Set
    End Property
    Public Property M6() As Boolean
        Get
            Return _M6
        End Get
        Set(ByVal value As Boolean)
            _M6 = value
        End Set
    End Property
    Public Property G81_start() As Single
        Get
            Return _G81_start
        End Get
        Set(ByVal value As Single)
            _G81_start = value
        End Set
    End Property
    Public Property G81_end() As Single
        Get
            Return _G81_end
        End Get
        Set(ByVal value As Single)
            _G81_end = value
        End Set
    End Property

    Public ReadOnly Property F_seconde() As Single
        Get
            Dim cSF As Single = _F
            ' Turns the per-minute feed into a per-second one: F = 600 gives 10.
            cSF = _F / 60.0F
            Return cSF
        End Get
    End Property

    Public ReadOnly Property F_seconde_Lathe() As Single
        Get
            Dim cSF As Single = _F
            ' A zero feed falls back to 0.3. The result is S times F divided by 60, then doubled:
            ' S = 1000 and F = 0.3 give 1000 × 0.3 / 60 × 2 = 10. A zero S still gives 0.
            If cSF = 0 Then cSF = 0.3F
            cSF = CSng(_S * cSF / 60.0F * 2)
            Return cSF
        End Get
    End Property

    Public Property LONGUEUR() As Single
        Get
            Return _LONGUEUR
        End Get
        Set(ByVal value As Single)
            _LONGUEUR = value
        End Set
    End Property


    Public Property NOFCT() As Short
        Get
            Return _NOFCT
        End Get
        Set(ByVal value As Short)
            _NOFCT = value
        End Set
    End Property

    Public Property FCT() As Short
        Get
            Return _FCT
        End Get
        Set(ByVal value As Short)
            _FCT = value
        End Set
    End Property

    Public Property ligne() As String
        Get
            Return _ligne
        End Get
        Set(ByVal value As String)
            _ligne = value
        End Set
    End Property

    Public ReadOnly Property isEnd() As Boolean
        Get
            Dim ltmp As String = _ligne
            Dim isEnd_Renamed As Boolean = False

            ' The line is upper-cased, so m30 also counts. M2 counts only when followed by ";" or
            ' a space, which keeps longer codes such as M20 from matching; a bare M2 as the last
            ' characters of the line matches none of the three tests.
            If ltmp.ToUpper.IndexOf("M30") <> -1 Then
                isEnd_Renamed = True
            ElseIf ltmp.ToUpper.IndexOf("M02") <> -1 Then
                isEnd_Renamed = True
            ElseIf ltmp.ToUpper.IndexOf("M2;") <> -1 Or ltmp.ToUpper.IndexOf("M2 ") <> -1 Then
                isEnd_Renamed = True
            End If

            Return isEnd_Renamed
        End Get
    End Property


    Public ReadOnly Property isPointPercage() As Boolean
        Get
            Dim result As Boolean = False
            'G81 X1Y5R2.Z-15F5
            If _ligne.ToUpper.IndexOf("X") <> -1 Then
                result = True
            End If
            If _ligne.ToUpper.IndexOf("Y") <> -1 Then
                result = True
            End If
            If _ligne.ToUpper.IndexOf("G80") <> -1 Then
                result = False
            End If
            Return result
        End Get
    End Property

    Public Sub CalculLongueur()
        Dim Longueur_Renamed As Single = CSng(Math.Sqrt((P.X - P1.X) * (P.X - P1.X) + (P.Y - P1.Y) * (P.Y - P1.Y) + (P.Z - P1.Z) * (P.Z - P1.Z)))
        _LONGUEUR = Longueur_Renamed
    End Sub

    'Hypotenues
    Public Sub CalculLongueurPercage(ByVal z_start As Single, ByVal z_end As Single)
        ' The X and Y terms subtract P from itself and are zero, so the length is just |z_start -
        ' z_end|. A start of 2 and an end of -15 give 17.
        Dim Longueur_Renamed As Single = CSng(Math.Sqrt((P.X - P.X) * (P.X - P.X) + (P.Y - P.Y) * (P.Y - P.Y) + (z_start - z_end) * (z_start - z_end)))
        _LONGUEUR = Longueur_Renamed
    End Sub

    Public Sub TrouveM6()
        Dim ligne As String = _ligne
        _M6 = False
        ' Only the local copy is rewritten; _ligne keeps its text and _M6 is the only result.
        ' Doubled forms such as T0303 or T1212 become " M6 T3 " or " M6 T12 ".
        If ligne.IndexOf("T") <> -1 Then

            ligne = Replace(ligne, "T0101", " M6 T1 ")
            ligne = Replace(ligne, "T0202", " M6 T2 ")
            ligne = Replace(ligne, "T0303", " M6 T3 ")
            ligne = Replace(ligne, "T0404", " M6 T4 ")
            ligne = Replace(ligne, "T0505", " M6 T5 ")
            ligne = Replace(ligne, "T0606", " M6 T6 ")
            ligne = Replace(ligne, "T0707", " M6 T7 ")
            ligne = Replace(ligne, "T0808", " M6 T8 ")
            ligne = Replace(ligne, "T0909", " M6 T9 ")

            ligne = Replace(ligne, "T010010", " M6 T10 ")
            ligne = Replace(ligne, "T011011", " M6 T11 ")
            ligne = Replace(ligne, "T012012", " M6 T12 ")

            ligne = Replace(ligne, "T1010", " M6 T10 ")
            ligne = Replace(ligne, "T1111", " M6 T11 ")
            ligne = Replace(ligne, "T1212", " M6 T12 ")
            ligne = Replace(ligne, "T1313", " M6 T13 ")
            ligne = Replace(ligne, "T1414", " M6 T14 ")
            ligne = Replace(ligne, "T1515", " M6 T15 ")

            ' A line holding T1 to T4 but no M6 gets M6 appended. "T2" alone therefore counts as a
            ' tool change, while "T5" alone does not.
            If ((ligne.IndexOf("M6") = -1) And (ligne.IndexOf("T1") <> -1 Or ligne.IndexOf("T2") <> -1 Or ligne.IndexOf("T3") <> -1 Or ligne.IndexOf("T4") <> -1)) Then
                ligne = ligne & " M6"
            End If

            If ligne.IndexOf("M6") <> -1 And ligne.IndexOf("T") <> -1 Then
                _M6 = True
            End If


        End If
    End Sub

    ''' <summary>
    ''' fct arrives as the previous line's code and is kept when this line has no G code, which
    ''' carries the modal motion forward. _NOFCT stays at 1 only in that case.
    ''' </summary>
    Public Sub TrouveFct(ByVal fct As Short)
        _NOFCT = 1 ' 0=caraacteristique !!!
        ' The motion codes go through ContientCode so that G1 does not match inside G10. The first
        ' match in the order G1, G2, G3, G0 wins.
        If ContientCode("G1") Or ContientCode("G01") Then
            fct = 1
            _NOFCT = 0
        ElseIf ContientCode("G2") Or ContientCode("G02") Then
            fct = 2
            _NOFCT = 0
        ElseIf ContientCode("G3") Or ContientCode("G03") Then
            fct = 3
            _NOFCT = 0
        ElseIf ContientCode("G0") Or ContientCode("G00") Then
            fct = 0
            _NOFCT = 0
        End If


        ' si on retire L'ordre pas de cycle
        If _ligne.IndexOf("G81") <> -1 Then
            fct = 81
            _NOFCT = 0
        End If
        If _ligne.IndexOf("G83") <> -1 Then
            fct = 83
            _NOFCT = 0
        End If
        If _ligne.IndexOf("G84") <> -1 Then
            fct = 84
            _NOFCT = 0
        End If


        ' G80 cancels only when the code in force is a cycle, including one carried in from the
        ' previous line. A prior 81 followed by a line holding only "G80" gives -1.
        If fct = 81 Or fct = 83 Or fct = 84 Then
            'cherche l'anulatoion de cycle 
            If _ligne.IndexOf("G80") <> -1 Then
                fct = -1
            End If
        End If


        ' Program end forces -1, whatever was found before.
        If _ligne.IndexOf("M30") <> -1 Or _ligne.IndexOf("M02") <> -1 Then
            fct = -1
        End If

        _FCT = fct
    End Sub

    ' True when the code occurs in the line and is not followed by another digit.
    Private Function ContientCode(ByVal code As String) As Boolean
        ' Checks each occurrence in turn and returns True at the first one that ends the line or
        ' is followed by a non-digit. In "G01X5", code "G0" fails because a 1 follows it, and code
        ' "G01" succeeds.
        Dim pos As Integer = _ligne.IndexOf(code)
        Do While pos <> -1
            Dim fin As Integer = pos + code.Length
            If fin >= _ligne.Length OrElse Not Char.IsDigit(_ligne(fin)) Then Return True
            pos = _ligne.IndexOf(code, pos + 1)
        Loop
        Return False
    End Function


    Public Sub TrouveAxeX(ByVal oldA As Single)
        ' The presence test runs case-sensitively on the raw line, while TrouveValRefs reads from
        ' an upper-cased copy. When the letter is absent, the previous value passed in is kept.
        If _ligne.IndexOf("X") <> -1 Then
            P.X = TrouveValRefs("X")
        Else
            P.X = oldA
        End If
    End Sub
    Public Sub TrouveAxeY(ByVal oldA As Single)
        If _ligne.IndexOf("Y") <> -1 Then
            P.Y = TrouveValRefs("Y")
        Else
            P.Y = oldA
        End If
    End Sub
    Public Sub TrouveAxeZ(ByVal oldA As Single)
        If _ligne.IndexOf("Z") <> -1 Then
            P.Z = TrouveValRefs("Z")
        Else
            P.Z = oldA
        End If
    End Sub
    Public Sub TrouveF(ByVal F As Single)
        ' Same carry-forward rule as the axes: a line with no F inherits the previous feed.
        If _ligne.IndexOf("F") <> -1 Then
            _F = TrouveValRefs("F")
        Else
            _F = F

        End If

    End Sub

    Public Sub TrouveS(ByVal S As Integer)
        If _ligne.IndexOf("S") <> -1 Then
            ' CInt rounds the parsed value to the nearest integer.
            _S = CInt(TrouveValRefs("S"))
        Else
            _S = S
        End If
    End Sub


    ' TROUVE UNE VALEUR EN FONCTION D'UNE REFERENCE DANS UNE LIGNE DE CODE.
    Public Function TrouveValRefs(ByVal ref As String) As Single
        ' Reads the number after the first occurrence of ref, which must be a single upper-case
        ' letter because the line is upper-cased. The appended space ensures a non-numeric
        ' character ends the scan when the value sits at the end of the line.
        Dim ligneActual As String = _ligne.ToUpper
        ligneActual = ligneActual & " "
        Dim i As Integer = 1
        Dim newval As Integer
        Dim valS As String = ""

        ' Mid is 1-based. The numeric test runs before the letter test, so the letter itself is
        ' never collected. Once a value has started, the first character that is not a digit,
        ' minus, dot or comma stops the loop. For "G81 X1Y5R2.Z-15F5" and ref "Z" this collects
        ' "-15"; if ref is absent, valS stays empty.
        Do While i < ligneActual.Length
            If newval = 1 Then
                If Mid(ligneActual, i, 1) = "-" Or Mid(ligneActual, i, 1) = "1" Or Mid(ligneActual, i, 1) = "2" Or Mid(ligneActual, i, 1) = "3" Or Mid(ligneActual, i, 1) = "4" Or Mid(ligneActual, i, 1) = "5" Or Mid(ligneActual, i, 1) = "6" Or Mid(ligneActual, i, 1) = "7" Or Mid(ligneActual, i, 1) = "8" Or Mid(ligneActual, i, 1) = "9" Or Mid(ligneActual, i, 1) = "0" Or Mid(ligneActual, i, 1) = "." Or Mid(ligneActual, i, 1) = "," Then
                    valS = valS & Mid(ligneActual, i, 1)
                Else
                    Exit Do
                End If
            End If
            'retrouve la reference
            If Mid(ligneActual, i, 1) = ref Then
                newval = 1
            End If


            i = i + 1
        Loop
        Return trouvevalR(valS)
    End Function
    Public Function trouvevalR(ByVal s As String) As Single
        Dim a As Single
        Try
            ' A comma decimal separator becomes a dot, and an empty string becomes "0", so a
            ' missing value reads as 0. Val parses the leading numeric part; if the conversion
            ' throws, a message box is shown and 0 is returned.
            s = Replace(s, ",", ".")
            If s = "" Then
                s = "0"
            End If
            a = CSng(Val(s))
        Catch ex As Exception
            MsgBox("erreur de conversion : " & s)
        End Try
        Return a
    End Function
End Class
End Namespace
