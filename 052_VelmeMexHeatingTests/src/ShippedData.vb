Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Tests.Abbreviations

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

End Class
