' Exercises door placement through simulated editor input. Each test draws a wall from (0,0) to
' (10,0), places a door on it with two door-tool clicks, and then checks the building's elements,
' sketches, tooltip text or thermal-bridge edge lines. The building, panel and selection are read
' through bld, pnl and SelectedElement from the imported test helpers. Geometry is compared as
' DebugStringN3 text, so every expected value is a three-decimal coordinate string. The
' Ignore-marked tests still record the expected lines of the four bridges around a door after each
' kind of edit.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications
Imports VelmeMex.Tests
Imports System.Windows.Forms

Namespace Tests
    <TestClass> Public Class Doors 
        ''' <summary>
        ''' MSTest calls this shared method once for the class, before the first test and before any
        ''' per-test Init call.
        ''' </summary>
        <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
            TestBed.Initialize (tc, True)
        End Sub

        ''' <summary>
        ''' MSTest runs this before every test method, so each test draws into the building left by
        ''' ClearBuilding rather than into the previous test's drawing.
        ''' </summary>
        <TestInitialize()> Public Sub Init()
            ClearBuilding ()
        End Sub

        <TestMethod> Public Sub AddDoor()
            ' In every test that adds these two floors, the door's base edge is later asserted at
            ' z 6.000 even though the clicks themselves are two-dimensional.
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            ' The two clicks give the wall its start and end points along the x axis, from 0 to
            ' 10.
            Click (0, 0)
            Click (10, 0)

            ' The wall command is ended through the context menu before the door tool is chosen,
            ' so the next clicks go to the door tool and not to the wall.
            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            ' The first click lands 0.1 below the wall line at x 5 and the second lands at y 1.
            ' The asserted result is a door 0.800 wide centred on x 5.
            Click (5, -0.1)
            Click (5, 1)

            ' Single throws unless exactly one door exists, so this also checks that the two
            ' clicks created one door and no more.
            Dim d1 = bld.Elements.OfType(Of Door).Single

            ' The left line runs from 5 - 0.4 = 4.600 to 5 + 0.4 = 5.400 at z 6.000. It must match
            ' as formatted text, not within a tolerance.
            Assert.AreEqual ("(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)", d1.LeftLine3d.DebugStringN3)

            Dim d2 = pnl.Get2dSketchOf (d1)
            Assert.IsNotNull (d2)

            Dim d1a = pnl.Get3dSketchOf (d1)
            Assert.IsNotNull (d1a)

            ClickArrowTool ()
            ' The arrow tool is hovered at the same point that placed the door, and the tooltip is
            ' read from the returned draw state.
            Dim s1 = TestActionDraw (New Geometry.Point (5, -0.1, 0, -1, -1))
            Dim s2 = s1.TooltipText

            ' Both strings use decimal commas. The assertion expects the tooltip to equal
            ' whichever of the two the localization call returns.
            Const el As String = "ΠΟΡΤΑ_1" + vbCrLf + "Πλάτος:0,800, Ύψος:2,2, z: 0,000"
            Const en As String = "DOOR_1" + vbCrLf + "Width:0,800, Height:2,2, z: 0,000"

            Dim s3 = SimpleLocalization.L (en, el)
            Assert.AreEqual (s3, s2)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub AddDoorCheckThermalBridges()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim d1 = bld.Elements.OfType(Of Door).Single
            Dim tbrs = bld.Elements.OfType (Of ThermalBridge).ToList
            ' Four bridges are expected per door: base, top, left and right.
            Assert.AreEqual (4, tbrs.Count)

            ' Each bridge is matched by either its Greek or its English name, so the lookup works
            ' in either UI language.
            Dim tbBottom = tbrs.Single (Function (b) b.Name = "ΠΟΡΤΑ_1_Κάτω" OrElse b.Name = "DOOR_1_Base")
            ' The base bridge reports elevation 0 while its line sits at z 6.000, so Elevation and
            ' the line's z are measured from different bases.
            AssertDoublesAreEqual (0, tbBottom.Elevation, 0.001)
            Assert.IsTrue (d1.LeftLine3d.Equals3d (tbBottom.ToLine))
            Assert.AreEqual (tbBottom.ToLine.DebugStringN3, "(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)")


            Dim tbTop = tbrs.Single (Function (b) b.Name = "ΠΟΡΤΑ_1_Πάνω" OrElse b.Name = "DOOR_1_Top")
            AssertDoublesAreEqual (2.2, tbTop.Elevation, 0.001)
            ' The top edge is the door's left line raised by its height: 6.000 + 2.2 = 8.200.
            Assert.IsTrue (d1.LeftLine3d.WithExtraZ (d1.Height).Equals3d (tbTop.ToLine))
            Assert.AreEqual (tbTop.ToLine.DebugStringN3, "(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)")

            Dim tbLeft = tbrs.Single (Function (b) b.Name = "ΠΟΡΤΑ_1_Αριστερά" OrElse b.Name = "DOOR_1_Left")
            ' The left bridge is a vertical segment from the left line's start point up by the
            ' door height, from z 6.000 to 8.200 at x 4.600.
            Assert.IsTrue (New Geometry.Line (d1.LeftLine3d.FromPoint, d1.LeftLine3d.FromPoint.WithExtraZ (d1.Height), "").Equals3d (tbLeft.ToLine))
            Assert.AreEqual (tbLeft.ToLine.DebugStringN3, "(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)")

            Dim tbRight = tbrs.Single (Function (b) b.Name = "ΠΟΡΤΑ_1_Δεξιά" OrElse b.Name = "DOOR_1_Right")
            Assert.IsTrue (New Geometry.Line (d1.LeftLine3d.ToPoint, d1.LeftLine3d.ToPoint.WithExtraZ (d1.Height), "").Equals3d (tbRight.ToLine))
            Assert.AreEqual (tbRight.ToLine.DebugStringN3, "(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)")

            ' Select yields one entry per bridge, so the count of 4 follows from the four bridges
            ' found above.
            Dim d2 = tbrs.Select (Function (b) pnl.Get2dSketchesOf (b)).ToList
            Assert.AreEqual (4, d2.Count)

            Dim d1a = tbrs.Select (Function (b) pnl.Get3dSketchesOf (b)).ToList
            Assert.AreEqual (4, d1a.Count)


            ClickArrowTool ()

            ' This point lies 0.01 above the wall line at x 5, on the door's base edge. The test
            ' expects three elements under it.
            Dim pBottom As New Geometry.Point (5, 0.01, 0, -1, -1)
            Click (pBottom, Keys.None)
            Dim s1 = TestActionDraw (pBottom)
            Dim pp = CType (s1.Point, aPoint)
            Assert.AreEqual (3, pp.Elements.Count)
            Assert.AreEqual (SelectedElement, tbBottom)

            ' Successive Shift-clicks at the same point cycle the selection through the
            ' overlapping elements. The asserted order is base bridge, top bridge, door, then back
            ' to the base bridge.
            Click (pBottom, Keys.Shift)
            Assert.AreEqual (SelectedElement, tbTop)

            Click (pBottom, Keys.Shift)
            Assert.AreEqual (SelectedElement, d1)

            Click (pBottom, Keys.Shift)
            Assert.AreEqual (SelectedElement, tbBottom)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub DeleteDoor_ThermalBridgesShouldAlsoBeDeleted()
            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim tbrs = bld.Elements.OfType (Of ThermalBridge).ToList
            Assert.AreEqual (4, tbrs.Count)

            ClickArrowTool ()

            Click (5, -0.1)
            ' The click selects the door, and deleting it is expected to leave no thermal bridges
            ' at all.
            PressDeleteKey ()

            Dim tbrs2 = bld.Elements.OfType (Of ThermalBridge).ToList
            Assert.AreEqual (0, tbrs2.Count)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub MoveDoor_ThermalBridgesShouldAlsoBeMoved()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            ' The lines are joined in the enumeration order of bld.Elements. The expected text
            ' lists base, top, left and right, so the assertion depends on that order.
            Dim t1 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e1 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"

            ' Both sides are trimmed so that the leading line break of the multi-line literal does
            ' not break the comparison.
            Assert.AreEqual (e1.Trim, t1.Trim)

            ClickArrowTool ()
            ' The drag runs from x 5 to x 7 along the wall, so every x shifts by 2 (4.600 becomes
            ' 6.600 and 5.400 becomes 7.400) while z stays unchanged.
            ClickAndDrag (5, -0.1, 7, -0.1)

            Dim t2 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e2 = "
