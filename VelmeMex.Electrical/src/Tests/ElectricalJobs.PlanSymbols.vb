Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Tests.Abbreviations
Imports VelmeMex.WindowsForms.Toolsets
Imports Point = VelmeMex.Geometry.Point

Namespace Tests

    ''' <summary>
    ''' The plan's symbols as the Building model's tools place them: box, anchor points, power and
    ''' circuit; the PV equipment tools.
    ''' </summary>
    Partial Public Class ElectricalJobs

        Private Shared ReadOnly Property PlanProject As ElectricalProject
            Get
                Return CType(VelmeMex.Tests.TestBed.Current.project, ElectricalProject)
            End Get
        End Property

        ''' <summary>Clicks a Building model tool of the ribbon, then the plan at a point.</summary>
        Private Shared Function ClickToolAt(toolKey As String, p As Point) As ITool
            frm.ClickBuildingModelRibbonTab()
            frm.ClickRibbonButton(toolKey)
            Dim pnl = CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
            If p IsNot Nothing Then pnl.Editor2dClick(p)
            Return pnl.ActiveTool
        End Function

        <TestMethod()> Public Sub DrawnSymbolIsHitAndAnchoredWhereItsBlockIs()
            ' A wall switch: its block's circle is its connection point.
            Dim switch = Symbols.SharedLib.SymbolGroups.First(Function(g) g.Type = Enumerations.SymbolCategory.Wall_Switches).Symbols(0)
            Dim s As New eSymbol(New Point(2, 3, 0), switch.BlockName) With {.LibSymbol = switch}
            Sketches.Sketcher.GetSymbolSketch(New VelmeMex.Drawings.Document().vdDoc, s, False, 0, Architectural.Sketches.Sketcher2D.SketchType.Normal)
            Assert.IsTrue(s.IsPointInside(New Point(2.02, 3.02, 0)))
            Assert.IsTrue(s.AnchorPoints.Single().Equals2D(New Point(2, 3, 0), 0.001))
        End Sub

        ''' <summary>The symbols of the PV modules category hold no cooking appliance.</summary>
        <TestMethod()> Public Sub PVModulesCategoryHoldsNoCookingAppliance()
            Dim cooker = Symbols.SharedLib.SymbolGroups.First(Function(g) g.Type = Enumerations.SymbolCategory.Appliances_Cooking).Symbols(0)
            Assert.IsFalse(Symbols.SharedLib.GetAllSymbolsByToolCollection(Enumerations.SymbolCategory.PVModules).Contains(cooker))
        End Sub

        ''' <summary>The per-room symbols legend lists its floor's symbols under their room, and a click where it is drawn picks it.</summary>
        <TestMethod()> Public Sub RoomsLegendListsRoomsAndIsPickedWhereDrawn()
            Dim floor = PlanProject.Building.ActiveFloor
            Dim s As New eSymbol(New Point(1, 1, 0), "") With {.Floor = floor, .LibSymbol = Symbols.SharedLib.SymbolGroups(0).Symbols(0), .Room = New Architectural.Elements.Room("Kitchen", floor, Nothing)}
            PlanProject.Building.Elements.Add(s)
            Dim legend As New SymbolsLegend(SymbolsLegend.LegendType.QuantitiesPerRoom, New Point(20, 20, 0), 1, floor)
            Dim texts = legend.GetSketch(New VelmeMex.Drawings.Document().vdDoc, False, Architectural.Sketches.Sketcher2D.SketchType.Normal).Figures.OfType(Of VectorDraw.Professional.vdFigures.vdText).Select(Function(t) t.TextString).ToList
            PlanProject.Building.Elements.Remove(s)
            CollectionAssert.Contains(texts, "Kitchen")
            Assert.IsTrue(legend.IsPointInside(New Point(20.2, 20.05, 0), 0))
        End Sub

        ''' <summary>The library's "Data outlet RJ45" (in every sample but the solar parks) clicked with the arrow tool is selected and shows its tool's toolset, the data tool's, which offers it (no tool answered for its group and the click threw).</summary>
        <TestMethod()> Public Sub DataOutletClickedWithTheArrowShowsItsToolset()
            Dim rj45 = Symbols.SharedLib.SymbolGroups.SelectMany(Function(g) g.Symbols).Single(Function(x) x.NameEnglish = "Data outlet RJ45")
            Dim s As New eSymbol(New Point(11, 2, 0), rj45.BlockName) With {.Floor = PlanProject.Building.ActiveFloor, .LibSymbol = rj45}
            Sketches.Sketcher.GetSymbolSketch(New VelmeMex.Drawings.Document().vdDoc, s, False, 0, Architectural.Sketches.Sketcher2D.SketchType.Normal)
            PlanProject.Building.Elements.Add(s)
            Dim tool = ClickToolAt("ArrowTool", New Point(11, 2, 0))
            CollectionAssert.Contains(PlanProject.Building.ActiveFloor.Selection, s)
            Dim cb = CType(tool.Toolset.GetTool("ElectricalSymbol"), Combobox)
            Assert.AreSame(rj45, cb.Value)
            CollectionAssert.Contains(cb.Items.Select(Function(i) i.Value).ToList, rj45)
        End Sub

        <TestMethod()> Public Sub PlacedSocketTakesTheLibraryPower()
            ClickToolAt("SocketsTool", New Point(1, 1, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            Assert.IsTrue(s.Power > 0)
            Assert.AreEqual(s.LibSymbol.Watt, s.Power)
        End Sub

        ''' <summary>A placed symbol resketches its floor's legend: drawn only while the floor shows it.</summary>
        <TestMethod()> Public Sub FloorLegendIsDrawnOnlyWhileItsFloorShowsIt()
            Dim floor = PlanProject.Building.ActiveFloor
            For Each show In {False, True}
                floor.LegendVisible = show
                ClickToolAt("SocketsTool", New Point(4, 4, 0))
                Dim pnl = CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
                Assert.AreEqual(show, pnl.ActiveFloorSketch.Sketches.Where(Function(sk) sk.Element Is floor.Legend).SelectMany(Function(sk) sk.Figures).Any())
            Next
            floor.LegendVisible = False
        End Sub

        ''' <summary>A placed socket is listed in its floor's shown legend, which stands where a new floor puts its legend.</summary>
        <TestMethod()> Public Sub ShownFloorLegendListsThePlacedSymbolAtTheFloorsLegendPoint()
            Dim floor = PlanProject.Building.ActiveFloor
            floor.LegendVisible = True
            ClickToolAt("SocketsTool", New Point(5, 5, 0))
            Dim pnl = CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
            Dim texts = pnl.ActiveFloorSketch.Sketches.Where(Function(sk) sk.Element Is floor.Legend).SelectMany(Function(sk) sk.Figures).OfType(Of VectorDraw.Professional.vdFigures.vdText).ToList
            floor.LegendVisible = False
            CollectionAssert.Contains(texts.Select(Function(t) t.TextString).ToList, PlanProject.Building.Elements.OfType(Of eSymbol).Last.ToString)
            Assert.IsTrue(New Point(texts(0).InsertionPoint).Equals2D(New Architectural.Elements.Floor("", 0, PlanProject.Building).Legend.TopLeft))
        End Sub

        <TestMethod()> Public Sub CableToolsetOffersTheCircuitsOfItsBoard()
            Dim board = PlanProject.PPCNode.GetSubPinakesRecursive()(0)
            board.MainBusbar.BusBarElements.Add(Elements.Circuit.NewFeeder(board, PlanProject.ElectricalSettings))
            Dim tool = ClickToolAt("CableLineTool", Nothing)
            tool.UpdateMyToolset("CableLinePinakas", New ComboboxChangedEventArgs(Nothing, board))
            Dim circuits = CType(tool.Toolset.GetTool("CableLineCircuit"), Combobox).Items.Select(Function(i) i.Value)
            CollectionAssert.IsSubsetOf(board.AllCircuits.ToList, circuits.ToList)
        End Sub

        ''' <summary>A board picked in the cable tool's combo on the ribbon's open overflow: the ribbon is built anew and its old overflow leaves no disposed strip holding the keys and clicks (the next click read its handle and ended the program).</summary>
        <TestMethod()> Public Sub BoardPickedOnTheRibbonOverflowLeavesTheRibbonUsable()
            Dim board = PlanProject.PPCNode.GetSubPinakesRecursive()(0)
            ' Shown as after start-up (no welcome screen), so the ribbon has its handles and overflow.
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            Dim tool = ClickToolAt("CableLineTool", Nothing)
            Application.DoEvents()
            Dim ribbon = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of TabControl).Single
            ribbon.SelectedTab = ribbon.TabPages("TabModel")
            Dim strip = ribbon.SelectedTab.Controls.OfType(Of ToolStrip).Single
            strip.OverflowButton.ShowDropDown()
            Dim combo = CType(strip.Items("CableLinePinakas"), ToolStripComboBox)
            combo.SelectedIndex = combo.Items.Cast(Of Object).ToList.FindIndex(Function(i) i.ToString = board.ShortName)
            Application.DoEvents()
            Dim capture = CType(GetType(Application).GetProperty("KeyboardCapture", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static).GetValue(Nothing), Control)
            frm.Hide()
            Assert.IsFalse(capture IsNot Nothing AndAlso capture.IsDisposed)
            Assert.AreSame(board, CType(tool.Toolset.GetTool("CableLinePinakas"), Combobox).Value)
        End Sub

        ''' <summary>The architectural Symbol tool after the Sockets tool: its symbol button does not meet the sockets' symbol combo on the ribbon (the update threw), and it places its symbol.</summary>
        <TestMethod()> Public Sub ArchitecturalSymbolToolAfterTheSocketsToolPlacesItsSymbol()
            ClickToolAt("SocketsTool", New Point(5, 1, 0))
            Dim before = PlanProject.Building.Elements.OfType(Of Architectural.Elements.Symbol).Count
            ClickToolAt("SymbolTool", New Point(6, 1, 0))
            Assert.AreEqual(before + 1, PlanProject.Building.Elements.OfType(Of Architectural.Elements.Symbol).Count)
        End Sub

        ''' <summary>The ribbon's overflow closed with Escape hands the keys to its strip; a tool picked next builds the ribbon anew, and the disposed strip must not keep them (the next click on the plan read its handle and ended the program).</summary>
        <TestMethod()> Public Sub OverflowClosedWithEscapeLeavesTheRibbonUsable()
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            ClickToolAt("AnnotationTool", Nothing)
            Application.DoEvents()
            Dim ribbon = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of TabControl).Single
            Dim strip = ribbon.SelectedTab.Controls.OfType(Of ToolStrip).Single
            strip.OverflowButton.ShowDropDown()
            ' Escape as the overflow takes it.
            GetType(ToolStrip).GetMethod("ProcessDialogKey", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(strip.OverflowButton.DropDown, {Keys.Escape})
            ClickToolAt("AnnotationTool", Nothing)
            Application.DoEvents()
            Dim capture = CType(GetType(Application).GetProperty("KeyboardCapture", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Static).GetValue(Nothing), Control)
            frm.Hide()
            Assert.IsFalse(capture IsNot Nothing AndAlso capture.IsDisposed)
        End Sub

        ''' <summary>A number box a tool hosts on the ribbon has its height (it had none), and while it is edited the ribbon says so, which keeps a Delete typed there from the plan.</summary>
        <TestMethod()> Public Sub RibbonNumberBoxShowsAndIsEdited()
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            ClickToolAt("SocketsTool", Nothing)
            Application.DoEvents()
            Dim ribbon = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of TabControl).Single
            Dim strip = ribbon.SelectedTab.Controls.OfType(Of ToolStrip).Single
            strip.OverflowButton.ShowDropDown()
            Dim host = CType(strip.Items("SymbolScale"), ToolStripControlHost)
            host.Control.Controls.OfType(Of System.Windows.Forms.NumericUpDown).Single.Focus()
            Application.DoEvents()
            Dim wrapper = CType(GetType(VelmeMex.Applications.MainForms.frmProjectMain).GetProperty("_ToolWrapper", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).GetValue(frm), ToolsetWrapper)
            Dim inEdit = wrapper.InEdit
            frm.Hide()
            Assert.IsTrue(host.Height > 0)
            Assert.IsTrue(inEdit)
        End Sub

        ''' <summary>A number box of the ribbon's overflow edited, then the overflow closed: the edit ends with it, and Delete deletes the selected socket (the box kept the edit and every Delete was left to it).</summary>
        <TestMethod()> Public Sub RibbonOverflowClosedAfterABoxEditLeavesDeleteToThePlan()
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            ClickToolAt("SocketsTool", Nothing)
            Application.DoEvents()
            Dim ribbon = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of TabControl).Single
            Dim strip = ribbon.TabPages("TabModel").Controls.OfType(Of ToolStrip).Single
            strip.OverflowButton.ShowDropDown()
            CType(strip.Items("SymbolScale"), ToolStripControlHost).Control.Controls.OfType(Of System.Windows.Forms.NumericUpDown).Single.Focus()
            Application.DoEvents()
            strip.OverflowButton.DropDown.Close()
            Application.DoEvents()
            CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel).Editor2dClick(New Point(3, 8, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            ClickToolAt("ArrowTool", New Point(3, 8, 0))
            frm.ProcessKeyStroke(False, False, False, Keys.Delete)
            frm.Hide()
            Assert.IsFalse(PlanProject.Building.Elements.Contains(s))
        End Sub

        ''' <summary>The sockets tool picked a second time shows its number boxes again, and a scale typed there is the next socket's (the ribbon's rebuild disposed the tool's own box).</summary>
        <TestMethod()> Public Sub RibbonNumberBoxesShowAgainOnTheToolsNextPick()
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            ClickToolAt("SocketsTool", Nothing)
            Application.DoEvents()
            ClickToolAt("ArrowTool", Nothing)
            Application.DoEvents()
            ClickToolAt("SocketsTool", Nothing)
            Application.DoEvents()
            Dim ribbon = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of TabControl).Single
            Dim host = CType(ribbon.TabPages("TabModel").Controls.OfType(Of ToolStrip).Single.Items("SymbolScale"), ToolStripControlHost)
            host.Control.Controls.OfType(Of System.Windows.Forms.NumericUpDown).Single.Value = 2.5D
            CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel).Editor2dClick(New Point(9, 2, 0))
            frm.Hide()
            Assert.AreEqual(2.5, PlanProject.Building.Elements.OfType(Of eSymbol).Last.Scale, 0.0001)
        End Sub

        ''' <summary>The Undo of the ribbon's quick access toolbar (the title bar's tools) takes a placed socket back (the toolbar was never shown).</summary>
        <TestMethod()> Public Sub QuickAccessUndoTakesThePlacedSocketBack()
            VelmeMex.Applications.MainForms.FormsApplication.MainFormShown = True
            frm.Show()
            ClickToolAt("SocketsTool", New Point(6, 9, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            Application.DoEvents()
            Dim qat = frm.Controls.OfType(Of Infragistics.Win.UltraWinToolbars.UltraToolbarsDockArea).Single(Function(a) a.Dock = DockStyle.Top).Controls.OfType(Of ToolStrip).Single(Function(t) t.Name = "QuickAccessToolbar")
            qat.Items("Undo").PerformClick()
            frm.Hide()
            Assert.IsFalse(PlanProject.Building.Elements.Contains(s))
        End Sub

        ''' <summary>A selection that starts with a legend, then symbols of one board and circuit: the board and circuit are the selection's common ones (only a first symbol or cable set them, so none was found).</summary>
        <TestMethod()> Public Sub SelectionStartingWithALegendSharesItsSymbolsBoardAndCircuit()
            Dim board = PlanProject.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, PlanProject.ElectricalSettings)
            Dim floor = PlanProject.Building.ActiveFloor
            Dim selection As New List(Of Architectural.Elements.Element) From {New SymbolsLegend(SymbolsLegend.LegendType.QuantitiesPerRoom, New Point(20, 20, 0), 1, floor)}
            For x = 1 To 2
                selection.Add(New eSymbol(New Point(x, 1, 0), "") With {.Floor = floor, .Pinakas = board, .Circuit = circuit})
            Next
            Assert.AreSame(board, VelmeMex.Electrical.Tools.ElectricalTools.GetCommonPinakas(selection, Nothing))
            Assert.AreSame(circuit, VelmeMex.Electrical.Tools.ElectricalTools.GetCommonCircuit(selection, Nothing))
        End Sub

        ''' <summary>A socket placed on a floor without rooms is listed in the project tree (roomless symbols were gathered only inside the loop over rooms).</summary>
        <TestMethod()> Public Sub ProjectTreeListsTheSocketOfAFloorWithoutRooms()
            ClickToolAt("SocketsTool", New Point(6, 1, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            Dim tools As New VelmeMex.Electrical.Tools.ElectricalTools(PlanProject) With {.ProjectTree = New TreeView}
            tools.UpdateProjectTree()
            Assert.IsTrue(tools.ProjectTree.Nodes.Find("ESYMBOL", True).Any(Function(n) n.Tag Is s))
        End Sub

        <TestMethod()> Public Sub SymbolGridOffersTheCircuitsOfItsBoard()
            Dim board = PlanProject.PPCNode.GetSubPinakesRecursive()(0)
            board.MainBusbar.BusBarElements.Add(Elements.Circuit.NewFeeder(board, PlanProject.ElectricalSettings))
            Dim tool = ClickToolAt("SocketsTool", New Point(2, 2, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            s.Pinakas = board
            Dim pg As New VelmeMex.WindowsForms.XPropertyGrid("English")
            tool.InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {s})
            CollectionAssert.IsSubsetOf(board.AllCircuits.ToList, pg.Properties("Circuit").ComboBoxItems.Select(Function(i) i.Item).ToList)
        End Sub

        ''' <summary>A placed socket dragged with the arrow tool while its floor shows the legend: the legend's resketch change keeps its values as given (it read a Schedule property the legend lacks and threw), and the socket moves.</summary>
        <TestMethod()> Public Sub SocketDraggedBesideTheShownLegendMoves()
            Dim floor = PlanProject.Building.ActiveFloor
            floor.LegendVisible = True
            ClickToolAt("SocketsTool", New Point(7, 7, 0))
            Dim s = PlanProject.Building.Elements.OfType(Of eSymbol).Last
            ClickToolAt("ArrowTool", New Point(7, 7, 0))
            CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel).Editor2dMouseDown_Drag_MouseUp(New Point(7, 7, 0), New Point(8, 7, 0))
            floor.LegendVisible = False
            Assert.IsTrue(s.InsertionPoint.Equals2D(New Point(8, 7, 0), 0.001))
        End Sub

        ''' <summary>A symbol's Room and Board rows are combos of the active floor's rooms and of the boards (they were text boxes that never committed).</summary>
        <TestMethod()> Public Sub SymbolGridOffersTheFloorsRoomsAndTheBoards()
            Dim tool = ClickToolAt("SocketsTool", New Point(3, 3, 0))
            Dim room As New Architectural.Elements.Room("Room 1", PlanProject.Building.ActiveFloor, Nothing)
            PlanProject.Building.Rooms.Add(room)
            Dim pg As New VelmeMex.WindowsForms.XPropertyGrid("English")
            tool.InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {PlanProject.Building.Elements.OfType(Of eSymbol).Last})
            PlanProject.Building.Rooms.Remove(room)
            CollectionAssert.Contains(pg.Properties("Room").ComboBoxItems.Select(Function(i) i.Item).ToList, room)
            CollectionAssert.Contains(pg.Properties("Pinakas").ComboBoxItems.Select(Function(i) i.Item).ToList, PlanProject.PPCNode.GetSubPinakesRecursive()(0))
        End Sub

        <TestMethod()> Public Sub SynchroniseGivesTheCircuitThePlansPowerInKW()
            Dim project As New ElectricalProject("Job sync", ElectricalStandard.HD384, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            For i = 1 To 2
                project.Building.Elements.Add(New eSymbol(New Point(i, 0, 0), "") With {.Pinakas = board, .Circuit = circuit, .Power = 300})
            Next
            Dim dlg As New UI.frmSyncronizePanel(board, project.Building)
            Assert.AreEqual($"{0.6:N3}", dlg.ListCircuits.Items(0).SubItems(3).Text)
        End Sub

        <TestMethod()> Public Sub PVInverterToolPlacesAnInverter()
            Dim before = PlanProject.GetBuildingInverterSymbols.Count
            Dim tool = ClickToolAt("PV_InverterTool", New Point(3, 3, 0))
            Assert.AreEqual(before + 1, PlanProject.GetBuildingInverterSymbols.Count)
            ' Its grid lists the transparency under Layout, with its colour.
            Dim pg As New VelmeMex.WindowsForms.XPropertyGrid("English")
            tool.InitializePropertyGrid(pg, New List(Of Architectural.Elements.Element) From {PlanProject.GetBuildingInverterSymbols.Last})
            pg.Source = PlanProject.GetBuildingInverterSymbols.Last
            Assert.AreEqual("Cat_Layout", pg.Properties("Transparency").Category)
        End Sub

        <TestMethod()> Public Sub SolarPageKeepsItsNamedPropertiesWhenRefreshed()
            Dim page As New UI.pnlElectricalSolar(PlanProject)
            page.UpdateControls()
            Dim grid = page.Controls.OfType(Of PropertyGrid).Single
            Assert.IsInstanceOfType(grid.SelectedObject, GetType(UI.pnlSettingsView.PropertySubset))
        End Sub

        <TestMethod()> Public Sub NetMeteringPackagesStandUnderTheirManufacturersPhases()
            ' The packages library lists a package under its manufacturer's category of its phases.
            Assert.IsTrue(NetMeteringPackages.SharedLib.NetMeteringPackages.All(Function(p) p.Manufacturer.Categories.Any(Function(c) c.ID = p.Phases)))
        End Sub

        <TestMethod(), Timeout(60000)> Public Sub SolarPagePicksThePackageAndUndoLeavesNone()
            Dim project As New ElectricalProject("Job package", ElectricalStandard.HD384, "")
            Dim host As New Form
            Dim page As New UI.pnlElectricalSolar(project)
            host.Controls.Add(page)
            host.Show()
            Dim cmd As Undo.Command = Nothing
            AddHandler page.DataChanged, Sub(c, sender) cmd = c
            Dim package = NetMeteringPackages.SharedLib.NetMeteringPackages.Last
            ' Answers the dialog: the package's node in its tree, then OK.
            Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of UI.frmSelectNetMeteringPackage).FirstOrDefault
                                       If frm Is Nothing OrElse Not frm.Visible Then Return
                                       timer.Stop()
                                       Dim tree = frm.Panel1.Controls.OfType(Of Libraries.UI.pnlLibNetMeteringPackages).Single.MyTree
                                       tree.SelectedNode = tree.Nodes.Find(package.guid.ToString, True).FirstOrDefault
                                       frm.ButtonOK.PerformClick()
                                   End Sub
            timer.Start()
            CType(page.Controls("buttonSelectPackage"), System.Windows.Forms.Button).PerformClick()
            host.Close()
            cmd.Execute()
            Assert.AreSame(package, project.ElectricalSettings.PVNetMeteringPackage)
            cmd.Unexecute()
            Assert.IsNull(project.ElectricalSettings.PVNetMeteringPackage)
        End Sub

        ''' <summary>A string of ten modules in a project located in Athens, picked from weather_files.lib.</summary>
        Private Shared Function StringInAthens(project As ElectricalProject) As PVStringFloorPlan
            Dim library As New WeatherFiles.Libraries.WeatherFiles(VelmeMex.Libraries.LibraryType.VelmeMex, project.Units)
            project.Location = library.Countries.SelectMany(Function(c) c.Locations.Cast(Of WeatherFiles.Location)).First(Function(l) l.Name = "Athens")
            Return New PVStringFloorPlan(New Point(0, 0, 0), project, 10, 1)
        End Function

        <TestMethod()> Public Sub PVStringYieldsEveryMonthAtALibraryLocation()
            Dim pv = StringInAthens(New ElectricalProject("Job PV yield", ElectricalStandard.HD384, ""))
            Assert.IsTrue(pv.GetOutputPerMonth.Values.All(Function(kWh) kWh > 0))
        End Sub

        <TestMethod()> Public Sub PVStringReportTakesItsTables()
            Dim project As New ElectricalProject("Job PV report", ElectricalStandard.HD384, "")
            Dim doc As New Documents.Document("", Documents.Template.Reports, "VelmeMex", "", "", Date.Now, "", True)
            doc.Sections.Add(New Reports.PvStringEnergyOutput(doc, StringInAthens(project), project))
            Assert.IsTrue(doc.Sections(0).Content.Elements.Count > 0)
        End Sub

        <TestMethod()> Public Sub PVStringReportIsWrittenIntoTheDocumentsFolder()
            ' The program makes its folder in the user's documents when it starts (Folders.Initialize).
            Dim folders = VelmeMex.Applications.Application.Current.Folders
            Dim docs = folders.MyDocumentsFolder()
            If IO.Directory.Exists(docs) AndAlso Not IO.Directory.EnumerateFileSystemEntries(docs).Any() Then IO.Directory.Delete(docs)
            folders.Initialize()
            Dim project As New ElectricalProject("Job PV report file", ElectricalStandard.HD384, "")
            Tools.PV_StringTool.ProduceReport(StringInAthens(project), project, False)
            Dim file = IO.Path.Combine(docs, "PV string energy output.pdf")
            Assert.IsTrue(IO.File.Exists(file), file)
            IO.File.Delete(file)
        End Sub

        ''' <summary>A PV array's shadow is sketched while the sun is up and not at midnight.</summary>
        <TestMethod()> Public Sub PVArrayCastsAShadowOnlyWhileTheSunIsUp()
            Dim project As New ElectricalProject("Job PV shadow", ElectricalStandard.HD384, "")
            Dim array As New PVArray_Symbol(New Point(0, 0, 0), project)
            Dim solar = project.Building.SolarSettings
            Dim doc As New VelmeMex.Drawings.Document()
            solar.SketchSolarShadings = False
            Dim unshaded = array.GetSketch3D(doc.vdDoc, False).Figures.Count
            solar.SketchSolarShadings = True
            solar.SolarTime = "12:00"
            Assert.IsTrue(array.GetSketch3D(doc.vdDoc, False).Figures.Count > unshaded)
            solar.SolarTime = "0:00"
            Assert.AreEqual(unshaded, array.GetSketch3D(doc.vdDoc, False).Figures.Count)
        End Sub

        ''' <summary>The string's monthly output chart, its one series unlabelled, lies where its axes are: its legend adds no far border.</summary>
        <TestMethod()> Public Sub PVOutputChartLiesWithinItsAxes()
            Dim doc As New VelmeMex.Drawings.Document()
            Charts.PVOutputChart.ForPvString(StringInAthens(New ElectricalProject("Job PV chart", ElectricalStandard.HD384, ""))).Draw(doc, Nothing)
            Assert.IsTrue(doc.vdDoc.Model.GetExtents().Width < 1000)
        End Sub

        ''' <summary>The PV monthly output window shows the whole chart: its 1.1 margin after the fit widens the view.</summary>
        <TestMethod()> Public Sub PVOutputWindowShowsTheWholeChart()
            Using form As New UI.frmPVOutput(StringInAthens(New ElectricalProject("Job PV window", ElectricalStandard.HD384, "")))
                form.Show()
                Dim chart = form.vdChart
                Dim extents = chart.ActiveDocument.Model.GetExtents()
                Assert.IsTrue(chart.ActiveDocument.ActiveLayOut.ViewSize >= Math.Max(extents.Height, extents.Width * chart.Height / chart.Width))
            End Using
        End Sub

        <TestMethod()> Public Sub UnassignedCableLineIsDescribedByItsName()
            Dim line As New CableLine(PlanProject.Building.ActiveFloor)
            Assert.AreEqual("Cable line", line("English"))
        End Sub

        ''' <summary>The plan's drawing control, moved over and clicked by the test.</summary>
        Private Class HoveredPlan
            Inherits VectorDraw.Professional.Control.VectorDrawBaseControl
            Public Sub Hover(x As Integer, y As Integer)
                OnMouseMove(New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
            End Sub
            Public Sub Press(x As Integer, y As Integer)
                OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            End Sub
            Public Sub Release(x As Integer, y As Integer)
                OnMouseUp(New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
            End Sub
        End Class

        ''' <summary>A drawing's Zoom window takes two picks (on one point it leaves the view), Zoom previous goes back to the view before it, and Pan moves the view by a left drag.</summary>
        <TestMethod()> Public Sub DrawingZoomWindowPreviousAndPanFollowTheMouse()
            Using host As New Form With {.ClientSize = New Drawing.Size(400, 400)}, plan As New HoveredPlan With {.Dock = DockStyle.Fill}
                host.Controls.Add(plan)
                host.Show()
                Dim doc = plan.ActiveDocument
                doc.ActiveLayOut.ViewSize = 400 ' a drawing unit a pixel, (0, 0) in the middle
                Applications.WindowsForms.ToolsHandler.VDrawToolAction("ZoomWindow", doc)
                plan.Release(100, 100)
                plan.Release(100, 100)
                Assert.AreEqual(400, doc.ActiveLayOut.ViewSize, 0.000001)
                Applications.WindowsForms.ToolsHandler.VDrawToolAction("ZoomWindow", doc)
                plan.Release(100, 100)
                plan.Release(200, 200)
                Assert.AreEqual(100, doc.ActiveLayOut.ViewSize, 0.000001)
                Assert.AreEqual(-50, doc.ActiveLayOut.ViewCenter.x, 0.000001)
                Applications.WindowsForms.ToolsHandler.VDrawToolAction("ZoomPrevious", doc)
                Assert.AreEqual(400, doc.ActiveLayOut.ViewSize, 0.000001)
                Applications.WindowsForms.ToolsHandler.VDrawToolAction("Pan", doc)
                plan.Press(200, 200)
                plan.Hover(250, 200)
                plan.Release(250, 200)
                Assert.AreEqual(-50, doc.ActiveLayOut.ViewCenter.x, 0.000001)
            End Using
        End Sub

        ''' <summary>The Building model's right-click Pan pans the plan by a left drag, as F5 does, until Esc ends it.</summary>
        <TestMethod()> Public Sub ContextMenuPanMovesThePlanByADragUntilEscape()
            ClickToolAt("ArrowTool", Nothing)
            Dim pnl = CType(frm.FocusedPanel, Architectural.UI.pnlBuildingModel)
            Dim plan = pnl.GetVdFramedControl().BaseControl
            Dim layout = plan.ActiveDocument.ActiveLayOut
            ' A left drag of 50 pixels to the right on the plan, as the control receives it.
            Dim drag = Sub()
                           For Each handler In {"OnMouseDown", "OnMouseMove", "OnMouseUp"}
                               GetType(Control).GetMethod(handler, System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(plan, {New MouseEventArgs(MouseButtons.Left, 1, If(handler = "OnMouseDown", 100, 150), 100, 0)})
                           Next
                       End Sub
            Dim showHelp = Applications.Application.Current.Settings.MessageSettings.Show2DPanMessage
            Applications.Application.Current.Settings.MessageSettings.Show2DPanMessage = False
            pnl.ClickContextMenuItem("Pan")
            Applications.Application.Current.Settings.MessageSettings.Show2DPanMessage = showHelp
            Dim x = layout.ViewCenter.x
            drag()
            Assert.AreEqual(x - 50 * layout.PixelSize, layout.ViewCenter.x, 0.000001)
            frm.ProcessKeyStroke(False, False, False, Keys.Escape)
            x = layout.ViewCenter.x
            drag()
            Assert.AreEqual(x, layout.ViewCenter.x, 0.000001)
        End Sub

        ''' <summary>The tooltip the tools set on the plan's document (a cable route's, hovered) shows over the plan, and goes when cleared.</summary>
        <TestMethod()> Public Sub PlanShowsTheDocumentsTooltip()
            Using host As New Form, plan As New HoveredPlan With {.Dock = DockStyle.Fill}
                host.Controls.Add(plan)
                host.Show()
                plan.ActiveDocument.ToolTipText = "3x(NYA 1x25) / DB1"
                plan.Hover(40, 40)
                Dim tip = CType(GetType(VectorDraw.Professional.Control.VectorDrawBaseControl).GetField("_toolTip", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance).GetValue(plan), ToolTip)
                Assert.AreEqual("3x(NYA 1x25) / DB1", tip.GetToolTip(plan))
                plan.ActiveDocument.ToolTipText = ""
                plan.Hover(60, 60)
                Assert.AreEqual("", tip.GetToolTip(plan))
            End Using
        End Sub
    End Class
End Namespace
