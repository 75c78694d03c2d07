''' <summary>
''' A project that calculates loads on its building: the heat load of its rooms and their cooling
''' load, with the shading study that cooling loads need.
''' </summary>
Public Interface IProjectWithBuildingCalculations

    ''' <summary>
    ''' Recalculates the heat load of the rooms.
    ''' </summary>
    Sub CalculateHeatLoad()

    ''' <summary>
    ''' What keeps the cooling loads from being calculated; Nothing when there is nothing to
    ''' report.
    ''' </summary>
    Function GetCoolingCalculationErrors() As String

    ''' <summary>
    ''' How the shading of the building's openings is studied.
    ''' </summary>
    ReadOnly Property ShadingStudySettings As VelmeMex.Architectural.Elements.ShadingStudySettings

End Interface
