Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Applications.WindowsForms

Namespace Applications.WindowsForms.Tests

<TestClass>
Public Class UnitsFunctionsTests

    <ClassInitialize>
    Public Shared Sub Initialize(tc As TestContext)
        Dim app As New ErrorReporting.Tests.ErrorReportingTestApplication()
        VelmeMex.Applications.Application.SetInstance(app)
        app.Initialize()
    End Sub

    ''' <summary>
    ''' The settings panels' unit labels keep the designer text "xxx" until the project's units are
    ''' put in: their names (labelUnitTemperature1, labelUnitAirFlowRate2) tell the category, also
    ''' where the unit shown is one of two categories ("Pa/m"), and a later change of the project's
    ''' units shows in them too.
    ''' </summary>
    <TestMethod>
    Public Sub ChangeUnitLabelsToProjectUnits_NamedLabelsShowTheProjectUnits()
        Dim units As New VelmeMex.Units With {.Unit_AirFlowRate = VelmeMex.Units.AirFlowRate.liters_per_s,
            .Unit_AirFrictionLoss = VelmeMex.Units.AirFrictionLoss.Pa_per_m, .Unit_FrictionLoss = VelmeMex.Units.FrictionLoss.psi_per_100_feet}
        Using panel As New Panel
            Dim temperature As New Label With {.Name = "labelUnitTemperature1", .Text = "xxx"}
            Dim airFlow As New Label With {.Name = "labelUnitAirFlowRate2", .Text = "xxx"}
            Dim airFriction As New Label With {.Name = "labelUnitAirFrictionLoss", .Text = "xxx"}
            panel.Controls.AddRange({temperature, airFlow, airFriction})

            UnitsFunctions.ChangeUnitLabelsToProjectUnits(units, panel)
            Assert.AreEqual("°C", temperature.Text)
            Assert.AreEqual("lit/s", airFlow.Text)

            units.Unit_Temperature = VelmeMex.Units.Temperature.FahreneitDegrees
            UnitsFunctions.ChangeUnitLabelsToProjectUnits(units, panel)
            Assert.AreEqual("°F", temperature.Text)
            Assert.AreEqual("Pa/m", airFriction.Text)
        End Using
    End Sub

    ''' <summary>
    ''' The units panel's symbol labels read like units ("W" of weight, "cm" of heat capacity) but
    ''' keep the designer's symbols under imperial units too.
    ''' </summary>
    <TestMethod>
    Public Sub ChangeUnitLabelsToProjectUnits_UnitsPanelKeepsItsSymbols()
        Using panel As New pnlUnits(New VelmeMex.Units With {.UnitSystem = 1})
            Assert.AreEqual("W", panel.Controls.Find("labelSymbol6", True).Single().Text)
            Assert.AreEqual("cm", panel.Controls.Find("labelSymbol21", True).Single().Text)
        End Using
    End Sub

End Class

End Namespace
