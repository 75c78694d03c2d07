' Hooks each concrete library must supply for its dependencies' schema: whether any exist, how to
' update them, and how to record their version.
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications

Partial Public MustInherit Class ObjectLibrary

#Region " Must Override "

    Protected MustOverride Function HasDependencies() As Boolean

    Protected MustOverride Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean

    Protected MustOverride Sub SaveDependenciesSchemaVersion()

#End Region

End Class
