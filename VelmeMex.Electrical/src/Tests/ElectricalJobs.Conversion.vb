Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements

Namespace Tests

    Partial Public Class ElectricalJobs

        ''' <summary>
        ''' An old-version project database converts as the Convert projects command runs it: the
        ''' converter over the .mdb, the wizard's worker for its progress, one project exported into a
        ''' folder. OldProject.mdb holds project 1 with the main board MDB (lighting, sockets and a
        ''' feeder to DB1) on the ground floor and the sub-board DB1 (lighting, sockets) on the first.
        ''' </summary>
        <TestMethod()> Public Sub OldProjectDatabaseConvertsWithItsBoardsAndCircuits()
            Dim converter As New ProjectConverter(VelmeMex.TSystem.UnitTestsUtil.TestDataFile("OldProject.mdb"), VelmeMex.Applications.Application.Current.FileExtension)
            Dim worker As New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
            AddHandler worker.ProgressChanged, Sub(s, e) CType(e.UserState, Projects.ProjectConverterBase.ProgressData).Processed = True
            converter.Worker = worker
            Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "Conversion_" & Guid.NewGuid.ToString("N"))
            IO.Directory.CreateDirectory(folder)
            Try
                Dim project = CType(converter.ExportProject(folder, 1), ElectricalProject)
                Assert.IsTrue(IO.File.Exists(project.FileName))
                Assert.AreEqual("E-2011-07", project.Code)
                Dim main = CType(project.PPCNode.SubNodes.Single, Pinakas)
                Assert.AreEqual("MDB", main.ShortName)
                Assert.AreEqual(3, main.AllCircuits.Count)
                Dim sub1 = CType(main.SubNodes.Single, Pinakas)
                Assert.AreEqual("DB1", sub1.ShortName)
                Assert.AreEqual("First floor", sub1.Floor.Name)
                Assert.AreEqual(2, sub1.AllCircuits.Count)
                Dim feeder = main.AllCircuits.Single(Function(c) c.Load.LoadType = LoadTypes.SubPanel)
                Assert.AreSame(sub1, feeder.Load.SubNode)
                Assert.AreEqual(22.0, main.AllCircuits.Single(Function(c) c.Load.Name = "Sockets").Cable.Length, 0.001)
            Finally
                IO.Directory.Delete(folder, True)
            End Try
        End Sub

        ''' <summary>
        ''' A sub-busbar row of an old project whose first busbar code is not in the material library
        ''' converts: the busbar gets no material for it and keeps the phases it took from its board.
        ''' </summary>
        <TestMethod()> Public Sub OldSubBusbarWithAnUnknownMaterialConverts()
            Dim converter As New ProjectConverter(VelmeMex.TSystem.UnitTestsUtil.TestDataFile("OldProject.mdb"), VelmeMex.Applications.Application.Current.FileExtension)
            Dim project As New ElectricalProject("Job conversion", ElectricalStandard.IEC60364, "")
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Dim busbar As New BusBar(board.MainBusbar, project.ElectricalSettings, False)
            board.MainBusbar.BusBarElements.Add(busbar)
            Dim populate = GetType(ProjectConverter).GetMethod("PopulateBusBarWithMaterialsAndCorrectPhases", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
            populate.Invoke(converter, {project, busbar, "XX.99.99;busbar;MB.11.01", New String() {"40"}})
            Assert.AreEqual(0, busbar.Materials.Count)
            Assert.AreEqual(board.MainBusbar.Phases, busbar.Phases)
        End Sub

        ''' <summary>
        ''' A single-phase feeder row of an old project laid in a two-core cable, with its separate PE
        ''' conductor flag clear (PE_CONDUCTOR_FLAG 0), converts into a circuit without one.
        ''' </summary>
        <TestMethod()> Public Sub OldFeederKeepsItsSeparatePEConductorFlag()
            Dim converter As New ProjectConverter(VelmeMex.TSystem.UnitTestsUtil.TestDataFile("OldProject.mdb"), VelmeMex.Applications.Application.Current.FileExtension)
            converter.ProjectData.Tables("Fortia").Select("COMMENTS = 'Sockets' AND PanelID = 1")(0)("NEW_CABLE_ID") = 21 ' NYM 2x2.5
            Dim worker As New ComponentModel.BackgroundWorker With {.WorkerReportsProgress = True}
            AddHandler worker.ProgressChanged, Sub(s, e) CType(e.UserState, Projects.ProjectConverterBase.ProgressData).Processed = True
            converter.Worker = worker
            Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "Conversion_" & Guid.NewGuid.ToString("N"))
            IO.Directory.CreateDirectory(folder)
            Try
                Dim project = CType(converter.ExportProject(folder, 1), ElectricalProject)
                Dim feeder = CType(project.PPCNode.SubNodes.Single, Pinakas).AllCircuits.Single(Function(c) c.Load.Name = "Sockets")
                Assert.IsFalse(feeder.Cable.Grouping.PESeparateConductorCheck)
            Finally
                IO.Directory.Delete(folder, True)
            End Try
        End Sub

    End Class
End Namespace
