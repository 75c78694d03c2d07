Imports VelmeMex.DataTypes

''' <summary>
''' Libraries whose values depend on a unit system.
''' </summary>
Public Interface ILibraryWithUnits
    Inherits IConvertibleUnit, IViewUnitSynchedObject
    Property Units As Units

End Interface

''' <summary>
''' Objects whose values can be converted to another unit.
''' </summary>
Public Interface IConvertibleUnit
    Sub ConvertUnit(ToUnit As Integer)
End Interface

''' <summary>
''' Objects whose view units follow the units the user chose.
''' </summary>
Public Interface IViewUnitSynchedObject
    Sub UpdateViewUnits()
End Interface
