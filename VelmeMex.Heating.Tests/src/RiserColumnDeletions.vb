' Tests a riser-column scenario. A riser column is placed on a newly added floor and connected to
' a manifold with the double-pipe tool. One horizontal supply pipe is then deleted. The assertions
' expect the building's riser-pipe count to be 4 after connecting and 2 after the deletion, the
' merge the test name describes.
Imports System.Runtime.CompilerServices
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Units
Imports VelmeMex.Piping.Config
Imports VelmeMex.Piping.Tests
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Templates
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Config
Imports VelmeMex.Architectural.Tests

''' <summary> The Unit Tests of the riser-column deletion </summary>
<TestClass>
Public Class RiserColumnDeletions

    <ClassInitialize>
    Public Shared Sub Init(testContext As TestContext)
        ' MSTest runs this once, before any test method of the class.
        TestBed.Initialize(testContext, True)
    End Sub

    <TestMethod>
    Sub RiserColumnPartsShouldMerge_AfterDeletingTheHorizontalPipes_ThatSplitIt()
        Reset()
        Dim oldFloor As Floor = bld.ActiveFloor
        Dim newFloor As Floor = AddFloor(SetActiveFloorOptions.SetToNew, "", Nothing)

        Dim manifold = AddManifold(2, 2)
        ClickTool("RiserColumn")
        Click(3, 3)
        Dim riser = prjh.RiserColumns.Last
        Dim newFloorRiserGreenPoint = manifold.GetFirstUnconnectedPrimaryPortsPairedPoint
        ' Both connection points are captured before the pipe tool is chosen, so the two clicks
        ' below can join them.
        Dim oldFloorRiserGreenPoint = riser.GetConnectionPoint(PipeRunningFluid.HeatingWaterSupply)

        ClickDoublePipeTool()

        Click(newFloorRiserGreenPoint, Keys.None)
        Click(oldFloorRiserGreenPoint, Keys.None)

        Assert.AreEqual(4, bld.GetRiserPipes.Count)
        ' The query is deferred, so it is evaluated at the First call below, before the delete.
        ' Ordered by polyline length descending, First is the longest horizontal supply pipe.
        Dim secondFloorshortestHorizontalPipe = From pipe As ConnectionPipe In bld.Elements.OfType(Of ConnectionPipe)
                                                Where pipe.PipeFluid = PipeRunningFluid.HeatingWaterSupply AndAlso pipe.IsHorizontal
                                                Order By pipe.PolylineLength Descending

        ClickArrowTool()
        pnl.SetSelected(secondFloorshortestHorizontalPipe.First)
        PressDeleteKey()
        ' Deleting that single pipe is expected to halve the riser-pipe count, from 4 to 2.
        Assert.AreEqual(2, bld.GetRiserPipes.Count)
    End Sub

End Class
