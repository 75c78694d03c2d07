' Checks that Units.Convert gives the expected factors across many unit categories, that the
' unit-aware and plain double types clamp an infinite initial value to Max, that changing the unit
' system leaves air friction loss in Pa/m, and that unit settings survive a save and reload. The
' settings test registers a TestApplication with Application.SetInstance before its first
' UnitSettings.Load, then changes one unit on a copy, stores it with SetUnits and loads again to
' read it back. Its last step writes Celsius back and checks that reload too.
Imports Microsoft.VisualStudio.TestTools.UnitTesting

Namespace Tests
<TestClass()>
Public Class UnitsTests

    ''' <summary>
    ''' The smallest application the settings code needs.
    ''' </summary>
    Private Class TestApplication
        Inherits Applications.Application
        Public Sub New()
            MyBase.New(0, "UnitsTests", "Units tests")
        End Sub
        Public Overrides ReadOnly Property ProductUrl As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property MyDocumentsProjectsSubfolder As String
            Get
                Return "UnitsTests"
            End Get
        End Property
        Public Overrides ReadOnly Property ProjectSchemaVersion As Version
            Get
                Return New Version(1, 0)
            End Get
        End Property
        Public Overrides ReadOnly Property ProjectTemplateFile As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property Icon As String
            Get
                Return ""
            End Get
        End Property
        Public Overrides ReadOnly Property FileExtensions As List(Of String)
            Get
                Return New List(Of String) From {"tst"}
            End Get
        End Property
        Public Overrides Function GetAppSpecificTypeNameReplacements() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String)
        End Function
    End Class

    <TestMethod()>
    Public Sub ConvertsBetweenUnits()
        Assert.AreEqual(3.28084, Units.Convert(1, Units.Length.meter, Units.Length.feet), 0.00001)
        ' 100 °C × 9/5 + 32 = 212 °F, so this checks an offset conversion and not only a scale
        ' factor.
        Assert.AreEqual(212, Units.Convert(100, Units.Temperature.CelsiusDegrees, Units.Temperature.FahreneitDegrees), 0.000001)
        Assert.AreEqual(1000, Units.Convert(1, Units.Length.meter, Units.Length.mm), 0.000001)
        ' Units the units panel names: m³, MJ, mH2O, cSt, water in kg/s.
        Assert.AreEqual(2500, Units.Convert(2.5, Units.Capacity.m3, Units.Capacity.lit), 0.000001)
        ' 3.6 MJ × 1,000,000 = 3,600,000 J; with a result this large the tolerance is 0.001.
        Assert.AreEqual(3600000, Units.Convert(3.6, Units.Energy.MJ, Units.Energy.Joule), 0.001)
        Assert.AreEqual(1055.0559, Units.Convert(1, Units.Energy.Btu, Units.Energy.Joule), 0.0001)
        ' One metre of water column is 9.80665 kPa, so 10 mH2O gives 98.0665 kPa.
        Assert.AreEqual(98.0665, Units.Convert(10, Units.Pressure.mH2O, Units.Pressure.kPa), 0.000001)
        ' One centistokes is 1 mm²/s, which is 0.000001 m²/s.
        Assert.AreEqual(0.000001, Units.Convert(1, Units.KinematicViscocity.Centistokes, Units.KinematicViscocity.m2_per_second), 0.000000001)
        ' At 1000 kg/m³, 2 kg/s is 0.002 m³/s, and × 3600 s that gives 7.2 m³/h.
        Assert.AreEqual(7.2, Units.Convert(2, Units.WaterFlowRate.kg_per_s, Units.WaterFlowRate.m3_per_hour), 0.000001)
    End Sub

    <TestMethod()>
    Public Sub ConvertsPoundsAndKilograms()
        ' 1 lb = 0.4536 kg, so 10 lb is 4.536 kg and 1 kg is 2.2046 lb.
        Assert.AreEqual(4.5359237, Units.Convert(10, Units.Weight.lbs, Units.Weight.kg), 0.000001)
        ' The inverse of the previous case: 1 / 0.45359237 ≈ 2.2046226 lb.
        Assert.AreEqual(2.2046226218, Units.Convert(1, Units.Weight.kg, Units.Weight.lbs), 0.000001)
    End Sub

    ''' <summary>
    ''' 1 lb/ft³ = 0.45359237 kg / 0.3048³ m³ ≈ 16.0185 kg/m³, so water's 1000 kg/m³ is about 62.43 lb/ft³.
    ''' </summary>
    <TestMethod()>
    Public Sub ConvertsPoundsPerCubicFootAndKilogramsPerCubicMetre()
        ' 10 × 16.018463 kg/m³ per lb/ft³ gives 160.18463.
        Assert.AreEqual(160.18463, Units.Convert(10, Units.Density.lb_per_ft3, Units.Density.kg_per_m3), 0.00001)
        Assert.AreEqual(62.427961, Units.Convert(1000, Units.Density.kg_per_m3, Units.Density.lb_per_ft3), 0.00001)
    End Sub

    <TestMethod()>
    Public Sub InitialInfinityClampsToMax()
        ' Positive infinity is above Max, so both types hold 10.
        Assert.AreEqual(10.0, New DataTypes.TDoubleU(Double.PositiveInfinity, Units.Length.meter, Min:=0, Max:=10).Value)
        Assert.AreEqual(10.0, New DataTypes.TDoubleC(Double.PositiveInfinity, Min:=0, Max:=10).Value)
    End Sub

    <TestMethod()>
    Public Sub AirFrictionLossKeepsPaPerMAcrossUnitSystems()
        ' The unit system is set in the initializer and then changed to 0, and the air friction
        ' loss unit stays Pa/m in both systems.
        Dim u As New Units With {.UnitSystem = 1}
        Assert.AreEqual(CInt(Units.AirFrictionLoss.Pa_per_m), u.Unit_AirFrictionLoss)
        u.UnitSystem = 0
        Assert.AreEqual(CInt(Units.AirFrictionLoss.Pa_per_m), u.Unit_AirFrictionLoss)
        Assert.AreEqual(CInt(Units.AirPressureDrop.Pa), u.Unit_AirPressureDrop)
    End Sub

    <TestMethod()>
    Public Sub UnitSettingsAreSavedAndLoaded()
        Applications.Application.SetInstance(New TestApplication())
        Dim settings As UnitSettings = UnitSettings.Load()
        ' The change is made on a copy built from the loaded units and then passed to SetUnits.
        Dim changed As New Units(settings.Units)
        changed.Unit_Temperature = Units.Temperature.FahreneitDegrees
        settings.SetUnits(changed)

        Dim reloaded As UnitSettings = UnitSettings.Load()
        Assert.AreEqual(CInt(Units.Temperature.FahreneitDegrees), reloaded.Units.Unit_Temperature)
        ' Only Unit_Temperature was changed, yet the reloaded temperature difference unit is also
        ' Fahrenheit, so the two move together.
        Assert.AreEqual(CInt(Units.TemperatureDifference.FahreneitDegrees), reloaded.Units.Unit_TemperatureDifference)

        Dim back As New Units(reloaded.Units)
        back.Unit_Temperature = Units.Temperature.CelsiusDegrees
        reloaded.SetUnits(back)
        ' This is a fresh Load, so it reads what SetUnits stored and not the object held in
        ' reloaded.
        Assert.AreEqual(CInt(Units.Temperature.CelsiusDegrees), UnitSettings.Load().Units.Unit_Temperature)
    End Sub

End Class
End Namespace
