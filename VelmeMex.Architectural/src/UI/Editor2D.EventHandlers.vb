' Keeps an Editor2D in step with a Building model, its floor sketches, its tool galleries and the
' property grid. SetBuilding builds one FloorSketch per floor and makes the active one current,
' then subscribes to building, construction-type and opening-type events. Those handlers pass each
' change to the tools, to the ribbon through UpdateVisualisedToolset, and to every floor sketch.
' Property grid callbacks dispatch by element type to tool classes and collect UndoableChange
' lists, which are applied as one ModifyElementsCommand through HandleToolCommand. The
' ActiveFloorSketch setter moves the selection subscription, draws the sketch on demand, and
' points the tools and the VectorDraw control at its document.
Imports VelmeMex.Graphs
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Debugging
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Actions
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace UI
Partial Public NotInheritable Class Editor2D
    Implements IReceivesActions, IHasToolSet, IDataChanger, IRaisesGenericEvent, IHasHelp

#Region "Events"

    ''' <summary>
    ''' Raised when the visualized toolset needs to be updated
    ''' </summary>
#End Region


#Region "Private fields"


#End Region

    ''' <summary>
    ''' Subscribes to the current _Building. Modified is hooked only on construction and opening
    ''' types present at this moment; types added later are hooked by ConstructionTypeAdded and
    ''' OpeningTypeAdded.
    ''' </summary>
    Private Sub AddBuildingHandlers()
        AddHandler _Building.ActiveFloorChanged, AddressOf ActiveFloorChangedHandler
        AddHandler _Building.FloorAdded, AddressOf FloorAddedHandler
        AddHandler _Building.FloorRemoved, AddressOf FloorDeletedHandler
        AddHandler _Building.ConstructionTypeAdded, AddressOf ConstructionTypeAdded
        AddHandler _Building.ConstructionTypeRemoved, AddressOf ConstructionTypeRemoved
        For Each c In _Building.ConstructionTypes
            AddHandler c.Modified, AddressOf ConstructionTypeModified
        Next
        AddHandler _Building.NorthAngleModified, AddressOf NorthAngleModified
        AddHandler _Building.ElectricianStampModified, AddressOf ElectricianStampModified
        AddHandler _Building.LocationModified, AddressOf LocationModified
        AddHandler _Building.OpeningTypeAdded, AddressOf OpeningTypeAdded
        AddHandler _Building.OpeningTypeRemoved, AddressOf OpeningTypeRemoved
        For Each c In _Building.OpeningTypes
            AddHandler c.Modified, AddressOf OpeningTypeModified
        Next
    End Sub


    ''' <summary>
    ''' Sets the Buildings of the Editor2D
    ''' </summary>
    ''' <param name="building">Building instance to be set.</param>
    Public Sub SetBuilding(building As Building)
        ' Runs while _Building still refers to the previous building, so handlers are detached
        ' from the old model before the field is replaced.
        RemoveBuildingHandlers()


        _Building = building
        _FloorSketches = New List(Of FloorSketch)
        ' Every floor gets a sketch up front, but only the active one is drawn here; the
        ' ActiveFloorSketch setter draws a sketch on demand when it is not yet Drawn.
        For Each Floor In _Building.Floors
            Dim f As FloorSketch
            f = New FloorSketch(Floor, _ExtraTools)
            _FloorSketches.Add(f)
        Next
        ActiveFloorSketch = GetFloorSketch(_Building.ActiveFloor)
        InitDoc(ActiveFloorSketch.Document)
        VD.BaseControl.SetActiveDocument(ActiveFloorSketch.Document)
        ' Subscribing last means building events raised during the setup above are not handled by
        ' this editor.
        AddBuildingHandlers()
    End Sub


#Region "VectorDraw related"

    Private Sub InitializeDocumentHandler(ByVal doc As vdDocument)
    End Sub


    ''' <summary>
    ''' Vetoes VectorDraw's dynamic rotate by setting the ByRef Cancel flag; every other action name
    ''' passes through unchanged.
    ''' </summary>
    Private Sub ActionStartHandler(sender As Object, ActionName As String, ByRef Cancel As Boolean)
        Select Case ActionName
            Case "BaseAction_ActionDynamicRot"
                Cancel = True
        End Select
    End Sub


    Private Sub AfterDrawAll(ByVal sender As Object, ByVal render As vdRender)
    End Sub

