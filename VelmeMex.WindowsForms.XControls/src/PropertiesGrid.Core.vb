Option Strict Off
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinTree
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.Reflection

''' <summary>
''' The grid's state and public surface: the bound objects, the properties shown, categories,
''' editing switches and the toolbar.
''' </summary>
Partial Public Class PropertiesGrid

#Region "Fields"

    Private _Categorized As Boolean
    Private _Editable As Boolean = True
    Private _HideDescription As Boolean
    Private _ExtendedSubObjects As New Dictionary(Of String, Boolean)

#End Region

#Region "Construction"

    ''' <summary>
    ''' Strings holds the translated captions (tool texts, "True"/"False" and so on); a missing
    ''' key keeps the English text. Source is optional and can be set later.
    ''' </summary>
    Public Sub New(strings As Dictionary(Of String, String), source As Object)
        InitializeComponent()
        _Strings = If(strings, New Dictionary(Of String, String))
        _Items = New PropDataCollection
        _HiddenCategories = New List(Of String)
        _ListObjectIndexes = New Dictionary(Of String, Integer)
        _RetractedCategories = New Dictionary(Of Type, List(Of String))
        _PropertyEditors = New Dictionary(Of UltraTreeNode, List(Of Object))

        ' Name, Value, Description and Tooltip are the cells every property node has; the last
        ' two are kept on the node and shown in the description panel and the tooltip.
        Dim columns As New UltraTreeNodeColumnSet("Properties")
        columns.Columns.Add("Name").AllowCellEdit = AllowCellEdit.ReadOnly
        columns.Columns.Add("Value").AllowCellEdit = AllowCellEdit.Full
        columns.Columns.Add("Description").Visible = False
        columns.Columns.Add("Tooltip").Visible = False
        ultraTree1.ColumnSettings.ColumnSets.Add(columns)
        ultraTree1.ColumnSettings.RootColumnSet = columns
        ultraTree1.ViewStyle = Global.Infragistics.Win.UltraWinTree.ViewStyle.Grid

        InitializeToolbar()
        If source IsNot Nothing Then Me.Source = source
    End Sub

    Private Function Str(key As String, english As String) As String
        If _Strings IsNot Nothing AndAlso _Strings.ContainsKey(key) Then Return _Strings(key)
        Return english
    End Function

    ''' <summary>
    ''' The toolbar holds the sort switches (Alphabetic / Categorized, one option set), Expand,
    ''' Collapse, the Pinned switch and a label for the title text.
    ''' </summary>
    Private Sub InitializeToolbar()
        Dim alphabetic As New StateButtonTool("Alphabetic", "Main")
        alphabetic.SharedProps.Caption = Str("Alphabetic", "Alphabetic")
        Dim categorized As New StateButtonTool("Categorized", "Main")
        categorized.SharedProps.Caption = Str("Categorized", "Categorized")
        Dim expand As New ButtonTool("Expand")
        expand.SharedProps.Caption = Str("Expand", "Expand")
        Dim collapse As New ButtonTool("Collapse")
        collapse.SharedProps.Caption = Str("Collapse", "Collapse")
        _pinButton = New StateButtonTool("Pinned")
        _pinButton.SharedProps.Caption = Str("Pinned", "Pinned")
        _pinButton.SharedProps.Visible = False
        _ToolbarLabel = New LabelTool("Label")
        ultraToolbarsManager1.Tools.AddRange(New ToolBase() {alphabetic, categorized, expand, collapse, _pinButton, _ToolbarLabel})
        ToolBar.Tools.AddToolRange(New String() {"Alphabetic", "Categorized", "Expand", "Collapse", "Pinned", "Label"})
        CType(ToolBar.Tools("Alphabetic"), StateButtonTool).Checked = Not _Categorized
        CType(ToolBar.Tools("Categorized"), StateButtonTool).Checked = _Categorized
    End Sub

#End Region

