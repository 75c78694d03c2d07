Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Piping.Products
Imports VelmeMex.Heating.Products
Imports VectorDraw.Professional.vdObjects

Namespace Elements

''' <summary>
''' Μονάδα ανάκτησης θερμότητας (HRV): a ventilation unit that exchanges heat between the exhaust
''' and the fresh air, with four air spigots: supply air out, return air in, outdoor air in and
''' exhaust air out.
''' </summary>
Public Class HeatRecoveryVentilator
    Inherits AirTerminal

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal Name As String, ByVal point As Point, ByVal angle As Double, ByVal elevation As Double,
                   ByVal ModelTable As HRVTable, ByVal Model As HRVModel, ByVal fFloor As Floor, ByVal room As Room, ByVal project As HeatingProject)
        MyBase.New(Name, point, angle, elevation, ModelTable, Model, fFloor, room, project)
    End Sub

    Public Property ModelTable() As HRVTable
        Get
            Return CType(ProductTable, HRVTable)
        End Get
        Set(ByVal value As HRVTable)
            ProductTable = value
        End Set
    End Property

    Public Property Model() As HRVModel
        Get
            Return CType(ProductModel, HRVModel)
        End Get
        Set(ByVal value As HRVModel)
            ProductModel = value
        End Set
    End Property

    ''' <summary>
    ''' Length x height x depth of the model.
    ''' </summary>
    <PropertyCategory("Model")>
    Public ReadOnly Property ModelDimensions As String
        Get
            If Model Is Nothing Then Return "-"
            Return DimensionsText(Model.Length, Model.Height, Model.Depth)
        End Get
    End Property

    ''' <summary>
    ''' The four spigots of the model that exist, placed on the drawing.
    ''' </summary>
    Public Overrides ReadOnly Property ConnectionSpigots As List(Of ConnectionPort)
        Get
            Dim result As New List(Of ConnectionPort)
            If Model Is Nothing Then Return result
            For Each port In {Model.ConnectionSpigotSAOutlet, Model.ConnectionSpigotRAInlet, Model.ConnectionSpigotOAInlet, Model.ConnectionSpigotEAOutlet}
                If port IsNot Nothing Then result.Add(port.GetNewTransformed(ElementMatrix(False)))
            Next
            Return result
        End Get
    End Property

    Public Overrides ReadOnly Property LegendContents As List(Of String)
        Get
            Return New List(Of String) From {ModelName, $"{If(Model?.FanFlowHigh, 0):N0} m³/h"}
        End Get
    End Property

    ''' <summary>
    ''' The unit is chosen by the user; nothing is sized.
    ''' </summary>
    Public Overrides Sub SizeModel()
    End Sub

    Protected Overrides Function GetElementBoundingBox() As Box
        Dim l = Units.ConvertDimensionsToLength(If(Model?.Length, 0), Building.LengthUnit)
        Dim d = Units.ConvertDimensionsToLength(If(Model?.Depth, 0), Building.LengthUnit)
        Return GetRectangleBox(l, d)
    End Function

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        Return New Sketches.HeatRecoveryVentilatorSketcher(Document).GetSketch2D(Document, Me, selected, sketchType)
    End Function

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Return New Sketches.HeatRecoveryVentilatorSketcher(Document).GetSketch3D(Document, Me, selected)
    End Function

End Class

End Namespace
