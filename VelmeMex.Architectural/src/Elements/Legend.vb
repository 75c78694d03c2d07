Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry

Namespace Elements
''' <summary>
''' A legend (a table with a title) placed in the plan at its top-left point and drawn at a
''' scale; derived legends (symbols legends) fill in the rows in their sketch.
''' </summary>
Public Class Legend
    Inherits Element
    Implements IHasResources

    Protected _TopLeft As New Point
    Protected _Scale As New TDouble(1, , "N3", 0.001, 1000, 0.1, , , True, "Cat_Appearance")
    Protected _Title As New TString("", True, , , "Cat_Text")

    Public Sub New()
    End Sub

    Public Sub New(point As Point, scale As Double, floor As Floor)
        _TopLeft = New Point(point)
        _Scale.Value = scale
        Me.Floor = floor
    End Sub

    ''' <summary>
    ''' The strings file (langres\ObjectInfo) of the legend's property names and categories, which
    ''' the symbols legends of both programs share.
    ''' </summary>
    Public Overridable ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Legend"
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Annotation
        End Get
    End Property

    Public Property TopLeft As Point
        Get
            Return _TopLeft
        End Get
        Set(value As Point)
            _TopLeft = New Point(value)
        End Set
    End Property

    Public Property Scale As Double
        Get
            Return _Scale.Value
        End Get
        Set(value As Double)
            _Scale.Value = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return _Title.Value
        End Get
        Set(value As String)
            _Title.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The box a sketch of the legend occupies; its sketcher sets it, until then it is the top-left
    ''' point.
    ''' </summary>
    Public Sub SetBoundingBox(box As Box)
        _BoundingBox = box
    End Sub

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        If _BoundingBox Is Nothing OrElse _BoundingBox.Width <= 0 Then _BoundingBox = New Box(TopLeft, 0.0001)
    End Sub

    Public Overrides Sub Displace(DisplacementVector As Line)
        _TopLeft.Displace(DisplacementVector)
        MyBase.Displace(DisplacementVector)
    End Sub
End Class

''' <summary>
''' The legend of a floor plan, listing the objects of the node types it targets (symbols of the
''' electrical or heating program) found on its floor.
''' </summary>
Public Class FloorLegend
    Inherits Legend

    Public Sub New()
    End Sub

    Public Sub New(point As Point, scale As Double, floor As Floor)
        MyBase.New(point, scale, floor)
    End Sub

    ''' <summary>
    ''' The types of element the legend lists.
    ''' </summary>
    Public ReadOnly Property TargetNodes As New List(Of Type)

    ''' <summary>
    ''' The elements of the given type on the legend's floor.
    ''' </summary>
    Public Function GetLegendableObjects(nodeType As Type) As List(Of Object)
        If Building Is Nothing Then Return New List(Of Object)
        Return Building.Elements.Where(Function(e) nodeType.IsInstanceOfType(e) AndAlso e.Floor Is Floor).Cast(Of Object).ToList
    End Function
End Class

''' <summary>
''' The stamp (title block) of a floor plan.
''' </summary>
Public Class FloorStamp
    Inherits Legend

    Public Sub New()
    End Sub

    Public Sub New(point As Point, scale As Double, floor As Floor)
        MyBase.New(point, scale, floor)
    End Sub
End Class
End Namespace
