Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Tests.Abbreviations
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements

''' <summary>
''' The jobs that compute with the shipped template and libraries: the outside-air profile of the
''' template's location, the nearest prototypes of its construction types, radiator sizing.
''' </summary>
<TestClass()> Public Class ShippedData

    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()> Public Sub TestInitialize()
        VelmeMex.Heating.Tests.Abbreviations.Reset()
        VelmeMex.Heating.Tests.Abbreviations.TestInitialize()
    End Sub

    ''' <summary>
    ''' A new project's location builds its hourly outside air for all twelve months, and every
    ''' construction type names the nearest prototype the cooling load asks for.
    ''' </summary>
    <TestMethod()> Public Sub NewProject_WeatherProfileAndNearestPrototypes()
        Dim errors As String = ""
        Assert.IsTrue(prjh.Location.CreateDailyOutsideAirProfile(errors), errors)
        Assert.AreEqual(12, prjh.Location.ToAir.Count)
        Dim missing = prjh.Building.ConstructionTypes.Where(Function(ct) ct.MustHaveNearestPrototype AndAlso Not ct.NearestPrototypeHasBeenSet).Select(Function(ct) ct.Code)
        Assert.AreEqual("", String.Join(", ", missing))
    End Sub

    ''' <summary>
    ''' Two radiators in a room of a given load each get the smallest model of the default table
    ''' whose output covers the load brought to the rating temperatures.
    ''' </summary>
    <TestMethod()> Public Sub TwoRadiatorsInARoom_GetAModelThatCoversItsLoad()
        Dim aroom = AddRoom(New Point(0, 0, 0, -1, -1), 5, 4)
        Dim room = prjh.Rooms.Single(Function(r) r.ArchRoom Is aroom)
        room.QNMode = VelmeMex.Heating.CentralHeating.RoomCalculationMode.Manually
        room.QN = 1500
        Dim radiators = {AddRadiator(1, 1), AddRadiator(4, 3)}
        For Each r In radiators
            Assert.AreSame(room, r.Room)
            r.SizeModel()
            Assert.IsTrue(r.Qmin60 > 1500, $"Qmin60 {r.Qmin60}")
            Dim covering = r.ModelTable.Models.Cast(Of VelmeMex.Heating.Products.RadiatorModel).Where(Function(m) m.GetPn(r.thita_V) >= r.Qmin60)
            Assert.IsTrue(covering.Any)
            Assert.AreEqual(covering.Min(Function(m) m.GetPn(r.thita_V)), r.Model.GetPn(r.thita_V))
        Next
    End Sub

    ''' <summary>
    ''' The template's DX, diffuser and circulator tables hold named, rated models; a diffuser has
    ''' a spigot for its duct.
    ''' </summary>
    <TestMethod()> Public Sub DXDiffuserAndPumpModels_AreNamedAndRated()
        Dim splits = prjh.DXSplitSystems.SelectMany(Function(t) t.Models.Cast(Of VelmeMex.Heating.Products.DXAirConditionerSplitSystemModel))
        Dim diffusers = prjh.AirDiffusers.SelectMany(Function(t) t.Models.Cast(Of VelmeMex.Heating.Products.AirDiffuserModel))
        Dim pumps = prjh.Pumps.SelectMany(Function(t) t.Models.Cast(Of VelmeMex.Piping.Products.PumpModel))
        Assert.IsTrue(splits.Count > 1 AndAlso splits.All(Function(m) m.Name <> "" AndAlso m.QC > 0 AndAlso m.EER > 0))
        Assert.IsTrue(diffusers.Any AndAlso diffusers.All(Function(m) m.Name <> "" AndAlso m.Connections.Count > 0 AndAlso m.TechnicalData.Count > 0))
        Assert.IsTrue(pumps.Any AndAlso pumps.All(Function(m) m.Name <> "" AndAlso m.MainPump_kW > 0))
    End Sub

    ''' <summary>
    ''' The template's apartment manifolds hold their balancing valves' Kv curve, so the circuits
    ''' piped to one are balanced in valve turns (-1 says the curve is empty).
    ''' </summary>
    <TestMethod()> Public Sub ApartmentManifold_BalancesItsCircuitsInValveTurns()
        Dim manifold = AddManifold(0, 0)
        For Each x In {2, 6}
            Dim radiator = AddRadiator(x, 4)
            ClickDoublePipeTool()
            VelmeMex.Heating.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsPairedPoint)
            VelmeMex.Heating.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Next
        Dim turns = manifold.OutgoingPipeRoutes.Select(Function(pr) pr.Valve_Turns_Balanced).ToList
        Assert.AreEqual(2, turns.Count)
        Assert.IsTrue(turns.All(Function(n) n > 0), String.Join(", ", turns))
    End Sub

    ''' <summary>
    ''' Each fan coil model's rated water flow carries its rated heat output at the 5 K drop of the
    ''' 50/45 rating (Q = G·ρ·c·ΔT), read in the project's circuit flow unit (l/h).
    ''' </summary>
    <TestMethod()> Public Sub FCUModels_RatedWaterFlowCarriesTheirOutput()
        For Each m In prjh.FCUs.SelectMany(Function(t) t.Models.Cast(Of VelmeMex.Heating.Products.FCUModel))
            Dim litresPerHour = m.GetGwn_H_50_45_ConvertToCircuitFlowRate(VelmeMex.Heating.Products.FCUFanSpeed.None, prjh.Units)
            Assert.AreEqual(m.QHmax_50_45 * 3600 / (4186 * 5), litresPerHour, litresPerHour * 0.1, m.Name)
        Next
    End Sub

    ''' <summary>
    ''' After a pump splits a pipe, the split-pipe tool splits a pipe in two, both halves on its
    ''' route (and flow).
    ''' </summary>
    <TestMethod()> Public Sub SplitPipe_AfterAPump_SplitsAPipeInTwo()
        Dim building = Architectural.Tests.Abbreviations.bld
        Dim manifold = AddManifold(0, 0)
        Dim radiator = AddRadiator(2, 2)
        ClickDoublePipeTool()
        Dim start = manifold.GetFirstUnconnectedSecondaryPortsPairedPoint
        VelmeMex.Heating.Tests.Abbreviations.Click(start)
        VelmeMex.Heating.Tests.Abbreviations.Click(start.Polar(Math.PI, 3))
        VelmeMex.Heating.Tests.Abbreviations.Click(start.Polar(Math.PI, 3).Polar(Math.PI / 2, 3))
        VelmeMex.Heating.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Dim pipe = building.GetPipes.OrderByDescending(Function(p) p.Polyline.Length).First
        ClickTool("Pump")
        VelmeMex.Heating.Tests.Abbreviations.Click(pipe.Polyline.GetLongestSegment().MidPoint)
        Dim pipeCount = building.GetPipes.Count

        ClickTool("Arrow")
        VelmeMex.Heating.Tests.Abbreviations.Click(pipe.Polyline.GetLongestSegment().MidPoint)
        VelmeMex.Tests.TestBed.Current.mainForm.ClickRibbonButton("SplitPipeBtn")
        VelmeMex.Heating.Tests.Abbreviations.Click(pipe.Polyline.GetLongestSegment().MidPoint)

        Assert.AreEqual(pipeCount + 1, building.GetPipes.Count)
        Assert.AreSame(pipe.PipeRoute, building.GetPipes.Last.PipeRoute)
    End Sub

    ''' <summary>
    ''' A click of the pump tool on a rigid pipe splits it at a new circulator, with the shipped
    ''' union, ball valve and coupling on each side of the pump.
    ''' </summary>
    <TestMethod()> Public Sub PumpOnRigidPipe_GetsUnionValveAndCoupling()
        Dim building = Architectural.Tests.Abbreviations.bld
        Dim manifold = AddManifold(0, 0)
        Dim radiator = AddRadiator(2, 2)
        ClickDoublePipeTool()
        Dim start = manifold.GetFirstUnconnectedSecondaryPortsPairedPoint
        VelmeMex.Heating.Tests.Abbreviations.Click(start)
        VelmeMex.Heating.Tests.Abbreviations.Click(start.Polar(Math.PI, 3))
        VelmeMex.Heating.Tests.Abbreviations.Click(start.Polar(Math.PI, 3).Polar(Math.PI / 2, 3))
        VelmeMex.Heating.Tests.Abbreviations.Click(radiator.GetUnconnectedDoublePipeConnectionPoint)
        Dim pipe = building.GetPipes.OrderByDescending(Function(p) p.Polyline.Length).First
        Assert.AreEqual(ConnectionPipe.PipeMaterials.Rigid, pipe.Material)
        Dim pipeCount = building.GetPipes.Count

        ClickTool("Pump")
        VelmeMex.Heating.Tests.Abbreviations.Click(pipe.Polyline.GetLongestSegment().MidPoint)

        Dim pump = building.Elements.OfType(Of Pump).Single
        Assert.AreSame(pump, pipe.ToElement)
        Assert.AreEqual(pipeCount + 1, building.GetPipes.Count)
        Dim outPipe = building.GetPipes.Single(Function(p) p.FromElement Is pump)
        For Each accessories In {pipe.OutletAccessories, outPipe.InletAccessories}
            Assert.AreEqual("PipeUnions, BallValve, PipeFittings", String.Join(", ", accessories.Select(Function(a) a.Table.Function)))
        Next
    End Sub

    ''' <summary>
    ''' The floor heating settings open on the project's supply and return line types (SOLID, DASHED),
    ''' which a drawing holds.
    ''' </summary>
    <TestMethod()> Public Sub FloorHeatingSettings_Open()
        Using pnl As New VelmeMex.Heating.UI.pnlFloorHeatingSettings(prjh, prjh.FloorHeatingSettings, prjh.Units)
        End Using
    End Sub

    ''' <summary>
    ''' UFH settings, fillet radii: after Ø16's radius is edited, Ctrl+Z (its Z let go after Ctrl)
    ''' opens no editor on the next row, so a click on Ø25 and a value there is one change of Ø25.
    ''' </summary>
    <TestMethod()> Public Sub FloorHeatingSettings_RadiusGrid_TakesAClickAndValueAfterCtrlZ()
        prjh.FloorHeatingSettings.DrawFillet = True
        Using host As New Form With {.Size = New Size(900, 900)}, pnl As New VelmeMex.Heating.UI.pnlFloorHeatingSettings(prjh, prjh.FloorHeatingSettings, prjh.Units)
            host.Controls.Add(pnl)
            host.Show()
            System.Windows.Forms.Application.DoEvents()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c, sender) cmds.Add(c)
            Dim grid = CType(pnl.Controls.Find("GridPipeDNRads", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim radii = prjh.FloorHeatingSettings.PlineDNRads
            Dim radius = grid.Columns("Radius").Index
            Dim enter = Sub(row As Integer, text As String)
                           grid.CurrentCell = grid(radius, row)
                           grid.BeginEdit(True)
                           grid.EditingControl.Text = text
                           grid.EndEdit()
                           System.Windows.Forms.Application.DoEvents()
                       End Sub
            enter(3, "0.12")
            grid.CurrentCell = grid(radius, 4)
            Dim keyUp = Message.Create(grid.Handle, &H101, New IntPtr(Keys.Z), IntPtr.Zero)
            GetType(Control).GetMethod("ProcessKeyMessage", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {keyUp})
            Dim cell = grid.GetCellDisplayRectangle(radius, 6, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Y + cell.Height \ 2, 0)})
            enter(grid.CurrentCell.RowIndex, "0.22")

            Assert.AreEqual("0.12, 0.15, 0.22", String.Join(", ", radii(3).Radius, radii(4).Radius, radii(6).Radius))
            Assert.AreEqual(2, cmds.Count)
            cmds(1).Unexecute()
            Assert.AreEqual(0.25, radii(6).Radius)
        End Using
    End Sub

    ''' <summary>
    ''' UFH settings, fillet radii (no row selectors): after Ctrl+Z of Ø16's radius, a press near the
    ''' bottom edge of Ø25's cell is a click on Ø25, not a row resize, so a value there is one change of Ø25.
    ''' </summary>
    <TestMethod()> Public Sub FloorHeatingSettings_RadiusGrid_TakesAClickOnACellsEdgeAfterCtrlZ()
        prjh.FloorHeatingSettings.DrawFillet = True
        Using host As New Form With {.Size = New Size(900, 900)}, pnl As New VelmeMex.Heating.UI.pnlFloorHeatingSettings(prjh, prjh.FloorHeatingSettings, prjh.Units)
            host.Controls.Add(pnl)
            host.Show()
            System.Windows.Forms.Application.DoEvents()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c, sender) cmds.Add(c)
            Dim grid = CType(pnl.Controls.Find("GridPipeDNRads", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim radius = grid.Columns("Radius").Index
            grid.CurrentCell = grid(radius, 3)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "0.12"
            grid.EndEdit()
            System.Windows.Forms.Application.DoEvents()
            cmds(0).Unexecute()
            System.Windows.Forms.Application.DoEvents()
            Dim cell = grid.GetCellDisplayRectangle(radius, 6, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, cell.X + cell.Width \ 2, cell.Bottom - 2, 0)})
            Assert.AreEqual(6, grid.CurrentCell.RowIndex)
            grid.BeginEdit(True)
            grid.EditingControl.Text = "0.22"
            grid.EndEdit()
            System.Windows.Forms.Application.DoEvents()

            Assert.AreEqual("0.15, 0.22", String.Join(", ", prjh.FloorHeatingSettings.PlineDNRads(3).Radius, prjh.FloorHeatingSettings.PlineDNRads(6).Radius))
            Assert.AreEqual(2, cmds.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Construction types, layers: a click on a layer's row selector makes it the active layer, so
    ''' Downwards turns on and moves that layer; Undo gives the order back.
    ''' </summary>
    <TestMethod()> Public Sub ConTypeLayers_RowSelectorClick_MovesThatLayer()
        Dim ct = prjh.Building.ConstructionTypes.First(Function(c) c.Details.Count > 2)
        Dim layers = ct.Details.ToList()
        Using host As New Form With {.Size = New Size(900, 900)}, pnl As New VelmeMex.Architectural.UI.ConstructionTypes.pnlEditConType(Nothing, "TabBuildingEnvelope", True) With {.Dock = DockStyle.Fill, .Units = prjh.Units}
            host.Controls.Add(pnl)
            host.Show()
            pnl.ActiveConstructionType = ct
            System.Windows.Forms.Application.DoEvents()
            Dim cmds As New List(Of VelmeMex.Undo.Command)
            AddHandler pnl.DataChanged, Sub(c, sender) cmds.Add(c)
            Dim grid = CType(pnl.Controls.Find("GridDetails", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Dim selector = grid.GetCellDisplayRectangle(-1, 1, False)
            GetType(Control).GetMethod("OnMouseDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New MouseEventArgs(MouseButtons.Left, 1, selector.X + selector.Width \ 2, selector.Y + selector.Height \ 2, 0)})

            Assert.IsTrue(pnl.ToolSet.GetTool("MoveDownLayer").Enabled)
            pnl.Action("MoveDownLayer")
            Assert.AreSame(layers(1), ct.Details(2))
            cmds.Single().Unexecute()
            CollectionAssert.AreEqual(layers, ct.Details.ToList())
        End Using
    End Sub

    ''' <summary>
    ''' Construction types, layers: Up moves the active cell to the layer above, one layer.
    ''' </summary>
    <TestMethod()> Public Sub ConTypeLayers_UpKey_MovesOneLayer()
        Dim ct = prjh.Building.ConstructionTypes.First(Function(c) c.Details.Count > 4)
        Using host As New Form With {.Size = New Size(900, 900)}, pnl As New VelmeMex.Architectural.UI.ConstructionTypes.pnlEditConType(Nothing, "TabBuildingEnvelope", True) With {.Dock = DockStyle.Fill, .Units = prjh.Units}
            host.Controls.Add(pnl)
            host.Show()
            pnl.ActiveConstructionType = ct
            System.Windows.Forms.Application.DoEvents()
            Dim grid = CType(pnl.Controls.Find("GridDetails", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            grid.ActiveCell = grid.Rows(4).Cells("Thickness")
            GetType(Control).GetMethod("OnKeyDown", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic).Invoke(grid, New Object() {New KeyEventArgs(Keys.Up)})

            Assert.AreEqual(3, grid.ActiveRow.Index)
        End Using
    End Sub

    ''' <summary>
    ''' The template's location (Athens) lies in a climate zone of the project's national standard.
    ''' </summary>
    <TestMethod()> Public Sub NewProject_LocationHasAClimateZone()
        Assert.IsNotNull(prjh.ClimateZone)
        Assert.AreEqual("Zone B", prjh.ClimateZone.Name)
    End Sub

    ''' <summary>
    ''' Climate data: the template's location, read back from the file, has the country and region
    ''' of the weather library's location with its guid.
    ''' </summary>
    <TestMethod()> Public Sub NewProject_LocationHasItsCountryAndRegion()
        Assert.AreEqual("Greece", prjh.Location.Country?.NameEnglish)
        Assert.AreEqual("Europe", prjh.Location.RegionNameEnglish)
    End Sub

    ''' <summary>
    ''' Climate data: the zone the template's location names is the zone the project finds for it.
    ''' </summary>
    <TestMethod()> Public Sub NewProject_LocationNamesItsClimateZone()
        Assert.AreEqual(prjh.ClimateZone.ID, prjh.Location.ClimateZoneID)
    End Sub

    ''' <summary>
    ''' Climate data: the mean monthly values of the project's location list the twelve months.
    ''' </summary>
    <TestMethod()> Public Sub ClimateData_MonthlyValuesListTheMonths()
        Using pnl As New VelmeMex.WeatherFiles.UI.pnlLocation(prjh.Units)
            pnl.ActiveLocation = prjh.Location
            Dim grid = CType(pnl.Controls.Find("DBGridMeanRadiationPerMonth", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
            Assert.AreEqual(12, grid.Rows.Count)
        End Using
    End Sub

    ''' <summary>
    ''' Climate data: Print preview with the weather file's top node selected, which holds no
    ''' monthly results, makes no report and throws nothing.
    ''' </summary>
    <TestMethod()> Public Sub ClimateData_PrintPreviewOnTheWeatherFileNode_MakesNoReport()
        Using pnl As New VelmeMex.WeatherFiles.UI.pnlLocation(prjh.Units)
            pnl.ActiveLocation = prjh.Location
            pnl.LoadWeatherFileTree()
            Dim tree = CType(pnl.Controls.Find("SplitTreeAndUltraGrids", True)(0), SplitContainer).Panel1.Controls.OfType(Of VelmeMex.WindowsForms.SearchableTreeView).Single.Tree
            tree.SelectedNode = tree.Nodes(0)
            Assert.IsNull(tree.SelectedNode.Tag)
            pnl.Action("printpreview")
        End Using
    End Sub

    ''' <summary>
    ''' Climate data: Select location... makes a city of the weather files library (Berlin) the
    ''' project's location, with its design temperatures for the heat and cooling loads; undo gives
    ''' the template's location back.
    ''' </summary>
    <TestMethod()> Public Sub ClimateData_SelectLocation_TakesACityOfTheWeatherFiles()
        Using host As New Form, general As New VelmeMex.Heating.UI.pnlHeatingGeneral(prjh)
            host.Controls.Add(general)
            host.Show()
            System.Windows.Forms.Application.DoEvents()
            Dim cmd As VelmeMex.Undo.Command = Nothing
            AddHandler general.DataChanged, Sub(c, sender) cmd = c
            Dim tree = general.Controls.Find("ProjectTree", True).OfType(Of TreeView).Single
            tree.SelectedNode = tree.Nodes("ClimateData")
            ' Answers the dialog: Berlin's row, then OK.
            Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim dlg = System.Windows.Forms.Application.OpenForms.OfType(Of VelmeMex.WeatherFiles.UI.frmSelectLibWeatherFiles).FirstOrDefault
                                       If dlg Is Nothing OrElse Not dlg.Visible Then Return
                                       timer.Stop()
                                       Dim grid = CType(dlg.Controls.Find("GridLocations", True)(0), Infragistics.Win.UltraWinGrid.UltraGrid)
                                       grid.ActiveRow = grid.Rows.First(Function(r) CType(r.ListObject, VelmeMex.WeatherFiles.Location).NameEnglish = "Berlin")
                                       dlg.DialogResult = System.Windows.Forms.DialogResult.OK
                                   End Sub
            timer.Start()
            CType(general.Controls.Find("buttonSelectLocation", True).Single, System.Windows.Forms.Button).PerformClick()
            cmd.Execute()
            Assert.AreEqual("Berlin", prjh.Location.NameEnglish)
            Assert.AreEqual(prjh.Location.WinterDesign1_PERCENT_Twb, prjh.HeatingSettings.THITA_e)
            Assert.AreEqual(prjh.Location.SummerDesign1_PERCENT_Tdb, prjh.CoolingSettings.OADBulbFromUser)
            Assert.AreEqual(12, prjh.Location.ToAir.Count)
            cmd.Unexecute()
            Assert.AreEqual("Athens", prjh.Location.NameEnglish)
        End Using
    End Sub

    ''' <summary>
    ''' Climate data: the shipped cities (the weather files library's five and the template's
    ''' location) say monthly mean temperatures are given only where their months hold them.
    ''' </summary>
    <TestMethod()> Public Sub ClimateData_ShippedCities_ClaimNoMonthlyMeansTheyDoNotHold()
        Dim library As New VelmeMex.WeatherFiles.Libraries.WeatherFiles(VelmeMex.Libraries.LibraryType.VelmeMex, prjh.Units)
        Dim cities = library.Countries.SelectMany(Function(c) c.Locations.Cast(Of VelmeMex.WeatherFiles.Location)).Concat({prjh.Location}).ToList
        Assert.AreEqual(6, cities.Count)
        Dim claiming = cities.Where(Function(l) l.MonthMeanTemperaturesDefined AndAlso l.MonthlyRadiation.All(Function(r) r.Thita_e = 0))
        Assert.AreEqual("", String.Join(", ", claiming.Select(Function(l) l.NameEnglish)))
    End Sub

    ''' <summary>
    ''' Each family of the shipped pipe, duct and manifold libraries, which carry the plan kinds of
    ''' pipe and manifold, has its library's category (the products panel reads it for the family's
    ''' grids); the product families, shipped and in the template, carry names in words.
    ''' </summary>
    <TestMethod()> Public Sub PipeAndManifoldFamilies_HaveTheirLibrarysCategory()
        Dim categories = {VelmeMex.Products.Categories.RigidPipes, VelmeMex.Products.Categories.FlexiblePipes, VelmeMex.Products.Categories.FlexibleDucts,
                          VelmeMex.Products.Categories.ApartmentManifolds, VelmeMex.Products.Categories.BoilerRoomManifolds, VelmeMex.Products.Categories.CustomMadeManifolds}
        For Each c In categories
            Dim tables = VelmeMex.Products.Manager.Instance.GetCachedLibrary(c, VelmeMex.Libraries.LibraryType.VelmeMex).Tables
            Assert.IsTrue(tables.Any, c.ToString)
            For Each t In tables
                Assert.AreEqual(c, VelmeMex.Products.Manager.Instance.GetModelTableCategory(t), t.Name)
            Next
        Next
        ' The product families, shipped and in the template, are named in words, not after their files (air_diffusers, burners ...).
        Dim families = VelmeMex.Products.Manager.Instance.ProductCategories.SelectMany(Function(c) VelmeMex.Products.Manager.Instance.GetCachedLibrary(c, VelmeMex.Libraries.LibraryType.VelmeMex).Tables.
            Concat(If(prjh.GetProductTables(c), {}))).ToList
        Assert.IsTrue(families.Count > 40 AndAlso families.All(Function(t) Char.IsUpper(t.Name(0)) AndAlso Not t.Name.Contains("_")), String.Join(", ", families.Select(Function(t) t.Name)))
    End Sub

End Class
