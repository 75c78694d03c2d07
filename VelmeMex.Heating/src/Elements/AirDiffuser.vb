Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Products
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Heating.Products
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.QuantityEstimation
Imports VelmeMex.Imaging
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects

Namespace Elements

''' <summary>
''' Στόμιο αέρα: a supply or return air diffuser on a ceiling or wall of a room, joined to the air
''' ducts through the spigots of its plenum box. A linear diffuser has a length of its own.
''' </summary>
Public Class AirDiffuser
    Inherits AirTerminal

#Region "Fields"

    Protected _Operation As New TInteger(CInt(DiffuserOperation.SupplyAir), "", "", , , 1, "", "", True, "Cat_General", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _Installation As New TInteger(CInt(DiffuserInstallation.CeilingMounted), "", "", , , 1, "", "", True, "Cat_General", SchemaInfo.PropType.LocStrPermanent, "")
    Protected _LinearDiffuserLength As New TDoubleU(1.0, 801, "L", "N3", 0.1, 20, 0.1, , , True, "Cat_Model")
    Protected _Q_User As New TDoubleU(0, 301, "Q", "N0", 0, Decimal.MaxValue, 1, , , True, "Cat_General")
    Protected _PlenumSide As New TInteger(CInt(ModelConnection.Sides.Top), "", "", , , 1, "", "", True, "Cat_PlenumBox")
    Protected _PlenumHeight As New TDouble(200, "H", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotDiameter As New TInteger(0, "", "", , , 1, "", "", True, "Cat_PlenumBox")
    Protected _NoOfSpigots As New TInteger(1, "", "N0", 1, 20, 1, "", "", True, "Cat_PlenumBox")
    Protected _SpigotDistance As New TDouble(300, "", "N0", 0, Decimal.MaxValue, 1, "", "", True, "Cat_PlenumBox")

#End Region

#Region "Construction"

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal ModelTable As AirDiffuserTable, ByVal Model As AirDiffuserModel, ByVal fFloor As Floor, ByVal room As Room, ByVal project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, ModelTable, Model, fFloor, room, project)
        If Model IsNot Nothing Then _PlenumHeight.Value = Model.PLENUM_H
    End Sub

#End Region

#Region "Properties"

    Public Property ModelTable() As AirDiffuserTable
        Get
            Return CType(ProductTable, AirDiffuserTable)
        End Get
        Set(ByVal value As AirDiffuserTable)
            ProductTable = value
        End Set
    End Property

    Public Property Model() As AirDiffuserModel
        Get
            Return CType(ProductModel, AirDiffuserModel)
        End Get
        Set(ByVal value As AirDiffuserModel)
            ProductModel = value
        End Set
    End Property

    ''' <summary>
    ''' Supply or return air.
    ''' </summary>
    Public Property Operation As DiffuserOperation
        Get
            Return CType(_Operation.Value, DiffuserOperation)
        End Get
        Set(value As DiffuserOperation)
            _Operation.Value = CInt(value)
        End Set
    End Property

    Public Property Installation As DiffuserInstallation
        Get
            Return CType(_Installation.Value, DiffuserInstallation)
        End Get
        Set(value As DiffuserInstallation)
            _Installation.Value = CInt(value)
        End Set
    End Property

    Public ReadOnly Property IsLinearModel As Boolean
        Get
            Return If(Model?.IsLinearModel, False)
        End Get
    End Property

    ''' <summary>
    ''' The length of a linear diffuser in the building's length unit.
    ''' </summary>
    Public Property LinearDiffuserLength As Double
        Get
            Return _LinearDiffuserLength.Value
        End Get
        Set(value As Double)
            _LinearDiffuserLength.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The length of a linear diffuser in metres; 0 for other diffusers.
    ''' </summary>
    Public ReadOnly Property Length_m As Double
        Get
            If Not IsLinearModel Then Return 0
            Return Units.UnitConverter.Convert(LinearDiffuserLength, Building.LengthUnit, 801)
        End Get
    End Property

    ''' <summary>
    ''' The air flow the user gives the diffuser [m³/h], as its model's technical data reads it.
    ''' </summary>
    Public Property Q_User As Double
        Get
            Return _Q_User.Value
        End Get
        Set(value As Double)
            _Q_User.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The air flow per metre of a linear diffuser; 0 for other diffusers.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property Q_User_per_m As Double
        Get
            If Length_m <= 0 Then Return 0
            Return Q_User / Length_m
        End Get
    End Property

    ''' <summary>
    ''' The flow the model's technical data is read at: a linear model's data is given per
    ''' running metre.
    ''' </summary>
    Private ReadOnly Property ModelQ As Double
        Get
            Return If(IsLinearModel, Q_User_per_m, Q_User)
        End Get
    End Property

    ''' <summary>
    ''' The duct route that starts or ends at the diffuser, "-" when none does.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property PipeRouteName As String
        Get
            If Project Is Nothing Then Return "-"
            Return If(Project.PipeRoutes.FirstOrDefault(Function(pr) pr.FromElement Is Me OrElse pr.ToElement Is Me)?.Name, "-")
        End Get
    End Property

    ''' <summary>
    ''' The fan coil unit a duct joins to the diffuser, or Nothing.
    ''' </summary>
    <PropertyCategory("General")>
    Public ReadOnly Property ConnectedToFCU As FanCoilUnit
        Get
            Return ConnectedPipes.Select(Function(p) If(p.FromElement Is Me, p.ToElement, p.FromElement)).OfType(Of FanCoilUnit).FirstOrDefault
        End Get
    End Property

    ''' <summary>
    ''' The face of the model: length (a linear diffuser's own) x width x height, or the diameter
    ''' x height of a round face.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property ModelDimensions As String
        Get
            If Model Is Nothing Then Return "-"
            If IsLinearModel Then Return DimensionsText(Units.UnitConverter.Convert(LinearDiffuserLength, Building.LengthUnit, Project.Units.Unit_Dimensions), Model.STOMIO_W, Model.STOMIO_H)
            If Model.AirDiffuserTable.FaceShape = ShapeGeometry.Rectangular Then Return DimensionsText(Model.STOMIO_L, Model.STOMIO_W, Model.STOMIO_H)
            Return "Ø" & DimensionsText(Model.STOMIO_Diam, Model.STOMIO_H)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property ModelWeight As Double
        Get
            Return If(Model?.KG, 0)
        End Get
    End Property

    ''' <summary>
    ''' The flows the model's technical data covers, per metre for a linear model.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property ModelFlowRateRange As String
        Get
            If Model Is Nothing Then Return "-"
            Return $"{Model.Qmin:N0}-{Model.Qmax:N0} {Units.UnitConverter.GetUnitDescription(301, False)}{If(IsLinearModel, "/m", "")}"
        End Get
    End Property

    ''' <summary>
    ''' Total pressure drop, exit air velocity, sound power level and throw to a final velocity of
    ''' 0.5 m/s, read from the model's technical data at the diffuser's air flow; the _max values
    ''' at the model's largest flow. 0 without a model.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property Dpt As Double
        Get
            Return If(Model?.GetDptByInterpolation(ModelQ), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property Dpt_max As Double
        Get
            Return If(Model?.GetDptByInterpolation(Model.Qmax), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property V As Double
        Get
            Return If(Model?.GetVByInterpolation(ModelQ), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property V_max As Double
        Get
            Return If(Model?.GetVByInterpolation(Model.Qmax), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property LWA As Double
        Get
            Return If(Model?.GetLwaByInterpolation(ModelQ), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property LWA_max As Double
        Get
            Return If(Model?.GetLwaByInterpolation(Model.Qmax), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property T05 As Double
        Get
            Return If(Model?.GetT05ByInterpolation(ModelQ), 0)
        End Get
    End Property

    <PropertyCategory("Model")>
    Public ReadOnly Property T05_max As Double
        Get
            Return If(Model?.GetT05ByInterpolation(Model.Qmax), 0)
        End Get
    End Property

    Public Property PlenumSide As ModelConnection.Sides
        Get
            Return CType(_PlenumSide.Value, ModelConnection.Sides)
        End Get
        Set(value As ModelConnection.Sides)
            _PlenumSide.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Height of the plenum box [mm].
    ''' </summary>
    Public Property PlenumHeight As Double
        Get
            Return _PlenumHeight.Value
        End Get
        Set(value As Double)
            _PlenumHeight.Value = value
        End Set
    End Property

    Public Property SpigotDiameter As ModelConnection.Alum_Spiral_OD
        Get
            Return CType(_SpigotDiameter.Value, ModelConnection.Alum_Spiral_OD)
        End Get
        Set(value As ModelConnection.Alum_Spiral_OD)
            _SpigotDiameter.Value = CInt(value)
        End Set
    End Property

    Public Property NoOfSpigots As Integer
        Get
            Return _NoOfSpigots.Value
        End Get
        Set(value As Integer)
            _NoOfSpigots.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Axis distance of the spigots [mm]; meaningful only with more than one spigot.
    ''' </summary>
    Public Property SpigotDistance As Double
        Get
            Return _SpigotDistance.Value
        End Get
        Set(value As Double)
            _SpigotDistance.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The spigots of the plenum box, placed on the drawing.
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionSpigots As List(Of ConnectionPort)
        Get
            If Model Is Nothing Then Return New List(Of ConnectionPort)
            Dim color = If(Operation = DiffuserOperation.ReturnAir, Project.PipeSettings.PlenumBoxInletColor, Project.PipeSettings.PlenumBoxOutletColor)
            Dim ports = If(IsLinearModel, Model.ConnectionSpigotsforLinearModel(color, Me), Model.ConnectionSpigotsforNonLinearModel(color, Me))
            Return ports.Select(Function(p) p.GetNewTransformed(ElementMatrix(False))).ToList
        End Get
    End Property

    Public Overrides ReadOnly Property LegendContents As List(Of String)
        Get
            Return New List(Of String) From {ModelName, If(Operation = DiffuserOperation.ReturnAir, "Return air", "Supply air")}
        End Get
    End Property

    Public Overrides Sub SizeModel()
    End Sub

    Public Overrides Sub Calculate()
        UpdateGeometry()
    End Sub

    Protected Overrides Function GetElementBoundingBox() As Box
        Dim l = If(IsLinearModel, LinearDiffuserLength, Units.ConvertDimensionsToLength(If(Model?.PLENUM_L, 0), Building.LengthUnit))
        Dim d = Units.ConvertDimensionsToLength(If(Model?.PLENUM_D, 0), Building.LengthUnit)
        Return GetRectangleBox(l, d)
    End Function

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Return New Sketches.AirDiffuserSketcher(Document).GetSketch2D(Document, Me, selected, sketchType)
    End Function

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Return New Sketches.AirDiffuserSketcher(Document).GetSketch3D(Document, Me, selected)
    End Function

#End Region

End Class

End Namespace
