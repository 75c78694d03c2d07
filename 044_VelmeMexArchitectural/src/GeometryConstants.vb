''' <summary>
''' Angle constants the building model's sketches and surface discovery use by name.
''' </summary>
Public Module GeometryConstants
    ''' <summary>A right angle in radians.</summary>
    Public Const HalfPi As Double = System.Math.PI / 2
End Module
