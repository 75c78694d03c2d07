Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>
        ''' The shipped B-curve MCB 16 A trips within the conventional hour at 1.45 In and between
        ''' 1 s and 60 s at 2.55 In (IEC 60898-1).
        ''' </summary>
        <TestMethod()> Public Sub LibraryMcbTripsWithinTheStandardBand()
            Dim group = Characteristics.SharedLib.Groups.First(Function(g) g.DeviceType = CharacteristicsGroup.DeviceTypes.MCB_Curve_B)
            Dim device = group.GetDevice(16)
            Dim t = device.TrippingTime(1.45 * 16)
            Assert.IsTrue(t.A > 0 AndAlso t.B <= 3600.001, $"{t.A} - {t.B} s")
            t = device.TrippingTime(2.55 * 16)
            Assert.AreEqual(1.0, t.A, 0.001)
            Assert.AreEqual(60.0, t.B, 0.001)
        End Sub

        ''' <summary>A current below a group's smallest rating gets the smallest device, not the largest.</summary>
        <TestMethod()> Public Sub GroupGivesItsSmallestDeviceBelowItsRatings()
            Dim group = Characteristics.SharedLib.Groups.First(Function(g) g.DeviceType = CharacteristicsGroup.DeviceTypes.MCB_Curve_B)
            Assert.AreEqual(group.Devices(0).In, group.GetDevice(group.Devices(0).In / 2).In)
        End Sub

        ''' <summary>The adiabatic factor k of a copper conductor is 115 under PVC and 143 under XLPE (IEC 60364-5-54).</summary>
        <TestMethod()> Public Sub CableTypeAdiabaticFactorFollowsItsInsulation()
            Dim type As New CableType With {.Insulation = CableInsulation.PVC}
            Assert.AreEqual(115.0, type.k)
            type.Insulation = CableInsulation.XLPE
            Assert.AreEqual(143.0, type.k)
        End Sub

        ''' <summary>The BS 7671 conductor resistance table gives each library NYA cable, 1.5 to 630 mm², its own resistance.</summary>
        <TestMethod()> Public Sub ConductorResistanceTableGivesTheLibraryCablesResistance()
            Dim table = GroupingBS7671.Get_Appendix_Table_41()
            Dim nya = Cables.SharedLib.GetAllCableTypes.First(Function(t) t.Designation = "NYA")
            For Each c In nya.Cables1Cored
                Dim i = Enumerable.Range(0, table.GetLength(1)).First(Function(k) table(0, k) = c.mm2)
                Assert.AreEqual(c.Resistance, table(1, i), c.Form)
            Next
        End Sub

        ''' <summary>
        ''' A relay set to t1 = t2 = 1 s and t3 = 2 s is drawn with times that do not rise with current:
        ''' its upper curve's first stage takes 2 s, as stage 2 does.
        ''' </summary>
        <TestMethod()> Public Sub RelayCurveStageTimesDoNotRiseWithCurrent()
            Dim relay As New OvercurrentRelaySettings With {.t1 = 1, .t2 = 1, .t3 = 2}
            Dim curve = relay.GetUpperCurve(CharacteristicDevice.CurvesTypes.Tripping)
            Assert.AreEqual(2.0, curve(1).Y, 0.001)
        End Sub

        ''' <summary>An electronic MCCB set to LSIG is drawn with its LSI tripping curves and settings block.</summary>
        <TestMethod()> Public Sub MccbLsigDrawsItsLsiCurves()
            Dim project As New ElectricalProject("Job LSIG", ElectricalStandard.IEC60364, "")
            Dim circuit = Elements.Circuit.NewFeeder(project.PPCNode.GetSubPinakesRecursive()(0), project.ElectricalSettings, True)
            Dim mccb = CType(circuit.OvercurrentMaterial.Settings, MCCBSettings)
            mccb.ProtectionFunction = MCCBSettings.MCCBProtectionFunctions.LSI
            Dim lsi = {mccb.GetUpperCurve(CharacteristicDevice.CurvesTypes.Tripping), mccb.GetLowerCurve(CharacteristicDevice.CurvesTypes.Tripping)}
            Dim lsiBlock = mccb.SinglelineSettingsBlock
            Assert.IsTrue(lsi(0).Count > 0 AndAlso lsi(1).Count > 0)
            mccb.ProtectionFunction = MCCBSettings.MCCBProtectionFunctions.LSIG
            Assert.AreEqual(String.Join(";", lsi(0)), String.Join(";", mccb.GetUpperCurve(CharacteristicDevice.CurvesTypes.Tripping)))
            Assert.AreEqual(String.Join(";", lsi(1)), String.Join(";", mccb.GetLowerCurve(CharacteristicDevice.CurvesTypes.Tripping)))
            Assert.AreEqual(lsiBlock, mccb.SinglelineSettingsBlock)
        End Sub

        ''' <summary>The voltage drop totals of a board fed from an inverter's AC box start at that board.</summary>
        <TestMethod(), Timeout(60000)> Public Sub BoardFedFromAnACBoxTotalsItsVoltageDrop()
            Dim project As New ElectricalProject("Job AC box", ElectricalStandard.HD384, "")
            Dim inverter As New Inverter(project.ElectricalSettings, Nothing, "INV1", "Inverter INV1")
            Dim board As New Pinakas(project.ElectricalSettings, "Board", Nothing, "DB2")
            board.SetParent(inverter.InternalPinakas)
            board.CalculateLowVoltagePinakesDUTotal()
            Assert.AreEqual(board.IncomerCable.DU, board.DUTotal)
        End Sub

        ''' <summary>Each tab of the tripping-curve form shows its own panel only.</summary>
        <TestMethod()> Public Sub TrippingCurveTabShowsItsPanel()
            Dim project As New ElectricalProject("Job curves", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            Using frm As New UI.frmTrippingCurve(circuit, circuit.OvercurrentMaterial, project.ElectricalSettings, 0)
                frm.Show()
                frm.TabStrip.SelectedTab = frm.TabStrip.Tabs("tabCPC")
                Assert.IsTrue(frm.pnlEarthFault.Visible)
                Assert.IsFalse(frm.pnlDiscrimination.Visible)
                Assert.IsFalse(frm.pnlOverloadProtection.Visible)
            End Using
        End Sub

        ''' <summary>The tripping-curve chart lies within the page that shows it, so that its zoom fits what is seen.</summary>
        <TestMethod()> Public Sub TrippingCurveChartFitsItsPage()
            Dim project As New ElectricalProject("Job curve chart", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            Using frm As New UI.frmTrippingCurve(circuit, circuit.OvercurrentMaterial, project.ElectricalSettings, 0)
                frm.Show()
                Dim page = frm.TabStrip.SelectedTab.TabPage
                Assert.IsTrue(frm.VD.Width <= page.ClientSize.Width AndAlso frm.VD.Height <= page.ClientSize.Height, $"{frm.VD.Size} in {page.ClientSize}")
            End Using
        End Sub

        ''' <summary>A shipped sample opens with its devices' tripping results: the tripping-curve form of Office building's DB1 circuit 2 (sockets) reads its let-through energy and disconnection time within their limits.</summary>
        <TestMethod()> Public Sub SampleOpensWithItsTrippingResults()
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", "Office building.elecproj"), file)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Dim circuit = opened.PPCNode.GetSubPinakesRecursive()(0).AllCircuits.Single(Function(c) c.SingleLineNo = 2)
            Using frm As New UI.frmTrippingCurve(circuit, circuit.OvercurrentMaterial, opened.ElectricalSettings, circuit.Cable.Ia)
                Assert.AreEqual("", String.Join(", ", {frm.LabelSymbol_Condition3.Text, frm.LabelSymbol_condition5.Text}.Where(Function(t) t.Contains("Failed") OrElse t = "Not intersection")))
            End Using
        End Sub

        ''' <summary>
        ''' The absorbed power of a load group follows its circuits as soon as it is read: 2 kW at
        ''' cosφ 0.8 give 2 kW and 2.5 kVA. The generator totals only the essential loads it lists.
        ''' </summary>
        <TestMethod()> Public Sub AbsorbedPowerFollowsTheCircuits()
            Dim project As New ElectricalProject("Job absorbed power", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Load.Criticality = project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Normal_Loads)(0)
            circuit.Load.kW = 2
            circuit.Load.CosF = 0.8
            Assert.AreEqual(2.0, project.AbsorbedPower.AbsorbedKW, 0.001)
            Assert.AreEqual(2.5, project.AbsorbedPower.AbsorbedKVA, 0.001)
            circuit.Load.Criticality = project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Critical_Loads)(0)
            Assert.AreEqual(0.0, project.AbsorbedPower.DieselAbsorbedKW)
        End Sub

        ''' <summary>The incomer view shows its board's incomer cable: length and currents.</summary>
        <TestMethod()> Public Sub IncomerViewShowsTheIncomerCable()
            Dim board As Pinakas = Nothing
            Dim dist = DistributionWithBoard(board)
            board.IncomerCable.Length = 25
            Dim incomer As New UI.pnlIncomer(dist)
            incomer.UpdateControls()
            Assert.AreEqual(25D, incomer.TextCableLength.Value)
            StringAssert.StartsWith(incomer.LabelIncomer_Ib.Text, "Ib=")
        End Sub

        ''' <summary>
        ''' The switchgear library keeps its dummy material in a category of its own, so that the
        ''' low-voltage materials are not hidden with it from a user who cannot edit the library.
        ''' </summary>
        <TestMethod()> Public Sub SwitchgearLibraryHidesOnlyTheDummy()
            Dim library = SwitchgearMaterials.SharedLib()
            Assert.IsNotNull(library.LowVoltageDummy)
            Dim hidden = library.MaterialCategories.Where(Function(c) c.IsDummy).SelectMany(Function(c) c.SubCategories).SelectMany(Function(s) s.Materials)
            Assert.IsTrue(hidden.All(Function(m) m.IsDummy))
        End Sub

        ''' <summary>A group an instrument reader adds under a test type stays in its file.</summary>
        <TestMethod()> Public Sub MeasurementFileKeepsTheGroupsReadersAdd()
            Dim file As New Instruments.MeasurementFile("Benning", "readings.txt")
            file(Measurement.Types.Voltage).Add(New Instruments.MeasurementGroup(Measurement.Types.Riso))
            Assert.AreEqual(1, file.MeasurementGroups().Count)
        End Sub

        ''' <summary>The lines of a Fluke export, written as its reader's comments show them, give their readings.</summary>
        <TestMethod()> Public Sub FlukeLinesGiveTheirReadings()
            Dim file = IO.Path.GetTempFileName()
            IO.File.WriteAllText(file, String.Join(vbCrLf, "Insulation;L-PE; ; ;<2,083;MOhm;<;;;;; 2,500; ; ; ;V;", "Loop Impedance;L-PE; ; ;0,72;Ohm;Fail;Earth; ;-38,5;Ohm;Pass;COMMENT; ;",
                                                  "Continuity;x 1; ; ; ;0,08;Ohm;Pass;", "RCD time;11,2;ms;Pass;", "Voltage;L-N; ; ; ;218,1;V;Pass;"))
            Dim read = Instruments.Fluke_CSV_FileReader.GetMeasurements(file).MeasurementGroups.Select(Function(g) FormattableString.Invariant($"{g.Measurements(0).Symbol}={g.Measurements(0).Value}")).ToArray
            IO.File.Delete(file)
            CollectionAssert.AreEqual({"R=2.083", "Z=-38.5", "R=0.08", "T=11.2", "Ul-n=218.1"}, read)
        End Sub

        ''' <summary>A Fluke RCD trip current line gives its trip current I, the reading the protocol takes.</summary>
        <TestMethod()> Public Sub FlukeRcdTripCurrentLineGivesItsCurrent()
            Dim file = IO.Path.GetTempFileName()
            IO.File.WriteAllText(file, "RCD trip current;x 1;°;21;mA;;121;V;;")
            Dim group = Instruments.Fluke_CSV_FileReader.GetMeasurements(file).MeasurementGroups.Single
            IO.File.Delete(file)
            Assert.AreEqual(21.0, group.Measurements.Single(Function(m) m.Symbol = "I").Value, 0.001)
        End Sub

        ''' <summary>A Metrel continuity block gives its resistance and its test current.</summary>
        <TestMethod()> Public Sub MetrelContinuityBlockGivesItsTestCurrent()
            Dim file = IO.Path.GetTempFileName()
            IO.File.WriteAllText(file, String.Join(vbCrLf, "OBJECT 1/L1/C1", "01.02.2024 10:00", "ΣΥΝΕΧΕΙΑ:", "R: 0,12 Ohm", "Im: 210 mA", ""))
            Dim group = Instruments.Metrel_TXT_FileReader.GetMeasurements(file).MeasurementGroups.Single
            IO.File.Delete(file)
            Assert.AreEqual("R=0.12, Im=210", String.Join(", ", group.Measurements.Select(Function(m) FormattableString.Invariant($"{m.Symbol}={m.Value}"))))
        End Sub

        ''' <summary>The readings of a loaded instrument file reach the circuit a group names.</summary>
        <TestMethod()> Public Sub LoadedReadingsReachTheCircuitTheyName()
            Dim project As New ElectricalProject("Job readings", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            Dim file As New Instruments.MeasurementFile("Fluke", "readings.csv")
            Dim zloop As New Instruments.MeasurementGroup(Measurement.Types.ZLoop) With {.Aux1 = board.ShortName, .Aux2 = circuit.SingleLineNoFinal}
            zloop.Measurements.Add(New Instruments.Measurement("Z", 0.45, "Ohm"))
            file(Measurement.Types.ZLoop).Add(zloop)
            Using panel As New Installations.UI.pnlInspectionProtocol(project)
                Call New Undo.Command(panel.ReadingChanges(file, Nothing), "").Execute()
            End Using
            Assert.AreEqual(0.45, circuit.Measurement.Zs, 0.0001)
        End Sub

        ''' <summary>The inspection protocol shows the readings of the circuit made active under a board.</summary>
        <TestMethod()> Public Sub InspectionProtocolShowsTheActiveCircuitsReadings()
            Dim project As New ElectricalProject("Job readings shown", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Measurement.Zs = 0.52
            Using frm As New Form, panel As New Installations.UI.pnlInspectionProtocol(project) With {.Dock = DockStyle.Fill}
                frm.Controls.Add(panel)
                frm.Show()
                panel.MyTree.SelectedNode = panel.MyTree.Nodes.Find($"P:{board.guid}", True).Single
                Dim circuits = DirectCast(panel.Controls.Find("GridCircuits", True).Single, Infragistics.Win.UltraWinGrid.UltraGrid)
                circuits.ActiveRow = circuits.Rows.Single(Function(r) r.ListObject Is circuit)
                Assert.IsTrue(panel.GridMeasurements.Visible)
                Assert.AreEqual(0.52, CDbl(panel.GridMeasurements.Rows(0).Cells("Zs").Value), 0.0001)
            End Using
        End Sub

        ''' <summary>The boxes of the inspection protocol's "3. Measurements" tab keep their designer's margins to its page, so their library buttons lie on it.</summary>
        <TestMethod()> Public Sub InspectionProtocolMeasurementBoxesFitTheirPage()
            Dim project As New ElectricalProject("Job measurement boxes", ElectricalStandard.IEC60364, "")
            Using frm As New Form, panel As New Installations.UI.pnlInspectionProtocol(project) With {.Dock = DockStyle.Fill}
                frm.Controls.Add(panel)
                frm.Show()
                Assert.AreEqual(2, panel.TabGrounding.ClientSize.Width - panel.GroupBox31.Right, panel.GroupBox31.Bounds.ToString)
                Assert.AreEqual(6, panel.TabGrounding.ClientSize.Width - panel.GroupBox35.Right, panel.GroupBox35.Bounds.ToString)
            End Using
        End Sub

        ''' <summary>A reading typed into the inspection protocol's measurements grid is one undoable change.</summary>
        <TestMethod()> Public Sub TypedReadingIsOneUndoableChange()
            Dim project As New ElectricalProject("Job typed reading", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            Using frm As New Form, panel As New Installations.UI.pnlInspectionProtocol(project) With {.Dock = DockStyle.Fill}
                Dim cmds As New List(Of Undo.Command)
                AddHandler panel.DataChanged, Sub(c, sender) cmds.Add(c)
                frm.Controls.Add(panel)
                frm.Show()
                panel.MyTree.SelectedNode = panel.MyTree.Nodes.Find($"P:{board.guid}", True).Single
                Dim circuits = DirectCast(panel.Controls.Find("GridCircuits", True).Single, Infragistics.Win.UltraWinGrid.UltraGrid)
                circuits.ActiveRow = circuits.Rows.Single(Function(r) r.ListObject Is circuit)
                Dim view As DataGridView = panel.GridMeasurements
                view.CurrentCell = view.Rows(0).Cells("Zs")
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "0.85"
                view.EndEdit()
                Application.DoEvents()
                Assert.AreEqual(0.85, circuit.Measurement.Zs, 0.0001)
                cmds.Single.Unexecute()
                Assert.AreEqual(0.0, circuit.Measurement.Zs)
                Assert.AreEqual(0.0, CDbl(panel.GridMeasurements.Rows(0).Cells("Zs").Value))
            End Using
        End Sub

        ''' <summary>Undo and Redo of a remark taken from the library show the model's text in the remark box.</summary>
        <TestMethod()> Public Sub RemarkFromLibraryUndoShowsTheModelsText()
            Dim project As New ElectricalProject("Job remark from library", ElectricalStandard.IEC60364, "")
            Dim a = "Remark " & Guid.NewGuid.ToString("N")
            Using frm As New Form, panel As New Installations.UI.pnlInspectionProtocol(project) With {.Dock = DockStyle.Fill}, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                Dim cmds As New List(Of Undo.Command)
                AddHandler panel.DataChanged, Sub(c, sender) cmds.Add(c)
                frm.Controls.Add(panel)
                frm.Show()
                ' The library's message and its list of texts are answered with OK, the list with text A picked.
                AddHandler timer.Tick, Sub()
                                           Dim dlg = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Modal AndAlso f.AcceptButton IsNot Nothing)
                                           If dlg Is Nothing Then Return
                                           Dim lst = dlg.Controls.OfType(Of ListBox).FirstOrDefault
                                           If lst IsNot Nothing Then lst.SelectedItem = a
                                           dlg.AcceptButton.PerformClick()
                                       End Sub
                timer.Start()
                panel.TabTests.Tab.Selected = True
                project.InspectionProtocol.TestingCheckRemarks = a
                panel.btnTestsToLib.PerformClick()
                project.InspectionProtocol.TestingCheckRemarks = "B"
                panel.btnTestsFromLib.PerformClick()
                Assert.AreEqual(a, panel.TextTESTING_CHECK_REMARKS.Text)
                cmds.Single.Unexecute()
                Assert.AreEqual("B", panel.TextTESTING_CHECK_REMARKS.Text)
                cmds.Single.Execute(True)
                Assert.AreEqual(a, panel.TextTESTING_CHECK_REMARKS.Text)
            End Using
        End Sub

        ''' <summary>
        ''' The material properties window of Music school's DB1 sockets circuit, sized automatically, shows its
        ''' ratings with the sized one (16 A) active and in view.
        ''' </summary>
        <TestMethod()> Public Sub MaterialPropertiesShowTheSizedRatingInView()
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", "Music school.elecproj"), file)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Dim circuit = opened.PPCNode.GetSubPinakesRecursive()(0).AllCircuits.Single(Function(c) c.SingleLineNo = 2)
            Assert.IsFalse(circuit.OvercurrentMaterial.MaterialDetailManually)
            Dim rating As Double = 0, shown As Boolean = False, caption As String = Nothing
            Using frm As New UI.frmEditMaterialProperties, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           If Not frm.Visible Then Return
                                           timer.Stop()
                                           Dim grid = CType(frm.Controls.Find("GridDetails", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                           rating = CType(grid.ActiveRow.ListObject, MaterialDetails).RatedValue
                                           Dim view As DataGridView = grid
                                           Dim row = view.GetRowDisplayRectangle(view.CurrentCell.RowIndex, True)
                                           shown = row.Height > 0 AndAlso row.Bottom <= view.ClientSize.Height
                                           caption = grid.DisplayLayout.Bands(0).Columns("RatedValue").Header.Caption
                                           frm.Close()
                                       End Sub
                timer.Start()
                frm.ShowDialog(circuit.OvercurrentMaterial, opened.ElectricalSettings)
            End Using
            Assert.AreEqual(16.0, rating)
            Assert.IsTrue(shown)
            StringAssert.StartsWith(caption, "Rating")
        End Sub

        ''' <summary>
        ''' The material properties window sized automatically shows its ratings without the row selectors it turns on only
        ''' while it selects the sized rating.
        ''' </summary>
        <TestMethod()> Public Sub MaterialPropertiesSizedAutomaticallyShowNoRowSelectors()
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            IO.File.Copy(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("sample_projects", "Music school.elecproj"), file)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened = CType(VelmeMex.Tests.TestBed.Current.OpenProject(file, result), ElectricalProject)
            opened.Unlock()
            IO.File.Delete(file)
            Dim circuit = opened.PPCNode.GetSubPinakesRecursive()(0).AllCircuits.Single(Function(c) c.SingleLineNo = 2)
            Dim selectors As Boolean = True
            Using frm As New UI.frmEditMaterialProperties, timer As New System.Windows.Forms.Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           If Not frm.Visible Then Return
                                           timer.Stop()
                                           selectors = CType(CType(frm.Controls.Find("GridDetails", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid), DataGridView).RowHeadersVisible
                                           frm.Close()
                                       End Sub
                timer.Start()
                frm.ShowDialog(circuit.OvercurrentMaterial, opened.ElectricalSettings)
            End Using
            Assert.IsFalse(selectors)
        End Sub
    End Class
End Namespace
