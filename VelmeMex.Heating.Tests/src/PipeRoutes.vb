Imports System.Windows.Forms
Imports VelmeMex.Architectural
Imports VelmeMex.Geometry
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Piping.Elements
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Tests
Imports VelmeMex.Architectural.Tests

<TestClass()> Public Class PipeRoutes

#Region "Initialization"

    ' Use ClassInitialize to run code before running the first test in the class 
    <ClassInitialize()> Public Shared Sub Init(testContext As TestContext)

        'initialize
        TestBed.Initialize(testContext, True)

        'return
        Return
    End Sub

#End Region

    '''<summary>
    '''Connect Radiator to Manifold with Double Pipe connections and Validate that PipeRoute.FromElement and ToElement are correct
    '''</summary>
    <TestMethod()> Public Sub AddRadiator_ConnectToManifold_ValidatePipeRoute_FromAndToElements()

        'initialize
        Abbreviations.Reset()

        ' Placing these after Reset is what the expected names MNF1 and RAD1 rely on.
        Dim csp1 As Manifold = Abbreviations.AddManifold(10, 10)
        Dim rad1 As Radiator = Abbreviations.AddRadiator(13, 13)
        Abbreviations.ClickDoublePipeTool()
        Dim p As ConnectionPoint = csp1.GetFirstUnconnectedSecondaryPortsPairedPoint()
        Click(p, Keys.None)
        ' Going up 5 then right 3 gives the route two bends before it reaches the radiator.
        Click(p.PolarUp(5), Keys.None)
        Click(p.PolarUp(5).PolarRight(3), Keys.None)
        Click(rad1.GetUnconnectedDoublePipeConnectionPoint(), Keys.None)
        ' The expected names are compared as one ordered string, so changing the clicks or tools
        ' changes this value.
        Assert.AreEqual("MNF1, RAD1, F1, P1, F2, P2, F3, P3, F4, P4, P5, F5, P6, F6, P7, F7, P8, F8, P9, P10" _
                        , bld.TakeSnapshot.ElementNames)

        'select pipe route
        Dim cp As VelmeMex.Piping.Elements.ConnectionPipe = bld.GetElement(Of VelmeMex.Piping.Elements.ConnectionPipe)("P5")
        ClickArrowTool()
        Click(cp.Polyline.FirstSegment.MidPoint, Keys.None)
        ' The route was drawn starting at the manifold and ending at the radiator, so From and To
        ' must match that order.
        Assert.AreEqual(csp1, cp.PipeRoute.FromElement)
        Assert.AreEqual(rad1, cp.PipeRoute.ToElement)

        'exit
        Return
    End Sub

End Class
