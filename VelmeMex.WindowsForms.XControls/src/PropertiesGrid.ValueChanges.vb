' Handles value editing and display for a tree-based property grid. Spin buttons and drop-down
' rows write into a node's Value cell. Edits end in ProcessValueChange, which converts and
' compares the value, writes it to the bound objects, the active list item or the unbound store,
' raises PropertyChanged with one PropertyChange per target, then refreshes values and error
' statuses. ValueToShow computes each node's displayed value and depends on _ListObjectIndexes,
' which maps list property paths to the active item index. _RebindingListObjectsFlag and
' _UpdatingComboItemsFlag stop change processing while the grid writes its own cells.
Imports System.ComponentModel
Imports Infragistics.Win.UltraWinTree
Imports System.IO
Imports System.Windows.Forms
Imports Infragistics.Win
Imports System.Reflection
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinEditors
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.Misc
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.Reflection

Partial Public Class PropertiesGrid
    Inherits UserControl

    Public Event PropertySelected As PropertySelectedEventHandler
    ''' <summary>
    ''' Raised once per accepted edit with the list of PropertyChange entries built in
    ''' ProcessValueChange, after any auto-commit and before the grid refreshes.
    ''' </summary>
    Public Event PropertyChanged As PropertyChangedEventHandler
    Public Event ToolClick As ToolClickEventHandler
    Public Event BeforeInitializeProperty As BeforeInitializePropertyEventHandler

    ''' <summary>
    ''' The chain sender.Tag -&gt; tree node -&gt; node.Tag -&gt; PropData must hold, because every
    ''' step is an implicit cast. The step is applied to the editor's current text rather than the
    ''' committed cell value.
    ''' </summary>
    Private Sub SpinButtonClick(sender As Object, e As Global.Infragistics.Win.UltraWinEditors.SpinButtonClickEventArgs)

        Dim lSpinButton As SpinEditorButton = sender
        Dim lNode As UltraTreeNode = lSpinButton.Tag
        Dim lPropData As PropData = lNode.Tag

        Dim lCurrentValue As Decimal

        ' Text that the user has typed but not yet committed is used when it parses. Otherwise the
        ' value is recomputed from the bound source.
        If Decimal.TryParse(Convert.ToString(lNode.Cells("Value").EditorResolved.Value), lCurrentValue) = False Then
            lCurrentValue = CDec(ValueToShow(lPropData))
        End If

        ' Rounds to the displayed precision before stepping. With Format "0.0", 2.46 becomes 2.5,
        ' so a Next step of 0.5 gives 3.0, not 2.96.
        lCurrentValue = CDec(lCurrentValue.ToString(lPropData.Format))

        Dim newCurrentvalue As Decimal = lCurrentValue

        If (e.ButtonType = Global.Infragistics.Win.UltraWinEditors.SpinButtonItem.NextItem) Then
            newCurrentvalue = lCurrentValue + lPropData.NumericIncrement
        ElseIf (e.ButtonType = Global.Infragistics.Win.UltraWinEditors.SpinButtonItem.PreviousItem) Then
            newCurrentvalue = lCurrentValue - lPropData.NumericIncrement
        End If

        ' The minimum is applied before the maximum, so the maximum wins if the two overlap. With
        ' value 9.8, step 0.5 and max 10, the sum 10.3 is cut to 10.
        newCurrentvalue = Math.Max(newCurrentvalue, lPropData.NumericMinValue)
        newCurrentvalue = Math.Min(newCurrentvalue, lPropData.NumericMaxValue)

        lNode.Cells("Value").EditorResolved.Value = newCurrentvalue.ToString(lPropData.Format)

        ' ProcessValueChange drops the call when newCurrentvalue equals the stored original. On
        ' success it stores the new value there, so the next click compares against it.
        ProcessValueChange(lNode, newCurrentvalue, _EdittingCellOriginalValue)

    End Sub


    ''' <summary>
    ''' The drop-down's Tag must be the tree node. The value taken is the selected row's "Object"
    ''' cell, which is the underlying object rather than its display text.
    ''' </summary>
    Private Sub ComboItemSelected(sender As Object, e As RowSelectedEventArgs)

        Dim lUltraDropDown As UltraDropDown = sender

        Dim lNode As UltraTreeNode = lUltraDropDown.Tag
        Dim lValueEditor As Global.Infragistics.Win.EditorWithText = lNode.Cells("Value").EditorResolved
        Dim lOldvalue = lNode.Cells("Value").Value

        Dim lNewValue = lUltraDropDown.SelectedRow.Cells("Object").Value

        lValueEditor.Value = lNewValue

        ' The editor must carry a DropDownEditorButton at index 0 of ButtonsRight, or this cast
        ' fails. CloseUp closes the list after the selection.
        Dim lCheckIfCloseNeeded As DropDownEditorButton = lValueEditor.ButtonsRight(0)
        lCheckIfCloseNeeded.CloseUp()

    End Sub


    ''' <summary>
    ''' Does nothing unless MarkNonDefaultValues is on and both values are non-null, so the previous
    ''' styling stays in those cases. The comparison uses newValue.Equals, so the types must match:
    ''' Integer 5 does not equal Decimal 5.
    ''' </summary>
    Private Sub UpdateDefaultStyle(node As UltraTreeNode, newValue As Object, propertyInfo As PropData)

        If MarkNonDefaultValues AndAlso propertyInfo.DefaultValue IsNot Nothing AndAlso newValue IsNot Nothing Then

            If newValue.Equals(propertyInfo.DefaultValue) Then
                node.Cells("Value").Appearance.FontData.Bold = DefaultableBoolean.True

            Else
                node.Cells("Value").Appearance.FontData.Bold = DefaultableBoolean.False

            End If

        End If

    End Sub

    ''' <summary>
    ''' Acts only when the Tag's exact type is PropData, so derived types are skipped. SubObject
    ''' cells are never editable and ObjectList cells always are. Other cells follow AllowEdit and
    ''' get red or blue text.
    ''' </summary>
    Private Sub UpdateEditableMode(Node As UltraTreeNode)

        If Node.Tag.GetType Is GetType(PropData) Then

            Dim lPropData As PropData = Node.Tag

            If lPropData.EditorType = EditorTypes.SubObject Then

                Node.Cells("Value").AllowEdit = AllowCellEdit.Disabled

            ElseIf lPropData.EditorType = EditorTypes.ObjectList Then

                Node.Cells("Value").AllowEdit = AllowCellEdit.Full

            Else

                If lPropData.AllowEdit Then
                    Node.Cells("Value").AllowEdit = AllowCellEdit.Full
                    Node.Override.CellClickAction = Global.Infragistics.Win.UltraWinTree.CellClickAction.EditCell
                    Node.Cells("Value").Appearance.ForeColor = Color.DarkRed
                Else
                    Node.Cells("Value").AllowEdit = AllowCellEdit.ReadOnly
                    Node.Override.CellClickAction = Global.Infragistics.Win.UltraWinTree.CellClickAction.SelectNodeOnly
                    Node.Cells("Value").Appearance.ForeColor = Color.DarkBlue
                End If

            End If

            ' Runs after the AllowEdit colouring, so URL cells always end up blue and underlined
            ' whatever their edit state.
            If lPropData.EditorType = EditorTypes.URL Then
                Node.Cells("Value").Appearance.ForeColor = Color.MediumBlue
                Node.Cells("Value").Appearance.FontData.Underline = DefaultableBoolean.True
            End If

            ' ObjectList editors keep their buttons as they are. For other editors, button
            ' visibility follows AllowEdit.
            If lPropData.EditorType <> EditorTypes.ObjectList Then

                Dim lValueEditor As Object = Node.Cells("Value").EditorResolved

                ' Select Case True runs only the first case whose TypeOf test holds, so the combo
                ' handling takes priority over the generic button handling.
                Select Case True

                    Case TypeOf lValueEditor Is EditorWithCombo
                        Dim lEditor As EditorWithCombo = lValueEditor
                        If lPropData.AllowEdit Then
                            lEditor.ButtonDisplayStyle = Global.Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.OnMouseEnter
                        Else
                            lEditor.ButtonDisplayStyle = Global.Infragistics.Win.UltraWinGrid.ButtonDisplayStyle.Always
                        End If

                    Case TypeOf lValueEditor Is EmbeddableEditorButtonBase
                        Dim lEditor As EmbeddableEditorButtonBase = lValueEditor
                        For Each lbutton As EditorButtonBase In lEditor.ButtonsRight
                            lbutton.Visible = lPropData.AllowEdit
                        Next

                End Select

            End If

            ' Setting AllowCellEdit and then resetting it leaves the Name column at its default
            ' edit setting.
            Node.DataColumnSetResolved.Columns("Name").AllowCellEdit = AllowCellEdit.ActivateOnly
            Node.DataColumnSetResolved.Columns("Name").ResetAllowCellEdit()

        End If

    End Sub

    ''' <summary>
    ''' An unbound error message sets a red icon and a tooltip first. A validation result for the
    ''' same Path replaces both. With neither, the icon is cleared and the tooltip emptied.
    ''' </summary>
    Private Sub UpdateErrorInfoStyle(node As UltraTreeNode)


        Dim propertyInfo As PropData = node.Tag
        Dim lImage As Image = Nothing
        Dim lMensaje As String = ""

        If (propertyInfo.IsUnbound AndAlso propertyInfo.UnboundErrorMessage <> "") Then

            lImage = VelmeMex.Imaging.Utils.GetImage("Overlays/led_red_on_small.png")
            lMensaje = propertyInfo.UnboundErrorMessage

        End If


        ' The ?. operator turns a missing validation group on Source into Nothing, so no
        ' validation styling is applied.
        Dim lPropertyResult As ValidationResult = ValidationResultGroup.GetFrom(Source)?.GetValidation(propertyInfo.Path)

        If lPropertyResult IsNot Nothing Then
            lImage = GetValidationIcon(lPropertyResult)
            lMensaje = lPropertyResult.Message
            ' The Name cell's Tag is updated only when a result exists. Otherwise it keeps
            ' whatever it held before.
            node.Cells("Name").Tag = lPropertyResult
        End If


        node.Cells("Name").Appearance.Image = lImage

        node.Cells("Tooltip").Value = lMensaje

    End Sub

    ''' <summary>
    ''' PassWithoutNotification maps to an empty key, so it returns Nothing and shows no icon. A
    ''' status missing from the dictionary throws KeyNotFoundException.
    ''' </summary>
    Private Function GetValidationIcon(propertyValidation As ValidationResult) As Image
        Dim lIconsDict As New Dictionary(Of ValidationResultStatus, String) From {{ValidationResultStatus.PassWithNotification, "Overlays/led_green_on_small.png"},
                                                                                  {ValidationResultStatus.PassWithoutNotification, String.Empty},
                                                                                  {ValidationResultStatus.Fail, "Overlays/led_red_on_small.png"},
                                                                                  {ValidationResultStatus.Warning, "Overlays/led_pink_on_small.png"}}
        Dim lKey = lIconsDict(propertyValidation.Status)
        If Not String.IsNullOrWhiteSpace(lKey) Then Return VelmeMex.Imaging.Utils.GetImage(lKey)

        Return Nothing
    End Function


    Private Sub FillSubProperties(ParentNode As UltraTreeNode, ParentObjPropertyInfo As PropData)

        For Each PropertyInfo As PropData In ParentObjPropertyInfo.SubProperties

            Dim value As Object
            Dim showValue As Object

            ' Raised before the value is read, so handlers can adjust the PropData, including
            ' Visible, before the node is built.
            RaiseEvent BeforeInitializeProperty(Me, PropertyInfo)

            value = PropertiesUtil.GetPropertyValue(PropertyInfo.Path, Me.Item(PropertyInfo), True)

            showValue = ValueToShow(PropertyInfo)

            ' Hidden sub-properties get no node at all, instead of a node with an empty value.
            If PropertyInfo.Visible Then
                AddPropertyNode(ParentNode.Nodes, showValue, PropertyInfo, PropertyInfo.FullPath, -1)
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns False, and changes nothing, when there is no root object or the list is empty.
    ''' Otherwise it refreshes the list header and every child from the active item.
    ''' </summary>
    Private Function RebindListItemProperties(Node As UltraTreeNode) As Boolean

        Dim propertyInfo As PropData = Node.Tag

        Dim lListObject = GetListPropertyActiveIndexObject(propertyInfo)
        If lListObject Is Nothing Then Return False

        ' While set, the cell writes below are ignored by ProcessValueChange, so refreshing does
        ' not count as user edits.
        _RebindingListObjectsFlag = True

        ' The header uses a 1-based position: stored index 2 in a five-item list shows "3 / 5".
        Node.Cells("Value").Value = _ListObjectIndexes(propertyInfo.Path) + 1 & " / " & CountIndexedListObject(propertyInfo.Path)

        RaiseEvent BeforeInitializeProperty(Me, propertyInfo)

        For Each ChildNode As UltraTreeNode In Node.Nodes
            Dim lPropertyInfo As PropData = ChildNode.Tag
            RaiseEvent BeforeInitializeProperty(Me, lPropertyInfo)

            ChildNode.Cells("Value").Value = ValueToShow(lPropertyInfo)

        Next

        _RebindingListObjectsFlag = False

        Return True

    End Function

    ''' <summary>
    ''' Cases are checked in this order: hidden, unbound, list header, list-item property, several
    ''' bound objects, single object. List-item and multi-object reads use Path, while the
    ''' single-object read uses FullPath.
    ''' </summary>
    Private Function ValueToShow(PropData As PropData) As Object

        Dim lShowedValue As Object

        If PropData.Visible = False Then
            Return Nothing
        End If

        If PropData.IsUnbound Then

            lShowedValue = PropData.UnboundValue

        ElseIf PropData.EditorType = EditorTypes.ObjectList Then

            ' A list with no recorded index shows an empty string rather than a position.
            If _ListObjectIndexes.ContainsKey(PropData.Path) Then
                lShowedValue = _ListObjectIndexes(PropData.Path) + 1 & " / " & CountIndexedListObject(PropData.Path)
            Else
                lShowedValue = ""
            End If

        ElseIf PropData.IsObjectListItemProperty Then

            Dim lListPropertyActiveIndexObject = GetListPropertyActiveIndexObject(PropData.ParentPropData)
            If lListPropertyActiveIndexObject Is Nothing Then
                lShowedValue = ""
            Else

                lShowedValue = PropertiesUtil.GetPropertyValue(PropData.Path, lListPropertyActiveIndexObject, True)

            End If

        ElseIf Me.BoundObjects.Count > 1 Then

            ' Every bound object is compared with the first one's value. If any differs and
            ' EmptyValuesForNonConsistentSource is set, the value becomes Nothing and stays
            ' Nothing. With the flag off, the first object's value is shown.
            Dim lFirstValue = PropertiesUtil.GetPropertyValue(PropData.Path, Me.Item(Nothing), True)

            For Each obj In Me.BoundObjects

                Dim lValue = PropertiesUtil.GetPropertyValue(PropData.Path, obj, True)

                If Object.Equals(lValue, lFirstValue) = False Then
                    If EmptyValuesForNonConsistentSource Then
                        lFirstValue = Nothing
                    End If
                End If

            Next

            lShowedValue = lFirstValue

        Else

            lShowedValue = PropertiesUtil.GetPropertyValue(PropData.FullPath, Me.Item(Nothing), True)

        End If

        ' An empty string is skipped before CDbl is reached. Numeric values are rounded to Format:
        ' with "0.00", 3.14159 becomes 3.14D.
        If PropData.EditorType = EditorTypes.NumericUpDown AndAlso
                lShowedValue IsNot Nothing AndAlso
                lShowedValue.ToString <> "" Then
            Dim lNumValue As Decimal
            If Decimal.TryParse(CDbl(lShowedValue).ToString(PropData.Format), lNumValue) Then
                lShowedValue = lNumValue
            End If
        End If

        Return lShowedValue

    End Function

    ''' <summary>
    ''' _ListObjectIndexes must contain ListPropData.Path, and the property value must implement
    ''' IList. A stored index past the end is clamped to the last item: index 5 on a three-item list
    ''' returns item 2.
    ''' </summary>
    Public Function GetListPropertyActiveIndexObject(ListPropData As PropData) As Object

        If Me.Item(Nothing) Is Nothing Then Return Nothing

        Dim lListPropValue As Object = PropertiesUtil.GetPropertyValue(ListPropData.Path, Me.Item(Nothing), True)
        Dim lList As IList = lListPropValue
        Dim lIndex As Integer = _ListObjectIndexes(ListPropData.Path)

        If lList.Count = 0 Then Return Nothing
        If lList.Count <= lIndex Then lIndex = lList.Count - 1

        Return lList(lIndex)

    End Function

    ''' <summary>
    ''' Looks up the PropData by its path in Properties, then defers to the overload above.
    ''' </summary>
    Public Function GetListPropertyActiveIndexObject(ListPropPath As String) As Object

        Return GetListPropertyActiveIndexObject(Properties(ListPropPath))

    End Function

    Private Sub ProcessValueChange(node As UltraTreeNode, newValue As Object, oldValue As Object)

        ' Skips writes made by the grid itself during list rebinding or combo refilling.
        If _RebindingListObjectsFlag OrElse _UpdatingComboItemsFlag Then Return
        If node.Tag Is Nothing OrElse node.Tag.GetType IsNot GetType(PropData) Then Return

        Dim propData As PropData = node.Tag
        Dim boundObjectType = Me.BoundObjects.Item(Me.ActiveObjectIndex).GetType
        Dim propInfo As PropertyInfo = Nothing
        Dim lObject = New Object

        Dim propType As Type
        If propData.IsUnbound Then
            propType = propData.ValueType
        Else
            ' lObject is passed in here and later used as the SetValue target for list-item and
            ' sub-object properties.
            propInfo = PropertiesUtil.GetPropertyInfoFromPath(Me.Item(propData), propData.Path, lObject)
            propType = propInfo.PropertyType
        End If

        ' Numeric and slider editors yield Decimal or text, which is converted to the property's
        ' type, for example Decimal 3 to Integer 3. A failed conversion, such as an overflow,
        ' drops the edit silently.
        If propData.EditorType = EditorTypes.NumericUpDown Or propData.EditorType = EditorTypes.Slider Then
            Try
                newValue = Convert.ChangeType(newValue, propType)
            Catch ex As Exception
                Return
            End Try
        End If

        ' Normalising DBNull lets an empty cell and Nothing count as the same value in the check
        ' below.
        If TypeOf oldValue Is DBNull Then
            oldValue = Nothing
        End If

        If TypeOf newValue Is DBNull Then
            newValue = Nothing
        End If

        ' Equals comes from the old value's type, so an old Integer 5 and a new Decimal 5 count as
        ' a change.
        If (oldValue IsNot Nothing AndAlso oldValue.Equals(newValue)) Or
            (oldValue Is Nothing AndAlso newValue Is Nothing) Then
            Return
        End If


        Dim lChangeList As New List(Of PropertyChange)

        Dim lChange As New PropertyChange
        lChange.PropData = propData

        ' List-item and sub-object properties produce a single change against Me.Item(propData).
        ' The old value is read from the object before any commit.
        If propData.IsObjectListItemProperty OrElse propData.IsSubObjectProperty Then

            lChange.BoundObject = Me.Item(propData)
            lChange.OldValue = PropertiesUtil.GetPropertyValue(propData.Path, Me.Item(propData), True)
            lChange.PropData = propData
            lChange.NewValue = newValue
            If AutoCommitChanges Then propInfo.SetValue(lObject, newValue, Nothing)
            Me.UpdateDefaultStyle(node, newValue, propData)
            lChangeList.Add(lChange)

        Else

            If propData.IsUnbound = False Then

                ' Each bound object gets its own PropertyChange with its own old value, so three
                ' selected objects give three entries.
                For Each obj In BoundObjects

                    lChange.BoundObject = obj
                    lChange.OldValue = PropertiesUtil.GetPropertyValue(propData.Path, obj, True)
                    lChange.PropData = propData
                    lChange.NewValue = newValue
                    If AutoCommitChanges Then
                        Dim lTarget As Object = New Object
                        Dim lTargetPropInfo As PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(obj, propData.Path, lTarget)
                        lTargetPropInfo.SetValue(lTarget, newValue, Nothing)
                    End If
                    Me.UpdateDefaultStyle(node, newValue, propData)

                    lChangeList.Add(lChange)

                    ' A fresh instance is required because the previous one is already in the
                    ' list. Reusing it would overwrite that entry.
                    lChange = New PropertyChange

                Next

            Else

                ' Unbound values live in PropData, so BoundObject is Nothing and the old value
                ' comes from the caller.
                lChange.BoundObject = Nothing
                lChange.OldValue = oldValue
                lChange.NewValue = newValue
                propData.UnboundValue = newValue

                lChangeList.Add(lChange)

            End If

        End If

        node.Cells("Value").Value = newValue

        ' Becomes the baseline for the next comparison made by spin clicks.
        _EdittingCellOriginalValue = newValue

        ' Handlers run before UpdateValues and UpdateErrorStatuses, so they see the new value
        ' before the grid refreshes.
        RaiseEvent PropertyChanged(Me, lChangeList)

        UpdateValues()

        Me.UpdateErrorStatuses("")

    End Sub


