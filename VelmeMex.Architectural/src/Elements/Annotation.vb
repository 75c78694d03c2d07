' Represents a text callout on a floor: a rectangle with text and either a separate leader line or
' an arrow tip cut into the rectangle's outline. UpdateGeometry is the hub. It rebuilds the
' outline polyline, the grip list and the bounding box from Center, Width, Height, Style and the
' arrow points. Initialize, Displace, the Style setter and GetSketch all call it. GetSketch turns
' the cached polyline into library figures, adding fill, rounded corners, the leader line and
' positioned multi-line text. GetOutline reuses whatever polyline the last rebuild left.
Option Strict On
Imports VelmeMex.DataTypes
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Elements
    Public Class Annotation
        Inherits Element
        Implements INeedsInitialization, IHasResources

#Region "Constructors"
        ''' <summary>
        ''' Parameterless constructor; every property keeps its field default until it is set or
        ''' Initialize rebuilds the geometry.
        ''' </summary>
        Public Sub New()
        End Sub

        ''' <summary>
        ''' The single Color argument sets both the border and the text colour. The three points are
        ''' copied with New Point, so later moves of the caller's points don't reach this
        ''' annotation. Assigning Style goes through its setter, which runs UpdateGeometry while
        ''' Center, Width, Height and the arrow points still hold their defaults. The outline is
        ''' therefore current only after a later Initialize, GetSketch or Displace.
        ''' </summary>
        Public Sub New(ByVal Text As String, ByVal Style As Styles, ByVal Center As Point, ByVal Width As Double, ByVal Height As Double, ByVal ArrowStartPoint As Point, ByVal ArrowEndPoint As Point, ByVal Color As Color, ByVal BackColor As Color, ByVal Transparency As Double, ByVal Floor As Floor)
            _Text.Value = Text
            Me.Style = Style
            _Center = New Point(Center)
            _Width.Value = Width
            _Height.Value = Height
            _ArrowStartPoint = New Point(ArrowStartPoint)
            _ArrowEndPoint = New Point(ArrowEndPoint)
            _BorderColor.SystemColor = Color
            _TextColor.SystemColor = Color
            _BackColor.SystemColor = BackColor
            _Transparency.Value = Transparency
            _Floor.Obj = Floor
        End Sub

        ''' <summary>
        ''' Rebuilds the outline from the values in place at that moment, so it must run after every
        ''' geometry property has been assigned.
        ''' </summary>
        Public Sub Initialize() Implements INeedsInitialization.Initialize
            UpdateGeometry()
        End Sub
        Public Overrides ReadOnly Property Domain() As Domains
            Get
                Return Domains.Annotation
            End Get
        End Property
        ''' <summary>
        ''' Returns a new list on each call, so callers may change it without affecting later calls.
        ''' </summary>
        Public Overrides ReadOnly Property CommonProperties As List(Of String)
            Get
                Return New List(Of String) From {"TextHeight", "Angle", "Style"}
            End Get
        End Property
        Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
            Get
                Return "Architectural.Elements.Annotation"
            End Get
        End Property
