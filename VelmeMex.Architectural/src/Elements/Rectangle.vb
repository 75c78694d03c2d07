' Defines a rectangular annotation element placed by its bottom-left corner, width and height,
' with line and hatch appearance settings held in typed property wrappers. UpdateGeometry turns
' the corner and size into a bounding box and nine grip points. The Polyline, the hit test, the
' outline and the 2D sketch all read that box. The property setters do not rebuild it, so any
' change to the corner or the size must be followed by UpdateGeometry, as the full constructor,
' Initialize and Displace do. GetSketch styles a VectorDraw polyline from the line and hatch
' settings and maps Transparency to an alpha byte for the hatch fills.
Imports System.Drawing
Imports System.Runtime.CompilerServices
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Data
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Elements
  Public Class Rectangle
    Inherits Element
    Implements INeedsInitialization, IHasResources

    ''' <summary>
    ''' The corner the box and every grip are measured from; it is shared by reference, so Displace
    ''' moves this same object in place.
    ''' </summary>
    Private _BottomLeft As New VelmeMex.Geometry.Point
    Private _Width As New TDoubleU(1, 801, , "N3", 0, 100, 0.1, , , True, "Cat_General", SchemaInfo.PropType.Primitive)
    Private _Height As New TDoubleU(0.5, 801, , "N3", 0, 100, 0.1, , , True, "Cat_General", SchemaInfo.PropType.Primitive)
    Private _LineType As New TString("SOLID", True, , , "Cat_Appearance", SchemaInfo.PropType.LineType)
    Private _LineTypeScale As New TDouble(1, , "N2", 0, 100, 0.1, , , True, "Cat_Appearance", SchemaInfo.PropType.Primitive)
    Private _LineColor As New TColor(System.Drawing.Color.Black, True, , , "Cat_Appearance")
    Private _LineWidth As New TDouble(0, , "N3", 0, 5, 0.01, "", "Το πάχος σχεδίασης σε drawing units", True, "Cat_Appearance", SchemaInfo.PropType.Primitive)
    Private _HatchPattern As New TString("", True, , , "Cat_Appearance", SchemaInfo.PropType.Hatch)
    Private _HatchScale As New TDoubleU(0.1, -1, , "N6", 0, Decimal.MaxValue, 1, , , True, "Cat_Appearance", SchemaInfo.PropType.Primitive)
    Private _HatchBackColor As New TColor(System.Drawing.Color.White, True, , , "Cat_Appearance")
    Private _HatchFillColor As New TColor(System.Drawing.Color.Black, True, , , "Cat_Appearance")
    Private _Transparency As New TDouble(0, , "N0", 0, 100, 10D, , , True, "Cat_Appearance", SchemaInfo.PropType.Primitive)
    Private _Grips As New List(Of aPoint)
    ''' <summary>
    ''' Display schema for the computed area: three decimals, no bounds and not editable, since Area
    ''' is derived from Width and Height.
    ''' </summary>
    Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, , "N3", Decimal.MinValue, Decimal.MaxValue, 1, , , False, "Cat_Geometry", SchemaInfo.PropType.Primitive)
    Private _AreaUnit As Integer = 2101

    ''' <summary>
    ''' Builds a new list on each call, so a caller can change it without affecting other callers.
    ''' The entries must match the property names below exactly.
    ''' </summary>
    Public Overrides ReadOnly Property CommonProperties As List(Of String)
      Get
        Return New List(Of String) From {"LineColor", "LineWidth", "LineType", "LineTypeScale", "HatchPattern", "HatchScale", "HatchBackColor", "HatchFillColor", "Transparency"}
      End Get
    End Property

    Sub New()
    End Sub

    ''' <summary>
    ''' Sets the wrapped values directly and then calls UpdateGeometry, so the new element has its
    ''' box and grips ready before any sketch or hit test uses them.
    ''' </summary>
    Sub New(ByVal sName As String, ByVal pBottomLeft As VelmeMex.Geometry.Point, ByVal Width As Double, ByVal Height As Double, ByVal LineColor As System.Drawing.Color, ByVal Transparency As Double, ByVal Floor As Floor)
      Name = sName
      Me.BottomLeft = pBottomLeft
      Me._Width.Value = Width
      Me._Height.Value = Height
      Me._LineColor.SystemColor = LineColor
      Me._Transparency.Value = Transparency
      Me._Floor.Obj = Floor
      UpdateGeometry()
    End Sub

