' Checks that rooms receive the right bounding surfaces, using MSTest against the shared test bed.
' The test bed is set up once per class, and the shared per-test setup in Tests.Abbreviations runs
' before each test. EmptyRooms checks a room with no bounding elements. SurfaceDimensions draws a
' slab and walls through simulated clicks, then AssertDimensions checks the room areas and
' compares the discovered surfaces, rendered as a text table, with a localized expected table. The
' two ignored tests build one room through Macros.BuildRoom and compare its own Surfaces
' tabulation instead.
Imports System.Linq
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Extensions
Imports VelmeMex.Architectural.SurfaceDiscovery
Imports VelmeMex.Applications
Imports VelmeMex.Geometry
Imports VelmeMex

<TestClass()>
Public Class RoomSurfaces

#Region " Attributes "

    ''' <summary>
    ''' Width and Height are the plan extents along x and y of the drawn box, not a wall height.
    ''' AssertDimensions derives the expected room sizes from them, so changing either also changes
    ''' every number in the expected tables.
    ''' </summary>
    Private Const Width As Double = 10
    Private Const Height As Double = 5

#End Region

#Region " Construction and Destruction "

    ''' <summary>
    ''' Holds no state, so MSTest can construct the class once per test without side effects.
    ''' </summary>
    Public Sub New()

    End Sub

#End Region

#Region " Test Initialize and Cleanup "

    ''' <summary>
    ''' MSTest runs this once, before the first test of the class, so the test bed exists before any
    ''' TestInitialize call.
    ''' </summary>
    <ClassInitialize()>
    Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()>
    Public Sub TestInitialize()

        ' The per-test preparation is delegated to the shared helper, so each test starts from
        ' whatever state that helper establishes rather than from the previous test's model.
        Tests.Abbreviations.TestInitialize()

    End Sub

