Imports Microsoft.VisualStudio.TestTools.UnitTesting

''' <summary>
''' Report sections of the Reports tab whose tables must fill every column they declare, or the
''' document refuses them (Table.Verify, AddCell).
''' </summary>
<TestClass()> Public Class ReportSections

    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)
        VelmeMex.Tests.TestBed.Initialize(testContext, True)
    End Sub

    <TestInitialize()> Public Sub TestInitialize()
        VelmeMex.Heating.Tests.Abbreviations.Reset()
        VelmeMex.Heating.Tests.Abbreviations.TestInitialize()
    End Sub

    ''' <summary>The heat pump families of the template fill their data sheet, photo and drawing tables included.</summary>
    <TestMethod()> Public Sub HeatPumpsList_FillsItsTables()
        Dim families = prjh.GetProductTables(VelmeMex.Products.Categories.HeatPump).ToList
        Assert.IsTrue(families.Any)
        Dim report As New VelmeMex.Heating.Products.Reports.HeatPumpsList(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), families)
        report.FillContent()
        Assert.IsTrue(report.Content.Elements.OfType(Of VelmeMex.Documents.Table).Count >= 6)
    End Sub

    ''' <summary>A boiler's row of the models table puts its dimensions under the dimension headings and its power under thermal power.</summary>
    <TestMethod()> Public Sub HeatingBoilersList_ModelsUnderTheirHeadings()
        Dim family As New VelmeMex.Heating.Products.HeatBoilerTable
        family.Models.Add(New VelmeMex.Heating.Products.HeatBoilerModel With {.Name = "B24", .Qmin = 8, .Qmax = 24, .Height = 700, .Length = 400, .Depth = 300})
        Dim report As New VelmeMex.Heating.Products.Reports.HeatingBoilersList(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), {family})
        report.FillContent()
        Dim texts = report.Content.Elements.OfType(Of VelmeMex.Documents.Table).Last.Cells.Select(Function(c) c.ToString).ToList
        ' Height is the third of ten columns, thermal power the last; the data row is the third row.
        Assert.AreEqual((700).ToString("N0"), texts(22))
        Assert.AreEqual($"{8:N2} - {24:N2}", texts(29))
    End Sub

    ''' <summary>A manifold's table of hydronic circuits holds its fifteen columns: the pressure-drop heading spans the last five.</summary>
    <TestMethod()> Public Sub OnePipeCircuits_ManifoldTableHasFifteenColumns()
        Dim report As New VelmeMex.Heating.Reports.OnePipeCircuits(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), prjh)
        Dim table = report.GetBody2Table(AddManifold(2, 2))
        Assert.AreEqual(15, table.NumberOfColumns)
        table.Verify()
    End Sub

    ''' <summary>A one-pipe loop's water flow, in its row and in the totals and on its calculation sheet, reads in the circuit flow unit of its heading: G = Q / (1.163 × σ) l/h.</summary>
    <TestMethod()> Public Sub OnePipeCircuits_LoopsWaterFlowInTheCircuitFlowUnit()
        Dim manifold = AddManifold(0, 0)
        Dim radiator = AddRadiator(3, 0)
        ClickSinglePipeTool()
        VelmeMex.Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsSupplyPoint)
        VelmeMex.Architectural.Tests.Abbreviations.Click(1.5, 1)
        VelmeMex.Architectural.Tests.Abbreviations.Click(radiator.GetConnectionPoints(VelmeMex.Piping.Elements.ConnectionPoint.Status.Unconnected, VelmeMex.Piping.Elements.ConnectionPoint.Pairing.Paired).Single.RefSupplyPoint)
        VelmeMex.Architectural.Tests.Abbreviations.Click(1.5, -1)
        VelmeMex.Architectural.Tests.Abbreviations.Click(manifold.GetFirstUnconnectedSecondaryPortsReturnPoint)
        Dim route = prjh.PipeRoutes.Single
        Dim report As New VelmeMex.Heating.Reports.OnePipeCircuits(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), prjh)
        Dim texts = report.GetBody2Table(manifold).Cells.Select(Function(c) c.ToString).ToList
        Dim g = (route.Q / (1.163 * route.Sigma)).ToString("N1")
        Assert.AreEqual(2, texts.Where(Function(t) t = g).Count, $"G {g} l/h in: {String.Join(" | ", texts)}")
        ' The circuit's calculation sheet gives the same flow in the same unit.
        Dim sheet As New VelmeMex.Heating.Reports.OnePipeCalculations(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), prjh)
        CollectionAssert.Contains(sheet.GetBody1Table(route).Cells.Select(Function(c) c.ToString).ToList, (route.Q / (1.163 * route.Sigma)).ToString("N2"))
    End Sub

    ''' <summary>A project that never set the buffer-tank break lists its branches without it.</summary>
    <TestMethod()> Public Sub BranchesSourceToEmitter_NoBreakOnBufferTanksUnlessSet()
        Dim report As New VelmeMex.Heating.Reports.ListOfBranchesSourceToEmitter(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), prjh)
        Assert.IsFalse(report.BreakToBufferTank)
    End Sub

    ''' <summary>A boiler whose only radiator is not yet piped lists no branches instead of failing.</summary>
    <TestMethod()> Public Sub BranchesSourceToEmitter_UnpipedRadiatorListsNoBranches()
        AddWallhungBoiler(0, 0)
        AddRadiator(3, 0)
        Dim report As New VelmeMex.Heating.Reports.ListOfBranchesSourceToEmitter(New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports()), prjh)
        report.FillContent()
        Dim texts = report.Content.Elements.OfType(Of VelmeMex.Documents.Table).Last.Cells.Select(Function(c) c.ToString).ToList
        CollectionAssert.Contains(texts, VelmeMex.Applications.SimpleLocalization.L("No source-to-emitter branches found", "Δεν βρέθηκαν κλάδοι από πηγές έως εκπομπούς"))
    End Sub

    ''' <summary>The Reports tab's cover holds the project's name, description and engineer.</summary>
    <TestMethod()> Public Sub Cover_HoldsTheProjectsData()
        prjh.Description = "Two flats"
        prjh.Engineers.Add(New VelmeMex.Models.Engineer("Maria", "Papadopoulos"))
        Dim tree = CType(New VelmeMex.Heating.UI.pnlProjectOutput(prjh).Controls.Find("ReportsTree", True).Single, TreeView)
        Dim cover = CType(tree.Nodes.Find("Cover", True).Single.Tag, Func(Of VelmeMex.Documents.Section)).Invoke
        Dim texts = cover.Content.Elements.OfType(Of VelmeMex.Documents.Table).SelectMany(Function(t) t.Cells).Select(Function(c) c.ToString).ToList
        CollectionAssert.IsSubsetOf({prjh.Name, "Two flats", "Papadopoulos Maria"}, texts)
    End Sub

    ''' <summary>A PDF made before the heat load tab is visited prints the loads that tab shows: a new wall's surfaces are discovered and the loads calculated first.</summary>
    <TestMethod()> Public Sub ProducePdf_PrintsTheHeatLoadTabsLoads()
        VelmeMex.Architectural.Tests.Abbreviations.ClickBuildingModelRibbonTab()
        VelmeMex.Architectural.Tests.Abbreviations.ClickWallTool()
        VelmeMex.Architectural.Tests.Abbreviations.Click({0, 0}, {10, 0})
        VelmeMex.Architectural.Tests.Abbreviations.ClickFinishContextMenuItem()
        VelmeMex.Architectural.Tests.Abbreviations.ClickRoomTool()
        VelmeMex.Architectural.Tests.Abbreviations.ClickBoxPoints(0, 0, 10, 10)
        Dim pnl As New VelmeMex.Heating.UI.pnlProjectOutput(prjh)
        CType(pnl.Controls.Find("ReportsTree", True).Single, TreeView).Nodes.Find("HeatLossesListEN12831", True).Single.Checked = True
        Try
            pnl.Action("producepdf")
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        Dim printed = prjh.Rooms.Single.PhiTI
        ClickHeatLoadRibbonTab()
        Assert.IsTrue(printed > 0)
        Assert.AreEqual(prjh.Rooms.Single.PhiTI, printed)
    End Sub

    ''' <summary>The bill of quantities' print preview writes its PDF (no viewer here to show it).</summary>
    <TestMethod()> Public Sub Quantities_PrintPreviewWritesThePdf()
        Dim start = Date.Now.AddSeconds(-1)
        Try
            Call New VelmeMex.Heating.UI.pnlQuantities(prjh).Action("printpreview")
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        Assert.IsTrue(New DirectoryInfo(Path.GetTempPath).GetFiles("*.pdf").Any(Function(f) f.LastWriteTime >= start))
    End Sub

End Class
