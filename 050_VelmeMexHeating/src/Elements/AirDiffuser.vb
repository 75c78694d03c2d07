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
