' Models the indoor unit of a direct-expansion air conditioner as a DXAirConditioner typed to
' indoor-unit product tables and models. UpdateGeometry rebuilds the element box from the unit's
' length, depth, position and angle. It widens the overall box by the legend box only when the
' legend is visible, and registers two pipe links made from the gas and liquid ports. Those ports
' are copied from the model, moved into place by the element matrix, and named after the element.
' GetOutline chooses which box to draw for a click.
Imports VelmeMex.Drawings
Imports VelmeMex.CrossDomain.Heating
Imports VelmeMex.DataTypes
Imports VelmeMex.Units

Namespace Elements
Public Class DXAirConditionerInDoorUnit
    Inherits DXAirConditioner
    Public Sub New()
        MyBase.New
    End Sub

    Public Sub New(ByVal Name As String, ByVal point As VelmeMex.Geometry.Point, ByVal angle As Double, ByVal elevation As Double, ByVal Model As VelmeMex.Heating.Products.DXAirConditionerInDoorUnitModel, ByVal fFloor As VelmeMex.Architectural.Elements.Floor, ByVal room As Room, ByVal Project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, Model, fFloor, room, Project)
    End Sub

    ''' <summary>
    ''' Typed view over the base ProductTable. The getter and setter both go through that same base
    ''' property, so either name reads the same value.
    ''' </summary>
    Public Overloads Property ModelTable() As VelmeMex.Heating.Products.DXAirConditionerInDoorUnitTable
        Get
            Return Me.ProductTable
        End Get
        Set(ByVal value As VelmeMex.Heating.Products.DXAirConditionerInDoorUnitTable)
            Me.ProductTable = value
        End Set
    End Property

    ''' <summary>
    ''' Typed view over the base ProductModel. The connection-port properties below read their
    ''' product ports through it.
    ''' </summary>
    Public Overloads Property Model() As VelmeMex.Heating.Products.DXAirConditionerInDoorUnitModel
        Get
            Return Me.ProductModel
        End Get
        Set(ByVal value As VelmeMex.Heating.Products.DXAirConditionerInDoorUnitModel)
            Me.ProductModel = value

        End Set
    End Property

    Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
        MyBase.UpdateGeometry(Args)
        ' The element box must be rebuilt before the overall box, which is seeded from it alone.
        _ElementBoundingBox = GetElementBoundingBox()
        _LegendBoundingBox = GetLegendBoundingBox()

        _BoundingBox = VelmeMex.Geometry.Box.FromBoxes({_ElementBoundingBox})
        ' A hidden legend leaves the bounds at the element box. A visible one enlarges them to
        ' cover both boxes.
        If IsLegendVisible Then
            _BoundingBox.ExpandToInclude(_LegendBoundingBox)
        End If
        ' On an indoor unit the outlet port is the gas port and the inlet is the liquid port, so
        ' the gas link is built from the outlet.
        Dim PipeGas As New VelmeMex.Piping.Elements.PipeLink(Me, Me.ConnectionPortOutletOnModel, Nothing, Nothing, Nothing)
        Dim PipeLiquid As New VelmeMex.Piping.Elements.PipeLink(Me, Me.ConnectionPortInletOnModel, Nothing, Nothing, Nothing)
        ' The liquid link is added before the gas link. Both are then laid out in one call.
        Me._PipeLinks.Add(PipeLiquid)
        Me._PipeLinks.Add(PipeGas)
        Me._PipeLinks.UpdateGeometry(False, False)
    End Sub


    Public Overrides ReadOnly Property ConnectionPortOutletOnModel As VelmeMex.Piping.Products.ConnectionPort
        Get
            ' The model's gas port is transformed by ElementMatrix into the element's placement.
            ' If the transform gives Nothing, Nothing is returned. Otherwise an element named AC1
            ' gets a port named "AC1.IU.Gas".
            Dim cpGas As VelmeMex.Piping.Products.ConnectionPort = Me.Model.ConnectionPortIU_Gas.GetNewTransformed(Me.ElementMatrix)
            If cpGas Is Nothing Then Return Nothing
            cpGas.Name = $"{Me.Name}.IU.Gas"
            Return cpGas
        End Get
    End Property

    ''' <summary>
    ''' Returns the connection port in the element coordinate system
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionPortInletOnModel As VelmeMex.Piping.Products.ConnectionPort
        Get
            ' Same as the gas port, but for the model's liquid port. For an element named AC1 the
            ' name becomes "AC1.IU.Liquid".
            Dim cpLiquid As VelmeMex.Piping.Products.ConnectionPort = Me.Model.ConnectionPortIU_Liquid.GetNewTransformed(Me.ElementMatrix)
            If cpLiquid Is Nothing Then Return Nothing
            cpLiquid.Name = $"{Me.Name}.IU.Liquid"
            Return cpLiquid
        End Get
    End Property

    Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box

        ' The footprint is a LengthU by DepthU rectangle at Point, rotated by Angle. The box is
        ' formed from its polyline.
        Dim rect As New VelmeMex.Geometry.Rectangle(LengthU, DepthU, Point, Angle)
        Return New VelmeMex.Geometry.Box({rect.ToPolyline})
    End Function

    ''' <summary>
    ''' Creates the legend figures on a specific _target document.
    ''' </summary>
    ''' <param name="Document">The _target document.</param>
    ''' <param name="color">The color of the figures.</param>
    Public Overrides Function GetOutline(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, ByVal color As System.Drawing.Color, mouseDownPoint As VelmeMex.Architectural.Elements.aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A click inside the legend box outlines the legend. Any other point, even one outside
        ' both boxes, outlines the element body. Both outlines are closed polylines drawn at zero
        ' line weight.
        If LegendBoundingBox.IsPointInside(mouseDownPoint, 0) Then
            lst.Add(LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        Else
            lst.Add(ElementBoundingBox.ToPolyline.ToVdPolyline(Document, color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        End If
        Return lst
    End Function

End Class
End Namespace