#Region "**** Toolbar ****"

    Private ReadOnly Property ToolBar As UltraToolbar
        Get
            ' The tools below are resolved from the toolbar keyed "UltraToolbar1".
            Return Me.ultraToolbarsManager1.Toolbars("UltraToolbar1")
        End Get
    End Property

    Private Function GetTool(key As String) As ButtonTool
        Return Me.ToolBar.Tools(key)

    End Function

#End Region

    ''' <summary>
    ''' Builds a depth-first, parent-first list on each access. Roots A(B,C) and D give A, B, C, D.
    ''' </summary>
    Private ReadOnly Property AllNodes(Optional Node As UltraTreeNode = Nothing) As List(Of UltraTreeNode)
        Get
            Dim lAllNodes As New List(Of UltraTreeNode)
            If Node Is Nothing Then
                For Each lNode As UltraTreeNode In Me.ultraTree1.Nodes
                    lAllNodes.Add(lNode)
                    lAllNodes.AddRange(AllNodes(lNode))
                Next
            Else
                For Each lChildNode As UltraTreeNode In Node.Nodes
                    lAllNodes.Add(lChildNode)
                    lAllNodes.AddRange(AllNodes(lChildNode))
                Next
            End If

            Return lAllNodes
        End Get
    End Property

    Private Function TrimPrefixFromPath(FullPath As String, PrefixPath As String) As String

        ' Only a leading occurrence of the prefix is removed. With prefix "A",
        ' "A.B.A.C" becomes "B.A.C".
        If FullPath.StartsWith(PrefixPath & ".") Then Return FullPath.Substring(PrefixPath.Length + 1)
        ' A path without the dotted prefix is returned unchanged, including one equal to the
        ' prefix itself: "A" with prefix "A" stays "A".
        Return FullPath

    End Function

    Private Function CountIndexedListObject(ListObjectPath As String) As Integer

        ' Returning Nothing from an Integer function yields 0.
        If Me.Item(Nothing) Is Nothing Then Return Nothing

        Dim lIListPropValue As Object = PropertiesUtil.GetPropertyValue(ListObjectPath, Me.Item(Nothing), True)
        Dim lList As IList = lIListPropValue

        Return lList.Count

    End Function

    Private Sub ultraToolbarsManager1_ToolClick(sender As Object, e As ToolClickEventArgs) Handles ultraToolbarsManager1.ToolClick

        ' Unchecking the other sort button raises ToolClick again. This guard returns on that
        ' nested call, so programmatic unchecks never reach PopulateTree or the outer ToolClick
        ' event.
        If _lClickByCode Then Return
        _lClickByCode = True

        If e.Tool.Key = "Alphabetic" Then
            CType(Me.ToolBar.Tools("Categorized"), StateButtonTool).Checked = False
        ElseIf e.Tool.Key = "Categorized" Then
            CType(Me.ToolBar.Tools("Alphabetic"), StateButtonTool).Checked = False
        ElseIf e.Tool.Key = "Expand" Then
            Me.ultraTree1.ExpandAll()
        ElseIf e.Tool.Key = "Collapse" Then
            Me.ultraTree1.CollapseAll()
        End If

        _lClickByCode = False

        ' The tree is rebuilt only after the guard is cleared, once both sort buttons reflect the
        ' new mode.
        If e.Tool.Key = "Alphabetic" Or e.Tool.Key = "Categorized" Then
            PopulateTree()
        End If

        If e.Tool.Key = "Pinned" Then
            If CType(e.Tool, StateButtonTool).Checked Then
                e.Tool.CustomizedImage = VelmeMex.Imaging.Utils.GetImage("Common\pin_on_16.png")
            Else
                e.Tool.CustomizedImage = VelmeMex.Imaging.Utils.GetImage("Common\pin_off_16.png")
            End If
        End If

        ' Forwarded for every user click, including tools handled above.
        RaiseEvent ToolClick(Me, e.Tool.Key)

    End Sub

    Private Sub ultraTree1_AfterSelect(ByVal sender As Object, e As SelectEventArgs) Handles ultraTree1.AfterSelect

        ' Labels are cleared first, so selecting a node without PropData leaves the description
        ' area empty.
        lblPropertyName.Text = ""
        lblDescription.Text = ""

        If ultraTree1.ActiveNode.Tag Is Nothing OrElse Not TypeOf ultraTree1.ActiveNode.Tag Is PropData Then Return

        Dim selectedProp As PropData = CType(ultraTree1.ActiveNode.Tag, PropData)

        lblPropertyName.Text = ultraTree1.ActiveNode.Cells("Name").Text

        If selectedProp.EditorType = EditorTypes.URL Then

            If selectedProp.AllowEdit Then

                ' Clearing first ensures the panel holds only the current property's control or
                ' picture.
                pnlDescriptionControl.Controls.Clear()
                pnlDescriptionControl.Controls.Add(selectedProp.DescriptionControl)
                pnlDescriptionControl.BringToFront()

            Else

                lblDescription.Text = selectedProp.Description
                lblDescription.BringToFront()

            End If

        ElseIf selectedProp.EditorType = EditorTypes.Filepath AndAlso selectedProp.DisplayImageAsDescription Then

            pnlDescriptionControl.Controls.Clear()

            Dim lPictureBox As New PictureBox
            Dim lImagePath As String = Convert.ToString(ultraTree1.ActiveNode.Cells("Value").Value)
            ' An empty path leaves the picture box without an image.
            If lImagePath <> "" Then lPictureBox.Image = VelmeMex.Imaging.Utils.GetImage(lImagePath)
            lPictureBox.SizeMode = PictureBoxSizeMode.Zoom

            pnlDescriptionControl.Controls.Add(lPictureBox)
            pnlDescriptionControl.BringToFront()

        Else

            lblDescription.Text = selectedProp.Description
            lblDescription.BringToFront()

        End If

        ' Raised only for nodes that carry a PropData.
        RaiseEvent PropertySelected(Me, selectedProp)

    End Sub

    ''' <summary>
    ''' The property's toolbar button is hidden before a cell activates and shown again by the
    ''' AfterCellActivate handler.
    ''' </summary>
    Private Sub ultratree1_BeforeCellActivate(sender As Object, e As BeforeCellActivateEventArgs) Handles ultraTree1.BeforeCellActivate
        If ultraTree1.ActiveNode Is Nothing Then Return
        Dim selectedProp As PropData = CType(ultraTree1.ActiveNode.Tag, PropData)
        If selectedProp.ToolbarButton IsNot Nothing Then selectedProp.ToolbarButton.SharedProps.Visible = False
    End Sub

    Private Sub UltraTree1_AfterCellActivate(sender As Object, e As EventArgs) Handles ultraTree1.AfterCellActivate
        If ultraTree1.ActiveNode.Tag Is Nothing Then Return
        Dim selectedProp As PropData = CType(ultraTree1.ActiveNode.Tag, PropData)
        If selectedProp.ToolbarButton IsNot Nothing Then selectedProp.ToolbarButton.SharedProps.Visible = True
    End Sub

End Class
