Imports VelmeMex.DataTypes

''' <summary>
''' Libraries whose values depend on a unit system.
''' </summary>
Public Interface ILibraryWithUnits
    Property Units As Units
    Sub UpdateViewUnits()

    Sub ConvertUnit(ToUnit As Integer)

End Interface
