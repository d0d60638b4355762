''' <summary>
''' Holds one line of program text together with two endpoints, P and P1, and the lengths kept in
''' its Friend fields. CalculLongueur measures the straight distance between P and P1. isCoordo and
''' isCoordoG81 classify the text by its letters. time turns LgDeplacement and LgAvance into a
''' duration unless timeRew overrides it. Both endpoints start at the origin, so the length is zero
''' until P or P1 is set.
''' </summary>
Public Class CString

    Private _ID As Integer
    Private _P As Point3D
    Private _P1 As Point3D
    Friend LgDeplacement, LgAvance, LgAvanceG0 As Single
    Private _ligne As String
    Private _timeRew As Single
    Sub New(ByVal _ligneV As String)
        _ligne = _ligneV
        _P = New Point3D(0, 0, 0)
        _P1 = New Point3D(0, 0, 0)
        LgDeplacement = 0
        LgAvance = 0
        LgAvanceG0 = 0
    End Sub

    Public Property ID() As Integer
        Get
            Return (_ID)
        End Get
        Set(ByVal VarID As Integer)
            _ID = VarID
        End Set
    End Property
    Public Property P() As Point3D
        Get
            Return (_P)
        End Get
        Set(ByVal VarID As Point3D)
            _P = VarID
        End Set
    End Property
    Public Property P1() As Point3D
        Get
            Return (_P1)
        End Get
        Set(ByVal VarID As Point3D)
            _P1 = VarID
        End Set
    End Property
    ''' <summary>
    ''' Euclidean distance from P to P1, computed in Double and narrowed to Single; for (0,0,0) and
    ''' (3,4,0) it gives 5.
    ''' </summary>
    Public Function CalculLongueur() As Single
        CalculLongueur = Math.Sqrt((P.X - P1.X) * (P.X - P1.X) + (P.Y - P1.Y) * (P.Y - P1.Y) + (P.Z - P1.Z) * (P.Z - P1.Z))
    End Function
    Public Property ligne() As String
        Get
            Return (_ligne)
        End Get
        Set(ByVal lignev As String)
            _ligne = lignev
        End Set
    End Property
    Public ReadOnly Property isCoordo() As Boolean

        Get
            ' Uppercases the stored line itself, so ligne reads back in uppercase once this
            ' property has been read. A matching letter anywhere in the line counts. An empty line
            ' falls through to False.
            _ligne = _ligne.ToUpper
            If Mid(_ligne, 1, 1) = "(" Then Return False
            If Mid(_ligne, 1, 1) = ";" Then Return False
            If _ligne.IndexOf("X") <> -1 Then Return (True)
            If _ligne.IndexOf("Y") <> -1 Then Return (True)
            If _ligne.IndexOf("Z") <> -1 Then Return (True)
            If _ligne.IndexOf("U") <> -1 Then Return (True)
            If _ligne.IndexOf("V") <> -1 Then Return (True)
            If _ligne.IndexOf("W") <> -1 Then Return (True)

            Return False

        End Get


    End Property

    Public ReadOnly Property isCoordoG81() As Boolean
        Get
            ' Also trims the stored line; unlike isCoordo, a line whose only such letter is Z or W
            ' is not counted.
            _ligne = _ligne.ToUpper.Trim
            If Mid(_ligne, 1, 1) = "(" Then Return False
            If Mid(_ligne, 1, 1) = ";" Then Return False
            If _ligne.IndexOf("X") <> -1 Then Return (True)
            If _ligne.IndexOf("Y") <> -1 Then Return (True)
            If _ligne.IndexOf("U") <> -1 Then Return (True)
            If _ligne.IndexOf("V") <> -1 Then Return (True)
            Return False
        End Get
    End Property
    Public Property timeRew() As Single
        Get
            Return (_timeRew)
        End Get
        Set(ByVal timeRewV As Single)
            _timeRew = timeRewV
        End Set
    End Property
    Public ReadOnly Property time() As Single
        Get
            ' A nonzero timeRew wins. Otherwise the result is LgDeplacement divided by
            ' LgAvance/60: 100 with 600 gives 10. Any positive result below 1 is raised to 1, so
            ' 0.5 with 600, which gives 0.05, returns 1.
            If _timeRew <> 0 Then Return (_timeRew)
            If LgDeplacement <= 0 Then Return 0
            If LgAvance <= 0 Then Return 0
            Dim t As Single = LgDeplacement / (LgAvance / 60)
            If t < 1 And t <> 0 Then t = 1
            Return (t)
        End Get
    End Property

End Class
