' Handles in-place editing of the "Value" cell of each property node in the tree, from entering
' edit mode through validation to passing the committed value to ProcessValueChange. Entering edit
' mode records the starting value in _EdittingCellOriginalValue, fills in defaults for empty cells
' and fires button or link actions. Leaving edit mode runs type, range and ValueValidating checks.
' Text and NumericUpDown values are committed on exit; other editors are committed from
' CellValueChanged. _lCellValueChangedByCode must be set around any value the code writes itself,
' so that CellValueChanged does not treat it as a user edit. SimulateValueChange and SimulateClick
' replay these steps without the UI.
#Region "imports"
Imports Infragistics.Win
Imports System.Reflection
Imports Infragistics.Win.UltraWinEditors
Imports VelmeMex.TSystem
Imports Infragistics.Win.UltraWinTree
Imports System.ComponentModel
#End Region

Partial Public Class PropertiesGrid
	Inherits System.Windows.Forms.UserControl

#Region "declarations"

	''' <summary>
	''' Raised for Button and EditorButton cells on entering edit mode, for the extra numeric
	''' button, for clicks on read-only ObjectList cells that miss Next/Prev, and from
	''' SimulateClick.
	''' </summary>
	Public Event PropertyButtonClicked As PropertyButtonClickedEventHandler

	''' <summary>
	''' The code reads the boolean back after raising this event, so a handler clears it to reject
	''' the candidate value.
	''' </summary>
	Public Event ValueValidating As ValueValidatingEventHandler

	Public Event AfterListIndexChanged As AfterListIndexChangedEventHandler

#End Region

#Region "control util functions"

	''' <summary>
	''' Cancels edit mode when the control is not Editable. Nodes without a Tag are left to edit
	''' normally.
	''' </summary>
	Private Sub ultraTree1_BeforeCellEnterEditMode(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellEnterEditModeEventArgs) Handles ultraTree1.BeforeCellEnterEditMode
		If e.Node.Tag Is Nothing Then Exit Sub
		If Not Editable Then
			e.Cancel = True
			Exit Sub
		End If

		' Captured before the defaults below are filled in, so for most editor types the recorded
		' original stays Nothing even though the cell gets a default.
		_EdittingCellOriginalValue = e.Node.Cells("Value").Value

		Dim pdata As PropData = CType(e.Node.Tag, PropData)

		Select Case pdata.EditorType
			Case EditorTypes.ObjectList
			Case EditorTypes.DatePicker
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = DateTime.Now.ToString
				End If
			Case EditorTypes.EnumComboBox
			Case EditorTypes.Combobox
			Case EditorTypes.ColorPicker
				If e.Node.Cells("Value").Value Is Nothing Then
					' The flag keeps CellValueChanged from reacting to this seeding. The original
					' is also set to White, so the default counts as the starting value.
					_lCellValueChangedByCode = True
					e.Node.Cells("Value").Value = Color.White
					_EdittingCellOriginalValue = Color.White
					_lCellValueChangedByCode = False
				End If
			Case EditorTypes.Text
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = ""
				End If
			Case EditorTypes.Filepath
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = ""
				End If
			Case EditorTypes.MultilineText
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = ""
				End If
			Case EditorTypes.Button, EditorTypes.EditorButton
				' These cells never really edit: the event is raised and edit mode is ended at
				' once.
				RaiseEvent PropertyButtonClicked(Me, pdata)
				CType(e, CancelableCellEventArgs).Cell.EndEdit(True)
			Case EditorTypes.NumericUpDown
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = 0
				End If
			Case EditorTypes.Slider
				If e.Node.Cells("Value").Value Is Nothing Then
					e.Node.Cells("Value").Value = 0
				End If
			Case EditorTypes.URL
				' URL cells host a LinkLabel through a ControlContainerEditor, so entering edit
				' mode opens the link.
				Dim ceditor As Global.Infragistics.Win.ControlContainerEditor = CType(e.Node.Cells("Value").Editor, Global.Infragistics.Win.ControlContainerEditor)
				Dim lConatinedControl As LinkLabel = CType(ceditor.EditingControl, LinkLabel)
				UrlClicked(lConatinedControl, New System.EventArgs)
			Case EditorTypes.Picture
			Case Else

		End Select

	End Sub

	''' <summary>
	''' The sender is an UltraTextEditor whose Tag holds the tree node. The button's Tag is matched
	''' case-insensitively against "browse" and "clear", and only Filepath properties are handled.
	''' </summary>
	Private Sub TextEditorButtonClick(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinEditors.EditorButtonEventArgs)
		Dim node As UltraTreeNode = CType(DirectCast(sender, Global.Infragistics.Win.UltraWinEditors.UltraTextEditor).Tag, UltraTreeNode)
		Dim pdata As PropData = CType(node.Tag, PropData)

		Select Case pdata.EditorType
			Case EditorTypes.Filepath
				Select Case e.Button.Tag.ToString.ToLowerInvariant
					Case "browse"
						Dim odialog As New OpenFileDialog
						odialog.Filter = pdata.FilepathFilter
						odialog.FileName = Convert.ToString(node.Cells("Value").Value)
						' The starting directory is applied only when the current value is not an
						' existing file, so an existing path opens the dialog on that file.
						If Not System.IO.File.Exists(odialog.FileName) Then
							odialog.InitialDirectory = pdata.InitialFileDialogDirectory
						End If

						Dim MR As DialogResult = odialog.ShowDialog
						If MR <> Windows.Forms.DialogResult.Cancel Then
							' Both the editor and the cell get the path, so the pending edit and
							' the cell agree before EndCellEdit.
							node.Cells("Value").EditorResolved.Value = odialog.FileName
							node.Cells("Value").Value = odialog.FileName
						End If

					Case "clear"
						node.Cells("Value").Value = pdata.DefaultValue
						node.Cells("Value").EditorResolved.Value = pdata.DefaultValue
				End Select

				' Runs after browse, clear or a cancelled dialog alike.
				node.EndCellEdit(True)
		End Select
	End Sub

	''' <summary>
	''' Looks up the node by Key, and throws with the Path of every PropData node when the key is
	''' missing. It runs the enter handler, then writes newValue into the cell with the flag set so
	''' CellValueChanged skips it. In unit tests GetNewValue reads that cell value, which is why the
	''' cell rather than the editor is set. Exit validation then runs. A rejected value is rolled
	''' back; otherwise ProcessValueChange gets the caller's oldvalue.
	''' </summary>
	Public Sub SimulateValueChange(ByVal nodeKey As String, ByVal oldvalue As Object, ByVal newValue As Object)
		Dim node As UltraTreeNode = Me.GetAllNodes.FirstOrDefault(Function(n) n.Key = nodeKey)
		If node Is Nothing Then
			Throw New Exception($"{nodeKey} not found. Paths: {String.Join(vbCrLf, Me.GetAllNodes.Where(Function(n) TypeOf n.Tag Is PropData).Select(Function(n) DirectCast(n.Tag, PropData).Path).ToList)}")
		End If

		Dim col As UltraTreeNodeColumn = Me.ultraTree1.ColumnSettings.RootColumnSet.Columns("Value")

		' Must report changes as applied, otherwise the exit handler returns without validating.
		Dim fakeEvent As New BeforeCellExitEditModeEventArgs(node, col, True)
		Me.ultraTree1_BeforeCellEnterEditMode(Me, New BeforeCellEnterEditModeEventArgs(node, col))
		' Taken after the enter handler, so a rollback restores any default it filled in.
		Dim cellValueBefore As Object = node.Cells("Value").Value
		_lCellValueChangedByCode = True
		node.Cells("Value").Value = newValue
		_lCellValueChangedByCode = False
		Me.ultraTree1_BeforeCellExitEditMode(Me, fakeEvent)
		If fakeEvent.Cancel Then
			_lCellValueChangedByCode = True
			node.Cells("Value").Value = cellValueBefore
			_lCellValueChangedByCode = False
			Exit Sub
		End If
		Me.ProcessValueChange(node, newValue, oldvalue)
	End Sub

	''' <summary>
	''' Raises the button event with the node's Tag as property data, as a real press would, without
	''' entering edit mode.
	''' </summary>
	Public Sub SimulateClick(ByVal nodeKey As String)
		Dim node As UltraTreeNode = Me.GetAllNodes.FirstOrDefault(Function(n) n.Key = nodeKey)
		RaiseEvent PropertyButtonClicked(Me, node.Tag)
	End Sub

	''' <summary>
	''' Depth-first walk with an explicit stack that returns every node at every depth. Siblings
	''' come out in reverse order: roots A and B, with child A1 under A, yield B, A, A1.
	''' </summary>
	Private Function GetAllNodes() As List(Of UltraTreeNode)
		Dim result As New List(Of UltraTreeNode)
		Dim alnodes As New System.Collections.Generic.Stack(Of UltraTreeNode)

		For Each node As UltraTreeNode In ultraTree1.Nodes
			alnodes.Push(node)
		Next

		Do While alnodes.Count > 0
			Dim node As UltraTreeNode = alnodes.Pop
			result.Add(node)
			For Each child As UltraTreeNode In node.Nodes
				alnodes.Push(child)
			Next
		Loop

		Return result
	End Function

	''' <summary>
	''' The sender is an EditorButton whose Tag holds the tree node.
	''' </summary>
	Private Sub ExtraNumericButton_Click(sender As Object, e As EventArgs)
		Dim node As UltraTreeNode = CType(DirectCast(sender, Global.Infragistics.Win.UltraWinEditors.EditorButton).Tag, UltraTreeNode)
		Dim pdata As PropData = CType(node.Tag, PropData)

		RaiseEvent PropertyButtonClicked(Me, pdata)
	End Sub

#End Region

#Region "ultraTree1_Mouseup"
	''' <summary>
	''' Clicks on cells whose AllowEdit is false are handled here, since those cells do not go
	''' through the edit events. The hit test starts from the element under the mouse and climbs
	''' parents to the enclosing cell element.
	''' </summary>
	Private Sub UltraTree_Mouseup(sender As Object, e As MouseEventArgs) Handles ultraTree1.MouseUp
		If e.Button = Windows.Forms.MouseButtons.Left Then
			Dim treeElement As Global.Infragistics.Win.UIElement = ultraTree1.UIElement
			Dim hitElement As Global.Infragistics.Win.UIElement = Nothing
			If treeElement IsNot Nothing Then
				hitElement = treeElement.ElementFromPoint(e.Location)
			End If

			Dim celluie As Global.Infragistics.Win.UltraWinTree.UltraTreeNodeCellUIElement = Nothing
			Dim buttonuie As Global.Infragistics.Win.UltraWinEditors.EditorButtonUIElement = Nothing
			While hitElement IsNot Nothing
				' Keeps the innermost editor button met while climbing to the cell.
				If buttonuie Is Nothing Then
					buttonuie = TryCast(hitElement, Global.Infragistics.Win.UltraWinEditors.EditorButtonUIElement)
				End If
				celluie = TryCast(hitElement, Global.Infragistics.Win.UltraWinTree.UltraTreeNodeCellUIElement)
				If celluie IsNot Nothing Then
					Exit While
				End If
				hitElement = hitElement.Parent
			End While

			If celluie IsNot Nothing Then
				Dim pdata As PropData = TryCast(celluie.Node.Tag, PropData)
				If pdata IsNot Nothing Then
					If celluie.Cell.Key = "Value" Then
						If Not pdata.AllowEdit Then
							Select Case pdata.EditorType
								Case EditorTypes.URL
									Dim ceditor As Global.Infragistics.Win.ControlContainerEditor = CType(celluie.Node.Cells("Value").Editor, Global.Infragistics.Win.ControlContainerEditor)
									Dim lConatinedControl As LinkLabel = CType(ceditor.EditingControl, LinkLabel)
									UrlClicked(lConatinedControl, New System.EventArgs)
								Case EditorTypes.ObjectList
									If buttonuie IsNot Nothing AndAlso (buttonuie.Button.Key = "Next" OrElse buttonuie.Button.Key = "Prev") Then
										Dim i As Integer = 1
										If buttonuie.Button.Key = "Prev" Then i = -1

										Dim alCount As Integer = Me.CountIndexedListObject(pdata.Path)

										' A count of zero is skipped, which also keeps the Mod
										' below from dividing by zero.
										If alCount > 0 Then
											' Adding alCount before Mod keeps the sum non-negative
											' when stepping back from the first item. With 3
											' items, Prev from 0 gives (0-1+3) Mod 3 = 2, and Next
											' from 2 gives (2+1+3) Mod 3 = 0.
											_ListObjectIndexes(pdata.Path) = Math.Abs((_ListObjectIndexes(pdata.Path) + i + alCount) Mod alCount)

											RaiseEvent AfterListIndexChanged(Me, pdata, GetListPropertyActiveIndexObject(pdata), _ListObjectIndexes(pdata.Path))

											' The event is raised before the child rows are
											' rebound to the newly active item.
											RebindListItemProperties(celluie.Node)
										End If

									Else
										RaiseEvent PropertyButtonClicked(Me, pdata)
									End If
							End Select

						End If
					End If

				End If
			End If
		End If
	End Sub


