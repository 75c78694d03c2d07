' Drives the main form's ribbon tools and 2D editor clicks to draw underfloor heating circuits,
' manifolds and connection pipes, then asserts on the building's element list, the pipe routes,
' the hydronic tree and the circuit's computed values. Every test works on one shared project and
' form held by TestBed.Current, set up once for the class and reset through
' Abbreviations.TestInitialize before each test; several tests also call Reset first. A typical
' test draws a circuit, adds a manifold, joins them with pipes and only then reads results. New
' elements are fetched as the last entries of bld.Elements, so the tests depend on new elements
' being appended at the end of that list.
Imports VelmeMex.Heating.Elements
Imports System
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Tests
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Tools
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Tests.Abbreviations
Imports System.Windows.Forms
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Heating
Imports ArchitecturalAbbreviations = VelmeMex.Architectural.Tests.Abbreviations
Imports HeatingAbbreviations = VelmeMex.Heating.Tests.Abbreviations


<TestClass()>
Public Class Underfloor

#Region "Additional test attributes"
   'You can use the following additional attributes as you write your tests:

   'Use ClassInitialize to run code before running the first test in the class
   <ClassInitialize()>
   Public Shared Sub Init(ByVal testContext As TestContext)
      ' Runs once before any test in the class, so the project and main form it creates are shared
      ' by every test below.
      TestBed.Initialize(testContext, True)
   End Sub

   'Use TestInitialize to run code before running each test
   <TestInitialize()>
   Public Sub TestInitialize()
      ' Runs before each test so that a test does not start from the tool or element state left
      ' behind by the previous one.
      Abbreviations.TestInitialize()
   End Sub
