Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries

Namespace Tests

    ''' <summary>
    ''' The electrical jobs: a new project with a standard, saving and opening it back, a circuit's
    ''' cable sized with its voltage drop, a protective device's tripping time read from its curve.
    ''' </summary>
    <TestClass()> Partial Public Class ElectricalJobs

        ''' <summary>
        ''' The jobs run in ElectricalDesign itself: its test bed, beside the tests, starts the program
        ''' behind the licence check (License.InitMock) and clicks New Project.
        ''' </summary>
        <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
            VelmeMex.Tests.TestBed.Initialize(tc)
        End Sub

        <TestMethod()> Public Sub NewProjectTakesTheChosenStandard()
            ' The program asks for the standard first; under tests it takes BS 7671 without a dialog.
            Dim project = CType(VelmeMex.Applications.MainForms.FormsApplication.Current.GetNewProject(), ElectricalProject)
            Assert.AreEqual(ElectricalStandard.BS7671, project.ElectricalSettings.Standard)
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Assert.AreEqual(ElectricalStandard.BS7671, board.IncomerCircuit.Cable.Grouping.Standard)
        End Sub

        <TestMethod()> Public Sub NewProjectHasAWallTypeToDrawWith()
            ' The Building model's wall tool draws only with a wall construction type: a new project
            ' takes its types from the program's template.
            Dim project = CType(VelmeMex.Applications.MainForms.FormsApplication.Current.GetNewProject(), ElectricalProject)
            Assert.IsTrue(project.Building.ConstructionTypes.Any(Function(c) c.ElementType = Architectural.Elements.ConstructionType.ElementTypes.Walls))
        End Sub

        <TestMethod()> Public Sub SampleProjectHasTheTypesTheRoofToolDrawsWith()
            ' The roof tool's toolset offers the project's window types for skylights, and the tool
            ' draws with a roof construction type: a sample carries the template's, as a new project does.
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", "Apartment block.elecproj"), file)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Dim toolset As New Architectural.Tools.RoofToolset(opened.Building)
            Assert.IsTrue(opened.Building.ConstructionTypes.Any(Function(c) c.ElementType = Architectural.Elements.ConstructionType.ElementTypes.Roofs))
        End Sub

        <TestMethod()> Public Sub SinglelinePageStandsOnItsForm()
            ' A board's single-line diagram split in forms, as the reports and the board's PDF draw
            ' it: the page holds the A3 print form around the diagram.
            Dim project As New ElectricalProject("Job single-line", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            board.MainBusbar.BusBarElements.Add(Elements.Circuit.NewFeeder(board, project.ElectricalSettings))
            Dim doc As New VelmeMex.Drawings.Document
            Dim sl As New Sketches.Singleline(doc, project.ElectricalSettings, Sketches.Singleline.FormatModes.SplitInForms)
            sl.PreparePinakasPages(project, board, True, False)
            sl.DrawPinakas(project, 1)
            Dim form = doc.Entities.OfType(Of VectorDraw.Professional.vdFigures.vdInsert).FirstOrDefault(Function(i) i.Block.Name.StartsWith("A3_landscape", StringComparison.OrdinalIgnoreCase))
            Assert.IsNotNull(form)
            Assert.IsTrue(doc.vdDoc.Model.GetExtents().Width > 390)
        End Sub

        <TestMethod()> Public Sub SavedProjectOpensBack()
            Dim project = VelmeMex.Tests.TestBed.Current.project
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            Assert.AreEqual(VelmeMex.Projects.Project.SaveProjectResult.OK, project.Save(file))
            project.Unlock()
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Assert.AreEqual(VelmeMex.Projects.Project.OpenProjectResult.OK, result)
            Assert.AreEqual(project.Name, opened.Name)
            Dim boards = CType(project, ElectricalProject).PPCNode.GetSubPinakesRecursive()
            Assert.AreEqual(boards.Count, opened.PPCNode.GetSubPinakesRecursive().Count)
            Assert.AreEqual(boards(0).ShortName, opened.PPCNode.GetSubPinakesRecursive()(0).ShortName)
        End Sub

        <TestMethod()> Public Sub MediumVoltageBoardTakesItsIncomerSwitchgear()
            ' As the ribbon's "MV board" builds it: the incomer takes a switch-disconnector and a
            ' voltage-presence indicator from the shared switchgear library, each with a rating.
            Dim project As New ElectricalProject("Job MV", ElectricalStandard.HD384, "")
            Dim board As New Pinakas(project.ElectricalSettings, "Incomer", Nothing, "MV1", NodeTypeID.MediumVoltage)
            Dim materials = board.IncomerCircuit.Materials
            Assert.AreEqual(2, materials.Count)
            Assert.AreEqual(Material.ApplicationsField.Switching, materials(0).LibMaterial.ApplicationField)
            Assert.AreEqual(Material.ApplicationsField.VoltagePresenceIndication, materials(1).LibMaterial.ApplicationField)
            Assert.IsNotNull(materials(1).LibMaterialDetails)
        End Sub

        <TestMethod()> Public Sub InverterBoardCarriesNoMoreThanTheInvertersOutputCurrent()
            ' As the ribbon's "Inverter" adds it: the library's default inverter model gives its AC
            ' board's load, whose current stays within the model's own maximum AC output current,
            ' and the board's feeder takes a protective device from the switchgear library.
            Dim project As New ElectricalProject("Job PV", ElectricalStandard.HD384, "")
            Dim inverter As New Inverter(project.ElectricalSettings, Nothing, "INV1", "Inverter INV1")
            inverter.InternalPinakas.CalculatekWAndIncomerCable()
            inverter.InternalPinakas.CalculateCircuits(True)
            inverter.InternalPinakas.CalculateMaterials()
            Assert.IsTrue(inverter.InternalPinakas.Ib > 0 AndAlso inverter.InternalPinakas.Ib <= inverter.Model.I_AC_max, $"Ib = {inverter.InternalPinakas.Ib} A")
            Dim feeder As Circuit = inverter.InternalPinakas.MainBusbar.BusBarElements(0)
            Assert.IsNotNull(feeder.Materials(0).LibMaterialDetails)
        End Sub

        <TestMethod()> Public Sub CircuitCableSizedWithVoltageDropIEC60364()
            Dim project As New ElectricalProject("Job E25", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Load.kW = 3
            circuit.Cable.Length = 30
            circuit.Cable.CalculateCable(False)
            Dim cable = circuit.Cable
            Assert.IsNotNull(cable.libCable, "no cable found")
            Assert.AreEqual(ElectricalStandard.IEC60364, cable.Grouping.Standard)
            Assert.IsTrue(cable.Iz >= cable.Ib, $"Iz {cable.Iz} < Ib {cable.Ib}")
            Assert.IsTrue(cable.DU > 0 AndAlso cable.DU <= cable.DUmax, $"ΔU {cable.DU}")
        End Sub

        <TestMethod()> Public Sub DisconnectionTimeUnderTTz()
            ' A TTz supply takes the TT disconnection times (0.2 s final, 1 s distribution); TN-S takes 0.4 s and 5 s.
            Dim project As New ElectricalProject("Job E25 TTz", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            Dim final As Boolean = circuit.IsFinalCircuit
            project.ElectricalSettings.EarthingSystemIndex = CType(Libraries.EarthingSystem.TTz, VelmeMex.Electrical.EarthingSystem)
            Assert.AreEqual(If(final, 0.2, 1.0), circuit.Cable.tmax)
            project.ElectricalSettings.EarthingSystemIndex = VelmeMex.Electrical.EarthingSystem.TN_S
            Assert.AreEqual(If(final, 0.4, 5.0), circuit.Cable.tmax)
        End Sub

        <TestMethod()> Public Sub ListOfSwitchboardsBecomesPdf()
            Dim project As New ElectricalProject("Job E25 reports", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Load.kW = 3
            circuit.Cable.Length = 30
            board.CalculatekWAndIncomerCable(True)
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim boards As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)
            boards.Add(board)
            Dim report As New Reports.ListOfSwitchboards(doc, project, boards)
            report.FillContent()
            doc.Sections.Add(report)
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".pdf")
            Dim converter As New VelmeMex.Documents.PDFConverter("")
            Dim failure As Exception = Nothing
            AddHandler converter.ExceptionThrown, Sub(sender, ex) failure = ex
            Assert.AreEqual(file, converter.Write(doc, file), If(failure?.ToString, ""))
            Using pdf = UglyToad.PdfPig.PdfDocument.Open(file)
                ' The board's row is in the template's ExtraSmall style (7.5 pt), the heads in its bold
                ' HeaderExtraSmall.
                Dim words = pdf.GetPage(1).GetWords().ToList()
                Assert.AreEqual(7.5, words.First(Function(w) w.Text = board.ShortName).Letters(0).PointSize, 0.01)
                Dim head = words.First(Function(w) w.Text = "Nr").Letters(0)
                Assert.AreEqual(7.5, head.PointSize, 0.01)
                StringAssert.Contains(head.FontName, "Bold")
            End Using
            IO.File.Delete(file)
        End Sub

        <TestMethod()> Public Sub TrippingTimeReadFromTheCurve()
            ' A B-curve device rated 16 A: its band ends at the instantaneous trip of 5×In (80 A).
            Dim group As New CharacteristicsGroup With {.DeviceType = CharacteristicsGroup.DeviceTypes.MCB_Curve_B}
            Dim device As New CharacteristicDevice With {.In = 16}
            group.Devices.Add(device)
            device.TrippingCurve.LowerCurve.Add(New VelmeMex.Geometry.Point(16, 100))
            device.TrippingCurve.LowerCurve.Add(New VelmeMex.Geometry.Point(80, 0.01))
            device.TrippingCurve.UpperCurve.Add(New VelmeMex.Geometry.Point(16, 1000))
            device.TrippingCurve.UpperCurve.Add(New VelmeMex.Geometry.Point(80, 0.1))
            device.Settings = New ProtectiveDeviceSettings()
            Dim t = device.TrippingTime(48)
            ' Half way along the band: the lower and upper limits at 48 A.
            Assert.AreEqual((100 + 0.01) / 2, t.A, 0.001)
            Assert.AreEqual((1000 + 0.1) / 2, t.B, 0.001)
            Assert.AreEqual(-1.0, device.TrippingTime(10).A)
        End Sub

        <TestMethod()> Public Sub ShortCircuitConditionTakesTheDevicesLetThroughEnergy()
            ' Condition 3 (I²t < k²S²): a new feeder's B-curve MCB lets through the I²t of its
            ' library curve (IEC 60898-1 class 3) at the board's Ik.
            Dim project As New ElectricalProject("Job I2t", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Cable.CalculateCable(True)
            Assert.IsTrue(circuit.Cable.I2t > 0, $"I²t {circuit.Cable.I2t} at Ik {board.Ik} kA")
        End Sub

        <TestMethod()> Public Sub ShortCircuitConditionTakesTheLetThroughEnergyOfA40AMCB()
            ' Office building's Kitchen circuit on a B40 at DB1's Ik of 7.54 kA: its curve runs from
            ' 56,250 A²s at 6 kA to 112,500 A²s at 10 kA, so on the log scales it reads
            ' 56,250 × 2^(ln(7.54 / 6) / ln(10 / 6)) = 56,250 × 2^0.448 ≈ 76.7 kA²s.
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", "Office building.elecproj"), file)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Dim circuit = opened.PPCNode.GetSubPinakesRecursive()(0).AllCircuits.Single(Function(c) c.Load.Name = "Kitchen")
            circuit.Cable.CalculateCable(True)
            Assert.AreEqual(76.7, circuit.Cable.I2t, 0.1)
        End Sub

        <TestMethod()> Public Sub CableTypePickedFromTheLibraryIsARecentOne()
            ' The IEC 60364 cable dialog lists the recent cable types; its library button adds one.
            Using frm As New Libraries.UI.frmSelectCableType(NodeTypeID.LowVoltage)
                frm.Show()
                Dim picked = frm.SelectedCableType
                frm.OK_Button.PerformClick()
                Dim recent As New Libraries.Cables(VelmeMex.Libraries.LibraryType.Recent)
                recent.ResolveFavorites(Libraries.Cables.SharedLib())
                Assert.IsTrue(recent.IsCableTypeFavorite(picked), picked.Designation)
            End Using
        End Sub

        ''' <summary>
        ''' A medium-voltage board's cable dialogs list the library's medium-voltage type; the
        ''' low-voltage lists do not offer it.
        ''' </summary>
        <TestMethod()> Public Sub MediumVoltageCableTypeIsListedForMediumVoltageOnly()
            Assert.AreEqual("N2XSY 12/20 kV", String.Join(", ", Libraries.UI.frmSelectCableType.CableTypes(NodeTypeID.MediumVoltage)))
            Assert.IsFalse(Libraries.UI.frmSelectCableType.CableTypes(NodeTypeID.LowVoltage).Any(Function(c) c.Designation = "N2XSY"))
        End Sub


        ''' <summary>The distribution panel of the program's window, with the project's first board selected.</summary>
        Private Shared Function DistributionWithBoard(ByRef board As Pinakas) As UI.pnlDistribution
            Dim main = VelmeMex.Tests.TestBed.Current.mainForm
            main.SetPanel(GetType(UI.pnlDistribution).Name).Wait()
            Dim dist = main.GetPanel(Of UI.pnlDistribution)()
            board = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).PPCNode.GetSubPinakesRecursive()(0)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(board, dist.MyTree.Nodes)
            Return dist
        End Function

        ''' <summary>Chooses a view of the board as its checked ribbon option does.</summary>
        Private Shared Sub ShowView(dist As UI.pnlDistribution, key As String)
            For Each t In dist.ToolSet.Ribbon.Tabs
                For Each g In t.Groups
                    For Each o In g.Tools.OfType(Of VelmeMex.WindowsForms.Toolsets.OptionButton)().Where(Function(x) x.OptionGroup = "DistributionViewMode")
                        o.Checked = (o.Key = key)
                    Next
                Next
            Next
            dist.SetView()
        End Sub

        <TestMethod()> Public Sub CircuitsViewShowsTheBoardWithItsCircuitColumns()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The board's own busbars, not the empty group the view starts with.
            Assert.AreSame(board.MainBusbar, CType(grid.Rows(0).ListObject, UI.CircuitGroupRow).BusBar)
            ' The circuits band holds the property-path columns, laid out for a board that is not internal.
            Assert.IsFalse(grid.DisplayLayout.Bands(1).Columns("Circuit.Cable.Dumax").Hidden)
        End Sub

        <TestMethod()> Public Sub CircuitsViewUserSelectionClearsTheCircuitRowsTheCodeSelected()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim rows = grid.Rows(0).ChildBands(0).Rows
            ' The code selects the first circuit (as after an edit), then the user clicks the second.
            Dim first = CType(rows(0).ListObject, UI.CircuitRow).Circuit
            circuits.SelectBusBarElement(first, New List(Of BusbarElement) From {first})
            Dim view As DataGridView = grid
            view.ClearSelection()
            view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is rows(1)).Selected = True
            Assert.IsFalse(rows(0).Selected)
        End Sub

        ''' <summary>Up from a circuit's cell goes to its busbar's row, and Down from there back to the circuit, one row each.</summary>
        <TestMethod()> Public Sub CircuitsViewUpAndDownMoveOverTheBusbarRow()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim row = grid.Rows(0).ChildBands(0).Rows(0)
            grid.ActiveCell = row.Cells("Circuit.Load.kw")
            Dim press = Sub(k As Keys) GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(k)})
            press(Keys.Up)
            Assert.AreSame(grid.Rows(0), grid.ActiveRow)
            press(Keys.Down)
            Assert.AreSame(row, grid.ActiveRow)
        End Sub

        ''' <summary>Insert busbar and Add coupler with no row of the circuits grid active add their bar under the board's main busbar.</summary>
        <TestMethod()> Public Sub CircuitsViewAddsBusbarsWithNoActiveRow()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim bars = board.MainBusbar.GetSubBusBars.Count
            For Each name In {"insertbusbar", "addcoupler"}
                grid.ActiveRow = Nothing
                circuits.Action(name)
            Next
            Assert.AreEqual(bars + 2, board.MainBusbar.GetSubBusBars.Count)
        End Sub

        ''' <summary>Down from a click on the busbar row makes a cell of the circuit below it current, so a typed digit edits that circuit.</summary>
        <TestMethod()> Public Sub CircuitsViewDownFromTheBusbarRowActivatesACircuitCell()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            grid.ActiveCell = grid.Rows(0).Cells("BusBar.Name")
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(Keys.Down)})
            Assert.AreSame(grid.Rows(0).ChildBands(0).Rows(0), grid.ActiveCell.Row)
        End Sub

        ''' <summary>Circuit rows grouped by a column head their group with the busbar of the group's first circuit.</summary>
        <TestMethod()> Public Sub CircuitsViewGroupRowNamesTheCircuitsBusbar()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The stand-in grid makes no group-by rows: one is made over the circuit rows and its event raised as the grid does.
            Dim flags = System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Public
            Dim rows = grid.Rows(0).ChildBands(0).Rows
            Dim group = CType(Activator.CreateInstance(GetType(Infragistics.Win.UltraWinGrid.UltraGridGroupByRow), flags, Nothing, {rows(0).Band}, Nothing), Infragistics.Win.UltraWinGrid.UltraGridGroupByRow)
            GetType(Infragistics.Win.UltraWinGrid.UltraGridGroupByRow).GetProperty("Rows").SetValue(group, rows)
            GetType(UI.pnlCircuits).GetMethod("GridCircuits_InitializeGroupByRow", flags).Invoke(circuits, {grid, New Infragistics.Win.UltraWinGrid.InitializeGroupByRowEventArgs(group, False)})
            Assert.AreEqual(board.MainBusbar.Name, group.Description)
        End Sub

        ''' <summary>Two circuits copied from a board and pasted onto its busbar come in as one change, which undoes and redoes.</summary>
        <TestMethod()> Public Sub CircuitsViewPastesCopiedCircuitsAsOneUndoableChange()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            dist.ClipBoardCopyCircuitsCommand(False, board.MainBusbar.BusBarElements.OfType(Of Circuit).Take(2).ToList)
            Dim count = board.MainBusbar.BusBarElements.Count
            Dim commands As New List(Of Undo.Command)
            AddHandler dist.DataChanged, Sub(cmd, sender) commands.Add(cmd)
            circuits.Action("pastecircuit")
            Assert.AreEqual(count + 2, board.MainBusbar.BusBarElements.Count)
            commands.Single.Unexecute()
            Assert.AreEqual(count, board.MainBusbar.BusBarElements.Count)
            commands.Single.Execute(True)
            Assert.AreEqual(count + 2, board.MainBusbar.BusBarElements.Count)
        End Sub

        ''' <summary>A key after a press on a circuit's row selector, with no cell active (as after a view switch), goes on from that circuit, not from the first row.</summary>
        <TestMethod()> Public Sub CircuitsViewKeyAfterARowSelectorPressStaysOnThatCircuit()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            grid.ActiveCell = Nothing
            Dim view As DataGridView = grid
            Dim shown = view.Rows.Cast(Of DataGridViewRow).Last(Function(r) view.GetRowDisplayRectangle(r.Index, True).Height = r.Height)
            Dim row = CType(shown.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow)
            Dim selector = view.GetCellDisplayRectangle(-1, shown.Index, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, selector.X + selector.Width \ 2, selector.Y + selector.Height \ 2, 0)})
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(Keys.Delete)})
            Assert.AreSame(row, grid.ActiveRow)
        End Sub

        ''' <summary>Down after a press on a circuit's row selector, with another circuit's cell current, takes the selection along to the circuit below: the one the circuits' Delete deletes.</summary>
        <TestMethod()> Public Sub CircuitsViewDownAfterARowSelectorPressMovesTheSelection()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim rows = grid.Rows(0).ChildBands(0).Rows
            grid.ActiveCell = rows(0).Cells("Circuit.Load.kw")
            Dim view As DataGridView = grid
            Dim selector = view.GetCellDisplayRectangle(-1, view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is rows(1)).Index, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, selector.X + selector.Width \ 2, selector.Y + selector.Height \ 2, 0)})
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(Keys.Down)})
            Assert.AreSame(rows(2), grid.ActiveRow)
            CollectionAssert.AreEqual({rows(2)}, grid.Selected.Rows.ToArray)
        End Sub

        ''' <summary>Keys go on from a circuit row made active alone: Shift+Down after a press on its row selector, with another circuit's cell active, selects it and the circuit below; Up after a paste goes to the circuit above the pasted one, not to the busbar row.</summary>
        <TestMethod()> Public Sub CircuitsViewKeysGoOnFromARowMadeActiveAlone()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim rows = grid.Rows(0).ChildBands(0).Rows
            grid.ActiveCell = rows(0).Cells("Circuit.Load.kw")
            Dim view As DataGridView = grid
            Dim selector = view.GetCellDisplayRectangle(-1, view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is rows(1)).Index, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, selector.X + selector.Width \ 2, selector.Y + selector.Height \ 2, 0)})
            Dim press = Sub(k As Keys) GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(k)})
            press(Keys.Down Or Keys.Shift)
            CollectionAssert.AreEquivalent({rows(1), rows(2)}, grid.Selected.Rows.ToArray)
            dist.ClipBoardCopyCircuitsCommand(False, New List(Of Circuit) From {CType(rows(0).ListObject, UI.CircuitRow).Circuit})
            circuits.Action("pastecircuit")
            Application.DoEvents()
            Dim pasted = grid.ActiveRow
            press(Keys.Up)
            Assert.AreSame(grid.Rows(0).ChildBands(0).Rows(pasted.Index - 1), grid.ActiveRow)
        End Sub

        ''' <summary>Ctrl+V's character, which Mono hands on after the key-up that pasted when the keys come quickly, leaves the pasted circuit active, not the busbar row.</summary>
        <TestMethod()> Public Sub CircuitsViewPasteKeyCharacterAfterThePasteKeepsThePastedRowActive()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            dist.ClipBoardCopyCircuitsCommand(False, New List(Of Circuit) From {CType(grid.Rows(0).ChildBands(0).Rows(0).ListObject, UI.CircuitRow).Circuit})
            circuits.Action("pastecircuit")
            Application.DoEvents()
            Dim pasted = grid.ActiveRow
            GetType(Control).GetMethod("OnKeyPress", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyPressEventArgs(ChrW(22))})
            Assert.AreSame(pasted, grid.ActiveRow)
        End Sub

        <TestMethod()> Public Sub CircuitsViewEditsACircuitsPowerInItsCell()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim row = grid.Rows(0).ChildBands(0).Rows(0)
            ' The user types a power into the circuit's cell and leaves it.
            Dim view As DataGridView = grid
            view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is row).Cells("Circuit.Load.kw")
            Assert.IsTrue(view.BeginEdit(True))
            view.EditingControl.Text = "7"
            view.EndEdit()
            Application.DoEvents()
            Assert.AreEqual(7.0, CType(row.ListObject, UI.CircuitRow).Circuit.Load.kW)
        End Sub

        ''' <summary>Ctrl+Z of a power typed in the circuits grid, pressed in the boards view of the top node, gives the board its installed power and node text back; Ctrl+Y the edit again.</summary>
        <TestMethod()> Public Sub CircuitsViewEditUndoneFromTheBoardsView()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The circuit the insert made and activated: the first may already hold a neighbour test's power.
            Dim row = grid.ActiveRow
            Dim kW = board.kWInstalled
            Dim text = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(board, dist.MyTree.Nodes).Text
            Dim view As DataGridView = grid
            view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is row).Cells("Circuit.Load.kw")
            view.BeginEdit(True)
            view.EditingControl.Text = "7"
            view.EndEdit()
            Application.DoEvents()
            Dim edited = board.kWInstalled
            Dim top = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).PPCNode
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(top, dist.MyTree.Nodes)
            ShowView(dist, "DistributionViewPanels")
            VelmeMex.Tests.Abbreviations.PressUndoKey()
            Assert.AreEqual(kW, board.kWInstalled, 0.0001)
            Assert.AreEqual(text, VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(board, dist.MyTree.Nodes).Text)
            VelmeMex.Tests.Abbreviations.PressRedoKey()
            Assert.AreEqual(edited, board.kWInstalled, 0.0001)
        End Sub

        ''' <summary>A ks typed in Normal power's load groups grid is one undo step that marks the project changed; Ctrl+Z gives the old ks back, and the group's absorbed kW with it.</summary>
        <TestMethod()> Public Sub AbsorbedPowerEditIsOneUndoableChange()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim group = project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Load.Criticality = group
            circuit.Load.kW = 2
            Try
                dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(dist.MyTree, LoadCriticality.LoadCriticalities.Normal_Loads)
                Dim main = VelmeMex.Tests.TestBed.Current.mainForm
                main.Dirty = False
                Dim steps = main.NumberOfUndoableActions
                Dim ks = group.Simultaneity, kW = group.AbsorbedKW
                Dim view As DataGridView = CType(CType(dist.ActiveInterface, UI.pnlAbsorbedPower).Controls.Find("GridLoadKinds", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) TypeOf r.Tag Is Infragistics.Win.UltraWinGrid.UltraGridRow AndAlso CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject Is group).Cells("Simultaneity")
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "0.5"
                view.EndEdit()
                Application.DoEvents()
                Assert.AreEqual(steps + 1, main.NumberOfUndoableActions)
                Assert.IsTrue(main.Dirty)
                Assert.AreEqual(kW * 0.5 / ks, group.AbsorbedKW, 0.0001)
                VelmeMex.Tests.Abbreviations.PressUndoKey()
                Assert.AreEqual(ks, group.Simultaneity, 0.0001)
                Assert.AreEqual(kW, group.AbsorbedKW, 0.0001)
            Finally
                board.MainBusbar.BusBarElements.Remove(circuit)
            End Try
        End Sub

        ''' <summary>A circuit's power cell whose editor is left as it opened records no undo step and leaves the project unchanged.</summary>
        <TestMethod()> Public Sub CircuitsViewEditorLeftUnchangedRecordsNothing()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim main = VelmeMex.Tests.TestBed.Current.mainForm
            main.Dirty = False
            Dim steps = main.NumberOfUndoableActions
            Dim view As DataGridView = grid
            view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is grid.ActiveRow).Cells("Circuit.Load.kw")
            Assert.IsTrue(view.BeginEdit(True))
            view.EndEdit()
            Application.DoEvents()
            Assert.AreEqual(steps, main.NumberOfUndoableActions)
            Assert.IsFalse(main.Dirty)
        End Sub

        <TestMethod(), Timeout(60000)> Public Sub CircuitsViewShowsTheSynchronisedLoadAtOnce()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim rows = grid.Rows(0).ChildBands(0).Rows
            Dim first = CType(rows(0).ListObject, UI.CircuitRow).Circuit
            Dim second = CType(rows(1).ListObject, UI.CircuitRow).Circuit
            ' A 6 kW socket on the plan names the first circuit; the second circuit is the active one.
            Dim socket As New eSymbol(New VelmeMex.Geometry.Point(1, 1, 0), "") With {.Pinakas = board, .Circuit = first, .Power = 6000}
            Dim building = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).Building
            building.Elements.Add(socket)
            circuits.SelectBusBarElement(second, New List(Of BusbarElement) From {second})
            ' Synchronize, answered with OK and the differing circuit ticked.
            Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of UI.frmSyncronizePanel).FirstOrDefault
                                       If frm Is Nothing OrElse Not frm.Visible Then Return
                                       timer.Stop()
                                       frm.OK_Button.PerformClick()
                                   End Sub
            timer.Start()
            circuits.Action("syncronizecircuits")
            building.Elements.Remove(socket)
            Dim view As DataGridView = grid
            Dim cells = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Tag Is rows(0)).Cells
            Assert.AreEqual(6.0, CDbl(cells("Circuit.Load.kw").Value), 0.0001)
            ' Its cable is sized for the new load.
            Assert.IsTrue(CDbl(cells("Circuit.Cable.Iz").Value) >= CDbl(cells("Circuit.Cable.Ib").Value), $"Iz {cells("Circuit.Cable.Iz").Value} < Ib {cells("Circuit.Cable.Ib").Value}")
        End Sub

        ''' <summary>Materials from library offers a feeder of the user's library beside the shipped ones: picked, it gives the circuit its materials, and Undo takes them back.</summary>
        <TestMethod()> Public Sub CircuitsViewTakesMaterialsFromAUserFeeder()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewCircuits")
            Dim circuits = CType(dist.ActiveInterface, UI.pnlCircuits)
            circuits.Action("insertcircuit")
            Application.DoEvents()
            Dim grid = CType(circuits.Controls.Find("GridCircuits", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim circuit = CType(grid.Rows(0).ChildBands(0).Rows(0).ListObject, UI.CircuitRow).Circuit
            circuits.SelectBusBarElement(circuit, New List(Of BusbarElement) From {circuit})
            Dim before = circuit.Materials.ToList
            ' The user's feeder, as Libraries -> Circuits -> User saves it.
            Dim userLib As New Feeders(VelmeMex.Libraries.LibraryType.User)
            Dim category = userLib.GetFeederCategory(board.NodeVoltageCategory, FeederCategory.Types.Feeders, circuit.Phases)
            Dim feeder As New Feeder With {.Code = "UF-10"}
            feeder.MaterialGUIDs.Add(SwitchgearMaterials.SharedLib.GetDefaultMaterial(Material.DefaultMaterials.MCCB_3P_TMU).guid.ToString)
            category.Feeders.Add(feeder) : userLib.Save()
            Dim cmd As Undo.Command = Nothing
            AddHandler circuits.DataChanged, Sub(c, sender) cmd = c
            ' Select feeder: the user's feeder picked, then OK.
            Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of UI.frmLibSelectFeeder).FirstOrDefault
                                       If frm Is Nothing OrElse Not frm.Visible Then Return
                                       timer.Stop()
                                       frm.ListFeeders.SelectedItem = frm.ListFeeders.Items.Cast(Of Feeder).FirstOrDefault(Function(f) f.Code = "UF-10")
                                       If frm.ListFeeders.SelectedItem Is Nothing Then frm.Cancel_Button.PerformClick() Else frm.OK_Button.PerformClick()
                                   End Sub
            timer.Start()
            circuits.Action("materialsfromlib")
            category.Feeders.Remove(feeder) : userLib.Save()
            Assert.AreEqual(feeder.GetMaterials()(0), circuit.Materials.Single.LibMaterial)
            cmd.Unexecute()
            CollectionAssert.AreEqual(before, circuit.Materials.ToList)
        End Sub

        <TestMethod()> Public Sub LOMViewHeadsItsColumns()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewLOM")
            Dim grid = CType(dist.ActiveInterface.Controls.Find("GridLOM", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            ' The captions come from the panel's strings (grid name and column key).
            Assert.AreEqual("Designation", grid.DisplayLayout.Bands(0).Columns("Designation").Header.Caption)
        End Sub

        <TestMethod()> Public Sub LuminaireModelsFirstClickOnARow()
            ' The models grid reads its active row when a cell is activated.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, VelmeMex.Products.IProjectWithProducts)
            Dim model = project.GetProductTables(VelmeMex.Products.Categories.Luminaires).SelectMany(Function(t) t.Models).First()
            Dim products As New VelmeMex.Products.UI.pnlProjectProducts(New TreeView, project)
            products.CurrentModel = model
            Dim grid = CType(products.Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            grid.ActiveRow = Nothing
            grid.ActiveCell = grid.Rows(0).Cells(0)
            Assert.AreSame(grid.Rows(0), grid.ActiveRow)
        End Sub

        <TestMethod()> Public Sub RemoveFamilySaysWhyTheFamilyStays()
            ' General data -> Project BIM libraries: Remove family on the project's default family says why in words.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim table = VelmeMex.Products.Manager.Instance.ProductCategories.SelectMany(Function(c) project.GetProductTables(c)).First(Function(t) project.ElectricalSettings.IsDefault(t))
            Dim shown As String = Nothing
            Using pnl As New UI.pnlElectricalGeneral(project), f As New Form, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                f.Controls.Add(pnl) : f.Show()
                pnl.ProjectTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(table, pnl.ProjectTree.Nodes)
                ' Reads the message box's text (Mono's MessageBoxForm keeps it in msgbox_text) and answers OK.
                AddHandler timer.Tick, Sub()
                                           Dim box = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(m) m.GetType.Name = "MessageBoxForm")
                                           If box Is Nothing Then Exit Sub
                                           shown = CStr(box.GetType.GetField("msgbox_text", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(box))
                                           box.AcceptButton.PerformClick()
                                       End Sub
                timer.Start()
                pnl.Action("DeleteModelsTable")
            End Using
            Assert.AreEqual("The family cannot be removed from the project: it is the project's default family.", shown)
        End Sub

        <TestMethod()> Public Sub ProjectFamiliesModelsGridKeepsItsSavedHeight()
            ' The models grid's splitter is tagged "savesize": the program keeps its distance and restores it when the panel is shown.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, VelmeMex.Products.IProjectWithProducts)
            Dim model = project.GetProductTables(VelmeMex.Products.Categories.Luminaires).SelectMany(Function(t) t.Models).First()
            Using frm As New Form With {.Name = "frmFamilies", .ClientSize = New Size(1000, 800)}
                Dim products As New VelmeMex.Products.UI.pnlProjectProducts(New TreeView, project) With {.Dock = DockStyle.Fill}
                frm.Controls.Add(products)
                frm.Show()
                products.CurrentModel = model
                Dim split = products.Controls.OfType(Of SplitContainer).Single
                Dim gridHeight = split.SplitterDistance
                Applications.WindowsForms.ControlsSettings.SaveSettings(frm)
                split.SplitterDistance = gridHeight \ 2
                Applications.WindowsForms.ControlsSettings.LoadSettings(frm)
                Assert.AreEqual(gridHeight, split.SplitterDistance)
            End Using
        End Sub

        <TestMethod()> Public Sub ProjectFamilyModelRenameIsOneUndoableChange()
            ' A model renamed in a project family's grid reaches the project as one command, which undoes it.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, VelmeMex.Products.IProjectWithProducts)
            Dim model = project.GetProductTables(VelmeMex.Products.Categories.Transformers).SelectMany(Function(t) t.Models).First()
            Dim oldName = model.Name
            Using frm As New Form With {.ClientSize = New Size(1000, 800)}
                Dim products As New VelmeMex.Products.UI.pnlProjectProducts(New TreeView, project) With {.Dock = DockStyle.Fill}
                Dim commands As New List(Of Undo.Command)
                AddHandler products.DataChanged, Sub(cmd, sender) commands.Add(cmd)
                frm.Controls.Add(products)
                frm.Show()
                products.CurrentModel = model
                Dim grid = CType(products.Controls.Find("GridModels", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                ' The user clicks the model's name, types a new one and leaves the cell.
                grid.ActiveCell = grid.ActiveRow.Cells("Name")
                Dim view As DataGridView = grid
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "Renamed transformer"
                view.EndEdit()
                Application.DoEvents()
                Assert.AreEqual("Renamed transformer", model.Name)
                Assert.AreEqual(1, commands.Count)
                commands(0).Unexecute()
                Assert.AreEqual(oldName, model.Name)
            End Using
        End Sub

        ''' <summary>A load group renamed in General data's loads settings grid reaches the project as one command, which undoes and redoes it.</summary>
        <TestMethod()> Public Sub LoadsSettingsGroupRenameIsOneUndoableChange()
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim group = project.AbsorbedPower.LoadCriticalities(0)
            Dim oldName = group.Name
            Using frm As New Form With {.ClientSize = New Size(1000, 800)}
                Dim loads As New UI.pnlElectricalLoadKinds(project) With {.Dock = DockStyle.Fill}
                Dim commands As New List(Of Undo.Command)
                AddHandler loads.DataChanged, Sub(cmd, sender) commands.Add(cmd)
                frm.Controls.Add(loads)
                frm.Show()
                Dim view As DataGridView = CType(loads.Controls.Find("GridFortiaKinds", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) TypeOf r.Tag Is Infragistics.Win.UltraWinGrid.UltraGridRow AndAlso CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject Is group).Cells("Name")
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "Y3"
                view.EndEdit()
                Application.DoEvents()
                Assert.AreEqual(1, commands.Count)
                commands(0).Unexecute()
                Assert.AreEqual(oldName, group.Name)
                commands(0).Execute(True)
                Assert.AreEqual("Y3", group.Name)
                commands(0).Unexecute()
            End Using
        End Sub

        <TestMethod()> Public Sub ProjectFamilyResetShowsInTheGeneralTree()
            ' Reset family replaces the family by its library copy: the General data tree's family node then holds the project's table, and after undo the old one again.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim oldTable = project.GetProductTables(VelmeMex.Products.Categories.Luminaires).First()
            Using general As New UI.pnlElectricalGeneral(project)
                Dim commands As New List(Of Undo.Command)
                AddHandler general.DataChanged, Sub(cmd, sender) commands.Add(cmd)
                Dim familyNode = Function() general.ProjectTree.Nodes.Find("T:" & oldTable.guid.ToString, True).Single
                general.ProjectTree.SelectedNode = familyNode()
                general.Action("ResetModelsTable")
                Assert.AreSame(project.GetProductTables(VelmeMex.Products.Categories.Luminaires).Single(Function(t) t.guid = oldTable.guid), familyNode().Tag)
                Assert.AreNotSame(oldTable, familyNode().Tag)
                commands.Single.Unexecute()
                Assert.AreSame(oldTable, familyNode().Tag)
            End Using
        End Sub

        <TestMethod()> Public Sub ProjectFamilyResetKeepsTheDefaultFamily()
            ' Reset family of the default luminaire family makes its library copy the default in the same command; undo gives the old one back, redo the new.
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim oldTable = project.ElectricalSettings.GetDefaultTable(VelmeMex.Products.Categories.Luminaires.ToString)
            Using general As New UI.pnlElectricalGeneral(project)
                Dim commands As New List(Of Undo.Command)
                AddHandler general.DataChanged, Sub(cmd, sender) commands.Add(cmd)
                general.ProjectTree.SelectedNode = general.ProjectTree.Nodes.Find("T:" & oldTable.guid.ToString, True).Single
                general.Action("ResetModelsTable")
                Dim newTable = project.GetProductTables(VelmeMex.Products.Categories.Luminaires).Single(Function(t) t.guid = oldTable.guid)
                Assert.AreSame(newTable, project.ElectricalSettings.GetDefaultTable(VelmeMex.Products.Categories.Luminaires.ToString))
                commands.Single.Unexecute()
                Assert.AreSame(oldTable, project.ElectricalSettings.GetDefaultTable(VelmeMex.Products.Categories.Luminaires.ToString))
                commands.Single.Execute(True)
                Assert.AreSame(newTable, project.ElectricalSettings.GetDefaultTable(VelmeMex.Products.Categories.Luminaires.ToString))
                commands.Single.Unexecute()
            End Using
        End Sub

        <TestMethod()> Public Sub IncomerViewOpens()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ' The view the incomer option shows (its drawing needs the single-line blocks).
            Dim incomer As New UI.pnlIncomer(dist)
            Assert.AreSame(incomer.tabIncomer.Tab, incomer.UltraTabControlBottom.SelectedTab)
        End Sub

        <TestMethod()> Public Sub ReportsViewOpens()
            ' The Reports tab's panel fills the installation documents, the inspection protocol's
            ' tests table among them (one heading spanning two columns, a 9-wide remarks row).
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim reports As New Installations.UI.pnlProjectOutputYDE(project)
            Assert.IsNotNull(reports)
        End Sub

        <TestMethod()> Public Sub ReportsTabProducesTheVoltageDropDrawings()
            ' The Reports tab as the program makes it offers the project's own reports; the
            ' voltage-drop section, checked and produced as PDF, holds each checked board's drawing.
            Dim project As New ElectricalProject("Job reports", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            board.MainBusbar.BusBarElements.Add(Elements.Circuit.NewFeeder(board, project.ElectricalSettings))
            Dim reports As New UI.pnlProjectOutput(project)
            Dim node = reports.ReportsTree.Nodes("Folder-ProjectReports").Nodes("VoltageDrop")
            node.Checked = True
            Dim file = IO.Path.GetFullPath($"{IO.Path.GetFileNameWithoutExtension(project.FileName)} - Φάκελος ΥΔΕ")
            reports.Action("producepdf")
            Dim pages = CType(node.Tag, Documents.Section).Content.Elements.OfType(Of Documents.PDFPage).ToList
            Assert.AreEqual(1, pages.Count)
            Assert.IsTrue(IO.File.ReadAllText(pages(0).Filepath).StartsWith("%PDF"))
            Assert.IsTrue(New IO.FileInfo(file).Length > 0)
            IO.File.Delete(file)
        End Sub

        <TestMethod()> Public Sub BoardMaterialIsActiveForTheMaterialTools()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewPanels")
            Assert.AreSame(board.IncomerCircuit.Materials(0), dist.ActiveMaterial)
            Assert.IsTrue(CType(dist.ActiveInterface, UI.pnlNodeData).ToolSet.GetTool("AddMaterial").Enabled)
        End Sub

        ''' <summary>The top node's boards grid in the Panels view shows the boards' values and takes no edit.</summary>
        <TestMethod()> Public Sub PanelsViewBoardsGridTakesNoEdit()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).PPCNode, dist.MyTree.Nodes)
            ShowView(dist, "DistributionViewPanels")
            Dim view = CType(CType(dist.ActiveInterface, UI.pnlNodeData).Controls.Find("GridPanels", True)(0), DataGridView)
            view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject Is board).Cells("IncomerCircuit.Cable.Length")
            Assert.IsFalse(view.BeginEdit(True))
        End Sub

        ''' <summary>The Solar power node's PV strings grid lists the strings of every inverter and takes no edit.</summary>
        <TestMethod()> Public Sub SolarPowerNodeListsThePVStrings()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewPanels")
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            dist.Action("addinverter")
            dist.Action("addinverter")
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(project.SolarPowerSources, dist.MyTree.Nodes)
            Dim view = CType(CType(dist.ActiveInterface, UI.pnlNodeData).Controls.Find("GridPVStrings", True)(0), DataGridView)
            CollectionAssert.AreEqual(project.GetPVStrings, view.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.Tag, Infragistics.Win.UltraWinGrid.UltraGridRow).ListObject).ToList)
            Assert.AreEqual(2, project.GetPVStrings.Select(Function(s) s.InverterName).Distinct.Count)
            view.CurrentCell = view.Rows(0).Cells("CableLength")
            Assert.IsFalse(view.BeginEdit(True))
        End Sub

        ''' <summary>A new battery or inverter takes a number none has: the one after BAT10, and an inverter added after another than the last is gone.</summary>
        <TestMethod()> Public Sub AddedBatteriesAndInvertersTakeFreeNames()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            Dim before = project.SolarPowerSources.Cast(Of Inverter).ToList
            Try
                dist.Action("addinverter")
                dist.Action("addinverter")
                Dim added = project.SolarPowerSources.Cast(Of Inverter).Except(before).ToList
                For i As Integer = 1 To 11
                    dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(added(1), dist.MyTree.Nodes)
                    dist.Action("addbattery")
                Next
                CollectionAssert.AllItemsAreUnique(added(1).SubNodes.OfType(Of Battery).Select(Function(x) x.ShortName).ToList)
                project.SolarPowerSources.Remove(added(0))
                dist.Action("addinverter")
                CollectionAssert.AllItemsAreUnique(project.SolarPowerSources.Select(Function(x) x.ShortName).ToList)
            Finally
                project.SolarPowerSources.Cast(Of Inverter).Except(before).ToList.ForEach(Sub(x) project.SolarPowerSources.Remove(x))
            End Try
        End Sub

        ''' <summary>Tab out of a board's Code box passes by the PV string's radios, which have no board to write to.</summary>
        <TestMethod()> Public Sub TabOutOfTheBoardsCodeBox()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            Using host As New Form
                Dim nodeData As New UI.pnlNodeData(dist)
                host.Controls.Add(nodeData)
                host.Show()
                nodeData.UpdateControls()
                nodeData.TextBox1.Select()
                host.SelectNextControl(nodeData.TextBox1, True, True, True, True)
                Assert.IsNotInstanceOfType(host.ActiveControl, GetType(RadioButton))
            End Using
        End Sub

        ''' <summary>A UPS's node data names its kind of incomer in words and offers the boards, its own selected; a pick stays after reselecting it.</summary>
        <TestMethod()> Public Sub UPSNodeDataShowsItsIncomerAndBoard()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewPanels")
            dist.Action("addups")
            Dim ups = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).UninterruptedPowerSources.Last
            ups.Pinakas = board
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(board, dist.MyTree.Nodes)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(ups, dist.MyTree.Nodes)
            Dim nodeData = CType(dist.ActiveInterface, UI.pnlNodeData)
            Assert.AreEqual("One MCCB, 3P, 25 kA, with thermomagnetic unit", nodeData.cbConnectionMethodMode.Text)
            Assert.AreEqual(board.ShortName, nodeData.cbSourcePinakas.Text)
            nodeData.cbConnectionMethodMode.SelectedIndex = nodeData.cbConnectionMethodMode.FindStringExact("One MCB, 4P, curve C, 16 kA")
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(board, dist.MyTree.Nodes)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(ups, dist.MyTree.Nodes)
            Assert.AreEqual(Source.SouceConnectionModes.OneMCB_4P_C_16KA, ups.ConnectionMode)
            Assert.AreEqual("One MCB, 4P, curve C, 16 kA", nodeData.cbConnectionMethodMode.Text)
        End Sub

        ''' <summary>Picking a board in a UPS's Panel box makes its extra incomer there, with the shipped MCCB of its kind of incomer sized.</summary>
        <TestMethod()> Public Sub UPSPanelPickMakesItsExtraIncomer()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewPanels")
            dist.Action("addups")
            Dim ups = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject).UninterruptedPowerSources.Last
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(ups, dist.MyTree.Nodes)
            Dim nodeData = CType(dist.ActiveInterface, UI.pnlNodeData)
            nodeData.cbSourcePinakas.SelectedIndex = nodeData.cbSourcePinakas.FindStringExact(board.ShortName)
            Dim incomer = board.GetExtraIncomerCircuit(ups)
            Assert.AreEqual(Libraries.Material.ProtectiveDeviceTypes.MCCB, incomer.Materials.Single.LibMaterial.ProtectiveDevice)
            Assert.IsNotNull(incomer.Materials.Single.LibMaterialDetails)
        End Sub

        ''' <summary>The default transformer of a new MV board (630 kVA, 909 A) picked onto a board: Calculate project sizes its extra incomer there with the shipped 1,000 A MCCB.</summary>
        <TestMethod()> Public Sub DefaultTransformerPanelPickSizesItsIncomer()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            ShowView(dist, "DistributionViewPanels")
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(project.PPCNode, dist.MyTree.Nodes)
            dist.Action("addpinakashv")
            Dim trafo = project.PPCNode.GetTransformersRecursive.Last
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(trafo, dist.MyTree.Nodes)
            Dim nodeData = CType(dist.ActiveInterface, UI.pnlNodeData)
            nodeData.cbSourcePinakas.SelectedIndex = nodeData.cbSourcePinakas.FindStringExact(board.ShortName)
            Using calculate As New UI.frmCalculateAndCheckProject(project.PPCNode, project.ElectricalSettings)
                calculate.Show()
                calculate.Start_Button.PerformClick()
            End Using
            Assert.AreEqual(1000.0, board.GetExtraIncomerCircuit(trafo).Materials.Single.LibMaterialDetails?.RatedValue)
        End Sub

        ''' <summary>Calculate project opens with its start prompt.</summary>
        <TestMethod()> Public Sub CalculateProjectOpensWithItsStartPrompt()
            Dim project As New ElectricalProject("Job calculate", ElectricalStandard.HD384, "")
            Using calculate As New UI.frmCalculateAndCheckProject(project.PPCNode, project.ElectricalSettings)
                Assert.AreEqual("Press Start to begin", calculate.LabelCurvesInfo.Text)
            End Using
        End Sub

        ''' <summary>The default transformer of a new MV board is one row of the project's bill of quantities, with its model and 630 kVA.</summary>
        <TestMethod()> Public Sub DefaultTransformerIsInTheProjectBOQ()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(project.PPCNode, dist.MyTree.Nodes)
            dist.Action("addpinakashv")
            Dim trafo = project.PPCNode.GetTransformersRecursive.Last
            Dim item = project.BillOfQuantity.Single(Function(i) i.Description = $"{trafo.Model.Table.Name}, {trafo.Model.Name}")
            Assert.AreEqual("630 kVA", item.NominalValue)
        End Sub

        ''' <summary>A new MV board's feeder to its default transformer (630 kVA) takes the library's 40 A fuse, the transformer's fuse link, so Calculate project finds its rating.</summary>
        <TestMethod()> Public Sub DefaultTransformerFeederTakesItsFuseLink()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            Dim project = CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            dist.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(project.PPCNode, dist.MyTree.Nodes)
            dist.Action("addpinakashv")
            Dim trafo = project.PPCNode.GetTransformersRecursive.Last
            Dim feeder = CType(trafo.ParentNode, Pinakas).MainBusbar.GetBusBarElementsRecursive.OfType(Of Circuit).Single(Function(c) c.Load.SubNode Is trafo)
            Assert.AreEqual(40.0, feeder.OvercurrentMaterial.LibMaterialDetails?.RatedValue)
        End Sub

        ''' <summary>A shipped sample, calculated once, sizes every switchgear device of its bill of quantities (none reads "...").</summary>
        <TestMethod()> Public Sub SampleProjectsCalculatedOnceSizeTheirSwitchgear()
            For Each name In {"Office building", "Apartment block", "Shooting Academy", "Music school", "Net metering storage", "RitePrice Supermarket"}
                Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
                IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", name & ".elecproj"), file)
                Dim result As VelmeMex.Projects.Project.OpenProjectResult
                Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
                opened.Unlock()
                IO.File.Delete(file)
                Using calculate As New UI.frmCalculateAndCheckProject(opened.PPCNode, opened.ElectricalSettings)
                    calculate.Show()
                    calculate.Start_Button.PerformClick()
                End Using
                Assert.AreEqual("", String.Join(", ", opened.BillOfQuantity.Where(Function(i) i.NominalValue = "...").Select(Function(i) $"{name}: {i.Description}")))
            Next
        End Sub

        ''' <summary>A material clicked in Libraries -> Switchgear materials gives every brand's picture box its picture, the last ones (SIEMENS, Bravotix) too.</summary>
        <TestMethod()> Public Sub SwitchgearMaterialClickShowsEveryBrandPicture()
            Using pnl As New Libraries.UI.pnlLibSwitchgearMaterials, f As New Form
                f.Controls.Add(pnl) : f.Show()
                Dim mccb = SwitchgearMaterials.SharedLib.GetDefaultMaterial(Material.DefaultMaterials.MCCB_3P_TMU)
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(mccb, pnl.MyTree.Nodes)
                Assert.IsNotNull(pnl.picSIEMENS.Image)
                Assert.IsNotNull(pnl.picBravotix.Image)
            End Using
        End Sub

        ''' <summary>Libraries -> Switchgear materials: Cut with a detail row active in the details grid takes that detail alone; the material stays in the tree, selected.</summary>
        <TestMethod()> Public Sub SwitchgearMaterialDetailCutKeepsItsMaterial()
            Using pnl As New Libraries.UI.pnlLibSwitchgearMaterials, f As New Form
                f.Controls.Add(pnl) : f.Show()
                Dim mccb = SwitchgearMaterials.SharedLib.GetDefaultMaterial(Material.DefaultMaterials.MCCB_3P_TMU)
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(mccb, pnl.MyTree.Nodes)
                ' Read before the row is made active: each read of MaterialDetails sorts it, which rebinds the grid.
                Dim count = mccb.MaterialDetails.Count
                Dim details = CType(pnl.Controls.Find("GridDetails", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                details.Focus()
                details.ActiveRow = details.Rows(0)
                Dim detail = CType(details.ActiveRow.ListObject, MaterialDetails)
                Try
                    pnl.Action("cut")
                    Assert.AreSame(mccb, pnl.MyTree.SelectedNode.Tag)
                    Assert.AreEqual(count - 1, mccb.MaterialDetails.Count)
                Finally
                    If Not mccb.MaterialDetails.Contains(detail) Then mccb.MaterialDetails.Add(detail)
                End Try
            End Using
        End Sub

        ''' <summary>Libraries -> Characteristics names each device of the MCB and MCCB groups in its tree.</summary>
        <TestMethod()> Public Sub CharacteristicsLibraryNamesItsDevices()
            Using pnl As New Libraries.UI.pnlLibCharacteristics, f As New Form
                f.Controls.Add(pnl) : f.Show()
                Dim devices = pnl.MyTree.Nodes.Cast(Of TreeNode).SelectMany(Function(g) g.Nodes.Cast(Of TreeNode))
                Assert.AreEqual("", String.Join(", ", devices.Where(Function(n) n.Text = "").Select(Function(n) CType(n.Tag, CharacteristicDevice).In)))
            End Using
        End Sub

        ''' <summary>Libraries -> Circuits: a shipped feeder pasted twice into the user's category, Remove duplicates (answered Yes) keeps one of the two.</summary>
        <TestMethod()> Public Sub CircuitsLibraryRemovesAPastedDuplicate()
            Using pnl As New Libraries.UI.pnlLibCircuits, f As New Form, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                f.Controls.Add(pnl) : f.Show()
                Dim feeder = Feeders.SharedLib.FeederCategories.SelectMany(Function(c) c.Feeders).First
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(feeder, pnl.MyTree.Nodes)
                pnl.Action("copy")
                Dim userCategory = pnl.MyTree.Nodes(1).Nodes.Cast(Of TreeNode).SelectMany(Function(v) v.Nodes.Cast(Of TreeNode)).First(Function(n) CType(n.Tag, FeederCategory).ID = feeder.Category.ID)
                Dim category = DirectCast(userCategory.Tag, FeederCategory)
                For i = 1 To 2
                    pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(category, pnl.MyTree.Nodes)
                    pnl.Action("paste")
                Next
                Assert.AreEqual(2, category.Feeders.Count)
                ' Answers the message boxes: Yes to removing the duplicates, then OK.
                AddHandler timer.Tick, Sub()
                                           Dim box = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(m) m.GetType.Name = "MessageBoxForm")
                                           If box IsNot Nothing Then box.AcceptButton.PerformClick()
                                       End Sub
                timer.Start()
                pnl.Action("removeduplicates")
                Assert.AreEqual(1, category.Feeders.Count)
            End Using
        End Sub

        ''' <summary>Libraries -> Circuits: View favorites opens the favourites grid at the splitter distance it was given while hidden.</summary>
        <TestMethod()> Public Sub CircuitsLibraryFavoritesOpenAtTheirSplitterDistance()
            Using pnl As New Libraries.UI.pnlLibCircuits With {.Dock = DockStyle.Fill}, f As New Form With {.ClientSize = New Size(1200, 800)}
                f.Controls.Add(pnl) : f.Show()
                Dim split = pnl.SplitLibrariesFavorites
                Dim distance = split.SplitterDistance
                pnl.UpdateMyToolset("ViewFavorites", New VelmeMex.WindowsForms.Toolsets.StateButtonChangedEventArgs(Nothing, True))
                Assert.IsFalse(split.Panel2Collapsed)
                Assert.AreEqual(distance, split.SplitterDistance, 1)
                Assert.AreEqual(split.Width - split.SplitterWidth - split.SplitterDistance, split.Panel2.Width)
            End Using
        End Sub

        ''' <summary>Libraries -> Circuits: a user feeder renamed in the tree (F2) keeps its new name on the tree after undo and redo, as the feeders' grid shows it.</summary>
        <TestMethod()> Public Sub CircuitsLibraryTreeShowsTheRenamedFeeder()
            Using pnl As New Libraries.UI.pnlLibCircuits, f As New Form
                f.Controls.Add(pnl) : f.Show()
                Dim category = pnl.MyTree.Nodes(1).Nodes.Cast(Of TreeNode).SelectMany(Function(v) v.Nodes.Cast(Of TreeNode)).First.Tag
                pnl.MyTree.SelectedNode = VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(category, pnl.MyTree.Nodes)
                pnl.Action("addfeeder")
                Dim cmd As Undo.Command = Nothing
                AddHandler pnl.DataChanged, Sub(c, sender) cmd = c
                pnl.MyTree.SelectedNode.BeginEdit()
                pnl.MyTree.Controls.OfType(Of TextBox).Single.Text = "Kitchen sockets"
                pnl.MyTree.SelectedNode.EndEdit(False)
                cmd.Unexecute()
                cmd.Execute(True)
                Dim feeder = DirectCast(pnl.MyTree.SelectedNode.Tag, Feeder)
                Assert.AreEqual("Kitchen sockets|Kitchen sockets", feeder.Code & "|" & pnl.MyTree.SelectedNode.Text)
            End Using
        End Sub

        ''' <summary>Libraries -> Cables and Characteristics show the shipped data's rows read-only (a rated voltage's U0 takes no edit, a group's devices open no editor).</summary>
        <TestMethod()> Public Sub LibraryBrowsersRowsAreReadOnly()
            Using cables As New Libraries.UI.pnlLibCables, characteristics As New Libraries.UI.pnlLibCharacteristics, f As New Form
                f.Controls.Add(cables) : f.Controls.Add(characteristics) : f.Show()
                For Each pnl As Libraries.UI.pnlLibraryBrowser In {cables, characteristics}
                    pnl.MyTree.SelectedNode = pnl.MyTree.Nodes(0)
                    Dim rows = ComponentModel.TypeDescriptor.GetProperties(pnl.Grid.SelectedObject).Cast(Of ComponentModel.PropertyDescriptor)
                    Assert.AreEqual("", String.Join(", ", rows.Where(Function(p) Not p.IsReadOnly OrElse p.GetEditor(GetType(Drawing.Design.UITypeEditor)) IsNot Nothing).Select(Function(p) p.Name)), pnl.Name)
                Next
            End Using
        End Sub

        <TestMethod()> Public Sub InspectionProtocolOpensWithItsMeasurementForm()
            Dim panel = VelmeMex.Tests.TestBed.Current.mainForm.SetPanel(GetType(Installations.UI.pnlInspectionProtocol).Name).Result
            Assert.IsInstanceOfType(panel, GetType(Installations.UI.pnlInspectionProtocol))
            Using frm As New Instruments.UI.frmInstrumentMeasurement("", "")
                Assert.IsNull(frm.Measurement)
            End Using
        End Sub
    End Class

End Namespace
