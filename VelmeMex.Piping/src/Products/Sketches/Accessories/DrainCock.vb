Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
''' <summary>
''' Drain cock with one pipe connection at the origin. All of its geometry comes from
''' SpareParts_DrainCockValve, using the lengths L0 to L9.
''' </summary>
Public Class DrainCock

    Inherits InformationModeler

    Public Sub New(ByVal Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

#Region " Main 3D Representation Method "

    Public Overrides Function GetAccessoryModel3DFigures(
     ByVal doc As VectorDraw.Professional.vdObjects.vdDocument,
     ByVal renderMode As VelmeMex.Drawings.ViewTypes3D,
     ByVal myColor As Color,
     ByVal lAssemblyView As Boolean,
     ByVal curveResolution As Integer,
     Optional ByVal extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.VdFigure)

        ' This model has no line-only view, so resolution 0 is replaced by 6 and the full body is
        ' still drawn.
        If curveResolution = 0 Then curveResolution = 6

        Dim Figures As New List(Of VdFigure)
        Dim mt As VectorDraw.Geometry.Matrix

        ' If either L0 or L1 is zero, an empty list is returned.
        If L0 = 0 Or L1 = 0 Then Return Figures

        ' Identity matrix, so the valve is drawn at the origin in its own axes.
        mt = New Matrix
        Return PipeAccessorySketches.SpareParts_DrainCockValve(doc, AccessoryModel.Port1, L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, mt, curveResolution, myColor, lAssemblyView)

    End Function

#End Region 'Main 3D Representation Method

#Region " ModelConnection Ports "

    'So The Identification of the ports (Inlet or Outlet - Direction of Flow) is NOT Related to the port number. 
    '  Accessory Ports use consequent series of numbers in respect to connection def point location (1...to connection ports count) - starting from home 
    ' The way the ModelConnection port flow is identified is as FOLLOWS 
    '    According to that the ModelConnection direction is defined for 
    '        InputToModel (to IN of the pipe accessory) OR   OutputToModel (to OUT of pipe accessory) 
    '    Try to follow the convention  Input and Output from the Pipeline side. OutputToModel is the flow coming from the pipe into the accessory

    Public ReadOnly Property ConnectionPort1() As ConnectionPort
        Get

            Dim Start_point As Point = Point.Zero()
            ' The single port points one unit down -Z from the origin.
            Dim Vec1 As New Line(Start_point, New Point(0, 0, -1))

            Return New ConnectionPort(Vec1, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, VelmeMex.Piping.Elements.PipeRunningFluid.Undefined, Color.Red, "Port1")
        End Get
    End Property


    ''' <summary>
    ''' Ports 2 and 3 are always Nothing, so an Outlet lookup returns Nothing.
    ''' </summary>
    Public ReadOnly Property ConnectionPort2() As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property ConnectionPort3() As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The list is always empty; Port1 is reached only through GetConnectionPort with Inlet.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional ByVal extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
        Dim L As New ExtendedList(Of ConnectionPort)
        Return L
    End Function

    'Connection Port at specific direction and nominal diameter - by default is Physical Connection Port
    Public Overrides Function GetConnectionPort(ByVal flow As ModelConnection.Directions, Optional ByVal forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional ByVal extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case flow
            Case ModelConnection.Directions.Inlet
                Return ConnectionPort1
            Case ModelConnection.Directions.Outlet
                Return ConnectionPort2
        End Select
        Return Nothing
    End Function

#End Region 'ModelConnection Ports

End Class
End Namespace
