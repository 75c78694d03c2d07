Namespace Enums
    ''' <summary>
    ''' Τι είδους ψύξη επιθυμούμε
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum ShadingType
        ''' <summary>
        ''' FromAngleOrientationAndTable is explicitly 0, so an unset field holds it.
        ''' </summary>
        FromAngleOrientationAndTable = 0
        DirectValues = 1 ' HeatEquationB
    End Enum
End Namespace
