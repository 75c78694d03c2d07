' Decides whether a pipe accessory table entry fits a requested kind of fitting. The constructor
' copies its arguments into public fields, which may still be changed before Match runs. Match
' checks the item against each criterion in turn and returns False at the first mismatch.
Imports VelmeMex.Piping.Elements
Imports Products = VelmeMex.Piping.Products
Imports TypeOfThread = VelmeMex.Piping.Products.ModelConnection.TypeOfThread
Imports Connections = VelmeMex.Piping.Products.ModelConnection.Connections
Imports AccessoryMaterial = VelmeMex.Piping.Products.PipeAccessoryTable.AccessoryMaterial
Imports NoOfWaysAndShape = VelmeMex.Piping.Products.PipeAccessoryTable.NoOfWaysAndShape


Public Class PipeFittingsFilter
	Implements Products.IPipeAccessoryFamilyFilter

	Public FitFunction As Products.PipeAccessoryTable.PrimaryFunction = Products.PipeAccessoryTable.PrimaryFunction.PipeFittings
	Public Materials As AccessoryMaterial()
	''' <summary>
	''' NoOfWays, ConnectionType2, ThreadType1 and ThreadType2 treat None as "no constraint", while
	''' FitFunction and ConnectionType1 are always compared exactly.
	''' </summary>
	Public NoOfWays As NoOfWaysAndShape = NoOfWaysAndShape.None
	Public ConnectionType1 As Connections = Products.ModelConnection.Connections.None
	Public ThreadType1 As TypeOfThread = TypeOfThread.None
	Public ConnectionType2 As Connections = Products.ModelConnection.Connections.None
	Public ThreadType2 As TypeOfThread = TypeOfThread.None
	Public Uses As List(Of Products.PipeAccessoryTable.UseField)
	Public FittingSize As PipeFitting.Size = PipeFitting.Size.Undefined

	Public Sub New(
		mats As AccessoryMaterial(), conType1 As Connections, Optional threadType1 As TypeOfThread = TypeOfThread.None,
		Optional ways As NoOfWaysAndShape = NoOfWaysAndShape.None,
		Optional conType2 As Connections = Products.ModelConnection.Connections.None,
		Optional threadType2 As TypeOfThread = TypeOfThread.None,
		Optional fitFunc As Products.PipeAccessoryTable.PrimaryFunction = Products.PipeAccessoryTable.PrimaryFunction.PipeFittings,
		Optional uses As List(Of Products.PipeAccessoryTable.UseField) = Nothing,
		Optional fittingSize As PipeFitting.Size = PipeFitting.Size.Undefined
	)
		Materials = mats
		ConnectionType1 = conType1
		Me.ThreadType1 = threadType1
		NoOfWays = ways
		ConnectionType2 = conType2
		Me.ThreadType2 = threadType2
		FitFunction = fitFunc
		Me.Uses = uses
		Me.FittingSize = fittingSize
	End Sub

	Public Function Match(item As Products.PipeAccessoryTable) As Boolean Implements Products.IPipeAccessoryFamilyFilter.Match
		' Only the XL size is enforced, by a case-insensitive search for "xl" in the item's text,
		' so Undefined and other sizes add no condition.
		If FittingSize = PipeFitting.Size.XL Then
			If Not item.ToString.ToLowerInvariant().Contains("xl") Then Return False
		End If
		If FitFunction <> item.Function Then Return False
		' A null or empty Materials array accepts any material; with Materials {A, B} and an item
		' of material C, IndexOf returns -1 and the item is rejected.
		If Materials IsNot Nothing AndAlso Materials.Length > 0 AndAlso Array.IndexOf(Materials, item.Material) = -1 Then Return False
		If NoOfWays <> NoOfWaysAndShape.None AndAlso item.GetWaysAndShape <> NoOfWays Then Return False
		' ConnectionType1 = None matches only items whose Connection1 is also None.
		If ConnectionType1 <> item.Connection1 Then Return False
		If ConnectionType2 <> Products.ModelConnection.Connections.None AndAlso ConnectionType2 <> item.Connection2 Then Return False
		If ThreadType1 <> TypeOfThread.None AndAlso ThreadType1 <> item.ThreadType1 Then Return False
		If ThreadType2 <> TypeOfThread.None AndAlso ThreadType2 <> item.ThreadType2 Then Return False
		' Uses = Nothing accepts any use, but an empty list rejects every item.
		If Uses IsNot Nothing AndAlso Not Uses.Contains(item.Use) Then Return False
		Return True
	End Function
End Class
