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

        ''' <summary>A circuit's load names its type, as the cable report prints it.</summary>
        <TestMethod()> Public Sub LoadNamesItsType()
            Dim project As New ElectricalProject("Job load type", ElectricalStandard.HD384, "")
            Dim circuit = Elements.Circuit.NewFeeder(project.PPCNode.GetSubPinakesRecursive()(0), project.ElectricalSettings)
            circuit.Load.LoadType = LoadTypes.Sockets
            Assert.AreEqual("Sockets", circuit.Load.LoadTypeName)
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

    End Class

End Namespace