#End Region

#Region "Handlers"

    ''' <summary>
    ''' Solar paths are rebuilt first, then the north angle is resketched on every floor except the
    ''' building's active floor.
    ''' </summary>
    Private Sub NorthAngleModified()
        ResketchSolarPaths()
        _FloorSketches.Where(Function(f As FloorSketch) f.Floor IsNot _Building.ActiveFloor).ToList().ForEach(
            Sub(f As FloorSketch)
                f.ResketchNorthAngle()
            End Sub)
    End Sub


    ''' <summary>
    ''' Same order as NorthAngleModified: solar paths first, then the stamp is redrawn on non-active
    ''' floors only.
    ''' </summary>
    Private Sub ElectricianStampModified()
        ResketchSolarPaths()
        _FloorSketches.Where(Function(f As FloorSketch) f.Floor IsNot _Building.ActiveFloor).ToList().ForEach(
            Sub(f As FloorSketch)
                f.ResketchElectricianStamp()
            End Sub)
    End Sub


    Private Sub LocationModified()
        ResketchSolarPaths()
    End Sub

    ' Updates the solar paths
    Private Sub ResketchSolarPaths()
        ' Solars and SPges refer to the same list, so the elements whose geometry is updated are
        ' exactly the ones passed to Resketch; UpdateGeometry receives Nothing here.
        Dim SPges As List(Of Element) = _Building.Elements.OfType(Of SolarPath).Cast(Of Element).ToList
        Dim Solars As List(Of Element) = SPges
        Solars.ForEach(Sub(p) p.UpdateGeometry(Nothing))
        Resketch(SPges)
    End Sub


    ''' <summary>
    ''' Hooks the new type's Modified event, then replays a modification with an empty property name
    ''' so galleries and sketches pick up the new type immediately.
    ''' </summary>
    Private Sub ConstructionTypeAdded(c As ConstructionType)
        AddHandler c.Modified, AddressOf ConstructionTypeModified
        ConstructionTypeModified(c, "")
    End Sub


    Private Sub ConstructionTypeRemoved(c As ConstructionType)
        ' Detaching before the refresh means later edits to the removed type no longer reach this
        ' editor; the refresh still runs once so galleries and sketches drop it.
        RemoveHandler c.Modified, AddressOf ConstructionTypeModified
        ConstructionTypeModified(c, "")
    End Sub


    ''' <summary>
    ''' Three steps in order: each architectural tool with a construction-type gallery updates its
    ''' gallery, then the ribbon is told to redisplay the active tool's gallery, then every floor
    ''' sketch (not only the active one) resketches elements affected by the type.
    ''' </summary>
    Private Sub ConstructionTypeModified(ByVal c As ConstructionType, ByVal [property] As [String])
        For Each Tool As Tools.ITool In _ArchTools
            If TypeOf Tool Is Tools.IToolWithConstructionTypesGallery Then
                DirectCast(Tool, Tools.IToolWithConstructionTypesGallery).CTypeModified(c)
            End If
        Next
        ' Update Ribbon Construction Types Gallery
        If TypeOf _ActiveTool Is Tools.IToolWithConstructionTypesGallery Then
            RaiseEvent UpdateVisualisedToolset(DirectCast(_ActiveTool, Tools.IToolWithConstructionTypesGallery).ConstructionTypesGallery, False)
        End If
        For Each sketch As FloorSketch In _FloorSketches
            sketch.ResketchAfterCTypeModified(c)
        Next
    End Sub


    Private Sub OpeningTypeAdded(c As OpeningType)
        AddHandler c.Modified, AddressOf OpeningTypeModified
        OpeningTypeModified(c, "")
    End Sub


    Private Sub OpeningTypeRemoved(c As OpeningType)
        RemoveHandler c.Modified, AddressOf OpeningTypeModified
        OpeningTypeModified(c, "")
    End Sub


    ''' <summary>
    ''' Mirrors ConstructionTypeModified for opening types: tool galleries, then the ribbon gallery
    ''' of the active tool, then every floor sketch.
    ''' </summary>
    Private Sub OpeningTypeModified(ByVal c As OpeningType, ByVal [Property] As [String])
        For Each Tool As Tools.ITool In _ArchTools
            If TypeOf Tool Is Tools.IToolWithOpeningTypesGallery Then
                DirectCast(Tool, Tools.IToolWithOpeningTypesGallery).OTypeModified(c)
            End If
        Next

        If TypeOf _ActiveTool Is Tools.IToolWithOpeningTypesGallery Then
            RaiseEvent UpdateVisualisedToolset(DirectCast(_ActiveTool, Tools.IToolWithOpeningTypesGallery).Gallery, False)
        End If

        For Each sketch As FloorSketch In _FloorSketches
            sketch.ResketchAfterOTypeModified(c)
        Next

    End Sub

#End Region

#Region "PropertyGrid"

    ''' <summary>
    ''' Records the selected category and, when the grid shows at least one Element, asks
    ''' _ExtraTools for the help topic of the first Element found; otherwise _HelpTopic keeps its
    ''' previous value.
    ''' </summary>
    Private Sub PropertyGrid_Selected(sender As XPropertyGrid, Propdata As PropData)
        Dim ActiveObject As Object
        _PropertyCatagory = Propdata.Category

        ' Is set to selected objects under Pointer(Arrow Tool/LocalEditTool) in xPropertyGrid.Source 
        Dim data As List(Of Object) = _XPGrid.Datasource.ToList
        ActiveObject = data.FirstOrDefault(Function(o As Object) TypeOf (o) Is Element)

        If ActiveObject IsNot Nothing Then
            _HelpTopic = _ExtraTools.GetHelpTopic(ActiveObject, _PropertyCatagory)
        End If

    End Sub


    ''' <summary>
    ''' Ends the pending grid edit so the data list below reflects the committed values before the
    ''' button's action runs.
    ''' </summary>
    Private Sub PropertyGrid_ButtonClicked(sender As XPropertyGrid, propertyData As PropData)
        sender.EndActiveEdit()
        Dim data As List(Of Object) = _XPGrid.Datasource.ToList

        Dim propertyChanges As New List(Of UndoableChange)

        Select Case propertyData.Path
            ' The Flat button path is matched so that it falls through with no action and no undo
            ' command.
            Case "Flat"
            ' DIMENSIONS 
            Case "MeasureLineLineType", "MeasureLineLineWeight", "EdgeLinesLineType", "EdgeLinesLineWeight", "ExtensionLinesLineType", "ExtensionLinesLineWeight"
                Dim dimTool As Tools.DimensionTool = DirectCast(GetTool("DimensionTool"), Tools.DimensionTool)
                ' Every object in the grid is cast to Element, so this branch expects the
                ' datasource to hold only elements.
                propertyChanges.AddRange(dimTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, data.Select(Function(o) DirectCast(o, Element)).ToList))
                ' OPENINGS
            Case "U_mode_IndexName"
                ' Looks only at the first grid object, so at least one object must be present; the
                ' first matching type wins. These tool calls return nothing into propertyChanges,
                ' so no ModifyElementsCommand is built for this path.
                Select Case True
                    Case TypeOf data(0) Is Window
                        Dim WindowTool As Tools.WindowTool = CType(GetTool("WindowTool"), Tools.WindowTool)
                        WindowTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(data(0), Opening), _ExtraTools)
                    Case TypeOf data(0) Is Door
                        Dim DoorTool As Tools.DoorTool = CType(GetTool("doorTool"), Tools.DoorTool)
                        DoorTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(data(0), Door))
                    Case TypeOf data(0) Is Wall
                        Dim WallTool As Tools.WallTool = CType(GetTool("WallTool"), Tools.WallTool)
                        WallTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(data(0), Wall))
                    Case TypeOf data(0) Is Slab
                        Dim SlabTool As Tools.SlabTool = CType(GetTool("SlabTool"), Tools.SlabTool)
                        SlabTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(data(0), Slab))
                End Select

            ' Local shading is handled only when the first object is a Window; other types are
            ' ignored.
            Case "LocalShadingName"
                Select Case True
                    Case TypeOf data(0) Is Window
                        Dim WindowTool As Tools.WindowTool = CType(GetTool("WindowTool"), Tools.WindowTool)
                        WindowTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(data(0), Opening), _ExtraTools)
                End Select

            Case Else
                ' DRAWING SKETCH ELEMENTS SPECIALIZED
                For Each p As Object In data
                    Select Case True
                        Case TypeOf p Is Elements.Polyline
                            Dim PolylineTool As Tools.PolylineTool = CType(GetTool("PolylineTool"), Tools.PolylineTool)
                            propertyChanges.AddRange(PolylineTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(p, Elements.Polyline)))
                        Case TypeOf p Is Elements.Rectangle
                            Dim RectangleTool As Tools.RectangleTool = CType(GetTool("RectangleTool"), Tools.RectangleTool)
                            propertyChanges.AddRange(RectangleTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(p, Elements.Rectangle)))
                        Case TypeOf p Is Elements.Circle
                            Dim CircleTool As Tools.CircleTool = CType(GetTool("CircleTool"), Tools.CircleTool)
                            propertyChanges.AddRange(CircleTool.PropertyGridButtonClicked(_XPGrid, propertyData.Path, CType(p, Elements.Circle)))
                        Case TypeOf p Is Roof
                            Dim RoofTool As Tools.RoofTool = CType(GetTool("RoofTool"), Tools.RoofTool)
                            propertyChanges.AddRange(RoofTool.PropertyGridButtonClicked(propertyData.Path, CType(p, Roof)))
                        Case TypeOf p Is Wall
                            Dim WallTool As Tools.WallTool = CType(GetTool("WallTool"), Tools.WallTool)
                            propertyChanges.AddRange(WallTool.PropertyGridButtonClicked(propertyData.Path, CType(p, Wall)))
                    End Select
                Next
                propertyChanges.AddRange(_ExtraTools.PropertyGridButtonClicked(_XPGrid, propertyData.Path, propertyData.FullPath, data))
        End Select

        ' All gathered changes become a single undoable command, so one undo reverts the whole
        ' button action; the grid is refreshed only when something changed.
        If propertyChanges.Count > 0 Then
            Dim modifyCommand As New ModifyElementsCommand(propertyChanges, _Strings.LocalizedString("PropertiesModified"))
            HandleToolCommand(modifyCommand)
            sender.UpdateProperties(False, False)
        End If
    End Sub

    Public Sub PropertyGrid_ListIndexChanged(ByVal sender As XPropertyGrid, ByVal listprodata As PropData, ByVal ActiveObject As Object, ByVal ActiveIndex As Integer)
        ' Forwards call to PropertyGridListIndexChanged stating the deepest Object selected if only 1 object is selected by XPropertyGrid
        If TypeOf sender.Source Is IList(Of Object) AndAlso DirectCast(sender.Source, IList(Of Object)).Count = 1 Then
            Dim ActiveObject1 As Object = DirectCast(sender.Source, IList(Of Object))(0)
            Select Case True
                Case TypeOf ActiveObject1 Is Elements.Polyline
                    Dim e As Elements.Polyline = CType(ActiveObject1, Elements.Polyline)
                    Tools.PolylineTool.PropertyGridListIndexChanged(sender, listprodata, ActiveObject, ActiveIndex)
                    ' After the polyline tool has applied the list index change, only that
                    ' polyline is resketched on the active floor.
                    ActiveFloorSketch.Resketch(Nothing, Nothing, New List(Of Element) From {e}, True, True)
            End Select

            ' Forward call for alist editing for pointer editing tool outside plans
            _ExtraTools.PropertyGridListIndexChanged(sender, listprodata, ActiveObject, ActiveIndex)
        End If
    End Sub


    Private Sub PropertyGrid_UnboundPropertyChanged(sender As XControl, propertyItem As PropData, NewValue As Object)
        ' Changes go to the active floor's selection rather than to the grid source; with an empty
        ' selection nothing happens.
        If _Building.ActiveFloor.Selection.Count > 0 Then
            Dim propertyChanges As New List(Of UndoableChange)
            For Each selectedElement As Element In _Building.ActiveFloor.Selection
                ' Select Case True takes the first matching branch, so the branch order decides
                ' which tool handles an element; walls also receive the
                ' simple-construction-and-opening-types setting, and any other element goes to
                ' _ExtraTools.
                Select Case True
                    Case TypeOf selectedElement Is Window
                        propertyChanges.AddRange(Tools.WindowTool.GetPropertyChanges(CType(selectedElement, Window), propertyItem.Path, NewValue))
                    Case TypeOf selectedElement Is Door
                        propertyChanges.AddRange(Tools.DoorTool.GetPropertyChanges(CType(selectedElement, Door), propertyItem.Path, NewValue))
                    Case TypeOf selectedElement Is Wall
                        propertyChanges.AddRange(Tools.WallTool.GetPropertyChanges(CType(selectedElement, Wall), propertyItem.Path, NewValue, _ExtraTools.ToolProperties.SimpleConstructionAndOpeningTypes))
                    Case Else
                        propertyChanges.AddRange(_ExtraTools.GetPropertyChanges(_XPGrid, selectedElement, propertyItem.Path, NewValue))
                End Select
            Next

            If propertyChanges.Count > 0 Then
                Dim modifyCommand As New ModifyElementsCommand(propertyChanges, _Strings.LocalizedString("PropertiesModified"))
                HandleToolCommand(modifyCommand)
                ' The sender is cast to XPropertyGrid here, so this handler expects to be raised
                ' by a property grid.
                _ExtraTools.PropertyGridChangedData(sender, modifyCommand, propertyItem, CType(sender, XPropertyGrid).Source)
            End If

        End If
    End Sub


    Private Sub PropertyGrid_ChangedData(ByVal sender As XControl, cmd As Command, ByVal propertyItem As PropData, ByVal boundObject As Object)
        ' Rewraps the grid's command as a ModifyElementsCommand. When both the change list and the
        ' selection are non-empty, only the first change is tagged with the first selected
        ' element.
        Dim modifyCommand As New ModifyElementsCommand(cmd.Changes, cmd.Description)
        If modifyCommand.Changes.Count > 0 AndAlso _Building.ActiveFloor.Selection.Count > 0 Then
            modifyCommand.Changes(0).ElementModified = _Building.ActiveFloor.Selection(0)
        End If

        HandleToolCommand(modifyCommand)
        ' Stamps the active floor's modification time with the local clock after the command has
        ' been handled.
        _Building.ActiveFloor.ModificationHistory.Modified = Now

        _ExtraTools.PropertyGridChangedData(sender, modifyCommand, propertyItem, boundObject)
    End Sub


