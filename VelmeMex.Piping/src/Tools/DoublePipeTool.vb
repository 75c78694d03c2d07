' Lets the user draw a pair of parallel pipes, a red one and a blue one, by clicking points on the
' plan, and turns them into undoable pipe elements. Each mouse position passes through
' GetCurrentPoint, which snaps it to unconnected double-pipe anchors, other rigid pipes,
' guidelines, angles, anchor axes or walls; accepted clicks collect in _Points. GetDoublePlines
' turns those points into two polylines, either offset sideways or stacked in Z. The live preview,
' the per-click validity check and the final commit in AddDoublePipe all use it. Settings such as
' spacing, elevation and wall snap are read from toolset controls on each use. Reset must run
' after the model changes so the cached rigid pipes and anchor points stay current.
Imports VelmeMex.Drawings.Sketches
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Undo
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Math
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VelmeMex.Drawings.Constants
Imports VectorDraw.Professional.Components
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Piping.Tools
Imports ComboboxItem = VelmeMex.WindowsForms.Toolsets.ComboboxItem
Imports Tooltip = VelmeMex.Architectural.UI.Tooltip
Imports Rectangle = VelmeMex.Geometry.Rectangle

Namespace Tools
    ''' <summary>
    ''' Abstract base: subclasses decide which anchors may pair (PointsCanBeConnected) and which
    ''' fluid each pipe carries. In every polyline pair built here, index 0 is the red pipe tied to
    ''' each anchor's RefPointA and index 1 is the blue pipe tied to RefPointB.
    ''' </summary>
    Public MustInherit Class DoublePipeTool
        Inherits PolylineAbstractTool
        Implements IRaisesGenericEvent

#Region "Declarations"
        Protected _Project As IProjectWithPiping
        Private _Tooltip As Tooltip
        ''' <summary>
        ''' Single-pipe tool this class delegates to for strings, the property grid, user elevation
        ''' editing and the pipe editors. Activate calls into it, so it must be non-null before the
        ''' tool is activated.
        ''' </summary>
        Protected pipeTool As PipeTool
        ''' <summary>
        ''' Snapshot of rigid pipes rebuilt by Reset. It is used as the set of snap targets and as
        ''' the source of riser-column points, so it goes stale if pipes change without a Reset.
        ''' </summary>
        Private _RigidPipes As New List(Of ConnectionPipe)
        ''' <summary>
        ''' Unconnected, paired double-pipe connection points of the active floor and of any shown
        ''' adjacent floor. They are rebuilt by Reset in create mode and are the first snap
        ''' candidates in TestPointForDoublePipe.
        ''' </summary>
        Protected _anchorPoints As New List(Of ConnectionPoint)

        ''' <summary>
        ''' Current sub-mode. Only CreatePipe collects points and loads anchors; the other modes
        ''' cancel the context menu and only change which ribbon tools are visible.
        ''' </summary>
        Private _Mode As Mode = Mode.CreatePipe
        Protected _DPipesOrient As DoublePipesOrientation = DoublePipesOrientation.Horizontal

        Private _LenUnit As Integer

        ''' <summary>
        ''' Walls of the active floor, loaded in Activate and consulted only by wall snapping in
        ''' TestPointForDoublePipe.
        ''' </summary>
        Private _Walls As New List(Of Wall)

        ''' <summary>
        ''' Scratch drawing document whose model entities are cleared before each offset computation
        ''' in GetDoubleHorizontalPlines.
        ''' </summary>
        Private _dc As New vdDocumentComponent()

#End Region
#Region "IRaisesGenericEvent Implementation"
        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent
#End Region

        Public Overrides ReadOnly Property Name As String
            Get
                Return "DoublePipeTool"
            End Get
        End Property

        ''' <summary>
        ''' Localized text lookup. Keys present in this tool's own table are merged with params; any
        ''' other key falls back to the pipe tool's strings, so both tables share one key space.
        ''' </summary>
        Default Protected ReadOnly Property Strings(ByVal key As String, ByVal ParamArray params() As String) As String
            Get
                If _Strings.ContainsKey(key) Then
                    Return Merge(_Strings.LocalizedString(key), params)
                Else
                    Return PipeTool.ToolStrings(key, params)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Delegates entirely to the pipe tool, so a selected double pipe gets the same toolset as
        ''' a single pipe.
        ''' </summary>
        Public Function SelectedElementToolset(ByVal Pipe As ConnectionPipe) As Toolset
            Return PipeTool.SelectedElementToolset(Pipe)
        End Function

#Region "Pipe System"
        Private _pipeSystem As PipingSystem
        ''' <summary>
        ''' Piping system applied to new pipes. It decides rigid versus flexible material, the tube
        ''' type checked when snapping onto other pipes, and the system passed to route creation.
        ''' </summary>
        Public Property PipingSystem() As PipingSystem
            Get
                Return _pipeSystem
            End Get
            Set(ByVal value As PipingSystem)
                _pipeSystem = value
            End Set
        End Property
        Private ReadOnly Property RigidPipe() As Boolean
            Get
                Return PipeMaterial = ConnectionPipe.PipeMaterials.Rigid
            End Get
        End Property
        Private ReadOnly Property FlexiblePipe() As Boolean
            Get
                Return PipeMaterial = ConnectionPipe.PipeMaterials.Flexible
            End Get
        End Property

        ''' <summary>
        ''' With no piping system, the material counts as flexible. Any tube type other than
        ''' Flexible, drainage included, is treated as rigid.
        ''' </summary>
        Private ReadOnly Property PipeMaterial() As ConnectionPipe.PipeMaterials
            Get
                If PipingSystem Is Nothing Then
                    Return ConnectionPipe.PipeMaterials.Flexible
                ElseIf PipingSystem.PipeType = PipeTable.TubeType.Flexible Then
                    Return ConnectionPipe.PipeMaterials.Flexible
                Else
                    Return ConnectionPipe.PipeMaterials.Rigid
                End If
            End Get
        End Property
#End Region
#Region "Auto Correct"
        ''' <summary>
        ''' Read from the toolset button on each call. When it is checked, GetDoublePlines
        ''' straightens the final approach legs through CorrectPlinesAngles.
        ''' </summary>
        Public ReadOnly Property AutoCorrectVectices() As Boolean
            Get
                Return CType(Toolset.GetTool("DoublePipeAutoCorrect"), StateButton).Checked
            End Get
        End Property
#End Region
#Region "Elevation"
        Private _elevationType As PipeElevationType = PipeElevationType.Manual
        ''' <summary>
        ''' Switched only by the manual/auto elevation options in UpdateMyToolset. In auto mode the
        ''' first anchor sets the elevation and SetConstantElevation flattens the run to it.
        ''' </summary>
        Public ReadOnly Property ElevationType() As PipeElevationType
            Get
                Return _elevationType
            End Get
        End Property
        ''' <summary>
        ''' The value lives only in the numeric control. The optional flag lets callers change it
        ''' without asking the ribbon to redraw. GetCurrentPoint reads it on every mouse move to
        ''' give the cursor point its Z.
        ''' </summary>
        Public Property CurrentElevation(Optional ByVal updateToolset As Boolean = True) As Double
            Get
                Return CType(Toolset.GetTool("DoublePipeElevation"), NumericUpDown).Value
            End Get
            Set(ByVal value As Double)
                CType(Toolset.GetTool("DoublePipeElevation"), NumericUpDown).Value = value
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeElevation"), False)
            End Set
        End Property
#End Region
#Region "Double Pipe Snap"
        ''' <summary>
        ''' Distance between the two pipes: each one is offset half of it from the clicked
        ''' centerline. A control value of 0 is returned as 0.04, so the pair never collapses onto
        ''' one line. UpdatePipesDistance overwrites it from the first anchor clicked.
        ''' </summary>
        Public Property PipesDistance(Optional ByVal updateToolset As Boolean = True) As Double
            Get
                Dim dist As Double = CType(Toolset.GetTool("DoublePipeDistance"), NumericUpDown).Value
                If dist = 0 Then dist = 0.04
                Return dist
            End Get
            Set(ByVal value As Double)
                CType(Toolset.GetTool("DoublePipeDistance"), NumericUpDown).Value = value
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeDistance"), False)
            End Set
        End Property
#End Region
#Region "Wall Snap"
        ''' <summary>
        ''' The setter enables the wall-distance control together with the button, so the distance
        ''' can be edited only while wall snapping is on.
        ''' </summary>
        Public Property WallSnap(Optional ByVal updateToolset As Boolean = True) As Boolean
            Get
                Return CType(Toolset.GetTool("DoublePipeSnapWall"), StateButton).Checked
            End Get
            Set(ByVal value As Boolean)
                CType(Toolset.GetTool("DoublePipeSnapWall"), StateButton).Checked = value
                Toolset.GetTool("DoublePipeWallDistance").Enabled = value
                If updateToolset Then
                    RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeSnapWall"), False)
                    RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeWallDistance"), False)
                End If
            End Set
        End Property
        ''' <summary>
        ''' Offset kept from a wall when wall snapping. The preview also shows it as the d=
        ''' dimension beside the wall trace.
        ''' </summary>
        Public Property WallDistance(Optional ByVal updateToolset As Boolean = True) As Double
            Get
                Return CType(Toolset.GetTool("DoublePipeWallDistance"), NumericUpDown).Value
            End Get
            Set(ByVal value As Double)
                CType(Toolset.GetTool("DoublePipeWallDistance"), NumericUpDown).Value = value
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeWallDistance"), False)
            End Set
        End Property
#End Region
        ''' <summary>
        ''' Length handed to GetFinalConnectionVector for the straight leg leaving each connection
        ''' port before the pipes turn toward their run.
        ''' </summary>
        Public Property PipeConDistance(Optional ByVal updateToolset As Boolean = True) As Double
            Get
                Return CType(Toolset.GetTool("DoublePipeConDistance"), NumericUpDown).Value
            End Get
            Set(ByVal value As Double)
                CType(Toolset.GetTool("DoublePipeConDistance"), NumericUpDown).Value = value
                If updateToolset Then RaiseUpdateVisualisedToolset(Toolset.GetTool("DoublePipeConDistance"), False)
            End Set
        End Property

        ''' <summary>
        ''' In vertical mode this flips the sign of the spacing, so the red pipe sits below the blue
        ''' one instead of above. The same sign flip is passed when asking existing pipes for
        ''' connection points.
        ''' </summary>
        Public Property InvertZOrder As Boolean = False


#Region "Constructor/Destructors"
        ''' <summary>
        ''' InitializeToolset runs before PipingSystem is assigned. While the ribbon is built no
        ''' system is current, so the piping combobox falls back to its first non-drainage entry
        ''' until Activate repopulates it through UpdatePipeTools. The default rigid system is then
        ''' assigned to the tool itself.
        ''' </summary>
        Public Sub New(ByVal vd As VectorDraw.Professional.Control.VectorDrawBaseControl, ByVal project As IProjectWithPiping, ByVal statusLabel As System.Windows.Forms.Label, ByVal tooltip As Tooltip)
            MyBase.New(vd, project.Building, statusLabel, False, True)

            _LenUnit = Building.LengthUnit

            _Project = project
            _Tooltip = tooltip

            InitializeToolset()

            Me.PipingSystem = _Project.PipeSettings.DefaultRigidPipingSystem

            ' Relabels the inherited Finish menu entry, which for this tool ends a rigid run
            ' without needing an element at its end.
            _ContextMenu.Items("cmnuFinish").Text = Applications.SimpleLocalization.L("Finish with tap", "Ολοκλήρωση με τάπα (τάπωσε)")
        End Sub