#End Region

#Region "Editors events"

	''' <summary>
	''' The sender is a TextBox whose Tag holds the node. The flag is not set here, so this write
	''' reaches CellValueChanged as an edit.
	''' </summary>
	Private Sub UrlChanged(ByVal sender As Object, ByVal e As EventArgs)
		Dim textbox As System.Windows.Forms.TextBox = CType(sender, TextBox)
		Dim node As Global.Infragistics.Win.UltraWinTree.UltraTreeNode = CType(textbox.Tag, Global.Infragistics.Win.UltraWinTree.UltraTreeNode)
		node.Cells("Value").Value = textbox.Text
	End Sub

	Private Sub UrlClicked(ByVal sender As Object, ByVal e As EventArgs)
		Dim url As String = CType(sender, LinkLabel).Text
		If url <> "" Then
			Try
				If Not url.ToLowerInvariant.StartsWith("http://") AndAlso Not url.ToLowerInvariant.StartsWith("https://") Then
					url = "http://" + url
				End If
				System.Diagnostics.Process.Start(url)
			Catch ex As Exception

			End Try
		End If
	End Sub

	Private Sub Numeric_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
		Dim node As UltraTreeNode = CType(DirectCast(sender, NumericWithButton).Tag, UltraTreeNode)
		Dim pdata As PropData = CType(node.Tag, PropData)

		' The value is pushed only while the cell is in edit mode, as text formatted with
		' pdata.Format, so range validation later parses a string.
		If node.Cells("Value").EditorResolved.IsInEditMode Then
			node.Cells("Value").EditorResolved.Value = DirectCast(sender, NumericWithButton).NumericUpDown.Value.ToString(pdata.Format)
		End If
	End Sub

