Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Piping.Products

Namespace Tests

    ''' <summary>
    ''' Pipe sizing: each pipe takes the smallest model of its piping system's table whose water
    ''' velocity for the flow it carries stays within the limit.
    ''' </summary>
    <TestClass>
    Public Class PipeSizing

        <ClassInitialize>
        Public Shared Sub Initialize(tc As TestContext)
            TestApplication.EnsureCurrent()
        End Sub

        <TestMethod>
        Public Sub PipesGetTheirDiameterFromThePipingSystemTableForTheirFlow()
            Dim table As New PipeTable("Copper", PipeTable.TubeType.Rigid, PipeTable.TubeMaterial.Copper)
            Dim m15 As New PipeModel(1, "15x1", 15, 13, 0.39, table)
            Dim m18 As New PipeModel(2, "18x1", 18, 16, 0.48, table)
            Dim m22 As New PipeModel(3, "22x1", 22, 20, 0.59, table)
            Dim m28 As New PipeModel(4, "28x1", 28, 26, 0.75, table)
            Dim system As New PipingSystem(PipingSystem.Types.CopperPipe_Pressed) With {.PipeModel = m15}

            ' Flows in m³/h of four pipes of a route, with a velocity limit of 1 m/s.
            Dim flows = {0.2, 0.5, 1.0, 1.8}
            Dim sized = flows.Select(Function(g) system.PipeTable.GetModelForFlow(g, 1.0)).ToList

            CollectionAssert.AreEqual(New List(Of PipeModel) From {m15, m18, m22, m28}, sized)
            Assert.IsTrue(sized.All(Function(m) m.PipeTable Is table))
            ' More than the largest size carries within the limit: the largest is taken.
            Assert.AreSame(m28, system.PipeTable.GetModelForFlow(5.0, 1.0))
        End Sub

    End Class

End Namespace
