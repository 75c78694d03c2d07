' Turns one or more drawn polylines into flexible connection pipes and returns each new pipe as an
' UndoableChange that adds it to the building's element list. The first polyline always becomes a
' pipe of the red fluid, and any further polylines become pipes of the blue fluid. Both overloads
' take their end elements from the top-most elements of the end points, and name pipes "SP" plus a
' running number.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.Piping.Elements

Namespace Tools

	Friend Class FlexiblePipeEditor

#Region "  Attributes  "

		Private building As Building
		Private project As IProjectWithPiping
		Private pipeTool As PipeTool
		''' <summary>
		''' Fluids fixed by the caller: the red one is used only for plines(0) and the blue one for
		''' every later polyline.
		''' </summary>
		Dim redPipeFluid, bluePipeFuid As PipeRunningFluid

#End Region

#Region "  Constructor  "

		Friend Sub New(project As IProjectWithPiping, pipeTool As PipeTool, redPipeFluid As PipeRunningFluid, bluePipeFluid As PipeRunningFluid)
			Me.project = project
			Me.building = project.Building
			Me.pipeTool = pipeTool
			Me.redPipeFluid = redPipeFluid
			Me.bluePipeFuid = bluePipeFluid
		End Sub

#End Region

		''' <summary>
		''' Needs at least one point and one polyline; the first and last points give the pipe ends,
		''' and only plines(0) and plines(1) are used.
		''' </summary>
		Friend Function GetAddFlexiblePipeChanges(points As List(Of aPoint), plines As List(Of Geometry.Polyline)) As IEnumerable(Of UndoableChange)

			Dim fromCPoint As ConnectionPoint = points(0)
			Dim toCPoint As ConnectionPoint = points(points.Count - 1)

			Dim fromElement As Element = fromCPoint.TopMostElement
			Dim toElement As Element = toCPoint.TopMostElement

			' Numbering continues from the count of existing ConnectionPipe elements, so with 7
			' present the red pipe is SP8 and the blue one SP9.
			Dim pipesSerialNumber As Integer = building.CountElements(GetType(ConnectionPipe)) + 1
			Dim changes As New List(Of UndoableChange)
			' Add red pipe
			Dim sp As ConnectionPipe = pipeTool.CreateConnectionPipe(String.Format("SP{0}", pipesSerialNumber), Me.redPipeFluid, plines(0), fromElement, toElement, building.ActiveFloor)
			sp.Color = Color.Red
			sp.FilletRadius = 0.05
			pipesSerialNumber += 1
			changes.Add(UndoableChange.AddToList(sp, building.Elements))

			' Add blue pipe
			If plines.Count > 1 Then
				sp = pipeTool.CreateConnectionPipe(String.Format("SP{0}", pipesSerialNumber), Me.bluePipeFuid, plines(1), fromElement, toElement, building.ActiveFloor)
				'reverse for ended from and to elements
				sp.FromElement = toElement
				sp.ToElement = fromElement
				sp.Color = Color.Blue
				sp.FilletRadius = 0.05
				pipesSerialNumber += 1
				changes.Add(UndoableChange.AddToList(sp, building.Elements))
			End If

			Return changes

		End Function

		''' <summary>
		''' PointLists(k) gives the ends for plines(k), so PointLists needs at least as many entries
		''' as plines.
		''' </summary>
		Friend Function GetAddFlexiblePipeChanges(PointLists As List(Of List(Of ConnectionPoint)), plines As List(Of Geometry.Polyline)) As IEnumerable(Of UndoableChange)

			Dim fromElement As Element = PointLists.First.First.TopMostElement
			Dim toElement As Element = PointLists.First.Last.TopMostElement
			Dim pipesSerialNumber As Integer = building.CountElements(GetType(ConnectionPipe)) + 1
			Dim changes As New List(Of UndoableChange)
			' Add red pipe
			Dim sp As ConnectionPipe = pipeTool.CreateConnectionPipe(String.Format("SP{0}", pipesSerialNumber), Me.redPipeFluid, plines(0), fromElement, toElement, building.ActiveFloor)
			' Unlike the flat-point overload, the colour comes from the fluid instead of being
			' fixed.
			sp.Color = PipeFigures.GetPipeColor(redPipeFluid)
			sp.FilletRadius = 0.05
			pipesSerialNumber += 1
			changes.Add(UndoableChange.AddToList(sp, building.Elements))

			If plines.Count > 1 Then
				' Add blue pipes
				For k As Integer = 1 To plines.Count - 1
					fromElement = PointLists(k).First.TopMostElement
					toElement = PointLists(k).Last.TopMostElement

					sp = pipeTool.CreateConnectionPipe(String.Format("SP{0}", pipesSerialNumber), Me.bluePipeFuid, plines(k), fromElement, toElement, building.ActiveFloor)
					' Here the ends are not swapped; each blue pipe keeps the direction of its own
					' point list.
					sp.FromElement = fromElement
					sp.ToElement = toElement
					sp.Color = PipeFigures.GetPipeColor(bluePipeFuid)
					sp.FilletRadius = 0.05
					pipesSerialNumber += 1
					changes.Add(UndoableChange.AddToList(sp, building.Elements))
				Next
			End If

			Return changes

		End Function

	End Class

End Namespace