#Region "INeedsInitialization"

    ''' <summary>
    ''' Objects built with the empty constructor get no box or grips until this runs, so it must
    ''' come after their properties are assigned.
    ''' </summary>
    Sub Initialize() Implements INeedsInitialization.Initialize
      UpdateGeometry()
    End Sub

#End Region

#Region "Domain"

    Public Overrides ReadOnly Property Domain() As VelmeMex.Architectural.Elements.Element.Domains
      Get
        Return Domains.Annotation
      End Get
    End Property

#End Region 'Domain

#Region "Options"

#Region "Styles"
    Public Enum Styles
      RectangleSimple
      RectangleWithFilledArrow
      RoundedRectangleWithFilledArrow
    End Enum
#End Region


#Region "TextAlignments"

    Enum TextAlignments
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

#End Region

#End Region

    Public Overrides Function ToString() As String
      Return Name
    End Function

    ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
      Get
        Return "Architectural.Elements.Rectangle"
      End Get
    End Property

#Region "Properties"

#Region "BottomLeft"
    Public Property BottomLeft As VelmeMex.Geometry.Point
      Get
        Return _BottomLeft
      End Get
      Set(ByVal value As Geometry.Point)
        _BottomLeft = value
      End Set
    End Property
#End Region


#Region "Width"
    Public Property Width() As Double
      Get
        Return _Width.Value
      End Get
      Set(ByVal value As Double)
        _Width.Value = value
      End Set
    End Property
#End Region

#Region "Height"
    Public Property Height() As Double
      Get
        Return _Height.Value
      End Get
      Set(ByVal value As Double)
        _Height.Value = value
      End Set
    End Property
#End Region

#Region "Area"
    ''' <summary>
    ''' Area is computed on each read and is not stored, so it follows Width and Height even before
    ''' UpdateGeometry runs. With Width 1 and Height 0.5 it gives 0.5.
    ''' </summary>
    Public ReadOnly Property Area() As Double
      Get
        Return Width * Height
      End Get
    End Property
#End Region

#Region "LineType"
    Public Property LineType() As String
      Get
        Return _LineType.Value
      End Get
      Set(ByVal value As String)
        _LineType.Value = value
      End Set
    End Property
    Public Property LineTypeScale() As Double
      Get
        Return _LineTypeScale.Value
      End Get
      Set(ByVal value As Double)
        _LineTypeScale.Value = value
      End Set
    End Property
#End Region

#Region "LineColor"
    Public Property LineColor() As System.Drawing.Color
      Get
        Return _LineColor.SystemColor
      End Get
      Set(value As System.Drawing.Color)
        _LineColor.SystemColor = value
      End Set
    End Property
#End Region

#Region "LineWidth"
    Public Property LineWidth() As Double
      Get
        Return _LineWidth.Value
      End Get
      Set(value As Double)
        _LineWidth.Value = value
      End Set
    End Property
#End Region

#Region "HatchPattern"
    Public Property HatchPattern() As String
      Get
        Return _HatchPattern.Value
      End Get
      Set(ByVal value As String)
        _HatchPattern.Value = value
      End Set
    End Property
    Public Property HatchScale() As Double
      Get
        Return _HatchScale.Value
      End Get
      Set(ByVal value As Double)
        _HatchScale.Value = value
      End Set
    End Property
#End Region

