' Drives the editor through simulated tool clicks, canvas clicks and drags to check how windows
' are placed on a wall and kept in step with the building model. Each test starts from an emptied
' building, usually adds two floors, draws a 10-unit wall from (0,0) to (10,0) and drops a window
' by clicking at (5,-0.1), just off the wall. It then reads the result back from bld.Elements, the
' sketch panel pnl, the selection and the property grid. The thermal-bridge tests carry Ignore and
' are skipped by the runner; they assert the four edge lines that follow the window through move,
' elevation, height, width and grip changes. The last test checks that the window tool's gallery
' reflects an opening type added to the building.
Imports VelmeMex.Geometry
Imports VelmeMex.Tests
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
    <TestClass()> Public Class Windows

        ''' <summary>
        ''' Runs once before any test in the class, so the shared test bed exists before the
        ''' per-test Init touches the building.
        ''' </summary>
        <ClassInitialize()>
        Public Shared Sub Initialize(tc As TestContext)
            VelmeMex.Tests.TestBed.Initialize(tc, True)
        End Sub

        <TestInitialize()>
        Public Sub Init()
            ' Runs before every test so each one starts from an empty building; the counts and
            ' Single() lookups below depend on the building holding only what that test created.
            Abbreviations.ClearBuilding()
        End Sub

        <TestMethod()>
        Public Sub AddWindow()
            ' Two new floors, each made active, so the window is placed on the upper one; the
            ' expected z of 7.000 reflects that floor, not the window elevation alone.
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            ' Two clicks draw one wall segment along the x axis from 0 to 10, and the finish menu
            ' item ends the wall command so the next click is not taken as a third wall point.
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            ' A click 0.1 below the wall still places the window on it: the asserted line has y
            ' 0.000, and a 1-unit width centred on x 5 gives ends at 4.5 and 5.5.
            Click(5, -0.1)
            ' Single throws unless there is exactly one window, so this also checks that one click
            ' made one window.
            Dim w As Window = bld.Elements.OfType(Of Window)().Single()
            Assert.AreEqual("(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)", w.LeftLine3d.DebugStringN3)
            ' The panel must hold both a 2D and a 3D sketch for the new window.
            Dim sk2 As Sketch = pnl.Get2dSketchOf(w)
            Assert.IsNotNull(sk2)
            Dim sk3 As Sketch = pnl.Get3dSketchOf(w)
            Assert.IsNotNull(sk3)


            'test tooltip
            ClickArrowTool()
            ' Simulates the arrow tool hovering at the point used to place the window and reads
            ' the tooltip from the result.
            Dim tooltiptext As String = TestActionDraw(New VelmeMex.Geometry.Point(5, -0.1, 0, -1, -1)).TooltipText
            ' L picks one of two localized strings, so the expected text matches whichever UI
            ' language the test bed uses; both use a decimal comma and the generated name ending
            ' in _1.
            Dim grstooltip As String = SimpleLocalization.L("WINDOW_1" & vbCrLf & "Width:1,000, Height:0,6, z: 1,000", "ΠΑΡΑΘΥΡΟ_1" & vbCrLf & "Πλάτος:1,000, Ύψος:0,6, z: 1,000")
            Assert.AreEqual(grstooltip, tooltiptext)
        End Sub

        ''' <summary>
        ''' Checks four bridges named after the window's edges, each built from the window's bottom
        ''' line raised or stood up by Height, with Code and Psi taken from the matching bridge on
        ''' the opening type.
        ''' </summary>
        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub AddWindowCheckThermalBridgeGeometry()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)
            Dim window1 As Window = bld.Elements.OfType(Of Window)().Single()
            Dim thbs As List(Of ThermalBridge) = bld.Elements.OfType(Of ThermalBridge)().ToList()
            ' Exactly four bridges: base, top and the two sides.
            Assert.AreEqual(4, thbs.Count)
            ' The name is matched in either language so the lookup does not depend on the UI
            ' language; Single also fails if two bridges match.
            Dim th0 As ThermalBridge = thbs.Single(Function(b) b.Name = "ΠΑΡΑΘΥΡΟ_1_Κάτω" OrElse b.Name = "WINDOW_1_Base")
            Assert.IsTrue(window1.LeftLine3d.Equals3d(th0.ToLine))
            Assert.AreEqual("(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)", th0.ToLine.DebugStringN3)
            Assert.AreEqual(window1.OpeningType.ThermalBridgeBase.Code, th0.Code)
            AssertDoublesAreEqual(window1.OpeningType.ThermalBridgeBase.Psi, th0.Psi, 0.001)

            Dim th1 As ThermalBridge = thbs.Single(Function(b) b.Name = "ΠΑΡΑΘΥΡΟ_1_Πάνω" OrElse b.Name = "WINDOW_1_Top")
            ' The top edge is the base line raised by Height; 8.2 - 7.0 shows a height of 1.2.
            Assert.IsTrue(window1.LeftLine3d.WithExtraZ(window1.Height).Equals3d(th1.ToLine))
            Assert.AreEqual("(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)", th1.ToLine.DebugStringN3)
            Assert.AreEqual(window1.OpeningType.ThermalBridgeTop.Code, th1.Code)
            AssertDoublesAreEqual(window1.OpeningType.ThermalBridgeTop.Psi, th1.Psi, 0.001)

            Dim th2 As ThermalBridge = thbs.Single(Function(b) b.Name = "ΠΑΡΑΘΥΡΟ_1_Αριστερά" OrElse b.Name = "WINDOW_1_Left")
            ' The left side runs vertically from the base line's start point up by Height, giving
            ' x 4.5 from z 7.0 to 8.2.
            Assert.IsTrue((New Line(window1.LeftLine3d.FromPoint, window1.LeftLine3d.FromPoint.WithExtraZ(window1.Height), "")).Equals3d(th2.ToLine))
            Assert.AreEqual("(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)", th2.ToLine.DebugStringN3)
            Assert.AreEqual(window1.OpeningType.ThermalBridgeSides.Code, th2.Code)
            AssertDoublesAreEqual(window1.OpeningType.ThermalBridgeSides.Psi, th2.Psi, 0.001)

            Dim th3 As ThermalBridge = thbs.Single(Function(b) b.Name = "ΠΑΡΑΘΥΡΟ_1_Δεξιά" OrElse b.Name = "WINDOW_1_Right")
            Assert.IsTrue((New Line(window1.LeftLine3d.ToPoint, window1.LeftLine3d.ToPoint.WithExtraZ(window1.Height), "")).Equals3d(th3.ToLine))
            Assert.AreEqual("(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)", th3.ToLine.DebugStringN3)
            ' Both side bridges take Code and Psi from the same ThermalBridgeSides entry.
            Assert.AreEqual(window1.OpeningType.ThermalBridgeSides.Code, th3.Code)
            AssertDoublesAreEqual(window1.OpeningType.ThermalBridgeSides.Psi, th3.Psi, 0.001)

            ' Each list entry holds the sketch query result for one bridge, so both counts equal
            ' the bridge count.
            Dim shr = (From b In thbs Select pnl.Get2dSketchesOf(b)).ToList()
            Assert.AreEqual(4, shr.Count)
            Dim sh3r = (From b In thbs Select pnl.Get3dSketchesOf(b)).ToList()
            Assert.AreEqual(4, sh3r.Count)
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub DeleteWindow_ThermalBridgesShouldAlsoBeDeleted()
            ' No floors are added here, so the window sits on the building's default floor and no
            ' z values are checked.
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()

            ClickWindowTool()
            Click(5, -0.1)
            Assert.AreEqual(4, bld.Elements.OfType(Of ThermalBridge)().Count())
            ClickArrowTool()
            ' With the arrow tool, a click at the placement point selects the window so Delete
            ' acts on it.
            Click(5, -0.1) 'select Window
            VelmeMex.Tests.Abbreviations.PressDeleteKey()
            ' Deleting the window must remove all four of its bridges.
            Assert.AreEqual(0, bld.Elements.OfType(Of ThermalBridge)().Count())
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub MoveWindow_ThermalBridgesShouldAlsoBeMoved()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)

            ' The expected lines follow the order of the bridges in bld.Elements: base, top, left,
            ' right; Trim drops the literal's leading newline so it compares equal to the joined
            ' output.
            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)

            'Action : move window
            ClickArrowTool()
            ' Dragging from x 5 to x 7 shifts the window 2 along the wall, so every x grows by 2
            ' (4.5 to 6.5, 5.5 to 7.5) while z stays the same.
            ClickAndDrag(5, -0.1, 7, -0.1)
            Assert.AreEqual("
(6.500, 0.000, 7.000), (7.500, 0.000, 7.000)
(6.500, 0.000, 8.200), (7.500, 0.000, 8.200)
(6.500, 0.000, 7.000), (6.500, 0.000, 8.200)
(7.500, 0.000, 7.000), (7.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub ModifyWindowElevation_ThermalBridgesShouldAlsoBeMoved()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)

            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)

            Dim w As Window = bld.Elements.OfType(Of Window)().Single()
            ' Baseline elevation of 1 before the edit, so the shift below can be traced.
            AssertDoublesAreEqual(1, w.Elevation, 0.001)

            'Action : modify Elevation in elements pane
            ClickArrowTool()
            Click(5, -0.1) 'select Window
            ' Confirms the click selected the window, which the following property-grid edit acts
            ' on.
            Assert.AreEqual(w, SelectedElement)
            ' Raising Elevation from 1 to 2 lifts every bridge by 1: 7.0 becomes 8.0 and 8.2
            ' becomes 9.2.
            SetPropertyGridValue("Elevation", 2)

            Assert.AreEqual("
(4.500, 0.000, 8.000), (5.500, 0.000, 8.000)
(4.500, 0.000, 9.200), (5.500, 0.000, 9.200)
(4.500, 0.000, 8.000), (4.500, 0.000, 9.200)
(5.500, 0.000, 8.000), (5.500, 0.000, 9.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub ModifyWindowHeight_ThermalBridgesShouldBeModified()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)

            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)

            Dim w As Window = bld.Elements.OfType(Of Window)().Single()
            AssertDoublesAreEqual(1, w.Elevation, 0.001)

            'Action : modify height in elements pane
            ClickArrowTool()
            Click(5, -0.1) 'select Window
            Assert.AreEqual(w, SelectedElement)
            ' Height 2 keeps the base at z 7.0 and moves the top to 7.0 + 2 = 9.0; the sides
            ' stretch with it.
            SetPropertyGridValue("Height", 2)

            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 9.000), (5.500, 0.000, 9.000)
(4.500, 0.000, 7.000), (4.500, 0.000, 9.000)
(5.500, 0.000, 7.000), (5.500, 0.000, 9.000)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub ModifyWindowWidth_ThermalBridgesShouldBeModified()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)
            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)

            Dim w As Window = bld.Elements.OfType(Of Window)().Single()
            AssertDoublesAreEqual(1, w.Elevation, 0.001)

            'Action : modify width in elements pane
            ClickArrowTool()
            Click(5, -0.1) 'select Window
            Assert.AreEqual(w, SelectedElement)
            ' Width 3 stays centred on x 5: 5 - 1.5 = 3.5 and 5 + 1.5 = 6.5, so neither end stays
            ' fixed.
            SetPropertyGridValue("Width", 3)
            Assert.AreEqual("
(3.500, 0.000, 7.000), (6.500, 0.000, 7.000)
(3.500, 0.000, 8.200), (6.500, 0.000, 8.200)
(3.500, 0.000, 7.000), (3.500, 0.000, 8.200)
(6.500, 0.000, 7.000), (6.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)
        End Sub

        <TestMethod(), Ignore("Οι θερμογέφυρες άλλαξαν και προστίθενται μέσω το τύπου ανοίγματος")>
        Public Sub WindowMoveGrip_ThermalBridgesShouldAlsoBeMoved()
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            AddFloor(Abbreviations.SetActiveFloorOptions.SetNewFloorAsActive, "", Nothing)
            ClickWallTool()
            Click(0, 0)
            Click(10, 0)
            ClickFinishContextMenuItem()
            ClickWindowTool()
            Click(5, -0.1)
            Assert.AreEqual("
(4.500, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.500, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.500, 0.000, 7.000), (4.500, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)

            Dim w As Window = bld.Elements.OfType(Of Window)().Single()
            AssertDoublesAreEqual(1, w.Elevation, 0.001)

            'Action : drag the first grip
            ClickArrowTool()
            Click(5, -0.1) 'select Window
            Assert.AreEqual(w, SelectedElement)

            ' The first grip is the window's left end at x 4.5, as the expected output after the
            ' drag shows.
            Dim g1 As aPoint = w.Grips.First()
            ' Moves that grip 0.3 towards the window's ToPoint, so the left end goes to 4.8 and
            ' the right end stays at 5.5; only the left side bridge and the left ends of base and
            ' top move.
            ClickAndDrag(g1, g1.PolarTowards(w.ToPoint, 0.3, 0), Nothing)

            Assert.AreEqual("
(4.800, 0.000, 7.000), (5.500, 0.000, 7.000)
(4.800, 0.000, 8.200), (5.500, 0.000, 8.200)
(4.800, 0.000, 7.000), (4.800, 0.000, 8.200)
(5.500, 0.000, 7.000), (5.500, 0.000, 8.200)".Trim,
            String.Join(Environment.NewLine, From tb As ThermalBridge In bld.Elements.OfType(Of ThermalBridge)() Select tb.ToLine.DebugStringN3).Trim)
        End Sub

        ''' <summary>
        ''' The window tool's gallery lists glazing types too, also once the types change.
        ''' </summary>
        <TestMethod()>
        Public Sub GlazingTypeAdded_IsInTheWindowGallery()
            ' The tool is opened before the type is added, so the gallery must pick up a later
            ' change to bld.OpeningTypes.
            Dim tool = ClickWindowTool()
            ' A glazing subtype rather than a window type, to show the gallery lists glazing too.
            Dim glazing As New OpeningType With {.Type = OpeningType.SubType.Glazing, .Code = "G1", .Name = "Glazing"}
            bld.OpeningTypes.Add(glazing)
            Try
                ' Items are compared by reference on Tag, so the gallery must hold the very object
                ' that was added.
                Assert.IsTrue(tool.Gallery.Items.Any(Function(i) i.Tag Is glazing))
            Finally
                ' The Finally block removes the type even when the assertion fails, leaving
                ' bld.OpeningTypes as it was.
                bld.OpeningTypes.Remove(glazing)
            End Try
        End Sub

    End Class

End Namespace
