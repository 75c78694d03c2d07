Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Licensing

Namespace Tests

    ''' <summary>
    ''' The application the electrical tests run in: ElectricalDesign's Id, schema and template path,
    ''' set up behind the licence check with License.InitMock as the test beds do.
    ''' </summary>
    Friend Class ElectricalTestApplication
        Inherits VelmeMex.Applications.Application

        Public Sub New()
            MyBase.New(VelmeMex.Applications.MainForms.AppType.ElectricalDesign, "ElectricalDesign", "ElectricalDesign")
        End Sub

        ''' <summary>
        ''' Sets the application going once, with the products manager the program sets; the
        ''' program's data folder (libraries, new-project template) is copied beside the tests, and
        ''' a library missing there is made by the program's own classes.
        ''' </summary>
        Public Shared Sub EnsureCurrent()
            Dim app As VelmeMex.Applications.Application = Nothing
            Try
                app = Current
            Catch ex As VelmeMex.Applications.ApplicationNotInitializedException
            End Try
            If Not TypeOf app Is ElectricalTestApplication Then
                License.InitMock("English", "ElectricalDesign", "Pro")
                SetInstance(New ElectricalTestApplication())
                Current.Initialize()
                VelmeMex.Products.Manager.SetInstance(New Products.ManagerElectrical(Current.Language))
            End If
            Dim cablesFile = Current.Folders.StartupPath("libraries", "cables.lib")
            If Not IO.File.Exists(cablesFile) Then WriteCableLibrary(cablesFile)
            Dim voltagesFile = Current.Folders.StartupPath("libraries", "voltage_categories.lib")
            If Not IO.File.Exists(voltagesFile) Then VoltageCategories.SharedLib.SaveAs(voltagesFile)
            Dim characteristicsFile = Current.Folders.StartupPath("libraries", "characteristics.lib")
            If Not IO.File.Exists(characteristicsFile) Then WriteCharacteristics(characteristicsFile)
            Dim materialsFile = Current.Folders.StartupPath("libraries", "switchgear_materials.lib")
            If Not IO.File.Exists(materialsFile) Then WriteSwitchgearMaterials(materialsFile)
        End Sub

        ''' <summary>
        ''' The characteristics library in its plainest form: one curve-B MCB group with a device for
        ''' each breaker rating the board sizing of the code lists, added to the shared library.
        ''' </summary>
        Public Shared Sub WriteCharacteristics(fileName As String)
            Dim lib1 = Characteristics.SharedLib
            Dim group As New CharacteristicsGroup With {.DeviceType = CharacteristicsGroup.DeviceTypes.MCB_Curve_B, .NameEnglish = "MCB curve B", .VoltageCategory = VoltageCategories.SharedLib.LowVoltage}
            For Each rating In {10, 13, 16, 20, 25, 32, 40, 50, 63, 80, 100, 125}
                group.Devices.Add(New CharacteristicDevice With {.In = rating, .Settings = New ProtectiveDeviceSettings()})
            Next
            lib1.Groups.Add(group)
            lib1.SaveAs(fileName)
        End Sub

        ''' <summary>
        ''' The switchgear catalogue in its plainest form: one low-voltage category holding the default
        ''' materials a new board's incomer and feeders take (found by the GUIDs GetDefaultMaterial
        ''' names) and the low-voltage dummy.
        ''' </summary>
        Public Shared Sub WriteSwitchgearMaterials(fileName As String)
            Dim lib1 As New SwitchgearMaterials(VelmeMex.Libraries.LibraryType.User)
            lib1.MaterialCategories.Clear()
            Dim category As New MaterialCategory With {.ID = 1, .NameEnglish = "Low voltage switchgear", .VoltageCategory = VoltageCategories.SharedLib.LowVoltage}
            Dim subCategory As New MaterialSubCategory With {.NameEnglish = "Default materials"}
            category.SubCategories.Add(subCategory)
            lib1.MaterialCategories.Add(category)
            Dim id As Integer = 0
            For Each m In {New With {.Guid = "73deb2c4-cbd5-4d9b-9b05-bb1138a3b1c2", .Code = "MCB B 1P", .Field = Material.ApplicationsField.OverCurrentProtection, .Poles = 1, .Dummy = False},
                           New With {.Guid = "a22b39e3-76f0-443d-9c52-62a97c353402", .Code = "3 x MCB B 1P", .Field = Material.ApplicationsField.OverCurrentProtection, .Poles = 3, .Dummy = False},
                           New With {.Guid = "6ced9a4b-4195-4416-b9f6-1183898d5e8d", .Code = "RCD A 2P", .Field = Material.ApplicationsField.ResidualCurrentProtection, .Poles = 2, .Dummy = False},
                           New With {.Guid = "b0b2dc4e-aa08-412a-b0fa-f85876f1defb", .Code = "Disconnector 2P", .Field = Material.ApplicationsField.Switching, .Poles = 2, .Dummy = False},
                           New With {.Guid = "aa3df0a2-e659-4adc-9c1d-f944494b94e8", .Code = "Disconnector 3P+N", .Field = Material.ApplicationsField.Switching, .Poles = 4, .Dummy = False},
                           New With {.Guid = "ae9f73c4-8447-46c8-8806-ea160abde040", .Code = "Indicator 3P", .Field = Material.ApplicationsField.Indication, .Poles = 3, .Dummy = False},
                           New With {.Guid = Guid.NewGuid.ToString, .Code = "Dummy", .Field = Material.ApplicationsField.Other, .Poles = 1, .Dummy = True}}
                id += 1
                Dim mat As New Material With {.ID = id, .guid = New Guid(m.Guid), .Code = m.Code, .NameEnglish = m.Code, .ApplicationField = m.Field, .Poles = m.Poles, .IsDummy = m.Dummy}
                If m.Field = Material.ApplicationsField.OverCurrentProtection Then
                    mat.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCB
                    mat.CharacteristicsGroup = Characteristics.SharedLib.Groups(0)
                End If
                subCategory.Materials.Add(mat)
            Next
            lib1.SaveAs(fileName)
        End Sub

        ''' <summary>
        ''' The cable library in its plainest form: one rated voltage holding the types the
        ''' groupings ask for by ID, each with a cable of every size the IEC 60502 table of the code
        ''' lists (ampacity, resistance and reactance come from the code's tables by size).
        ''' </summary>
        Public Shared Sub WriteCableLibrary(fileName As String)
            Dim lib1 As New Cables()
            Dim rv As New CableRatedVoltage With {.Caption = "0.6/1 kV", .V1 = 0.6, .V2 = 1}
            lib1.CableRatedVoltages.Add(rv)
            Dim sizes = Elements.GroupingBase.GetElectricalCharacteristics_Table_IEC60502
            Dim id As Integer = 0
            For Each t In {New With {.ID = CableTypeIndex.NYA, .Poles = {1}},
                           New With {.ID = CableTypeIndex.NYM, .Poles = {2, 3, 4, 5}},
                           New With {.ID = CableTypeIndex.NYY, .Poles = {1, 2, 3, 4, 5}},
                           New With {.ID = CableTypeIndex.N2XSY, .Poles = {1}}}
                Dim ct As New CableType With {.ID = t.ID, .Designation = t.ID.ToString, .NameEnglish = t.ID.ToString}
                rv.CableTypes.Add(ct)
                For Each poles In t.Poles
                    For i = 0 To UBound(sizes, 2)
                        id += 1
                        Dim form = String.Format("{0} {1}x{2}", t.ID, poles, sizes(0, i))
                        ct.Cables(poles).Add(New Libraries.Cable With {.ID = id, .Poles = poles, .mm2 = sizes(0, i), .Form = form, .ElotForm = form,
                                                                     .Resistance = sizes(1, i), .Reactance = sizes(2, i)})
                    Next
                Next
            Next
            lib1.SaveAs(fileName)
        End Sub

        Public Overrides ReadOnly Property ProductUrl As String = ""
        Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String = "ElectricalTests"
        Public Overrides ReadOnly Property ProjectSchemaVersion As System.Version = New System.Version("1.0.1.5")
        Public Overrides ReadOnly Property ProjectTemplateFile As String
            Get
                Return Folders.StartupPath("templates", "newproject_English.elecproj")
            End Get
        End Property
        Public Overrides ReadOnly Property Icon As String = ""
        Public Overrides ReadOnly Property FileExtensions As List(Of String) = New List(Of String) From {".elecproj"}
        Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String)
        End Function
    End Class

    ''' <summary>
    ''' The electrical jobs: a new project with a standard, saving and opening it back, a circuit's
    ''' cable sized with its voltage drop, a protective device's tripping time read from its curve.
    ''' </summary>
    <TestClass()> Partial Public Class ElectricalJobs

        ' The jobs that build a project carry a timeout: a message box the code shows on a fault
        ' (a missing library, a failed upgrade) would otherwise wait for a click under Xvfb.
        <TestInitialize()> Public Sub Init()
            ElectricalTestApplication.EnsureCurrent()
        End Sub

        <TestMethod(), Timeout(120000)> Public Sub NewProjectTakesTheChosenStandard()
            Dim project As New ElectricalProject("Job E2", ElectricalStandard.IEC60364, "")
            Assert.AreEqual(ElectricalStandard.IEC60364, project.ElectricalSettings.Standard)
            Assert.AreEqual("Job E2", project.Name)
            Dim board = project.PPCNode.GetSubPinakesRecursive()(0)
            Assert.AreEqual(ElectricalStandard.IEC60364, board.IncomerCircuit.Cable.Grouping.Standard)
        End Sub

        <TestMethod(), Timeout(120000)> Public Sub SavedProjectOpensBack()
            Dim project As New ElectricalProject("Job E4", ElectricalStandard.IEC60364, "")
            Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "ElectricalJobs_" & Guid.NewGuid.ToString("N") & ".elecproj")
            Assert.AreEqual(VelmeMex.Projects.Project.SaveProjectResult.OK, project.Save(file))
            project.Unlock()
            Dim result As VelmeMex.Projects.Project.OpenProjectResult
            Dim opened As New ElectricalProject(file, result)
            opened.Unlock()
            IO.File.Delete(file)
            Assert.AreEqual(VelmeMex.Projects.Project.OpenProjectResult.OK, result)
            Assert.AreEqual("Job E4", opened.Name)
            Assert.AreEqual(project.PPCNode.GetSubPinakesRecursive().Count, opened.PPCNode.GetSubPinakesRecursive().Count)
            Assert.AreEqual(project.PPCNode.GetSubPinakesRecursive()(0).ShortName, opened.PPCNode.GetSubPinakesRecursive()(0).ShortName)
        End Sub

        <TestMethod(), Timeout(120000)> Public Sub CircuitCableSizedWithVoltageDropIEC60364()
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

    End Class

End Namespace