#Region "HatchBackColor"
    Public Property HatchBackColor() As System.Drawing.Color
      Get
        Return _HatchBackColor.SystemColor
      End Get
      Set(value As System.Drawing.Color)
        _HatchBackColor.SystemColor = value
      End Set
    End Property
#End Region

#Region "HatchFillColor"
    Public Property HatchFillColor() As System.Drawing.Color
      Get
        Return _HatchFillColor.SystemColor
      End Get
      Set(value As System.Drawing.Color)
        _HatchFillColor.SystemColor = value
      End Set
    End Property
#End Region

#Region "Transparency"
    Public Property Transparency() As Double
      Get
        Return _Transparency.Value
      End Get
      Set(value As Double)
        _Transparency.Value = value
      End Set
    End Property
    ''' <summary>
    ''' Maps Transparency from 0–100 onto a byte from 255 down to 0. At 0 it gives 255, at 100 it
    ''' gives 0, and at 50 the value 127.5 is rounded to even by CByte, giving 128. A Transparency
    ''' above 100 would go negative and make CByte throw.
    ''' </summary>
    Public ReadOnly Property AlphaBlending As Byte
      Get
        Return CByte(255 - Transparency * 255 / 100)
      End Get
    End Property
#End Region

#End Region

    ''' <summary>
    ''' Reads the cached bounding box, so it reflects the last UpdateGeometry call and not later
    ''' changes to Width, Height or BottomLeft.
    ''' </summary>
    Public ReadOnly Property Polyline As Geometry.Polyline
      Get
        Return _BoundingBox.ToPolyline
      End Get
    End Property

    Public Overrides ReadOnly Property Grips As List(Of aPoint)
      Get
        Return _Grips
      End Get
    End Property

    ''' <summary>
    ''' Moves the shared corner point in place and then rebuilds the box and grips from it, so every
    ''' derived point shifts by the same vector.
    ''' </summary>
    Public Overrides Sub Displace(DisplacementVector As Geometry.Line)
      BottomLeft.Displace(DisplacementVector)
      UpdateGeometry()
    End Sub

    ''' <summary>
    ''' The hit test uses only the cached box.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Geometry.Point, Optional Threshold As Double = 0.05) As Boolean
      Return BoundingBox.IsPointInside(p)
    End Function

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
      Return Nothing
    End Function

    ''' <summary>
    ''' Rebuilds the cached box and then the nine grips in a fixed order: bottom-left, center,
    ''' bottom-middle, bottom-right, right-middle, top-right, top-middle, top-left, left-middle. Any
    ''' code that picks grips by position relies on this order.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
      _Grips.Clear()
      _BoundingBox = New Global.VelmeMex.Geometry.Box(_BottomLeft, Width, Height)
      'Grips
      _Grips.Clear()
      _Grips.Add(New aPoint(BottomLeft, Me, aPoint.PointType.RectangleBottomLeft))
      ' Each grip is reached from the one before it by a half-side step: Width/2 along angle 0 or
      ' π, or Height/2 along π/2 or 3π/2. With Width 1 and Height 0.5 the steps are 0.5 across and
      ' 0.25 up or down.
      Dim pBottomMiddle As VelmeMex.Geometry.Point = BottomLeft.Polar(0, Width / 2)
      ' The center is the bottom-middle point moved up by half the height. It is added before
      ' bottom-middle even though it is derived from it.
      Dim pCenter As VelmeMex.Geometry.Point = pBottomMiddle.Polar(Math.PI / 2, Height / 2)
      _Grips.Add(New aPoint(pCenter, Me, aPoint.PointType.RectangleCenter))
      _Grips.Add(New aPoint(pBottomMiddle, Me, aPoint.PointType.RectangleBottomMiddle))
      Dim pBottomRight As VelmeMex.Geometry.Point = pBottomMiddle.Polar(0, Width / 2)
      _Grips.Add(New aPoint(pBottomRight, Me, aPoint.PointType.RectangleBottomRight))
      Dim pRightMiddle As VelmeMex.Geometry.Point = pBottomRight.Polar(Math.PI / 2, Height / 2)
      _Grips.Add(New aPoint(pRightMiddle, Me, aPoint.PointType.RectangleRightMiddle))
      Dim pTopRight As VelmeMex.Geometry.Point = pRightMiddle.Polar(Math.PI / 2, Height / 2)
      _Grips.Add(New aPoint(pTopRight, Me, aPoint.PointType.RectangleTopRight))
      Dim pTopMiddle As VelmeMex.Geometry.Point = pTopRight.Polar(Math.PI, Width / 2)
      _Grips.Add(New aPoint(pTopMiddle, Me, aPoint.PointType.RectangleTopMiddle))
      Dim pTopLeft As VelmeMex.Geometry.Point = pTopMiddle.Polar(Math.PI, Width / 2)
      _Grips.Add(New aPoint(pTopLeft, Me, aPoint.PointType.RectangleTopLeft))
      Dim pLeftMiddle As VelmeMex.Geometry.Point = pTopLeft.Polar(3 * Math.PI / 2, Height / 2)
      _Grips.Add(New aPoint(pLeftMiddle, Me, aPoint.PointType.RectangleLeftMiddle))
    End Sub

    ''' <summary>
    ''' The outline is just the box polyline in the given color and ignores the mouse-down point.
    ''' </summary>
    Public Overrides Function GetOutline(Document As vdDocument, color As Color, mouseDownPoint As aPoint) As List(Of vdFigure)
      Dim e As New List(Of vdFigure)
      e.Add(Me.Polyline.ToVdPolyline(Document, color))
      Return e
    End Function

    Public Overrides Function GetSketch(Document As vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType,
                  Optional forFloor As Floor = Nothing) As Sketch
      Dim s As New Sketch(Me)

