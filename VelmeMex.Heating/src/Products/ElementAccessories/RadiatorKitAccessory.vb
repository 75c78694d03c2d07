' Places a radiator valve kit against a radiator's inlet and outlet ports and draws it in 3D.
' ConnectOnRadiator computes the kit's placement and stores it in the inherited
' _transformationMatrix. The port properties and Get3DFigures then apply that same matrix to what
' the model's Modeler produces. So once ConnectOnRadiator has run, the reported ports and the
' drawn figures show the kit in its placed position. If no model is set, the port properties
' return Nothing and ConnectOnRadiator leaves the matrix untouched.
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.Piping.Products.Sketches.Accessories
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.ElementAccessories
Public Class RadiatorKitAccessory
    Inherits PipeAccessory
#Region "Fields"


    Protected _FlipWallConnection As New TBoolean(False, True, , , , SchemaInfo.PropType.Visibility, "YesNo")

#End Region

#Region "Constructors"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(Project As HeatingProject)
        MyBase.New(Project)
    End Sub

#End Region

#Region "Properties"


    Public Property FlipWallConnection As Boolean
        Get
            Return _FlipWallConnection.Value
        End Get
        Set(value As Boolean)
            _FlipWallConnection.Value = value
        End Set
    End Property

#End Region

#Region "Methods"
    Public Overridable ReadOnly Property InletFromRadiatorConnectionPort As ConnectionPort
        Get
            If Model Is Nothing Then Return Nothing
            ' Asks the modeler for its radiator-side inlet port with no extra data, then moves
            ' that port by the current placement matrix.
            Return Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Radiator, Nothing).GetNewTransformed(_transformationMatrix)
        End Get
    End Property

    Public Overridable ReadOnly Property OutletToRadiatorConnectionPort As ConnectionPort
        Get
            If Model Is Nothing Then Return Nothing
            Return Model.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Radiator, Nothing).GetNewTransformed(_transformationMatrix)
        End Get
    End Property

    Public Sub ConnectOnRadiator(InletPortOfRadiator As ConnectionPort, OutletPortOfRadiator As ConnectionPort, RadiatorAngle As Double, Optional Clearance As Double = 0)
        If Model Is Nothing Then Return
        ' Passes the vertical distance between the radiator's two ports to the modeler. For
        ' example, ports at Z=0.6 and Z=0.1 give 0.5.
        Dim modeldata As New ModelerExtraData(Nothing, System.Math.Abs(OutletPortOfRadiator.Point.Z - InletPortOfRadiator.Point.Z))
        Dim InletNewPort As ConnectionPort = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Radiator, modeldata)
        ' First mates the kit's inlet to the radiator inlet, leaving the given clearance between
        ' them. The rotations below are then added on top of this matrix.
        _transformationMatrix = InletNewPort.MatrixToConnectOn(InletPortOfRadiator, Clearance)

        Dim currentAngle As Double
        Dim RotationFactor As Double
        Dim rotationAngle As Double


        If TypeOf Model.Modeler Is RadiatorDoubleConnectionValveAngle OrElse TypeOf Model.Modeler Is RadiatorDoubleConnectionValveStraight Then
            ' Double-connection valves must line up with both radiator ports. The rotation is
            ' therefore the angle between the radiator's own ports minus the angle between the
            ' kit's ports, with the kit's angle normalized by NormalizeAnglePi.
            currentAngle = InletPortOfRadiator.Point.GetAngle(OutletPortOfRadiator.Point)
            RotationFactor = Model.Modeler.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Radiator, Nothing).Point.GetAngle(Model.Modeler.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Radiator, Nothing).Point)

            ' Moving to the origin, rotating and moving back makes the rotation pivot on the
            ' radiator inlet point, not on the origin.
            _transformationMatrix.TranslateMatrix(-1 * InletPortOfRadiator.Point.TogPoint)
            _transformationMatrix.RotateAboutAxis(InletPortOfRadiator.DirectionVector.ToVdVector, currentAngle - Geometry.Angle.NormalizeAnglePi(RotationFactor))
            _transformationMatrix.TranslateMatrix(InletPortOfRadiator.Point.TogPoint)

        ElseIf (Model.Modeler.CanRotateOnAxis AndAlso RotationOnAxis <> 0) OrElse (InletPortOfRadiator.DirectionVector.IsVertical3D AndAlso RadiatorAngle <> 0) Then
            If InletPortOfRadiator.DirectionVector.IsVertical3D Then
                ' RadiatorAngle counts only when the inlet direction is vertical, and
                ' RotationOnAxis only when the modeler allows rotation on its axis. For example, a
                ' vertical inlet with RadiatorAngle 90 and RotationOnAxis 45 gives 135 degrees.
                rotationAngle += RadiatorAngle
            End If
            If Model.Modeler.CanRotateOnAxis Then
                rotationAngle += Me.RotationOnAxis
            End If

            _transformationMatrix.TranslateMatrix(-1 * InletPortOfRadiator.Point.TogPoint)
            ' The summed angle is in degrees and is turned into radians here. When neither
            ' condition holds, this branch is skipped and only the mating matrix stays in place.
            _transformationMatrix.RotateAboutAxis(InletPortOfRadiator.DirectionVector.ToVdVector, Geometry.Angle.DToR(rotationAngle))
            _transformationMatrix.TranslateMatrix(InletPortOfRadiator.Point.TogPoint)
        End If
    End Sub
    Public Overrides Function Get3DFigures(doc As vdDocument, Optional AssemblyView As Boolean = True,
                                           Optional CurveResolution As Integer = 6, Optional RenderMode As ViewTypes3D = ViewTypes3D.Conceptual,
                                           Optional ThermostaticDetail As PipeAccessoryModel = Nothing, Optional Centers As Double = 0.5D,
                                           Optional Handle_Color As PipeAccessoryTable.ColorOfHandle = PipeAccessoryTable.ColorOfHandle.ByElement) As List(Of vdFigure)
        ' The thermostatic detail and the Centers value reach the modeler through the same
        ' extra-data object that ConnectOnRadiator uses.
        Dim Modeldata As New ModelerExtraData(ThermostaticDetail, Centers)
        Dim AccFigs As List(Of vdFigure) = Model.Modeler.GetAccessoryModel3DFigures(doc, RenderMode, Color.Aquamarine, AssemblyView, CurveResolution, Modeldata)
        For Each fig In AccFigs
            ' Each figure is moved in place, so the returned figures already sit in their placed
            ' position.
            fig.Transformby(_transformationMatrix)
        Next
        Return AccFigs
    End Function

#End Region
End Class
End Namespace
