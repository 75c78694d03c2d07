' Produces the 3D figures and connection ports for a manifold end piece accessory. Drawing is
' delegated to PipeAccessorySketches.SpareParts_ManifoldEndPiece after a zero check on the
' inherited lengths, and the port members define one inlet at the origin. GetConnectionPort maps
' flow directions onto the ConnectionPort properties.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Products

Namespace Products.Sketches.Accessories

'-------------------------------------------------------------------------------------------------
' Manifold End Piece
'-------------------------------------------------------------------------------------------------
Public Class ManifoldEndPiece
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, MyColor As System.Drawing.Color, lAssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero resolution is replaced by 6 before anything else, so the sketcher never receives
        ' 0.
        If CurveResolution = 0 Then CurveResolution = 6
        Dim aKnauf As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' If any of L0, L1 or L2 is zero, the empty list is returned and nothing is drawn; L8 is
        ' passed on without such a check.
        If L0 = 0 Or L1 = 0 Or L2 = 0 Then Return aKnauf
        ' A freshly constructed matrix is passed, so this method applies no rotation or
        ' translation of its own.
        Dim aMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
        ' All three model ports are forwarded, although only Port1 is exposed as a connection port
        ' below.
        Return PipeAccessorySketches.SpareParts_ManifoldEndPiece(doc, AccessoryModel.Port1, AccessoryModel.Port2, AccessoryModel.Port3, L0, L1, L2, L8, aMatrix, CurveResolution, MyColor, lAssemblyView)
    End Function

#Region "INTERFACE: IInformationModeler"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim aPoint As Point = New Point(0, 0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 0, -1))
            ' Created anew on each read, at the origin, with its direction line running to (0, 0,
            ' -1).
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
        Return New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
    End Function
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case (flow)
            Case ModelConnection.Directions.Inlet : Return ConnectionPort1
            ' Outlet maps to ConnectionPort2, which is Nothing here, so only Inlet returns a port.
            Case ModelConnection.Directions.Outlet : Return ConnectionPort2
            Case Else : Return Nothing
        End Select
    End Function
#End Region

End Class

End Namespace