#End Region



   <TestMethod()>
   Public Sub AddUnderFloorCircuit_ConnectToManifold()
      ' Uses the form and panel objects directly rather than the click helpers used elsewhere; if
      ' the focused panel is not a pnlBuildingModel, TryCast yields Nothing and the first
      ' Editor2dClick throws instead of failing an assert.
      Dim frmMain As frmProjectMain = TestBed.Current.mainForm
      frmMain.ClickRibbonTab("TabModel")
      frmMain.ClickRibbonButton("FloorHeatingTool")
      Dim pnlBldModel As pnlBuildingModel = TryCast(frmMain.FocusedPanel, pnlBuildingModel)
      ' Outlines a 3 by 3 square from (0, 0) and closes it back at (0, 0); the sixth click, at (0,
      ' 0.1), comes after the closing click, so the circuit covers 9 units of area.
      pnlBldModel.Editor2dClick(0, 0, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(0, 3, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(3, 3, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(3, 0, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(0, 0, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(0, 0.1, MouseButtons.Left, Keys.None)
      Dim prjWithBuilding As IProjectWithBuilding = TestBed.Current.project
      Dim floorCircuit As UnderfloorCircuit = bld.Elements.Last
      frmMain.ClickRibbonButton("ManifoldTool")
      ' Puts the manifold at (-3, 0), left of the circuit, so the loop pipe below runs between the
      ' two.
      pnlBldModel.Editor2dClick(-3, 0, MouseButtons.Left, Keys.None)
      Dim mainManifold As Manifold = bld.Elements.Last
      frmMain.ClickRibbonButton("LoopPipeTool")
      ' Three clicks go from near the manifold to near the circuit and back, which yields two
      ' connection pipes, one per direction, appended as the last two elements.
      pnlBldModel.Editor2dClick(-2.6, 0.02, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(0, 0.05, MouseButtons.Left, Keys.None)
      pnlBldModel.Editor2dClick(-2.6, -0.02, MouseButtons.Left, Keys.None)
      ' If either of the last two elements is not a ConnectionPipe, TryCast gives Nothing and the
      ' next line throws rather than reporting a failed assert.
      Dim firstPipe As Heating.Elements.ConnectionPipe = TryCast(bld.Elements(bld.Elements.Count - 2), Heating.Elements.ConnectionPipe)
      Assert.AreEqual(firstPipe.FromElement.Guid, mainManifold.Guid)
      Assert.AreEqual(firstPipe.ToElement.Guid, floorCircuit.Guid)

      Dim secondPipe As Heating.Elements.ConnectionPipe = TryCast(bld.Elements(bld.Elements.Count - 1), Heating.Elements.ConnectionPipe)
      Assert.AreEqual(secondPipe.FromElement.Guid, floorCircuit.Guid)
      Assert.AreEqual(secondPipe.ToElement.Guid, mainManifold.Guid)

      ' The route length must equal the two pipes plus the circuit's own pipe, so the route counts
      ' each piece exactly once.
      Assert.AreEqual(firstPipe.Length + secondPipe.Length + floorCircuit.CircuitPipeLength, CType(prjWithBuilding, IProjectWithPiping).PipeRoutes.Last.Length)
      ' CInt rounds to the nearest whole number rather than truncating, so any pipe length from
      ' 89.5 up to 90.5 passes.
      Assert.AreEqual(90, CInt(floorCircuit.CircuitPipeLength))
   End Sub


   <TestMethod()>
   Public Sub AddUnderFloorCircuit_Clicking_5_Points()
      ClickTool("FloorHeating")
      ' The square runs from (1, 1) to (4, 4), giving 3 × 3 = 9 units of area; the click at (1,
      ' 1.1) follows the closing click at (1, 1).
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      Assert.IsInstanceOfType(LastElement, GetType(UnderfloorCircuit))
      Dim floorCircuit As UnderfloorCircuit = TryCast(LastElement, UnderfloorCircuit)
      Assert.AreEqual(9, CInt(floorCircuit.Area))
      ' No connection pipes are drawn here, so Q_A is 0. CInt rounds, so 636 + 155 here and 790
      ' for Q_HK agree with the unrounded 635.6 + 154.8 = 790.4 in the double-pipe test below.
      Assert.AreEqual(0, CInt(floorCircuit.Q_A))
      Assert.AreEqual(790, CInt(floorCircuit.Q_HK))
      Assert.AreEqual(636, CInt(floorCircuit.Q_OT))
      Assert.AreEqual(155, CInt(floorCircuit.Q_U))
      Assert.AreEqual(2, floorCircuit.GetConnectionPorts.Count)
      Assert.AreEqual(90, CInt(floorCircuit.CircuitPipeLength))

      Dim prj As IProjectWithPiping = TryCast(TestBed.Current.project, IProjectWithPiping)
      ' With no connection pipes, the route length is only the circuit's own total pipe length.
      Assert.AreEqual(floorCircuit.TotalPipeLength, prj.PipeRoutes.Last.Length)
   End Sub


   <TestMethod()>
   Public Sub AddUnderFloorCircuit_FreeDrawing()
      ' Re-runs the per-test reset inside the test body before drawing.
      TestInitialize()
      ClickTool("FloorHeating")
      ClickRibbonButton("fheatcircuitpolyline")
      ' A free-drawn 1 by 1 square; the CInt of 3 for the pipe length is checked against this
      ' small outline.
      ArchitecturalAbbreviations.Click({1, 1}, {2, 1}, {2, 2}, {1, 2})
      ' The menu item is named with both an English and a Greek label.
      ArchitecturalAbbreviations.ClickContextMenuItem("Finish", "Ολοκλήρωση")

      ' Exactly one circuit must exist after Finish, so the polyline mode must not also leave a
      ' second circuit behind.
      Assert.AreEqual(1, (From e As Heating.Elements.UnderfloorCircuit In bld.Elements.OfType(Of Heating.Elements.UnderfloorCircuit) Select e).Count)

      Assert.IsInstanceOfType(LastElement, GetType(UnderfloorCircuit))
      Dim floorCircuit As UnderfloorCircuit = TryCast(LastElement, UnderfloorCircuit)
      Assert.AreEqual(2, floorCircuit.GetConnectionPorts.Count)
      Assert.AreEqual(3, CInt(floorCircuit.CircuitPipeLength))

      Dim prj As IProjectWithPiping = TryCast(TestBed.Current.project, IProjectWithPiping)
      Assert.AreEqual(floorCircuit.TotalPipeLength, prj.PipeRoutes.Last.Length)
   End Sub

   <TestMethod()>
   Public Sub AddCopyPasteUnderFloorCircuit()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      Dim circuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      ClickArrowTool()
      ' Clicking the centre of the bounding box selects the circuit; the next two asserts confirm
      ' it is the only selected element before copying.
      ArchitecturalAbbreviations.Click(circuit.BoundingBox.Center, Keys.None)
      Assert.AreEqual(1, bld.ActiveFloor.Selection.Count)
      Assert.AreEqual(circuit, bld.ActiveFloor.Selection(0))
      Dim circuitCountBeforePasting As Integer = (From e As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select e).Count
      ClickRibbonButton("Copy")
      ClickRibbonButton("Paste")
      Dim circuitCountAfterPasting As Integer = (From e As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select e).Count
      ' Counting circuits before and after, rather than checking for a fixed total, keeps the
      ' check valid whatever other circuits the shared project holds.
      Assert.AreEqual(circuitCountAfterPasting, circuitCountBeforePasting + 1)
   End Sub

   <TestMethod()>
   Public Sub AddCircuit_ConnectToManifoldWithDoublePipe()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      Dim floorCircuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      ' A newly drawn circuit must expose exactly one free single connection point; Single throws
      ' if there are none or several.
      Dim circuitSupplyPoint As ConnectionPoint = floorCircuit.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single

      Dim mainManifold = HeatingAbbreviations.AddManifold(0, 0)
      ClickDoublePipeTool()
      ' Picks the first free secondary supply port of the manifold; First throws if the manifold
      ' has none.
      Dim supplyPoint As ConnectionPoint = (From p In mainManifold.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single) Where p.ElementType = ConnectionPort.ConnectionTypes.SecondaryPortsSupply).First
      ArchitecturalAbbreviations.Click(supplyPoint, Keys.None)
      ArchitecturalAbbreviations.Click(circuitSupplyPoint, Keys.None)

      ' The route's ends are set to the manifold explicitly before Calculate, so all the values
      ' below come from a loop that starts and ends at the manifold.
      floorCircuit.PipeRoute.FromElement = mainManifold
      floorCircuit.PipeRoute.ToElement = mainManifold
      floorCircuit.PipeRoute.Calculate()

      VelmeMex.Tests.Util.AssertDoublesAreEqual(9.0, floorCircuit.Area, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.1, floorCircuit.VA, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(90.31, floorCircuit.CircuitPipeLength, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(45.0, floorCircuit.thita_V, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(40.0, floorCircuit.thita_R, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(22.4, floorCircuit.D_THITA_H, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(29.0, floorCircuit.thita_Fmax, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(26.6, floorCircuit.thita_Fm, 0.01)
      ' Q_OT is consistent with q0t times the area: 70.62 × 9 ≈ 635.6.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(70.62, floorCircuit.q0t, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(635.6, floorCircuit.Q_OT, 0.1)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(154.8, floorCircuit.Q_U, 0.1)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(39.7, floorCircuit.Q_A, 0.1)
      ' Q_HK is the sum of the three parts above: 635.6 + 154.8 + 39.7 = 830.1.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(830.1, floorCircuit.Q_HK, 0.1)
      ' The same flow, 142.65 l/h, appears in the expected snapshot used by the pipe-route test
      ' below.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(142.6, floorCircuit.PipeRoute.G_loop, 0.1)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.33, floorCircuit.PipeRoute.V, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.0, floorCircuit.PipeRoute.Vmax, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(15.47, floorCircuit.PipeRoute.R, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(60.0, floorCircuit.PipeRoute.Rmax, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.0, floorCircuit.PipeRoute.Extra_zeta, 0.1)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.0, floorCircuit.PipeRoute.Z1, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.0, floorCircuit.PipeRoute.Extra_kv, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.0, floorCircuit.PipeRoute.Z2, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.459, floorCircuit.PipeRoute.TubeR, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.33, floorCircuit.PipeRoute.Valve_kv_FO, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.115, floorCircuit.PipeRoute.Z3_FO, 0.001)
      ' The pressure drop is the pipe loss plus the valve loss: 1.459 + 0.115 = 1.574. The
      ' balanced pair at the end repeats the same sum.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.574, floorCircuit.PipeRoute.PD_FO, 0.01)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.34, floorCircuit.PipeRoute.Valve_kv_Balanced, 0.1)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(5.0, floorCircuit.PipeRoute.Valve_Turns_Balanced, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(0.115, floorCircuit.PipeRoute.Z3_BAL, 0.05)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(1.574, floorCircuit.PipeRoute.PD_BAL, 0.05)
   End Sub


   <TestMethod()>
   Public Sub WhenStartingDoublePipeFromAnUnderfloorCircuit_IShouldNotBeAllowedToLeaveItHanging()
      Reset()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      Dim floorCircuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      ' As in the other tests, the fresh circuit must have exactly one free single point, or
      ' Single throws.
      Dim circuitSupplyPoint As ConnectionPoint = floorCircuit.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single

      ClickDoublePipeTool()
      ArchitecturalAbbreviations.Click(circuitSupplyPoint, Keys.None)
      ' The pipe ends 4 units below the circuit's point, attached to nothing, so Finish must stay
      ' disabled and clicking it must throw ToolStripItemDisabledException.
      ArchitecturalAbbreviations.Click(circuitSupplyPoint.PolarDown(4), Keys.None)
      Assert.ThrowsException(Of ToolStripItemDisabledException)(Sub()
                                                                   ' The labels are passed in the opposite order to the
                                                                   ' FreeDrawing test above.
                                                                   ArchitecturalAbbreviations.ClickContextMenuItem("Ολοκλήρωση", "Finish")
                                                                End Sub)
   End Sub

   <TestMethod()>
   Public Sub AddCircuit_ConnectToManifoldWithDoublePipe_CheckPipeRoutes()
      Reset()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      ' Takes a snapshot of the project right after drawing the circuit, before any manifold or
      ' pipe exists.
      Dim serializedAfterFloorHeatingPipe As String = prjh.TakeSnapshot.ToString
      Dim floorCircuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      Dim circuitSupplyPoint As ConnectionPoint = floorCircuit.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single

      Dim mainManifold = HeatingAbbreviations.AddManifold(0, 0)
      ClickDoublePipeTool()
      Dim supplyPoint As ConnectionPoint = (From p In mainManifold.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single) Where p.ElementType = ConnectionPort.ConnectionTypes.SecondaryPortsSupply).First
      ArchitecturalAbbreviations.Click(supplyPoint, Keys.None)
      ArchitecturalAbbreviations.Click(circuitSupplyPoint, Keys.None)

      ' Sets the route ends the same way as the hydraulic test, but without calling Calculate, so
      ' the snapshot holds the state right after linking.
      floorCircuit.PipeRoute.FromElement = mainManifold
      floorCircuit.PipeRoute.ToElement = mainManifold

      Dim serializedAfterLink As String = prjh.TakeSnapshot.ToString
      ' A plain string compare, so any change in element names, point order or number formatting
      ' in the snapshot fails this test.
      Assert.AreEqual(ExpectedSnapShot, serializedAfterLink)
      ZoomCloser()
      Dim firstPipe As Heating.Elements.ConnectionPipe = bld.GetElement(Of Heating.Elements.ConnectionPipe)("FP1")
      ClickArrowTool()
      ' Clicks the midpoint of the pipe's longest segment and also sets the selection through the
      ' panel, so the delete below acts on FP1.
      ArchitecturalAbbreviations.Click(firstPipe.Polyline.GetLongestSegment.MidPoint, Keys.None)
      pnl.SetSelected(firstPipe)
      PressDeleteKey()
      ' After only FP1 is deleted, no connection pipe of any kind may remain, which means the twin
      ' pipe FP2 goes with it.
      Assert.IsFalse((From e As Heating.Elements.ConnectionPipe In bld.Elements.OfType(Of Heating.Elements.ConnectionPipe)() Select e).Any)
      prjh.ConstructHydronicTree()
   End Sub

   <TestMethod()>
   Public Sub TwoCircuitsInLine()
      Reset()
      ClickTool("FloorHeating")
      ' Unlike the other tests, the last click repeats the closing point instead of stepping off
      ' it. The second circuit is a 5 by 4 outline starting at (5, 1), to the right of the first.
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1})
      ArchitecturalAbbreviations.Click({5, 1}, {5, 5}, {10, 5}, {10, 1}, {5, 1}, {5, 1})
      Dim mainManifold = HeatingAbbreviations.AddManifold(0, 0)
      ClickSinglePipeTool(PipeElevationType.Manual, Nothing)
      ' Starts a single pipe at the manifold's first free supply point, runs it through the first
      ' circuit's free point and both hot inlets, and ends at the manifold's first free return
      ' point.
      ArchitecturalAbbreviations.Click(mainManifold.GetFirstUnconnectedSecondaryPortsSupplyPoint, Keys.None)
      Dim circuit1 As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().First
      ArchitecturalAbbreviations.Click(circuit1.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single, Keys.None)
      Dim circuit2 As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().Last
      ArchitecturalAbbreviations.Click(circuit1.GetHotInletPoint, Keys.None)
      ArchitecturalAbbreviations.Click(circuit2.GetHotInletPoint, Keys.None)
      ArchitecturalAbbreviations.Click(mainManifold.GetFirstUnconnectedSecondaryPortsReturnPoint, Keys.None)
   End Sub

   ''' <summary>
   ''' The expected snapshot for the pipe-route test: the elements in creation order, one route UF1
   ''' from MNF1 back to MNF1 made of FP1 and FP2, and each pipe's points as (x, y, z) to three
   ''' decimals.
   ''' </summary>
   Private ReadOnly Property ExpectedSnapShot As String
      Get
         Return "--------------------------------------------------" + vbCrLf +
            "Element names" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "UFH1, MNF1, FP1, FP2" + vbCrLf +
            vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "Pipe routes" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "UF1 | HeatingWaterMix | from MNF1 to MNF1 | pipes: FP1, FP2 | twin:  | G = 142.65 l/h" + vbCrLf +
            vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "Connection pipes" + vbCrLf +
            "--------------------------------------------------" + vbCrLf +
            "FP1: HeatingWaterMix from MNF1 to UFH1 (0.149, 0.025, 0.650), (0.149, 0.025, -0.050), (0.149, 0.025, -0.050), (1.000, 1.050, -0.050)" + vbCrLf +
            "FP2: HeatingWaterMix from UFH1 to MNF1 (1.000, 1.149, -0.050), (0.149, -0.025, -0.050), (0.149, -0.025, -0.050), (0.149, -0.025, 0.437)" + vbCrLf
      End Get
   End Property


   <TestMethod>
   Public Sub UnderfloorToManifold_ReconstructHydronicTree_AfterRemovingManifold()
      Reset()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      ' Builds the hydronic tree while only the circuit exists, before any manifold or pipe is
      ' added.
      prjh.HydronicTree.Construct(False)
      Dim floorCircuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      Dim circuitSupplyPoint As ConnectionPoint = floorCircuit.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single

      Dim mainManifold = HeatingAbbreviations.AddManifold(0, 0)
      ClickDoublePipeTool()
      Dim supplyPoint As ConnectionPoint = (From p In mainManifold.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single) Where p.ElementType = ConnectionPort.ConnectionTypes.SecondaryPortsSupply).First
      ArchitecturalAbbreviations.Click(supplyPoint, Keys.None)
      ArchitecturalAbbreviations.Click(circuitSupplyPoint, Keys.None)

      Assert.AreEqual("UFH1, MNF1, FP1, FP2", bld.TakeSnapshot.ElementNames)
      prjh.ConstructHydronicTree()
      Dim textualRepresentation As String = prjh.HydronicTree.GetTextualRepresentation
      Dim expected As String = "MNF1" + vbCrLf + "└─UFH1" + vbCrLf
      ' With the double pipe in place, the circuit hangs under the manifold in the tree as one
      ' child row.
      Assert.AreEqual(expected, textualRepresentation)

      ZoomCloser()
      ClickArrowTool()

      pnl.SetSelected(mainManifold)
      Assert.AreEqual(mainManifold, SelectedElement)
      PressDeleteKey()
      ' Deleting the manifold leaves both pipes in place, and the rebuilt tree then holds only the
      ' circuit.
      Assert.AreEqual("UFH1, FP1, FP2", bld.TakeSnapshot.ElementNames)
      prjh.ConstructHydronicTree()
      textualRepresentation = prjh.HydronicTree.GetTextualRepresentation
      expected = "UFH1" + vbCrLf
      Assert.AreEqual(expected, textualRepresentation)

   End Sub

   <TestMethod>
   Public Sub UnderfloorToManifold_ReconstructHydronicTree_AfterRemovingPipes()
      Reset()
      ClickTool("FloorHeating")
      ArchitecturalAbbreviations.Click({1, 1}, {1, 4}, {4, 4}, {4, 1}, {1, 1}, {1, 1.1})
      ' As in the previous test, the tree is built once before the manifold exists.
      prjh.HydronicTree.Construct(False)
      Dim floorCircuit As UnderfloorCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      Dim circuitSupplyPoint As ConnectionPoint = floorCircuit.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single).Single

      Dim mainManifold = HeatingAbbreviations.AddManifold(0, 0)
      ClickDoublePipeTool()
      Dim supplyPoint As ConnectionPoint = (From p In mainManifold.GetConnectionPoints(ConnectionPoint.Status.Free, ConnectionPoint.Pairing.Single) Where p.ElementType = ConnectionPort.ConnectionTypes.SecondaryPortsSupply).First
      ArchitecturalAbbreviations.Click(supplyPoint, Keys.None)
      ArchitecturalAbbreviations.Click(circuitSupplyPoint, Keys.None)

      Assert.AreEqual("UFH1, MNF1, FP1, FP2", bld.TakeSnapshot.ElementNames)
      prjh.ConstructHydronicTree()
      Dim textualRepresentation As String = prjh.HydronicTree.GetTextualRepresentation
      Dim expected As String = "MNF1" + vbCrLf + "└─UFH1" + vbCrLf
      Assert.AreEqual(expected, textualRepresentation)
      ZoomCloser()
      ClickArrowTool()
      Dim firstPipe = bld.GetElement(Of Heating.Elements.ConnectionPipe)("FP1")
      pnl.SetSelected(firstPipe)
      Assert.AreEqual(firstPipe, SelectedElement)
      PressDeleteKey()
      ' Deleting FP1 also removes FP2, leaving only the circuit and the manifold.
      Assert.AreEqual("UFH1, MNF1", bld.TakeSnapshot.ElementNames)
      prjh.ConstructHydronicTree()
      textualRepresentation = prjh.HydronicTree.GetTextualRepresentation
      ' Without pipes, the manifold and the circuit appear as two separate root rows, with no └─
      ' link between them.
      expected = "MNF1" + vbCrLf + "UFH1" + vbCrLf
      Assert.AreEqual(expected, textualRepresentation)
   End Sub

   <TestMethod()>
   Public Sub ChangeTemperatureDrop()
      ClickTool("FloorHeating")
      ' The single click after the box steps off the outline, as the sixth click does in the
      ' polygon tests.
      ClickBoxPoints(New Point(1, 1, 0, -1, -1), 2, 2, True, True)
      Click({1.1, 1.1})
      ClickArrowTool()
      Dim ufhCircuit As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().Single
      Click(ufhCircuit.BoundingBox.Center, Keys.None)
      Assert.AreEqual(ufhCircuit, SelectedElement)
      ' Sets the value through the property grid path PipeRoute.Sigma, so it reaches the circuit's
      ' route the same way a user edit would.
      SetPropertyGridValue("PipeRoute.Sigma", 7)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ufhCircuit.D_THITA_H, 21.3087, 0.001)
      SetPropertyGridValue("PipeRoute.Sigma", 10)
      ' D_THITA_H falls as Sigma rises: 21.3087 at 7, 19.5762 at 10 and 16.3704 at 15.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ufhCircuit.D_THITA_H, 19.5762, 0.001)
      SetPropertyGridValue("PipeRoute.Sigma", 15)
      VelmeMex.Tests.Util.AssertDoublesAreEqual(ufhCircuit.D_THITA_H, 16.3704, 0.001)
   End Sub

   <TestMethod()>
   Public Sub AddUnderfloorCircuitWithRectangle()
      ClickTool("FloorHeating")
      ClickRibbonButton("FHeatRectangle")
      ' In rectangle mode two opposite corners, (0, 10) and (10, 0), define a 10 by 10 rectangle;
      ' the third click, at (10, 1), sets where the pipe starts.
      Click(0, 10)
      Click(10, 0)
      Click(10, 1)
      Assert.AreEqual(1, (From e As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select e).Count)
   End Sub

   <TestMethod()>
   Public Sub CutCircuit1()
      ClickTool("FloorHeating")
      ClickBoxPoints(0, 0, 3, 3, True, True)
      Click({1.1, 1.1})
      ClickRibbonButton("FHeatCut")
      ' The cut runs along y = 1 from x = -3 to x = 3, so the cut line reaches across the
      ' circuit's edge at x = 0 and the circuit splits in two.
      Click(1, 1)
      Click(-3, 1)
      Click(3, 1)
      Assert.AreEqual(2, (From e As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select e).Count)
   End Sub

   <TestMethod()>
   Public Sub CutCircuit3()
      ClickTool("FloorHeating")
      ClickRibbonButton("FHeatRectangle")
      Click(0, 10)
      Click(10, 0)
      Click(10, 1)
      ClickRibbonButton("FHeatCut")
      ' The click at (5, 5) lies inside the 10 by 10 rectangle; the cut then runs along x = 5 from
      ' y = 11 to y = -1, past both edges, so exactly two circuits result.
      Click(5, 5)
      Click(5, 11)
      Click(5, -1)
      Assert.AreEqual(2, (From e As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select e).Count)
   End Sub

   <TestMethod()>
   Public Sub MoveEntryPointGrip()
      ClickTool("FloorHeating")
      ClickRibbonButton("FHeatRectangle")
      Click(0, 10)
      Click(10, 0)
      Click(10, 1)
      ClickArrowTool()
      Click(5, 5)
      Dim ufhCircuit = CType(SelectedElement, UnderfloorCircuit)
      ' A rectangular circuit shows four corner grips, one pipe entry grip and one legend grip.
      Assert.AreEqual(4, (From g As aPoint In ufhCircuit.Grips Where g.Type = aPoint.PointType.PolylinePoint).Count)
      Assert.AreEqual(1, (From g As aPoint In ufhCircuit.Grips Where g.Type = aPoint.PointType.UnderfloorCircuitPipeEntryPoint).Count)
      Assert.AreEqual(1, (From g As aPoint In ufhCircuit.Grips Where g.Type = aPoint.PointType.Legend).Count)
      ' Single is safe here because the assert just above has already shown that there is exactly
      ' one legend grip.
      Dim grip = ufhCircuit.Grips.Single(Function(g) g.Type = aPoint.PointType.Legend)
      ClickAndDrag(grip, grip.PolarUp(10), Keys.None)
   End Sub

   <TestMethod()>
   Public Sub UFHNames()
      Dim tf, tg As UnderfloorCircuit
      ClickTool("FloorHeating")
      Dim points As Point() = {New Point(1, 1, 0, -1, -1), New Point(1, 4, 0, -1, -1), New Point(4, 4, 0, -1, -1), New Point(4, 1, 0, -1, -1), New Point(1, 1, 0, -1, -1), New Point(1, 1.1, 0, -1, -1)}
      Click(points)
      tf = bld.Elements.OfType(Of UnderfloorCircuit)().Single

      ' The same outline moved 4 and then 8 units to the right gives three separate circuits; each
      ' new one is found as the only circuit not already seen.
      Click(points.Select(Function(o) o.PolarRight(4)).ToArray())
      tg = bld.Elements.OfType(Of UnderfloorCircuit)().Where(Function(u) u IsNot tf).Single

      Click(points.Select(Function(o) o.PolarRight(8)).ToArray())
      Dim ti As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().Where(Function(u) u IsNot tf AndAlso u IsNot tg).Single

      ' Intersect only checks that the three names together are UFH1, UFH2 and UFH3, and the route
      ' names UF1, UF2 and UF3, in any order.
      Assert.IsTrue({"UFH1", "UFH2", "UFH3"}.Intersect({tf.Name, tg.Name, ti.Name}).Count = 3)
      Assert.IsTrue({"UF1", "UF2", "UF3"}.Intersect({tf.PipeRoute.Name, tg.PipeRoute.Name, ti.PipeRoute.Name}).Count = 3)

      ClickArrowTool()
      ' (6, 2) lies inside the circuit moved 4 units right, whose outline spans x from 5 to 8.
      Click(6, 2)
      Assert.AreEqual(tg, SelectedElement)
      PressDeleteKey()
      Assert.IsTrue((From u As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select u).Count = 2)
      Assert.IsFalse((From u As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select u.Name).Contains("UFH2"))

      ' Add a new circuit
      ClickTool("FloorHeating")
      ' Redrawing at the freed place must reuse the deleted circuit's names, UFH2 and UF2, instead
      ' of giving it the next unused number.
      Click(points.Select(Function(o) o.PolarRight(4)).ToArray())
      Assert.IsTrue((From u As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select u.Name).Contains("UFH2"))
      Assert.IsTrue((From u As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select u.PipeRoute.Name).Contains("UF2"))
   End Sub

   <TestMethod>
   Public Sub CircuitOverSlab()
      ' Adds a floor so the slab and the circuit sit on a floor of their own.
      AddFloor(ArchitecturalAbbreviations.SetActiveFloorOptions.None, "", Nothing)
      ClickSlabTool(Nothing)
      ClickBoxPoints(0, 0, 3, 3, True, True)
      Dim floorSlab As Slab = CType(LastElement, Slab)
      ClickFloorHeatingTool()
      ClickBoxPoints(0, 0, 3, 3, True, True)
      Click(0, 1)
      Dim ufhCircuit = CType(bld.Elements.Last, UnderfloorCircuit)
      ' The circuit must sit 0.05 below the top of the slab it lies on; for example, a slab 0.30
      ' thick gives an elevation of 0.25.
      Dim expectedElevation = floorSlab.ConstructionType.Thickness - 0.05
      VelmeMex.Tests.Util.AssertDoublesAreEqual(expectedElevation, ufhCircuit.Elevation, 0.001)
   End Sub

   <TestMethod>
   Public Sub HeatoutputDownwards()
      ClickRoomTool()
      ' The room is drawn at x = 8 before the new floor is added, so it lies under the third
      ' circuit; the slab at x = 4 lies under the second circuit, and nothing lies under the first
      ' at x = 0.
      ClickBoxPoints(8, 0, 3, 3, True, True)
      AddFloor(ArchitecturalAbbreviations.SetActiveFloorOptions.None, "", Nothing)
      ClickSlabTool_Ground30cm()
      ClickBoxPoints(4, 0, 3, 3, True, True)
      ClickFloorHeatingTool()
      ClickBoxPoints(0, 0, 3, 3, True, True)
      Click(0, 1)
      Dim underfloorTopFloor = CType(bld.Elements.Last, UnderfloorCircuit)
      ' Each circuit reports what lies beneath it: nothing, a slab, or a room.
      Assert.IsNull(underfloorTopFloor.SlabUnderneath)
      Assert.IsNull(underfloorTopFloor.RoomUnderneath)

      ClickFloorHeatingTool()
      ClickBoxPoints(4, 0, 3, 3, True, True)
      Click(4, 1)
      Dim underfloorMiddleFloor = CType(bld.Elements.Last, UnderfloorCircuit)
      Assert.IsNotNull(underfloorMiddleFloor.SlabUnderneath)
      Assert.IsNull(underfloorMiddleFloor.RoomUnderneath)

      ClickFloorHeatingTool()
      ClickBoxPoints(8, 0, 3, 3, True, True)
      Click(8, 1)
      Dim underfloorGroundFloor = CType(bld.Elements.Last, UnderfloorCircuit)
      Assert.IsNull(underfloorGroundFloor.SlabUnderneath)
      Assert.IsNotNull(underfloorGroundFloor.RoomUnderneath)

      ' Q_U must fall in this order: highest with nothing beneath, lower over the slab, and lowest
      ' over the room.
      Assert.IsTrue(underfloorTopFloor.Q_U > underfloorMiddleFloor.Q_U)
      Assert.IsTrue(underfloorMiddleFloor.Q_U > underfloorGroundFloor.Q_U)
   End Sub

   <TestMethod>
   Public Sub HeatoutputDownwardsToHeatingRoom()
      ClickRoomTool()
      ClickBoxPoints(1, 1, 4, 4, True, True)
      Dim heatingRoom As Room = prjh.Rooms(Nothing, Nothing).Single
      ' The two rooms below are set to different temperatures so that only what lies underneath
      ' differs between the two circuits.
      heatingRoom.Thita_I = 20
      ClickBoxPoints(6, 1, 4, 4, True, True)
      Dim otherRoom As Room = (From r As Room In prjh.Rooms(Nothing, Nothing) Where r IsNot heatingRoom).Single
      otherRoom.Thita_I = 10
      AddFloor(ArchitecturalAbbreviations.SetActiveFloorOptions.None, "", Nothing)
      ClickSlabTool(Nothing)
      ClickBoxPoints(0, 0, 20, 20, True, True)
      Dim floorSlab As Slab = bld.Elements.OfType(Of Slab)().Single
      ' The slab's construction type must be the single entry with code R4; Single throws if there
      ' is none or more than one.
      floorSlab.ConstructionType = (From c As ConstructionType In bld.ConstructionTypes Where c.Code = "R4").Single()
      ClickRoomTool()
      ' The same two room outlines are drawn again on the new floor, directly above the rooms
      ' below.
      ClickBoxPoints(1, 1, 4, 4, True, True)
      ClickBoxPoints(6, 1, 4, 4, True, True)
      ClickFloorHeatingTool()
      ClickBoxPoints(2, 2, 2, 2, True, True)
      Click(0, 1)
      ClickBoxPoints(7, 2, 2, 2, True, True)
      Click(0, 1)
      Dim ufhCircuit As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().First
      Dim underfloorWithRoom As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().Last
      Assert.AreEqual(heatingRoom, ufhCircuit.RoomUnderneath)
      Assert.AreEqual(otherRoom, underfloorWithRoom.RoomUnderneath)
      Dim q_u_WithoutRoom As Double = ufhCircuit.Q_U
      ' Over the room at 20 Q_U is about 110, and over the room at 10 it is about 159, so the
      ' cooler room below draws more heat downwards.
      VelmeMex.Tests.Util.AssertDoublesAreEqual(110, q_u_WithoutRoom, 1)
      Dim q_u_WithRoom As Double = underfloorWithRoom.Q_U
      VelmeMex.Tests.Util.AssertDoublesAreEqual(159, q_u_WithRoom, 1)
      Assert.IsTrue(q_u_WithRoom > q_u_WithoutRoom)
   End Sub

   <TestMethod>
   Public Sub CircuitWithoutIdNumThenAddNewCircuit()
      ClickTool("FloorHeating")
      ClickRibbonButton("FHeatRectangle")
      Click(0, 0)
      Click(3, 3)
      ' The third click, at (0.3, -1), falls outside the 3 by 3 rectangle.
      Click(0.3, -1) ' determine location of first point
      Dim circuit As UnderfloorCircuit = bld.Elements.OfType(Of UnderfloorCircuit)().Single
      circuit.Name = "UFHnoId" ' so that UFH1 will be removed, simulating legacy case

      ' The second rectangle starts at x = 4, clear of the first one, and both circuits must exist
      ' after it is drawn.
      Click(4, 0)
      Click(7, 3)
      Click(4.3, -1) ' determine location of first point
      Assert.AreEqual(2, (From u As UnderfloorCircuit In bld.Elements.OfType(Of UnderfloorCircuit)() Select u).Count)
   End Sub

   <TestMethod>
   Public Sub FloorCoverNamedInBulgarian_KeepsItsName()
      ' Under a language the cover lists no name for, the name given is kept as its English one.
      Dim language = VelmeMex.Applications.Application.Current.Language
      ' The language is set for the whole application, so it is restored in Finally even if the
      ' assert fails; otherwise later tests would run in Bulgarian.
      VelmeMex.Applications.Application.Current.Language = "Bulgarian"
      Try
         Dim cover As New VelmeMex.Heating.Libraries.FloorHeatingCover("Parquet 15 mm", 0.1)
         Assert.AreEqual("Parquet 15 mm", cover.NameEnglish)
      Finally
         VelmeMex.Applications.Application.Current.Language = language
      End Try
   End Sub

   <TestMethod>
   Public Sub FloorSystemNamedInBulgarian_KeepsItsName()
      ' As the cover: a system named under a language it lists no name for keeps the name.
      Dim language = VelmeMex.Applications.Application.Current.Language
      ' The same save, set and restore of the application language as in the cover test above.
      VelmeMex.Applications.Application.Current.Language = "Bulgarian"
      Try
         Dim system As New VelmeMex.Heating.Libraries.FloorHeatingSystem With {.Name = "Wet screed, tiles"}
         Assert.AreEqual("Wet screed, tiles", system.NameEnglish)
      Finally
         VelmeMex.Applications.Application.Current.Language = language
      End Try
   End Sub

End Class
