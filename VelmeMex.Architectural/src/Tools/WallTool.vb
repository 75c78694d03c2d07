' Implements an interactive wall-drawing tool that works on the active floor of a Building. The
' constructor loads localized strings, builds the ribbon toolset (creation modes, point-side
' modes, construction type gallery) and the context menu. Activate resets the per-session state,
' deactivates the tool if the building has no wall construction types, and gathers reference
' polylines from the floor plan, 2D polylines and slab outlines. ResetTool refreshes the shared
' state (_Points, _HorVerWalls, _SnapPoints, LastAddedWall). The chosen construction type and
' elevation are read from and written to the building's DefaultValues.
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.WindowsForms.Toolsets.PopupGallery
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Localization
Imports VelmeMex.Extensions
Imports VelmeMex.Architectural.Tools.WallCommands
Imports VectorDraw.Professional.vdFigures
Imports VelmeMex.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionSnaps
Imports VectorDraw.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Licensing

Namespace Tools
    Partial Public Class WallTool
        Implements ITool, IToolWithConstructionTypesGallery

        Public Event UndoableCommand As ITool.UndoableCommandEventHandler Implements ITool.UndoableCommand
        Public Event UpdateVisualisedToolset As ITool.UpdateVisualisedToolsetEventHandler Implements ITool.UpdateVisualisedToolset
        ''' <summary>
        ''' Raised by DeactivateTool with Nothing as its argument, after the tool state has been
        ''' reset and the document redrawn.
        ''' </summary>
        Public Event Deactivate As ITool.DeactivateEventHandler Implements ITool.Deactivate

        Dim _language As String
        Dim _units As Units
        ''' <summary>
        ''' Set back to Pick_Custom on every Activate.
        ''' </summary>
        Dim _MouseCursor As Drawings.CursorType = Drawings.CursorType.Pick_Custom
        Dim _StatusLabel As System.Windows.Forms.Label
        Private document As VectorDraw.Professional.vdObjects.vdDocument
        Dim _vd As vdControls.vdFramedControl
        ''' <summary>
        ''' Points picked during the current wall operation; ResetTool empties it.
        ''' </summary>
        Private _Points As List(Of VelmeMex.Architectural.Elements.aPoint)
        Dim _Building As Building
        ''' <summary>
        ''' Cleared on Activate, and by ResetTool when the building no longer contains the wall.
        ''' </summary>
        Public Property LastAddedWall As Wall
        ''' <summary>
        ''' Starts in continuous mode; the continuous option is also the one built with the trailing
        ''' True flag in InitializeToolset.
        ''' </summary>
        Private _Mode As WallToolMode = WallToolMode.CreateWall_Continuous
        ''' <summary>
        ''' Starts on Left, matching the WallModeLeft option built with a True flag.
        ''' </summary>
        Dim _PointsMode As Wall.PointModes = Wall.PointModes.Left
        Private _ToolProperties As ToolProperties
        ''' <summary>
        ''' Shown on the concrete percentage button; zero suppresses the U suffix in
        ''' GetConcretePercentageButtonText.
        ''' </summary>
        Dim concretePercentage As Integer
        Dim concretePercentageConstructionType As ConstructionType
        ''' <summary>
        ''' Walls of the active floor that are exactly horizontal or vertical, rebuilt by
        ''' CollectHorVerWalls on every reset.
        ''' </summary>
        Private _HorVerWalls As New List(Of Wall)

        Private ReadOnly Property ViewAction As Boolean
            Get
                Return Util.IsInViewAction(document)
            End Get
        End Property

        ''' <summary>
        ''' Reads and writes the building's default wall construction type, so a change here alters
        ''' the building's defaults, not a value private to the tool.
        ''' </summary>
        Private Property ConstructionType As ConstructionType
            Get
                Return _Building.DefaultValues.WallConstructionType
            End Get
            Set(value As ConstructionType)
                _Building.DefaultValues.WallConstructionType = value
            End Set
        End Property

        Private ReadOnly Property Floor As Floor
            Get
                Return _Building.ActiveFloor
            End Get
        End Property

        Private Property WallElevation As Decimal
            Get
                Return _Building.DefaultValues.WallElevation
            End Get
            Set(value As Decimal)
                _Building.DefaultValues.WallElevation = value
            End Set
        End Property

        ''' <summary>
        ''' Read-only because thickness comes from the current default construction type; changing
        ''' ConstructionType changes this value.
        ''' </summary>
        Private ReadOnly Property WallThickness As Decimal
            Get
                Return _Building.DefaultValues.WallConstructionType.Thickness
            End Get
        End Property
        Public Sub New(vd As vdControls.vdFramedControl, building As Building, statusLabel As System.Windows.Forms.Label, units As Units, language As String, toolProperties As ToolProperties)
            _ToolProperties = toolProperties
            _units = units
            _language = language
            _Building = building
            _vd = vd
            ' Captured once; if the control later shows a different active document, this field
            ' still refers to the one active at construction.
            document = vd.BaseControl.ActiveDocument
            _Points = New List(Of Architectural.Elements.aPoint)
            _StatusLabel = statusLabel

            ' The resource path is built from the language, e.g. language "en" gives
            ' "Architectural\WallTool_en". It must be loaded before InitializeToolset, which reads
            ' every label from _Strings.
            _Strings = New LocalizedStrings("Architectural\WallTool_" & language)

            InitializeToolset()

            InitializeContextMenu()
        End Sub

        ''' <summary>Collects the horizontal and vertical walls</summary>
        Private Sub CollectHorVerWalls()
            ' Cleared first so repeated resets do not accumulate duplicate walls.
            _HorVerWalls.Clear()
            ' Collect the horizontal and vertical walls
            For Each floorWall In _Building.GetWalls(_Building.ActiveFloor)
                ' Sloped walls satisfy neither test and are left out.
                If floorWall.IsHorizontal OrElse floorWall.IsVertical Then _HorVerWalls.Add(floorWall)
            Next
        End Sub

        Public Sub Activate(Optional Args As Object = Nothing) Implements ITool.Activate
            SetCursor(CursorType.Pick__Enforce_Pick_Filter)
            _MouseCursor = Drawings.CursorType.Pick_Custom
            ResetTool()
            LastAddedWall = Nothing
            ' If no wall construction type exists, this calls DeactivateTool, which resets again
            ' and raises Deactivate; Activate still goes on to collect polylines afterwards.
            CheckForValidConstructionTypes()
            ' Collect polylines
            drawingPolylines = GetAllPolylines()

        End Sub
        ''' <summary>
        ''' Filled on Activate only; ResetTool does not refresh it, so polylines added while the
        ''' tool stays active are missing until the next Activate.
        ''' </summary>
        Private drawingPolylines() As Geometry.Polyline
        Private Function GetAllPolylines() As Geometry.Polyline()

            Dim allPolylines As New List(Of Geometry.Polyline)
            ' Add all floorplan drawing polylines
            If Floor.HasFloorPlan AndAlso Floor.FloorPlanVisible Then
                ' Sketches the floor plan into drawing figures, keeps only the vdPolyline figures
                ' and wraps each in a Geometry.Polyline.
                allPolylines.AddRange(New VelmeMex.Architectural.Sketches.FloorplanSketcher(document).GetSketch(Floor.FloorPlan, False).Figures.OfType(Of vdPolyline).Select(Function(v) New Geometry.Polyline(v)))
            End If
            ' Add 2D drawing polylines 
            allPolylines.AddRange(Floor.FloorElements.OfType(Of Architectural.Elements.Polyline).Select(Function(p) p.Polyline))
            ' Add all slab outer polylines
            allPolylines.AddRange(Floor.FloorElements.OfType(Of Slab).Select(Function(p) p.OuterPolyline))

            Return allPolylines.ToArray
        End Function

        Private Sub ResetTool()
            CollectHorVerWalls()
            _Points.Clear()
            ' Check if deleted
            If LastAddedWall IsNot Nothing Then If Not _Building.Contains(LastAddedWall) Then LastAddedWall = Nothing
            SetCursor(CursorType.Pick__Enforce_Pick_Filter)
            ' Snap points are recomputed from the active floor on every reset, so switching floors
            ' and resetting gives fresh snaps.
            ResetSnapPoints()
        End Sub

        Private Sub ResetSnapPoints()
            _SnapPoints = _Building.GetSnapPointsOf(_Building.ActiveFloor).ToList
        End Sub

        Private Sub CheckForValidConstructionTypes()
            Dim hasValidCT As Boolean = False
            ' Stops at the first construction type whose element type is Walls; one is enough.
            For Each c In _Building.ConstructionTypes
                If c.ElementType = ConstructionType.ElementTypes.Walls Then
                    hasValidCT = True
                    Exit For
                End If
            Next
            If Not hasValidCT Then
                ' Modal message box; deactivation happens only after the user closes it.
                MsgBox(_Strings.LocalizedString("Msg_NoWallConstructionTypesDefined"), MsgBoxStyle.Exclamation)
                DeactivateTool()
            End If
        End Sub

        Public Sub DeactivateTool() Implements ITool.DeactivateTool
            ' Reset first so points and cursor are cleared before the redraw and before listeners
            ' hear of the deactivation.
            ResetTool()
            RedrawDocument("Deactivate")
            _ContextMenuIsVisible = False
            RaiseEvent Deactivate(Nothing)
        End Sub

        Private Sub RedrawDocument(reason As String)
            document.Redraw(True)
        End Sub


        Public Sub Reset() Implements ITool.Reset
            ResetTool()
        End Sub


        Private Sub ReloadConstructionTypesGallery()
            ' DirectCast throws if the "WallConstructionTypes" tool is not a PopupGallery;
            ' InitializeToolset creates it as one.
            Dim conTypeGallery As PopupGallery = DirectCast(_Toolset.GetTool("WallConstructionTypes"), PopupGallery)
            conTypeGallery.Items.Clear()
            For Each c In _Building.ConstructionTypes
                If c.ElementType = ConstructionType.ElementTypes.Walls Then
                    ' Code and name come straight from the type; only the third entry,
                    ' description(2), reaches the tooltip. A U of 0.5 gives "U: 0.500".
                    Dim description As String() = {c.Code, c.Name, "U: " & c.U.ToString("N3")}
                    ' In simple mode the third entry becomes the thickness with three decimals
                    ' plus the length unit, e.g. 0.25 gives "0.250" followed by two spaces and the
                    ' unit.
                    If _ToolProperties.SimpleConstructionAndOpeningTypes Then description = {c.Code, c.Name, _Strings.LocalizedString("Thickness") & c.Thickness.ToString("N3") & "  " & Units.GetUnitDescription(_units.Unit_Length, False)}
                    Dim conTypeImage = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
                    Dim galleryItem As New GalleryItem(c.guid.ToString, "", "", conTypeImage, c.Code, String.Concat(c.Name, vbNewLine, description(2)))
                    ' The Tag carries the ConstructionType itself so a selected item can be mapped
                    ' back to its type.
                    galleryItem.Tag = c
                    conTypeGallery.Items.Add(galleryItem)
                End If
            Next
        End Sub


        Private Sub InitializeToolset()
            ' Builds a single Model tab holding one wall group, into which every control below is
            ' added.
            _Toolset = New Toolset("WallEditor")
            Dim modelTab = New RibbonTab("TabModel", "Model", "", True)
            _Toolset.Ribbon.Tabs.Add(modelTab)
            Dim groupWall As New RibbonGroup("GroupWall", _Strings.LocalizedString("CreateNewWall"))
            modelTab.Groups.Add(groupWall)

            ' The popup's own caption and icons match the Continuous option, the default _Mode.
            Dim ModePop As New PopupMenu("WallCreateMode", _Strings.LocalizedString("Continuous"), _Strings.LocalizedString("Continuous_Tooltip"), "architectural\wall_16.png", "architectural\walls_polyline_32.png")
            ' The five options share the group name "WallMode"; only this one carries the trailing
            ' True argument.
            ModePop.Tools.Add(New OptionButton("CreateWallContinuous", _Strings.LocalizedString("Continuous"), _Strings.LocalizedString("Continuous_Tooltip"), "architectural\wall_16.png", "architectural\walls_polyline_32.png", "WallMode", Tool.ToolSize.Large, , , True))
            ModePop.Tools.Add(New OptionButton("CreateWallOneByOne", _Strings.LocalizedString("OneByOne"), _Strings.LocalizedString("OneByOne_Tooltip"), "architectural\wall_single_16.png", "architectural\wall_single_32.png", "WallMode", Tool.ToolSize.Large, , , False))
            ModePop.Tools.Add(New OptionButton("CreateWallFromPolyline", _Strings.LocalizedString("FromPolyline"), _Strings.LocalizedString("FromPolyline_Tooltip"), "architectural\pline_closed_16.png", "architectural\select_pline_32.png", "WallMode"))
            ModePop.Tools.Add(New OptionButton("BreakWallConnections", _Strings.LocalizedString("Disconnect"), _Strings.LocalizedString("Disconnect_Tooltip"), "architectural\break_wall_connections_16.png", "architectural\break_wall_connections_32.png", "WallMode"))
            ModePop.Tools.Add(New OptionButton("CutWall", _Strings.LocalizedString("Cut"), _Strings.LocalizedString("Cut_Tooltip"), "common\scissors_16.png", "architectural\cut_wall_32.png", "WallMode"))

            groupWall.AddTool(ModePop)

            ' Chooses which reference line of the wall the picked points lie on; its caption
            ' matches the default Left option.
            Dim PointsMode As New PopupMenu("PointsMode", _Strings.LocalizedString("LeftPoints"), _Strings.LocalizedString("LeftPoints_Tooltip"), "architectural\wall_mode_external_16.png", "architectural\wall_mode_external_32.png")
            PointsMode.Tools.Add(New OptionButton("WallModeLeft", _Strings.LocalizedString("LeftPoints"), _Strings.LocalizedString("LeftPoints_Tooltip"), "architectural\wall_mode_external_16.png", "architectural\wall_mode_external_32.png", "CreateMode", , , , True))
            PointsMode.Tools.Add(New OptionButton("WallModeRight", _Strings.LocalizedString("RightPoints"), _Strings.LocalizedString("RightPoints_Tooltip"), "architectural\wall_mode_internal_16.png", "architectural\wall_mode_internal_32.png", "CreateMode"))
            PointsMode.Tools.Add(New OptionButton("WallModeMiddle", _Strings.LocalizedString("MidPoints"), _Strings.LocalizedString("MidPoints_Tooltip"), "architectural\wall_mode_middle_16.png", "architectural\wall_mode_middle_32.png", "CreateMode"))
            groupWall.AddTool(PointsMode)

            Dim conTypeGallery As New PopupGallery("WallConstructionTypes", _Strings.LocalizedString("ConstructionType"))
            groupWall.Tools.Add(conTypeGallery)
            ' Filled right away, with the building's default wall type preselected.
            LoadConstructionTypesGallery(conTypeGallery)

            Dim btnCreateConType_TEXT As String = _Strings.LocalizedString("EditConstructionTypes")
            Dim btnCreateConType_TOOLTIP_TEXT As String = _Strings.LocalizedString("EditConstructionTypes_Tooltip")
            ' With simple construction types off, the button text switches from "edit" to "select"
            ' strings.
            If _ToolProperties.SimpleConstructionAndOpeningTypes = False Then
                btnCreateConType_TEXT = _Strings.LocalizedString("SelectConstructionTypes")
                btnCreateConType_TOOLTIP_TEXT = _Strings.LocalizedString("SelectConstructionTypes_Tooltip")
            End If
            Dim btnCreateConType As New Button("EditWallConTypes", btnCreateConType_TEXT, btnCreateConType_TOOLTIP_TEXT, "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", , , True)
            groupWall.AddTool(btnCreateConType)


            ' This button exists only when the running application is UIS.
            If Application.Current.Id = ApplicationType.UIS Then
                Dim btnSelectConcretePercentage As New Button("WallSelectConcretePercentage", GetConcretePercentageButtonText, "Εμφανίζει τη φόρμα επιλογής ποσοστού φέροντος οργανισμού", "energy\concretepercentage_32.png", "energy\concretepercentage_32.png", , , True)
                btnSelectConcretePercentage.IsFirstInGroup = True
                groupWall.AddTool(btnSelectConcretePercentage)
            End If

        End Sub

        Private Function GetConcretePercentageButtonText() As String
            ' The text is a fixed label followed by the percentage, e.g. 30 gives "… 30%"; with a
            ' construction type set and a percentage above zero, " U=0.450" is appended for a U of
            ' 0.45.
            Dim t As String = String.Format("Φ.Ο. {0}%", concretePercentage)
            If concretePercentageConstructionType IsNot Nothing AndAlso concretePercentage > 0 Then
                t &= String.Format(" U={0}", concretePercentageConstructionType.U.ToString("N3"))
            End If
            Return t
        End Function

        Private Sub LoadConstructionTypesGallery(conTypeGallery As PopupGallery)
            ' The gallery preview shows three items per row.
            conTypeGallery.PreviewColumns = 3
            conTypeGallery.Items.Clear()
            conTypeGallery.Items.AddRange(GetApplicableConstructionTypes().Select(Function(ct) GetConstructionTypeGalleryItem(ct)))
            ' Selects the current default so the gallery shows what new walls will use.
            conTypeGallery.Value = _Building.DefaultValues.WallConstructionType
        End Sub
        Private Function GetApplicableConstructionTypes() As IEnumerable(Of ConstructionType)
            ' Filters by an array of element types, which here holds only Walls.
            Dim applicableTypes = {ConstructionType.ElementTypes.Walls}
            ' ToList takes a snapshot, so later changes to the building's construction types do
            ' not alter the returned list.
            Dim ctList = (From ct In _Building.ConstructionTypes Where applicableTypes.Contains(ct.ElementType)).ToList
            Return ctList
        End Function
        Private Function GetConstructionTypeGalleryItem(c As ConstructionType) As GalleryItem
            Dim image = ConstructionTypeSketcher.GetConstructionTypeThumbnailImage(c, False)
            ' Three-line tooltip: name, U with unit, and thickness through SimpleLocalization.L
            ' with two text variants; U 0.35 and thickness 0.2 give "U: 0.350 W/m²K" and "0.200
            ' m".
            Dim description = String.Concat(c.Name, vbNewLine, String.Format("U: {0} W/m²K", c.U.ToString("N3")), vbNewLine, SimpleLocalization.L(String.Format("Thickness: {0} m", c.Thickness.ToString("N3")), String.Format("Πάχος: {0} m", c.Thickness.ToString("N3"))))
            Dim galleryItem As New GalleryItem(c.guid.ToString, "", "", image, c.Code, description)
            ' Tag holds the ConstructionType so handlers can recover it from the selected gallery
            ' item.
            galleryItem.Tag = c
            Return galleryItem
        End Function

        Private Sub AddCompositeWallTools(groupWall As RibbonGroup)
            Dim popTypes As New PopupMenu("WallType", "", SimpleLocalization.L("Simple wall", "Απλός τοίχος"), "Architectural\simple-wall-32.png", "Architectural\simple-wall-32.png")
            ' ButtonsOnly style for the simple/composite choice; both options share the group name
            ' "WallType".
            popTypes.Style = PopupMenu.DropDownStyle.ButtonsOnly
            popTypes.Tools.Add(New OptionButton("WallTypeSimple", SimpleLocalization.L("Simple wall", "Απλός τοίχος"), String.Empty, "Architectural\simple-wall-32.png", "Architectural\simple-wall-32.png", "WallType", Tool.ToolSize.Default))
            popTypes.Tools.Add(New OptionButton("WallTypeComposite", SimpleLocalization.L("Composite wall", "Σύνθετος τοίχος"), String.Empty, "Architectural\composite-wall-32.png", "Architectural\composite-wall-32.png", "WallType", Tool.ToolSize.Default))
            groupWall.AddTool(popTypes)
            Dim btnEdit As New Button("EditCompositeWallSettings", SimpleLocalization.L("Settings", "Ρυθμίσεις"), SimpleLocalization.L("Edit the composite wall settings", "Επεξεργασία ρυθμίσεων σύνθετου τοίχου"), "Architectural\composite-wall-settings-32.png", "Architectural\composite-wall-settings-32.png", , , True, True)
            groupWall.AddTool(btnEdit)
        End Sub

        Private Sub AddThermalBridgesTools(groupWall As RibbonGroup)
            ' The button's initial state comes from the building's WallAddThermalBridges tool
            ' setting.
            Dim btnThermalBridges As New StateButton("AddWallThermalBridges", "", SimpleLocalization.L("Add thermal bridges", "Πρόσθεσε θερμογέφυρες"), "Architectural\add-wall-thermal-bridges-32.png", "Architectural\add-wall-thermal-bridges-32.png", , , , _Building.ToolSettings.WallAddThermalBridges)
            groupWall.AddTool(btnThermalBridges)
            Dim btnEdit As New Button("EditWallThermalBridgesSettings", SimpleLocalization.L("Settings", "Ρυθμίσεις"), SimpleLocalization.L("Edit wall thermal bridges settings", "Επεξεργασία ρυθμίσεων προσθήκης θερμογεφυρών τοίχου"), "Architectural\wall-thermal-bridges-settings-32.png", "Architectural\wall-thermal-bridges-settings-32.png", , , True, True)
            groupWall.AddTool(btnEdit)
        End Sub

        Private _ContextMenu As ContextMenuStrip
        Private _CMXY As ToolStripTextBoxWithLabel
        Private _CMAngle As ToolStripTextBoxWithLabel
        Private _CMDist As ToolStripTextBoxWithLabel
        Private _CMArrow As ToolStripMenuItem
        Private _ChangeByCode As Boolean = False
        ''' <summary>
        ''' Cleared by DeactivateTool.
        ''' </summary>
        Private _ContextMenuIsVisible As Boolean
        Public ReadOnly Property ContextMenu As ContextMenuStrip Implements ITool.ContextMenu
            Get
                Return _ContextMenu
            End Get
        End Property
        Public ReadOnly Property Name As String Implements ITool.Name
            Get
                ' Fixed identifier of this tool, independent of the display language.
                Return "WallTool"
            End Get
        End Property


        Private _Strings As VelmeMex.Localization.LocalizedStrings
        Private _Toolset As Toolset
        ''' <summary>
        ''' Starts as an empty list so it is never Nothing before the first ResetSnapPoints replaces
        ''' it.
        ''' </summary>
        Private _SnapPoints As New List(Of aPoint)

    End Class
End Namespace