#End Region

#Region "grid change"

	''' <summary>
	''' Validates only edits being applied on nodes whose Tag is exactly PropData, since the GetType
	''' comparison excludes subclasses. Cancelling rejects the exit.
	''' </summary>
	Private Sub ultraTree1_BeforeCellExitEditMode(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) Handles ultraTree1.BeforeCellExitEditMode
		If Not e.ApplyChanges Then Exit Sub

		If e.Node.Tag Is Nothing Then Exit Sub
		If e.Node.Tag.GetType IsNot GetType(PropData) Then Exit Sub

		If Not ValidateNewValue(e) Then

			e.Cancel = True
			Exit Sub

		End If

	End Sub

	''' <summary>
	''' Outside unit tests the editor holds the uncommitted value; in unit tests the value is read
	''' from the cell that SimulateValueChange writes.
	''' </summary>
	Private Function GetNewValue(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Object
		If UnitTestsUtil.InUnitTests Then
			Return e.Node.Cells("Value").Value
		Else
			Return e.Node.Cells("Value").EditorResolved.Value
		End If
	End Function

	''' <summary>
	''' Runs the type check, then the range check, then the custom check, stopping at the first
	''' failure. ValueValidating handlers therefore see only values that passed the built-in checks.
	''' </summary>
	Private Function ValidateNewValue(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Boolean
		' type
		If MustValidateNewValueType(e) Then
			If Not ValidateNewValueType(e) Then
				Return False
			End If
		End If

		' range
		If MustValidateNewValueRange(e) Then
			If Not ValidateNewValueRange(e) Then
				Return False
			End If
		End If

		' custom validation
		Dim lresult As Boolean = True
		RaiseEvent ValueValidating(Me, CType(e.Node.Tag, PropData), GetNewValue(e), lresult)

		Return lresult
	End Function

	''' <summary>
	''' Combobox values skip conversion here, matching the conversion skip in CellValueChanged.
	''' </summary>
	Private Function MustValidateNewValueType(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Boolean
		Dim pdata As PropData = CType(e.Node.Tag, PropData)
		Return (Not pdata.EditorType = EditorTypes.Combobox)
	End Function

	''' <summary>
	''' Convert.ChangeType throws when the value cannot become the expected type, for example "12a"
	''' to Int32 or Nothing to any value type. The converted result is discarded.
	''' </summary>
	Private Function ValidateNewValueType(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Boolean
		Try
			Dim newValue As Object = GetNewValue(e)
			Dim expectedType As Type = GetExpectedValueType(e)
			Dim result As Object = Convert.ChangeType(newValue, expectedType)
			Return True
		Catch ex As Exception
			Return False
		End Try
	End Function

	''' <summary>
	''' Unbound properties declare their type. Bound ones are resolved by reflection along
	''' pdata.Path, starting from the object the control's default indexer returns for pdata.
	''' </summary>
	Private Function GetExpectedValueType(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Type
		Dim pdata As PropData = CType(e.Node.Tag, PropData)

		If pdata.IsUnbound Then
			Return pdata.ValueType
		Else
			Dim parent As Object = New Object

			Dim prinfo As PropertyInfo = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(Me(pdata), pdata.Path, parent)
			Return prinfo.PropertyType
		End If
	End Function

	''' <summary>
	''' Range is checked only for NumericUpDown values that are not Nothing.
	''' </summary>
	Private Function MustValidateNewValueRange(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Boolean
		Dim newValue As Object = GetNewValue(e)
		If newValue Is Nothing Then Return False
		Dim pdata As PropData = CType(e.Node.Tag, PropData)

		Return (pdata.EditorType = EditorTypes.NumericUpDown)
	End Function

	''' <summary>
	''' Parses with the current culture, and both bounds are inclusive: with min 0 and max 10, "10"
	''' passes but "10.5" and "abc" fail.
	''' </summary>
	Private Function ValidateNewValueRange(ByVal e As Global.Infragistics.Win.UltraWinTree.BeforeCellExitEditModeEventArgs) As Boolean
		Dim newValue As Object = GetNewValue(e)
		Dim newNumeric As Decimal
		If Not Decimal.TryParse(newValue.ToString, newNumeric) Then Return False

		Dim pdata As PropData = CType(e.Node.Tag, PropData)
		Return (newNumeric >= pdata.NumericMinValue AndAlso newNumeric <= pdata.NumericMaxValue)
	End Function

	Private Sub ultraTree1_AfterCellExitEditMode(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinTree.AfterCellExitEditModeEventArgs) Handles ultraTree1.AfterCellExitEditMode
		If e.Node.Tag Is Nothing Then Exit Sub
		If e.Node.Tag.GetType IsNot GetType(PropData) Then Exit Sub

		Dim pdata As PropData = CType(e.Node.Tag, PropData)

		' Here control applying changes caused by edits that come from the editor than trigger live changes
		' like numericUpDowns, etc
		Select Case pdata.EditorType
			' These editors change the cell value as the user types or steps, so CellValueChanged
			' skips them and the change is committed once here, against the value recorded on
			' entering edit mode.
			Case EditorTypes.Text, EditorTypes.NumericUpDown
				ProcessValueChange(e.Node, e.Node.Cells("Value").Value, _EdittingCellOriginalValue)
		End Select
	End Sub

	''' <summary>
	''' Commits every editor except Text and NumericUpDown as their values change. Writes made with
	''' the flag set are ignored.
	''' </summary>
	Private Sub ultraTree1_CellValueChanged(ByVal sender As Object, ByVal e As Global.Infragistics.Win.UltraWinTree.CellValueChangedEventArgs) Handles ultraTree1.CellValueChanged
		If _lCellValueChangedByCode Then Exit Sub

		If e.Node.Tag Is Nothing Then Exit Sub
		If e.Node.Tag.GetType IsNot GetType(PropData) Then Exit Sub

		Dim pdata As PropData = CType(e.Node.Tag, PropData)

		Select Case pdata.EditorType
			Case EditorTypes.Text, EditorTypes.NumericUpDown
			Case Else
				Dim oldValue As Object = _EdittingCellOriginalValue

				Dim lParsed As Boolean = True
				Dim newValue As Object = Nothing
				Try
					Dim expectedType As Type = Nothing
					If pdata.IsUnbound Then
						expectedType = pdata.ValueType
					Else
						Dim parent As Object = New Object
						Dim prinfo As PropertyInfo

						prinfo = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(Me(pdata), pdata.Path, parent)

						' If no property is found, expectedType stays Nothing, so ChangeType
						' throws and the value is rolled back, except for Combobox, which skips
						' conversion.
						If prinfo IsNot Nothing Then
							expectedType = prinfo.PropertyType
						End If
					End If

					newValue = e.CurrentValue
					If (Not pdata.EditorType = EditorTypes.Combobox) Then
						newValue = Convert.ChangeType(e.CurrentValue, expectedType)
					End If

				Catch ex As Exception
					lParsed = False
				End Try

				If lParsed Then
					' The conversion result is reused as the validation flag, so handlers can
					' clear it.
					RaiseEvent ValueValidating(Me, pdata, newValue, lParsed)
				End If

				If Not lParsed Then
					' The old value is restored with the flag set so this rollback does not run
					' the handler again.
					_lCellValueChangedByCode = True
					e.Cell.Value = oldValue
					_lCellValueChangedByCode = False
				Else
					ProcessValueChange(e.Node, newValue, oldValue)
				End If

		End Select
	End Sub

#End Region

#Region "Show and hide description"

	''' <summary>
	''' Shows the property name, description and description panel together; Me_Leave hides the same
	''' three.
	''' </summary>
	Private Sub Me_Enter()
		lblPropertyName.Visible = True
		lblDescription.Visible = True
		pnlDescriptionControl.Visible = True
	End Sub

	Private Sub Me_Leave()
		lblPropertyName.Visible = False
		lblDescription.Visible = False
		pnlDescriptionControl.Visible = False
	End Sub

#End Region

#Region "subcontrols leave events"

	''' <summary>
	''' When focus leaves the tree mid-edit, content the editor marks invalid is discarded.
	''' Otherwise ValueValidating decides whether the edit is kept or cancelled.
	''' </summary>
	Private Sub ultraTree1_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles ultraTree1.Leave
		If ultraTree1.ActiveNode Is Nothing Then Exit Sub
		Dim node As UltraTreeNode = ultraTree1.ActiveNode

		If Not node.Cells("Value").EditorResolved.IsInEditMode Then Exit Sub

		If node.Tag Is Nothing Then Exit Sub
		If node.Tag.GetType IsNot GetType(PropData) Then Exit Sub

		Dim pdata As PropData = CType(node.Tag, PropData)

		' Force cancel edition if cell content is invalid
		If Not node.Cells("Value").EditorResolved.IsValid Then
			EndActiveEdit(False)
		Else

			Dim newValue As Object = node.Cells("Value").EditorResolved.Value
			Dim result As Boolean = True
			RaiseEvent ValueValidating(Me, pdata, newValue, result)

			If result Then
				EndActiveEdit(True)
			Else
				EndActiveEdit(False)
			End If
		End If
	End Sub

	''' <summary>
	''' Enter commits or cancels the same way as leaving the tree, but without the editor's IsValid
	''' check.
	''' </summary>
	Private Sub HandleEnterKeyInEditor(sender As Object, e As KeyEventArgs)
		If e.KeyCode <> Keys.Enter Then Exit Sub
		If ultraTree1.ActiveNode Is Nothing Then Exit Sub
		Dim node As UltraTreeNode = ultraTree1.ActiveNode

		If Not node.Cells("Value").EditorResolved.IsInEditMode Then Exit Sub

		If node.Tag Is Nothing Then Exit Sub
		If node.Tag.GetType IsNot GetType(PropData) Then Exit Sub

		Dim pdata As PropData = CType(node.Tag, PropData)

		Dim newValue As Object = node.Cells("Value").EditorResolved.Value
		Dim result As Boolean = True
		RaiseEvent ValueValidating(Me, pdata, newValue, result)

		If result Then
			EndActiveEdit(True)
		Else
			EndActiveEdit(False)
		End If
	End Sub

	''' <summary>
	''' Writes only the editor's value, not the cell's, so the value is committed when edit mode
	''' ends.
	''' </summary>
	Private Sub ValueUpdatedByTrackBar(sender As Object, e As EventArgs)
		Dim trackbar As UltraTrackBar = CType(sender, UltraTrackBar)
		Dim node As UltraTreeNode = CType(trackbar.Tag, UltraTreeNode)
		node.Cells("Value").EditorResolved.Value = trackbar.Value
	End Sub

#End Region

#Region "combobox / enumcombobox"

	''' <summary>
	''' The sender is either the drop-down button or the editor, and in the second case its first
	''' right-hand button is used. The drop-down is sized to half the tree width, and a hosted
	''' UltraTextEditor is preloaded with the cell's current value.
	''' </summary>
	Private Sub InitializeDropDownEditor(ByVal sender As Object, ByVal e As BeforeEditorButtonDropDownEventArgs)
		Dim b As Global.Infragistics.Win.UltraWinEditors.DropDownEditorButton
		If TypeOf (sender) Is DropDownEditorButton Then
			b = CType(sender, DropDownEditorButton)
		Else
			b = CType(CType(sender, Global.Infragistics.Win.EditorWithText).ButtonsRight.Item(0), DropDownEditorButton)
		End If


		Dim node As UltraTreeNode = CType(b.Tag, UltraTreeNode)

		b.Control.Width = CInt(ultraTree1.Width / 2)

		Dim cb As UltraTextEditor = TryCast(b.Control, UltraTextEditor)
		If cb IsNot Nothing Then
			cb.Value = node.Cells("Value").Value
		End If
	End Sub

#End Region

End Class
