Imports VelmeMex.Reflection
Imports System.ComponentModel
Imports System.Drawing.Design
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.WindowsForms.Infragistics
Imports Infragistics.Win.UltraWinToolTip
Imports VelmeMex.ProText
Imports VelmeMex.Language
Imports VelmeMex.Units
Imports VelmeMex.Common
Imports VelmeMex.DataTypes.GenericTypes
Imports VelmeMex.WindowsForms.XGridTools.XGridHelpers
Imports System.ComponentModel.Design.ObjectSelectorEditor
Imports System.Windows.Forms.VisualStyles
Imports CSUtilitiesDotNet
Imports System.Text.Json
Imports System.Runtime.InteropServices
Imports Infragistics.Win.UltraWinTabControl

Partial Public Class PropertiesGrid
	Inherits System.Windows.Forms.UserControl

	Public Delegate Sub AfterListIndexChangedEventHandler(sender As PropertiesGrid, ListPropData As PropData, ActiveObject As Object, ActiveIndex As Integer)
	Public Delegate Sub BeforeInitializePropertyEventHandler(sender As Object, PropData As PropData)
	Public Delegate Sub PropertyButtonClickedEventHandler(sender As PropertiesGrid, PropData As PropData)
	Public Delegate Sub PropertyChangedEventHandler(sender As Object, Changes As List(Of PropertyChange))
	Public Delegate Sub PropertySelectedEventHandler(sender As Object, PropData As PropData)
	Public Delegate Sub ToolClickEventHandler(sender As Object, key As String)
	''' <summary>
	''' A handler rejects the new value by setting IsValid to False.
	''' </summary>
	Public Delegate Sub ValueValidatingEventHandler(sender As Object, PropData As PropData, NewValue As Object, ByRef IsValid As Boolean)

	Public Enum EditorTypes
		Text = 0
		NumericUpDown = 1
		Combobox = 2
		BooleanCombo = 3
		DatePicker = 4
		ColorPicker = 5
		Filepath = 6
		Button = 7
		SubObject = 8
		Slider = 9
		MultilineText = 10
		URL = 11
		ObjectList = 12
		EnumComboBox = 13
		Picture = 14
		EditorButton = 15
		''' <summary>
		''' SetProperties treats Undefined as "leave the editor type unchanged".
		''' </summary>
		Undefined = 20
	    ''' <summary>Other names the piping tools use for the editors above.</summary>
	    Numeric = NumericUpDown
	    Offset = SubObject
	    ComboWithText = Combobox
	    ComboBoxEdit = Combobox
	    ExtendedList = ObjectList
	    Expandable = SubObject
	    MultiPartEdit = SubObject
	    ''' <summary>Other names the architectural tools use for a point edited through its X and Y.</summary>
	    ArrayEditor = SubObject
	    Point = SubObject
	    Point2D = SubObject
	    PointDouble = SubObject
	    Point_Editor = SubObject
	    CustomPoint = SubObject
	    ExpandablePointEditor = SubObject
	    SubProperty = SubObject
	    ''' <summary>A hatch pattern picked from the list of pattern names the caller gives.</summary>
	    FillPattern = Combobox
	    ButtonEdit = EditorButton
	    ButtonEditor = EditorButton
	    ''' <summary>A radiator's type, picked from the list of its enumeration's values.</summary>
	    Radiator = EnumComboBox
	    ''' <summary>A read-only list (of accessories, a collection) whose items Prev/Next step through, as ObjectList: a click elsewhere in its cell opens the editor of the list.</summary>
	    Link = ObjectList
	    CollectionEditor = ObjectList
	    ButtonName = ObjectList
	    ''' <summary>A value picked from the list the caller gives (a type of the building), its text shown as a link: as Combobox.</summary>
	    Hyperlink = Combobox
	    ''' <summary>No inline editor: the cell's button (its ButtonImage) opens the caller's editor, as Button.</summary>
	    None = Button
	End Enum

	''' <summary>
	''' One entry per changed value. A PropertyChangedEventHandler receives all of them together
	''' as a list.
	''' </summary>
	Public Structure PropertyChange
		Public BoundObject As Object
		Public PropData As PropData
		Public OldValue As Object
		Public NewValue As Object
	End Structure

	Private Sub UpdateMultilineDropDown(sender As Object, e As EventArgs)
		' The editor's Tag must be an UltraTreeNode whose Tag is a PropData, otherwise the
		' casts throw.
		Dim _Editor = DirectCast(sender, EmbeddableEditorBase)
		Dim _Node = DirectCast(_Editor.Tag, UltraTreeNode)
		Dim _PropData = DirectCast(_Node.Tag, PropData)
		If _PropData.EditorType = EditorTypes.MultilineText Then
			Dim _TextEditor = DirectCast(_Node.Cells("Value").Editor, EditorWithText)
			' For multiline text the first right-hand button must be a drop-down hosting an
			' UltraTextEditor. Its text is kept in step with the cell value.
			Dim _DropDownButton = DirectCast(_TextEditor.ButtonsRight(0), DropDownEditorButton)
			DirectCast(_DropDownButton.Control, UltraTextEditor).Value = _Editor.Value
		End If
	End Sub

	Private Sub ValueUpdatedByMultilineText(sender As Object, e As EventArgs)
		Dim _TextEditor = DirectCast(sender, UltraTextEditor)
		Dim _Node = DirectCast(_TextEditor.Tag, UltraTreeNode)
		' This is the reverse of UpdateMultilineDropDown: it pushes the drop-down text back
		' into the Value cell's editor.
		_Node.Cells("Value").EditorResolved.Value = _TextEditor.Value
	End Sub

	Private Sub ultraTree1_MouseEnter(sender As Object, e As UIElementEventArgs) Handles ultraTree1.MouseEnterElement
		' Only the tree itself and node cells trigger the tooltip. The node is taken from the
		' top-left corner of the hovered element.
		If TypeOf e.Element Is UltraTreeUIElement OrElse TypeOf e.Element Is UltraTreeNodeCellUIElement Then
			Dim _Point As New Point(e.Element.Rect.X, e.Element.Rect.Y)
			Dim _Node As UltraTreeNode = ultraTree1.GetNodeFromPoint(_Point)
			If _Node IsNot Nothing AndAlso _Node.Cells.Exists("Tooltip") AndAlso _Node.Cells("Tooltip").Value IsNot Nothing AndAlso _Node.Cells("Tooltip").Value.ToString <> "" Then
				Dim _TooltipText As String = _Node.Cells("Tooltip").Value.ToString
				Dim _TooltipInfo As New UltraToolTipInfo(_TooltipText, ToolTipImage.Default, "", DefaultableBoolean.True)
				' One tooltip serves the whole tree and is replaced on each hover. It is
				' hidden when the node has no Tooltip cell or its text is empty.
				UltraToolTipManager1.SetUltraToolTip(ultraTree1, _TooltipInfo)
				UltraToolTipManager1.ShowToolTip(ultraTree1)
			Else
				UltraToolTipManager1.HideToolTip()
			End If
		End If
	End Sub

	Private Sub ultraTree1_KeyDown(sender As Object, e As KeyEventArgs) Handles ultraTree1.KeyDown
		Dim _Tree = DirectCast(sender, Global.Infragistics.Win.UltraWinTree.UltraTree)
		If _Tree.ActiveNode Is Nothing Then Return
		If _Tree.ActiveCell Is Nothing Then Return
		' Return toggles editing. In edit mode it commits the node and ends the edit without
		' cancelling. Outside edit mode it starts editing.
		If e.KeyCode = Keys.Return Then
			If _Tree.ActiveCell.IsInEditMode Then
				_Tree.ActiveNode.Update()
				_Tree.ActiveCell.EndEdit(False)
			Else
				' The label column is skipped so that Return edits the second cell, which
				' holds the value.
				If _Tree.ActiveCell.Key = "Name" Then _Tree.ActiveCell = _Tree.ActiveNode.Cells(1)
				_Tree.ActiveCell.BeginEdit()
			End If
		End If
	End Sub

#Region " PropData/PropDataCollection "

	Public Class PropDataCollection

		Implements ICollection(Of PropData)

		Private _InnerDictionary As New Dictionary(Of String, PropData)

		Public ReadOnly Property Count As Integer Implements ICollection(Of PropData).Count
			Get
				Return _InnerDictionary.Count
			End Get
		End Property

		Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of PropData).IsReadOnly
			Get
				Return False
			End Get
		End Property

		''' <summary>
		''' Rebuilds the dictionary in the new order rather than inserting in place. An entry
		''' with the same Path is dropped from its old position. An Index at or past the end, or
		''' negative, puts the item last. Example: keys A,B,C with Insert(1, X) give A,X,B,C,
		''' and keys A,B,C with Insert(0, C) give C,A,B.
		''' </summary>
		Public Overloads Sub Insert(Index As Integer, Item As PropData)
			Dim _NewDictionary As New Dictionary(Of String, PropData)
			Dim _Counter = 0
			Dim _Done As Boolean = False
			For Each _KeyValuePair In _InnerDictionary
				If _Counter = Index Then
					_NewDictionary.Add(Item.Path, Item)
					_Counter += 1
					_Done = True
				End If
				If _KeyValuePair.Key = Item.Path Then
					Continue For
				End If
				_NewDictionary.Add(_KeyValuePair.Key, _KeyValuePair.Value)
				_Counter += 1
			Next
			If _Done = False Then
				_NewDictionary.Add(Item.Path, Item)
			End If
			_InnerDictionary = _NewDictionary
		End Sub

		''' <summary>
		''' The getter matches on FullPath, not on the dictionary key. It scans top-level items
		''' and one level of their sub-properties, and returns Nothing when nothing matches. The
		''' setter stores under the key exactly as given.
		''' </summary>
		Public Default Property Item(key As String) As PropData
			Get
				For Each _PropData In _InnerDictionary.Values
					If _PropData.FullPath = key Then
						Return _PropData
					End If
					For Each _SubPropData In _PropData.SubProperties
						If _SubPropData.FullPath = key Then
							Return _SubPropData
						End If
					Next
				Next
				Return Nothing
			End Get
			Set(value As PropData)
				_InnerDictionary(key) = value
			End Set
		End Property

		''' <summary>
		''' An item whose Path already exists replaces the old entry, so Count does not grow and
		''' the entry keeps its place.
		''' </summary>
		Public Sub Add(item As PropData) Implements ICollection(Of PropData).Add
			If _InnerDictionary.ContainsKey(item.Path) Then
				_InnerDictionary.Item(item.Path) = item
			Else
				_InnerDictionary.Add(item.Path, item)
			End If
		End Sub

		Public Sub AddRange(Collection As PropDataCollection)
			For Each _Item In Collection
				' Same replace-on-duplicate rule as Add.
				If _InnerDictionary.ContainsKey(_Item.Path) Then
					_InnerDictionary.Item(_Item.Path) = _Item
				Else
					_InnerDictionary.Add(_Item.Path, _Item)
				End If
			Next
		End Sub

		Public Sub Clear() Implements ICollection(Of PropData).Clear
			_InnerDictionary.Clear()
		End Sub

		''' <summary>
		''' Equality is by Path only. Other fields of the item are ignored.
		''' </summary>
		Public Overloads Function Contains(item As PropData) As Boolean Implements ICollection(Of PropData).Contains
			Return ContainsKey(item.Path)
		End Function

		Public Overloads Function ContainsKey(Path As String) As Boolean
			Return _InnerDictionary.ContainsKey(Path)
		End Function

		Public Sub CopyTo(array() As PropData, arrayIndex As Integer) Implements ICollection(Of PropData).CopyTo

		End Sub

		''' <summary>
		''' Removal is by Path, so any PropData with the same Path removes the stored one.
		''' </summary>
		Public Overloads Function Remove(item As PropData) As Boolean Implements ICollection(Of PropData).Remove
			Return Remove(item.Path)
		End Function

		Public Overloads Function Remove(path As String) As Boolean
			Return _InnerDictionary.Remove(path)
		End Function

		''' <summary>
		''' Enumerates the stored values. Adding or removing items during enumeration makes the
		''' dictionary enumerator throw.
		''' </summary>
		Public Overloads Function GetEnumerator() As IEnumerator(Of PropData) Implements IEnumerable(Of PropData).GetEnumerator
			Return _InnerDictionary.Values.GetEnumerator
		End Function

		Public Overloads Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
			Return _InnerDictionary.Values.GetEnumerator
		End Function

	End Class

	<DebuggerDisplay("{Path}")>
	Public Class PropData

		Public Enum ComboItemsSorting
			Unsorted
			Ascending
			Descending
		End Enum

		''' <summary>
		''' Reference to the parent PropData object (if this is a subproperty)
		''' </summary>
		Public ParentPropData As PropData = Nothing
		''' <summary>
		''' Property name (label in the first column)
		''' </summary>
		Public Name As String = ""
		''' <summary>
		''' Tooltip
		''' </summary>
		Public Description As String = ""
		''' <summary>
		''' Category
		''' </summary>
		Public Category As String = ""
		''' <summary>
		''' Category Caption
		''' </summary>
		Public CategoryCaption As String = ""
		''' <summary>
		''' Specifies the data type of the field being displayed (i.e. System.String, System.Int32)
		''' </summary>
		Public ValueType As Type
		''' <summary>
		''' Not implemented
		''' </summary>
		Public DefaultValue As Object = Nothing
		''' <summary>
		''' Specifies the data format (filepath, numeric format, date format, etc.
		''' </summary>
		Public Format As String = ""
		''' <summary>
		''' Allow editing of the cell
		''' </summary>
		Public AllowEdit As Boolean = True
		''' <summary>
		''' Not implemented
		''' </summary>
		Public DisplayUnit As Boolean = False
		''' <summary>
		''' Not implemented
		''' </summary>
		Public Unit As String = ""
		''' <summary>
		''' Not implemented
		''' </summary>
		Public Symbol As String = ""
		''' <summary>
		''' Allows the ability to make PropertyGrid inputs hidden by default
		''' </summary>
		Public Visible As Boolean = True
		''' <summary>
		''' Full path of the object property to be displayed (i.e. Collection(0).Prop1.SubProp1)
		''' </summary>
		Public Path As String = ""

		Public EditorType As EditorTypes = EditorTypes.Undefined
		''' <summary>
		''' Not implemented
		''' </summary>
		Public FilepathFilter As String = ""
		''' <summary>
		''' Not implemented
		''' </summary>
		Public InitialFileDialogDirectory As String = ""
		''' <summary>
		''' Not implemented
		''' </summary>
		Public DisplayImageAsDescription As Boolean = False
		''' <summary>
		''' Text for the button
		''' </summary>
		Public ButtonText As String = ""
		''' <summary>
		''' Image to be displayed for the button
		''' </summary>
		Public ButtonImage As System.Drawing.Image = Nothing
		''' <summary>
		''' Not implemented
		''' </summary>
		Public ButtonEditorText As String = ""
		''' <summary>
		''' Minimum value for numeric up/down
		''' </summary>
		Public NumericMinValue As Decimal = 0
		''' <summary>
		''' Maximum value for numeric up/down
		''' </summary>
		Public NumericMaxValue As Decimal = 1
		''' <summary>
		''' Increment for numeric up/down
		''' </summary>
		Public NumericIncrement As Decimal = 1

		Private _ComboBoxItems As New List(Of XComboItem)
		''' <summary>
		''' Not implemented
		''' </summary>
		Public ComboBoxGrid As UltraWinGrid.UltraDropDown = Nothing
		''' <summary>
		''' Combobox style (dropdown list, combobox, etc.) when editor is a combobox
		''' </summary>
		Public ComboBoxStyle As ComboBoxStyle = ComboBoxStyle.DropDownList
		''' <summary>
		''' Combobox items sorting order
		''' </summary>
		Public SortComboBoxItems As ComboItemsSorting = ComboItemsSorting.Unsorted
		''' <summary>
		''' Not implemented
		''' </summary>
		Public AutoComplete As Boolean = False
		''' <summary>
		''' Not implemented
		''' </summary>
		Public ToolbarButton As ButtonTool = Nothing
		''' <summary>
		''' Not implemented
		''' </summary>
		Public DescriptionControl As Control = Nothing
		''' <summary>
		''' Not implemented 
		''' </summary>
		Private _IsUnbound As Boolean = False
		''' <summary>
		''' Not implemented
		''' </summary>
		Private _UnboundValue As Object = Nothing
		''' <summary>
		''' Not implemented
		''' </summary>
		Private _UnboundErrorMessage As String = ""

		Private _SubProperties As New PropDataCollection

		''' <summary>
		''' Creates a new PropData object
		''' </summary>
		''' <param name="sObjectPath">Name of the object property to be displayed</param>
		''' <param name="bIsUnbound">Not implemented</param>
		''' <param name="sLabel">Property name (label in the first column)</param>
		''' <param name="sDescripiton">Tooltip</param>
		''' <param name="sCategory">Not implemented</param>
		''' <param name="sCategoryCatpion">Not implemented</param>
		''' <param name="bAllowEdit">Flag to specify whether the property can be edited by the user</param>
		''' <param name="eControlType">Type of the editor shown</param>
		''' <param name="bDisplayUnit">Not implemented</param>
		''' <param name="oSubProperties">Not implemented</param>
		Public Sub New(sObjectPath As String,
		   Optional bIsUnbound As Boolean = False,
		   Optional sLabel As String = "",
		   Optional sDescripiton As String = "",
		   Optional sCategory As String = "",
		   Optional sCategoryCatpion As String = "",
		   Optional bAllowEdit As Boolean = True,
		   Optional eControlType As EditorTypes = EditorTypes.Undefined,
		   Optional bDisplayUnit As Boolean = False,
		   Optional oSubProperties As PropDataCollection = Nothing)
			Name = sLabel
			_IsUnbound = bIsUnbound
			Description = sDescripiton
			Category = sCategory
			CategoryCaption = sCategoryCatpion
			AllowEdit = bAllowEdit
			Path = sObjectPath
			EditorType = eControlType
			DisplayUnit = bDisplayUnit
			' Items are added as given. Their ParentPropData is not set here, unlike
			' AddSubProperty.
			If (oSubProperties IsNot Nothing) Then
				_SubProperties.AddRange(oSubProperties)
			End If
		End Sub

		''' <summary>
		''' Constructor to create a new PropData object from item to clone
		''' </summary>
		''' <param name="ItemToClone">PropData object to be cloned</param>
		Public Sub New(ItemToClone As PropData)
			ParentPropData = ItemToClone.ParentPropData
			Name = ItemToClone.Name
			ValueType = ItemToClone.ValueType
			Format = ItemToClone.Format
			DefaultValue = ItemToClone.DefaultValue
			Description = ItemToClone.Description
			Category = ItemToClone.Category
			CategoryCaption = ItemToClone.CategoryCaption
			AllowEdit = ItemToClone.AllowEdit
			Visible = ItemToClone.Visible
			Path = ItemToClone.Path
			EditorType = ItemToClone.EditorType
			DisplayUnit = ItemToClone.DisplayUnit
			Unit = ItemToClone.Unit
			Symbol = ItemToClone.Symbol
			FilepathFilter = ItemToClone.FilepathFilter
			InitialFileDialogDirectory = ItemToClone.InitialFileDialogDirectory
			DisplayImageAsDescription = ItemToClone.DisplayImageAsDescription
			ButtonText = ItemToClone.ButtonText
			ButtonImage = ItemToClone.ButtonImage
			NumericMinValue = ItemToClone.NumericMinValue
			NumericMaxValue = ItemToClone.NumericMaxValue
			NumericIncrement = ItemToClone.NumericIncrement
			' Reading ComboBoxItems sorts the source list in place before it is shared. The
			' list, ButtonImage, ComboBoxGrid and DescriptionControl are shared references,
			' not copies.
			ComboBoxItems = ItemToClone.ComboBoxItems
			ComboBoxStyle = ItemToClone.ComboBoxStyle
			ComboBoxGrid = ItemToClone.ComboBoxGrid
			SortComboBoxItems = ItemToClone.SortComboBoxItems
			' Sub-properties are the same PropData instances as in the source, so their
			' ParentPropData still points at the source object, not at this clone.
			_SubProperties.AddRange(ItemToClone._SubProperties)
			DescriptionControl = ItemToClone.DescriptionControl
			' The field is copied directly so the UnboundValue setter does not run. The
			' unbound flag comes only from the copy of IsUnbound below.
			_UnboundValue = ItemToClone.UnboundValue
			_UnboundErrorMessage = ItemToClone._UnboundErrorMessage
			IsUnbound = ItemToClone.IsUnbound
		End Sub

		''' <summary>
		''' Not implemented
		''' </summary>
		''' <param name="sLabel"></param>
		''' <param name="sDescripiton"></param>
		''' <param name="sCategory"></param>
		''' <param name="bAllowEdit"></param>
		''' <param name="sObjectPath"></param>
		''' <param name="eControlType"></param>
		''' <param name="bDisplayUnit"></param>
		''' <returns></returns>
		Public Function SetProperties(
		   Optional sLabel As String = "",
		   Optional sDescripiton As String = "",
		   Optional sCategory As String = "",
		   Optional bAllowEdit As Boolean = True,
		   Optional sObjectPath As String = "",
		   Optional eControlType As EditorTypes = EditorTypes.Undefined,
		   Optional bDisplayUnit As Boolean = False) As PropData
			' An empty string or Undefined means "keep the current value". AllowEdit and
			' DisplayUnit are always overwritten, so leaving them out resets them to True and
			' False. Returns Me so calls can be chained.
			If sLabel <> "" Then Name = sLabel
			If sDescripiton <> "" Then Description = sDescripiton
			If sCategory <> "" Then Category = sCategory
			AllowEdit = bAllowEdit
			If sObjectPath <> "" Then Path = sObjectPath
			If eControlType <> EditorTypes.Undefined Then EditorType = eControlType
			DisplayUnit = bDisplayUnit
			Return Me
		End Function

		''' <summary>
		''' Not implemented
		''' </summary>
		Public Property IsUnbound As Boolean
			Get
				Return _IsUnbound
			End Get
			Set(value As Boolean)
				_IsUnbound = value
			End Set
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		Public Property UnboundValue As Object
			Get
				Return _UnboundValue
			End Get
			Set(value As Object)
				' Assigning any value, even Nothing, marks the item as unbound. ValueType is
				' inferred only from a non-null value and only when it is still unset.
				If IsUnbound = False Then
					IsUnbound = True
				End If
				If ValueType Is Nothing AndAlso (value IsNot Nothing) Then
					ValueType = value.GetType
				End If
				_UnboundValue = value
			End Set
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		Public Property UnboundErrorMessage As String
			Get
				Return _UnboundErrorMessage
			End Get
			Set(value As String)
				_UnboundErrorMessage = value
			End Set
		End Property

		''' <summary>
		''' Full path of the object property to be displayed (i.e. Collection(0).Prop1.SubProp1)
		''' </summary>
		Public ReadOnly Property FullPath() As String
			Get
				' Only the parent's own Path is prefixed, so this covers a single nesting
				' level. Example: parent "Settings" and child "Width" give "Settings.Width".
				If ParentPropData Is Nothing Then
					Return Path
				Else
					Return ParentPropData.Path & "." & Path
				End If
			End Get
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		''' <param name="SubPropertyItem"></param>
		Public Sub AddSubProperty(SubPropertyItem As PropData)
			' Nesting is capped at one level. A PropData that already has a parent ignores the
			' call without raising an error.
			If ParentPropData IsNot Nothing Then
				Exit Sub
			End If
			SubPropertyItem.ParentPropData = Me
			_SubProperties.Add(SubPropertyItem)
		End Sub

		''' <summary>
		''' Not implemented
		''' </summary>
		''' <param name="SubPropertyPaths"></param>
		''' <param name="IsEditable"></param>
		''' <param name="DisplayUnits"></param>
		Public Sub AddSubProperties(SubPropertyPaths As String(), Optional IsEditable As Boolean = True, Optional DisplayUnits As Boolean = False)
			' Same one-level cap as AddSubProperty. Each path gets a new PropData with default
			' settings apart from the parent, edit and unit flags.
			If ParentPropData IsNot Nothing Then
				Exit Sub
			End If
			For Each _SubPropertyPath In SubPropertyPaths
				Dim _Prop As New PropData(_SubPropertyPath) With {
				   .ParentPropData = Me,
				   .AllowEdit = IsEditable,
				   .DisplayUnit = DisplayUnits
				}
				_SubProperties.Add(_Prop)
			Next
		End Sub

		''' <summary>
		''' Not implemented
		''' </summary>
		Public ReadOnly Property IsObjectListItemProperty As Boolean
			Get
				Return ParentPropData IsNot Nothing AndAlso ParentPropData.EditorType = EditorTypes.ObjectList
			End Get
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		Public ReadOnly Property IsSubObjectProperty As Boolean
			Get
				Return ParentPropData IsNot Nothing AndAlso ParentPropData.EditorType = EditorTypes.SubObject
			End Get
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		Public ReadOnly Property SubProperties As PropData()
			Get
				' Returns a new array on each call. Changing the array does not change the
				' collection.
				Dim list As New List(Of PropData)
				For Each item As PropData In _SubProperties
					list.Add(item)
				Next
				Return list.ToArray
			End Get
		End Property

		''' <summary>
		''' Not implemented
		''' </summary>
		Public Function SubProperty(Path As String) As PropData
			For Each _PropertyItem In _SubProperties
				If _PropertyItem.Path = Path Then Return _PropertyItem
			Next
			Return Nothing
		End Function

		''' <summary>
		''' Not implemented
		''' </summary>
		Public Property ComboBoxItems As List(Of XComboItem)
			Get
				' Sorting happens on every read and reorders the stored list itself. Callers
				' holding the list see the new order too.
				If (SortComboBoxItems = ComboItemsSorting.Ascending) Then
					XComboItem.SortByText(_ComboBoxItems, XComboItem.SortDirection.Ascending)
				ElseIf (SortComboBoxItems = ComboItemsSorting.Descending) Then
					XComboItem.SortByText(_ComboBoxItems, XComboItem.SortDirection.Descending)
				End If
				Return _ComboBoxItems
			End Get
			Set(value As List(Of XComboItem))
				_ComboBoxItems = value
			End Set
		End Property

	End Class

