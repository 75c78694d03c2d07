Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VelmeMex.WindowsForms.Infragistics
Imports Point = VelmeMex.Geometry.Point

Namespace Tests
''' <summary>
''' Short helpers that drive the building model editor of the program under test, the way a user
''' does: ribbon tools, clicks on the 2D editor, context menu items and property grid values. They
''' go through the test bed of VelmeMex.Tests (TestBed.Current), so a program test bed must be
''' running. The ribbon helpers of VelmeMex.Tests.Abbreviations (ClickRibbonButton, frm, ...) are
''' used as they are and not repeated here.
''' </summary>
Public Module Abbreviations

#Region "Enumerations"

    ''' <summary>
    ''' Which floor is active after AddFloor, and where the new floor goes.
    ''' </summary>
    Public Enum SetActiveFloorOptions
        ''' <summary>No option: the new floor goes on top and is active, as the ribbon button leaves it.</summary>
        None = 0
        ''' <summary>The new floor goes on top and becomes the active floor (what the ribbon button does).</summary>
        SetNewFloorAsActive = 1
        ''' <summary>The new floor goes right above the active floor, which stays active.</summary>
        ActiveFloorAbove = 2
        ''' <summary>The new floor goes right below the active floor, which stays active.</summary>
        ActiveFloorBelow = 3
        ''' <summary>The same as SetNewFloorAsActive.</summary>
        SetToNew = SetNewFloorAsActive
        ''' <summary>The new floor goes on top and becomes active: the same as SetNewFloorAsActive.</summary>
        SetToTop = SetNewFloorAsActive
    End Enum

    ''' <summary>
    ''' The roof types of the roof tool's "RoofType" menu ("RoofType" &amp; name is the button key).
    ''' </summary>
    Public Enum RoofType
        [Single]
        [Double]
        Skeleton
    End Enum

    ''' <summary>
    ''' The roof states of the roof tool's "RoofState" menu ("RoofState" &amp; name is the button key).
    ''' </summary>
    Public Enum RoofState
        Open
        Closed
    End Enum

    ''' <summary>
    ''' What the thermal bridge tool takes before its clicks.
    ''' </summary>
    Public Enum ThermalBridgeTypeToSelect
        ''' <summary>The code, name and psi the tool's ribbon holds already.</summary>
        None
        ''' <summary>A bridge of the thermal bridges library, picked with the "SelectBridgeType" button, so it
        ''' comes with its code, name and psi.</summary>
        WithName
    End Enum

#End Region

