' Hosts an editor for a building model: a 2D floor-plan editor, an optional 3D viewer, a project
' tree and a property grid, all laid out in split containers. The constructor prepares the
' building, the localized strings and the property grid. The Load handler then creates the editors
' and subscribes to their events, and this class passes their data changes, generic events and
' toolset updates up to the host through its own events. Command strings that reach Action are
' handled here first (views, toggles, printing, export) and are then forwarded to the extra tools,
' the 2D editor or the 3D viewer, whichever lists them. Layout state is kept in the building's
' ViewSettings, and changing it raises DataChanged. The final region drives the 2D editor and
' inspects sketches from unit tests.
Imports System.Windows.Forms
Imports VelmeMex.Localization
Imports VelmeMex.Units
Imports VelmeMex.Units.Functions
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.PrimaryObjects
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Actions
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Render
Imports vdControls
Imports VelmeMex.Drawings.Printing
Imports System.IO
Imports VelmeMex.Applications.WindowsForms.Printing
Imports VelmeMex.Math
Imports VelmeMex.Reflection
Imports System.ComponentModel
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.TSystem
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.Tests
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Applications.WindowsForms.Drawings
Imports VectorDraw.Professional.vdCollections.vdEntities
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Debugging
Imports Point = VelmeMex.Geometry.Point
Imports IPanelWithVdraw = VelmeMex.Architectural.Tests.IPanelWithVdraw
Imports Abbreviations = VelmeMex.Tests.Abbreviations

