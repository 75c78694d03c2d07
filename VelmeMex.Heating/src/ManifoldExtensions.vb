Imports System.Runtime.CompilerServices

''' <summary>
''' What the heating part knows about the piping part's manifolds.
''' </summary>
Public Module ManifoldExtensions

    ''' <summary>
    ''' The underfloor circuits fed from this manifold: those of its underfloor-circuit pipe
    ''' routes, incoming and outgoing, in route order and each once.
    ''' </summary>
    <Extension>
    Public Function UnderFloorCircuits(manifold As Piping.Elements.Manifold) As IEnumerable(Of Elements.UnderfloorCircuit)
        Return manifold.GetDistinctPipeRoutes().
            OfType(Of Elements.PipeRoute)().
            Where(Function(route) route.RouteType = Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit).
            SelectMany(Function(route) route.UnderFloorCircuits).
            Distinct().
            ToList()
    End Function

End Module
