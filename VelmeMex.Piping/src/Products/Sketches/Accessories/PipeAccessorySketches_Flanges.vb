' Holds accessory modelers for a threaded ball valve, a ball valve with thermometers and a check
' valve. Each turns its model's L dimensions into drawable figures and two connection ports. When
' CurveResolution is 0, the symmetrical ball valve and the check valve return one four-point
' fitted polyline in the YZ plane. Otherwise, and for the thermometer valve at any resolution,
' shared PipeAccessorySketches routines build the body after zero checks on required lengths. Port
' 1 sits at the origin pointing along +Y. Port 2 sits at L0 for the check valve, and for both ball
' valves at L0 shortened by L8 for each male threaded end.
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VelmeMex.TSystem
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Math.Util
Imports VelmeMex.DataTypes.Connections
Imports VelmeMex.Piping.Products.ModelConnection
Imports VelmeMex.Drawings.CommonSketches
Imports VelmeMex.Piping.Products.Sketches

Namespace Products.Sketches.Accessories

#Region " BALL VALVE "
	''' <summary>
	''' Ball Valve Threaded
	''' </summary>
	''' <remarks> <hide/>
	''' </remarks>
	Public Class BallValveThreadedSymetricalBody
		Inherits InformationModeler

		Public Sub New(ByVal Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

		''' <summary>
		''' Returns a flat outline sized by the thread pitch diameter when CurveResolution is 0.
		''' Otherwise it returns a detailed valve chosen by the table's two thread types, or an
		''' empty list when L0 or L1 is 0.
		''' </summary>
		Public Overrides Function GetAccessoryModel3DFigures(
														ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
														ByVal RenderMode As Drawings.ViewTypes3D,
														MyColor As System.Drawing.Color,
														ByVal lAssemblyView As Boolean,
														ByVal CurveResolution As Integer,
														Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

			Dim sketches As New List(Of vdFigure)
			'--General Parameters--

			If CurveResolution = 0 Then

				'-----Draw the Body----
				Dim Pitch_Diameter As Double = CommonSketches.Thread_Pitch_Diameter_AND_More(AccessoryModel.Port1)

				' Corners sit at y 0 and y L0 and at z ± half of Port1's thread pitch diameter,
				' and are visited in the order p1, p4, p3, p2 before closing. Example: pitch
				' diameter 0.02 puts the corners at z ±0.01.
				Dim p1 = New Point(0, 0, Pitch_Diameter / 2)
				Dim p2 = New Point(0, 0, -Pitch_Diameter / 2)
				Dim p3 = New Point(0, Me.L0, Pitch_Diameter / 2)
				Dim p4 = New Point(0, Me.L0, -Pitch_Diameter / 2)
				Dim BodyProfile As New Geometry.Polyline({p1, p4, p3, p2})
				BodyProfile.IsClosed = True

				'--Ended the creation of the Body
				sketches.Add(BodyProfile.ToVdPolyline(doc, MyColor, 0, Geometry.Polyline.ClosedFlagArgument.FitCurve))

				'--Draw piping options ---
				Return sketches

			Else '3D SOLID / WIRE

				'----------------------------------------------

				'------------------------------------------------
				'------Draw component detailed geometry:---------
				'------------------------------------------------
				If Me.L0 = 0 Or Me.L1 = 0 Then Return sketches

				'--Draw the body---
				If Me.AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Female And Me.AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Female Then
					' Both ends female selects the female-female body and both ends male the
					' male-male body. Any other pair falls to the male-female body. All three
					' receive Port1, the handle colour and type, L0 through L12, the resolution
					' and lAssemblyView.
					Return PipeAccessorySketches.SpareParts_BallValve_FemaleFemale_SymetricalBody(doc, Me.AccessoryModel.Port1,
																 Me.AccessoryModel.PipeAccessoryTable.HandleColor,
										Me.AccessoryModel.PipeAccessoryTable.OperationHandle,
										Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L5, Me.L6, Me.L7, Me.L8,
										Me.L9, Me.L10, Me.L11, Me.L12,
										CurveResolution, MyColor, lAssemblyView)
				ElseIf Me.AccessoryModel.PipeAccessoryTable.ThreadType1 = ModelConnection.TypeOfThread.Male And Me.AccessoryModel.PipeAccessoryTable.ThreadType2 = ModelConnection.TypeOfThread.Male Then
					Return PipeAccessorySketches.SpareParts_BallValve_MaleMale_SymetricalBody(doc, Me.AccessoryModel.Port1,
																 Me.AccessoryModel.PipeAccessoryTable.HandleColor,
										Me.AccessoryModel.PipeAccessoryTable.OperationHandle,
										Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L5, Me.L6, Me.L7, Me.L8,
										Me.L9, Me.L10, Me.L11, Me.L12,
										CurveResolution, MyColor, lAssemblyView)
				Else
					Return PipeAccessorySketches.SpareParts_BallValve_MaleFemale_SymetricalBody(doc, Me.AccessoryModel.Port1,
																 Me.AccessoryModel.PipeAccessoryTable.HandleColor,
										Me.AccessoryModel.PipeAccessoryTable.OperationHandle,
										Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L5, Me.L6, Me.L7, Me.L8,
										Me.L9, Me.L10, Me.L11, Me.L12,
										CurveResolution, MyColor, lAssemblyView)
				End If

			End If
		End Function

		''' <summary>
		''' The inlet sits at the origin with a one-unit +Y direction segment and is rebuilt on
		''' every read.
		''' </summary>
		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim ref = Point.Zero
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port1,
											  ModelConnection.Directions.Inlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Red, "Port1",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				' Starts from L0 and subtracts L8 once for each end whose connection is a male
				' thread. Example: L0 0.1, L8 0.012 gives 0.076 with both ends male, 0.088 with
				' one and 0.1 with none.
				Dim distance = Me.L0
				'remove threaded part of the port connection
				If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso
				   Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
					distance -= Me.L8
				End If
				If Me.AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso
						   Me.AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then
					distance -= Me.L8
				End If
				Dim ref = New Point(0, distance, 0)
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port2,
											  ModelConnection.Directions.Outlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' Lists the inlet first; each property read builds a fresh port.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim ports = New ExtendedList(Of ConnectionPort)
			ports.Add(ConnectionPort1)
			ports.Add(ConnectionPort2)
			Return ports
		End Function

		''' <summary>
		''' Inlet gives ConnectionPort1 and Outlet gives ConnectionPort2; any other direction
		''' returns Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
			End Select
			Return Nothing
		End Function

	End Class

#End Region

#Region " BALL VALVE "
	''' <summary>
	''' Ball Valve Threaded
	''' </summary>
	''' <remarks> <hide/>
	''' </remarks>
	Public Class BallValveThreadedWithThermometers
		Inherits InformationModeler

		Public Sub New(ByVal Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

		''' <summary>
		''' Returns an empty list when L0, L1 or L2 is 0. Otherwise every resolution, including 0,
		''' goes to the shared thermometer-valve routine.
		''' </summary>
		Public Overrides Function GetAccessoryModel3DFigures(
														doc As vdDocument,
														RenderMode As ViewTypes3D,
														MyColor As Color,
														lAssemblyView As Boolean,
														CurveResolution As Integer,
														Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

			Dim sketches As New List(Of vdFigure)

			'--General Parameters--

			If Me.L0 = 0 Or Me.L1 = 0 Or Me.L2 = 0 Then Return sketches

			'--Draw piping options ---
			Dim Matrix As New Matrix
			' The Matrix created above is passed without any rotation or translation, and Crimson
			' is passed as the second colour beside MyColor.
			Return PipeAccessorySketches.SpareParts_BallValve_WithThermometer(doc, MyColor, Color.Crimson, Me.AccessoryModel.Port1,
										  Me.L0, Me.L1, Me.L2, Me.L3, Me.L4, Me.L5, Me.L6, Me.L7,
										  Me.L8, Me.L9, Me.L10, Matrix, CurveResolution, lAssemblyView)

		End Function

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim ref = Point.Zero
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port1,
											  ModelConnection.Directions.Inlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Red, "Port1",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' The outlet follows the same rule as the symmetrical ball valve: L0 less L8 for each male
		''' threaded end.
		''' </summary>
		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				Dim distance = Me.L0
				'remove threaded part of the port connection
				If Me.AccessoryModel.Port1.Connection = ModelConnection.Connections.Thread_Connection AndAlso
				   Me.AccessoryModel.Port1.ThreadType = ModelConnection.TypeOfThread.Male Then
					distance -= Me.L8
				End If
				If Me.AccessoryModel.Port2.Connection = ModelConnection.Connections.Thread_Connection AndAlso
						   Me.AccessoryModel.Port2.ThreadType = ModelConnection.TypeOfThread.Male Then
					distance -= Me.L8
				End If
				Dim ref = New Point(0, distance, 0)
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port2,
											  ModelConnection.Directions.Outlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' Lists the inlet first and the outlet second.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim ports = New ExtendedList(Of ConnectionPort)
			ports.Add(ConnectionPort1)
			ports.Add(ConnectionPort2)
			Return ports
		End Function

		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
			End Select
			Return Nothing
		End Function

	End Class

#End Region

#Region " Check valve "
	''' <summary>
	''' Check Valve
	''' </summary>
	''' <remarks> <hide/>
	''' </remarks>
	Public Class CheckValve
		Inherits InformationModeler

		Public Sub New(ByVal Model As PipeAccessoryModel)
			MyBase.New(Model)
		End Sub

		''' <summary>
		''' The check on L0 and L2 comes before both branches, so the flat outline also needs a
		''' nonzero L2.
		''' </summary>
		Public Overrides Function GetAccessoryModel3DFigures(
														doc As vdDocument,
														RenderMode As ViewTypes3D,
														MyColor As Color,
														lAssemblyView As Boolean,
														CurveResolution As Integer,
														Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)

			Dim sketches As New List(Of vdFigure)
			'--General Parameters--
			If Me.L0 = 0 Or Me.L2 = 0 Then Return sketches

			If CurveResolution = 0 Then
				'--Horizontal Line: INLET Side
				Dim p1 As Point = New Point(0, 0, Me.Pipe1_OD / 2)
				' The flat outline has the same shape as the ball valve's, but its half-width is
				' Pipe1_OD / 2 instead of half the pitch diameter.
				Dim p2 As Point = New Point(0, 0, -Me.Pipe1_OD / 2)
				Dim p3 As Point = New Point(0, Me.L0, Me.Pipe1_OD / 2)
				Dim p4 As Point = New Point(0, Me.L0, -Me.Pipe1_OD / 2)
				Dim BodyProfile As New Polyline({p1, p4, p3, p2})
				BodyProfile.IsClosed = True
				Dim Outline As vdPolyline = BodyProfile.ToVdPolyline(doc, MyColor, 0, Polyline.ClosedFlagArgument.FitCurve)
				sketches.Add(Outline)
				Return sketches
			Else
				'--Horizontal Line: INLET Side
				sketches.AddRange(PipeAccessorySketches.SpareParts_BodyFemaleFemale(doc, Me.AccessoryModel.Port1, Me.L0, Me.L2, Me.L5, Me.L6, Nothing, CurveResolution, MyColor, lAssemblyView))
				' The arrow size is half of what is left of L0 after removing L6 at each end.
				' Example: L0 0.08, L6 0.015 gives (0.08 − 0.03)/2 = 0.025.
				Dim Height As Double = (Me.L0 - 2 * Me.L6) / 2
				' Distance is 0.005. It is passed to the arrow routine and also added as a half
				' offset in x.
				Dim Distance As Double = 5 / 1000
				Dim Matrix As New Matrix
				' Each arrow is turned −π/2 about Y and moved to y = L0/2 − Height/2, so a span of
				' Height from there is centred on L0/2. Example above: 0.04 − 0.0125 = 0.0275.
				Matrix.RotateYMatrix(-1.5707963267948966)
				Matrix.TranslateMatrix(Me.L2 / 2 + Distance / 2, Me.L0 / 2 - Height / 2, 0)
				sketches.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, Height, Distance, Matrix))
				Dim Matrix2 As New Matrix
				Matrix2.RotateYMatrix(-1.5707963267948966)
				' The second arrow uses the same rotation and y, with x = −L2/2 + Distance/2.
				' Example: L2 0.05 puts the arrows at x 0.0275 and −0.0225.
				Matrix2.TranslateMatrix(-Me.L2 / 2 + Distance / 2, Me.L0 / 2 - Height / 2, 0)
				sketches.AddRange(PipeAccessorySketches.SpareParts_ArrowMark(doc, System.Drawing.Color.Black, Height, Distance, Matrix2))
				Return sketches
			End If
		End Function

		Public ReadOnly Property ConnectionPort1 As ConnectionPort
			Get
				Dim ref = Point.Zero
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port1,
											  ModelConnection.Directions.Inlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Red, "Port1",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' The outlet sits at the full length L0; unlike the ball valves, no thread length is
		''' subtracted.
		''' </summary>
		Public ReadOnly Property ConnectionPort2 As ConnectionPort
			Get
				Dim ref = New Point(0, Me.L0, 0)
				Dim lineConn = New Line(ref, New Point(ref.X, ref.Y + 1, ref.Z))
				Dim port = New ConnectionPort(lineConn, Me.AccessoryModel.Port2,
											  ModelConnection.Directions.Outlet,
											  ConnectionPort.ConnectionTypes.PipeAccessory,
											  Elements.PipeRunningFluid.Undefined, Color.Blue, "Port2",
											  Nothing, Nothing, 0.08)
				Return port
			End Get
		End Property

		''' <summary>
		''' Lists the inlet first and the outlet second.
		''' </summary>
		Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
			Dim ports = New ExtendedList(Of ConnectionPort)
			ports.Add(ConnectionPort1)
			ports.Add(ConnectionPort2)
			Return ports
		End Function

		''' <summary>
		''' Inlet gives ConnectionPort1 and Outlet gives ConnectionPort2; any other direction
		''' returns Nothing.
		''' </summary>
		Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
			Select Case flow
				Case ModelConnection.Directions.Inlet
					Return ConnectionPort1
				Case ModelConnection.Directions.Outlet
					Return ConnectionPort2
			End Select
			Return Nothing
		End Function
	End Class

#End Region

End Namespace
