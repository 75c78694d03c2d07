Imports VelmeMex.Units
Namespace Elements
Public Class EstimateOfQuantities
	Implements IList(Of Item)

	Private _Materials As New List(Of Item)

#Region "Documentation"
	''' <summary>
	''' Returns a list of all the materials of the estimate of quantities without any kind of grouping or sorting.
	''' </summary>
	Public Function GetLOM() As List(Of Item)
		Dim retList As New List(Of Item)
		' Each item is copied, so edits to the returned items leave the estimate unchanged.
		' RelativeMaterial is still shared by reference.
		Me._Materials.ForEach(Sub(i) retList.Add(New Item(i)))
		Return retList
	End Function
	''' <summary>
	''' Returns the estimate of quantities groupped by the relative material, sorted by description.
	''' </summary>
	Public Function GetBOQ() As VelmeMex.TSystem.ComponentModel.ExtendedList(Of EstimateOfQuantities.Item)
		Dim collection As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Item)
		Dim d As New Dictionary(Of Object, Item)
		For Each E As Item In Me._Materials
			' Items without a RelativeMaterial are never merged, and each one gets its own row.
			' Matching uses the material object's Equals and GetHashCode.
			If E.RelativeMaterial IsNot Nothing AndAlso d.ContainsKey(E.RelativeMaterial) Then
				' Merging adds into the copy held in the result, so items in the estimate keep
				' their own quantities. Quantities are summed without checking QuantityUnit. The
				' first item of a material supplies its description and units, e.g. 3 then 2 of
				' the same material give one row of 5.
				d(E.RelativeMaterial).Quantity += E.Quantity
			Else
				Dim nItem As New Item(E)
				collection.Add(nItem)
				' The copy constructor carries the same RelativeMaterial reference, so this key
				' matches later items that share the material.
				If E.RelativeMaterial IsNot Nothing Then d.Add(nItem.RelativeMaterial, nItem)
			End If
		Next
		' The sort key is passed as the name of the Description property.
		collection.Sort("Description", System.ComponentModel.ListSortDirection.Ascending)
		Return collection
	End Function
