' Provides the interactive tool that draws new slabs on the building's active floor, and that adds
' holes, ground-contact areas and skylights to a selected slab. Mouse clicks collect points into
' the inherited point list. When a click lands back on the first of three or more points,
' FinalizeAction picks the add routine for the toolset's create mode; that routine raises one
' undoable command and then calls Reset, which clears the points and rebuilds the snap-point
' cache. In every mode except outline drawing, mouse input goes to an arrow tool, fetched through
' GenericEvent, until exactly one slab is selected. Shared functions build preview figures and
' undoable changes for dragging slabs and skylights. They also build the extra changes that keep
' skylights in step when slabs are deleted or their elevation is edited.
Imports Infragistics.Win
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.Undo
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries
Imports vdControls
Imports VelmeMex.Imaging
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UI.ConstructionTypes

Namespace Tools


    ''' <summary>
    ''' Point collection, polyline previews and base snapping come from PolylineAbstractTool. This
    ''' class adds the slab-specific snapping, the create modes, the overlap handling and the
    ''' construction-type gallery.
    ''' </summary>
    Public Class SlabTool
        Inherits PolylineAbstractTool
        Implements IToolWithConstructionTypesGallery, IRaisesGenericEvent

        ''' <summary>
        ''' Raised with the name "GetArrowTool" so that a listener can hand back an ArrowTool
        ''' through the ByRef argument; EnsureArrowToolInitialized is the only sender shown.
        ''' </summary>
        Public Event GenericEvent(sender As Object, eventName As String, ByRef e As Object) Implements IRaisesGenericEvent.GenericEvent

        ''' <summary>
        ''' Set by AddSlab to the slab it builds, and cleared by every Reset, so it only holds a
        ''' value during an add.
        ''' </summary>
        Private _LastAddedSlab As Slab
        ''' <summary>
        ''' Filled by InitializeSnapPoints on each Reset. It holds points from the floors below and
        ''' above whether or not they are shown; GetSnapPoints applies the visibility filter at each
        ''' mouse move.
        ''' </summary>
        Private _snapPoints As List(Of aPoint)

        Dim _Building As Building
        ''' <summary>
        ''' Filled lazily by EnsureArrowToolInitialized and Nothing until a mode other than outline
        ''' drawing first needs it.
        ''' </summary>
        Dim arrowTool As ArrowTool

        ''' <summary>
        ''' Creates the SlabToolset for the given building and calls
        ''' GetSlabGroupWithUpdatedVisibility once, discarding its return value.
        ''' </summary>
        Public Sub New(ByVal vd As VectorDrawBaseControl, building As Building, statusLabel As System.Windows.Forms.Label)
            MyBase.New(vd, building, statusLabel, False, True)
            _Building = building
            MyToolset = New SlabToolset(_Building)
            SlabToolset.GetSlabGroupWithUpdatedVisibility()
        End Sub

        ''' <summary>
        ''' Reset runs first, so points and snap cache are fresh. The check then deactivates the
        ''' tool again if the building has no slab construction types.
        ''' </summary>
        Public Overrides Sub Activate(Optional args As Object = Nothing)
            Reset()
            CheckForValidConstructionTypes()
        End Sub

        ''' <summary>
        ''' Collects candidate snap points in this order: the active floor's own points, the floor
        ''' below and floor above when they exist, then every outer and hole vertex of the slabs on
        ''' the active floor. Requires Building.ActiveFloor to be set.
        ''' </summary>
        Private Sub InitializeSnapPoints()
            _snapPoints = Building.ActiveFloor.GetSnapPoints()
            If Building.ActiveFloor.HasFloorBelow Then _snapPoints.AddRange(Building.ActiveFloor.FloorBelow.GetSnapPoints())
            If Building.ActiveFloor.HasFloorAbove Then _snapPoints.AddRange(Building.ActiveFloor.FloorAbove.GetSnapPoints())
            _snapPoints.AddRange(GetSlabAdditionalPoints())
        End Sub

        ''' <summary>
        ''' Keeps a cached point by the floor of its TopMostElement. Active-floor points are always
        ''' kept. Points from the floor below or above are kept only when that floor exists and its
        ''' Show flag is on. For example, with ShowFloorBelow off, the lower floor's points stay
        ''' cached but are never offered as snap targets.
        ''' </summary>
        Private Function GetSnapPoints() As IEnumerable(Of aPoint)
            Dim filtered = _snapPoints.Where(Function(p) p.TopMostElement.Floor Is Building.ActiveFloor).ToList
            If Building.ActiveFloor.HasFloorBelow AndAlso Building.ActiveFloor.ShowFloorBelow Then filtered.AddRange(_snapPoints.Where(Function(p) p.TopMostElement.Floor Is Building.ActiveFloor.FloorBelow))
            If Building.ActiveFloor.HasFloorAbove AndAlso Building.ActiveFloor.ShowFloorAbove Then filtered.AddRange(_snapPoints.Where(Function(p) p.TopMostElement.Floor Is Building.ActiveFloor.FloorAbove))
            Return filtered
        End Function

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "SlabTool"
            End Get
        End Property

        ''' <summary>
        ''' Default indexed property, so Strings("key") resolves here. An instance entry in _Strings
        ''' wins and gets params merged in; otherwise the shared per-language ToolStrings table
        ''' answers.
        ''' </summary>
        Protected Default ReadOnly Property Strings(key As String, ParamArray params() As String) As String
            Get
                If _Strings.ContainsKey(key) Then
                    Return StringFunctions.Merge(_Strings(key), params)
                Else
                    Return ToolStrings(key, params)
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the toolset's "SlabConstructionTypes" gallery. SelectedElementToolset places and
        ''' sets this same instance.
        ''' </summary>
        Public ReadOnly Property ConstructionTypesGallery As PopupGallery Implements IToolWithConstructionTypesGallery.ConstructionTypesGallery
            Get
                Return CType(MyToolset.GetTool("SlabConstructionTypes"), PopupGallery)
            End Get
        End Property

        Public Property LastAddedSlab() As Slab
            Get
                Return _LastAddedSlab
            End Get
            Set(ByVal value As Slab)
                _LastAddedSlab = value
            End Set
        End Property

        Private ReadOnly Property SlabEditorCaption() As String
            Get
                Return Strings("CreateNewSlab")
            End Get
        End Property

        ''' <summary>
        ''' Shorthand for the active floor; AddSlab uses it as the floor of each new slab.
        ''' </summary>
        Private ReadOnly Property Floor() As Floor
            Get
                Return Building.ActiveFloor
            End Get
        End Property

        ''' <summary>
        ''' Returns the highest wall top (Elevation + Height) among the active floor's walls. For
        ''' walls topping out at 2.6 and 3.0 it returns 3.0. When no wall has a top above zero,
        ''' including when there are no walls, it returns the 2.8 default. UpdateMyToolset uses this
        ''' as the ceiling elevation.
        ''' </summary>
        Private Function GetWallsTop() As Double
            Dim top = 0.0
            For Each w As Wall In Building.GetWalls(Building.ActiveFloor)
                If w.Height + w.Elevation > top Then top = w.Height + w.Elevation
            Next
            If top = 0 Then
                Return 2.8 'Stanard Height
            Else
                Return top
            End If
        End Function

        ''' <summary>
        ''' Builds a one-tab ribbon for editing one slab: a group titled with the slab's name
        ''' holding the construction-type gallery, set to the slab's type, and an edit button. The
        ''' button's key "EditSlabConTypes" reaches Action lower-cased as "editslabcontypes".
        ''' </summary>
        Public Function SelectedElementToolset(slab As Slab) As Toolset

            Dim toolset As New Toolset("SlabEditor")

            Dim arch = New RibbonTab("TabModel", "Model")
            toolset.Ribbon.Tabs.Add(arch)

            Dim group = New RibbonGroup("GroupEditSlab", slab.Name)
            arch.Groups.Add(group)

            ' This is the shared toolset instance, not a copy built for this ribbon, so setting
            ' Value here also changes the gallery the tool itself shows.
            Dim slabTypes = CType(MyToolset.GetTool("SlabConstructionTypes"), PopupGallery)
            group.Tools.Add(slabTypes)
            slabTypes.Value = slab.ConstructionType

            Dim editSlabConsTypes As New Button("EditSlabConTypes", Strings("EditConstructionTypes"), Strings("EditConstructionTypes_Tooltip"), "architectural\edit_construction_types_32.png", "architectural\edit_construction_types_32.png", Tool.ToolSize.Large)
            group.AddTool(editSlabConsTypes)

            Return toolset

        End Function

        ''' <summary>
        ''' The three exits differ: CancelAndExit leaves the tool, CancelCurrent only drops the
        ''' clicked points, and Finish runs a full Reset.
        ''' </summary>
        Protected Overrides Sub CancelAndExit()
            DeactivateTool()
            _ContextMenu.Visible = False
        End Sub

        Protected Overrides Sub CancelCurrent()
            _Points.Clear()
            _ContextMenu.Visible = False
        End Sub

        Protected Overrides Sub Finish()
            Reset()
            _ContextMenu.Visible = False
        End Sub

        ''' <summary>
        ''' Restores the start state after any add, cancel or undo/redo. Rebuilding the snap cache
        ''' at the end is what makes a slab that was just added offer its vertices as snap targets
        ''' for the next one.
        ''' </summary>
        Public Overrides Sub Reset()
            MyBase.Reset()
            LastAddedSlab = Nothing
            _StatusLabel.Text = Strings("CreateNewSlab")
            SetCursor(CursorType.LINE)
            _Points.Clear()
            Call InitializeSnapPoints()
        End Sub

        ''' <summary>
        ''' Replaces the toolset with a fresh SlabToolset, as the constructor does.
        ''' </summary>
        Protected Overrides Sub InitializeToolset()
            MyToolset = New SlabToolset(_Building)
        End Sub

        ''' <summary>
        ''' Chooses the grid rows. A single selection gets name and thermal rows, with a different
        ''' set when the application id is 27, plus Top, AbsoluteBottom and AbsoluteTop. Every
        ''' selection gets DepthZ, Elevation, ConstructionType and Transparency. Requires at least
        ''' one selected element, and the first must be a Slab, because it is cast before the count
        ''' check.
        ''' </summary>
        Public Overrides Sub InitializePropertyGrid(proGrid As XPropertyGrid, Selection As List(Of Element))
            Dim props As New List(Of String)
            Dim s As Slab = CType(Selection(0), Slab)
            If Selection.Count = 1 Then
                If Application.Current.Id = 27 Then
                    props.AddRange({"Name", "U", "EnergySetting", "SurfaceBU"})
                Else
                    props.AddRange({"Name", "U_mode_IndexName", "U", "Umax", "UmaxCategoryName", "IsInterior"})
                End If
            End If
            props.AddRange({"DepthZ", "Elevation"})
            If Selection.Count = 1 Then props.AddRange({"Top", "AbsoluteBottom", "AbsoluteTop"})
            props.Add("ConstructionType")
            props.Add("Transparency")
            proGrid.Initialize(props, True, True)

            ' For a single selection outside application id 27, U_mode_IndexName is shown as a
            ' button with the slab's current value. Clicking it reaches PropertyGridButtonClicked.
            If Selection.Count = 1 AndAlso Not Application.Current.Id = 27 Then
                proGrid.Properties("U_mode_IndexName").ButtonImage = Utils.GetImage("Common\binoculars_16.png")
                proGrid.Properties("U_mode_IndexName").EditorType = PropertiesGrid.EditorTypes.Button
                proGrid.Properties("U_mode_IndexName").UnboundValue = s.U_mode_IndexName
            End If

            ' Fills a drop-down list with slab construction types only. Each entry is labelled
            ' "code, name, U: value", with U in N3 format. For example, code S1, name Concrete and
            ' U 0.4 give "S1, Concrete, U: 0.400" under an invariant-style culture.
            proGrid.Properties("ConstructionType").SetProperties("", "", "Cat_General", True, , PropertiesGrid.EditorTypes.ComboBox).ComboBoxStyle = ComboBoxStyle.DropDownList
            For Each c In Building.ConstructionTypes
                If c.ElementType = ConstructionType.ElementTypes.Slabs Then
                    Dim s1 = c.Code + ", " + c.Name + ", U: " + c.U.ToString("N3")
                    proGrid.Properties("ConstructionType").ComboBoxItems.Add(New XComboItem(s1, c))
                End If
            Next
            ' Only under application id 27: moves EnergySetting and SurfaceBU into the
            ' physical-properties category and gives them fixed captions and descriptions. Each
            ' row is checked for Nothing first, since the grid may not contain it.
            If Application.Current.Id = 27 Then
                Dim prop = proGrid.Properties("EnergySetting")
                If prop IsNot Nothing Then
                    prop.Category = "Cat_PhysicalProperties"
                    prop.Name = "Προσδιορισμός επιφανειών"
                    prop.Description = "Για τη γρήγορη σήμανση επιφανειών σε επαφή με ΘΧ ή ΜΘΧ αν ΔΕΝ θέλουμε να προσθέσουμε περιμέτρους ΘΧ ή μη θερμαινόμενων χώρων. Αν θέσουμε Auto τότε ο τύπος των επιφανειών που θα προκύψουν από τον τοίχο θα καθοριστεί από τη γεωμετρία του κτηρίου. Αν επιλέξουμε ToHeated τότε οι επιφάνειες θα σημανθούν ως αδιαβατικές. Αν επιλέξουμε ToUnheated τότε το U των επιφανειών θα πολλαπλασιαστεί με το δοσμένο bU."
                End If
                Dim prop2 = proGrid.Properties("SurfaceBU")
                If prop2 IsNot Nothing Then
                    prop2.Category = "Cat_PhysicalProperties"
                    prop2.Name = "bU (για ΜΘΧ)"
                    prop2.Description = "Στις παραγόμενες από τον τοίχο επιφάνειες και εφόσον ο 'Προσδιορισμός επιφανειών' του τοίχου είναι ToUnheated, το U των επιφανειών προκύπτει από το γινόμενο του συντελεστή αυτού με το U του δομικού στοιχείου του τοίχου."
                End If
            End If
        End Sub

        ''' <summary>
        ''' The "u_mode_indexname" button opens a modal sketch of the slab's construction type and
        ''' disposes it afterwards. The function returns Nothing for every path, so the caller
        ''' receives no changes to apply.
        ''' </summary>
        Public Function PropertyGridButtonClicked(pg As XPropertyGrid, propertyPath As String, ByVal myslab As Slab) As List(Of UndoableChange)
            Select Case propertyPath.ToLowerInvariant
                Case "u_mode_indexname"
                    Dim form As New frmShowConTypeSketch(myslab.ConstructionType, New Units)
                    If form.ShowDialog = DialogResult.OK Then
                    End If
                    form.Dispose()
            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Stops at the first construction type whose element type is Slabs. Only when none exists
        ''' does it show the warning and deactivate, leaving the tool unusable until a slab type is
        ''' defined.
        ''' </summary>
        Private Sub CheckForValidConstructionTypes()
            Dim flag = False
            For Each c In Building.ConstructionTypes
                If c.ElementType = ConstructionType.ElementTypes.Slabs Then flag = True : Exit For
            Next
            If flag = False Then
                MsgBox(Strings("Msg_NoSlabConstructionTypesDefined"), MsgBoxStyle.Exclamation)
                DeactivateTool()
            End If
        End Sub

        ''' <summary>
        ''' Each slab vertex becomes an aPoint owned by that slab. Outer vertices are typed
        ''' SlabOuterPolylinePoint and hole vertices SlabHolePoint; GetActionCreateFigures draws a
        ''' floor-plan snap marker for both types. Ground-contact vertices are not included.
        ''' </summary>
        Private Function GetSlabAdditionalPoints() As List(Of aPoint)
            Dim addPoints As New List(Of aPoint)
            For Each s In Building.GetSlabs(Building.ActiveFloor)
                For Each vertex In s.OuterPolyline.Vertexes
                    addPoints.Add(New aPoint(vertex, s, aPoint.PointType.SlabOuterPolylinePoint))
                Next
                For Each hole In s.Holes
                    For Each vertex In hole.Vertexes
                        addPoints.Add(New aPoint(vertex, s, aPoint.PointType.SlabHolePoint))
                    Next
                Next
            Next
            Return addPoints
        End Function

        ''' <summary>
        ''' Shared across instances and loaded on first use from a resource path built with the
        ''' language current at that moment; later calls reuse the same table.
        ''' </summary>
        Private Shared _ToolStrings As LocalizedStrings
        Public Shared Function ToolStrings(key As String, ParamArray params() As String) As String
            If _ToolStrings Is Nothing Then _ToolStrings = New LocalizedStrings("Architectural\SlabTool_" + Application.Current.Language)
            Return _ToolStrings(key, params)
        End Function

        ''' <summary>
        ''' Finds what a new slab collides with on the active floor, for AddSlab's overlap dialog.
        ''' It returns an empty list for ceiling slabs. Walls and columns need a bounding-box
        ''' overlap, a plan intersection with the slab's outer outline, and overlapping vertical
        ''' spans. Beams need only the plan tests, and thermal bridges only the bounding-box test.
        ''' Rooms on the active floor are appended last when their outline intersects the slab
        ''' outline.
        ''' </summary>
        Public Function GetOverlappingElements(building As Building, s As Slab) As List(Of Element)
            Dim overlaps As New List(Of Element)
            If SlabToolset.SlabType = SlabType.Ceiling Then Return overlaps

            Dim ElementsOnFloor = building.GetFloorElements(building.ActiveFloor)
            ' The slab's vertical extent. For elevation 0 and thickness 0.2 the span is 0 to 0.2,
            ' which overlaps a wall standing from 0 to 2.8.
            Dim slabHeightSpan = New HeightSpan(s.Elevation, s.Elevation + s.Thickness, True)

            For Each e In ElementsOnFloor
                If TypeOf e Is Wall Then
                    Dim w As Wall = CType(e, Wall)
                    If w.BoundingBox.Overlaps(s.BoundingBox) Then
                        ' Bounding boxes are compared first, and the outline intersection is
                        ' computed only when they overlap.
                        If w.GrossPolyline.GetIntersection(s.OuterPolyline) IsNot Nothing Then
                            Dim wallHeightSpan = New HeightSpan(w.Elevation, w.Elevation + w.Height, True)
                            If wallHeightSpan.Overlaps(slabHeightSpan) Then
                                overlaps.Add(w)
                            End If
                        End If
                    End If
                ElseIf TypeOf e Is Column Then
                    Dim col As Column = CType(e, Column)
                    If col.BoundingBox.Overlaps(s.BoundingBox) Then
                        If col.Bottom.GetIntersection(s.OuterPolyline) IsNot Nothing Then
                            If col.HeightSpan.Overlaps(slabHeightSpan) Then
                                overlaps.Add(col)
                            End If
                        End If
                    End If
                ElseIf TypeOf e Is Beam Then
                    Dim beam As Beam = CType(e, Beam)
                    If beam.BoundingBox.Overlaps(s.BoundingBox) Then
                        If beam.Bottom.GetIntersection(s.OuterPolyline) IsNot Nothing Then
                            overlaps.Add(beam)
                        End If
                    End If
                ElseIf TypeOf e Is ThermalBridge Then
                    If e.BoundingBox.Overlaps(s.BoundingBox) Then overlaps.Add(e)
                End If
            Next
            ' Rooms come from building.Rooms rather than from the floor element list, and their
            ' match uses only outline intersections, with no height test.
            overlaps.AddRange(building.Rooms.Where(Function(r) r.Floor Is building.ActiveFloor AndAlso r.Polyline.GetIntersections(s.OuterPolyline, True).Any))
            Return overlaps
        End Function


        ''' <summary>
        ''' Builds the drag preview without touching the slab. An edge grip moves both endpoints of
        ''' the edge, taken from the Line in ExtraProperties; any other grip moves only the grabbed
        ''' point. Copies of all slab polylines, with those vertices replaced by their displaced
        ''' positions, are turned into drawing figures.
        ''' </summary>
        Public Shared Function GetMovePreview(vd As vdFramedControl, downPoint As aPoint, currentPoint As aPoint, slab As Slab) As List(Of vdFigure)
            Dim objectsToMove As New List(Of Point) From {downPoint}
            Dim toPoints As List(Of Point)
            If downPoint.Type = aPoint.PointType.PolylineEdgePoint Then objectsToMove = CType(downPoint.ExtraProperties, Line).Points
            toPoints = objectsToMove.Select(Function(p) p.GetDisplaced(downPoint, currentPoint)).ToList
            Return slab.GetAllPolylines.Select(Function(p) p.Copy.WithModifiedVertexes(objectsToMove, toPoints)).Select(Function(p) p.ToVdPolyline(vd.BaseControl.ActiveDocument)).Cast(Of vdFigure).ToList
        End Function

        ''' <summary>
        ''' Vertex and edge grips move only the matching vertices; any other grab point moves the
        ''' whole slab. Each skylight of the slab then gets a Name change to its current value, so
        ''' the skylights appear in the change set without being altered.
        ''' </summary>
        Friend Shared Function GetMoveChanges(downPoint As aPoint, currentPoint As aPoint, slab As Slab) As IEnumerable(Of UndoableChange)
            Dim changes = If({aPoint.PointType.PolylinePoint, aPoint.PointType.PolylineEdgePoint}.Contains(downPoint.Type),
                    GetMoveSelectedPointChanges(downPoint, currentPoint, slab),
                    GetMoveWholeSlabChanges(slab, downPoint, currentPoint))
            Return changes.Concat(GetSkylightFakeChanges(slab))
        End Function

        ''' <summary>
        ''' Compares every vertex of every slab polyline against the grabbed points. Any vertex
        ''' within 0.001 in plan of one gets X and Y changes to that point's displaced position, and
        ''' its Z is left alone. Coincident vertices on different polylines, such as an outer corner
        ''' shared with a hole, all move together.
        ''' </summary>
        Public Shared Iterator Function GetMoveSelectedPointChanges(downPoint As aPoint, currentPoint As aPoint, slab As Slab) As IEnumerable(Of UndoableChange)
            Dim objectsToMove As New List(Of Point) From {downPoint}
            If downPoint.Type = aPoint.PointType.PolylineEdgePoint Then objectsToMove = CType(downPoint.ExtraProperties, Line).Points
            Dim toPoints = objectsToMove.Select(Function(p) p.GetDisplaced(downPoint, currentPoint)).ToList
            Dim vertexes = slab.GetAllPolylines.SelectMany(Function(p) p.Vertexes).ToList
            For Each v In vertexes
                Dim fromPoint = objectsToMove.FirstOrDefault(Function(p) p.Equals2D(v, 0.001))
                If fromPoint Is Nothing Then Continue For
                ' The displaced list was built from objectsToMove in the same order, so the index
                ' of the matched source point finds its target.
                Dim toPoint = toPoints(objectsToMove.IndexOf(fromPoint))
                Yield New UndoableChange(v, "X", toPoint.X)
                Yield New UndoableChange(v, "Y", toPoint.Y)
            Next
        End Function

        ''' <summary>
        ''' Moves, by the same from-to displacement, the outer outline, every ground contact, every
        ''' hole, and both exterior and interior outlines of each skylight.
        ''' </summary>
        Private Shared Function GetMoveWholeSlabChanges(slab As Slab, fromPoint As Point, toPoint As Point) As IEnumerable(Of UndoableChange)
            Dim skylights = slab.GetSkylights
            Return GeometryUtil.GetMovePolylineChanges(slab.OuterPolyline, fromPoint, toPoint).Concat(slab.GroundContacts.SelectMany(Function(h) GeometryUtil.GetMovePolylineChanges(h, fromPoint, toPoint))).Concat(slab.Holes.SelectMany(Function(h) GeometryUtil.GetMovePolylineChanges(h, fromPoint, toPoint))).Concat(skylights.SelectMany(Function(s) GeometryUtil.GetMovePolylineChanges(s.ExteriorPolyline, fromPoint, toPoint))).Concat(skylights.SelectMany(Function(s) GeometryUtil.GetMovePolylineChanges(s.InteriorPolyline, fromPoint, toPoint)))
        End Function

        Private Shared Function GetSkylightFakeChanges(slab As Slab) As IEnumerable(Of UndoableChange)
            Dim skylights = slab.GetSkylights
            Return skylights.Select(Function(s) New UndoableChange(s, "Name", s.Name))
        End Function

        ''' <summary>
        ''' Reads the tool's new value from the toolset event and turns it into property changes for
        ''' the slab.
        ''' </summary>
        Public Shared Function GetChanges(Toolset As Toolset, toolkey As String, e As ToolStateChangedEventArgs, Slab As Slab) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Dim value = Toolset.GetToolValue(toolkey, e)
            changes.AddRange(GetPropertyChanges(Slab, toolkey, value))
            Return changes
        End Function

#Region "Changes"
        ''' <summary>
        ''' Only the "slabconstructiontypes" key, in any case, produces a change: ConstructionType
        ''' is set with the old value recorded for undo. Any other key gives an empty list.
        ''' </summary>
        Public Shared Function GetPropertyChanges(slab As Slab, propertyName As String, NewValue As Object) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Select Case propertyName.ToLowerInvariant()
                Case "slabconstructiontypes"
                    changes.Add(New UndoableChange(slab, "ConstructionType", NewValue, slab.ConstructionType))
            End Select
            Return changes
        End Function
#End Region

#Region "Action"

        Protected Overrides Function GetActionDrawFigures(pt As aPoint) As List(Of vdFigure)
            Return GetActionCreateFigures(pt)
        End Function

        ''' <summary>
        ''' Evaluated on every access, and Nothing unless exactly one element is selected and that
        ''' element is a Slab.
        ''' </summary>
        Private ReadOnly Property SelectedSlab As Slab
            Get
                Return If(_Building.ActiveFloor.Selection.Count <> 1, Nothing, TryCast(_Building.ActiveFloor.Selection.Single, Slab))
            End Get
        End Property

        ''' <summary>
        ''' Builds the mouse-move figures. Outline mode draws a green rubber band with a line
        ''' cursor. The other modes, with no slab selected, let the arrow tool set the tooltip and
        ''' draw nothing. With a slab selected, they prompt for the first point and use a LINE
        ''' cursor inside the slab (tolerance 0.05) or a PEN cursor outside it. This matches
        ''' MouseUp, which ignores clicks outside the slab in those modes.
        ''' </summary>
        Private Function GetActionCreateFigures(pt As aPoint) As List(Of vdFigure)
            document.ToolTipText = String.Empty
            Dim figures As New List(Of vdFigure)
            If _Building.SnapSettings.SnapToGrid Then figures.AddRange(Sketches.ActionDrawFigures.GetMarkX(document, pt))
            Dim color As Color = Color.Black

            If SlabToolset.SlabCreateMode = SlabCreateMode.OuterPolyline Then
                SetCursor(CursorType.LINE)
                color = Color.Green
            Else
                If SelectedSlab Is Nothing Then
                    ActionDrawWithoutSelectedSlab()
                    SetCursor(CursorType.DEFAULT)
                    Return New List(Of vdFigure)
                End If
                If _Points.Count = 0 Then
                    document.ToolTipText = SimpleLocalization.L("Click first point", "Κάντε κλικ στο πρώτο σημείο")
                End If
                SetCursor(If(SelectedSlab.IsPointInside(pt, 0.05), CursorType.LINE, CursorType.PEN))
            End If
            ' Snap markers are added after the polyline. A wall-intersection point that also has a
            ' TopMostElement gets the point marker twice.
            figures.AddRange(GetPolylineFigures(pt, 0, color, True, True))
            If pt.TopMostElement IsNot Nothing Then
                figures.AddRange(Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
            End If
            Select Case pt.Type
                Case aPoint.PointType.WallIntersectionPoint
                    figures.AddRange(Sketches.ActionDrawFigures.GetSnapToPointFigures(document, pt.TogPoint))
                Case aPoint.PointType.SlabOuterPolylinePoint, aPoint.PointType.SlabHolePoint
                    figures.AddRange(Sketches.ActionDrawFigures.GetSnapToFloorPlanFigures(document, pt.TogPoint))
            End Select
            Return figures
        End Function

        ''' <summary>
        ''' Shows the arrow tool's hover tooltip. When that is blank, it falls back to a prompt
        ''' asking the user to pick the slab to work on.
        ''' </summary>
        Private Sub ActionDrawWithoutSelectedSlab()
            EnsureArrowToolInitialized()
            Dim pt = arrowTool.GetCurrentPoint
            document.ToolTipText = arrowTool.GetTooltip(pt)
            If String.IsNullOrWhiteSpace(document.ToolTipText) Then document.ToolTipText = SimpleLocalization.L("Select the slab on which to add the feature.", "Επιλέξτε την πλάκα στην οποία θα προστεθεί το νέο χαρακτηριστικό.")
        End Sub

        ''' <summary>
        ''' Asks the host through GenericEvent once and caches the answer. If no handler fills the
        ''' argument, arrowTool stays Nothing and the request repeats on the next call.
        ''' </summary>
        Private Sub EnsureArrowToolInitialized()
            If arrowTool IsNot Nothing Then Exit Sub
            Dim c As Object = Nothing
            RaiseEvent GenericEvent(Me, "GetArrowTool", c)
            arrowTool = CType(c, ArrowTool)
        End Sub


        ''' <summary>
        ''' Ignores view actions and right clicks. In modes other than outline drawing with no
        ''' selected slab, the click goes to the arrow tool so the user can pick a slab first.
        ''' Otherwise, a click within 0.001 of the first point, with more than two points collected,
        ''' finalizes the shape. For example, after three clicks a fourth on the first corner closes
        ''' it, and that closing click is not added as a point.
        ''' </summary>
        Public Overrides Sub MouseUp(e As MouseEventArgs, ByRef cancel As Boolean)
            Call MyBase.MouseUp(e, cancel)

            If ViewAction Or e.Button = Windows.Forms.MouseButtons.Right Then Exit Sub
            Dim pt = GetCurrentPoint()
            If SlabToolset.SlabCreateMode <> SlabCreateMode.OuterPolyline Then
                If SelectedSlab Is Nothing Then
                    EnsureArrowToolInitialized()
                    arrowTool.MouseUp(e, cancel)
                    Exit Sub
                End If
            End If

            If _Points.Count > 2 AndAlso pt.Equals2D(_Points.First, 0.001) Then
                FinalizeAction()
            Else
                ' Outline mode accepts any point; the other modes accept only points inside the
                ' selected slab within 0.05.
                Dim PointIsInside = (SlabToolset.SlabCreateMode = SlabCreateMode.OuterPolyline) OrElse (SelectedSlab IsNot Nothing AndAlso SelectedSlab.IsPointInside(pt, 0.05))
                If PointIsInside Then
                    _Points.Add(pt)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Mouse-down matters only while the arrow tool is standing in for slab selection.
        ''' </summary>
        Public Overrides Sub MouseDown(e As MouseEventArgs, ByRef cancel As Boolean)
            If SlabToolset.SlabCreateMode <> SlabCreateMode.OuterPolyline Then
                If SelectedSlab Is Nothing Then
                    EnsureArrowToolInitialized()
                    arrowTool.MouseDown(e, cancel)
                End If
            End If
        End Sub

        ''' <summary>
        ''' Maps each create mode to its add routine and runs the one for the current mode. A mode
        ''' value absent from the map would throw KeyNotFoundException; all four enum values are
        ''' mapped.
        ''' </summary>
        Private Sub FinalizeAction()
            Dim d As New Dictionary(Of SlabCreateMode, System.Action)
            d.Add(SlabCreateMode.OuterPolyline, Sub() AddSlab())
            d.Add(SlabCreateMode.Hole, Sub() AddSlabHole())
            d.Add(SlabCreateMode.Ground, Sub() AddSlabGroundContact())
            d.Add(SlabCreateMode.AddSkylight, Sub() AddSkylight())
            d(SlabToolset.SlabCreateMode).Invoke()
        End Sub

        ''' <summary>
        ''' Snaps the base point. The radius is a pixel threshold times the layout's pixel size, so
        ''' it stays constant on screen; for example, 10 pixels at 0.02 units per pixel gives 0.2
        ''' units. In outline mode the nearest cached snap point within the radius is returned in
        ''' place of the point. Otherwise, slab-edge contact is tried, then the base class's
        ''' polyline snap, which adjusts pt in place.
        ''' </summary>
        Public Overrides Function GetCurrentPoint() As aPoint
            Dim pt As aPoint = MyBase.GetCurrentPoint()
            If pt Is Nothing Then Return pt

            Dim snapOffset = Building.DefaultValues.PointProximityThresholdPixels * document.ActiveLayOut.PixelSize

            If SlabToolset.SlabCreateMode = SlabCreateMode.OuterPolyline Then
                Dim points = GetSnapPoints()
                Dim p = CType(pt.GetClosest(points, snapOffset), aPoint)
                If p IsNot Nothing Then Return p
            End If

            If TestContactWithSlabLine(pt, snapOffset) Then Return pt

            PolylineSnap(pt, snapOffset, True, True)
            Return pt
        End Function

        ''' <summary>
        ''' Returns the points of l closer than offset to o, ordered by aPoint.TypeComparer rather
        ''' than by distance.
        ''' </summary>
        Private Function GetClosePoints(l As List(Of aPoint), o As aPoint, offset As Double) As List(Of aPoint)
            Dim close As New List(Of aPoint)
            For Each p In l
                If p.Distance2D(o) < offset Then close.Add(p)
            Next
            close.Sort(New aPoint.TypeComparer)
            Return close
        End Function

        ''' <summary>
        ''' Projects the point onto every outer edge and ground-contact edge of each active-floor
        ''' slab. When a projection is within offset, the point is moved onto it, tagged "left" for
        ''' outer edges or "right" for ground contacts, and given the slab as TopMostElement.
        ''' Because the point is changed in place, later tests measure from the moved point, and the
        ''' last match in loop order wins rather than the nearest one.
        ''' </summary>
        Private Function TestContactWithSlabLine(currentPoint As aPoint, offset As Double) As Boolean
            Dim found = False
            For Each s In Building.GetSlabs(Building.ActiveFloor)
                For Each l As Geometry.Line In s.OuterPolyline.LineSegments
                    Dim p = currentPoint.GetProjection(l, False)
                    If p IsNot Nothing AndAlso p.Distance2D(currentPoint) < offset Then
                        currentPoint.X = p.X
                        currentPoint.Y = p.Y
                        currentPoint.OnWallLine = "left"
                        found = True
                        currentPoint.TopMostElement = s
                    End If
                Next
                For Each h In s.GroundContacts
                    For Each l As Geometry.Line In h.LineSegments
                        Dim p = currentPoint.GetProjection(l, False)
                        If p IsNot Nothing AndAlso p.Distance2D(currentPoint) < offset Then
                            currentPoint.X = p.X
                            currentPoint.Y = p.Y
                            currentPoint.OnWallLine = "right"
                            found = True
                            currentPoint.TopMostElement = s
                        End If
                    Next
                Next
            Next
            Return found
        End Function
#End Region

#Region "Actions"
        ''' <summary>
        ''' Before undo or redo nothing happens. After them Reset rebuilds points and snap cache
        ''' against the restored model. "editslabcontypes" sets the building's default slab
        ''' construction type from the browser and refreshes the ribbon. Every other command goes to
        ''' the base class.
        ''' </summary>
        Public Overrides Sub Action(cmd As String, arg As Object)
            Select Case cmd.ToLowerInvariant()
                Case "beforeundo", "beforeredo"
                    Exit Sub
                Case "afterundo", "afterredo"
                    Reset() : Exit Sub
                Case "editslabcontypes"
                    Dim command As Command = Nothing
                    ' A cancelled browser returns Nothing, leaving the default type and the ribbon
                    ' untouched.
                    Dim C = SelectConstructionType(Building, Building.DefaultValues.SlabConstructionType, New Units, Application.Current.Language)
                    If C IsNot Nothing Then
                        Building.DefaultValues.SlabConstructionType = C
                        If command IsNot Nothing Then RaiseUndoableCommand(command)
                        RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
                    End If
                    Exit Sub
            End Select
            MyBase.Action(cmd, arg)
        End Sub

        ''' <summary>
        ''' Typed view of MyToolset; the cast requires the toolset to be a SlabToolset.
        ''' </summary>
        Private ReadOnly Property SlabToolset As SlabToolset
            Get
                Return CType(MyToolset, SlabToolset)
            End Get
        End Property

        ''' <summary>
        ''' Floor and ceiling switches set the elevation: 0 for "SlabFloor", the highest wall top
        ''' for "SlabCeiling". With walls reaching 3.0, for example, the ceiling elevation becomes
        ''' 3.0. The new elevation and slab type are then pushed to the visible ribbon. Keys
        ''' starting with "Create" change the create mode and refresh which group tools are visible.
        ''' </summary>
        Public Overrides Sub UpdateMyToolset(toolkey As String, e As ToolStateChangedEventArgs)
            Toolset.UpdateToolState(toolkey, e)
            If {"SlabFloor", "SlabCeiling"}.Contains(toolkey) Then
                SlabToolset.Elevation = If(toolkey.Contains("Floor"), 0.0, GetWallsTop())
                RaiseEventUpdateVisualizedToolset(Toolset.GetUpdatedNumericUpDown("SlabElevation", SlabToolset.Elevation), False)
                RaiseEventUpdateVisualizedToolset(Toolset.GetUpdatedPopupMenu("SlabType", toolkey), False)
            ElseIf toolkey.StartsWith("Create") Then
                SlabToolset.GetUpdatedPopupMenu("SlabCreateMode", toolkey)
                RaiseEventUpdateVisualizedToolset(SlabToolset.GetSlabGroupWithUpdatedVisibility, False)
            End If
        End Sub


        ''' <summary>
        ''' Every add, modify or remove reloads the whole gallery, whichever type changed.
        ''' </summary>
        Public Sub CTypeAdded(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeAdded
            CType(MyToolset, SlabToolset).ReloadConstructionTypesGallery()
        End Sub

        Public Sub CTypeModified(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeModified
            CType(MyToolset, SlabToolset).ReloadConstructionTypesGallery()
        End Sub

        Public Sub CTypeRemoved(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeRemoved
            CType(MyToolset, SlabToolset).ReloadConstructionTypesGallery()
        End Sub

        ''' <summary>
        ''' Modal browser that returns the chosen type, or Nothing on cancel; the form is disposed
        ''' on both paths.
        ''' </summary>
        Public Shared Function SelectConstructionType(building As Building, selected As ConstructionType, units As Units, language As String) As ConstructionType
            Dim C As ConstructionType = Nothing
            Dim Form As New frmBrowseConTypes(building.ConstructionTypes, selected, building.ConstructionTypesUsages, units, language)
            If Form.ShowDialog = DialogResult.OK Then C = Form.ConstructionType
            Form.Dispose()
            Return C
        End Function

        ''' <summary>
        ''' Returns a ModifyElementsCommand that swaps the slab's construction type, recording the
        ''' old type for undo, or Nothing when cancelled. It does not raise the command; the caller
        ''' must.
        ''' </summary>
        Public Shared Function ChangeConType(slab As Slab, building As Building, units As Units, language As String) As Command
            Dim command As Command = Nothing
            Dim C = SelectConstructionType(building, slab.ConstructionType, units, language)
            If C IsNot Nothing Then
                Dim changes As New List(Of UndoableChange)
                changes.Add(New UndoableChange(slab, "ConstructionType", C, slab.ConstructionType))
                command = New ModifyElementsCommand(changes)
                Return command
            End If
            Return command
        End Function

        ''' <summary>
        ''' Builds the new slab from the clicked points at the toolset elevation. The name prefix
        ''' depends on floor or ceiling type, and the number is the current slab count plus one;
        ''' with three slabs, for example, the suffix is 4. Geometry is updated before the overlap
        ''' test because that test uses the bounding box and thickness.
        ''' </summary>
        Private Sub AddSlab()
            Dim slabname = SimpleLocalization.L("Floor_", "Δάπεδο_")
            If SlabToolset.SlabType = SlabType.Ceiling Then slabname = SimpleLocalization.L("Ceiling_", "Οροφή_")
            LastAddedSlab = New Slab(slabname + CStr(Building.CountElements(GetType(Slab)) + 1), SlabToolset.SelectedConstructionType, SlabToolset.Elevation, Floor)
            For Each p In _Points
                LastAddedSlab.OuterPolyline.Vertexes.Add(New Global.VelmeMex.Geometry.Vertex(p.X, p.Y, SlabToolset.Elevation))
            Next
            LastAddedSlab.OuterPolyline.IsClosed = True
            LastAddedSlab.UpdateGeometry()
            Dim changes As New List(Of UndoableChange)
            Dim overlaps = GetOverlappingElements(Building, LastAddedSlab)
            If overlaps.Count > 0 Then
                Dim frm As New frmSlabOverlaps(LastAddedSlab, overlaps, frmSlabOverlaps.SlabOverlapActions.MoveUpDown, Application.Current.Language)
                ' The dialog's result is read as the chosen overlap action, with MoveUpDown passed
                ' in as the initial choice.
                Dim overlapAction As frmSlabOverlaps.SlabOverlapActions = frm.ShowDialog
                frm.Dispose()
                ' Cancelling discards the slab completely; nothing has been added to the model
                ' yet.
                If overlapAction = frmSlabOverlaps.SlabOverlapActions.CancelSlab Then
                    _Points.Clear() : Reset() : Exit Sub
                End If
                ' Overlap adjustments go into the same command as the add, so a single undo
                ' reverts both.
                changes.AddRange(GetOverlappingChanges(overlaps, LastAddedSlab, overlapAction))
            End If
            changes.Add(UndoableChange.AddToList(LastAddedSlab, Building.Elements))
            Dim slabsAdded As List(Of Element) = Nothing
            slabsAdded = New List(Of Element) From {LastAddedSlab}
            ' Adding the slab to Building.Elements is the last change, so the command applies it
            ' after the adjustments.
            Dim command = New AddElementsCommand(changes, Strings("AddSlab") + LastAddedSlab.Name)
            RaiseUndoableCommand(command)
            Reset()
            RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Sub

        ''' <summary>
        ''' Builds the hole as a closed polyline at the slab's outer-outline Z and adds it to the
        ''' slab's Holes. A Name change on the slab puts the slab itself in the command.
        ''' </summary>
        Private Sub AddSlabHole()
            Dim hole = New Geometry.Polyline(True, _Points.ToArray).WithZ(SelectedSlab.OuterPolyline.Z)
            Dim changes = New List(Of UndoableChange) From {UndoableChange.AddToList(hole, SelectedSlab.Holes), New UndoableChange(SelectedSlab, "Name", SelectedSlab.Name)}
            Dim command = New ModifyElementsCommand(changes, Strings("AddHoleToSlab"))
            RaiseUndoableCommand(command)
            Reset()
            RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Sub

        ''' <summary>
        ''' Same as AddSlabHole, but the polyline goes into GroundContacts and the command title
        ''' includes the slab name.
        ''' </summary>
        Private Sub AddSlabGroundContact()
            Dim hole = New Geometry.Polyline(True, _Points.ToArray).WithZ(SelectedSlab.OuterPolyline.Z)
            Dim changes = New List(Of UndoableChange) From {UndoableChange.AddToList(hole, SelectedSlab.GroundContacts), New UndoableChange(SelectedSlab, "Name", SelectedSlab.Name, SelectedSlab.Name)}
            Dim command = New ModifyElementsCommand(changes, Strings("AddGroundContact") + SelectedSlab.Name)
            RaiseUndoableCommand(command)
            Reset()
            RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Sub

        ''' <summary>
        ''' The skylight outline sits at the slab's AbsoluteTop. Its name comes from Labeler and its
        ''' opening type from the toolset, and it is added to the building's elements with a Name
        ''' change touching its slab.
        ''' </summary>
        Private Sub AddSkylight()
            Dim skylightGeometry = New Geometry.Polyline(True, _Points.ToArray).WithZ(SelectedSlab.AbsoluteTop)
            Dim name = New Labeler(Building).GetNewSkylightName
            Dim skylight As New Skylight(name, skylightGeometry, SlabToolset.SelectedOpeningType, SelectedSlab)
            Dim changes = New List(Of UndoableChange) From {UndoableChange.AddToList(skylight, _Building.Elements), New UndoableChange(SelectedSlab, "Name", SelectedSlab.Name, SelectedSlab.Name)}
            Dim command = New ModifyElementsCommand(changes, SimpleLocalization.L("Add skylight", "Προσθήκη φεγγίτη"))
            RaiseUndoableCommand(command)
            Reset()
            RaiseUpdateVisualisedToolset(Toolset.Ribbon.Tabs(0), True)
        End Sub


        ''' <summary>
        ''' Adjusts overlapped elements for AddSlab, with slab elevation 1.5 as the split between
        ''' pushing elements up and trimming them below the slab. Under Cut, a low slab raises each
        ''' wall by the thickness and shortens it by the same amount: wall elevation 0 and height
        ''' 2.8 with thickness 0.2 become 0.2 and 2.6. That wall's windows drop by the thickness,
        ''' and its other openings get shorter by it. A higher slab trims the wall to end at the
        ''' slab: with the slab at 2.8 and the wall at 0, the height becomes 2.8.
        ''' </summary>
        Private Function GetOverlappingChanges(Overlaps As List(Of Element), Slab As Slab, Action As frmSlabOverlaps.SlabOverlapActions) As List(Of UndoableChange)
            Dim changes As New List(Of UndoableChange)
            Select Case Action
                Case frmSlabOverlaps.SlabOverlapActions.Cut
                    For Each e In Overlaps
                        If TypeOf e Is Wall Then
                            Dim w As Wall = CType(e, Wall)
                            If Slab.Elevation < 1.5 Then
                                changes.Add(New UndoableChange(e, "Elevation", w.Elevation + Slab.Thickness, w.Elevation))
                                For Each oh As Opening In w.GetOpenings
                                    If TypeOf oh Is Window Then
                                        changes.Add(New UndoableChange(oh, "Elevation", oh.Elevation - Slab.Thickness, oh.Elevation))
                                    Else
                                        changes.Add(New UndoableChange(oh, "Height", oh.Height - Slab.Thickness, oh.Height))
                                    End If
                                Next
                                changes.Add(New UndoableChange(e, "Height", w.Height - Slab.Thickness, w.Height))
                            Else
                                changes.Add(New UndoableChange(w, "Height", Slab.Elevation - w.Elevation, w.Height))
                            End If
                        ElseIf TypeOf e Is Column Then
                        ElseIf TypeOf e Is Beam Then
                            Dim beam As Beam = CType(e, Beam)
                            If Slab.Elevation > 1.5 Then
                                changes.Add(New UndoableChange(beam, "Height", Slab.Elevation - beam.Elevation, beam.Height))
                            End If
                        End If
                    Next
                ' Under MoveUpDown, a low slab lifts each wall by the thickness. A higher slab
                ' sets the wall's elevation to slab elevation minus wall height, so its top meets
                ' the slab; a slab at 3.0 and a wall 2.8 tall give elevation 0.2. Windows rise by
                ' the thickness in both branches, and doors get only a Name change.
                Case frmSlabOverlaps.SlabOverlapActions.MoveUpDown
                    For Each e In Overlaps
                        If TypeOf e Is Wall Then
                            Dim w As Wall = CType(e, Wall)
                            If Slab.Elevation < 1.5 Then
                                changes.Add(New UndoableChange(w, "Elevation", w.Elevation + Slab.Thickness, w.Elevation))
                            Else
                                changes.Add(New UndoableChange(w, "Elevation", Slab.Elevation - w.Height, w.Elevation))
                            End If
                            changes.AddRange(w.GetOpenings().OfType(Of Door).Select(Function(d) New UndoableChange(d, "Name", d.Name)))
                            changes.AddRange(w.GetOpenings().OfType(Of Window).Select(Function(o) New UndoableChange(o, "Elevation", o.Elevation + Slab.Thickness)))
                        ElseIf TypeOf e Is Beam Then
                            ' A low slab lifts beam and column bottom and top outlines to the
                            ' slab's top face, elevation plus thickness. A higher slab leaves them
                            ' unchanged.
                            Dim beam As Beam = CType(e, Beam)
                            If Slab.Elevation < 1.5 Then
                                changes.AddRange(GeometryUtil.GetElevatePolylineChanges(beam.Bottom, Slab.Elevation + Slab.Thickness))
                                changes.AddRange(GeometryUtil.GetElevatePolylineChanges(beam.Top, Slab.Elevation + Slab.Thickness))
                                changes.Add(New UndoableChange(beam, "Name", beam.Name))
                            End If
                        ElseIf TypeOf e Is Column Then
                            Dim col As Column = CType(e, Column)
                            If Slab.Elevation < 1.5 Then
                                changes.AddRange(GeometryUtil.GetElevatePolylineChanges(col.Bottom, Slab.Elevation + Slab.Thickness))
                                changes.AddRange(GeometryUtil.GetElevatePolylineChanges(col.Top, Slab.Elevation + Slab.Thickness))
                                changes.Add(New UndoableChange(col, "Name", col.Name))
                            End If
                        ElseIf TypeOf e Is Room Then
                            Dim room As Room = CType(e, Room)
                            changes.AddRange(room.Polyline.Vertexes.Select(Function(v) New UndoableChange(v, "Z", CType(v, Point).Z + Slab.Thickness)))
                            changes.Add(New UndoableChange(room, "Name", room.Name))
                        ElseIf TypeOf e Is ThermalBridge Then
                            Dim tb As ThermalBridge = CType(e, ThermalBridge)
                            changes.Add(New UndoableChange(tb.FromLine.FromPoint, "Z", tb.FromLine.FromPoint.Z + Slab.Thickness))
                            changes.Add(New UndoableChange(tb.FromLine.ToPoint, "Z", tb.FromLine.ToPoint.Z + Slab.Thickness))
                            changes.Add(New UndoableChange(tb.ToLine.FromPoint, "Z", tb.ToLine.FromPoint.Z + Slab.Thickness))
                            changes.Add(New UndoableChange(tb.ToLine.ToPoint, "Z", tb.ToLine.ToPoint.Z + Slab.Thickness))
                            changes.Add(New UndoableChange(tb, "Name", tb.Name))
                        End If
                    Next
            End Select
            Return changes
        End Function

        ''' <summary>
        ''' For each skylight deleted by the command, touches its owning slab's Name so that slab
        ''' joins the change set. Skylights without a slab are skipped.
        ''' </summary>
        Friend Shared Function GetSkylightDeletionExtraChanges(command As Command) As IEnumerable(Of UndoableChange)
            Return command.Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.DeleteObject).Select(Function(c) c.DataObject).OfType(Of Skylight).Select(Function(s) s.Slab).Where(Function(s) s IsNot Nothing).Select(Function(s) New UndoableChange(s, "Name", s.Name))
        End Function

        ''' <summary>
        ''' Picks the command's property changes that set Elevation on a Slab.
        ''' </summary>
        Private Shared Function GetSlabElevationChanges(command As Command) As IEnumerable(Of UndoableChange)
            Return command.Changes.Where(Function(c) c.ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue AndAlso TypeOf c.DataObject Is Slab AndAlso c.PropertyName = "Elevation")
        End Function

        ''' <summary>
        ''' Both enumerations are materialized with ToList before yielding, so the command's change
        ''' list is read fully before any extra change is produced.
        ''' </summary>
        Friend Shared Iterator Function GetSlabElevationExtraChanges(command As Command) As IEnumerable(Of UndoableChange)
            For Each change In GetSlabElevationChanges(command).ToList
                For Each skylightChange In GetSkylightElevationChanges(CType(change.DataObject, Slab), CDbl(change.NewValue)).ToList
                    Yield skylightChange
                Next
            Next
        End Function

        ''' <summary>
        ''' Sets each exterior vertex Z of the slab's skylights to the new slab elevation plus floor
        ''' elevation plus thickness. For example, 0.5 + 3.0 + 0.2 gives 3.7. Each skylight also
        ''' gets a Name change; interior polylines get no change here.
        ''' </summary>
        Private Shared Iterator Function GetSkylightElevationChanges(slab As Slab, newElevation As Double) As IEnumerable(Of UndoableChange)
            For Each skylight In slab.GetSkylights
                For Each v In skylight.ExteriorPolyline.Vertexes
                    Yield New UndoableChange(v, "Z", newElevation + slab.Floor.Elevation + slab.Thickness)
                Next
                Yield New UndoableChange(skylight, "Name", skylight.Name)
            Next
        End Function

#End Region

#Region "Skylight"
        ''' <summary>
        ''' Shows the displaced exterior outline in thin gray when every vertex lies within the
        ''' slab's outer outline, and in thick red otherwise. Red marks a move that
        ''' GetMoveSkylightArbitraryPointChanges would refuse.
        ''' </summary>
        Public Shared Function GetMoveSkylightPreview(vd As vdFramedControl, mouseDownPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of vdFigure)
            Dim exterior = skylight.ExteriorPolyline.GetDisplaced(mouseDownPoint, toPoint)
            Dim slabBorder = exterior.Vertexes.All(Function(v) skylight.Slab.OuterPolyline.Includes(v))
            Dim skylightColor = If(slabBorder, Color.Gray, Color.Red)
            Dim skylightWeight = If(slabBorder, VdConstLineWeight.WEIGHT_000, VdConstLineWeight.WEIGHT_100)
            Dim figures As New List(Of vdFigure)
            figures.Add(exterior.ToVdPolyline(vd.BaseControl.ActiveDocument, skylightColor, skylightWeight))
            Return figures
        End Function

        ''' <summary>
        ''' A grip drag moves a single vertex; a drag from any other point moves the whole skylight.
        ''' </summary>
        Public Shared Function GetMoveSkylightChanges(fromPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of UndoableChange)
            If fromPoint.IsGrip Then
                Return GetMoveSkylightGripPointChanges(fromPoint, toPoint, skylight)
            Else
                Return GetMoveSkylightArbitraryPointChanges(fromPoint, toPoint, skylight)
            End If
        End Function

        ''' <summary>
        ''' Uses the first exterior vertex within 0.001 of the grip and throws if there is none.
        ''' Only that vertex moves in plan, with no containment check, and the slab's Name is
        ''' touched.
        ''' </summary>
        Public Shared Function GetMoveSkylightGripPointChanges(fromPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of UndoableChange)
            Dim v0 = skylight.ExteriorPolyline.Vertexes.First(Function(v) v.Equals2D(fromPoint, 0.001))
            Return GeometryUtil.GetModifyPointChanges2d(v0, toPoint).Append(New UndoableChange(skylight.Slab, "Name", skylight.Slab.Name)).ToList
        End Function

        ''' <summary>
        ''' Refuses the move with an empty list when any displaced vertex would leave the slab's
        ''' outer outline. Otherwise it returns the skylight's own move changes plus a Name change
        ''' on the slab.
        ''' </summary>
        Public Shared Function GetMoveSkylightArbitraryPointChanges(fromPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of UndoableChange)
            Dim exterior = skylight.ExteriorPolyline.GetDisplaced(fromPoint, toPoint)
            Dim slabBorder = exterior.Vertexes.All(Function(v) skylight.Slab.OuterPolyline.Includes(v))
            If Not slabBorder Then Return New List(Of UndoableChange)
            Dim changes = skylight.GetMoveChanges(fromPoint, toPoint).Append(New UndoableChange(skylight.Slab, "Name", skylight.Slab.Name)).ToList
            Return changes
        End Function


        ''' <summary>
        ''' Preview for a single-vertex drag: the exterior outline with the grabbed vertex replaced
        ''' by the target point.
        ''' </summary>
        Public Shared Function GetMovePointPreview(vd As vdFramedControl, mouseDownPoint As aPoint, toPoint As aPoint, skylight As Skylight) As List(Of vdFigure)
            Dim figures As New List(Of vdFigure) From {
                skylight.ExteriorPolyline.GetWithReplacedVertex(mouseDownPoint, toPoint).ToVdPolyline(vd.BaseControl.ActiveDocument)
            }
            Return figures
        End Function
#End Region

        ''' <summary>
        ''' Values start at 1, and FinalizeAction maps each one to its add routine.
        ''' </summary>
        Friend Enum SlabCreateMode
            OuterPolyline = 1
            Hole = 2
            Ground = 3
            AddSkylight = 4
        End Enum

        ''' <summary>
        ''' Ceiling makes GetOverlappingElements return no overlaps and switches AddSlab's name
        ''' prefix.
        ''' </summary>
        Friend Enum SlabType
            Floor = 0
            Ceiling = 1
        End Enum
    End Class

End Namespace
