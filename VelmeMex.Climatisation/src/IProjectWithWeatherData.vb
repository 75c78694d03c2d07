''' <summary>
''' A project whose cooling loads depend on where the building stands and on the month the loads
''' are calculated for.
''' </summary>
Public Interface IProjectWithWeatherData
    ''' <summary>
    ''' The latitude of the project's location in degrees, north positive.
    ''' </summary>
    Function GetLatitude() As Double

    ''' <summary>
    ''' The month (1 to 12) the cooling loads are calculated for.
    ''' </summary>
    ReadOnly Property ReferenceMonth As Integer
End Interface
