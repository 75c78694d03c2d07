' Keeps a VectorDraw document in step with one floor of a building. Each element drawn on the
' floor gets a Sketch, which is the element plus the figures it or the editing tools produce; the
' figures are put on a layer per element type and added to the model entities. Draw builds the
' whole drawing once and then follows the floor's selection changes. Later edits go through
' Resketch, which deletes, adds or redraws sketches and then refreshes adjacent-floor sketches,
' draw order, error marks and grips. Grip, error and preview figures are kept in separate lists,
' so they can be erased without touching element sketches.
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Debugging
Imports VelmeMex.TSystem

Namespace Sketches
Public Class FloorSketch

	''' <summary>
	''' Markers for the one selected element; RedrawGrips erases and rebuilds them as a whole.
	''' </summary>
	Private _GripFigures As New List(Of vdFigure)
	''' <summary>
	''' Exclamation figures for element errors; RedrawErrors erases and rebuilds them as a whole.
	''' </summary>
	Private _ErrorFigures As New List(Of vdFigure)
	''' <summary>
	''' Sketch calls DeleteSketch before adding, so sketching an element again replaces its entry
	''' instead of adding a second one.
	''' </summary>
	Private _Sketches As New List(Of Sketch)

	Private _Floor As Elements.Floor
	Private _SnapPoints As List(Of Elements.aPoint)
	''' <summary>
	''' The selection as of the last SelectionChanged event, compared with the new one to decide
	''' what to resketch.
	''' </summary>
	Private _Selected As List(Of Elements.Element)

	Private _ExtraTools As Tools.IEditingTools


	''' <summary>
	''' In screen pixels; GripRadius multiplies it by the layout's PixelSize, so grips keep the same
	''' screen size at any zoom.
	''' </summary>
	Public Const GripSize As Integer = 5
	''' <summary>
	''' In screen pixels; ErrorSize turns it into drawing units the same way GripSize is turned into
	''' GripRadius.
	''' </summary>
	Public Const ErrorsSize As Integer = 30

	Private _FloorPlanLayer As vdLayer
	Public Const VelmeMexLayerPrefix As String = "__TS__"
	''' <summary>
	''' AddDefaultLayers looks this name up before creating it, so a layer already in the document
	''' is reused.
	''' </summary>
	Public Shared ReadOnly Property FloorPlanLayerName As String = $"{VelmeMexLayerPrefix}FLOORPLAN"

	''' <summary>
	''' Pale figures from SketchAsPreview; they are never put in _Sketches, so only
	''' ClearPreviewFigures removes them.
	''' </summary>
	Private _PreviewFigures As New List(Of vdFigure)

	Private _Strings As VelmeMex.Localization.LocalizedStrings

	''' <summary>
	''' Set at the end of Draw; the ResketchAfter… and ResketchNorthAngle/ElectricianStamp helpers
	''' exit while it is False.
	''' </summary>
	Public Drawn As Boolean


	Public Sub New(ByVal floor As VelmeMex.Architectural.Elements.Floor,
		ByVal extraTools As Tools.IEditingTools)
		_Floor = floor
		_ExtraTools = extraTools

		' The component owns the document that every Document access reads through; it exists from
		' construction, but nothing is sketched until Draw.
		dc = New vdDocumentComponent()
	End Sub


	''' <summary>
	''' Hatch patterns and the floor-plan layer are set up before SketchAll, and the view is
	''' restored after it. The selection handler is attached only after the first redraw, and Drawn
	''' is set last, so the resketch helpers stay inert until a full sketch set exists.
	''' </summary>
	Public Sub Draw()
		LoadHatches()

		' The resource name joins a fixed prefix with the application's current language, read
		' again on each Draw.
		_Strings = New VelmeMex.Localization.LocalizedStrings("Architectural\FloorSketch_" & VelmeMex.Applications.Application.Current.Language)

		_GripFigures = New List(Of vdFigure)

		_Sketches = New List(Of Sketch)

		AddDefaultLayers()

		Document.FileName = Floor.Name

		_Selected = New List(Of Elements.Element)

		SketchAll()

		' The floor stores its own view centre and size, so each floor reopens where it was last
		' viewed.
		Document.ActiveLayOut.ViewCenter = Floor.ViewCenter.TogPoint
		Document.ActiveLayOut.ViewSize = Floor.ViewSize

		RedrawDocument("First draw")

		AddHandler _Floor.SelectionChanged, AddressOf SelectionChangedHandler

		Me.Drawn = True
	End Sub


	Private Sub LoadHatches()
		' Removing all patterns first means repeated loads replace the table with the shared
		' library's patterns instead of adding duplicates.
		Document.HatchPatterns.RemoveAll()
		For Each hp In Architectural.Libraries.Hatches.SharedLib.HatchPatterns
			Dim vhp = hp.TovdHatchPattern
			Document.HatchPatterns.AddItem(vhp)
		Next
	End Sub


	Public ReadOnly Property Layers As List(Of vdLayer)
		Get
			' A new list on each call; changing it does not add or remove document layers.
			Return Document.Layers.Cast(Of vdLayer).ToList
		End Get
	End Property

	''' <summary>
	''' Keeps the layer in _FloorPlanLayer for SetFloorPlanVisibility and SetFloorPlanLayerColor.
	''' The default pen colour is set only when the layer is created, so an existing layer keeps its
	''' colour.
	''' </summary>
	Private Sub AddDefaultLayers()
		'Create FloorPlan layer
		_FloorPlanLayer = Document.Layers.FindName(FloorPlanLayerName)
		If _FloorPlanLayer IsNot Nothing Then Exit Sub
		_FloorPlanLayer = Document.Layers.Add(FloorPlanLayerName)
		_FloorPlanLayer.PenColor.SystemColor = Color.FromArgb(255, 128, 0)

	End Sub


	Private dc As vdDocumentComponent
	Public ReadOnly Property Document As vdDocument
		Get
			Return dc.Document
		End Get
	End Property

	''' <summary>
	''' Walls go first, as one batch through SketchWalls, which also resketches walls joined to
	''' them; other elements follow one by one. Example: {wallA, door} with wallA joined to wallB
	''' sketches wallA, wallB, then door.
	''' </summary>
	Private Sub ResketchElements(ByVal ls As List(Of Elements.Element))
		Logger.Log("FloorSketch resketch elements start", "Architectural")
		Dim walls As New List(Of Elements.Wall)
		Dim others As New List(Of Elements.Element)
		For Each e In ls
			If TypeOf e Is Elements.Wall Then
				walls.Add(e)
			Else
				others.Add(e)
			End If
		Next
		SketchWalls(walls)
		For Each e In others
			Sketch(e)
		Next
		Logger.Log("FloorSketch resketch elements end", "Architectural")
	End Sub

	''' <summary>
	''' Collects the previously selected elements that are still in the building's elements, plus
	''' rooms in the building's room list, north angles and floor stamps. It then replaces _Selected
	''' with the new selection and adds each new element not already collected; rooms, north angles
	''' and stamps are added regardless. The collected elements are resketched so their selected or
	''' unselected look follows the change.
	''' </summary>
	Private Sub SelectionChangedHandler(ByVal Selected As List(Of Elements.Element), ByVal lRedraw As Boolean)
		Logger.Log("FloorSketch selection changed", "Architectural")
		Dim deselected As New List(Of Elements.Element)
		For Each Element In _Selected
			If (_Floor.Building.Elements.Contains(Element) OrElse
				(TypeOf Element Is Elements.Room AndAlso
				_Floor.Building.Rooms.Contains(Element))) OrElse
				(TypeOf Element Is Elements.NorthAngle) OrElse
				TypeOf Element Is Elements.FloorStamp Then
				deselected.Add(Element)
			End If
		Next
		_Selected.Clear()
		_Selected.AddRange(Selected)
		For Each Element In Selected
			If (Not deselected.Contains(Element) OrElse
				(TypeOf Element Is Elements.Room AndAlso
				_Floor.Building.Rooms.Contains(Element)) OrElse
				(TypeOf Element Is Elements.NorthAngle)) OrElse
			  TypeOf Element Is Elements.FloorStamp Then

				deselected.Add(Element)
			End If
		Next
		' Resketching always happens; lRedraw controls only the grip, error and screen refresh.
		ResketchElements(deselected)
		SortElementsWithDrawOrder()

		If lRedraw Then
			RedrawGrips()
			RedrawErrors()
			RedrawDocument("Selection changed")
		End If
	End Sub


	Private ReadOnly Property Building As Elements.Building
		Get
			Return _Floor.Building
		End Get
	End Property

	Public ReadOnly Property Floor As Elements.Floor
		Get
			Return _Floor
		End Get
	End Property


	Public ReadOnly Property Sketches As List(Of Sketch)
		Get
			Return _Sketches
		End Get
	End Property

	''' <summary>
	''' Removes every sketch except the north angle's. Its figures are taken straight out of the
	''' entity collection rather than marked Deleted and erased as DeleteSketch does.
	''' </summary>
	Public Sub Reset()
		Dim northAngleSk = GetNorthAngleSketch()
		Dim sketchesToRemove = Sketches.Except({northAngleSk}).ToList()

		For Each sk In sketchesToRemove
			Sketches.Remove(sk)
			'When sketch figuress deleted
			'No need to garbage figures
			For Each f In sk.Figures
				dc.Document.Model.Entities.RemoveItem(f)
			Next
		Next
	End Sub

	''' <summary>
	''' SingleOrDefault throws if the list holds two north-angle sketches. When there is none it
	''' gives Nothing, and Reset then removes every sketch.
	''' </summary>
	Private Function GetNorthAngleSketch() As Sketch
		Return Sketches.SingleOrDefault(Function(sk) TypeOf sk.Element Is Elements.NorthAngle)
	End Function

	''' <summary>
	''' Builds each element's preview sketch after refreshing its geometry, then adds its figures to
	''' the model and to _PreviewFigures. The previous preview is cleared first, so only one preview
	''' set is on screen at a time.
	''' </summary>
	Public Sub SketchAsPreview(ByVal selection As List(Of Elements.Element))
		ClearPreviewFigures()

		If selection IsNot Nothing AndAlso Not selection.Count < 0 Then

			For Each element In selection
				element.UpdateGeometry(Nothing)

				Dim sk = GetPreviewSketch(element)
				If sk Is Nothing Then Continue For

				For Each f In sk.Figures
					_PreviewFigures.Add(f)
					Document.Model.Entities.AddItem(f)
				Next
			Next
		End If
		RedrawDocument("Preview")

	End Sub

	''' <summary>
	''' Figures are erased by marking them Deleted and then calling ClearEraseItems, as everywhere
	''' in this class. The list is emptied so a later call does not touch the same figures again.
	''' </summary>
	Public Sub ClearPreviewFigures()
		For Each f In _PreviewFigures
			f.Deleted = True
		Next
		Document.ClearEraseItems()
		_PreviewFigures.Clear()
	End Sub

	''' <summary>
	''' Order is deletions, then additions, then modifications. A modified element is resketched
	''' only if its ResketchAfterPropertyChange is set and it was not just added. When all three
	''' lists are null or empty it returns before any refresh.
	''' </summary>
	Public Sub Resketch(ByVal added As List(Of Elements.Element),
		ByVal deleted As List(Of Elements.Element),
		ByVal modified As List(Of Elements.Element),
		Optional ByVal lRedrawGrips As Boolean = True,
		Optional ByVal RedrawVD As Boolean = True)


		If (added Is Nothing OrElse Not added.Any) AndAlso
			(deleted Is Nothing OrElse Not deleted.Any) AndAlso
			(modified Is Nothing OrElse not modified.Any) Then Return

		If deleted IsNot Nothing Then
			deleted.ForEach(
				Sub(d)
					DeleteSketch(d)
				End Sub
				)
		End If
		If added IsNot Nothing Then
			added.ForEach(
				Sub(a)
					Sketch(a)
				End Sub
				)
		End If
		If modified IsNot Nothing Then
			modified.ForEach(
				Sub(m)
					If m.ResketchAfterPropertyChange AndAlso (added Is Nothing OrElse Not added.Contains(m)) Then
						Me.Sketch(m)
					End If

				End Sub
				)
		End If

		' Adjacent-floor sketches, draw order and error marks are refreshed on every non-empty
		' call; grips and the screen refresh depend on the two flags.
		UpdateAdjacentFloorPlans()
		SortElementsWithDrawOrder()
		RedrawErrors()
		If lRedrawGrips Then
			RedrawGrips
		End If
		If RedrawVD Then 
			RedrawDocument($"After resketches")
		End If
	End Sub


	Public Overrides Function ToString() As String
		Return Floor.Name & " " & _Sketches.Count & " sketches"
	End Function


	''' <summary>
	''' Erases every model entity, including grip, error and preview figures. It then sketches the
	''' north angle, the stamp, the adjacent floors, rooms, the floor's elements and elements from
	''' other floors visible here. The closing visibility call resketches the floor's walls again
	''' through Resketch.
	''' </summary>
	Public Sub SketchAll()
		_Sketches = New List(Of Sketch)

		Document.Update()

		For Each e As vdFigure In Document.Model.Entities
			e.Deleted = True
		Next
		Document.ClearEraseItems()

		' Called twice in a row, as the code stands.
		Document.GarbageCollector
		Document.GarbageCollector

		Dim sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal

		Sketch(Floor.NorthAngle, sketchType)
		Sketch(Floor.Stamp, sketchType)
		' Adjacent floors are sketched before this floor's rooms and elements; the final on-screen
		' order still comes from the labels in SortElementsWithDrawOrder.
		UpdateAdjacentFloorPlans()

		For Each room In Floor.Building.GetRooms(Floor)
			Me.Sketch(room, sketchType)
		Next
		For Each elementToSketch In Floor.FloorElements
			Sketch(elementToSketch, sketchType)
		Next
		For Each elementToSketch In Floor.OtherElementsVisibleFromFloor
			Sketch(elementToSketch, sketchType)
		Next

		SortElementsWithDrawOrder()
		'Freeze or Lock floor plan layer based on FloorPlanVisibility
		SetFloorPlanVisibility(Floor.FloorPlanVisible, False)
		'Update floorplan color based on this._Floor.FloorPlanColor
		SetFloorPlanLayerColor(Floor.FloorPlanColor, False)
	End Sub


	''' <summary>
	''' Every sketch figure with a blank label gets "019", the same value as
	''' Sketch.DefaultDrawOrder, and then all model entities are sorted by label. Grip, error and
	''' preview figures are not in _Sketches, so they keep their labels but are sorted too.
	''' </summary>
	Private Sub SortElementsWithDrawOrder()
		Dim figures = _Sketches.
			SelectMany(Function(sk) sk.Figures).
			Where(Function(f) String.IsNullOrWhiteSpace(f.Label)).
			ToList()
		figures.ForEach(Sub(f) f.Label = "019")

		'Sort figures based on their draw order as set in Drawing properties
		Document.Model.Entities.Sort(New VelmeMex.Drawings.Document.vdFigureLabelComparer)
	End Sub


	''' <summary>
	''' For each adjacent floor that exists and is shown, its elements and rooms are deleted and
	''' then sketched again as Pale.
	''' </summary>
	Public Sub UpdateAdjacentFloorPlans()
		'Sketch elements from floor below if visible
		If Me.Floor.HasFloorBelow AndAlso Me.Floor.ShowFloorBelow Then
			Dim elementsBelow = Me.Floor.Building.GetFloorElements(Me.Floor.FloorBelow)
			Dim roomsFloorBelow = Me.Floor.FloorBelow.GetAllRooms()

			'First delete all previous sketches
			For Each eb In elementsBelow
				' FloorPlan elements of the adjacent floor lose their sketch here, and the loop
				' below does not sketch them again.
				DeleteSketch(eb)
			Next
			For Each rb In roomsFloorBelow
				DeleteSketch(rb)
			Next

			'Sketch floor below pally
			For Each elementToSketch In elementsBelow
				If Not TypeOf elementToSketch Is Elements.FloorPlan Then
					Sketch(elementToSketch, Sketcher2D.SketchType.Pale)
				End If
			Next
			For Each roomToSketch In roomsFloorBelow
				Sketch(roomToSketch, Sketcher2D.SketchType.Pale)
			Next
		End If

		'Sketch elements from floor above if visible
		If Me.Floor.HasFloorAbove AndAlso Me.Floor.ShowFloorAbove Then
			Dim elementsAbove = Me.Floor.Building.GetFloorElements(Me.Floor.FloorAbove)
			Dim roomsFloorAbove = Me.Floor.FloorAbove.GetAllRooms()

			'First delete all previous sketches
			For Each ea In elementsAbove
				DeleteSketch(ea)
			Next
			For Each ra In roomsFloorAbove
				DeleteSketch(ra)
			Next

			'Sketch floor above pally
			For Each elementToSketch In elementsAbove
				If Not TypeOf elementToSketch Is Elements.FloorPlan Then
					Sketch(elementToSketch, Sketcher2D.SketchType.Pale)
				End If
			Next
			For Each roomToSketch In roomsFloorAbove
				Sketch(roomToSketch, Sketcher2D.SketchType.Pale)
			Next
		End If
	End Sub

	''' <summary>
	''' Always deletes the element's current sketch first, so this is the single way to replace a
	''' sketch. It returns Nothing, leaving the element unsketched, when the element is not visible
	''' in 2D or the floor hides north angle or stamp.
	''' </summary>
	Public Function Sketch(ByVal element As Elements.Element,
					Optional ByVal sketchType As Sketcher2D.SketchType = Sketcher2D.SketchType.Normal) As Sketch
		Dim s As Sketch = Nothing

		DeleteSketch(element)

		If Not element.Visible2D Then
			Return Nothing
		End If

		If TypeOf element Is Elements.NorthAngle Then
			If Not _Floor.NorthAngleVisible Then
				Return Nothing
			End If
			Dim na = CType(element, Elements.NorthAngle)
			' The north angle is sketched in the application language; its figures are added to
			' the model without a layer or grouping opacity.
			s = Sketcher2D.GetNorthAngleSketch(Document, na, _Floor.Selection.Contains(na), VelmeMex.Applications.Application.Current.Language)
			_Sketches.Add(s)
			For Each f In s.Figures
				Document.Model.Entities.AddItem(f)
			Next
			Return s
		End If

		If TypeOf element Is Elements.FloorStamp Then
			If Not _Floor.StampVisible Then
				Return Nothing
			End If
			Dim stamp = CType(element, Elements.FloorStamp)
			' The stamp sketch goes into the list as the tools return it; no layer or opacity is
			' set and its figures are not added to the model here.
			s = _ExtraTools.GetSketch(Document, stamp, _Floor.Selection.Contains(stamp), Floor, Sketcher2D.SketchType.Normal)
			_Sketches.Add(s)
			Return s
		End If

		' An exact type test, so subclasses of Room take the general branch below.
		If element.GetType() = GetType(Elements.Room) Then
			Dim r = CType(element, Elements.Room)
			s = r.GetSketch(Document,
								_Floor.Selection.Contains(element),
								sketchType,
								_ExtraTools.GetRoomLegendTexts(r))

		Else
			'Call Electricians to update sketch
			s = _ExtraTools.GetSketch(
				Document,
				element,
				_Floor.Selection.Contains(element),
				Floor,
				sketchType)

			' The editing tools get the first chance; the element's own GetSketch is used only
			' when they return Nothing.
			If s Is Nothing Then
				s = element.GetSketch(Document,
									_Floor.Selection.Contains(element),
									sketchType,
									Floor)
			End If
		End If

		If s Is Nothing Then Return s

		SetVdLayer(s)

		'Apply element grouping's opacity if any
		ApplyGroupingOpacity(s)

		For Each f In s.Figures
			' Skips figures already in the model, so a sketch that reuses existing figures does
			' not add them twice.
			If Document.Model.Entities.FindItem(f) Then
				'Do nothing
			Else
				Document.Model.Entities.AddItem(f)
			End If
		Next

		_Sketches.Add(s)

		Return s

	End Function

	''' <summary>
	''' One layer per element type name; for example a Wall sketch goes on the prefix followed by
	''' "Wall", created on first use.
	''' </summary>
	Private Sub SetVdLayer(ByVal sketch As Sketch)
		Dim layerName = $"{VelmeMexLayerPrefix}{sketch.Element.GetType().Name}"
		Dim layer = Document.Layers.FindName(layerName)
		If layer Is Nothing Then
			layer = Document.Layers.Add(layerName)
		End If

		For Each f In sketch.Figures
			f.Layer = layer
		Next
	End Sub

	''' <summary>
	''' Fallback order is the reverse of Sketch: the element first, then the editing tools. Previews
	''' are always Pale and unselected.
	''' </summary>
	Public Function GetPreviewSketch(ByVal e As Elements.Element) As Sketch
		Dim s As Sketch = e.GetSketch(Document, False, Sketcher2D.SketchType.Pale, Floor)
		If s Is Nothing Then
			s = _ExtraTools.GetSketch(Document, e, False, Floor, Sketcher2D.SketchType.Pale)
		End If
		Return s
	End Function

	''' <summary>
	''' Goes through Resketch, so the rest of the drawing is refreshed too. The north angle is
	''' redrawn only if its ResketchAfterPropertyChange is set.
	''' </summary>
	Public Sub ResketchNorthAngle()
		If Me.Drawn = False Then Exit Sub

		Dim AddedElements As New List(Of Elements.Element)
		Dim DeletedElements As New List(Of Elements.Element)
		Dim ModifiedElements As New List(Of Elements.Element)

		ModifiedElements.Add(_Floor.NorthAngle)

		Me.Resketch(AddedElements, DeletedElements, ModifiedElements)
	End Sub

	Public Sub ResketchElectricianStamp()
		If Me.Drawn = False Then Exit Sub

		Dim AddedElements As New List(Of Elements.Element)
		Dim DeletedElements As New List(Of Elements.Element)
		Dim ModifiedElements As New List(Of Elements.Element)

		ModifiedElements.Add(_Floor.Stamp)

		Me.Resketch(AddedElements, DeletedElements, ModifiedElements)
	End Sub

	Public Sub ResketchAfterCTypeModified(ByVal CTypeModified As Elements.ConstructionType)
		If Me.Drawn = False Then Exit Sub

		' Geometry is refreshed for every element using the type before Resketch draws them.
		Dim ModifiedElements As List(Of Elements.Element) = _Floor.GetElementsWithConType(CTypeModified)
		For Each Element In ModifiedElements
			Element.UpdateGeometry(Nothing)
		Next

		Me.Resketch(New List(Of Elements.Element), New List(Of Elements.Element), ModifiedElements)
	End Sub

	Public Sub ResketchAfterOTypeModified(ByVal OTypeModified As Elements.OpeningType)
		If Me.Drawn = False Then Exit Sub

		Dim ModifiedElements As List(Of Elements.Element) = _Floor.GetElementsWithOpeningType(OTypeModified)
		For Each Element In ModifiedElements
			Element.UpdateGeometry(Nothing)
		Next

		Me.Resketch(New List(Of Elements.Element), New List(Of Elements.Element), ModifiedElements)
	End Sub

	Public ReadOnly Property SketchedElements As List(Of Elements.Element)
		Get
			Dim ls As List(Of Elements.Element) = New List(Of Elements.Element)
			For Each sk In _Sketches
				ls.Add(sk.Element)
			Next
			Return ls
		End Get
	End Property


	''' <summary>
	''' Ten screen pixels expressed in drawing units at the current zoom.
	''' </summary>
	Public ReadOnly Property XMarkRadius As Double
		Get
			Return Document.ActiveLayOut.PixelSize * 10
		End Get
	End Property

	Private ReadOnly Property CurrentViewSize As Double
		Get
			Return Document.ActiveLayOut.ViewSize
		End Get
	End Property

	Private ReadOnly Property CurrentViewCenter As Geometry.Point
		Get
			Return New Geometry.Point(Document.ActiveLayOut.ViewCenter.x, Document.ActiveLayOut.ViewCenter.y, 0)
		End Get
	End Property

	''' <summary>
	''' Resketches every wall of the floor through Resketch, so grips and the screen are refreshed
	''' as well.
	''' </summary>
	Public Sub SetWallsTransparency(ByVal n As Integer)
		Dim walls As List(Of Elements.Wall) = _Floor.Building.GetWalls(_Floor)
		Dim ModifiedElements As New List(Of Elements.Element)
		For Each w In walls
			ModifiedElements.Add(w)
		Next

		Me.Resketch(New List(Of Elements.Element), New List(Of Elements.Element), ModifiedElements)
	End Sub

	''' <summary>
	''' Frozen and locked are always set together, so the hidden floor plan is neither drawn nor
	''' editable. The layer is Nothing before Draw, and then only the walls and the redraw are
	''' affected.
	''' </summary>
	Public Sub SetFloorPlanVisibility(ByVal visible As Boolean, Optional ByVal Redraw As Boolean = True)
		If visible Then
			SetWallsTransparency(100)
		Else
			SetWallsTransparency(255)
		End If

		If _FloorPlanLayer IsNot Nothing Then
			_FloorPlanLayer.Frozen = Not visible
			_FloorPlanLayer.Lock = Not visible
		End If

		If Redraw Then RedrawDocument("Floorplan shown/hidden")
	End Sub

	Public Sub SetFloorPlanLayerColor(ByVal c As Color, Optional ByVal Redraw As Boolean = True)
		If _FloorPlanLayer IsNot Nothing Then _FloorPlanLayer.PenColor.SystemColor = c

		If Redraw Then RedrawDocument("Floorplan layer color changed")
	End Sub

	''' <summary>
	''' Walls is extended in place with each ConnectedFrom or ConnectedTo neighbour not already in
	''' it, so joints at both ends are redrawn. Example: A joined to B and C gives the list A, B, C.
	''' </summary>
	Private Sub SketchWalls(ByVal Walls As List(Of Elements.Wall))
		Dim connectedWalls As New List(Of Elements.Wall)
		For Each w In Walls
			If w.ConnectedFrom IsNot Nothing AndAlso Not Walls.Contains(w.ConnectedFrom) Then connectedWalls.Add(w.ConnectedFrom)
			If w.ConnectedTo IsNot Nothing AndAlso Not Walls.Contains(w.ConnectedTo) Then connectedWalls.Add(w.ConnectedTo)
		Next
		For Each cw In connectedWalls
			Walls.Add(cw)
		Next
		For Each w In Walls
			Sketch(w)
		Next
	End Sub

	Private Sub SetTransparency(ByVal s As Sketch, ByVal t As Integer)
		For Each f In s.Figures
			f.PenColor.AlphaBlending = t
		Next
	End Sub


	''' <summary>
	''' Old grips are always erased; new ones are drawn only when exactly one element is selected,
	''' and none for zero or several.
	''' </summary>
	Public Sub RedrawGrips()
		For Each gf In _GripFigures
			gf.Deleted = True
		Next
		Document.ClearEraseItems()
		_GripFigures = New List(Of vdFigure)
		If Not _Floor.Selection.Count = 1 Then Exit Sub

		'Add new grip figures
		For Each grip In _Floor.Selection(0).Grips
			AddGripFigure(grip)
		Next

	End Sub


	Public ReadOnly Property GripRadius As Double
		Get
			Return Document.ActiveLayOut.PixelSize * GripSize
		End Get
	End Property


	''' <summary>
	''' Bulge points become a small butterfly oriented by the segment angle; every other point type
	''' becomes a square of side GripRadius centred on the point.
	''' </summary>
	Private Function AddGripFigure(ByVal grip As Elements.aPoint) As vdFigure
		Select Case grip.Type
			Case Elements.aPoint.PointType.PolylineBulgePoint
				'Draw a butterfly
				Dim ang As Double = 0
				If TypeOf grip.ExtraProperties Is Geometry.Polyline.PolySegment Then
					ang = CType(grip.ExtraProperties, Geometry.Polyline.PolySegment).Angle()
				End If

				Dim arc1 As New vdArc(Document, grip.TogPoint, GripRadius * 1.5,
									ang + Math.PI / 4, ang + Math.PI * 3 / 4)
				arc1.PenColor.IsForGround = True
				Document.Model.Entities.AddItem(arc1)
				_GripFigures.Add(arc1)
				Dim arc2 As New vdArc(Document, grip.TogPoint, GripRadius * 1.5,
									ang + Math.PI * 5 / 4, ang - Math.PI / 4)
				arc2.PenColor.IsForGround = True
				Document.Model.Entities.AddItem(arc2)
				_GripFigures.Add(arc2)
				Dim circ As New vdCircle(Document, grip.TogPoint, GripRadius / 2)
				circ.PenColor.IsForGround = True
				Document.Model.Entities.AddItem(circ)
				_GripFigures.Add(circ)
				' All three figures are tracked, but only the circle is returned.
				Return circ

			Case Else
				Dim gfg As New vdRect
				gfg.SetUnRegisterDocument(Document)
				gfg.setDocumentDefaults()
				gfg.Width = GripRadius
				gfg.Height = GripRadius
				' Shifting the corner by half the side centres the square; for example GripRadius
				' 2 at (10,10) puts the corner at (9,9).
				gfg.InsertionPoint = New VectorDraw.Geometry.gPoint(grip.X - GripRadius / 2, grip.Y - GripRadius / 2)
				gfg.PenColor.IsForGround = True
				gfg.HatchProperties = New vdHatchProperties
				gfg.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
				gfg.HatchProperties.FillColor.SystemColor = Color.White
				If grip.Type = Elements.aPoint.PointType.PolylineEdgePoint Then
					' Edge points use the background fill instead of white, which sets them apart
					' from vertex grips.
					gfg.HatchProperties.FillColor.IsBackGround = True
				End If
				Document.Model.Entities.AddItem(gfg)
				_GripFigures.Add(gfg)

				Return gfg
		End Select
	End Function

	''' <summary>
	''' Old marks are always erased. New ones come only from this floor's own elements while
	''' ShowErrors is on, and elements with no error list are skipped.
	''' </summary>
	Public Sub RedrawErrors()
		For Each ef In _ErrorFigures
			ef.Deleted = True
		Next
		Document.ClearEraseItems()
		_ErrorFigures.Clear()
		If _Floor.Building.ViewSettings.ShowErrors Then
			For Each e In Floor.FloorElements
				If e.ElementErrors Is Nothing Then Continue For
				For Each ell In e.ElementErrors
					AddErrorFigures(ell)
				Next
			Next
		End If
	End Sub

	Public ReadOnly Property ErrorSize As Double
		Get
			Return Document.ActiveLayOut.PixelSize * ErrorsSize
		End Get
	End Property

	Private Sub AddErrorFigures(ByVal ElError As Elements.ElementError)
		Dim Figures As New List(Of vdFigure)
		Figures.AddRange(VelmeMex.Drawings.CommonSketches.GetExclamationFigures(Document,
				ElError.Point, ErrorSize, ElError.ErrorMessage, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0))

		For Each f In Figures
			Document.Model.Entities.AddItem(f)
			_ErrorFigures.Add(f)
		Next

	End Sub

	''' <summary>
	''' Finds the first sketch whose Element is the same reference, erases its figures and drops it
	''' from the list; an element with no sketch is ignored.
	''' </summary>
	Private Sub DeleteSketch(ByVal e As Elements.Element)
		' search sketch in our list
		Dim sketchToDelete As Sketch = Nothing
		For Each sk In _Sketches
			If sk.Element Is e Then
				sketchToDelete = sk
				Exit For
			End If
		Next
		If sketchToDelete Is Nothing Then Exit Sub

		For Each f In sketchToDelete.Figures
			f.Deleted = True
		Next
		Document.ClearEraseItems()
		'Remove from sketches
		_Sketches.Remove(sketchToDelete)
	End Sub

	''' <summary>
	''' The reason text appears in both log lines, so a redraw can be traced to its caller.
	''' </summary>
	Public Sub RedrawDocument(ByVal reason As String)
		Logger.Log($"Floorsketch redraw document start ({reason})", "Architectural")

		Document.Redraw(True)

		Logger.Log($"Floorsketch redraw document end ({reason})", "Architectural")
	End Sub


	''' <summary>
	''' Uses the first grouping whose selector matches the element and the floor's opacity for its
	''' key. Opacity 100 leaves the figures unchanged, and an element in no group keeps its pen
	''' alpha.
	''' </summary>
	Private Sub ApplyGroupingOpacity(ByVal sketch As Sketch)
		If _ExtraTools.GetElementGroupings Is Nothing Then Exit Sub
		Dim g As Elements.ElementGrouping =
			_ExtraTools.GetElementGroupings().
				FirstOrDefault(Function(ByVal gr) gr.Selector.Invoke(sketch.Element))
		If g Is Nothing Then Exit Sub
		'Now get the opacity for the group key
		Dim opacity = _Floor.GetElementGroupOpacity(g.Key)
		If opacity = 100 Then Exit Sub
		sketch.ApplyOpacity(opacity, False)
	End Sub

	''' <summary>
	''' Unlike ApplyGroupingOpacity, it also writes an opacity of 100, so it can restore full
	''' opacity; it redraws the screen itself.
	''' </summary>
	Friend Sub UpdateOpacity(ByVal grouping As Elements.ElementGrouping, ByVal opacity As Integer)
		_Sketches.Where(Function(s) grouping.Selector.Invoke(s.Element)).ToList().ForEach(
			Sub(sk)
				sk.UpdateOpacity(opacity, True)
			End Sub)
		Document.Redraw(True)
	End Sub


	''' <summary>
	''' Does nothing unless at least one of the elements has a sketch; elements without one are
	''' ignored. The window is the bounding box of all matching figures, grown by 1 through
	''' ExpandBy.
	''' </summary>
	Public Sub ZoomTo(ByVal elements As List(Of Elements.Element))
		If elements Is Nothing Then Exit Sub
		If Not _Sketches.Exists(Function(s) elements.Contains(s.Element)) Then Exit Sub

		Dim sketchesToZoom = elements.Select(Function(e)
												 Return _Sketches.FirstOrDefault(Function(s) s.Element Is e)
											 End Function)

		Dim figuresToZoom As List(Of vdFigure) = sketchesToZoom.Where(Function(s) s IsNot Nothing).SelectMany(Function(s) s.Figures).ToList()
		If figuresToZoom.Count = 0 Then Exit Sub

		Dim selection As New vdSelection
		For Each f In figuresToZoom
			selection.AddItem(f)
		Next
		Dim box = New Geometry.Box(selection.GetBoundingBox()).ExpandBy(1)

		Document.ZoomWindow(box.TopLeft.TogPoint(), box.BottomRight.TogPoint())
		RedrawGrips()
		Document.Redraw(True)

	End Sub

	Public Sub CheckSketchesConsistency()
		Dim wrongSketches = Sketches.Where(Function(s) Not TypeOf s.Element Is Elements.NorthAngle).
			Where(Function(e) e.Element.Floor IsNot Floor AndAlso Not e.Element.IsVisibleInFloor(Floor)).
			ToList()
		' Only throws inside unit tests; elsewhere a stray sketch has no effect.
		If wrongSketches.Any AndAlso UnitTestsUtil.InUnitTests Then	
			Dim message = $"Found some sketches in {Floor.Name} that should not be here"
			Throw New Exception(message)
		End If
	End Sub

End Class


''' <summary>
''' Pairs an element with the figures that draw it; FloorSketch keeps one per element and finds it
''' by comparing Element references.
''' </summary>
Public Class Sketch

	Public Element As Elements.Element

	''' <summary>
	''' Contains the figures that define the "sketch" of an element.
	''' All figures have __TS__ID<Element.Id> as Label
	''' </summary>
	Public Figures As List(Of vdFigure)

	Private Sub SetTransparency(ByVal f As vdFigure, ByVal t As Integer)
		' The opacity value becomes the pen's alpha, so grouping opacity and transparency use the
		' same channel.
		f.PenColor.AlphaBlending = t
	End Sub

	Public Sub ApplyOpacity(ByVal opacity As Integer, ByVal redraw As Boolean)
		Me.Figures.ForEach(Sub(f) SetTransparency(f, opacity))
	End Sub

	Public Sub UpdateOpacity(ByVal opacity As Integer, ByVal redraw As Boolean)
		Me.ApplyOpacity(opacity, redraw)
	End Sub

	Public Sub New(ByVal element As Elements.Element)
		Me.Element = element
		Figures = New List(Of vdFigure)
	End Sub

	''' <summary>
	''' Whether the element was sketched as selected.
	''' </summary>
	Public Selected As Boolean

	''' <summary>
	''' A sketch of the element holding the figures. A draw order, when given, is set on the figures
	''' that have none yet.
	''' </summary>
	Public Sub New(ByVal element As Elements.Element, ByVal figures As List(Of vdFigure), Optional ByVal selected As Boolean = False, Optional ByVal drawOrder As String = "")
		Me.Element = element
		' A null list becomes an empty one, so Figures is never Nothing after this constructor.
		Me.Figures = If(figures, New List(Of vdFigure))
		Me.Selected = selected
		' Only figures with a blank label take the given order, so labels set by the sketcher
		' survive; a blank drawOrder changes nothing.
		If Not String.IsNullOrWhiteSpace(drawOrder) Then SetDrawOrder(Me.Figures, drawOrder, Sketcher2D.SetDrawOrderMethod.OnlyToFiguresWithBlankLabel)
	End Sub

	''' <summary>
	''' The draw order FloorSketch gives figures that have none.
	''' </summary>
	Public Const DefaultDrawOrder As String = "019"

	''' <summary>
	''' Writes the draw order (the figure label) on the figures; see Sketcher2D.SetDrawOrder.
	''' </summary>
	Public Shared Sub SetDrawOrder(ByVal figs As List(Of vdFigure), Optional ByVal drawOrder As String = DefaultDrawOrder, Optional ByVal setDrawOrderMethod As Sketcher2D.SetDrawOrderMethod = Sketcher2D.SetDrawOrderMethod.ToAllFigures)
		Sketcher2D.SetDrawOrder(figs, drawOrder, setDrawOrderMethod)
	End Sub

	Public Shared Sub SetDrawOrder(ByVal v As vdFigure, ByVal drawOrder As String)
		Sketcher2D.SetDrawOrder(v, drawOrder)
	End Sub

	''' <summary>
	''' Writes the draw order on every figure of the sketch.
	''' </summary>
	Public Sub SetDrawOrder(ByVal drawOrder As String)
		SetDrawOrder(Figures, drawOrder, Sketcher2D.SetDrawOrderMethod.ToAllFigures)
	End Sub

	''' <summary>
	''' Transforms every figure of the sketch by the matrix (places an element's sketch drawn at
	''' the origin).
	''' </summary>
	Public Sub TransformBy(ByVal m As Global.VectorDraw.Geometry.Matrix)
		' A Nothing matrix leaves the figures where they are.
		If m Is Nothing Then Return
		Figures.ForEach(Sub(f) f.Transformby(m))
	End Sub

	''' <summary>
	''' Adds a text with the element's name at the centre of the sketch's figures, for debugging
	''' drawings.
	''' </summary>
	Public Sub AddDebugNames()
		If Element Is Nothing OrElse Figures.Count = 0 Then Return
		Dim box As New Global.VectorDraw.Geometry.Box()
		' Figures with no bounding box or an empty one do not count towards the centre.
		Figures.ForEach(Sub(f) If f.BoundingBox IsNot Nothing AndAlso Not f.BoundingBox.IsEmpty Then box.AddBox(f.BoundingBox))
		If box.IsEmpty Then Return
		' The document comes from the first figure; without one the text gets no document
		' defaults.
		Dim doc = Figures(0).Document
		Dim txt As New Global.VectorDraw.Professional.vdFigures.vdText()
		If doc IsNot Nothing Then
			txt.SetUnRegisterDocument(doc)
			txt.setDocumentDefaults()
		End If
		txt.TextString = Element.Name
		txt.InsertionPoint = New Global.VectorDraw.Geometry.gPoint((box.Min.x + box.Max.x) / 2, (box.Min.y + box.Max.y) / 2, box.Max.z)
		' A tenth of the shorter box side with a floor of 0.05: a 4 by 2 box gives 0.2, and a 0.3
		' by 0.3 box gives 0.03, raised to 0.05.
		txt.Height = System.Math.Max(0.05, System.Math.Min(box.Width, box.Height) / 10)
		Figures.Add(txt)
	End Sub

End Class
End Namespace
