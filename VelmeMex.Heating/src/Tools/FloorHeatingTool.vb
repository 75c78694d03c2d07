' Provides an interactive drawing tool for underfloor heating circuits on the active floor. It has
' five creation modes: pick a room outline, draw a closed perimeter polyline, draw a freehand pipe
' path, drag a rectangle, or cut an existing circuit in two. Mouse input runs from MouseDown and
' GetCurrentPoint, where each mode snaps the point its own way, to MouseUp, which sends the point
' to a per-mode handler. Each handler gathers points in the inherited _Points list and in
' _Polyline until a circuit and its pipe route are added as a single undoable command.
' GetActionDrawFigures draws the matching live preview on every mouse move. Shared helpers build
' the ribbon and property grid for a selected circuit and turn drags of a circuit, its legend or
' its entry point into previews and undoable changes.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches.ActionDrawFigures
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports ToolSize = VelmeMex.WindowsForms.Toolsets.Tool.ToolSize

Namespace Tools
''' <summary>
''' Builds on the polyline tool base class, which supplies _Points, _ContextMenu, _Strings,
''' _lChangeByCode, document, Building and the base mouse and toolset handling. Every override here
''' calls into that base first.
''' </summary>
Public Class FloorHeatingTool
    Inherits Architectural.Tools.PolylineAbstractTool

#Region "Fields"
    ''' <summary>
    ''' The heating project whose Building is handed to the base class. Rooms, slabs, heating
    ''' settings, pipe routes and the default floor heating system are all read through it.
    ''' </summary>
    Dim _Project As HeatingProject
    Dim _Tooltip As Architectural.UI.Tooltip

    ''' <summary>
    ''' Decides how clicks are read and which preview is drawn. It starts as RoomPolyline and can be
    ''' replaced by the constructor, by ActivationArgs in Activate, or by the create-mode buttons in
    ''' UpdateMyToolset.
    ''' </summary>
    Dim _CreateMode As CreateMode = CreateMode.RoomPolyline
    ''' <summary>
    ''' The pipe pattern given to every circuit this tool creates. Only the pipe-pattern popup
    ''' buttons change it, through UpdateMyToolset.
    ''' </summary>
    Dim _PipePattern As Elements.UnderfloorCircuit.PipesPattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow

    ''' <summary>
    ''' Buffers elements from project to prevent unnecessary calls
    ''' </summary>
    ''' <remarks></remarks>
    Dim _Slabs As IList(Of Slab)
    ''' <summary>
    ''' Heating rooms of the active floor, read once in Activate and used by room picking and
    ''' polyline snapping. Reset does not refresh this list, so rooms added while the tool is active
    ''' are not seen until it is activated again.
    ''' </summary>
    Dim _Rooms As IList(Of Room)
    ''' <summary>
    ''' Snapshot of the UFH slabs on the active floor, refreshed by both Activate and Reset. It
    ''' feeds the tile snap anchors and the elevation of freehand circuits.
    ''' </summary>
    Dim _RoomOffsets As New Dictionary(Of Room, List(Of Geometry.Polyline))
    Dim _UfhSlabs As New List(Of Elements.UFHSlab)

    ''' <summary>
    ''' The point captured when the left button went down; MouseUp clears it on every release.
    ''' GetNextPLinePoints compares it with the release point to tell a click from a drag, and may
    ''' move it and store a vertex in its ExtraProperties.
    ''' </summary>
    Dim _mouseDownPt As aPoint = Nothing

    ''' <summary>
    ''' The current polyline of this tool
    ''' </summary>
    ''' <remarks></remarks>
    Dim _Polyline As Geometry.Polyline = Nothing
    ''' <summary>
    ''' Room the new circuit belongs to. It is set when a room outline is picked, when a drawn
    ''' polyline is closed over a room, or on the first click of a freehand path, and it is cleared
    ''' by Reset.
    ''' </summary>
    Dim _Room As Architectural.Elements.Room = Nothing

    ''' <summary>
    ''' Snap targets for Polyline mode. They are filled lazily by InitializeAnchorPoints and survive
    ''' Reset; only Activate, which passes reset True, clears them.
    ''' </summary>
    Dim _WallAnchorPoints As New List(Of aPoint)
    Dim _LayoutAnchorPoints As New List(Of aPoint)
    ''' <summary>
    ''' Tile entry points and junctions used as snap targets in CircuitPolyline mode. They are
    ''' rebuilt on every InitializeAnchorPoints call in that mode, and each one carries its tile in
    ''' ExtraProperties.
    ''' </summary>
    Dim _TileAnchorPoints As New List(Of aPoint)

    ''' <summary>
    ''' Palette read by NextCircuitColor in order. After the tenth entry, Cyan, it starts again at
    ''' Red.
    ''' </summary>
    Dim _circuitColors As New List(Of Color) From {Color.Red, Color.Blue, Color.Green, Color.Magenta, Color.Purple, Color.Orange, Color.Navy, Color.Olive, Color.DarkRed, Color.Cyan}
    Dim _lastColorIndex As Integer = 0

    ''' <summary>
    ''' Handles all of Cut mode: its current point, its preview figures and its click logic. It is
    ''' reset on Activate, on Reset and after each cut command is raised.
    ''' </summary>
    Dim circuitCutter As Tools.FloorHeating.CircuitCutter
#End Region

#Region "Register Strings"
    ''' <summary>
    ''' Shared across all instances and loaded once, on the first ToolStrings call, for the language
    ''' current at that moment.
    ''' </summary>
    Private Shared _ToolStrings As Localization.LocalizedStrings

    ''' <summary>
    ''' Optional argument for Activate that selects the create mode the tool starts in. The mode
    ''' defaults to Polyline unless the constructor is given another.
    ''' </summary>
    Class ActivationArgs
        Public CreateMode As CreateMode = CreateMode.Polyline
        Public SelectedTile As Elements.UFHTile

        Public Sub New(cMode As CreateMode)
            CreateMode = cMode
        End Sub
    End Class