#Region "Bound objects"

    ''' <summary>
    ''' The object, or the list of objects, whose properties are shown. Setting it shows the
    ''' first object and rebuilds the tree.
    ''' </summary>
    Public Property Source As Object
        Get
            Return _Source
        End Get
        Set(value As Object)
            _Source = value
            _ActiveObjectIndex = 0
            For Each key In _ListObjectIndexes.Keys.ToList
                _ListObjectIndexes(key) = 0
            Next
            PopulateTree()
        End Set
    End Property

    ''' <summary>
    ''' The objects Source stands for: its items for a list, itself otherwise, none for Nothing.
    ''' </summary>
    Public ReadOnly Property BoundObjects As List(Of Object)
        Get
            Dim result As New List(Of Object)
            If _Source Is Nothing Then Return result
            If TypeOf _Source Is IList AndAlso Not TypeOf _Source Is String Then
                For Each o In CType(_Source, IList)
                    result.Add(o)
                Next
            Else
                result.Add(_Source)
            End If
            Return result
        End Get
    End Property

    Public ReadOnly Property ActiveObjectIndex As Integer
        Get
            Return _ActiveObjectIndex
        End Get
    End Property

    ''' <summary>
    ''' The object a property's Path is read from: the active item of its list for a list-item
    ''' property, the sub-object for a sub-object property, else the active bound object.
    ''' Nothing gives the active bound object.
    ''' </summary>
    Default Public ReadOnly Property Item(propData As PropData) As Object
        Get
            Dim objects = BoundObjects
            If objects.Count = 0 Then Return Nothing
            Dim active As Object = objects(Math.Min(_ActiveObjectIndex, objects.Count - 1))
            If propData Is Nothing Then Return active
            If propData.IsObjectListItemProperty Then Return GetListPropertyActiveIndexObject(propData.ParentPropData)
            If propData.IsSubObjectProperty Then Return PropertiesUtil.GetPropertyValue(propData.ParentPropData.Path, active, True)
            Return active
        End Get
    End Property

#End Region

