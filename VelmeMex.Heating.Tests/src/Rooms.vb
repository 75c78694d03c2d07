' Checks that drawing, deleting and editing architectural rooms keeps the heating project's rooms
' in step, that the room tool accepts valid hand-drawn outlines, and that radiators and air
' diffusers take the room they are dragged into. ClassInitialize prepares the test bed once, and
' TestInitialize runs before every test. The building behind Architectural.Tests.Abbreviations is
' reached through a type name and is shared by all tests, so most tests call Reset or clear its
' elements and rooms before they draw. A room is drawn by clicking its corners and then clicking
' the first corner again to close the outline.
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications

<TestClass()> Public Class Rooms

	<ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
		VelmeMex.Tests.TestBed.Initialize(testContext, True)
	End Sub

	''' <summary>
	''' Runs before each test method, so every test starts from the state that
	''' Abbreviations.TestInitialize sets up.
	''' </summary>
	<TestInitialize()> Public Sub TestInitialize()
		Abbreviations.TestInitialize()
	End Sub

	<TestMethod()> Sub AddArchitecturalRoom_HeatingRoomIsAlsoAdded()
		VelmeMex.Tests.Abbreviations.Reset()
		Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()
		Architectural.Tests.Abbreviations.ClickTool("Room")
		' The fifth click returns to (0, 0) and closes the outline of a 5 × 5 square.
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)

		Dim root As Architectural.Elements.Room = Architectural.Tests.Abbreviations.bld.Rooms.Last
		Assert.AreEqual(1, Architectural.Tests.Abbreviations.bld.Rooms.Count)
		' The heating project gains a room together with the building, so adding an architectural
		' room also adds its heating room.
		Assert.AreEqual(1, Abbreviations.prjh.Rooms.Count)

		' GetRoom returns the heating room that matches the architectural room, and that heating
		' room's ArchRoom must point back to the same object.
		Dim hroom As Room = prjh.GetRoom(root)
		Assert.AreEqual(hroom.ArchRoom, root)

		'Delete
		Architectural.Tests.Abbreviations.ClickArrowTool()
		' With the arrow tool active, a click at (1, 1) inside the square selects the room, which
		' the Delete key then removes.
		Architectural.Tests.Abbreviations.Click(1.0, 1.0)
		VelmeMex.Tests.Abbreviations.frm.ProcessKeyStroke(False, False, False, Keys.Delete)
		Assert.AreEqual(0, Architectural.Tests.Abbreviations.bld.Rooms.Count)
		' Deleting the architectural room must also remove its heating room from prjh.
		Assert.AreEqual(0, Abbreviations.prjh.Rooms.Count)
	End Sub

	''' <summary>
	''' With Auto off, four corners, a right click on the last one, which opens the tool's menu, and its
	''' Finish make the room of the four corners: the right click adds no point (it added the last
	''' corner again, and the outline was refused as overlapping). Undo removes the room.
	''' </summary>
	<TestMethod()> Sub AddRoom_FourClicksRightClickFinish_RoomOfTheFourCorners()
		VelmeMex.Tests.Abbreviations.Reset()
		Dim tool = Architectural.Tests.Abbreviations.ClickRoomTool()
		' The ribbon button toggles auto-detection, so it is clicked only when auto-detection is
		' on; this leaves the tool in the manual outline mode the test needs.
		If tool.AutoDetectRooms Then VelmeMex.Tests.Abbreviations.ClickRibbonButton("AutoDetectRooms")
		Architectural.Tests.Abbreviations.Click({0.0, 0.0}, {5.0, 0.0}, {5.0, 5.0}, {0.0, 5.0})
		' The right click falls on the last corner. It should only open the menu and must not add
		' a fifth point.
		Architectural.Tests.Abbreviations.pnl.Editor2dClick(0.0, 5.0, MouseButtons.Right)
		' Closes the refused outline's dialog, should it show.
		Dim refused = False
		' If the refusal dialog appears while Finish is being processed, this WinForms Timer ticks
		' on the UI message loop every 100 ms. It finds the dialog among the open forms, records
		' the refusal and closes the dialog, so the test doesn't wait on it.
		Dim timer As New Timer With {.Interval = 100}
		AddHandler timer.Tick, Sub()
								   Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of Architectural.UI.frmRoomPolylineInvalidPoints).FirstOrDefault
								   If frm Is Nothing OrElse Not frm.Visible Then Return
								   refused = True
								   frm.Close()
							   End Sub
		timer.Start()
		Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
		' The timer is stopped at once so that it doesn't run on into later tests.
		timer.Stop()

		Assert.IsFalse(refused)
		Assert.AreEqual(1, Architectural.Tests.Abbreviations.bld.Rooms.Count)
		Dim room = Architectural.Tests.Abbreviations.bld.Rooms.Last
		' Four vertices, not five, shows that the right click added no duplicate corner. The area
		' is 5 × 5 = 25.
		Assert.AreEqual(4, room.Polyline.Vertexes.Count)
		Assert.AreEqual(25.0, room.Area, 0.001)

		' A single undo reverts the whole room creation.
		VelmeMex.Tests.Abbreviations.PressUndoKey()
		Assert.AreEqual(0, Architectural.Tests.Abbreviations.bld.Rooms.Count)
	End Sub

	''' <summary>An L-shaped outline drawn by hand makes its room: the outline's check counts only crossings of its sides, not of their extensions.</summary>
	<TestMethod()> Sub AddRoom_LShapedOutline_RoomOfItsSixCorners()
		VelmeMex.Tests.Abbreviations.Reset()
		Dim tool = Architectural.Tests.Abbreviations.ClickRoomTool()
		If tool.AutoDetectRooms Then VelmeMex.Tests.Abbreviations.ClickRibbonButton("AutoDetectRooms")
		Dim refused = False
		Dim timer As New Timer With {.Interval = 100}
		AddHandler timer.Tick, Sub()
								   Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of Architectural.UI.frmRoomPolylineInvalidPoints).FirstOrDefault
								   If frm Is Nothing OrElse Not frm.Visible Then Return
								   refused = True
								   frm.Close()
							   End Sub
		timer.Start()
		' The outline runs (0,0) → (6,0) → (6,3) → (3,3) → (3,6) → (0,6) and closes on (0,0). Its
		' area is the 6 × 6 square minus the missing 3 × 3 corner: 36 − 9 = 27.
		Architectural.Tests.Abbreviations.Click({0.0, 0.0}, {6.0, 0.0}, {6.0, 3.0}, {3.0, 3.0}, {3.0, 6.0}, {0.0, 6.0}, {0.0, 0.0})
		' The timer runs through all the clicks, because the outline check happens on the closing
		' click.
		timer.Stop()

		Assert.IsFalse(refused)
		Assert.AreEqual(27.0, Architectural.Tests.Abbreviations.bld.Rooms.Single.Area, 0.001)
	End Sub

	<TestMethod()> Sub AddRoomInFloor_DeleteFloor_RoomShouldBeDeleted()
		VelmeMex.Tests.Abbreviations.Reset()
		Dim archfloor As Architectural.Elements.Floor = Architectural.Tests.Abbreviations.AddFloor()
		Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()
		Architectural.Tests.Abbreviations.ClickTool("Room")
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)

		Dim archroom As Architectural.Elements.Room = Architectural.Tests.Abbreviations.bld.Rooms.Last
		Assert.AreEqual(1, Architectural.Tests.Abbreviations.bld.Rooms.Count)
		Assert.AreEqual(1, Abbreviations.prjh.Rooms.Count)

		Dim hroom As Room = prjh.GetRoom(archroom)
		Assert.AreEqual(hroom.ArchRoom, archroom)

		' Removing the floor must remove its rooms from both the building and the heating project.
		Architectural.Tests.Abbreviations.RemoveFloor()

		Assert.AreEqual(0, Architectural.Tests.Abbreviations.bld.Rooms.Count)
		Assert.AreEqual(0, Abbreviations.prjh.Rooms.Count)

	End Sub

	<TestMethod()> Sub RoomExpectedText()
		' The building is cleared directly instead of through Reset; the state left by
		' TestInitialize stays as it is.
		Architectural.Tests.Abbreviations.bld.Elements.Clear()
		Architectural.Tests.Abbreviations.bld.Rooms.Clear()
		Architectural.Tests.Abbreviations.ClickRoomTool()
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.ClickArrowTool()
		Architectural.Tests.Abbreviations.Click(1.0, 1.0)

		' The arrow click at (1, 1) left the new room as the first selected element.
		Dim axroom As Architectural.Elements.Room = Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection(0)
		Dim hroom As Heating.Room = Abbreviations.prjh.GetRoom(axroom)
		' The expected name goes through the same SimpleLocalization.L call, so the assertion
		' holds whatever the language.
		Assert.AreEqual(SimpleLocalization.L("Room 1", "Δωμάτιο 1"), axroom.Name)
		Assert.AreEqual(Architectural.Tests.Abbreviations.bld.ActiveFlat, axroom.Flat)
		Assert.IsTrue(axroom.IsHeated)
		Assert.IsTrue(axroom.IsAirConditioned)
		Assert.AreEqual(System.Drawing.Color.FromArgb(255, 255, 165, 000), axroom.Color)
		Assert.AreEqual(axroom.Transparency, 90.0, 0.01)
		Assert.AreEqual(20.0, axroom.Thita_i, 0.01)
		Assert.AreEqual(25.0, axroom.Area, 0.01)
		' The volume is the area times the height: 25 × 2.8 = 70.
		Assert.AreEqual(70.0, axroom.Volume, 0.01)
		Assert.AreEqual(axroom.Height, 2.8, 0.01)
		Assert.AreEqual(hroom.QN, 0.0, 0.01)
		Assert.AreEqual(hroom.QnCT, 0.0, 0.01)
		Assert.AreEqual(hroom.QnCS, 0.0, 0.01)
	End Sub

	<TestMethod()> Sub AddRoom_SetFlatToNothing_SetBackToActiveFlat()
		Architectural.Tests.Abbreviations.bld.Elements.Clear()
		Architectural.Tests.Abbreviations.bld.Rooms.Clear()
		Architectural.Tests.Abbreviations.ClickRoomTool()
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.ClickArrowTool()
		Architectural.Tests.Abbreviations.Click(1.0, 1.0)

		Dim axroom As Architectural.Elements.Room = Architectural.Tests.Abbreviations.bld.ActiveFloor.Selection(0)
		Assert.AreEqual(Architectural.Tests.Abbreviations.bld.ActiveFlat, axroom.Flat)

		' The call passes the property path, the old value and the new value, in the same way as
		' an edit made in the property grid.
		Architectural.Tests.Abbreviations.pnl.Editor2dSimulatePropertyGridValueChange("ArchRoom.Flat", Architectural.Tests.Abbreviations.bld.ActiveFlat, Nothing)
		Assert.IsNull(axroom.Flat)

		' IsHeated is edited while Flat is Nothing, and Flat is then restored, so the test covers
		' an edit on a room that has no flat.
		Architectural.Tests.Abbreviations.pnl.Editor2dSimulatePropertyGridValueChange("ArchRoom.IsHeated", True, False)
		Assert.IsFalse(axroom.IsHeated)

		Architectural.Tests.Abbreviations.pnl.Editor2dSimulatePropertyGridValueChange("ArchRoom.Flat", Nothing, Architectural.Tests.Abbreviations.bld.ActiveFlat)
		Assert.AreEqual(Architectural.Tests.Abbreviations.bld.ActiveFlat, axroom.Flat)
	End Sub

	<TestMethod()> Sub AddRoom_MakeItUnheated()
		Architectural.Tests.Abbreviations.bld.Elements.Clear()
		Architectural.Tests.Abbreviations.bld.Rooms.Clear()
		Architectural.Tests.Abbreviations.ClickRoomTool()
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 0.0)
		Architectural.Tests.Abbreviations.Click(5.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 5.0)
		Architectural.Tests.Abbreviations.Click(0.0, 0.0)
		Architectural.Tests.Abbreviations.ClickArrowTool()
		Architectural.Tests.Abbreviations.Click(1.0, 1.0)

		Dim axroom As Architectural.Elements.Room = Architectural.Tests.Abbreviations.bld.Rooms.Last
		Assert.IsTrue(axroom.IsHeated)

		Architectural.Tests.Abbreviations.pnl.Editor2dSimulatePropertyGridValueChange("ArchRoom.IsHeated", True, False)
		Assert.IsFalse(axroom.IsHeated)
	End Sub

	''' <summary>
	''' Each radiator of a dragged selection takes the room its own new point lies in, not the room
	''' under the drag's end point; a radiator dragged alone into another room takes that room.
	''' </summary>
	<TestMethod()> Sub DragTwoRadiators_EachTakesTheRoomItLandsIn()
		' Traced through the test, RAD1 moves 2.5 → 3.5 (living room) → 6.5 (kitchen), and RAD2
		' moves 7.5 → 8.5 (kitchen).
		Dim living = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(0, 0, 0, -1, -1))
		Dim kitchen = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(5, 0, 0, -1, -1))
		Dim rad1 = Abbreviations.AddRadiator(2.5, 1.1)
		Dim rad2 = Abbreviations.AddRadiator(7.5, 1.1)
		Abbreviations.ClickArrowTool()
		Abbreviations.Click(New Geometry.Point(rad1.Point), Keys.None)
		' Ctrl-clicking adds RAD2 to the selection and keeps RAD1 selected, so a single drag moves
		' both.
		Abbreviations.Click(New Geometry.Point(rad2.Point), Keys.Control)
		' Both move 1 m right: the drag ends in the kitchen, RAD1 lands at x 3.5 in the living room.
		Architectural.Tests.Abbreviations.ClickAndDrag(New Geometry.Point(rad2.Point), rad2.Point.PolarRight(1))
		Assert.AreEqual(3.5, rad1.Point.X, 0.001)
		Assert.AreSame(living, rad1.Room.ArchRoom)
		Assert.AreSame(kitchen, rad2.Room.ArchRoom)

		' A plain click makes RAD1 the only selected element, so the next drag moves it alone.
		Abbreviations.Click(New Geometry.Point(rad1.Point), Keys.None)
		' 3.5 + 3 = 6.5, which lies past x 5 in the kitchen.
		Architectural.Tests.Abbreviations.ClickAndDrag(New Geometry.Point(rad1.Point), rad1.Point.PolarRight(3))
		Assert.AreSame(kitchen, rad1.Room.ArchRoom)
	End Sub

	''' <summary>
	''' Air diffusers dragged together each take the room their own new point lies in.
	''' </summary>
	<TestMethod()> Sub DragTwoAirDiffusers_EachTakesTheRoomItLandsIn()
		Dim living = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(0, 0, 0, -1, -1))
		Dim kitchen = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(5, 0, 0, -1, -1))
		Abbreviations.ClickAirDiffuserCeilingSupplyTool()
		Architectural.Tests.Abbreviations.Click(2.5, 2.5)
		Architectural.Tests.Abbreviations.Click(7.5, 2.5)
		' The indexing relies on bld.Elements keeping placement order: index 0 is the diffuser at
		' x 2.5, and index 1 is the one at x 7.5.
		Dim diffusers = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.AirDiffuser).ToList
		Abbreviations.ClickArrowTool()
		Abbreviations.Click(New Geometry.Point(diffusers(0).Point), Keys.None)
		Abbreviations.Click(New Geometry.Point(diffusers(1).Point), Keys.Control)
		Architectural.Tests.Abbreviations.ClickAndDrag(New Geometry.Point(diffusers(1).Point), diffusers(1).Point.PolarRight(1))
		' 2.5 + 1 = 3.5 keeps diffuser 0 in the living room, while diffuser 1 moves to 8.5 in the
		' kitchen.
		Assert.AreEqual(3.5, diffusers(0).Point.X, 0.001)
		Assert.AreSame(living, diffusers(0).Room.ArchRoom)
		Assert.AreSame(kitchen, diffusers(1).Room.ArchRoom)
	End Sub

	''' <summary>
	''' A radiator placed outside every room takes the room it is dragged into.
	''' </summary>
	<TestMethod()> Sub DragRoomlessRadiatorIntoARoom_TakesThatRoom()
		Dim living = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(0, 0, 0, -1, -1))
		' Only one room exists, and the radiator at x 7.5 lies outside it, so the radiator starts
		' with no room.
		Dim rad = Abbreviations.AddRadiator(7.5, 1.1)
		Abbreviations.ClickArrowTool()
		Abbreviations.Click(New Geometry.Point(rad.Point), Keys.None)
		Architectural.Tests.Abbreviations.ClickAndDrag(New Geometry.Point(rad.Point), rad.Point.PolarLeft(5))
		' 7.5 − 5 = 2.5, inside the living room. The ?. operator turns a missing room into a
		' failed AreSame instead of an exception.
		Assert.AreSame(living, rad.Room?.ArchRoom)
	End Sub

	''' <summary>
	''' An air diffuser placed outside every room takes the room it is dragged into.
	''' </summary>
	<TestMethod()> Sub DragRoomlessAirDiffuserIntoARoom_TakesThatRoom()
		Dim living = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(0, 0, 0, -1, -1))
		Abbreviations.ClickAirDiffuserCeilingSupplyTool()
		Architectural.Tests.Abbreviations.Click(7.5, 2.5)
		Dim diffuser = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Elements.AirDiffuser).Single
		Abbreviations.ClickArrowTool()
		Abbreviations.Click(New Geometry.Point(diffuser.Point), Keys.None)
		Architectural.Tests.Abbreviations.ClickAndDrag(New Geometry.Point(diffuser.Point), diffuser.Point.PolarLeft(5))
		' The diffuser also moves from x 7.5 to 2.5. The ?. operator reports a diffuser that is
		' still roomless as a failed assertion.
		Assert.AreSame(living, diffuser.Room?.ArchRoom)
	End Sub
End Class
