' A mutable three-dimensional point holding X, Y and Z as Double values.
Namespace SIMUL_CNC.FAST_CNC_Milling
    Public Class Point3D
        Private _X As Double
        Private _Y As Double
        Private _Z As Double
        ''' <summary>
        ''' Stores the three coordinates as given. No parameterless constructor is declared, so
        ''' every instance needs all three values.
        ''' </summary>
        Public Sub New(ByVal x1 As Double, ByVal y1 As Double, ByVal z1 As Double)
            _X = x1
            _Y = y1
            _Z = z1

        End Sub
        Public Property X() As Double
            Get
                Return _X
            End Get
            Set(ByVal value As Double)
                _X = value
            End Set
        End Property

        Public Property Y() As Double
            Get
                Return _Y
            End Get
            Set(ByVal value As Double)
                _Y = value
            End Set
        End Property

        Public Property Z() As Double
            Get
                Return _Z
            End Get
            Set(ByVal value As Double)
                _Z = value
            End Set
        End Property
    End Class
End Namespace