#End Region

	Public Class CategoricalSortComparer
		Implements IComparer

		Friend Sub New()
		End Sub

		Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
			Dim _CellX = DirectCast(x, UltraTreeNodeCell)
			Dim _CellY = DirectCast(y, UltraTreeNodeCell)
			Dim _TextX As String = Nothing
			Dim _TextY As String = Nothing
			If _CellX IsNot Nothing AndAlso _CellX.Value IsNot Nothing Then _TextX = _CellX.Value.ToString
			If _CellY IsNot Nothing AndAlso _CellY.Value IsNot Nothing Then _TextY = _CellY.Value.ToString
			If _TextX Is Nothing And _TextY Is Nothing Then
				Return 0
			ElseIf _TextX Is Nothing Then
				Return -1
			ElseIf _TextY Is Nothing Then
				Return 1
			Else
				Dim _NodeX As UltraTreeNode = _CellX.Node
				Dim _NodeY As UltraTreeNode = _CellY.Node
				' Child rows sort by their cell text. Top-level rows sort by node Key instead,
				' so categories keep a key-based order whatever their caption.
				If _NodeX.Level >= 1 Then
					Return _TextX.CompareTo(_TextY)
				Else
					_TextX = _NodeX.Key
					_TextY = _NodeY.Key
					Return _TextX.CompareTo(_TextY)
				End If
			End If
		End Function

	End Class

	Public Class ColorPickerEditorFilter
		Implements IEditorDataFilter

		Public Sub New()
		End Sub

		Public Function Convert(args As EditorDataFilterConvertArgs) As Object Implements IEditorDataFilter.Convert
			Return Nothing
		End Function

	End Class