#End Region

    ''' <summary>
    ''' Covers the degenerate case where a room exists but nothing encloses it.
    ''' </summary>
    <TestMethod()>
    Public Sub EmptyRooms()

        ' The room is placed at the origin without any slab or wall around it.
        Dim Room = Architectural.Tests.Abbreviations.AddRoom(New Geometry.Point(0, 0, 0))
        ' Single throws unless the heating project holds exactly one room whose ArchRoom is this
        ' very instance, so this line also fails the test if adding the room did not produce
        ' exactly one linked heating room.
        Dim HeatingRoom = Tests.Abbreviations.prjH.Rooms().Single(Function(h) h.ArchRoom Is Room)
        ' With no bounding elements there is nothing to derive a surface from, so the collection
        ' must be empty rather than holding zero-area entries.
        Assert.IsFalse(Room.Surfaces.Any)

    End Sub

    ''' <summary>
    ''' Builds two rooms split by a partition wall, with one of them unheated, and checks the
    ''' surfaces found for both.
    ''' </summary>
    <TestMethod()>
    Public Sub SurfaceDimensions()

        ' Runs only when the current application's Id is 22. For any other application the test
        ' returns before asserting anything, so MSTest reports it as passed.
        If Application.Current.Id <> 22 Then Exit Sub

        ' The ground slab covers the same 10 by 5 rectangle that the walls trace next, so every
        ' room above it gets a floor surface.
        Architectural.Tests.Abbreviations.ClickSlabTool_Ground30cm()
        Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, Width, Height, True, True)
        ' The perimeter walls follow the slab's outline exactly.
        Architectural.Tests.Abbreviations.ClickWallTool()
        Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, Width, Height, True, True)
        ' Changes the placement mode before the partition is drawn. AssertDimensions relies on the
        ' partition splitting the width evenly, one half thickness on each side of x = 5.
        VelmeMex.Tests.Abbreviations.ClickRibbonButton("WallModeMiddle")
        ' The partition runs from (5, 0) to (5, 5), across the full depth, dividing the box into
        ' two equal halves.
        Architectural.Tests.Abbreviations.Click(Width / 2, 0)
        Architectural.Tests.Abbreviations.Click(Width / 2, Height)
        ' Ends the wall command; without it the next clicks would keep extending the partition.
        Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        ' Each click lands in the centre of one half, (2.5, 2.5) and (7.5, 2.5), creating Room 1
        ' on the left and Room 2 on the right.
        Architectural.Tests.Abbreviations.ClickRoomTool()
        Architectural.Tests.Abbreviations.Click(Width / 4, Height / 2)
        Architectural.Tests.Abbreviations.Click(Width * 3 / 4, Height / 2)
        ' Marks the most recently added room (Room 2) as unheated. The expected tables report
        ' partition wall 5 as ToAdjacentSpace from both rooms.
        Architectural.Tests.Abbreviations.bld.Rooms.Last.IsHeated = False

        AssertDimensions()

    End Sub

    ''' <summary>
    ''' Computes the expected clear room size from the shared construction thickness, checks every
    ''' room's area against it, then compares the discoverer's tabulated output with a fixed table.
    ''' </summary>
    Private Sub AssertDimensions()

        Dim WallHeight = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Architectural.Elements.Wall).First.Height
        ' Distinct.Single throws unless all walls share one construction type, so the
        ' single-thickness arithmetic below is valid only for a uniform build.
        Dim WallThickness = Architectural.Tests.Abbreviations.bld.Elements.OfType(Of Architectural.Elements.Wall).Select(Function(w) w.ConstructionType).Distinct.Single.Thickness
        ' The clear width per room is the total width minus two exterior walls and the full
        ' partition, shared between two rooms. With a 0.3 thickness, for example, (10 − 0.9) / 2 =
        ' 4.55.
        Dim WallLength = (Width - 3 * WallThickness) / 2
        ' The clear depth loses one wall thickness at each end. With 0.3 this gives 5 − 0.6 = 4.4,
        ' and 4.55 × 4.4 = 20.02, which is the floor area in the expected tables.
        Dim RoomLength = (Height - WallThickness * 2)
        Dim Area = RoomLength * WallLength
        ' Every room, heated or not, must match the same area. The comparison goes through
        ' TSystem.Double.AreEqual instead of the = operator.
        Assert.IsTrue(Architectural.Tests.Abbreviations.bld.Rooms.All(Function(r) TSystem.Double.AreEqual(r.Area, Area)))

        ' Discovery runs over the whole building rather than one room, so the table below lists
        ' the surfaces of both rooms together.
        Dim d As New RoomSurfaceDiscoverer(Architectural.Tests.Abbreviations.bld)
        Dim Model = d.Discover
        ' Tabulate renders the surfaces as a box-drawn text table with values shown to three
        ' decimals. The assertion compares this text exactly, so row order, column widths and
        ' rounding are all part of what is tested.
        Dim Tabulated = Model.Surfaces.Tabulate()

        ' Rows list floors first, then walls. A label ending in -1 or -2 marks a slab or wall
        ' shared between Room 1 and Room 2, such as perimeter walls 2 and 4 and partition 5. End
        ' walls 1 and 3 each touch only one room and carry no suffix.
        Dim ExpectedGreek = vbCrLf &
"┌────┬────────────┬───────────┬─────────────────┬────────┬───────┐" & vbCrLf &
"│ Nr │ Label      │ RoomName  │ ContactType     │ Area   │ U     │" & vbCrLf &
"╞════╪════════════╪═══════════╪═════════════════╪════════╪═══════╡" & vbCrLf &
"│  1 │ Δάπεδο_1-1 │ Δωμάτιο 1 │ ToGround        │ 20.020 │ 0.365 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  2 │ Δάπεδο_1-2 │ Δωμάτιο 2 │ ToGround        │ 20.020 │ 0.365 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  3 │ Τοίχος_1   │ Δωμάτιο 1 │ ToExterior      │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  4 │ Τοίχος_2-1 │ Δωμάτιο 1 │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  5 │ Τοίχος_2-2 │ Δωμάτιο 2 │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  6 │ Τοίχος_3   │ Δωμάτιο 2 │ ToExterior      │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  7 │ Τοίχος_4-1 │ Δωμάτιο 1 │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  8 │ Τοίχος_4-2 │ Δωμάτιο 2 │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  9 │ Τοίχος_5-1 │ Δωμάτιο 1 │ ToAdjacentSpace │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼────────────┼───────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│ 10 │ Τοίχος_5-2 │ Δωμάτιο 2 │ ToAdjacentSpace │ 11.880 │ 0.380 │" & vbCrLf &
"└────┴────────────┴───────────┴─────────────────┴────────┴───────┘"
        ' The leading vbCrLf only lets the table start on its own source line; trimming removes it
        ' so the text matches the tabulated output, which begins at the top border.
        ExpectedGreek = ExpectedGreek.Trim

        ' Same rows and numbers as the Greek table. Only labels and room names change, and the
        ' column widths shrink to fit the shorter text.
        Dim ExpectedEnglish = vbCrLf &
"┌────┬───────────┬──────────┬─────────────────┬────────┬───────┐" & vbCrLf &
"│ Nr │ Label     │ RoomName │ ContactType     │ Area   │ U     │" & vbCrLf &
"╞════╪═══════════╪══════════╪═════════════════╪════════╪═══════╡" & vbCrLf &
"│  1 │ Floor_1-1 │ Room 1   │ ToGround        │ 20.020 │ 0.365 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  2 │ Floor_1-2 │ Room 2   │ ToGround        │ 20.020 │ 0.365 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  3 │ WALL_1    │ Room 1   │ ToExterior      │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  4 │ WALL_2-1  │ Room 1   │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  5 │ WALL_2-2  │ Room 2   │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  6 │ WALL_3    │ Room 2   │ ToExterior      │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  7 │ WALL_4-1  │ Room 1   │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  8 │ WALL_4-2  │ Room 2   │ ToExterior      │ 12.280 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│  9 │ WALL_5-1  │ Room 1   │ ToAdjacentSpace │ 11.880 │ 0.380 │" & vbCrLf &
"├────┼───────────┼──────────┼─────────────────┼────────┼───────┤" & vbCrLf &
"│ 10 │ WALL_5-2  │ Room 2   │ ToAdjacentSpace │ 11.880 │ 0.380 │" & vbCrLf &
"└────┴───────────┴──────────┴─────────────────┴────────┴───────┘"
        ExpectedEnglish = ExpectedEnglish.Trim

        ' Both variants are passed to SimpleLocalization.L, English first, and its result is the
        ' only string compared, so each variant must match the output under its own localization.
        Dim Expected = SimpleLocalization.L(ExpectedEnglish, ExpectedGreek)
        Assert.AreEqual(Expected, Tabulated)

    End Sub

    ' The number of exterior surfaces of a ToExterior room must be 4.
    ' DEPRECATED
    <TestMethod(), Ignore()>
    Public Sub RoomWithExteriorWalls()

        Dim Room = Macros.BuildRoom(False, False)
        Dim Model = Room.Surfaces
        ' This Tabulate overload produces the wider layout, with SurfaceType, Element,
        ' OtherSideElement and AdjacentSpace columns, instead of the Label and RoomName layout
        ' used in AssertDimensions.
        Dim Tabulated = Model.Tabulate(Nothing, True)

        ' These tables keep their leading vbCrLf. Trimming is done on both sides inside the
        ' assertion instead.
        Dim ExpectedGreek = vbCrLf &
"┌────┬───────────┬─────────────┬────────────┬────────┬───────┬─────────┬──────────────────┬───────────────┐" & vbCrLf &
"│ Nr │ Room      │ SurfaceType │ Contact    │ Area   │ U     │ Element │ OtherSideElement │ AdjacentSpace │" & vbCrLf &
"╞════╪═══════════╪═════════════╪════════════╪════════╪═══════╪═════════╪══════════════════╪═══════════════╡" & vbCrLf &
"│  1 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_1  │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  2 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_2  │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  3 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_3  │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  4 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_4  │ Null             │ Null          │" & vbCrLf &
"└────┴───────────┴─────────────┴────────────┴────────┴───────┴─────────┴──────────────────┴───────────────┘"

        Dim ExpectedEnglish = vbCrLf &
"┌────┬────────┬─────────────┬────────────┬────────┬───────┬─────────┬──────────────────┬───────────────┐" & vbCrLf &
"│ Nr │ Room   │ SurfaceType │ Contact    │ Area   │ U     │ Element │ OtherSideElement │ AdjacentSpace │" & vbCrLf &
"╞════╪════════╪═════════════╪════════════╪════════╪═══════╪═════════╪══════════════════╪═══════════════╡" & vbCrLf &
"│  1 │ Room 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_1  │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  2 │ Room 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_2  │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  3 │ Room 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_3  │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼─────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  4 │ Room 1 │ Wall        │ ToExterior │ 13.440 │ 0.633 │ WALL_4  │ Null             │ Null          │" & vbCrLf &
"└────┴────────┴─────────────┴────────────┴────────┴───────┴─────────┴──────────────────┴───────────────┘"

        Dim Expected = SimpleLocalization.L(ExpectedEnglish, ExpectedGreek)
        ' Trimming both strings makes the comparison ignore leading and trailing line breaks, but
        ' not spacing inside the table.
        Assert.AreEqual(Expected.Trim, Tabulated.Trim)

    End Sub

    ' Tests the ability to create room surfaces from room borders, surfaces, openings and adjacent spaces.
    ' A room with walls, openings and slabs
    ' DEPRECATED
    <TestMethod(), Ignore()>
    Public Sub RoomWithWallsOpeningsAndSlabs()

        ' Both flags set, so the room also gets doors, windows and floor and ceiling slabs. Each
        ' wall's area drops from 13.440 to 10.478. The difference, 2.962, equals one door (1.761)
        ' plus one window (1.201), which fits one opening of each kind per wall.
        Dim Room = Macros.BuildRoom(True, True)
        Dim Model = Room.Surfaces
        Dim Tabulated = Model.Tabulate(Nothing, True)

        ' The floor slab is in contact with the ground and names itself as its other-side element,
        ' while the ceiling faces the exterior with no other-side element.
        Dim ExpectedGreek = vbCrLf &
"┌────┬───────────┬─────────────┬────────────┬────────┬───────┬──────────┬──────────────────┬───────────────┐" & vbCrLf &
"│ Nr │ Room      │ SurfaceType │ Contact    │ Area   │ U     │ Element  │ OtherSideElement │ AdjacentSpace │" & vbCrLf &
"╞════╪═══════════╪═════════════╪════════════╪════════╪═══════╪══════════╪══════════════════╪═══════════════╡" & vbCrLf &
"│  1 │ Δωμάτιο 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_1   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  2 │ Δωμάτιο 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_2   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  3 │ Δωμάτιο 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_3   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  4 │ Δωμάτιο 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_4   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  5 │ Δωμάτιο 1 │ Slab        │ ToGround   │ 20.070 │ 0.365 │ Δάπεδο 1 │ Δάπεδο 1         │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  6 │ Δωμάτιο 1 │ Slab        │ ToExterior │ 20.070 │ 0.463 │ Οροφή 2  │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  7 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_1   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  8 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_2   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  9 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_3   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 10 │ Δωμάτιο 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_4   │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 11 │ Δωμάτιο 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_1 │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 12 │ Δωμάτιο 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_2 │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 13 │ Δωμάτιο 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_3 │ Null             │ Null          │" & vbCrLf &
"├────┼───────────┼─────────────┼────────────┼────────┼───────┼──────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 14 │ Δωμάτιο 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_4 │ Null             │ Null          │" & vbCrLf &
"└────┴───────────┴─────────────┴────────────┴────────┴───────┴──────────┴──────────────────┴───────────────┘"

        ' This table is not a straight translation of the Greek one. It lists the ceiling slab
        ' before the floor and carries slab U values of 0.477 and 0.383 instead of 0.463 and
        ' 0.365.
        Dim ExpectedEnglish = vbCrLf &
"┌────┬────────┬─────────────┬────────────┬────────┬───────┬────────────────┬──────────────────┬───────────────┐" & vbCrLf &
"│ Nr │ Room   │ SurfaceType │ Contact    │ Area   │ U     │ Element        │ OtherSideElement │ AdjacentSpace │" & vbCrLf &
"╞════╪════════╪═════════════╪════════════╪════════╪═══════╪════════════════╪══════════════════╪═══════════════╡" & vbCrLf &
"│  1 │ Room 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_1         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  2 │ Room 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_2         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  3 │ Room 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_3         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  4 │ Room 1 │ Door        │ ToExterior │  1.761 │ 3.500 │ DOOR_4         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  5 │ Room 1 │ Slab        │ ToExterior │ 20.070 │ 0.477 │ Ceiling slab 2 │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  6 │ Room 1 │ Slab        │ ToGround   │ 20.070 │ 0.383 │ Floor slab 1   │ Floor slab 1     │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  7 │ Room 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_1         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  8 │ Room 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_2         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│  9 │ Room 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_3         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 10 │ Room 1 │ Wall        │ ToExterior │ 10.478 │ 0.633 │ WALL_4         │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 11 │ Room 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_1       │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 12 │ Room 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_2       │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 13 │ Room 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_3       │ Null             │ Null          │" & vbCrLf &
"├────┼────────┼─────────────┼────────────┼────────┼───────┼────────────────┼──────────────────┼───────────────┤" & vbCrLf &
"│ 14 │ Room 1 │ Window      │ ToExterior │  1.201 │ 5.000 │ WINDOW_4       │ Null             │ Null          │" & vbCrLf &
"└────┴────────┴─────────────┴────────────┴────────┴───────┴────────────────┴──────────────────┴───────────────┘"

        ' As in the other tests, the variant for the active localization is selected and compared
        ' after trimming, so only the table for the language in use must match.
        Dim Expected = SimpleLocalization.L(ExpectedEnglish, ExpectedGreek)
        Assert.AreEqual(Expected.Trim, Tabulated.Trim)

    End Sub

End Class
