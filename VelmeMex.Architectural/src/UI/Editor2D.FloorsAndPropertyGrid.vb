' Keeps the 2D editor in step with the building's floors and with the current selection, and fills
' the property grid to match. The floor handlers drop a deleted floor's sketch and unhook its
' document events, switch the active sketch and floor tab when the active floor changes, and
' refresh the toolset display. UpdatePropertyGrid does most of the work. With nothing selected it
' shows the active floor. A selection of one kind goes to the matching tool, an app-specific
' selection goes to _ExtraTools, and a mixed selection shows only the properties its elements
' share. Most branches define the grid's properties before assigning _XPGrid.Source.
Imports VelmeMex.Debugging
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.TSystem.Collections

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.Sketches

Imports VelmeMex.Architectural.Tools.Grids
Imports VelmeMex.Architectural.UI.Events
Imports VelmeMex.Architectural.UI.Events.Editor2DEvents
Imports VelmeMex.Drawings

Imports VelmeMex.WindowsForms.Toolsets

Imports VelmeMex.Geometry.Point2DExtensions
Imports VelmeMex.Geometry.Point3DExtensions
Imports VelmeMex.Geometry.Vector2DExtensions
Imports VelmeMex.Geometry.Geometric2DExtensions

Namespace UI

	Partial Public NotInheritable Class Editor2D
		Implements IReceivesActions, IHasToolSet, Undo.IDataChanger, WindowsForms.IRaisesGenericEvent, WindowsForms.IHasHelp



        ''' <summary>
        ''' A floor with no sketch is ignored. Otherwise the sketch leaves _FloorSketches and its
        ''' document's ActionEnd, OnDrawAfter and ActionStart handlers are removed, so the deleted
        ''' floor's document no longer calls into this editor.
        ''' </summary>
        Private Sub FloorDeletedHandler(Floor As Floor)
            Dim sketch As Sketches.FloorSketch = GetFloorSketch(Floor)
            If sketch Is Nothing Then Exit Sub

            _FloorSketches.Remove(sketch)
            RemoveHandler sketch.Document.ActionEnd, AddressOf VDraw_ActionEnd
            RemoveHandler sketch.Document.OnDrawAfter, AddressOf AfterDrawAll
            RemoveHandler sketch.Document.ActionStart, AddressOf ActionStartHandler
        End Sub

        ''' <summary>
        ''' Sets the active sketch and floor tab first, then calls Activate(Nothing) on the current
        ''' tool. It then refreshes the toolset display and, when _ExtraTools exists and the project
        ''' tree view is on, the project tree.
        ''' </summary>
        Private Sub ActiveFloorChangedHandler(floor As Floor)
			ActiveFloorSketch = GetFloorSketch(floor)
			_FloorManager.SetActiveFloorTab(floor)

            _ActiveTool.Activate(Nothing)

            ' The name is compared in lower case, so "ArrowTool" matches too; True is passed only
            ' while the arrow tool is active.
            If _ActiveTool.Name.ToLowerInvariant = "arrowtool" Then
                RaiseEvent UpdateVisualisedToolset(ModelTab, True)
            Else
                RaiseEvent UpdateVisualisedToolset(ModelTab, False)
            End If

            If Not _ExtraTools Is Nothing AndAlso _Building.ViewSettings.ViewTree Then _ExtraTools.UpdateProjectTree()
        End Sub

		''' <summary>
		''' Selection changes are ignored unless the building is shown in the Floor view type.
		''' </summary>
		Private Sub FloorSelectionChangedHandler(selected As List(Of Element), redraw As Boolean)
			If _Building.ViewSettings.CurrentViewType <> Drawings.ViewTypes.Floor Then Exit Sub

            If _ActiveTool.Name.ToLowerInvariant = "arrowtool" Then
                RaiseEvent UpdateVisualisedToolset(ModelTab, True)
            Else
                RaiseEvent UpdateVisualisedToolset(ModelTab, False)
            End If

            UpdatePropertyGrid(selected)
		End Sub

#Region "Property grid methods"

        ''' <summary>
        ''' A null selection counts as not homogeneous; otherwise the answer comes from the list's
        ''' IsHomogenous.
        ''' </summary>
        Private Function IsHomogenous(selection As List(Of Element)) As Boolean
            If selection Is Nothing Then
                Return False
            Else
                Return selection.IsHomogenous
            End If
        End Function

        ''' <summary>
        ''' Returns False at the first Architectural or Annotation element. For example, a list
        ''' holding one Architectural element and any others gives False. A list with none of those
        ''' domains gives True, and so does an empty list.
        ''' </summary>
        Private Function IsAppSpecific(Selection As List(Of Element)) As Boolean
            If Selection Is Nothing Then
                Return False
            Else
                For Each e In Selection
                    Select Case e.Domain
                        Case Element.Domains.Architectural, Element.Domains.Annotation
                            Return False
                    End Select
                Next
                Return True
            End If
        End Function

        ''' <summary>
        ''' The branches are tested in order, so a selection of one kind takes the homogeneous path
        ''' even when every element is app-specific. IsAppSpecific is reached only by mixed
        ''' selections.
        ''' </summary>
        Public Sub UpdatePropertyGrid(selection As List(Of Element))
            If selection Is Nothing OrElse selection.Count = 0 Then
                Dim f As Floor = _Building.ActiveFloor

                ' An augmented active floor is handed wholly to _ExtraTools, and this branch does
                ' not assign _XPGrid.Source.
                If Not _ExtraTools.IsAugmentedObject(f) Then
                    ' The application Id picks the floor fields. Ids 21 and 20 use fixed lists,
                    ' and only 20 adds StampVisible. Ids 29 and 27 let _ExtraTools build the grid.
                    ' Any other Id uses the default list.
                    If VelmeMex.Applications.Application.Current.Id = 21 Then
                        _XPGrid.Initialize(New String() {"Name", "Elevation", "Height", "FloorPlanDescription", "FloorPlanType", "NorthAngleVisible", "LegendVisible"}, True, True)
					ElseIf VelmeMex.Applications.Application.Current.Id = 20 Then
						_XPGrid.Initialize(New String() {"Name", "Elevation", "Height", "FloorPlanDescription", "FloorPlanType", "NorthAngleVisible", "LegendVisible", "StampVisible"}, True, True)
                    ElseIf VelmeMex.Applications.Application.Current.Id = 29 Then
                        _ExtraTools.InitiatePropertyGrid(_XPGrid, New List(Of Object) From {_Building.ActiveFloor})
                    ElseIf VelmeMex.Applications.Application.Current.Id = 27 Then
                        _ExtraTools.InitiatePropertyGrid(_XPGrid, New List(Of Object) From {_Building.ActiveFloor})
                    Else
                        ' The default list adds NetHeight and leaves out LegendVisible.
                        _XPGrid.Initialize(New String() {"Name", "Elevation", "Height", "NetHeight", "FloorPlanDescription", "FloorPlanType", "NorthAngleVisible"}, True, True)
                    End If

                    ' The floor plan's insertion point appears only when the floor has a floor
                    ' plan that is visible in 2D. It is edited as a Point2D with X and Y
                    ' sub-properties under Cat_General.
                    If Not f.FloorPlan Is Nothing AndAlso f.FloorPlan.Visible2D Then
						_XPGrid.AddProperties(New String() {"FloorPlan.InsertionPoint"}, False, True)
						With _XPGrid.Properties("FloorPlan.InsertionPoint")
							.EditorType = EditorTypes.Point2D
							.Category = "Cat_General"
							.AddSubProperties(New String() {"X", "Y"}, False, False)
                        End With
                    End If

                    _XPGrid.Source = _Building.ActiveFloor
                Else
                    _ExtraTools.InitiatePropertyGrid(_XPGrid, New List(Of Object) From {f})
                End If
            ElseIf IsHomogenous(selection) Then
                ' Each element is mapped through _ExtraTools.GetAugmentedObject. Because the
                ' selection is homogeneous, only o(0) is tested to choose the tool. For example,
                ' three walls give a Wall as o(0) and go to WallTool.
                Dim o As List(Of Object) = (From l In selection Select _ExtraTools.GetAugmentedObject(l, Nothing)).ToList
                ' Select Case True takes the first case whose test is True. Room and Door use
                ' exact type equality rather than TypeOf, so a subclass of either skips that case
                ' and is tested against the later cases.
                Select Case True
                    Case TypeOf o(0) Is NorthAngle
                        ' NorthAngle is set up here rather than by a tool, and its Center property
                        ' is shown under the localized name "InsertionPoint".
                        _XPGrid.Initialize(New String() {"Center", "Angle", "Size"}, True, False)
                        With _XPGrid.Properties("Center")
                            .EditorType = EditorTypes.Point2D
                            .AddSubProperties(New String() {"X", "Y"}, True, False)
                            .Name = _Strings.LocalizedString("InsertionPoint")
                            .Category = "Cat_General"
                        End With
                    Case o(0).GetType() Is GetType(Room)
                        ' Each tool is fetched by name and cast to its type. UpdateHelp receives
                        ' the tool's name, and some cases then set _HelpTopic explicitly.
                        Dim roomTool As Tools.RoomTool = DirectCast(GetTool("RoomTool"), Tools.RoomTool)
                        UpdateHelp(roomTool.Name)
                        roomTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/rooms"
                    Case TypeOf o(0) Is Text
                        Dim textTool As Tools.TextTool = DirectCast(GetTool("TextTool"), Tools.TextTool)
                        UpdateHelp(textTool.Name)
                        textTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/texts"
                    Case TypeOf o(0) Is Annotation
                        Dim annotationTool As Tools.AnnotationTool = DirectCast(GetTool("AnnotationTool"), Tools.AnnotationTool)
                        UpdateHelp(annotationTool.Name)
                        annotationTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Polyline
                        Dim polylineTool As Tools.PolylineTool = DirectCast(GetTool("PolylineTool"), Tools.PolylineTool)
                        UpdateHelp(polylineTool.Name)
                        polylineTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Rectangle
                        Dim rectangleTool As Tools.RectangleTool = DirectCast(gettool("RectangleTool"), Tools.RectangleTool)
                        UpdateHelp(rectangleTool.Name)
                        rectangleTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Circle
                        Dim circletool As Tools.circletool = DirectCast(gettool("CircleTool"), Tools.circletool)
                        UpdateHelp(circletool.Name)
                        circletool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Wall
                        Dim wallTool As Tools.WallTool = DirectCast(GetTool("WallTool"), Tools.WallTool)
                        UpdateHelp(wallTool.Name)
                        wallTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/walls"
                    Case TypeOf o(0) Is Window
                        Dim WindowTool As Tools.WindowTool = DirectCast(GetTool("WindowTool"), Tools.WindowTool)
                        UpdateHelp(WindowTool.Name)
                        WindowTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/windows"
                    Case o(0).GetType() Is GetType(Door)
                        Dim doorTool As Tools.DoorTool = DirectCast(GetTool("DoorTool"), Tools.DoorTool)
                        UpdateHelp(doorTool.Name)
                        doorTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/doors"
                    Case TypeOf o(0) Is Dimension
                        Dim dimensionTool As Tools.DimensionTool = DirectCast(GetTool("DimensionTool"), Tools.DimensionTool)
                        UpdateHelp(dimensionTool.Name)
                        dimensionTool.InitializePropertyGrid(_XPGrid, selection)
                        _HelpTopic = "project/buildingmodel/Architectural/dimensions"
                    Case TypeOf o(0) Is ThermalBridge
                        Dim thermalTool As Tools.ThermalBridges.ThermalBridgeTool = DirectCast(GetTool("ThermalBridgeTool"), Tools.ThermalBridges.ThermalBridgeTool)
                        thermalTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Slab
                        Dim slabTool As Tools.SlabTool = DirectCast(GetTool("SlabTool"), Tools.SlabTool)
                        UpdateHelp(slabTool.Name)
                        slabTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Column
                        Dim ColumnTool As Tools.Columns.ColumnTool = DirectCast(GetTool("ColumnTool"), Tools.Columns.ColumnTool)
                        ColumnTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Beam
                        Dim BeamTool As Tools.Beams.BeamTool = DirectCast(GetTool("BeamTool"), Tools.Beams.BeamTool)
                        BeamTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Roof
                        Dim roofTool As Tools.RoofTool = DirectCast(GetTool("RoofTool"), Tools.RoofTool)
                        roofTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Skylight
                        ' Only the first object is passed here, not the whole selection.
                        RoofTool.InitializeSkylightPropertyGrid(_XPGrid, o(0))
                    Case TypeOf o(0) Is SolarPath
                        Dim solarPathTool As Tools.SolarPathTool = DirectCast(GetTool("SolarPathTool"), Tools.SolarPathTool)
                        solarPathTool.InitializePropertyGrid(_XPGrid, selection)
                    Case TypeOf o(0) Is Symbol
                        Dim symbolTool As Tools.SymbolTool = DirectCast(GetTool("SymbolTool"), Tools.SymbolTool)
                        symbolTool.InitializePropertyGrid(_XPGrid, selection)
                    Case Else
                        ' Types with no case start from an empty grid, and _ExtraTools adds the
                        ' properties. The help topic comes from the first object and
                        ' _PropertyCatagory.
                        _XPGrid.Initialize(New String() {}, True, False)
                        _ExtraTools.InitiatePropertyGrid(_XPGrid, o)
                        _HelpTopic = _ExtraTools.GetHelpTopic(o.FirstOrDefault, _PropertyCatagory)
                End Select
                ' The grid's source is the list of augmented objects, not the raw selection.
                _XPGrid.Source = o
            ElseIf IsAppSpecific(selection) Then
                ' The elements are copied into a List(Of Object) because InitiatePropertyGrid
                ' takes objects. The grid's source, however, stays the raw selection.
                Dim Selected As New List(Of Object)
                For Each element As Element In selection
                    Selected.Add(element)
                Next
                _XPGrid.Properties.Clear()
                _ExtraTools.InitiatePropertyGrid(_XPGrid, Selected)
                _XPGrid.Source = selection
                _HelpTopic = _ExtraTools.GetHelpTopic(Selected.FirstOrDefault, _PropertyCatagory)
            Else
                ' Gathers each element's CommonProperties list and passes all of them to
                ' Utils.Intersect. The names it returns are the only properties the grid shows for
                ' a mixed selection.
                Dim commonProperties As New List(Of List(Of String))

                For Each element As Element In selection
                    commonProperties.Add(element.CommonProperties)
                Next

                Dim names As List(Of String) = Utils.Intersect(commonProperties)
                _XPGrid.Properties.Clear()
                _XPGrid.Initialize(names, True, False)
                _XPGrid.Source = selection
            End If
		End Sub

#End Region

		''' <summary>
		''' Redraws the active document of _vd's base control, passing True.
		''' </summary>
		Private Sub RedrawDocument(reason As String)
			_vd.BaseControl.ActiveDocument.Redraw(True)
		End Sub

		Private Sub Test()

		End Sub

		''' <summary>
		''' Hands back, through the ByRef doc, the Document of the sketch that belongs to the given
		''' floor.
		''' </summary>
		Private Sub GetFloorDocument(f As Floor, ByRef doc As Object)
			doc = GetFloorSketch(f).Document
		End Sub

		''' <summary>
		''' Makes the given floor the building's active floor.
		''' </summary>
		Private Sub SelectFloorHandler(Floor As Floor)
			_Building.ActiveFloor = Floor
		End Sub

	End Class

End Namespace