#Region "Properties shown"

    Public Property Properties As PropDataCollection
        Get
            Return _Items
        End Get
        Set(value As PropDataCollection)
            _Items = If(value, New PropDataCollection)
            PopulateTree()
        End Set
    End Property

    ''' <summary>
    ''' Replaces the properties shown. Hidden categories are cleared with them, and so is the
    ''' source: the new properties are shown once the caller sets the object they describe.
    ''' An open edit is ended first, dropping what was typed, while its object is still bound.
    ''' </summary>
    Public Sub InitializeProperties(items As IEnumerable(Of PropData))
        EndActiveEdit(False)
        _Source = Nothing
        _Items = New PropDataCollection
        _HiddenCategories.Clear()
        _ListObjectIndexes.Clear()
        AddProperties(items)
    End Sub

    Public Sub AddProperties(items As IEnumerable(Of PropData))
        If items IsNot Nothing Then
            For Each p In items
                _Items.Add(p)
            Next
        End If
        PopulateTree()
    End Sub

    ''' <summary>
    ''' Sorted into category nodes (True) or in one alphabetical list (False).
    ''' </summary>
    Public Property Categorized As Boolean
        Get
            Return _Categorized
        End Get
        Set(value As Boolean)
            If _Categorized = value Then Return
            _Categorized = value
            _lClickByCode = True
            CType(ToolBar.Tools("Alphabetic"), StateButtonTool).Checked = Not value
            CType(ToolBar.Tools("Categorized"), StateButtonTool).Checked = value
            _lClickByCode = False
            PopulateTree()
        End Set
    End Property

    Public ReadOnly Property HiddenCategories As List(Of String)
        Get
            Return _HiddenCategories
        End Get
    End Property

    Public Sub HideCategory(category As String)
        If Not _HiddenCategories.Contains(category) Then _HiddenCategories.Add(category)
        PopulateTree()
    End Sub

    Public Sub ShowCategory(category As String)
        If _HiddenCategories.Remove(category) Then PopulateTree()
    End Sub

    ''' <summary>
    ''' Whether the node of the sub-object property at Path is shown expanded.
    ''' </summary>
    Public Property ExtendedSubObject(path As String) As Boolean
        Get
            Return _ExtendedSubObjects.ContainsKey(path) AndAlso _ExtendedSubObjects(path)
        End Get
        Set(value As Boolean)
            _ExtendedSubObjects(path) = value
            Dim node = ultraTree1.GetNodeByKey(path)
            If node IsNot Nothing Then node.Expanded = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the tree from the properties: visible ones, outside hidden categories, one node
    ''' each, under category nodes when Categorized, in alphabetical order otherwise.
    ''' </summary>
    Private Sub PopulateTree()
        If _Items Is Nothing Then Return
        _Categorized = CType(ToolBar.Tools("Categorized"), StateButtonTool).Checked
        EndActiveEdit(False)
        ultraTree1.BeginUpdate()
        Try
            ultraTree1.Nodes.Clear()
            _PropertyEditors.Clear()
            pnlDescriptionControl.Controls.Clear()
            If Me.Item(Nothing) Is Nothing Then Return
            Dim shown = _Items.Where(Function(p) p.Visible AndAlso Not _HiddenCategories.Contains(p.Category)).ToList
            For Each p In shown
                RaiseEvent BeforeInitializeProperty(Me, p)
            Next
            shown = shown.Where(Function(p) p.Visible).ToList
            If _Categorized Then
                For Each group In shown.GroupBy(Function(p) p.Category)
                    ' A category node's key starts "C:" (as Infragistics.UltraTree reads it) and its heading is
                    ' its Name cell, empty for the rows of no category; the node has no text of its own.
                    Dim categoryKey = "C:" & group.Key
                    Dim categoryNode = ultraTree1.Nodes.Add(categoryKey, "")
                    categoryNode.Cells("Name").Value = If(String.IsNullOrEmpty(group.First.CategoryCaption), group.Key, group.First.CategoryCaption)
                    categoryNode.Expanded = True
                    For Each p In group
                        AddShownNode(categoryNode.Nodes, p)
                    Next
                Next
            Else
                For Each p In shown.OrderBy(Function(x) x.Name, StringComparer.CurrentCultureIgnoreCase)
                    AddShownNode(ultraTree1.Nodes, p)
                Next
            End If
        Finally
            ultraTree1.EndUpdate()
        End Try
    End Sub

    Private Sub AddShownNode(nodes As TreeNodesCollection, p As PropData)
        If p.EditorType = EditorTypes.ObjectList AndAlso Not _ListObjectIndexes.ContainsKey(p.Path) Then
            ' AddPropertyNode registers the list's index itself.
        End If
        _ListObjectIndexes.Remove(p.Path)
        Dim node = AddPropertyNode(nodes, ValueToShow(p), p)
        If _ExtendedSubObjects.ContainsKey(p.FullPath) Then node.Expanded = _ExtendedSubObjects(p.FullPath)
    End Sub

#End Region

#Region "Values"

    ''' <summary>
    ''' Shows each node's value as the bound objects hold it now.
    ''' </summary>
    Public Sub UpdateValues()
        For Each node In AllNodes
            If TypeOf node.Tag Is PropData Then UpdateNodeValue(node)
        Next
    End Sub

    ''' <summary>
    ''' Shows the node's value without it counting as an edit.
    ''' </summary>
    Private Sub UpdateNodeValue(node As UltraTreeNode)
        Dim p As PropData = node.Tag
        If p.EditorType = EditorTypes.SubObject Then Return
        Dim value = ValueToShow(p)
        _lCellValueChangedByCode = True
        Try
            node.Cells("Value").Value = value
        Finally
            _lCellValueChangedByCode = False
        End Try
        UpdateDefaultStyle(node, value, p)
    End Sub

    ''' <summary>
    ''' Writes a value to the property at PropertyPath of every bound object, as an edit in the
    ''' grid would, raising PropertyChanged. False when no node shows that property.
    ''' </summary>
    Public Function SetPropertyValue(propertyPath As String, newValue As Object) As Boolean
        Dim node = AllNodes.FirstOrDefault(Function(n) TypeOf n.Tag Is PropData AndAlso (CType(n.Tag, PropData).Path = propertyPath OrElse CType(n.Tag, PropData).FullPath = propertyPath))
        If node Is Nothing Then Return False
        ProcessValueChange(node, newValue, node.Cells("Value").Value)
        Return True
    End Function

    Public Sub SetPropertyBackgroundColor(propertyPath As String, c As Color, Optional applyOnNameCell As Boolean = False, Optional applyOnValueCell As Boolean = True)
        Dim node = ultraTree1.GetNodeByKey(propertyPath)
        If node Is Nothing Then Return
        If applyOnNameCell Then node.Cells("Name").Appearance.BackColor = c
        If applyOnValueCell Then node.Cells("Value").Appearance.BackColor = c
        node.Text = node.Text
    End Sub

    ''' <summary>
    ''' Shows the validation icon and message of one property, or of all when the path is empty.
    ''' </summary>
    Public Sub UpdateErrorStatuses(Optional propertyPath As String = "")
        For Each node In AllNodes
            Dim p = TryCast(node.Tag, PropData)
            If p Is Nothing Then Continue For
            If propertyPath = "" OrElse p.Path = propertyPath OrElse p.FullPath = propertyPath Then UpdateErrorInfoStyle(node)
        Next
    End Sub

    ''' <summary>
    ''' Refills a combo property's list from its PropData's ComboBoxItems. False when the
    ''' property has no combo editor.
    ''' </summary>
    Public Function UpdateComboItems(propertyPath As String) As Boolean
        Dim node = ultraTree1.GetNodeByKey(propertyPath)
        If node Is Nothing OrElse Not TypeOf node.Tag Is PropData Then Return False
        Dim p As PropData = node.Tag
        Dim combo = TryCast(node.Cells("Value").EditorComponent, UltraWinEditors.UltraComboEditor)
        If combo Is Nothing Then Return False
        _UpdatingComboItemsFlag = True
        Try
            combo.Items.Clear()
            For Each comboItem As XComboItem In p.ComboBoxItems
                Dim item As New ValueListItem(comboItem.Item, comboItem.Text)
                If comboItem.Image IsNot Nothing Then item.Appearance.Image = comboItem.Image
                combo.Items.Add(item)
            Next
            UpdateNodeValue(node)
        Finally
            _UpdatingComboItemsFlag = False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' When set, the grid writes edited values to the bound objects itself; otherwise it only
    ''' reports them through PropertyChanged.
    ''' </summary>
    Public Property AutoCommitChanges As Boolean = True

    ''' <summary>
    ''' Values that equal their property's default are shown in bold.
    ''' </summary>
    Public Property MarkNonDefaultValues As Boolean

    ''' <summary>
    ''' With several bound objects whose values differ, the value cell is left empty.
    ''' </summary>
    Public Property EmptyValuesForNonConsistentSource As Boolean = True

