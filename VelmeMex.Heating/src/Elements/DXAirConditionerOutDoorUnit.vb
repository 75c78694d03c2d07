' Models the outdoor unit of a direct-expansion air conditioner as a DXAirConditioner typed to
' outdoor-unit product tables and models. It adds read-only display strings for heating and
' cooling efficiency and annual consumption, each paired with a text schema descriptor. Geometry
' and outlines follow the indoor unit. The element box comes from length, depth, position and
' angle, the legend box is merged when visible, and two pipe links are registered from the model's
' ports. The ports are reversed here: the outlet is the liquid port and the inlet is the gas port.
Imports VelmeMex.Drawings
Imports VelmeMex.CrossDomain.Heating
Imports VelmeMex.DataTypes
Imports VelmeMex.Units

Namespace Elements
Public Class DXAirConditionerOutDoorUnit
    Inherits DXAirConditioner

    Public Sub New()
        MyBase.New
    End Sub


    Public Sub New(ByVal Name As String, ByVal point As VelmeMex.Geometry.Point, ByVal angle As Double, ByVal elevation As Double, ByVal Model As VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitModel, ByVal fFloor As VelmeMex.Architectural.Elements.Floor, ByVal room As Room, ByVal Project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, Model, fFloor, room, Project)
    End Sub

    ''' <summary>
    ''' Typed view over the base ProductTable. The getter and setter both go through that same base
    ''' property.
    ''' </summary>
    Public Overloads Property ModelTable() As VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitTable
        Get
            Return Me.ProductTable
        End Get
        Set(ByVal value As VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitTable)
            Me.ProductTable = value
        End Set
    End Property

    ''' <summary>
    ''' Typed view over the base ProductModel. The ratings and ports below read through it, and it
    ''' may be Nothing.
    ''' </summary>
    Public Overloads Property Model() As VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitModel
        Get
            Return Me.ProductModel
        End Get
        Set(ByVal value As VelmeMex.Heating.Products.DXAirConditionerOutDoorUnitModel)
            Me.ProductModel = value
        End Set
    End Property
    Public ReadOnly Property COP As String
        Get
            ' A missing model or a value of zero or less shows "-". Otherwise two decimals in the
            ' current culture are shown, e.g. 3.456 gives "3.46" under en-US.
            Dim r As Double = If(Model?.COP, 0.0)
            Return If(r > 0, String.Format("{0:N2}", r), "-")
        End Get
    End Property

    Public ReadOnly Property SCOP As String
        Get
            Dim r As Double = If(Model?.SCOP, 0.0)
            Return If(r > 0, String.Format("{0:N2}", r), "-")
        End Get
    End Property

    Public ReadOnly Property AnnualConsumption_Heating As String
        Get
            ' Rounded to whole units with group separators and a unit suffix, e.g. 1234.6 gives
            ' "1,235 kWh/a" under en-US. Zero, negative or no model gives "-".
            Dim r As Double = If(Model?.AnnualConsumption_Heating, 0.0)
            Return If(r > 0, String.Format("{0:N0} kWh/a", r), "-")
        End Get
    End Property

    Public ReadOnly Property EER As String
        Get
            ' Cooling counterpart of COP: two decimals, or "-" when there is no model or the value
            ' is not positive.
            Dim r As Double = If(Model?.EER, 0.0)
            Return If(r > 0, String.Format("{0:N2}", r), "-")
        End Get
    End Property

    Public ReadOnly Property SEER As String
        Get
            Dim r As Double = If(Model?.SEER, 0.0)
            Return If(r > 0, String.Format("{0:N2}", r), "-")
        End Get
    End Property
    Public ReadOnly Property AnnualConsumption_Cooling As String
        Get
            ' Same whole-number kWh/a format as the heating consumption, with "-" when there is no
            ' model or the value is not positive.
            Dim r As Double = If(Model?.AnnualConsumption_Cooling, 0.0)
            Return If(r > 0, String.Format("{0:N0} kWh/a", r), "-")
        End Get
    End Property

    ''' <summary>
    ''' Each of these three schema descriptors marks a display string as a text property in the
    ''' Cat_HeatingPower category, spanning the full Decimal range with a step of 1.
    ''' </summary>
    Private ReadOnly _COPSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "COP", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.Text, False, "")
    Private ReadOnly _SCOPSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "SCOP", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.Text, False, "")
    Private ReadOnly _AnnualConsumption_HeatingSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, String.Empty, "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_HeatingPower", SchemaInfo.PropType.Text, False, "")

    ''' <summary>
    ''' These three descriptors match the heating ones but are placed in the Cat_CoolingPower
    ''' category.
    ''' </summary>
    Private ReadOnly _EERSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "EER", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.Text, False, "")
    Private ReadOnly _SEERSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "SEER", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.Text, False, "")
    Private ReadOnly _AnnualConsumption_CoolingSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, String.Empty, "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_CoolingPower", SchemaInfo.PropType.Text, False, "")


    Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
        MyBase.UpdateGeometry(Args)
        ' The element box is rebuilt first because the overall box below is seeded from it.
        _ElementBoundingBox = GetElementBoundingBox()
        _LegendBoundingBox = GetLegendBoundingBox()

        _BoundingBox = VelmeMex.Geometry.Box.FromBoxes({_ElementBoundingBox})
        ' The legend box is merged into the bounds only while the legend is shown.
        If IsLegendVisible Then
            _BoundingBox.ExpandToInclude(_LegendBoundingBox)
        End If
        ' Unlike the indoor unit, the outlet here is the liquid port and the inlet is the gas
        ' port, so PipeGas is built from the inlet.
        Dim PipeGas As New VelmeMex.Piping.Elements.PipeLink(Me, Me.ConnectionPortOutletOnModel, Nothing, Nothing, Nothing)
        Dim PipeLiquid As New VelmeMex.Piping.Elements.PipeLink(Me, Me.ConnectionPortInletOnModel, Nothing, Nothing, Nothing)
        ' The liquid link is added before the gas link, and both are laid out together afterwards.
        Me._PipeLinks.Add(PipeLiquid)
        Me._PipeLinks.Add(PipeGas)
        Me._PipeLinks.UpdateGeometry(False, False)
    End Sub


    Public Overrides ReadOnly Property ConnectionPortOutletOnModel As VelmeMex.Piping.Products.ConnectionPort
        Get
            ' The model's liquid port is transformed into the element's placement. Nothing is
            ' passed through unchanged; otherwise the port is named, e.g. "AC1.OU.Liquid" for an
            ' element named AC1.
            Dim cpLiquid As VelmeMex.Piping.Products.ConnectionPort = Me.Model.ConnectionPortOU_Liquid.GetNewTransformed(Me.ElementMatrix)
            If cpLiquid Is Nothing Then Return Nothing
            cpLiquid.Name = $"{Me.Name}.OU.Liquid"
            Return cpLiquid
        End Get
    End Property

    ''' <summary>
    ''' Returns the connection port in the element coordinate system
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionPortInletOnModel As VelmeMex.Piping.Products.ConnectionPort
        Get
            ' The model's gas port is transformed by ElementMatrix. If that gives Nothing, Nothing
            ' is returned; otherwise the port is named, e.g. "AC1.OU.Gas".
            Dim cpGas As VelmeMex.Piping.Products.ConnectionPort = Me.Model.ConnectionPortOU_Gas.GetNewTransformed(Me.ElementMatrix)
            If cpGas Is Nothing Then Return Nothing
            cpGas.Name = $"{Me.Name}.OU.Gas"
            Return cpGas
        End Get
    End Property


    Private Function GetElementBoundingBox() As VelmeMex.Geometry.Box

        ' The footprint is a LengthU by DepthU rectangle at Point, rotated by Angle.
        Dim rect As New VelmeMex.Geometry.Rectangle(LengthU, DepthU, Point, Angle)
        Return New VelmeMex.Geometry.Box({rect.ToPolyline})
    End Function

    Public Overrides Function GetOutline(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, ByVal color As System.Drawing.Color, mouseDownPoint As VelmeMex.Architectural.Elements.aPoint) As System.Collections.Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        ' A click inside the legend box outlines the legend. Every other click point outlines the
        ' element body, as a closed zero-weight polyline.
        If LegendBoundingBox.IsPointInside(mouseDownPoint, 0) Then

            lst.Add(LegendBoundingBox.ToPolyline.ToVdPolyline(Document, color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        Else
            lst.Add(ElementBoundingBox.ToPolyline.ToVdPolyline(Document, color, VectorDraw.Professional.Constants.VdConstLineWeight.LW_0, VelmeMex.Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing))
        End If
        Return lst
    End Function

End Class
End Namespace