#End Region
#Region "Override Methods"
        ''' <summary>
        ''' An argument whose type is the Mode enum selects the starting mode; anything else,
        ''' including Nothing, starts in create mode. Reset runs before the pipe tool is activated
        ''' and before walls are loaded. The toolset is then synced without raising update events,
        ''' and _lChangeByCode brackets all of these programmatic changes.
        ''' </summary>
        Public Overrides Sub Activate(Optional ByVal args As Object = Nothing)
            If (Not args Is Nothing) AndAlso args.GetType Is GetType(Mode) Then
                _Mode = CType(CInt(args), Mode)
            Else
                ' default
                _Mode = Mode.CreatePipe
            End If

            _lChangeByCode = True

            Reset()

            pipeTool.Activate(args)
            _Walls = _Project.Building.GetWalls(_Project.Building.ActiveFloor)

            UpdatePipeTools(False)
            UpdatePipeOrientTools(False)

            _lChangeByCode = False
        End Sub
#End Region
#Region "Anchor Points"
        ''' <summary>
        ''' Exposes the anchor list typed as aPoint, which IEnumerable covariance allows without
        ''' copying it into a new list.
        ''' </summary>
        Public ReadOnly Property AnchorPoints() As IEnumerable(Of aPoint)
            Get
                Return _anchorPoints
            End Get
        End Property
        ''' <summary>
        ''' Active-floor anchors keep their own Z. Anchors from shown floors above and below are
        ''' shifted into the active floor's height frame by AdjustZ before the two lists are joined.
        ''' </summary>
        Private Sub InitializeAnchorPoints()
            _anchorPoints = GetUnconnectedDoublePipeConnectionPointsOfActiveFloor().Concat(
                                GetUnconnectedDoublePipeConnectionPointsOfBelowAndAboveFloor()).ToList
        End Sub

        Private Function GetActiveFloorPipeConnectableElements() As IEnumerable(Of IPipeConnectableElement)
            Return (From item As Element In Building.Elements
                    Where item.Floor Is Building.ActiveFloor).OfType(Of IPipeConnectableElement).ToList
        End Function
        ''' <summary>
        ''' A point qualifies only if it is unconnected, belongs to a paired port and is flagged as
        ''' a double-pipe point, so single-pipe ports never become anchors.
        ''' </summary>
        Private Function GetUnconnectedDoublePipeConnectionPoints(ByVal elements As IEnumerable(Of IPipeConnectableElement)) As IEnumerable(Of ConnectionPoint)
            Return elements.SelectMany(Function(e As IPipeConnectableElement) e.GetConnectionPoints(ConnectionPoint.Status.Unconnected, ConnectionPoint.Pairing.Paired).
                                           Where(Function(p As ConnectionPoint) p.IsDoublePipePoint))
        End Function
        Private Function GetUnconnectedDoublePipeConnectionPointsOfActiveFloor() As IEnumerable(Of ConnectionPoint)
            Return GetUnconnectedDoublePipeConnectionPoints(GetActiveFloorPipeConnectableElements())
        End Function

        Private Function GetFloorAboovePipeConnectableElements() As IEnumerable(Of IPipeConnectableElement)
            Return (From item As Element In Building.Elements
                    Where item.Floor Is Building.ActiveFloor.FloorAbove).OfType(Of IPipeConnectableElement).ToList
        End Function
        Private Function GetFloorBelowPipeConnectableElements() As IEnumerable(Of IPipeConnectableElement)
            Return (From item As Element In Building.Elements
                    Where item.Floor Is Building.ActiveFloor.FloorBelow).OfType(Of IPipeConnectableElement).ToList
        End Function
        ''' <summary>
        ''' Adjacent-floor points are materialised into a list first so that the Z shift is applied
        ''' once to the same objects that are returned.
        ''' </summary>
        Private Function GetUnconnectedDoublePipeConnectionPointsOfBelowAndAboveFloor() As IEnumerable(Of ConnectionPoint)
            Dim points = GetUnconnectedDoublePipeConnectionPoints(GetFloorBelowAndAbovePipeConnectableElements).ToList
            points.ForEach(Sub(p)
                                      AdjustZ(p)
                                  End Sub)
            Return points
        End Function
        ''' <summary>
        ''' Adjacent floors contribute only when the active floor is set to show them. With both
        ''' hidden the list is empty and only active-floor anchors remain.
        ''' </summary>
        Private Function GetFloorBelowAndAbovePipeConnectableElements() As IEnumerable(Of IPipeConnectableElement)
            Dim elems As New List(Of IPipeConnectableElement)
            If Building.ActiveFloor.ShowFloorBelow Then
                elems.AddRange(GetFloorBelowPipeConnectableElements)
            End If
            If Building.ActiveFloor.ShowFloorAbove Then
                elems.AddRange(GetFloorAboovePipeConnectableElements)
            End If
            Return elems
        End Function
        ''' <summary>
        ''' Shifts the point, both reference points and their connection vectors (when present) by
        ''' the same amount, so the pair geometry and its legs keep their relative positions.
        ''' </summary>
        Private Sub AdjustZ(ByVal point As ConnectionPoint)
            Dim Zoffset = GetZOffset(point)
            point.Z += Zoffset
            point.RefPointA.Z += Zoffset
            point.RefPointA.ConnectionVector?.AddZ(Zoffset)
            point.RefPointB.Z += Zoffset
            point.RefPointB.ConnectionVector?.AddZ(Zoffset)
        End Sub
        ''' <summary>
        ''' Example: with an active floor 3.0 high, an anchor at Z 0.4 on the floor above becomes
        ''' 3.4; with a floor below 2.8 high, an anchor at Z 2.5 there becomes -0.3. A point on any
        ''' other floor raises an exception, so only adjacent-floor points may be passed.
        ''' </summary>
        Private Function GetZOffset(ByVal point As ConnectionPoint) As Double
            If point.TopMostElement.Floor Is Building.ActiveFloor.FloorAbove Then
                Return Building.ActiveFloor.Height
            ElseIf point.TopMostElement.Floor Is Building.ActiveFloor.FloorBelow Then
                Return -Building.ActiveFloor.FloorBelow.Height
            Else
                Throw New Exception("This point should never be reached as the point's Z offset must only be requested if DOES NOT belong to the active floor")
            End If
        End Function
#End Region

        Protected Sub ResetDrawingProperties()
            _Points.Clear()
        End Sub

        ''' <summary>
        ''' Rebuilds cached state from the model. The rigid pipe list keeps elements whose type
        ''' derives from ConnectionPipe, not ConnectionPipe itself, with rigid material. In create
        ''' mode it also rebuilds the hydronic tree, which GetConnectablePipes relies on, and the
        ''' anchor list. It runs after undo/redo, after each commit and on most toolset changes.
        ''' </summary>
        Public Overrides Sub Reset()
            ResetDrawingProperties()

            _RigidPipes = _Project.Building.Elements.
                            Where(Function(e As Element) e.GetType.IsSubclassOf(GetType(ConnectionPipe))
                                    ).Cast(Of ConnectionPipe)().
                                    Where(Function(p As ConnectionPipe) p.Material = ConnectionPipe.PipeMaterials.Rigid).ToList

            If _Mode = Mode.CreatePipe Then
                _Project.HydronicTree.Construct(False)

                InitializeAnchorPoints()

                SetCursor(CursorType.TrimExtendPipe)
            End If
        End Sub

        ''' <summary>
        ''' Drops every clicked point and redraws, which removes the preview. The tool itself stays
        ''' active.
        ''' </summary>
        Protected Overrides Sub CancelCurrent()
            _Points.Clear()
            document.Redraw(True)
            _ContextMenu.Visible = False
        End Sub

        ''' <summary>
        ''' A rigid run may end in open space. A flexible run is refused here, because it can only
        ''' be completed by clicking an element, which MouseUp handles through its automatic commit.
        ''' </summary>
        Protected Overrides Sub Finish()
            If PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                AddDoublePipe()
            Else
                MessageBox.Show(Applications.SimpleLocalization.L("Flexible pipes can only be finished at an element", "Οι εύκαμπτοι σωλήνες μπορούν να ολοκληρωθούν μόνο καταλήγοντας σε ένα αντικείμενο"))
            End If
            _ContextMenu.Visible = False
        End Sub
        ''' <summary>
        ''' Leaves the tool entirely rather than just discarding the current run.
        ''' </summary>
        Protected Overrides Sub CancelAndExit()
            DeactivateTool()
            _ContextMenu.Visible = False
        End Sub
