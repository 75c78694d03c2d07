' Builds the 3D figures and the single connection port for a male manifold plug. The drawing call
' goes to PipeAccessorySketches.SpareParts_ManifoldPlugMale with the model's Port1 and the
' inherited lengths. The same ConnectionPort1 property feeds both GetConnectionPorts and
' GetConnectionPort.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Drawings
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Products

Namespace Products.Sketches.Accessories

'-------------------------------------------------------------------------------------------------
' Manifold Plug Male
'-------------------------------------------------------------------------------------------------
Public Class ManifoldPlugMale
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim aKnauf As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' Only L0 and L2 guard the drawing, so a zero L1 or L8 still reaches the sketcher. When
        ' the guard fails, the empty list is returned before the resolution default is applied.
        If L0 = 0 Or L2 = 0 Then Return aKnauf
        ' A zero resolution is replaced by 6 just before the sketcher call.
        If curveResolution = 0 Then curveResolution = 6
        Dim aMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
        Return PipeAccessorySketches.SpareParts_ManifoldPlugMale(doc, AccessoryModel.Port1, L0, L1, L2, L8, aMatrix, curveResolution, myColor, lAssemblyView)
    End Function

#Region "INTERFACE: IInformationModeler"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim aPoint As Point = New Point(0, 0, 0)
            ' Unlike the other manifold parts, the direction line runs along negative Y, from the
            ' origin to (0, -1, 0).
            Dim aLine As Line = New Line(aPoint, New Point(0, -1, 0))
            Return New ConnectionPort(aLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ' Each call returns a new list holding exactly one port, ConnectionPort1.
        Dim aPorts As New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        aPorts.Add(ConnectionPort1)
        Return aPorts
    End Function
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case (flow)
            Case ModelConnection.Directions.Inlet : Return ConnectionPort1
            ' Any direction other than Inlet, Outlet included, returns Nothing.
            Case Else : Return Nothing
        End Select
    End Function
#End Region

End Class

End Namespace
