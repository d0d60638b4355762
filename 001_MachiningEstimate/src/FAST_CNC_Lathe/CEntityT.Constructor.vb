' Builds an entity of the given geometry type: black, pen size 1, empty Cadre and Carre, and its
' own CFunctionGeo.
Imports System.Math

Namespace FAST_CNC_Lathe
Partial Public Class CEntityT

    Sub New(ByVal IdType As Integer)
        _TypeGeo = IdType
        VColor = Color.Black
        PenSize = 1
        Cadre = New Rectangle(0, 0, 0, 0)
        Carre = New Rectangle(0, 0, 0, 0)
        FunctionGeo = New CFunctionGeo
    End Sub
End Class
End Namespace