End Class

Friend Class BoundingProperties

	Public Property BoundObjectName As String
	Public Property BoundPropertyName As String
	Public Property RadioValue As Integer?

	''' <summary>
	''' The tag holds space-separated key=value pairs. Keys are case-insensitive and several
	''' aliases map to the same field. Unknown keys are ignored, and a later key overrides an
	''' earlier one. Example: "table=Orders column=Qty value=2" gives Orders, Qty and 2.
	''' </summary>
	Public Shared Function FromTag(tag As String) As BoundingProperties

		' Returns Nothing only for a Nothing tag. Any other tag returns an object, whose
		' fields stay Nothing when no key matches.
		If (tag Is Nothing) Then Return Nothing

		Dim _TrimmedTag As String = Util.RemoveExtraSpaces(tag)

		Dim _Result As New BoundingProperties
		Dim _Items As String() = _TrimmedTag.Split(New Char() {" "c})
		For Each item In _Items
			' The limit of 2 keeps any further "=" inside the value. A recognised key written
			' without "=" has no second element and throws.
			Dim _KeyValuePair As String() = Split(item, "=", 2)
			Select Case _KeyValuePair(0).ToLowerInvariant
				Case "datatable", "datatablename", "name", "table", "object", "objectname", "model"
					_Result.BoundObjectName = _KeyValuePair(1)
				Case "datacolumn", "datacolumnname", "property", "propertyname", "column"
					_Result.BoundPropertyName = _KeyValuePair(1)
				Case "value"
					' The value must convert with CInt, or the call throws.
					_Result.RadioValue = CInt(_KeyValuePair(1))
			End Select
		Next
		Return _Result

	End Function

End Class