#End Region

    ''' <summary>
    ''' The tool keys FHeatFromRoom, FHeatPolyline, FHeatCircuitPolyline, FHeatRectangle and
    ''' FHeatCut map one-to-one onto these values in UpdateMyToolset and UpdateCreateMode. Both must
    ''' change together if a mode is added.
    ''' </summary>
    Public Enum CreateMode
        RoomPolyline = 0
        Polyline = 1
        CircuitPolyline = 2
        Rectangle = 3
        Cut = 4
    End Enum

    ''' <summary>
    ''' The ribbon and the context menu are built here, before any Activate call. Activate and
    ''' UpdateCreateMode look tools up by key and expect them to exist already.
    ''' </summary>
    Public Sub New(vd As VectorDraw.Professional.Control.VectorDrawBaseControl, project As HeatingProject, ufhCreateMode As CreateMode, statusLabel As Label, ToolTip As Architectural.UI.Tooltip)
        MyBase.New(vd, project.Building, statusLabel, False, False)
        _Project = project
        _CreateMode = ufhCreateMode

        ' The cutter is bound to this tool's drawing document and project for the tool's whole
        ' lifetime.
        circuitCutter = New FloorHeating.CircuitCutter(document, project)

        _Tooltip = ToolTip

        InitializeToolset()
        InitializeContextMenu()
    End Sub

    Overloads Overrides Sub Activate(Optional ByVal args As Object = Nothing)
        ' Rooms and slabs are cached per activation, so switching the active floor needs a new
        ' Activate before they match the floor again.
        _Rooms = _Project.Rooms(Nothing, _Project.Building.ActiveFloor)
        _Slabs = _Project.Building.GetSlabs(_Project.Building.ActiveFloor)

        ' Clears any half-finished cut left over from an earlier activation.
        circuitCutter.Reset(FloorHeating.CircuitCutter.ResetOptions.All)

        _mouseDownPt = Nothing

        ' Rebuilds the UFH slab snapshot; the tile anchors and the freehand elevation logic read
        ' it later.
        _UfhSlabs.Clear()
        For Each e As Elements.UFHSlab In _Project.Building.GetElements(GetType(Elements.UFHSlab), Building.ActiveFloor)
            _UfhSlabs.Add(e)
        Next

        _Points.Clear()
        _Polyline = Nothing
        _Room = Nothing

        ' Only an ActivationArgs argument overrides the mode; any other argument type keeps the
        ' current _CreateMode.
        If TypeOf args Is ActivationArgs Then
            Dim ufhArgs = DirectCast(args, ActivationArgs)
            _CreateMode = ufhArgs.CreateMode
        End If

        ' Room mode needs at least one room on the floor. Without one, CircuitPerimeterMouseUp
        ' would ignore every click, so the tool falls back to free Polyline mode.
        If _CreateMode = CreateMode.RoomPolyline Then
            If _Rooms.Count > 0 Then
                DirectCast(Toolset.GetTool("FHeatPolyline"), WindowsForms.Toolsets.OptionButton).Checked = False
                _CreateMode = CreateMode.RoomPolyline
            Else
                _CreateMode = CreateMode.Polyline
            End If
        End If

        ' Passing False updates the ribbon state without raising the visualised-toolset events.
        ' The anchors are built with reset True because the floor may differ from the last
        ' activation.
        UpdateCreateMode(False)
        UpdatePipePattern(False)
        InitializeAnchorPoints(True)
    End Sub

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "FloorHeatingTool"
        End Get
    End Property

#Region "Strings"
    ''' <summary>
    ''' Looks the key up in the inherited _Strings first and merges the params into that text.
    ''' Otherwise it falls back to the shared floor heating resource through ToolStrings.
    ''' </summary>
    Protected Default Overloads ReadOnly Property Strings(ByVal key As String, ByVal ParamArray params() As String) As String
        Get
            If _Strings.ContainsKey(key) Then
                Return StringFunctions.Merge(_Strings(key), params)
            Else
                Return ToolStrings(key, params)
            End If
        End Get
    End Property

#End Region

    ''' <summary>
    ''' The system used for every new circuit's tube model, pipe spacing and preview text.
    ''' </summary>
    Public ReadOnly Property DefaultSystem As Libraries.FloorHeatingSystem
        Get
            Return _Project.FloorHeatingSettings.DefaultSystem
        End Get
    End Property

    Public ReadOnly Property UFHSettings As FloorHeatingSettings
        Get
            Return _Project.FloorHeatingSettings
        End Get
    End Property

    ''' <summary>
    ''' No field holds the spacing; the value lives in the FHeatVA numeric control on the ribbon.
    ''' Writing it, as TestCircuitPolylineSnap does when it snaps to a tile, updates that control.
    ''' An event is raised unless updateToolset is False.
    ''' </summary>
    Property VASpacing(Optional updateToolset As Boolean = True) As Double
        Get
            Return CType(Toolset.GetTool("FHeatVA"), WindowsForms.Toolsets.NumericUpDown).Value
        End Get
        Set(value As Double)
            CType(Toolset.GetTool("FHeatVA"), WindowsForms.Toolsets.NumericUpDown).Value = value
            If updateToolset Then
                RaiseUpdateVisualisedToolset(Toolset.GetTool("FHeatVA"))
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reading this property advances the palette, so every read returns a different color.
    ''' Example: after Cyan at index 9, the index wraps to 0 and the next read gives Red.
    ''' </summary>
    Public ReadOnly Property NextCircuitColor As Color
        Get
            Dim col As Color = _circuitColors(_lastColorIndex)
            _lastColorIndex += 1
            If _lastColorIndex > _circuitColors.Count - 1 Then
                _lastColorIndex = 0
            End If
            Return col
        End Get
    End Property

#Region "Overrides"
    ''' <summary>
    ''' Drops all drawing progress and refreshes the UFH slab snapshot. It runs after every created
    ''' circuit and on every create-mode change.
    ''' </summary>
    Public Overrides Sub Reset()
        _Points.Clear()
        _Polyline = Nothing
        _Room = Nothing
        _mouseDownPt = Nothing

        _UfhSlabs.Clear()
        For Each e As Elements.UFHSlab In _Project.Building.GetElements(GetType(Elements.UFHSlab), Building.ActiveFloor)
            _UfhSlabs.Add(e)
        Next

        circuitCutter.Reset(FloorHeating.CircuitCutter.ResetOptions.All)
        ' Passing False keeps the cached wall and layout anchors but still rebuilds the tile
        ' anchors in CircuitPolyline mode.
        InitializeAnchorPoints(False)
    End Sub

    ''' <summary>
    ''' Escape-style cancel: discards the points in progress but keeps the tool active.
    ''' </summary>
    Protected Overrides Sub CancelCurrent()
        Reset()
        _ContextMenu.Visible = False
    End Sub

    Protected Overrides Sub Finish()
        _ContextMenu.Visible = False
    End Sub

    ''' <summary>
    ''' Leaves the tool completely; the context menu is hidden afterwards in case it was open.
    ''' </summary>
    Protected Overrides Sub CancelAndExit()
        DeactivateTool()
        _ContextMenu.Visible = False
    End Sub
#End Region

    ''' <summary>
    ''' Fills the snap anchors the current create mode needs. Polyline mode fills its lists only
    ''' when they are empty, which caches them; CircuitPolyline mode always rebuilds the tile
    ''' anchors. Other modes add nothing.
    ''' </summary>
    Private Sub InitializeAnchorPoints(reset As Boolean)

        If reset Then
            _LayoutAnchorPoints.Clear()
            _WallAnchorPoints.Clear()
        End If

        Select Case _CreateMode
            Case CreateMode.Polyline
                If _LayoutAnchorPoints.Count = 0 Then
                    ' Floor snap points are wrapped as AdditionalAnchor points with no owning
                    ' element.
                    For Each pt As Geometry.Point In Building.ActiveFloor.GetSnapPoints
                        _LayoutAnchorPoints.Add(New aPoint(pt, Nothing, aPoint.PointType.AdditionalAnchor, -1, ""))
                    Next
                End If

                If _WallAnchorPoints.Count = 0 Then
                    ' The results of GetWallAdditionalPoints are wrapped again as AdditionalAnchor
                    ' points with no owner, so the Wall and LeftOffset or RightOffset type set
                    ' there are not kept in this list.
                    For Each pt As Geometry.Point In GetWallAdditionalPoints()
                        _WallAnchorPoints.Add(New aPoint(pt, Nothing, aPoint.PointType.AdditionalAnchor, -1, ""))
                    Next
                End If

            Case CreateMode.CircuitPolyline

                ' Cleared every time, because _UfhSlabs may have changed since the last Reset.
                _TileAnchorPoints.Clear()
                For Each u In _UfhSlabs
                    For Each Tile As Elements.UFHTile In u.Tiles
                        For Each pt As Geometry.Point In Tile.EntryPoints
                            _TileAnchorPoints.Add(New aPoint(pt, u, aPoint.PointType.AdditionalAnchor, -1, ""))
                            ' The tile is stored on the anchor so TestCircuitPolylineSnap can copy
                            ' that tile's VASpacing into the ribbon when the cursor snaps here.
                            _TileAnchorPoints(_TileAnchorPoints.Count - 1).ExtraProperties = Tile
                        Next
                        For Each pt As Geometry.Point In Tile.Junctions
                            _TileAnchorPoints.Add(New aPoint(pt, u, aPoint.PointType.AdditionalAnchor, -1, ""))
                            _TileAnchorPoints(_TileAnchorPoints.Count - 1).ExtraProperties = Tile
                        Next
                    Next
                Next

        End Select

    End Sub

    ''' <summary>
    ''' Collects wall-derived snap points on the active floor in two kinds. The first kind is every
    ''' intersection between the left and right face lines of two different walls. The second kind
    ''' is each face-line endpoint that no other wall contains, that is, a free wall end.
    ''' </summary>
    Private Function GetWallAdditionalPoints() As List(Of aPoint)
        Dim Output As New List(Of aPoint)

        Dim Walls = Building.GetWalls(Building.ActiveFloor)

        For Each Wall In Walls
            Dim DisplaceLeftPlineFromPoint = True
            Dim DisplaceLeftPlineToPoint = True
            Dim DisplaceRightPlineFromPoint = True
            Dim DisplaceRightPlineToPoint = True

            ' Every wall is compared with every other wall, so the work grows with the square of
            ' the wall count. Each pair is visited in both orders, so an intersection can be added
            ' twice.
            For Each Other In Walls
                If Other IsNot Wall Then
                    If DisplaceLeftPlineFromPoint Then
                        ' An endpoint lying within 0.05 of another wall counts as joined and is
                        ' not offered as a free end. Once a flag is False, later walls are not
                        ' tested for that endpoint again.
                        If Other.IsPointInside(Wall.LeftLine.FromPoint, 0.05) Then
                            DisplaceLeftPlineFromPoint = False
                        End If
                    End If

                    If DisplaceLeftPlineToPoint Then
                        If Other.IsPointInside(Wall.LeftLine.ToPoint, 0.05) Then
                            DisplaceLeftPlineToPoint = False
                        End If
                    End If

                    If DisplaceRightPlineFromPoint Then
                        If Other.IsPointInside(Wall.RightLine.FromPoint, 0.05) Then
                            DisplaceRightPlineFromPoint = False
                        End If
                    End If

                    If DisplaceRightPlineToPoint Then
                        If Other.IsPointInside(Wall.RightLine.ToPoint, 0.05) Then
                            DisplaceRightPlineToPoint = False
                        End If
                    End If

                    ' One variable receives every intersection result; each Add wraps the point
                    ' found by the Intersects call just before it.
                    Dim intersectionPoint As Geometry.Point = Nothing
                    If Wall.LeftLine.Intersects(Other.LeftLine, intersectionPoint, True) Then
                        Output.Add(New aPoint(intersectionPoint))
                    End If

                    If Wall.LeftLine.Intersects(Other.RightLine, intersectionPoint, True) Then
                        Output.Add(New aPoint(intersectionPoint))
                    End If

                    If Wall.RightLine.Intersects(Other.LeftLine, intersectionPoint, True) Then
                        Output.Add(New aPoint(intersectionPoint))
                    End If

                    If Wall.RightLine.Intersects(Other.RightLine, intersectionPoint, True) Then
                        Output.Add(New aPoint(intersectionPoint))
                    End If
                End If
            Next

            ' Free ends are tagged with the wall and a LeftOffset or RightOffset type: FromPoints
            ' get LeftOffset and ToPoints get RightOffset, on both faces.
            If DisplaceLeftPlineFromPoint Then
                Output.Add(New aPoint(Wall.LeftLine.FromPoint, Wall, aPoint.PointType.LeftOffset))
            End If

            If DisplaceLeftPlineToPoint Then
                Output.Add(New aPoint(Wall.LeftLine.ToPoint, Wall, aPoint.PointType.RightOffset))
            End If

            If DisplaceRightPlineFromPoint Then
                Output.Add(New aPoint(Wall.RightLine.FromPoint, Wall, aPoint.PointType.LeftOffset))
            End If

            If DisplaceRightPlineToPoint Then
                Output.Add(New aPoint(Wall.RightLine.ToPoint, Wall, aPoint.PointType.RightOffset))
            End If
        Next

        Return Output
    End Function

    ''' <summary>
    ''' Builds the ribbon for drawing mode: one group holding the create-mode popup, the
    ''' pipe-pattern popup and the pipe spacing (VA) box. UpdateCreateMode and UpdatePipePattern
    ''' later copy the selected option's icon and caption onto each popup.
    ''' </summary>
    Protected Overrides Sub InitializeToolset()
        MyToolset = New WindowsForms.Toolsets.Toolset("FloorHeatingTool")

        Dim modelTab As New WindowsForms.Toolsets.RibbonTab("TabModel", "Model")
        MyToolset.Ribbon.Tabs.Add(modelTab)

        Dim groupCaption = Strings("GroupFloorHeating")
        Dim FloorHeatingGroup As New WindowsForms.Toolsets.RibbonGroup("GroupFloorHeating", groupCaption)
        modelTab.AddGroups({FloorHeatingGroup})

        Dim FHeatCreateModePopupMenu As New WindowsForms.Toolsets.PopupMenu("FHeatCreateMode", Strings("Tool_FHFromRoom"), Strings("Tooltip_FHFromRoom"), "Heating\fheat_fromroom_16.png", "Heating\fheat_fromroom_32.png", ToolSize.Large)

        ' All five create-mode buttons share the option group FHeatMode, so one checked button
        ' stands for the active mode.
        FHeatCreateModePopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatFromRoom", Strings("Tool_FHFromRoom"), Strings("Tooltip_FHFromRoom"), "Heating\fheat_fromroom_16.png", "Heating\fheat_fromroom_32.png", "FHeatMode", ToolSize.Large, "", Nothing, True))
        FHeatCreateModePopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatPolyline", Strings("Tool_FHPolyline"), Strings("Tooltip_FHPolyline"), "Drawings\pline16.png", "Drawings\pline32.png", "FHeatMode", ToolSize.Large))
        Dim s = SimpleLocalization.L("Creates an underfloor circuit from a given rectangle", "Δημιουργεί ένα UFH κύκλωμα από ένα ορθογώνιο με δύο κορυφές")
        FHeatCreateModePopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatRectangle", SimpleLocalization.L("Rectangle from two vertexes", "Ορθογώνιο από δύο κορυφές"), s, "Heating\plineRect16.png", "Heating\plineRect32.png", "FHeatMode", ToolSize.Large))
        FHeatCreateModePopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatCircuitPolyline", Strings("Tool_FHCircuitPolyline"), Strings("Tooltip_FHCircuitPolyline"), "Heating\floor-heating.png", "Heating\floor-heating_32.png", "FHeatMode", ToolSize.Large))
        FHeatCreateModePopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatCut", SimpleLocalization.L("Cut", "Κοπή"), SimpleLocalization.L("Cuts an existing circuit in two", "Κόβει ένα υπάρχον κύκλωμα σε δύο"), "Common\scissors_16.png", "Common\scissors_32.png", "FHeatMode", ToolSize.Large))
        FloorHeatingGroup.AddTool(FHeatCreateModePopupMenu)

        Dim FHeatPipePatternPopupMenu As New WindowsForms.Toolsets.PopupMenu("FHeatPipePattern", Strings("Tool_FHCounterFlow"), Strings("Tooltip_FHCounterFlow"), "Heating\fheat_counter_flow_16.png", "Heating\fheat_counter_flow_32.png", ToolSize.Large)

        FHeatPipePatternPopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatCounterFlow", Strings("Tool_FHCounterFlow"), Strings("Tooltip_FHCounterFlow"), "Heating\fheat_counter_flow_16.png", "Heating\fheat_counter_flow_32.png", "FHeatPipePattern", ToolSize.Large, "", Nothing, True))
        FHeatPipePatternPopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatSingleSerpentine", Strings("Tool_FHSingleSerpentine"), Strings("Tooltip_FHSingleSerpentine"), "Heating\fheat_single_serpentine_16.png", "Heating\fheat_single_serpentine_32.png", "FHeatPipePattern", ToolSize.Large))
        FHeatPipePatternPopupMenu.Tools.Add(New WindowsForms.Toolsets.OptionButton("FHeatDoubleSerpentine", Strings("Tool_FHDoubleSerpentine"), Strings("Tooltip_FHDoubleSerpentine"), "Heating\fheat_double_serpentine_16.png", "Heating\fheat_double_serpentine_32.png", "FHeatPipePattern", ToolSize.Large))
        ' The pattern popup is hidden in freehand circuit mode, where the drawn path is the pipe
        ' layout. UpdatePipePattern applies the same rule again on every mode change.
        FHeatPipePatternPopupMenu.Visible = (_CreateMode <> CreateMode.CircuitPolyline)
        FloorHeatingGroup.AddTool(FHeatPipePatternPopupMenu)

        Dim FHeatVA As WindowsForms.Toolsets.Tool = Nothing
        FHeatVA = New WindowsForms.Toolsets.NumericUpDown("FHeatVA", "", 0.1, 0.05, 100, 0, 50, HorizontalAlignment.Right, 2, "FHeatVA", "heating\fheat_va_16.png")
        FHeatVA.Tooltip = Strings("Tool_FHVA")
        ' The spacing box appears only in CircuitPolyline mode, where GetNextPLinePoints spaces
        ' the pipe legs by this value.
        FHeatVA.Visible = _CreateMode = CreateMode.CircuitPolyline
        FloorHeatingGroup.AddTool(FHeatVA)
    End Sub

    ''' <summary>
    ''' Configures the property grid for selected circuits. It does nothing unless the first
    ''' selected element is an UnderfloorCircuit, and it indexes Selection(0) before anything else,
    ''' so it needs a non-empty list. With several selected only the shared settings are shown; with
    ''' exactly one, the full hydraulic and layout data appear.
    ''' </summary>
    Public Overrides Sub InitializePropertyGrid(ByVal proGrid As WindowsForms.XPropertyGrid, ByVal Selection As List(Of Element))

        If TypeOf Selection(0) Is Elements.UnderfloorCircuit Then
            Dim Element As Elements.UnderfloorCircuit = CType(Selection(0), Elements.UnderfloorCircuit)

            proGrid.Initialize(New String() {})

            ' The name is offered only for a single selection.
            If Selection.Count = 1 Then
                proGrid.AddProperties({"Name"}, True, False)
            End If

            proGrid.AddProperties({"Room",
                                   "FloorHeatingSystem",
                                   "Elevation"}, True, True)

            If Selection.Count = 1 Then
                proGrid.AddProperties({"Area",
                                       "VA",
                                       "CircuitPipeLength",
                                       "TotalPipeLength",
                                       "PD_BAL",
                                       "PipeRoute.Name",
                                       "PipeRoute.FromToText",
                                       "PipeRoute.ModelManufacturer",
                                       "PipeRoute.ModelTable",
                                       "PipeRoute.Model",
                                       "thita_V",
                                       "thita_R",
                                       "PipeRoute.Sigma",
                                       "D_THITA_H",
                                       "HeatedAreaUse",
                                       "thita_Fmax",
                                       "thita_Fm",
                                       "q0t",
                                       "Q_OT",
                                       "Q_U",
                                       "Q_A",
                                       "Q_HK",
                                       "PipeRoute.G_loop",
                                       "PipeRoute.V",
                                       "PipeRoute.Vmax",
                                       "PipeRoute.R",
                                       "PipeRoute.Rmax",
                                       "PipeRoute.Extra_Zeta",
                                       "PipeRoute.Z1",
                                       "PipeRoute.Extra_kv",
                                       "PipeRoute.Z2",
                                       "PipeRoute.TubeR",
                                       "PipeRoute.Valve_kv_FO",
                                       "PipeRoute.Z3_FO",
                                       "PipeRoute.PD_FO",
                                       "PipeRoute.Valve_kv_Balanced",
                                       "PipeRoute.Valve_Turns_Balanced",
                                       "PipeRoute.Z3_BAL",
                                       "PipeRoute.PD_BAL",
                                       "PerimeterColor",
                                       "PipePattern",
                                       "VA_CHANGE_FLAG",
                                       "VA_CHANGE_MODE",
                                       "VA_CHANGE_DIRECTION_INDEX",
                                       "VA_CHANGE_PERCENT",
                                       "VA2",
                                       "CIRCUIT_STARTS_INDEX",
                                       "HOWMANY_PLINES_TO_REJECT",
                                       "DIM_DX1",
                                       "DIM_DX2",
                                       "DIM_DX3",
                                       "DIM_DX4",
                                       "CounterFlow_TURNOVER_MODE_INDEX",
                                       "CounterFlow_N1",
                                       "CounterFlow_PERCENT1",
                                       "CounterFlow_N2",
                                       "CounterFlow_PERCENT2"
                                      }, True, True)

                ' Which legend properties appear depends on the project-wide legend mode.
                ' NoneObject adds nothing, ToAllObjects adds angle and position, and PerObjectCase
                ' also adds visibility and text height.
                Select Case _Project.HeatingSettings.ObjectLegendEnum
                    Case CentralHeating.ProjectShowObjectsLegend.NoneObject

                    Case CentralHeating.ProjectShowObjectsLegend.ToAllObjects
                        proGrid.AddProperties({"LegendAngle", "LegendPoint"}, True, True)

                        'Change LegendPoint
                        Dim oPoint As WindowsForms.PropertiesGrid.PropData
                        ' LegendPoint is turned into a sub-object editor showing X and Y under the
                        ' legend box category.
                        oPoint = proGrid.Properties("LegendPoint")
                        oPoint.EditorType = WindowsForms.PropertiesGrid.EditorTypes.SubObject
                        oPoint.Category = "Cat_LegendBox"
                        oPoint.AddSubProperties({"X", "Y"}, , False)
                        oPoint = Nothing

                    Case CentralHeating.ProjectShowObjectsLegend.PerObjectCase
                        proGrid.AddProperties({"LegendVisible", "LegendAngle", "LegendTextHeight", "LegendPoint"}, True, True)
                        'Change LegendPoint
                        Dim oPoint As WindowsForms.PropertiesGrid.PropData
                        oPoint = proGrid.Properties("LegendPoint")
                        oPoint.EditorType = WindowsForms.PropertiesGrid.EditorTypes.SubObject
                        oPoint.Category = "Cat_LegendBox"
                        oPoint.AddSubProperties({"X", "Y"}, , False)
                        oPoint = Nothing
                End Select

                ' Sigma stays editable; PropertyGrid_ChangedData recalculates the heat output
                ' whenever it changes.
                proGrid.Properties("PipeRoute.Sigma").AllowEdit = True

                'Category_PipeRoute
                For Each Key In {"PipeRoute.Name", "PipeRoute.FromToText",
                                 "PipeRoute.ModelManufacturer", "PipeRoute.ModelTable", "PipeRoute.Model"}
                    proGrid.Properties(Key).Category = "Cat_PipeRoute"
                    proGrid.Properties(Key).AllowEdit = (Key = "PipeRoute.Name")
                Next

                'PipeRouteHydraulics
                For Each Key In {"PipeRoute.G_loop",
                                 "PipeRoute.V",
                                 "PipeRoute.Vmax",
                                 "PipeRoute.R",
                                 "PipeRoute.Rmax"}

                    ' Hydraulic results are read-only; only the limits Vmax and Rmax can be
                    ' edited.
                    proGrid.Properties(Key).Category = "Cat_PipeRouteHydraulics"
                    proGrid.Properties(Key).AllowEdit = (Key = "PipeRoute.Vmax") Or (Key = "PipeRoute.Rmax")
                Next

                For Each Key In {"PipeRoute.Extra_Zeta",
                                 "PipeRoute.Z1",
                                 "PipeRoute.Z2",
                                 "PipeRoute.TubeR",
                                 "PipeRoute.Valve_kv_FO",
                                 "PipeRoute.Z3_FO",
                                 "PipeRoute.PD_FO"}

                    ' Every pressure drop before balancing is made read-only here. Extra_Zeta is
                    ' opened again right after the loop, so that override must stay after it.
                    proGrid.Properties(Key).Category = "Cat_PD_BeforeBalancing"
                    proGrid.Properties(Key).AllowEdit = False
                Next

                'Special Editing Case
                proGrid.Properties("PipeRoute.Extra_Zeta").AllowEdit = True

                'Pressure drops after static balancing
                For Each Key In {"PipeRoute.Valve_Turns_Balanced",
                                 "PipeRoute.Valve_kv_Balanced", "PipeRoute.Z3_BAL", "PipeRoute.PD_BAL"}
                    ' Balancing results are computed values, so all of them are read-only.
                    proGrid.Properties(Key).Category = "Cat_PD_AfterBalancing"
                    proGrid.Properties(Key).AllowEdit = False
                Next

            End If

            If Selection.Count = 1 Then
                ' A per-circuit color is offered only when the floor heating settings color
                ' circuits individually.
                proGrid.Properties("PerimeterColor").Visible = (Element.FloorHeattingSettings.CircuitPolylineColorMode = FloorHeatingSettings.CircuitColoring.PerCircuit)

                ' For automatic layouts, visibility follows the VA change flag, the VA change mode
                ' and the pipe pattern. PropertyGrid_ChangedData applies the same rules when those
                ' values are edited, so both places must change together.
                If Element.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
                    proGrid.Properties("VA_CHANGE_DIRECTION_INDEX").Visible = Element.VA_CHANGE_FLAG
                    proGrid.Properties("VA_CHANGE_PERCENT").Visible = (Element.VA_CHANGE_FLAG = True) AndAlso Element.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease
                    proGrid.Properties("VA_CHANGE_MODE").Visible = (Element.VA_CHANGE_FLAG = True)
                    proGrid.Properties("VA2").Visible = (Element.VA_CHANGE_FLAG = True) AndAlso Element.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly
                    ' DIM_DX3 shows for any pattern whose value is not 0, while DIM_DX4 and the
                    ' turnover mode show only for CounterFlow.
                    proGrid.Properties("DIM_DX3").Visible = (Element.PipePattern <> 0)
                    proGrid.Properties("DIM_DX4").Visible = Element.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow

                    proGrid.Properties("CounterFlow_TURNOVER_MODE_INDEX").Visible = Element.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow
                    ' The four manual turnover values show only for a CounterFlow pattern whose
                    ' turnover mode is Manual. Both conditions are evaluated because And does not
                    ' short-circuit.
                    Dim show = (Element.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow And Element.CounterFlow_TURNOVER_MODE_INDEX = Elements.UnderfloorCircuit.CounterFlowTurnMode.Manual)
                    proGrid.Properties("CounterFlow_N1").Visible = show
                    proGrid.Properties("CounterFlow_PERCENT1").Visible = show
                    proGrid.Properties("CounterFlow_N2").Visible = show
                    proGrid.Properties("CounterFlow_PERCENT2").Visible = show

                    If Element.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow Then
                        proGrid.ShowCategory("Cat_CounterFlow")
                    Else
                        proGrid.HideCategory("Cat_CounterFlow")
                    End If

                    ' The count of polylines to reject is limited to a drop-down list of 0, 1 or
                    ' 2.
                    Dim pData As WindowsForms.PropertiesGrid.PropData = proGrid.Properties("HOWMANY_PLINES_TO_REJECT")
                    pData.EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
                    pData.ComboBoxStyle = ComboBoxStyle.DropDownList
                    pData.ComboBoxItems.Add(New WindowsForms.XComboItem("0", 0))
                    pData.ComboBoxItems.Add(New WindowsForms.XComboItem("1", 1))
                    pData.ComboBoxItems.Add(New WindowsForms.XComboItem("2", 2))
                    pData = Nothing
                Else
                    ' Freehand circuits have no automatic layout, so every layout parameter is
                    ' hidden and moved to the general category.
                    For Each key In {"PipePattern",
                                     "VA_CHANGE_FLAG",
                                     "VA_CHANGE_DIRECTION_INDEX",
                                     "VA_CHANGE_PERCENT",
                                     "CIRCUIT_STARTS_INDEX",
                                     "HOWMANY_PLINES_TO_REJECT",
                                     "DIM_DX1",
                                     "DIM_DX2",
                                     "DIM_DX3",
                                     "DIM_DX4",
                                     "CounterFlow_TURNOVER_MODE_INDEX",
                                     "CounterFlow_N1",
                                     "CounterFlow_PERCENT1",
                                     "CounterFlow_N2",
                                     "CounterFlow_PERCENT2"
                                    }
                        proGrid.Properties(key).Visible = False
                        proGrid.Properties(key).Category = "Cat_General"
                    Next
                End If
            End If

            ' The room picker starts with a "-" entry bound to Nothing, so a circuit can be left
            ' without a room. It then lists the active floor's heating rooms by their
            ' architectural names.
            Dim comboData = proGrid.Properties("Room")
            comboData.Category = "Cat_General"
            comboData.EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
            comboData.ComboBoxStyle = ComboBoxStyle.DropDownList
            comboData.ComboBoxItems.Add(New WindowsForms.XComboItem("-", Nothing))

            For Each heatingRoom In _Project.Rooms(Nothing, _Project.Building.ActiveFloor)
                comboData.ComboBoxItems.Add(New WindowsForms.XComboItem(heatingRoom.ArchRoom.Name, heatingRoom))
            Next
            comboData = Nothing

            ' Lists the systems from the first selected circuit's floor heating settings as a
            ' drop-down.
            comboData = proGrid.Properties("FloorHeatingSystem")
            comboData.Category = "Cat_General"
            comboData.ButtonText = "..."
            comboData.EditorType = WindowsForms.PropertiesGrid.EditorTypes.ComboBox
            comboData.ComboBoxStyle = ComboBoxStyle.DropDownList
            For Each ufSys In Element.FloorHeattingSettings.Systems
                comboData.ComboBoxItems.Add(New WindowsForms.XComboItem(ufSys.Name, ufSys))
            Next
            comboData = Nothing

        End If
    End Sub

    ''' <summary>
    ''' Adds a labelled pipe spacing text box at the top of the inherited context menu. Its icon is
    ''' registered in the menu's image list once, creating the list if needed.
    ''' </summary>
    Protected Overrides Sub InitializeContextMenu()
        MyBase.InitializeContextMenu()

        'Add VA tool
        If _ContextMenu.ImageList Is Nothing Then
            _ContextMenu.ImageList = New ImageList
        End If
        If Not _ContextMenu.ImageList.Images.ContainsKey("heating\fheat_va_16.png") Then
            _ContextMenu.ImageList.Images.Add("heating\fheat_va_16.png", Imaging.Utils.GetImage("heating\fheat_va_16.png"))
        End If

        Dim cmnuVA As New WindowsForms.ToolStripTextBoxWithLabel(Strings("cmnuVA"), "")
        cmnuVA.Name = "cmnuVA"
        cmnuVA.ImageKey = "heating\fheat_va_16.png"
        cmnuVA.BackColor = Color.White
        _ContextMenu.Items.Insert(0, cmnuVA)

        ' Typing changes the spacing at once; pressing Enter only closes the menu.
        AddHandler cmnuVA.TextChanged_, AddressOf cmVA_TextChanged
        AddHandler cmnuVA.EnterPressed, AddressOf cmVA_EnterPressed

        _ContextMenu.Items("cmnuFinish").Text = SimpleLocalization.L("Finish", "Ολοκλήρωση")
    End Sub

    ''' <summary>
    ''' Refreshes the menu each time it opens. The spacing box and the Finish item are shown only in
    ''' CircuitPolyline mode, the only mode that builds a circuit from committed points on Finish.
    ''' </summary>
    Protected Overrides Sub ContextMenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs)
        MyBase.ContextMenu_Opening(sender, e)

        ' The flag makes cmVA_TextChanged ignore the Text write below, so filling in the box does
        ' not write the value back into VASpacing.
        _lChangeByCode = True

        With _ContextMenu
            .Items("cmnuVA").Visible = _CreateMode = CreateMode.CircuitPolyline
            ' Shows the current spacing to two decimals, for example 0.15.
            .Items("cmnuVA").Text = VASpacing.ToString("N2")
            .Items("cmnuFinish").Visible = _CreateMode = CreateMode.CircuitPolyline
        End With

        _lChangeByCode = False
    End Sub

    ''' <summary>
    ''' Only typed numeric text is applied. The string is converted to Double by implicit conversion
    ''' under the current culture and then stored in the ribbon's spacing control.
    ''' </summary>
    Private Sub cmVA_TextChanged(NewText As String)
        If _lChangeByCode Then
            Exit Sub
        End If

        If IsNumeric(NewText) Then
            VASpacing = NewText
        End If
    End Sub

    Private Sub cmVA_EnterPressed()
        _ContextMenu.Close()
        _ContextMenu.Visible = False
    End Sub

    ''' <summary>
    ''' Resource lookup shared with SelectedElementToolset. The resource name is built from the
    ''' prefix and the current application language the first time it runs.
    ''' </summary>
    Public Shared Function ToolStrings(ByVal key As String, ByVal ParamArray Params() As String) As String
        If _ToolStrings Is Nothing Then
            _ToolStrings = New Localization.LocalizedStrings("Heating\FloorHeatingTool_" & Applications.Application.Current.Language)
        End If
        Return _ToolStrings(key, Params)
    End Function

    ''' <summary>
    ''' Builds the ribbon shown when one circuit is selected. It holds the flow and side actions,
    ''' eight VA change direction options, the VA change toggle, the mode combo, and the percent and
    ''' VA2 boxes. The tool keys must match the keys handled in GetToolsetChanges. For freehand
    ''' circuits everything except the reverse flow button is hidden.
    ''' </summary>
    Public Shared Function SelectedElementToolset(circuit As Elements.UnderfloorCircuit) As WindowsForms.Toolsets.Toolset
        Dim Toolset As New WindowsForms.Toolsets.Toolset("FloorHeatingTool")
        Dim tabModel As New WindowsForms.Toolsets.RibbonTab("TabModel", "TabModel")

        Dim groupUFHSettings As New WindowsForms.Toolsets.RibbonGroup("GroupEditUFloorSettings", ToolStrings("GroupUFloorSettings"))

        ' One variable is reused for all four action buttons; each instance is added to the group
        ' before it is replaced.
        Dim tUFHReverseFlow As WindowsForms.Toolsets.Tool

        tUFHReverseFlow = New WindowsForms.Toolsets.Button("UFHReverseFlow", ToolStrings("Tool_UFHReverseFlow"), ToolStrings("Tooltip_UFHReverseFlow"), "heating\fheat_reverse_flows_32.png", "heating\fheat_reverse_flows_32.png", , , True)
        groupUFHSettings.Tools.Add(tUFHReverseFlow)

        tUFHReverseFlow = New WindowsForms.Toolsets.Button("UFHToFreeHand", ToolStrings("Tool_UFHToFreeHand"), ToolStrings("Tooltip_UFHToFreeHand"), "heating\fheat_auto2freehand_32.png", "heating\fheat_auto2freehand_32.png", , , True)
        ' Converting to freehand, reversing sides and moving to the next vertex apply only to
        ' automatically laid out circuits.
        tUFHReverseFlow.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        groupUFHSettings.Tools.Add(tUFHReverseFlow)

        tUFHReverseFlow = New WindowsForms.Toolsets.Button("UFHReverseSides", ToolStrings("Tool_UFHReverseSides"), ToolStrings("Tooltip_UFHReverseSides"), "heating\floor_heating_lib_refresh_32.png", "heating\floor_heating_lib_refresh_32.png", , , True)
        tUFHReverseFlow.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        groupUFHSettings.Tools.Add(tUFHReverseFlow)


        tUFHReverseFlow = New WindowsForms.Toolsets.Button("UFHNextVertex", ToolStrings("Tool_UFHNextVertex"), ToolStrings("Tooltip_UFHNextVertex"), "heating\riser_col_heat_down_32.png", "heating\riser_col_heat_down_32.png", , , True)
        tUFHReverseFlow.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        groupUFHSettings.Tools.Add(tUFHReverseFlow)


        'UFloorVAChangeMode
        Dim oUFloorvaleftup As New WindowsForms.Toolsets.OptionButton("UFloorVALeftUp", "", ToolStrings("Tooltip_LeftUp"), "Architectural\nw_16.png", "Architectural\nw_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvaleftup.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvaleftup.IsFirstInGroup = True
        oUFloorvaleftup.Enabled = circuit.VA_CHANGE_FLAG
        oUFloorvaleftup.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.LeftUp

        groupUFHSettings.Tools.Add(oUFloorvaleftup)

        Dim oUFloorvaleft As New WindowsForms.Toolsets.OptionButton("UFloorVALeft", "", ToolStrings("Tooltip_Left"), "Architectural\west_16.png", "Architectural\west_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvaleft.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvaleft.Enabled = circuit.VA_CHANGE_FLAG
        oUFloorvaleft.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.Left

        groupUFHSettings.Tools.Add(oUFloorvaleft)

        Dim oUFloorvaleftdown As New WindowsForms.Toolsets.OptionButton("UFloorVALeftDown", "", ToolStrings("Tooltip_LeftDown"), "Architectural\sw_16.png", "Architectural\sw_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvaleftdown.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvaleftdown.Enabled = circuit.VA_CHANGE_FLAG
        oUFloorvaleftdown.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.LeftDown

        groupUFHSettings.Tools.Add(oUFloorvaleftdown)

        Dim oUFloorvaup As New WindowsForms.Toolsets.OptionButton("UFloorVAUp", "", ToolStrings("Tooltip_Up"), "Architectural\north_16.png", "Architectural\north_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvaup.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvaup.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.Up
        oUFloorvaup.Enabled = circuit.VA_CHANGE_FLAG

        groupUFHSettings.Tools.Add(oUFloorvaup)

        'UFHChangeFlag
        Dim oUFloorvaCHC As New WindowsForms.Toolsets.StateButton("UFloorVAChange", "", ToolStrings("GroupUFloorVADense"), "Drawings\view_top_16.png", "Drawings\view_top_16.png", , "", Nothing, circuit.VA_CHANGE_FLAG)
        groupUFHSettings.Tools.Add(oUFloorvaCHC)
        oUFloorvaCHC.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)

        Dim oUFloorvadown As New WindowsForms.Toolsets.OptionButton("UFloorVADown", "", ToolStrings("Tooltip_Down"), "Architectural\south_16.png", "Architectural\south_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvadown.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvadown.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.Down
        oUFloorvadown.Enabled = circuit.VA_CHANGE_FLAG
        groupUFHSettings.Tools.Add(oUFloorvadown)

        Dim oUFloorvarightup As New WindowsForms.Toolsets.OptionButton("UFloorVARightUp", "", ToolStrings("Tooltip_RightUp"), "Architectural\ne_16.png", "Architectural\ne_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvarightup.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvarightup.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.RightUp
        oUFloorvarightup.Enabled = circuit.VA_CHANGE_FLAG
        groupUFHSettings.Tools.Add(oUFloorvarightup)

        Dim oUFloorvaright As New WindowsForms.Toolsets.OptionButton("UFloorVARight", "", ToolStrings("Tooltip_Right"), "Architectural\east_16.png", "Architectural\east_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvaright.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvaright.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.Right
        oUFloorvaright.Enabled = circuit.VA_CHANGE_FLAG
        groupUFHSettings.Tools.Add(oUFloorvaright)

        Dim oUFloorvarightdown As New WindowsForms.Toolsets.OptionButton("UFloorVARightDown", "", ToolStrings("Tooltip_RightDown"), "Architectural\se_16.png", "Architectural\se_16.png", "UFloorVAChange", , "", Nothing)
        oUFloorvarightdown.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto)
        oUFloorvarightdown.Checked = circuit.VA_CHANGE_DIRECTION_INDEX = Elements.UnderfloorCircuit.VAChangeDirection.RightDown
        oUFloorvarightdown.Enabled = circuit.VA_CHANGE_FLAG
        groupUFHSettings.Tools.Add(oUFloorvarightdown)

        ' Offers the two spacing change modes, with the circuit's current mode preselected. It is
        ' visible only for automatic layouts that have VA change switched on.
        Dim UFloorVAChangeMode As New WindowsForms.Toolsets.Combobox("UFloorVAChangeMode", WindowsForms.Toolsets.Combobox.ComboboxStyle.DropDownList, 100)
        UFloorVAChangeMode.Items.Add(New WindowsForms.Toolsets.ComboboxItem(Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease,
                                                                            SimpleLocalization.L("Decrease/Increase", "Πύκνωση/Αραίωση"), ""))
        UFloorVAChangeMode.Items.Add(New WindowsForms.Toolsets.ComboboxItem(Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly,
                                                                            SimpleLocalization.L("Decrease only", "Πύκνωση μόνο"), ""))
        UFloorVAChangeMode.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto) AndAlso circuit.VA_CHANGE_FLAG
        UFloorVAChangeMode.IsFirstInGroup = True
        UFloorVAChangeMode.Value = circuit.VA_CHANGE_MODE

        groupUFHSettings.Tools.Add(UFloorVAChangeMode)

        ' The percent box appears only in DecreaseAndIncrease mode, and the VA2 box below only in
        ' DecreaseOnly mode. GetToolsetChanges keeps that rule when the mode changes.
        Dim UFloorVAChangePCT As New WindowsForms.Toolsets.NumericUpDown("UFloorVAChangePCT", "Ratio %", circuit.VA_CHANGE_PERCENT, 1, 90, 0, 100, HorizontalAlignment.Right, 1)
        UFloorVAChangePCT.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto) AndAlso
                                    circuit.VA_CHANGE_FLAG AndAlso
                                    circuit.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease
        groupUFHSettings.Tools.Add(UFloorVAChangePCT)

        Dim UFloorVA2 As New WindowsForms.Toolsets.NumericUpDown("UFloorVA2", "VA2 [m]", circuit.VA2, 0.005, 90, 0, 100, HorizontalAlignment.Right, 3)
        UFloorVA2.Visible = (circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto) AndAlso
                            circuit.VA_CHANGE_FLAG AndAlso
                            circuit.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly

        groupUFHSettings.Tools.Add(UFloorVA2)

        tabModel.AddGroups(groupUFHSettings)
        Toolset.Ribbon.Tabs.Add(tabModel)

        Return Toolset
    End Function

    ''' <summary>
    ''' Keeps the property grid consistent after a circuit property has been edited. It repeats the
    ''' visibility rules of InitializePropertyGrid for the VA change, pattern and turnover fields,
    ''' and it recalculates the heat output when Sigma changes.
    ''' </summary>
    Public Shared Sub PropertyGrid_ChangedData(propGrid As WindowsForms.XPropertyGrid, cmd As Undo.Command, propertyItem As WindowsForms.PropertiesGrid.PropData, BoundObject As Elements.UnderfloorCircuit)

        ' The property path is lower-cased so the case labels match however the path is spelled.
        Select Case propertyItem.FullPath.ToLowerInvariant
            Case "va_change_flag", "va_change_mode"
                propGrid.Properties("VA_CHANGE_DIRECTION_INDEX").Visible = BoundObject.VA_CHANGE_FLAG
                propGrid.Properties("VA_CHANGE_MODE").Visible = BoundObject.VA_CHANGE_FLAG
                propGrid.Properties("VA_CHANGE_PERCENT").Visible = (BoundObject.VA_CHANGE_FLAG) AndAlso BoundObject.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease
                propGrid.Properties("VA2").Visible = (BoundObject.VA_CHANGE_FLAG) AndAlso BoundObject.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly
            Case "pipepattern"
                propGrid.Properties("DIM_DX3").Visible = (BoundObject.PipePattern <> 0)
                propGrid.Properties("DIM_DX4").Visible = BoundObject.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow
                propGrid.Properties("CounterFlow_TURNOVER_MODE_INDEX").Visible = BoundObject.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow
                Dim show = (BoundObject.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow And BoundObject.CounterFlow_TURNOVER_MODE_INDEX = Elements.UnderfloorCircuit.CounterFlowTurnMode.Manual)
                propGrid.Properties("CounterFlow_N1").Visible = show
                propGrid.Properties("CounterFlow_PERCENT1").Visible = show
                propGrid.Properties("CounterFlow_N2").Visible = show
                propGrid.Properties("CounterFlow_PERCENT2").Visible = show

                If BoundObject.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow Then
                    propGrid.ShowCategory("Cat_CounterFlow")
                Else
                    propGrid.HideCategory("Cat_CounterFlow")
                End If
            Case "counterflow_turnover_mode_index"
                Dim show = (BoundObject.PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow And BoundObject.CounterFlow_TURNOVER_MODE_INDEX = Elements.UnderfloorCircuit.CounterFlowTurnMode.Manual)
                propGrid.Properties("CounterFlow_N1").Visible = show
                propGrid.Properties("CounterFlow_PERCENT1").Visible = show
                propGrid.Properties("CounterFlow_N2").Visible = show
                propGrid.Properties("CounterFlow_PERCENT2").Visible = show
            ' Sigma feeds the heat output, so the circuit's heat output is recalculated before the
            ' grid refreshes.
            Case "piperoute.sigma"
                BoundObject.CalculateHeatOutput()
        End Select

        ' Runs for every edit, not only the handled keys, so recomputed values such as the heat
        ' output appear at once.
        propGrid.UpdateProperties()
    End Sub

#Region "Draw Previews"
    ''' <summary>
    ''' Chooses a drag preview from what was grabbed. An entry point previews the entry arrows; a
    ''' legend point, or any point inside the legend box, moves the legend. Anything else moves the
    ''' perimeter of an automatic circuit or the path of a freehand one.
    ''' </summary>
    Public Shared Function GetMovePreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim Output As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)


        If downPoint.Type = aPoint.PointType.UnderfloorCircuitPipeEntryPoint Then
            Return GetMoveEntryPointPreview(vd, downPoint, currentPoint, circuit)
        ElseIf downPoint.Type = aPoint.PointType.Legend OrElse
                circuit.LegendBoundingBox.IsPointInside(downPoint) Then
            Return GetMoveLegendPreview(vd, downPoint, currentPoint, circuit)
        Else
            If circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
                Return GetMoveCircuitPreview(vd, downPoint, currentPoint, circuit)
            Else
                Return GetFreehandPreview(vd, downPoint, currentPoint, circuit)
            End If
        End If
    End Function

    ''' <summary>
    ''' The legend anchor is shifted by the same vector as the drag, and the legend is redrawn there
    ''' with its current lines, text height, width and angle.
    ''' </summary>
    Private Shared Function GetMoveLegendPreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim movedLegendPoint = circuit.LegendPoint.GetDisplaced(downPoint, currentPoint)
        Return Drawings.CommonSketches.GetLegendPreview(vd.BaseControl.ActiveDocument, movedLegendPoint, circuit.LegendLines, circuit.LegendTextHeightFinal, circuit.LegendWidth, circuit.LegendAngle)
    End Function

    ''' <summary>
    ''' Only the cursor position matters: the arrows show where the entry would land on the
    ''' perimeter.
    ''' </summary>
    Private Shared Function GetMoveEntryPointPreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Return GetEntryPointArrows(vd.BaseControl.ActiveDocument, currentPoint, circuit.PerimeterPolyline)
    End Function

    ''' <summary>
    ''' Returns the displacement preview for a circuit according to the selected argument point
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function GetMoveCircuitPreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim ActionApplied As Boolean = False
        Dim preview As New Geometry.Polyline
        For Each v In circuit.PerimeterPolyline.Vertexes
            If downPoint = v Then
                ActionApplied = True
                preview.Vertexes.Add(New Geometry.Vertex(currentPoint))
            Else
                preview.Vertexes.Add(New Geometry.Vertex(v))
            End If
        Next
        preview.IsClosed = True

        If Not ActionApplied Then
            'Displace whole polyline
            preview = circuit.PerimeterPolyline.GetDisplaced(New Geometry.Line(downPoint, currentPoint))
        End If

        Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure) From {preview.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Blue)}
    End Function

    ''' <summary>
    ''' Freehand drags snap to the pipe spacing of the tile under the grab point and then move a
    ''' vertex, a segment or the whole path, depending on the grab point's type. currentPoint is
    ''' changed in place, so the caller sees the snapped position.
    ''' </summary>
    Private Shared Function GetFreehandPreview(vd As vdControls.vdFramedControl, downPoint As aPoint, currentPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        'actual displacement for first vertex moving
        'we need to check if the current point is snapped to a tile junction and modify it if necessary
        Dim preview As New Geometry.Polyline
        Dim junction As Geometry.Point = Nothing
        Dim Tile = GetTileUnderPoint(downPoint, circuit.Project.Building)
        If Tile IsNot Nothing Then
            Dim distance = downPoint.Distance2D(currentPoint)
            Dim angle = downPoint.GetAngle(currentPoint)
            ' CInt rounds to the nearest whole number, ties to even, so the move becomes a whole
            ' number of spacings. Example: a 0.37 drag over a tile with VA 0.15 gives 2.47,
            ' rounded to 2, so the point moves 0.30 along the drag angle. A drag shorter than half
            ' a spacing does not move.
            Dim n = CInt(distance / Tile.VASpacing)
            junction = downPoint.Polar(angle, n * Tile.VASpacing)
            currentPoint.SetPoint(downPoint.Polar(angle, n * Tile.VASpacing))
        End If

        Select Case downPoint.Type
            ' A grabbed vertex moves alone, matched by equality against the circuit path vertices.
            Case aPoint.PointType.PolylineEdgePoint
                'Displace polyline vertex
                For Each v In circuit.CircuitPolyline.Vertexes
                    If v = downPoint Then
                        preview.Vertexes.Add(New Geometry.Vertex(currentPoint))
                    Else
                        preview.Vertexes.Add(New Geometry.Vertex(v))
                    End If
                Next

            ' A grabbed segment point is expected to carry its Line in ExtraProperties. Both ends
            ' of that line are moved by the drag angle and distance.
            Case aPoint.PointType.AdditionalAnchor
                'Displace polyline line segment
                Dim downLine As Geometry.Line = CType(downPoint.ExtraProperties, Geometry.Line)
                Dim movedLine = downLine.GetDisplaced(downPoint.GetAngle(currentPoint), downPoint.Distance2D(currentPoint))
                For Each v In circuit.CircuitPolyline.Vertexes
                    If v = downLine.FromPoint Then
                        preview.Vertexes.Add(New Geometry.Vertex(movedLine.FromPoint))
                    ElseIf v = downLine.ToPoint Then
                        preview.Vertexes.Add(New Geometry.Vertex(movedLine.ToPoint))
                    Else
                        preview.Vertexes.Add(New Geometry.Vertex(v))
                    End If
                Next

            ' Any other grab translates every path vertex by the drag vector. The preview is drawn
            ' in red.
            Case Else
                'Displace whole polyline
                For Each v In circuit.CircuitPolyline.Vertexes
                    Dim movedPoint = v.GetDisplaced(downPoint, currentPoint)
                    preview.Vertexes.Add(New Geometry.Vertex(movedPoint))
                Next
        End Select

        Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure) From {preview.ToVdPolyline(vd.BaseControl.ActiveDocument, Color.Red)}
    End Function
#End Region


    ''' <summary>
    ''' Turns a finished drag into undoable changes, mirroring GetMovePreview. The legend case is
    ''' tested before the entry point case here. For other drags it adds perimeter or path changes
    ''' followed by the matching pipe end changes. The freehand branch may snap toPoint in place
    ''' first, so the pipe changes use the snapped position.
    ''' </summary>
    Public Shared Function GetMoveChanges(fromPoint As aPoint, toPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        'determine if the movement is for legend or for circuit or for entry point
        If fromPoint.Type = aPoint.PointType.Legend OrElse circuit.LegendBoundingBox.IsPointInside(fromPoint) Then
            Return GetMoveLegendChanges(fromPoint, toPoint, circuit)
        ElseIf fromPoint.Type = aPoint.PointType.UnderfloorCircuitPipeEntryPoint Then
            Return GetMoveEntryPointChanges(fromPoint, toPoint, circuit)
        End If

        Dim Output As New List(Of Undo.UndoableChange)

        If circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.Auto Then
            Output.AddRange(GetMovePerimeterChanges(fromPoint, toPoint, circuit))
        Else
            Output.AddRange(GetMoveCircuitPlineChanges(fromPoint, toPoint, circuit))
        End If

        Output.AddRange(GetMoveConnectedPipesChanges(fromPoint, toPoint, circuit))

        Return Output
    End Function

    ''' <summary>
    ''' The new legend point is a copy of the displaced point, so later edits to the moved point do
    ''' not reach the stored change. The current legend point is kept as the undo value.
    ''' </summary>
    Private Shared Function GetMoveLegendChanges(fromPoint As aPoint, toPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        'Displace circuit legend
        Dim movedLegendPoint = circuit.LegendPoint.GetDisplaced(fromPoint, toPoint)
        Return {
            New Undo.UndoableChange(circuit, "LegendPoint", New Geometry.Point(movedLegendPoint), circuit.LegendPoint)
            }.ToList
    End Function

    ''' <summary>
    ''' Moving the entry point never moves geometry; it reorders the perimeter vertices so the
    ''' closest vertex to the drop point comes first.
    ''' </summary>
    Private Shared Function GetMoveEntryPointChanges(fromPoint As aPoint, toPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        'Reorder polyline vertexes
        Dim ReorderedPLine = GetReorderPolylineVertexes(toPoint, circuit.PerimeterPolyline)
        Return {
                New Undo.UndoableChange(circuit, "PerimeterPolyline", ReorderedPLine)
               }.ToList
    End Function

    ''' <summary>
    ''' Moves the ends of connection pipes that meet this circuit, but only when the grabbed point
    ''' is a PolylinePoint. Each pipe's polyline is copied, and only a first or last vertex equal to
    ''' the circuit's supply or return connection point is shifted by the drag vector.
    ''' </summary>
    Private Shared Function GetMoveConnectedPipesChanges(fromPoint As aPoint, toPoint As aPoint, circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        Dim Output As New List(Of Undo.UndoableChange)
        If fromPoint.Type <> aPoint.PointType.PolylinePoint Then
            Return New List(Of Undo.UndoableChange)
        End If

        For Each pipe As Elements.ConnectionPipe In circuit.Floor.Building.GetPipes(circuit.Floor)
            ' Pipes linked to the circuit at neither end are skipped.
            If (pipe.FromUnderfloorCircuit IsNot circuit) And (pipe.ToUnderfloorCircuit IsNot circuit) Then
                Continue For
            End If

            Dim Polyline = New Geometry.Polyline(pipe.Polyline)
            Dim p = New Geometry.Point(Polyline.Vertexes(0))

            'We have to find the vertex or the line segment to be displaced
            If (circuit.SupplyConnectionPoint = p) Or (circuit.ReturnConnectionPoint = p) Then
                p.Displace(New Geometry.Line(fromPoint, toPoint))
                Polyline.Vertexes(0).X = p.X
                Polyline.Vertexes(0).Y = p.Y
            End If

            p = New Geometry.Point(Polyline.Vertexes(Polyline.Vertexes.Count - 1))
            If (circuit.SupplyConnectionPoint = p) Or (circuit.ReturnConnectionPoint = p) Then
                p.Displace(New Geometry.Line(fromPoint, toPoint))
                Polyline.Vertexes(Polyline.Vertexes.Count - 1).X = p.X
                Polyline.Vertexes(Polyline.Vertexes.Count - 1).Y = p.Y
            End If

            ' A change is recorded for every linked pipe, even when neither end matched a
            ' connection point.
            Output.Add(New Undo.UndoableChange(pipe, "Polyline", Polyline, pipe.Polyline))
        Next

        Return Output
    End Function

#Region "Perimeter Polyline"
    ''' <summary>
    ''' Committed form of GetMoveCircuitPreview: either the matching perimeter vertex moves to
    ''' ToPoint, or the whole closed perimeter is translated by the drag vector. The old perimeter
    ''' is kept as the undo value.
    ''' </summary>
    Private Shared Function GetMovePerimeterChanges(ByVal FromPoint As aPoint, ByVal ToPoint As aPoint, ByVal Circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        Dim Output As New List(Of Undo.UndoableChange)

        Dim ActionApplied As Boolean = False
        Dim displVertex As Geometry.Vertex = Nothing

        Dim displacedPline As New Geometry.Polyline
        For Each v In Circuit.PerimeterPolyline.Vertexes
            If FromPoint = v Then
                ActionApplied = True
                displacedPline.Vertexes.Add(New Geometry.Vertex(ToPoint))
            Else
                displacedPline.Vertexes.Add(New Geometry.Vertex(v))
            End If
        Next
        displacedPline.IsClosed = True

        If Not ActionApplied Then
            displacedPline = Circuit.PerimeterPolyline.GetDisplaced(New Geometry.Line(FromPoint, ToPoint))
        End If
        Output.Add(New Undo.UndoableChange(Circuit, "PerimeterPolyline", displacedPline, Circuit.PerimeterPolyline))

        Return Output
    End Function
#End Region

#Region "Circuit Polyline"
    ''' <summary>
    ''' Committed form of GetFreehandPreview. Vertex and segment moves are recorded as X and Y
    ''' changes on the vertex objects of the circuit path. A whole move replaces both the perimeter
    ''' and the path with translated copies.
    ''' </summary>
    Private Shared Function GetMoveCircuitPlineChanges(ByVal FromPoint As aPoint, ByVal ToPoint As aPoint, ByVal Circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        Dim Output As New List(Of Undo.UndoableChange)

        'actual displacement for first vertex moving
        'we need to check if the current point is snapped to a tile junction and modify it if necessary
        Dim junction As Geometry.Point = Nothing
        Dim Tile = GetTileUnderPoint(FromPoint, Circuit.Project.Building)
        If Tile IsNot Nothing Then
            Dim distance = (FromPoint).Distance2D(ToPoint)
            Dim angle = FromPoint.GetAngle(ToPoint)
            Dim n = CInt(distance / Tile.VASpacing)
            junction = FromPoint.Polar(angle, n * Tile.VASpacing)
            ' ToPoint is snapped in place to a whole number of tile spacings, as in
            ' GetFreehandPreview. GetMoveChanges then passes this changed point on to
            ' GetMoveConnectedPipesChanges.
            ToPoint.SetPoint(FromPoint.Polar(angle, n * Tile.VASpacing))
        End If

        Select Case FromPoint.Type
            Case aPoint.PointType.PolylineEdgePoint
                'Displace polyline vertex
                For Each v In Circuit.CircuitPolyline.Vertexes
                    If v = FromPoint Then
                        Output.Add(New Undo.UndoableChange(v, "X", ToPoint.X, v.X))
                        Dim uc = New Undo.UndoableChange(v, "Y", ToPoint.Y, v.Y)
                        ' Only the Y change of each pair has ElementModified set to the circuit.
                        uc.ElementModified = Circuit
                        Output.Add(uc)
                    End If
                Next

            Case aPoint.PointType.AdditionalAnchor
                'Displace polyline line segment
                Dim downLine As Geometry.Line = CType(FromPoint.ExtraProperties, Geometry.Line)
                Dim movedLine = downLine.GetDisplaced(FromPoint.GetAngle(ToPoint), FromPoint.Distance2D(ToPoint))
                For Each v In Circuit.CircuitPolyline.Vertexes
                    If v = downLine.FromPoint Then
                        Output.Add(New Undo.UndoableChange(v, "X", movedLine.FromPoint.X, v.X))
                        Dim uc = New Undo.UndoableChange(v, "Y", movedLine.FromPoint.Y, v.Y)
                        uc.ElementModified = Circuit
                        Output.Add(uc)
                    ElseIf v = downLine.ToPoint Then
                        Output.Add(New Undo.UndoableChange(v, "X", movedLine.ToPoint.X, v.X))
                        Dim uc = New Undo.UndoableChange(v, "Y", movedLine.ToPoint.Y, v.Y)
                        uc.ElementModified = Circuit
                        Output.Add(uc)
                    End If
                Next

            ' Both polylines are translated by the same vector, so the perimeter and the pipe path
            ' stay aligned.
            Case Else
                'Displace whole polyline
                Dim DisplacedPline = Circuit.PerimeterPolyline.GetDisplaced(New Geometry.Line(FromPoint, ToPoint))
                Output.Add(New Undo.UndoableChange(Circuit, "PerimeterPolyline", DisplacedPline, Circuit.PerimeterPolyline))

                DisplacedPline = Circuit.CircuitPolyline.GetDisplaced(New Geometry.Line(FromPoint, ToPoint))
                Output.Add(New Undo.UndoableChange(Circuit, "CircuitPolyline", DisplacedPline, Circuit.CircuitPolyline))

        End Select


        Return Output
    End Function

    ''' <summary>
    ''' Returns the first tile that contains the point, searching each UFH slab of the active floor
    ''' whose perimeter contains it. It returns Nothing when no slab and tile enclose the point.
    ''' </summary>
    Private Shared Function GetTileUnderPoint(point As Geometry.Point, targetBuilding As Architectural.Elements.Building) As Elements.UFHTile
        For Each arch As Element In targetBuilding.ActiveFloor.FloorElements
            If TypeOf arch Is Elements.UFHSlab Then
                Dim UC = DirectCast(arch, Elements.UFHSlab)
                'Interfere with perimeterPline
                If UC.PerimeterPline.Includes(point) Then
                    For Each ufTile In UC.Tiles
                        If ufTile.FinalPerimeterPline.Includes(point) Then
                            Return ufTile
                        End If
                    Next
                End If
            End If
        Next
        Return Nothing
    End Function

#End Region

#Region "Sketches"
    ''' <summary>
    ''' The Tag set in GetCurrentPoint chooses the cursor: "invalid" shows the no-entry cursor, and
    ''' MouseUp ignores such points. The create mode then chooses the preview. Cut mode returns the
    ''' figures the cutter attached to its own point.
    ''' </summary>
    Protected Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim Output As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Select Case pt.Tag?.ToLowerInvariant
            Case "invalid" : SetCursor(Drawings.CursorType.No)
            Case "select" : SetCursor(Drawings.CursorType.SelectObject)
            Case Else : SetCursor(Drawings.CursorType.Normal)
        End Select

        Select Case _CreateMode
            Case CreateMode.RoomPolyline,
                 CreateMode.Polyline
                Output.AddRange(GetCircuitPerimeterFigures(pt))

            Case CreateMode.CircuitPolyline
                Output.AddRange(GetCircuitPolylineFigures(pt))

            Case CreateMode.Rectangle
                Output.AddRange(GetRectangleModeActionDrawFigures(pt))

            Case CreateMode.Cut
                Return pt.AdditionalFigures

        End Select

        Return Output

    End Function

    ''' <summary>
    ''' Returns the action draw sketches for circuit perimeter polylines
    ''' </summary>
    ''' <param name="pt"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetCircuitPerimeterFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim Output As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        If _Polyline Is Nothing Then

            ' SnapToExistingCircuits also moves pt onto the nearest circuit vertex or edge, so the
            ' figures below use the snapped position.
            If SnapToExistingCircuits(pt) Then
                Output.AddRange(GetSnapToPointFigures(document, pt.TogPoint))
            End If

            ' The room outline comes from GetCurrentPoint in room mode or from TestPolylineSnap.
            ' It is drawn as a thick red line.
            If pt.OffsetPolyline IsNot Nothing Then Output.Add(pt.OffsetPolyline.ToVdPolyline(document, Color.Red, VectorDraw.Professional.Constants.VdConstLineWeight.LW_80))

            If _CreateMode = CreateMode.Polyline Then
                'If snap to point enabled, then show snap to point figures for snap to point
                If pt.Type = aPoint.PointType.AdditionalAnchor Then
                    Output.AddRange(GetSnapToPointFigures(document, pt.TogPoint))
                End If

                If pt.Type = aPoint.PointType.PolylineEdgePoint Then
                    Output.AddRange(GetSnapToWallLineFigures(document, pt.TogPoint))
                End If
                Output.AddRange(GetPolylineFigures(pt, 0, Color.Blue, True, True))
            End If
        Else
            Output.Add(_Polyline.ToVdPolyline(document, Color.Blue))
            Output.AddRange(GetEntryPointArrows(document, pt, _Polyline))
        End If

        Return Output
    End Function

    ''' <summary>
    ''' Draws a red and a blue flow triangle just inside the nearer end of the perimeter segment
    ''' closest to pt. Sizes are in screen pixels: scale is 100 pixels in drawing units. Example:
    ''' with a pixel size of 0.01, the margin is 0.1, the gap between the triangles is 0.2, and each
    ''' triangle base reaches 0.2 to either side of the segment.
    ''' </summary>
    Private Shared Function GetEntryPointArrows(document As VectorDraw.Professional.vdObjects.vdDocument, pt As Geometry.Point, polyline As Geometry.Polyline) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim scale As Double = document.ActiveLayOut.PixelSize * 100
        Dim output As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        Dim index As Integer = -1
        Dim nearestLine = polyline.GetClosestLineSegment(pt, index)

        If nearestLine IsNot Nothing Then
            Dim angle As Double = nearestLine.Angle
            Dim gap = 0.2 * scale
            Dim margin = 0.1 * scale
            Dim closestPoint = pt.GetClosest(nearestLine.FromPoint, nearestLine.ToPoint)
            ' When the cursor is nearer the segment's FromPoint, the angle is turned by half a
            ' circle so the triangles step inward from that end. Their base lines are swapped as
            ' well, so both ends are drawn the same way.
            If closestPoint = nearestLine.FromPoint Then
                angle += System.Math.PI
            End If
            Dim arrowDimension = 0.2 * scale
            Dim v1 = closestPoint.Polar(angle + System.Math.PI, margin)
            Dim v2 = v1.Polar(angle + System.Math.PI / 2, arrowDimension)
            Dim v3 = v1.Polar(angle - System.Math.PI / 2, arrowDimension)
            Dim tri1 As New Geometry.Line(v3, v2)
            If closestPoint = nearestLine.FromPoint Then
                tri1 = New Geometry.Line(v2, v3)
            End If
            output.Add(Drawings.CommonSketches.GetFlowTriangleFigure(document, tri1.GetReversed, Color.Red, 0.07 * scale))

            Dim v4 = closestPoint.Polar(angle + System.Math.PI, margin + gap)
            Dim v5 = v4.Polar(angle + System.Math.PI / 2, arrowDimension)
            Dim v6 = v4.Polar(angle - System.Math.PI / 2, arrowDimension)
            Dim tri2 As New Geometry.Line(v5, v6)
            If closestPoint = nearestLine.FromPoint Then
                tri2 = New Geometry.Line(v6, v5)
            End If
            output.Add(Drawings.CommonSketches.GetFlowTriangleFigure(document, tri2.GetReversed, Color.Blue, 0.07 * scale))
        End If

        Dim unusedLines = polyline.LineSegments

        Return output
    End Function

    ''' <summary>
    ''' Alternative arrow layout. It takes the segment closest to pt within 40 pixels and, if one is
    ''' found, places a pink and a cyan triangle 10 pixels to each side of pt's projection on it.
    ''' </summary>
    Private Function GetEntryPointArrowsNew(pt As Geometry.Point, polyline As Geometry.Polyline) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim scale As Double = document.ActiveLayOut.PixelSize

        Dim nearestLine = polyline.LineSegments.GetOrderedByDistance(pt, 40 * scale, False).FirstOrDefault
        If nearestLine Is Nothing Then
            Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        End If

        Dim margin As Double = 10 * scale

        Dim projectionOnTheLine = pt.GetProjection(nearestLine, False)
        Dim p1 = projectionOnTheLine.Polar(nearestLine.Angle, margin)
        Dim p2 = projectionOnTheLine.Polar(nearestLine.Angle + System.Math.PI, margin)

        Dim l1 = Geometry.Line.FromCenter(p1, 20 * scale, nearestLine.Angle + System.Math.PI / 2)
        Dim l2 = Geometry.Line.FromCenter(p2, 20 * scale, nearestLine.Angle + System.Math.PI / 2).GetReversed
        Dim f1 = Drawings.CommonSketches.GetFlowTriangleFigure(document, l1, Color.Pink, 7 * scale)
        Dim f2 = Drawings.CommonSketches.GetFlowTriangleFigure(document, l2, Color.Cyan, 7 * scale)

        Return {f1, f2}.ToList()
    End Function

    ''' <summary>
    ''' Freehand path preview. It shows a snap marker or grid mark for the cursor, then the path so
    ''' far with its pending next points in firebrick, and the path length as text at the cursor.
    ''' </summary>
    Private Function GetCircuitPolylineFigures(pt As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim Output As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        If pt.Type = aPoint.PointType.AdditionalAnchor Then
            Output.AddRange(GetSnapToPointFigures(document, pt.UnsnappedPoint.TogPoint))

        Else
            ' The grid mark appears before the first point only, matching TestCircuitPolylineSnap,
            ' which snaps only the first point to the grid.
            If (_Points.Count = 0) AndAlso Building.SnapSettings.SnapToGrid Then
                Output.AddRange(GetMarkX(document, pt))
            End If
        End If

        If _Points.Count > 0 Then
            If Not (pt.Type = aPoint.PointType.AdditionalAnchor) Then
                Output.AddRange(GetMarkX(document, pt))
            End If
            ' Building the preview path runs GetNextPLinePoints, which may move pt and
            ' _mouseDownPt while the mouse only hovers.
            Dim Polyline = GetCircuitPolyline(pt, _mouseDownPt)
            Dim PlineFig = Polyline.ToVdPolyline(document, Color.Firebrick)
            Output.Add(PlineFig)

            Dim Text As New VectorDraw.Professional.vdFigures.vdText(document, Polyline.Length.ToString("N2") & Building.LengthUnitDescription, pt.TogPoint, 0.05)
            Output.Add(Text)
        End If

        Return Output
    End Function
#End Region

    ''' <summary>
    ''' Returns the committed points followed by the points GetNextPLinePoints would add for pt.
    ''' With pt Nothing it returns only the committed points, which is how the Finish command reads
    ''' the path.
    ''' </summary>
    Private Function GetCircuitPolyline(pt As aPoint, mouseDownPt As aPoint) As Geometry.Polyline
        Dim MinMoveToCreateVerticalLine As Double = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize
        Dim Output As New Geometry.Polyline

        For Each v In _Points
            Output.Vertexes.Add(New Geometry.Vertex(v))
        Next

        If pt Is Nothing Then
            Return Output
        End If

        Dim nextVertexes = GetNextPLinePoints(pt, mouseDownPt)
        For Each vtx In nextVertexes
            Output.Vertexes.Add(New Geometry.Vertex(vtx))
        Next

        Return Output
    End Function

    ''' <summary>
    ''' Works out which vertexes a click or drag at pt adds to the freehand path, and returns them
    ''' with pt itself last. A click near the last segment turns back on a return leg one spacing
    ''' away. A drag lays a zigzag of parallel legs one spacing apart, running sideways from the
    ''' press point toward pt. pt and mouseDownPt may be moved in place.
    ''' </summary>
    Private Function GetNextPLinePoints(pt As aPoint, mouseDownPt As aPoint) As List(Of aPoint)
        Dim MinMoveToCreateVerticalLine As Double = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

        Dim Polyline = New Geometry.Polyline
        'Add all previous vertexes into output polyline for both cases
        For Each v In _Points
            Polyline.Vertexes.Add(New Geometry.Vertex(v))
        Next

        Dim output As New List(Of aPoint)

        ' A release within the proximity threshold of the press point, or no press point at all,
        ' counts as a click.
        If (mouseDownPt Is Nothing) OrElse pt.Distance2D(mouseDownPt) <= MinMoveToCreateVerticalLine Then

            'give it VA increments
            If Polyline.Vertexes.Count >= 2 Then
                Dim lastSegment = Polyline.LastSegment
                Dim proj = pt.GetProjection(lastSegment, True)
                If proj IsNot Nothing Then
                    ' Only a cursor within the threshold plus two spacings of the last segment's
                    ' line produces a turn.
                    If proj.Distance2D(pt) <= MinMoveToCreateVerticalLine + VASpacing * 2 Then
                        Dim angle = proj.GetAngle(pt)
                        Dim p = proj.Polar(proj.GetAngle(pt), VASpacing)
                        Dim p2 = lastSegment.ToPoint.Polar(angle, VASpacing)
                        Dim angleCompare = p.GetAngle(p2)

                        ' The turn is kept only when the path from p to p2 runs the same way as
                        ' the last segment. Example: last segment (0,0) to (4,0), VA 0.2, cursor
                        ' at (1,0.15). The projection is (1,0), p is (1,0.2) and p2 is (4,0.2), so
                        ' the path gains (4,0.2) and the cursor becomes (1,0.2).
                        If System.Math.Round(angleCompare, 4) = System.Math.Round(lastSegment.Angle, 4) Then
                            pt.SetPoint(p)
                            output.Add(New aPoint(p2, Nothing, aPoint.PointType.PolylinePoint))
                            ' The turn is remembered on the press point: p in its coordinates and
                            ' p2 in ExtraProperties. If the mouse then drags away, the drag branch
                            ' starts its zigzag from the same turn.
                            If mouseDownPt IsNot Nothing Then
                                mouseDownPt.SetPoint(p)
                                mouseDownPt.ExtraProperties = p2
                            End If
                        End If
                    End If
                End If
            End If

        ElseIf (_Points.Count > 0) AndAlso (mouseDownPt IsNot Nothing) Then

            ' A turn stored by an earlier click becomes the next vertex before the zigzag starts.
            If TypeOf mouseDownPt.ExtraProperties Is Geometry.Point Then
                Polyline.Vertexes.Add(New Geometry.Vertex(CType(mouseDownPt.ExtraProperties, Geometry.Point)))
                output.Add(New aPoint(CType(mouseDownPt.ExtraProperties, Geometry.Point), Nothing, aPoint.PointType.PolylinePoint))
            End If

            ' Segments of the path so far, including any stored turn, that new legs must not
            ' cross.
            Dim perpSegments = New List(Of Geometry.Line)(Polyline.LineSegments)

            ' The first leg runs from the last vertex to the press point; later legs copy its
            ' length.
            Dim pline As New Geometry.Line(Polyline.LastVertex, mouseDownPt)
            Dim plineAngle = pline.Angle

            'lets create the perpendicular line from current point 
            Dim proj = pt.GetProjection(pline, True)

            If proj IsNot Nothing Then
                Dim angle = proj.GetAngle(pt)
                Dim distance = proj.Distance2D(pt)
                ' The number of legs is the sideways distance divided by the spacing, rounded to
                ' nearest with ties to even. Example: with VA 0.1, a 0.52 drag gives 5 legs and a
                ' 0.25 drag gives 2.
                Dim n = CInt(distance / VASpacing)
                output.Add(mouseDownPt)
                For i As Integer = 0 To n - 1
                    ' Each leg starts one spacing sideways from the previous leg's end and runs
                    ' back the full length the opposite way, producing the zigzag.
                    Dim from = pline.ToPoint.Polar(angle, VASpacing)
                    Dim [to] = from.Polar(pline.Angle + System.Math.PI, pline.Length)
                    pline = New Geometry.Line(from, [to])

                    'check intersection
                    For j As Integer = 0 To perpSegments.Count - 1
                        Dim interPoint As Geometry.Point = Nothing
                        If perpSegments(j).Intersects(pline, interPoint, True) Then
                            [to] = interPoint.Polar(pline.Angle + System.Math.PI, VASpacing)
                            pline = New Geometry.Line(from, [to])
                            Exit For
                        End If
                    Next

                    output.Add(New aPoint(from, Nothing, aPoint.PointType.PolylinePoint))
                    output.Add(New aPoint([to], Nothing, aPoint.PointType.PolylinePoint))
                Next
                'the cursor location
                pt.SetPoint(output(output.Count - 1))
                output.RemoveAt(output.Count - 1)
            End If
        End If


        output.Add(pt)
        Return output
    End Function

    ''' <summary>
    ''' Only a left press is recorded; MouseUp uses it to tell a click from a drag.
    ''' </summary>
    Public Overrides Sub MouseDown(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        MyBase.MouseDown(e, cancel)

        If e.Button <> MouseButtons.Left Then
            Exit Sub
        End If

        _mouseDownPt = GetCurrentPoint()

    End Sub

    ''' <summary>
    ''' Commits the released point to the active mode's handler. Points tagged "invalid" are
    ''' ignored. A cancelled release clears the cancel flag instead, and the press point is always
    ''' cleared at the end.
    ''' </summary>
    Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
        MyBase.MouseUp(e, cancel)

        If ViewAction Then
            Exit Sub
        End If

        If Not cancel Then
            Dim pt = GetCurrentPoint()
            ' Every mode snaps to existing circuit vertices and edges before dispatch.
            SnapToExistingCircuits(pt)
            If pt.Tag?.ToLowerInvariant <> "invalid" Then
                Select Case _CreateMode
                    Case CreateMode.RoomPolyline,
                         CreateMode.Polyline
                        CircuitPerimeterMouseUp(pt)

                    Case CreateMode.CircuitPolyline
                        CircuitPolylineMouseUp(pt)

                    Case CreateMode.Rectangle
                        RectangleModeMouseup(pt)

                    Case CreateMode.Cut
                        ' In Cut mode GetCurrentPoint returns the cutter's point, which is why
                        ' this cast holds.
                        CutModeMouseup(DirectCast(pt, FloorHeating.CutCircuitPoint))

                End Select
            End If

        Else
            cancel = False
        End If

        _mouseDownPt = Nothing
    End Sub


    ''' <summary>
    ''' First stage: build the closed perimeter, either by copying the room outline under the click
    ''' or by collecting clicks until the first point is clicked again. Second stage: once _Polyline
    ''' exists, the click is the entry point and the circuit is created.
    ''' </summary>
    Private Sub CircuitPerimeterMouseUp(pt As aPoint)
        If _Polyline Is Nothing Then
            Select Case _CreateMode
                Case CreateMode.RoomPolyline
                    If Not TypeOf pt.TopMostElement Is Architectural.Elements.Room Then
                        Return
                    End If

                    _Room = DirectCast(pt.TopMostElement, Architectural.Elements.Room)
                    _Polyline = New Geometry.Polyline(_Room.Polyline)
                Case CreateMode.Polyline
                    ' The shape closes when it has more than two points and the click lands on the
                    ' first point within 0.001. TestPolylineSnap copies the first point's X and Y
                    ' when the cursor is near it, so the match is exact. The closing click itself
                    ' is not added.
                    If _Points.Count > 2 AndAlso pt.Equals2D(_Points.First, 0.001) Then
                        MakePointsCoplanarToFirst(_Points)
                        _Polyline = New Geometry.Polyline(True, _Points.ToArray)

                        ' If no room is set yet, the room comes from the closing click, which
                        ' TestPolylineSnap copied from the first point.
                        If _Room Is Nothing AndAlso TypeOf pt.TopMostElement Is Architectural.Elements.Room Then
                            _Room = DirectCast(pt.TopMostElement, Architectural.Elements.Room)
                        End If
                    Else
                        _Points.Add(pt)
                    End If
            End Select
        Else
            ' The entry point takes the perimeter's elevation before it is used to reorder the
            ' vertices.
            pt.Z = _Polyline.Z
            AddFloorCircuit(pt, _Polyline)
        End If
    End Sub

    ''' <summary>
    ''' Sets every point's Z to the Z of the tool's first point in _Points, so the closed polyline
    ''' lies in one plane.
    ''' </summary>
    Private Sub MakePointsCoplanarToFirst(ByVal point As List(Of aPoint))
        point.ForEach(Sub(p As aPoint)
                          p.Z = _Points(0).Z
                      End Sub)
    End Sub

    ''' <summary>
    ''' On the first click with no room set, the circuit takes the room containing the click; if
    ''' several contain it, the last one in _Rooms wins. The click's path points are then committed.
    ''' </summary>
    Private Sub CircuitPolylineMouseUp(pt As aPoint)
        'determine room
        If _Room Is Nothing Then
            For Each heatingRoom In _Rooms
                If heatingRoom.ArchRoom.Polyline.Includes(pt) Then
                    _Room = heatingRoom.ArchRoom
                End If
            Next
        End If

        ' The points come from GetNextPLinePoints, so a click near the last segment commits the
        ' turn vertex before the cursor point.
        _Points.AddRange(GetNextPLinePoints(pt, _mouseDownPt))
    End Sub

    ''' <summary>
    ''' Adds mode-specific snapping to the base point. Room mode tags the room under the cursor.
    ''' Polyline mode snaps to rooms and walls and marks bad points invalid. Circuit mode snaps to
    ''' tile anchors, the grid, ortho or rulers. Rectangle mode uses the point snapper, and Cut mode
    ''' hands over to the cutter.
    ''' </summary>
    Public Overrides Function GetCurrentPoint() As aPoint
        Dim PointerLocationPoint = MyBase.GetCurrentPoint()

        If PointerLocationPoint Is Nothing Then
            Return PointerLocationPoint
        End If
        ' Turns the pixel proximity threshold into drawing units for the current zoom.
        Dim MinMoveToCreateVerticalLine As Double = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

        Select Case _CreateMode
            Case CreateMode.RoomPolyline
                For Each heatingRoom In _Rooms
                    If heatingRoom.ArchRoom.Polyline.Includes(PointerLocationPoint) Then
                        PointerLocationPoint.TopMostElement = heatingRoom.ArchRoom
                        ' The first room containing the point wins. Its outline becomes the
                        ' point's offset polyline, which the preview draws and
                        ' CircuitPerimeterMouseUp copies.
                        PointerLocationPoint.OffsetPolyline = heatingRoom.ArchRoom.Polyline 'offsets to the innerface of walls!
                        Return PointerLocationPoint
                    End If
                Next
            Case CreateMode.Polyline
                'In this case Point Proximity Threshold should be used (apprx 10 pixels) and not the default grid snap (2cm)
                PolylineSnap(PointerLocationPoint, MinMoveToCreateVerticalLine)
                TestPolylineSnap(PointerLocationPoint, MinMoveToCreateVerticalLine)
                If Not PolylinePointIsValid(PointerLocationPoint, MinMoveToCreateVerticalLine) Then
                    PointerLocationPoint.Tag = "invalid"
                End If
            Case CreateMode.CircuitPolyline
                TestCircuitPolylineSnap(PointerLocationPoint, MinMoveToCreateVerticalLine)

            Case CreateMode.Rectangle
                ' Snaps in turn to floor plan, room, wall and slab features and to the perimeters
                ' of circuits on the active floor. On a hit, the point takes the snapped
                ' coordinates and the snap's hint figures.
                Dim ps = New Architectural.Snaps.PointSnapper(Building, document, Architectural.Snaps.PointSnapper.Options.RoundResults)
                Dim circuits As IEnumerable(Of Elements.UnderfloorCircuit) = (From u In Building.Elements.OfType(Of Elements.UnderfloorCircuit)()
                                                                              Where u.Floor Is Building.ActiveFloor)
                Dim unsnappedPline = (From u In circuits
                                      Select u.PerimeterPolyline).ToList
                Dim sp = ps.TrySnapToFloorPlan().TrySnapToRooms().TrySnapToWalls().TrySnapToSlabs().TrySnapTo(unsnappedPline).Go

                If TypeOf (sp) Is Architectural.Snaps.SnappedPoint Then
                    DirectCast(PointerLocationPoint, Geometry.Point).SetCoordinatesFrom(sp)
                    PointerLocationPoint.AdditionalFigures = DirectCast(sp, Architectural.Snaps.SnappedPoint).SnapFigures
                End If
            Case CreateMode.Cut
                Return circuitCutter.GetCurrentPoint
        End Select
        Return PointerLocationPoint
    End Function

    ''' <summary>
    ''' Snaps the point to the nearest perimeter vertex of any circuit on the active floor within 10
    ''' pixels, or else to the nearest perimeter edge. It returns True on a hit, and the point is
    ''' moved in place.
    ''' </summary>
    Private Function SnapToExistingCircuits(ByVal point As aPoint) As Boolean
        Dim circuits As IEnumerable(Of Elements.UnderfloorCircuit) = (From u In Building.Elements.OfType(Of Elements.UnderfloorCircuit)()
                                                                      Where u.Floor Is Building.ActiveFloor)
        Dim unsnappedPline = (From c In circuits
                              Select c.PerimeterPolyline)
        Dim unsnappedPoints = unsnappedPline.SelectMany(Function(p) p.Vertexes)

        Dim drawingScale = document.ActiveLayOut.PixelSize

        If Not point.SnapTo(unsnappedPoints, 10 * drawingScale) Then
            Return point.SnapTo(unsnappedPline, 10 * drawingScale)
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' A tile anchor within range wins and also sets the ribbon's spacing to that tile's VA.
    ''' Otherwise the first point snaps to the grid, and later points snap ortho or to rulers
    ''' relative to the last point, with ortho taking priority.
    ''' </summary>
    Private Function TestCircuitPolylineSnap(ByRef pt As aPoint, off As Double) As Boolean
        'one tile option is to snap to vaSpacing
        'other option is to snap to grid

        Dim p As aPoint = aPoint.GetClosest(_TileAnchorPoints, pt, off)
        If p IsNot Nothing Then
            pt.Type = aPoint.PointType.AdditionalAnchor
            If TypeOf p.ExtraProperties Is Elements.UFHTile Then
                Dim tile = DirectCast(p.ExtraProperties, Elements.UFHTile)
                ' Changing the spacing here updates the ribbon control and raises its update
                ' event, so the spacing box follows the tile under the cursor.
                VASpacing = tile.VASpacing
                pt.SetPoint(p)
                pt.UnsnappedPoint = New Geometry.Point(p)
            End If
            Return True
        End If

        If (_Points.Count = 0) AndAlso Building.SnapSettings.SnapToGrid Then
            pt.SnapToGrid(Building.SnapSettings.GridStep)
        End If


        If _Points.Count > 0 Then
            If Building.SnapSettings.Ortho Then
                pt.TestSnapOrtho(_Points(_Points.Count - 1))
            ElseIf Building.SnapSettings.SnapToRulers Then
                pt.TestSnapToRuler(_Points(_Points.Count - 1), off)
            End If
        End If

        Return False
    End Function

#Region "Polyline Mode"
    ''' <summary>
    ''' Snaps a Polyline mode point, in priority order, to the first drawn point, then room
    ''' vertices, room edges, wall anchors and floor layout anchors. p is replaced with the chosen
    ''' anchor, so the caller ends up holding the snapped object.
    ''' </summary>
    Private Function TestPolylineSnap(ByRef p As aPoint, off As Double) As Boolean

        ' Copying the first point's coordinates exactly is what lets CircuitPerimeterMouseUp close
        ' the shape with its 0.001 test.
        If (_Points.Count > 0) AndAlso (p.Distance2D(_Points(0)) < off) Then
            p.TopMostElement = _Points(0).TopMostElement
            p.OffsetPolyline = _Points(0).OffsetPolyline
            p.X = _Points(0).X
            p.Y = _Points(0).Y
            p.Type = aPoint.PointType.AdditionalAnchor
            Return True
        End If

        Dim Vtxs As New List(Of aPoint)
        'first, roomvertexes
        For Each Room In _Rooms
            For Each v In Room.ArchRoom.Polyline.Vertexes
                If p.Distance2D(v) < off Then
                    ' Room vertices carry their room and its outline, so a perimeter started on a
                    ' room corner knows its room.
                    Vtxs.Add(New aPoint(v, Room.ArchRoom, aPoint.PointType.AdditionalAnchor, -1, ""))
                    Vtxs(Vtxs.Count - 1).OffsetPolyline = Room.ArchRoom.Polyline
                End If
            Next
        Next

        'then, check for closest
        Dim pnt = aPoint.GetClosest(Vtxs, p, off)
        If pnt IsNot Nothing Then
            p = pnt
            Return True
        End If

        'then check for room line segments
        Vtxs.Clear()
        For Each Room In _Rooms
            For Each v In Room.ArchRoom.Polyline.LineSegments
                ' Points whose projection does not fall on the segment are skipped; those that do
                ' become PolylineEdgePoint candidates.
                Dim proj = p.GetProjection(v, False)
                If proj Is Nothing Then
                    Continue For
                End If
                If proj.Distance2D(p) < off Then
                    Vtxs.Add(New aPoint(proj, Room.ArchRoom, aPoint.PointType.PolylineEdgePoint, -1, ""))
                    Vtxs(Vtxs.Count - 1).OffsetPolyline = Room.ArchRoom.Polyline
                End If
            Next
        Next

        'then, check for closest
        pnt = aPoint.GetClosest(Vtxs, p, off)
        If pnt IsNot Nothing Then
            p = pnt
            Return True
        End If

        'now check for architectural snaps
        pnt = aPoint.GetClosest(_WallAnchorPoints, p, off)
        If pnt IsNot Nothing Then
            p = pnt
            Return True
        End If

        pnt = aPoint.GetClosest(_LayoutAnchorPoints, p, off)
        If pnt IsNot Nothing Then
            p = pnt
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' After the perimeter is closed every point is accepted, because the click only picks the
    ''' entry. Before that, a click too close to the last point is rejected, and so is any click
    ''' once the points already placed cross themselves.
    ''' </summary>
    Private Function PolylinePointIsValid(p As aPoint, off As Double) As Boolean
        If _Polyline IsNot Nothing Then
            Return True
        End If

        If (_Points.Count > 0) AndAlso (p.Distance2D(_Points(_Points.Count - 1)) < off) Then
            Return False
        End If

        'ensure that pline is not self intersecting
        If _Points.Count > 3 Then
            Dim pline As New Geometry.Polyline(_Points, False)
            Dim ret As IEnumerable(Of Geometry.Point) = Nothing

            If pline.IsSelfIntersecting(ret) Then
                Return False
            End If
        End If

        Return True
    End Function

#End Region

    ''' <summary>
    ''' Finish builds a freehand circuit from the committed points only; the pending preview points
    ''' at the cursor are not included.
    ''' </summary>
    Public Overloads Overrides Sub Action(ByVal cmd As String, ByVal arg As Object)
        Select Case cmd.ToLowerInvariant
            Case "cmnufinish"
                Dim Pline = GetCircuitPolyline(Nothing, Nothing)
                AddFloorCircuitFromUserPolyline(Pline)
            Case Else
                Call MyBase.Action(cmd, arg)
        End Select
    End Sub

    ''' <summary>
    ''' Turns a change on the selected-circuit ribbon into undoable changes for the caller to
    ''' commit. Visibility and enabled state of the related ribbon tools are updated at once. The
    ''' keys are the lower-cased tool keys created in SelectedElementToolset.
    ''' </summary>
    Public Function GetToolsetChanges(ByVal Toolset As WindowsForms.Toolsets.Toolset, ByVal ToolkKey As String, ByVal e As WindowsForms.Toolsets.ToolStateChangedEventArgs, ByVal Circuit As Elements.UnderfloorCircuit) As List(Of Undo.UndoableChange)
        Dim Output As New List(Of Undo.UndoableChange)

        Select Case ToolkKey.ToLowerInvariant

            Case "ufloorvaleftup"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.LeftUp, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvaleft"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.Left, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvaleftdown"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.LeftDown, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvaup"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.Up, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvadown"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.Down, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvarightup"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.RightUp, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvaright"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.Right, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvarightdown"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_DIRECTION_INDEX", Elements.UnderfloorCircuit.VAChangeDirection.RightDown, Circuit.VA_CHANGE_DIRECTION_INDEX))
            Case "ufloorvachange"
                ' Switching VA change on or off enables or disables every other tool in the group.
                ' It also shows the mode combo, and the percent or VA2 box that matches the
                ' circuit's current mode, only while the flag is on.
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_FLAG", CType(e, WindowsForms.Toolsets.StateButtonChangedEventArgs).Checked, Circuit.VA_CHANGE_FLAG))
                'Enable/disable all other items
                For Each Tool As WindowsForms.Toolsets.Tool In Toolset.GetGroup("GroupEditUFloorSettings").Tools
                    If Tool.Key.ToLowerInvariant <> "ufloorvachange" Then
                        Tool.Enabled = CType(e, WindowsForms.Toolsets.StateButtonChangedEventArgs).Checked
                    End If

                    If Tool.Key.ToLowerInvariant = "ufloorvachangemode" Then
                        Tool.Visible = CType(e, WindowsForms.Toolsets.StateButtonChangedEventArgs).Checked
                    End If

                    If Tool.Key.ToLowerInvariant = "ufloorvachangepct" Then
                        Tool.Visible = CType(e, WindowsForms.Toolsets.StateButtonChangedEventArgs).Checked AndAlso
                                        Circuit.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease
                    End If

                    If Tool.Key.ToLowerInvariant = "ufloorva2" Then
                        Tool.Visible = CType(e, WindowsForms.Toolsets.StateButtonChangedEventArgs).Checked AndAlso
                                        Circuit.VA_CHANGE_MODE = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly
                    End If
                Next
                RaiseUpdateVisualisedToolset(Toolset)

            Case "ufloorvachangemode"
                ' The selected combo item is both the new mode value and the input to the
                ' visibility rule below.
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_mode", CType(e, WindowsForms.Toolsets.ComboboxChangedEventArgs).SelectedItem, Circuit.VA_CHANGE_MODE))
                Dim mode As Elements.UnderfloorCircuit.VAChangePipeSpacingMode = CType(e, WindowsForms.Toolsets.ComboboxChangedEventArgs).SelectedItem

                For Each tool As WindowsForms.Toolsets.Tool In Toolset.GetGroup("GroupEditUFloorSettings").Tools
                    If tool.Key.ToLowerInvariant = "ufloorvachangepct" Then
                        tool.Visible = (mode = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseAndIncrease)
                    End If

                    If tool.Key.ToLowerInvariant = "ufloorva2" Then
                        tool.Visible = (mode = Elements.UnderfloorCircuit.VAChangePipeSpacingMode.DecreaseOnly)
                    End If
                Next
                RaiseUpdateVisualisedToolset(Toolset)

            Case "ufloorvachangepct"
                Output.Add(New Undo.UndoableChange(Circuit, "VA_CHANGE_PERCENT", CType(e, WindowsForms.Toolsets.NumericValueChangedEventArgs).Value, Circuit.VA_CHANGE_PERCENT))
            Case "ufloorva2"
                Output.Add(New Undo.UndoableChange(Circuit, "VA2", CType(e, WindowsForms.Toolsets.NumericValueChangedEventArgs).Value, Circuit.VA2))
        End Select

        Return Output
    End Function

