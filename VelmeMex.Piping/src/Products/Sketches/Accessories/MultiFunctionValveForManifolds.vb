' Creates the 3D figures and the inlet and outlet ports of a multi-function valve for manifolds.
' Figures come from ManifoldSketcher.SpareParts_ManifoldMultiFunctionValve once the inherited
' lengths pass a zero check. The ports are laid on the Y axis, with the inlet at the origin and
' the outlet at height L0, and GetConnectionPort selects between the two by flow direction.
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Sketches
Imports VelmeMex.Drawings
Imports VelmeMex.Graphs
Imports VelmeMex.Geometry
Imports VelmeMex.Products

Namespace Products.Sketches.Accessories

'-------------------------------------------------------------------------------------------------
' Multi Function Valve For Manifolds
'-------------------------------------------------------------------------------------------------
Public Class MultiFunctionValveForManifolds
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
        MyBase.New(Model)
    End Sub

    Public Overrides Function GetAccessoryModel3DFigures(doc As VectorDraw.Professional.vdObjects.vdDocument, renderMode As VelmeMex.Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero resolution is raised to 6 before the guard, so the value is set even when nothing
        ' is drawn.
        If curveResolution = 0 Then curveResolution = 6
        Dim aKnauf As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A zero in L0, L1 or L2 yields the empty list; L3 through L10 are forwarded unchecked.
        If L0 = 0 Or L1 = 0 Or L2 = 0 Then Return aKnauf
        Dim aMatrix As VectorDraw.Geometry.Matrix = New VectorDraw.Geometry.Matrix
        ' myColor is passed with a fixed red as the second colour, and only the model's Port1 goes
        ' to the sketcher.
        Return ManifoldSketcher.SpareParts_ManifoldMultiFunctionValve(doc, myColor, Color.Red, AccessoryModel.Port1, L0, L1, L2, L3, L4, L5, L6, L7, L8, L9, L10, aMatrix, curveResolution, lAssemblyView)
    End Function

#Region "INTERFACE: IInformationModeler"
    Public ReadOnly Property ConnectionPort1 As ConnectionPort
        Get
            Dim aPoint As Point = New Point(0, 0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 1, 0))
            Return New ConnectionPort(aLine, AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port1", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort2 As ConnectionPort
        Get
            ' The outlet is offset by L0 along Y from the inlet. With L0 = 50 it sits at (0, 50,
            ' 0) and its line ends at (0, 51, 0), pointing the same +Y way as the inlet.
            Dim aPoint As Point = New Point(0, L0, 0)
            Dim aLine As Line = New Line(aPoint, New Point(0, 1 + L0, 0))
            Return New ConnectionPort(aLine, AccessoryModel.Port2, ModelConnection.Directions.Outlet, ConnectionPort.ConnectionTypes.PipeAccessory, PipeRunningFluid.Undefined, Color.Red, "Port2", Nothing, Nothing, 0.08)
        End Get
    End Property
    Public ReadOnly Property ConnectionPort3 As ConnectionPort
        Get
            Return Nothing
        End Get
    End Property
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
        ' Returns a new list with no ports added; lookup by direction goes through
        ' GetConnectionPort.
        Return New TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
    End Function
    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
        Select Case (flow)
            Case ModelConnection.Directions.Inlet : Return ConnectionPort1
            Case ModelConnection.Directions.Outlet : Return ConnectionPort2
            Case Else : Return Nothing
        End Select
    End Function
#End Region

End Class

End Namespace
