''' <summary>
''' A project placed at a location (weather file), whose name is shown in the model.
''' </summary>
Public Interface IProjectWithLocation
    Function GetLocationName() As String
End Interface