(6.600, 0.000, 6.000), (7.400, 0.000, 6.000)
(6.600, 0.000, 8.200), (7.400, 0.000, 8.200)
(6.600, 0.000, 6.000), (6.600, 0.000, 8.200)
(7.400, 0.000, 6.000), (7.400, 0.000, 8.200)"
            Assert.AreEqual (e2.Trim, t2.Trim)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub ModifyDoorElevation_ThermalBridgesShouldAlsoBeMoved()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim t1 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e1 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"
            Assert.AreEqual (e1.Trim, t1.Trim)

            Dim d1 = bld.Elements.OfType(Of Door).Single
            ' The door starts at elevation 0, which gives the base z of 6.000 seen in the lines
            ' above.
            AssertDoublesAreEqual (0, d1.Elevation, 0.001)

            ClickArrowTool ()
            Click (5, -0.1)

            Assert.AreEqual (d1, SelectedElement)

            ' Raising the elevation by 0.5 moves every bridge up by the same amount: 6.000 becomes
            ' 6.500 and 8.200 becomes 8.700.
            SetPropertyGridValue ("Elevation", 0.5)

            Dim t2 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e2 = "
(4.600, 0.000, 6.500), (5.400, 0.000, 6.500)
(4.600, 0.000, 8.700), (5.400, 0.000, 8.700)
(4.600, 0.000, 6.500), (4.600, 0.000, 8.700)
(5.400, 0.000, 6.500), (5.400, 0.000, 8.700)"
            Assert.AreEqual (e2.Trim, t2.Trim)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub ModifyDoorHeight_ThermalBridgesShouldBeModified()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim t1 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e1 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"
            Assert.AreEqual (e1.Trim, t1.Trim)

            Dim d1 = bld.Elements.OfType(Of Door).Single

            ClickArrowTool ()
            Click (5, -0.1)

            Assert.AreEqual (d1, SelectedElement)

            ' With height 2, only the top ends move, from 6.000 + 2.2 = 8.200 down to 6.000 + 2 =
            ' 8.000. The base stays at 6.000.
            SetPropertyGridValue ("Height", 2)

            Dim t2 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e2 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.000), (5.400, 0.000, 8.000)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.000)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.000)"
            Assert.AreEqual (e2.Trim, t2.Trim)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub ModifyDoorWidth_ThermalBridgesShouldBeModified()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim t1 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e1 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"
            Assert.AreEqual (e1.Trim, t1.Trim)

            Dim d1 = bld.Elements.OfType(Of Door).Single

            ClickArrowTool ()
            Click (5, -0.1)

            Assert.AreEqual (d1, SelectedElement)

            ' The new width is expected to stay centred on x 5, so the ends become 5 - 1.5 = 3.500
            ' and 5 + 1.5 = 6.500.
            SetPropertyGridValue ("Width", 3)

            Dim t2 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e2 = "
