Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>
        ''' An essential load's circuit is listed among the loads fed by the generator, with its
        ''' total under the Power column of the eight-column table.
        ''' </summary>
        <TestMethod()> Public Sub LoadsFedByGeneratorListTheEssentialLoads()
            Dim project As New ElectricalProject("Job generator loads", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
            board.MainBusbar.BusBarElements.Add(circuit)
            circuit.Load.Criticality = project.AbsorbedPower.GetCriticalities(LoadCriticality.LoadCriticalities.Essential_Loads)(0)
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim report As New Reports.ListOfLoadsFedByGenerator(doc, project, Nothing)
            report.FillContent()
            Assert.AreEqual(8, report.Content.Elements.OfType(Of VelmeMex.Documents.Table).Last.Rows.Last.Cells.Count)
        End Sub

        ''' <summary>
        ''' The inspection protocol of the older forms under ELOT 60364 goes on past its first
        ''' blocks to the measurements 3.2-3.4, instruments, results and stamp.
        ''' </summary>
        <TestMethod()> Public Sub InspectionProtocolUnderELOT60364EndsWithItsStamp()
            Dim project As New ElectricalProject("Job protocol", ElectricalStandard.IEC60364, "")
            project.InspectionProtocol.AccordingToIndex = Installations.InspectionProtocol.Norm.ELOT60364
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            doc.AddDefaultStylesForElectrical()
            Dim report As New Installations.Reports.InspectionProtocol(doc, project)
            Assert.AreEqual(8, report.Content.Elements.Count)
        End Sub

        ''' <summary>
        ''' The load lists by criticality and by source list only the circuits of the boards selected
        ''' for the reports: with none selected, each table keeps its title, header and total rows.
        ''' </summary>
        <TestMethod()> Public Sub LoadListsLeaveOutUnselectedBoards()
            Dim project As New ElectricalProject("Job selected loads", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            For Each kind In {LoadCriticality.LoadCriticalities.Essential_Loads, LoadCriticality.LoadCriticalities.Critical_Loads}
                Dim circuit = Elements.Circuit.NewFeeder(board, project.ElectricalSettings)
                board.MainBusbar.BusBarElements.Add(circuit)
                circuit.Load.Criticality = project.AbsorbedPower.GetCriticalities(kind)(0)
            Next
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim none As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas)
            Dim reports As VelmeMex.Documents.Section() = {
                New Reports.ListOfLoadsPerCriticality(doc, {LoadCriticality.LoadCriticalities.Essential_Loads}, project, none),
                New Reports.ListOfLoadsFedByTransformer(doc, project, none),
                New Reports.ListOfLoadsFedByGenerator(doc, project, none),
                New Reports.ListOfLoadsFedByUPS(doc, project, none)}
            For Each report In reports
                CType(report, VelmeMex.Documents.IDeferredProduction).FillContent()
                ' The first table is the section title.
                Dim tables = report.Content.Elements.OfType(Of VelmeMex.Documents.Table).Skip(1).ToList
                Assert.IsTrue(tables.Count > 0 AndAlso tables.All(Function(t) t.Rows.Count = 3), report.GetType.Name)
            Next
        End Sub

        ''' <summary>
        ''' The reports that leave out medium-voltage boards leave the selection handed to every
        ''' report as it is, also when it is the list they were made with.
        ''' </summary>
        <TestMethod()> Public Sub ReportsKeepTheSharedBoardSelection()
            Dim project As New ElectricalProject("Job shared selection", ElectricalStandard.HD384, "")
            Dim mv As New Pinakas(project.ElectricalSettings, "Incomer", Nothing, "MV1", NodeTypeID.MediumVoltage)
            Dim selection As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pinakas) From {mv, project.PPCNode.GetSubPinakesRecursive()(0)}
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim reports As UI.IReportWithPinakesSelection() = {
                New Reports.ShortCircuit(doc, project, selection),
                New Reports.VoltageDrop(doc, project, selection),
                New Reports.ListOfDCLoads(doc, project, selection),
                New Reports.ListOfLoadsAlt(doc, project, selection)}
            For Each report In reports
                report.SetPinakesSelection(selection)
                Assert.AreEqual(2, selection.Count, report.GetType.Name)
            Next
        End Sub

        ''' <summary>A circuit's load names its type, as the cable report prints it.</summary>
        <TestMethod()> Public Sub LoadNamesItsType()
            Dim project As New ElectricalProject("Job load type", ElectricalStandard.HD384, "")
            Dim circuit = Elements.Circuit.NewFeeder(project.PPCNode.GetSubPinakesRecursive()(0), project.ElectricalSettings)
            circuit.Load.LoadType = LoadTypes.Sockets
            Assert.AreEqual("Sockets", circuit.Load.LoadTypeName)
        End Sub

        ''' <summary>The PV inverters list heads the models' nine DC values DC input, and the output table's height, width, depth and weight Dimensions.</summary>
        <TestMethod()> Public Sub PVInvertersListHeadsTheDimensionsOverTheOutputSizes()
            Dim family As New Products.PVInverterTable("Job inverters")
            family.Models.Add(New Products.PVInverterModel)
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim report As New Reporting.PVInvertersList(doc, {family})
            report.FillContent()
            ' The last two tables are the models' input and output; their second row holds the group heads.
            Dim tables = report.Content.Elements.OfType(Of VelmeMex.Documents.Table).ToList
            Dim heads = Function(t As VelmeMex.Documents.Table) String.Join(", ", t.Rows(1).Cells.Select(Function(c) c.ToString & " " & c.ColumnSpan))
            Assert.AreEqual("No 1, Model 1, Catalogue no 1, DC input 9", heads(tables(tables.Count - 2)))
            Assert.AreEqual("No 1, Model 1, Catalogue no 1, AC output 5, Dimensions 4", heads(tables.Last))
        End Sub

        ''' <summary>An undo reaching the Reports tab leaves its boards checked for the reports.</summary>
        <TestMethod()> Public Sub ReportsUndoKeepsTheBoardsChecked()
            Dim project As New ElectricalProject("Job reports undo", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Using pnl As New UI.pnlProjectOutput(project)
                pnl.Action("afterundo")
                Assert.IsTrue(VelmeMex.WindowsForms.Treeview.GetAllNodes(pnl.PanelsTree).Single(Function(n) n.Tag Is board).Checked)
            End Using
        End Sub

        ''' <summary>A floor plan whose print form is a drawing embedded in the project stands on that form: the form's block holds its figures.</summary>
        <TestMethod()> Public Sub FloorPlanOnAnEmbeddedFormHoldsTheForm()
            Dim project As New ElectricalProject("Job embedded form", ElectricalStandard.IEC60364, "")
            Dim floor = project.GetNewFloor("Ground floor", 0)
            Dim formFile = Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("drawingforms", "A3_landscape.dwg")
            floor.PrintSettings.Form = New VelmeMex.Drawings.Printing.FormFile(VelmeMex.Drawings.Printing.FormFile.FormTypes.Embedded, formFile, New VelmeMex.Models.EmbeddedFile(formFile, Now, "", ""))
            Dim doc As New VelmeMex.Documents.Document("Reports", VelmeMex.Documents.Template.Reports("", Nothing))
            Dim report As New Reports.FloorPlan(doc, project, floor)
            Assert.IsTrue(report.GetFormBlock("Form", New Dictionary(Of String, String)).Block.Entities.Count > 0)
        End Sub

        ''' <summary>A unit price typed in the handover sheet for one of two inverters of different models stays with its model: rebuilt, the other inverter has none.</summary>
        <TestMethod()> Public Sub HandoverSheetPricesEachInverterModelApart()
            Dim project As New ElectricalProject("Job handover prices", ElectricalStandard.IEC60364, "")
            ' A plan symbol with no room gives the sheet its no-room column, where the inverters are counted.
            project.Building.Elements.Add(New eSymbol With {.LibSymbol = Libraries.Symbols.SharedLib.SymbolGroups.SelectMany(Function(g) g.Symbols).First(Function(l) l.ShowInReport201)})
            For Each name In {"Inverter A", "Inverter B"}
                project.Building.Elements.Add(New Inverter_Symbol With {.Name = name, .Model = New Products.PVInverterModel With {.Name = name}})
            Next
            Using frm As New Form With {.ClientSize = New Size(1000, 800)}
                Dim grid As New Reports.HandoverReportGrid With {.Dock = DockStyle.Fill}
                frm.Controls.Add(grid)
                frm.Show()
                grid.UpdateSourceFrom(project)
                ' The user types a price into the first inverter's row and leaves the cell.
                Dim view As DataGridView = grid
                view.CurrentCell = view.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("SymbolName").Value.ToString.EndsWith("Inverter A")).Cells("UnitPrice")
                Assert.IsTrue(view.BeginEdit(True))
                view.EditingControl.Text = "500"
                view.EndEdit()
                Application.DoEvents()
                grid.UpdateSourceFrom(project)
                Dim price = Function(model As String) CType(grid.DataSource, DataTable).Rows.Cast(Of DataRow).Single(Function(r) r("SymbolName").ToString.EndsWith(model))("UnitPrice").ToString
                Assert.AreEqual("500", price("Inverter A"))
                Assert.AreEqual("", price("Inverter B"))
            End Using
        End Sub

    End Class

End Namespace
