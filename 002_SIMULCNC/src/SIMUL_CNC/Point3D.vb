' Holds a mutable 3D point as three Double fields; the constructor sets all three, and each
' property reads or writes its own field with no checks.
Imports System.Math

Namespace SIMUL_CNC
Public Class Point3D
    Private _X, _Y, _Z As Double
    Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double)
        _X = x1 : _Y = y1 : _Z = z1
    End Sub
    Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal Value As Double)
            _X = Value
        End Set
    End Property
    Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal Value As Double)
            _Y = Value
        End Set
    End Property
    Property Z() As Double
        Get
            Return _Z
        End Get
        Set(ByVal Value As Double)
            _Z = Value
        End Set
    End Property
End Class
End Namespace
