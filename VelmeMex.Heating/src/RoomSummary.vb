''' <summary>
''' Plain data holder for a room's name, design temperature, area and volume.
''' </summary>
Public Class RoomSummary
    Public Property Name As String
    Public Property DesignTemperature As Double
    Public Property Area As Double
    Public Property Volume As Double
End Class
