' Places and configures the text tags of connection pipes in a drawing. InitializePipeRouteTag
' hides and resets every given pipe's tag, then keeps only the longest pipe for each route and
' fluid. It drops those with no long enough non-vertical segment, and greedily pairs pipes that
' lie almost on top of each other. Unpaired pipes get a visible tag beside their longest segment,
' while each pair shows one tag and hides the other on the opposite side. UpdateTags only
' re-places tags with the same point and angle helpers, and changes neither visibility nor
' pairing.
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements

Namespace Tools

    Public Class PipeTagInitializer

        ''' <summary>
        ''' Couples a pipe with the one segment its tag is placed against, which is its longest
        ''' qualifying segment.
        ''' </summary>
        Class Pipe
            Public ConnectionPipe As ConnectionPipe
            Public LineSegment As VelmeMex.Geometry.Line
        End Class

        ''' <summary>
        ''' Overwritten on every InitializePipeRouteTag call; after RemovePairedPipes it holds only
        ''' the pipes not found in any pair.
        ''' </summary>
        Dim singlePipesToTag As New List(Of Pipe)
        Dim pipePairs As New List(Of Tuple(Of Pipe, Pipe))
        Dim pipeSettings As PipeSettings

        Public Sub New(pipeSettings As PipeSettings)
            Me.pipeSettings = pipeSettings
        End Sub

        Public Sub InitializePipeRouteTag(pipes As IEnumerable(Of ConnectionPipe))

            ' Every passed pipe starts hidden with its tag point zeroed, so pipes not chosen below
            ' end with no tag shown.
            pipes.ToList.ForEach(Sub(p) p.TagTextVisible = False)

            pipes.ToList.ForEach(Sub(p) p.TagPoint.X = 0)
            pipes.ToList.ForEach(Sub(p) p.TagPoint.Y = 0)
            pipes.ToList.ForEach(Sub(p) p.TagPoint.Z = 0)

            Dim pipesToCheck = GetTheLongestPipeOfEachPipeFluid(pipes).ToList
            singlePipesToTag = GetPipesToTag(pipesToCheck)

            pipePairs = GetPairs(singlePipesToTag)

            RemovePairedPipes(pipePairs, singlePipesToTag)

            singlePipesToTag.ForEach(Sub(sp) InitializePipeTag(sp))

            ' Item2 goes first and is hidden, so when Item1 runs its partner already has a
            ' TagPoint, and the text point is chosen relative to it.
            pipePairs.ForEach(Sub(pp)
                                  InitializePipeTag(pp.Item2, pp.Item1, False)
                                  InitializePipeTag(pp.Item1, pp.Item2)
                              End Sub)

        End Sub

        Private Sub InitializePipeTag(pipe As Pipe, Optional otherPartOfPair As Pipe = Nothing, Optional TextVisible As Boolean = True)

            With pipe.ConnectionPipe
                .TagPoint = GetPipeTextPoint(pipe, otherPartOfPair)
                .TagTextAngle = GetCorrectedTextAngle(pipe.LineSegment)
                .TagTextVisible = TextVisible
                .TagTextShowMaterialAndDiameter = pipeSettings.AddMaterialAndDiameterToPipeTag
                .TagTextShowLength = pipeSettings.AddLengthToPipeTag
                .TagTextHeight = pipeSettings.TagTextHeight
                ' The X and Y of a hidden tag are zeroed only after its angle and settings are
                ' applied; Z keeps the computed value.
                If Not TextVisible Then
                    .TagPoint.X = 0
                    .TagPoint.Y = 0
                End If
                .UpdateTagBoxAndPolyline()
            End With

        End Sub

        Public Sub UpdateTags(pipes As IEnumerable(Of ConnectionPipe))

            ' Vertical rigid pipes are excluded, and any pipe without a qualifying segment is
            ' dropped at the next step. No pair is passed, so each tag goes to the first text
            ' point.
            Dim pipesToUpdate = From p In pipes
                                Where
                        (p.IsRigid AndAlso p.IsHorizontal) OrElse
                        Not p.IsRigid
                                Select New Pipe With {
                            .ConnectionPipe = p,
                            .LineSegment = GetLineSegmentLongerThanMinLength(p)
                        }

            pipesToUpdate.Where(Function(s) s.LineSegment IsNot Nothing).ToList.ForEach(Sub(p) UpdateTag(p))

        End Sub

        Private Sub UpdateTag(pipe As Pipe, Optional otherPartOfPair As Pipe = Nothing)

            pipe.ConnectionPipe.TagPoint = GetPipeTextPoint(pipe, otherPartOfPair)
            pipe.ConnectionPipe.TagTextAngle = GetCorrectedTextAngle(pipe.LineSegment)
            pipe.ConnectionPipe.UpdateTagBoxAndPolyline()

        End Sub

        Private Function GetTheLongestPipeOfEachPipeFluid(pipes As IEnumerable(Of ConnectionPipe)) As IEnumerable(Of ConnectionPipe)
            Dim pipeRoutes = pipes.Select(Function(p) p.PipeRoute).Distinct
            Return pipeRoutes.SelectMany(Function(pr) GetPipeRoutePipesToTag(pr, pipes))
        End Function

        Private Function GetPipeRoutePipesToTag(pipeRoute As PipeRoute, pipes As IEnumerable(Of ConnectionPipe)) As IEnumerable(Of ConnectionPipe)

            Dim pipesOfPipeRouteToTag = pipes.Where(Function(p) p.PipeRoute Is pipeRoute).ToList

            Dim fluids = pipesOfPipeRouteToTag.Select(Function(p) p.PipeFluid).Distinct.ToList

            ' Length ties are resolved by First, so the earlier pipe in input order wins.
            Return fluids.
            Select(Function(f) pipesOfPipeRouteToTag.
            Where(Function(p) p.PipeFluid = f).
            OrderByDescending(Function(p) p.Length).First)

        End Function

        Private Function GetPipesToTag(pipes As IEnumerable(Of ConnectionPipe)) As List(Of Pipe)

            Dim result As New List(Of Pipe)
            For Each pipe In pipes
                Dim lineSegment = GetLineSegmentLongerThanMinLength(pipe)
                If lineSegment IsNot Nothing Then result.Add(New Pipe With {
                                            .ConnectionPipe = pipe,
                                            .LineSegment = lineSegment})
            Next
            Return result

        End Function

        ''' <summary>
        ''' Greedy, first match in list order: each pipe joins at most one pair. For A, B and C
        ''' where all match, only (A, B) is formed and C stays single.
        ''' </summary>
        Private Function GetPairs(pipes As List(Of Pipe)) As List(Of Tuple(Of Pipe, Pipe))

            Dim pairs As New List(Of Tuple(Of Pipe, Pipe))
            Dim pipesToCheck = pipes.ToList
            While pipesToCheck.Any
                Dim current = pipesToCheck.First
                pipesToCheck.RemoveAt(0)
                Dim pair = pipesToCheck.FirstOrDefault(Function(o) ArePair(o, current))
                If pair IsNot Nothing Then
                    pipesToCheck.Remove(pair)
                    pairs.Add(Tuple.Create(current, pair))
                End If
            End While
            Return pairs

        End Function

        Private Sub RemovePairedPipes(pairs As List(Of Tuple(Of Pipe, Pipe)), pipes As List(Of Pipe))
            For Each pair In pairs
                pipes.Remove(pair.Item1)
                pipes.Remove(pair.Item2)
            Next
        End Sub

        Private Function GetLineSegmentLongerThanMinLength(pipe As ConnectionPipe) As VelmeMex.Geometry.Line

            ' Returns Nothing when no non-vertical segment is strictly longer than
            ' TagPipeMinLength, and callers then skip that pipe.
            Return pipe.Polyline.LineSegments.
                        Where(Function(s) Not s.IsVertical3D AndAlso s.Length > pipeSettings.TagPipeMinLength).
                        OrderByDescending(Function(s) s.Length).FirstOrDefault

        End Function

        ''' <summary>
        ''' All three tests must pass. For example, 2D lengths of 5.0 and 5.2 differ by 0.2 (at most
        ''' 0.3), midpoints must be within 0.2 in 2D, and the segments must be parallel within the
        ''' given angular tolerance.
        ''' </summary>
        Private Function ArePair(pipe1 As Pipe, pipe2 As Pipe) As Boolean
            If Math.Abs(pipe1.LineSegment.Length2D - pipe2.LineSegment.Length2D) > 0.3 Then
                Return False
            ElseIf pipe1.LineSegment.MidPoint.Distance2D(pipe2.LineSegment.MidPoint) > 0.2 Then
                Return False
            Else
                Return pipe1.LineSegment.ParallelTo(pipe2.LineSegment, 0.08726646259971647)
            End If
        End Function

        Private Function GetPipeTextPoint(thisPipe As Pipe, Optional otherPipe As Pipe = Nothing) As VelmeMex.Geometry.Point

            Dim p = GetTextPoints(thisPipe.LineSegment)
            If otherPipe Is Nothing Then
                Return p.First
            ElseIf OverlapVerticaly(thisPipe, otherPipe) Then
                If otherPipe.ConnectionPipe.TagPoint Is Nothing Then
                    Return p.First
                Else
                    Return p.Last
                End If
            Else
                ' Takes the text point farthest from the partner segment, so the two tags do not
                ' stack.
                Return p.GetOrderedByDistance(otherPipe.LineSegment).Last
            End If

        End Function

        Private Function OverlapVerticaly(a As Pipe, b As Pipe) As Boolean
            Return a.LineSegment.PointOnLine(b.LineSegment.MidPoint, 0.000001) OrElse
                            a.LineSegment.Intersects(b.LineSegment, VelmeMex.Geometry.Line.IntersectionType.OverLap)
        End Function

        Private Function GetTextPoints(segment As VelmeMex.Geometry.Line, Optional textLineClearance As Double = 0.02) As IEnumerable(Of VelmeMex.Geometry.Point)

            ' Both helper lines are perpendicular to the segment through its midpoint, and a point
            ' sits half a line length from the midpoint. With a text height of 0.1, the below
            ' point is 0.02 away and the above point is 0.12 away, on opposite sides.
            Dim bellowLine = VelmeMex.Geometry.Line.FromCenter(segment.MidPoint, 2 * textLineClearance, segment.Angle + 1.5707963267948966)
            Dim aboveLine = VelmeMex.Geometry.Line.FromCenter(segment.MidPoint, 2 * (textLineClearance + pipeSettings.TagTextHeight), segment.Angle + 1.5707963267948966)

            ' The point pair is swapped for unreadable angles because GetCorrectedTextAngle
            ' rotates that text by pi, which flips its sides.
            If IsReadableTextAngle(segment.Angle) Then
                Return {bellowLine.FromPoint, aboveLine.ToPoint}
            Else
                Return {aboveLine.FromPoint, bellowLine.ToPoint}
            End If

        End Function

        Private Shared Function IsReadableTextAngle(angle As Double) As Boolean
            ' The bounds are pi/2 and 3pi/2, so angles pointing into the left half-plane count as
            ' unreadable.
            Return angle < 1.5707963267948966 OrElse angle > 4.71238898038469
        End Function

        Public Shared Function GetCorrectedTextAngle(line As VelmeMex.Geometry.Line) As Double
            ' For example, an angle of 3.0 lies between pi/2 and 3pi/2 and becomes about 6.14,
            ' while 1.0 is returned unchanged.
            If IsReadableTextAngle(line.Angle) Then
                Return line.Angle
            Else
                Return line.Angle + Math.PI
            End If
        End Function


    End Class

End Namespace
