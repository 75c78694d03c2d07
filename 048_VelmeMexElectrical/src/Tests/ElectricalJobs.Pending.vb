Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Licensing

Namespace Tests

    ''' <summary>
    ''' The electrical jobs E2, E4 and E25, pending: with the libraries in place, building a new
    ''' board (Pinakas) does not return in the test host (most likely a modal message box), so this
    ''' file stays out of the build until that is mended.
    ''' </summary>
    Partial Public Class ElectricalJobs

        <TestMethod()> Public Sub NewProjectTakesTheChosenStandard()
            Dim project As New ElectricalProject("Job E2", ElectricalStandard.IEC60364, ElectricalTestApplication.EnsureTemplate())
            Assert.AreEqual(ElectricalStandard.IEC60364, project.ElectricalSettings.Standard)
            Assert.AreEqual("Job E2", project.Name)
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Assert.AreEqual(ElectricalStandard.IEC60364, board.IncomerCircuit.Cable.Grouping.Standard)
        End Sub

        <TestMethod()> Public Sub SavedProjectOpensBack()
            Dim project As New ElectricalProject("Job E4", ElectricalStandard.IEC60364, ElectricalTestApplication.EnsureTemplate())
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            VelmeMex.Serialization.XMLSerializer.SerializeToXml(file, project)
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened As New ElectricalProject(file, result)
            opened.Unlock()
            IO.File.Delete(file)
            Assert.AreEqual(VelmeMex.Projects.Project.OpenProjectResult.OK, result)
            Assert.AreEqual("Job E4", opened.Name)
            Assert.AreEqual(project.PPCNode.GetSubPinakesRecursive().Count, opened.PPCNode.GetSubPinakesRecursive().Count)
            Assert.AreEqual(project.PPCNode.GetSubPinakesRecursive()(0).ShortName, opened.PPCNode.GetSubPinakesRecursive()(0).ShortName)
        End Sub

        <TestMethod()> Public Sub CircuitCableSizedWithVoltageDropIEC60364()
            Dim project As New ElectricalProject("Job E25", ElectricalStandard.IEC60364, ElectricalTestApplication.EnsureTemplate())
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

    End Class

End Namespace
