Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Libraries

Namespace Tests

    Partial Public Class ElectricalJobs

        <TestMethod()> Public Sub PropertyGridsFindTheStringsOfTheirObjects()
            ' The grids read an object's row and category names from langres\ObjectInfo under the
            ' name its ResourceFile gives; the settings pages and the motor dialog under the type's.
            Dim rows As New Dictionary(Of String, DataTypes.IHasResources) From {
                {"ConnectionHeight", New eSymbol}, {"CableLength", New CableLine}, {"ModelFamily", New Inverter_Symbol}, {"Capacity", New Battery_Symbol},
                {"kWp", New PVArray_Symbol}, {"XAxisAngle", New PVStringFloorPlan}, {"RatedPower", New NetMeteringPackage}, {"V1", New Products.TransformerTable}}
            For Each r In rows
                Dim strings = Localization.ResourceFiles.LoadLocalizedObjectInfo(r.Value.ResourceFile, "English")
                Assert.IsTrue(strings.ContainsKey("Name_" & r.Key) AndAlso strings.Keys.Any(Function(k) k.StartsWith("Cat_")), r.Value.ResourceFile)
            Next
            Dim network As New UI.pnlSettingsView.PropertySubset(New Settings, {"DUmaxTotal_light"})
            Assert.AreEqual("Maximum total voltage drop, lighting circuits", network.GetProperties()(0).DisplayName)
            Dim motor As New UI.pnlSettingsView.PropertySubset(New Load, {"MotorIStartToInRatio"})
            Assert.AreEqual("Starting current to rated current (Ist/In)", motor.GetProperties()(0).DisplayName)
        End Sub
    End Class
End Namespace
