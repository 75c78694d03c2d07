' Filters pipe accessory table entries: each non-empty criteria list must contain the entry's
' value, while an empty list places no restriction.
Namespace Products
Public Class GenericPipeAccessoryFilter
	Implements IPipeAccessoryFamilyFilter

	''' <summary>
	''' Values within one list are alternatives and lists combine with AND; for example, two
	''' Materials accept either material, but only for entries also passing every other non-empty
	''' list.
	''' </summary>
	Public Functions As New List(Of PipeAccessoryTable.PrimaryFunction)
	Public Materials As New List(Of PipeAccessoryTable.AccessoryMaterial)
	Public NumberOfWays As New List(Of PipeAccessoryTable.NoOfWaysAndShape)
	Public Modelers3D As New List(Of PipeAccessoryTable.Modeler3D)
	Public OperationModes As New List(Of PipeAccessoryTable.ModeOfOperation)
	Public Manufactures As New List(Of String)

	Public Function Match(item As PipeAccessoryTable) As Boolean Implements IPipeAccessoryFamilyFilter.Match
		' The first failed criterion returns False, so a filter with all lists empty matches every
		' item.
		If Functions.Count > 0 AndAlso Not Functions.Contains(item.Function) Then Return False
		If Materials.Count > 0 AndAlso Not Materials.Contains(item.Material) Then Return False
		If NumberOfWays.Count > 0 AndAlso Not NumberOfWays.Contains(item.Ways) Then Return False
		If Modelers3D.Count > 0 AndAlso Not Modelers3D.Contains(item.Modeler) Then Return False
		If OperationModes.Count > 0 AndAlso Not OperationModes.Contains(item.OperationMode) Then Return False
		' Manufacturers are compared by name string, so the match is exact and case-sensitive.
		If Manufactures.Count > 0 AndAlso Not Manufactures.Contains(item.Manufacturer.Name) Then Return False
		Return True
	End Function

End Class
End Namespace
