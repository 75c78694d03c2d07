' Base for anything drawn in a chart, including Axes. Each instance owns a FiguresGroup that its
' Draw override fills, and carries pen, line type and fill settings that subclasses read.
' BoundingBox is recomputed from that group on each call, so it reflects the last Draw.
Imports VelmeMex.Geometry

Namespace Drawings.Charts

   Public MustInherit Class Element

      Protected _fGroup As FiguresGroup = New FiguresGroup(Me)
      Protected _PenWidth As Double
      ''' <summary>
      ''' Nothing here means Color.Empty; BarChart.ColorIsUsed treats an empty pen colour as no
      ''' colour when picking series colours.
      ''' </summary>
      Protected _PenColor As System.Drawing.Color = Nothing
      Protected _LineType As Constants.LineTypes
      Protected _LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight
      Protected _FillColor As System.Drawing.Color
      Protected _FillPattern As FillPatterns = FillPatterns.None
      Protected _AlphaBlending As Byte = 255
      Protected _Label As String = ""
      ''' <summary>
      ''' Public access is read-only, so only subclasses can change these.
      ''' </summary>
      Protected _ShowInLegend As Boolean = True

      ''' <summary>
      ''' None is 0, matching the default of _FillPattern.
      ''' </summary>
      Enum FillPatterns
         None = 0
         Solid = 1
         Singlelined = 2
         Crosslined = 3
          ''' <summary>Dotted fill.</summary>
          Dot = 4
      End Enum

      Public ReadOnly Property BoundingBox() As Box
         Get
            Dim bx As VectorDraw.Geometry.Box = _fGroup.GetBoundingBox(True)
            Return New Box(bx)
         End Get
      End Property

      Public ReadOnly Property FiguresGroup() As FiguresGroup
         Get
            Return _fGroup
         End Get
      End Property
      Public Overridable ReadOnly Property PenColor() As System.Drawing.Color
         Get
            Return _PenColor
         End Get
      End Property
      Public Overridable Property FillColor() As System.Drawing.Color
         Get
            Return _FillColor
         End Get
         Set(ByVal value As System.Drawing.Color)
            _FillColor = value
         End Set
      End Property
      Public Overridable ReadOnly Property PenWidth() As Double
         Get
            Return _PenWidth
         End Get
      End Property
      ''' <summary>
      ''' Grows with pen width: width 0 gives scale 1, and 0.8 gives 1.8.
      ''' </summary>
      Public Overridable ReadOnly Property LineTypeScale() As Double
         Get
            Return _PenWidth + 1.0
         End Get
      End Property
      Public Overridable ReadOnly Property LineType() As Constants.LineTypes
         Get
            Return _LineType
         End Get
      End Property

      Public ReadOnly Property Label() As String
         Get
            Return _Label
         End Get
      End Property

      Public ReadOnly Property ShowInLegend() As Boolean
         Get
            Return _ShowInLegend
         End Get
      End Property

      Public MustOverride Sub Draw(Document As Document)

   End Class

End Namespace