#Region "Toolset"
    ''' <summary>
    ''' Handles the drawing ribbon. Create-mode buttons set _CreateMode, sync the ribbon and reset
    ''' the drawing. Pattern buttons set _PipePattern and sync the pattern popup.
    ''' </summary>
    Public Overrides Sub UpdateMyToolset(ByVal toolkey As String, ByVal e As WindowsForms.Toolsets.ToolStateChangedEventArgs)
        MyBase.UpdateMyToolset(toolkey, e)

        Dim lUpdateCreateMode As Boolean = False
        Dim lUpdatePipePattern As Boolean = False
        Select Case toolkey.ToLowerInvariant
            Case "fheatfromroom"
                _CreateMode = CreateMode.RoomPolyline
                lUpdateCreateMode = True
                lUpdatePipePattern = True
            Case "fheatpolyline"
                _CreateMode = CreateMode.Polyline
                lUpdateCreateMode = True
                lUpdatePipePattern = True
            Case "fheatcircuitpolyline"
                _CreateMode = CreateMode.CircuitPolyline
                lUpdateCreateMode = True
                lUpdatePipePattern = True
            Case "fheatrectangle"
                _CreateMode = CreateMode.Rectangle
                lUpdateCreateMode = True
                lUpdatePipePattern = True
            ' Cut mode does not refresh the pattern popup, so its visibility stays as it was
            ' before the switch.
            Case "fheatcut"
                _CreateMode = CreateMode.Cut
                lUpdateCreateMode = True
            Case "fheatcounterflow"
                _PipePattern = Elements.UnderfloorCircuit.PipesPattern.CounterFlow
                lUpdatePipePattern = True
            Case "fheatsingleserpentine"
                _PipePattern = Elements.UnderfloorCircuit.PipesPattern.SingleSerpentine
                lUpdatePipePattern = True
            Case "fheatdoubleserpentine"
                _PipePattern = Elements.UnderfloorCircuit.PipesPattern.DoubleSerpentine
                lUpdatePipePattern = True
        End Select

        If lUpdateCreateMode Then
            UpdateCreateMode(True)
            ' Changing mode drops any half-drawn shape, because each mode reads _Points and
            ' _Polyline differently.
            Reset()
        End If

        If lUpdatePipePattern Then
            UpdatePipePattern(True)
        End If
    End Sub

    ''' <summary>
    ''' Syncs the ribbon with _CreateMode. The spacing box is shown only in CircuitPolyline mode.
    ''' Every mode option is unchecked before the active one is checked, and the popup takes that
    ''' option's icons, tooltip and caption so it shows the current mode.
    ''' </summary>
    Private Sub UpdateCreateMode(raiseUpdateEvent As Boolean)
        Dim selectedToolKey As String = ""

        Toolset.GetTool("FHeatVA").Visible = (_CreateMode = CreateMode.CircuitPolyline)
        If raiseUpdateEvent Then
            RaiseUpdateVisualisedToolset(Toolset.GetTool("FHeatVA"))
        End If

        Select Case _CreateMode
            Case CreateMode.RoomPolyline : selectedToolKey = "FHeatFromRoom"
            Case CreateMode.Polyline : selectedToolKey = "FHeatPolyline"
            Case CreateMode.CircuitPolyline : selectedToolKey = "FHeatCircuitPolyline"
            Case CreateMode.Rectangle : selectedToolKey = "FHeatRectangle"
            Case CreateMode.Cut : selectedToolKey = "FHeatCut"
        End Select

        Dim tool = DirectCast(Toolset.GetTool("FHeatCreateMode"), WindowsForms.Toolsets.PopupMenu)
        For Each opt As WindowsForms.Toolsets.OptionButton In tool.Tools
            opt.Checked = False
        Next
        Dim opt2 = DirectCast(Toolset.GetTool(selectedToolKey), WindowsForms.Toolsets.OptionButton)
        opt2.Checked = True

        tool.IconLarge = opt2.IconLarge
        tool.IconSmall = opt2.IconSmall
        tool.Tooltip = opt2.Tooltip
        tool.Caption = opt2.Caption

        If raiseUpdateEvent Then
            RaiseUpdateVisualisedToolset(tool)
        End If
    End Sub

    ''' <summary>
    ''' Same sync for the pipe pattern popup, which is also hidden in CircuitPolyline mode.
    ''' </summary>
    Private Sub UpdatePipePattern(raiseUpdateEvent As Boolean)

        Dim selectedToolKey As String = ""
        Select Case _PipePattern
            Case Elements.UnderfloorCircuit.PipesPattern.CounterFlow
                selectedToolKey = "FHeatCounterFlow"
            Case Elements.UnderfloorCircuit.PipesPattern.SingleSerpentine
                selectedToolKey = "FHeatSingleSerpentine"
            Case Elements.UnderfloorCircuit.PipesPattern.DoubleSerpentine
                selectedToolKey = "FHeatDoubleSerpentine"
        End Select

        Dim tool = DirectCast(Toolset.GetTool("FHeatPipePattern"), WindowsForms.Toolsets.PopupMenu)

        For Each opt As WindowsForms.Toolsets.OptionButton In tool.Tools
            opt.Checked = False
        Next

        tool.Visible = (_CreateMode <> CreateMode.CircuitPolyline)
        Dim opt2 = DirectCast(Toolset.GetTool(selectedToolKey), WindowsForms.Toolsets.OptionButton)
        opt2.Checked = True

        tool.IconLarge = opt2.IconLarge
        tool.IconSmall = opt2.IconSmall
        tool.Tooltip = opt2.Tooltip
        tool.Caption = opt2.Caption

        If raiseUpdateEvent Then
            RaiseUpdateVisualisedToolset(tool)
        End If
    End Sub
