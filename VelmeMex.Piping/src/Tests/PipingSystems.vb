' Unit tests for piping systems, pipe accessories, pumps and heating pipes. They run under MSTest:
' the class setup prepares the shared test bed once, and a per-test reset clears building state
' before each method. Most tests build small objects directly and check one result: a fitting
' list, a port, a text, or geometry measured through VectorDraw bounding boxes and vertices. The
' remaining tests go through shared services: the project panel, the cached product library, and a
' non-public PipeTool method reached by reflection.
Imports VelmeMex.Tests
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Tests
Imports System.IO
Imports VelmeMex.Projects
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()>
Public Class PipingSystems
    ''' <summary>
    ''' Runs once before any test in the class, so the test bed it sets up is shared by every method
    ''' below.
    ''' </summary>
    <ClassInitializeAttribute()>
    Public Shared Sub Initialize(ByVal tc As TestContext)
        VelmeMex.Tests.TestBed.Initialize(tc, True)
    End Sub

    ''' <summary>
    ''' Runs before each test method, so a test sees the state ClearBuilding leaves rather than
    ''' whatever an earlier test added.
    ''' </summary>
    <TestInitialize()>
    Public Sub Init()
        VelmeMex.Architectural.Tests.Abbreviations.ClearBuilding()
    End Sub

    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub AddAllPossiblePipingSystemTypes()
        Dim errors As New List(Of String)
        ' Every system type the project offers except PVC glued plumbing; each one is added
        ' through the panel and then inspected.
        Dim types = Abbreviations.prji.GetPipingSystemTypes.Except({PipingSystem.Types.PVCPipe_Glue_Plumbing}).ToList
        types.ForEach(Sub(pst)
                          Dim pipingSystem = Tests.Abbreviations.PipingSystemsPanel.AddPipingSystem(pst, False)

                          Dim compatiblefittingTypesAccessories = (From ft In pipingSystem.CompatibleFittingTypes Select pipingSystem.FittingFamily(ft)).ToList
                          ' Pairs each compatible fitting type with its family so that the
                          ' messages below can name the type whose lookup failed or was shared.
                          Dim compatiblefittingTypesAccessoriesNotNull = (From ft In pipingSystem.CompatibleFittingTypes Select Tuple.Create(ft, pipingSystem.FittingFamily(ft))).ToList

                          errors.AddRange((From t In compatiblefittingTypesAccessoriesNotNull Where t.Item2 Is Nothing Select $"For SystemType = {pst.ToString} {t.Item1.ToString} = null").ToList)
                          ' Groups the found families by guid and reports groups larger than two.
                          ' Two types sharing one table pass. If Coupling, Reducer and StopEnd all
                          ' return the same guid, the count is 3 and one message names all three.
                          errors.AddRange((From g In (From t In compatiblefittingTypesAccessoriesNotNull Where t.Item2 IsNot Nothing).GroupBy(Function(t) t.Item2.guid) Where g.Count > 2 Select $"For SystemType = {pst.ToString} {String.Join(", ", g.Select(Function(i) i.Item1.ToString).ToList)} got the same fitting table").ToList)

                      End Sub)

        ' Errors from all system types are gathered first and asserted once, so a failure covers
        ' every type rather than stopping at the first.
        Assert.AreEqual(0, errors.Count)

        Dim fullpathTemp = Path.GetTempFileName
        VelmeMex.Tests.Abbreviations.project.Save(fullpathTemp)
        ' Releases the current project's lock before the same test bed opens the saved copy.
        VelmeMex.Tests.TestBed.Current.project.Unlock()
        ' Starts at a non-Ok value, so Ok at the assertion can only come from OpenProject writing
        ' its result back.
        Dim opResult = Project.OpenProjectResult.OtherInstanceLocked
        VelmeMex.Tests.TestBed.Current.OpenProject(fullpathTemp, opResult)
        Assert.AreEqual(Project.OpenProjectResult.Ok, opResult)

    End Sub

    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub DrainagePipingSystemHasTheCorrectFittingTypes()
        ' Two different drainage systems, PVC glued and polypropylene push-fit, must both offer
        ' the same thirteen fitting types listed below.
        Dim ps1 = New PipingSystem(PipingSystem.Types.PVCPipe_Glue_Plumbing)
        Dim ps2 = New PipingSystem(PipingSystem.Types.PolypropylenePipe_Push_Fit_Plumbing)
        Dim required = New List(Of PipingSystem.FittingTypes) From {PipingSystem.FittingTypes.Coupling,
PipingSystem.FittingTypes.StopEnd,
PipingSystem.FittingTypes.Reducer,
PipingSystem.FittingTypes.Elbow105ForDrainage,
PipingSystem.FittingTypes.Elbow120ForDrainage,
PipingSystem.FittingTypes.Elbow135,
PipingSystem.FittingTypes.Elbow157ForDrainage,
PipingSystem.FittingTypes.Elbow87ForDrainage,
PipingSystem.FittingTypes.Taf135ForDrainage,
PipingSystem.FittingTypes.Taf157ForDrainage,
PipingSystem.FittingTypes.Taf87ForDrainage,
PipingSystem.FittingTypes.Cross67ForDrainage,
 PipingSystem.FittingTypes.Cross67CornerForDrainage}

        ' Equal counts, together with each compatible type appearing in the required list, pin
        ' both systems to this list.
        Assert.AreEqual(required.Count, ps1.CompatibleFittingTypes.Count)
        Assert.AreEqual(required.Count, ps2.CompatibleFittingTypes.Count)
        ps1.CompatibleFittingTypes.ToList.ForEach(Sub(f) Assert.IsTrue(required.Contains(f)))
        ps2.CompatibleFittingTypes.ToList.ForEach(Sub(f) Assert.IsTrue(required.Contains(f)))
    End Sub

    ''' <summary>
    ''' A copper tee whose first connection is threaded is drawn, rather than leaving its fitting
    ''' without figures.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub CopperTeeWithThreadedConnectionIsDrawn()
        ' A coupling tee modeler with a threaded first connection and L1 = 50, on a port shown in
        ' copper/steel outside diameters.
        Dim table As New PipeAccessoryTable() With {.Modeler = PipeAccessoryTable.Modeler3D.CouplingTeePiece, .Connection1 = ModelConnection.Connections.Thread_Connection}
        Dim tee As New PipeAccessoryModel() With {.PipeAccessoryTable = table, .DIM_L1 = 50}
        tee.Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.Cu_Steel_OD
        ' Must run after the table, dimensions and port units are set, so the modeler is built
        ' from them.
        tee.UpdateInformationModeler()
        ' The False flag here is the one passed as True in the assembly-view adapter test below;
        ' passing means figures are returned rather than Nothing.
        Assert.IsNotNull(tee.Modeler.GetAccessoryModel3DFigures(New VectorDraw.Professional.vdObjects.vdDocument(), VelmeMex.Drawings.ViewTypes3D.Render, System.Drawing.Color.Gray, False, 8))
    End Sub

    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub DrainageCrossOutletIsItsOutletPort()
        Dim table As New PipeAccessoryTable() With {.Modeler = PipeAccessoryTable.Modeler3D.CrossDrainagePolypropylene}
        Dim cross As New PipeAccessoryModel() With {.PipeAccessoryTable = table}
        cross.UpdateInformationModeler()
        ' Asking the drainage cross for its outlet port must return a port whose own flow
        ' direction is Outlet.
        Assert.AreEqual(ModelConnection.Directions.Outlet, cross.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet).FlowDirection)
    End Sub

    ''' <summary>
    ''' For a fitting type with no family of its own, the library's families are searched with the
    ''' system's filter for that type.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub CompatibleFamiliesOfAnUnassignedTypeAreTheFittingsOfItsFilter()
        Dim ps = New PipingSystem(PipingSystem.Types.CopperPipe_Soldered)
        ' Builds a coupling table from the filter's own fields, so it matches the filter by
        ' construction; the ball valve table acts as the non-matching control.
        Dim f = ps.GetPipeFittingsFilter(PipingSystem.FittingTypes.Coupling)
        Dim couplings As New PipeAccessoryTable("Couplings", f.FitFunction, f.NoOfWays) With {.Connection1 = f.ConnectionType1, .Connection2 = f.ConnectionType2, .ThreadType1 = f.ThreadType1, .ThreadType2 = f.ThreadType2}
        ' Only the filter's first material is copied, and only when the filter lists any.
        If f.Materials IsNot Nothing AndAlso f.Materials.Length > 0 Then couplings.Material = f.Materials(0)
        Dim valves As New PipeAccessoryTable("Ball valves", PipeAccessoryTable.PrimaryFunction.BallValve)
        ' The cached library is shared, so the two tables added here stay visible to later code
        ' until the Finally block removes them.
        Dim [lib] = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.StandardComponent, New VelmeMex.Units), PipeAccessoriesLibrary)
        [lib].Tables.Add(couplings)
        [lib].Tables.Add(valves)
        Try
            ' The system has no coupling family assigned, so any coupling found must come from
            ' searching the library with the filter.
            Dim found = ps.GetCombatibleFamilies({PipingSystem.FittingTypes.Coupling}, New VelmeMex.Units)
            Assert.IsTrue(found.Contains(couplings))
            Assert.IsFalse(found.Contains(valves))
        Finally
            [lib].Tables.Remove(couplings)
            [lib].Tables.Remove(valves)
        End Try
    End Sub

    ''' <summary>
    ''' A fire pump's inlet is its suction port (Port1) and its outlet its discharge port (Port2).
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub FirePumpOutletCarriesTheDischargePort()
        Dim pump As New PumpModel(1, "Fire pump", New PumpTable("Fire pumps", PumpTable.Types.FirePump))
        ' AreSame checks reference identity: each connection port must wrap the pump's own port
        ' object, not an equal copy.
        Assert.AreSame(pump.Port1, pump.ConnectionPortInlet.ModelConnection)
        Assert.AreSame(pump.Port2, pump.ConnectionPortOutlet.ModelConnection)
    End Sub

    ''' <summary>
    ''' A pipe that has no pipe route yet has an empty tag.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub PipeWithoutRouteHasAnEmptyTag()
        ' A freshly constructed pipe has no route, and its tag must be the empty string rather
        ' than Nothing.
        Assert.AreEqual("", New VelmeMex.Heating.Elements.ConnectionPipe().TagText)
    End Sub

    ''' <summary>
    ''' In ISO 7 and in ISO 228 the pump's 1" ports have the same thread sizes, so both pumps are
    ''' drawn alike.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub PumpWithIso7PortsIsDrawnLikeIso228()
        ' Builds a fresh circulator per call (L0 = 180, L1 = 250) with a 1" port in the given view
        ' units and returns one bounding box per figure. Fresh objects per call keep the two runs
        ' from sharing state.
        Dim bounds = Function(viewUnits As ModelConnection.PipeDNViewUnits)
                         Dim pump As New PumpModel(1, "Circulator", New PumpTable("Circulators", PumpTable.Types.Circulator)) With {.DIM_L0 = 180, .DIM_L1 = 250}
                         pump.Port1.DNViewUnits = viewUnits
                         ' The same 1" size value is used for both runs; only the view units
                         ' differ.
                         pump.Port1.DN_Enum = ModelConnection.ISO_228.OneInches
                         Return pump.GetModel3DFigures(New VectorDraw.Professional.vdObjects.vdDocument(), Units.Length.meter, VelmeMex.Drawings.ViewTypes3D.Render).Select(Function(f) f.BoundingBox).ToList
                     End Function
        Dim iso228 = bounds(ModelConnection.PipeDNViewUnits.ISO_228)
        Dim iso7 = bounds(ModelConnection.PipeDNViewUnits.ISO_7)
        Assert.AreEqual(iso228.Count, iso7.Count)
        ' Figures are compared pairwise by index, on min x, max x and max y only, within 1e-6.
        For i = 0 To iso228.Count - 1
            Assert.AreEqual(iso228(i).Min.x, iso7(i).Min.x, 0.000001)
            Assert.AreEqual(iso228(i).Max.x, iso7(i).Max.x, 0.000001)
            Assert.AreEqual(iso228(i).Max.y, iso7(i).Max.y, 0.000001)
        Next
    End Sub

    ''' <summary>
    ''' In assembly view every part is lowered by L8; the upper nut of a ball valve without a third
    ''' nut (L12 = 0) keeps its shape and turn.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub BallValveUpperNutInAssemblyViewIsOnlyLowered()
        Dim doc As New VectorDraw.Professional.vdObjects.vdDocument()
        ' Assembly is the last argument; every other value is identical between the two calls, so
        ' any difference comes from that flag alone.
        Dim sketch = Function(assembly As Boolean) Products.Sketches.PipeAccessorySketches.SpareParts_BallValve_MaleFemale_NonSymetricalBody(doc, New ModelConnection, New ModelConnection,
            PipeAccessoryTable.ColorOfHandle.None, PipeAccessoryTable.OperationHandleShape.None, 60, 50, 20, 30, 8, 30, 10, 8, 12, 28, 40, 60, 0, 0, 34, 8, System.Drawing.Color.Gray, assembly)
        ' Figure 1 is the upper nut that the assertions measure.
        Dim plain = sketch(False)(1).BoundingBox
        Dim assembled = sketch(True)(1).BoundingBox
        ' Assembly view must shift the nut down by exactly 12 in y while leaving z unchanged. For
        ' example, a plain Min.y of 5 must become -7.
        Assert.AreEqual(plain.Min.y - 12, assembled.Min.y, 0.000001)
        Assert.AreEqual(plain.Max.y - 12, assembled.Max.y, 0.000001)
        Assert.AreEqual(plain.Min.z, assembled.Min.z, 0.000001)
        Assert.AreEqual(plain.Max.z, assembled.Max.z, 0.000001)
    End Sub

    ''' <summary>
    ''' A pipe that has no pipe route yet shows its name and no model in its text info.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub PipeWithoutRouteHasItsTextInfo()
        Dim pipe As New VelmeMex.Heating.Elements.ConnectionPipe() With {.Name = "P1"}
        Assert.AreEqual("P1" & vbNewLine & "-", pipe.TextInfo)
    End Sub

    ''' <summary>
    ''' Dragging a segment of a mixed heating water pipe whose start is connected to nothing moves
    ''' the segment.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub MixedWaterPipeWithFreeStartMovesItsSegment()
        ' A 2-unit straight mixed-water pipe whose end connections are all Nothing, so its start
        ' is free.
        Dim pipe As New VelmeMex.Heating.Elements.ConnectionPipe("P1", New Geometry.Point(0, 0, 0), New Geometry.Point(2, 0, 0), Nothing, Nothing, Nothing) With {.PipeFluid = Elements.PipeRunningFluid.HeatingWaterMix}
        Dim editor As New Tools.ConnectionPipeEditor(New VelmeMex.Heating.Tools.PipeTool())
        ' Drags from the pipe's midpoint (1,0,0) to (1,1,0), across the single segment from
        ' (0,0,0) to (2,0,0).
        Dim changes = editor.GetLineSegmentMoveChanges(New Architectural.Elements.aPoint(1, 0, 0), New Architectural.Elements.aPoint(1, 1, 0), New Geometry.Line(New Geometry.Point(0, 0, 0), New Geometry.Point(2, 0, 0), ""), pipe, True, 0.1)
        ' Moving the segment must yield exactly two undoable changes; any other count means the
        ' drag produced a different edit.
        Assert.AreEqual(2, changes.Count)
    End Sub

    ''' <summary>
    ''' In assembly view the copper female adapter steps out to its thread at L0 - L1, as in its
    ''' detailed view.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub CopperFemaleAdapterInAssemblyViewStepsToItsThread()
        Dim table As New PipeAccessoryTable() With {.Modeler = PipeAccessoryTable.Modeler3D.AdapterStraightScrewFemale}
        ' With L0 = 40 and L1 = 15, the step to the thread should sit at L0 - L1 = 25.
        Dim adapter As New PipeAccessoryModel() With {.PipeAccessoryTable = table, .DIM_L0 = 40, .DIM_L1 = 15, .DIM_L2 = 10, .DIM_L5 = 30, .DIM_L6 = 8}
        adapter.Port1.DNViewUnits = ModelConnection.PipeDNViewUnits.Cu_Steel_OD
        adapter.Port1.DN_Enum = ModelConnection.Cu_OD.Diam15
        adapter.Port2.DNViewUnits = ModelConnection.PipeDNViewUnits.ISO_228
        adapter.Port2.DN_Enum = ModelConnection.ISO_228.one_to_2
        adapter.UpdateInformationModeler()
        ' The first figure is taken as the body polyface, drawn with the assembly flag set to
        ' True.
        Dim body = CType(adapter.Modeler.GetAccessoryModel3DFigures(New VectorDraw.Professional.vdObjects.vdDocument(), VelmeMex.Drawings.ViewTypes3D.Render, System.Drawing.Color.Gray, True, 8)(0), VectorDraw.Professional.vdFigures.vdPolyface)
        ' The step at 25 appears as 0.025 in vertex coordinates, so the figures are scaled by
        ' 1/1000 from the dimension values.
        Assert.IsTrue(body.VertexList.Any(Function(v) System.Math.Abs(v.y - 0.025) < 0.000001))
    End Sub

    ''' <summary>
    ''' A flexible table picked for a pipe becomes its route's table, and for a route sized by the
    ''' user the picked model becomes its model.
    ''' </summary>
    <Microsoft.VisualStudio.TestTools.UnitTesting.TestMethod()>
    Public Sub FlexibleTablePickedForAPipeBecomesItsRoutesTable()
        Dim oldTable As New PipeTable("PE-X 1", PipeTable.TubeType.Flexible)
        Dim oldModel As New PipeModel(1, "16x2", 16, 12, 0.1, oldTable)
        Dim newTable As New PipeTable("PE-X 2", PipeTable.TubeType.Flexible)
        Dim newModel As New PipeModel(1, "17x2", 17, 13, 0.1, newTable)
        ' A user-sized route is the case in which the picked model, and not only the table, is
        ' applied.
        Dim route As New VelmeMex.Heating.Elements.PipeRoute() With {.Project = Abbreviations.prji, .Model = oldModel, .ModelSizing = Elements.Sizing.ByUser}
        Dim pipe As New VelmeMex.Heating.Elements.ConnectionPipe() With {.PipeRoute = route}
        ' Reflection reaches a non-public shared method; if it is renamed or its signature
        ' changes, GetMethod returns Nothing and the Invoke below throws.
        Dim getChanges = GetType(Tools.PipeTool).GetMethod("GetFlexiblePipeModelTableChanges", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static)
        ' The returned changes are applied in order through Do_ without being pushed to an undo
        ' stack; the route is only updated once they run.
        For Each change As Undo.UndoableChange In CType(getChanges.Invoke(Nothing, {pipe, newModel}), List(Of Undo.UndoableChange))
            change.Do_()
        Next
        ' AreSame requires the route to hold the exact new table and model objects, not equal
        ' copies.
        Assert.AreSame(newTable, route.ModelTable)
        Assert.AreSame(newModel, route.Model)
    End Sub


End Class
End Namespace
