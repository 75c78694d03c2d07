' Models a prism-shaped column as two footprint polylines, a bottom and a top, whose vertex Z
' values carry its absolute heights. Height, floor-relative elevation and the height span are
' derived from those Z values rather than stored. The constructor, Initialize, Displace and
' SetFloor end with UpdateGeometry, which rebuilds the bounding box and snap points from the
' current outlines. Snapping helpers derive extended edge lines, centre crosses and outward
' rectangles from the bottom outline, while 2D and 3D drawing is handed to ColumnSketcher.
Imports System.Diagnostics.CodeAnalysis
Imports VelmeMex.DataTypes
Imports System.Runtime.CompilerServices
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Undo
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.TSystem

Namespace Elements
    ''' <summary>
    ''' A column of arbitrary cross-section, width and height, placed anywhere in the building. Columns may or may not match with actual vertical loadbearing structures.
    ''' </summary>
    ''' <seealso cref="VelmeMex.DataTypes.ISerializable" />
    Public Class Column
        Inherits Element
        Implements IHasConstructionType, INeedsInitialization, IHasResources

#Region "Fields & Constructors"

        ''' <summary>
        ''' Bottom outline; its vertex Z values are the column's base heights, and it is the outline
        ''' used for snapping, parallel tests and the plan outline.
        ''' </summary>
        Private _Bottom As Geometry.Polyline = New Geometry.Polyline()
        Private _Top As Geometry.Polyline = New Geometry.Polyline()

        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(name As String, bottom As Geometry.Polyline, height As Double,
                       floor As Floor, constructionType As ConstructionType)
            MyBase.New()
            Me.Name = name

            Me.Floor = floor
            ' Both outlines are copies, so later edits to the caller's polyline do not move the
            ' column, and the top can change without touching the bottom.
            _Bottom = bottom.Copy()
            ' The top is the same footprint raised by height; for example, a bottom at Z 3.0 with
            ' height 2.8 gives a top at Z 5.8.
            _Top = bottom.Copy().WithExtraZ(height)
            Me.ConstructionType = constructionType

            ' Must run after the outlines are assigned, since the bounding box and snap points are
            ' built from them.
            UpdateGeometry()
        End Sub

        ''' <summary>
        ''' Rebuilds the derived bounding box and snap points from whatever outlines the instance
        ''' currently holds, such as one made with the parameterless constructor.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
            UpdateGeometry()
        End Sub

#End Region

#Region "Properties, methods, events"

#Region "Properties: basic"
        Public Overrides ReadOnly Property Domain As Domains
            Get
                Return Domains.Architectural
            End Get
        End Property

        <System.Runtime.CompilerServices.SpecialName, SuppressMessage("Microsoft.Design", "CA1065")>
        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return "Architectural.Elements.Column"
            End Get
        End Property

        <SuppressMessage("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>
        Default Public Overrides ReadOnly Property Description(Language As String) As String
            Get
                ' Looks up the localized object name for the lower-cased language code and puts it
                ' in front of the column's name.
                Dim Strings = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, Language.ToLowerInvariant)
                Return String.Format("{0} {1}", Strings("ObjectName"), Me.Name)
            End Get
        End Property

        Public ReadOnly Property Bottom As Geometry.Polyline
            Get
                Return _Bottom
            End Get
        End Property

        Public Property Top As Geometry.Polyline
            Get
                Return _Top
            End Get
            Set(value As Geometry.Polyline)
                _Top = value
            End Set
        End Property

        Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
            Get
                Return 7
            End Get
        End Property

        <PropertyCategory(PropertyCategory.Rest)>
        <LocalizedNames("Top absolute height", "Απόλυτο υψόμετρο κορυφής")>
        Public ReadOnly Property AbsoluteTop As Double
            Get
                ' Uses the highest top vertex, so a top with uneven heights reports its peak.
                Return Top.Vertexes.Select(Function(v) v.Z).Max()
            End Get
        End Property

        <PropertyCategory(PropertyCategory.Rest)>
        <LocalizedNames("Bottom absolute height", "Απόλυτο υψόμετρο βάσης")>
        Public ReadOnly Property AbsoluteBottom As Double
            Get
                ' Uses the lowest bottom vertex; with AbsoluteTop this defines Height and
                ' HeightSpan.
                Return Bottom.Vertexes.Select(Function(v) v.Z).Min()
            End Get
        End Property

        Public Overrides ReadOnly Property HeightSpan As HeightSpan
            Get
                Return New Geometry.HeightSpan(AbsoluteBottom, AbsoluteTop, True)
            End Get
        End Property

        <PropertyCategory(PropertyCategory.Rest)>
        <LocalizedNames("Height", "Ύψος")>
        Public Property Height As Double
            Get
                ' Derived rather than stored; for example, a bottom minimum of 3.0 and a top
                ' maximum of 5.8 give 2.8.
                Return (AbsoluteTop - AbsoluteBottom)
            End Get
            Set(value As Double)
                ' Moves only the top outline, and the bottom stays where it is.
                Top.Z = Bottom.Z + value
            End Set
        End Property

        Public Property TopBeforeRoof As Geometry.Polyline = New Geometry.Polyline()

        <PropertyCategory(PropertyCategory.Rest)>
        <LocalizedNames("Floor-relative elevation", "Οροφοσχετικό υψόμετρο")>
        <LocalizedDescriptions("The distance from the floor's elevation to the bottom of the object",
                               "Η απόσταση από το υψόμετρο του ορόφου έως το κάτω μέρος του αντικειμένου")>
        Public Property Elevation As Double
            Get
                ' Measured from the owning floor, so Floor must be set; for example, a bottom at
                ' 3.2 on a floor at 3.0 gives 0.2.
                Return AbsoluteBottom - Floor.Elevation
            End Get
            Set(value As Double)
                ' The height is captured before the bottom moves, because reading it afterwards
                ' would measure the old top against the new bottom.
                Dim Height As Double = Me.Height
                Bottom.Z = Floor.Elevation + value
                Top.Z = Bottom.Z + Height
            End Set
        End Property

        Public ReadOnly Property Thickness As Double
            Get
                Return ConstructionType.Thickness
            End Get
        End Property

        ' Implementation: IHasConstructionType

        Private _ConstructionType As New ObjectReference

        ''' <summary>
        ''' Number schema with three-decimal formatting and an unbounded range for the absolute top
        ''' height.
        ''' </summary>
        Private _AbsoluteTopSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Number, False, "")
        Private _AbsoluteTopUnit As Integer = 801
        Private _AbsoluteBottomSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Number, False, "")
        Private _AbsoluteBottomUnit As Integer = 801

        Public Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
            <System.Runtime.CompilerServices.SpecialName>
            Get
                ' Stored through an ObjectReference rather than held directly.
                Return _ConstructionType.Obj
            End Get
            <System.Runtime.CompilerServices.SpecialName>
            Set(Value As ConstructionType)
                _ConstructionType.Obj = Value
            End Set
        End Property

#End Region

#Region "Methods: basic"

        Public Overrides Function ToString() As String
            Return _Name.ToString
        End Function

        Public Overrides Sub Displace(DisplacementVector As Line)
            ' Both outlines move by the same vector so the column keeps its shape, then the
            ' derived geometry is rebuilt.
            _Bottom.Displace(DisplacementVector)
            _Top.Displace(DisplacementVector)
            UpdateGeometry()
        End Sub

        Public Overrides Function IsPointInside(p As VelmeMex.Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
            ' The bounding box check applies only together with the bottom outline test, and the
            ' top outline test is evaluated on its own.
            If BoundingBox.IsPointInside(p, 0) AndAlso _Bottom.Includes(p) OrElse _Top.Includes(p) Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
            Return Nothing
        End Function

        ''' <summary>
        ''' Some analysis follows. This method is executed after the drawing is loaded into memory.
        ''' </summary>
        ''' <remarks>Multiple time execution of this method should have no side-effects, so keep that into account when writing code.</remarks>
        ''' <param name="Args"/>
        Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
            ' Both outlines go into the box so it spans the full height, while snap points come
            ' only from bottom vertices and are tagged as column edges; repeated calls simply
            ' replace both values.
            _BoundingBox = New Geometry.Box({_Bottom, _Top})
            SnapPoints = Bottom.Vertexes.Select(Function(v) New aPoint(v, Me, aPoint.PointType.ColumnEdge)).ToList()
        End Sub

