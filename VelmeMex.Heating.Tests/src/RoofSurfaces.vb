' Checks the surfaces produced for a room under different roof types. Each test draws the walls of
' a 10 by 5 box, places a room inside it, adds a roof, rediscovers the surfaces and compares what
' the room reports against expected values. The first three tests compare the full surface table,
' whose expected text goes to SimpleLocalization.L in an English and a Greek variant. The last
' test builds a second floor and checks only the height spans of its wall surfaces. In each table
' test the roof faces sum to 45.640: 17.48+5.34+17.48+5.34, 45.64 alone, and 22.82+22.82.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Applications
Imports VelmeMex.Tests
Imports VelmeMex.Geometry
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

''' <summary>These are the tests for roof-surfaces</summary>
<TestClass>
Public Class RoofSurfaces


  ' ReSharper disable once UnusedMember.Global
  ' ReSharper disable once UnusedParameter.Global
  <ClassInitialize()>
  Public Shared Sub Init(testContext As TestContext)
    ' MSTest runs this once, before the first test of the class.
    TestBed.Initialize(testContext, True)
  End Sub

  <TestInitialize()>
  Public Sub TestInitialize()
    ' Runs before every test method, unlike Init above, which runs once per class.
    Abbreviations.TestInitialize()
  End Sub

  <TestMethod>
  Public Sub StraightSkeletonRoof()

    ' Draw a box
    ClickWallTool()
    ' Corners 0,0 and 10,5 give a 10 by 5 outline. In the tables, two walls have a first surface
    ' of 28.200 and two have 13.200, which is 3 × 9.4 and 3 × 4.4, matching the 3.000 storey
    ' height seen in StraightSkeletonOnTopFloor.
    ClickBoxPoints(0, 0, 10, 5, True, True)

    ' Add a room
    ClickRoomTool()
    ' The click at 2,2 is inside the box. Rooms.Single below requires exactly one room to exist,
    ' so this test must create only this one.
    Click(2, 2)

    ' Add a roof
    ClickRoofTool(RoofType.Skeleton, RoofState.Open)
    ' A skeleton roof takes just this one click inside the room. The single and double roofs below
    ' take two and four clicks.
    Click(2, 2)

    ' Fix the surface,
    ClickRediscoverSurfacesTool()

    ' Get the surfaces
    Dim result = bld.Rooms.Single.Surfaces.Tabulate(Nothing, True)
    ' The literal starts with a line break right after the quote. The four roof faces come in
    ' equal opposite pairs, 17.480 and 5.340. Each wall has a second surface, with areas also in
    ' pairs: 1.190 for WALL_1 and WALL_3, 2.540 for WALL_2 and WALL_4.
    Dim expected = SimpleLocalization.L("
┌────┬──────────┬──────────┬─────────────┬────────┬───────┐
│ Nr │ Label    │ RoomName │ ContactType │ Area   │ U     │
╞════╪══════════╪══════════╪═════════════╪════════╪═══════╡
│  1 │ R1-1     │ Room 1   │ ToExterior  │ 17.480 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  2 │ R1-2     │ Room 1   │ ToExterior  │  5.340 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  3 │ R1-3     │ Room 1   │ ToExterior  │ 17.480 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  4 │ R1-4     │ Room 1   │ ToExterior  │  5.340 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  5 │ WALL_1-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  6 │ WALL_1-2 │ Room 1   │ ToExterior  │  1.190 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  7 │ WALL_2-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  8 │ WALL_2-2 │ Room 1   │ ToExterior  │  2.540 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  9 │ WALL_3-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 10 │ WALL_3-2 │ Room 1   │ ToExterior  │  1.190 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 11 │ WALL_4-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 12 │ WALL_4-2 │ Room 1   │ ToExterior  │  2.540 │ 0.380 │
└────┴──────────┴──────────┴─────────────┴────────┴───────┘", "
┌────┬────────────┬───────────┬─────────────┬────────┬───────┐
│ Nr │ Label      │ RoomName  │ ContactType │ Area   │ U     │
╞════╪════════════╪═══════════╪═════════════╪════════╪═══════╡
│  1 │ R1-1       │ Δωμάτιο 1 │ ToExterior  │ 17.480 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  2 │ R1-2       │ Δωμάτιο 1 │ ToExterior  │  5.340 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  3 │ R1-3       │ Δωμάτιο 1 │ ToExterior  │ 17.480 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  4 │ R1-4       │ Δωμάτιο 1 │ ToExterior  │  5.340 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  5 │ Τοίχος_1-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  6 │ Τοίχος_1-2 │ Δωμάτιο 1 │ ToExterior  │  1.190 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  7 │ Τοίχος_2-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  8 │ Τοίχος_2-2 │ Δωμάτιο 1 │ ToExterior  │  2.540 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  9 │ Τοίχος_3-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 10 │ Τοίχος_3-2 │ Δωμάτιο 1 │ ToExterior  │  1.190 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 11 │ Τοίχος_4-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 12 │ Τοίχος_4-2 │ Δωμάτιο 1 │ ToExterior  │  2.540 │ 0.380 │
└────┴────────────┴───────────┴─────────────┴────────┴───────┘")

    ' Trimming both sides drops the literal's leading line break and any surrounding blanks, so
    ' only the table content has to match.
    Assert.AreEqual(expected.Trim, result.Trim)

  End Sub


  <TestMethod>
  Public Sub SingleRoof()

    ' Draw a box
    ClickWallTool()
    ' Same 10 by 5 outline as in StraightSkeletonRoof, so the first wall surfaces (13.200 and
    ' 28.200) stay the same and only the parts shaped by the roof change.
    ClickBoxPoints(0, 0, 10, 5, True, True)

    ' Add a room
    ClickRoomTool()
    Click(2, 2)

    ' Add a roof
    ClickRoofTool(RoofType.Single, RoofState.Open)
    ' The single roof is placed by a click inside the room followed by a second click.
    Click(2, 2)
    ' The point 5,5 lies on the box edge at y = 5, halfway along the 10-unit side.
    Click(5, 5)

    ' Fix the surface,
    ClickRediscoverSurfacesTool()

    ' Get the surfaces
    Dim result = bld.Rooms.Single.Surfaces.Tabulate(Nothing, True)
    ' A single face R1 of 45.640 replaces the four skeleton faces. The wall surfaces after the
    ' first are no longer paired: WALL_4-2 is 20.510 while WALL_2-2 is 1.220. WALL_3 is split into
    ' three surfaces, with 0.570 and 4.510 after its first.
    Dim expected = SimpleLocalization.L("
┌────┬──────────┬──────────┬─────────────┬────────┬───────┐
│ Nr │ Label    │ RoomName │ ContactType │ Area   │ U     │
╞════╪══════════╪══════════╪═════════════╪════════╪═══════╡
│  1 │ R1       │ Room 1   │ ToExterior  │ 45.640 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  2 │ WALL_1-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  3 │ WALL_1-2 │ Room 1   │ ToExterior  │  5.090 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  4 │ WALL_2-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  5 │ WALL_2-2 │ Room 1   │ ToExterior  │  1.220 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  6 │ WALL_3-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  7 │ WALL_3-2 │ Room 1   │ ToExterior  │  0.570 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  8 │ WALL_3-3 │ Room 1   │ ToExterior  │  4.510 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  9 │ WALL_4-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 10 │ WALL_4-2 │ Room 1   │ ToExterior  │ 20.510 │ 0.380 │
└────┴──────────┴──────────┴─────────────┴────────┴───────┘", "
┌────┬────────────┬───────────┬─────────────┬────────┬───────┐
│ Nr │ Label      │ RoomName  │ ContactType │ Area   │ U     │
╞════╪════════════╪═══════════╪═════════════╪════════╪═══════╡
│  1 │ R1         │ Δωμάτιο 1 │ ToExterior  │ 45.640 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  2 │ Τοίχος_1-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  3 │ Τοίχος_1-2 │ Δωμάτιο 1 │ ToExterior  │  5.090 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  4 │ Τοίχος_2-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  5 │ Τοίχος_2-2 │ Δωμάτιο 1 │ ToExterior  │  1.220 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  6 │ Τοίχος_3-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  7 │ Τοίχος_3-2 │ Δωμάτιο 1 │ ToExterior  │  0.570 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  8 │ Τοίχος_3-3 │ Δωμάτιο 1 │ ToExterior  │  4.510 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  9 │ Τοίχος_4-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 10 │ Τοίχος_4-2 │ Δωμάτιο 1 │ ToExterior  │ 20.510 │ 0.380 │
└────┴────────────┴───────────┴─────────────┴────────┴───────┘")

    ' Same trimmed comparison as in StraightSkeletonRoof.
    Assert.AreEqual(expected.Trim, result.Trim)

  End Sub


  <TestMethod>
  Public Sub DoubleRoof()


    ' Draw a box
    ClickWallTool()
    ' Same outline again, so the double-roof table keeps the 13.200 and 28.200 first wall
    ' surfaces.
    ClickBoxPoints(0, 0, 10, 5, True, True)

    ' Add a room
    ClickRoomTool()
    Click(2, 2)

    ' Add a roof
    ClickRoofTool(RoofType.Double, RoofState.Open)
    ' The double roof takes four clicks: this one inside the room, then the three points below.
    Click(2, 2)
    ' This point and the next, 0,2.5 and 10,2.5, lie on the midline of the 5-unit side of the box.
    Click(0, 2.5)
    Click(10, 2.5)
    ' The last point, 5,0, lies on the box edge at y = 0.
    Click(5, 0)

    ' Fix the surface,
    ClickRediscoverSurfacesTool()

    ' Get the surfaces
    Dim result = bld.Rooms.Single.Surfaces.Tabulate(Nothing, True)
    ' The two faces R1-1 and R1-2 are equal at 22.820, half of the 45.640 total. WALL_1 and WALL_3
    ' each get four surfaces with the same areas (13.200, 0.300, 1.130, 1.430) in a different
    ' order. WALL_2 and WALL_4 get two each, with 1.300 as the second.
    Dim expected = SimpleLocalization.L("
┌────┬──────────┬──────────┬─────────────┬────────┬───────┐
│ Nr │ Label    │ RoomName │ ContactType │ Area   │ U     │
╞════╪══════════╪══════════╪═════════════╪════════╪═══════╡
│  1 │ R1-1     │ Room 1   │ ToExterior  │ 22.820 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  2 │ R1-2     │ Room 1   │ ToExterior  │ 22.820 │ 0.340 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  3 │ WALL_1-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  4 │ WALL_1-2 │ Room 1   │ ToExterior  │  0.300 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  5 │ WALL_1-3 │ Room 1   │ ToExterior  │  1.130 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  6 │ WALL_1-4 │ Room 1   │ ToExterior  │  1.430 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  7 │ WALL_2-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  8 │ WALL_2-2 │ Room 1   │ ToExterior  │  1.300 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│  9 │ WALL_3-1 │ Room 1   │ ToExterior  │ 13.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 10 │ WALL_3-2 │ Room 1   │ ToExterior  │  1.430 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 11 │ WALL_3-3 │ Room 1   │ ToExterior  │  0.300 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 12 │ WALL_3-4 │ Room 1   │ ToExterior  │  1.130 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 13 │ WALL_4-1 │ Room 1   │ ToExterior  │ 28.200 │ 0.380 │
├────┼──────────┼──────────┼─────────────┼────────┼───────┤
│ 14 │ WALL_4-2 │ Room 1   │ ToExterior  │  1.300 │ 0.380 │
└────┴──────────┴──────────┴─────────────┴────────┴───────┘", "
┌────┬────────────┬───────────┬─────────────┬────────┬───────┐
│ Nr │ Label      │ RoomName  │ ContactType │ Area   │ U     │
╞════╪════════════╪═══════════╪═════════════╪════════╪═══════╡
│  1 │ R1-1       │ Δωμάτιο 1 │ ToExterior  │ 22.820 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  2 │ R1-2       │ Δωμάτιο 1 │ ToExterior  │ 22.820 │ 0.340 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  3 │ Τοίχος_1-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  4 │ Τοίχος_1-2 │ Δωμάτιο 1 │ ToExterior  │  0.300 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  5 │ Τοίχος_1-3 │ Δωμάτιο 1 │ ToExterior  │  1.130 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  6 │ Τοίχος_1-4 │ Δωμάτιο 1 │ ToExterior  │  1.430 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  7 │ Τοίχος_2-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  8 │ Τοίχος_2-2 │ Δωμάτιο 1 │ ToExterior  │  1.300 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│  9 │ Τοίχος_3-1 │ Δωμάτιο 1 │ ToExterior  │ 13.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 10 │ Τοίχος_3-2 │ Δωμάτιο 1 │ ToExterior  │  1.430 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 11 │ Τοίχος_3-3 │ Δωμάτιο 1 │ ToExterior  │  0.300 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 12 │ Τοίχος_3-4 │ Δωμάτιο 1 │ ToExterior  │  1.130 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 13 │ Τοίχος_4-1 │ Δωμάτιο 1 │ ToExterior  │ 28.200 │ 0.380 │
├────┼────────────┼───────────┼─────────────┼────────┼───────┤
│ 14 │ Τοίχος_4-2 │ Δωμάτιο 1 │ ToExterior  │  1.300 │ 0.380 │
└────┴────────────┴───────────┴─────────────┴────────┴───────┘")

    ' Compared after trimming, as in the other table tests.
    Assert.AreEqual(expected.Trim, result.Trim)

  End Sub


  <TestMethod>
  Public Sub StraightSkeletonOnTopFloor()

    ' Draw a box
    ClickWallTool()
    ' This first box is for the lower storey, which gets no room or roof in this test.
    ClickBoxPoints(0, 0, 10, 5, True, True)

    ' Add a floor
    AddFloor(SetActiveFloorOptions.SetToTop, "", Nothing)

    ' Draw a box
    ClickWallTool()
    ' The same outline is drawn again after AddFloor. The room and roof are placed only after
    ' this, so Rooms.Single still finds exactly one room.
    ClickBoxPoints(0, 0, 10, 5, True, True)

    ' Add a room
    ClickRoomTool()
    Click(2, 2)

    ' Add a roof
    ClickRoofTool(RoofType.Skeleton, RoofState.Open)
    ' Skeleton roof placed with one click inside the room, as in StraightSkeletonRoof.
    Click(2, 2)

    ' Fix the surface,
    ClickRediscoverSurfacesTool()

    ' Get the walls
    Dim walls = bld.Rooms.Single.Surfaces.
      Where(Function(s) TypeOf s.Element Is Wall).ToList

    ' The Wall filter drops the roof faces. The count of 8 equals four walls with two surfaces
    ' each, as in the skeleton table of the first test.
    Assert.AreEqual(8, walls.Count)
    ' Each span is turned into text and duplicates are removed, so the eight surfaces reduce to
    ' the distinct spans joined by ", ". Their order follows the order of the room's surfaces.
    Dim result = String.Join(", ", walls.
      Select(Function(s) s.AbsoluteHeightSpan).
      Select(Function(h) h.ToString).Distinct)
    ' The first span, 3.000 to 6.000, is one 3.000 storey above the lower floor. The second span
    ' runs from 6.000 up to 6.270.
    Dim expected = "3.000 < 6.000, 6.000 < 6.270"

    ' An exact string comparison, so both the two spans and their order must match.
    Assert.AreEqual(expected, result)

  End Sub


End Class
