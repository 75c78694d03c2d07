''' <summary>
''' The angle constants the piping sketches and tools use by name. Inside VelmeMex.Piping they are
''' found before the constants of the same name in System.Math and VelmeMex.Math.Util, which files
''' import side by side.
''' </summary>
Public Module AngleConstants
    ''' <summary>π, as System.Math.PI.</summary>
    Public Const PI As Double = System.Math.PI

    ''' <summary>A right angle in radians.</summary>
    Public Const HalfPi As Double = System.Math.PI / 2
End Module
