''' <summary>
''' The angle constants and conversion the piping sketches and tools use by name. Inside VelmeMex.Piping they are
''' found before the constants of the same name in System.Math and VelmeMex.Math.Util, which files
''' import side by side.
''' </summary>
Public Module AngleConstants
    ''' <summary>π, as System.Math.PI.</summary>
    Public Const PI As Double = System.Math.PI

    ''' <summary>A right angle in radians.</summary>
    Public Const HalfPi As Double = System.Math.PI / 2

    ''' <summary>The angle in degrees turned to radians: 90.Radians is π/2.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Radians(degrees As Double) As Double
        Return degrees * System.Math.PI / 180
    End Function

    ''' <summary>The whole angle in degrees turned to radians.</summary>
    <System.Runtime.CompilerServices.Extension()>
    Public Function Radians(degrees As Integer) As Double
        Return degrees * System.Math.PI / 180
    End Function
End Module
