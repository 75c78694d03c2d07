' Contract for a project object that exposes its national standard, location and units, plus
' user-defined maximum U-values whose source can also be set.
Imports VelmeMex.WeatherFiles

Public Interface IProjectWithClimateData
  Property NationalStandard() As NationalStandard
  Property Location() As Location
  ReadOnly Property MaximumUValuesDefinedByUser() As MaximumUValuesDefinedByUser
  Property MaximumUValuesSource() As MaximumUValuesDefinedByUser.MaximumUValuesSource
  ReadOnly Property Units() As Units

End Interface