(3.500, 0.000, 6.000), (6.500, 0.000, 6.000)
(3.500, 0.000, 8.200), (6.500, 0.000, 8.200)
(3.500, 0.000, 6.000), (3.500, 0.000, 8.200)
(6.500, 0.000, 6.000), (6.500, 0.000, 8.200)"
            Assert.AreEqual (e2.Trim, t2.Trim)
        End Sub

        <TestMethod, Ignore ("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")> Public Sub DoorMoveGrip_ThermalBridgesShouldAlsoBeMoved()
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor (Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)

            ClickWallTool ()
            Click (0, 0)
            Click (10, 0)

            ClickFinishContextMenuItem ()

            ClickDoorTool ()

            Click (5, -0.1)
            Click (5, 1)

            Dim t1 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e1 = "
(4.600, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.600, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.600, 0.000, 6.000), (4.600, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"
            Assert.AreEqual (e1.Trim, t1.Trim)

            Dim d1 = bld.Elements.OfType(Of Door).Single
            AssertDoublesAreEqual (0, d1.Elevation, 0.001)

            ClickArrowTool ()
            Click (5, -0.1)

            Assert.AreEqual (d1, SelectedElement)
            ' The door's first grip is dragged 0.3 toward its ToPoint. The expected left x goes
            ' from 4.600 to 4.900 while the right edge stays at 5.400, narrowing the door to
            ' 0.500.
            Dim grip = d1.Grips.First

            ClickAndDrag (grip, grip.PolarTowards (d1.ToPoint, 0.3, 0), Keys.None)

            Dim t2 = String.Join (Environment.NewLine, bld.Elements.OfType (Of ThermalBridge).Select (Function (tb) tb.ToLine.DebugStringN3))
            Dim e2 = "
(4.900, 0.000, 6.000), (5.400, 0.000, 6.000)
(4.900, 0.000, 8.200), (5.400, 0.000, 8.200)
(4.900, 0.000, 6.000), (4.900, 0.000, 8.200)
(5.400, 0.000, 6.000), (5.400, 0.000, 8.200)"
            Assert.AreEqual (e2.Trim, t2.Trim)
        End Sub
    End Class
End Namespace
