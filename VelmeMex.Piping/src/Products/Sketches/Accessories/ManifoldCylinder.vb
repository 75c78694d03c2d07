' Supplies the 3D figures and connection ports for a manifold cylinder accessory built on a
' PipeAccessoryModel. Drawing is handed entirely to ManifoldSketcher.ManifoldAssembled with a
' fixed set of manifold options. The port members build a single inlet port at the origin, and
' GetConnectionPort is the one member that routes a flow direction to a port.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Products

Namespace Products.Sketches.Accessories

'-------------------------------------------------------------------------------------------------
' Manifold Cylinder
'-------------------------------------------------------------------------------------------------
Public Class ManifoldCylinder
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    ''' <summary>
    ''' The model's Port1, Port2 and Ports and the inherited L values are passed through unchanged,
    ''' but every manifold option and both header colours are fixed here, so changing the drawn
    ''' variant means editing these arguments. curveResolution is forwarded as given, without the
    ''' 0-to-6 default used by the other accessory modelers.
    ''' </summary>
    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Return ManifoldSketcher.ManifoldAssembled(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.Ports, ManifoldNoOfHeaders.Both, TypeOfManifold.ApartmentManifold, ManifoldMaterial.Brass_Yellow, CustomManifoldPrimaryPortPosition.HeaderBothSides, CustomManifoldSecondaryPortDirection.DownWards, ManifoldSupplyHeaderPosition.Upper, Color.Blue, Color.Red, True, True, ManifoldShutOffValve.None, ManifoldAirVentValve.None, L0, L1, L2, L3, L4, L5, L6, L7, L9, L10, L12, lAssemblyView, curveResolution, myColor)
    End Function

#Region "INTERFACE: IInformationModeler"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            ' The port is rebuilt on every read. It sits at the origin, and its line runs one unit
            ' down the Z axis to (0, 0, -1).
            Dim aPoint As Point = New Point(0, 0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 0, -1))
            Return New ConnectionPort(aLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ' Returns a new list with nothing added, whatever extraData holds.
        Return New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
    End Function
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case (flow)
            Case ModelConnection.Directions.Inlet : Return ConnectionPort1
            ' An Outlet request resolves to ConnectionPort2, which returns Nothing, so only Inlet
            ' yields a port from this modeler.
            Case ModelConnection.Directions.Outlet : Return ConnectionPort2
            Case Else : Return Nothing
        End Select
    End Function
#End Region

End Class

End Namespace