#Region "vdPolyline"
      ' Builds a single figure. Pale sketches use light gray instead of the line color, and the
      ' selection green overrides both.
      Dim p As vdPolyline = Me.Polyline.ToVdPolyline(Document, LineColor)
      With p
        .PenColor.SystemColor = IIf(sketchType = Sketcher2D.SketchType.Pale, Color.LightGray, LineColor)
        If selected Then .PenColor.SystemColor = Color.FromArgb(0, 255, 0)
        ' A black or empty pen is flagged as foreground in VectorDraw, so the line stays visible
        ' on both light and dark backgrounds.
        If .PenColor.SystemColor = Nothing Or .PenColor.SystemColor = Color.Black Or .PenColor.SystemColor.Name = "ff000000" Then .PenColor.IsForGround = True
        .PenWidth = LineWidth
        ' The line type and hatch pattern are applied only when the document has a definition with
        ' that name. An unknown or empty name leaves the polyline's defaults in place.
        Dim lt As vdLineType = Document.LineTypes.FindName(LineType)
        If Not lt Is Nothing Then .LineType = lt
        .LineTypeScale = LineTypeScale
        Dim hp As vdHatchPattern = Document.HatchPatterns.FindName(HatchPattern)
        ' A fully transparent rectangle gets no hatch at all. Otherwise both hatch colors share
        ' the same alpha from AlphaBlending.
        If Not hp Is Nothing AndAlso Transparency < 100 Then
          p.HatchProperties = New vdHatchProperties
          p.HatchProperties.HatchPattern = hp
          p.HatchProperties.HatchScale = HatchScale
          p.HatchProperties.FillBkColor.SystemColor = HatchBackColor
          p.HatchProperties.FillBkColor.AlphaBlending = AlphaBlending
          p.HatchProperties.FillColor.SystemColor = HatchFillColor
          p.HatchProperties.FillColor.AlphaBlending = AlphaBlending
        End If
        .Label = "019"
      End With
      s.Figures.Add(p)
#End Region

      Return s
    End Function

    Public Overrides Function GetSketch3D(Document As vdDocument, selected As Boolean) As Sketch
      Return Nothing
    End Function

  End Class
End Namespace