#Region "Toolset"
        ''' <summary>
        ''' Built only once; later activations reuse the same toolset. The user elevation popup is
        ''' rebuilt afterwards only through the edit-list action.
        ''' </summary>
        Protected Overrides Sub InitializeToolset()
            If MyToolset Is Nothing Then
                MyToolset = New Toolset("PipeTool")
                Dim tb As New RibbonTab("TabModel", "Model", "", True)
                MyToolset.Ribbon.Tabs.Add(tb)
                tb.Groups.Add(GetNewPipeGroup)
                tb.Groups.Add(GetElevationGroup)
            End If
        End Sub
        Private Function GetNewPipeGroup() As RibbonGroup
            Dim group As New RibbonGroup("GroupDoublePipe", Strings("GroupPipe"))
            ' Both orientation options share the PipeOrient button group. The popup's own icon and
            ' caption are copied from the chosen option by UpdatePipeOrientTools.
            Dim pb As New PopupMenu("DPipeOrientation", Strings("Tool_DPipeOrientHorizontal"),
                                Strings("Tooltip_DPipeOrientHorizontal"), "heating\pipes_orientation_horizontal_16.png",
                                "heating\pipes_orientation_horizontal_32.png", Tool.ToolSize.Large)
            pb.Tools.Add(New OptionButton("DPipeOrientHorizontal", Strings("Tool_DPipeOrientHorizontal"), Strings("Tooltip_DPipeOrientHorizontal"),
                                          "heating\pipes_orientation_horizontal_16.png", "heating\pipes_orientation_horizontal_32.png",
                                          "PipeOrient", Tool.ToolSize.Large, "", Nothing, False))
            pb.Tools.Add(New OptionButton("DPipeOrientVertical", Strings("Tool_DPipeOrientVertical"), Strings("Tooltip_DPipeOrientVertical"),
                                          "heating\pipes_orientation_vertical_16.png", "heating\pipes_orientation_vertical_32.png",
                                          "PipeOrient", Tool.ToolSize.Large, "", Nothing, False))
            group.AddTool(pb)

            Dim cbpipingSystem As New Combobox("DoublePipingSystem",
                                       Combobox.ComboboxStyle.DropDownList,
                                       170)
            Dim current = Me.PipingSystem

            ' Drainage systems are never offered. If none of the entries is the current system,
            ' the first entry is selected, which requires at least one non-drainage system to
            ' exist.
            For Each ps As PipingSystem In _Project.PipeSettings.PipingSystems
                If ps.PipeType = PipeTable.TubeType.Drainage Then Continue For
                cbpipingSystem.Items.Add(New ComboboxItem(ps, ps.Name, ""))
                If current Is ps Then cbpipingSystem.Value = ps
            Next
            If cbpipingSystem.Value Is Nothing Then
                cbpipingSystem.Value = cbpipingSystem.Items(0).Value
            End If
            group.AddTool(cbpipingSystem)

            Dim np As NumericUpDown
            Dim stateBtn As StateButton

            stateBtn = New StateButton("DoublePipeAutoCorrect", "", Strings("Tooltip_DoublePipeAutoCorrect"),
                                       "Heating\pipes_correct_16.png", "Heating\pipes_correct_32.png",
                                       Tool.ToolSize.Large, "DPipeGrp1", Nothing, True)
            group.AddTool(stateBtn)

            np = New NumericUpDown("DoublePipeDistance", "", New Decimal(0.04), New Decimal(0.01), New Decimal(999),
                                    0, 50, HorizontalAlignment.Right, Tool.ToolSize.Large,
                                    "DPipeGrp1", "heating\pipes_spacing_16.png")
            np.Tooltip = Strings("Tool_PipeDistance")
            group.AddTool(np)

            np = New NumericUpDown("DoublePipeConDistance", "", New Decimal(0.08), New Decimal(0.01), New Decimal(999),
                                    New Decimal(0.08), 50, HorizontalAlignment.Right, Tool.ToolSize.Large,
                                    "DPipeGrp1", "heating\pipes_con_off_16.png")
            np.Tooltip = Strings("Tool_PipeConDistance")
            group.AddTool(np)

            ' Wall snap and its distance share button group DPipeGrp2. The distance control's
            ' Enabled state is kept in step with the button by the WallSnap setter and by
            ' UpdatePipeTools.
            stateBtn = New StateButton("DoublePipeSnapWall", "", Strings("Tool_DoublePipeSnapWall"),
                                               "heating\pipes_wall_spacing_16.png", "heating\pipes_wall_spacing_16.png",
                                               Tool.ToolSize.Small, "DPipeGrp2", Nothing, False)
            group.AddTool(stateBtn)
            np = New NumericUpDown("DoublePipeWallDistance", "", New Decimal(0.04), New Decimal(0.01), New Decimal(999),
                                       0, 50, HorizontalAlignment.Right, Tool.ToolSize.Large,
                                       "DPipeGrp2", "")
            np.Tooltip = Strings("Tool_PipeWallDistance")
            group.AddTool(np)

            Return group
        End Function
        ''' <summary>
        ''' Holds the manual/auto elevation options, a popup of user elevations and the elevation
        ''' numeric control. The last two are visible only in manual mode, because in auto mode the
        ''' elevation comes from the first anchor clicked.
        ''' </summary>
        Private Function GetElevationGroup() As RibbonGroup
            Dim group As New RibbonGroup("GroupDPipeElevation", Applications.SimpleLocalization.L("Elevation, tag", "Υψόμετρο, ετικέτα"))

            Dim pb As New PopupMenu("DPipeElevation", Strings("Tool_DPipeElevationManual"),
                    Strings("Tool_DPipeElevationManual"), "heating\pipes_elevation_manual_16.png",
                    "heating\pipes_elevation_manual_32.png", Tool.ToolSize.Large)
            pb.Tools.Add(New OptionButton("DPipeElevationManual", Strings("Tool_DPipeElevationManual"), Strings("Tool_DPipeElevationManual"),
                                          "heating\pipes_elevation_manual_16.png", "heating\pipes_elevation_manual_32.png",
                                          "DPipeElev", Tool.ToolSize.Large, "", Nothing, False))
            pb.Tools.Add(New OptionButton("DPipeElevationAuto", Strings("Tool_DPipeElevationAuto"), Strings("Tool_DPipeElevationAuto"),
                                          "heating\pipes_elevation_auto_16.png", "heating\pipes_elevation_auto_32.png",
                                          "DPipeElev", Tool.ToolSize.Large, "", Nothing, False))
            group.AddTool(pb)

            Dim popup As New PopupMenu("DoublePipeUserElevations", "", "", "Architectural\user_elevations_16.png",
                "Architectural\user_elevations_16.png", Tool.ToolSize.Small)
            popup.ButtonGroup = "DPipeElvGrp1"
            ' Each user elevation becomes a button named userEL_DP plus its name, with the
            ' elevation object in Tag. Action recognises the userel_ prefix and reads the Tag; the
            ' untagged edit-list button opens the editor instead.
            For Each elev As UserElevation In Building.UserElevations
                Dim uelv As New Button("userEL_DP" & elev.Name, elev.ToString, "")
                uelv.BackColor = elev.Color
                uelv.Tag = elev
                popup.Tools.Add(uelv)
            Next
            popup.Tools.Add(New Button("userEL_DPEditList", Strings("Tool_EditList"), ""))
            popup.Visible = ManualElevation
            group.AddTool(popup)


            Dim np As NumericUpDown
            np = New NumericUpDown("DoublePipeElevation", "", 0, New Decimal(0.1), 100, -100, 50,
                                   HorizontalAlignment.Right, Tool.ToolSize.Large, "DPipeElvGrp1", "")
            np.Tooltip = Strings("Tool_Elevation")
            np.Visible = ManualElevation
            group.AddTool(np)

            Return group

        End Function
#End Region
#Region "PropertyGrid"
        Public ReadOnly Property ManualElevation As Boolean
            Get
                Return Me._elevationType = PipeElevationType.Manual
            End Get
        End Property
        ''' <summary>
        ''' Uses the pipe tool's property grid setup, so selected double pipes show the same
        ''' properties as single pipes.
        ''' </summary>
        Public Overrides Sub InitializePropertyGrid(ByVal proGrid As XPropertyGrid, Selection As List(Of Element))
            PipeTool.InitPropertyGrid(proGrid, Selection, Me._Project)
        End Sub
#End Region
        ''' <summary>
        ''' In create mode the preview is frozen to the clicked points before the base menu opens.
        ''' Finish is enabled only with at least two points and when the subclass allows a run to
        ''' end unattached. In the other modes the menu is cancelled outright.
        ''' </summary>
        Protected Overrides Sub ContextMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)

            If _Mode = Mode.CreatePipe Then
                DrawFiguresUpToBeforeOpeningTheContextMenu()

                MyBase.ContextMenu_Opening(sender, e)

                _ContextMenu.Items("cmnuFinish").Enabled = (_Points.Count >= 2 AndAlso CanLeavePipeHanging)
            Else
                e.Cancel = True
            End If
        End Sub
        ''' <summary>
        ''' Marks the previous preview figures as deleted and redraws the pair from the clicked
        ''' points alone, without the cursor point. GetActionDrawFigures returns nothing while the
        ''' menu is visible, so this frozen preview stays on screen.
        ''' </summary>
        Private Sub DrawFiguresUpToBeforeOpeningTheContextMenu()
            actionDrawFigures.ForEach(Sub(v)
                                          v.Deleted = True
                                      End Sub)

            actionDrawFigures = GetDoublePipeFigures(Nothing, PipesDistance)
            For Each v As vdFigure In actionDrawFigures
                document.ActionDrawFigure(v)
            Next
        End Sub
        Protected Overrides Sub InitializeContextMenu()
            MyBase.InitializeContextMenu()
        End Sub


#Region "Mouse/Action Draw Figures"
        ''' <summary>
        ''' Live preview for the cursor point: the pipe pair, an elevation and piping-system label,
        ''' anchor and guideline markers, and the wall offset dimension when a wall snap happened.
        ''' </summary>
        Protected Overrides Function GetActionDrawFigures(ByVal pt As aPoint) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)

            If _ContextMenu.Visible Then Return figs
            If pt Is Nothing Then Return figs

            figs.AddRange(GetDoublePipeFigures(pt, PipesDistance))
            ' The label sits 15 pixels to the right of the cursor, with text 10 pixels high and
            ' wrapping at 30 text heights, so its screen size stays the same at any zoom.
            Dim pt_elev As Point = pt.Polar(0.0, document.ActiveLayOut.PixelSize * 15)
            Dim toff As Double = document.ActiveLayOut.PixelSize * 10
            Dim mtext As String = String.Format("el = {0} {1}{2}{3}", pt.Z.ToString("N3"), Building.LengthUnitDescription, vbNewLine, GetPipingSystemName(pt.TopMostElement))
            Dim tcolor As PenColors = PenColors.Default
            ' A compatibility issue left by TestSnapOnOtherPipes adds its message to the label and
            ' turns it red, telling the user why the snap onto that pipe was refused.
            If Not pt.ExtraProperties Is Nothing AndAlso TypeOf pt.ExtraProperties Is PipingSystemsCompatibilityIssue Then
                mtext &= (vbNewLine & CType(pt.ExtraProperties, PipingSystemsCompatibilityIssue).Message)
                tcolor = PenColors.Red
            End If
            Dim txt As vdMText = New Document(document).CreateMultilineText(False, mtext, pt_elev.TogPoint, toff, toff * 30, 0.0, tcolor, VdConstHorJust.VdTextHorLeft)
            figs.Add(txt)

            ' On a double-pipe anchor both reference points get snap markers, showing exactly
            ' where the red and blue ends will attach.
            If TypeOf pt Is ConnectionPoint AndAlso CType(pt, ConnectionPoint).IsDoublePipePoint Then
                Dim pt2 As ConnectionPoint = CType(pt, ConnectionPoint)
                figs.AddRange(Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt2.RefPointA.TogPoint, Nothing))
                figs.AddRange(Architectural.Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt2.RefPointB.TogPoint, Nothing))
            End If
            If pt.SnappedToGuideline Then
                Dim gls = pt.SnappedGuidelines
                figs.AddRange(Architectural.Sketches.ActionDrawFigures.GetGuideLine(document, gls(0), document.ActiveLayOut.PixelSize * 15, 2,
                    Color.LightBlue, Building.LengthUnitDescription, False))
                figs.Add(Architectural.Sketches.ActionDrawFigures.GetCircle(document, pt.TogPoint, Color.LightBlue, -1, False))
            ElseIf pt.SnappedToRuler Then

            End If
            If Not pt.WallLine Is Nothing Then
                ' Draws a gray trace along the snapped wall, 0.4 base units long after conversion
                ' to the building's length unit. A d= dimension runs from its end to a point
                ' WallDistance away, perpendicular to the wall (wall angle minus 90 degrees).
                Dim dx = Units.ConvertFromBaseUnit(0.4, Building.LengthUnit)
                Dim ln As Line = New Line(CType(pt, Point), CType(pt, Point).Polar(pt.WallLine.Angle, 0.00001), "").GetExtended(dx)
                figs.Add(ln.ToVdline(document, Color.Gray, VdConstLineWeight.VdLnW_0, Nothing, "", Nothing))
                Dim mousePt = ln.ToPoint.Polar(pt.WallLine.Angle - (System.Math.PI / 2), WallDistance)
                Dim dstnc As New Architectural.Sketches.Distance(ln.ToPoint, mousePt, PixelSize * 10, Building.LengthUnitDescription, 3, 0.05, True, True, "d=", -1)
                figs.AddRange(dstnc.GetSketch(document, True))
            End If

            Return figs
        End Function
        ''' <summary>
        ''' Hook for the second line of the cursor label. It returns an empty string here, so that
        ''' line is blank unless a subclass overrides it.
        ''' </summary>
        Protected Overridable Function GetPipingSystemName(ByVal element As Element) As String
            Return String.Empty
        End Function

        ''' <summary>
        ''' Builds the preview from a copy of the clicked points plus the optional cursor point. A
        ''' single point yields no figures. Both callers pass PipesDistance, so the 0.05 default is
        ''' never used by this class.
        ''' </summary>
        Private Function GetDoublePipeFigures(Optional ByVal pt_ As aPoint = Nothing, Optional ByVal plineDistance As Double = 0.05) As List(Of vdFigure)
            Dim figs As New List(Of vdFigure)
            Dim pts As New List(Of aPoint)(_Points)
            If Not pt_ Is Nothing Then pts.Add(pt_)
            If pts.Count = 1 Then Return figs
            Dim pline As New Geometry.Polyline
            For Each pt As aPoint In pts
                pline.Vertexes.Add(New Vertex(pt, 0))
            Next
            ' The dotted DOT0 polyline shows the clicked centerline that both pipes are derived
            ' from.
            Dim l_ As vdPolyline = pline.ToVdPolyline(document, Color.Black)
            l_.LineType = document.LineTypes.FindName("DOT0")
            figs.Add(CType(l_, vdFigure))
            ' Uses the same builder as the commit, so the preview matches the pipes that will be
            ' added. If no pair can be built, only the dotted centerline is shown.
            Dim plines As List(Of Geometry.Polyline) = GetDoublePlines(pts, _DPipesOrient, plineDistance, InvertZOrder)
            If plines.Count = 2 Then
                l_ = plines(0).ToVdPolyline(document, Color.Red)
                ' The 0.05 fillet affects only the drawn figure, not the polyline kept for the
                ' commit. Fitting symbols are added only for rigid material.
                l_.FilletRadius(0.05)
                figs.Add(l_)
                figs.AddRange(CommonSketches.GetFlowTrianglesFigures(document, plines(0), Color.Red, 0.015, 0))
                If PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                    figs.AddRange(PipeFigures.GetPLineFittingsFigures(document, plines(0), Color.Red, Building.LengthUnit))
                End If
                ' Vertical segments, such as the rise legs added at connection ports, get an
                ' elevation symbol, because they collapse to a point in plan.
                For Each ln As Line In plines(0).LineSegments
                    If ln.IsVertical3D Then
                        figs.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(document, ln, Building.ActiveFloor, Color.Red, Color.LightGray, VdConstLineWeight.VdLnW_0, 0.02))
                    End If
                Next

                l_ = plines(1).ToVdPolyline(document, Color.Blue)
                l_.FilletRadius(0.05)
                figs.Add(l_)
                figs.AddRange(CommonSketches.GetFlowTrianglesFigures(document, plines(1), Color.Blue, 0.015, 0))
                If PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then
                    figs.AddRange(PipeFigures.GetPLineFittingsFigures(document, plines(1), Color.Blue, Building.LengthUnit))
                End If


                For Each ln As Line In plines(1).LineSegments
                    If ln.IsVertical3D Then
                        figs.AddRange(PipeSketcher.GetElevatedLineSegmentFigure(document, ln, Building.ActiveFloor, Color.Blue, Color.LightGray, VdConstLineWeight.VdLnW_0, 0.02))
                    End If
                Next


            End If

            Return figs
        End Function