#End Region

#Region "Methods: graphics/UI"

        Public Overrides Function GetOutline(Document As vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As List(Of vdFigure)
            ' Forced closed so the outline draws as a closed shape whatever the polyline's own
            ' flag says.
            Return {_Bottom.ToVdPolyline(Document, OverrideClosedflag:=Geometry.Polyline.ClosedFlagArgument.Closed)}.Cast(Of vdFigure).ToList()
        End Function

        Public Overrides Function GetSketch(document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
            Return New ColumnSketcher(document).GetSketch2D(Me, selected, sketchType)
        End Function

        Public Overrides Property Visible3D As Boolean
            Get
                ' Visible in 3D only when the element's own flag and both building view settings,
                ' for columns and for architectural elements, are on.
                Return MyBase.Visible3D AndAlso Floor.Building.ViewSettings.Columns3D AndAlso Floor.Building.ViewSettings.ArchElements3D
            End Get
            Set(value As Boolean)
                MyBase.Visible3D = value
            End Set
        End Property

        Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
            Return New ColumnSketcher(Document).GetSketch3D(Me, selected)
        End Function

#End Region

        Public Function IsParallelTo(line As Line) As Boolean
            ' Only the first two bottom edges are tested, using a tolerance of 0.001; for a
            ' rectangular footprint these two edges cover both edge directions.
            Return Bottom.LineSegments.Take(2).Any(Function(l) l.ParallelTo(line, 0.001))
        End Function

        Public Function IsParallelTo(other As Column) As Boolean
            ' True when any of this footprint's first two edges is parallel to any of the other
            ' column's first two edges.
            Return Bottom.LineSegments.Take(2).Any(Function(l) other.Bottom.LineSegments.Take(2).Any(Function(a) l.ParallelTo(a, 0.001)))
        End Function

        Public Function GetSnapLines(Optional length As Double = 50.0, Optional includeCenterCrossLines As Boolean = False) As IEnumerable(Of Line)
            ' Each bottom edge is flattened to Z 0 and extended through GetExtendedN by length,
            ' giving plan guide lines for snapping.
            Dim result As IEnumerable(Of Line) = _Bottom.LineSegments.Select(Function(l) l.WithZ(0).GetExtendedN(length))
            If includeCenterCrossLines Then result = result.Concat(GetCenterCross(length))
            Return result
        End Function

        Public Function GetCenterCross(Optional length As Double = 50.0) As IEnumerable(Of Line)
            ' Lines of the given length through the footprint centre, one along the angle of each
            ' of the first two edges.
            Return Bottom.LineSegments.Take(2).Select(Function(s) Line.FromCenter(Bottom.Center, length, s.Angle))
        End Function

        Public Function GetSnapBoxes(Optional length As Double = 50.0) As IEnumerable(Of Geometry.Polyline)
            ' Builds a rectangle of depth length on each bottom edge; the angle from the edge
            ' midpoint to the centre is turned by pi so the rectangle points away from the column.
            Return Bottom.LineSegments.Select(Function(segment)
                                                  Dim angleFromCenter = segment.MidPoint.GetAngle(Bottom.Center)
                                                  Return Geometry.Polyline.GetRectangle(segment, angleFromCenter + System.Math.PI, length)
                                              End Function)
        End Function
        Public Function SnapBoxesContain(point As Geometry.Point) As Boolean
            ' Uses the default length of 50 for every snap box.
            Return GetSnapBoxes().Any(Function(b) b.Includes(point))
        End Function

        Public Function GetOtherSide(lineSegment As Geometry.Line) As Geometry.Line
            Dim segments As List(Of Geometry.Line) = Bottom.LineSegments
            ' Matches the given segment in plan only, ignoring Z, and returns Nothing when it is
            ' not an edge of the bottom outline.
            Dim bottomSide As Geometry.Line = segments.FirstOrDefault(Function(s) s.Equals2d(lineSegment))
            If bottomSide Is Nothing Then Return Nothing
            Dim ray As Geometry.Line = bottomSide.GetPerpendicularAt(bottomSide.MidPoint)
            ' The perpendicular through the edge midpoint is tested against the remaining edges;
            ' the first one it meets is returned, or Nothing if it meets none.
            Dim otherIsect As Geometry.Line = segments.Except({bottomSide}).FirstOrDefault(Function(other) other.GetIntersection(ray) IsNot Nothing)

            Return otherIsect
        End Function

        Public Overrides Sub SetFloor(newFloor As Floor)
            ' Staying on the same floor is a no-op, so no shift is applied.
            If Me.Floor Is newFloor Then Return
            ' Both outlines shift by the difference in floor elevation so the floor-relative
            ' elevation is kept; for example, moving from a floor at 3.0 to one at 6.0 adds 3.0 to
            ' every vertex.
            Dim dZ As Double = newFloor.Elevation - Me.Floor.Elevation
            Bottom.AddZ(dZ)
            Top.AddZ(dZ)
            Me.Floor = newFloor
            UpdateGeometry()
        End Sub

        ''' <summary>
        ''' Gets the elevation changes.
        ''' </summary>
        ''' <param name="extraZ">The extra z.</param>
        ''' <returns>IEnumerable(Of UndoableChange).</returns>
        Public Function GetElevationChanges(extraZ As Double) As IEnumerable(Of UndoableChange)
            ' One change per vertex, top vertices first and then bottom, each setting Z to its
            ' current value plus extraZ; applying them all raises the whole column without
            ' changing its height.
            Return Top.Vertexes.Select(Function(v) New UndoableChange(v, "Z", v.Z + extraZ)).Concat(Bottom.Vertexes.Select(Function(v) New UndoableChange(v, "Z", v.Z + extraZ)))
        End Function

#Region "Methods: sketching helpers"

#End Region

#Region "Specific remedy operations"

        Public Sub ClearForSerializationTests()
            ' Throws when called outside unit tests.
            If Not UnitTestsUtil.InUnitTests Then Throw New TestsOnlyException
            ' An empty TopBeforeRoof outline is replaced with Nothing, and a non-empty one is left
            ' as it is.
            If Not _TopBeforeRoof.Vertexes.Any Then _TopBeforeRoof = Nothing
        End Sub

#End Region

#End Region

    End Class

End Namespace
