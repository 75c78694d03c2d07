' Models a roof from an input outline, an offset outline and a list of sloped faces, and serves it
' to plan sketches, 3D views, volume and overhang-shading queries. The constructor and Initialize
' both end in UpdateGeometry, which takes the bounding box from the offset outline and builds
' VolumePolyface from every face plus a base cap made from the input outline. Heights are read
' from the faces: the lowest face Z is taken as the eave level that separates perimeter edges from
' skeleton edges. Code that moves the faces or outlines must call UpdateGeometry afterwards,
' because Volume and the drawing code read the cached polyface and box.
Imports VelmeMex
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Geometry
Imports VelmeMex.Math
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Undo
Imports VelmeMex.Units
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdUtilities
Namespace Elements
<DebuggerDisplay("{Name}")>
Public Class Roof
    Inherits Element
    Implements IHasConstructionType
    Implements INeedsInitialization
    Implements IHasResources
    Implements IOverhangShadingElement

    ''' <summary>
    ''' Free text kept with the roof; State also decides HasBase, which is True only when it equals
    ''' "Closed" exactly, case included.
    ''' </summary>
    Private _Type As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    Private _State As New TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
    ''' <summary>
    ''' Slope in degrees with a default of 45, formatted with no decimals.
    ''' </summary>
    Private _Slope As New TDouble(45, "°", "N0", 5, 95, 5, "", "", True, "Cat_General", SchemaInfo.PropType.Number, False, "")
    Private _ConstructionType As New ObjectReference
    Private _Color As New TColor(0, 0, 0, 0, True, "", "", "", SchemaInfo.PropType.Color, "")
    ''' <summary>
    ''' Transparency as a percentage; AlphaBlending maps 0 to fully opaque and 100 to fully clear.
    ''' </summary>
    Private _Transparency As New TDouble(0, "", "N0", 0, 100, 10D, "", "", True, "Cat_General", SchemaInfo.PropType.Number, False, "")
    Private _InputPolyline As New Geometry.Polyline
    Private _OffsetPolyline As New Geometry.Polyline
    Private _Offset As New TDoubleU(0, 801, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1, "", "", True, "Cat_General", SchemaInfo.PropType.Number, False, "")
    Private _Faces As New TList(Of RoofFace)
    ''' <summary>
    ''' Stays Nothing until UpdateGeometry runs, so Volume fails on an instance that was never built
    ''' or initialized.
    ''' </summary>
    Public VolumePolyface As vdPolyface
    Private _AbsoluteBottomSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Number, False, "")
    Private _AbsoluteBottomUnit As Integer = 801
    Private _USchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "U", "N3", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_General", SchemaInfo.PropType.Number, False, "")
    Private _UUnit As Integer = 1301

    Sub New()
    End Sub

    ''' <summary>
    ''' The steps run in this order so that UpdateGeometry, called last, finds the offset outline,
    ''' the faces and the input outline already in place.
    ''' </summary>
    Public Sub New(ByVal roofType As String, ByVal roofState As String, ByVal name As String, ByVal floor As Floor, ByVal faces As IEnumerable(Of RoofFace), ByVal inputPolyline As Geometry.Polyline, ByVal offset As Double, ByVal offsetPolyline As Geometry.Polyline, slopeDegrees As Double, constructionType As ConstructionType, ByVal color As Color)
        Type = roofType
        State = roofState
        Me.Offset = offset
        Me._InputPolyline = inputPolyline
        ' The winding check runs after Type, State, Offset and the input outline have been set, so
        ' a rejected call leaves a partly filled object. Only the offset outline's winding is
        ' checked.
        If offsetPolyline.IsClockwise Then Throw New Exception("Roof faces that have been produced by clockwise polylines will fail to be transformed to 3dFaces if they have >4 points")
        Me._OffsetPolyline = offsetPolyline
        Me._Name.Value = name
        Me.Floor = floor
        Me.SlopeDegrees = slopeDegrees
        Me.ConstructionType = constructionType
        Me._Faces.AddRange(faces)
        Me._Color.SystemColor = color

        ' The bounding box needs OffsetPolyline, and the volume needs Faces and InputPolyline, so
        ' this call must follow all the assignments above.
        UpdateGeometry(Nothing)
    End Sub

    ''' <summary>
    ''' Faces and both outlines are copied. Floor and ConstructionType are passed as the same
    ''' references. Going through the constructor repeats the winding check and rebuilds the
    ''' geometry.
    ''' </summary>
    Public Function Clone() As Roof
        Return New Roof(Type, State, Name, Floor, Faces.Select(Function(f) f.Clone), InputPolyline.Copy, Offset, OffsetPolyline.Copy, SlopeDegrees, ConstructionType, Color)
    End Function

    ''' <summary>
    ''' Rebuilds the cached box and polyface for an instance whose state was filled without the full
    ''' constructor.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        UpdateGeometry(Nothing)
    End Sub

    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Roof"
        End Get
    End Property

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Architectural
        End Get
    End Property

    Public Property ConstructionType As ConstructionType Implements IHasConstructionType.ConstructionType
        Get
            Return _ConstructionType.Obj
        End Get
        Set(ByVal value As ConstructionType)
            _ConstructionType.Obj = value
        End Set
    End Property

    Public Property Transparency As Double
        Get
            Return _Transparency.Value
        End Get
        Set(value As Double)
            _Transparency.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Example: a Transparency of 40 gives 255 − 102 = 153. The value is rounded to a byte, so a
    ''' Transparency outside 0–100 would overflow CByte.
    ''' </summary>
    Public ReadOnly Property AlphaBlending As Byte
        Get
            Return CByte(255 - (Me.Transparency * 255 / 100))
        End Get
    End Property

    <PropertyCategory(PropertyCategory.General)>
    <LocalizedNames("Bottom absolute height", "Απόλυτο υψόμετρο βάσης")>
    Public ReadOnly Property AbsoluteBottom As Double
        Get
            ' This is the lowest Z among every face's Bottom and Top, so it moves whenever the
            ' faces are moved.
            Return HeightSpan.Bottom
        End Get
    End Property

    Public Property Color As Color
        Get
            Return _Color.SystemColor
        End Get
        Set(value As Color)
            _Color.SystemColor = value
        End Set
    End Property

    Public ReadOnly Property Area As Double
        Get
            Return 0
        End Get
    End Property

    Public ReadOnly Property U As Double
        Get
            ' Falls back to 2 when no construction type is assigned.
            If ConstructionType Is Nothing Then Return 2 Else Return ConstructionType.U
        End Get
    End Property

    Public Property InputPolyline As Geometry.Polyline
        Get
            Return _InputPolyline
        End Get
        Set(value As Geometry.Polyline)
            _InputPolyline = value
        End Set
    End Property

    Public Property OffsetPolyline As Geometry.Polyline
        Get
            Return Me._OffsetPolyline
        End Get
        Set(value As Geometry.Polyline)
            Me._OffsetPolyline = value
        End Set
    End Property

    <PropertyCategory(PropertyCategory.General)>
    <LocalizedNames("Slope (°)", "Κλίση (°)")>
    Public Property SlopeDegrees As Double
        Get
            Return Me._Slope.Value
        End Get
        Set(value As Double)
            Me._Slope.Value = value
        End Set
    End Property

    Public Property Offset As Double
        Get
            Return Me._Offset.Value
        End Get
        Set(value As Double)
            Me._Offset.Value = value
        End Set
    End Property

    Public ReadOnly Property HasBase As Boolean
        Get
            Return State = "Closed"
        End Get
    End Property

    Public ReadOnly Property Building As Building
        Get
            ' Requires Floor to be set; Visible3D and the 3D sketch code also go through this
            ' property.
            Return Floor.Building
        End Get
    End Property

    Public Overrides ReadOnly Property CommonProperties As List(Of String)
        Get
            Return New List(Of String)
        End Get
    End Property

    <PropertyCategory(PropertyCategory.Analysis)>
    <LocalizedNames("No of faces", "Πλήθος πλευρών")>
    <LocalizedDescriptions("The number of faces. Click to edit.", "Το πλήθος των πλευρών. Κάντε κλικ για επεξεργασία.")>
    Public Property NoOfFaces As Integer
        Get
            Return Me.Faces.Count
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property Faces As TList(Of RoofFace)
        Get
            Return _Faces
        End Get
        Set(value As TList(Of RoofFace))
            _Faces = value
        End Set
    End Property

    Public Overrides ReadOnly Property HeightSpan As HeightSpan
        Get
            ' Gathers both the bottom and the top of every face, so the span covers the full rise
            ' of the roof.
            Dim zs = Faces.SelectMany(Function(f) {f.Bottom, f.Top}).ToArray
            Return HeightSpan.FromZs(zs)
        End Get
    End Property

    Public Overrides ReadOnly Property OverlappingSelectionOrdering As Integer
        Get
            Return 9
        End Get
    End Property

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            ' Face corners are merged by Point2dComparer with a tolerance of 0.001; Distinct keeps
            ' the first point it meets in each group. The merged points are then ordered from
            ' lowest to highest Z, and each becomes a skeleton-point grip.
            Dim list = Faces.SelectMany(Function(f) f.Points).Distinct(New Geometry.Point2dComparer(0.001)).OrderBy(Function(p) p.Z).ToList
            Return list.Select(Function(p) New aPoint(p, Me, aPoint.PointType.RoofSkeletonPoint, -1, Nothing)).ToList()
        End Get
    End Property

    Public Overrides Function Overlaps(ByVal other As Element) As Geometry.Polyline
        Return Nothing
    End Function

