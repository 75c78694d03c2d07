' Turns drawn polylines into rigid pipe runs: each straight segment becomes one ConnectionPipe,
' interior vertices get PipeFitting elements, and open ends get stop-end fittings. Both public
' overloads may first reverse the route when it ends on a domestic-flow pipe. They then call
' CreateRigidPipeSegmentsAndFittings for the red polyline and then the blue polyline, passing the
' pipe and fitting counters ByRef so that names continue across both runs. AddStopEndsAccessories
' then searches the changes gathered so far for the pipes at the polyline ends. Every new element
' is returned as an UndoableChange.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products

Namespace Tools

	Friend Class RigidPipeEditor

#Region "  Attributes  "

		Private building As Building
		Private project As IProjectWithPiping
		Private pipeTool As PipeTool
		''' <summary>
		''' The red fluid goes on plines(0) and the blue one on plines(1);
		''' CreateRigidPipeSegmentsAndFittings also compares against the red fluid to choose between
		''' RefPointA and RefPointB.
		''' </summary>
		Dim redPipeFluid, bluePipeFluid As PipeRunningFluid

#End Region

#Region "  Constructor  "

		Friend Sub New(project As IProjectWithPiping, pipeTool As PipeTool, redPipeFlowType As PipeRunningFluid, bluePipeFlowType As PipeRunningFluid)
			Me.project = project
			Me.building = project.Building
			Me.pipeTool = pipeTool
			Me.redPipeFluid = redPipeFlowType
			Me.bluePipeFluid = bluePipeFlowType
		End Sub

#End Region

		Friend Function GetAddRigidPipeChanges(PointLists As List(Of List(Of ConnectionPoint)), plines As List(Of Geometry.Polyline)) As IEnumerable(Of UndoableChange)

			' The ends are read before the polylines may be reversed, and this overload never
			' reverses the point lists, so the ends are swapped when the polylines are reversed.
			Dim fromCPoint = PointLists.First.First
			Dim toCPoint = PointLists.First.Last
			' Pipe names start at P(n+1) and fitting names at F(n+1), from current element counts;
			' for example, 3 existing pipes make the first new one P4.
			Dim pipesCounter As Integer = building.CountElements(GetType(ConnectionPipe)) + 1
			Dim pipeEndsCounter As Integer = building.CountElements(GetType(PipeFitting)) + 1
			OptionallyInvertForPlumbing(PointLists, plines)
			' This is the same test OptionallyInvertForPlumbing made; the point lists were not
			' reversed, so it still sees the same last point and swaps the ends to match the
			' reversed polylines.
			If TypeOf PointLists.Last.Last.TopMostElement Is ConnectionPipe AndAlso DirectCast(PointLists.Last.Last.TopMostElement, ConnectionPipe).IsDomesticFlow Then
				Dim tmpCPoint = fromCPoint
				fromCPoint = toCPoint
				toCPoint = tmpCPoint
			End If
			Dim changes As New List(Of UndoableChange)
			changes.AddRange(CreateRigidPipeSegmentsAndFittings(fromCPoint, toCPoint, plines(0), redPipeFluid, pipesCounter, pipeEndsCounter))
			' A stop end is needed only when the far end lands on no element.
			If toCPoint.TopMostElement Is Nothing Then AddStopEndsAccessories(fromCPoint.TopMostElement, toCPoint.TopMostElement, plines(0), changes, pipeEndsCounter)

			If plines.Count > 1 Then
				' Add Blue pipes, reversed
				changes.AddRange(CreateRigidPipeSegmentsAndFittings(fromCPoint, toCPoint, plines(1), bluePipeFluid, pipesCounter, pipeEndsCounter))
				If toCPoint.TopMostElement Is Nothing Then
					' For cold water the blue run ends are passed in order; for any other fluid
					' they are swapped, so a missing far element gives the stop end at the first
					' vertex of plines(1).
					If bluePipeFluid = PipeRunningFluid.DomesticColdWater Then
						AddStopEndsAccessories(fromCPoint.TopMostElement, toCPoint.TopMostElement, plines(1), changes, pipeEndsCounter)
					Else
						AddStopEndsAccessories(toCPoint.TopMostElement, fromCPoint.TopMostElement, plines(1), changes, pipeEndsCounter)
					End If
				End If
			End If

			Return changes

		End Function

		''' <summary>
		''' Reverses the caller's polyline objects in place; the point lists are left untouched.
		''' </summary>
		Private Sub OptionallyInvertForPlumbing(PointLists As List(Of List(Of ConnectionPoint)), plines As List(Of Geometry.Polyline))
			If TypeOf PointLists.Last.Last.TopMostElement Is ConnectionPipe AndAlso DirectCast(PointLists.Last.Last.TopMostElement, ConnectionPipe).IsDomesticFlow Then
				plines.ForEach(Sub(p) p.Reverse())
			End If
		End Sub

		''' <summary>
		''' In this overload the ends are read after OptionallyInvertForPlumbing, because it also
		''' reverses the points list.
		''' </summary>
		Friend Function GetAddRigidPipeChanges(points As List(Of aPoint), plines As List(Of Geometry.Polyline)) As IEnumerable(Of UndoableChange)

			Dim pipesCounter As Integer = building.CountElements(GetType(ConnectionPipe)) + 1
			Dim pipeEndsCounter As Integer = building.CountElements(GetType(PipeFitting)) + 1
			OptionallyInvertForPlumbing(points, plines)
			Dim fromCPoint As ConnectionPoint = points.First
			Dim toCPoint As ConnectionPoint = points.Last
			Dim changes As New List(Of UndoableChange)
			changes.AddRange(CreateRigidPipeSegmentsAndFittings(fromCPoint, toCPoint, plines(0), redPipeFluid, pipesCounter, pipeEndsCounter))
			If toCPoint.TopMostElement Is Nothing Then AddStopEndsAccessories(fromCPoint.TopMostElement, toCPoint.TopMostElement, plines(0), changes, pipeEndsCounter)
			If plines.Count > 1 Then
				' Add Blue pipes, reversed
				changes.AddRange(CreateRigidPipeSegmentsAndFittings(fromCPoint, toCPoint, plines(1), bluePipeFluid, pipesCounter, pipeEndsCounter))
				If toCPoint.TopMostElement Is Nothing Then
					If bluePipeFluid = PipeRunningFluid.DomesticColdWater Then
						AddStopEndsAccessories(fromCPoint.TopMostElement, toCPoint.TopMostElement, plines(1), changes, pipeEndsCounter)
					Else
						AddStopEndsAccessories(toCPoint.TopMostElement, fromCPoint.TopMostElement, plines(1), changes, pipeEndsCounter)
					End If
				End If
			End If

			Return changes

		End Function

		''' <summary>
		''' Reverses both the caller's points list and its polylines in place, so the first and last
		''' points stay matched with the polyline direction.
		''' </summary>
		Private Sub OptionallyInvertForPlumbing(points As List(Of aPoint), plines As List(Of Geometry.Polyline))
			If TypeOf points.Last.TopMostElement Is ConnectionPipe AndAlso DirectCast(points.Last.TopMostElement, ConnectionPipe).IsDomesticFlow Then
				points.Reverse()
				plines.ForEach(Sub(p) p.Reverse())
			End If
		End Sub

		''' <summary>
		''' Creates one pipe per segment of pline and advances both ByRef counters for each pipe and
		''' fitting it creates, so the caller's next call goes on from there.
		''' </summary>
		Friend Function CreateRigidPipeSegmentsAndFittings(pFrom As ConnectionPoint, pTo As ConnectionPoint, pline As Geometry.Polyline,
																					   pipeFluid As PipeRunningFluid, ByRef pipesCounter As Integer, ByRef fittingsCounter As Integer) As List(Of UndoableChange)

			Dim pipeColor As Color = ConnectionPipe.GetColor(pipeFluid)
			Dim fromElement As Element = pFrom.TopMostElement
			' For a point on a connection pipe, the red run attaches to RefPointA's element and
			' every other fluid attaches to RefPointB's.
			If pFrom.ElementType = Products.ConnectionPort.ConnectionTypes.OnConnectionPipe Then
				fromElement = If(pipeFluid = redPipeFluid, pFrom.RefPointA.TopMostElement, pFrom.RefPointB.TopMostElement)
			End If
			Dim toElement As Element = pTo.TopMostElement
			If pTo.ElementType = Products.ConnectionPort.ConnectionTypes.OnConnectionPipe Then
				toElement = If(pipeFluid = redPipeFluid, pTo.RefPointA.TopMostElement, pTo.RefPointB.TopMostElement)
			End If

			' Return pipes flow back toward the start, so their ends are swapped.
			If pipeFluid = PipeRunningFluid.HeatingWaterReturn Then
				Dim swapped = fromElement : fromElement = toElement : toElement = swapped
			End If

			Dim pipes As New List(Of ConnectionPipe)

			Dim changes As New List(Of UndoableChange)
			Dim segments As List(Of Line) = pline.LineSegments
			For k As Integer = 0 To segments.Count - 1
				Dim pipeAngel As Double = segments(k).Angle
				Dim fromElement3 As Element = fromElement
				Dim toElement3 As Element = toElement
				' A single segment joins the two end elements directly. With three segments,
				' fittings are placed at the ends of segments 0 and 1, segment 1 starts at the
				' first fitting, and segment 2 runs from the second fitting to toElement.
				If segments.Count > 1 Then
					If k = 0 Then
						toElement3 = New PipeFitting(project, String.Format("F{0}", fittingsCounter), New VelmeMex.Geometry.Point(segments(k).ToPoint), Nothing,
																							   project.Building.ActiveFloor)
						changes.Add(UndoableChange.AddToList(toElement3, building.Elements))
						fittingsCounter += 1
					Else
						' The previous pipe's ToElement is the fitting made in the previous pass;
						' it takes that pipe's colour only now, once the pipe exists.
						fromElement3 = pipes(k - 1).ToElement
						CType(fromElement3, PipeFitting).Color = pipes(k - 1).Color
						If k < segments.Count - 1 Then
							toElement3 = New PipeFitting(project, String.Format("F{0}", fittingsCounter), New VelmeMex.Geometry.Point(segments(k).ToPoint), Nothing,
																								   project.Building.ActiveFloor)
							changes.Add(UndoableChange.AddToList(toElement3, building.Elements))
							fittingsCounter += 1
							CType(toElement3, PipeFitting).Color = pipes(k - 1).Color
						End If
					End If
				End If
				Dim pipe As ConnectionPipe = pipeTool.CreateConnectionPipe(String.Format("P{0}", pipesCounter), pipeFluid, segments(k).FromPoint, segments(k).ToPoint, fromElement3, toElement3, building.ActiveFloor)
				pipe.Color = pipeColor
				pipes.Add(pipe)
				changes.Add(UndoableChange.AddToList(pipe, building.Elements))
				pipesCounter += 1
				' Accessories are placed on the new ports at once, before any linking to other
				' pipes.
				pipe.InletAccessories.UpdateGeometry(pipe.FromConnectionPort, Nothing)
				pipe.OutletAccessories.UpdateGeometry(pipe.ToConnectionPort, Nothing)

				' When a segment touches an existing connection pipe, ConnectWithOtherPipes adds
				' the changes needed to join them.
				If TypeOf fromElement3 Is ConnectionPipe OrElse TypeOf toElement3 Is ConnectionPipe Then
					Dim ppEditor As New ConnectionPipeEditor(pipeTool)
					changes.AddRange(ppEditor.ConnectWithOtherPipes(pipe, project, pipesCounter, fittingsCounter))
				End If

			Next
			Return changes
		End Function

		''' <summary>
		''' Does nothing when both ends already have elements. Otherwise it finds the pipes whose
		''' start or end lies within 0.001 of the polyline's first or last vertex; with several
		''' matches the last one found wins.
		''' </summary>
		Private Sub AddStopEndsAccessories(fromElement As Element, toElement As Element, pline As Geometry.Polyline, changes As List(Of UndoableChange), ByRef fittingsCounter As Integer)
			If fromElement IsNot Nothing AndAlso toElement IsNot Nothing Then Return
			Dim pStart As ConnectionPipe = Nothing
			Dim pEnd As ConnectionPipe = Nothing
			For Each change In changes
				If TypeOf change.DataObject Is ConnectionPipe Then
					Dim pNew As ConnectionPipe = change.DataObject
					If pline.FirstVertex IsNot Nothing AndAlso pNew.FromPoint.SameCoords(pline.FirstVertex, 0.001) Then
						pStart = pNew
					End If
					If pline.LastVertex IsNot Nothing AndAlso pNew.ToPoint.SameCoords(pline.LastVertex, 0.001) Then
						pEnd = pNew
					End If
				End If
			Next
			If fromElement Is Nothing AndAlso pStart IsNot Nothing Then
				Dim fromStopEnd As New PipeFitting(project, String.Format("E{0}", fittingsCounter), pStart.FromPoint, Nothing, building.ActiveFloor)
				fromStopEnd.Color = pStart.Color
				changes.Add(UndoableChange.AddToList(fromStopEnd, building.Elements))
				' The FromElement change is recorded as its own undoable step, keeping the old
				' value, before the property is set, so undo can put the previous element back.
				changes.Add(New UndoableChange(pStart, "FromElement", fromStopEnd, pStart.FromElement))
				pStart.FromElement = fromStopEnd
				fittingsCounter += 1
			End If
			If toElement Is Nothing AndAlso pEnd IsNot Nothing Then
				Dim toStopEnd As New PipeFitting(project, String.Format("E{0}", fittingsCounter), pEnd.ToPoint, Nothing, building.ActiveFloor)
				toStopEnd.Color = pEnd.Color
				changes.Add(UndoableChange.AddToList(toStopEnd, building.Elements))
				' Same as for the start: the old ToElement is recorded before the stop end
				' replaces it.
				changes.Add(New UndoableChange(pEnd, "ToElement", toStopEnd, pEnd.ToElement))
				pEnd.ToElement = toStopEnd
				fittingsCounter += 1
			End If
		End Sub

	End Class
End Namespace
