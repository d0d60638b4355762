''' <summary>
''' A point holding three Double coordinates, set by the constructor and changeable afterwards
''' through X, Y and Z; CString keeps two of them as P and P1 and measures the distance between
''' them.
''' </summary>
Public Class Point3D

    Private _X As Double
    Private _Y As Double
    Private _Z As Double
    Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double)
        _X = x1
        _Y = y1
        _Z = z1
    End Sub
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal Value As Double)
            _X = Value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal Value As Double)
            _Y = Value
        End Set
    End Property
    Public Property Z() As Double
        Get
            Return _Z
        End Get
        Set(ByVal Value As Double)
            _Z = Value
        End Set
    End Property
End Class