#Region "Project, building, panel"

    Public ReadOnly Property prjb As IProjectWithBuilding
        Get
            Return CType(TestBed.Current.project, IProjectWithBuilding)
        End Get
    End Property

    ''' <summary>
    ''' The building of the project the test bed holds now.
    ''' </summary>
    Public ReadOnly Property bld As Building
        Get
            Return prjb.Building
        End Get
    End Property

    ''' <summary>
    ''' The building model panel: the focused panel when it is one, otherwise the one panel of the
    ''' main form.
    ''' </summary>
    Public ReadOnly Property pnl As pnlBuildingModel
        Get
            Dim focused = TryCast(VelmeMex.Tests.Abbreviations.frm.FocusedPanel, pnlBuildingModel)
            If focused IsNot Nothing Then Return focused
            Return VelmeMex.Tests.Abbreviations.GetPanel(Of pnlBuildingModel)()
        End Get
    End Property

    ''' <summary>
    ''' The last element added to the building, or Nothing when it has none.
    ''' </summary>
    Public ReadOnly Property LastElement As Element
        Get
            Return bld.Elements.LastOrDefault
        End Get
    End Property

    ''' <summary>
    ''' The elements selected on the active floor, in the order they were selected.
    ''' </summary>
    Public ReadOnly Property SelectedElements As IEnumerable(Of Element)
        Get
            Return bld.ActiveFloor.Selection.ToList
        End Get
    End Property

    ''' <summary>
    ''' The selected element when exactly one is selected, as the editing tools augment it (a
    ''' room gives the program's own room object), otherwise Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedElement As Object
        Get
            Dim sel = bld.ActiveFloor.Selection
            If sel.Count = 1 Then Return If(pnl.ExtraTools Is Nothing, sel(0), pnl.ExtraTools.GetAugmentedObject(sel(0), Nothing))
            Return Nothing
        End Get
    End Property

    Public Function GetActiveTool() As ITool
        Return pnl.ActiveTool
    End Function

    ''' <summary>
    ''' Starts the test from a new project (one floor, no elements) and shows the building model.
    ''' </summary>
    Public Sub ClearBuilding()
        VelmeMex.Tests.Abbreviations.Reset()
        ClickBuildingModelRibbonTab()
    End Sub

    Public Sub ClickBuildingModelRibbonTab()
        VelmeMex.Tests.Abbreviations.frm.ClickBuildingModelRibbonTab()
    End Sub

    ''' <summary>
    ''' Adds a floor through the ribbon's AddFloor button. An empty name keeps the name the program
    ''' proposes; without an elevation the new floor goes on top, or right above or below the active
    ''' floor as the option says. Returns the new floor.
    ''' </summary>
    Public Function AddFloor(Optional options As SetActiveFloorOptions = SetActiveFloorOptions.SetNewFloorAsActive,
                             Optional name As String = "",
                             Optional elevation As Double? = Nothing) As Floor
        Dim previous As Floor = bld.ActiveFloor
        Dim before As List(Of Floor) = bld.Floors.ToList
        If elevation.HasValue Then
            frmGetFloorProperties.MockedNewFloorElevation = elevation
        ElseIf options = SetActiveFloorOptions.ActiveFloorAbove Then
            frmGetFloorProperties.MockedNewFloorElevation = previous.Elevation + previous.Height
        ElseIf options = SetActiveFloorOptions.ActiveFloorBelow Then
            ' The new floor gets the height of the active one, so it ends where the active begins.
            frmGetFloorProperties.MockedNewFloorElevation = bld.Floors.Min(Function(f) f.Elevation) - previous.Height
        End If
        If Not String.IsNullOrWhiteSpace(name) Then frmGetFloorProperties.MockedNewFloorName = name

        ClickBuildingModelRibbonTab()
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("AddFloor")
        Dim newFloor As Floor = bld.Floors.Except(before).Single

        Select Case options
            Case SetActiveFloorOptions.ActiveFloorAbove, SetActiveFloorOptions.ActiveFloorBelow
                SelectFloor(previous)
        End Select
        Return newFloor
    End Function

    Public Sub SelectFloor(floor As Floor)
        bld.ActiveFloor = floor
    End Sub

    ''' <summary>
    ''' Removes the active floor, with its elements, through the ribbon's RemoveFloor button.
    ''' </summary>
    Public Sub RemoveFloor()
        ClickBuildingModelRibbonTab()
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("RemoveFloor")
    End Sub

#End Region

#Region "Tools"

    ''' <summary>
    ''' Clicks the ribbon button of a building model tool, e.g. "Wall" clicks "WallTool".
    ''' </summary>
    Public Sub ClickTool(toolKey As String)
        ' A new project shows its last ribbon tab: the tools are on the building model's.
        If TypeOf VelmeMex.Tests.Abbreviations.frm.FocusedPanel IsNot pnlBuildingModel Then ClickBuildingModelRibbonTab()
        VelmeMex.Tests.Abbreviations.frm.ClickRibbonTool(toolKey)
    End Sub

    Public Function ClickArrowTool() As ArrowTool
        ClickTool("Arrow")
        Return TryCast(pnl.ActiveTool, ArrowTool)
    End Function

    Public Function ClickWallTool() As WallTool
        ClickTool("Wall")
        Return TryCast(pnl.ActiveTool, WallTool)
    End Function

    Public Function ClickWindowTool() As WindowTool
        ClickTool("Window")
        Return TryCast(pnl.ActiveTool, WindowTool)
    End Function

    Public Function ClickDoorTool() As DoorTool
        ClickTool("Door")
        Return TryCast(pnl.ActiveTool, DoorTool)
    End Function

    Public Function ClickRoomTool() As RoomTool
        ClickTool("Room")
        Return TryCast(pnl.ActiveTool, RoomTool)
    End Function

    Public Function ClickBeamTool() As Tools.Beams.BeamTool
        ClickTool("Beam")
        Return TryCast(pnl.ActiveTool, Tools.Beams.BeamTool)
    End Function

    ''' <summary>
    ''' Starts the slab tool. With a construction type, that type is picked in the tool's gallery.
    ''' </summary>
    Public Sub ClickSlabTool(Optional constructionType As ConstructionType = Nothing)
        ClickTool("Slab")
        If constructionType IsNot Nothing Then
            VelmeMex.Tests.Abbreviations.SetRibbonGalleryValue("SlabConstructionTypes", constructionType)
        End If
    End Sub

    ''' <summary>
    ''' Starts the slab tool with the first slab construction type of a floor over open air
    ''' (pilotis), when the building has one.
    ''' </summary>
    Public Sub ClickSlabTool_Pilotis()
        Dim pilotis = bld.ConstructionTypes.FirstOrDefault(
            Function(c) c.ElementType = ConstructionType.ElementTypes.Slabs AndAlso
                        c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.ExposedFloor_UFA_max)
        ClickSlabTool(pilotis)
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("SlabFloor")
    End Sub

    ''' <summary>
    ''' Starts the column tool. With snapToWalls, the snap buttons ("snap to walls and slabs" and
    ''' "snap to columns") are set to it, so False places the column where clicked.
    ''' </summary>
    Public Function ClickColumnTool(Optional snapToWalls As Boolean? = Nothing) As Tools.Columns.ColumnTool
        ClickTool("Column")
        For Each key In {"ColumnSnapWall", "ColumnSnapColumn"}
            If snapToWalls.HasValue AndAlso
               VelmeMex.Tests.Abbreviations.GetRibbonStateButtonValue(key) <> snapToWalls.Value Then
                VelmeMex.Tests.Abbreviations.ClickRibbonButton(key)
            End If
        Next
        Return TryCast(pnl.ActiveTool, Tools.Columns.ColumnTool)
    End Function

    Public Sub ClickRoofTool(type As RoofType, state As RoofState)
        ClickTool("Roof")
        ' The roof tool reads which option of each popup is checked, so the option is checked the
        ' way a click in the popup does.
        VelmeMex.Tests.Abbreviations.SetRibbonPopupMenuValue("RoofType", "RoofType" & type.ToString)
        VelmeMex.Tests.Abbreviations.SetRibbonPopupMenuValue("RoofState", "RoofState" & state.ToString)
    End Sub

    ''' <summary>
    ''' Clicks the "Finish" item of the active tool's context menu.
    ''' </summary>
    Public Sub ClickFinishContextMenuItem()
        pnl.Editor2d.UnitTestsUpdateContextMenu()
        Dim finish = pnl.ContextMenuItems.FirstOrDefault(Function(i) i.Name = "cmnuFinish")
        If finish IsNot Nothing Then
            pnl.ClickContextMenuItem(finish.Text)
        Else
            pnl.ClickContextMenuItem("Finish", "Τέλος")
        End If
    End Sub

    ''' <summary>
    ''' Clicks the context menu item whose caption is like one of the captions given (e.g. the
    ''' English and the Greek one).
    ''' </summary>
    Public Sub ClickContextMenuItem(ParamArray captionLike As String())
        pnl.ClickContextMenuItem(captionLike)
    End Sub

    ''' <summary>
    ''' Starts the slab tool with a slab construction type of a floor on the ground, the one 30 cm
    ''' thick when the building has it, and sets the tool to draw floors.
    ''' </summary>
    Public Sub ClickSlabTool_Ground30cm()
        Dim groundTypes = bld.ConstructionTypes.Where(
            Function(c) c.ElementType = ConstructionType.ElementTypes.Slabs AndAlso
                        c.UmaxCategory = ConstructionType.UMaxRestrictionsCategory.FloorOnGround_UFB_max).ToList
        Dim ground = If(groundTypes.FirstOrDefault(Function(c) Math.Abs(c.Thickness - 0.3) < 0.001), groundTypes.FirstOrDefault)
        ClickSlabTool(ground)
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("SlabFloor")
    End Sub

    ''' <summary>
    ''' Starts the thermal bridge tool. With WithName, the bridge is taken from the thermal bridges
    ''' library through the tool's "SelectBridgeType" button.
    ''' </summary>
    Public Sub ClickThermalBridgeTool(Optional typeToSelect As ThermalBridgeTypeToSelect = ThermalBridgeTypeToSelect.None)
        ClickTool("ThermalBridge")
        If typeToSelect = ThermalBridgeTypeToSelect.WithName Then
            VelmeMex.Tests.Abbreviations.ClickRibbonButton("SelectBridgeType")
        End If
    End Sub

    ''' <summary>
    ''' Draws a room with the room tool by its outline: one click on each point and a last click on
    ''' the first one, which closes it. Automatic room detection is switched off for the clicks, so
    ''' the room follows the points and not the walls around them. Returns the new room, renamed
    ''' when a name is given.
    ''' </summary>
    Public Function AddRoom(points As IEnumerable(Of Point), Optional name As String = Nothing) As Room
        Dim tool = ClickRoomTool()
        Dim autoDetect = tool IsNot Nothing AndAlso tool.AutoDetectRooms
        If autoDetect Then VelmeMex.Tests.Abbreviations.ClickRibbonButton("AutoDetectRooms")
        Dim outline = points.ToList
        For Each p In outline
            Click(p, Keys.None)
        Next
        Click(outline.First, Keys.None)
        If autoDetect Then VelmeMex.Tests.Abbreviations.ClickRibbonButton("AutoDetectRooms")
        Dim newRoom = bld.Rooms.Last
        If Not String.IsNullOrEmpty(name) Then newRoom.Name = name
        Return newRoom
    End Function

    ''' <summary>
    ''' Draws a width by height room (5 by 5 unless told) from the corner, counter-clockwise.
    ''' </summary>
    Public Function AddRoom(corner As Point, Optional width As Double = 5, Optional height As Double = 5, Optional name As String = Nothing) As Room
        Return AddRoom({New Point(corner.X, corner.Y, corner.Z, -1, -1),
                        New Point(corner.X + width, corner.Y, corner.Z, -1, -1),
                        New Point(corner.X + width, corner.Y + height, corner.Z, -1, -1),
                        New Point(corner.X, corner.Y + height, corner.Z, -1, -1)}, name)
    End Function

    ''' <summary>
    ''' Adds a column at (x, y) with the column tool and returns it.
    ''' </summary>
    Public Function AddColumn(Optional x As Double = 0, Optional y As Double = 0, Optional snapToWalls As Boolean = True) As Column
        ClickColumnTool(snapToWalls)
        Click(x, y)
        Return bld.Elements.OfType(Of Column).Last
    End Function

    ''' <summary>
    ''' Adds a beam with one click at (x, y), where it snaps to the columns around, and returns it.
    ''' </summary>
    Public Function AddBeam(x As Double, y As Double) As Beam
        ClickBeamTool()
        Click(x, y)
        Return bld.Elements.OfType(Of Beam).Last
    End Function

#End Region

#Region "Clicks"

    Public Sub Click(x As Double, y As Double)
        pnl.Editor2dClick(x, y, MouseButtons.Left, Keys.None)
    End Sub

    ''' <summary>
    ''' A left click at the point; Nothing clicks a random point.
    ''' </summary>
    Public Sub Click(point As Point, Optional modifierKeys As Keys = Keys.None)
        pnl.Editor2dClick(point, MouseButtons.Left, modifierKeys)
    End Sub

    ''' <summary>
    ''' One click at each point, in order.
    ''' </summary>
    Public Sub Click(ParamArray points As Point())
        For Each p In points
            Click(p, Keys.None)
        Next
    End Sub

    ''' <summary>
    ''' One click at each {x, y} pair, in order: Click({0, 0}, {10, 0}, {10, 5}).
    ''' </summary>
    Public Sub Click(ParamArray coordinates As Double()())
        For Each xy In coordinates
            Click(xy(0), xy(1))
        Next
    End Sub

    ''' <summary>
    ''' Clicks the corners of a box clockwise from (x, y), so that walls drawn in Left mode lie
    ''' inside the box. With offset, width and height are the sides of the box; without, they are
    ''' the coordinates of the opposite corner. With connect, the first corner is clicked again at
    ''' the end, which closes the outline.
    ''' </summary>
    Public Sub ClickBoxPoints(x As Double, y As Double, width As Double, height As Double,
                              Optional offset As Boolean = True, Optional connect As Boolean = True)
        Dim x2 As Double = If(offset, x + width, width)
        Dim y2 As Double = If(offset, y + height, height)
        Click(x, y)
        Click(x, y2)
        Click(x2, y2)
        Click(x2, y)
        If connect Then Click(x, y)
    End Sub

    Public Sub ClickBoxPoints(corner As Point, width As Double, height As Double,
                              Optional offset As Boolean = True, Optional connect As Boolean = True)
        ClickBoxPoints(corner.X, corner.Y, width, height, offset, connect)
    End Sub

    ''' <summary>
    ''' A square of the given side from the corner.
    ''' </summary>
    Public Sub ClickBoxPoints(corner As Point, size As Double, Optional connect As Boolean = True)
        ClickBoxPoints(corner.X, corner.Y, size, size, True, connect)
    End Sub

    Public Sub ClickBoxPoints(box As Box, Optional connect As Boolean = True)
        ClickBoxPoints(box.Left, box.Bottom, box.Width, box.Height, True, connect)
    End Sub

    ''' <summary>
    ''' Presses at the first point, moves to the second and releases there.
    ''' </summary>
    Public Sub ClickAndDrag(fromPoint As Point, toPoint As Point, Optional modifierKeys As Keys = Keys.None)
        pnl.Editor2dMouseDownMoveMouseUp_ToSimulateMove(fromPoint, toPoint, modifierKeys)
    End Sub

    Public Sub ClickAndDrag(x1 As Double, y1 As Double, x2 As Double, y2 As Double)
        ClickAndDrag(New Point(x1, y1, 0, -1, -1), New Point(x2, y2, 0, -1, -1), Keys.None)
    End Sub

    Public Function TestActionDraw(x As Double, y As Double) As ActionDrawResult
        Return pnl.TestActionDraw(x, y)
    End Function

    Public Function TestActionDraw(point As Point) As ActionDrawResult
        Return pnl.TestActionDraw(point)
    End Function

    ''' <summary>
    ''' The cursor a millimetre off (x, y) in both directions, so it is near the point without
    ''' standing exactly on it.
    ''' </summary>
    Public Function TestActionDraw_SlightltOffset(x As Double, y As Double) As ActionDrawResult
        Const SlightOffset As Double = 0.001
        Return pnl.TestActionDraw(x + SlightOffset, y + SlightOffset)
    End Function

    ''' <summary>
    ''' Zooms the 2D editor in four times, so snapping distances, which follow the pixel size,
    ''' shrink too.
    ''' </summary>
    Public Sub ZoomCloser()
        pnl.Editor2dSetViewSize(pnl.Editor2d.Document.ActiveLayOut.ViewSize / 4)
    End Sub

    ''' <summary>
    ''' The view size a new floor opens with (10 m), so snapping distances are the usual ones
    ''' whatever zoom a test set before.
    ''' </summary>
    Public Sub ZoomTypical()
        Const TypicalViewSize As Double = 10
        pnl.Editor2dSetViewSize(TypicalViewSize)
    End Sub

#End Region

#Region "Property grid"

    ''' <summary>
    ''' Sets a property of the selected element (of the active floor when nothing is selected)
    ''' through the property grid, as if the user had typed the value.
    ''' </summary>
    Public Sub SetPropertyGridValue(propertyName As String, value As Object)
        Dim target As Object = If(bld.ActiveFloor.Selection.Count = 1, bld.ActiveFloor.Selection(0), CObj(bld.ActiveFloor))
        Dim oldValue As Object = Nothing
        Dim prop = target.GetType.GetProperty(propertyName)
        If prop IsNot Nothing Then oldValue = prop.GetValue(target)
        pnl.Editor2dSimulatePropertyGridValueChange(propertyName, oldValue, value)
    End Sub

    Public Function GetPropertyGridTextualRepresentation(Optional options As PropertyGridStringificationOptions = Nothing) As String
        Return pnl.GetPropertyGridTextualRepresentation(options)
    End Function

#End Region

#Region "Asserts"

    ''' <summary>
    ''' Fails unless the building's element names, in the order of its snapshot, are the ones
    ''' given ("MNF1, RAD1, P1").
    ''' </summary>
    Public Sub AssertElementNames(expectedNames As String)
        Assert.AreEqual(expectedNames, bld.TakeSnapshot.ElementNames)
    End Sub

    ''' <summary>
    ''' Fails unless the building holds exactly count elements of type T.
    ''' </summary>
    Public Sub AssertTypedElementsCount(Of T)(count As Integer)
        Assert.AreEqual(count, bld.Elements.OfType(Of T).Count)
    End Sub

    ''' <summary>
    ''' Fails unless the active tool, with the cursor at the point, draws the snap-to-point marker.
    ''' </summary>
    Public Sub AssertThatActionDrawFiguresContainSnapToPointFigures(point As Point)
        Assert.IsTrue(TestActionDraw(point).Figures.Any(Function(f) f.Label = "SnapToPoint"))
    End Sub

    ''' <summary>
    ''' Fails if the active tool, with the cursor at the point, draws the snap-to-point marker.
    ''' </summary>
    Public Sub AssertThatActionDrawFiguresDoNotContainSnapToPointFigures(point As Point)
        Assert.IsFalse(TestActionDraw(point).Figures.Any(Function(f) f.Label = "SnapToPoint"))
    End Sub

    Public Sub AssertDoublesAreEqual(expected As Double, actual As Double, delta As Double)
        Util.AssertDoublesAreEqual(expected, actual, delta)
    End Sub

#End Region

End Module

''' <summary>
''' Roof outlines the roof tests draw.
''' </summary>
Public Class RoofPolylines
    ''' <summary>
    ''' A Γ-shaped outline with arms 5 wide in a 10 by 10 square, clicked clockwise from (0, 10)
    ''' and closed on its first point.
    ''' </summary>
    Public Shared ReadOnly Property GammaShapePoints As Point()
        Get
            Return {New Point(0, 10), New Point(10, 10), New Point(10, 0), New Point(5, 0),
                    New Point(5, 5), New Point(0, 5), New Point(0, 10)}
        End Get
    End Property

    ''' <summary>
    ''' A T-shaped outline of four 5 by 5 squares (three in a row and one on the middle), starting
    ''' at (0, 0).
    ''' </summary>
    Public Shared ReadOnly Property TetrisBrickShape As Geometry.Polyline
        Get
            Return New Geometry.Polyline(True, New Point(0, 0), New Point(15, 0), New Point(15, 5), New Point(10, 5),
                                New Point(10, 10), New Point(5, 10), New Point(5, 5), New Point(0, 5))
        End Get
    End Property

    ''' <summary>
    ''' Points on one line: no area, so no roof can be built on it.
    ''' </summary>
    Public Shared ReadOnly Property Invalid As Geometry.Polyline
        Get
            Return New Geometry.Polyline(True, New Point(0, 0), New Point(5, 0), New Point(10, 0))
        End Get
    End Property

    ''' <summary>
    ''' A bow tie whose second and fourth sides cross.
    ''' </summary>
    Public Shared ReadOnly Property SelfIntersecting As Geometry.Polyline
        Get
            Return New Geometry.Polyline(True, New Point(0, 0), New Point(10, 10), New Point(10, 0), New Point(0, 10))
        End Get
    End Property
End Class
End Namespace