#End Region
#Region "Geometry Properties"
        Private _Center As New Point
        Public Property Center() As Point
            Get
                Return _Center
            End Get
            Set(ByVal value As Point)
                _Center = value
            End Set
        End Property

        Private _Width As New TDoubleU(1, 801, "", "N3", 0, 100, 0.1, "", "", True, PropCategories.Cat_General)
        Public Property Width() As Double
            Get
                Return _Width.Value
            End Get
            Set(ByVal value As Double)
                _Width.Value = value
            End Set
        End Property

        Private _Height As New TDoubleU(0.5, 801, "", "N3", 0, 100, 0.1, "", "", True, PropCategories.Cat_General)
        Public Property Height() As Double
            Get
                Return _Height.Value
            End Get
            Set(ByVal value As Double)
                _Height.Value = value
            End Set
        End Property

        Private _Text As New TString("", True, "", "", PropCategories.Cat_General, PropType.PropTypeMultiLine)
        Public Property Text() As String
            Get
                Return _Text.Value
            End Get
            Set(ByVal value As String)
                _Text.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The alignment is kept as an integer and converted with CInt and CType in both
        ''' directions. Reordering the TextAlignments members would therefore change which alignment
        ''' an existing stored value means.
        ''' </summary>
        Private _TextAlign As New TInteger(CInt(TextAlignments.Center), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, PropCategories.Cat_Drawing, PropType.PropTypeEnumeration)
        Public Property TextAlign As TextAlignments
            Get
                Return CType(_TextAlign.Value, TextAlignments)
            End Get
            Set(ByVal value As TextAlignments)
                _TextAlign.Value = CInt(value)
            End Set
        End Property

        Private _TextHeight As New TDoubleU(0.1, -1, "", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, PropCategories.Cat_Drawing)
        Public Property TextHeight As Double
            Get
                Return _TextHeight.Value
            End Get
            Set(ByVal value As Double)
                _TextHeight.Value = value
            End Set
        End Property

        Private _TextColor As New TColor(Color.Black, True, "", "", PropCategories.Cat_Drawing, PropType.PropTypeColor)
        Public Property TextColor() As Color
            Get
                Return _TextColor.SystemColor
            End Get
            Set(ByVal value As Color)
                _TextColor.SystemColor = value
            End Set
        End Property

        Private _ArrowStartPoint As New Point
        Public Property ArrowStartPoint() As Point
            Get
                Return _ArrowStartPoint
            End Get
            Set(ByVal value As Point)
                _ArrowStartPoint = value
            End Set
        End Property

        Private _ArrowEndPoint As New Point
        Public Property ArrowEndPoint() As Point
            Get
                Return _ArrowEndPoint
            End Get
            Set(ByVal value As Point)
                _ArrowEndPoint = value
            End Set
        End Property

        Private _ArrowPercentage As New TDouble(25, "", "N0", 10, 45, 5, "", "", True, PropCategories.Cat_Drawing)
        Public Property ArrowPercentage As Double
            Get
                Return _ArrowPercentage.Value
            End Get
            Set(ByVal value As Double)
                _ArrowPercentage.Value = value
            End Set
        End Property

        Private _BorderColor As New TColor(Color.Black, True, "", "", PropCategories.Cat_Drawing, PropType.PropTypeColor)
        Public Property BorderColor() As Color
            Get
                Return _BorderColor.SystemColor
            End Get
            Set(ByVal value As Color)
                _BorderColor.SystemColor = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as an integer like TextAlign, so the order of the Styles members determines how a
        ''' stored value is read back.
        ''' </summary>
        Private _Style As New TInteger(CInt(Styles.RectangleSimple), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, PropCategories.Cat_Drawing, PropType.PropTypeEnumeration)
        Public Property Style As Styles
            Get
                Return CType(_Style.Value, Styles)
            End Get
            Set(ByVal value As Styles)
                _Style.Value = CInt(value)
                ' Rebuilds immediately because the style decides whether the outline gets an arrow
                ' notch and whether the arrow start point becomes a grip.
                UpdateGeometry()
            End Set
        End Property

        Private _BackColor As New TColor(Color.FromArgb(242, 242, 190), True, "", "", PropCategories.Cat_Drawing, PropType.PropTypeColor)
        Public Property BackColor() As Color
            Get
                Return _BackColor.SystemColor
            End Get
            Set(ByVal value As Color)
                _BackColor.SystemColor = value
            End Set
        End Property

        Private _Transparency As New TDouble(100, "", "N0", 0, 100, CDec(10), "", "", True, PropCategories.Cat_Drawing)
        Public Property Transparency As Double
            Get
                Return _Transparency.Value
            End Get
            Set(ByVal value As Double)
                _Transparency.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Maps Transparency 0–100 to an alpha byte 255–0. For example, 25 gives 255 − 63.75 =
        ''' 191.25, which CByte rounds to 191, and 100 gives 0.
        ''' </summary>
        Public ReadOnly Property AlphaBlending As Byte
            Get
                Return CByte(255 - (Transparency * 255 / 100))
            End Get
        End Property

        ''' <summary>
        ''' Held as Object and cast on every read. UpdateGeometry assigns it, and it stays Nothing
        ''' until the first rebuild, so Polyline before then returns Nothing.
        ''' </summary>
        Private _Polyline As Object
        ReadOnly Property Polyline As Geometry.Polyline
            Get
                Return CType(_Polyline, Geometry.Polyline)
            End Get
        End Property

        ''' <summary>
        ''' Filled only by UpdateGeometry; the property hands out this same list instance, so
        ''' callers see each rebuild's contents.
        ''' </summary>
        Private _Grips As New List(Of aPoint)
        Overrides ReadOnly Property Grips As List(Of aPoint)
            Get
                Return _Grips
            End Get
        End Property

        ''' <summary>
        ''' RectangleSimple draws the arrow as a separate line from ArrowStartPoint to
        ''' ArrowEndPoint. The other two styles splice ArrowEndPoint into the outline as a
        ''' triangular tip. RoundedRectangleWithFilledArrow also has its corner vertices filleted in
        ''' GetSketch.
        ''' </summary>
        Public Enum Styles
            RectangleSimple
            RectangleWithFilledArrow
            RoundedRectangleWithFilledArrow
        End Enum
        Public Enum TextAlignments
            Center
            Left
            Right
            Top
            Bottom
            TopLeft
            BottomLeft
            TopRight
            BottomRight
        End Enum

        ''' <summary>
        ''' The getters return the field instances themselves, so these calls move the stored points
        ''' in place before the outline is rebuilt around them.
        ''' </summary>
        Public Overrides Sub Displace(ByVal DisplacementVector As Line)
            Me.Center.Displace(DisplacementVector)
            Me.ArrowStartPoint.Displace(DisplacementVector)
            Me.ArrowEndPoint.Displace(DisplacementVector)
            UpdateGeometry()
        End Sub

        ''' <summary>
        ''' A hit is either inside both the bounding box and the outline polyline, or on the
        ''' straight line between the two arrow points.
        ''' </summary>
        Public Overrides Function IsPointInside(ByVal p As Point, Optional ByVal Threshold As Double = 0.05) As Boolean
            If BoundingBox.IsPointInside(p) AndAlso Polyline.Includes(p) Then Return True
            Return New Line(ArrowStartPoint, ArrowEndPoint).PointOnLine(p)
        End Function
        ''' <summary>
        ''' Returns Nothing, so this element reports no overlap geometry.
        ''' </summary>
        Public Overrides Function Overlaps(ByVal other As Element) As Geometry.Polyline
            Return Nothing
        End Function
        Public Overrides Sub UpdateGeometry(Optional ByVal Args As Object = Nothing)
            _Grips.Clear()
            ' p1 is Center shifted down Height/2 and left Width/2, and the other corners follow
            ' from it. With Center (0,0), Width 1 and Height 0.5, the corners are p1 (−0.5,−0.25),
            ' p2 (−0.5,0.25), p3 (0.5,0.25) and p4 (0.5,−0.25).
            Dim p1 As Point = Me.Center.Polar(-HALF_PI, Me.Height / 2).Polar(PI, Me.Width / 2)
            Dim p2 As Point = p1.Polar(+HALF_PI, Me.Height)
            Dim p3 As Point = p2.Polar(0, Me.Width)
            Dim p4 As Point = p1.Polar(0, Me.Width)
            _Polyline = New Geometry.Polyline({p1, p2, p3, p4})
            Polyline.IsClosed = True
            _Grips.Clear()
            ' Each rectangle edge gets a midpoint grip carrying its segment in ExtraProperties.
            ' These grips come from the plain rectangle, before any arrow notch is added.
            For Each ln In Polyline.LineSegments
                Dim g As New aPoint(ln.MidPoint, Me, aPoint.PointType.PolylineEdgePoint)
                g.ExtraProperties = ln
                _Grips.Add(g)
            Next
            ' The arrow tip is always a grip; the start point is one only in RectangleSimple, the
            ' one style that draws a leader line from it.
            _Grips.Add(New aPoint(ArrowEndPoint, Me, aPoint.PointType.PolylinePoint))
            If Style = Styles.RectangleSimple Then
                _Grips.Add(New aPoint(ArrowStartPoint, Me, aPoint.PointType.PolylinePoint))
            Else
                ' Finds the edge whose projection of ArrowEndPoint lies nearest to it; edges with
                ' no projection (Nothing) are skipped. The search starts at a bound of 9999, so
                ' the first projection closer than that sets the initial best.
                Dim mindistancetoendarrow As Double = 9999, thelinesegmentindexhavingClosestPointtoEndArrow As Integer = 0
                Dim theClosestPointtoEndArrowOnLineSegment As Point = Nothing
                ' A With expression is evaluated once, so every .Item and .Count below reads the
                ' rectangle's segments even after _Polyline is replaced partway through.
                With Polyline.LineSegments
                    For i As Integer = 0 To .Count - 1
                        Dim thepoin As Point = ArrowEndPoint.GetProjection(.Item(i))
                        If thepoin IsNot Nothing AndAlso thepoin.Distance2D(ArrowEndPoint) < mindistancetoendarrow Then
                            mindistancetoendarrow = thepoin.Distance2D(ArrowEndPoint)
                            theClosestPointtoEndArrowOnLineSegment = thepoin
                            thelinesegmentindexhavingClosestPointtoEndArrow = i
                        End If
                    Next
                    ' When no edge produced a projection, the plain rectangle from above stays as
                    ' the outline.
                    If theClosestPointtoEndArrowOnLineSegment IsNot Nothing Then
                        ' Takes the endpoint of the chosen edge nearest the projection, then the
                        ' direction from that endpoint toward the projection. The notch is laid
                        ' out from that corner inward along the edge.
                        Dim closestendpointonorithwestcorner As Point = theClosestPointtoEndArrowOnLineSegment.GetClosest(.Item(thelinesegmentindexhavingClosestPointtoEndArrow).FromPoint, .Item(thelinesegmentindexhavingClosestPointtoEndArrow).ToPoint)
                        Dim distlinewisedisp As Double = closestendpointonorithwestcorner.GetAngle(theClosestPointtoEndArrowOnLineSegment)
                        ' c1 sits one eighth of the edge length in from the corner and c2 a
                        ' further quarter. Example: with the rectangle above and ArrowEndPoint
                        ' (0.3,−1), the bottom edge p4→p1 is chosen, its projection is (0.3,−0.25)
                        ' and the nearest endpoint is p4. That gives c1 (0.375,−0.25) and c2
                        ' (0.125,−0.25).
                        Dim c1 As Point = closestendpointonorithwestcorner.Polar(distlinewisedisp, .Item(thelinesegmentindexhavingClosestPointtoEndArrow).Length / 8)
                        Dim c2 As Point = c1.Polar(distlinewisedisp, .Item(thelinesegmentindexhavingClosestPointtoEndArrow).Length / 4)
                        ' Rebuilt vertex by vertex: each edge contributes only its FromPoint,
                        ' tagged "corner" for the fillet step in GetSketch. The closed flag
                        ' supplies the last edge back to the start.
                        _Polyline = New Geometry.Polyline
                        For i As Integer = 0 To .Count - 1
                            Dim thelnseg As Line = .Item(i)
                            Dim v As New Vertex(thelnseg.FromPoint)
                            v.Tag = "corner"
                            Me.Polyline.Vertexes.Add(v)
                            If i = thelinesegmentindexhavingClosestPointtoEndArrow Then
                                ' The three notch vertices must follow the edge's direction of
                                ' travel. If the nearest corner is the edge's start, c1 comes
                                ' first; otherwise c2 does. Either way the outline runs corner →
                                ' near base → tip → far base, as in the example p4, c1, tip, c2,
                                ' then p1.
                                If closestendpointonorithwestcorner = thelnseg.FromPoint Then
                                    Me.Polyline.Vertexes.Add(New Vertex(c1))
                                    Me.Polyline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                    Me.Polyline.Vertexes.Add(New Vertex(c2))
                                Else
                                    Me.Polyline.Vertexes.Add(New Vertex(c2))
                                    Me.Polyline.Vertexes.Add(New Vertex(ArrowEndPoint))
                                    Me.Polyline.Vertexes.Add(New Vertex(c1))
                                End If
                            End If
                        Next
                        Me.Polyline.IsClosed = True
                    End If
                End With
            End If
            ' The bounding box is taken from the final outline, so a notch tip outside the
            ' rectangle enlarges it.
            _BoundingBox = New Box(Polyline)
        End Sub

        ''' <summary>
        ''' Does not rebuild the geometry, so the outline reflects the state left by the last
        ''' UpdateGeometry call.
        ''' </summary>
        Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As Generic.List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
            Dim l As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure) From {
                Polyline.ToVdPolyline(Document, color)
            }
            Return l
        End Function
        Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketches.Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketches.Sketch
            Dim Result As New Sketches.Sketch(Me)
            ' Rebuilds first so the sketch matches the current properties even if nothing else has
            ' triggered a rebuild.
            UpdateGeometry()
            Dim PolyLineColor = Me.BorderColor
            If sketchType = Sketches.Sketcher2D.SketchType.Pale Then PolyLineColor = System.Drawing.Color.LightGray
            Dim v As VectorDraw.Professional.vdFigures.vdPolyline
            v = Polyline.ToVdPolyline(Document, PolyLineColor)
            Dim corners As New List(Of Point)
            ' Fillets with radius 0.1 are applied only at library vertices whose x and y match a
            ' vertex tagged "corner", leaving the notch vertices sharp. The inner Exit For stops
            ' after the first matching index for each corner.
            If Me.Style = Styles.RoundedRectangleWithFilledArrow Then
                For Each Vrtx In Me.Polyline.Vertexes
                    If Vrtx.Tag.ToLowerInvariant = "corner" Then
                        For ivrtx = 0 To v.VertexList.Count - 1
                            Dim vrtvertp As Point = CType(Vrtx, Point)
                            Dim vvrt As Point = New Point(CType(v.VertexList(ivrtx), VectorDraw.Geometry.gPoint).x, CType(v.VertexList(ivrtx), VectorDraw.Geometry.gPoint).y, 0)
                            If vrtvertp = vvrt Then
                                v.FilletRadiusAtIndex(0.1, ivrtx)
                                Exit For
                            End If
                        Next
                    End If
                Next
            End If
            ' At Transparency 100 no fill is added; below that, the polyline gets a solid fill in
            ' BackColor with the derived alpha. Pale sketches override this with light gray at
            ' alpha 10.
            If Me.Transparency < 100 Then
                v.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties(VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid)
                v.HatchProperties.FillColor.SystemColor = Me.BackColor
                v.HatchProperties.FillColor.AlphaBlending = Me.AlphaBlending
                If sketchType = Sketches.Sketcher2D.SketchType.Pale Then
                    v.HatchProperties.FillColor.AlphaBlending = 10
                    v.HatchProperties.FillColor.SystemColor = System.Drawing.Color.LightGray
                End If
            End If
            Result.Figures.Add(v)
            ' Only the simple style needs a separate leader line, with mark points at both ends;
            ' the other styles already include the tip in the outline.
            If Me.Style = Styles.RectangleSimple Then
                Dim lnrect As New Line(Me.ArrowStartPoint, Me.ArrowEndPoint)
                Result.Figures.Add(lnrect.ToVdline(Document, PolyLineColor))
                Result.Figures.Add(General.GetMarkPoint(lnrect.FromPoint.TogPoint, Document))
                Result.Figures.Add(General.GetMarkPoint(lnrect.ToPoint.TogPoint, Document))
            End If
            Dim txtstr As New VectorDraw.Professional.vdFigures.vdMText(Document)
            txtstr.TextString = Me.Text
            txtstr.Height = Me.TextHeight
            txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorMiddle
            txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerMid
            ' The text starts centred on Center. Each alignment then moves the insertion point to
            ' the matching edge or corner, 0.05 inside the border, and switches justification to
            ' match. Example: TopLeft with Center (0,0), Width 1 and Height 0.5 puts it at (−0.45,
            ' 0.2), left and top justified.
            Dim txtlocation As Geometry.Point = Me.Center
            Dim boundaryoffset As Double = 0.05
            Select Case Me.TextAlign
                Case TextAlignments.Bottom
                    txtlocation = txtlocation.Polar(-HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerBot
                Case TextAlignments.BottomLeft
                    txtlocation = txtlocation.Polar(-HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtlocation = txtlocation.Polar(PI, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorLeft
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerBot
                Case TextAlignments.BottomRight
                    txtlocation = txtlocation.Polar(-HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtlocation = txtlocation.Polar(0, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorRight
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerBot
                Case TextAlignments.Left
                    txtlocation = txtlocation.Polar(PI, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorLeft
                Case TextAlignments.Right
                    txtlocation = txtlocation.Polar(0, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorRight
                Case TextAlignments.Top
                    txtlocation = txtlocation.Polar(+HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerTop
                Case TextAlignments.TopLeft
                    txtlocation = txtlocation.Polar(+HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtlocation = txtlocation.Polar(PI, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorLeft
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerTop
                Case TextAlignments.TopRight
                    txtlocation = txtlocation.Polar(+HALF_PI, Me.Height / 2 - boundaryoffset)
                    txtlocation = txtlocation.Polar(0, Me.Width / 2 - boundaryoffset)
                    txtstr.HorJustify = VectorDraw.Professional.Constants.VdConstHorJust.vdHorRight
                    txtstr.VerJustify = VectorDraw.Professional.Constants.VdConstVerJust.vdVerTop
            End Select
            txtstr.InsertionPoint = txtlocation.TogPoint
            ' Only Normal sketches use TextColor; every other sketch type draws the text light
            ' gray.
            If sketchType = Sketches.Sketcher2D.SketchType.Normal Then
                txtstr.PenColor.SystemColor = Me.TextColor
            Else
                txtstr.PenColor.SystemColor = System.Drawing.Color.LightGray
            End If
            ' The text box width is the annotation width less the same 0.05 offset, so multi-line
            ' text wraps inside the rectangle.
            txtstr.BoxWidth = Me.Width - boundaryoffset
            Result.Figures.Add(txtstr)
            ' Every figure of the sketch, including outline, leader line, marks and text, gets the
            ' same draw order "018".
            Result.SetDrawOrder(Result.Figures, "018")
            ' Figures whose pen colour is empty or black, compared by value and by the name
            ' "ff000000", are flagged IsForGround.
            Result.Figures.ForEach(Sub(f) If f.PenColor.SystemColor = Nothing Or f.PenColor.SystemColor = Color.Black Or f.PenColor.SystemColor.Name = "ff000000" Then f.PenColor.IsForGround = True)
            Return Result
        End Function
        ''' <summary>
        ''' Returns Nothing, so this element gives no 3D sketch.
        ''' </summary>
        Public Overrides Function GetSketch3D(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Sketches.Sketch
            Return Nothing
        End Function
#End Region

#Region "Other Properties"

#End Region
    End Class
End Namespace