#End Region

#Region "Mouse"

    ''' <summary>
    ''' Grips and error markers are redrawn after every VectorDraw action, as the action may have
    ''' moved the view or the geometry.
    ''' </summary>
    Private Sub VDraw_ActionEnd(sender As Object, ActionName As String)
        ActiveFloorSketch.RedrawGrips()
        ActiveFloorSketch.RedrawErrors()
    End Sub


    Private Sub vdMouseWheel(e As MouseEventArgs, ByRef cancel As Boolean)
        If ActiveFloorSketch.Floor.Selection.Count > 0 Then
            ActiveFloorSketch.RedrawGrips()
        End If
        ActiveFloorSketch.RedrawErrors()
        ' Records the zoom as a script line. Invariant culture and "F2" give a dot decimal
        ' separator and two digits whatever the user's locale, e.g. a view size of 123.456 is
        ' recorded as p.Editor2dSetViewSize(123.46).
        ActionRecording(String.Format("p.Editor2dSetViewSize({0})", _vd.BaseControl.ActiveDocument.ActiveLayOut.ViewSize.ToString("F2", Globalization.CultureInfo.InvariantCulture)), Nothing)
    End Sub

#End Region


    ''' <summary>
    ''' Converts both model points to VectorDraw points and zooms the current document to the window
    ''' they span.
    ''' </summary>
    Private Sub FloorManagerZoom(ByVal p1 As Geometry.Point, ByVal p2 As Geometry.Point)
        Document.ZoomWindow(p1.TogPoint(), p2.TogPoint())
    End Sub


    Private Sub UpdateElementsTransparency()
    End Sub


