' Reads one line of machine program text and extracts what a time estimate needs from it: the
' target point, feed, spindle speed, motion or cycle function, tool-change flag and end-of-program
' mark. The Trouve* methods take the value from the previous line and keep it when this line does
' not restate it, so values carry over from line to line. The axis methods write into P in place,
' and only the P1 property sets the start point, so both must be filled before CalculLongueur is
' called. TrouveValRefs finds a letter's number and trouvevalR converts it.
Option Explicit On 
Option Strict On

Public Class Cligne
    Private _ID As Integer
    Private _P As Point3D
    Private _P1 As Point3D
    Private _ligne As String
    Private _RAYON As Single
    Private _FCT As Short
    Private _NOFCT As Short
    Private _LONGUEUR As Single
    Private _M6 As Boolean
    Private _F As Single
    Private _S As Integer
    Private _G81_start As Single
    Private _G81_end As Single

    Public Sub New(ByVal _ligneV As String)

        _ligne = _ligneV

        ' Both points start at the origin because the axis methods assign to P's coordinates
        ' directly and need an existing object.
        _P = New Point3D(0, 0, 0)
        _P1 = New Point3D(0, 0, 0)
    End Sub
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal Value As Integer)
            _ID = Value
        End Set
    End Property

    Public Property P() As Point3D
        Get
            Return _P
        End Get
        Set(ByVal Value As Point3D)
            _P = Value
        End Set
    End Property

    Public Property P1() As Point3D
        Get
            Return _P1
        End Get
        Set(ByVal Value As Point3D)
            _P1 = Value
        End Set
    End Property

    Public Property RAYON() As Single
        Get
            Return _RAYON
        End Get
        Set(ByVal Value As Single)
            _RAYON = Value
        End Set
    End Property
    Public Property F() As Single
        Get
            Return _F
        End Get
        Set(ByVal Value As Single)
            _F = Value
        End Set
    End Property
    Public Property S() As Integer
        Get
            Return _S
        End Get
        Set(ByVal Value As Integer)
            _S = Value
        End Set
    End Property
    Public Property M6() As Boolean
        Get
            Return _M6
        End Get
        Set(ByVal Value As Boolean)
            _M6 = Value
        End Set
    End Property
    Public Property G81_start() As Single
        Get
            Return _G81_start
        End Get
        Set(ByVal Value As Single)
            _G81_start = Value
        End Set
    End Property
    Public Property G81_end() As Single
        Get
            Return _G81_end
        End Get
        Set(ByVal Value As Single)
            _G81_end = Value
        End Set
    End Property
    ''' <summary>
    ''' Converts feed per minute to feed per second, using 400 when no feed is known: F=0 gives
    ''' 400/60 ≈ 6.67, and F=1200 gives 20.
    ''' </summary>
    Public ReadOnly Property F_seconde() As Single
        Get
            Dim _F As Single = Me._F
            If _F = 0 Then _F = 400
            Return _F / 60
        End Get
    End Property
     ''' <summary>
     ''' Multiplies the feed by the spindle speed S, with 0.3 as the default feed: S=1000 and F=0
     ''' give 1000*0.3/60*2 = 10. If S is 0 the result is 0.
     ''' </summary>
     Public ReadOnly Property F_seconde_Lathe() As Single
        Get
            Dim _F As Single = Me._F
            If _F = 0 Then _F = 0.3
            Return Me._S * _F / 60 * 2
        End Get
    End Property

    Public Property LONGUEUR() As Single
        Get
            Return _LONGUEUR
        End Get
        Set(ByVal Value As Single)
            _LONGUEUR = Value
        End Set
    End Property

    Public Property NOFCT() As Short
        Get
            Return _NOFCT
        End Get
        Set(ByVal Value As Short)
            _NOFCT = Value
        End Set
    End Property

    Public Property FCT() As Short
        Get
            Return _FCT
        End Get
        Set(ByVal Value As Short)
            _FCT = Value
        End Set
    End Property

    Public Property ligne() As String
        Get
            Return _ligne
        End Get
        Set(ByVal Value As String)
            _ligne = Value
        End Set
    End Property

    Public ReadOnly Property isEnd() As Boolean
        Get
            Dim res As Boolean = False
            ' Any occurrence counts, in either case. M2 counts only when a semicolon or space
            ' follows it, so a word such as M21 is not taken as the end.
            If _ligne.ToUpper.IndexOf("M30") <> -1 Then
                res = True
            ElseIf _ligne.ToUpper.IndexOf("M02") <> -1 Then
                res = True
            ElseIf _ligne.ToUpper.IndexOf("M2;") <> -1 Or _ligne.ToUpper.IndexOf("M2 ") <> -1 Then
                res = True
            End If
            Return res
        End Get
    End Property
    Public ReadOnly Property isPointPercage() As Boolean
        Get
            Dim res As Boolean = False
            ' True when X or Y appears anywhere in the line, but G80 on the same line forces
            ' false.
            If _ligne.ToUpper.IndexOf("X") <> -1 Then res = True
            If _ligne.ToUpper.IndexOf("Y") <> -1 Then res = True
            If _ligne.ToUpper.IndexOf("G80") <> -1 Then res = False
            Return res
        End Get
    End Property

    Public Sub CalculLongueur()
        Dim l As Single
        ' Straight-line distance from P1 to P, e.g. from (0,0,0) to (3,4,0) gives 5.
        l = CSng(Math.Sqrt((P.X - P1.X) * (P.X - P1.X) + (P.Y - P1.Y) * (P.Y - P1.Y) + (P.Z - P1.Z) * (P.Z - P1.Z)))
        _LONGUEUR = CSng(l)
    End Sub

    Public Sub CalculLongueurPercage(z_start as Single,z_end as Single)
        Dim l As Single
        ' The X and Y terms are always zero, so the result is |z_start - z_end|: a start of 5 and
        ' an end of -10 give 15.
        l = CSng(Math.Sqrt((P.X - P.X) * (P.X - P.X) + (P.Y - P.Y) * (P.Y - P.Y) + (z_start - z_end) * (z_start - z_end)))
        _LONGUEUR = CSng(l)
    End Sub


    Public Sub TrouveM6()

        Dim l As String = _ligne
        ' Reset on each call so a tool change is never inherited from an earlier line.
        _M6 = False
        If l.IndexOf("T") <> -1 Then
            'traite les tournages pour être s=sur que l'outil soir bien renseigné
            l = Replace(l, "T0101", " M6 T1 ")
            l = Replace(l, "T0202", " M6 T2 ")
            l = Replace(l, "T0303", " M6 T3 ")
            l = Replace(l, "T0404", " M6 T4 ")
            l = Replace(l, "T0505", " M6 T5 ")
            l = Replace(l, "T0606", " M6 T6 ")
            l = Replace(l, "T0707", " M6 T7 ")
            l = Replace(l, "T0808", " M6 T8 ")
            l = Replace(l, "T0909", " M6 T9 ")
            l = Replace(l, "T010010", " M6 T10 ")
            l = Replace(l, "T011011", " M6 T11 ")
            l = Replace(l, "T012012", " M6 T12 ")
            l = Replace(l, "T1010", " M6 T10 ")
            l = Replace(l, "T1111", " M6 T11 ")
            l = Replace(l, "T1212", " M6 T12 ")
            l = Replace(l, "T1313", " M6 T13 ")
            l = Replace(l, "T1414", " M6 T14 ")
            l = Replace(l, "T1515", " M6 T15 ")

            ' Any T1 to T4 without M6 is treated as a tool change. "T1" also matches T10 to T15 as
            ' a substring.
            If l.IndexOf("M6") = -1 Then
                If l.IndexOf("T1") <> -1 OrElse l.IndexOf("T2") <> -1 OrElse l.IndexOf("T3") <> -1 OrElse l.IndexOf("T4") <> -1 Then
                    'traitement des changement à la volée (tournage)
                    l += " M6"
                End If
            End If

            ' Both M6 and T are required. The search is case-sensitive.
            If l.IndexOf("M6") <> -1 And l.IndexOf("T") <> -1 Then _M6 = True
        End If

    End Sub


    ''' <summary>
    ''' fonction cherchant les fonctions
    ''' </summary>
    ''' <param name="fct">fonction d'avance</param>
    Public Sub TrouveFct(ByVal fct As Short)
        'RQ : le nombre de mouvements envoyé à l'affichage (valeur par défaut à 1 sauf si changement de fct) (modif 06/04/09)
        _NOFCT = 1
        ' fct arrives as the previous line's function and is kept unless this line names one.
        ' _NOFCT drops to 0 whenever the line sets a function. Because ContientCode rejects a
        ' following digit, "G10" does not count as G1 and "G00" only matches the G00 test.
        If ContientCode("G1") OrElse ContientCode("G01") Then
            fct = 1 : _NOFCT = 0
        ElseIf ContientCode("G2") OrElse ContientCode("G02") Then
            fct = 2 : _NOFCT = 0
        ElseIf ContientCode("G3") OrElse ContientCode("G03") Then
            fct = 3 : _NOFCT = 0
        ElseIf ContientCode("G0") OrElse ContientCode("G00") Then
            fct = 0 : _NOFCT = 0
        End If
        ' The cycle codes use plain substring search. Later checks win, so a line with both G81
        ' and G84 gives 84.
        If (_ligne.IndexOf("G81") <> -1) Then
            fct = 81 : _NOFCT = 0
        End If
        If (_ligne.IndexOf("G83") <> -1) Then
            fct = 83 : _NOFCT = 0
        End If
        If (_ligne.IndexOf("G84") <> -1) Then
            fct = 84 : _NOFCT = 0
        End If
        ' G80 on the same line as an active or inherited drilling cycle cancels it and gives -1.
        If (fct = 81 Or fct = 83 Or fct = 84) Then
            If _ligne.IndexOf("G80") <> -1 Then
                fct = -1
            End If
        End If
        ' End codes give -1 in any case. This check is case-sensitive, unlike isEnd.
        If _ligne.IndexOf("M30") <> -1 Or _ligne.IndexOf("M02") <> -1 Then
            fct = -1
        End If
        _FCT = fct
    End Sub

    Public Sub TrouveAxeX(ByVal oldA As Single)
        ' Example: for "G1 X10", X becomes 10 and Y and Z keep the values passed in.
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
        If _ligne.IndexOf("F") <> -1 Then
            _F = TrouveValRefs("F")
        Else
            _F = F
        End If
    End Sub
    Public Sub TrouveS(ByVal S As Integer)
        If _ligne.IndexOf("S") <> -1 Then
            ' CInt rounds a fractional speed to the nearest integer.
            _S = CInt(TrouveValRefs("S"))
        Else
            _S = S
        End If
    End Sub
    Public Function TrouveValRefs(ByVal ref As String) As Single
        Dim ligne As String = _ligne.ToUpper
        ' The loop stops one character short of the end, so the added space lets the real last
        ' character be read.
        ligne &= " "
        Dim c As Integer = 1
        Dim chaineR As String = ""
        Dim detect As Integer
        ' Mid$ is 1-based. Collection starts on the character after the first matching letter and
        ' stops at the first character that is not a digit, sign, point or comma. For "G1 X-12.5
        ' Y3" with X this yields "-12.5". A letter followed by a space yields "", which becomes 0.
        While c < ligne.Length
            If detect = 1 Then
                If Mid$(ligne, c, 1) = "-" OrElse Mid$(ligne, c, 1) = "1" OrElse Mid$(ligne, c, 1) = "2" OrElse Mid$(ligne, c, 1) = "3" OrElse Mid$(ligne, c, 1) = "4" OrElse Mid$(ligne, c, 1) = "5" OrElse Mid$(ligne, c, 1) = "6" OrElse Mid$(ligne, c, 1) = "7" OrElse Mid$(ligne, c, 1) = "8" OrElse Mid$(ligne, c, 1) = "9" OrElse Mid$(ligne, c, 1) = "0" OrElse Mid$(ligne, c, 1) = "." OrElse Mid$(ligne, c, 1) = "," Then
                    chaineR &= Mid$(ligne, c, 1)
                Else : Exit While
                End If
            End If
            If Mid$(ligne, c, 1) = ref Then detect = 1
            c += 1
        End While
        Return trouvevalR(chaineR)
    End Function
    Public Function trouvevalR(ByVal s As String) As Single
        Dim ret As Single
        Try
            ' A comma is treated as the decimal separator: "12,5" becomes 12.5. Val reads only the
            ' leading numeric part, so "1-2" gives 1.
            s = Replace(s, ",", ".")
            If s = "" Then s = "0"
            ret = CSng(Val(s))
        Catch ex As Exception
            ' On a conversion failure the message is shown and 0 is returned.
            MsgBox("erreur de conversion : " & s)
        End Try
        Return ret
    End Function

    ' True when code occurs in the line and is not followed by another digit.
    Private Function ContientCode(ByVal code As String) As Boolean
        ' Example: "G1X5" matches G1, because X is not a digit. "G10" does not match, because 0
        ' follows. Each retry searches from one past the previous hit.
        Dim i As Integer = _ligne.IndexOf(code)
        While i <> -1
            Dim fin As Integer = i + code.Length
            If fin >= _ligne.Length OrElse Not Char.IsDigit(_ligne.Chars(fin)) Then Return True
            i = _ligne.IndexOf(code, i + 1)
        End While
        Return False
    End Function
End Class
