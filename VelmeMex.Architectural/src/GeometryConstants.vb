Imports System.Runtime.CompilerServices

''' <summary>
''' Angle constants and conversions the building model's sketches, tools and surface discovery use
''' by name.
''' </summary>
Public Module GeometryConstants
    ''' <summary>A right angle in radians.</summary>
    Public Const HalfPi As Double = System.Math.PI / 2

    ''' <summary>π: with Polar, IPI * 1.5 points straight down (270°).</summary>
    Public Const IPI As Double = System.Math.PI

    ''' <summary>
    ''' Degrees to radians (see Geometry.Angle.DToR): DToR(90) or (90.0).DToR.
    ''' </summary>
    <Extension()>
    Public Function DToR(nDegrees As Double, Optional truncate As Boolean = False) As Double
        Return Global.VelmeMex.Geometry.Angle.DToR(nDegrees, truncate)
    End Function

    ''' <summary>
    ''' Radians to degrees (see Geometry.Angle.RToD): RToD(Math.PI) or (Math.PI).RToD.
    ''' </summary>
    <Extension()>
    Public Function RToD(nRadians As Double, Optional truncate As Boolean = False) As Double
        Return Global.VelmeMex.Geometry.Angle.RToD(nRadians, truncate)
    End Function
End Module
