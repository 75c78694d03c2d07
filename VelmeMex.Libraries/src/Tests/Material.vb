Namespace Tests
''' <summary>
''' One row of the base-materials file BASEMAT.csv that ImportTest reads: the columns in the
''' order of these properties.
''' </summary>
Public Class Material
    Public Property ID As Integer
    Public Property Name As String
    ''' <summary>kg/m³</summary>
    Public Property Density As Double
    ''' <summary>Thermal conductivity λ, W/(m·K)</summary>
    Public Property Conductivity As Double
    ''' <summary>J/(kg·K)</summary>
    Public Property SpecificHeat As Double
End Class
End Namespace
