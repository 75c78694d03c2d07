' Draws and edits pipes, riser columns and flexible air ducts on the active floor, and builds the
' ribbon controls and property-grid views for selected pipes and fittings. Activation gathers the
' active floor's rigid pipes, anchors, slabs and walls, then picks a PipeToolHandler from the mode
' and pipe type. Every mouse position passes through GetCurrentPoint, where that handler snaps it,
' before the handler receives the click. Drawing parameters are read live from ribbon controls by
' key, so the toolset must exist before they are read. Grid edits become UndoableChange lists, and
' subclasses supply domain-specific pipes, routes and snaps.
Option Strict On

Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Piping.Products.PipeAccessoryTable
Imports VelmeMex.Piping.Products.UI

Imports VelmeMex.Piping.Tools.PipeToolHandlers
Imports VelmeMex.Products
Imports VelmeMex.Products.UI
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdPrimaries
Imports Vertex = VelmeMex.Geometry.Vertex
Imports ComboboxItem = VelmeMex.WindowsForms.Toolsets.ComboboxItem
Imports Tooltip = VelmeMex.Architectural.UI.Tooltip

Namespace Tools
    ''' <summary>
    ''' Abstract base for the pipe tools. Each concrete subclass fixes Domain and builds that
    ''' domain's pipes and routes, while the current handler does the per-click work.
    ''' </summary>
    Public MustInherit Class PipeTool : Inherits PolylineAbstractTool : Implements IRaisesGenericEvent
        Private lDebug_AddingPipe As Boolean = False

        Public ReadOnly Project As IProjectWithPiping
        Private _PipeSettings As PipeSettings
        Friend Tooltip As Tooltip
        ''' <summary>
        ''' Rigid pipes on, or visible in, the active floor. Activate and Reset refill it, and
        ''' handlers reach it through RigidPipes.
        ''' </summary>
        Private _RigidPipes As New List(Of ConnectionPipe)
        ''' <summary>
        ''' Filled only when Activate runs in an editing mode, and then with every pipe of the
        ''' active floor. It stays empty in CreatePipe mode, and Reset never refills it.
        ''' </summary>
        Friend _AllPipes As New List(Of ConnectionPipe)
        ''' <summary>
        ''' Anchor points offered to the handler's snapping. InitializeAnchorPoints rebuilds them on
        ''' each CreatePipe activation and on each Reset.
        ''' </summary>
        Protected _AnchorPoints As New List(Of aPoint)
        Protected _TileAnchorPoints As New List(Of aPoint)
        Private _Mode As Mode = Mode.CreatePipe
        Protected _PipeType As PipeTypes = PipeTypes.LoopPipe
        Friend _DPipesOrient As DoublePipesOrientation = DoublePipesOrientation.Horizontal
        ''' <summary>
        ''' Slabs and walls are loaded only in CreatePipe mode. In the other modes Activate clears
        ''' them, so they stay empty, or Nothing if they were never loaded.
        ''' </summary>
        Private _Slabs As IList(Of Slab)
        Private _Walls As IList(Of Wall)
        ''' <summary>
        ''' Finished point sequences of the current drawing, one inner list per completed run.
        ''' Finish appends a drainage run here before the handler call, and ResetDrawingProperties
        ''' and CancelCurrent empty it.
        ''' </summary>
        Friend ReadOnly PointLists As New List(Of List(Of ConnectionPoint))

        ''' <summary>
        ''' Starting value of the PipeElevation control when the tool draws riser columns. That
        ''' control is hidden for risers, so the value is set but the user is not offered it for
        ''' editing.
        ''' </summary>
        Public Const RiserColumnDefaultElevation As Decimal = -0.5D

        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

        ''' <summary>
        ''' This constructor sets only manual elevation: Project is Nothing and no toolset is built,
        ''' so members that read the project or ribbon controls have nothing to read on such an
        ''' instance.
        ''' </summary>
        Public Sub New()
            _elevationType = PipeElevationType.Manual
        End Sub

        Public Sub New(pipeType As PipeTypes, vd As VectorDrawBaseControl, project As IProjectWithPiping, statusLabel As Windows.Forms.Label, tooltip As Tooltip)
            MyBase.New(vd, project.Building, statusLabel, False, True)
            _elevationType = PipeElevationType.Manual
            Me._PipeType = pipeType
            Me.Project = project
            Me._PipeSettings = project.PipeSettings
            Me.Tooltip = tooltip
            ' Domain is an overridden property called from the base constructor, so a subclass's
            ' Domain must not rely on fields its own constructor sets. The direction must be known
            ' before InitializeToolset, because the riser popup takes its icon and checked option
            ' from it. Project and _PipeSettings are assigned first for a similar reason: the
            ' piping-system combobox reads them.
            _RiserDirection = If(Me.Domain = VelmeMex.Products.Domain.Hydraulics, RiserDirections.HotUpCoolDown, RiserDirections.HotDownCoolUp)
            Me.InitializeToolset()
        End Sub

        ''' <summary>
        ''' Called at the end of GetCurrentPoint, only for points not snapped to an element. The
        ''' figures it returns are appended to the point's AdditionalFigures for the preview.
        ''' </summary>
        Protected MustOverride Function ApplyExtraSnaps(point As Point) As IEnumerable(Of vdFigure)
        Public MustOverride Function CreatePipeRoute(Project As IProjectWithPiping, [Type] As PipeRoute.RouteTypes, Name As String, pipingSystem As PipingSystem, pipes As IList(Of ConnectionPipe), Optional sigma As Double = 5) As PipeRoute
        Public MustOverride Function CreateConnectionPipe(name As String, flowDirection As PipeRunningFluid, pLine As Geometry.Polyline, fromElement As Element, toElement As Element, floor As Floor) As ConnectionPipe
        Public MustOverride Function CreateConnectionPipe(name As String, flowDirection As PipeRunningFluid, fromPoint As Point, toPoint As Point, fromElement As Element, toElement As Element, floor As Floor) As ConnectionPipe
        Public MustOverride ReadOnly Property Domain As VelmeMex.Products.Domain

        ''' <summary>
        ''' Every activation starts from empty drawing state and empty pipe lists, then collects the
        ''' data for the chosen mode and ends by choosing the handler.
        ''' </summary>
        Public Overrides Sub Activate(Optional args As Object = Nothing)
            ResetDrawingProperties()
            If _Slabs IsNot Nothing Then _Slabs.Clear()
            If _Walls IsNot Nothing Then _Walls.Clear()
            _AllPipes.Clear()
            _RigidPipes.Clear()
            ' The mode comes from args only when args is a boxed Mode value. Anything else,
            ' including Nothing or a plain Integer, falls back to 0, which is CreatePipe. For
            ' example, Mode.SplitPipe selects SplitPipeHandler, but the integer 1 leaves the tool
            ' in create mode.
            _Mode = CType(If(args IsNot Nothing AndAlso args.GetType Is GetType(Mode), CInt(args), 0), Mode)

            ' In create mode the hydronic tree is rebuilt first, and slabs, walls and anchors come
            ' from the active floor. Rigid pipes are taken from the whole building when they lie
            ' on the active floor or are shown in it.
            If _Mode = Mode.CreatePipe Then
                Project.ConstructHydronicTree()
                _Slabs = Project.Building.GetSlabs(Project.Building.ActiveFloor)
                _Walls = Project.Building.GetWalls(Project.Building.ActiveFloor)
                InitializeAnchorPoints()
                For Each v As ConnectionPipe In Project.Building.GetPipes
                    If v.Floor Is Project.Building.ActiveFloor OrElse v.IsVisibleInFloor(Project.Building.ActiveFloor) Then
                        If v.Material = ConnectionPipe.PipeMaterials.Rigid Then _RigidPipes.Add(v)
                    End If
                Next
                UpdatePipeTools(False)
                ShowInfo()
            Else
                ' Editing modes look only at pipes whose floor is the active one, and keep all of
                ' them in _AllPipes as well as the rigid subset.
                For Each v As ConnectionPipe In Project.Building.GetPipes(Project.Building.ActiveFloor)
                    _AllPipes.Add(v)
                    If v.Material = ConnectionPipe.PipeMaterials.Rigid Then _RigidPipes.Add(v)
                Next
            End If

            ' The handler is assigned last. Until then HandlerInitialized is False and
            ' GetCurrentPoint returns Nothing, so mouse input reaches no handler while the
            ' collections are being filled.
            handler = GetHandler(_PipeType, _Mode)
        End Sub

#Region "Handler"
        Private handler As PipeToolHandler

        ''' <summary>
        ''' The mode takes precedence over the pipe type: each of the four editing modes picks its
        ''' handler whatever the pipe type, and only CreatePipe looks at the pipe type. Every alias
        ''' in PipeTypes equals one of the four values checked here, so only a numeric value outside
        ''' the enum reaches the exception.
        ''' </summary>
        Protected Overridable Function GetHandler(pPipeType As PipeTypes, mode As Mode) As PipeToolHandler
            If mode = PipeTool.Mode.SplitPipe Then Return New SplitPipeHandler(Me)
            If mode = PipeTool.Mode.ChamferAngle Then Return New ChamferAngleHandler(Me)
            If mode = PipeTool.Mode.ElevatePipeSegment Then Return New ElevatePipeHandler(Me)
            If mode = PipeTool.Mode.CreateByPass Then Return New ByPassHandler(Me)
            If pPipeType = PipeTypes.BranchPipe Then Return New BranchPipeHandler(Me)
            If pPipeType = PipeTypes.LoopPipe Then Return New LoopPipeHandler(Me)
            If pPipeType = PipeTypes.RiserColumn Then Return New RiserColumnHandler(Me)
            If pPipeType = PipeTypes.FlexibleAirDuct Then Return New FlexibleDuctHandler(Me)
            Throw New Exception("PipeToolHandler should never be null")
        End Function

        Friend ReadOnly Property RigidPipes As List(Of ConnectionPipe)
            Get
                Return _RigidPipes
            End Get
        End Property
        Friend ReadOnly Property Walls As IList(Of Wall)
            Get
                Return _Walls
            End Get
        End Property
        Public ReadOnly Property AnchorPoints As List(Of aPoint)
            Get
                Return _AnchorPoints
            End Get
        End Property
        ''' <summary>
        ''' Start point of the current drawing. Once a run is finished it is the first point of the
        ''' first finished run; before that it is the first point being placed; with neither it is
        ''' Nothing. The cast of _Points entries relies on the placed points being ConnectionPoint
        ''' instances, as GetCurrentPoint creates them.
        ''' </summary>
        Friend ReadOnly Property FirstPoint As ConnectionPoint
            Get
                If PointLists.Count = 0 Then
                    If _Points.Count > 0 Then Return CType(_Points(0), ConnectionPoint)
                Else
                    Return PointLists(0)(0)
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Elements touched by the finished runs. Each point that snapped to an element contributes
        ''' its TopMostElement, and points with none are skipped. Points still being placed in
        ''' _Points are not included.
        ''' </summary>
        Public ReadOnly Property ElementsCandidateForConnection As ExtendedList(Of Element)
            Get
                Dim result As New ExtendedList(Of Element)
                For Each pointList As List(Of ConnectionPoint) In PointLists
                    pointList.ForEach(Sub(p As ConnectionPoint)
                                          If p.TopMostElement IsNot Nothing Then result.Add(p.TopMostElement)
                                      End Sub)
                Next
                Return result
            End Get
        End Property
        Public ReadOnly Property PipeType As PipeTypes
            Get
                Return _PipeType
            End Get
        End Property
        ''' <summary>
        ''' Loop and branch pipes share one name, and any pipe type not listed gives an empty
        ''' string.
        ''' </summary>
        Public Overrides ReadOnly Property Name As String
            Get
                Dim result As String = ""
                Select Case _PipeType
                    Case PipeTypes.RiserColumn
                        result = "RiserColumnTool"
                    Case PipeTypes.LoopPipe, PipeTypes.BranchPipe
                        result = "LoopPipeTool"
                    Case PipeTypes.FlexibleAirDuct
                        result = "FlexibleAirDuctTool"
                End Select
                Return result
            End Get
        End Property
        ''' <summary>
        ''' Value of the RiserPipeDistance control, read on every access. A reading of exactly 0 is
        ''' replaced by 0.04: a reading of 0 gives 0.04, while 0.02 stays 0.02. The setter writes
        ''' the control and raises the update so the ribbon shows the new value.
        ''' </summary>
        Public Property PipesDistance As Double
            Get
                Dim distance As Double = CDbl(CType(Toolset.GetTool("RiserPipeDistance"), NumericUpDown).Value)
                If distance = 0 Then distance = 0.04
                Return distance
            End Get
            Set(value As Double)
                CType(Toolset.GetTool("RiserPipeDistance"), NumericUpDown).Value = CDec(value)
                RaiseUpdateVisualisedToolset(Toolset.GetTool("RiserPipeDistance"))
            End Set
        End Property

        Public Property PipingSystem As PipingSystem

        ''' <summary>
        ''' The material follows the chosen piping system. A flexible air duct system gives
        ''' Flexible. Otherwise a tube type with numeric value 0 maps to material 0, and every other
        ''' tube type maps to material 1. PipingSystem must be set; GetNewPipeGroup sets it while
        ''' the tool is being constructed.
        ''' </summary>
        Public ReadOnly Property PipeMaterial As ConnectionPipe.PipeMaterials
            Get
                If PipingSystem.PipeType = PipeTable.TubeType.FlexibleAirDuct Then
                    Return ConnectionPipe.PipeMaterials.Flexible
                Else
                    Return CType(If(CInt(PipingSystem.PipeType) = 0, 0, 1), ConnectionPipe.PipeMaterials)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reads the PipeAutoCorrect state button. GetNewPipeGroup creates that button hidden, so
        ''' the user cannot toggle it from the ribbon built here.
        ''' </summary>
        Public ReadOnly Property AutoCorrectVectices As Boolean
            Get
                Return CType(Toolset.GetTool("PipeAutoCorrect"), StateButton).Checked
            End Get
        End Property

        ''' <summary>
        ''' Manual or automatic elevation mode. Both constructors start it at Manual, and only the
        ''' PipeElevationManual and PipeElevationAuto options in UpdateMyToolset switch it.
        ''' </summary>
        Dim _elevationType As PipeElevationType
        Public ReadOnly Property ElevationType As PipeElevationType
            Get
                Return _elevationType
            End Get
        End Property

        ''' <summary>
        ''' Elevation of new points, read from the PipeElevation control on each access, so
        ''' GetCurrentPoint stamps whatever the ribbon currently shows. The optional argument
        ''' matters only to the setter: passing False changes the value without raising the ribbon
        ''' update.
        ''' </summary>
        Public Shadows Property CurrentElevation(Optional updateToolset As Boolean = True) As Double
            Get
                Return CDbl(CType(Toolset.GetTool("PipeElevation"), NumericUpDown).Value)
            End Get
            Set(value As Double)
                CType(Toolset.GetTool("PipeElevation"), NumericUpDown).Value = CType(value, Decimal)
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("PipeElevation"))
            End Set
        End Property
        ''' <summary>
        ''' The setter keeps PipeWallDistance enabled exactly when wall snapping is on, and
        ''' refreshes both controls unless updateToolset is False. UpdatePipeTools applies the same
        ''' enabling rule.
        ''' </summary>
        Public Shadows Property WallSnap(Optional updateToolset As Boolean = True) As Boolean
            Get
                Return CType(Toolset.GetTool("PipeSnapWall"), StateButton).Checked
            End Get
            Set(value As Boolean)
                CType(Toolset.GetTool("PipeSnapWall"), StateButton).Checked = value
                Toolset.GetTool("PipeWallDistance").Enabled = value
                If updateToolset Then
                    RaiseUpdateVisualisedToolset(Toolset.GetTool("PipeSnapWall"))
                    RaiseUpdateVisualisedToolset(Toolset.GetTool("PipeWallDistance"))
                End If
            End Set
        End Property
        ''' <summary>
        ''' Riser columns read their own wall-distance control. Every other pipe type reads
        ''' PipeWallDistance, which GetNewPipeGroup creates with the same arguments as the riser
        ''' one.
        ''' </summary>
        Public Shadows ReadOnly Property WallDistance(Optional updateToolset As Boolean = True) As Double
            Get
                If _PipeType = PipeTypes.RiserColumn Then
                    Return CDbl(CType(Toolset.GetTool("RiserWallDistance"), NumericUpDown).Value)
                Else
                    Return CDbl(CType(Toolset.GetTool("PipeWallDistance"), NumericUpDown).Value)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Read from the PipeConDistance control, which is created with 0.08 as its starting value.
        ''' The setter converts to Decimal and raises the ribbon update unless told not to.
        ''' </summary>
        Public Shadows Property PipeConDistance(Optional updateToolset As Boolean = True) As Double
            Get
                Return CDbl(CType(Toolset.GetTool("PipeConDistance"), NumericUpDown).Value)
            End Get
            Set(value As Double)
                CType(Toolset.GetTool("PipeConDistance"), NumericUpDown).Value = CType(value, Decimal)
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("PipeConDistance"))
            End Set
        End Property
        ''' <summary>
        ''' AutoRotate reads the RiserColAutoRotate toggle and Angle reads RiserColAngle. Both
        ''' controls are visible only when drawing riser columns.
        ''' </summary>
        Friend ReadOnly Property AutoRotate As Boolean
            Get
                Return CType(Toolset.GetTool("RiserColAutoRotate"), StateButton).Checked
            End Get
        End Property
        Friend ReadOnly Property Angle As Double
            Get
                Return CDbl(CType(Toolset.GetTool("RiserColAngle"), NumericUpDown).Value)
            End Get
        End Property
        ''' <summary>
        ''' Set in the constructor from Domain and changed only by the RiserDirectionHotUp and
        ''' RiserDirectionHotDown options. UpdatePipeTools copies the matching option's icon and
        ''' caption onto the popup.
        ''' </summary>
        Dim _RiserDirection As RiserDirections
        Public ReadOnly Property RiserDirection As RiserDirections
            Get
                Return _RiserDirection
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Shows the start hint for the current pipe type. Flexible ducts and branch pipes get
        ''' fixed text; the branch text names the material and the current elevation to two
        ''' decimals, so 0.3 shows as 0.30 m. Loop pipes and riser columns use localized keys. A
        ''' riser column in a building with one floor or none gets a warning icon and text instead.
        ''' A blank message shows nothing.
        ''' </summary>
        Private Sub ShowInfo()
            Dim msg As String = ""
            Dim mtype As ToolTipIcon = ToolTipIcon.Info
            Select Case _PipeType

                Case PipeTypes.FlexibleAirDuct
                    msg = String.Format("Δημιουργία νέου σπιράλ αεραγωγού {0}Κάντε κλικ σε ένα σημείο σύνδεσης για να ξεκινήσετε", vbCrLf)

                Case PipeTypes.BranchPipe
                    Dim cmatrl As String = If(PipeMaterial = ConnectionPipe.PipeMaterials.Rigid, "Ευθύγραμμο", "Εύκαμπτο")
                    msg = String.Format("Δημιουργία νέου κλάδου σωλήνωσης με {0} σωλήνα{1}σχετικό υψόμετρο οριζόντιων τμημάτων {2:N2} m{3}Κάντε κλικ σε ένα σημείο σύνδεσης για να ξεκινήσετε", cmatrl, vbCrLf, CurrentElevation, vbCrLf)

                Case PipeTypes.LoopPipe
                    msg = Strings("toolTip_NewLoopPoint1")

                Case PipeTypes.RiserColumn
                    If Building.Floors.Count > 1 Then
                        msg = Strings("toolTip_NewColumnPoint1")
                    Else
                        msg = Strings("toolTip_NewColumnNoFloors")
                        mtype = ToolTipIcon.Warning
                    End If

            End Select
            If msg.Trim <> "" Then Tooltip.Show(msg, mtype, 10)
        End Sub
        Protected Overridable Sub InitializeAnchorPoints()
            ' A flexible air duct's anchors are the unconnected single ports (the plenum spigots) of
            ' the active floor's pipe-connectable elements, which its handler's snap test offers.
            ' The water pipe tools' anchors are the supply (or hot) halves of the unconnected port
            ' pairs, each knowing its partner (RefPoint): a loop or branch starts at a manifold's
            ' secondary port and closes on its partner, and leaves an emitter from the partner of
            ' the port it reached. A manifold's primary ports take the heat source's pipes.
            _AnchorPoints.Clear()
            ' Only elements on the active floor that implement IPipeConnectableElement contribute;
            ' OfType drops every other element.
            Dim elements = (From item As Element In Building.Elements
                            Where item.Floor Is Building.ActiveFloor).OfType(Of IPipeConnectableElement)
            If _PipeType = PipeTypes.FlexibleAirDuct Then
                _AnchorPoints.AddRange(elements.SelectMany(Function(e) e.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Single)))
            Else
                _AnchorPoints.AddRange(elements.SelectMany(Function(e) e.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired)).
                                       Where(Function(p) p.IsDoublePipePoint AndAlso p.ElementType <> ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts).Select(Function(p) p.RefPointA))
            End If
        End Sub
        ''' <summary>
        ''' Clears the points being placed and the finished runs, leaving the pipe lists, the
        ''' anchors and the handler untouched.
        ''' </summary>
        Friend Sub ResetDrawingProperties()
            _Points.Clear()
            PointLists.Clear()
        End Sub

        ''' <summary>
        ''' Rebuilds the collected state without touching _Mode, the handler, _AllPipes, the slabs
        ''' or the walls. That is why undo, redo and ribbon changes can use it without reactivating.
        ''' Anchors are rebuilt before the hydronic tree here. The rigid-pipe rules per mode match
        ''' Activate, and the start hint is shown again at the end.
        ''' </summary>
        Public Overrides Sub Reset()
            ResetDrawingProperties()
            _RigidPipes.Clear()

            If _Mode = Mode.CreatePipe Then
                InitializeAnchorPoints()
                Project.ConstructHydronicTree()
                For Each v As ConnectionPipe In Project.Building.GetPipes
                    If v.Floor Is Project.Building.ActiveFloor OrElse v.IsVisibleInFloor(Project.Building.ActiveFloor) Then
                        If v.Material = ConnectionPipe.PipeMaterials.Rigid Then _RigidPipes.Add(v)
                    End If
                Next
            Else
                For Each v As ConnectionPipe In Project.Building.GetPipes(Project.Building.ActiveFloor)
                    If v.Material = ConnectionPipe.PipeMaterials.Rigid Then _RigidPipes.Add(v)
                Next
            End If

            ShowInfo()
        End Sub
        ''' <summary>
        ''' Base deactivation runs first, then the hint tooltip is hidden so it does not outlive the
        ''' tool.
        ''' </summary>
        Public Overrides Sub DeactivateTool()
            MyBase.DeactivateTool()
            Me.Tooltip.Hide()
        End Sub

        ''' <summary>
        ''' Discards everything drawn so far, both the finished runs and the run in progress, while
        ''' the tool itself stays active.
        ''' </summary>
        Protected Overrides Sub CancelCurrent()
            PointLists.Clear()
            _Points.Clear()
        End Sub
        ''' <summary>
        ''' Only drainage tools finish in place. A rigid drainage run copies the placed points into
        ''' a new PointLists entry and, with a branch handler, lets the handler add the plumbing.
        ''' Both lists are cleared only after that call, so the copied points are still there when
        ''' it runs. A flexible drainage run is refused with a message and keeps its points. Every
        ''' other domain deactivates the tool.
        ''' </summary>
        Protected Overrides Sub Finish()
            If Me.Domain = VelmeMex.Products.Domain.Drainage Then
                If PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                    PointLists.Add(New List(Of ConnectionPoint))
                    For Each v As ConnectionPoint In Points
                        PointLists(PointLists.Count - 1).Add(v)
                    Next
                    If TypeOf handler Is BranchPipeHandler Then CType(handler, BranchPipeHandler).AddBranchPipePlumbing()
                    ResetDrawingProperties()
                Else
                    MessageBox.Show(L("Flexible pipes can only be finished at an element", "Οι εύκαμπτοι σωλήνες μπορούν να ολοκληρωθούν μόνο καταλήγοντας σε ένα αντικείμενο"))
                End If

                ' Hidden in both drainage cases, so the menu that offered Finish does not remain
                ' on screen.
                _ContextMenu.Visible = False
            Else
                DeactivateTool()
            End If
        End Sub
        Protected Overrides Sub CancelAndExit()
            DeactivateTool()
        End Sub
        ''' <summary>
        ''' The ribbon is built only while MyToolset is still Nothing, so later calls keep the
        ''' existing controls and their values. It has one model tab, with the pipe group first and
        ''' the elevation group second.
        ''' </summary>
        Protected Overrides Sub InitializeToolset()
            If MyToolset Is Nothing Then
                MyToolset = New Toolset("PipeTool")
                Dim tab As New RibbonTab("TabModel", "Model", "")
                MyToolset.Ribbon.Tabs.Add(tab)
                tab.Groups.Add(GetNewPipeGroup())
                tab.Groups.Add(GetElevationGroup())
            End If
        End Sub
        ''' <summary>
        ''' Builds three elevation controls: the manual or automatic mode popup, the building's user
        ''' elevations and the numeric elevation. All three are hidden for riser columns, whose
        ''' numeric elevation starts at RiserColumnDefaultElevation instead of 0.
        ''' </summary>
        Private Function GetElevationGroup() As RibbonGroup
            Dim group As New RibbonGroup("GroupPipeElevation", L("Elevation, tag", "Υψόμετρο, ετικέτα"))

            Dim pop As New PopupMenu("PipeElevationPop", Strings("Tool_DPipeElevationManual"), Strings("Tool_DPipeElevationManual"), "heating\pipes_elevation_manual_16.png", "heating\pipes_elevation_manual_32.png")
            pop.Tools.Add(New OptionButton("PipeElevationManual", Strings("Tool_DPipeElevationManual"), Strings("Tool_DPipeElevationManual"), "heating\pipes_elevation_manual_16.png", "heating\pipes_elevation_manual_32.png", "PipeElev"))
            pop.Tools.Add(New OptionButton("PipeElevationAuto", Strings("Tool_DPipeElevationAuto"), Strings("Tool_DPipeElevationAuto"), "heating\pipes_elevation_auto_16.png", "heating\pipes_elevation_auto_32.png", "PipeElev"))
            pop.Visible = (_PipeType <> PipeTypes.RiserColumn)
            group.AddTool(pop)

            Dim p As New PopupMenu("PipeUserElevations", "", "", "Architectural\user_elevations_16.png", "Architectural\user_elevations_16.png", Tool.ToolSize.Small)
            p.ButtonGroup = "PipeGrp1"
            p.Visible = (_PipeType <> PipeTypes.RiserColumn)
            ' Each user elevation becomes a button keyed "userEL_" plus its name and tagged with
            ' its UserElevation. Action applies the tagged elevation. The trailing edit-list
            ' button has no Tag, and that is how Action tells it apart.
            For Each element As UserElevation In Building.UserElevations
                Dim b As New Button("userEL_" & element.Name, element.ToString)
                b.BackColor = element.Color
                b.Tag = element
                p.Tools.Add(b)
            Next
            p.Tools.Add(New Button("userEL_EditList", Strings("Tool_EditList")))
            group.AddTool(p)

            Dim nud As New NumericUpDown("PipeElevation", "", If(_PipeType = PipeTypes.RiserColumn, RiserColumnDefaultElevation, 0D), 0.1D, 100, -100, , , 3, "PipeGrp1")
            nud.Tooltip = Strings("Tool_Elevation")
            nud.Visible = (_PipeType <> PipeTypes.RiserColumn)
            group.AddTool(nud)

            Return group
        End Function
        ''' <summary>
        ''' The riser-only controls (auto rotate, angle, wall distance, pipe distance and direction)
        ''' are visible only for riser columns. The single-pipe-type popup is built for every tool
        ''' but shown only for hydraulics tools that are not riser columns. Its initially checked
        ''' option is loop for hydraulics and branch for drainage, and drainage adds the
        ''' room-elements option.
        ''' </summary>
        Private Function GetNewPipeGroup() As RibbonGroup
            Dim grp As New RibbonGroup("GroupPipe", Strings("GroupPipe"))

            Dim tool As Tool = New StateButton("RiserColAutoRotate", Strings("Tool_AutoRotate"), Strings("Tool_AutoRotate"), "Architectural\auto_rotate_16.png", "Architectural\auto_rotate_32.png", Tool.ToolSize.Large, "RiserColAngleGroup", Nothing, True)
            tool.Visible = (_PipeType = PipeTypes.RiserColumn)
            grp.Tools.Add(tool)

            tool = New NumericUpDown("RiserColAngle", "RiserColAngle", 0, 5, 360, -360, , , 1, "RiserColAngleGroup") With {.Tooltip = Strings("Tool_RiserColAngle"), .Visible = (_PipeType = PipeTypes.RiserColumn)}
            grp.Tools.Add(tool)

            tool = New NumericUpDown("RiserWallDistance", "", 0.04D, 0.01D, 0.2D, 0, , , 3, , "heating\pipes_wall_spacing_16.png") With {.Tooltip = Strings("Tool_PipeWallDistance"), .Visible = (_PipeType = PipeTypes.RiserColumn)}
            grp.AddTool(tool)

            tool = New NumericUpDown("RiserPipeDistance", "", 0.05D, 0.01D, 0.4D, 0, , , 3, , "heating\pipes_spacing_16.png") With {.Tooltip = Strings("Tool_PipeDistance"), .Visible = (_PipeType = PipeTypes.RiserColumn)}
            grp.AddTool(tool)

            Dim s As String = If(_RiserDirection = RiserDirections.HotUpCoolDown, "riser_col_heat_up", "riser_col_heat_down")
            Dim p As New PopupMenu("RiserDirectionPop", Strings("Tool_RiserDirectionHotUp"), Strings("Tool_RiserDirectionHotUp"), $"heating\{s}_16.png", $"heating\{s}_32.png")
            p.Tools.Add(New OptionButton("RiserDirectionHotUp", Strings("Tool_RiserDirectionHotUp"), Strings("Tool_RiserDirectionHotUp"), "heating\riser_col_heat_up_16.png", "heating\riser_col_heat_up_32.png", "RiserDirection", , , , _RiserDirection = RiserDirections.HotUpCoolDown))
            p.Tools.Add(New OptionButton("RiserDirectionHotDown", Strings("Tool_RiserDirectionHotDown"), Strings("Tool_RiserDirectionHotDown"), "heating\riser_col_heat_down_16.png", "heating\riser_col_heat_down_32.png", "RiserDirection", , , , _RiserDirection = RiserDirections.HotDownCoolUp))
            p.Visible = (_PipeType = PipeTypes.RiserColumn)
            grp.AddTool(p)

            Dim mnuSPpiping As New PopupMenu("SinglePipeType", Strings("Tool_PipeTypeLoop"), Strings("Tool_LoopPipe"), "heating\pipe_loop_16.png", "heating\pipe_loop_32.png")
            mnuSPpiping.Tools.Add(New OptionButton("PipeTypeLoop", Strings("Tool_PipeTypeLoop"), Strings("Tool_PipeTypeLoop"), "heating\pipe_loop_16.png", "heating\pipe_loop_32.png", "PipeTypeGrp", , , , Domain = VelmeMex.Products.Domain.Hydraulics))
            mnuSPpiping.Tools.Add(New OptionButton("PipeTypeBranch", Strings("Tool_PipeTypeBranch"), Strings("Tool_PipeTypeBranch"), "heating\pipe_branch_16.png", "heating\pipe_branch_32.png", "PipeTypeGrp", , , , Domain = VelmeMex.Products.Domain.Drainage))
            If Domain = VelmeMex.Products.Domain.Drainage Then mnuSPpiping.Tools.Add(New OptionButton("PipeRoomElements", L("Auto pipe room elements", "Αυτόματη σωλήνωση στοιχείων δωματίου"), L("Automatically pipes all room elements", "Βρίσκει και σωληνώνει αυτόματα όλα τα στοιχεία ενός δωματίου"), "Piping\connect_room_elements_32.png", "Piping\connect_room_elements_32.png", "PipeTypeGrp"))
            mnuSPpiping.Visible = Domain = VelmeMex.Products.Domain.Hydraulics AndAlso Not _PipeType = PipeTypes.RiserColumn
            grp.AddTool(mnuSPpiping)

            ' Drainage systems are left out of the list. If the preferred system is not listed,
            ' the first listed system is selected, which requires at least one listed system.
            Dim c As New Combobox("PipingSystem", Combobox.ComboboxStyle.Dropdown, 170)
            c.ButtonGroup = "PipeModelGrp"
            ' A flexible air duct starts with the project's default duct system, other pipes with the
            ' default rigid system.
            Dim ps As PipingSystem = If(PipingSystem, If(_PipeType = PipeTypes.FlexibleAirDuct, _PipeSettings?.DefaultFlexibleAluminiumDuctPipingSystem, _PipeSettings?.DefaultRigidPipingSystem))
            For Each v As PipingSystem In GetAvailablePipingSystems()
                If v.PipeType = PipeTable.TubeType.Drainage Then Continue For
                c.Items.Add(New ComboboxItem(v, v.Name))
                If ps Is v Then c.Value = v
            Next
            If c.Value Is Nothing Then c.Value = c.Items(0).Value
            ' The system shown is the one the tool draws with until another is picked.
            If PipingSystem Is Nothing Then PipingSystem = CType(c.Value, PipingSystem)

            grp.AddTool(c)

            ' Created hidden, so AutoCorrectVectices reads a button whose state the user cannot
            ' change from this ribbon.
            tool = New StateButton("PipeAutoCorrect", "", Strings("Tooltip_DoublePipeAutoCorrect"), "Heating\pipe_correct_16.png", "Heating\pipe_correct_32.png", , "PipeGrp1")
            tool.Visible = False
            grp.AddTool(tool)

            tool = New NumericUpDown("PipeConDistance", "", 0.08D, 0.01D, 999, 0.08D, , , 3, "PipeGrp1", "heating\pipes_con_off_16.png") With {.Tooltip = Strings("Tool_PipeConDistance")}
            grp.AddTool(tool)

            ' Wall snapping is hidden for risers, which use RiserWallDistance instead. The
            ' distance control starts disabled until WallSnap or UpdatePipeTools enable it when
            ' snapping is switched on.
            tool = New StateButton("PipeSnapWall", "", Strings("Tool_DoublePipeSnapWall"), "heating\pipes_wall_spacing_16.png", "heating\pipes_wall_spacing_16.png", Tool.ToolSize.Small, "PipeGrp1")
            tool.Visible = (_PipeType <> PipeTypes.RiserColumn)
            grp.AddTool(tool)

            tool = New NumericUpDown("PipeWallDistance", "", 0.04D, 0.01D, 0.2D, 0, , , 3, "PipeGrp1") With {.Tooltip = Strings("Tool_PipeWallDistance"), .Enabled = False, .Visible = (_PipeType <> PipeTypes.RiserColumn)}
            grp.AddTool(tool)

            Return grp
        End Function

        ''' <summary>
        ''' Returns the project's piping systems without the drainage ones, and only the rigid ones
        ''' for riser columns. ToList takes a snapshot, so later changes to the settings do not
        ''' alter the returned list.
        ''' </summary>
        Protected Function GetAvailablePipingSystems() As IEnumerable(Of PipingSystem)
            'επιλέγω τα ορισμένα στον φάκελο αυτού του project
            Dim comp = From ps In Project.PipeSettings.PipingSystems Where ps.PipeType <> PipeTable.TubeType.Drainage
            'αν δεν είμαι σε στήλη επιλέγω όλα εκτός drainage, αλλιώς φιλτράρω μόνο τα ανήκοντα σε στήλη (τους κλάδους σωλήνωσης) 
            If _PipeType = PipeTypes.RiserColumn Then comp = From ps In comp Where ps.PipeType = PipeTable.TubeType.Rigid

            Return comp.ToList
        End Function

        Public Overrides Sub InitializePropertyGrid(proGrid As XPropertyGrid, selection As List(Of Element))
            InitPropertyGrid(proGrid, selection, Project)
        End Sub

        ''' <summary>
        ''' Editing modes get no context menu at all. In create mode the point-entry items are
        ''' always hidden. Outside drainage, Finish appears only before any point is placed. In
        ''' drainage, Exit is always shown and Finish only for a rigid run with at least one point.
        ''' Cancel-and-exit needs one point and cancel-last-point needs two, so with a single point
        ''' cancel-last-point stays disabled.
        ''' </summary>
        Protected Overrides Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
            If _Mode <> Mode.CreatePipe Then
                e.Cancel = True
                Exit Sub
            End If

            _ContextMenu.Items("cmnuXY").Visible = False
            _ContextMenu.Items("cmnuAngle").Visible = False
            _ContextMenu.Items("cmnuDistance").Visible = False
            _ContextMenu.Items("cmnuSeparator").Visible = False
            _ContextMenu.Items("cmnuFinish").Visible = _Points.Count = 0

            If Me.Domain = VelmeMex.Products.Domain.Drainage Then
                _ContextMenu.Items("cmnuExit").Visible = True
                _ContextMenu.Items("cmnuFinish").Visible = False
                If PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                    _ContextMenu.Items("cmnuFinish").Visible = _Points.Count > 0
                End If
            End If
            _ContextMenu.Items("cmnuCancelAndExit").Visible = _Points.Count > 0

            _ContextMenu.Items("cmnuCancelCurrent").Enabled = _Points.Count > 0
            _ContextMenu.Items("cmnuCancelLastPoint").Enabled = _Points.Count > 1
        End Sub

        ''' <summary>
        ''' Loaded on first use from the resource named after the application language at that
        ''' moment. It is then kept for the life of the process, so a later language change does not
        ''' reload it.
        ''' </summary>
        Private Shared _ToolStrings As LocalizedStrings = Nothing
        Public Shared Function ToolStrings(key As String, ParamArray params As String()) As String
            If _ToolStrings Is Nothing Then _ToolStrings = New LocalizedStrings($"Heating\PipeTool_{Applications.Application.Current.Language}")
            Return _ToolStrings(key, params)
        End Function

        ''' <summary>
        ''' Ribbon shown when one pipe is selected. Bypass is offered only for rigid pipes, and
        ''' segment elevation only for pipes without a vertical segment. The fitting-sizing button
        ''' appears only while a debugger is attached. All visibility is decided once, from the
        ''' pipe's state when the toolset is built.
        ''' </summary>
        Public Shared Function SelectedElementToolset(Pipe As ConnectionPipe) As Toolset
            Dim cmdPipes As New Toolset("PipeTool")

            'pipe tab
            Dim pipeTab As New RibbonTab("TabModel", "Model", "")
            cmdPipes.Ribbon.Tabs.Add(pipeTab)

            Dim group As New RibbonGroup("GroupEditPipe", ToolStrings("GroupPipe"))
            pipeTab.Groups.Add(group)

            Dim btn As New Button("SplitPipeBtn",
                                  ToolStrings("Tool_AddVertex"),
                                  ToolStrings("Tooltip_AddVertex"),
                                  "drawings\pline-vertex_add-16.png",
                                  "drawings\pline-vertex_add-32.png",
                                  Tool.ToolSize.Normal,
                                  "", True, True)
            group.Tools.Add(btn)


            btn = New Button("ByPassPipeBtn",
                             ToolStrings("Tool_ByPassPipe"),
                             ToolStrings("Tooltip_ByPassPipe"),
                             "drawings\pline_pi_segment_16.png",
                             "drawings\pline_pi_segment_32.png",
                             Tool.ToolSize.Normal,
                             "", True, True)
            btn.Visible = (Pipe.Material = ConnectionPipe.PipeMaterials.Rigid)
            group.Tools.Add(btn)

            btn = New Button("ElevatePipeBtn",
                             ToolStrings("Tool_ElevateSegment"),
                             ToolStrings("Tooltip_ElevateSegment"),
                             "drawings\pline_elevate_linesegment_16.png",
                             "drawings\pline_elevate_linesegment_32.png",
                             Tool.ToolSize.Normal,
                             "", True, True)
            btn.Visible = Not Pipe.HasVerticalSegment
            group.Tools.Add(btn)

            btn = New Button("EditAccessories",
                             ToolStrings("Tool_EditAccessories"),
                             ToolStrings("Tooltip_EditAccessories"),
                             "Products\ballvalve16.png",
                             "Products\ballvalve32.png",
                             Tool.ToolSize.Normal,
                             "", True, True)
            group.AddTool(btn)

            'tools for debuging only'

            If System.Diagnostics.Debugger.IsAttached Then
                btn = New Button("SizeFittings",
                             "Size Fittings",
                             "Size Fittings",
                             "Common\ruler_16.png",
                             "Common\ruler_16.png",
                             Tool.ToolSize.Normal,
                             "", True, True)
                group.AddTool(btn)
            End If


            Return cmdPipes
        End Function

        ''' <summary>
        ''' The chamfer button appears only when the fitting's angle rounds to 90. Math.Round rounds
        ''' halves to even, so 89.6 and 90.5 both give 90 while 89.4 gives 89. Without the button
        ''' the tab is still added, with an empty group.
        ''' </summary>
        Public Shared Function SelectedElementToolset(PipeFitting As PipeFitting) As Toolset
            Dim cmdPipes As New Toolset("PipeTool")

            'pipe tab
            Dim pipeTab As New RibbonTab("TabModel", "Model", "")
            Dim group As New RibbonGroup("GetAvailablePipingSystemsGroupEditPipe", ToolStrings("GroupPipe"))
            pipeTab.Groups.Add(group)
            Dim a As Double = PipeFitting.Angle
            If System.Math.Round(a, 0) = 90 Then
                Dim chc As New Button("ChamferAngle",
                                 ToolStrings("Tool_ChamferAngle"),
                                 ToolStrings("Tool_ChamferAngle"),
                                 "heating\pipe_chamfer_16.png",
                                 "heating\pipe_chamfer_32.png",
                                 Tool.ToolSize.Normal)
                group.Tools.Add(chc)
            End If

            cmdPipes.Ribbon.Tabs.Add(pipeTab)

            Return cmdPipes
        End Function

        ''' <summary>
        ''' An entry in the instance's _Strings wins. A key missing there falls back to the shared
        ''' tool resource. Either way, the parameters are merged into the text that was found.
        ''' </summary>
        Default Public Shadows ReadOnly Property Strings(key As String, ParamArray params As String()) As String
            Get
                If _Strings.ContainsKey(key) Then
                    Return StringFunctions.Merge(_Strings(key), params)
                Else
                    Return ToolStrings(key, params)
                End If
            End Get
        End Property

        ''' <summary>
        ''' επιστρέφει το αντίστοιχο υλικό για το pipingsystem που έχει επιλεγεί
        ''' </summary>
        Private Shared Function SelectPipeModel(pipe As ConnectionPipe) As PipeModel
            ' Rigid pipes use the PipeTables category and every other material uses
            ' PipeFlexTables. The map then gives the tube type whose project tables fill the
            ' dialog, so the drainage entry is never reached by this test. On OK the chosen model
            ' is returned; otherwise Nothing, which PropertyGridButtonClicked treats as no change.
            Dim map As New Dictionary(Of Categories, PipeTable.TubeType) From {
                {Categories.PipeTables, PipeTable.TubeType.Rigid},
                {Categories.PipeFlexTables, PipeTable.TubeType.Flexible},
                {Categories.PipeDrainageTables, PipeTable.TubeType.Drainage}}

            Dim category = If(pipe.Material = ConnectionPipe.PipeMaterials.Rigid, Categories.PipeTables, Categories.PipeFlexTables)
            Dim tables = pipe.Project.PipesCollection(map(category))
            Dim frm As New frmSelectProjectProducts(category, tables, DirectCast(pipe.Project, VelmeMex.Products.IProjectWithProducts))
            If frm.ShowDialog(pipe.PipeRoute.Model) = DialogResult.OK Then Return CType(frm.SelectedModel, PipeModel)
            Return Nothing
        End Function

        ''' <summary>
        ''' Default hooks for moving a pipe segment: no undoable changes and no extra preview
        ''' figures. Derived tools override them to add their own.
        ''' </summary>
        Public Overridable Function GetLineSegmentMoveChanges(pipeSegmentAffectedElement As Element, displacementVector As Line) As List(Of UndoableChange)
            Return New List(Of UndoableChange)
        End Function
        Public Overridable Function GetLineSegmentMovePreviewExtraFigures(pipeSegmentAffectedElement As Element, displacementVector As Line) As List(Of vdFigure)
            Return New List(Of vdFigure)
        End Function
        Public Overridable Function GetLineSegmentConnectionPipeMoveChanges(thisPipe As ConnectionPipe, otherPipe As ConnectionPipe, displacementVector As Line) As List(Of UndoableChange)
            Return New List(Of UndoableChange)
        End Function
        Public Overridable Function GetLineSegmentMoveChangesForElement(e As Element, displacementVector As Line) As List(Of UndoableChange)
            Return New List(Of UndoableChange)
        End Function

        ''' <summary>
        ''' Sets up the property grid for the selection. A single pipe gets route, hydraulics,
        ''' accessory, pressure-drop, geometry and tag properties. A single fitting gets its general
        ''' and accessory properties. Several elements get the common properties of the first pipe
        ''' or fitting met, and the loop then exits, so later elements add nothing.
        ''' </summary>
        Public Shared Sub InitPropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element), Project As IProjectWithPiping)
            If Selection.Count = 1 Then

                If TypeOf Selection(0) Is ConnectionPipe Then
                    Dim pipe = CType(Selection(0), ConnectionPipe)
                    proGrid.Initialize({"Name", "FromToFlowText"}, True, True)

                    ' Riser column properties appear only for pipes that belong to a riser column.
                    ' The top air-vent options are added only when the column's heating-supply
                    ' fitting is a stop end, and both top distances are kept at or above 0.
                    If pipe.RiserColumn IsNot Nothing Then
                        Dim tmpColProps() As String = {"RiserColumn.Name", "RiserColumn.BottomFloor.Name", "RiserColumn.TopFloor.Name"}
                        proGrid.AddProperties(tmpColProps)
                        For Each prop In tmpColProps
                            proGrid.Properties(prop).Category = "Cat_RiserColumn"
                        Next
                        proGrid.Properties("RiserColumn.Name").AllowEdit = True

                        Dim fit = pipe.RiserColumn(PipeRunningFluid.HeatingWaterSupply)
                        If fit IsNot Nothing Then
                            If fit.Type = PipeFitting.FittingType.StopEnd Then
                                tmpColProps = {"RiserColumn.AddAirVentsAtTop", "RiserColumn.TopDZ1", "RiserColumn.TopDZ2"}
                                proGrid.AddProperties(tmpColProps, True)
                                For Each prop In tmpColProps
                                    proGrid.Properties(prop).Category = "Cat_RiserColumn"
                                Next
                                proGrid.Properties("RiserColumn.TopDZ1").NumericMinValue = 0
                                proGrid.Properties("RiserColumn.TopDZ2").NumericMinValue = 0
                            End If
                        End If
                    End If

                    Dim visibleProList As New List(Of String)

                    ' Underfloor circuits get a shorter route list, without the piping system,
                    ' table, links or sizing mode. Later steps check ContainsKey before touching
                    ' those properties because they exist only for the other route types.
                    If pipe.PipeRoute.RouteType = PipeRoute.RouteTypes.UnderFloorCircuit Then
                        visibleProList.Add("PipeRoute.Name")
                        visibleProList.Add("PipeRoute.FromToText")
                        visibleProList.Add("PipeRoute.ModelManufacturer")
                        visibleProList.Add("PipeRoute.Model")
                    Else
                        visibleProList.Add("PipeRoute.Name")
                        visibleProList.Add("PipeRoute.FromToText")
                        visibleProList.Add("UBOUND_PipingSystem")
                        visibleProList.Add("PipeRoute.ModelManufacturer")
                        visibleProList.Add("UBOUND_ModelTable")
                        visibleProList.Add("PipeRoute.Model")
                        visibleProList.Add("ModelURL")
                        visibleProList.Add("ModelGSearch")
                        visibleProList.Add("PipeRoute.ModelSizing")
                    End If


                    proGrid.AddProperties(visibleProList.ToArray)
                    For Each pr In visibleProList
                        proGrid.Properties(pr).Category = "Cat_PipeRoute"
                    Next

                    proGrid.Properties("PipeRoute.Name").AllowEdit = True
                    If proGrid.Properties.ContainsKey("ModelURL") Then
                        With proGrid.Properties("ModelURL")
                            .ButtonImage = Imaging.Utils.GetImage("common\PDF.png")
                            .EditorType = PropertiesGrid.EditorTypes.Button
                            .AllowEdit = True
                        End With

                    End If
                    If proGrid.Properties.ContainsKey("ModelGSearch") Then
                        With proGrid.Properties("ModelGSearch")
                            .ButtonImage = Imaging.Utils.GetImage("common\firefox-go-blue16.png")
                            .EditorType = PropertiesGrid.EditorTypes.Button
                            .AllowEdit = True
                        End With
                    End If
                    If proGrid.Properties.ContainsKey("PipeRoute.ModelSizing") Then
                        proGrid.Properties("PipeRoute.ModelSizing").AllowEdit = True
                    End If

                    visibleProList.Clear()

                    ' The hydraulic properties depend on the route type. For route types other
                    ' than underfloor and loop circuits, they also depend on the application Id:
                    ' with Id 22, SumQr, BuildingKindAndCurve and Simultaneity are left out.
                    Select Case pipe.PipeRoute.RouteType
                        Case PipeRoute.RouteTypes.UnderFloorCircuit
                            visibleProList.Add("PipeRoute.G")
                            visibleProList.Add("PipeRoute.V")
                            visibleProList.Add("PipeRoute.Vmax")
                            visibleProList.Add("PipeRoute.R")
                            visibleProList.Add("PipeRoute.Rmax")
                        Case PipeRoute.RouteTypes.LoopCircuit
                            visibleProList.Add("PipeRoute.G")
                            visibleProList.Add("PipeRoute.Dmin")
                            visibleProList.Add("PipeRoute.V")
                            visibleProList.Add("PipeRoute.Vmax")
                            visibleProList.Add("PipeRoute.R")
                            visibleProList.Add("PipeRoute.Rmax")
                        Case Else
                            If Application.Current.Id = 22 Then
                                visibleProList.Add("PipeRoute.GModeManually")
                                visibleProList.Add("PipeRoute.G")
                                visibleProList.Add("PipeRoute.Dmin")
                                visibleProList.Add("PipeRoute.V")
                                visibleProList.Add("PipeRoute.Vmax")
                                visibleProList.Add("PipeRoute.R")
                                visibleProList.Add("PipeRoute.Rmax")
                            Else
                                visibleProList.Add("PipeRoute.GModeManually")
                                visibleProList.Add("PipeRoute.SumQr")
                                visibleProList.Add("PipeRoute.BuildingKindAndCurve")
                                visibleProList.Add("PipeRoute.Simultaneity")
                                visibleProList.Add("PipeRoute.G")
                                visibleProList.Add("PipeRoute.Dmin")
                                visibleProList.Add("PipeRoute.V")
                                visibleProList.Add("PipeRoute.Vmax")
                                visibleProList.Add("PipeRoute.R")
                                visibleProList.Add("PipeRoute.Rmax")

                            End If

                    End Select

                    proGrid.AddProperties(visibleProList.ToArray)
                    For Each pr In visibleProList
                        proGrid.Properties(pr).Category = "Cat_PipeRouteHydraulics"
                    Next
                    ' Sigma is offered only with application Id 22, and only for loop circuits
                    ' with more than one loop element. A loop circuit with a single element
                    ' therefore shows no Sigma.
                    If Application.Current.Id = 22 Then
                        If pipe.PipeRoute.RouteType = PipeRoute.RouteTypes.LoopCircuit AndAlso pipe.PipeRoute.LoopElements.Count > 1 Then
                            proGrid.AddProperties({"PipeRoute.Sigma"}, True, False)
                            proGrid.Properties("PipeRoute.Sigma").Category = "Cat_PipeRouteHydraulics"
                        End If
                    End If

                    ' The flow G is editable only while the route is in manual G mode.
                    ' PropertyGrid_ChangedData updates this flag when the mode is toggled.
                    If proGrid.Properties.ContainsKey("PipeRoute.GModeManually") Then
                        proGrid.Properties("PipeRoute.GModeManually").AllowEdit = True
                        If pipe.PipeRoute.GModeManually Then
                            proGrid.Properties("PipeRoute.G").AllowEdit = True
                        End If
                    End If


                    ' The accessory lists appear only when the pipe has accessories. Each Model
                    ' combobox is filled from the first accessory's table and starts read-only.
                    ' PropertyGridListIndexChanged refills it and sets the flag when another
                    ' accessory is picked.
                    If pipe.InletAccessories.Count > 0 Then
                        proGrid.AddProperties({"InletAccessories"}, True, False)
                        With proGrid.Properties("InletAccessories")
                            .Category = "Cat_Accessories"
                            .Name = ToolStrings("Tool_InletAccessories")
                            .Description = ToolStrings("Tool_InletAccessories")
                            .EditorType = PropertiesGrid.EditorTypes.ExtendedList
                            .AddSubProperties({"Table", "Model", "DetailSizing", "InvertDirection", "RotationOnAxis"})
                            .SubProperty("Table").AllowEdit = False
                            .SubProperty("Model").EditorType = PropertiesGrid.EditorTypes.ComboBox
                            .SubProperty("Model").ComboBoxItems.Clear()
                            For Each model As Model In pipe.InletAccessories(0).Table.Models
                                .SubProperty("Model").ComboBoxItems.Add(New XComboItem(model.ToString, model))
                            Next
                            .SubProperty("Model").AllowEdit = False
                        End With
                    End If
                    If pipe.OutletAccessories.Count > 0 Then
                        proGrid.AddProperties({"OutletAccessories"}, True, False)
                        With proGrid.Properties("OutletAccessories")
                            .Category = "Cat_Accessories"
                            .Name = ToolStrings("Tool_OutletAccessories")
                            .Description = ToolStrings("Tool_OutletAccessories")
                            .EditorType = PropertiesGrid.EditorTypes.ExtendedList
                            .AddSubProperties({"Table", "Model", "DetailSizing", "InvertDirection", "RotationOnAxis"})
                            .SubProperty("Table").AllowEdit = False
                            .SubProperty("Model").EditorType = PropertiesGrid.EditorTypes.ComboBox
                            .SubProperty("Model").ComboBoxItems.Clear()
                            Dim list As New List(Of XComboItem)
                            For Each model As Model In pipe.OutletAccessories(0).Table.Models
                                list.Add(New XComboItem(model.ToString, model))
                            Next
                            .SubProperty("Model").ComboBoxItems = list
                            .SubProperty("Model").AllowEdit = False
                        End With
                    End If

                    proGrid.AddProperties({"UBound_Fittings_Zeta", "PipeRoute.Extra_Zeta", "PipeRoute.Extra_kv", "PipeRoute.Z1", "PipeRoute.Z2", "PipeRoute.Z3_FO", "PipeRoute.TubeR", "PipeRoute.PD_FO", "PipeRoute.Valve_kv_FO", "PipeRoute.Valve_Turns_Balanced", "PipeRoute.Valve_kv_Balanced", "PipeRoute.Z3_BAL", "PipeRoute.PD_BAL"}, , True)

                    ' The fittings-zeta caption comes from the pipe's own localized resource file.
                    ' The button shows the route's current fittings zeta to two decimals, so 3.456
                    ' shows as 3.46.
                    Dim nlang As New LocalizedStrings(Localization.ResourceFiles.LoadLocalizedObjectInfo(pipe.ResourceFile, Application.Current.Language), "Localized resources")
                    With proGrid.Properties("UBound_Fittings_Zeta")
                        .Name = nlang("Name_PipeRoute.Fittings_Zeta")
                        .Description = nlang("Name_PipeRoute.Fittings_Zeta")
                        .Category = "Cat_PD_BeforeBalancing"
                        .ButtonImage = Imaging.Utils.GetImage("common\table.png")
                        .EditorType = PropertiesGrid.EditorTypes.Button
                        .AllowEdit = True
                        .UnboundValue = pipe.PipeRoute.Fittings_zeta.ToString("N2")
                    End With

                    proGrid.Properties("PipeRoute.Extra_kv").AllowEdit = True
                    proGrid.Properties("PipeRoute.Extra_kv").ButtonImage = Imaging.Utils.GetImage("common\table.png")
                    proGrid.Properties("PipeRoute.Extra_kv").EditorType = PropertiesGrid.EditorTypes.Numeric
                    proGrid.Properties("PipeRoute.Extra_Zeta").AllowEdit = True

                    proGrid.Properties("PipeRoute.Vmax").AllowEdit = True
                    proGrid.Properties("PipeRoute.Rmax").AllowEdit = True

                    ' Dmin is listed for every route type except underfloor circuits, so it is
                    ' made editable only for those other types.
                    Select Case pipe.PipeRoute.RouteType
                        Case PipeRoute.RouteTypes.UnderFloorCircuit

                        Case Else
                            proGrid.Properties("PipeRoute.Dmin").AllowEdit = True
                    End Select


                    If proGrid.Properties.ContainsKey("UBOUND_PipingSystem") Then
                        With proGrid.Properties("UBOUND_PipingSystem")
                            .Name = ToolStrings("Tool_PipingSystem")
                            .AllowEdit = True
                            .ButtonImage = Imaging.Utils.GetImage("Common\twin_pipe_16.png")
                            .EditorType = PropertiesGrid.EditorTypes.Button
                            .UnboundValue = pipe.PipeRoute.PipingSystemName
                        End With
                    End If
                    If proGrid.Properties.ContainsKey("UBOUND_ModelTable") Then
                        With proGrid.Properties("UBOUND_ModelTable")
                            .Description = ToolStrings("Tooltip_PipeType")
                            If pipe.PipeRoute.Model IsNot Nothing Then
                                .UnboundValue = pipe.PipeRoute.Model.Table.Name
                            Else
                                .UnboundValue = "-"
                            End If
                        End With
                    End If
                    ' The model combobox lists the models of the current model's table and stays
                    ' empty without a model. Automatic sizing and underfloor circuits keep it
                    ' read-only, and user sizing makes it editable. Any other sizing value leaves
                    ' the flag as the grid set it.
                    With proGrid.Properties("PipeRoute.Model")
                        .EditorType = PropertiesGrid.EditorTypes.ComboBox
                        If pipe.PipeRoute.Model IsNot Nothing Then
                            .ComboBoxItems.Clear()
                            For Each mod1 As PipeModel In pipe.PipeRoute.Model.Table.Models
                                .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                            Next
                        End If


                        If pipe.PipeRoute.RouteType = PipeRoute.RouteTypes.UnderFloorCircuit OrElse
                                pipe.PipeRoute.ModelSizing = Sizing.Auto Then
                            .AllowEdit = False
                        ElseIf pipe.PipeRoute.ModelSizing = Sizing.ByUser Then
                            .AllowEdit = True
                        End If
                    End With

                    ' Flexible air duct routes hide the hydraulics category and both pressure-drop
                    ' categories.
                    proGrid.SetCategoryVisiblility("Cat_PipeRouteHydraulics", pipe.PipeRoute.RouteType <> PipeRoute.RouteTypes.FlexibleAirDuct)
                    proGrid.SetCategoryVisiblility("Cat_PD_BeforeBalancing", pipe.PipeRoute.RouteType <> PipeRoute.RouteTypes.FlexibleAirDuct)
                    proGrid.SetCategoryVisiblility("Cat_PD_AfterBalancing", pipe.PipeRoute.RouteType <> PipeRoute.RouteTypes.FlexibleAirDuct)

                    ' Geometry and tag properties come next, with the floor name read-only.
                    ' InitializeTagGroup then applies the limits of the tag properties.
                    proGrid.AddProperties({"Polyline.Vertexes", "PolylineLength", "UNBOUND_Elevation", "Floor.Name", "TagTextVisible", "TagPoint", "TagTextShowPipeRouteName", "TagTextShowMaterialAndDiameter", "TagTextShowLength", "TagTextAngleDeg", "TagTextHeight"}, True, True)
                    proGrid.Properties("Floor.Name").Category = "Cat_Geometry"
                    proGrid.Properties("Floor.Name").AllowEdit = False

                    InitializeTagGroup(proGrid)

                    ' Vertices show X, Y and Z, plus Bulge for non-rigid pipes only. Only Z is
                    ' editable, so a vertex's plan position cannot be changed from the grid.
                    With proGrid.Properties("Polyline.Vertexes")
                        .EditorType = PropertiesGrid.EditorTypes.ExtendedList
                        .Name = ToolStrings("pGrid_Vertex")
                        .Category = "Cat_Geometry"
                        If pipe.Material = ConnectionPipe.PipeMaterials.Rigid Then
                            .AddSubProperties({"X", "Y", "Z"})
                        Else
                            .AddSubProperties({"X", "Y", "Z", "Bulge"})
                            .SubProperty("Bulge").Name = ToolStrings("pGrid_Bulge")
                        End If
                        .SubProperty("X").AllowEdit = False
                        .SubProperty("Y").AllowEdit = False
                        .SubProperty("Z").AllowEdit = True
                        .SubProperty("Z").Name = "Z"
                    End With

                    ' The elevation is an unbound value shown to three decimals in the project's
                    ' length unit. GetPropertyChanges turns an edit of it into changes only when
                    ' the active handler is an ElevatePipeHandler.
                    With proGrid.Properties("UNBOUND_Elevation")
                        .Name = ToolStrings("Msg_Elevation")
                        .Category = "Cat_Geometry"
                        .EditorType = PropertiesGrid.EditorTypes.Numeric
                        .NumericMaxValue = 99999999
                        .NumericMinValue = -9999999
                        .NumericIncrement = 0.01D
                        .UnboundValue = pipe.Elevation
                        .Format = "N3"
                        .Unit = Units.UnitConverter.GetUnitDescription(Project.Units.Unit_Length, False)
                    End With
                    proGrid.AddProperties({"Color", "FilletRadius", "PenWidth", "LineType", "LineTypeScale"}, True, True)
                ElseIf TypeOf Selection(0) Is PipeFitting Then
                    Dim fit As PipeFitting = CType(Selection(0), PipeFitting)

                    proGrid.Initialize({"Name", "PipeConnectionsText", "Point", "Floor.Name"}, True, True)
                    proGrid.Properties("PipeConnectionsText").Category = "Cat_General"
                    proGrid.Properties("Point").Category = "Cat_General"
                    proGrid.Properties("Point").AllowEdit = False
                    proGrid.Properties("Floor.Name").Category = "Cat_General"
                    proGrid.Properties("Floor.Name").AllowEdit = False

                    If fit.AccessoryTable IsNot Nothing Then
                        proGrid.AddProperties({"AccessoryTable", "AccessoryModel", "FittingSizing", "Zeta"}, True, False)

                        proGrid.Properties("AccessoryTable").AllowEdit = fit.IsStopEnd
                        If fit.IsStopEnd Then
                            proGrid.Properties("AccessoryTable").ButtonImage = Imaging.Utils.GetImage("common\table.png")
                            proGrid.Properties("AccessoryTable").EditorType = PropertiesGrid.EditorTypes.Button
                        End If
                        proGrid.Properties("AccessoryTable").Category = "Cat_Accessory"

                        proGrid.Properties("Zeta").Category = "Cat_Accessory"
                        proGrid.Properties("Zeta").AllowEdit = False

                        With proGrid.Properties("AccessoryModel")
                            .AllowEdit = fit.FittingSizing = Sizing.ByUser
                            .Category = "Cat_Accessory"
                            .EditorType = PropertiesGrid.EditorTypes.ComboBox
                            .ComboBoxItems.Clear()
                            For Each model As Model In fit.AccessoryTable.Models
                                .ComboBoxItems.Add(New XComboItem(model.ToString, model))
                            Next
                        End With
                    End If
                End If
            Else
                ' Multi-selection clears the grid and rebuilds it from CommonProperties as
                ' expandable entries, skipping names already present.
                proGrid.Properties.Clear()
                For Each element As Element In Selection
                    If TypeOf element Is ConnectionPipe Then
                        With proGrid.Properties
                            For Each becName As String In CType(element, ConnectionPipe).CommonProperties
                                If Not .ContainsKey(becName) Then
                                    .Add(New PropData(becName, True, "", "", "", "", True, PropertiesGrid.EditorTypes.Expandable))
                                End If
                            Next
                        End With
                        Exit Sub
                    ElseIf TypeOf element Is PipeFitting Then
                        With proGrid.Properties
                            For Each becName As String In CType(element, PipeFitting).CommonProperties
                                If Not .ContainsKey(becName) Then
                                    .Add(New PropData(becName, True, "", "", "", "", True, PropertiesGrid.EditorTypes.Expandable))
                                End If
                            Next
                        End With
                        Exit Sub
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Keeps the tag point read-only, limits the tag angle to 0 through 360, and limits the
        ''' text height to 0.01 through 100 in steps of 0.005.
        ''' </summary>
        Private Shared Sub InitializeTagGroup(proGrid As XPropertyGrid)
            proGrid.AddProperties({"TagTextVisible", "TagPoint", "TagTextShowPipeRouteName", "TagTextShowMaterialAndDiameter", "TagTextShowLength", "TagTextAngleDeg", "TagTextHeight", "TagTextColor"}, True, True)
            proGrid.Properties("TagPoint").AllowEdit = False

            With proGrid.Properties("TagTextAngleDeg")
                .NumericMinValue = 0
                .NumericMaxValue = 360
            End With
            With proGrid.Properties("TagTextHeight")
                .NumericMinValue = 0.01D
                .NumericMaxValue = 100
                .NumericIncrement = 0.005D
            End With
        End Sub

        ''' <summary>
        ''' Turns a property-grid edit of a pipe into undoable changes; any other element gets an
        ''' empty list. The route's current model is read first so that each change carries the old
        ''' value. Only the first change added is marked as modifying the element.
        ''' </summary>
        Public Function GetPropertyChanges(propGrid As XPropertyGrid, element As Element, propertyName As String, NewValue As Object) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Dim model As Model = Nothing
            If TypeOf element Is ConnectionPipe Then
                model = CType(element, ConnectionPipe).PipeRoute.Model
            Else
                Return changes
            End If

            Select Case propertyName.ToLowerInvariant
                    'Cat_General
                Case "ubound_modeltable"
                    If NewValue IsNot Nothing AndAlso CType(NewValue, ModelTable).Models.Count > 0 Then
                        Dim modelnam As String = "Model"
                        If TypeOf element Is ConnectionPipe Then modelnam = "PipeRoute.Model"
                        changes.Add(New UndoableChange(element, modelnam, CType(NewValue, ModelTable).Models(0), model))
                        changes(0).ElementModified = element
                    End If

                ' Only a PipingSystem value counts. Its PipeModel becomes the route model, even
                ' when that model is Nothing.
                Case "ubound_pipingsystem"
                    Dim m As PipeModel
                    If NewValue IsNot Nothing AndAlso TypeOf NewValue Is PipingSystem Then
                        m = CType(NewValue, PipingSystem).PipeModel
                        changes.Add(New UndoableChange(element, "PipeRoute.Model", m, model))
                        changes(0).ElementModified = element
                    End If
                Case "ubound_model"
                    Dim modelname = "Model"
                    If TypeOf element Is ConnectionPipe Then modelname = "PipeRoute.Model"
                    changes.Add(New UndoableChange(element, modelname, NewValue, model))
                ' Elevation edits need the elevate handler; in any other mode the edit yields no
                ' changes.
                Case "unbound_elevation"
                    If TypeOf handler Is ElevatePipeHandler Then
                        Dim c = CType(handler, ElevatePipeHandler).ElevatePipe(CType(element, ConnectionPipe), CDbl(NewValue))
                        changes.AddRange(c)
                    End If
            End Select

            Return changes
        End Function

        ''' <summary>
        ''' Syncs the grid with the element's current state. Edit flags follow the sizing mode or G
        ''' mode. A model change recalculates the route before the grid refreshes. A new table or
        ''' piping system refills the model combobox from the route model as it stands when this
        ''' runs.
        ''' </summary>
        Public Shared Sub PropertyGrid_ChangedData(propGrid As XPropertyGrid, cmd As Undo.Command, propertyItem As PropData, element As Element)
            Dim model As Model = Nothing
            Dim Mcatalogue As String = ""
            If TypeOf element Is ConnectionPipe Then
                model = CType(element, ConnectionPipe).PipeRoute.Model
                Mcatalogue = CType(element, ConnectionPipe).PipeRoute.ModelCatalogue
            End If

            Select Case propertyItem.FullPath.ToLowerInvariant
                    'Cat_PipeRouteHydraulics
                Case "piperoute.gmodemanually"
                    propGrid.Properties("PipeRoute.G").AllowEdit = CType(element, ConnectionPipe).PipeRoute.GModeManually

                    'Cat_Accessories
                Case "inletaccessories.detailsizing"
                    ' The active accessory in the list decides whether its Model sub-property can
                    ' be edited: only with user sizing.
                    Dim acc = CType(propGrid.GetListPropertyActiveIndexObject("InletAccessories"), PipeAccessory)
                    propGrid.Properties("InletAccessories.Model").AllowEdit = (acc.DetailSizing = Sizing.ByUser)
                Case "outletaccessories.detailsizing"
                    Dim acc = CType(propGrid.GetListPropertyActiveIndexObject("OutletAccessories"), PipeAccessory)
                    propGrid.Properties("OutletAccessories.Model").AllowEdit = (acc.DetailSizing = Sizing.ByUser)

                    'Cat_Accessory
                Case "fittingsizing"
                    Dim fit As PipeFitting = CType(element, PipeFitting)
                    propGrid.Properties("AccessoryModel").AllowEdit = (fit.FittingSizing = Sizing.ByUser)

                    'Cat_PipeRoute
                Case "piperoute.modelsizing"
                    With propGrid.Properties("PipeRoute.Model")
                        .AllowEdit = CType(element, ConnectionPipe).PipeRoute.ModelSizing = Sizing.ByUser
                    End With
                    propGrid.UpdateProperties(False)
                Case "ubound_model", "piperoute.model"
                    Dim p As ConnectionPipe = CType(element, ConnectionPipe)
                    p.PipeRoute.Calculate()
                    propGrid.UpdateProperties(False)

                Case "ubound_modeltable", "modelselection"
                    'update combobox items with each table's models
                    With propGrid.Properties("PipeRoute.Model")
                        .ComboBoxItems.Clear()
                        If model IsNot Nothing Then
                            For Each mod1 As Model In model.Table.Models
                                .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                            Next
                            .UnboundValue = model
                        End If
                    End With
                    propGrid.UpdateProperties(False)
                    propGrid.UpdateComboItems("PipeRoute.Model")

                Case "ubound_pipingsystem"
                    With propGrid.Properties("PipeRoute.Model")
                        .ComboBoxItems.Clear()
                        If model IsNot Nothing Then
                            For Each mod1 As Model In model.Table.Models
                                .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                            Next
                            .UnboundValue = model
                        End If
                    End With
                    propGrid.UpdateProperties(False)
                    propGrid.UpdateComboItems("PipeRoute.Model")

            End Select
        End Sub
        ''' <summary>
        ''' Picking a vertex marks it as the pipe's active vertex. Picking an accessory refills the
        ''' Model sub-property from that accessory's table, allows edits only with user sizing, then
        ''' refreshes whichever list, inlet or outlet, holds the accessory.
        ''' </summary>
        Public Shared Sub PropertyGridListIndexChanged(pipe As ConnectionPipe, propGrid As XPropertyGrid, listprodata As PropData, ActiveObject As Object, ActiveIndex As Integer)
            Select Case True
                Case TypeOf ActiveObject Is Vertex
                    pipe.ActiveVertex = ActiveIndex
                Case TypeOf ActiveObject Is PipeAccessory
                    Dim acc = CType(ActiveObject, PipeAccessory)
                    With listprodata.SubProperty("Model")
                        .ComboBoxItems.Clear()
                        For Each m As Model In acc.Table.Models
                            .ComboBoxItems.Add(New XComboItem(m.ToString, m))
                        Next
                        .AllowEdit = acc.DetailSizing = Sizing.ByUser
                    End With

                    If pipe.InletAccessories.Contains(acc) Then
                        propGrid.UpdateComboItems("InletAccessories.Model")
                    Else
                        propGrid.UpdateComboItems("OutletAccessories.Model")
                    End If
                    propGrid.UpdateProperties(False)
            End Select
        End Sub
        ''' <summary>
        ''' Handles property-grid buttons for a pipe. Only the table, piping-system and accessories
        ''' buttons can return changes. The fittings and valve buttons open their own dialogs and
        ''' add nothing to the returned list.
        ''' </summary>
        Public Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, pipe As ConnectionPipe, project As IProjectWithPiping) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)

            Select Case propertyPath.ToLowerInvariant
                    'Cat_PartNo
                Case "modelurl"
                    Dim url As String = CStr(PropertiesUtil.GetPropertyValue("ModelURL", pipe.PipeRoute.Model, False))
                    ' Any exception from starting the process is caught and dropped, so a missing
                    ' value or no program to open it leaves the grid as it was, with nothing to
                    ' undo.
                    Try
                        Process.Start(url)
                    Catch ex As Exception

                    End Try
                Case "modelgsearch"
                    Dim s As String = CStr(PropertiesUtil.GetPropertyValue("ModelGSearch", pipe.PipeRoute.Model, False))
                    Try
                        ' The model's ModelGSearch value is appended to a web search query and
                        ' opened with the system's default handler.
                        Process.Start("http://www.google.com/search?q=" & s)
                    Catch ex As Exception
                    End Try
                Case "ubound_modeltable"
                    Dim modelTable As PipeModel = SelectPipeModel(pipe)
                    If modelTable IsNot Nothing Then
                        changes.AddRange(GetModelTableChanges_NEW(pipe, modelTable))
                        ' The grid captions and model list are updated only when the change set is
                        ' not empty. A cancelled dialog or a declined piping-system choice leaves
                        ' the grid as it was.
                        If changes.Count > 0 Then
                            pg.Properties("UBOUND_ModelTable").UnboundValue = modelTable.Table.Name
                            With pg.Properties("PipeRoute.Model")
                                .ComboBoxItems.Clear()
                                For Each mod1 As Model In modelTable.Table.Models
                                    .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                                Next
                            End With
                            pg.UpdateComboItems("PipeRoute.Model")
                        End If

                    End If

                Case "ubound_pipingsystem"
                    Dim pipingSystem As PipingSystem = ConnectionPipeEditor.SelectPipeSystem(pipe)
                    If pipingSystem IsNot Nothing AndAlso pipingSystem.PipeModel IsNot Nothing Then
                        changes.AddRange(ConnectionPipeEditor.GetPipingSystemChanges(pipe, pipingSystem))
                        If changes.Count > 0 Then
                            pg.Properties("UBOUND_PipingSystem").UnboundValue = pipingSystem.Name
                            pg.Properties("UBOUND_ModelTable").UnboundValue = pipingSystem.PipeModel.Table.Name
                            With pg.Properties("PipeRoute.Model")
                                .ComboBoxItems.Clear()
                                For Each mod1 As Model In pipingSystem.PipeModel.Table.Models
                                    .ComboBoxItems.Add(New XComboItem(mod1.Name, mod1))
                                Next
                            End With
                            pg.UpdateComboItems("PipeRoute.Model")
                        End If
                    End If


                    'Cat_Accessories
                Case "unbound_frmselectpipeaccessories"
                    Dim tmpUndo = PipeAccessoriesEditor.EditPipeAccessories(pipe, Nothing)
                    If tmpUndo IsNot Nothing Then changes.AddRange(tmpUndo.Changes)

                    'Cat_PD_BeforeBalancing
                Case "ubound_fittings_zeta"
                    PipeRouteEditor.ShowPipeRouteFittingsList(pipe.PipeRoute)
                    'Cat_PD_BeforeBalancing
                Case "piperoute.extra_kv"
                    PipeRouteEditor.ShowPipeRouteValveList(pipe.PipeRoute, project)

            End Select


            Return changes
        End Function

        ''' <summary>
        ''' The picker offers one-way pipe fittings and automatic air vents. The chosen model is
        ''' mapped to the project's equal model, and the table and model are then changed together.
        ''' If no equal model exists, there is no change. The form is disposed whatever the result.
        ''' </summary>
        Public Shared Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, fitting As PipeFitting) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Select Case propertyPath.ToLowerInvariant
                Case "accessorytable"
                    Dim theform As New frmSelectAccessory(fitting.Project.Units, False, Nothing)
                    theform.AcceptableFunctions.AddRange({PrimaryFunction.PipeFittings, PrimaryFunction.AutomaticAirVentValve})
                    theform.AcceptableNoOfWays.Add(NoOfWaysAndShape.ONE_WAY)

                    If theform.ShowDialog = DialogResult.OK Then
                        Dim project As IProjectWithPiping = fitting.Project
                        Dim newfm As PipeAccessoryModel = project.GetSameAccessoryModel(theform.SelectedAccessoryModel)
                        If newfm IsNot Nothing Then
                            changes.Add(New UndoableChange(fitting, "AccessoryTable", newfm.PipeAccessoryTable, fitting.AccessoryTable))
                            changes.Add(New UndoableChange(fitting, "AccessoryModel", newfm, fitting.AccessoryModel))
                            changes(changes.Count - 1).ElementModified = fitting
                        End If
                    End If
                    theform.Dispose()
            End Select
            Return changes
        End Function
        ''' <summary>
        ''' Picking the table the route already uses changes nothing. For a rigid table and a Yes
        ''' answer, every rigid route of the hydronic tree under the same root gets the new model
        ''' and is flagged for resketch at once, outside the change list. Otherwise only this pipe's
        ''' route gets the new table and model.
        ''' </summary>
        Private Shared Function GetModelTableChanges(pipe As ConnectionPipe, model As PipeModel) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)

            If model.PipeTable Is pipe.PipeRoute.ModelTable Then Return changes
            If model.PipeTable.Type = PipeTable.TubeType.Rigid AndAlso
                MsgBox(ToolStrings("Msg_ApplyChangesToAllCircuitBranches"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then

                Dim rootElement As Element = pipe.Project.HydronicTree.FindRootElement(pipe.PipeRoute)
                If rootElement Is Nothing Then Return changes

                Dim arr As ExtendedList(Of PipeRoute) = pipe.Project.HydronicTree.GetAllPipeRoutesInTree(rootElement)
                For Each PR As PipeRoute In arr
                    If PR.Model.PipeTable.Type = PipeTable.TubeType.Rigid Then
                        changes.Add(New UndoableChange(PR, "Model", model, PR.Model))
                        PR.NeedsResketch = True
                    End If
                Next
            Else
                changes.Add(New UndoableChange(pipe, "PipeRoute.ModelTable", model.Table, pipe.PipeRoute.ModelTable))
                changes.Add(New UndoableChange(pipe, "PipeRoute.Model", model, pipe.PipeRoute.Model))
                changes(changes.Count - 1).ElementModified = pipe
            End If

            Return changes
        End Function
        ''' <summary>
        ''' Dispatches on the chosen model's tube type; drainage and any other type yield no
        ''' changes.
        ''' </summary>
        Private Shared Function GetModelTableChanges_NEW(pipe As ConnectionPipe, model As PipeModel) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)

            Select Case model.PipeTable.Type
                Case PipeTable.TubeType.Rigid
                    'Αλλαγή στοιχειου με σωληνα
                    changes.AddRange(GetRigidPipeModelTableChanges(pipe, model))

                Case PipeTable.TubeType.Flexible
                    changes.AddRange(GetFlexiblePipeModelTableChanges(pipe, model))
            End Select


            Return changes
        End Function

        ''' <summary>
        ''' Finds the piping systems compatible with the model. One system is used directly. Several
        ''' are offered for selection, and cancel or an empty selection returns no changes. With
        ''' none, PS stays Nothing. The user then chooses between applying the change to the whole
        ''' hydronic tree or to this pipe only.
        ''' </summary>
        Private Shared Function GetRigidPipeModelTableChanges(pipe As ConnectionPipe, model As PipeModel) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)

            Dim pipingsystems As List(Of PipingSystem) = pipe.Project.PipeSettings.CompatiblePipingSystems(model)
            Dim PS As PipingSystem = Nothing
            If pipingsystems.Count = 1 Then
                PS = pipingsystems(0)
            ElseIf pipingsystems.Count > 1 Then
                Dim cmb As New List(Of ComboBoxIDItem)
                For Each pss As PipingSystem In pipingsystems
                    cmb.Add(New ComboBoxIDItem(pss.Name, pss.guid.ToString, pss))
                Next
                Dim sf As New frmSelectFromList(ToolStrings("Msg_SelectPipeSystem"), cmb, False, "")
                sf.StartPosition = FormStartPosition.CenterScreen
                If sf.ShowDialog = DialogResult.Cancel Or sf.SelectedComboItems.Length = 0 Then Return changes
                PS = CType(sf.SelectedComboItems(0).Tag, PipingSystem)
            End If

            If MsgBox(ToolStrings("Msg_ApplyChangesToAllCircuitBranches"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, Nothing) = MsgBoxResult.Yes Then
                Dim rootElement As Element = pipe.Project.HydronicTree.FindRootElement(pipe.PipeRoute)
                If rootElement Is Nothing Then Return changes

                Dim arr As ExtendedList(Of PipeRoute) = pipe.Project.HydronicTree.GetAllPipeRoutesInTree(rootElement)
                ' Tree-wide, every route with a rigid model gets the piping system and table, and
                ' the model itself only where sizing is by user. NeedsResketch is set directly,
                ' not through the change list. For example, three rigid routes with one sized by
                ' user give 3 + 3 + 1 = 7 changes.
                For Each PR As PipeRoute In arr
                    If PR.Model IsNot Nothing AndAlso PR.Model.PipeTable.Type = PipeTable.TubeType.Rigid Then
                        changes.Add(New UndoableChange(PR, "PipingSystem", PS, PR.PipingSystem))
                        changes.Add(New UndoableChange(PR, "ModelTable", model.PipeTable, PR.ModelTable))
                        If PR.ModelSizing = Sizing.ByUser Then
                            changes.Add(New UndoableChange(PR, "Model", model, PR.Model))

                        End If
                        PR.NeedsResketch = True
                    End If
                Next
            Else
                ' This pipe only: two or three changes, with the last one marked as modifying the
                ' pipe.
                changes.Add(New UndoableChange(pipe, "PipeRoute.PipingSystem", PS, pipe.PipeRoute.PipingSystem))
                changes.Add(New UndoableChange(pipe, "PipeRoute.ModelTable", model.Table, pipe.PipeRoute.ModelTable))
                If pipe.PipeRoute.ModelSizing = Sizing.ByUser Then
                    changes.Add(New UndoableChange(pipe, "PipeRoute.Model", model, pipe.PipeRoute.Model))

                End If
                changes(changes.Count - 1).ElementModified = pipe
            End If

            Return changes
        End Function

        ''' <summary>
        ''' Flexible tables need no piping-system choice. The table always changes, the model
        ''' changes only with user sizing, and the last change marks the pipe as modified.
        ''' </summary>
        Private Shared Function GetFlexiblePipeModelTableChanges(pipe As ConnectionPipe, model As PipeModel) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)


            changes.Add(New UndoableChange(pipe, "PipeRoute.ModelTable", model.Table, pipe.PipeRoute.ModelTable))
            If pipe.PipeRoute.ModelSizing = Sizing.ByUser Then
                changes.Add(New UndoableChange(pipe, "PipeRoute.Model", model, pipe.PipeRoute.Model))

            End If
            changes(changes.Count - 1).ElementModified = pipe

            Return changes
        End Function

        ''' <summary>
        ''' Without a current point the cursor returns to default and nothing is drawn; otherwise
        ''' the handler draws the preview. The cast relies on GetCurrentPoint producing
        ''' ConnectionPoint instances.
        ''' </summary>
        Protected Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of vdFigure)
            Dim etd As New List(Of vdFigure)
            If pt Is Nothing Then
                SetCursor(CursorType.Default)
                Return etd
            Else
                SetCursor(CursorType.CloseEnough)
                etd.AddRange(handler.GetActionDrawFigures(CType(pt, ConnectionPoint)))
            End If
            Return etd
        End Function

        ''' <summary>
        ''' Default hook for subclasses: the base tool names no piping system for a point.
        ''' </summary>
        Public Overridable Function GetPipingSystemName(pt As aPoint) As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Default hook: the base tool never reverses a run's direction.
        ''' </summary>
        Public Overridable Function ReverseDirection(PLines As List(Of List(Of ConnectionPoint))) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The base handles the click first. A click that only closed the context menu, a cancelled
        ''' click, or a click with no usable point (for example before a handler exists) is not
        ''' passed to the handler.
        ''' </summary>
        Public Overrides Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
            MyBase.MouseUp(e, cancel)

            If ClickedToCloseContextMenu Then Exit Sub
            If cancel Then Exit Sub
            Dim CurrPoint As ConnectionPoint = CType(GetCurrentPoint(), ConnectionPoint)
            If CurrPoint Is Nothing Then Exit Sub
            handler.MouseUp(CurrPoint)
        End Sub
        ''' <summary>
        ''' Default hook for handlers: the base tool knows no domain-specific elements, so it
        ''' reports that none handled the click.
        ''' </summary>
        Public Overridable Function LoopPipeMouseUpOnDomainSpecificElement(point As ConnectionPoint) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' The raw point is copied into a ConnectionPoint at the ribbon elevation, and an unsnapped
        ''' copy is kept before the handler moves it. A point the handler snapped to an element is
        ''' returned as it is; ortho, ruler snapping and extra snaps apply only to free points. When
        ''' both are on, ortho takes precedence over ruler snapping.
        ''' </summary>
        Public Overrides Function GetCurrentPoint() As aPoint
            Dim noSnapPoint As aPoint = MyBase.GetCurrentPoint()
            If noSnapPoint Is Nothing Then Return Nothing
            If Not HandlerInitialized Then Return Nothing
            Dim currPoint As New ConnectionPoint(noSnapPoint)

            currPoint.Z = CurrentElevation
            currPoint.Tag = ""
            currPoint.UnsnappedPoint = New Point(currPoint.X, currPoint.Y, currPoint.Z, -1, -1)
            handler.TestForSnaps(currPoint)
            If TypeOf currPoint Is ConnectionPoint AndAlso currPoint.TopMostElement IsNot Nothing Then Return currPoint

            If Building.SnapSettings.Ortho Then
                If Points.Any Then currPoint.OrthoWith(Points.Last)
            ElseIf Building.SnapSettings.SnapToRulers Then
                If Points.Any Then
                    If Points.Last IsNot Nothing Then
                        ' The ruler tolerance is 15 pixels expressed in drawing units, so a pixel
                        ' size of 0.01 gives 0.15.
                        currPoint.SnapToOrthoAxis(Points.Last, document.ActiveLayOut.PixelSize * 15)
                    End If
                End If
            End If

            currPoint.AdditionalFigures.AddRange(ApplyExtraSnaps(currPoint))

            Return currPoint
        End Function

        Private ReadOnly Property HandlerInitialized As Boolean
            Get
                Return (handler IsNot Nothing)
            End Get
        End Property
        ''' <summary>
        ''' Default hook: the base tool snaps to no domain-specific elements.
        ''' </summary>
        Public Overridable Function TestForDomainSpecificElementsSnap(firstPoint As ConnectionPoint, currentPoint As ConnectionPoint, offset As Double) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Undo and redo go through Reset so the pipe lists and anchors match the restored drawing.
        ''' Commands starting with "userEL_" come from the user-elevation popup. A tagged button
        ''' sets the elevation; the untagged edit button opens the editor and, on OK, rebuilds the
        ''' popup with the same key scheme. Other commands go to the base.
        ''' </summary>
        Public Overrides Sub Action(ByVal cmd As String, ByVal arg As Object)
            Select Case cmd.ToLowerInvariant
                Case "tagsettings"
                Case "afterundo", "afterredo"
                    Reset()
                Case "cmnuexit"
                    DeactivateTool()
                Case "cmnufinish"
                    Finish()
                Case Else
                    If cmd.ToLowerInvariant.StartsWith("userel_") Then
                        Dim pop = CType(Toolset.GetTool("PipeUserElevations"), PopupMenu)
                        If pop.Tool(cmd).Tag Is Nothing Then
                            If EditUserElevations(Building.UserElevations) = DialogResult.OK Then
                                pop.Tools.Clear()
                                For Each element As UserElevation In Building.UserElevations
                                    Dim b As New Button("userEL_" & element.Name, element.ToString)
                                    b.BackColor = element.Color
                                    b.Tag = element
                                    pop.Tools.Add(b)
                                Next
                                pop.Tools.Add(New Button("userEL_EditList", Strings("Tool_EditList")))
                                RaiseUpdateVisualisedToolset(pop, True)
                            End If
                        Else
                            CurrentElevation = CType(pop.Tool(cmd).Tag, UserElevation).Elevation
                        End If
                    Else
                        MyBase.Action(cmd, arg)
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Edits the list in place in a dialog. On Cancel every edit made in the dialog is undone,
        ''' so the list is back to its previous content. The result is returned so that Action
        ''' rebuilds the popup only on OK.
        ''' </summary>
        Public Shared Function EditUserElevations(userElevations As IList(Of UserElevation)) As DialogResult
            Dim lang As Dictionary(Of String, String) = ResourceFiles.LoadLocalizedObjectInfo("UserElevation", Application.Current.Language)
            Dim uesg As New pnlGridEditor(DirectCast(userElevations, IList), {"Name", "Elevation", "Color"}, {}, WindowsForms.Infragistics.Grids.GridMode.Dialog, lang)
            Dim ffrc As New frmGenericDialog("User Elevations", "Architectural\user_elevations_16.png", uesg, Application.Current.Language)
            ffrc.Size = New Size(300, 250)
            Dim dpiar As DialogResult = ffrc.ShowDialog
            If dpiar = DialogResult.Cancel Then uesg.undoController.UndoAll()
            Return dpiar
        End Function

        ''' <summary>
        ''' Reacts to ribbon changes after the base has handled them. A new piping system or pipe
        ''' type resets the drawing, and a pipe-type change also rebuilds the handler before the
        ''' reset. For elevation mode and riser direction, the new value is stored first, then the
        ''' ribbon is synced and the state reset.
        ''' </summary>
        Public Overrides Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
            MyBase.UpdateMyToolset(toolkey, e)
            Select Case toolkey.ToLowerInvariant
                Case "pipingsystem"
                    Dim ps = CType(CType(Toolset.GetTool("PipingSystem"), Combobox).Value, PipingSystem)
                    PipingSystem = ps
                    Reset()
                Case "pipetypeloop"
                    _PipeType = PipeTypes.LoopPipe
                    handler = GetHandler(_PipeType, _Mode)
                    UpdatePipeTypeTools(True)
                    Reset()
                Case "pipetypebranch"
                    _PipeType = PipeTypes.BranchPipe
                    handler = GetHandler(_PipeType, _Mode)
                    UpdatePipeTypeTools(True)
                    Reset()

                Case "pipesnapwall"
                    UpdatePipeTools(True)

                Case "pipeautoelevation", "pipemanualelevation"
                    UpdatePipeTools(True)
                    Reset()
                Case "pipeelevationmanual"
                    _elevationType = PipeElevationType.Manual
                    UpdatePipeTools(False)
                    UpdateElevationTools(True)
                    Reset()
                Case "pipeelevationauto"
                    _elevationType = PipeElevationType.Auto
                    UpdatePipeTools(False)
                    UpdateElevationTools(True)
                    Reset()

                Case "riserdirectionhotup"
                    _RiserDirection = RiserDirections.HotUpCoolDown
                    UpdatePipeTools(True)
                    Reset()
                Case "riserdirectionhotdown"
                    _RiserDirection = RiserDirections.HotDownCoolUp
                    UpdatePipeTools(True)
                    Reset()

            End Select
        End Sub

        ''' <summary>
        ''' Ticks only the option that matches the current pipe type and copies its icons, tooltip
        ''' and caption onto the popup. Loop and branch are the only pipe types with an option here.
        ''' </summary>
        Private Sub UpdatePipeTypeTools(lRaiseEvent As Boolean)
            Dim toolname = ""
            Select Case _PipeType
                Case PipeTypes.LoopPipe
                    toolname = "PipeTypeLoop"
                Case PipeTypes.BranchPipe
                    toolname = "PipeTypeBranch"
            End Select

            'Set Values to popup menu
            Dim popup = CType(Toolset.GetTool("SinglePipeType"), PopupMenu)

            'uncheck all choices
            For Each tool As Tool In popup.Tools
                Dim ob = CType(tool, OptionButton)
                ob.Checked = ob.Key.ToLowerInvariant = toolname.ToLowerInvariant
            Next

            'set icon, captions etc
            Dim bto As Tool = Toolset.GetTool(toolname)
            popup.IconLarge = bto.IconLarge
            popup.IconSmall = bto.IconSmall
            popup.Tooltip = bto.Tooltip
            popup.Caption = bto.Caption

            If lRaiseEvent Then RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipe"))
        End Sub
        ''' <summary>
        ''' Syncs the controls with the tool's state. Elevation controls show only in manual mode,
        ''' and the wall distance follows wall snapping. The piping-system list is refilled from
        ''' every project system, with the current one selected. The riser-direction popup takes the
        ''' chosen option's look.
        ''' </summary>
        Protected Overridable Sub UpdatePipeTools(lRaiseEvent As Boolean)

            Toolset.GetTool("PipeElevation").Visible = ElevationType = PipeElevationType.Manual
            Toolset.GetTool("PipeUserElevations").Visible = ElevationType = PipeElevationType.Manual
            Toolset.GetTool("PipeWallDistance").Enabled = CType(Toolset.GetTool("PipeSnapWall"), StateButton).Checked

            Dim PPipes = CType(Toolset.GetTool("PipingSystem"), Combobox)
            PPipes.Items.Clear()
            Dim ps = PipingSystem
            For Each v As PipingSystem In Project.PipeSettings.PipingSystems
                PPipes.Items.Add(New ComboboxItem(v, v.Name))
                If ps Is v Then PPipes.Value = v
            Next

            Dim rybtn As OptionButton = Nothing
            If RiserDirection = RiserDirections.HotDownCoolUp Then
                rybtn = CType(Toolset.GetTool("RiserDirectionHotDown"), OptionButton)
            Else
                rybtn = CType(Toolset.GetTool("RiserDirectionHotUp"), OptionButton)
            End If
            If rybtn IsNot Nothing Then
                Dim popup = CType(Toolset.GetTool("RiserDirectionPop"), PopupMenu)

                popup.IconLarge = rybtn.IconLarge
                popup.IconSmall = rybtn.IconSmall
                popup.Tooltip = rybtn.Tooltip
                popup.Caption = rybtn.Caption
            End If

            If lRaiseEvent Then
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipe"))
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipeElevation"))
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipeTag"))
            End If
        End Sub
        ''' <summary>
        ''' Shows the current elevation mode on the elevation popup, in the same way
        ''' UpdatePipeTypeTools shows the pipe type.
        ''' </summary>
        Private Sub UpdateElevationTools(lRaiseEvent As Boolean)
            Dim rybtn As OptionButton = Nothing
            If ElevationType = PipeElevationType.Manual Then
                rybtn = CType(Toolset.GetTool("PipeElevationManual"), OptionButton)
            Else
                rybtn = CType(Toolset.GetTool("PipeElevationAuto"), OptionButton)
            End If

            If rybtn IsNot Nothing Then
                Dim popup = CType(Toolset.GetTool("PipeElevationPop"), PopupMenu)

                popup.IconLarge = rybtn.IconLarge
                popup.IconSmall = rybtn.IconSmall
                popup.Tooltip = rybtn.Tooltip
                popup.Caption = rybtn.Caption
                If lRaiseEvent Then RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipeElevation"))
            End If
        End Sub
        ''' <summary>
        ''' Default hook: the base tool gives no description for an element.
        ''' </summary>
        Public Overridable Function GetElementDescription(he As IPipeConnectableElement) As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Default hook: the base tool adds no domain-specific changes for a loop pipe and reports
        ''' that none were made.
        ''' </summary>
        Public Overridable Function DomainSpecificLoopPipeChanges(pipes As List(Of ConnectionPipe), changes As List(Of UndoableChange), ByRef pRoute As PipeRoute) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Default hook: the base tool leaves flow directions as they are.
        ''' </summary>
        Public Overridable Sub CheckAndReverseFlows(firstPoint As ConnectionPoint, lastPoint As ConnectionPoint, project As IProjectWithPiping, changes As List(Of UndoableChange))
        End Sub
        ''' <summary>
        ''' Exchanges two variables of any type through a temporary.
        ''' </summary>
        Private Shared Sub swap(Of T)(ByRef a As T, ByRef b As T)
            Dim temp As T = a
            a = b
            b = temp
        End Sub
        ''' <summary>
        ''' Default hook: the base tool lets any two points be connected.
        ''' </summary>
        Public Overridable Function PointsCanBeConnected(a As ConnectionPoint, b As ConnectionPoint) As Boolean
            Return True
        End Function

        ''' <summary>
        ''' For each fitting, looks up its accessory model and, when one is found, replaces it with
        ''' the project's equal model; fittings without a match keep their model. The property is
        ''' set directly, outside any undo record.
        ''' </summary>
        Public Shared Sub UpdateFittingsAccessory(Project As IProjectWithPiping, fittings As List(Of PipeFitting))
            For Each fitting As PipeFitting In fittings
                Dim pipeAccessoryTable = fitting.FindAccessoryModel()
                If pipeAccessoryTable IsNot Nothing Then fitting.AccessoryModel = Project.GetSameAccessoryModel(pipeAccessoryTable)
            Next
        End Sub

        ''' <summary>
        ''' Orientation values held in _DPipesOrient, which starts at Horizontal.
        ''' </summary>
        Public Enum DoublePipesOrientation
            Horizontal = 0
            Vertical = 1
        End Enum

        ''' <summary>
        ''' Values passed to Activate as args; when args is missing or not a Mode, the tool uses 0,
        ''' CreatePipe.
        ''' </summary>
        Public Enum Mode
            CreatePipe = 0
            SplitPipe = 1
            ElevatePipeSegment = 2
            ChamferAngle = 3
            CreateByPass = 4
        End Enum

        Public Enum PipeTypes
            LoopPipe = 0
            RiserColumn = 1
            BranchPipe = 2
            FlexibleAirDuct = 3
            ' Names the heating tools use for the same kinds: a heating pipe, a single supply or return
            ' pipe and a pipe joining two elements are drawn as loop pipes, an air duct as a flexible duct.
            Pipe = LoopPipe
            HeatingPipe = LoopPipe
            ConnectionPipe = LoopPipe
            SupplyPipe = LoopPipe
            ReturnPipe = LoopPipe
            AirDuct = FlexibleAirDuct
        End Enum

        ''' <summary>
        ''' The constructor starts hydraulics tools at HotUpCoolDown and every other domain at
        ''' HotDownCoolUp.
        ''' </summary>
        Public Enum RiserDirections
            HotUpCoolDown = 0
            HotDownCoolUp = 1
        End Enum

    End Class

End Namespace
