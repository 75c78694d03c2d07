' Tests that a room's height and volume can be overridden through the property grid and then
' restored with the grid's button. Each test clears the building, draws a square room and selects
' it by clicking inside it. After an override it checks the derived value. After the button click
' it expects height to equal the floor's net height and volume to equal area times height.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tests

<TestClass> Public Class RoomsHeightVolume

  <ClassInitialize> Public Shared Sub Init(ByVal testContext As TestContext)
    VelmeMex.Tests.TestBed.Initialize(testContext, True)
  End Sub

  <TestInitialize> Public Sub TestInitialize()
    Abbreviations.TestInitialize()
  End Sub

  <TestMethod> Public Sub AddRoom_ChangeAndResetHeight()
    bld.Elements.Clear()
    bld.Rooms.Clear()
    AddRoom()
    ClickArrowTool()
    ' The point (1, 1) lies inside the 5 by 5 room, so the arrow tool selects it as selection item
    ' 0.
    Click(1, 1)

    Dim selectedRoom = DirectCast(bld.ActiveFloor.Selection.Item(0), Architectural.Elements.Room)
    Dim originalFloorHeight = selectedRoom.Floor.NetHeight

    Assert.AreEqual(bld.ActiveFlat, selectedRoom.Flat)

    pnl.Editor2dSimulatePropertyGridValueChange("Height", selectedRoom.Height, 3.5)
    Assert.AreEqual(3.5, selectedRoom.Height)
    ' The room's area is 25, so a height of 3.5 gives a volume of 25 × 3.5 = 87.5.
    Assert.IsTrue(DoublesAreEqual(87.5, selectedRoom.Volume))

    pnl.Editor2dSimulatePropertyGridButtonClick("Height")
    Assert.AreEqual(originalFloorHeight, selectedRoom.Height)
    Dim areaForVolumeCalc = selectedRoom.Area * selectedRoom.Height
    Assert.IsTrue(DoublesAreEqual(areaForVolumeCalc, selectedRoom.Volume))
  End Sub

  <TestMethod> Public Sub AddRoom_ChangeAndResetVolume()
    bld.Elements.Clear()
    bld.Rooms.Clear()
    AddRoom()
    ClickArrowTool()
    Click(1, 1)

    Dim selectedRoom = DirectCast(bld.ActiveFloor.Selection.Item(0), Architectural.Elements.Room)
    Dim originalFloorHeight = selectedRoom.Floor.NetHeight

    Assert.AreEqual(bld.ActiveFlat, selectedRoom.Flat)

    pnl.Editor2dSimulatePropertyGridValueChange("Volume", selectedRoom.Volume, 100)
    ' Overriding the volume to 100 must leave the height at the floor's net height.
    Assert.AreEqual(originalFloorHeight, selectedRoom.Height)
    Assert.IsTrue(DoublesAreEqual(100, selectedRoom.Volume))

    pnl.Editor2dSimulatePropertyGridButtonClick("Volume")
    Assert.AreEqual(originalFloorHeight, selectedRoom.Height)
    Dim areaForVolumeCalc = selectedRoom.Area * selectedRoom.Height
    Assert.IsTrue(DoublesAreEqual(areaForVolumeCalc, selectedRoom.Volume))
  End Sub

  ''' <summary>
  ''' Draws a closed 5 by 5 square by clicking back on the starting corner, giving an area of 25.
  ''' </summary>
  Public Sub AddRoom()
    ClickRoomTool()
    Click(0, 0)
    Click(5, 0)
    Click(5, 5)
    Click(0, 5)
    Click(0, 0)
  End Sub

  Public Function DoublesAreEqual(ByVal val1 As Double, ByVal val2 As Double) As Boolean
    ' The 0.01 tolerance absorbs floating-point error in the area and volume products.
    Return Math.Abs(val1 - val2) < 0.01
  End Function

End Class
