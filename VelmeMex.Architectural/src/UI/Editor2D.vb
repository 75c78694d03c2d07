' Sets up a 2D floor-plan editor for a building and can later detach it from that building's
' events. The constructor first stores its collaborators and subscribes to the editing-tools
' object, the property grid and a new FloorManager. It then builds the toolset and drawing control
' and creates one FloorSketch per floor. Next it makes the active floor's sketch document current,
' hooks the drawing control's mouse and action events, and starts with the arrow tool.
' RemoveBuildingHandlers undoes the building subscriptions attached by AddBuildingHandlers,
' including the per-item Modified events of construction and opening types.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Drawings
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Undo
Imports VelmeMex.Math

Imports VelmeMex.Physics
Imports VelmeMex.Architectural.Sketches

Imports vdControls
Imports vdGeometry
Imports vdRenderModule
Imports vdRenderModule.Enums
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Serialize
Imports VectorDraw.Actions
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdPrimaries

''' <summary>
''' Contains the definition of the Editor2D class.
''' </summary>
Namespace UI

    ''' <summary>
    ''' A 2d sketcher ... drawing tool.
    ''' </summary>
    Partial Public NotInheritable Class Editor2D
        Implements IReceivesActions, IHasToolSet, IDataChanger, IRaisesGenericEvent
        Implements IHasHelp
#Region "Declarations"

#Region "Events"


        ''' <summary>
        ''' Occurs when the state of Data has changed.
        ''' </summary>
        ''' <remarks>Implementation of IDataChanger</remarks>
        Public Event DataChanged As IDataChanger.DataChangedEventHandler _
            Implements IDataChanger.DataChanged

        ''' <summary>
        ''' Updates the visualized toolset.
        ''' </summary>
        Public Event UpdateVisualisedToolset As IHasToolSet.UpdateVisualisedToolsetEventHandler _
            Implements IHasToolSet.UpdateVisualisedToolset

        ''' <summary>
        ''' Focuses the ribbon tab.
        ''' </summary>
        Public Event FocusRibbonTab As IHasToolSet.FocusRibbonTabEventHandler _
            Implements IHasToolSet.FocusRibbonTab

        ''' <summary>
        ''' Gets a toolset tool of the ribbon.
        ''' </summary>
        Private Event GetVisualisedTool As IHasToolSet.GetToolEventHandler _
            Implements IHasToolSet.GetTool

        ''' <summary>
        ''' Generic event - May or May not be used.
        ''' </summary>
        Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler _
            Implements IRaisesGenericEvent.GenericEvent

        ''' <summary>
        ''' Set the cursor for the tool
        ''' </summary>
        Public Event SetCursor As SetCursorEventHandler

        ''' <summary>
        ''' Deletes the toolset ribbon.
        ''' </summary>
        Private Event DeleteRibbonGroup As IHasToolSet.DeleteRibbonGroupToolsEventHandler _
            Implements IHasToolSet.DeleteRibbonGroupTools


        ''' <summary>
        ''' Occurs when the 2d sketch is updated.
        ''' </summary>
        Public Event Update3DSketch As Update3DSketchEventHandler

        ''' <summary>
        ''' Updates the texture of the Buildings in Floor.3d
        ''' </summary>
        Public Event UpdateFloorPlans3D As UpdateFloorPlans3DEventHandler

        ''' <summary>
        ''' Occurs when a Floor or a Space is selected (name passed as parameter as string)
        ''' </summary>
        Public Event Set3DSelected As Set3DSelectedEventHandler

#End Region

#Region "Fields"

        ''' <summary>
        ''' Tools known to the editor; the constructor creates it empty, and tools are looked up by
        ''' key through GetTool.
        ''' </summary>
        Private _ArchTools As List(Of ITool)
        ''' <summary>
        ''' The tool that currently receives drawing-control input; the constructor starts with the
        ''' arrow tool.
        ''' </summary>
        Private _ActiveTool As ITool
        Private _toolset As Toolset
#End Region

#End Region

#Region ": UI :"

        Private _Building As Building
        Private _vd As vdFramedControl
        Private _StatusLabel As System.Windows.Forms.Label
        Private _FloorManager As FloorManager

        ''' <summary>
        ''' One sketch per building floor, built in the order of _Building.Floors; ActiveFloorSketch
        ''' is resolved from this list.
        ''' </summary>
        Private _FloorSketches As List(Of FloorSketch)
        Private _ExtraTools As IEditingTools
#Region "Property Editor"

        ''' <summary>
        ''' Declared WithEvents, but the constructor still attaches its grid handlers explicitly
        ''' with AddHandler.
        ''' </summary>
        Private WithEvents _XPGrid As XPropertyGrid

#End Region

#End Region

#Region "Friend Methods"
        ''' <summary>
        ''' Default help topic used when no more specific topic is set.
        ''' </summary>
        Private _HelpTopic As String = "project/buildingmodel"
        Private _PropertyCatagory As String = String.Empty
