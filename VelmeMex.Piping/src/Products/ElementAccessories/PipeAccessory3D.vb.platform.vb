' Places the accessory in 3D space. ConnectInletOn computes the transformation matrix that puts
' the port acting as inlet onto a target port. The connection port properties return the model's
' ports placed by that same matrix, so their positions depend on ConnectInletOn having run.
' InvertDirection swaps which model port acts as inlet and reverses the direction vectors.
' Connection point queries compare the placed port points within a small tolerance.
Imports VelmeMex.Architectural
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Products
Imports VelmeMex.QuantityEstimation
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Products.ElementAccessories
	Partial Public Class PipeAccessory

		''' <summary>
		''' Replaced by ConnectInletOn and read by Get3DFigures and the connection port properties.
		''' </summary>
		Protected _transformationMatrix As New VectorDraw.Geometry.Matrix

		Public Function Overlaps(other As VelmeMex.Architectural.Elements.Element) As Polyline
			Throw New Exception("Missing implementation for function ""Overlaps"" in class ""Heating.Elements.PipingAccessory""")
		End Function

		Public Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
			Throw New Exception("Missing implementation for function ""IsPointInside"" in class ""Heating.Elements.PipingAccessory""")
		End Function

		''' <summary>
		''' True when any of the given points lies on either connection port.
		''' </summary>
		Public Function HasAnyConnectionPoint(ParamArray points As Point()) As Boolean
			Return points.Any(Function(p) HasConnectionPoint(p))
		End Function

		Public Function HasConnectionPoint(point As Point) As Boolean
			' Uses a tolerance of 0.001 when comparing points.
			Return GetConnectionPoints.Any(Function(p) p.Equals3D(point, 0.001))
		End Function

		Public Function GetConnectionPoints() As IEnumerable(Of Point)
			' Inlet first, then outlet.
			Return New List(Of Point) From {InletConnectionPort.Point, OutletConnectionPort.Point}
		End Function

		Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
			Get
				Return "Heating.Elements.PipingAccessory"
			End Get
		End Property

		Public ReadOnly Property AssembledLength As Double
			Get
				' Gives 0 when no model is selected.
				Return If(Model?.AssembledLength, 0.0)
			End Get
		End Property

		Public ReadOnly Property Length As Double
			Get
				Return If(Model?.Length, 0.0)
			End Get
		End Property

		''' <summary>
		''' These are the model's port data, swapped when inverted and not placed by the matrix.
		''' </summary>
		Public ReadOnly Property InletPort As ModelConnection
			Get
				If Model Is Nothing Then
					Return Nothing
				ElseIf InvertDirection Then
					Return Model.Port2
				Else
					Return Model.Port1
				End If
			End Get
		End Property

		Public ReadOnly Property OutletPort As ModelConnection
			Get
				If Model Is Nothing Then
					Return Nothing
				ElseIf InvertDirection Then
					Return Model.Port1
				Else
					Return Model.Port2
				End If
			End Get
		End Property

		Public Overridable ReadOnly Property InletConnectionPort As ConnectionPort
			Get
				' Tables without ways expose no ports.
				If Model Is Nothing OrElse Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.None Then
					Return Nothing
				End If

				Dim port As ConnectionPort
				' When inverted, the model's outlet port serves as the inlet; its direction vector
				' is reversed and its flow is relabelled as inlet.
				If Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
				ElseIf InvertDirection Then
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Pipe, Nothing)
					If port IsNot Nothing Then
						port.DirectionVector = port.DirectionVector.GetOpposite
						port.FlowDirection = ModelConnection.Directions.Inlet
					End If
				Else
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
				End If

				If port Is Nothing Then
					Return Nothing
				Else
					' Placed in space by the current transformation matrix.
					Return port.GetNewTransformed(_transformationMatrix)
				End If
			End Get
		End Property

		Public Overridable ReadOnly Property OutletConnectionPort As ConnectionPort
			Get
				If Model Is Nothing OrElse Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.None Then
					Return Nothing
				End If

				Dim port As ConnectionPort
				' A one-way accessory has a single physical port, so the outlet is that inlet port
				' with its direction reversed and its flow still marked inlet.
				If Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
					If port IsNot Nothing Then port.DirectionVector = port.DirectionVector.GetOpposite
				ElseIf InvertDirection Then
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
					If port IsNot Nothing Then
						port.DirectionVector = port.DirectionVector.GetOpposite
						port.FlowDirection = ModelConnection.Directions.Outlet
					End If
				Else
					port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Pipe, Nothing)
				End If

				If port Is Nothing Then
					Return Nothing
				Else
					Return port.GetNewTransformed(_transformationMatrix)
				End If
			End Get
		End Property

		''' <summary>
		''' Picks the port acting as inlet, with the same choice as InletConnectionPort but without
		''' relabelling its flow. It then builds a matrix that puts that port onto the target with
		''' the given clearance and spins the result about the target's direction.
		''' </summary>
		Public Sub ConnectInletOn(HeatingElementTargetPort As ConnectionPort, Optional Clearance As Double = 0, Optional elementRotationAngleRad As Double = 0)
			' Returning early keeps the previous matrix, so the accessory stays where it was.
			If Model Is Nothing OrElse Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.None Then Return

			Dim port As ConnectionPort
			If Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.ONE_WAY Then
				port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
			ElseIf InvertDirection Then
				port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Pipe, Nothing)
				If port IsNot Nothing Then
					port.DirectionVector = port.DirectionVector.GetOpposite
				End If
			Else
				port = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Pipe, Nothing)
			End If

			If port Is Nothing Then Return

			' Replaces the matrix entirely, so repeated calls do not accumulate rotations.
			_transformationMatrix = port.MatrixToConnectOn(HeatingElementTargetPort, Clearance)

			' Angle in degrees is sign times RotationOnAxis plus offset. For example,
			' RotationOnAxis 15 gives 15° normally and -15 + 180 = 165° when inverted.
			Dim sign As Integer = 1
			Dim offset As Integer = 0
			If InvertDirection Then
				sign = -1
				offset = 180
			End If

			' Translating the target's start point to the origin, rotating, then translating back
			' makes the rotation happen about the target's axis through that point rather than
			' through the origin.
			Dim targetLine As New Line(HeatingElementTargetPort.DirectionVector)
			_transformationMatrix.TranslateMatrix(-1.0 * targetLine.FromPoint.TogPoint)
			_transformationMatrix.RotateAboutAxis(HeatingElementTargetPort.DirectionVector.ToVdVector, VelmeMex.Geometry.Angle.DToR(sign * RotationOnAxis + offset, False) + GetCorrectiveRotation(port, elementRotationAngleRad))
			_transformationMatrix.TranslateMatrix(targetLine.FromPoint.TogPoint)
		End Sub

		''' <summary>
		''' Returns the element's rotation, negated when the direction is inverted; for example, 0.5
		''' rad becomes -0.5 rad.
		''' </summary>
		Private Function GetCorrectiveRotation(selectedPort As ConnectionPort, elementRotationAngleRad As Double) As Double
			Dim ports As ExtendedList(Of ConnectionPort) = Model.Modeler.GetConnectionPorts(Nothing)
			Dim rotation As Double = 0
			rotation = elementRotationAngleRad
			If InvertDirection Then rotation *= -1
			Return rotation
		End Function

    End Class
End Namespace
