' Produces the 3D figures of a radiator thermostatic head through a shared sketch helper and
' exposes a single inlet port. GetAccessoryModel3DFigures reads DIM_L14 and DIM_L4 from the model,
' divides each by 1000, and passes them on as width and length.
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products.Sketches
Imports VelmeMex.TSystem.ComponentModel
Imports VectorDraw.Geometry
Imports VectorDraw.Professional
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Products.Sketches.Accessories
  Public Class RadiatorThermostaticHead
    Inherits InformationModeler

    Public Sub New(Model As PipeAccessoryModel)
      MyBase.New(Model)
    End Sub

#Region "3D Model"
    Public Overrides Function GetAccessoryModel3DFigures(doc As vdDocument, RenderMode As Drawings.ViewTypes3D, myColor As System.Drawing.Color, lAssemblyView As Boolean, curveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As System.Collections.Generic.List(Of vdPrimaries.vdFigure)
      ' A resolution of 0 becomes 6, so no flat symbol is drawn and the full head is always built.
      If curveResolution = 0 Then curveResolution = 6
      Dim lMyFigures As New List(Of vdPrimaries.vdFigure)
      Dim Width As Double = AccessoryModel.DIM_L14 / 1000
      Dim Length As Double = AccessoryModel.DIM_L4 / 1000
      ' If either dimension is zero, an empty list is returned.
      If Width = 0 Or Length = 0 Then Return lMyFigures
      Dim md As New Matrix
      ' The figures come straight from the helper, with a new, untransformed Matrix.
      lMyFigures = Sketches.PipeAccessorySketches.SpareParts_RadiatorThermostaticHead(doc, Length, Width, curveResolution, md)
      Return lMyFigures
    End Function
#End Region
#Region "Connection Points"
    Public ReadOnly Property ConnectionPort1() As ConnectionPort
      Get
        ' Port1 is at the origin with its line one unit along +Z, flagged as the inlet.
        Dim p0 As New VelmeMex.Geometry.Point(0, 0, 0)
        Dim pl As New VelmeMex.Geometry.Line(p0, New Point(0, 0, 1))
        Return New ConnectionPort(pl, Me.AccessoryModel.Port1, ModelConnection.Directions.Inlet, ConnectionPort.ConnectionTypes.PipeAccessory, , Color.Red, "Port1")
      End Get
    End Property

    ''' <summary>
    ''' Ports 2 and 3 always return Nothing.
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
    ''' This returns an empty list, so Port1 can be reached only through GetConnectionPort with
    ''' Inlet.
    ''' </summary>
    Public Overrides Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As ExtendedList(Of ConnectionPort)
      Dim l As New ExtendedList(Of ConnectionPort)
      Return l
    End Function

    Public Overrides Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
      ' Outlet returns ConnectionPort2, which is Nothing, and any other direction also gives
      ' Nothing.
      Select Case flow
        Case ModelConnection.Directions.Inlet
          Return Me.ConnectionPort1
        Case ModelConnection.Directions.Outlet
          Return Me.ConnectionPort2
      End Select
      Return Nothing
    End Function
#End Region

  End Class
End Namespace
