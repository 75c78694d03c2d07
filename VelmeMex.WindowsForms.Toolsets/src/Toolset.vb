' Holds one toolbar layout made of a ribbon, an application menu and a title bar, and provides
' lookup, merging, enabling, data binding and a debug view over it. The ParamArray constructor
' merges several toolsets into one, and the order of its arguments decides which tab visibility
' and focused tab win. Tools carry a binding object name and a property path.
' UpdateToolValuesFromObject pushes object property values into tools, while
' GetObjectValueChangeFromTool and UpdateToolState turn a tool state change event into a pending
' property change and into the tool's own state. Most key lookups go through GetTool, which
' searches the ribbon, then the menu, then the title bar.
Imports System.Text
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.TSystem
Public Class Toolset
    ''' <summary>
    ''' Each Toolset creates its own Ribbon, Menu and TitleBar when constructed, and the read-only
    ''' properties below return these same instances, so callers change their contents in place
    ''' rather than replacing them.
    ''' </summary>
    Private _Name As String
    Private _Ribbon As New Ribbon
    Private _Menu As New Menu
    Private _TitleBar As New TitleBar

    Public Sub New(name As String)
        _Name = name
    End Sub

    ''' <summary>
    ''' Null entries are skipped throughout. The name becomes each non-null name followed by two
    ''' spaces, so merging "Edit" and "View" gives "Edit  View  ".
    ''' </summary>
    Public Sub New(ParamArray Toolsets As Toolset())
        For Each ts In Toolsets.Where(Function(i) i IsNot Nothing)
            _Name &= ts.Name & "  "
        Next

        For Each set1 In Toolsets
            If set1 Is Nothing Then Continue For
            ' A key seen before is not added again; its enabled state is ORed instead. If toolset
            ' A has "Save" disabled and toolset B has "Save" enabled, the merged "Save" is
            ' enabled.
            For Each tool As Tool In set1.TitleBar.Tools
                If Not _TitleBar.Contains(tool.Key) Then
                    _TitleBar.Tools.Add(tool)
                Else
                    _TitleBar.Tool(tool.Key).Enabled = tool.Enabled Or _TitleBar.Tool(tool.Key).Enabled
                End If
            Next

            ' Each new tab is a fresh RibbonTab copying only key, caption and panel key.
            ' Visibility is then overwritten by every toolset that has the tab, so the last one
            ' wins. Groups are matched by key within the tab, and the first group with a given key
            ' is kept.
            For Each Tab As RibbonTab In set1.Ribbon.Tabs
                If Not _Ribbon.Contains(Tab.Key) Then
                    _Ribbon.Tabs.Add(New RibbonTab(Tab.Key, Tab.Caption, Tab.PanelKey))
                End If
                _Ribbon.Tab(Tab.Key).Visible = Tab.Visible
                For Each g In Tab.Groups
                    If Not _Ribbon.Tab(Tab.Key).ContainsGroup(g.Key) Then
                        _Ribbon.Tab(Tab.Key).Groups.Add(g)
                    End If
                Next
            Next

            ' Right-side tools, footer tools and contextual tabs are appended with no key check,
            ' so the same key can appear once per merged toolset.
            For Each tool As Tool In set1.Ribbon.ToolsRight
                _Ribbon.ToolsRight.Add(tool)
            Next

            For Each tool As Tool In set1.Menu.Tools
                If Not _Menu.Contains(tool.Key) Then
                    _Menu.Tools.Add(tool)
                Else
                    _Menu.Tool(tool.Key).Enabled = tool.Enabled Or _Menu.Tool(tool.Key).Enabled
                End If
            Next

            For Each tool As Tool In set1.Menu.FooterTools
                _Menu.FooterTools.Add(tool)
            Next
            For Each Tab As ContextualTab In set1.Ribbon.ContextualTabs
                _Ribbon.ContextualTabs.Add(Tab)
            Next

            ' The last toolset with a non-null focused tab decides the merged focused tab.
            If set1.Ribbon.FocusedTab IsNot Nothing Then
                _Ribbon.FocusedTab = set1.Ribbon.FocusedTab
            End If
        Next
    End Sub

    ''' <summary>
    ''' Checks only the tools inside ribbon groups; menu and title bar tools are not examined.
    ''' </summary>
    Public Sub Validate()
        Dim lista As List(Of Tool) = Me.Ribbon.Tabs.SelectMany(Function(t) t.Groups).SelectMany(Function(g) g.Tools).ToList
        'validate that there is no null in the list
        If lista.Any(Function(t) t Is Nothing) Then
            Throw New Exception("Invalid toolset")
        End If
    End Sub


    ''' <summary>
    ''' Returns the same instance so calls can be chained. The tab gets an empty caption, and no
    ''' check is made for an existing tab with the same key.
    ''' </summary>
    Public Function WithRibbonTab(tabKey As String) As Toolset
        Dim tab As New RibbonTab(tabKey, String.Empty, "")
        Ribbon.Tabs.Add(tab)
        Return Me
    End Function

    ''' <summary>
    ''' Updates the values of the tools that has the same binding member values
    ''' </summary>
    ''' <param name="obj">Object with the parameters wit the values to update</param>
    ''' <remarks></remarks>
    Public Sub UpdateToolValuesFromObject(obj As Object, Optional objectName As String = "")
        ' With no object name given, the runtime type name of obj is used, so a tool bound to
        ' "Beam" is updated only when obj is of a type named Beam or the name is passed
        ' explicitly. The match ignores case.
        If objectName.Trim = "" Then
            objectName = obj.GetType.Name
        End If
        ' Goes through GetTools, so this covers ribbon group tools, menu tools plus one level of
        ' popup menu sub-tools, and title bar tools; tools inside ribbon popup menus are not
        ' included.
        Dim lTools As List(Of Tool) = GetTools()
        For Each t In lTools
            If t.BindingProperty.Trim <> "" AndAlso t.BindingObjectName.ToLowerInvariant = objectName.ToLowerInvariant Then
                Dim value = VelmeMex.Reflection.PropertiesUtil.GetPropertyValue(obj, t.BindingProperty)
                ' A property that yields Nothing leaves the tool unchanged.
                If value IsNot Nothing Then
                    ' Select Case True runs only the first case whose type test passes, so the
                    ' order of cases decides the handling of any tool that matches more than one.
                    ' Assignments such as Enabled = value rely on implicit late-bound conversion
                    ' of the returned Object.
                    Select Case True
                        Case TypeOf t Is TextBox
                            DirectCast(t, TextBox).Text = value.ToString
                        Case TypeOf t Is Label
                            DirectCast(t, Label).Caption = value.ToString
                        Case TypeOf t Is Button
                            DirectCast(t, Button).Enabled = value
                        Case TypeOf t Is NumericUpDown
                            DirectCast(t, NumericUpDown).Value = value
                        Case TypeOf t Is StateButton
                            DirectCast(t, StateButton).Checked = value
                        Case TypeOf t Is OptionButton
                            With DirectCast(t, OptionButton)
                                ' Checks the button only when its DataIndex equals the bound
                                ' value. With a value of 2 and buttons whose DataIndex is 0, 1 and
                                ' 2, only the third ends up checked.
                                .Checked = .DataIndex = value
                            End With
                        Case TypeOf t Is Combobox
                            DirectCast(t, Combobox).Value = value
                        Case TypeOf t Is PopupGallery
                            DirectCast(t, PopupGallery).Value = value
                        Case TypeOf t Is PopupColorPicker
                            With DirectCast(t, PopupColorPicker)
                                .SelectedColor = value
                            End With
                    End Select
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no change. Otherwise it returns a Triple of the binding
    ''' property path, the new value from the tool and the current value on the object, for the
    ''' caller to apply.
    ''' </summary>
    Public Function GetObjectValueChangeFromTool(toolKey As String, e As ToolStateChangedEventArgs, obj As Object, Optional objectName As String = "") As Triple(Of String, Object, Object)
        Dim tr As Triple(Of String, Object, Object) = Nothing
        If objectName.Trim = "" Then
            objectName = obj.GetType.Name
        End If
        Dim t As Tool = GetTool(toolKey)
        If t IsNot Nothing AndAlso t.BindingProperty.Trim <> "" AndAlso t.BindingObjectName.ToLowerInvariant = objectName.ToLowerInvariant Then
            Dim ownerObject As Object = Nothing
            ' The path is resolved against obj, and ownerObject receives the object that actually
            ' owns the last property in the path. The current value is then read from that owner,
            ' not from obj.
            Dim property1 = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(obj, t.BindingProperty, ownerObject)

            ' A property that cannot be resolved or has no setter yields no change.
            If property1 IsNot Nothing AndAlso property1.CanWrite Then
                Dim objValue As Object = property1.GetValue(ownerObject, Nothing)
                Dim toolValue As Object = Nothing

                Select Case True
                    ' An option button yields its DataIndex only when the event checks it. An
                    ' unchecking event leaves toolValue as Nothing, so the sibling that loses its
                    ' check reports nothing.
                    Case TypeOf e Is OptionButtonChangedEventArgs
                        Dim eoption = DirectCast(e, OptionButtonChangedEventArgs)
                        If eoption.Checked Then toolValue = DirectCast(t, OptionButton).DataIndex
                    Case Else
                        toolValue = GetToolValue(toolKey, e)
                End Select

                ' Equals uses the boxed type, so Integer 2 against Double 2.0 is not equal and is
                ' reported as a change. A Nothing tool value reports nothing.
                If toolValue IsNot Nothing AndAlso (objValue Is Nothing OrElse Not objValue.Equals(toolValue)) Then
                    tr = New Triple(Of String, Object, Object)(t.BindingProperty, toolValue, objValue)
                End If
            End If
        End If
        Return tr
    End Function

    ''' <summary>
    ''' The result depends only on the event argument type; toolkey plays no part. An unrecognised
    ''' event type returns Nothing, which GetObjectValueChangeFromTool treats as "no change". For
    ''' option buttons this returns the Checked Boolean, not the DataIndex.
    ''' </summary>
    Public Function GetToolValue(toolkey As String, e As ToolStateChangedEventArgs) As Object
        Dim value As Object = Nothing
        Select Case True
            Case TypeOf e Is TextValueChangedEventArgs
                value = DirectCast(e, TextValueChangedEventArgs).Value
            Case TypeOf e Is NumericValueChangedEventArgs
                value = DirectCast(e, NumericValueChangedEventArgs).Value
            Case TypeOf e Is StateButtonChangedEventArgs
                value = DirectCast(e, StateButtonChangedEventArgs).Checked
            Case TypeOf e Is OptionButtonChangedEventArgs
                value = DirectCast(e, OptionButtonChangedEventArgs).Checked
            Case TypeOf e Is ComboboxChangedEventArgs
                value = DirectCast(e, ComboboxChangedEventArgs).SelectedItem
            Case TypeOf e Is GaleryToolChangedEventArgs
                value = DirectCast(e, GaleryToolChangedEventArgs).SelectedItem
            Case TypeOf e Is ColorPickerChangedEventArgs
                value = DirectCast(e, ColorPickerChangedEventArgs).Color
        End Select
        Return value
    End Function

    Private Sub SplitBindingMemberArgs(bindingMemberString As String, ByRef objectName As String, ByRef property1 As String)
    End Sub


    ''' <summary>
    ''' Resolves to the List overload, giving a toolset named "TabModel" with one tab of caption
    ''' "BuildingModel" and no groups.
    ''' </summary>
    Public Shared Function EmptyWithModelTab() As Toolset
        Return GetToolset("TabModel", "BuildingModel", New List(Of RibbonGroup))
    End Function

    ''' <summary>
    ''' The toolset's name is the tab key, and the tab gets no panel key. printButtonCaption plays
    ''' no part in the result.
    ''' </summary>
    Public Shared Function GetToolset(tabKey As String,
                                      tabCaption As String,
                                      printButtonCaption As String,
                                      ParamArray ribbonTabGroups As RibbonGroup()) As Toolset
        ' Groups are added in argument order into a single new tab, which becomes the toolset's
        ' only tab.
        Dim set1 As New Toolset(tabKey)
        Dim tab As New RibbonTab(tabKey, tabCaption, "")
        For Each g In ribbonTabGroups
            tab.Groups.Add(g)
        Next

        set1.Ribbon.Tabs.Add(tab)

        Return set1
    End Function

    Public Shared Function GetToolset(tabKey As String, tabCaption As String, RibbonTabGroups As List(Of RibbonGroup)) As Toolset
        Dim set1 As New Toolset(tabKey)
        Dim tab As New RibbonTab(tabKey, tabCaption, "")
        For Each g In RibbonTabGroups
            tab.Groups.Add(g)
        Next

        set1.Ribbon.Tabs.Add(tab)

        Return set1
    End Function

    ''' <summary>
    ''' Keys are compared across all tabs with exact, case-sensitive string equality. "G1" in two
    ''' different tabs gives False, while "G1" and "g1" count as distinct.
    ''' </summary>
    Public Function GroupsAreDistinct() As Boolean
        Dim SetKeys As New List(Of String)
        For Each g In RibbonGroups
            If SetKeys.Contains(g.Key) Then Return False
            SetKeys.Add(g.Key)
        Next
        Return True
    End Function

    ''' <summary>
    ''' Builds a new list on each call, flattened in tab order and then group order, so changing the
    ''' list does not change the ribbon.
    ''' </summary>
    Public ReadOnly Property RibbonGroups As List(Of RibbonGroup)
        Get
            Dim BarGroups As New List(Of RibbonGroup)
            For Each Tab As RibbonTab In Ribbon.Tabs
                For Each g In Tab.Groups
                    BarGroups.Add(g)
                Next
            Next
            Return BarGroups
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the ribbon has no tabs.
    ''' </summary>
    Public ReadOnly Property LastRibbonTab As RibbonTab
        Get
            If Ribbon Is Nothing Then Return Nothing
            If Ribbon.Tabs.Count = 0 Then Return Nothing
            Return Ribbon.Tabs(Ribbon.Tabs.Count - 1)
        End Get
    End Property

    Public Property Name As String
        Get
            Return _Name
        End Get
        Set(value As String)
            _Name = value
        End Set
    End Property

    Public ReadOnly Property TitleBar As TitleBar
        Get
            Return _TitleBar
        End Get
    End Property

    Public ReadOnly Property Ribbon As Ribbon
        Get
            Return _Ribbon
        End Get
    End Property

    Public ReadOnly Property Menu As Menu
        Get
            Return _Menu
        End Get
    End Property

    ''' <summary>
    ''' These helpers cast the GetTool result. A key of another tool type throws
    ''' InvalidCastException, and an unknown key yields Nothing.
    ''' </summary>
    Public Function StateTool(key As String) As StateButton
        Return DirectCast(GetTool(key), StateButton)
    End Function

    Public Function OptionTool(key As String) As OptionButton
        Return DirectCast(GetTool(key), OptionButton)
    End Function

    Public Function GetTool(Of T As Tool)(key As String) As T
        Return DirectCast(GetTool(key), T)
    End Function

    ''' <summary>
    ''' Keys match ignoring case. The first match wins in this order: ribbon groups, menu and title
    ''' bar. A key used in both the ribbon and the menu resolves to the ribbon tool. Popup menus are
    ''' searched one level deep only, and title bar tools are not searched inside popups.
    ''' </summary>
    Public Function GetTool(key As String) As Tool
        For Each t In Ribbon.Tabs
            For Each Group In t.Groups
                For Each Tool In Group.Tools
                    If Tool.Key.ToLowerInvariant = key.ToLowerInvariant Then
                        Return Tool
                    ElseIf TypeOf Tool Is PopupMenu Then
                        For Each subTool In DirectCast(Tool, PopupMenu).Tools
                            If subTool.Key.ToLowerInvariant = key.ToLowerInvariant Then
                                Return subTool
                            End If
                        Next
                    End If
                Next
            Next
        Next

        For Each Tool In Menu.Tools
            If Tool.Key.ToLowerInvariant = key.ToLowerInvariant Then
                Return Tool
            ElseIf TypeOf Tool Is PopupMenu Then
                For Each subTool In DirectCast(Tool, PopupMenu).Tools
                    If subTool.Key.ToLowerInvariant = key.ToLowerInvariant Then
                        Return subTool
                    End If
                Next
            End If
        Next

        For Each t In TitleBar.Tools
            If t.Key.ToLowerInvariant = key.ToLowerInvariant Then
                Return t
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Compares keys exactly and case-sensitively over GetTools. A key that GetTool finds by
    ''' ignoring case, or inside a ribbon popup menu, is therefore not reported here.
    ''' </summary>
    Public Function ToolExists(Key As String) As Boolean
        For Each tool In GetTools()
            If tool.Key = Key Then
                Return True
            End If
        Next
        Return False
    End Function


    ''' <summary>
    ''' The list follows the order ribbon, menu, title bar. Menu popup menus contribute both
    ''' themselves and their direct sub-tools, but ribbon tools are added without expanding popups.
    ''' </summary>
    Public Function GetTools(Optional RibbonTools As Boolean = True, Optional MenuTools As Boolean = True, Optional TitleBarTools As Boolean = True) As List(Of Tool)
        Dim tools As New List(Of Tool)
        If RibbonTools Then
            For Each t In Ribbon.Tabs
                For Each tt In t.Groups
                    tools.AddRange(tt.Tools)
                Next
            Next
        End If
        If MenuTools Then
            For Each t In Menu.Tools
                tools.Add(t)
                If TypeOf t Is PopupMenu Then
                    tools.AddRange(DirectCast(t, PopupMenu).Tools)
                End If
            Next
        End If

        If TitleBarTools Then
            tools.AddRange(TitleBar.Tools)
        End If

        Return tools
    End Function

    ''' <summary>
    ''' Matches the key exactly and returns the first group in tab order, or Nothing.
    ''' </summary>
    Public Function GetGroup(key As String) As RibbonGroup
        For Each t In Ribbon.Tabs
            For Each Group In t.Groups
                If Group.Key = key Then
                    Return Group
                End If
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Looks only at tools directly in ribbon groups and compares the option group name
    ''' case-sensitively. It returns the first checked match, or Nothing when none is checked.
    ''' </summary>
    Public Function GetCheckedOptionTool(OptionGroup As String) As OptionButton
        For Each t In Ribbon.Tabs
            For Each Group In t.Groups
                For Each Tool In Group.Tools
                    If TypeOf Tool Is OptionButton Then
                        With DirectCast(Tool, OptionButton)
                            If (.OptionGroup = OptionGroup) AndAlso .Checked Then
                                Return Tool
                            End If
                        End With
                    End If
                Next
            Next
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Update the value in the tool with the value in the ToolStateChangedEventArgs
    ''' </summary>
    ''' <param name="toolKey"></param>
    ''' <param name="e"></param>
    Public Sub UpdateToolState(toolKey As String, e As ToolStateChangedEventArgs)
        ' An unknown key is ignored. For a known tool, e must be the event argument type that
        ' pairs with the tool's type, or the DirectCast throws InvalidCastException. Tool types
        ' not listed here keep their state.
        Dim t As Tool = GetTool(toolKey)
        If t Is Nothing Then Exit Sub
        Select Case True
            Case TypeOf t Is StateButton
                Dim tool = DirectCast(e, StateButtonChangedEventArgs)
                DirectCast(t, StateButton).Checked = tool.Checked
            Case TypeOf t Is OptionButton
                Dim tool = DirectCast(e, OptionButtonChangedEventArgs)
                DirectCast(t, OptionButton).Checked = tool.Checked
                'unchecks the rest of the option  tool in the option group
                For Each option1 In tool.OptionGroupTools
                    If option1 = toolKey Then Continue For
                    Dim tool2 As Tool = GetTool(option1)
                    If tool2 IsNot Nothing AndAlso TypeOf tool2 Is OptionButton AndAlso tool.Checked Then

                        DirectCast(tool2, OptionButton).Checked = Not tool.Checked
                    End If
                Next
            Case TypeOf t Is PopupColorPicker
                Dim tool = DirectCast(e, ColorPickerChangedEventArgs)
                DirectCast(t, PopupColorPicker).SelectedColor = tool.Color
            Case TypeOf t Is Combobox
                Dim tool = DirectCast(e, ComboboxChangedEventArgs)
                DirectCast(t, Combobox).Value = tool.SelectedItem
            Case TypeOf t Is NumericUpDown
                Dim tool = DirectCast(e, NumericValueChangedEventArgs)
                DirectCast(t, NumericUpDown).Value = tool.Value
            Case TypeOf t Is PopupGallery
                Dim tool = DirectCast(e, GaleryToolChangedEventArgs)
                DirectCast(t, PopupGallery).Value = tool.SelectedItem
        End Select
    End Sub

    ''' <summary>
    ''' Shows a header with the name, then the title bar, menu and ribbon sections in that order.
    ''' </summary>
    Public ReadOnly Property Contents As String
        Get
            Dim sb As New StringBuilder
            sb.AppendLine("Toolset " & _Name)
            sb.AppendLine("------------------------------------")
            sb.AppendLine(_TitleBar.Contents)
            sb.AppendLine(_Menu.Contents)
            sb.AppendLine(_Ribbon.Contents)
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' The key must exist: GetTool returns Nothing for an unknown key, and the assignment then
    ''' throws NullReferenceException. EnableGroup depends on GetGroup in the same way.
    ''' </summary>
    Public Sub EnableTool(key As String, Optional lEnable As Boolean = True)
        GetTool(key).Enabled = lEnable
    End Sub

    Public Sub EnableGroup(key As String, Optional lEnable As Boolean = True)
        GetGroup(key).Enabled = lEnable
    End Sub

    Public Sub EnableTab(TabKey As String)
        _Ribbon.Tab(TabKey).Enable()
    End Sub

    ''' <summary>
    ''' Applies to all three areas in the order menu, title bar, ribbon; Disable uses the same
    ''' order.
    ''' </summary>
    Public Sub Enable()
        _Menu.Enable()
        _TitleBar.Enable()
        _Ribbon.Enable()
    End Sub

    Public Sub Disable()
        _Menu.Disable()
        _TitleBar.Disable()
        _Ribbon.Disable()
    End Sub

    Public Overrides Function ToString() As String
        Return _Name
    End Function

    ''' <summary>
    ''' Builds an expanded tree with nodes for menu tools and footer tools, title bar tools, and
    ''' ribbon tabs with their groups and tools. Right-side ribbon tools and contextual tabs are not
    ''' shown.
    ''' </summary>
    Public Function DebugTree() As TreeView
        Dim treeview As New TreeView
        Dim MenuNode As TreeNode = treeview.Nodes.Add("Menu")
        MenuNode.Expand()
        Dim menuToolNode As TreeNode = MenuNode.Nodes.Add("Tools")
        menuToolNode.Expand()
        Dim menuFooterToolNode As TreeNode = MenuNode.Nodes.Add("FooterTools")
        menuFooterToolNode.Expand()
        For Each tool As Tool In _Menu.Tools
            AddTool(menuToolNode, tool)
        Next
        For Each tool As Tool In _Menu.FooterTools
            AddTool(menuFooterToolNode, tool)
        Next

        Dim TitleBarNode As TreeNode = treeview.Nodes.Add("Titlebar")
        For Each tool As Tool In _TitleBar.Tools
            AddTool(TitleBarNode, tool)
        Next
        TitleBarNode.Expand()

        Dim RibbonNode As TreeNode = treeview.Nodes.Add("Ribbon")
        Dim RibbonTabsNode = RibbonNode.Nodes.Add("Tabs")
        RibbonNode.Expand()

        For Each tab As RibbonTab In _Ribbon.Tabs
            Dim TabNode As TreeNode = RibbonTabsNode.Nodes.Add(tab.Key)
            TabNode.Nodes.Add("Visible=" & tab.Visible)
            For Each g In tab.Groups
                Dim GroupNode As TreeNode = TabNode.Nodes.Add(g.Key)
                GroupNode.Nodes.Add("Visible=" & g.Visible)
                GroupNode.Nodes.Add("Enabled=" & g.Enabled)
                For Each t In g.Tools
                    AddTool(GroupNode, t)
                Next
                GroupNode.Expand()
            Next
            TabNode.Expand()
        Next

        RibbonTabsNode.Expand()


        Return treeview
    End Function

    ''' <summary>
    ''' Shows the tree maximized in a modal form and disposes the form once the dialog closes.
    ''' </summary>
    Public Sub ShowDebugTree()
        Dim form As New Form
        Dim tv As TreeView = DebugTree()
        form.Controls.Add(tv)
        tv.Dock = DockStyle.Fill
        form.WindowState = FormWindowState.Maximized
        tv.Dock = DockStyle.Fill
        form.ShowDialog()
        form.Dispose()
    End Sub

    ''' <summary>
    ''' Recurses into popup menus to any depth, unlike GetTool's single level. The visibility check
    ''' runs after the enabled check, so a tool that is both disabled and hidden ends up LightGray.
    ''' </summary>
    Private Function AddTool(n As TreeNode, t As Tool) As TreeNode
        Dim nn As TreeNode = n.Nodes.Add(t.Key)
        nn.Nodes.Add("Caption=" & t.Caption)
        nn.Nodes.Add("Enabled=" & t.Enabled)
        nn.Nodes.Add("Visible=" & t.Visible)
        If TypeOf t Is StateButton Then
            nn.Nodes.Add("Checked=" & DirectCast(t, StateButton).Checked)
        End If
        If TypeOf t Is PopupMenu Then
            For Each tt In DirectCast(t, PopupMenu).Tools
                AddTool(nn, tt)
            Next
            nn.Expand()
        End If
        If Not t.Enabled Then nn.ForeColor = Color.Gray
        If Not t.Visible Then nn.ForeColor = Color.LightGray
        Return nn
    End Function

    ''' <summary>
    ''' Copies the chosen option's icons, tooltip and caption onto the popup menu so the menu shows
    ''' the current choice. It then unchecks every option button directly in the popup and checks
    ''' the chosen one. Both keys must resolve to tools of the expected types.
    ''' </summary>
    Public Function GetUpdatedPopupMenu(popupMenuKey As String, toolkey As String) As PopupMenu
        Dim p = DirectCast(GetTool(popupMenuKey), PopupMenu)
        Dim Option1 = DirectCast(GetTool(toolkey), OptionButton)
        p.IconLarge = Option1.IconLarge
        p.IconSmall = Option1.IconSmall
        p.Tooltip = Option1.Tooltip
        p.Caption = Option1.Caption
        p.Tools.OfType(Of OptionButton).ToList.ForEach(Sub(o) o.Checked = False)
        Option1.Checked = True
        Return p
    End Function

    ''' <summary>
    ''' Sets the value on the stored tool and returns that tool to the caller.
    ''' </summary>
    Public Function GetUpdatedNumericUpDown(toolKey As String, newValue As Double) As NumericUpDown
        Dim p = DirectCast(GetTool(toolKey), NumericUpDown)
        p.Value = newValue
        Return p
    End Function

    ''' <summary>
    ''' First throws InvalidOperationException when no option button directly in the popup is
    ''' checked.
    ''' </summary>
    Public Function GetPopupMenuSelectedOption(toolkey As String) As OptionButton
        Dim p = DirectCast(GetTool(toolkey), PopupMenu)
        Return p.Tools.OfType(Of OptionButton).First(Function(t) t.Checked)
    End Function

End Class