#End Region

#Region "Editing"

    Public Property Editable As Boolean
        Get
            Return _Editable
        End Get
        Set(value As Boolean)
            _Editable = value
            For Each node In AllNodes
                If TypeOf node.Tag Is PropData Then UpdateEditableMode(node)
            Next
        End Set
    End Property

    Public ReadOnly Property IsInEdit As Boolean
        Get
            Return ultraTree1.ActiveCell IsNot Nothing AndAlso ultraTree1.ActiveCell.IsInEditMode
        End Get
    End Property

    ''' <summary>
    ''' Ends the edit of the active cell, keeping (True) or dropping (False) what was typed.
    ''' </summary>
    Public Sub EndActiveEdit(applyChanges As Boolean)
        Dim cell = ultraTree1.ActiveCell
        If cell Is Nothing OrElse Not cell.IsInEditMode Then Return
        cell.EndEdit(Not applyChanges)
    End Sub

    ''' <summary>
    ''' Ends the active edit keeping its value; True when no cell is left in edit mode.
    ''' </summary>
    Public Function EndEdit() As Boolean
        EndActiveEdit(True)
        Return Not IsInEdit
    End Function

#End Region

#Region "Description and toolbar"

    Public Property HideDescription As Boolean
        Get
            Return _HideDescription
        End Get
        Set(value As Boolean)
            _HideDescription = value
            SplitContainer1.Panel2Collapsed = value
        End Set
    End Property

    ''' <summary>
    ''' The title shown on the toolbar: a description and, after it, the errors.
    ''' </summary>
    Public Sub SetToolbarLabelText(description As String, errors As String)
        Dim text = If(description, "")
        If Not String.IsNullOrEmpty(errors) Then text = If(text = "", errors, text & "  " & errors)
        _ToolbarLabel.SharedProps.Caption = text
    End Sub

    Public Sub AddTool(key As String, image As Image)
        If Not ultraToolbarsManager1.Tools.Exists(key) Then
            Dim tool As New ButtonTool(key)
            tool.SharedProps.AppearancesSmall.Appearance.Image = image
            tool.SharedProps.Caption = If(image Is Nothing, Str(key, key), "")
            tool.SharedProps.ToolTipText = Str(key, key)
            ultraToolbarsManager1.Tools.Add(tool)
        End If
        If Not ToolBar.Tools.Exists(key) Then ToolBar.Tools.AddTool(key)
    End Sub

    Public Sub RemoveTool(key As String)
        If ToolBar.Tools.Exists(key) Then ToolBar.Tools.Remove(ToolBar.Tools(key))
        If ultraToolbarsManager1.Tools.Exists(key) Then ultraToolbarsManager1.Tools.Remove(ultraToolbarsManager1.Tools(key))
    End Sub

    Public Sub EnableTool(key As String)
        If ultraToolbarsManager1.Tools.Exists(key) Then ultraToolbarsManager1.Tools(key).SharedProps.Enabled = True
    End Sub

    Public Sub DisableTool(key As String)
        If ultraToolbarsManager1.Tools.Exists(key) Then ultraToolbarsManager1.Tools(key).SharedProps.Enabled = False
    End Sub

#End Region

End Class
