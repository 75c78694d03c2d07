Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Geometry

Namespace Tests
''' <summary>
''' The ground against a wall, as the wall's ground settings dialog works it out.
''' </summary>
<TestClass()> Public Class WallGroundContact

  ''' <summary>
  ''' A wall 10 m long and 3 m high on a floor at 6 m: ground at 7 m on both sides buries its
  ''' lowest metre, and ground at 0 still gives the ground line the dialog draws.
  ''' </summary>
  <TestMethod()> Public Sub WallOnUpperFloor_GroundAboveItsBase_IsInContact()
    Dim bld As New Building With {.Units = New VelmeMex.Units}
    Dim floor As New Floor("First floor", 6, bld) With {.Height = 3}
    bld.Floors.Add(floor)
    Dim ct As New ConstructionType("EW1", ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, "External wall")
    Dim wall As New Wall("WALL_1", New Point(0, 0), New Point(10, 0), 3, 0, ct, floor, bld,
                         Wall.WallContactType.ExteriorAir, Wall.PointModes.Left)

    Dim hillside As New WallCalculator(wall) With {.OverrideGroundLeft = 7, .OverrideGroundRight = 7}
    Assert.AreEqual(10.0, hillside.AreaInGround, 0.01)

    Dim flat As New WallCalculator(wall) With {.OverrideGroundLeft = 0, .OverrideGroundRight = 0}
    Assert.IsNotNull(flat.GroundLevelLine)
    Assert.AreEqual(0.0, flat.AreaInGround, 0.01)
  End Sub

End Class
End Namespace
