Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional.vdObjects

Namespace Elements

''' <summary>
''' A piece of equipment placed on a floor plan at a point: a body drawn from its model, turned by
''' Angle and lifted by Elevation above its floor, with a legend box of text lines joined to it.
''' The derived symbols draw the body and say what the legend lists; the placement, the legend and
''' the bounding boxes are kept here.
''' </summary>
Public MustInherit Class Equipment_Symbol
  Inherits Element
  Implements INeedsInitialization
  Implements IHasResources

#Region " Construction / Initialization "
  Public Sub New()
    'EXCLUSIVELY for serialization
  End Sub

  ''' <summary>
  ''' The symbol goes to the building's active floor, its legend half a length unit above the point.
  ''' The point is copied, so later changes to the caller's point do not move the symbol.
  ''' </summary>
  Public Sub New(point As Point, building As Building)
    _Point = New Point(point)
    If building IsNot Nothing Then _Floor.Obj = building.ActiveFloor
    _LegendPoint = _Point.Polar(System.Math.PI / 2, 0.5)
  End Sub

  Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize
    UpdateGeometry()
  End Sub
#End Region

#Region " Properties "
  Protected _Point As New Point
  Protected _Angle As New TDouble(0.0, "°", "N1", Decimal.MinValue, Decimal.MaxValue, 15D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Normal, False, "")
  Protected _XAxisAngle As New TDouble(0.0, "β°", "N1", 0D, 360D, 1D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Normal, False, "")
  Protected _Elevation As New TDouble(0.0, "h", "N2", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", True, "Cat_Layout", SchemaInfo.PropType.Normal, False, "")
  Protected _Color As New TColor(Drawing.Color.LightGray, True, "", "", "Cat_Layout", SchemaInfo.PropType.Color, "")
  Protected _AlphaBlending As New TInteger(255, "", "N0", 0, 255, 1, "", "", True, "Cat_Layout", SchemaInfo.PropType.Normal, "")
  ''' <summary> Transparency is read from AlphaBlending: this gives it the grid's category. </summary>
  Protected _TransparencySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", 0D, 100D, 10D, Category:="Cat_Layout")
  Protected _Room As New ObjectReference
  Protected _AnchorPoints As New List(Of aPoint)
  Protected _ElementBoundingBox As New Box 'Contains only symbol bounding box

  ''' <summary> Insertion point of the symbol on its floor. </summary>
  Public Property Point As Point
    Get
      Return _Point
    End Get
    Set(value As Point)
      _Point = value
    End Set
  End Property

  ''' <summary> Rotation of the symbol about its insertion point, in degrees. </summary>
  Public Property Angle As Double
    Get
      Return _Angle.Value
    End Get
    Set(value As Double)
      _Angle.Value = value
    End Set
  End Property

  ''' <summary> Tilt of the symbol about its own X axis, in degrees. </summary>
  Public Property XAxisAngle As Double
    Get
      Return _XAxisAngle.Value
    End Get
    Set(value As Double)
      _XAxisAngle.Value = value
    End Set
  End Property

  ''' <summary> Height of the symbol above its floor. </summary>
  Public Property Elevation As Double
    Get
      Return _Elevation.Value
    End Get
    Set(value As Double)
      _Elevation.Value = value
    End Set
  End Property

  Public Property Color As Drawing.Color
    Get
      Return _Color.SystemColor
    End Get
    Set(value As Drawing.Color)
      _Color.SystemColor = value
    End Set
  End Property

  ''' <summary> Opacity of the fill, 0 (clear) to 255 (opaque). </summary>
  Public Property AlphaBlending As Byte
    Get
      Return CByte(System.Math.Max(0, System.Math.Min(255, _AlphaBlending.Value)))
    End Get
    Set(value As Byte)
      _AlphaBlending.Value = value
    End Set
  End Property

  ''' <summary> The fill's transparency in percent (0 opaque, 100 clear), as the property grid edits AlphaBlending. </summary>
  Public Property Transparency As Double
    Get
      Return System.Math.Round((255 - AlphaBlending) * 100 / 255)
    End Get
    Set(value As Double)
      AlphaBlending = CByte(255 - System.Math.Max(0, System.Math.Min(100, value)) * 255 / 100)
    End Set
  End Property

  ''' <summary> The room the symbol stands in; Nothing outside any room. </summary>
  Public Property Room As Room
    Get
      Return _Room.Obj
    End Get
    Set(value As Room)
      _Room.Obj = value
    End Set
  End Property

  ''' <summary> Connection points of the body, rebuilt by the derived symbol when it is sketched. </summary>
  Public ReadOnly Property AnchorPoints As List(Of aPoint)
    Get
      Return _AnchorPoints
    End Get
  End Property

  ''' <summary> Bounding box of the symbol's body alone. </summary>
  Public ReadOnly Property ElementBoundingBox As Box
    Get
      Return _ElementBoundingBox
    End Get
  End Property

  Public MustOverride ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile

  Public Overrides ReadOnly Property Grips As List(Of aPoint)
    Get
      Dim list As New List(Of aPoint) From {New aPoint(Point, Me, aPoint.PointType.SymbolCenterPoint, -1, Nothing)}
      If LegendVisible Then list.Add(New aPoint(LegendPoint, Me, aPoint.PointType.Legend, -1, Nothing))
      Return list
    End Get
  End Property
#End Region

#Region " Legend "
  Protected _LegendVisible As New TBoolean(True, True, "", "", "Cat_LegendBox", SchemaInfo.PropType.Boolean, "YesNo", "")
  Protected _LegendPoint As New Point
  Protected _LegendAngle As New TDouble(0.0, "°", "N1", 0D, 360D, 1D, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Normal, False, "")
  Protected _LegendBoundingBox As New Box
  Protected _LegendTextHeight As New TDouble(0.1, "", "N2", 0.05D, 1D, 0.01D, "", "", True, "Cat_LegendBox", SchemaInfo.PropType.Normal, False, "")

  Public Property LegendVisible As Boolean
    Get
      Return _LegendVisible.Value
    End Get
    Set(value As Boolean)
      _LegendVisible.Value = value
    End Set
  End Property

  Public Property LegendPoint As Point
    Get
      Return _LegendPoint
    End Get
    Set(value As Point)
      _LegendPoint = value
    End Set
  End Property

  ''' <summary> Rotation of the legend box, in degrees. </summary>
  Public Property LegendAngle As Double
    Get
      Return _LegendAngle.Value
    End Get
    Set(value As Double)
      _LegendAngle.Value = value
    End Set
  End Property

  Public Property LegendTextHeight As Double
    Get
      Return _LegendTextHeight.Value
    End Get
    Set(value As Double)
      _LegendTextHeight.Value = value
    End Set
  End Property

  Public ReadOnly Property LegendBoundingBox As Box
    Get
      Return _LegendBoundingBox
    End Get
  End Property

  ''' <summary> The lines the legend shows under the symbol's name. </summary>
  Public MustOverride ReadOnly Property LegendInfoLines As List(Of String)

  Public Overridable ReadOnly Property LegendWidth As Double
    Get
      Return 16 * LegendTextHeight
    End Get
  End Property

  ''' <summary> The name and one row for each info line. </summary>
  Public Overridable ReadOnly Property LegendLines As Integer
    Get
      Dim info = LegendInfoLines
      Return 1 + If(info Is Nothing, 0, info.Count)
    End Get
  End Property

  ''' <summary> The legend's whole text: the name, then each info line on its own line. </summary>
  Public ReadOnly Property FinalText As String
    Get
      Dim lines As New List(Of String) From {Name}
      Dim info = LegendInfoLines
      If info IsNot Nothing Then lines.AddRange(info)
      Return String.Join(vbCrLf, lines)
    End Get
  End Property

  ''' <summary>
  ''' Rectangle from LegendPoint, rotated by LegendAngle. Its width is LegendWidth and its
  ''' height is LegendLines rows of 1.7 text heights.
  ''' </summary>
  Protected Function GetLegendBoundingBox() As Box
    Dim rowHeight = Me.LegendTextHeight * 1.7
    Dim legendHeight = LegendLines * rowHeight
    Dim a = VelmeMex.Geometry.Angle.DToR(LegendAngle, False)
    Dim P1 = LegendPoint.Polar(a, LegendWidth)
    Dim P2 = P1.Polar(a + System.Math.PI / 2, legendHeight)
    Dim P3 = LegendPoint.Polar(a + System.Math.PI / 2, legendHeight)
    Return Box.FromPoints({P1, P2, P3, LegendPoint})
  End Function
#End Region

#Region " Methods "
  ''' <summary> The body of the symbol alone, without the legend. </summary>
  Public MustOverride Function GetSketchWithoutLegend(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType) As Sketch

  ''' <summary> The normal, unselected sketch. </summary>
  Public Overloads Function GetSketch(Document As vdDocument) As Sketch
    Return GetSketch(Document, False, Sketcher2D.SketchType.Normal)
  End Function

  ''' <summary> The legend moves with the symbol so that their offset is kept. </summary>
  Public Overrides Sub Displace(DisplacementVector As Line)
    Point.Displace(DisplacementVector)
    LegendPoint.Displace(DisplacementVector)
  End Sub

  ''' <summary> Hit in the body or, while it is shown, in the legend. </summary>
  Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
    Return Me._BoundingBox.IsPointInside(p, 0) AndAlso
           (Me._ElementBoundingBox.IsPointInside(p, 0) OrElse (LegendVisible AndAlso Me._LegendBoundingBox.IsPointInside(p, 0)))
  End Function
#End Region

End Class

End Namespace