Namespace UI
''' <summary>
''' Implements the host-facing interfaces so that the host can send keystrokes, commands, help
''' lookups, size persistence, consistency checks and test calls to this one panel, which splits
''' them between the 2D and 3D editors.
''' </summary>
Public Class pnlBuildingModel
    Implements IReceivesActions, IHasToolSet, IDataChanger, IHasHelp, IRaisesGenericEvent, ISavesItsSize, IHasChecksForInconsistencies, IPanelWithVdraw

    ''' <summary>
    ''' The model being edited; SetBuilding can replace it, and its ViewSettings hold the tree,
    ''' grid, thumbnail, splitter and view-type state that the toggles below read and write.
    ''' </summary>
    Private _Building As Building
    Private _Units As Units
    ''' <summary>
    ''' Set at the end of pnlBuildingModel_Load so the editors are built once, even when the
    ''' constructor has already called the Load handler directly under unit tests.
    ''' </summary>
    Private _Initialized As Boolean = False
    Private _Editor2D As Editor2D
    ''' <summary>
    ''' Stays Nothing when ToolProperties.Show3D is False, which is why 3D calls in this class are
    ''' guarded with IsNot Nothing or the ?. operator.
    ''' </summary>
    Private _Viewer3D As Viewer3D
    ''' <summary>
    ''' Shared editing tools. The constructor and Load hand them the status label, project tree, VD
    ''' controls and tooltip, and they are the first command set that Action checks when forwarding.
    ''' </summary>
    Private _ExtraTools As IEditingTools
    ''' <summary>
    ''' Passed to FullScreener when the panel goes full screen.
    ''' </summary>
    Private _ContainerPanel As Panel
    Private WithEvents _xPGrid As XPropertyGrid
    ''' <summary>
    ''' While True, SplitTreeVD_PropertyThumb_SplitterMoved does nothing, so splitter positions set
    ''' by code are not saved back into ViewSettings.
    ''' </summary>
    Private _ChangeByCode As Boolean
    ''' <summary>
    ''' Backing field for PlacedIntoContainer; until it is True, user splitter moves are not saved.
    ''' </summary>
    Private _PlacedIntoContainer As Boolean

    Private _Tooltip As Tooltip
    Private _Strings As LocalizedStrings
    Private _DrawingFormStrings As LocalizedStrings

    ''' <summary>
    ''' Assigned by SendToFileOrPrinter for the length of one preview dialog, and read by
    ''' OpenEmbeddedFilesManager, Print, SaveTo and the two settings-saving handlers that run during
    ''' or right after that dialog.
    ''' </summary>
    Private _PrintPreviewForm As frmPrintPreview

    ''' <summary>
    ''' Periodic timer that sends "vdgc" to the drawing controls when the VdrawGarbageCollector
    ''' model setting is on; it is configured and started at the end of the constructor.
    ''' </summary>
    Dim vdrawGarbageCollectionTimer As New Timer

    Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler Implements IHasToolSet.FocusRibbonTab
    Event GetTool As IHasToolSet.GetToolEventHandler Implements IHasToolSet.GetTool
    Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler Implements IHasToolSet.UpdateVisualisedToolset
    Event DataChanged(c As Command, sender As Object) Implements IDataChanger.DataChanged
    ''' <summary>
    ''' arg is ByRef so that a host handler can answer a query such as "GetProjectName" or
    ''' "GetProjectDrawings" by assigning to it; the raiser then reads the value back from its own
    ''' variable.
    ''' </summary>
    Event GenericEvent(sender As Object, cmd As String, ByRef arg As Object) Implements IRaisesGenericEvent.GenericEvent
    Event DeleteRibbonGroupTools As IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements IHasToolSet.DeleteRibbonGroupTools

    ''' <summary>
    ''' Builds everything except the editors. Editor2D and Viewer3D are created in
    ''' pnlBuildingModel_Load, so members that touch _Editor2D must not run before Load has.
    ''' </summary>
    Public Sub New(building As Building, units As Units, containerPanel As Panel, extraTools As IEditingTools)
        MyBase.New
        Logger.Log("pnlBuildingModel constructor start", "Architectural")
        ' While _ChangeByCode is True, SplitTreeVD_PropertyThumb_SplitterMoved ignores splitter moves, so
        ' layout during construction is not written into ViewSettings.SplitterDistance.
        _ChangeByCode = True
        InitializeComponent()
        Fonts.SetFont(Me, True)
        _ExtraTools = extraTools
        _ExtraTools.StatusLabel = StatusLabel
        _ExtraTools.ProjectTree = ProjectTree
        ' Generic events raised by the extra tools go to the one-argument GenericEventHandler
        ' overload, and ResketchElements goes to Resketch, so tools can ask this panel to redraw
        ' elements in both views.
        AddHandler _ExtraTools.Generic, AddressOf GenericEventHandler
        AddHandler _ExtraTools.ResketchElements, AddressOf Resketch

        _Building = building
        ' The same FixErrors-then-InitializeGeometry sequence runs in SetBuilding, so both entry
        ' points prepare a building the same way before any sketching.
        _Building.FixErrors()
        _Building.InitializeGeometry(extraTools.ElementsWithUpdateGeometryPriority)

        _Units = units
        _ContainerPanel = containerPanel
        ' Resource names are built from the current language code, for example
        ' "Architectural\pnlBuildingModel_" followed by that code.
        _Strings = New LocalizedStrings(String.Format("Architectural\pnlBuildingModel_{0}", Applications.Application.Current.Language))
        _DrawingFormStrings = New LocalizedStrings(String.Format("Printing\DrawingForms_{0}", Applications.Application.Current.Language))
        aPoint.LoadResourceStrings(Applications.Application.Current.Language)
        Sketcher2D.LoadResourceStrings(Applications.Application.Current.Language)

        ' The grid is created before the editors because the Editor2D constructor in
        ' pnlBuildingModel_Load receives it; afterwards the 2D editor fills it for both views (see
        ' UpdatePropertyGridHandler).
        _xPGrid = New XPropertyGrid(Applications.Application.Current.Language, Nothing, True, False)

        _xPGrid.Control.Dock = DockStyle.Fill
        DirectCast(_xPGrid.Control, PropertiesGrid).PinButtonVisible = True
        ' The pin button starts in the saved visibility state; XPGrid_ToolClick writes it back to
        ' ViewSettings when the user toggles it.
        DirectCast(_xPGrid.Control, PropertiesGrid).PinButtonChecked = _Building.ViewSettings.PropertyGridVisible
        AddHandler _xPGrid.ToolClick, AddressOf XPGrid_ToolClick
        SplitThumb_Property.Panel2.Controls.Add(_xPGrid.Control)

        ' The tree pane is collapsed when the saved ViewTree setting is False; the
        ' "toggletreeview" commands flip both together.
        SplitTree_BigVD.Panel1Collapsed = Not _Building.ViewSettings.ViewTree
        _ExtraTools.UpdateProjectTree()
        Global.VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(ProjectTree)
        ProjectTree.ShowLines = True

        ' The checkbox caption is looked up using the control's own Name as the resource key.
        checkSelectElementsInLayout.Text = _Strings.LocalizedString(checkSelectElementsInLayout.Name)
        ' A change of units in the building makes both views redraw and resave their view state
        ' (ResketchAfterUnitsChanged).
        AddHandler _Building.ResketchAfterUnitsChanged, AddressOf ResketchAfterUnitsChanged

        _ChangeByCode = False

        ' 10000 ms, so the check runs every 10 seconds.
        vdrawGarbageCollectionTimer.Interval = 10000
        vdrawGarbageCollectionTimer.Enabled = True
        vdrawGarbageCollectionTimer.Start()

        ' Any exception from the tick is caught and ignored, including one raised when _Editor2D
        ' is still Nothing because Load has not run yet, so the timer never interrupts the UI.
        AddHandler vdrawGarbageCollectionTimer.Tick, Sub()
                                                         Try
                                                             If ModelSettings.Instance.VdrawGarbageCollector Then
                                                                 _Editor2D.Action("vdgc", Nothing)

                                                                 If _Viewer3D IsNot Nothing Then
                                                                     _Viewer3D.Action("vdgc", Nothing)
                                                                 End If
                                                             End If
                                                         Catch ex As Exception

                                                         End Try
                                                     End Sub

        ' Under unit tests the Load handler is called directly, so the editors exist as soon as
        ' the constructor returns; _Initialized stops a later Load event from building them again.
        If UnitTestsUtil.InUnitTests Then pnlBuildingModel_Load(Me, Nothing)
        Logger.Log("pnlBuildingModel constructor end", "Architectural")
    End Sub

    ''' <summary>
    ''' Swaps in another building after Load. It prepares the building as the constructor does and
    ''' passes it to both editors, so both _Editor2D and _Viewer3D must already exist.
    ''' </summary>
    Public Sub SetBuilding(building As Building)
        _Building = building
        _Building.FixErrors()
        _Building.InitializeGeometry(ExtraTools.ElementsWithUpdateGeometryPriority)
        _Editor2D.SetBuilding(building)
        _Viewer3D.SetBuilding(building)
    End Sub

    ''' <summary>
    ''' Runs when the building's units change. The 3D view is resketched without a full rebuild and
    ''' its current center, size and world-to-view matrix are saved into ViewSettings, with the
    ''' center stored in the building's length unit. Then each floor is resketched and its 2D view
    ''' is reset to the floor's own stored ViewCenter and ViewSize.
    ''' </summary>
    Private Sub ResketchAfterUnitsChanged()
        If _Viewer3D IsNot Nothing Then
            _Viewer3D.SketchAll(False)
            _Building.ViewSettings.ViewCenter3D = New Point(_Viewer3D.Document.ActiveLayOut.ViewCenter, _Building.LengthUnit, -1)
            _Building.ViewSettings.ViewSize3D = _Viewer3D.Document.ActiveLayOut.ViewSize
            _Building.ViewSettings.View3DMatrix = _Viewer3D.Document.ActiveLayOut.World2ViewMatrix.ToString
            _Viewer3D.RedrawDocument()
        End If

        ' Every floor is handled, not only the active one, so hidden floors also show the new
        ' units when the user switches to them.
        For Each fs As FloorSketch In _Editor2D.FloorSketches
            fs.SketchAll()

            fs.Document.ActiveLayOut.ViewCenter = fs.Floor.ViewCenter.TogPoint
            fs.Document.ActiveLayOut.ViewSize = fs.Floor.ViewSize
            fs.RedrawDocument("Units changed")
        Next
    End Sub

    ''' <summary>
    ''' Shows a progress wait form for the whole resketch. With reCreateSketches True, the 2D sketch
    ''' list is rebuilt with one new FloorSketch per floor in Building.Floors order and no explicit
    ''' redraw is made. Otherwise the existing sketches are resketched and the active 2D document is
    ''' redrawn. The 3D view is fully resketched in both cases when it exists.
    ''' </summary>
    Private Sub ResketchAll(Optional reCreateSketches As Boolean = False)
        Dim frm As New Global.VelmeMex.WindowsForms.WaitForm(_Strings.LocalizedString("Resketching"), _Strings.LocalizedString("Resketching"), Global.VelmeMex.WindowsForms.WaitForm.WaitImages.progress)
        frm.Show()
        If _Viewer3D IsNot Nothing Then
            _Viewer3D.SketchAll(True)
        End If

        If reCreateSketches Then
            _Editor2D.FloorSketches.Clear()
            For Each floor As Floor In _Building.Floors
                Dim floorSketch = New FloorSketch(floor, _ExtraTools)
                _Editor2D.FloorSketches.Add(floorSketch)
            Next
        Else
            _Editor2D.FloorSketches.ForEach(Sub(fs)
                                                    fs.SketchAll()
                                                End Sub)
            RedrawDocument()
        End If
        frm.Close()
    End Sub

    ''' <summary>
    ''' Resketches the given elements in 2D, then in 3D, where they go as the third (modifies) list
    ''' with empty adds and deletes, matching the Adds, Deletes, Modifies order of
    ''' Update3DSkecthHandler.
    ''' </summary>
    Public Sub Resketch(elements As List(Of Element))
        _Editor2D.Resketch(elements)
        Dim EE As New List(Of Element)
        If _Viewer3D IsNot Nothing Then _Viewer3D.Resketch(EE, EE, elements)
    End Sub

    ''' <summary>
    ''' Handles the single-argument Generic event of the extra tools; arg is matched by its
    ''' lowercased ToString. Any unknown command is raised again as GenericEvent with the original
    ''' arg, but arg here is a ByVal parameter, so a value assigned by the host handler is not
    ''' returned to the extra tools.
    ''' </summary>
    Private Sub GenericEventHandler(ByVal arg As Object)
        Select Case arg.ToString.ToLowerInvariant
            ' All rooms of the active floor are sent as the modifies list, with the same empty
            ' list used for adds and deletes, to the active 2D floor sketch and to the 3D view.
            Case "redrawrooms"
                Dim rooms As New List(Of Element)
                Dim adds As New List(Of Element)
                For Each room As Element In _Building.ActiveFloor.GetAllRooms
                    adds.Add(room)
                Next
                _Editor2D.ActiveFloorSketch.Resketch(rooms, rooms, adds, True, True)
                _Viewer3D?.Resketch(rooms, rooms, adds)
            ' Only the 3D view is refreshed here, and only for elements whose Domain is not
            ' Architectural; for example, a building with 3 architectural and 2 other elements
            ' resketches those 2.
            Case "redrawextraelements3d"
                Dim noRooms As New List(Of Element)
                Dim modifies As New List(Of Element)
                For Each x As Element In _Building.Elements
                    If x.Domain <> Element.Domains.Architectural Then
                        noRooms.Add(x)
                    End If
                Next
                _Viewer3D?.Resketch(modifies, modifies, noRooms)
            ' A Nothing command tells the host that the project changed without adding an undo
            ' step.
            Case "projectchanged"
                RaiseEvent DataChanged(Nothing, Me)
            Case Else
                RaiseEvent GenericEvent(Me, arg.ToString, arg)
        End Select
    End Sub

    ''' <summary>
    ''' Creates the editors once, on the first Load or from the constructor under unit tests. The 2D
    ''' editor gets the big 2D panel, the floors panel and the shared property grid; its events and
    ''' those of the 3D viewer are routed to handlers below that pass them on. The panel always
    ''' starts in 2D: SetView(View2D) also overwrites ViewSettings.CurrentViewType. The tooltip is
    ''' made last because it attaches to the 2D control.
    ''' </summary>
    Private Sub pnlBuildingModel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If _Initialized Then Exit Sub
        Me.Show()
        _Editor2D = New Editor2D(_Building, pnlVD2DBig, StatusLabel, FloorsPanel, _ExtraTools, _xPGrid, Applications.Application.Current.Language, _Units)

        ' The extra tools need the 2D control to act on the drawing directly.
        _ExtraTools.VDControl = _Editor2D.VD
        AddHandler _Editor2D.GenericEvent, AddressOf GenericEventHandler
        AddHandler _Editor2D.UpdateVisualisedToolset, AddressOf UpdateVisualisedToolsetHandler
        AddHandler _Editor2D.DataChanged, AddressOf DataChangedHandler
        AddHandler _Editor2D.SetCursor, AddressOf SetCursorHandler
        ' These two events are how 2D edits reach the 3D view; both handlers do nothing when the
        ' viewer is absent.
        AddHandler _Editor2D.Update3DSketch, AddressOf Update3DSkecthHandler
        AddHandler _Editor2D.UpdateFloorPlans3D, AddressOf UpdateFloorPlan3D_Handler

        ' The 3D viewer is placed in the thumbnail pane; without it, that pane is collapsed and
        ' the 3D view is never available.
        If _ExtraTools.ToolProperties.Show3D Then
            _Viewer3D = New Viewer3D(_Building, SplitThumb_Property.Panel1, StatusLabel, _ExtraTools, Applications.Application.Current.Language)
            AddHandler _Viewer3D.GenericEvent, AddressOf GenericEventHandler
            AddHandler _Viewer3D.UpdateVisualisedToolset, AddressOf UpdateVisualisedToolsetHandler
            AddHandler _Viewer3D.UpdatePropertyGrid, AddressOf UpdatePropertyGridHandler
            AddHandler _Viewer3D.DataChanged, AddressOf DataChangedHandler
            _ExtraTools.VDControl3D = _Viewer3D.VD
        Else
            SplitThumb_Property.Panel1Collapsed = True
        End If
        SetView(ViewTypes.View2D)
        If _Viewer3D IsNot Nothing Then _Viewer3D.VD.Visible = True

        _Tooltip = New Tooltip(_Editor2D.VD, New System.Drawing.Point)
        _Editor2D.Tooltip = _Tooltip
        _ExtraTools.ToolTip = _Tooltip
        _Initialized = True
    End Sub

    ''' <summary>
    ''' Copies the rooms into a List(Of Element), because the viewer's Resketch takes element lists
    ''' and List(Of Room) does not convert to List(Of Element); the rooms go as the modifies list.
    ''' _Viewer3D must exist.
    ''' </summary>
    Private Sub ResketchRoomsHandler(Rooms As List(Of Room))
        Dim EE As New List(Of Element)
        For Each room As Room In Rooms
            EE.Add(room)
        Next
        _Viewer3D.Resketch(New List(Of Element), New List(Of Element), EE)
    End Sub

    ''' <summary>
    ''' Selection in the 3D view is shown in the single shared property grid, which the 2D editor
    ''' fills.
    ''' </summary>
    Private Sub UpdatePropertyGridHandler(ByVal Selection As List(Of Element))
        _Editor2D.UpdatePropertyGrid(Selection)
    End Sub

    Private Sub UpdateFloorPlan3D_Handler()
        If _Viewer3D Is Nothing Then Exit Sub
        _Viewer3D.UpdateFloorPlans(True)
    End Sub

    ''' <summary>
    ''' Forwards 2D changes to the 3D view in the same Adds, Deletes, Modifies order; it does
    ''' nothing when 3D is disabled.
    ''' </summary>
    Private Sub Update3DSkecthHandler(ByVal Adds As List(Of Element), ByVal Deletes As List(Of Element), ByVal Modifies As List(Of Element))
        If _Viewer3D Is Nothing Then Exit Sub
        _Viewer3D.Resketch(Adds, Deletes, Modifies)
    End Sub

    ''' <summary>
    ''' Cursor changes from the 2D editor are sent to the host as a "SetCursor" generic event
    ''' carrying the Cursor.
    ''' </summary>
    Private Sub SetCursorHandler(Cursor As Cursor)
        RaiseEvent GenericEvent(Me, "SetCursor", Cursor)
    End Sub

    ''' <summary>
    ''' Handles generic events from the 2D editor and 3D viewer, matching cmd case-insensitively.
    ''' Queries such as "getunits" and "getfloorplansfolder" are answered by assigning to the ByRef
    ''' arg, so the raiser gets the value. Unknown commands go to the host with the original sender
    ''' and the same ByRef arg, so a host's answer also flows back to the editor that asked.
    ''' </summary>
    Private Sub GenericEventHandler(sender As Object, cmd As String, ByRef arg As Object)
        Select Case cmd.ToLowerInvariant
            Case "getunits"
                arg = _Units
            Case "getfloorplansfolder"
                arg = _Building.DefaultValues.FloorPlansFolder
            Case "setfloorplansfolder"
                _Building.DefaultValues.FloorPlansFolder = arg.ToString
            Case "showpropertygrid"
                ' arg must convert with CBool; True shows the property-grid pane, False collapses
                ' it.
                SplitTreeVD_PropertyThumb.Panel2Collapsed = Not CBool(arg)
            Case "resketchall"
                ' A Nothing arg means a plain resketch, without recreating the 2D floor sketches.
                ResketchAll(If(arg IsNot Nothing, CBool(arg), False))
            Case "SelectAndFocusElementByName_2D".ToLowerInvariant, "SelectAndFocusElementByName_3D".ToLowerInvariant
                ' Sent through Action with the original cmd, since Action lowercases it itself and
                ' also records it.
                Action(cmd, Nothing)
            Case Else
                RaiseEvent GenericEvent(sender, cmd, arg)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the element list as a modal dialog. The 2D command passes the active floor as the
    ''' argument, and the 3D command passes Nothing. When the dialog reports a choice, the chosen
    ''' element can be selected in both views and zoomed to in 2D and/or 3D, as its flags request.
    ''' </summary>
    Private Sub SelectAndFocusElementByName(Optional argument As Object = Nothing)
        Dim frm As New frmElementsList(_Building, argument)
        AddHandler frm.ElementSelected, Sub(element, autoSelect, autoFocusIn2D, autoFocusIn3D)
                                            If autoSelect Then
                                                ' The element's floor is made active first, because
                                                ' SetSelected below works on the active floor's
                                                ' selection and the 2D zoom uses the active floor
                                                ' sketch.
                                                If Not _Building.ActiveFloor Is element.Floor Then _Building.ActiveFloor = element.Floor
                                                _Building.ActiveFloor.SetSelected({element}.ToList, SelectionModifier.ReplaceCurrentSelection, True)
                                                _Viewer3D?.SetSelected({element}.ToList)
                                            End If
                                            If autoFocusIn2D Then _Editor2D.ActiveFloorSketch.ZoomTo({element}.ToList)
                                            If autoFocusIn3D Then _Viewer3D.ZoomTo({element}.ToList)
                                        End Sub
        frm.ShowDialog()
    End Sub

    ''' <summary>
    ''' Only the "pinned" key is handled: the grid pane follows the pin state, the state is saved in
    ''' ViewSettings, and DataChanged with no command tells the host that the settings changed.
    ''' </summary>
    Public Sub XPGrid_ToolClick(sender As Object, ToolKey As String)
        Select Case ToolKey.ToLowerInvariant
            Case "pinned"
                Dim PropertyGridChecked As Boolean = DirectCast(_xPGrid.Control, PropertiesGrid).PinButtonChecked
                SplitTreeVD_PropertyThumb.Panel2Collapsed = Not PropertyGridChecked
                _Building.ViewSettings.PropertyGridVisible = PropertyGridChecked
                RaiseEvent DataChanged(Nothing, Me)
        End Select
    End Sub

    ''' <summary>
    ''' Returns the 3D viewer's toolset when the current view type is View3D, and the 2D editor's
    ''' toolset otherwise; "view2d" and "view3d" read this right after SetView to refresh the
    ''' ribbon.
    ''' </summary>
    ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            Dim Result As Toolset = _Editor2D.ToolSet
            If _Building.ViewSettings.CurrentViewType = ViewTypes.View3D Then Result = _Viewer3D.ToolSet
            Return Result
        End Get
    End Property

    ''' <summary>
    ''' Every tool key except "recordactions" is first run as a command through Action, so a ribbon
    ''' button such as "view3d" switches the view. Then both editors are told about the new tool
    ''' state.
    ''' </summary>
    Public Sub UpdateMyToolset(toolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        If toolKey.ToLowerInvariant <> "recordactions" Then Action(toolKey, Nothing)

        _Editor2D.UpdateMyToolset(toolKey, e)
        If _Viewer3D IsNot Nothing Then
            _Viewer3D.UpdateMyToolset(toolKey, e)
        End If
    End Sub

    Private Sub UpdateVisualisedToolsetHandler(ToolElement As Object, DeleteExisting As Boolean)
        RaiseEvent UpdateVisualisedToolset(ToolElement, DeleteExisting)
    End Sub

    ''' <summary>
    ''' Moves the two drawing controls between the big area and the thumbnail pane. Both are hidden
    ''' first, both containers are emptied fully (this also removes the 3D toolstrip), and both are
    ''' made visible again at the end. The view type is saved in ViewSettings before any move.
    ''' </summary>
    Private Sub SetView(ByVal View As ViewTypes)
        _Editor2D.VD.Visible = False
        If _Viewer3D IsNot Nothing Then _Viewer3D.VD.Visible = False

        _Building.ViewSettings.CurrentViewType = View

        Do While pnlVD2DBig.Controls.Count > 0
            pnlVD2DBig.Controls.RemoveAt(0)
        Loop

        Do While SplitThumb_Property.Panel1.Controls.Count > 0
            SplitThumb_Property.Panel1.Controls.RemoveAt(0)
        Loop

        Select Case View
            Case ViewTypes.View2D
                ' In 2D the 2D editor fills the big panel, and the 3D view with its toolstrip goes
                ' to the thumbnail pane, brought in front of the toolstrip.
                pnlVD2DBig.Controls.Add(_Editor2D.VD)
                If _Viewer3D IsNot Nothing Then
                    _Viewer3D.VD.Visible = True
                    SplitThumb_Property.Panel1.Controls.Add(_Viewer3D.VD)
                    SplitThumb_Property.Panel1.Controls.Add(_Viewer3D.Toolstrip)
                    _Viewer3D.VD.BringToFront()
                End If
                pnlVD2DBig.Visible = True
                StatusLabel.Visible = True
                pnl2DHorScroll.Visible = True
                FloorsPanel.Visible = True
                ' Full layout is turned off and only the scrollbar layout is turned on, so the big
                ' 2D view keeps scrollbars; the 3D branch turns both off because the 2D control is
                ' then a small thumbnail.
                _Editor2D.VD.SetLayoutStyle(vdFramedControl.LayoutStyle.Full, False)
                _Editor2D.VD.SetLayoutStyle(vdFramedControl.LayoutStyle.Scrollbar, True)
            Case ViewTypes.View3D
                ' In 3D the viewer goes straight into SplitTree_BigVD.Panel2, and the 2D-only
                ' panels (big 2D panel, status label, scrollbar panel, floors panel) are hidden.
                SplitTree_BigVD.Panel2.Controls.Add(_Viewer3D.VD)
                If _Viewer3D IsNot Nothing Then SplitThumb_Property.Panel1.Controls.Add(_Editor2D.VD)
                pnlVD2DBig.Visible = False
                StatusLabel.Visible = False
                pnl2DHorScroll.Visible = False
                FloorsPanel.Visible = False
                _Editor2D.VD.SetLayoutStyle(vdFramedControl.LayoutStyle.Full, False)
                _Editor2D.VD.SetLayoutStyle(vdFramedControl.LayoutStyle.Scrollbar, False)

        End Select
        ' Both controls return to the arrow cursor, so a tool cursor from the previous view does
        ' not carry over.
        _Editor2D.VD.BaseControl.SetCustomMousePointer(Cursors.Arrow)
        If _Viewer3D IsNot Nothing Then _Viewer3D.VD.SetCustomMousePointer(Cursors.Arrow)
        _Editor2D.VD.Visible = True
        If _Viewer3D IsNot Nothing Then _Viewer3D.VD.Visible = True
    End Sub

    Private Sub pnlBuildingModel_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If (_Building Is Nothing) Or (_Editor2D Is Nothing) Then Exit Sub
    End Sub

    ''' <summary>
    ''' Before an ArchElementCommand is passed to the host, an empty SelectedBeforeExecution is
    ''' filled with the active floor's current selection, so a relayed command always carries a
    ''' selection when one exists. A change to the north angle then triggers a full 3D resketch.
    ''' </summary>
    Private Sub DataChangedHandler(ByVal c As Command, sender As Object)
        If TypeOf c Is UndoCommands.ArchElementCommand Then
            If DirectCast(c, UndoCommands.ArchElementCommand).SelectedBeforeExecution.Count = 0 Then DirectCast(c, UndoCommands.ArchElementCommand).SelectedBeforeExecution.AddRange(_Building.ActiveFloor.Selection)
        End If
        RaiseEvent DataChanged(c, sender)

        If IsNorthAngleModification(c) Then _Viewer3D?.SketchAll(True)
    End Sub

    ''' <summary>
    ''' Looks only at the first change of the command. A command whose first change is
    ''' NorthAngle.Angle returns True; one where that change comes second, or that has no changes or
    ''' is Nothing, returns False.
    ''' </summary>
    Private Function IsNorthAngleModification(c As Command) As Boolean
        If c Is Nothing Then Return False
        If Not c.Changes.Any Then Return False
        Return TypeOf c.Changes.First.DataObject Is NorthAngle AndAlso c.Changes.First.PropertyName = NameOf(NorthAngle.Angle)
    End Function

    ''' <summary>
    ''' Arrow keys are dropped while the property grid has focus, so they move within the grid and
    ''' don't also move elements; every other key goes to the 2D editor and, when present, the 3D
    ''' viewer.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        Select Case KeyCode
            Case Keys.Right, Keys.Left, Keys.Up, Keys.Down
                If _xPGrid.Focused Then Exit Sub
        End Select
        _Editor2D.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
        If _Viewer3D IsNot Nothing Then _Viewer3D.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

    ''' <summary>
    ''' Every command is first passed to the 2D editor's action recording. The local Select then
    ''' handles it by its lowercased name. Cases that Return leave at once; the others fall through
    ''' to the forwarding step at the end. The result is False only when the roof-face dialog is
    ''' cancelled, and True otherwise.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action

        Dim Result As Boolean = True

        _Editor2D.ActionRecording(cmd, Nothing)

        Select Case cmd.ToLowerInvariant
            Case "SelectAndFocusElementByName_2D".ToLowerInvariant
                SelectAndFocusElementByName(_Building.ActiveFloor)
            Case "SelectAndFocusElementByName_3D".ToLowerInvariant
                SelectAndFocusElementByName()
            Case "ShowRoomGraph"
                _Editor2D.Action(cmd, Nothing)
            Case "sketchall3d"
                If _Viewer3D IsNot Nothing Then _Viewer3D.SketchAll(True)
            Case "modificationhistory"
                Dim frm As New frmEditModificationHistory(_Building.ActiveFloor.ModificationHistory, _Building.ActiveFloor.Name)
                frm.ShowDialog()
                RaiseEvent DataChanged(Nothing, Me)
                Return True
            Case "editrooffaces"
                ' The first selected element of the active floor must be a Roof, or DirectCast
                ' throws. The edited faces and the roof's current name are recorded as two
                ' UndoableChanges in one command, which is raised as DataChanged before forwarding
                ' continues.
                Dim roof = DirectCast(_Building.ActiveFloor.Selection.First, Roof)
                Dim frm As New frmEditRoofFaces(roof, _Building)
                If frm.ShowDialog = DialogResult.Cancel Then Return False
                Dim changes As UndoableChange() = {
                    New UndoableChange(roof, NameOf(roof.Faces), frm.ModifiedFaces, Nothing, ""),
                    New UndoableChange(roof, NameOf(roof.Name), roof.Name, Nothing, "")
                }
                Dim c As New Command(changes.ToList, "Edit roof faces", Nothing, Nothing)
                RaiseEvent DataChanged(c, Me)
            Case "view2d"
                ' After SetView, ToolSet returns the toolset of the new view, so its first ribbon
                ' tab replaces the visible tools.
                SetView(ViewTypes.View2D)
                RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs(0), True)
                Return True
            Case "view3d"
                SetView(ViewTypes.View3D)
                ' Room and 3D-floor ribbon groups are removed before the 3D tab is shown.
                RaiseEvent DeleteRibbonGroupTools("GroupRooms")
                RaiseEvent DeleteRibbonGroupTools("GroupFloors3D")
                RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon.Tabs(0), True)
                Return True
            Case "togglesmallview2d", "togglesmallview3d"
                ' The thumbnail pane flips, and ViewThumb is saved as the new visibility (True
                ' when it is shown).
                SplitThumb_Property.Panel1Collapsed = Not SplitThumb_Property.Panel1Collapsed
                _Building.ViewSettings.ViewThumb = Not SplitThumb_Property.Panel1Collapsed
                RaiseEvent DataChanged(Nothing, Me)
                Return True
            Case "propertygrid2d", "propertygrid3d"
                SplitTreeVD_PropertyThumb.Panel2Collapsed = Not SplitTreeVD_PropertyThumb.Panel2Collapsed
                _Building.ViewSettings.PropertyGridVisible = Not SplitTreeVD_PropertyThumb.Panel2Collapsed
                RaiseEvent DataChanged(Nothing, Me)
                Return True
            Case "toggletreeview3d", "toggletreeview2d"
                ' The setting is flipped first and the pane follows it; the tree is rebuilt only
                ' when it becomes visible.
                _Building.ViewSettings.ViewTree = Not _Building.ViewSettings.ViewTree
                SplitTree_BigVD.Panel1Collapsed = Not _Building.ViewSettings.ViewTree
                RaiseEvent DataChanged(Nothing, Me)
                If _Building.ViewSettings.ViewTree Then _ExtraTools.UpdateProjectTree()
                Return True
            Case "toggleerrorsin2d"
                ' The flag is flipped before the error overlay is redrawn, so the overlay reads
                ' the new value.
                _Building.ViewSettings.ShowErrors = Not _Building.ViewSettings.ShowErrors
                _Editor2D.ActiveFloorSketch.RedrawErrors()
                RedrawDocument()
                RaiseEvent DataChanged(Nothing, Me)
                Return True
            Case "fullscreen2d", "fullscreen3d"
                ' After the panel moves to full screen, SetView places the drawing controls into
                ' their containers again, but only when 3D is enabled.
                Dim fs As New FullScreener(_ContainerPanel)
                fs.MakeFullScreen(Me)
                If _ExtraTools.ToolProperties.Show3D Then SetView(_Building.ViewSettings.CurrentViewType)
                Return True
            Case "export"
                Return True
            Case "modelsettings"
                Dim frm As New frmModelSettings(_ExtraTools)
                ' Colours are refreshed in both views only when the settings dialog is accepted.
                If frm.ShowDialog = DialogResult.OK Then
                    Editor2d.UpdateColors(Nothing)
                    _Viewer3D?.UpdateColors()
                End If
            Case "print", "preview", "sprint", "pdf", "printsettings", "dwgwithform"
                ' All printing and file-output commands share one preview dialog; the command
                ' decides what happens after OK (see OkSendToFileOrPrinter).
                SendToFileOrPrinter(cmd)
                Return True
            Case "dwg"
                ' The 2D export names the file after the project and the active floor; the 3D
                ' export uses the viewer's document with a " 3D Model" suffix.
                ExportDWG(_Editor2D.VD.BaseControl.ActiveDocument, True, False)
                Return True
            Case "dwg3d"
                ExportDWG(_Viewer3D.Document, False, True)
                Return True
            Case "formsettings"
                _ExtraTools.Action("FormSettings", Nothing)
                Return True
            Case "todrawing"
                ' The host is asked through GenericEvent, and its answer comes back in the ByRef
                ' variable. The active 2D document is added to the drawings only when the answer
                ' is a DrawingsFolder, keyed by the active floor's name.
                Dim projectDrawings As Object = Nothing
                RaiseEvent GenericEvent(Me, "GetProjectDrawings", projectDrawings)
                If projectDrawings IsNot Nothing AndAlso TypeOf projectDrawings Is DrawingsFolder Then
                    Dim dic As New Dictionary(Of String, vdDocument)
                    dic.Add(_Building.ActiveFloor.Name, _Editor2D.VD.BaseControl.ActiveDocument)
                    pnlDrawings.AddDocumentsToDrawings(dic, DirectCast(projectDrawings, DrawingsFolder))
                End If
                Return True
            Case "togglebackcolor"
                ' Only white and black swap; any other background is left as it is, but the
                ' document is still redrawn.
                Select Case _Editor2D.VD.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx
                    Case Color.White
                        _Editor2D.VD.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.Black
                    Case Color.Black
                        _Editor2D.VD.BaseControl.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
                End Select
                RedrawDocument()

                Return True
            Case "appspecificdebugaction"
                Applications.Application.Current.Action("appspecificdebugaction", _Building)
            Case "updateflats"
                _Editor2D.Action("updateflats", Nothing)
            Case "ModelTablesChanged".ToLowerInvariant
                _Editor2D.Action(cmd, arg)
        End Select

        ' Forwarding takes the first match: the extra tools' commands and then the 2D editor's,
        ' both compared case-insensitively, and then the 3D viewer's, which is searched for the
        ' lowercased cmd as given. A command handled locally above can still be forwarded here.
        If _ExtraTools.CommandSet.Select(Function(c) c.ToLowerInvariant).ToList.Contains(cmd.ToLowerInvariant) Then
            _ExtraTools.Action(cmd, arg)
        ElseIf _Editor2D.CommandSet.Select(Function(c) c.ToLowerInvariant).Contains(cmd.ToLowerInvariant) Then
            _Editor2D.Action(cmd, arg)
        ElseIf (_Viewer3D IsNot Nothing) AndAlso (_Viewer3D.CommandSet.Contains(cmd.ToLowerInvariant)) Then
            _Viewer3D.Action(cmd, arg)
        End If
        Return Result
    End Function

    ''' <summary>
    ''' Builds a default name from the project name, which the host must supply through
    ''' "GetProjectName", keeping only valid file-name characters. For example, project "Tower" and
    ''' floor "Ground" give "Tower - Ground" for 2D, and "Tower 3D Model" for 3D. The save dialog
    ''' writes the document as AutoCAD R2000; OK shows the saved path, Abort shows an error, and any
    ''' other result is silent.
    ''' </summary>
    Private Sub ExportDWG(document As vdDocument, ByVal lAddFloorName As Boolean, l3DVew As Boolean)
        Dim ProjectName As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetProjectName", ProjectName)
        Dim DefaultFileName = StringFunctions.KeepOnlyValidCharacters(ProjectName.ToString)
        If lAddFloorName Then DefaultFileName &= " - " & StringFunctions.KeepOnlyValidCharacters(_Building.ActiveFloor.Name)
        If l3DVew Then DefaultFileName &= " 3D Model"
        Dim FullFileName As String = ""

        Dim msg As DialogResult = vdUtil.Documents.SaveDocumentWithDialog(document, DefaultFileName, DefaultExportFolder, _DrawingFormStrings.LocalizedString("Export_as_DWG"), Global.VelmeMex.Drawings.Constants.AutoCADVersions.vR2000, FullFileName)
        If msg = DialogResult.OK Then
            MsgBox(StringFunctions.Merge(_Strings.LocalizedString("Msg_CreatedDWGSuccessfuly"), "", vbNewLine, FullFileName, vbNewLine), MsgBoxStyle.Information)
        ElseIf msg = DialogResult.Abort Then
            MsgBox(StringFunctions.Merge(_Strings.LocalizedString("UnknownErrorCreate"), "", vbNewLine, DefaultFileName, vbNewLine), MsgBoxStyle.Critical)
        End If
    End Sub

    ''' <summary>
    ''' Redraws only the active 2D document; the 3D view has its own redraws.
    ''' </summary>
    Private Sub RedrawDocument()
        _Editor2D.VD.BaseControl.ActiveDocument.Redraw(True)
    End Sub

    ''' <summary>
    ''' Raised by the preview dialog while it is open; after the embedded files are edited, the
    ''' preview reloads its form files so changes show at once.
    ''' </summary>
    Private Sub OpenEmbeddedFilesManager()
        Dim frm = New frmManageEmbeddedFiles(_Building, Applications.Application.Current.Language)
        AddHandler frm.ShowHelp, AddressOf EmbeddedFileManagerShowHelp_Handler
        frm.ShowDialog()
        _PrintPreviewForm.ReloadFormFiles()
    End Sub

    Private Sub EmbeddedFileManagerShowHelp_Handler(ByVal HelpTopic As String)
        RaiseEvent GenericEvent(Me, "OpenCHM", HelpTopic)
    End Sub

    ''' <summary>
    ''' Runs the whole print/export flow around one modal preview. The selection is cleared first
    ''' and restored at the end. Print settings are created on first use, and the legend is prepared
    ''' before the form is built. The dialog result maps to an action: one result only saves the
    ''' settings, the OK/print result saves and outputs, and any other result does nothing. The form
    ''' is unhooked and disposed when done.
    ''' </summary>
    Private Sub SendToFileOrPrinter(command As String)
        Dim SelectedBeforePrint = GetSelectedClearSelection()
        EnsurePrintSettingsHaveBeenSet()
        _PrintPreviewForm = GetPrintPreviewForm(command, PrepareLegend)
        AddHandler _PrintPreviewForm.OpenEmbeddedFilesManager, AddressOf OpenEmbeddedFilesManager

        Dim r = _PrintPreviewForm.Showdialog()

        Dim Actions = New Dictionary(Of frmPrintPreview.Result, System.Action) From {
            {frmPrintPreview.Result.PrintSettingsSavedNoPrint, AddressOf SaveSettingsDontPrint},
            {frmPrintPreview.Result.PrintOrOk, Sub() OkSendToFileOrPrinter(command)}
        }
        If Actions.ContainsKey(r) Then Actions(r)()

        RestoreSelection(SelectedBeforePrint)
        RemoveHandler _PrintPreviewForm.OpenEmbeddedFilesManager, AddressOf OpenEmbeddedFilesManager
        _PrintPreviewForm.Dispose()
    End Sub

    ''' <summary>
    ''' Places the legend 50 mm in from the right and from the top of an A4 landscape sheet and
    ''' scales it to 50 units wide. For example, a 297 mm sheet gives x = 247, and a block 200 wide
    ''' gets scale 50 / 200 = 0.25. A zero-width block gives an infinite scale, because the division
    ''' is done in Double.
    ''' </summary>
    Private Sub AutoFitLegend(LegendBlock As vdBlock)
        Dim Margin = 50
        _Building.ActiveFloor.PrintSettings.LegendPosition =
            New Point(Paper.A4Landscape.Width_mm - Margin, Margin, 0, -1, -1)
        _Building.ActiveFloor.PrintSettings.
            LegendScale = Margin / LegendBlock.BoundingBox.Width
    End Sub

    ''' <summary>
    ''' ToList copies the selection before it is cleared, so the returned list keeps the old
    ''' elements for RestoreSelection.
    ''' </summary>
    Private Function GetSelectedClearSelection() As List(Of Element)
        Dim Result = _Building.ActiveFloor.Selection.ToList
        _Building.ActiveFloor.SetSelected(New List(Of Element), SelectionModifier.ReplaceCurrentSelection, True)
        Return Result
    End Function

    ''' <summary>
    ''' Only runs while the floor's settings have never been set: it fits the active floor drawing
    ''' to A4 in meters and sets the print legend's visibility to the inverse of the floor's
    ''' LegendVisible flag.
    ''' </summary>
    Private Sub EnsurePrintSettingsHaveBeenSet()
        If Not _Building.ActiveFloor.PrintSettings.NeverSetBefore Then Return
        _Building.ActiveFloor.PrintSettings = Prepare.FitToA4(_Editor2D.ActiveFloorSketch.Document, True, DUnit.meter)
        _Building.ActiveFloor.PrintSettings.LegendVisible = Not _Building.ActiveFloor.LegendVisible
    End Sub

    ''' <summary>
    ''' The legend block comes from the extra tools; a negative LegendScale means it has to be
    ''' auto-fitted. When there is no legend block, Nothing is passed to the preview.
    ''' </summary>
    Private Function PrepareLegend() As vdBlock
        Dim Result = DirectCast(_ExtraTools.GenericCommand("GetLegendBlock", _Building.ActiveFloor), vdBlock)
        If Result IsNot Nothing AndAlso _Building.ActiveFloor.PrintSettings.LegendScale < 0 Then AutoFitLegend(Result)
        Return Result
    End Function

    ''' <summary>
    ''' Only "print" and "sprint" open the preview in print mode; "pdf", "dwgwithform", "preview"
    ''' and "printsettings" use the same form with print set to False. GetFormAttributes is
    ''' evaluated here to supply the form's attribute values.
    ''' </summary>
    Private Function GetPrintPreviewForm(command As String, legendBlock As vdBlock) As frmPrintPreview
        Dim print = {"print", "sprint"}.Contains(command.ToLowerInvariant)
        Dim Result = New frmPrintPreview(_Editor2D.ActiveFloorSketch.Document,
                           _Building.ActiveFloor.PrintSettings, DUnit.meter,
                           legendBlock, GetFormAttributes, True, True, _Building.EmbeddedFormFiles, print, True, True, True, "", True, "OK")
        Return Result
    End Function

    ''' <summary>
    ''' Stores the result of CopyUtil.GetCopy on the preview's settings as the active floor's print
    ''' settings, and raises DataChanged so the host records the change.
    ''' </summary>
    Private Sub SaveSettingsDontPrint()
        _Building.ActiveFloor.PrintSettings = CopyUtil.GetCopy(_PrintPreviewForm.PrintSettings)
        RaiseEvent DataChanged(Nothing, Me)
    End Sub

    ''' <summary>
    ''' Saves the preview's settings exactly as SaveSettingsDontPrint does, then outputs by command:
    ''' "print" and "sprint" go to the printer, "pdf" and "dwgwithform" go to a file, and "preview"
    ''' and "printsettings" stop after saving.
    ''' </summary>
    Private Sub OkSendToFileOrPrinter(command As String)
        _Building.ActiveFloor.PrintSettings = CopyUtil.GetCopy(_PrintPreviewForm.PrintSettings)
        RaiseEvent DataChanged(Nothing, Me)

        Dim Actions = New Dictionary(Of String, System.Action) From {
            {"print", AddressOf Print},
            {"sprint", AddressOf Print},
            {"pdf", Sub() SaveTo(command)},
            {"dwgwithform", Sub() SaveTo(command)}
        }
        If Actions.ContainsKey(command.ToLowerInvariant) Then Actions(command.ToLowerInvariant)()
    End Sub

    ''' <summary>
    ''' A cancelled printer dialog stops before anything changes. DoEvents lets the wait cursor
    ''' paint before the print blocks the UI thread. Grips are hidden so they don't print, the
    ''' chosen printer name is set on the layout's printer, and it is adjusted from the saved
    ''' settings with True, where SaveTo passes False.
    ''' </summary>
    Private Sub Print()
        Dim d = New PrintDialog
        If d.ShowDialog <> DialogResult.OK Then Exit Sub

        UseWaitCursor = True
        Application.DoEvents()
        _PrintPreviewForm.GripsVisible(False)
        Dim p = _PrintPreviewForm.FullDocument.ActiveLayOut.Printer
        _PrintPreviewForm.FullDocument.ActiveLayOut.Printer.PrinterName = d.PrinterSettings.PrinterName
        p.AdjustFrom(_Building.ActiveFloor.PrintSettings, True)
        p.PrintOut()
        p = Nothing
        UseWaitCursor = False
    End Sub

    ''' <summary>
    ''' Builds a default path in DefaultExportFolder from the project name, the active floor name, a
    ''' fixed suffix and the extension. Only "pdf" gets the pdf extension and filter; any other type
    ''' uses dwg. Only the folder and the base name go to the save dialog, and its return value is
    ''' passed on unchanged; SaveTo treats a blank result as cancelled.
    ''' </summary>
    Private Function GetExportFilename(fileType As String) As String
        Dim ProjectName As Object = Nothing
        RaiseEvent GenericEvent(Me, "GetProjectName", ProjectName)
        Dim extension = "dwg"
        If fileType.ToLowerInvariant = "pdf" Then extension = "pdf"
        Dim FileName = Path.Combine(DefaultExportFolder, StringFunctions.KeepOnlyValidCharacters(ProjectName.ToString) & " - " & StringFunctions.KeepOnlyValidCharacters(_Building.ActiveFloor.Name) & " (κάτοψη)." & extension)
        Dim filter = "DWG Files (*.dwg)|*.dwg"
        Dim filenameNoExt = Path.GetFileNameWithoutExtension(FileName)
        Dim initialDir = Path.GetDirectoryName(FileName)
        If fileType.ToLowerInvariant = "pdf" Then filter = "PDF Files (*.pdf)|*.pdf"
        filenameNoExt = Applications.WindowsForms.Dialogs.SaveFileAs("Save file as", initialDir, filenameNoExt, filter)
        Return filenameNoExt
    End Function

    ''' <summary>
    ''' Writes the preview document to the chosen file. PDF goes out through the layout printer,
    ''' with the file name given as the printer name; any other type is saved with SaveAs after the
    ''' legend table is exploded into plain figures. A successful write offers to open the file; any
    ''' exception shows a generic error, and the wait cursor is reset in Finally.
    ''' </summary>
    Private Sub SaveTo(fileType As String)
        Dim filename = GetExportFilename(fileType)
        If String.IsNullOrWhiteSpace(filename) Then Exit Sub
        Try
            UseWaitCursor = True
            If fileType.ToLowerInvariant <> "pdf" Then ExplodeLegendBlock(_PrintPreviewForm.FullDocument)
            _PrintPreviewForm.GripsVisible(False)

            Dim p = _PrintPreviewForm.FullDocument.ActiveLayOut.Printer
            p.PrinterName = filename
            _PrintPreviewForm.FullDocument.FileProperties.PDFExportProperties = CType(6, vdFileProperties.PDFExportPropertiesFlags)
            p.AdjustFrom(_Building.ActiveFloor.PrintSettings, False)
            Dim r As Boolean = If(fileType.ToLowerInvariant = "pdf", p.PrintOut(), _PrintPreviewForm.FullDocument.SaveAs(filename))

            If r Then AskOpenSavedFile(filename)
            p = Nothing
        Catch ex As Exception
            MsgBox(StringFunctions.Merge(_Strings.LocalizedString("UnknownErrorCreate"), "", vbNewLine, filename, vbNewLine), MsgBoxStyle.Critical)
        Finally
            UseWaitCursor = False
        End Try
    End Sub

    ''' <summary>
    ''' Yes opens the file with Process.Start, which uses the application that Windows associates
    ''' with its extension; a failure there shows an error instead of throwing.
    ''' </summary>
    Private Sub AskOpenSavedFile(filename As String)
        If MsgBox(StringFunctions.Merge(_Strings.LocalizedString("CreatedSuccessfuly"), "", vbNewLine, filename, vbNewLine), MsgBoxStyle.YesNo Or MsgBoxStyle.Information) <> MsgBoxResult.Yes Then Exit Sub
        Try
            Process.Start(filename)
        Catch ex As Exception
            MsgBox(StringFunctions.Merge(_Strings.LocalizedString("UnknownError"), "", vbNewLine, filename, vbNewLine), MsgBoxStyle.Critical)
        End Try
    End Sub

    Private Sub RestoreSelection(selection As List(Of Element))
        _Building.ActiveFloor.SetSelected(selection, SelectionModifier.ReplaceCurrentSelection, True)
    End Sub

    Public ReadOnly Property PixelSize As Double
        Get
            Return _Editor2D.Document.ActiveLayOut.PixelSize
        End Get
    End Property

    ''' <summary>
    ''' Starts with the project's report-setting attributes and adds the extra tools'
    ''' FormAttributeValues only for keys not yet present, so on a duplicate key the report settings
    ''' win.
    ''' </summary>
    Private Function GetFormAttributes() As Dictionary(Of String, String)
        Dim Result = _ExtraTools.Project.ReportSettings.ToFormAttributes(_ExtraTools.Project.Name, _Building.ActiveFloor.Name, "", "").ToDictionary
        For Each x In _ExtraTools.FormAttributeValues
            If Not Result.ContainsKey(x.Key) Then Result.Add(x.Key, x.Value)
        Next
        Return Result
    End Function

    ''' <summary>
    ''' Replaces the first insert of the block named "Table" with the figures of its exploded block.
    ''' The loop stops at once after changing doc.Model.Entities, so it does not go on enumerating
    ''' the changed collection; any further "Table" inserts are left as they are.
    ''' </summary>
    Private Sub ExplodeLegendBlock(doc As vdDocument)
        For Each x As vdFigure In doc.Model.Entities
            If TypeOf x Is vdInsert AndAlso DirectCast(x, vdInsert).Block.Name = "Table" Then
                Dim y = CType(x, vdInsert)
                doc.Model.Entities.RemoveItem(x)
                Dim p = y.Explode
                If p IsNot Nothing Then
                    For Each e As vdFigure In p
                        doc.Model.Entities.AddItem(e)
                    Next
                End If
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Default folder for DWG, PDF and print exports, taken from the application's projects folder
    ''' under My Documents.
    ''' </summary>
    Public ReadOnly Property DefaultExportFolder As String
        Get
            Return Applications.Application.Current.MyDocumentsProjectsSubfolder
        End Get
    End Property

    ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _Editor2D.HelpTopic
        End Get
    End Property

    ''' <summary>
    ''' Saves the splitter position only for user moves after the panel has been placed; moves made
    ''' by code during construction or placement are ignored.
    ''' </summary>
    Private Sub SplitTreeVD_PropertyThumb_SplitterMoved(sender As Object, e As System.Windows.Forms.SplitterEventArgs) Handles SplitTreeVD_PropertyThumb.SplitterMoved
        If _ChangeByCode Then Exit Sub
        If Not PlacedIntoContainer Then Exit Sub
        _Building.ViewSettings.SplitterDistance = SplitTreeVD_PropertyThumb.SplitterDistance
    End Sub

    ''' <summary>
    ''' The setter applies the saved splitter distance while _ChangeByCode is True, so the
    ''' SplitterMoved handler does not write it back, and only then records the placement flag.
    ''' </summary>
    Public Property PlacedIntoContainer As Boolean Implements ISavesItsSize.PlacedIntoContainer
        Get
            Return _PlacedIntoContainer
        End Get
        Set(value As Boolean)
            _ChangeByCode = True
            SplitTreeVD_PropertyThumb.SplitterDistance = _Building.ViewSettings.SplitterDistance
            _ChangeByCode = False
            _PlacedIntoContainer = value
        End Set
    End Property

    ''' <summary>
    ''' Makes any mouse button, including a right-click, select the node under the pointer, so later
    ''' actions and AfterSelect see that node.
    ''' </summary>
    Private Sub ProjectTree_NodeMouseClick(sender As Object, e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles ProjectTree.NodeMouseClick
        ProjectTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Syncs a tree click to the drawing only when the checkbox is checked, and only for elements
    ''' on the active floor; an element on another floor is not selected and the floor is not
    ''' switched.
    ''' </summary>
    Private Sub ProjectTree_AfterSelect(sender As Object, e As System.Windows.Forms.TreeViewEventArgs) Handles ProjectTree.AfterSelect
        If Not checkSelectElementsInLayout.Checked Then Exit Sub
        If TypeOf e.Node.Tag Is Element Then
            Dim element = DirectCast(e.Node.Tag, Element)
            If element.Floor Is _Building.ActiveFloor Then _Building.ActiveFloor.SetSelected(
                New List(Of Element) From {DirectCast(e.Node.Tag, Element)},
                SelectionModifier.ReplaceCurrentSelection, True)
        End If
    End Sub