#End Region

        Private Shared _Strings As Localization.LocalizedStrings
        Private _Container As Control
        Private _Units As Units
        Private _ProcessingMouseUp As Boolean = False
        Private _recordedActions As List(Of String)
        Private _lastToolKey As String
        ''' <summary>
        ''' Nothing until the constructor assigns the active floor's sketch through the
        ''' ActiveFloorSketch property.
        ''' </summary>
        Private _ActiveFloorSketch As FloorSketch = Nothing

#Region "Publics"

        ''' <summary>
        ''' Initializes the 2d sketch with a building and the necessary panel containing everything.
        ''' </summary>
        ''' <param name="building">The Building to edit, in order to allow multipleSelect functionality.</param>
        ''' <param name="container">The panel containing the editor. Needed for positioning the ribbon.</param>
        ''' <param name="statusLabel">The status label, where cursor coordinates are shown.</param>
        ''' <param name="floorsPanel">The panel where floors are shown.</param>
        ''' <remarks>Raises DataChanged message after modifications have been done.</remarks>
        Public Sub New(building As Building, container As Control, statusLabel As System.Windows.Forms.Label, floorsPanel As Control,
                      extraTools As IEditingTools, xpGrid As XPropertyGrid, language As String, units As Units)

            _Building = building
            _StatusLabel = statusLabel
            _ArchTools = New List(Of ITool)
            _Units = units
            ' _Strings is Shared, so each new editor replaces the localized strings seen by every
            ' Editor2D instance, using the language passed last.
            _Strings = New Localization.LocalizedStrings("Architectural\Editor2D_" & language)

            _Container = container
            _ExtraTools = extraTools

            ' The editing tools route tool lookup, tool activation, undoable commands and toolset
            ' refreshes back into this editor.
            AddHandler _ExtraTools.GetTool, AddressOf GetTool_Handler
            AddHandler _ExtraTools.SetActiveTool, AddressOf ActivateTool
            ' Undoable commands from the editing tools and from the FloorManager both go to
            ' HandleToolCommand, so they share one command path.
            AddHandler _ExtraTools.UndoableCommand, AddressOf HandleToolCommand
            AddHandler _ExtraTools.UpdateVisualizedToolset, AddressOf UpdateVisualisedToolsetHandler

            _XPGrid = xpGrid
            AddHandler _XPGrid.PropertySelected, AddressOf PropertyGrid_Selected
            AddHandler _XPGrid.ChangedData, AddressOf PropertyGrid_ChangedData
            AddHandler _XPGrid.UnboundPropertyChanged, AddressOf PropertyGrid_UnboundPropertyChanged
            AddHandler _XPGrid.PropertyButtonClicked, AddressOf PropertyGrid_ButtonClicked
            AddHandler _XPGrid.AfterListIndexChanged, AddressOf PropertyGrid_ListIndexChanged

            ' The floor manager works on the same building, status label, units and editing tools
            ' as the editor, and reports back only through the events hooked below.
            _FloorManager = New FloorManager(building, floorsPanel, statusLabel, _Units, _ExtraTools)
            AddHandler _FloorManager.UndoableCommand, AddressOf HandleToolCommand
            AddHandler _FloorManager.Zoom, AddressOf FloorManagerZoom
            AddHandler _FloorManager.SelectFloor, AddressOf SelectFloorHandler
            AddHandler _FloorManager.GetFloorDocument, AddressOf GetFloorDocument
            AddHandler _FloorManager.UpdateFloorPlan, AddressOf UpdateFloorPlanHandler
            AddHandler _FloorManager.UpdateElementTransparency, AddressOf UpdateElementsTransparency
            AddHandler _FloorManager.UpdateAdjacentFloorPlans, AddressOf UpdateAdjacentFloorsHandler

            InitializeToolset()
            InitiateVDraw(container)

            ' Sketches must exist before the lookup on the active floor below; with an empty list
            ' that lookup has nothing to find.
            _FloorSketches = New List(Of FloorSketch)
            For Each f As Floor In _Building.Floors
                ' Each sketch wraps one floor and gets the shared editing tools.
                Dim fs As New FloorSketch(f, _ExtraTools)
                _FloorSketches.Add(fs)
            Next

            ActiveFloorSketch = GetFloorSketch(_Building.ActiveFloor)
            ' The active sketch's document is initialized before it becomes the control's active
            ' document.
            InitDoc(ActiveFloorSketch.Document)

            VD.BaseControl.SetActiveDocument(ActiveFloorSketch.Document)
            ' Automatic grips are turned off for the document made active just above.
            _vd.BaseControl.ActiveDocument.EnableAutoGripOn = False

            ' Grid visibility follows the active floor's own setting, not a control default.
            _vd.BaseControl.ActiveDocument.GridMeasure.Visible = _Building.ActiveFloor.GridVisible
            _vd.SetCursor(CursorType.CrossArrow)

            AddHandler _vd.BaseControl.ActionDraw, AddressOf vdActionDraw
            AddHandler _vd.BaseControl.vdMouseDown, AddressOf vdMouseDown
            AddHandler _vd.BaseControl.vdMouseUp, AddressOf vdMouseUp
            AddHandler _vd.BaseControl.vdMouseLeave, AddressOf vdMouseLeave
            AddHandler _vd.BaseControl.vdMouseWheel, AddressOf vdMouseWheel
            ' These three handlers attach to the document that is active at this moment, so they
            ' follow that document object and not documents made active later.
            AddHandler _vd.BaseControl.ActiveDocument.ActionEnd, AddressOf VDraw_ActionEnd
            AddHandler _vd.BaseControl.ActiveDocument.OnDrawAfter, AddressOf AfterDrawAll
            AddHandler _vd.BaseControl.ActiveDocument.ActionStart, AddressOf ActionStartHandler
            ' InitializeDocument is raised by the base control rather than by one document, so
            ' this handler does not depend on which document is active.
            AddHandler _vd.BaseControl.InitializeDocument, AddressOf InitializeDocumentHandler

            ' The arrow tool is the starting tool; it is activated with no argument, and the
            ' control takes its context menu from it.
            _ActiveTool = GetTool("ArrowTool")
            _ActiveTool.Activate(Nothing)
            _vd.ContextMenuStrip = _ActiveTool.ContextMenu
            ' Building subscriptions are attached last, after the sketches and the active tool are
            ' ready to react to them.
            AddBuildingHandlers()
        End Sub
        ''' <summary>
        ''' Mirrors AddBuildingHandlers; detaching from the building lets the editor stop reacting
        ''' to it without being kept alive by its events.
        ''' </summary>
        Private Sub RemoveBuildingHandlers()
            RemoveHandler _Building.ActiveFloorChanged, AddressOf ActiveFloorChangedHandler
            RemoveHandler _Building.FloorAdded, AddressOf FloorAddedHandler
            RemoveHandler _Building.FloorRemoved, AddressOf FloorDeletedHandler
            RemoveHandler _Building.ConstructionTypeAdded, AddressOf ConstructionTypeAdded
            RemoveHandler _Building.ConstructionTypeRemoved, AddressOf ConstructionTypeRemoved
            ' Only construction types still in the collection are reached; a type already removed
            ' from the building keeps any handler it still has.
            For Each ct In _Building.ConstructionTypes
                RemoveHandler ct.Modified, AddressOf ConstructionTypeModified
            Next
            RemoveHandler _Building.NorthAngleModified, AddressOf NorthAngleModified
            RemoveHandler _Building.ElectricianStampModified, AddressOf ElectricianStampModified
            RemoveHandler _Building.LocationModified, AddressOf LocationModified

            RemoveHandler _Building.OpeningTypeAdded, AddressOf OpeningTypeAdded
            RemoveHandler _Building.OpeningTypeRemoved, AddressOf OpeningTypeRemoved
            ' Opening types follow the same per-item rule: only those currently in OpeningTypes
            ' are detached.
            For Each ot In _Building.OpeningTypes
                RemoveHandler ot.Modified, AddressOf OpeningTypeModified
            Next
        End Sub

#End Region

    End Class

End Namespace
