Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Serialization

Namespace Tests
''' <summary>
''' A legend keeps its place, scale and title when written and read back, as a project's save and
''' open do.
''' </summary>
<TestClass()> Public Class Legends

  <TestMethod()> Public Sub FloorLegend_KeepsPlaceScaleAndTitle()
    Dim legend As New FloorLegend(New Geometry.Point(3, 4), 2.5, Nothing) With {.Title = "Radiators"}
    Dim read = CType(New XMLDeserializer().Deserialize(XMLSerializer.Serialize(legend)), FloorLegend)
    Assert.AreEqual(3, read.TopLeft.X, 0.000001)
    Assert.AreEqual(4, read.TopLeft.Y, 0.000001)
    Assert.AreEqual(2.5, read.Scale, 0.000001)
    Assert.AreEqual("Radiators", read.Title)
  End Sub

End Class
End Namespace
