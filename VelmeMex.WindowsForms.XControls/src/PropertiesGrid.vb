' Builds the rows of a tree-based property grid. AddPropertyNode turns one PropData into a node
' keyed by its full path, labels it, and attaches an editor chosen by EditorType. Every control it
' creates for a node is stored in _PropertyEditors under that node. The handlers wired here find
' the node through each control's Tag and the PropData through the node's Tag; numeric input is
' clamped to the PropData range and sent to ProcessValueChange together with
' _EdittingCellOriginalValue. AddEditorExtraButton and RemoveEditorExtraButton add and remove one
' keyed button on text-based editors. Option Strict Off allows the implicit casts of sender, Tag
' and PropertyValue used throughout.
Option Strict Off
Imports Infragistics.Win.UltraWinEditors, Infragistics.Win.UltraWinTree, System.ComponentModel, VelmeMex.Imaging, VelmeMex.Reflection, VelmeMex.Undo, System.Globalization, Infragistics.Win.UltraWinGrid
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinToolbars

Partial Public Class PropertiesGrid
    Inherits UserControl

#Region "Constant and variables definition"

#End Region

#Region "Property Grid Methods"
    Private Function AddPropertyNode(ParentNodeCollection As TreeNodesCollection, PropertyValue As Object, PropData As PropData, Optional ParentObjectPath As String = "", Optional NodeIndex As Integer = -1) As UltraTreeNode
        Dim CellText As String
        ' Nodes are keyed by PropData.FullPath, so a second call for the same path returns the
        ' existing node as it is, without rebuilding its editor or refreshing its value.
        Dim NewNode As UltraTreeNode = ultraTree1.GetNodeByKey(PropData.FullPath)
        'Check if node already exists
        If NewNode IsNot Nothing Then Return NewNode
        ' Only bound properties that are still editable are checked: AllowEdit is narrowed to
        ' whether the property found at PropData.Path on the object returned by Me(PropData) can
        ' be written. Unbound properties keep the AllowEdit they came with.
        If PropData.AllowEdit AndAlso Not PropData.IsUnbound Then PropData.AllowEdit = PropertiesUtil.GetPropertyInfoFromPath(Me(PropData), PropData.Path, Nothing).CanWrite
        ' Inserts at NodeIndex when it is in range and appends otherwise. For example, with 3
        ' siblings, NodeIndex 1 makes the node the second child, NodeIndex 3 puts it last, and the
        ' default -1 or 5 appends it.
        If NodeIndex > -1 AndAlso NodeIndex <= ParentNodeCollection.Count Then
            NewNode = ParentNodeCollection.Insert(NodeIndex, PropData.FullPath)
        Else
            NewNode = ParentNodeCollection.Add(PropData.FullPath)
        End If
        ' The PropData kept in the node's Tag is what every handler below reads to get the range,
        ' increment, format and editor type.
        NewNode.Tag = PropData
        If PropData.ToolbarButton IsNot Nothing Then
            ' The property's toolbar button is registered with the toolbar but starts hidden.
            ToolBar.NonInheritedTools.AddRange(New ToolBase() {PropData.ToolbarButton})
            PropData.ToolbarButton.SharedProps.Visible = False
        End If
        ' Builds the label from the name, the optional symbol and the optional unit. For example,
        ' Name "Length", Symbol "L", Unit "mm" with DisplayUnit True gives "Length (L) [mm]".
        ' Symbol and Unit are trimmed unconditionally, because And does not short-circuit.
        CellText = PropData.Name
        If PropData.Symbol.Trim() <> "" Then CellText += " (" & PropData.Symbol & ")"
        If PropData.DisplayUnit And PropData.Unit.Trim() <> "" Then CellText += " [" & PropData.Unit & "]"
        NewNode.Cells("Name").Value = CellText

        ' Each node owns one list of the editor controls built for it, and the list is emptied
        ' before the Select fills it for this build.
        If Not _PropertyEditors.ContainsKey(NewNode) Then _PropertyEditors.Add(NewNode, New List(Of Object))
        With _PropertyEditors(NewNode)
            .Clear()
            Select Case PropData.EditorType
                Case EditorTypes.Text
                    Dim TextEditor As New UltraTextEditor
                    ' Nullable lets the user clear the cell to an empty value.
                    TextEditor.Nullable = True
                    AddHandler TextEditor.KeyDown, AddressOf HandleEnterKeyInEditor
                    TextEditor.Tag = NewNode
                    NewNode.Cells("Value").Value = PropertyValue
                    NewNode.Cells("Value").Editor = TextEditor.Editor
                    .Add(TextEditor)
                Case EditorTypes.URL
                    ' For URLs, an editable multiline TextBox becomes the description control
                    ' shown in the description panel, while the Value cell shows a clickable
                    ' LinkLabel hosted by a container editor. UrlChanged and UrlClicked react to
                    ' each of them.
                    Dim TextBox As New TextBox
                    TextBox.Tag = NewNode
                    TextBox.Multiline = True
                    TextBox.Dock = DockStyle.Fill
                    TextBox.Text = Convert.ToString(PropertyValue)
                    PropData.DescriptionControl = TextBox
                    AddHandler TextBox.TextChanged, AddressOf UrlChanged

                    Dim ContainerEditor As New ControlContainerEditor()
                    ContainerEditor.Tag = NewNode
                    Dim UrlLink As New LinkLabel
                    AddHandler UrlLink.Click, AddressOf UrlClicked
                    UrlLink.Text = Convert.ToString(PropertyValue)
                    ContainerEditor.EditingControl = UrlLink
                    NewNode.Cells("Value").Editor = ContainerEditor
                    NewNode.Cells("Value").Value = PropertyValue
                    .Add(TextBox)
                    .Add(UrlLink)
                Case EditorTypes.MultilineText
                    ' The cell keeps a single-line editor, and its drop-down button opens a
                    ' second, multiline 200x100 editor. InitializeDropDownEditor runs before the
                    ' drop-down opens, and edits made in the drop-down reach the property through
                    ' ValueUpdatedByMultilineText.
                    Dim TextEditor As New UltraTextEditor
                    TextEditor.Tag = NewNode
                    TextEditor.Nullable = True

                    Dim DropDownButton As New DropDownEditorButton()
                    DropDownButton.Tag = NewNode
                    Dim TextBox As New UltraTextEditor
                    TextBox.Tag = NewNode
                    TextBox.Multiline = True
                    TextBox.Nullable = True
                    TextBox.Size = New Size(200, 100)
                    TextBox.Value = PropertyValue
                    AddHandler DropDownButton.BeforeDropDown, AddressOf InitializeDropDownEditor
                    AddHandler TextBox.ValueChanged, AddressOf ValueUpdatedByMultilineText
                    DropDownButton.Control = TextBox

                    TextEditor.ButtonsRight.Add(DropDownButton)
                    NewNode.Cells("Value").Editor = TextEditor.Editor
                    NewNode.Cells("Value").Value = PropertyValue
                    .Add(DropDownButton)
                    .Add(TextBox)

                    ' Keeps the drop-down editor informed when the cell value changes.
                    ' The handler finds the node through the editor's Tag.
                    TextEditor.Editor.Tag = NewNode
                    AddHandler NewNode.Cells("Value").EditorResolved.ValueChanged, AddressOf UpdateMultilineDropDown
                Case EditorTypes.NumericUpDown
                    Dim TextEditor As New UltraTextEditor
                    TextEditor.Nullable = True
                    Dim SpinButton As New SpinEditorButton()
                    AddHandler SpinButton.SpinButtonClick, AddressOf SpinButtonClick
                    SpinButton.Tag = NewNode
                    ' The spin button is hidden for read-only properties, so a read-only value
                    ' cannot be stepped.
                    SpinButton.Visible = PropData.AllowEdit
                    TextEditor.ButtonsRight.Add(SpinButton)
                    ' KeyPress filters the characters that can be typed, and KeyDown commits the
                    ' value when Enter is pressed.
                    AddHandler TextEditor.KeyPress, AddressOf NumericKeyPress
                    AddHandler TextEditor.KeyDown, AddressOf NumericKeyDown
                    TextEditor.Tag = NewNode
                    NewNode.Cells("Value").Value = PropertyValue
                    NewNode.Cells("Value").Editor = TextEditor.Editor
                    .Add(SpinButton)
                    .Add(TextEditor)

                    ' Adds an extra button only when the PropData defines a button image or text.
                    ' It is kept in the list so it belongs to this node.
                    Dim MoreButton = AddEditorExtraButton(NewNode, PropData, NewNode.Cells("Value").EditorResolved)
                    If MoreButton IsNot Nothing Then .Add(MoreButton)
                Case EditorTypes.Slider
                    Dim TextEditor As New UltraTextEditor
                    TextEditor.Tag = NewNode
                    Dim DropDownButton As New DropDownEditorButton()
                    Dim TrackBar As New UltraTrackBar
                    TrackBar.Tag = NewNode
                    TrackBar.ViewStyle = CType(3, TrackBarViewStyle)
                    ' The bounds go through ToString and Integer.TryParse, so non-integer bounds
                    ' fall back to defaults. For example, a range of 10 to 50 gives a 10..50 track
                    ' bar, while a minimum of 2.5 becomes 0 and an unparsable maximum becomes 100.
                    If Not Integer.TryParse(PropData.NumericMinValue.ToString(), TrackBar.MinValue) Then TrackBar.MinValue = 0
                    If Not Integer.TryParse(PropData.NumericMaxValue.ToString(), TrackBar.MaxValue) Then TrackBar.MaxValue = 100
                    ' PropertyValue is converted implicitly, which relies on Option Strict Off.
                    TrackBar.Value = PropertyValue
                    AddHandler TrackBar.ValueChanged, AddressOf ValueUpdatedByTrackBar
                    DropDownButton.Control = TrackBar

                    TextEditor.ButtonsRight.Add(DropDownButton)
                    NewNode.Cells("Value").Editor = TextEditor.Editor
                    NewNode.Cells("Value").Value = PropertyValue
                    .Add(TrackBar)
                Case EditorTypes.Filepath
                    Dim TextEditor As New UltraTextEditor
                    TextEditor.Tag = NewNode
                    TextEditor.Nullable = True
                    ' The Browse and Clear buttons both raise TextEditorButtonClick, which tells
                    ' them apart by their Tag strings.
                    Dim editorButton As New EditorButton()
                    editorButton.Appearance.Image = Utils.GetImage("Common/folder_16.png")
                    editorButton.Tag = "Browse"
                    TextEditor.ButtonsRight.Add(editorButton)
                    AddHandler TextEditor.EditorButtonClick, AddressOf TextEditorButtonClick
                    Dim editorButtonClear As New EditorButton()
                    editorButtonClear.Appearance.Image = Utils.GetImage("Common/remove_16.png")
                    editorButtonClear.Tag = "Clear"
                    TextEditor.ButtonsRight.Add(editorButtonClear)
                    NewNode.Cells("Value").EditorComponent = TextEditor
                    NewNode.Cells("Value").Value = PropertyValue
                    .Add(TextEditor)
                Case EditorTypes.DatePicker
                    Dim ContainerEditor As New UltraControlContainerEditor()
                    Dim DateEditor As New UltraDateTimeEditor
                    ' Today is only the starting date. The editor shows PropertyValue once the
                    ' cell value is assigned below.
                    DateEditor.DateTime = DateTime.Today
                    DateEditor.AlwaysInEditMode = False
                    DateEditor.Nullable = True
                    DateEditor.BorderStyle = UIElementBorderStyle.None
                    DateEditor.DropDownAppearance.BorderColor = Color.Transparent
                    ContainerEditor.EditingControl = DateEditor
                    NewNode.Cells("Value").EditorComponent = ContainerEditor
                    NewNode.Cells("Value").Value = PropertyValue
                Case EditorTypes.Combobox, EditorTypes.BooleanCombo
                    ' Without a drop-down grid, a plain combo editor is built. With a grid, the
                    ' shared UltraDropDown from PropData is hosted under a text editor.
                    If PropData.ComboBoxGrid Is Nothing Then
                        Dim ComboBox As New UltraComboEditor
                        ' Boolean combos keep True and False as item values, and only the display
                        ' captions come from _Strings when entries exist for them.
                        If PropData.EditorType = EditorTypes.BooleanCombo Then
                            Dim TrueString = "True"
                            If _Strings.ContainsKey("True") Then TrueString = _Strings("True")
                            Dim FalseString = "False"
                            If _Strings.ContainsKey("False") Then FalseString = _Strings("False")
                            ComboBox.Items.Add(New Global.Infragistics.Win.ValueListItem(True, TrueString))
                            ComboBox.Items.Add(New Global.Infragistics.Win.ValueListItem(False, FalseString))
                        Else
                            For Each ComboItem As XComboItem In PropData.ComboBoxItems
                                ' Item is the stored value and Text is the caption, so the cell
                                ' holds ComboItem.Item and not the text the user sees.
                                Dim ValueListItem As New Global.Infragistics.Win.ValueListItem(ComboItem.Item, ComboItem.Text)
                                If ComboItem.Image IsNot Nothing Then ValueListItem.Appearance.Image = ComboItem.Image
                                ComboBox.Items.Add(ValueListItem)
                            Next
                        End If
                        If PropData.ComboBoxStyle = Windows.Forms.ComboBoxStyle.DropDownList Then
                            ComboBox.DropDownStyle = CType(1, Global.Infragistics.Win.DropDownStyle)
                        Else
                            ComboBox.DropDownStyle = CType(0, Global.Infragistics.Win.DropDownStyle)
                            ' Auto-complete applies only to the non-list style, where the user can
                            ' type free text.
                            If PropData.AutoComplete Then ComboBox.AutoCompleteMode = CType(3, Global.Infragistics.Win.AutoCompleteMode)
                        End If
                        NewNode.Cells("Value").EditorComponent = ComboBox
                        NewNode.Cells("Value").Value = PropertyValue
                        AddEditorExtraButton(NewNode, PropData, NewNode.Cells("Value").EditorResolved)
                    Else
                        Dim TextEditor As New UltraTextEditor
                        TextEditor.Tag = NewNode
                        Dim ComboButton As New DropDownEditorButton()
                        ' The grid instance comes from PropData, so its Tag is pointed at this
                        ' node, letting ComboItemSelected know which property a row selection
                        ' belongs to.
                        ComboButton.Tag = NewNode
                        Dim ComboBox As UltraDropDown = PropData.ComboBoxGrid
                        ComboBox.Tag = NewNode
                        For Each Row As UltraGridRow In ComboBox.Rows
                            ' Marks as selected each row whose bound object equals the current
                            ' value, so the present value is highlighted when the grid opens.
                            Row.Selected = Row.ListObject.Equals(PropertyValue)
                        Next
                        ComboButton.Control = ComboBox
                        TextEditor.ButtonsRight.Add(ComboButton)
                        NewNode.Cells("Value").EditorComponent = TextEditor
                        NewNode.Cells("Value").Value = PropertyValue
                        AddHandler DirectCast(NewNode.Cells("Value").EditorResolved, EditorWithText).BeforeEditorButtonDropDown, AddressOf InitializeDropDownEditor
                        AddHandler ComboBox.RowSelected, AddressOf ComboItemSelected
                        .Add(ComboButton)
                    End If
                Case EditorTypes.ColorPicker
                    NewNode.Cells("Value").Editor = New ColorPickerEditor()
                    ' The data filter is set on the editor before the value is assigned, so the
                    ' first value already passes through it.
                    NewNode.Cells("Value").Editor.DataFilter = New ColorPickerEditorFilter()
                    NewNode.Cells("Value").Value = PropertyValue
                Case EditorTypes.SubObject
                    ' Sub-objects have no editor of their own. They are expanded and given child
                    ' nodes by FillSubProperties.
                    NewNode.Expanded = True
                    FillSubProperties(NewNode, PropData)

                Case EditorTypes.Button, EditorTypes.EditorButton

                    Dim textEditor As UltraTextEditor = New UltraTextEditor()
                    textEditor.Tag = NewNode
                    Dim button As EditorButton = New EditorButton()
                    ' The button shows either its image or its text, and the image wins when both
                    ' are set.
                    If PropData.ButtonImage Is Nothing Then
                        button.Text = PropData.ButtonText
                    Else
                        button.Appearance.Image = PropData.ButtonImage
                    End If
                    button.Tag = NewNode
                    textEditor.ButtonsRight.Add(button)
                    NewNode.Cells("Value").EditorComponent = textEditor
                    NewNode.Cells("Value").Value = PropertyValue

                Case EditorTypes.ObjectList
                    Dim TextEditor As New UltraTextEditor
                    TextEditor.Tag = NewNode
                    ' The Prev and Next buttons are told apart by their Key strings and carry the
                    ' node in their Tag.
                    Dim NextButton As New EditorButton()
                    NextButton.Key = "Next"
                    NextButton.Text = ""
                    NextButton.Appearance.Image = Utils.GetImage("Common\arrow_state_blue_right.png")
                    NextButton.Tag = NewNode
                    Dim PrevButton As New EditorButton()
                    PrevButton.Key = "Prev"
                    PrevButton.Text = ""
                    PrevButton.Appearance.Image = Utils.GetImage("Common\arrow_state_blue_left.png")
                    PrevButton.Tag = NewNode
                    TextEditor.ButtonsRight.Add(PrevButton)
                    TextEditor.ButtonsRight.Add(NextButton)
                    NewNode.Expanded = True
                    NewNode.Cells("Value").EditorComponent = TextEditor
                    NewNode.Cells("Value").Appearance.TextHAlign = CType(3, Global.Infragistics.Win.HAlign)
                    ' The counter is 1-based while the stored index is 0-based. For a list of 4
                    ' items the cell reads "1 / 4" and _ListObjectIndexes holds 0 for this path.
                    NewNode.Cells("Value").Value = "1 / " & CountIndexedListObject(PropData.Path)
                    _ListObjectIndexes.Add(PropData.Path, 0)
                    ' The child nodes must exist before RebindListItemProperties binds them to the
                    ' item at the current index.
                    FillSubProperties(NewNode, PropData)
                    RebindListItemProperties(NewNode)
            End Select
            ' These run for every editor type and after the cell has its editor, because they act
            ' on the editor the node now has.
            UpdateDefaultStyle(NewNode, PropertyValue, PropData) 'Changes to DefaultStyle
            UpdateEditableMode(NewNode) 'Changes the EditableMode if necessary.
            UpdateErrorInfoStyle(NewNode)
            UpdateNodeValue(NewNode)

            'Add the description in the right place
            If PropData.DescriptionControl Is Nothing Then
                NewNode.Cells("Description").Value = PropData.Description
                CType(lblDescription, Control).BringToFront()
            Else
                pnlDescriptionControl.Controls.Add(PropData.DescriptionControl)
                pnlDescriptionControl.BringToFront()
            End If
        End With
        Return NewNode
    End Function

    Private Function AddEditorExtraButton(NewNode As UltraTreeNode, PropData As PropData, EditorBase As EmbeddableEditorBase) As EditorButton
        ' Only text-based editors can carry the extra button, so other editors return Nothing.
        Dim te = TryCast(NewNode.Cells("Value").EditorResolved, EditorWithText)
        Dim button As EditorButton

        If te Is Nothing Then Return Nothing

        ' Button-type properties already use ButtonImage and ButtonText for their main button, so
        ' they get no extra one. For other types, an image or non-empty text is enough.
        If PropData.EditorType <> EditorTypes.Button AndAlso (PropData.ButtonImage IsNot Nothing Or PropData.ButtonText <> "") Then
            button = New EditorButton()
            button.Tag = NewNode
            ' RemoveEditorExtraButton finds the button by this key.
            button.Key = "ExtraButtonOnRight"
            AddHandler button.Click, AddressOf ExtraNumericButton_Click
            If PropData.ButtonImage Is Nothing Then
                button.Text = PropData.ButtonText
            Else
                button.Text = ""
                button.Appearance.Image = PropData.ButtonImage
            End If
            te.ButtonsRight.Add(button)
            Return button
        Else
            Return Nothing
        End If
    End Function

    Private Sub RemoveEditorExtraButton(NewNode As UltraTreeNode, PropData As PropData, EditorBase As EmbeddableEditorBase)
        Dim te = TryCast(NewNode.Cells("Value").EditorResolved, EditorWithText)
        If te Is Nothing Then Exit Sub

        Dim button As EditorButton = Nothing
        ' Removes only the first button with the extra key and detaches its handler. The loop
        ' exits right after Remove, so it never iterates a collection it has changed.
        For Each eb As EditorButtonBase In te.ButtonsRight
            button = TryCast(eb, EditorButton)
            If button Is Nothing Then Continue For

            If button.Key = "ExtraButtonOnRight" Then
                RemoveHandler button.Click, AddressOf ExtraNumericButton_Click
                te.ButtonsRight.Remove(button)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub NumericKeyDown(sender As Object, e As KeyEventArgs)
        Dim textEditor As UltraTextEditor = sender
        Dim treeNode As UltraTreeNode = textEditor.Tag
        Dim propData As PropData = TryCast(treeNode.Tag, PropData)
        ' Only Enter commits. Enter is suppressed whether or not the text parses, and unparsable
        ' or empty text commits nothing.
        If e.KeyCode = Keys.Enter Then
            Dim value As Decimal
            If textEditor.Value IsNot Nothing AndAlso Decimal.TryParse(textEditor.Value.ToString(), value) Then
                Dim assignedValue = value
                ' Clamps to the range. For example, with a minimum of 0 and a maximum of 10,
                ' typing 15 writes 10 back into the editor and commits 10, while 7 is committed
                ' unchanged.
                assignedValue = Math.Max(assignedValue, propData.NumericMinValue)
                assignedValue = Math.Min(assignedValue, propData.NumericMaxValue)
                If assignedValue <> value Then
                    value = assignedValue
                    textEditor.Value = value
                End If
                ProcessValueChange(treeNode, value, _EdittingCellOriginalValue)
            End If
            e.SuppressKeyPress = True
        End If
    End Sub

    Private Sub NumericKeyPress(sender As Object, e As KeyPressEventArgs)
        ' Accepts digits, minus, both dot and comma as separators, backspace and the newline
        ' characters, so that Enter still reaches KeyDown.
        Dim Element As String = "0123456789-.," & vbBack & Environment.NewLine
        If Not Element.Contains(e.KeyChar) Then
            e.Handled = True
        Else
            Dim TextEditor As UltraTextEditor = sender
            ' A minus sign is accepted only at the first caret position.
            If e.KeyChar = "-"c AndAlso TextEditor.SelectionStart <> 0 Then
                e.Handled = True
            Else

            End If
        End If
    End Sub

    Private Sub SpinTextMouseWheel(sender As Object, e As MouseEventArgs)
        Dim treeNode1 As UltraTreeNode = ultraTree1.ActiveNode
        ' Acts only when the active node is a numeric property whose Value cell is in edit mode,
        ' so the wheel does nothing elsewhere in the tree.
        If treeNode1 Is Nothing OrElse treeNode1.Tag Is Nothing Then Return
        Dim propData As PropData = TryCast(treeNode1.Tag, PropData)
        If propData Is Nothing OrElse propData.EditorType <> EditorTypes.NumericUpDown Then Return
        If ultraTree1.ActiveCell Is Nothing OrElse ultraTree1.ActiveCell.Key <> "Value" OrElse Not ultraTree1.ActiveCell.IsInEditMode Then Return
        Dim value As Decimal
        ' Uses the cell's current text if it parses, and otherwise the value ValueToShow returns
        ' for the property.
        If Not Decimal.TryParse(Convert.ToString(treeNode1.Cells("Value").EditorResolved.Value), value) Then
            value = CType(ValueToShow(propData), Decimal)
        End If
        ' Passing the value through its display format rounds it before stepping. For example,
        ' with format "0.0", 2.46 becomes 2.5.
        value = CType(value.ToString(propData.Format), Decimal)

        ' Each wheel notch adds one NumericIncrement. For example, with 2.5, a Delta of 120 and an
        ' increment of 0.5, the value becomes 3.0, and one notch down gives 2.0. The / operator
        ' yields a fraction, so smaller deltas give partial steps.
        Dim assignedValue = CType(value + e.Delta / SystemInformation.MouseWheelScrollDelta * propData.NumericIncrement, Decimal)
        assignedValue = Math.Max(assignedValue, propData.NumericMinValue)
        assignedValue = Math.Min(assignedValue, propData.NumericMaxValue)
        ' The clamped value is written back in the display format and committed just as Enter
        ' commits it.
        treeNode1.Cells("Value").EditorResolved.Value = assignedValue.ToString(propData.Format)
        ProcessValueChange(treeNode1, assignedValue, _EdittingCellOriginalValue)
    End Sub

#End Region

End Class