#Region "Test5-Support"

    ''' <summary>
    ''' Same object as _Editor2D; used by tests and also by the "modelsettings" command.
    ''' </summary>
    Public ReadOnly Property Editor2d As Editor2D Implements IPanelWithVdraw.Editor2d
        Get
            Return _Editor2D
        End Get
    End Property

    Public Sub Editor2dClickRandomPoint()
        Editor2dClick(Point.GetRandom(100, 100, 0), MouseButtons.Left, Keys.None)
    End Sub

    ''' <summary>
    ''' A Nothing point is replaced by a random point within 100 by 100, as Editor2dClickRandomPoint
    ''' does.
    ''' </summary>
    Public Sub Editor2dClick(point As Point, Optional button As MouseButtons = MouseButtons.Left, Optional modifierKeys As Keys = Keys.None)
        If point Is Nothing Then point = Point.GetRandom(100, 100, 0)
        Editor2dClick(point.X, point.Y, button, modifierKeys)
    End Sub

    Public Sub PropertyGridEnsureNonEmptyProperties() Implements IPanelWithVdraw.PropertyGridEnsureNonEmptyProperties
        Dim ct = Tests.Util.NewControlTester(Me)
        ct.PropertyGrid.ValidateNonEmptyProperties()
        ct.PropertyGrid.ValidateNonEmptyProperties()
    End Sub

    Public Function GetPropertyGridTextualRepresentation(Optional options As PropertyGridStringificationOptions = Nothing) As String
        Dim ct = Tests.Util.NewControlTester(Me)
        ct.PropertyGrid.ValidateNonEmptyProperties()
        Return ct.PropertyGrid.GetTextualRepresentation(options)
    End Function

    Public Function GetPropertyGridComboItems(propertyName As String) As IEnumerable(Of Object)
        Dim ct = Tests.Util.NewControlTester(Me)
        ct.PropertyGrid.ValidateNonEmptyProperties()
        Return ct.PropertyGrid.GetComboItems(propertyName)
    End Function

    ''' <summary>
    ''' Rebuilds the 2D context menu, then clicks the one item whose text contains any of the given
    ''' fragments; Single throws when no item or more than one item matches.
    ''' </summary>
    Public Sub ClickContextMenuItem(ParamArray captionLike As String()) Implements IPanelWithVdraw.ClickContextMenuItem
        _Editor2D.UnitTestsUpdateContextMenu()
        Dim items As IEnumerable(Of ToolStripItem) = Tests.Util.CallControlTester("GetToolstripItems", ActiveTool)
        Dim matchingItem = items.Single(Function(i) captionLike.Any(Function(l) i.Text.Contains(l)))
        Tests.Util.CallControlTester("ClickToolStripItem", ActiveTool, matchingItem.Text)
    End Sub

    Public ReadOnly Property ContextMenuItems As IEnumerable(Of ToolStripItem) Implements IPanelWithVdraw.ContextMenuItems
        Get
            Return Tests.Util.CallControlTester("GetToolstripItems", ActiveTool)
        End Get
    End Property


    ''' <summary>
    ''' Element names joined by commas (the local named Result holds the separator), for example
    ''' "Wall1,Door1" for two elements.
    ''' </summary>
    Public ReadOnly Property BuildingElementNamesCommaSeparated As String
        Get
            Dim Result = ","
            Return String.Join(Result, _Building.Elements.Select(Function(l) l.Name).ToList)
        End Get
    End Property

    ''' <summary>
    ''' Simulates a click only under unit tests. The model point is given to the active action as
    ''' its OrthoPoint, while the MouseEventArgs carry 0,0. Modifier keys are passed to ArrowTool
    ''' for this click and cleared afterwards.
    ''' </summary>
    Public Sub Editor2dClick(x As Double, y As Double, Optional button As MouseButtons = MouseButtons.Left, Optional modifierKeys As Keys = Keys.None)
        If Not UnitTestsUtil.InUnitTests Then Exit Sub

        ArrowTool.UnitTestModifierKeys = modifierKeys
        DirectCast(_Editor2D.Document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint = New VectorDraw.Geometry.gPoint(x, y)

        Dim flag = False
        _Editor2D.vdMouseDown(New MouseEventArgs(button, 1, 0, 0, 0), flag)
        _Editor2D.vdMouseUp(New MouseEventArgs(button, 1, 0, 0, 0), flag)
        ArrowTool.UnitTestModifierKeys = Nothing
    End Sub

    ''' <summary>
    ''' Throws outside unit tests rather than exposing the 2D control.
    ''' </summary>
    Public Function GetVdFramedControl() As vdFramedControl
        If Not UnitTestsUtil.InUnitTests Then Throw New Exception("Only for unit tests")
        Return _Editor2D.VD
    End Function

    Public Sub ImportBuilding(projectFile As String)
        _Editor2D.ImportBuildingModel(projectFile)
    End Sub

    Public Sub Editor2dMouseDown_Drag_MouseUp(fromPoint As Point, toPoint As Point)
        Editor2dMouseDownMoveMouseUp_ToSimulateMove(fromPoint, toPoint, Keys.None)
    End Sub

    Public Sub Editor2dSetZoomScale(scale As Double)
        UnitTestsUtil.EnsureInUnitTests()

        _Editor2D.Document.ZoomScale(scale)
    End Sub

    Public Sub Editor2dSetViewSize(viewSize As Double)
        UnitTestsUtil.EnsureInUnitTests()
        _Editor2D.Document.ActiveLayOut.ViewSize = viewSize
    End Sub

    Public ReadOnly Property Editor2dPixelSize As Double
        Get
            UnitTestsUtil.EnsureInUnitTests()
            Return _Editor2D.Document.ActiveLayOut.PixelSize
        End Get
    End Property

    ''' <summary>
    ''' Sets the test flag so the 2D editor treats the next mouse-up as a view action, then sends a
    ''' middle-button up.
    ''' </summary>
    Public Sub SimulateViewActionMouseUp()
        If Not UnitTestsUtil.InUnitTests Then Exit Sub
        Dim flag = False
        Tests.Util.MustSimulateViewAction = True
        _Editor2D.vdMouseUp(New MouseEventArgs(MouseButtons.Middle, 1, 0, 0, 0), flag)
    End Sub

    ''' <summary>
    ''' Simulates a drag: mouse-down at fromPoint, a move to toPoint, one action draw at the new
    ''' point, then mouse-up. The modifier keys apply only for this gesture.
    ''' </summary>
    Public Sub Editor2dMouseDownMoveMouseUp_ToSimulateMove(fromPoint As Point, toPoint As Point, Optional modifierKeys As Keys = Keys.None)
        If Not UnitTestsUtil.InUnitTests Then Exit Sub
        ArrowTool.UnitTestModifierKeys = modifierKeys
        DirectCast(_Editor2D.Document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint = New VectorDraw.Geometry.gPoint(fromPoint.X, fromPoint.Y)
        Dim flag As Boolean = False
        _Editor2D.vdMouseDown(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), flag)
        DirectCast(_Editor2D.Document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint = New VectorDraw.Geometry.gPoint(toPoint.X, toPoint.Y)

        Dim drawFlag As Boolean = False
        _Editor2D.vdActionDraw(Nothing, Me._Editor2D.Document.ActiveLayOut.ActiveAction, False, drawFlag)
        _Editor2D.vdMouseUp(New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0), flag)
        ArrowTool.UnitTestModifierKeys = Nothing
    End Sub

    Public Sub Editor2dSimulatePropertyGridValueChange(propertyName As String, oldValue As Object, newValue As Object) Implements IPanelWithVdraw.Editor2dSimulatePropertyGridValueChange
        If Not UnitTestsUtil.InUnitTests Then Exit Sub
        Dim ct = Tests.Util.NewControlTester(Me)
        ct.SimulatePropertyGridValueChange(propertyName, oldValue, newValue)
    End Sub

    Public Sub Editor2dSimulatePropertyGridButtonClick(nodeKey As String) Implements IPanelWithVdraw.Editor2dSimulatePropertyGridButtonClick
        If Not UnitTestsUtil.InUnitTests Then Exit Sub
        Dim ct = Tests.Util.NewControlTester(Me)
        ct.SimulatePropertyGridClick(nodeKey)
    End Sub

    ''' <summary>
    ''' Wraps x and y in a Point with z = 0 and the same -1 arguments used elsewhere for points.
    ''' </summary>
    Public Function TestActionDraw(x As Double, y As Double) As ActionDrawResult Implements IPanelWithVdraw.TestActionDraw
        Return TestActionDraw(New Point(x, y, 0, -1, -1))
    End Function

    ''' <summary>
    ''' Throws outside unit tests. Runs one action draw at the given point and copies the document's
    ''' current tooltip text and display properties into the result, so tests can check both the
    ''' preview figures and the tooltip.
    ''' </summary>
    Public Function TestActionDraw(point As Point) As ActionDrawResult
        If Not UnitTestsUtil.InUnitTests Then Throw New Exception("Not in unit tests")
        DirectCast(Editor2d.Document.ActiveLayOut.ActiveAction, VectorDraw.Professional.Actions.ActionManager).OrthoPoint = New VectorDraw.Geometry.gPoint(point.X, point.Y)
        Dim Result = _Editor2D.vdActionDraw(Nothing, Me._Editor2D.Document.ActiveLayOut.ActiveAction, False, False)
        Result.TooltipText = Editor2d.Document.ToolTipText
        Result.TooltipDisplayProperties = Editor2d.Document.ToolTipDispProps
        Return Result
    End Function

    Public ReadOnly Property ExtraTools As IEditingTools Implements IPanelWithVdraw.ExtraTools
        Get
            Return _ExtraTools
        End Get
    End Property

    Public ReadOnly Property ActiveFloorSketch As FloorSketch Implements IPanelWithVdraw.ActiveFloorSketch
        Get
            Return _Editor2D.ActiveFloorSketch
        End Get
    End Property

    ''' <summary>
    ''' Single throws unless exactly one 2D floor sketch belongs to the floor; GetFloorSketches
    ''' below has the same rule.
    ''' </summary>
    Public Function GetFloorSketch(floor As Floor) As FloorSketch Implements IPanelWithVdraw.GetFloorSketch
        Return _Editor2D.FloorSketches.Single(Function(fs) fs.Floor Is floor)
    End Function

    Public Function GetAllFloorSketches() As List(Of Sketch)
        Return _Editor2D.FloorSketches.SelectMany(Function(fs) fs.Sketches).ToList
    End Function

    Public Function GetFloorSketches(floor As Floor) As List(Of Sketch)
        Return _Editor2D.FloorSketches.Single(Function(fs) fs.Floor Is floor).Sketches
    End Function

    ''' <summary>
    ''' Searches only the active floor; returns Nothing when no sketch matches and throws when more
    ''' than one does.
    ''' </summary>
    Public Function Get2dSketchOf(element As Element) As Sketch Implements IPanelWithVdraw.Get2dSketchOf
        Return _Editor2D.ActiveFloorSketch.Sketches.Where(Function(e) e.Element Is element).SingleOrDefault
    End Function

    ''' <summary>
    ''' Returns the first 3D sketch of the element, or Nothing; _Viewer3D must exist.
    ''' </summary>
    Public Function Get3dSketchOf(element As Element) As Sketch Implements IPanelWithVdraw.Get3dSketchOf
        Return _Viewer3D.Sketches.FirstOrDefault(Function(s) s.Element Is element)
    End Function

    Public Function Get2dSketchesOf(element As Element) As List(Of Sketch) Implements IPanelWithVdraw.Get2dSketchesOf
        Return _Editor2D.FloorSketches.SelectMany(Function(fs) fs.Sketches.Where(Function(e) e.Element Is element)).ToList()
    End Function

    Public Function Get3dSketchesOf(element As Element) As List(Of Sketch) Implements IPanelWithVdraw.Get3dSketchesOf
        Return _Viewer3D.Sketches.Where(Function(s) s.Element Is element).ToList()
    End Function

    ''' <summary>
    ''' 2D sketches from every floor, followed by the element's 3D sketches.
    ''' </summary>
    Public Function Get2dAnd3dSketchesOf(element As Element) As List(Of Sketch) Implements IPanelWithVdraw.Get2dAnd3dSketchesOf
        Return Get2dSketchesOf(element).Concat(Get3dSketchesOf(element)).ToList
    End Function

    Public Function GetActiveFloor2dFigures() As IEnumerable(Of vdFigure) Implements IPanelWithVdraw.GetActiveFloor2dFigures
        Return _Editor2D.VD.BaseControl.ActiveDocument.Model.Entities.Cast(Of vdFigure)
    End Function

    Public Function Get3dFigures() As IEnumerable(Of vdFigure) Implements IPanelWithVdraw.Get3dFigures
        Return _Viewer3D.Document.Model.Entities.Cast(Of vdFigure)
    End Function

    Public ReadOnly Property ActiveTool As ITool Implements IPanelWithVdraw.ActiveTool
        Get
            Return _Editor2D.ActiveTool
        End Get
    End Property

    Public Sub ShowActiveFloorImageSnapshot() Implements IPanelWithVdraw.ShowActiveFloorImageSnapshot
        Dim snp = New ImageSnapshot(_Editor2D.VD.BaseControl.ActiveDocument, _Building.ActiveFloor.Name)
        snp.Show()
    End Sub

    Public Sub ShowActiveFloorDrawingSnapshot() Implements IPanelWithVdraw.ShowActiveFloorDrawingSnapshot
        Dim snp = New DrawingSnapshot(_Editor2D.VD.BaseControl.ActiveDocument, _Building.ActiveFloor.Name)
        snp.Show()
    End Sub

    ''' <summary>
    ''' Shows the active floor's entities together with the figures that an action draw at the given
    ''' point would add, in one debugging viewer.
    ''' </summary>
    Public Sub ShowActiveFloorWithActionDrawFigures(point As Point) Implements IPanelWithVdraw.ShowActiveFloorWithActionDrawFigures
        Dim Figures = _Editor2D.VD.BaseControl.ActiveDocument.Model.Entities.Cast(Of vdFigure).ToList
        Dim ad = TestActionDraw(point)
        Debugging.DrawingViewer.frmDrawingViewer.Show(Figures.Concat(ad.Figures), True, "")
    End Sub

    Public ReadOnly Property Doc3d As vdDocument Implements IPanelWithVdraw.Doc3d
        Get
            Return _Viewer3D.Document
        End Get
    End Property

    Public Function Get3dSnapshot() As Image Implements IPanelWithVdraw.Get3dSnapshot
        Return New ImageSnapshot(_Viewer3D.Document, "building3d").ToImage
    End Function

    Private Function GetSnapshot() As ImageSnapshot
        Return New ImageSnapshot(_Viewer3D.Document, "building3d")
    End Function

    Public Sub ShowBuildingImageSnapshot() Implements IPanelWithVdraw.ShowBuildingImageSnapshot
        GetSnapshot.Show()
    End Sub

    ''' <summary>
    ''' Clicks the "AddElementNames" ribbon button only when the requested state differs from the
    ''' current setting, so the button works as a toggle; the panel must sit on a frmProjectMain.
    ''' </summary>
    Public Sub ShowBuildingDrawingSnapshot(Optional withElementNames As Boolean = False) Implements IPanelWithVdraw.ShowBuildingDrawingSnapshot
        If withElementNames <> _Building.ViewSettings.AddElementNamesToDebug Then
            CType(FindForm(), frmProjectMain).ClickRibbonButton("AddElementNames")
        End If
        Dim dsd = New DrawingSnapshot(_Viewer3D.Document, "building3d")
        dsd.Show()
    End Sub

    Public Sub ClearAllTools()
        _Editor2D.ClearTools()
        _Viewer3D?.Selected.Clear()
    End Sub

    Public Sub SetSelected(ParamArray elements As Element())
        UnitTestsUtil.EnsureInUnitTests()
        _Building.ActiveFloor.SetSelected(elements.ToList, SelectionModifier.ReplaceCurrentSelection, True)
    End Sub

    Public Sub CheckForInconsistencies() Implements IHasChecksForInconsistencies.CheckForInconsistencies
        _Editor2D.CheckForInconsistentSketches()
    End Sub

    ''' <summary>
    ''' Resets every floor sketch, then clears the 2D tools and the 3D selection.
    ''' </summary>
    Public Sub Reset() Implements IPanelWithVdraw.Reset, IHasChecksForInconsistencies.Reset
        _Editor2D.FloorSketches.ForEach(Sub(fs) fs.Reset())
        ClearAllTools()
    End Sub

    ''' <summary>
    ''' Does nothing when the 2D control has no active document. Otherwise it cancels the running
    ''' command action, then sets mouse capture on the action control and releases it again.
    ''' </summary>
    Public Sub EndVDAction()
        If _Editor2D.VD.BaseControl.ActiveDocument Is Nothing Then Exit Sub
        _Editor2D.VD.BaseControl.ActiveDocument.CommandAction.Cancel()
        _Editor2D.VD.BaseControl.ActiveDocument.ActionControl.Capture = True
        _Editor2D.VD.BaseControl.ActiveDocument.ActionControl.Capture = False
    End Sub

    Public Sub SetViewType3D(m As ViewTypes3D)
        _Viewer3D.SetViewType3D(m)
    End Sub

    Public Sub ProcessCommand(ByVal command As Command) Implements IPanelWithVdraw.ProcessCommand
        _Editor2D.ProcessCommand(command)
    End Sub

#End Region

End Class
End Namespace
