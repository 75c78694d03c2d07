Imports VelmeMex.Units
''' <summary>
''' Interface the must be implemented by projects that support a UnitList
''' </summary>
Public Interface IProjectWithUnits
  ''' <summary>
  ''' Lets callers read or replace the unit list of any project that carries one.
  ''' </summary>
  Property Units() As VelmeMex.Units
End Interface