#Region "Pline Geometry"
        ''' <summary>
        ''' Pipeline: build the raw pair for the orientation, optionally straighten the approach to
        ''' the final anchor, insert connection-port legs, flatten elevations in auto mode, clean
        ''' vertices, separate vertical risers in vertical mode, and finally reverse the blue pipe
        ''' when it carries return water.
        ''' </summary>
        Public Function GetDoublePlines(ByVal points As List(Of aPoint), pipesOrientation As DoublePipesOrientation,
                                        plineDistance As Double, InvertZOrder As Boolean) As List(Of Geometry.Polyline)
            Dim ret As List(Of Geometry.Polyline) = If(pipesOrientation = DoublePipesOrientation.Horizontal,
                                              GetDoubleHorizontalPlines(points, plineDistance, True, True),
                                              GetDoubleVerticalPlines(points, plineDistance, InvertZOrder))
            ' Any result other than a pair means the points cannot form two pipes. Callers treat
            ' that as a rejected click or as an aborted commit.
            If ret.Count <> 2 Then Return ret

            ' Angle correction runs before the port legs are inserted, so the vertices it moves
            ' still sit next to the clicked end points. Elevation flattening runs afterwards, so
            ' the inserted leg vertices get their heights too.
            If AutoCorrectVectices Then
                CorrectPlinesAngles(points, ret)
            End If
            AddConnectionVectorsPoints(points, ret, pipesOrientation, plineDistance, InvertZOrder)
            If Not ManualElevation Then
                SetConstantElevation(points, ret)
            End If
            PipeGeometry.CorrectPolylineVertices(ret(0))
            PipeGeometry.CorrectPolylineVertices(ret(1))

            If pipesOrientation = DoublePipesOrientation.Vertical Then
                CorrectVerticalPolylinesVertices(ret(0), ret(1), plineDistance)
            End If

            ' When the blue pipe carries return water its vertex order is reversed, so its
            ' direction, and the flow triangles drawn along it, run opposite to the red pipe.
            If BluePipeFluid = PipeRunningFluid.HeatingWaterReturn Then
                ret(1).Reverse()
            End If

            Return ret
        End Function
        ''' <summary>
        ''' Offsets the clicked centerline half the spacing to each side in plan. The side for each
        ''' pipe is chosen by the first anchor's reference points; ends on double-pipe anchors are
        ''' pinned exactly to RefPointA (red) and RefPointB (blue).
        ''' </summary>
        Public Function GetDoubleHorizontalPlines(ByVal points As List(Of aPoint), ByVal plineDistance As Double,
                                        Optional ByVal lCorrectDirections As Boolean = True,
                                        Optional ByVal lCorrectVertices As Boolean = True) As List(Of Geometry.Polyline)
            Dim ret As New List(Of Geometry.Polyline)
            If points.Count <= 1 Then Return ret
            ' Points are cast to ConnectionPoint; GetCurrentPoint always produces that type, so
            ' clicked points satisfy the cast.
            Dim fp As ConnectionPoint = points(0)
            Dim pline As New Geometry.Polyline
            For Each pt As aPoint In points
                pline.Vertexes.Add(New Vertex(pt, 0))
            Next
            ' RefPointA and RefPointB act as side markers for the two offsets. If they are
            ' collinear with the end of the first segment they cannot tell the sides apart. In
            ' that case they are replaced by points 0.01 to the left and right of that segment
            ' end, perpendicular to the direction from RefPointA.
            Dim pt1 As Point = fp.RefPointA
            Dim pt2 As Point = fp.RefPointB
            Dim ln_1 As Line = pline.FirstSegment
            If Geometry.Point.Collinear(pt1, pt2, ln_1.ToPoint, 0.000001) Then
                Dim ang = fp.RefPointA.GetAngle(ln_1.ToPoint)
                pt1 = ln_1.ToPoint.Polar(ang + (System.Math.PI / 2), 0.01)
                pt2 = ln_1.ToPoint.Polar(ang - (System.Math.PI / 2), 0.01)
            End If
            ' The side markers are taken before any reversal, so the sides follow the original
            ' first anchor. The reversal is done in place on the caller's list, which is why later
            ' steps compare points(0) with _Points(0).
            If ReverseDirection(points) Then
                points.Reverse()
                pline.Reverse()
            End If

            Dim sp As ConnectionPoint = points(0)
            Dim ep As ConnectionPoint = points(points.Count - 1)
            _dc.Document.Model.Entities.RemoveAll()
            ' Example: with a spacing of 0.04, each pipe lies 0.02 from the centerline, so the two
            ' pipes end up 0.04 apart.
            Dim poff_pline = pline.GetOffset(plineDistance / 2, pt1)
            If poff_pline.Vertexes.Count > 0 Then
                ' The offset ends are replaced by the anchor's own reference points, so the pipes
                ' attach exactly to the ports rather than to offset approximations.
                If sp.IsDoublePipePoint Then poff_pline.Vertexes(0) = New Vertex(sp.RefPointA, 0)
                If ep.IsDoublePipePoint Then poff_pline.Vertexes(poff_pline.Vertexes.Count - 1) = New Vertex(ep.RefPointA, 0)
                poff_pline.IsClosed = False
                ret.Add(poff_pline)
            End If

            _dc.Document.Model.Entities.RemoveAll()
            Dim neg_poff_pline = pline.GetOffset(plineDistance / 2, pt2)
            If neg_poff_pline.Vertexes.Count > 0 Then
                If sp.IsDoublePipePoint Then neg_poff_pline.Vertexes(0) = New Vertex(sp.RefPointB, 0)
                If ep.IsDoublePipePoint Then neg_poff_pline.Vertexes(neg_poff_pline.Vertexes.Count - 1) = New Vertex(ep.RefPointB, 0)
                neg_poff_pline.IsClosed = False
                ret.Add(neg_poff_pline)
            End If
            Return ret
        End Function
        ''' <summary>
        ''' Stacks the pair vertically: both pipes follow the clicked centerline in plan and differ
        ''' only in Z. Ends on double-pipe anchors are pinned to RefPointA (red) and RefPointB
        ''' (blue).
        ''' </summary>
        Public Function GetDoubleVerticalPlines(ByVal points As List(Of aPoint),
                                ByVal plinesDistance As Double, ByVal invertZOrder As Boolean) As List(Of Geometry.Polyline)
            Dim ret As New List(Of Geometry.Polyline)
            If points.Count <= 1 Then Return ret
            Dim fp As ConnectionPoint = points(0)
            Dim pline As New Geometry.Polyline
            For Each pt As aPoint In points
                pline.Vertexes.Add(New Vertex(pt, 0))
            Next
            pline.IsClosed = False
            If ReverseDirection(points) Then points.Reverse() : pline.Reverse()
            Dim sp As ConnectionPoint = points(0)
            Dim ep As ConnectionPoint = points(points.Count - 1)
            ' Example: spacing 0.04 at elevation 0.50 gives red at 0.52 and blue at 0.48. With
            ' invertZOrder the sign flips, so red is at 0.48 and blue at 0.52.
            If invertZOrder Then plinesDistance = -plinesDistance

            Dim pline1 As New Geometry.Polyline(pline)
            pline1.AddZ(plinesDistance / 2)
            If sp.IsDoublePipePoint Then pline1.Vertexes(0) = New Vertex(sp.RefPointA, 0)
            If ep.IsDoublePipePoint Then pline1.Vertexes(pline1.Vertexes.Count - 1) = New Vertex(ep.RefPointA, 0)
            ret.Add(pline1)

            Dim pline2 As New Geometry.Polyline(pline)
            pline2.AddZ(-plinesDistance / 2)
            If sp.IsDoublePipePoint Then pline2.Vertexes(0) = New Vertex(sp.RefPointB, 0)
            If ep.IsDoublePipePoint Then pline2.Vertexes(pline2.Vertexes.Count - 1) = New Vertex(ep.RefPointB, 0)
            ret.Add(pline2)
            Return ret
        End Function

        ''' <summary> Criterion for the the final direction . </summary>
        ''' <remarks> By default the direction is in the order which the user snaps the points of the polyline, 
        ''' Except for the rigid pipes anchored to heating elements that does otherwise.</remarks>
        Protected Overridable Function ReverseDirection(ByVal points As List(Of aPoint)) As Boolean
            Return False
        End Function
        ''' <summary>
        ''' When both ends are double-pipe anchors, moves the vertex just before the final anchor
        ''' onto one of that anchor's snap axes, so the last leg enters the port along an axis.
        ''' Horizontal pairs then get their ends aligned to a target pipe.
        ''' </summary>
        Private Sub CorrectPlinesAngles(points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            Dim pts_count As Integer = points.Count

            ' Needs more than two points both in the candidate list and in the clicked list; with
            ' only two there is no intermediate vertex to move.
            If pts_count > 2 AndAlso _Points.Count > 2 Then
                ' If final is not a vector point but an anchor point then swap start with final
                Dim start As ConnectionPoint = CType(points(0), ConnectionPoint)
                Dim final As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
                Dim falg As Boolean = False
                ' A start that differs from the first clicked point means the list was reversed.
                ' The ends are swapped back, and the flag makes the code work on the second
                ' segment and vertex, flipped, instead of the second-to-last ones.
                If start <> _Points(0) Then
                    falg = True
                    swap(start, final)
                End If
                ' Both ends must be double-pipe anchors; otherwise no axes are defined and the
                ' angle step is skipped.
                If Not (start.IsDoublePipePoint AndAlso final.IsDoublePipePoint) Then Return
                For d = 0 To plines.Count - 1
                    Dim ls As List(Of Line) = plines(d).LineSegments
                    ' A pipe with a single segment has no intermediate vertex to move, so it is
                    ' left alone.
                    If ls.Count <= 1 Then Continue For


                    Dim ln As Line

                    If falg Then
                        ln = ls(1).GetFlipped
                    Else
                        ln = ls(ls.Count - 2)
                    End If
                    Dim spt As Vertex
                    If falg Then
                        spt = plines(d).Vertexes(1)
                    Else
                        spt = plines(d).Vertexes(plines(d).Vertexes.Count - 2)
                    End If

                    ' The red pipe aligns to the axes of the final anchor's RefPointA, the blue
                    ' pipe to those of RefPointB.
                    Dim snap_axis As List(Of Line)
                    If d = 0 Then
                        snap_axis = final.RefPointA.GetSnapAxis
                    Else
                        snap_axis = final.RefPointB.GetSnapAxis
                    End If
                    Dim ipts As New List(Of Geometry.Point)
                    For Each ln2 In snap_axis
                        Dim ipt As Geometry.Point = Nothing
                        ' An intersection is kept only if it lies ahead of the segment's start in
                        ' the segment's own direction. A zero length or a differing angle for line
                        ' l3 means the hit is at the start or behind it.
                        If ln.Intersects(ln2, ipt, True) Then
                            Dim l3 As New Line(ln.FromPoint, ipt, "")
                            ' Overlapping collinear lines reports intersection point The approximate centre of the common part
                            ' By design the intersection point has other attributes 'set' and other meaning important to keep besides just coordinates
                            If System.Math.Round(l3.Length, 2) = 0 Or Not System.Math.Round(l3.Angle, 3) = System.Math.Round(ln.Angle, 3) Then
                                Continue For
                            End If
                            ipts.Add(ipt)
                        End If
                    Next
                    ' Of the remaining hits, the one nearest the segment's end is used, so the
                    ' vertex moves as little as possible. Only X and Y change; the vertex keeps
                    ' its elevation.
                    If ipts.Count <> 0 Then
                        Dim ip As Geometry.Point = ln.ToPoint.GetClosest(ipts)
                        If Not ip Is Nothing Then
                            spt.X = ip.X
                            spt.Y = ip.Y
                        End If
                    End If
                Next
            End If
            ' Runs even when the angle step is skipped, but only for horizontal pairs.
            If _DPipesOrient = DoublePipesOrientation.Horizontal Then
                CorrectConnectionWithOtherPipes(points, plines)
            End If
        End Sub
        ''' <summary>
        ''' When the run ends on an existing pipe, moves each pipe's end vertex so the last leg
        ''' meets the existing pipe squarely in plan.
        ''' </summary>
        Private Sub CorrectConnectionWithOtherPipes(points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            Dim pts_count As Integer = points.Count
            ' Needs at least two candidate points and one clicked point, because the reversal
            ' check reads _Points(0).
            If pts_count < 2 OrElse _Points.Count < 1 Then Return

            Dim start As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim final As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)

            Dim falg As Boolean = False
            If start <> _Points(0) Then
                falg = True
                swap(start, final)
            End If
            ' Applies only when the final point lies on a pipe; ends on elements keep the
            ' reference points set earlier.
            If final.ElementType <> ConnectionPort.ConnectionTypes.OnConnectionPipe Then Return

            ' The red end is projected onto the first segment of the pipe owning RefPointA, the
            ' blue end onto the pipe owning RefPointB.
            Dim fpipe1 As Line = CType(final.RefPointA.TopMostElement, ConnectionPipe).GetFinalPolyline2D(False).FirstSegment
            Dim fpipe2 As Line = CType(final.RefPointB.TopMostElement, ConnectionPipe).GetFinalPolyline2D(False).FirstSegment

            ' The vertex before the end is projected onto the target pipe. Moving the end vertex
            ' to that foot of the perpendicular makes the last leg meet the pipe at a right angle
            ' in plan. A null projection leaves the end where it was.
            Dim spt As Vertex = If(falg, plines(0).Vertexes(1), plines(0).Vertexes(plines(0).Vertexes.Count - 2))
            Dim p2 As Point = spt.GetProjection(fpipe1, False)
            If Not p2 Is Nothing Then
                Dim vtx As Vertex = If(falg, plines(0).FirstVertex, plines(0).LastVertex)
                vtx.X = p2.X : vtx.Y = p2.Y
            End If
            spt = If(falg, plines(1).Vertexes(1), plines(1).Vertexes(plines(1).Vertexes.Count - 2))
            p2 = spt.GetProjection(fpipe2, False)
            If Not p2 Is Nothing Then
                Dim vtx As Vertex = If(falg, plines(1).FirstVertex, plines(1).LastVertex)
                vtx.X = p2.X : vtx.Y = p2.Y
            End If
            Return

        End Sub
        ''' <summary>
        ''' Inserts the straight legs that leave each connection port, plus a vertical transition to
        ''' the running elevation. The start legs use the elevation of the second point, the end
        ''' legs that of the second-to-last point.
        ''' </summary>
        Private Sub AddConnectionVectorsPoints(ByVal points As List(Of aPoint), plines As List(Of Geometry.Polyline),
                                               ByVal pipesOrientation As DoublePipesOrientation,
                                               ByVal plineDistance As Double, ByVal InvertZOrder As Boolean)
            ' With only two points there is no intermediate vertex, so the current elevation
            ' setting is used for both ends.
            Dim curel = CurrentElevation()
            Dim talefvel = CurrentElevation()
            If points.Count > 2 Then
                curel = points(1).Z
                talefvel = points(points.Count - 2).Z
            End If

            ' In vertical mode the red pipe's legs are raised by half the spacing and the blue
            ' pipe's lowered by the same amount (signs swapped with InvertZOrder), matching the
            ' stacking in GetDoubleVerticalPlines.
            Dim z As Double = 0
            If pipesOrientation = DoublePipesOrientation.Vertical Then
                z = If(InvertZOrder, -plineDistance, plineDistance) / 2
            End If
            Dim sp As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim ln_sp() As Line = Nothing
            ' A port whose connection vector is missing gets a null leg; that pipe then keeps its
            ' plain end.
            If sp.IsDoublePipePoint Then ln_sp = {GetFinalConnectionVector(sp.RefPointA.ConnectionVector), GetFinalConnectionVector(sp.RefPointB.ConnectionVector)}
            Dim ep As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
            Dim ln_ep() As Line = Nothing
            If ep.IsDoublePipePoint Then ln_ep = {GetFinalConnectionVector(ep.RefPointA.ConnectionVector), GetFinalConnectionVector(ep.RefPointB.ConnectionVector)}

            For d = 0 To plines.Count - 1
                Dim zoffset As Double = If(d = 0, z, -z)
                ' At the start, the leg end is inserted right after the port vertex. A vertical
                ' leg already climbs, so that vertex takes the running elevation itself.
                If Not ln_sp Is Nothing AndAlso Not ln_sp(d) Is Nothing Then
                    Dim v As New Vertex(ln_sp(d).ToPoint, 0)
                    plines(d).Vertexes.Insert(1, v)
                    If ln_sp(d).IsVertical3D Then
                        v.Z = curel + zoffset
                    Else
                        ' For a horizontal leg the leg end keeps its Z, and a copy at the running
                        ' elevation is inserted after it. Example: a port at 0.20 with the run at
                        ' 0.50 gives port 0.20, leg end 0.20, then 0.50 above the leg end.
                        v = New Vertex(CType(v, Vertex))
                        v.Z = curel + zoffset
                        plines(d).Vertexes.Insert(2, v)
                    End If
                End If
                ' At the end, the leg end is inserted before the last vertex. For a horizontal leg
                ' its elevated copy goes just before it, so the order is run, copy at the end
                ' elevation, leg end, port.
                If Not ln_ep Is Nothing AndAlso Not ln_ep(d) Is Nothing Then
                    Dim fc = plines(d).Vertexes.Count
                    Dim v As New Vertex(ln_ep(d).ToPoint, 0)
                    plines(d).Vertexes.Insert(fc - 1, v)
                    fc = plines(d).Vertexes.Count

                    If ln_ep(d).IsVertical3D Then
                        v.Z = talefvel + zoffset
                    Else
                        v = New Vertex(CType(v, Vertex))
                        v.Z = talefvel + zoffset
                        plines(d).Vertexes.Insert(fc - 2, v)
                    End If
                End If
            Next

        End Sub

        ''' <summary>
        ''' Builds a new Line from the port's connection vector and moves its end point using
        ''' PipeConDistance. A missing vector yields Nothing, which makes AddConnectionVectorsPoints
        ''' skip that pipe.
        ''' </summary>
        Private Function GetFinalConnectionVector(ByVal vector As Line) As Line
            If vector Is Nothing Then Return Nothing
            Dim ln As New Line(vector)
            ln.ToPoint.SetOffsetFrom(ln.FromPoint, ln, PipeConDistance)
            Return ln
        End Function

        ''' <summary>
        ''' In auto elevation mode, sets every vertex of each pipe to the elevation of the start
        ''' anchor's vector connection point. Vertices that must keep their port height are skipped.
        ''' </summary>
        Private Sub SetConstantElevation(ByVal points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            If _Points.Count < 1 Then Return

            Dim start As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim final As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
            Dim falg As Boolean = False
            If start <> _Points(0) Then
                falg = True
                swap(start, final)
            End If

            ' Without a double-pipe start there is no reference elevation, so nothing changes.
            If Not start.IsDoublePipePoint Then Return

            Dim conpts() As ConnectionPoint = {start.RefPointA.GetVectorConnectionPoint(), start.RefPointB.GetVectorConnectionPoint()}
            Dim cvectors() As Line = {start.RefPointA.ConnectionVector, start.RefPointB.ConnectionVector}

            For d = 0 To plines.Count - 1

                ' Because the list may be reversed, the start anchor's vertex can be the last one
                ' and the final anchor's vertex the first one.
                Dim st As Integer = If(falg, plines(d).Vertexes.Count - 1, 0)
                Dim fin As Integer = If(falg, 0, plines(d).Vertexes.Count - 1)
                Dim last As Integer = plines(d).Vertexes.Count - 1
                For v = 0 To last
                    ' A vertical start vector means the port vertex sits at its own height below
                    ' or above the run, so it is left unchanged.
                    If v = st AndAlso Not cvectors(d) Is Nothing AndAlso cvectors(d).IsVertical3D Then
                        Continue For
                    End If
                    ' A final vertex on an element keeps its port height. On a pipe, it keeps its
                    ' height only if that pipe has no vertical segment.
                    If v = fin AndAlso final.IsDoublePipePoint Then
                        If final.ElementType = ConnectionPort.ConnectionTypes.OnConnectionPipe Then
                            If Not CType(final.TopMostElement, ConnectionPipe).HasVerticalSegment Then Continue For
                        Else
                            Continue For
                        End If
                    End If
                    ' Example: if the start anchor's vector connection point is at 0.15, every
                    ' remaining vertex of that pipe becomes 0.15, making the run level.
                    plines(d).Vertexes(v).Z = conpts(d).GetVectorConnectionPoint.Z
                Next
            Next


        End Sub

        ''' <summary>
        ''' For a vertically stacked pair, two risers at the same plan position would overlap. This
        ''' moves the blue pipe's riser sideways by the spacing. It does nothing when the two
        ''' polylines have different vertex counts.
        ''' </summary>
        Private Sub CorrectVerticalPolylinesVertices(ByVal pline1 As Geometry.Polyline, ByVal pline2 As Geometry.Polyline, ByVal plinesDistance As Double)
            If pline1.Vertexes.Count <> pline2.Vertexes.Count Then Exit Sub
            Dim lines1 As List(Of Line) = pline1.LineSegments
            Dim lines2 As List(Of Line) = pline2.LineSegments
            ' Only inner segments are examined, so the first and last legs at the ports stay in
            ' place.
            For i = 1 To lines1.Count - 2
                Dim ln1 As Line = lines1(i)
                For j = 1 To lines2.Count - 2
                    Dim ln2 As Line = lines2(j)
                    If ln1.IsVertical3D AndAlso ln2.IsVertical3D Then
                        If ln1.FromPoint.Equals2D(ln2.FromPoint, 0.001) Then
                            Dim v1 As Vertex = pline2.GetVertex(ln2.FromPoint, True)
                            Dim v2 As Vertex = pline2.GetVertex(ln2.ToPoint, True)
                            Dim pt As Point = Nothing
                            Dim l3 As Double = plinesDistance
                            Dim d As Double = 0.0
                            ' The shift follows the direction of the segment before the riser,
                            ' turned by 180 degrees for a descending riser. Example: spacing 0.04,
                            ' previous segment along +X, rising riser at (1,1) moves to (1.04,1).
                            If ln2.FromPoint.Z > ln2.ToPoint.Z Then d = System.Math.PI

                            Dim p As Point = ln2.FromPoint.Polar(lines2(j - 1).Angle + d, l3)
                            Dim p2 As Point = Nothing
                            ' If the run turns after the riser, the corner at the end of the
                            ' following segment moves by the same offset, so that segment stays
                            ' parallel to its original direction.
                            If j < lines2.Count - 2 AndAlso lines2(j + 1).Angle <> lines2(j - 1).Angle Then
                                pt = pline2.GetVertex(lines2(j + 1).ToPoint, True)
                                p2 = pt.Polar(lines2(j - 1).Angle + d, l3)
                            End If
                            ' Vertices are looked up by position; if either is not found, the
                            ' correction stops without changing anything.
                            If v1 Is Nothing Or v2 Is Nothing Then Exit Sub
                            v1.X = p.X : v1.Y = p.Y
                            v2.X = p.X : v2.Y = p.Y
                            If Not p2 Is Nothing Then pt.X = p2.X : pt.Y = p2.Y
                            i = 1 : i = 2
                            lines1 = pline1.LineSegments
                            lines2 = pline2.LineSegments
                            Exit For
                        End If
                    ElseIf Not ln1.IsVertical3D AndAlso Not ln2.IsVertical3D Then

                    End If
                Next
            Next
        End Sub
        Private Sub AdjustConnectionSegments(ByVal points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            Dim pts_count As Integer = points.Count
            If pts_count < 3 Then Exit Sub

            Dim final As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)

            If final.IsDoublePipePoint Then
                For d = 0 To plines.Count - 1
                    Dim p As ConnectionPoint = If(d = 0, final.RefPointA, final.RefPointB)

                    Dim ln As New Line(CType(plines(d).Vertexes(pts_count - 3), Point),
                                       CType(plines(d).Vertexes(pts_count - 2), Point), "")

                    Dim p2 As Point = p.GetProjection(ln, True)
                    If Not p2 Is Nothing Then
                        plines(d).Vertexes(pts_count - 2).X = p2.X
                        plines(d).Vertexes(pts_count - 2).Y = p2.Y
                    End If
                Next
            End If
        End Sub

#End Region

#End Region
#Region "Actions/Built-in Actions"
        ''' <summary>
        ''' Adds points on click in create mode and commits automatically once a run of two or more
        ''' points ends on an element.
        ''' </summary>
        Public Overrides Sub MouseUp(ByVal e As System.Windows.Forms.MouseEventArgs, ByRef cancel As Boolean)
            MyBase.MouseUp(e, cancel)
            ' View actions such as panning never add points, and a cancel flag set by the base is
            ' consumed here without adding a point.
            If ViewAction Then Return

            If cancel Then
                cancel = False
                Return
            End If

            Dim pt = GetCurrentPoint()
            If _Points.Count = 0 Then

                ' The first click always returns early, so a single click can never trigger the
                ' automatic commit.
                If MouseUpFirstPoint(pt) = MouseUpHandleResult.HandledDomainSpecifically Then
                    Return
                End If
            Else
                MouseUpSubsequentPoints(pt)
            End If

            ' With at least two points and a click that landed on an element, the pipes are
            ' created immediately without using the Finish menu.
            If _Points.Count >= 2 AndAlso Not pt.TopMostElement Is Nothing Then
                AddDoublePipe()
            End If
        End Sub

        ''' <summary>
        ''' Tells MouseUp whether the first click has been fully dealt with, so that the generic
        ''' handling after it is skipped.
        ''' </summary>
        Public Enum MouseUpHandleResult
            ProceedGeneric = 0
            HandledDomainSpecifically = 1
        End Enum
        ''' <summary>
        ''' The first point must be a double-pipe anchor; other points are ignored without being
        ''' added. A subclass may consume the click through DomainSpecificMouseUpHandled before any
        ''' point is stored.
        ''' </summary>
        Private Function MouseUpFirstPoint(ByVal p As aPoint) As MouseUpHandleResult
            If Not TypeOf p Is ConnectionPoint Then
                _Tooltip.Show(Strings("Msg_PipeMustStartFromHeatElement"), ToolTipIcon.Warning, 3)
                Return MouseUpHandleResult.ProceedGeneric
            End If

            Dim cp = CType(p, ConnectionPoint)
            If DomainSpecificMouseUpHandled(CType(cp.TopMostElement, Element)) Then
                Return MouseUpHandleResult.HandledDomainSpecifically
            End If
            If Not cp.IsDoublePipePoint Then Return MouseUpHandleResult.HandledDomainSpecifically
            _Points.Add(p)
            ' In auto mode the elevation control takes the anchor's vector connection height, so
            ' later cursor points and the final run follow it.
            If Not ManualElevation Then
                CurrentElevation = cp.GetVectorConnectionPoint.Z
            End If
            UpdatePipesDistance(cp)
            Return MouseUpHandleResult.HandledDomainSpecifically
        End Function
        ''' <summary>
        ''' Adapts the spacing to the anchor. For a fitting it is the width of the rectangle spanned
        ''' by the two reference points; for generators, emitters, floor heating and manifolds it is
        ''' their reference-point distance. For a pipe with a vertical segment it is the plan
        ''' distance; other types keep the current value.
        ''' </summary>
        Private Sub UpdatePipesDistance(cp As ConnectionPoint)
            Select Case cp.ElementType
                Case ConnectionPort.ConnectionTypes.Fitting
                    PipesDistance = New Rectangle(cp.RefPointA, cp.RefPointB, 0).Width
                Case ConnectionPort.ConnectionTypes.HeatGenerator,
                                 ConnectionPort.ConnectionTypes.HeatEmitter,
                                 ConnectionPort.ConnectionTypes.FloorHeating,
                                 ConnectionPort.ConnectionTypes.FlatManifold_PrimaryPorts,
                                 ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts,
                                 ConnectionPort.ConnectionTypes.MainManifold_PrimaryPorts,
                                 ConnectionPort.ConnectionTypes.MainManifold_SecondaryPorts
                    PipesDistance = cp.GetRefPointsDistance
                Case ConnectionPort.ConnectionTypes.OnConnectionPipe
                    If CType(cp.TopMostElement,
                             ConnectionPipe).HasVerticalSegment Then
                        PipesDistance = CType(cp.RefPointA, Geometry.Point).Distance2D(CType(cp.RefPointB, Geometry.Point))
                    End If
                Case Else

            End Select
        End Sub
        ''' <summary>
        ''' A later click is accepted only if the candidate run, clicked points plus this one, still
        ''' produces a pair of polylines.
        ''' </summary>
        Private Sub MouseUpSubsequentPoints(ByVal p As aPoint)
            Dim pts_ As New List(Of aPoint)(_Points)
            pts_.Add(p)

            Dim plines As List(Of Geometry.Polyline) = GetDoublePlines(pts_, _DPipesOrient, PipesDistance, InvertZOrder)
            If plines.Count = 2 Then
                _Points.Add(p)
            End If
        End Sub

        ''' <summary>
        ''' Subclass hook on the first click. Returning True consumes the click, so no point is
        ''' added.
        ''' </summary>
        Protected Overridable Function DomainSpecificMouseUpHandled(element As Element) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Wraps the base cursor point in a ConnectionPoint at the current elevation, records its
        ''' unsnapped position, and lets TestPointForDoublePipe replace it with a snapped point.
        ''' </summary>
        Public Overrides Function GetCurrentPoint() As aPoint

            Dim pt = MyBase.GetCurrentPoint
            If pt Is Nothing Then Return Nothing
            Dim p As New ConnectionPoint(pt)
            p.Z = CurrentElevation
            p.Tag = "" ' Avoid SnapToPipeGrid

            ' Keeps the raw cursor position, so the snapped point still carries where the mouse
            ' actually was.
            p.UnsnappedPoint = New Point(p.X, p.Y, p.Z, -1, -1)
            TestPointForDoublePipe(p)
            Return p

        End Function
        ''' <summary>
        ''' Snapping order: nearby anchors first, then points on other pipes, then the generic
        ''' polyline snap. After that comes an angle snap for free rigid points, and finally the
        ''' anchor-axis snap or, failing that, the wall snap. ret is ByRef because a snap replaces
        ''' the point object.
        ''' </summary>
        Private Sub TestPointForDoublePipe(ByRef ret As ConnectionPoint)
            'The distance the user must be within in order to snap.
            Dim d As Double = Building.DefaultValues.PointProximityThresholdPixels * PixelSize

            Dim cp_ As ConnectionPoint = Nothing
            If _Points.Count > 0 Then cp_ = _Points(0)

            Dim ary As New List(Of ConnectionPoint)

            ' Example: a threshold of 10 pixels at 0.01 units per pixel lets anchors within 0.1
            ' units qualify. After the first click an anchor also has to be connectable to the
            ' start, by its own rule and by the subclass's PointsCanBeConnected.
            For Each p As ConnectionPoint In _anchorPoints

                If ret.Distance2D(p) < d Then
                    Dim falg As Boolean = False
                    If _Points.Count = 0 Then
                        falg = True
                    Else
                        falg = cp_.CanConnectTo(p) AndAlso PointsCanBeConnected(cp_, p)
                    End If
                    If falg Then ary.Add(p)
                End If
            Next
            ' The closest qualifying anchor wins. Only when none qualifies are other pipes tried,
            ' and only if that also fails does the generic polyline snap run.
            Dim p2 As ConnectionPoint = ret.GetClosest(ary, d)
            If Not p2 Is Nothing Then
                ret = p2
            Else

                Dim snap_otherpipes As Boolean = TestSnapOnOtherPipes(ret)
                If Not snap_otherpipes Then
                    MyBase.PolylineSnap(ret, d, False, False)
                End If
            End If
            Dim pcount = _Points.Count
            ' Angle snapping applies to rigid runs at a point not on an element, and only when its
            ' elevation matches the last point to three decimals. A change of level is therefore
            ' not forced onto a snap angle.
            If ret.TopMostElement Is Nothing AndAlso
                pcount > 0 AndAlso
                PipeMaterial = ConnectionPipe.PipeMaterials.Rigid Then

                If pcount = 0 OrElse
                        System.Math.Round(ret.Z - _Points(pcount - 1).Z, 3) = 0 Then

                    PipeSnapTests.TestSnapPointAngle(ret, _Points)
                End If
            End If
            ' Wall snapping is tried only when no anchor axis matched, so alignment with an anchor
            ' takes priority over keeping the wall distance.
            If Not TestForAnchorPointAxisSnap(ret, d) Then
                If WallSnap Then
                    PipeSnapTests.TestWallSnap(ret, d, WallDistance, _Walls)
                End If
            End If

        End Sub
        ''' <summary>
        ''' Snaps to a point on an existing rigid pipe within 1.5 times the normal threshold. A pipe
        ''' of a different tube type than the current system is refused, and the point is tagged
        ''' with a compatibility issue that the preview shows in red.
        ''' </summary>
        Private Function TestSnapOnOtherPipes(ByRef currentPoint As ConnectionPoint) As Boolean
            ' Cleared first so a warning from an earlier mouse position does not stay on the
            ' current point.
            currentPoint.ExtraProperties = Nothing
            If Not AllowedToConnectToOtherPipes() Then Return False
            Dim connectablePoints As List(Of ConnectionPoint) = GetConnectablePoints(currentPoint)
            Dim d As Double = Building.DefaultValues.PointProximityThresholdPixels * PixelSize * 1.5
            Dim p2 As ConnectionPoint = currentPoint.GetClosest(connectablePoints, d)
            If p2 Is Nothing Then
                Return False
            End If
            If TypeOf p2.TopMostElement Is ConnectionPipe Then
                Dim p_ As ConnectionPipe = CType(p2.TopMostElement, ConnectionPipe)
                If p_.TubeType <> Me.PipingSystem.PipeType Then
                    currentPoint.ExtraProperties =
                        New PipingSystemsCompatibilityIssue(p_.PipeRoute.Model)
                    Return False
                End If
            End If

            currentPoint = p2
            Return True
        End Function
        ''' <summary>
        ''' With no points, or a start that is not a ConnectionPoint, snapping onto pipes is
        ''' allowed. Otherwise the start must accept connections to a pipe.
        ''' </summary>
        Private Function AllowedToConnectToOtherPipes() As Boolean
            If Not _Points.Any Then Return True
            If Not TypeOf _Points.First Is ConnectionPoint Then Return True
            Dim currStart As ConnectionPoint = CType(_Points.First, ConnectionPoint)
            Return currStart.CanConnectTo(ConnectionPort.ConnectionTypes.OnConnectionPipe)

        End Function

        ''' <summary>
        ''' Asks each candidate pipe for a double-pipe connection point near the cursor. The
        ''' orientation and the signed spacing are passed so that the pipe can place both reference
        ''' points to match the pair being drawn.
        ''' </summary>
        Private Function GetConnectablePoints(ByVal currentPoint As ConnectionPoint) As List(Of ConnectionPoint)
            Dim connectablePipes As List(Of ConnectionPipe) = GetConnectablePipes()
            Dim d As Double = Building.DefaultValues.PointProximityThresholdPixels * PixelSize * 1.5

            Dim dn = If(InvertZOrder, -PipesDistance, PipesDistance)
            Dim connectablePoints = From pipe As ConnectionPipe In connectablePipes
                                    Let p As ConnectionPoint = pipe.GetConnectionPoint(currentPoint, d, _DPipesOrient = DoublePipesOrientation.Horizontal, dn)
                                    Select p
                                    Where p IsNot Nothing AndAlso p.IsDoublePipePoint

            Return connectablePoints.ToList
        End Function

        ''' <summary>
        ''' Before any click every cached rigid pipe is a candidate. When the run starts on a pipe,
        ''' only pipes that the hydronic tree allows to be connected to it remain.
        ''' </summary>
        Private Function GetConnectablePipes() As List(Of ConnectionPipe)
            If Not _Points.Any Then Return _RigidPipes
            Dim fp As ConnectionPoint = CType(_Points.First, ConnectionPoint)
            If Not TypeOf fp.TopMostElement Is ConnectionPipe Then Return _RigidPipes
            Dim tf As ConnectionPipe = CType(fp.TopMostElement, ConnectionPipe)

            Return (From p As ConnectionPipe In _RigidPipes
                    Where _Project.HydronicTree.CanConnectPipes(tf, p)).ToList()
        End Function

#Region "Anchor Points Axis Snap"
        ''' <summary>
        ''' Collects anchors and riser-column points that lie within a box around the cursor and
        ''' that the start can connect to. PipeSnapTests then tries aligning the cursor with their
        ''' axes relative to the last clicked point. It returns False before the first click.
        ''' </summary>
        Private Function TestForAnchorPointAxisSnap(ByVal ret As ConnectionPoint, ByVal mouseOff As Double) As Boolean
            If _Points.Count = 0 Then Return False
            ' Testing for circle intersections is a bit off
            ' ( We should take into account the axis of each pipe, instead of the connection point)
            Dim soff As Double = Units.ConvertFromBaseUnit(20, _Project.Building.LengthUnit)
            ' The box is sized by 20 base length units converted to the building's unit,
            ' independent of zoom, unlike the pixel-based snap threshold.
            Dim bounds As New Box(CType(ret, Point), soff)
            Dim sp As ConnectionPoint = CType(_Points(0), ConnectionPoint)
            Dim acpoints As New List(Of ConnectionPoint)
            For Each cp As ConnectionPoint In _anchorPoints

                If Not bounds.IsPointInside(CType(cp, Point), 0) Then
                    Continue For
                ElseIf Not sp.CanConnectTo(cp) Then
                    Continue For
                Else
                    acpoints.Add(cp)
                End If
            Next
            For Each cp As ConnectionPoint In GetRiserColumnsConnectionPoints(ret)

                If Not bounds.IsPointInside(CType(cp, Point), 0) Then
                    Continue For
                ElseIf Not sp.CanConnectTo(cp) Then
                    Continue For
                Else
                    acpoints.Add(cp)
                End If
            Next
            Dim fp As aPoint = _Points(_Points.Count - 1)
            Return PipeSnapTests.TestForAnchorPointAxisSnap(ret, fp, mouseOff, acpoints)


        End Function
        ''' <summary>
        ''' Each rigid pipe with a riser column supplies one connection point. The 9999 tolerance
        ''' makes the search reach any cursor distance, and TestForAnchorPointAxisSnap filters the
        ''' results by its box afterwards.
        ''' </summary>
        Private Function GetRiserColumnsConnectionPoints(ByVal ret As ConnectionPoint) As List(Of ConnectionPoint)
            Dim riserPoints As New List(Of ConnectionPoint)
            For Each pp As ConnectionPipe In _RigidPipes
                If pp.RiserColumn Is Nothing Then
                    Continue For
                Else

                    Dim dn = If(InvertZOrder, -PipesDistance, PipesDistance)
                    Dim p As ConnectionPoint = pp.GetConnectionPoint(ret, 9999, _DPipesOrient = DoublePipesOrientation.Horizontal, dn)
                    If Not p Is Nothing Then riserPoints.Add(p)
                End If
            Next
            Return riserPoints
        End Function
#End Region
#Region "Toolset Actions"
        ''' <summary>
        ''' Handles menu and toolset commands. Unhandled commands go to the base class.
        ''' </summary>
        Public Overrides Sub Action(ByVal cmd As String, ByVal arg As Object)
            Select Case cmd.ToLowerInvariant
                ' Consumed here with no effect, so it does not reach the base class.
                Case "tagsettings"
                ' Undo and redo change the model, so the cached pipes, anchors and hydronic tree
                ' are rebuilt.
                Case "afterundo", "afterredo"
                    Reset()
                Case "cmnufinish"
                    Finish()
                Case "cmnucancel"
                    ' Cancelling with only the start point clicked resets the tool; with more
                    ' points the base class handles the cancel.
                    If _Points.Count = 1 Then
                        Reset()
                    Else
                        MyBase.Action(cmd, arg)
                    End If
                Case Else
                    ' A tagged user elevation button copies its elevation into the elevation
                    ' control. The untagged edit-list button opens the editor and, on OK, rebuilds
                    ' the popup with the same naming scheme so later commands still find their
                    ' buttons.
                    If cmd.ToLowerInvariant.StartsWith("userel_") Then
                        Dim popup As PopupMenu = CType(Toolset.GetTool("DoublePipeUserElevations"), PopupMenu)
                        If popup.Tool(cmd).Tag IsNot Nothing Then
                            CurrentElevation = CType(popup.Tool(cmd).Tag, UserElevation).Elevation
                        Else
                            If PipeTool.EditUserElevations(Building.UserElevations) = System.Windows.Forms.DialogResult.OK Then
                                popup.Tools.Clear()
                                For Each elev As UserElevation In Building.UserElevations
                                    Dim uelv As New Button("userEL_DP" & elev.Name, elev.ToString, "")
                                    uelv.BackColor = elev.Color
                                    uelv.Tag = elev
                                    popup.Tools.Add(uelv)
                                Next
                                popup.Tools.Add(New Button("userEL_DPEditList", Strings("Tool_EditList"), ""))
                                RaiseUpdateVisualisedToolset(popup, True)
                            End If
                        End If
                    Else
                        MyBase.Action(cmd, arg)
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Applies a changed toolset control. Three flags record which ribbon groups need to be
        ''' refreshed after the switch, and most changes also call Reset so the cached anchors match
        ''' the new settings.
        ''' </summary>
        Public Overrides Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
            MyBase.UpdateMyToolset(toolkey, e)
            Dim uptools As Boolean = False
            Dim uptools2 As Boolean = False
            Dim uptools3 As Boolean = False
            Select Case toolkey.ToLowerInvariant
                Case "createdoublepipe"
                    _Mode = Mode.CreatePipe
                    uptools = True
                    Reset()
                Case "splitdoublepipe"
                    _Mode = Mode.SplitPipe
                    uptools = True
                    Reset()
                Case "elevatedoublepipe"
                    _Mode = Mode.ElevatePipeSegment
                    uptools = True
                    Reset()
                Case "dpipeorienthorizontal"
                    _DPipesOrient = DoublePipesOrientation.Horizontal
                    uptools2 = True
                    Reset()
                Case "dpipeorientvertical"
                    _DPipesOrient = DoublePipesOrientation.Vertical
                    uptools2 = True
                    Reset()
                Case "doublepipeautoelevation", "doublepipemanualelevation"
                    uptools = True
                    Reset()
                Case "dpipeelevationmanual"
                    _elevationType = PipeElevationType.Manual
                    uptools = True
                    uptools3 = True
                    Reset()
                Case "dpipeelevationauto"
                    _elevationType = PipeElevationType.Auto
                    uptools = True
                    uptools3 = True
                    Reset()
                Case "doublepipesnapwall"
                    uptools = True
                ' Stores the chosen model as the project's default rigid pipe model, with no
                ' Reset.
                Case "doublepipemodel"
                    Dim model As PipeModel = CType(CType(Toolset.GetTool("DoublePipeModel"), Combobox).Value, PipeModel)
                    _Project.DefaultValues.RigidPipeModel = model

                ' A new piping system can change material and tube type, so Reset rebuilds the
                ' snap targets.
                Case "doublepipingsystem"
                    Dim selectedSystem As PipingSystem = CType(CType(Toolset.GetTool("DoublePipingSystem"), Combobox).Value, PipingSystem)
                    Me.PipingSystem = selectedSystem
                    Reset()
            End Select
            If uptools Then UpdatePipeTools(True)
            If uptools2 Then UpdatePipeOrientTools(True)
            If uptools3 Then UpdateElevationTools(True)
        End Sub
        ''' <summary>
        ''' Shows the creation settings only in create mode; split and elevate modes hide them all.
        ''' The chosen mode's option button is mirrored onto the mode popup's icon, tooltip and
        ''' caption.
        ''' </summary>
        Private Sub UpdatePipeTools(ByVal lRaiseEvent As Boolean)
            Dim opt As OptionButton = Nothing
            Select Case _Mode
                Case Mode.CreatePipe
                    opt = CType(Toolset.GetTool("CreateDoublePipe"), OptionButton)
                    Toolset.GetTool("DPipeOrientation").Visible = True
                    Toolset.GetTool("DoublePipeDistance").Visible = True
                    Toolset.GetTool("DoublePipeElevation").Visible = ManualElevation
                    Toolset.GetTool("DoublePipeUserElevations").Visible = ManualElevation
                    Toolset.GetTool("DoublePipeSnapWall").Visible = True
                    Toolset.GetTool("DoublePipeWallDistance").Visible = True
                    Toolset.GetTool("DoublePipeWallDistance").Enabled = CType(Toolset.GetTool("DoublePipeSnapWall"), StateButton).Checked
                    Toolset.GetTool("DoublePipingSystem").Visible = True
                    Dim cbpipingSystem As Combobox = CType(Toolset.GetTool("DoublePipingSystem"), Combobox)
                    ' The combobox is refilled on every update. Unlike the initial build there is
                    ' no first-entry fallback, so nothing is selected when the current system is
                    ' not listed.
                    cbpipingSystem.Items.Clear()
                    Dim current = Me.PipingSystem
                    For Each ps As PipingSystem In _Project.PipeSettings.PipingSystems
                        If ps.PipeType = PipeTable.TubeType.Drainage Then Continue For
                        cbpipingSystem.Items.Add(New ComboboxItem(ps, ps.Name, ""))
                        If current Is ps Then cbpipingSystem.Value = ps
                    Next

                Case Mode.SplitPipe
                    opt = CType(Toolset.GetTool("SplitDoublePipe"), OptionButton)
                    Toolset.GetTool("DPipeOrientation").Visible = False
                    Toolset.GetTool("DoublePipeDistance").Visible = False
                    Toolset.GetTool("DoublePipeUserElevations").Visible = False
                    Toolset.GetTool("DoublePipeElevation").Visible = False
                    Toolset.GetTool("DoublePipeSnapWall").Visible = False
                    Toolset.GetTool("DoublePipeWallDistance").Visible = False
                    Toolset.GetTool("DoublePipingSystem").Visible = False

                Case Mode.ElevatePipeSegment
                    opt = CType(Toolset.GetTool("ElevateDoublePipe"), OptionButton)
                    Toolset.GetTool("DPipeOrientation").Visible = False
                    Toolset.GetTool("DoublePipeDistance").Visible = False
                    Toolset.GetTool("DoublePipeUserElevations").Visible = False
                    Toolset.GetTool("DoublePipeElevation").Visible = False
                    Toolset.GetTool("DoublePipeSnapWall").Visible = False
                    Toolset.GetTool("DoublePipeWallDistance").Visible = False
                    Toolset.GetTool("DoublePipingSystem").Visible = False
            End Select
            If Not opt Is Nothing Then
                Dim pb As PopupMenu = CType(Toolset.GetTool("DoublePipeToolMode"), PopupMenu)
                opt.Checked = True
                pb.IconLarge = CType(opt, Tool).IconLarge
                pb.IconSmall = CType(opt, Tool).IconSmall
                pb.Tooltip = CType(opt, Tool).Tooltip
                pb.Caption = CType(opt, Tool).Caption
            End If
            ' Update events are raised only on request; Activate passes False because the toolset
            ' is being prepared before it is shown.
            If lRaiseEvent Then
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupDoublePipe"), False)
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupDPipeElevation"), False)
                RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupPipeTag"), False)
            End If
        End Sub
        ''' <summary>
        ''' Copies the chosen orientation option's icon, tooltip and caption onto the orientation
        ''' popup button.
        ''' </summary>
        Protected Sub UpdatePipeOrientTools(ByVal lRaiseEvent As Boolean)
            Dim opt As OptionButton = Nothing
            Select Case _DPipesOrient
                Case DoublePipesOrientation.Horizontal
                    opt = CType(Toolset.GetTool("DPipeOrientHorizontal"), OptionButton)
                Case DoublePipesOrientation.Vertical
                    opt = CType(Toolset.GetTool("DPipeOrientVertical"), OptionButton)
            End Select
            If Not opt Is Nothing Then
                Dim pb As PopupMenu = CType(Toolset.GetTool("DPipeOrientation"), PopupMenu)
                pb.IconLarge = CType(opt, Tool).IconLarge
                pb.IconSmall = CType(opt, Tool).IconSmall
                pb.Tooltip = CType(opt, Tool).Tooltip
                pb.Caption = CType(opt, Tool).Caption

                If lRaiseEvent Then RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupDoublePipe"), False)
            End If
        End Sub
        ''' <summary>
        ''' Mirrors the manual or auto elevation option onto the elevation popup button.
        ''' </summary>
        Private Sub UpdateElevationTools(ByVal lRaiseEvent As Boolean)
            Dim opt As OptionButton = Nothing
            If ManualElevation Then
                opt = CType(Toolset.GetTool("DPipeElevationManual"), OptionButton)
            Else
                opt = CType(Toolset.GetTool("DPipeElevationAuto"), OptionButton)
            End If
            If Not opt Is Nothing Then
                Dim pb As PopupMenu = CType(Toolset.GetTool("DPipeElevation"), PopupMenu)
                pb.IconLarge = CType(opt, Tool).IconLarge
                pb.IconSmall = CType(opt, Tool).IconSmall
                pb.Tooltip = CType(opt, Tool).Tooltip
                pb.Caption = CType(opt, Tool).Caption

                If lRaiseEvent Then RaiseUpdateVisualisedToolset(Toolset.GetGroup("GroupDPipeElevation"), False)
            End If
        End Sub

#End Region
        ''' <summary>
        ''' Rebuilds the pair from a copy of the clicked points, so that a reversal inside
        ''' GetDoublePlines does not touch _Points. It gives up if no pair results. A subclass may
        ''' create the pipes itself; otherwise generic branch pipes are added.
        ''' </summary>
        Private Sub AddDoublePipe()
            Dim points As New List(Of aPoint)(_Points)
            Dim plines As List(Of Geometry.Polyline) = GetDoublePlines(points, _DPipesOrient, PipesDistance, InvertZOrder)
            If plines.Count <> 2 Then Exit Sub
            Dim fp As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim lp As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
            Dim fe As Element = fp.TopMostElement
            Dim le As Element = lp.TopMostElement

            If AddDoublePipe_DomainSpecific(fe, le, points, plines) Then
            Else
                AddBranchPipes(points, plines)
            End If


        End Sub

        ' protected to be seen from children
        Protected Overridable Function AddDoublePipe_DomainSpecific(ByVal fromElement As Element, ByVal toElement As Element, points As List(Of aPoint), plines As List(Of Geometry.Polyline)) As Boolean
            Return False
        End Function

        ''' <summary>
        ''' Collects every model change into one list: pipes from the rigid or flexible editor, then
        ''' routes, tags, flow corrections and riser-column connections. The list is raised as one
        ''' undo command, so a single undo removes the whole pair.
        ''' </summary>
        Private Sub AddBranchPipes(ByVal points As List(Of aPoint), plines As List(Of Geometry.Polyline))
            Dim changes As New List(Of UndoableChange)

            If RigidPipe Then
                Dim rigambit As New RigidPipeEditor(_Project, pipeTool, RedPipeFluid, BluePipeFluid)
                changes.AddRange(rigambit.GetAddRigidPipeChanges(points, plines))
            ElseIf FlexiblePipe Then
                Dim flexambit As New FlexiblePipeEditor(_Project, pipeTool, RedPipeFluid, BluePipeFluid)
                Dim flexchanges As IEnumerable(Of UndoableChange)

                flexchanges = flexambit.GetAddFlexiblePipeChanges(points, plines)

                changes.AddRange(flexchanges)
            End If

            Dim ptlbambit As New PipeRouteEditor(pipeTool)
            ' Routes are created for the current piping system with the minimum diameter from
            ' GetDmin; the change list is updated in place.
            Dim routes As List(Of PipeRoute) = ptlbambit.CreatePipeRoutesAndUpdateChanges(Me.PipingSystem, GetDmin(points), changes)

            ' Tags are initialised on the newly added pipes before flow directions are checked.
            InitializeNewPipesTags(changes)


            ptlbambit.CheckAndReverseFlows(points, changes)
            ' The clicked points are cleared before the empty check, so the run is discarded even
            ' when no change results.
            ResetDrawingProperties()
            If Not changes.Any Then Exit Sub
            Dim conambit As New ConnectionPipeEditor(pipeTool)
            changes.AddRange(conambit.GetRiserColumnConnectionChanges(points, routes))
            Dim cmd As New Architectural.UndoCommands.AddElementsCommand(changes, Strings("Msg_AddedPipe"))
            RaiseUndoableCommand(cmd)

            Dim pipes = _Project.Building.Elements.OfType(Of ConnectionPipe)().ToList

            ' After the command is raised, the elements at both ends update their geometry to show
            ' the new connections.
            UpdateGeometryOfAffectedElements(points)

            ' Rebuilds the cached pipes and anchors, so the new pipe ends become snap targets for
            ' the next run.
            Reset()
        End Sub
        ''' <summary>
        ''' Takes only additions whose data is a ConnectionPipe and initialises their route tags
        ''' from the project's pipe settings.
        ''' </summary>
        Private Sub InitializeNewPipesTags(ByVal changes As List(Of UndoableChange))
            Dim newpipes = (From c As UndoableChange In changes
                           Where c.ChangeType = UndoableChange.ChangeTypes.AddChange AndAlso
                           TypeOf c.DataObject Is ConnectionPipe).Select(Function(c) CType(c.DataObject, ConnectionPipe)).ToList
            Dim TagInitializer As New PipeTagInitializer(_Project.PipeSettings)
            TagInitializer.InitializePipeRouteTag(newpipes)
        End Sub
#Region "Geometry Updates"
        ''' <summary>
        ''' Either end may be open space; only ends attached to an element are refreshed.
        ''' </summary>
        Private Sub UpdateGeometryOfAffectedElements(ByVal points As List(Of aPoint))
            Dim fp As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim lp As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
            Dim ft As Element = fp.TopMostElement
            Dim lt As Element = lp.TopMostElement

            If Not ft Is Nothing Then
                ft.UpdateGeometry(Nothing)
            End If
            If Not lt Is Nothing Then
                lt.UpdateGeometry(Nothing)
            End If
        End Sub
#End Region
        ''' <summary>
        ''' Starts from the project's minimum diameter for rigid or flexible tables and raises it to
        ''' either end element's PipeDmin if that is larger. Example: setting 16, start element 20,
        ''' end element 12 gives 20. When the run starts on a flat manifold secondary port, the end
        ''' element's value is used as is, so the same case gives 12.
        ''' </summary>
        Private Function GetDmin(ByVal points As List(Of aPoint)) As Double
            Dim fp As ConnectionPoint = CType(points(0), ConnectionPoint)
            Dim lp As ConnectionPoint = CType(points(points.Count - 1), ConnectionPoint)
            Dim ft As Element = fp.TopMostElement
            Dim lt As Element = lp.TopMostElement
            Dim dmin = If(Me.PipingSystem.PipeModel.PipeTable.Type = PipeTable.TubeType.Rigid, _Project.PipeSettings.Dmin, _Project.PipeSettings.DminFlex)

            If TypeOf ft Is IPipeConnectableElement Then
                Dim mindmin = CType(ft, IPipeConnectableElement).PipeDmin
                If dmin < mindmin Then dmin = mindmin
            End If
            If TypeOf lt Is IPipeConnectableElement Then
                Dim mindmin = CType(lt, IPipeConnectableElement).PipeDmin
                If dmin < mindmin OrElse fp.ElementType = ConnectionPort.ConnectionTypes.FlatManifold_SecondaryPorts Then
                    dmin = mindmin
                End If
            End If
            Return dmin
        End Function
        ''' <summary>
        ''' Generic swap used to restore the original start and final points after a list has been
        ''' reversed.
        ''' </summary>
        Private Shared Sub swap(Of T)(ByRef a As T, ByRef b As T)
            Dim c As T = a
            a = b
            b = c
        End Sub

#Region "Mode"
        Public Enum Mode
            CreatePipe = 0
            SplitPipe = 1
            ElevatePipeSegment = 2
        End Enum


        Public Enum DoublePipesOrientation
            Horizontal = 0
            Vertical = 1
        End Enum

        ''' <summary>
        ''' Read-only view of the orientation chosen on the ribbon.
        ''' </summary>
        Public ReadOnly Property PipesOrientation As DoublePipesOrientation
            Get
                Return Me._DPipesOrient
            End Get
        End Property
#End Region
        Public Overrides Sub ClearActionDrawFigures()

        End Sub

        ''' <summary>
        ''' Subclass hook. Returning False disables Finish, so the run can only be completed by
        ''' clicking an element.
        ''' </summary>
        Protected Overridable Function CanLeavePipeHanging() As Boolean
            Return True
        End Function

        ''' <summary>
        ''' Extra pairing rule that an anchor must pass, together with CanConnectTo, to be snapped
        ''' to after the first click.
        ''' </summary>
        Protected MustOverride Function PointsCanBeConnected(a As ConnectionPoint, b As ConnectionPoint) As Boolean
        ''' <summary>
        ''' Fluid carried by the red pipe (index 0), passed to the rigid and flexible pipe editors.
        ''' </summary>
        Protected MustOverride ReadOnly Property RedPipeFluid As PipeRunningFluid
        ''' <summary>
        ''' Fluid carried by the blue pipe (index 1). HeatingWaterReturn also reverses the blue
        ''' polyline in GetDoublePlines.
        ''' </summary>
        Protected MustOverride ReadOnly Property BluePipeFluid As PipeRunningFluid
#End Region
    End Class
End Namespace
