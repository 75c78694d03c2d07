' Mirrors a library-neutral description of the application's command surface (application menu,
' quick access toolbar, ribbon tabs, groups and tools) onto an UltraToolbarsManager, and turns the
' manager's events back into key-based ToolClick, ToolStateChanged and tab events. Update
' dispatches on the runtime type of the element it receives. The Update… methods then walk that
' element top-down, creating missing ribbon objects through AddTool and refreshing existing ones
' through UpdateTool. Tools live once, by key, in the manager's Tools collection, so a key must be
' registered there before any menu, toolbar or group can place it. The _ChangeByCode and addingTab
' flags let the event handlers ignore changes that the code itself causes.
Option Explicit On

Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.TSystem
Imports System.Text
Imports System.IO

Public Class ToolsetWrapper
    ''' <summary>
    ''' Raised for plain clicks; arg is the clicked ToolBase, or for a recent-project list item the
    ''' item's text, which is the file's full path.
    ''' </summary>
    Public Event ToolClick(ByVal key As String, ByVal arg As Object)
    ''' <summary>
    ''' Raised when a stateful tool changes; the subclass of arg carries the new value (checked
    ''' state, combo value, colour, gallery tag, number or text).
    ''' </summary>
    Public Event ToolStateChanged(ByVal key As String, ByVal arg As ToolStateChangedEventArgs)
    ''' <summary>
    ''' PanelKey is the tab's Tag, which UpdateRibbonTab fills from the description's PanelKey.
    ''' </summary>
    Public Event RibbonTabSelected(ByVal TabKey As String, ByVal PanelKey As String)
    ''' <summary>
    ''' cancel is ByRef and is fed from e.Cancel, a property, so VB copies the handler's value back
    ''' and setting it to True cancels the selection.
    ''' </summary>
    Public Event RibbonTabChanging(ByVal TabKey As String, ByRef cancel As Boolean)
    ''' <summary>
    ''' Set to True only while UpdateTool pushes state into tools; the value-change and click
    ''' handlers check it so those writes are not reported as user actions.
    ''' </summary>
    Private _ChangeByCode As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so the Handles clauses at the end of the class receive the manager's
    ''' events.
    ''' </summary>
    Private WithEvents _ToolbarsManager As UltraToolbarsManager
    ''' <summary>
    ''' A single ToolTip component that AddTool uses for every hosted numeric control it creates.
    ''' </summary>
    Private _tooltipControl As ToolTip

    ''' <summary>
    ''' Orders ribbon tabs by their Tag read as an Integer, so each Tag must convert with CInt; tags
    ''' "2" and "10" compare as 2 &lt; 10, not in text order.
    ''' </summary>
    Public Class RibbonTabComparer
        Implements System.Collections.Generic.IComparer(Of Infragistics.Win.UltraWinToolbars.RibbonTab)

        Public Function Compare(ByVal x As Infragistics.Win.UltraWinToolbars.RibbonTab, ByVal y As Infragistics.Win.UltraWinToolbars.RibbonTab) As Integer Implements System.Collections.Generic.IComparer(Of Infragistics.Win.UltraWinToolbars.RibbonTab).Compare
            Dim tagX As Integer = CInt(x.Tag)
            Dim tagY As Integer = CInt(y.Tag)

            Return tagX.CompareTo(tagY)

        End Function
    End Class

    ''' <summary>
    ''' Takes over an existing manager, makes the ribbon visible and builds it from mainFormToolset;
    ''' both branches end with Update(…, False), so the first build never hides anything.
    ''' </summary>
    Public Sub New(ByVal toolbarsManager As UltraToolbarsManager, ByVal applicationImage As String, ByVal mainFormToolset As Toolset, ByVal recentProjectsLabelString As String)
        _ToolbarsManager = toolbarsManager
        _tooltipControl = New ToolTip
        _ToolbarsManager.Office2007UICompatibility = False
        _ToolbarsManager.Ribbon.Visible = True

        ' A blank label means no recent-projects area is built, and UpdateRecentProjects relies on
        ' the "RecentProjects" list tool that only the other branch creates.
        If String.IsNullOrWhiteSpace(recentProjectsLabelString) = True Then
            _ToolbarsManager.Ribbon.FileMenuStyle = FileMenuStyle.Default
            Update(mainFormToolset, False)
        Else
            Dim rp As ListTool = Nothing
            Dim t2 As New LabelTool("LabelRecentProjects")
            t2.SharedProps.Caption = recentProjectsLabelString
            ' The label must be in the manager's Tools before the application menu's right area
            ' can add it by key; the same holds for the list tool below.
            _ToolbarsManager.Tools.Add(t2)
            _ToolbarsManager.Ribbon.ApplicationMenu.ToolAreaRight.Tools.AddTool("LabelRecentProjects")
            rp = New ListTool("RecentProjects")
            _ToolbarsManager.Tools.Add(rp)
            _ToolbarsManager.Ribbon.ApplicationMenu.ToolAreaRight.Tools.AddTool("RecentProjects")
            Update(mainFormToolset, False)
        End If

    End Sub

    ''' <summary>
    ''' Looks a tool up by exact key; if the lookup throws, a ribbon dump is built so it can be
    ''' inspected in the debugger, and the original exception is rethrown unchanged.
    ''' </summary>
    Public Function GetTool(ByVal key As String) As ToolBase
        Try
            Dim tool As ToolBase = _ToolbarsManager.Tools(key)
            Return tool
        Catch ex As Exception
            Dim s = GetRibbonContents()
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Returns the first tool, in collection order, whose key contains key as a case-sensitive
    ''' substring, or Nothing; "Save" would match "SaveAs" if that comes first.
    ''' </summary>
    Public Function GetToolLike(ByVal key As String) As ToolBase
        Return _ToolbarsManager.Tools.Cast(Of ToolBase).FirstOrDefault(Function(t) t.Key.Contains(key))
    End Function

    ''' <summary>
    ''' Case-insensitive search by key that returns Nothing when no tab matches, unlike SetTab,
    ''' which goes through the collection indexer.
    ''' </summary>
    Public Function GetTab(ByVal key As String) As Infragistics.Win.UltraWinToolbars.RibbonTab
        For Each t As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
            If t.Key.ToLowerInvariant = key.ToLowerInvariant Then Return t
        Next
        Return Nothing
    End Function

    Public Sub SetTab(ByVal key As String)
        _ToolbarsManager.Ribbon.SelectedTab = _ToolbarsManager.Ribbon.Tabs(key)
    End Sub

    ''' <summary>
    ''' Does nothing when the ribbon has no tabs.
    ''' </summary>
    Public Sub SelectFirstTab()
        If _ToolbarsManager.Ribbon.Tabs.Count > 0 Then _ToolbarsManager.Ribbon.SelectedTab = _ToolbarsManager.Ribbon.Tabs(0)
    End Sub

    Public ReadOnly Property SelectedTab() As String
        Get
            Return _ToolbarsManager.Ribbon.SelectedTab.Key
        End Get
    End Property

    ''' <summary>
    ''' Suspends the manager's layout for the whole change; the Finally makes sure EndUpdate runs
    ''' even if an update throws, so the ribbon is never left suspended.
    ''' </summary>
    Public Sub Update(ByVal ToolElement As Object, ByVal DeleteExisting As Boolean)
        _ToolbarsManager.BeginUpdate()
        Try

            ' Built fresh on each call; each lambda captures ToolElement and DeleteExisting, and
            ' DeleteExisting matters only to the toolset, title bar, ribbon, tab and group
            ' entries.
            Dim d As New Dictionary(Of Type, Action) From {
                {GetType(UpdateComboArgs), Sub()
                                               Dim args As UpdateComboArgs = DirectCast(ToolElement, UpdateComboArgs)
                                               Dim infragisticsCombo As ComboBoxTool = GetComboBox(args)
                                               ' A combo name the manager does not know is ignored
                                               ' rather than reported.
                                               If infragisticsCombo Is Nothing Then Exit Sub
                                               UpdateComboTool(infragisticsCombo, args.Items, args.SelectedItem)
                                           End Sub},
                {GetType(UpdateTabCaptionArgs), Sub()
                                                    Dim args As UpdateTabCaptionArgs = DirectCast(ToolElement, UpdateTabCaptionArgs)
                                                    _ToolbarsManager.Ribbon.Tabs(args.TabKey).Caption = args.TabCaption
                                                End Sub},
                {GetType(Toolset), Sub() UpdateToolset(CType(ToolElement, Toolset), DeleteExisting)},
                {GetType(Menu), Sub() UpdateMenu(CType(ToolElement, Menu))},
                {GetType(TitleBar), Sub() UpdateTitleBar(CType(ToolElement, TitleBar), DeleteExisting)},
                {GetType(Ribbon), Sub() UpdateRibbon(CType(ToolElement, Ribbon), DeleteExisting)},
                {GetType(RibbonTab), Sub()
                                         Dim Tab As RibbonTab = CType(ToolElement, RibbonTab)
                                         ' Unlike UpdateRibbon, this path does not create the tab,
                                         ' so a tab with this key must already be in the ribbon.
                                         UpdateRibbonTab(CType(ToolElement, RibbonTab), DeleteExisting)
                                         Dim s = DebugContents
                                         Dim s3 = DebugAllTools
                                         Dim s2 = Tab.Contents
                                     End Sub},
                {GetType(RibbonGroup), Sub() UpdateRibbonGroup(CType(ToolElement, RibbonGroup), DeleteExisting)}
            }

            ' The match is on the exact runtime type, so a class derived from Ribbon, for example,
            ' finds no entry and is then ignored unless it is a Tool.
            If d.ContainsKey(ToolElement.GetType) Then
                d(ToolElement.GetType).Invoke
            Else
                ' Try this
                If TypeOf ToolElement Is Tool Then UpdateTool(CType(ToolElement, Tool))
            End If

        Finally
            _ToolbarsManager.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Swallows the lookup exception so that an unknown name becomes Nothing; a key that names a
    ''' tool of another kind still fails in the CType below.
    ''' </summary>
    Private Function GetComboBox(ByVal args As UpdateComboArgs) As ComboBoxTool
        Dim infragisticsCombo As ToolBase = Nothing
        Try
            infragisticsCombo = _ToolbarsManager.Tools(args.ComboName)
        Catch ex As Exception
        End Try
        If infragisticsCombo Is Nothing Then Return Nothing
        Return CType(infragisticsCombo, ComboBoxTool)
    End Function

    ''' <summary>
    ''' Searches every tab for the first group with this key, takes each of its tools out of the
    ''' manager's Tools, then empties the group; the Exit Sub stops after that first match.
    ''' </summary>
    Public Sub DeleteRibbonGroupTools(ByVal key As String)
        Dim s = DebugContents
        For Each tab As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
            For Each group As Infragistics.Win.UltraWinToolbars.RibbonGroup In tab.Groups
                If group.Key = key Then
                    Dim removeList As List(Of ToolBase) = New List(Of ToolBase)
                    For Each tool As ToolBase In group.Tools
                        removeList.Add(tool)
                        _ToolbarsManager.Tools.Remove(tool)
                    Next
                    ' Removes whatever instances are still listed in the group, so the group ends
                    ' up empty.
                    While group.Tools.Count > 0
                        group.Tools.RemoveAt(0)
                    End While
                    Dim a = DebugContents
                    Exit Sub
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' The order is application menu, title bar, then ribbon; the menu is always refreshed
    ''' additively, whatever DeleteExisting says.
    ''' </summary>
    Private Sub UpdateToolset(ByVal t As Toolset, ByVal DeleteExisting As Boolean)
        UpdateMenu(t.Menu)
        UpdateTitleBar(t.TitleBar, DeleteExisting)
        UpdateRibbon(t.Ribbon, DeleteExisting)
    End Sub

    ''' <summary>
    ''' Keys the manager does not yet know are created and placed in the application menu's left
    ''' area, while known keys only have their properties refreshed; nothing is removed or reordered
    ''' here.
    ''' </summary>
    Private Sub UpdateMenu(ByVal Menu As Menu)
        Dim ribbonTool As ToolBase
        Using en As IEnumerator(Of Tool) = Menu.Tools.GetEnumerator
            Do While en.MoveNext

                Dim tool As Tool = en.Current
                ribbonTool = Nothing
                If Not _ToolbarsManager.Tools.Exists(tool.Key) Then
                    ribbonTool = AddTool(tool)
                    ' IsFirstInGroup is copied to the instance only for popup menus.
                    If TypeOf tool Is PopupMenu Then ribbonTool.InstanceProps.IsFirstInGroup = tool.IsFirstInGroup
                    _ToolbarsManager.Ribbon.ApplicationMenu.ToolAreaLeft.Tools.AddTool(ribbonTool.Key)
                Else
                    ribbonTool = _ToolbarsManager.Tools(tool.Key)
                    UpdateTool(tool, ribbonTool)
                End If

            Loop
        End Using
        ' The footer is filled only while it is empty, so later calls never change it.
        If _ToolbarsManager.Ribbon.ApplicationMenu.FooterToolbar.Tools.Count = 0 Then
            Using en As IEnumerator(Of Tool) = Menu.FooterTools.GetEnumerator
                Do While en.MoveNext
                    Dim tool As Tool = en.Current
                    Dim i As ToolBase = AddTool(tool)
                    ' Footer tools are forced to show both image and text, whatever the
                    ' description says.
                    i.SharedPropsInternal.DisplayStyle = ToolDisplayStyle.ImageAndText
                    _ToolbarsManager.Ribbon.ApplicationMenu.FooterToolbar.Tools.AddTool(i.Key)
                Loop
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Puts new keys on the quick access toolbar. A key that is already registered, for instance by
    ''' a ribbon group, is only refreshed and is not added to that toolbar.
    ''' </summary>
    Private Sub UpdateTitleBar(ByVal titlebar As TitleBar, ByVal DeleteExisting As Boolean)
        Dim ribbonTool As ToolBase = Nothing
        Using en As IEnumerator(Of Tool) = titlebar.Tools.GetEnumerator
            Do While en.MoveNext

                Dim tool As Tool = en.Current
                If Not _ToolbarsManager.Tools.Exists(tool.Key) Then
                    ribbonTool = AddTool(tool)
                    _ToolbarsManager.Ribbon.QuickAccessToolbar.NonInheritedTools.AddRange(New ToolBase() {ribbonTool})
                Else
                    ribbonTool = _ToolbarsManager.Tools(tool.Key)
                    UpdateTool(tool, ribbonTool)
                End If

            Loop
        End Using
        ' Hides rather than removes toolbar tools the title bar no longer lists, and shows those
        ' it does list, overriding the Visible that UpdateTool just set; with Save and Undo on the
        ' toolbar and only Save described, Undo is hidden.
        If DeleteExisting Then
            For Each t As ToolBase In _ToolbarsManager.Ribbon.QuickAccessToolbar.NonInheritedTools
                If Not titlebar.Contains(t.Key) Then
                    t.SharedProps.Visible = False
                Else
                    t.SharedProps.Visible = True
                End If
            Next
        End If
    End Sub

    Private Sub UpdateRibbon(ByVal ribbon As Ribbon, ByVal deleteExisting As Boolean)
        'Update Tabs
        For Each tb As RibbonTab In ribbon.Tabs
            ' Each missing tab is inserted at index 0, in front of the existing ones, so described
            ' tabs A, B, C that are all new end up in the order C, B, A.
            If Not _ToolbarsManager.Ribbon.Tabs.Exists(tb.Key) Then
                Dim rtab As Infragistics.Win.UltraWinToolbars.RibbonTab = New Infragistics.Win.UltraWinToolbars.RibbonTab(tb.Key, tb.Caption)
                ' Raised around the insert so that a selection event fired while the tab is added
                ' is not passed on as RibbonTabSelected.
                addingTab = True
                _ToolbarsManager.Ribbon.Tabs.Insert(0, rtab)
                addingTab = False
            End If
            ' Runs for every described tab, new or existing; the tab is guaranteed to exist at
            ' this point.
            UpdateRibbonTab(tb, deleteExisting)
        Next

        ' Update right tools
        Dim ribbonTool As ToolBase
        Using en As IEnumerator(Of Tool) = ribbon.ToolsRight.GetEnumerator
            Do While en.MoveNext

                Dim tool As Tool = en.Current
                ' Tools on the right of the tab row are added once; a key that is already
                ' registered is neither placed there nor refreshed here.
                If Not _ToolbarsManager.Tools.Exists(tool.Key) Then
                    ribbonTool = AddTool(tool)
                    _ToolbarsManager.Ribbon.TabItemToolbar.NonInheritedTools.AddRange(New ToolBase() {ribbonTool})
                End If

            Loop
        End Using

        ' Make sure that hidden tabs are hidden
        If deleteExisting Then
            ' Hides tabs that are not in the description and never removes them, so a later update
            ' can show them again.
            For Each tb As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
                If Not ribbon.Contains(tb.Key) Then
                    tb.Visible = False
                End If
            Next
        End If

        ' Update contextual tabs
        _ToolbarsManager.Ribbon.ContextualTabGroups.Clear()
        For Each ct As ContextualTab In ribbon.ContextualTabs
            ' The groups were just cleared, so this check only skips repeated keys within
            ' ribbon.ContextualTabs, and the first one wins; each listed tab key must already
            ' exist in the ribbon.
            If Not _ToolbarsManager.Ribbon.ContextualTabGroups.Exists(ct.Key) Then
                _ToolbarsManager.Ribbon.ContextualTabGroups.Add(
                        New Infragistics.Win.UltraWinToolbars.ContextualTabGroup(ct.Key, ct.Caption))
                For Each t As String In ct.TabKeys
                    _ToolbarsManager.Ribbon.Tabs(t).ContextualTabGroupKey = ct.Key
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' A Nothing key is ignored; any other key is selected through the collection indexer, as in
    ''' SetTab.
    ''' </summary>
    Public Sub FocusRibbonTab(ByVal key As String)
        If key IsNot Nothing Then
            _ToolbarsManager.Ribbon.SelectedTab = _ToolbarsManager.Ribbon.Tabs(key)
        End If
    End Sub

    ''' <summary>
    ''' Snapshots the manager's visible tabs, in ribbon order, as description objects, passing each
    ''' Tag as text (Nothing when there is no Tag).
    ''' </summary>
    Private ReadOnly Property VisibleTabs As List(Of RibbonTab)
        Get
            Dim ret As List(Of RibbonTab) = New List(Of RibbonTab)
            For Each t As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
                If t.Visible Then ret.Add(New RibbonTab(t.Key, t.Caption, t.Tag?.ToString))
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Compares keys position by position: described A, B against ribbon B, A gives True, and any
    ''' difference in count gives True at once.
    ''' </summary>
    Private Function NeedsReorder(ByVal Ribbon As Ribbon) As Boolean
        Dim currentTabs As List(Of RibbonTab) = Ribbon.VisibleTabs
        Dim toolsetTabs As List(Of RibbonTab) = VisibleTabs
        If toolsetTabs.Count <> currentTabs.Count Then Return True
        For i As Integer = 0 To currentTabs.Count - 1
            If toolsetTabs(i).Key <> currentTabs(i).Key Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Copies visibility to a tab that must already be in the ribbon, and stores PanelKey in its
    ''' Tag, which RibbonTabSelected later reports.
    ''' </summary>
    Private Sub UpdateRibbonTab(ByVal Tab As RibbonTab, ByVal deleteExisting As Boolean)
        Dim ribbonTab As Infragistics.Win.UltraWinToolbars.RibbonTab = _ToolbarsManager.Ribbon.Tabs(Tab.Key)
        ribbonTab.Visible = Tab.Visible
        ribbonTab.Tag = Tab.PanelKey
        For Each g As RibbonGroup In Tab.Groups
            If Not ribbonTab.Groups.Exists(g.Key) Then
                ' A new group gets top alignment, caption and layout direction, and is filled with
                ' deleteExisting False because it has nothing to remove yet.
                Dim rg = ribbonTab.Groups.Add(g.Key)
                rg.LayoutAlignment = RibbonGroupLayoutAlignment.Top
                rg.Caption = g.Caption
                rg.LayoutDirection = g.ToolsLayoutDirection
                UpdateRibbonGroup(g, rg, False)
            Else
                UpdateRibbonGroup(g, _ToolbarsManager.Ribbon.Tabs(Tab.Key).Groups(g.Key), deleteExisting)
            End If
        Next
        ' Make sure that hidden groups are hidden
        If deleteExisting Then
            ' Groups the description no longer lists are hidden, not removed.
            For Each g As Infragistics.Win.UltraWinToolbars.RibbonGroup In ribbonTab.Groups
                If Not Tab.ContainsGroup(g.Key) Then
                    g.Visible = False
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Finds the group by key across all tabs, taking the first match; an unknown key makes the
    ''' call do nothing.
    ''' </summary>
    Private Sub UpdateRibbonGroup(ByVal Group As RibbonGroup, ByVal DeleteExisting As Boolean)
        Dim rg As Infragistics.Win.UltraWinToolbars.RibbonGroup = GetGroup(Group.Key)
        If rg Is Nothing Then Exit Sub
        UpdateRibbonGroup(Group, rg, DeleteExisting)
    End Sub

    ''' <summary>
    ''' Visibility and caption are copied on every call, and the dialog launcher tool is registered
    ''' when needed. DialogBoxLauncherKey is assigned even when the key is blank.
    ''' </summary>
    Private Sub UpdateRibbonGroup(ByVal toolsetGroup As RibbonGroup, ByVal ribbonGroup As Infragistics.Win.UltraWinToolbars.RibbonGroup, ByVal deleteExisting As Boolean)
        ribbonGroup.Visible = toolsetGroup.Visible
        ribbonGroup.Caption = toolsetGroup.Caption
        If toolsetGroup.DialogButtonKey.Trim <> "" AndAlso Not _ToolbarsManager.Tools.Exists(toolsetGroup.DialogButtonKey) Then
            _ToolbarsManager.Tools.Add(New Infragistics.Win.UltraWinToolbars.ButtonTool(toolsetGroup.DialogButtonKey))
        End If
        ribbonGroup.DialogBoxLauncherKey = toolsetGroup.DialogButtonKey
        Dim ribbonTool As ToolBase = Nothing
        Using en As IEnumerator(Of Tool) = toolsetGroup.Tools.GetEnumerator
            Do While en.MoveNext

                Dim tool As Tool = en.Current
                ribbonTool = Nothing
                ' Instance settings (separator flag, size, button group) are applied only when the
                ' key first enters this group; on later calls the Else branch refreshes shared
                ' properties only.
                If Not ribbonGroup.Tools.Exists(tool.Key) Then
                    ' A key already registered by another group or menu is reused here, so both
                    ' places share one set of shared properties.
                    If Not _ToolbarsManager.Tools.Exists(tool.Key) Then
                        ribbonTool = AddTool(tool)
                    End If
                    ribbonGroup.Tools.AddTool(tool.Key)
                    ribbonGroup.Tools(tool.Key).InstanceProps.IsFirstInGroup = tool.IsFirstInGroup
                    ' SharedProps is shared by every instance of the key, so this also shows or
                    ' hides the tool wherever else it appears.
                    ribbonGroup.Tools(tool.Key).SharedProps.Visible = tool.Visible

                    ' Maps the description's size onto the ribbon's preferred size; any other
                    ' value leaves the preferred size untouched.
                    Select Case tool.Size
                        Case Tool.ToolSize.Default_
                            ribbonGroup.Tools(tool.Key).InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Default
                        Case Tool.ToolSize.Large
                            ribbonGroup.Tools(tool.Key).InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Large
                        Case Tool.ToolSize.Normal
                            ribbonGroup.Tools(tool.Key).InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
                        Case Tool.ToolSize.ImageOnly
                            ribbonGroup.Tools(tool.Key).InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.ImageOnly
                    End Select
                    If tool.ButtonGroup.Trim <> "" Then
                        ribbonGroup.Tools(tool.Key).InstanceProps.ButtonGroup = tool.ButtonGroup
                    End If
                    ' Numeric tools are pinned to Normal as both minimum and preferred size, which
                    ' overrides whatever the Select Case chose.
                    If TypeOf tool Is NumericUpDown Then
                        ribbonGroup.Tools(tool.Key).InstanceProps.MinimumSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
                        ribbonGroup.Tools(tool.Key).InstanceProps.PreferredSizeOnRibbon = Infragistics.Win.UltraWinToolbars.RibbonToolSize.Normal
                    End If
                Else
                    ribbonTool = ribbonGroup.Tools(tool.Key)
                    UpdateTool(tool, ribbonTool)
                End If

            Loop
        End Using
        ' Keys the description no longer has are collected first and removed afterwards, because
        ' removing from a collection while For Each walks it breaks the enumeration. They leave
        ' this group only and stay registered in the manager.
        If deleteExisting Then
            Dim removeList As List(Of ToolBase) = New List(Of ToolBase)
            For Each t As ToolBase In ribbonGroup.Tools
                If toolsetGroup.GetTool(t.Key) Is Nothing Then
                    ' Remove t
                    removeList.Add(t)
                End If
            Next
            For Each t As ToolBase In removeList
                ribbonGroup.Tools.Remove(t)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Any failure, such as an unknown key or a tool of the wrong kind, is caught here, so Update
    ''' with an unregistered Tool has no effect.
    ''' </summary>
    Private Sub UpdateTool(ByVal tool As Tool)
        Try
            Dim ribbonTool As ToolBase = _ToolbarsManager.Tools(tool.Key)
            UpdateTool(tool, ribbonTool)
        Catch ex As Exception
            Dim s = ex.Message
        End Try

    End Sub

    ''' <summary>
    ''' Lists every registered tool on its own line with its shared Visible flag.
    ''' </summary>
    Public ReadOnly Property DebugAllTools As String
        Get
            Dim ret As String = ""
            For Each t As ToolBase In _ToolbarsManager.Tools
                ret = ret & t.Key & "    Visible=" & t.SharedProps.Visible & Environment.NewLine
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Builds an indented tree of tabs, groups and tools with their keys and Visible flags.
    ''' </summary>
    Public ReadOnly Property DebugContents As String
        Get
            Dim ret As String = ""
            For Each tb As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
                ' A Nothing Tag is shown as empty text.
                ret = ret & $"Tab {tb.Key} Tag = {tb.Tag?.ToString}     Visible=" & tb.Visible & Environment.NewLine
                For Each g As Infragistics.Win.UltraWinToolbars.RibbonGroup In tb.Groups
                    ret = ret & "   Group " & g.Key & "    Visible=" & g.Visible & Environment.NewLine
                    For Each t As ToolBase In g.Tools
                        ret = ret & "      Tool " & t.Key & "    Visible=" & t.SharedProps.Visible & Environment.NewLine
                    Next
                Next
            Next
            Return ret
        End Get
    End Property

    ''' <summary>
    ''' Includes every tab, hidden or not, one block per tab joined by line breaks.
    ''' </summary>
    Public Function GetRibbonTextualRepresentation() As String
        Dim tabs As List(Of String) = (From t As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs Select GetRibbonTabTextualRepresentation(t)).ToList
        Dim s As String = String.Join(Environment.NewLine, tabs)
        Return s
    End Function

    ''' <summary>
    ''' The tab caption comes first, followed by its visible groups only; a tab with none yields
    ''' just its caption.
    ''' </summary>
    Public Function GetRibbonTabTextualRepresentation(rtab As Infragistics.Win.UltraWinToolbars.RibbonTab) As String
        Dim groups As List(Of String) = (From g As Infragistics.Win.UltraWinToolbars.RibbonGroup In rtab.Groups Where g.Visible Select GetRibbonGroupTextualRepresentation(g)).ToList
        groups.Insert(0, rtab.Caption)
        Dim s As String = String.Join(Environment.NewLine, groups)
        Return s
    End Function

    ''' <summary>
    ''' Group caption indented three spaces, then one line per tool indented six, e.g. "
    ''' Clipboard" then "      Paste" and "      Cut [Disabled]".
    ''' </summary>
    Private Function GetRibbonGroupTextualRepresentation(group As Infragistics.Win.UltraWinToolbars.RibbonGroup) As String
        Dim tools As List(Of String) = (From t As ToolBase In group.Tools Select GetRibbonToolTextualRepresentation(t)).ToList
        Dim s As String = "   " & group.Caption & Environment.NewLine & String.Join(Environment.NewLine, tools)
        Return s
    End Function

    ''' <summary>
    ''' A blank resolved caption is replaced by the key. Markers are appended in the order
    ''' [Disabled] then [Invisible], and embedded line breaks are dropped, so "Paste\r\nSpecial"
    ''' becomes "PasteSpecial".
    ''' </summary>
    Private Function GetRibbonToolTextualRepresentation(tool As Infragistics.Win.UltraWinToolbars.ToolBase) As String
        Dim s As String = "      " & tool.CaptionResolved
        If String.IsNullOrWhiteSpace(s) Then s = tool.Key
        If Not tool.EnabledResolved Then s = s & " [Disabled]"
        If Not tool.VisibleResolved Then s = s & " [Invisible]"
        Return s.Replace(Environment.NewLine, String.Empty)
    End Function

    ''' <summary>
    ''' Refreshes shared properties, then the state that belongs to the tool's kind. The caption is
    ''' skipped for numeric tools because the hosted control carries its own label.
    ''' </summary>
    Private Sub UpdateTool(ByVal tool As Tool, ByVal RibbonTool As ToolBase)
        If Not TypeOf tool Is NumericUpDown Then RibbonTool.SharedProps.Caption = tool.Caption
        RibbonTool.SharedProps.Enabled = tool.Enabled
        RibbonTool.SharedProps.Visible = tool.Visible
        RibbonTool.SharedProps.ToolTipText = tool.Tooltip

        ' Images are reassigned only when the reference differs.
        If Not RibbonTool.SharedProps.AppearancesSmall.Appearance.Image Is tool.IconSmall Then
            RibbonTool.SharedProps.AppearancesSmall.Appearance.Image = tool.IconSmall
        End If
        If Not RibbonTool.SharedProps.AppearancesLarge.Appearance.Image Is tool.IconLarge Then
            RibbonTool.SharedProps.AppearancesLarge.Appearance.Image = tool.IconLarge
        End If
        ' Raised only for the kind-specific writes that follow; the caption, visibility and image
        ' changes above happen before it is set.
        _ChangeByCode = True
        Try
            If TypeOf tool Is Button Then
                Dim b As Button = CType(tool, Button)
                Dim rb As ButtonTool = CType(RibbonTool, ButtonTool)
                ' Comparing a Color with Nothing compares it with Color.Empty, so only set colours
                ' are applied, and a colour the description drops stays on the tool.
                If b.BackColor <> Nothing Then
                    rb.SharedProps.AppearancesLarge.Appearance.BackColor = b.BackColor
                    rb.SharedProps.AppearancesSmall.Appearance.BackColor = b.BackColor
                End If
                If b.ForeColor <> Nothing Then
                    rb.SharedProps.AppearancesLarge.Appearance.ForeColor = b.ForeColor
                    rb.SharedProps.AppearancesSmall.Appearance.ForeColor = b.ForeColor
                End If
            End If
            If TypeOf tool Is PopupMenu Then
                Dim t = CType(tool, PopupMenu)
                Dim rpopup As Infragistics.Win.UltraWinToolbars.PopupMenuTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.PopupMenuTool)
                ' The popup's children are rebuilt on each update: each child is refreshed if
                ' known, created if not, and then listed again in description order.
                rpopup.Tools.Clear()
                rpopup.DropDownArrowStyle = t.Style
                rpopup.Checked = t.Checked
                For Each i As Tool In CType(tool, PopupMenu).Tools
                    If _ToolbarsManager.Tools.Exists(i.Key) Then
                        UpdateTool(i)
                    Else
                        AddTool(i)
                    End If
                    rpopup.Tools.AddTool(i.Key).InstanceProps.PreferredSizeOnRibbon = i.Size
                Next
            End If
            If TypeOf tool Is OptionButton Then
                Dim t As Infragistics.Win.UltraWinToolbars.StateButtonTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.StateButtonTool)
                t.Checked = CType(tool, OptionButton).Checked
            End If
            If TypeOf tool Is StateButton Then
                Dim t As Infragistics.Win.UltraWinToolbars.StateButtonTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.StateButtonTool)
                t.Checked = CType(tool, StateButton).Checked
            End If
            If TypeOf tool Is PopupColorPicker Then
                Dim t As Infragistics.Win.UltraWinToolbars.PopupColorPickerTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.PopupColorPickerTool)
                t.SelectedColor = CType(tool, PopupColorPicker).SelectedColor
            End If
            If TypeOf tool Is PopupGallery Then
                Dim t As Infragistics.Win.UltraWinToolbars.PopupGalleryTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.PopupGalleryTool)
                Dim g As PopupGallery = CType(tool, PopupGallery)
                ' Items are rebuilt from scratch. The selection uses Is, so it needs the very same
                ' object as g.Value; equal values that are separate objects never match.
                t.Items.Clear()
                For Each galleryItem As PopupGallery.GalleryItem In g.Items
                    Dim g_ As GalleryToolItem = New GalleryToolItem(galleryItem.Key)
                    g_.Settings.Appearance.Image = galleryItem.Image
                    g_.Title = galleryItem.Title
                    g_.Description = galleryItem.Description
                    g_.ToolTipTitle = galleryItem.TooltipTitle
                    g_.ToolTipText = galleryItem.TootltipText
                    g_.Tag = galleryItem.Tag
                    t.Items.Add(g_)
                    If galleryItem.Tag Is g.Value Then t.SelectedItem = g_
                Next
            End If
            If TypeOf tool Is Combobox Then
                Dim t As Infragistics.Win.UltraWinToolbars.ComboBoxTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.ComboBoxTool)
                Dim cb As Combobox = CType(tool, Combobox)
                ' Items are rebuilt, then the value is set and the tool is deactivated.
                t.ValueList.ValueListItems.Clear()
                With t.ValueList.ValueListItems
                    For Each item As ComboboxItem In cb.Items
                        Dim vi As New Infragistics.Win.ValueListItem(item.Value, item.Caption)
                        vi.Appearance.Image = item.Image
                        If item.BackColor <> Nothing Then vi.Appearance.BackColor = item.BackColor
                        If item.ForeColor <> Nothing Then vi.Appearance.ForeColor = item.ForeColor
                        .Add(vi)
                    Next
                End With
                t.Value = cb.Value
                t.IsActiveTool = False
            End If
            If TypeOf tool Is NumericUpDown Then
                Dim n As NumericUpDown = CType(tool, NumericUpDown)
                Dim t As Infragistics.Win.UltraWinToolbars.ControlContainerTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.ControlContainerTool)
                CType(t.Control, NumericTool).Max = CType(tool, NumericUpDown).Max
                CType(t.Control, NumericTool).Min = CType(tool, NumericUpDown).Min
                CType(t.Control, NumericTool).Value = n.Value
                CType(t.Control, NumericTool).Enabled = tool.Enabled
            End If
            If TypeOf tool Is TextBox Then
                Dim tb As TextBox = CType(tool, TextBox)
                Dim t As Infragistics.Win.UltraWinToolbars.ControlContainerTool = CType(RibbonTool, Infragistics.Win.UltraWinToolbars.ControlContainerTool)
                CType(t.Control, TextTool).TextValue = tb.Text
                CType(t.Control, TextTool).Enabled = tool.Enabled
                ' A text box placed in a button group shows no shared caption.
                If tb.ButtonGroup <> "" Then t.SharedProps.Caption = ""
            End If
        Finally
            ' Cleared in the Finally, so an exception in a cast above cannot leave the handlers
            ' muted.
            _ChangeByCode = False
        End Try
    End Sub

    ''' <summary>
    ''' Item1 is the text shown and Item2 the stored value, so ("Red", 1) shows "Red" and stores 1;
    ''' selecteditem is then assigned as the combo's value.
    ''' </summary>
    Private Sub UpdateComboTool(ByVal infraCombo As ComboBoxTool, ByVal items As IEnumerable(Of System.Tuple(Of String, Object)), ByVal selecteditem As Object)
        infraCombo.ValueList.ValueListItems.Clear()
        With infraCombo.ValueList.ValueListItems
            For Each item As System.Tuple(Of String, Object) In items
                Dim vi As New Infragistics.Win.ValueListItem(item.Item2, item.Item1)
                .Add(vi)
            Next
        End With
        infraCombo.Value = selecteditem
        infraCombo.IsActiveTool = False
    End Sub

    ''' <summary>
    ''' Rebuilds the recent-projects list: paths starting with "\\" and files that do not exist are
    ''' skipped, and each remaining path becomes an item keyed "openproject1", "openproject2" and so
    ''' on, in list order.
    ''' </summary>
    Public Sub UpdateRecentProjects(ByVal RecentProjects As List(Of String))
        Dim rp As ListTool = CType(_ToolbarsManager.Tools("RecentProjects"), ListTool)
        rp.DisplayCheckmark = False
        rp.ListToolItems.Clear()
        Dim filestodisplay As List(Of FileInfo) = New List(Of FileInfo)
        For Each project As String In RecentProjects
            If project.StartsWith("\\") Then
                ' Server files are not listed
            Else
                ' Local file
                If File.Exists(project) Then
                    Dim fi As FileInfo = New FileInfo(project)
                    filestodisplay.Add(fi)
                End If
            End If
        Next
        Dim n As Integer = 1
        For Each projectFile In filestodisplay
            Dim t As ListToolItem = rp.ListToolItems.Add("openproject" & n, projectFile.FullName)
            n += 1
            ' n is 21 right after the twentieth item is added, so the list holds at most 20
            ' entries.
            If n > 20 Then Exit For
        Next

    End Sub

    ''' <summary>
    ''' Returns the first group with this key across all tabs, or Nothing.
    ''' </summary>
    Private Function GetGroup(ByVal key As String) As Infragistics.Win.UltraWinToolbars.RibbonGroup
        For Each tab As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
            For Each group As Infragistics.Win.UltraWinToolbars.RibbonGroup In tab.Groups
                If group.Key = key Then Return group
            Next
        Next
        Return Nothing
    End Function

    Public Function Tools() As List(Of String)
        Dim l As List(Of String) = New List(Of String)
        For Each t As Infragistics.Win.UltraWinToolbars.ToolBase In _ToolbarsManager.Tools
            l.Add(t.Key)
        Next
        Return l
    End Function

    Public Function RibbonTabKeys() As List(Of String)
        Dim ret As List(Of String) = New List(Of String)
        For Each tb As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
            ret.Add(tb.Key)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Unlike GetGroup, Single throws when no group, or more than one across all tabs, has this
    ''' key.
    ''' </summary>
    Public Function GetRibbonGroup(ByVal groupKey As String) As Infragistics.Win.UltraWinToolbars.RibbonGroup
        Dim l As List(Of Infragistics.Win.UltraWinToolbars.RibbonTab) = _ToolbarsManager.Ribbon.Tabs.Cast(Of Infragistics.Win.UltraWinToolbars.RibbonTab).ToList
        Dim queryAllGroups = l.SelectMany(Function(t) t.Groups.Cast(Of Infragistics.Win.UltraWinToolbars.RibbonGroup))

        Dim l2 As List(Of Infragistics.Win.UltraWinToolbars.RibbonGroup) = queryAllGroups.ToList
        Dim ret = l2.Single(Function(g) g.Key = groupKey)
        Return ret
    End Function

    ''' <summary>
    ''' Nests tabs, groups and tools by indentation, each shown as "caption (key)".
    ''' </summary>
    Public Function GetRibbonContents() As String
        ' Note: only to be used for debugging in VisualStudio immediate window
        Dim sb As StringBuilder = New StringBuilder
        sb.AppendLine("Ribbon")
        For Each tab As Infragistics.Win.UltraWinToolbars.RibbonTab In _ToolbarsManager.Ribbon.Tabs
            sb.AppendLine($"   {tab.Caption} ({tab.Key})")
            For Each group As Infragistics.Win.UltraWinToolbars.RibbonGroup In tab.Groups
                sb.AppendLine($"      {group.Caption} ({group.Key})")
                For Each t As Infragistics.Win.UltraWinToolbars.ToolBase In group.Tools
                    sb.AppendLine($"         {t.SharedProps.Caption} ({t.Key})")
                Next
            Next
        Next
        Return sb.ToString
    End Function

    ''' <summary>
    ''' Creates the library tool that matches the description's kind, copies the common properties,
    ''' registers it in the manager, and then registers any children. The Tool must be one of the
    ''' kinds below; for any other kind t stays Nothing and the shared-property lines fail.
    ''' </summary>
    Private Function AddTool(ByVal Tool As Tool) As ToolBase
        Dim t As ToolBase = Nothing
        If TypeOf Tool Is Button Then
            t = New ButtonTool(Tool.Key)
            Dim b As Button = CType(Tool, Button)
            ' The button image goes to both sizes; IconSmall and IconLarge, copied further down,
            ' replace it when they are set.
            If b.Image IsNot Nothing Then
                t.SharedProps.AppearancesSmall.Appearance.Image = b.Image
                t.SharedProps.AppearancesLarge.Appearance.Image = b.Image
            End If
            If b.BackColor <> Nothing Then
                t.SharedProps.AppearancesLarge.Appearance.BackColor = b.BackColor
                t.SharedProps.AppearancesSmall.Appearance.BackColor = b.BackColor
            End If
            If b.ForeColor <> Nothing Then
                t.SharedProps.AppearancesLarge.Appearance.ForeColor = b.ForeColor
                t.SharedProps.AppearancesSmall.Appearance.ForeColor = b.ForeColor
            End If
        ElseIf TypeOf Tool Is OptionButton Then
            t = New StateButtonTool(Tool.Key)
            CType(t, StateButtonTool).Checked = CType(Tool, OptionButton).Checked
        ElseIf TypeOf Tool Is Label Then
            t = New LabelTool(Tool.Key)
        ElseIf TypeOf Tool Is StateButton Then
            t = New StateButtonTool(Tool.Key)
            CType(t, StateButtonTool).Checked = CType(Tool, StateButton).Checked
        ElseIf TypeOf Tool Is PopupColorPicker Then
            t = New PopupColorPickerTool(Tool.Key)
            CType(t, PopupColorPickerTool).SelectedColor = CType(Tool, PopupColorPicker).SelectedColor
        ElseIf TypeOf Tool Is FontList Then
            t = New FontListTool(Tool.Key)
        ElseIf TypeOf Tool Is NumericUpDown Then
            t = New ControlContainerTool(Tool.Key)
            Dim n As NumericUpDown = CType(Tool, NumericUpDown)
            ' Numeric and text tools are control containers hosting a custom control, whose change
            ' events are wired to the handlers below.
            Dim nt = New NumericTool(Tool.Key, n.Caption, n.Value, n.Width, n.Min, n.Max, n.DecimalPlaces, n.Increment, n.IconSmall)
            AddHandler nt.ValueChanged, AddressOf NumericToolValueChangedHandler

            Dim s As String = Tool.Tooltip
            ' The tooltip falls back to the caption; when both are blank, no tooltip is set on any
            ' of the three parts.
            If s.Trim = "" Then s = Tool.Caption
            If s.Trim <> "" Then
                _tooltipControl.SetToolTip(nt.num, s)
                _tooltipControl.SetToolTip(nt.lbl, s)
                _tooltipControl.SetToolTip(nt, s)
            End If
            t.Control = nt
            t.Control.Enabled = Tool.Enabled
        ElseIf TypeOf Tool Is TextBox Then
            t = New ControlContainerTool(Tool.Key)
            Dim n As TextBox = CType(Tool, TextBox)
            Dim nt = New TextTool(Tool.Key, n.Caption, n.Text, n.LabelWidth, n.TextWidth, n.IconSmall)
            AddHandler nt.TextChanged_, AddressOf TextToolTextChangedHandler
            t.Control = nt
            t.Control.Enabled = Tool.Enabled
        ElseIf TypeOf Tool Is PopupMenu Then
            Dim t2 As PopupMenuTool = New PopupMenuTool(Tool.Key)
            t2.DropDownArrowStyle = CType(Tool, PopupMenu).Style
            t2.Checked = CType(Tool, PopupMenu).Checked
            t = t2
        ElseIf TypeOf Tool Is Combobox Then
            Dim t2 As ComboBoxTool = New ComboBoxTool(Tool.Key)
            Dim cb As Combobox = CType(Tool, Combobox)
            t2.DropDownStyle = cb.Style
            t2.ValueList = New Infragistics.Win.ValueList
            With t2.ValueList.ValueListItems
                For Each item As ComboboxItem In cb.Items
                    Dim vi As New Infragistics.Win.ValueListItem(item.Value, item.Caption)
                    vi.Appearance.Image = item.Image
                    If item.BackColor <> Nothing Then vi.Appearance.BackColor = item.BackColor
                    If item.ForeColor <> Nothing Then vi.Appearance.ForeColor = item.ForeColor
                    .Add(vi)
                Next
            End With
            t2.SharedProps.Width = cb.Width
            ' Index 0 is selected first, and cb.Value then replaces that selection.
            If t2.ValueList.ValueListItems.Count > 0 Then t2.SelectedIndex = 0
            t2.Value = cb.Value
            t = t2
        ElseIf TypeOf Tool Is PopupGallery Then

            Dim pg As PopupGallery = CType(Tool, PopupGallery)
            Dim gt As PopupGalleryTool = New PopupGalleryTool(Tool.Key)
            gt.ItemStyle = Infragistics.Win.UltraWinToolbars.ItemStyle.Text
            gt.ShowPreviewInRibbon = pg.ShowPerview
            gt.MaxPreviewColumns = pg.PreviewColumns
            gt.PreferredDropDownColumns = pg.DropDownColumns
            t = gt

        End If


        t.SharedProps.Tag = Tool.Tag

        ' Hosted numeric and text controls show their own caption, so the shared caption is left
        ' unset for them.
        If Not (TypeOf Tool Is NumericUpDown Or TypeOf Tool Is TextBox) Then t.SharedProps.Caption = Tool.Caption
        t.SharedProps.ToolTipText = Tool.Tooltip
        If Tool.IconSmall IsNot Nothing Then t.SharedProps.AppearancesSmall.Appearance.Image = Tool.IconSmall
        If Tool.IconLarge IsNot Nothing Then t.SharedProps.AppearancesLarge.Appearance.Image = Tool.IconLarge
        t.SharedProps.Enabled = Tool.Enabled
        t.SharedProps.Visible = Tool.Visible

        ' The parent is registered before its children; each child is registered by the recursive
        ' call before its key is added to the parent's list.
        _ToolbarsManager.Tools.Add(t)

        If TypeOf Tool Is PopupMenu Then
            For Each child As Tool In CType(Tool, PopupMenu).Tools
                AddTool(child)
                CType(t, PopupMenuTool).Tools.AddTool(child.Key).InstanceProps.PreferredSizeOnRibbon = child.Size
            Next
        End If
        If TypeOf Tool Is PopupGallery Then
            Dim t2 As PopupGalleryTool = CType(t, PopupGalleryTool)
            Using en As IEnumerator(Of PopupGallery.GalleryItem) = CType(Tool, PopupGallery).Items.GetEnumerator
                While en.MoveNext
                    Dim galleryItem As PopupGallery.GalleryItem = en.Current
                    Dim g As GalleryToolItem = New GalleryToolItem(galleryItem.Key)
                    g.Settings.Appearance.Image = galleryItem.Image
                    g.Title = galleryItem.Title
                    g.Description = galleryItem.Description
                    g.ToolTipTitle = galleryItem.TooltipTitle
                    g.ToolTipText = galleryItem.TootltipText
                    g.Tag = galleryItem.Tag
                    t2.Items.Add(g)
                End While
            End Using
            Using en As IEnumerator(Of Tool) = CType(Tool, PopupGallery).Tools.GetEnumerator
                While en.MoveNext
                    Dim child As Tool = en.Current
                    AddTool(child)
                    t2.Tools.AddTool(child.Key).InstanceProps.PreferredSizeOnRibbon = child.Size
                End While
            End Using
        End If
        If TypeOf Tool Is OptionButton Then
            Dim o As OptionButton = CType(Tool, OptionButton)
            ' The option set is created the first time its group name is met, and each option
            ' button then joins it by key, which ToolClick relies on to report the whole set.
            If Not _ToolbarsManager.OptionSets.Exists(o.OptionGroup) Then _ToolbarsManager.OptionSets.Add(False, o.OptionGroup)
            _ToolbarsManager.OptionSets(_ToolbarsManager.OptionSets.IndexOf(o.OptionGroup)).Tools.AddTool(o.Key)
        End If
        Return t
    End Function

    ''' <summary>
    ''' Ignores changes made by UpdateTool; otherwise it reports the control's current Value rather
    ''' than the event argument.
    ''' </summary>
    Private Sub NumericToolValueChangedHandler(ByVal sender As Object, ByVal e As Decimal)
        If _ChangeByCode Then Exit Sub
        Dim t As NumericTool = CType(sender, NumericTool)
        RaiseEvent ToolStateChanged(t.Key, New NumericValueChangedEventArgs(t, t.Value))
    End Sub

    ''' <summary>
    ''' Same pattern as the numeric handler, reporting TextValue.
    ''' </summary>
    Private Sub TextToolTextChangedHandler(ByVal sender As Object, ByVal e As String)
        If _ChangeByCode Then Exit Sub
        Dim t As TextTool = CType(sender, TextTool)
        RaiseEvent ToolStateChanged(t.Key, New TextValueChangedEventArgs(t, t.TextValue))
    End Sub


    ''' <summary>
    ''' True only around Tabs.Insert in UpdateRibbon.
    ''' </summary>
    Dim addingTab As Boolean = False
    Private Sub _ToolbarsManager_AfterRibbonTabSelected(ByVal sender As Object, ByVal e As RibbonTabEventArgs) Handles _ToolbarsManager.AfterRibbonTabSelected
        If e.Tab Is Nothing Then Exit Sub
        If addingTab Then Exit Sub
        ' Reports the tab key with its Tag as text, which holds the panel key set by
        ' UpdateRibbonTab.
        RaiseEvent RibbonTabSelected(e.Tab.Key, e.Tab.Tag?.ToString)
    End Sub

    ''' <summary>
    ''' Key of the most recently activated tool; Nothing before any activation and an empty string
    ''' after a deactivation.
    ''' </summary>
    Dim _ActiveTool As String
    Private Sub _ToolbarsManager_AfterToolActivate(ByVal sender As Object, ByVal e As ToolEventArgs) Handles _ToolbarsManager.AfterToolActivate
        _ActiveTool = e.Tool.Key
    End Sub

    Private Sub _ToolbarsManager_AfterToolDeactivate(ByVal sender As Object, ByVal e As ToolEventArgs) Handles _ToolbarsManager.AfterToolDeactivate
        _ActiveTool = ""
    End Sub

    ''' <summary>
    ''' True only when the active tool is a control container hosting a TextTool or NumericTool;
    ''' after a deactivation the empty key fails the Exists check.
    ''' </summary>
    Public ReadOnly Property InEdit() As Boolean
        Get
            If _ActiveTool Is Nothing Then Return False
            If _ToolbarsManager.Tools.Exists(_ActiveTool) Then
                Dim t As ToolBase = _ToolbarsManager.Tools(_ActiveTool)
                If TypeOf t Is ControlContainerTool AndAlso t.Control IsNot Nothing AndAlso (TypeOf t.Control Is TextTool OrElse TypeOf t.Control Is NumericTool) Then
                    Return True
                End If
            End If
            Return False
        End Get
    End Property

    Public ReadOnly Property ActiveTool() As String
        Get
            Return _ActiveTool
        End Get
    End Property

    Private Sub _ToolbarsManager_BeforeRibbonTabSelected(ByVal sender As Object, ByVal e As BeforeRibbonTabSelectedEventArgs) Handles _ToolbarsManager.BeforeRibbonTabSelected
        If e.Tab Is Nothing Then Exit Sub
        ' Not guarded by addingTab or _ChangeByCode, so tab changes made by code are offered for
        ' cancelling too.
        RaiseEvent RibbonTabChanging(e.Tab.Key, e.Cancel)
    End Sub

    Private Sub _ToolbarsManager_GalleryToolItemClick(ByVal sender As System.Object, ByVal e As GalleryToolItemEventArgs) Handles _ToolbarsManager.GalleryToolItemClick
        If _ChangeByCode Then Exit Sub
        ' Reports the clicked item's Tag as the gallery's new value.
        RaiseEvent ToolStateChanged(e.GalleryTool.Key, New GaleryToolChangedEventArgs(e.GalleryTool, e.Item.Tag))
    End Sub
    Private Sub _ToolbarsManager_ToolClick(ByVal sender As Object, ByVal e As ToolClickEventArgs) Handles _ToolbarsManager.ToolClick
        ' The ListTool case must be tested first; ToolClick's arg is then the clicked item's text.
        If TypeOf (e.Tool) Is ListTool Then
            ' have to do this first as this line of this test does not work for this sort of subtype:  TypeOf (e.Tool) Is ToolBase
            ' These tools are dynamically created -- new list items are added when tools are added or removed from Recent Files
            ' A click on a list tool menu item is handled like a ToolClick.
            If _ChangeByCode Then Exit Sub
            RaiseEvent ToolClick(e.Tool.Key, e.ListToolItem.Text)
        ElseIf TypeOf (e.Tool) Is StateButtonTool Then
            If _ChangeByCode Then Exit Sub
            Dim t As StateButtonTool = CType(e.Tool, StateButtonTool)
            ' A state button that belongs to an option set is reported with the keys of every tool
            ' in that set; a button with no set is reported as a plain state change.
            If t.OptionSetKey.Trim <> "" AndAlso t.OptionSet IsNot Nothing Then
                Dim options As List(Of String) = New List(Of String)
                For Each option1 As ToolBase In t.OptionSet.Tools
                    options.Add(option1.Key)
                Next
                RaiseEvent ToolStateChanged(e.Tool.Key, New OptionButtonChangedEventArgs(e.Tool, t.Checked, options))
            Else
                RaiseEvent ToolStateChanged(e.Tool.Key, New StateButtonChangedEventArgs(e.Tool, t.Checked))
            End If
        ElseIf TypeOf (e.Tool) Is PopupMenuTool Then
            If _ChangeByCode Then Exit Sub
            Dim pmt As PopupMenuTool = CType(e.Tool, PopupMenuTool)
            ' A segmented state-button popup reports its checked state; any other popup style is
            ' reported as a click.
            If pmt.DropDownArrowStyle = Infragistics.Win.UltraWinToolbars.DropDownArrowStyle.SegmentedStateButton Then
                RaiseEvent ToolStateChanged(e.Tool.Key, New StateButtonChangedEventArgs(e.Tool, pmt.Checked))
            Else
                RaiseEvent ToolClick(e.Tool.Key, e.Tool)
            End If
        ElseIf TypeOf (e.Tool) Is ComboBoxTool Then
            If _ChangeByCode Then Exit Sub
            RaiseEvent ToolStateChanged(e.Tool.Key, New ComboboxChangedEventArgs(e.Tool, CType(e.Tool, ComboBoxTool).Value))
        Else
            ' Plain clicks are raised even while _ChangeByCode is set.
            RaiseEvent ToolClick(e.Tool.Key, e.Tool)
        End If
    End Sub

    Private Sub _ToolbarsManager_ToolValueChanged(ByVal sender As Object, ByVal e As ToolEventArgs) Handles _ToolbarsManager.ToolValueChanged
        If _ChangeByCode Then Exit Sub

        ' Only combo and colour-picker value changes are reported; other tools changing value
        ' raise nothing here.
        If TypeOf (e.Tool) Is ComboBoxTool Then
            Dim t As ComboBoxTool = CType(e.Tool, ComboBoxTool)
            RaiseEvent ToolStateChanged(t.Key, New ComboboxChangedEventArgs(e.Tool, t.Value))
        ElseIf TypeOf (e.Tool) Is PopupColorPickerTool Then
            Dim t As PopupColorPickerTool = CType(e.Tool, PopupColorPickerTool)
            RaiseEvent ToolStateChanged(t.Key, New ColorPickerChangedEventArgs(e.Tool, t.SelectedColor))
        End If
    End Sub

    ''' <summary>
    ''' Does nothing outside unit tests; otherwise it raises the event a gallery click would raise,
    ''' and needs the gallery's SelectedItem to be set.
    ''' </summary>
    Public Sub SimulateGalleryValueChanged(ByVal gallery As PopupGalleryTool)
        If Not UnitTestsUtil.InUnitTests Then Exit Sub
        RaiseEvent ToolStateChanged(gallery.Key, New GaleryToolChangedEventArgs(gallery, gallery.SelectedItem.Tag))
    End Sub

End Class
