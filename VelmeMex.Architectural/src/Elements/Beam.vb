' A beam element is held as two polylines: a bottom edge and a top edge built from it by adding
' the height. It also carries a floor and a construction type. Its vertical values come from
' vertex Z values: the absolute top is the highest Z of the top edge, and the absolute bottom is
' the lowest Z of the bottom edge. Construction, initialization, displacement and floor changes
' each end with UpdateGeometry, which rebuilds the bounding box and snap points from the edges.
' Drawing goes to BeamSketcher, and the outline uses the bottom edge only.
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
Public Class Beam
    Inherits Element
    Implements IHasConstructionType
    Implements INeedsInitialization
    Implements IHasResources

    ''' <summary>
    ''' The apparent bottom edge
    ''' </summary>
    Public ReadOnly Property Bottom As New Geometry.Polyline

    ''' <summary>
    ''' The top edge
    ''' </summary>
    Public ReadOnly Property Top As New Geometry.Polyline

    ''' <summary>
    ''' Creates a new, blank member
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' The top edge is a copy of the bottom edge raised by the height. For example, a bottom at Z
    ''' 3.0 with height 0.5 gives a top at Z 3.5.
    ''' </summary>
    Public Sub New(name As String, bottom As Geometry.Polyline, height As Double, floor As Floor, constructionType As ConstructionType)
        Me.Name = name
        Me.Floor = floor
        _Bottom = bottom.Copy
        _Top = bottom.Copy.WithExtraZ(height)
        Me.ConstructionType = constructionType
        UpdateGeometry()
    End Sub

    ''' <summary>
    ''' Rebuilds the bounding box and snap points, which the parameterless constructor never creates
    ''' because it does not call UpdateGeometry.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry()
    End Sub

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Beam"
        End Get
    End Property

    Public Overrides ReadOnly Property Description(Language As String) As String
        Get
            ' The language is lowercased before lookup, so "EN" and "en" load the same strings.
            ' The result is the localized object name, a space and the beam's name.
            Dim strings = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Language.ToLowerInvariant)
            Return $"{strings("ObjectName")} {Name}"
        End Get
    End Property

    Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 7
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Geometry)>
    <LocalizedNames("Top absolute height", "Απόλυτο υψόμετρο κορυφής")>
    Public ReadOnly Property AbsoluteTop As Double
        Get
            ' Takes the highest Z of any top vertex. The top edge needs at least one vertex,
            ' because Max over an empty sequence throws.
            Return (From v In Top.Vertexes Select CType(v, Point).Z).Max
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Geometry)>
    <LocalizedNames("Bottom absolute height", "Απόλυτο υψόμετρο βάσης")>
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            ' Takes the lowest Z of any bottom vertex, with the same non-empty requirement as
            ' AbsoluteTop.
            Return (From v In Bottom.Vertexes Select CType(v, Point).Z).Min
        End Get
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            Return New HeightSpan(AbsoluteBottom, AbsoluteTop)
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Geometry)>
    <LocalizedNames("Height", "Ύψος")>
    Public Property Height As Double
        Get
            ' With a bottom at 3.0 and a top at 3.5 this returns 0.5. The setter moves only the
            ' top edge, placing it relative to Bottom.Z.
            Return AbsoluteTop - AbsoluteBottom
        End Get
        Set(value As Double)
            Top.Z = Bottom.Z + value
        End Set
    End Property

    ''' <summary>
    ''' The distance from the floor's elevation to the bottom of the object
    ''' </summary>
    <PropertyCategory(PropertyCategory.Geometry)>
    <LocalizedNames("Floor-relative elevation", "Οροφοσχετικό υψόμετρο")>
    <LocalizedDescriptions("The distance from the floor's elevation to the bottom of the object", "Η απόσταση από το υψόμετρο του ορόφου έως το κάτω μέρος του αντικειμένου")>
    Public Property Elevation As Double
        Get
            ' The result is measured from the floor's elevation, so a bottom at 3.2 on a floor at
            ' 3.0 gives 0.2.
            Return AbsoluteBottom - MyBase.Floor.Elevation
        End Get
        Set(value As Double)
            ' Height depends on both edges, so it must be read before the bottom moves. Otherwise
            ' the top would be placed from a distorted height. Example: floor 3.0, value 0.2 and
            ' height 0.5 put the bottom at 3.2 and the top at 3.7.
            Dim h = Height
            Bottom.Z = MyBase.Floor.Elevation + value
            Top.Z = Bottom.Z + h
        End Set
    End Property

    Public ReadOnly Property Thickness As Double
        Get
            Return ConstructionType.Thickness
        End Get
    End Property

    Private _ConstructionType As New ObjectReference
    Private _AbsoluteTopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Number, False, "")
    Private _AbsoluteTopUnit As Integer = 801
    Private _AbsoluteBottomSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Number, False, "")
    Private _AbsoluteBottomUnit As Integer = 801

    Public Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
        Get
            Return _ConstructionType.Obj
        End Get
        Set(value As ConstructionType)
            _ConstructionType.Obj = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _Name.ToString()
    End Function

    Public Overrides Sub Displace(DisplacementVector As Line)
        _Bottom.Displace(DisplacementVector)
        _Top.Displace(DisplacementVector)
        UpdateGeometry()
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        ' The bounding box test runs first, so points outside the box are rejected before either
        ' edge is queried.
        Return BoundingBox.IsPointInside(p) AndAlso (_Bottom.Includes(p) OrElse _Top.Includes(p))
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The box spans both edges, so every displacement or Z shift must be followed by this call
        ' to keep selection and hit tests current.
        _BoundingBox = New Box(_Bottom, _Top)
        ' Creates one snap point per bottom vertex, typed as a column edge and owned by this beam.
        SnapPoints = (From v In Bottom.Vertexes Select New aPoint(v, Me, aPoint.PointType.ColumnEdge, -1, Nothing)).ToList
    End Sub

    Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Return (New vdPolyline() {_Bottom.ToVdPolyline(Document, color)}).Cast(Of vdFigure).ToList
    End Function

    Public Overrides Function GetSketch(document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
        Return New BeamSketcher(document).GetSketch2D(Me, selected, sketchType)
    End Function

    Public Overrides Property Visible3D As Boolean
        Get
            ' The beam shows in 3D only when its own flag, the building's Columns3D setting and
            ' its ArchElements3D setting are all true. The setter changes only the beam's own
            ' flag.
            Return MyBase.Visible3D AndAlso MyBase.Floor.Building.ViewSettings.Columns3D AndAlso MyBase.Floor.Building.ViewSettings.ArchElements3D
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property

    Public Overrides Function GetSketch3D(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Sketches.Sketch
        Return New BeamSketcher(Document).GetSketch3D(Me, selected)
    End Function

    Public Overrides Sub SetFloor(newFloor As Floor)
        ' Returning on the same floor avoids a zero shift and a needless geometry rebuild.
        If Floor Is newFloor Then
            Exit Sub
        End If
        ' The difference must be taken before the floor is replaced. Shifting both edges by it
        ' keeps the floor-relative elevation: moving from a floor at 3.0 to one at 6.0 adds 3.0 to
        ' every Z.
        Dim zd As Double = newFloor.Elevation - Floor.Elevation
        _Bottom.AddZ(zd)
        _Top.AddZ(zd)
        MyBase.Floor = newFloor
        UpdateGeometry()
    End Sub

    Public Function GetElevationChanges(extraZ As Double) As IEnumerable(Of Undo.UndoableChange)
        ' Builds, but does not apply, one Z change per vertex of both edges. Each target is that
        ' vertex's Z at call time plus extraZ, so the changes should be applied before the
        ' vertices move again.
        Return Top.Vertexes.Select(Function(v) New UndoableChange(v, "Z", CType(v, Point).Z + extraZ)).Concat(
            Bottom.Vertexes.Select(Function(v) New UndoableChange(v, "Z", CType(v, Point).Z + extraZ)))
    End Function

End Class

End Namespace
