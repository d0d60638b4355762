Namespace SIMUL_CNC.HEIDENHAIN_CNC
''' <summary>
''' CEntityF.TypeGeo values.
''' </summary>
Public Enum EntityType
    LINE = 1
    CIRCLE = 2
    ARC = 3
End Enum

''' <summary>
''' Each member has the same integer value as the EntityType member of the same shape, so a value
''' converts between the two enums unchanged.
''' </summary>
Public Enum QCADEntitysEnumF
    eLINE = 1
    eCIRCLE = 2
    eARC = 3
End Enum
End Namespace
