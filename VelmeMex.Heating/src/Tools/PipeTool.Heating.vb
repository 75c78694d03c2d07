Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VectorDraw.Professional.Control
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools

    ''' <summary>
    ''' The pipe tool of the heating program: it draws heating pipes and routes, which it creates as
    ''' the heating element classes, and adds no snaps of its own.
    ''' </summary>
    Public Class PipeTool
        Inherits Piping.Tools.PipeTool

        ''' <summary>
        ''' A tool without project, used by the editors that move or change existing pipes.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(pipeType As PipeTypes, vd As VectorDrawBaseControl, project As IProjectWithPiping, statusLabel As Label, tooltip As Architectural.UI.Tooltip)
            MyBase.New(pipeType, vd, project, statusLabel, tooltip)
        End Sub

        Public Overrides ReadOnly Property Domain As VelmeMex.Products.Domain
            Get
                Return VelmeMex.Products.Domain.Heating
            End Get
        End Property

        Protected Overrides Function ApplyExtraSnaps(point As Geometry.Point) As IEnumerable(Of vdFigure)
            Return New List(Of vdFigure)
        End Function

        Public Overrides Function CreatePipeRoute(project As IProjectWithPiping, type As Piping.Elements.PipeRoute.RouteTypes, name As String, pipingSystem As PipingSystem, pipes As IList(Of Piping.Elements.ConnectionPipe), Optional sigma As Double = 5) As Piping.Elements.PipeRoute
            Return New Elements.PipeRoute(project, type, name, pipingSystem, pipes, sigma)
        End Function

        Public Overrides Function CreateConnectionPipe(name As String, flowDirection As PipeRunningFluid, pLine As Geometry.Polyline, fromElement As Element, toElement As Element, floor As Floor) As Piping.Elements.ConnectionPipe
            Return New Elements.ConnectionPipe(name, pLine, fromElement, toElement, floor) With {.PipeFluid = flowDirection}
        End Function

        Public Overrides Function CreateConnectionPipe(name As String, flowDirection As PipeRunningFluid, fromPoint As Geometry.Point, toPoint As Geometry.Point, fromElement As Element, toElement As Element, floor As Floor) As Piping.Elements.ConnectionPipe
            Return New Elements.ConnectionPipe(name, fromPoint, toPoint, fromElement, toElement, floor) With {.PipeFluid = flowDirection}
        End Function

    End Class

End Namespace
