Namespace Elements

    ''' <summary>
    ''' The points where a reference point falls, in plan, on a horizontal pipe and on its twin
    ''' (the other pipe of a supply/return or cold/hot pair), at the reference point's height.
    ''' </summary>
    Friend Class ProjectionPointsOnDoublePipe

        Private ReadOnly _Pipe As ConnectionPipe
        Private ReadOnly _Twin As ConnectionPipe
        Private ReadOnly _OnPipe As Geometry.Point
        Private _OnTwin As Geometry.Point

        Private Sub New(pipe As ConnectionPipe, onPipe As Geometry.Point, twin As ConnectionPipe, onTwin As Geometry.Point)
            _Pipe = pipe
            _OnPipe = onPipe
            _Twin = twin
            _OnTwin = onTwin
        End Sub

        ''' <summary>
        ''' The projections of refPoint on the pipe's plan polyline and on its twin's; Nothing when
        ''' the pipe's is farther than distanceThreshold in plan.
        ''' </summary>
        Public Shared Function FromPipeAndPoint(pipe As ConnectionPipe, refPoint As Architectural.Elements.aPoint, distanceThreshold As Double) As ProjectionPointsOnDoublePipe
            If pipe Is Nothing OrElse refPoint Is Nothing Then Return Nothing
            Dim p As Geometry.Point = refPoint
            Dim onPipe = Project(pipe, p)
            If onPipe Is Nothing OrElse onPipe.Distance2D(p) > distanceThreshold Then Return Nothing
            Dim twin = pipe.GetTwinPipe()
            Dim onTwin = If(twin Is Nothing, Nothing, Project(twin, p))
            Return New ProjectionPointsOnDoublePipe(pipe, onPipe, twin, onTwin)
        End Function

        ''' <summary>
        ''' The foot of p on the pipe's plan polyline, at p's height.
        ''' </summary>
        Private Shared Function Project(pipe As ConnectionPipe, p As Geometry.Point) As Geometry.Point
            Dim pline = pipe.GetFinalPolyline2D()
            If pline Is Nothing OrElse pline.Vertexes.Count < 2 Then Return Nothing
            Dim foot As Geometry.Point = Nothing
            pline.GetClosestLineSegment(p, , True, foot)
            If foot Is Nothing Then Return Nothing
            Return New Geometry.Point(foot.X, foot.Y, p.Z)
        End Function

        ''' <summary>
        ''' Moves the twin's point so that the two points lie pipesDistance apart, in plan, on the
        ''' line through them, around the pipe's point. False when there is no twin or the two
        ''' points coincide in plan.
        ''' </summary>
        Public Function DisplaceHorizontally(pipesDistance As Double) As Boolean
            If _OnTwin Is Nothing Then Return False
            Dim dx = _OnTwin.X - _OnPipe.X, dy = _OnTwin.Y - _OnPipe.Y
            Dim d = System.Math.Sqrt(dx * dx + dy * dy)
            If d < 0.000000001 Then Return False
            _OnTwin = New Geometry.Point(_OnPipe.X + dx / d * pipesDistance, _OnPipe.Y + dy / d * pipesDistance, _OnTwin.Z)
            Return True
        End Function

        ''' <summary>
        ''' The point on the pipe alone when it has no twin; otherwise the middle point that refers
        ''' to one point on each pipe.
        ''' </summary>
        Public Function GetMiddleConnectionPoint() As ConnectionPoint
            Dim tp1 As New ConnectionPoint(_OnPipe, _Pipe, PipeRunningFluid.Undefined, Products.ModelConnection.Directions.undefined,
                                           Nothing, Products.ConnectionPort.ConnectionTypes.OnConnectionPipe)
            If _Twin Is Nothing OrElse _OnTwin Is Nothing Then Return tp1
            Dim tp2 As New ConnectionPoint(_OnTwin, _Twin, PipeRunningFluid.Undefined, Products.ModelConnection.Directions.undefined,
                                           Nothing, Products.ConnectionPort.ConnectionTypes.OnConnectionPipe) With {.RefPoint = tp1}
            tp1.RefPoint = tp2
            Return New ConnectionPoint(tp1.Middle(tp2), _Pipe, tp1, tp2, Products.ConnectionPort.ConnectionTypes.OnConnectionPipe)
        End Function

    End Class

End Namespace
