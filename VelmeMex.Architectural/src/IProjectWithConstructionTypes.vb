''' <summary>
''' A project that sets the maximum allowed U-value of construction and opening types (by climate
''' zone and national standard).
''' </summary>
Public Interface IProjectWithConstructionTypes
    Function GetUmax(conType As Elements.ConstructionType) As Double
    Function GetUmax(openType As Elements.OpeningType) As Double
End Interface
