''' <summary>
''' A project (heating, electrical) that holds a building model.
''' </summary>
Public Interface IProjectWithBuilding
    ReadOnly Property Building As Elements.Building
    ''' <summary>
    ''' The settings of the project's own domain (heating settings, electrical settings), for the
    ''' parts of the model that depend on them.
    ''' </summary>
    ReadOnly Property DomainSpecificData As Object
    ''' <summary>
    ''' A new floor of the project's building with the given name and elevation.
    ''' </summary>
    Function GetNewFloor(name As String, elevation As Double) As Elements.Floor
End Interface
