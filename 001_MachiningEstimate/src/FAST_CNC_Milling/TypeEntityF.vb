Namespace FAST_CNC_Milling
''' <summary>
''' CEntityF.TypeGeo values: an arc is drawn as a polyline of 31 points.
''' </summary>
Public Enum TypeEntityF
    gLine = 1
    gCircle = 2
    gPolyline = 3
End Enum

''' <summary>
''' Shapes drawn for the tool.
''' </summary>
Public Enum TypeOutils
    gCircle = 2
End Enum
End Namespace
