' Declares the two per-sample records that the solar path fills when it computes sun positions and
' reads when it draws them.
Namespace Elements
Partial Public Class SolarPath
    Inherits Element

    Public Class Sun2DPoint
        Public SunPoint As Geometry.Point
        Public DateTextPoint As Geometry.Point
        Public TimeTextPoint As Geometry.Point
        Public DescriptionTextPoint As Geometry.Point
        Public [Date] As String
        Public Time As String
        Public Description As String
        ''' <summary>
        ''' Holds the compass angle in degrees, as converted by AzimuthAngleToCompassAngle.
        ''' </summary>
        Public SolarAzimuth As Double
    End Class
    Public Class Sun3DPoint
        Public SunPoint As Geometry.Point
        Public CompassPoint As Geometry.Point
        Public DrawSun As Boolean
        Public Time As String
        Public TextPoint As Geometry.Point
        ''' <summary>
        ''' Holds the sun's elevation in radians.
        ''' </summary>
        Public DeclinationAngle As Double
        Public SelectedHour As Boolean = False
    End Class
End Class
End Namespace
