Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Tests

Namespace Tests
<TestClass()> Public Class ConstructionTypes

  <ClassInitialize()> Public Shared Sub Initialize(tc As TestContext)
    TestBed.Initialize(tc)
  End Sub

  <TestInitialize()> Public Sub Init()

    ClearBuilding()
  End Sub

  <TestMethod()> Public Sub WallColor()
    Dim ac = bld.ConstructionTypes
    ' Every construction type must default to the Light wall colour; All returns True on an empty
    ' collection, so a building with none also passes.
    Assert.IsTrue(ac.All(Function(ct) ct.WallColor = Global.VelmeMex.Architectural.WallColor.Light))
  End Sub

End Class
End Namespace
