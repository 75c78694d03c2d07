' Checks EN12831.GetUEquiv for ground-contact slabs against fixed expected values over a range of
' square slab sizes, all built with U 2 and elevation 0. GetTestSurface builds each slab with a
' user-defined construction type, and each result must match to within 0.001.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Heating
Imports VelmeMex.Tests

Namespace HeatLoad
<TestClass()> Public Class SlabUEquivalents
    <ClassInitialize()> Public Shared Sub Initialize(ByVal tc As TestContext)
        TestBed.Initialize(tc, True)
    End Sub
    <TestInitialize()> Public Sub TestInitialize()
        Abbreviations.TestInitialize()
    End Sub
    ''' <summary>
    ''' Expected values stay at 0.77 up to bvalue 2, fall to 0.725 at 2.5 and 0.36 at 10, and level
    ''' off at 0.22 from 40 upwards.
    ''' </summary>
    <TestMethod()> Public Sub AssertSlabUQequivs()

        Util.AssertDoublesAreEqual(0.77, EN12831.GetUEquiv(GetTestSurface(0.5, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.77, EN12831.GetUEquiv(GetTestSurface(1, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.77, EN12831.GetUEquiv(GetTestSurface(2, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.725, EN12831.GetUEquiv(GetTestSurface(2.5, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.36, EN12831.GetUEquiv(GetTestSurface(10, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.22, EN12831.GetUEquiv(GetTestSurface(40, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.22, EN12831.GetUEquiv(GetTestSurface(55, 2, 0)), 0.001)
        Util.AssertDoublesAreEqual(0.22, EN12831.GetUEquiv(GetTestSurface(100, 2, 0)), 0.001)
    End Sub
    ''' <summary>
    ''' The outline is a square of side 2*bvalue, so its area over half its full perimeter equals
    ''' bvalue: bvalue 10 gives a 20 by 20 square, and 400 / (0.5 × 80) = 10.
    ''' </summary>
    Private Function GetTestSurface(ByVal bvalue As Double, ByVal uValue As Double, ByVal elevation As Double) As Surface
        ' A user-defined U mode lets the given uValue be set directly on the construction type.
        Dim [ctype] As New ConstructionType With {.U_mode_Index = ConstructionType.UmodeIndex.UserDefined, .U = uValue}
        Dim s As New Surface(AddedBy.SurfaceDiscoverer) With {.ElementType = [ctype]}
        With s
            .ContactType = SurfaceContactType.ToGround
            .HeatingType = SurfaceHeatingType.ToGround
            .OuterPolyline = (New Geometry.Rectangle(2 * bvalue, 2 * bvalue, Geometry.Point.Zero, 0).ToPolyline).WithZ(elevation)
            ' Evaluated once, after OuterPolyline has been assigned, and stored on the surface.
            .ExposedPerimeter = .GetExposedPerimeter
            .DepthZ = elevation
        End With
        Return s
    End Function


End Class
End Namespace