#Region "Floor related"

    Public Property ActiveFloorSketch As FloorSketch
        Get
            Return _ActiveFloorSketch
        End Get
        Set(value As FloorSketch)
            ' The old floor's SelectionChanged subscription must be removed while
            ' _ActiveFloorSketch still refers to it; after reassignment the old floor is no longer
            ' reachable here.
            If _ActiveFloorSketch IsNot Nothing Then
                ' na ginei auto prin to asign New FloorSketch
                RemoveHandler _ActiveFloorSketch.Floor.SelectionChanged, AddressOf FloorSelectionChangedHandler
            End If
            _ActiveFloorSketch = value
            If _ActiveFloorSketch IsNot Nothing Then
                Logger.Log("Active floor changed", "Architectural")
                AddHandler _ActiveFloorSketch.Floor.SelectionChanged, AddressOf FloorSelectionChangedHandler
                ' Sketches are drawn on first activation. DoEvents lets pending UI messages run
                ' before a possibly long draw, and InitDoc then prepares the freshly drawn
                ' document.
                If Not _ActiveFloorSketch.Drawn Then
                    Application.DoEvents()
                    _ActiveFloorSketch.Draw()
                    InitDoc(_ActiveFloorSketch.Document)
                End If
                ' The active tool is reset before the tools are moved to the new document, so it
                ' does not carry state from the previous floor.
                If _ActiveTool IsNot Nothing Then _ActiveTool.Reset() 'Arrow Reset first
                _ArchTools.ForEach(Sub(t)
                                       t.SetDocument(_ActiveFloorSketch.Document)
                                   End Sub)
                _vd.BaseControl.SetActiveDocument(_ActiveFloorSketch.Document)
                ' Automatic grips are turned off on the new document after it becomes active.
                _vd.BaseControl.ActiveDocument.EnableAutoGripOn = False
                RedrawDocument("Active floor changed")
                ' The grid is reloaded from the new floor's own selection, so switching floors
                ' changes what the grid shows.
                UpdatePropertyGrid(_ActiveFloorSketch.Floor.Selection)
                _vd.SetCursor(CursorType.Arrow)
            End If
        End Set
    End Property


    Private Function GetFloorSketch(ByVal floor As Floor) As FloorSketch
        ' Matches by reference identity; returns Nothing when no sketch wraps the given floor.
        Return _FloorSketches.FirstOrDefault(Function(f) f.Floor Is floor)
    End Function


    ' ========================================================================
    ' New FloorSketch handler (FloorSketches for Elevations are seperately added)
    Private Sub FloorAddedHandler(ByVal Floor As Floor)
        ' A sketch for a newly added floor is drawn immediately and gets its document initialised,
        ' then the action-end, after-draw and action-start handlers are attached to that document.
        Dim NewFloorSketch As New FloorSketch(Floor, _ExtraTools)
        NewFloorSketch.Draw()

        InitDoc(NewFloorSketch.Document)
        AddHandler NewFloorSketch.Document.ActionEnd, AddressOf VDraw_ActionEnd
        AddHandler NewFloorSketch.Document.OnDrawAfter, AddressOf AfterDrawAll
        AddHandler NewFloorSketch.Document.ActionStart, AddressOf ActionStartHandler 'cancel dynamic rotate

        'Select ArrowTool
        Action("ArrowTool", Nothing)

        ' The sketch is added to the list only after the arrow tool has been selected.
        _FloorSketches.Add(NewFloorSketch)
    End Sub

#End Region

End Class

End Namespace