#Region "Geometry and Drawing"

    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The box comes from the offset outline alone. IsPointInside relies on it as a first
        ' filter.
        _BoundingBox = New Box(New Geometry.Polyline() {OffsetPolyline})
        VolumePolyface = GetVolumePolyface()
    End Sub

    ''' <summary>
    ''' The absolute height of the roof's base (AbsoluteBottom). Setting it raises or lowers the
    ''' whole roof, outlines and faces, by the difference.
    ''' </summary>
    Public Property Elevation As Double
        Get
            Return AbsoluteBottom
        End Get
        Set(value As Double)
            ' Example: the bottom is at 3.0 and the new value is 5.5, so dz = 2.5 is added to both
            ' outlines and to every face, and then the geometry is rebuilt. A zero change returns
            ' early and skips the rebuild.
            Dim dz = value - AbsoluteBottom
            If dz = 0 Then Exit Property
            InputPolyline.AddZ(dz)
            OffsetPolyline.AddZ(dz)
            ' ToList iterates a snapshot of the face list while each face is shifted.
            Faces.ToList.ForEach(Sub(f) f.AddZ(dz))
            UpdateGeometry(Nothing)
        End Set
    End Property

    ''' <summary>
    ''' Moves both outlines and every face. Unlike the Elevation setter, it does not call
    ''' UpdateGeometry, so BoundingBox and VolumePolyface keep their old position until
    ''' UpdateGeometry runs.
    ''' </summary>
    Public Overrides Sub Displace(displacementVector As Line)
        InputPolyline.Displace(displacementVector)
        OffsetPolyline.Displace(displacementVector)
        Faces.ToList.ForEach(Sub(f) f.Displace(displacementVector))
    End Sub

    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        ' The box test uses zero tolerance; the polygon test against the offset outline runs only
        ' when the box test passes.
        Return Me.BoundingBox.IsPointInside(p, 0) AndAlso OffsetPolyline.Includes(p)
    End Function
    ''' <summary>
    ''' Each face is split into 3D faces, and the input outline closes the shape from below. An
    ''' outline with four or fewer vertices becomes a single 3D face; one with more, for example a
    ''' six-vertex L-shape, is triangulated first.
    ''' </summary>
    Private Function GetVolumePolyface() As vdPolyface
        Dim volumePface As New vdPolyface
        For Each f In Faces
            For Each f3d In f.To3DFaces(Nothing, Nothing, 0)
                volumePface.Add3dFace(f3d, True)
            Next
        Next
        If InputPolyline.Vertexes.Count <= 4 Then
            Dim roofFace3d As vd3DFace = InputPolyline.To3DFace(Nothing, Nothing, 0)
            volumePface.Add3dFace(roofFace3d, True)
        Else
            Dim tris As List(Of Triangle) = Triangle.Triangulate(InputPolyline)
            For Each t In tris
                volumePface.Add3dFace(t.To3DFace(Nothing, 0, Nothing), True)
            Next
        End If
        Return volumePface
    End Function
    ''' <summary>
    ''' Matches when the roof's lowest Z lies within 0.001 of any listed elevation. An empty list
    ''' returns False.
    ''' </summary>
    Public Function BottomTouches(ByVal Elevations As List(Of Double)) As Boolean
        For Each d In Elevations
            If System.Math.Abs(HeightSpan.Bottom - d) < 0.001 Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Only the offset outline is drawn as the hover or selection outline; the faces are left out.
    ''' </summary>
    Public Overrides Function GetOutline(ByVal Document As VectorDraw.Professional.vdObjects.vdDocument, ByVal color As System.Drawing.Color, ByVal mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim lst As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        lst.Add(OffsetPolyline.ToVdPolyline(Document, color, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing))
        Return lst
    End Function

    Public Function GetPerimeterLines() As Line()
        ' The lowest Z of any face point is treated as eave level, and edges whose midpoint sits
        ' at that level within 0.00001 count as perimeter. First throws when there are no faces or
        ' no points.
        Dim skeletonOffset = Faces.SelectMany(Function(f) f.Points).OrderBy(Function(p) p.Z).First.Z
        Return Faces.SelectMany(Function(f) f.Edges).Where(Function(l) TSystem.DoubleExtensions.EqualTo(l.MiddleZ, skeletonOffset, 0.00001)).ToArray
    End Function
    Public Function GetSkeletonLines() As Line()
        Dim skeletonOffset = Faces.SelectMany(Function(f) f.Points).OrderBy(Function(p) p.Z).First.Z
        ' Every edge not at eave level is a hip, valley or ridge. Neighbouring faces share these
        ' edges, so LineComparer removes the duplicates.
        Return Faces.SelectMany(Function(f) f.Edges).Where(Function(l) Not TSystem.DoubleExtensions.EqualTo(l.MiddleZ, skeletonOffset, 0.00001)).Distinct(New LineComparer).ToArray
    End Function
    Public Function GetRidgeLines() As Line()
        ' Example: on a hip roof, a four-point trapezoid face has its eave edge and two hip edges
        ' touching the lowest Z, so only its top ridge edge remains. Triangular faces are skipped.
        Dim firstZ = Faces.SelectMany(Function(f) f.Points).OrderBy(Function(p) p.Z).First.Z
        Dim rectFaces = Faces.Where(Function(f) f.Points.Count = 4)
        Return rectFaces.SelectMany(Function(f) f.Edges).Where(Function(l) Not l.HasPointWithZ(firstZ)).Distinct(New LineComparer).ToArray
    End Function
    Private Function GetRidgeLinesAlt() As Line()
        Dim skeletons = GetSkeletonLines()
        ' Keeps the skeleton edges that are parallel, within 0.001, to some segment of the input
        ' outline.
        Return skeletons.Where(Function(l) InputPolyline.LineSegments.Any(Function(s) s.ParallelTo(l, 0.001))).ToArray
    End Function
    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As VelmeMex.Architectural.Sketches.Sketch
        Dim colorStrong As Color = Color.Black
        Dim colorWeak As Color = Color.DarkGray

        ' The pale sketch replaces black and dark grey with very light greys.
        If sketchType = Sketcher2D.SketchType.Pale Then
            colorStrong = Color.LightGray
            colorWeak = Color.FromArgb(240, 240, 240)
        End If

        Dim result As New Sketch(Me)

        ' Selection marks are added before the roof lines.
        If selected Then result.Figures.AddRange(GetMarkRoofAsSelectedFigures(Document))

        Dim perimetrics = GetPerimeterLines.Select(Function(l) l.ToVdline(Document, colorStrong, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        result.Figures.AddRange(perimetrics)

        Dim skeletons = GetSkeletonLines.Select(Function(l) l.ToVdline(Document, colorWeak, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        result.Figures.AddRange(skeletons)

        ' When Offset is positive, the input outline is added as a dashed line in the roof's
        ' color. A zero or negative offset draws no extra outline.
        If Me.Offset > 0 Then
            Dim outline As vdPolyline = Me.InputPolyline.ToVdPolyline(Document, Me.Color, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing)
            outline.LineType = Document.LineTypes.FindName("DASHED")
            result.Figures.Add(outline)
        End If

        Return result
    End Function
    Private Function GetMarkRoofAsSelectedFigures(document As vdDocument) As vdFigure()
        ' Face outlines are flattened to Z = 0 for the plan selection mark.
        Dim polylines = Faces.Select(Function(f) f.ToPolyline.WithZ(0))
        Dim handledPolylines = polylines.Select(Function(p) p.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing)).ToList
        handledPolylines.ForEach(Sub(p) Sketcher2D.MarkPolylineAsSelected(p))
        Return handledPolylines.ToArray
    End Function
    Public Overrides Property Visible3D As Boolean
        Get
            ' The element must be visible in its own right, and the building must show both roofs
            ' and architectural elements in 3D.
            Return MyBase.Visible3D AndAlso Floor.Building.ViewSettings.Roofs3D AndAlso Floor.Building.ViewSettings.ArchElements3D
        End Get
        Set(value As Boolean)
            MyBase.Visible3D = value
        End Set
    End Property
    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
        Dim result As New Sketch(Me)

        Select Case Building.ViewSettings.ViewType3D
            Case Drawings.ViewTypes3D.FlatArch
                result.Figures.AddRange(GetFlatArchFigures3d(Document, selected))
            ' These two view types produce an empty sketch for the roof.
            Case Drawings.ViewTypes3D.Plan3D, Drawings.ViewTypes3D.Axonometric3D
            Case Drawings.ViewTypes3D.Wireframe
                result.Figures.AddRange(GetWireframeFigures3d(Document, selected))
            Case Else
                result.Figures.AddRange(GetFigures3d(Document, selected))
        End Select

        Return result
    End Function

    ''' <summary>
    ''' Each face is built as a slab of Thickness height. Its 3D faces form the underside, raised
    ''' copies form the top, and one quad per edge closes each side, all gathered into a single
    ''' polyface. Thickness reads ConstructionType.Thickness, so a construction type must be set.
    ''' </summary>
    Private Function GetFigures3d(Document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim figures As New List(Of vdFigure)

        Dim facePolyface As New vdPolyface(Document)

        For Each face In Faces
            Dim faces3D = face.To3DFaces(Document, Nothing, 0)

            figures.Add(face.ToPolyline.ToVdPolyline(Document, Nothing, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing))

            For Each f In faces3D
                facePolyface.Add3dFace(f, True)
                ' Add top
                Dim f2 As vd3DFace = CType(CType(f, vdPrimary).Clone(Document), vd3DFace)
                f2.VertexList.Cast(Of VectorDraw.Geometry.gPoint).ToList.ForEach(Sub(p) p.z += Thickness)
                facePolyface.Add3dFace(f2, True)
            Next
            ' Add surrounds
            For Each edge In face.ToPolyline.LineSegments
                ' The quad runs along the edge and back down through the raised points, so its
                ' corners follow the outline in order.
                Dim s As New VelmeMex.Geometry.Polyline(True, {edge.Points(0), edge.Points(1), edge.Points(1).WithExtraZ(Thickness), edge.Points(0).WithExtraZ(Thickness)})
                Dim s3d = s.To3DFace(Document, Nothing, 0)
                facePolyface.Add3dFace(s3d, True)
            Next
        Next

        If HasBase Then
            ' The base outline is placed at the lowest face point, which is the same level
            ' GetPerimeterLines uses.
            Dim hs = HeightSpan.FromPoints(Faces.SelectMany(Function(f) f.Points).ToArray)
            figures.Add(OffsetPolyline.WithZ(hs.Bottom).ToVdPolyline(Document, Color, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Color, False, "", Nothing))
        End If

        facePolyface.PenColor.SystemColor = Color
        ' Selection overrides the roof color with green for the whole polyface.
        If selected Then facePolyface.PenColor.SystemColor = Color.FromArgb(0, 255, 0)
        figures.Add(facePolyface)

        ' Set alpha blending if required
        If System.Math.Abs(Me.Building.ViewSettings.ArchElementsTransparency - 100) > 0.001 Then
            For Each f In figures
                f.PenColor.AlphaBlending = VelmeMex.vdUtil.Conversions.TransToAlpha(Me.Building.ViewSettings.ArchElementsTransparency)
            Next
        End If
        Return figures
    End Function

    Private Function GetWireframeFigures3d(Document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim lineColor As Color = If(selected, Color.FromArgb(0, 255, 0), Color.Gray)
        For Each f In Faces
            figures.Add(f.ToPolyline.ToVdPolyline(Document, lineColor, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing))
            figures.Add(f.ToPolyline.WithExtraZ(Thickness).ToVdPolyline(Document, lineColor, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Auto, Nothing, False, "", Nothing))
            ' A single vertical line of Thickness height is drawn at the start of each face's
            ' edge; adjacent faces supply the lines at the other corners.
            Dim el As New Line(f.Edge.FromPoint, f.Edge.FromPoint.WithExtraZ(Thickness), "")
            figures.Add(el.ToVdline(Document, lineColor, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        Next
        Return figures
    End Function

    Private Function GetFlatArchFigures3d(document As vdDocument, selected As Boolean) As IEnumerable(Of vdFigure)
        Dim figures As New List(Of vdFigure)
        Dim colorStrong As Color = Color.Black
        Dim colorWeak As Color = Color.LightGray

        ' The closed flag is also set directly on the VectorDraw polyline after conversion.
        Dim vd = InputPolyline.ToVdPolyline(document, Nothing, VdConstLineWeight.LW_0, Geometry.Polyline.ClosedFlagArgument.Closed, Nothing, False, "", Nothing)
        vd.Flag = VdConstPlineFlag.PlFlagCLOSE
        vd.PenColor.SystemColor = colorStrong
        figures.Add(vd)

        Dim skeletons = GetSkeletonLines()
        For Each s In skeletons
            figures.Add(s.ToVdline(document, colorStrong, VdConstLineWeight.LW_0, Nothing, "", Nothing))
        Next

        ' A selected roof gets a solid fill in the building's selection color. Both fill colors
        ' use an alpha of 150, so the fill stays partly see-through.
        If selected Then
            vd.HatchProperties = New vdHatchProperties
            vd.HatchProperties.FillMode = VdConstFill.VdFillModeSolid
            vd.HatchProperties.FillColor.SystemColor = Me.Building.DefaultValues.SelectedColor
            vd.HatchProperties.FillBkColor.SystemColor = Me.Building.DefaultValues.SelectedColor
            vd.HatchProperties.FillColor.AlphaBlending = CByte(150)
            vd.HatchProperties.FillBkColor.AlphaBlending = CByte(150)
            vd.PenColor.IsForGround = True
        End If
        Return figures
    End Function

#End Region

    Public Sub DebugDraw(Optional color As Color = Nothing)
        For Each f In Faces
            f.ToPolyline.DebugDraw(color, VdConstLineWeight.LW_0)
        Next
    End Sub

    Public ReadOnly Property DebugStringN3 As String
        Get
            Return String.Join(Environment.NewLine, Faces.Select(Function(f) f.DebugStringN3))
        End Get
    End Property


    ''' <summary>
    ''' Each face's Edge must match exactly one segment of the input outline within 0.001; no match
    ''' or duplicate matches return False. A roof with no faces passes.
    ''' </summary>
    Public Function ValidateFaces() As Boolean
        For Each face In Faces
            Dim matchingEdges = InputPolyline.LineSegments.Where(Function(l) l.SameWith(face.Edge, 0.001)).ToList
            If matchingEdges.Count <> 1 Then Return False
        Next
        Return True
    End Function


#Region "Shading"

    Public Property Type As String
        Get
            Return _Type.Value
        End Get
        Set(value As String)
            _Type.Value = value
        End Set
    End Property
    Public Property State As String
        Get
            Return _State.Value
        End Get
        Set(value As String)
            _State.Value = value
        End Set
    End Property

    Public ReadOnly Property Thickness As Double
        Get
            Return Me.ConstructionType.Thickness
        End Get
    End Property

    Public Function Shades(surface As Surface) As Boolean _
        Implements IOverhangShadingElement.Shades
        ' The surface's footprint is clipped to the part inside the roof's offset outline. The
        ' roof shades the surface only when that part is non-empty and the roof base is higher
        ' than the footprint's start point. Example: a wall footprint at Z 0 under a roof at 3.0
        ' qualifies if it lies inside.
        Dim faceFootprint = surface.OuterPolyline.GetFootprint
        Dim faceInsides = faceFootprint.GetPartsInside(OffsetPolyline)
        Return AbsoluteBottom > faceFootprint.FromPoint.Z AndAlso faceInsides.Any
    End Function

    Public Function GetShadingSegment(surface As Surface) As Line _
        Implements IOverhangShadingElement.GetShadingSegment
        ' The surface's outward vector is extended by 100 at its end. The first offset-outline
        ' segment it crosses is returned at the roof's base height, or Nothing when none is
        ' crossed.
        Dim extended = surface.OutVector.GetExtendedAtTheEnd(100)
        Dim intersectedSegment = OffsetPolyline.LineSegments.FirstOrDefault(Function(seg) extended.GetIntersection(seg, True) IsNot Nothing)
        Return intersectedSegment?.WithZ(AbsoluteBottom)
    End Function
#End Region

#Region "Selection"

    Public Overrides ReadOnly Property SelectionPriority As Integer
        Get
            Return 55
        End Get
    End Property

#End Region

#Region "Volume"
    Public ReadOnly Property Volume As Double
        Get
            Dim vol As Double = 0
            ' The volume is computed from the cached polyface with a tolerance of 0.1, so it
            ' reflects the last UpdateGeometry rather than the current faces.
            VolumePolyface.Volume(0.1, vol)
            Return vol
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Only the faces are raised; the outlines and the cached geometry stay where they are, unlike
    ''' with the Elevation setter.
    ''' </summary>
    Public Sub AddZ(extraElevation As Double)
        For Each f In Faces
            f.AddZ(extraElevation)
        Next
    End Sub
    Public Overrides Function ToString() As String
        Return Name
    End Function
    Public Function Contains(ByVal skylight As Skylight) As Boolean
        Return Faces.Any(Function(f) f.SkyLights.Contains(skylight))
    End Function

    Public Function GetSkylights() As IEnumerable(Of Skylight)
        ' Scans every element of the building and keeps the skylights whose Slab is this exact
        ' roof instance.
        Return Floor.Building.Elements.OfType(Of Skylight).Where(Function(s) s.Slab IsNot Nothing AndAlso s.Slab Is Me)
    End Function

    Public Function GetElevationChanges(extraZ As Double) As IEnumerable(Of UndoableChange)
        ' The undo changes come from the faces only; the outlines contribute none.
        Return Faces.SelectMany(Function(f) f.GetElevationChanges(extraZ))
    End Function
End Class
End Namespace
