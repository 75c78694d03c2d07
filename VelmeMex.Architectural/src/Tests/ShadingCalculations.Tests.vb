Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Physics

Namespace Tests
''' <summary>
''' The shaded share of a window under an overhang follows the profile angle of the sun:
''' a projection P shades a band P·tanα/cosγ high under it.
''' </summary>
<TestClass()> Public Class ShadingCalculationsTests

  <TestMethod()> Public Sub OverhangShadesBandOfProfileAngleHeight()
    Dim shading As New LocalShading With {.OverHangFlag = True, .OverHangProjection = 0.2, .OverHangVerticalOffset = 0, .OverHanghHorizontalOverlap = 0,
                                          .LeftSideFinFlag = False, .RightSideFinFlag = False, .LouvresFlag = False}
    Dim overhang As Geometry.Polyline = Nothing, overhangSolar As Geometry.Polyline = Nothing, overhangNpc As Double
    Dim finL As Geometry.Polyline = Nothing, finLS As Geometry.Polyline = Nothing, finLNpc As Double
    Dim finR As Geometry.Polyline = Nothing, finRS As Geometry.Polyline = Nothing, finRNpc As Double
    Dim louvres As List(Of Geometry.Polyline) = Nothing, louvresS As List(Of Geometry.Polyline) = Nothing, total As Double

    ' A south window (orientation 180) 1.2 x 1.5 m at 38° N, 21 June, solar noon.
    Dim result = ShadingCalculations.GetHourShadeCoefficientFromLocalShading(shading, 38, 172, 12, 180, 1.2, 1.5, 90,
                     overhang, overhangSolar, overhangNpc, finL, finLS, finLNpc, finR, finRS, finRNpc, louvres, louvresS, total)

    Dim alpha, gammaS, gammaZ, thita, omega, delta As Double
    Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(38, 172, 12, 0, 180, 90, alpha, gammaS, gammaZ, thita, omega, delta)
    Dim gamma = If(gammaZ > 180, gammaZ - 360, gammaZ) * System.Math.PI / 180
    Dim band = 0.2 * System.Math.Tan(alpha * System.Math.PI / 180) / System.Math.Cos(gamma)
    Dim expected = 100 * System.Math.Min(1.5, band) / 1.5

    Assert.AreEqual(expected, overhangNpc, 0.5)
    Assert.AreEqual(expected, result, 1.0)
    Assert.IsNull(finL)
  End Sub

  <TestMethod()> Public Sub NorthWindowAtNoonGetsNoSun()
    Dim shading As New LocalShading With {.OverHangFlag = True, .OverHangProjection = 1}
    Dim o As Geometry.Polyline = Nothing, os As Geometry.Polyline = Nothing, onpc As Double
    Dim l As Geometry.Polyline = Nothing, ls As Geometry.Polyline = Nothing, lnpc As Double
    Dim r As Geometry.Polyline = Nothing, rs As Geometry.Polyline = Nothing, rnpc As Double
    Dim lv As List(Of Geometry.Polyline) = Nothing, lvs As List(Of Geometry.Polyline) = Nothing, total As Double

    Dim result = ShadingCalculations.GetHourShadeCoefficientFromLocalShading(shading, 38, 172, 12, 0, 1.2, 1.5, 90,
                     o, os, onpc, l, ls, lnpc, r, rs, rnpc, lv, lvs, total)

    Assert.AreEqual(-1.0, result)
  End Sub

  ''' <summary>
  ''' A shading of direct values has no shade line in either season, so it has no shade angle.
  ''' </summary>
  <TestMethod()> Public Sub NoShadingHasNoFirstShadeAngle()
    Assert.AreEqual(0, OverhangShading.NoShading(Nothing, 1, 1).FirstShadeAngleDegrees)
  End Sub

End Class
End Namespace
