' Builds a library holding a manifold table and two accessory tables. It checks the port counts of
' a 4-way manifold model and checks that a search by primary function alone finds only the
' manifold accessories. ClassInitialize makes sure an application is current before any test of
' the class runs.
Imports Microsoft.VisualStudio.TestTools.UnitTesting
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products

Namespace Tests

    ''' <summary>
    ''' A manifold model from the library gives its primary and secondary ports, and the library
    ''' gives the accessories that fit on it.
    ''' </summary>
    <TestClass>
    Public Class ManifoldFromLibrary

        <ClassInitialize>
        Public Shared Sub Initialize(tc As TestContext)
            ' Runs once for the class. EnsureCurrent keeps an application that another test class
            ' has already made current.
            TestApplication.EnsureCurrent()
        End Sub

        <TestMethod>
        Public Sub ManifoldHasItsPortsAndAccessoriesFromTheLibrary()
            Dim [lib] As New PipeAccessoriesLibrary()
            Dim manifolds As New ManifoldTable("Apartment manifold", TypeOfManifold.ApartmentManifold)
            ' Ports = 4 drives the counts below. The secondary ports are 4 circuits × (supply +
            ' return) = 8.
            Dim model As New ManifoldModel(1, "4 ways", manifolds) With {.Ports = 4}
            Dim ballValves As New PipeAccessoryTable("Ball valves", PipeAccessoryTable.PrimaryFunction.BallValve, PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_EQUAL)
            Dim vents As New PipeAccessoryTable("Air vents", PipeAccessoryTable.PrimaryFunction.ManifoldAccessories, PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY)
            [lib].Tables.Add(manifolds)
            [lib].Tables.Add(ballValves)
            [lib].Tables.Add(vents)

            Dim primary = model.PrimaryConnectionPorts(-1).ToList
            Dim secondary = model.SecondaryConnectionPorts(-1, 0, ManifoldNoOfHeaders.Both).ToList
            ' Supply and return at both ends of the headers.
            Assert.AreEqual(4, primary.Count)
            ' A supply and a return port for each of the 4 circuits, paired.
            Assert.AreEqual(8, secondary.Count)
            ' Half of the 8 secondary ports are supply ports, one per circuit. The next assertion
            ' checks that each one is paired with a return port.
            Assert.AreEqual(4, secondary.Where(Function(p) p.PipeFluid = PipeRunningFluid.HeatingWaterSupply).Count)
            Assert.IsTrue(secondary.Where(Function(p) p.PipeFluid = PipeRunningFluid.HeatingWaterSupply).All(Function(p) p.Pair IsNot Nothing AndAlso p.Pair.PipeFluid = PipeRunningFluid.HeatingWaterReturn))

            ' Every criterion except the primary function is None. Only the air vents have
            ' ManifoldAccessories, so the ball valves are excluded, and the manifold table is not
            ' among the results either.
            Dim found = [lib].FindAccessories(PipeAccessoryTable.PrimaryFunction.ManifoldAccessories,
                                              PipeAccessoryTable.ModeOfOperation.None, PipeAccessoryTable.AccessoryMaterial.None,
                                              PipeAccessoryTable.NoOfWaysAndShape.None, PipeAccessoryTable.OperationHandleShape.None,
                                              PipeAccessoryTable.ColorOfHandle.None,
                                              ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None,
                                              ModelConnection.Connections.None, ModelConnection.ThreadStandard.None, ModelConnection.TypeOfThread.None)
            CollectionAssert.AreEqual(New List(Of PipeAccessoryTable) From {vents}, found)
            ' The search leaves the library's tables untouched, so the three added ones are still
            ' there.
            Assert.AreEqual(3, [lib].Tables.Count)
        End Sub

    End Class

End Namespace