#End Region


#Region "Create Circuit from Polyline"
    ''' <summary>
    ''' Creates an automatic circuit from a closed perimeter and the chosen entry point. The pipe
    ''' route and the circuit go into one undoable command, after which the route is calculated and
    ''' the tool reset.
    ''' </summary>
    Private Sub AddFloorCircuit(entryPoint As aPoint, polyline As Geometry.Polyline)

        'Check licensing restrictions
        Dim n = Building.CountElements(GetType(Elements.Radiator), GetType(Elements.FanCoilUnit), GetType(Elements.UnderfloorCircuit))
        ' Radiators, fan coils and circuits together count against the licence limit. Example:
        ' with a limit of 10 and 10 emitters, 10 < 11 holds, so the circuit is refused.
        If VelmeMex.Licensing.License.Instance.Restrictions.MaxHeatEmittersPerProject < (n + 1) Then
            MsgBox(Strings("Msg_MaxHeatEmittersPerProject", VelmeMex.Licensing.License.Instance.Edition, VelmeMex.Licensing.License.Instance.Restrictions.MaxRoomsPerProject.ToString), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim c As New List(Of Undo.UndoableChange)

        'Create circuit
        Dim labler As New ElementLabeler(Building)
        Dim Name As String = labler.GetNewName(GetType(Elements.UnderfloorCircuit))
        ' The route name is "UF" followed by the number part of the new circuit name.
        Dim PipeRouteName As String = String.Format("UF{0}", labler.GetNumberPartOfName(Name))
        Dim Pipeline = New Elements.PipeRoute(_Project, Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit, PipeRouteName, DefaultSystem.TubeModel)
        Pipeline.ModelSizing = Piping.Elements.Sizing.ID
        ' The pipe route is added to the project's route list within the same change list as the
        ' circuit, so one undo removes both.
        c.Add(Undo.UndoableChange.AddToList(Pipeline, CType(_Project.PipeRoutes, IList)))

        Dim ReorderedPLine = GetReorderPolylineVertexes(entryPoint, polyline)

        'if room polyline exists, get Room
        Dim elRoom = _Project.Building.Rooms.FirstOrDefault(Function(r) r.Polyline.GetIntersections(polyline, True, 0.01).Any)

        Dim Room As Room = _Project.GetRoom(elRoom)

        Dim Elevation As Double = _Project.HeatingSettings.Default_FFL_UFH
        For Each floorSlab In _Slabs
            'find the lowest slab in the remote area
            If floorSlab.Elevation < floorSlab.Floor.Height * 0.5 Then
                For Each v In ReorderedPLine.Vertexes
                    If floorSlab.OuterPolyline.Includes(v) Then
                        Elevation += floorSlab.Elevation + floorSlab.Thickness
                        Exit For
                    End If
                Next
            End If
        Next

        ' The circuit takes the default system and its VA spacing, the pattern chosen on the
        ' ribbon, and the reordered perimeter.
        Dim Circuit As New Elements.UnderfloorCircuit(Name, Pipeline, DefaultSystem, ReorderedPLine, DefaultSystem.VA, _PipePattern, Room, Building.ActiveFloor, Elevation)

        Circuit.PerimeterColor = NextCircuitColor

        c.Add(Undo.UndoableChange.AddToList(Circuit, Building.Elements))

        Dim ac As New Architectural.UndoCommands.ArchElementCommand(c, Strings("Msg_AddedCircuit"))
        RaiseUndoableCommand(ac)

        ' The route is calculated only after the command has been raised.
        Pipeline.Calculate()

        Reset()
    End Sub

    ''' <summary>
    ''' Creates a freehand circuit from a drawn pipe path. The perimeter is the path's bounding
    ''' rectangle, the path itself becomes the circuit polyline, and the elevation comes from the
    ''' slabs under the path.
    ''' </summary>
    Private Sub AddFloorCircuitFromUserPolyline(pline As Geometry.Polyline)
        ' Paths with three vertexes or fewer are discarded and the tool resets.
        If pline.Vertexes.Count <= 3 Then
            Reset()
            Exit Sub
        End If

        'snap created polyline to a rectangular hull
        Dim box As New Geometry.Box({pline})
        Dim plineHull = box.ToPolyline

        'Check licensing restrictions
        Dim n = Building.CountElements(GetType(Elements.Radiator), GetType(Elements.FanCoilUnit), GetType(Elements.UnderfloorCircuit))
        If VelmeMex.Licensing.License.Instance.Restrictions.MaxHeatEmittersPerProject < (n + 1) Then
            MsgBox(Strings("Msg_MaxHeatEmittersPerProject", VelmeMex.Licensing.License.Instance.Edition, VelmeMex.Licensing.License.Instance.Restrictions.MaxRoomsPerProject.ToString), MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        Dim c As New List(Of Undo.UndoableChange)

        'Create circuit
        Dim labler As New ElementLabeler(Building)
        Dim Name As String = labler.GetNewName(GetType(Elements.UnderfloorCircuit))
        Dim PipeRouteName As String = "UF" & labler.GetNumberPartOfName(Name)
        Dim Pipeline = New Elements.PipeRoute(_Project, Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit, PipeRouteName, DefaultSystem.TubeModel)
        Pipeline.ModelSizing = Piping.Elements.Sizing.ID
        c.Add(Undo.UndoableChange.AddToList(Pipeline, CType(_Project.PipeRoutes, IList)))

        Dim Room As Room = _Project.GetRoom(_Room)
        ' Starts 0.05 base units below the floor, converted to the building's length unit.
        Dim Elevation As Double = Units.ConvertFromBaseUnit(-0.05, _Project.Building.LengthUnit)
        Dim Height As Double = Units.ConvertFromBaseUnit(0.05, _Project.Building.LengthUnit)

        For Each floorSlab In _Slabs
            'find the lowest slab in the remote area
            If floorSlab.Elevation < floorSlab.Floor.Height * 0.5 Then
                For Each v In pline.Vertexes
                    If floorSlab.OuterPolyline.Includes(v) Then
                        ' A low slab under the path sets the elevation to its mid-thickness plus
                        ' 0.05. Example: a slab at 0 with thickness 0.2 gives 0.15.
                        Elevation = floorSlab.Elevation + floorSlab.Thickness / 2 + Height
                        Exit For
                    End If
                Next
            End If
        Next

        ' A UFH slab under the path overrides any slab result with its own top; the last matching
        ' UFH slab wins.
        For Each u In _UfhSlabs
            For Each v In pline.Vertexes
                If u.PerimeterPline.Includes(v) Then
                    Elevation = u.Elevation + u.Height
                    Exit For
                End If
            Next
        Next

        Dim Circuit As New Elements.UnderfloorCircuit(Name, Pipeline, DefaultSystem, plineHull, DefaultSystem.VA, _PipePattern, Room, Building.ActiveFloor, Elevation)

        Circuit.PerimeterColor = NextCircuitColor

        ' The path is assigned and the circuit switched to freehand before UpdateGeometry, so the
        ' geometry is built from the drawn path.
        Circuit.CircuitPolyline = pline
        Circuit.PipeDefinition = Elements.UnderfloorCircuit.PipeLineDefinitions.FreeHand
        Circuit.UpdateGeometry()

        c.Add(Undo.UndoableChange.AddToList(Circuit, Building.Elements))

        Dim ac As New Architectural.UndoCommands.ArchElementCommand(c, Strings("Msg_AddedCircuit"))
        RaiseUndoableCommand(ac)

        Pipeline.Calculate()

        Reset()
    End Sub

    ''' <summary>
    ''' Returns a copy of the perimeter whose vertex order starts at the entry. The copy is made
    ''' clockwise first, then reordered to start at the vertex closest to pt. It is reversed when pt
    ''' lies farther from the last segment than from the first.
    ''' </summary>
    Friend Shared Function GetReorderPolylineVertexes(pt As aPoint, pline As Geometry.Polyline) As Geometry.Polyline
        'reorder vertexes based on entry point
        'line where the point belongs should be set as first
        'if point is in -1 line then we have to reverse the point vertexes

        Dim displPolyline = New Geometry.Polyline(pline)

        ' Making the polyline clockwise first means the result does not depend on the order in
        ' which the user drew it.
        If Not displPolyline.IsClockwise Then
            displPolyline.Reverse()
        End If

        Dim Index As Integer = -1
        Dim pV = displPolyline.GetClosestVertex(pt, Index)
        displPolyline.ReorderVertices(Index)

        Dim LineSegments = displPolyline.LineSegments
        If LineSegments.Count > 1 Then
            Dim DistToLast = pt.DistanceFromLine(LineSegments(LineSegments.Count - 1))
            Dim DistToFirst = pt.DistanceFromLine(LineSegments(0))
            If DistToLast > DistToFirst Then
                displPolyline.Reverse()
            End If
        End If

        Return displPolyline
    End Function

#End Region

    ''' <summary>
    ''' Adds nothing; every key goes to the base tool.
    ''' </summary>
    Public Overrides Sub ProcessKeyStroke(ByVal lAlt As Boolean,
                                          ByVal lCtrl As Boolean,
                                          ByVal lShift As Boolean,
                                          ByVal KeyCode As System.Windows.Forms.Keys)
        MyBase.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
    End Sub

    ''' <summary>
    ''' Rectangle mode takes three clicks: the first corner, the opposite corner, which closes the
    ''' rectangle into _Polyline, and then the entry point. AddFloorCircuit resets the tool after a
    ''' successful creation.
    ''' </summary>
    Private Sub RectangleModeMouseup(point As aPoint)
        If _Points.Count = 0 Then
            _Points.Add(point)
        ElseIf _Points.Count = 1 Then
            Dim box As New Geometry.Box(_Points.Single, point)
            _Polyline = box.ToPolyline
            _Points.Add(point)
        ElseIf _Points.Count = 2 Then
            AddFloorCircuit(point, _Polyline)
        End If

    End Sub

    ''' <summary>
    ''' The cutter returns Nothing until a cut is complete. A finished cut is raised as a command,
    ''' and the cutter starts over.
    ''' </summary>
    Private Sub CutModeMouseup(point As FloorHeating.CutCircuitPoint)
        Dim c = circuitCutter.Click(point)
        If c Is Nothing Then
            Exit Sub
        End If

        RaiseUndoableCommand(c)
        circuitCutter.Reset(FloorHeating.CircuitCutter.ResetOptions.All)
    End Sub

#Region "RectangleModeSketches"
    ''' <summary>
    ''' Chooses the preview from the click count: nothing before the first corner, the sized
    ''' rectangle after it, and the entry arrows once the rectangle is closed. RectangleModeMouseup
    ''' never stores more than two points.
    ''' </summary>
    Private Function GetRectangleModeActionDrawFigures(point As aPoint) As IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        If _Points.Count = 0 Then
            Return New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        ElseIf _Points.Count = 1 Then
            Return GetRectangleUnderfloorFigures(point)

        ElseIf _Points.Count = 2 Then
            Return GetCircuitPerimeterFigures(point)
        Else

            Throw New Exception("Unreachable code")

        End If
    End Function

    ''' <summary>
    ''' Draws the rectangle between the first corner and the cursor with its size and pipe estimate.
    ''' </summary>
    Private Function GetRectangleUnderfloorFigures(point As aPoint) As IEnumerable(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim box As New Geometry.Box(_Points.First(), point)
        Dim figRect = box.ToPolyline.ToVdPolyline(document)

        Dim f = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure) From {figRect, GetText(box)}

        'Display general tip/notice and diagnoses to user during drawing
        If (GetPipeApproximateLength(box) + GetPipeLengthToNearestManifold(box)) > _Project.FloorHeatingSettings.Lmax Then
            f.ForEach(Sub(fig As VectorDraw.Professional.vdPrimaries.vdFigure)
                          fig.PenColor.SystemColor = Color.Red
                      End Sub)
        End If

        Return f
    End Function

    ''' <summary>
    ''' Text block at the rectangle centre giving the system, its VA, the size and area, and the
    ''' pipe estimates. It adds a warning line when L1+L2 exceeds Lmax. Example: a 4 × 3 box with VA
    ''' 0.15 gives L1 ≈ 80.0 m; a manifold 5 m away gives L2 = 10.0 m.
    ''' </summary>
    Private Function GetText(box As Geometry.Box) As VectorDraw.Professional.vdFigures.vdMText
        Dim t As String = String.Format("{0}", DefaultSystem.Name)
        t &= String.Format("{0}VA={1:N2} m", Environment.NewLine, DefaultSystem.VA)
        t &= String.Format("{0}{1}m × {2}m = {3}m²", Environment.NewLine, box.Width.ToString("N2"), box.Height.ToString("N2"), box.Area.ToString("N2"))

        Dim lPipeAprox = GetPipeApproximateLength(box)
        Dim lPipeToManifold = GetPipeLengthToNearestManifold(box)

        t &= String.Format("{0}{1} (L1) ≈ {2:N1} m", Environment.NewLine, SimpleLocalization.L("Circuit pipe", "Σωλήνας κυκλώματος"), lPipeAprox)
        t &= String.Format("{0}{1} (L2) ≈ {2:N1} m", Environment.NewLine, SimpleLocalization.L("Connection with manifold", "Σύνδεση με συλλέκτη "), lPipeToManifold)

        Dim l1l2 = lPipeAprox + lPipeToManifold
        Dim lMax = _Project.FloorHeatingSettings.Lmax
        If l1l2 > lMax Then
            t &= String.Format("{0}L1+L2 ({1:N1}) > Lmax ({2:N1}) m)", Environment.NewLine, l1l2, lMax)
        End If

        ' The text height is 10 pixels at the current zoom.
        Dim h = document.ActiveLayOut.PixelSize * 10

        Dim tx As New VectorDraw.Professional.vdFigures.vdMText(document, t, box.Center.TogPoint, h) With {
            .HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.VdMiddleHor,
            .VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.VdTopVer
        }

        Return tx
    End Function

    ''' <summary>
    ''' Estimates pipe length as area divided by spacing. Example: 12 m² at VA 0.15 gives 80 m.
    ''' </summary>
    Private Function GetPipeApproximateLength(box As Geometry.Box) As Double
        Return box.Area / DefaultSystem.VA
    End Function

    ''' <summary>
    ''' Returns 0 when the active floor has no manifold. Otherwise it returns twice the distance
    ''' from the rectangle centre to the nearest manifold, counting supply and return. Example: 5 m
    ''' away gives 10 m.
    ''' </summary>
    Private Function GetPipeLengthToNearestManifold(box As Geometry.Box) As Double
        'uses twice the distance to the manifold to account for the supply and return pipes

        Dim manifolds = _Project.Building.GetElements(GetType(Piping.Elements.Manifold), _Project.Building.ActiveFloor)
        If manifolds.Count = 0 Then
            Return 0
        End If

        ' A large starting value, so the first manifold's distance always replaces it.
        Dim minDist = 99999999.0
        For Each manifold As Piping.Elements.Manifold In manifolds
            minDist = System.Math.Min(minDist, box.Center.Distance2D(manifold.Point))
        Next
        Return 2 * minDist
    End Function
#End Region

End Class
End Namespace
