Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry

Namespace Elements
Public Class Wall
    Inherits Element
    Implements IHasConstructionType

    Public Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
End Class
End Namespace
