Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements

Namespace Tests
''' <summary>
''' A construction type whose U comes from analysis gives U = 1 / ΣR of its layers: the air films
''' at the ends give their own R, every other layer thickness / λ.
''' </summary>
<TestClass()> Public Class ConstructionTypeUValue

  ''' <summary>
  ''' One layer, as the library and the layer editor add it: a new detail in Details, then its
  ''' material and thickness.
  ''' </summary>
  Private Shared Function AddLayer(ct As ConstructionType, material As ConstructionMaterial, thickness As Double) As ConstructionTypeDetail
    Dim det As New ConstructionTypeDetail
    ct.Details.Add(det)
    det.Material = material
    det.Thickness = thickness
    Return det
  End Function

  <TestMethod()> Public Sub UFromLayersIsInverseOfSumOfResistances()
    Dim ct As New ConstructionType("EW1", ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, "External wall")
    ct.U = 2.5  ' the stored value the library row brings; analysis must not use it
    ct.U_mode_Index = ConstructionType.UmodeIndex.FromAnalysis

    AddLayer(ct, New ConstructionMaterial With {.Name = "Rsi", .AirFilmFlag = True, .R = 0.13}, 0)
    AddLayer(ct, New ConstructionMaterial With {.Name = "Plaster", .Lamda = 0.87}, 0.02)
    AddLayer(ct, New ConstructionMaterial With {.Name = "Brick", .Lamda = 0.52}, 0.09)
    AddLayer(ct, New ConstructionMaterial With {.Name = "Insulation", .Lamda = 0.035}, 0.07)
    AddLayer(ct, New ConstructionMaterial With {.Name = "Brick", .Lamda = 0.52}, 0.09)
    AddLayer(ct, New ConstructionMaterial With {.Name = "Rse", .AirFilmFlag = True, .R = 0.04}, 0)

    Dim sumR = 0.13 + 0.02 / 0.87 + 0.09 / 0.52 + 0.07 / 0.035 + 0.09 / 0.52 + 0.04   ' 2.5392
    Assert.AreEqual(sumR, ct.R_total, 0.0001)
    Assert.AreEqual(1 / sumR, ct.U, 0.0001)                ' ≈ 0.394 W/m²K
    Assert.AreEqual(0.13, ct.Ri, 0.0001)
    Assert.AreEqual(0.04, ct.Ra, 0.0001)
    ' The air films carry no thickness: the wall is 0.27 m thick.
    Assert.AreEqual(0.27, ct.Thickness, 0.0001)

    ' Thicker insulation lowers U at once.
    ct.Details(3).Thickness = 0.1
    Assert.AreEqual(1 / (sumR + 0.03 / 0.035), ct.U, 0.0001)

    ' A U entered by the user is kept as it is.
    ct.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
    Assert.AreEqual(2.5, ct.U, 0.0001)
  End Sub

End Class
End Namespace
