' Maps a data range onto a Width by Height drawing area and draws the frame, tick values, axis
' titles and optional grid lines into the FiguresGroup inherited from Element. The constructor
' fixes both ranges and builds the tick label strings once. Only Ymax can change later, and its
' setter rebuilds the Y labels. Transform converts data coordinates to drawing coordinates with
' (Xmin, Ymin) at (0,0). XValuePoint and YValuePoint place labels and grid lines at evenly spaced
' ticks along the same box.
Imports VelmeMex.Math
Imports VelmeMex.Geometry

Namespace Drawings.Charts

   Public Class Axes
      Inherits Element

      Public limitPolyline As Geometry.Polyline
      ''' <summary>
      ''' Drawing size of the plot box; Transform stretches XRange and YRange onto these.
      ''' </summary>
      Protected _Width As Double
      Protected _Height As Double

      Public XAxisLabel As String
      Public XAxisSymbol As String
      Public XAxisUnit As String
      Protected _XMin As Double
      Protected _XMax As Double

      Public YAxisLabel As String
      Public YAxisSymbol As String
      Public YAxisUnit As String
      Protected _YMin As Double
      Protected _YMax As Double

      ''' <summary>
      ''' Preformatted tick labels, NrOfIndicators + 1 per axis, running from min to max inclusive;
      ''' their count also sets the tick spacing in XValuePoint and YValuePoint.
      ''' </summary>
      Public XAxisValues As List(Of String)
      Public YAxisValues As List(Of String)
      Protected _AxesValuesTextHeight As Double
      Protected _AxesLabelsTextHeight As Double

      Protected _TextPadding As Double


      Protected _XAxisNumbersAngle As XAxisNumbersAngles
      Protected _ShowXAxisLines As Boolean = False
      Protected _ShowYAxisLines As Boolean = False

      ''' <summary>
      ''' Values start at 1, so a field left at 0 matches no Case in DrawNumbers and keeps the
      ''' Left/Top justification with no rotation.
      ''' </summary>
      Enum XAxisNumbersAngles
         Horizontal = 1
         Vertical = 2
         Angle45 = 3
      End Enum

      ''' <summary>
      ''' Kept so the Ymax setter can rebuild YAxisValues; the X count and format are not stored, so
      ''' the X labels stay as the constructor built them.
      ''' </summary>
      Protected nNrOfYAxisIndicators As Int32
      Protected sYAxisValuesNumberFormat As String

      ''' <summary>
      ''' The min and max fields must be assigned before GetXAxisValues and GetYAxisValues run,
      ''' since both read them. cPenColor defaults to Nothing, which for Color is Color.Empty.
      ''' </summary>
      Public Sub New(Optional ByVal Width As Double = 200.0, Optional ByVal Height As Double = 200.0,
                     Optional ByVal sXAxisLabel As String = "X axis", Optional ByVal nXMin As Double = 0.0, Optional ByVal nXMax As Double = 100.0,
                     Optional ByVal nNrOfXAxisIndicators As Int32 = 10, Optional ByVal sXAxisValuesNumberFormat As String = "N0",
                     Optional ByVal lShowXAxisLines As Boolean = False,
                     Optional ByVal sYAxisLabel As String = "Y axis", Optional ByVal nYMin As Double = 0.0, Optional ByVal nYMax As Double = 100.0,
                     Optional ByVal nNrOfYAxisIndicators As Int32 = 10, Optional ByVal sYAxisValuesNumberFormat As String = "N0",
                     Optional ByVal lShowYAxisLines As Boolean = False,
                     Optional ByVal cPenColor As System.Drawing.Color = Nothing, Optional ByVal nPenWidth As Single = 0.0,
                     Optional ByVal nAxesValuesTextHeight As Double = 5.0, Optional ByVal nAxesLabelsTextHeight As Double = 10.0,
                     Optional ByVal nTextPadding As Double = 5.0, Optional ByVal nXAxisNumbersAngle As XAxisNumbersAngles = XAxisNumbersAngles.Horizontal,
                     Optional ByVal limitPolyline As Geometry.Polyline = Nothing)

         _Width = Width
         _Height = Height

         XAxisLabel = sXAxisLabel
         _XMin = nXMin
         _XMax = nXMax
         _ShowXAxisLines = lShowXAxisLines

         YAxisLabel = sYAxisLabel
         _YMin = nYMin
         _YMax = nYMax
         _ShowYAxisLines = lShowYAxisLines

         _PenColor = cPenColor
         _PenWidth = nPenWidth

         _AxesValuesTextHeight = nAxesValuesTextHeight
         _AxesLabelsTextHeight = nAxesLabelsTextHeight
         _TextPadding = nTextPadding

         XAxisValues = GetXAxisValues(nNrOfXAxisIndicators, sXAxisValuesNumberFormat)
         YAxisValues = GetYAxisValues(nNrOfYAxisIndicators, sYAxisValuesNumberFormat)
         Me.nNrOfYAxisIndicators = nNrOfYAxisIndicators
         Me.sYAxisValuesNumberFormat = sYAxisValuesNumberFormat
         _XAxisNumbersAngle = nXAxisNumbersAngle
         Me.limitPolyline = limitPolyline

      End Sub

      Public Property XAxisNumbersAngle() As XAxisNumbersAngles
         Get
            Return _XAxisNumbersAngle
         End Get
         Set(ByVal value As XAxisNumbersAngles)
            _XAxisNumbersAngle = value
         End Set
      End Property

      ''' <summary>
      ''' Linear map: x = (X - Xmin) * Width / XRange, likewise for y, with Z set to 0. Example:
      ''' Width 200 and X from 1980 to 2015 give a ratio of 200/35 ≈ 5.714, so 2000 maps to 20 *
      ''' 5.714 ≈ 114.3. Height 100 and Y from 150 to 300 map 186 to 36 * 100/150 = 24. Points
      ''' outside the range land outside the box; an equal min and max make the Double division give
      ''' infinity or NaN.
      ''' </summary>
      Public Overridable Function Transform(ByVal dataPoint As Point) As Point
         Dim xRatio As Double = Me.Width / Me.XRange
         Dim yRatio As Double = Me.Height / Me.YRange

         Dim xBase As Double = Me.Xmin
         Dim yBase As Double = Me.Ymin

         Dim x As Double = (dataPoint.X - xBase) * xRatio
         Dim y As Double = (dataPoint.Y - yBase) * yRatio
         Return New Point(x, y, 0.0)
      End Function

      ''' <summary>
      ''' Changes the caller's polyline in place. Each vertex is cast to Point, so the vertices must
      ''' be Point instances; only X and Y are replaced.
      ''' </summary>
      Public Overridable Sub Transform(ByVal pl As Geometry.Polyline)
         For Each item As Vertex In pl.Vertexes
            Dim pNew As Point = Me.Transform(CType(item, Point))
            CType(item, Point).X = pNew.X
            CType(item, Point).Y = pNew.Y
         Next
      End Sub

      ''' <summary>
      ''' Replaces both endpoints with new transformed Points, so the line's endpoints end up with Z
      ''' = 0.
      ''' </summary>
      Public Overridable Sub Transform(ByVal l As Geometry.Line)
         l.FromPoint = Me.Transform(l.FromPoint)
         l.ToPoint = Me.Transform(l.ToPoint)
      End Sub

      ''' <summary>
      ''' ClearFigures runs first so repeated calls do not stack copies. DrawAxesLabels measures the
      ''' group's bounding box, so it must follow the box and numbers; grid lines stay inside the
      ''' box and do not affect that measure.
      ''' </summary>
      Public Overrides Sub Draw(Document As Document)
         Me.FiguresGroup.ClearFigures(True)
         DrawAxesBox(Document)
         DrawNumbers(Document)
         DrawAxesLabels(Document)
         DrawAxisLines(Document)
      End Sub

      Protected Overridable Sub DrawAxesBox(Document As Document)
         ' Centring a Width by Height rectangle at (W/2, H/2) puts its corners at (0,0) and (W,H),
         ' the frame Transform maps data into.
         Dim rect As VectorDraw.Professional.vdFigures.vdRect = Document.CreateRectangle(True, "0", Constants.PenColors.ByLayer, _Width, _Height,
                                                               New VectorDraw.Geometry.gPoint(_Width / 2.0, _Height / 2.0),
                                                               0.0, Constants.Hatches.None, 1.0F)
         ' Colour and width are set on the created figure, replacing the ByLayer colour passed to
         ' CreateRectangle.
         CType(rect, VectorDraw.Professional.vdPrimaries.vdFigure).PenColor.SystemColor = Me._PenColor
         CType(rect, VectorDraw.Professional.vdPrimaries.vdFigure).PenWidth = CSng(PenWidth)
         _fGroup.AddFigure(rect)
      End Sub


      Protected Overridable Sub DrawNumbers(Document As Document)
         For iIndex As Int32 = 0 To Me.XAxisValues.Count - 1
            Dim txt As VectorDraw.Professional.vdFigures.vdText
            ' Each X label is anchored _TextPadding below its tick (see XValuePoint); the Select
            ' below decides how the text hangs off that anchor.
            txt = Document.CreateText(True, Me.XAxisValues(iIndex), Me.XValuePoint(iIndex, True).TogPoint(), _AxesValuesTextHeight, CSng(PenWidth), _PenColor,
                                 Constants.HorJustify.Left, Constants.VerJustify.Top, "0", 0.0)
            ' Horizontal centres the text on the tick. Vertical and Angle45 rotate it by 90° or
            ' 45° and right-justify it, so the text ends at the anchor and runs away from the
            ' axis.
            Select Case _XAxisNumbersAngle
               Case XAxisNumbersAngles.Horizontal
                  txt.HorJustify = Constants.HorJustify.Middle
                  txt.VerJustify = Constants.VerJustify.Baseline
               Case XAxisNumbersAngles.Vertical
                  txt.Rotation = System.Math.PI / 2.0
                  txt.HorJustify = Constants.HorJustify.Right
               Case XAxisNumbersAngles.Angle45
                  txt.Rotation = System.Math.PI / 4.0
                  txt.HorJustify = Constants.HorJustify.Right
            End Select
            Me.FiguresGroup.AddFigure(txt)
         Next
         For iIndex As Int32 = 0 To Me.YAxisValues.Count - 1
            ' Right-justified and vertically centred on a point _TextPadding left of each tick, so
            ' each value ends just left of the box.
            Dim txt As VectorDraw.Professional.vdFigures.vdText = Document.CreateText(True, Me.YAxisValues(iIndex), Me.YValuePoint(iIndex, True).TogPoint(), _AxesValuesTextHeight, CSng(PenWidth), _PenColor,
                                 Constants.HorJustify.Right, Constants.VerJustify.Middle, "0", 0.0)
            Me.FiguresGroup.AddFigure(txt)
         Next
      End Sub

      ''' <summary>
      ''' Both titles are placed from the bounding box of what is already in the group, so longer or
      ''' rotated tick labels push them further out. The Y title is rotated 90° and centred half its
      ''' text height further left, so its rotated text clears the tick values by _TextPadding.
      ''' </summary>
      Protected Overridable Sub DrawAxesLabels(Document As Document)

         ' Add X labels.
         Dim pt As New Point(_Width / 2.0, Me.FiguresGroup.GetBoundingBox(True).Bottom - _TextPadding)
         Dim txt As VectorDraw.Professional.vdFigures.vdText = Document.CreateText(True, XAxisLabel, pt.TogPoint(), _AxesLabelsTextHeight, CSng(PenWidth), _PenColor,
                              Constants.HorJustify.Middle, Constants.VerJustify.Top, "0", 0.0)
         Me.FiguresGroup.AddFigure(txt)

         ' Add Y labels.
         Dim pt2 As New Point(Me.FiguresGroup.GetBoundingBox(True).Left - _TextPadding - (_AxesLabelsTextHeight / 2.0), _Height / 2.0)
         txt = Document.CreateText(True, YAxisLabel, pt2.TogPoint(), _AxesLabelsTextHeight, CSng(PenWidth), _PenColor,
                              Constants.HorJustify.Middle, Constants.VerJustify.Middle, "0", 0.0)
         txt.Rotation = System.Math.PI / 2.0
         Me.FiguresGroup.AddFigure(txt)

      End Sub

      ''' <summary>
      ''' Grid lines run from the tick on the axis, without padding, to the opposite side of the
      ''' box. Index 0 is skipped because it lies on the box's left or bottom edge.
      ''' </summary>
      Private Sub DrawAxisLines(Document As Document)
         If _ShowXAxisLines Then
            For iIndex As Int32 = 1 To Me.XAxisValues.Count - 1
               Dim pt1 As VectorDraw.Geometry.gPoint = Me.XValuePoint(iIndex, False).TogPoint
               Dim pt2 As New VectorDraw.Geometry.gPoint(pt1.x, Me.Height)
               Me.FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CSng(PenWidth), "0", pt1, pt2, Constants.LineTypes.SOLID, 0))
            Next
         End If
         If _ShowYAxisLines Then
            For iIndex As Int32 = 1 To Me.YAxisValues.Count - 1
               Dim pt1 As VectorDraw.Geometry.gPoint = Me.YValuePoint(iIndex, False).TogPoint
               Dim pt2 As New VectorDraw.Geometry.gPoint(Me.Width, pt1.y)
               Me.FiguresGroup.AddFigure(Document.CreateLine(True, _PenColor, CSng(PenWidth), "0", pt1, pt2, Constants.LineTypes.SOLID, 0))
            Next
         End If
      End Sub


      ''' <summary>
      ''' Ticks are evenly spaced: with 11 labels and Width 200 the step is 200/10 = 20, so index 3
      ''' sits at x = 60. With padding, Polar moves the point by _TextPadding along angle 3π/2,
      ''' below the axis.
      ''' </summary>
      Private Function XValuePoint(ByVal Index As Int32, Optional lAddTextPadding As Boolean = True) As Point
         Dim step_Renamed As Double = _Width / (Me.XAxisValues.Count - 1)
         Dim pt As Point = New Point(Index * step_Renamed, 0.0)
         If lAddTextPadding Then pt = pt.Polar(3 * System.Math.PI / 2, _TextPadding)
         Return pt
      End Function

      ''' <summary>
      ''' Same spacing for Y using Height; the padding offset goes along angle π, to the left of the
      ''' axis.
      ''' </summary>
      Private Function YValuePoint(ByVal Index As Int32, Optional lAddTextPadding As Boolean = True) As Point
         Dim step_Renamed As Double = _Height / (Me.YAxisValues.Count - 1)
         Dim pt As Point = New Point(0.0, Index * step_Renamed)
         If lAddTextPadding Then pt = pt.Polar(System.Math.PI, _TextPadding)
         Return pt
      End Function

      ''' <summary>
      ''' Builds NrOfXAxisIndicators + 1 labels from XMin to XMax inclusive. Example: 0 to 100 with
      ''' 10 indicators steps by 10 and gives "0", "10" … "100" under "N0". Fractional steps, such
      ''' as 3.5 for 1980 to 2015, are rounded by the format string.
      ''' </summary>
      Private Function GetXAxisValues(ByVal NrOfXAxisIndicators As Int32, ByVal XAxisValuesNumberFormat As String) As List(Of String)
         Dim AxisValues As List(Of String) = New List(Of String)
         Dim rStep As Double = (Me._XMax - Me._XMin) / NrOfXAxisIndicators
         For iIndex As Int32 = 0 To NrOfXAxisIndicators
            Dim Value As Double = Me._XMin + rStep * iIndex
            AxisValues.Add(Value.ToString(XAxisValuesNumberFormat))
         Next
         Return AxisValues
      End Function

      ''' <summary>
      ''' Same as GetXAxisValues for the Y range; also called from the Ymax setter.
      ''' </summary>
      Private Function GetYAxisValues(ByVal NrOfYAxisIndicators As Int32, ByVal YAxisValuesNumberFormat As String) As List(Of String)
         Dim AxisValues As List(Of String) = New List(Of String)
         Dim rStep As Double = (Me._YMax - Me._YMin) / NrOfYAxisIndicators
         For iIndex As Int32 = 0 To NrOfYAxisIndicators
            Dim Value As Double = Me._YMin + rStep * iIndex
            AxisValues.Add(Value.ToString(YAxisValuesNumberFormat))
         Next
         Return AxisValues
      End Function


      ''' <summary>
      ''' Divisor in Transform.
      ''' </summary>
      Public ReadOnly Property XRange() As Double
         Get
            Return _XMax - _XMin
         End Get
      End Property

      Public ReadOnly Property YRange() As Double
         Get
            Return _YMax - _YMin
         End Get
      End Property

      Public ReadOnly Property Width() As Double
         Get
            Return _Width
         End Get
      End Property

      Public ReadOnly Property Height() As Double
         Get
            Return _Height
         End Get
      End Property

      Public ReadOnly Property Xmin() As Double
         Get
            Return _XMin
         End Get
      End Property

      Public ReadOnly Property Xmax() As Double
         Get
            Return _XMax
         End Get
      End Property

      Public ReadOnly Property Ymin() As Double
         Get
            Return _YMin
         End Get
      End Property

      ''' <summary>
      ''' The only axis limit with a setter. Assigning it rebuilds YAxisValues from the stored count
      ''' and format, so the labels match the range Transform will use.
      ''' </summary>
      Public Property Ymax() As Double
         Get
            Return _YMax
         End Get
         Set(ByVal value As Double)
            _YMax = value
            YAxisValues = GetYAxisValues(nNrOfYAxisIndicators, sYAxisValuesNumberFormat)
         End Set
      End Property

      Public ReadOnly Property AxesValuesTextHeight() As Double
         Get
            Return _AxesValuesTextHeight
         End Get
      End Property


   End Class

End Namespace