#End Region

	''' <summary>
	''' Adds an item at the end of the estimate.
	''' </summary>
	''' <param name="item"></param>
	Public Sub Add(item As Item) Implements ICollection(Of Item).Add
		Me._Materials.Add(item)
	End Sub

	''' <summary>
	''' Adds a range of items at the end of this estimate.
	''' </summary>
	''' <param name="items"></param>
	Public Sub AddRange(items As IList(Of Item))
		' The same Item instances are stored, not copies.
		Me._Materials.AddRange(items)
	End Sub

	''' <summary>
	''' Adds a range of items at the end of this estimate.
	''' </summary>
	''' <param name="EOQ"></param>
	Public Sub AddRange(EOQ As EstimateOfQuantities)
		' The same Item instances are stored, not copies, so a change to an item shows in both
		' estimates.
		Me._Materials.AddRange(EOQ)
	End Sub

	''' <summary>
	''' Removes all items from the estimate.
	''' </summary>
	Public Sub Clear() Implements ICollection(Of Item).Clear
		Me._Materials.Clear()
	End Sub

	''' <summary>
	''' Determines whether this estimate contains a specific value.
	''' </summary>
	''' <returns>
	''' true if <paramref name="item" /> is found in the list; otherwise, false.
	''' </returns>
	''' <param name="item">The object to locate in the list. </param>
	Public Function Contains(item As Item) As Boolean Implements ICollection(Of Item).Contains
		Return Me._Materials.Contains(item)
	End Function

	Public Sub CopyTo(array() As Item, arrayIndex As Integer) Implements ICollection(Of Item).CopyTo
		Me._Materials.CopyTo(array, arrayIndex)
	End Sub

	''' <summary>
	''' Gets the number of elements contained in this estimate.
	''' </summary>
	''' <value>
	''' The number of elements contained in the estimate.
	''' </value>
	Public ReadOnly Property Count As Integer Implements ICollection(Of Item).Count
		Get
			Return _Materials.Count
		End Get
	End Property

	''' <summary>
	''' Gets a value indicating whether this estimate is read-only.
	''' </summary>
	''' <value>
	''' true if estimate is read-only; otherwise, false.
	''' </value>
	Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of Item).IsReadOnly
		Get
			Return False
		End Get
	End Property

	''' <summary>
	''' Removes the first occurrence of a specific object from this estimate.
	''' </summary>
	''' <returns>
	''' true if <paramref name="item" /> was successfully removed from the list; otherwise, false. This method also returns false if <paramref name="item" /> is not found in the list.
	''' </returns>
	''' <param name="item">The object to remove from the estimate. </param>
	Public Function Remove(item As Item) As Boolean Implements ICollection(Of Item).Remove
		Return Me._Materials.Remove(item)
	End Function

	Public Function GetEnumerator() As IEnumerator(Of Item) Implements IEnumerable(Of Item).GetEnumerator
		Return Me._Materials.GetEnumerator
	End Function
	Public Function IndexOf(item As Item) As Integer Implements IList(Of Item).IndexOf
		Return Me._Materials.IndexOf(item)
	End Function

	''' <summary>
	''' Inserts an element into the the estimate at the specified index.
	''' </summary>
	''' <param name="index">The zero-based index at which <paramref name="item" /> should be inserted.</param>
	''' <param name="item">The object to insert into the estimate.</param>
	Public Sub Insert(index As Integer, item As Item) Implements IList(Of Item).Insert
		Me._Materials.Insert(index, item)
	End Sub

	''' <summary>
	''' Gets or sets the element at the specified index.
	''' </summary>
	''' <returns>
	''' The element at the specified index.
	''' </returns>
	''' <param name="index">The zero-based index of the element to get or set.</param>
	Default Public Property Item1(index As Integer) As Item Implements IList(Of Item).Item
		Get
			Return Me._Materials(index)
		End Get
		Set(value As Item)
			Me._Materials(index) = value
		End Set
	End Property

	''' <summary>
	''' Removes the element at the specified index of the estimate.
	''' </summary>
	''' <param name="index">The zero-based index of the element to remove.</param>
	Public Sub RemoveAt(index As Integer) Implements IList(Of Item).RemoveAt
		Me._Materials.RemoveAt(index)
	End Sub

	Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
		Return Me._Materials.GetEnumerator
	End Function


	''' <summary>
	''' Represents a (NO, Item, Type, Unit, quantity) collection
	''' </summary>
	Public Class Item
		Public Property Designation As String
		Public Property Description As String
		Public Property NominalValue As String
		Public Property NominalValueUnit As Integer
		Public Property RatedValue As String
		Public Property ManufacturerProductNo As String
		Public Property RatedValueUnit As Integer
		Public Property Quantity As Double
		Public Property QuantityUnit As Integer
		Public Property AtheNo As String
		Public Property RelativeMaterial As Object
		Public Sub New(Optional Designation As String = "", Optional Description As String = "", Optional NominalValue As String = "", Optional Quantity As Double = 0.0, Optional Unit As Integer = -1, Optional AtheNo As String = "", Optional RelativeMaterial As Object = Nothing, Optional ManufacturerProductNo As String = "")
			Me.Designation = Designation
			Me.Description = Description
			Me.NominalValue = NominalValue
			Me.RatedValue = RatedValue
			Me.Quantity = Quantity
			Me.QuantityUnit = Unit
			Me.AtheNo = AtheNo
			Me.RelativeMaterial = RelativeMaterial
			Me.ManufacturerProductNo = ManufacturerProductNo
		End Sub
		''' <summary>
		''' This is a shallow copy: RelativeMaterial stays the same object, and GetBOQ relies on
		''' that when grouping.
		''' </summary>
		Public Sub New(Item As Item)
			Me.Designation = Item.Designation
			Me.Description = Item.Description
			Me.NominalValue = Item.NominalValue
			Me.NominalValueUnit = Item.NominalValueUnit
			Me.RatedValue = Item.RatedValue
			Me.ManufacturerProductNo = Item.ManufacturerProductNo
			Me.RatedValueUnit = Item.RatedValueUnit
			Me.Quantity = Item.Quantity
			Me.QuantityUnit = Item.QuantityUnit
			Me.AtheNo = Item.AtheNo
			Me.RelativeMaterial = Item.RelativeMaterial
		End Sub
		Public ReadOnly Property QuantityWithUnit As String
			Get
				' A QuantityUnit of -1, the constructor default, means the quantity is counted in
				' pieces.
				If Me.QuantityUnit = -1 Then
					' Whole counts show no decimals, e.g. 4.0 gives "4" and 2.5 gives "2.50". CInt
					' throws OverflowException when the quantity is outside the Integer range.
					If Me.Quantity = CInt(Me.Quantity) Then
						Return String.Format("{0:N0} {1}", Me.Quantity, Applications.SimpleLocalization.L("Item(s)", "Τεμ."))
					Else
						Return String.Format("{0:N2} {1}", Me.Quantity, Applications.SimpleLocalization.L("Item(s)", "Τεμ."))
					End If
				Else
					' Any other unit always shows two decimals, with the current culture's
					' separators.
					Return String.Format("{0:N2} {1}", Me.Quantity, Units.UnitConverter.GetUnitDescription(Me.QuantityUnit, False))
				End If
			End Get
		End Property
		Public ReadOnly Property NominalValueWithUnit As String
			Get
				' NominalValue is printed exactly as stored, and only the unit text is looked up.
				Return String.Format("{0} {1}", Me.NominalValue, Units.UnitConverter.GetUnitDescription(Me.NominalValueUnit, False))
			End Get
		End Property

	End Class

End Class
End Namespace
