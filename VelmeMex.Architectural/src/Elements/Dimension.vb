' Models a linear dimension annotation between two points: a measure line set parallel to the base
' line at a signed offset, extension lines, end ticks or arrows, and a text showing the measured
' length. Style settings sit in wrapper fields tagged with category strings and are exposed
' through plain properties. All drawn geometry, such as the measure line, trimmed segments, ticks,
' arrows and text position, is recomputed from FromPoint, ToPoint and the offset on every read.
' UpdateGeometry is the only step that caches results, the bounding box and the hit-test outline
' from GetArea, so it has to run again after points, offset or text settings change. GetSketch
' passes through GetDimensionFigures, which turns the computed lines into document figures in a
' fixed order.
Imports VelmeMex
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.vdUtil

Namespace Elements
''' <summary>
''' Initialize does nothing, so a loaded dimension needs no setup beyond its field initializers;
''' ResourceFile supplies the resource key for this type.
''' </summary>
Public Class Dimension
    Inherits Element
    Implements IHasResources
    Implements INeedsInitialization

    ''' <summary>
    ''' The measured end points. The property setters replace these with new Point instances instead
    ''' of keeping the caller's objects.
    ''' </summary>
    Private _FromPoint As New Point
    Private _ToPoint As New Point
    ''' <summary>
    ''' Signed distance from the base line to the measure line. The sign picks the side through
    ''' MeasureLineOffsetAngle, and the magnitude is the displacement used by MeasureLine.
    ''' </summary>
    Private _MeasureLineOffset As New TDoubleU(0.2, 801, "", "N3", 0, Decimal.MaxValue, 0.5D, "", "", True, "Cat_MeasureLine", SchemaInfo.PropType.Number, False, "")
    Private _MeasureLineColor As New TColor(System.Drawing.Color.Gray, True, "", "", "Cat_MeasureLine", SchemaInfo.PropType.Color, "")
    Private _MeasureLineLineType As New TString("SOLID", True, "", "", "Cat_MeasureLine", SchemaInfo.PropType.List, "")
    Private _MeasureLineLineTypeScale As New TDouble(0.1, "", "N3", 0, 30, 0.5, "", "", True, "Cat_MeasureLine", SchemaInfo.PropType.Number, False, "")
    Private _MeasureLineLineWeight As New TDouble(0, "", "N2", Decimal.MinValue, 100, 1, "", "", True, "Cat_MeasureLine", SchemaInfo.PropType.List, False, "")
    Private _ExtensionLinesVisible As New TBoolean(True, True, "", "", "Cat_ExtensionLines", SchemaInfo.PropType.[Boolean], "YesNo", "")
    Private _ExtensionLinesColor As New TColor(System.Drawing.Color.LightGray, True, "", "", "Cat_ExtensionLines", SchemaInfo.PropType.Color, "")
    Private _ExtensionLinesLineType As New TString("SOLID", True, "", "", "Cat_ExtensionLines", SchemaInfo.PropType.List, "")
    Private _ExtensionLinesLineTypeScale As New TDouble(0.1, "", "N3", 0, 30, 0.5, "", "", True, "Cat_ExtensionLines", SchemaInfo.PropType.Number, False, "")
    Private _ExtensionLinesLineWeight As New TDouble(0, "", "N2", Decimal.MinValue, 100, 1, "", "", True, "Cat_ExtensionLines", SchemaInfo.PropType.List, False, "")
    Private _ExtensionLinesTopDistance As New TDoubleU(0.05, 801, "", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_ExtensionLines", SchemaInfo.PropType.Number, False, "")
    Private _ExtensionLinesBottomDistance As New TDoubleU(0, 801, "", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_ExtensionLines", SchemaInfo.PropType.Number, False, "")
    Private _EdgeLinesVisible As New TBoolean(True, True, "", "", "Cat_EdgeLines", SchemaInfo.PropType.[Boolean], "YesNo", "")
    ''' <summary>
    ''' Holds an EdgeLineTypes value as an integer. The default of 1 is Vertical.
    ''' </summary>
    Private _EdgeLinesType As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.[Integer], "")
    Private _EdgeLinesColor As New TColor(System.Drawing.Color.Gray, True, "", "", "Cat_EdgeLines", SchemaInfo.PropType.Color, "")
    Private _EdgeLinesLineType As New TString("SOLID", True, "", "", "Cat_EdgeLines", SchemaInfo.PropType.List, "")
    Private _EdgeLinesLineTypeScale As New TDouble(0.1, "", "N3", 0, 30, 0.5, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.Number, False, "")
    Private _EdgeLinesLineWeight As New TDouble(0, "", "N2", Decimal.MinValue, 100, 1, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.List, False, "")
    Private _EdgeLinesHeight As New TDoubleU(0.1, 801, "", "N3", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.Number, False, "")
    Private _ArrowsVisible As New TBoolean(False, True, "", "", "Cat_EdgeLines", SchemaInfo.PropType.[Boolean], "YesNo", "")
    ''' <summary>
    ''' ArrowsLength sets the depth of each arrow triangle and how far the measure line is trimmed
    ''' back from each end when arrows are shown.
    ''' </summary>
    Private _ArrowsLength As New TDoubleU(0.26, 801, "", "N3", 0, 10, 0.02, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.Number, False, "")
    Private _ArrowsHeight As New TDoubleU(0.08, 801, "", "N3", 0, 10, 0.02, "", "", True, "Cat_EdgeLines", SchemaInfo.PropType.Number, False, "")
    Private _TextColor As New TColor(System.Drawing.Color.Gray, True, "", "", "Cat_Text", SchemaInfo.PropType.Color, "")
    ''' <summary>
    ''' TextHeight sets the drawn text size and also drives the estimated text width, the text box
    ''' used by GetArea and the bounding box.
    ''' </summary>
    Private _TextHeight As New TDoubleU(0.1, 801, "", "N3", 0.01, Decimal.MaxValue, 0.1, "", "", True, "Cat_Text", SchemaInfo.PropType.Number, False, "")
    ''' <summary>
    ''' The gap kept between the text and the measure line on each side when the line is split
    ''' around the text.
    ''' </summary>
    Private _TextClearance As New TDoubleU(0.1, 801, "", "N3", -1, 10, 0.1, "", "", True, "Cat_Text", SchemaInfo.PropType.Number, False, "")
    Private _Decimals As New TInteger(3, "", "N0", 0, 10, 1, "", "", True, "Cat_Text", SchemaInfo.PropType.[Integer], "")
    Private _ShowUnit As New TBoolean(True, True, "", "", "Cat_Text", SchemaInfo.PropType.[Boolean], "YesNo", "")
    ''' <summary>
    ''' When not empty, this text is put in front of the measured number in MeasurementText.
    ''' </summary>
    Private _Label As New TString("", True, "", "", "Cat_Text", SchemaInfo.PropType.[String], "")
    ''' <summary>
    ''' Cached hit-test outline. Only UpdateGeometry assigns it, so it is Nothing until that runs.
    ''' </summary>
    Private _Area As Object

    ''' <summary>
    ''' Leaves every field at its initializer. Nothing is cached until UpdateGeometry is called.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(Name As String, floor As Floor, pFrom As Point, pTo As Point, nOffset As Double, cColor As System.Drawing.Color?, sLabel As String, nDecimals As Integer, nTextHeight As Double, Optional lUpdateGeometry As Boolean = True)
        _Name.Value = Name
        Me.FromPoint = pFrom
        Me.ToPoint = pTo
        Me.MeasureLineOffset = nOffset
        ' A null color keeps the default gray of the measure line.
        If cColor.HasValue Then Me.MeasureLineColor = cColor.Value
        Me.Label = sLabel
        Me.Decimals = nDecimals
        Me.TextHeight = nTextHeight
        ' Floor is assigned before UpdateGeometry because MeasurementText reads the unit through
        ' Building. That text sets the text width that shapes the area outline.
        Me.Floor = floor
        If lUpdateGeometry Then Me.UpdateGeometry()
    End Sub

    Public Sub Initialize() Implements INeedsInitialization.Initialize

    End Sub

    Public Overrides ReadOnly Property Domain As Domains
        Get
            Return Domains.Annotation
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no floor is set. In that case the unit suffix is dropped and the debug outlines
    ''' in GetSketch are skipped.
    ''' </summary>
    Public ReadOnly Property Building As Building
        Get
            Return Floor?.Building
        End Get
    End Property

    Public Property TextColor As System.Drawing.Color
        Get
            Return _TextColor.SystemColor
        End Get
        Set
            _TextColor.SystemColor = Value
        End Set
    End Property

    Public Property MeasureLineOffset As Double
        Get
            Return _MeasureLineOffset.Value
        End Get
        Set
            _MeasureLineOffset.Value = Value
        End Set
    End Property
    Public Property MeasureLineColor As System.Drawing.Color
        Get
            Return _MeasureLineColor.SystemColor
        End Get
        Set
            _MeasureLineColor.SystemColor = Value
        End Set
    End Property
    Public Property MeasureLineLineType As String
        Get
            Return _MeasureLineLineType.Value
        End Get
        Set
            _MeasureLineLineType.Value = Value
        End Set
    End Property

    Public Property MeasureLineLineTypeScale As Double
        Get
            Return _MeasureLineLineTypeScale.Value
        End Get
        Set
            _MeasureLineLineTypeScale.Value = Value
        End Set
    End Property

    Public Property MeasureLineLineWeight As Double
        Get
            Return _MeasureLineLineWeight.Value
        End Get
        Set
            _MeasureLineLineWeight.Value = Value
        End Set
    End Property

    Public Property ExtensionLinesVisible As Boolean
        Get
            Return _ExtensionLinesVisible.Value
        End Get
        Set
            _ExtensionLinesVisible.Value = Value
        End Set
    End Property
    Public Property ExtensionLinesColor As System.Drawing.Color
        Get
            Return _ExtensionLinesColor.SystemColor
        End Get
        Set
            _ExtensionLinesColor.SystemColor = Value
        End Set
    End Property
    Public Property ExtensionLinesLineType As String
        Get
            Return _ExtensionLinesLineType.Value
        End Get
        Set
            _ExtensionLinesLineType.Value = Value
        End Set
    End Property

    Public Property ExtensionLinesLineTypeScale As Double
        Get
            Return _ExtensionLinesLineTypeScale.Value
        End Get
        Set
            _ExtensionLinesLineTypeScale.Value = Value
        End Set
    End Property

    Public Property ExtensionLinesLineWeight As Double
        Get
            Return _ExtensionLinesLineWeight.Value
        End Get
        Set
            _ExtensionLinesLineWeight.Value = Value
        End Set
    End Property


    Public Property ExtensionLinesTopDistance As Double
        Get
            Return _ExtensionLinesTopDistance.Value
        End Get
        Set
            _ExtensionLinesTopDistance.Value = Value
        End Set
    End Property
    Public Property ExtensionLinesBottomDistance As Double
        Get
            Return _ExtensionLinesBottomDistance.Value
        End Get
        Set
            _ExtensionLinesBottomDistance.Value = Value
        End Set
    End Property
    Public Property EdgeLinesVisible As Boolean
        Get
            Return _EdgeLinesVisible.Value
        End Get
        Set
            _EdgeLinesVisible.Value = Value
        End Set
    End Property
    Public Property ArrowsVisible As Boolean
        Get
            Return _ArrowsVisible.Value
        End Get
        Set
            _ArrowsVisible.Value = Value
        End Set
    End Property

    ''' <summary>
    ''' The integer stored in the wrapper converts to and from the enum. Values outside 1 to 3 fall
    ''' through to the Vertical tilt in EdgeLines.
    ''' </summary>
    Public Property EdgeLinesType As EdgeLineTypes
        Get
            Return _EdgeLinesType.Value
        End Get
        Set
            _EdgeLinesType.Value = Value
        End Set
    End Property
    Public Property EdgeLinesColor As System.Drawing.Color
        Get
            Return _EdgeLinesColor.SystemColor
        End Get
        Set
            _EdgeLinesColor.SystemColor = Value
        End Set
    End Property
    Public Property EdgeLinesLineType As String
        Get
            Return _EdgeLinesLineType.Value
        End Get
        Set
            _EdgeLinesLineType.Value = Value
        End Set
    End Property
    Public Property EdgeLinesLineTypeScale As Double
        Get
            Return _EdgeLinesLineTypeScale.Value
        End Get
        Set
            _EdgeLinesLineTypeScale.Value = Value
        End Set
    End Property

    Public Property EdgeLinesLineWeight As Double
        Get
            Return _EdgeLinesLineWeight.Value
        End Get
        Set
            _EdgeLinesLineWeight.Value = Value
        End Set
    End Property
    Public Property EdgeLinesHeight As Double
        Get
            Return _EdgeLinesHeight.Value
        End Get
        Set
            _EdgeLinesHeight.Value = Value
        End Set
    End Property

    Public Property ArrowsHeight As Double
        Get
            Return _ArrowsHeight.Value
        End Get
        Set
            _ArrowsHeight.Value = Value
        End Set
    End Property
    Public Property ArrowsLength As Double
        Get
            Return _ArrowsLength.Value
        End Get
        Set
            _ArrowsLength.Value = Value
        End Set
    End Property
    Public Property TextClearance As Double
        Get
            Return _TextClearance.Value
        End Get
        Set
            _TextClearance.Value = Value
        End Set
    End Property

    Public Property TextHeight As Double
        Get
            Return _TextHeight.Value
        End Get
        Set
            _TextHeight.Value = Value
        End Set
    End Property
    Public Property Label As String
        Get
            Return _Label.Value
        End Get
        Set
            _Label.Value = Value
        End Set
    End Property

    Public Property Decimals As Integer
        Get
            Return _Decimals.Value
        End Get
        Set
            _Decimals.Value = Value
        End Set
    End Property


    ''' <summary>
    ''' The getter returns the stored instance itself. Changing it in place moves the dimension
    ''' without refreshing the cached bounding box or Area.
    ''' </summary>
    Public Property FromPoint As Point
        Get
            Return _FromPoint
        End Get
        Set
            _FromPoint = New Point(Value)
        End Set
    End Property

    Public Property ToPoint As Point
        Get
            Return _ToPoint
        End Get
        Set
            _ToPoint = New Point(Value)
        End Set
    End Property

    ''' <summary>
    ''' Built anew on every read from the current end points. Its angle is the reference direction
    ''' for all derived geometry.
    ''' </summary>
    Public ReadOnly Property BaseLine As Line
        Get
            Return New Line(FromPoint, ToPoint)
        End Get
    End Property
    Public Overrides Function ToString() As String
        Return _Name.Value
    End Function
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Architectural.Elements.Dimension"
        End Get
    End Property


    ''' <summary>
    ''' Chooses the tilt of the end ticks: perpendicular, or turned by ±π/6 in EdgeLines.
    ''' </summary>
    Public Enum EdgeLineTypes
        [Vertical] = 1
        Slashed = 2
        BackSlashed = 3
    End Enum

    Public Property ShowUnit As Boolean
        Get
            Return _ShowUnit.Value
        End Get
        Set(value As Boolean)
            _ShowUnit.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the visible parts of the measure line. It is split into two pieces around the text
    ''' when the text fits, otherwise it is one piece, and each outer end is pulled back by
    ''' ArrowsLength when arrows are drawn.
    ''' </summary>
    Public ReadOnly Property MeasurementTrimmedLines As List(Of Line)
        Get
            Dim nAngle As Double = FromPoint.GetAngle(ToPoint)

            ' The text fits when its estimated width plus the clearance on both sides is shorter
            ' than the measure line. For a 4 m line with text "4.000" at height 0.1, width 0.4
            ' plus 0.2 gives 0.6, which is less than 4, so the line splits.
            If MeasurementTextWidth + TextClearance * 2 < MeasureLine.Length Then
                Dim pFrom1 As Point = MeasureLine.FromPoint
                If ArrowsVisible Then
                    ' Starts the segment at the base of the arrow triangle so the line does not
                    ' run through the filled arrow.
                    pFrom1 = pFrom1.Polar(BaseLine.Angle, ArrowsLength)
                End If
                ' Ends the first piece half the text width plus the clearance before the midpoint.
                ' With the numbers above, that is 0.3 short of the midpoint at 2, so it stops at
                ' 1.7, and the second piece starts at 2.3.
                Dim pTo1 As Point = MeasureLine.MidPoint.Polar(MeasureLine.Angle - Math.PI, MeasurementTextWidth / 2 + TextClearance)
                Dim line1 = New Line(pFrom1, pTo1)
                Dim pFrom2 As Point = MeasureLine.MidPoint.Polar(MeasureLine.Angle, MeasurementTextWidth / 2 + TextClearance)
                Dim pTo2 As Point = MeasureLine.ToPoint
                If ArrowsVisible Then
                    pTo2 = pTo2.Polar(BaseLine.Angle - Math.PI, ArrowsLength)
                End If
                Dim line2 = New Line(pFrom2, pTo2)
                Return New List(Of Line) From {line1, line2}
            Else
                ' Without arrows, the whole measure line is drawn under the text, which
                ' MeasureTextPoint then moves off the line.
                If Not ArrowsVisible Then Return New List(Of Line) From {MeasureLine}
                Dim lnTrimmed = New Line(MeasureLine.FromPoint.Polar(BaseLine.Angle, ArrowsLength), MeasureLine.ToPoint.Polar(BaseLine.Angle - Math.PI, ArrowsLength))
                Return New List(Of Line) From {lnTrimmed}
            End If
        End Get
    End Property
    ''' <summary>
    ''' The text sits centered on the measure line when it fits, using the same test as
    ''' MeasurementTrimmedLines. Otherwise it is moved to the +π/2 side.
    ''' </summary>
    Public ReadOnly Property MeasureTextPoint As Point
        Get
            If MeasurementTextWidth + TextClearance * 2 < MeasureLine.Length Then
                Return MeasureLine.MidPoint
            End If
            ' Moves the text 1.1 text heights off the line. With a height of 0.1 that is 0.11,
            ' clear of the line itself.
            Return MeasureLine.MidPoint.Polar(MeasureLine.Angle + Math.PI / 2, TextHeight * 1.1)
        End Get
    End Property
    ''' <summary>
    ''' Keeps the text readable by turning angles in the upper-left range by π. For example, 3π/4
    ''' becomes 7π/4 and 5π/4 becomes π/4, while angles above 3π/2 are kept.
    ''' </summary>
    Public ReadOnly Property TextRotation As Double
        Get
            Dim nAng = BaseLine.Angle
            If nAng > 3 * Math.PI / 2 Then
            ElseIf nAng > Math.PI Then
                nAng = nAng - Math.PI
            ElseIf nAng > Math.PI / 2 Then
                nAng = nAng + Math.PI
            End If
            Return nAng
        End Get
    End Property
    Public ReadOnly Property RightExtensionLine As Line
        Get
            ' The foot is moved ExtensionLinesBottomDistance from the measured point toward the
            ' measure line, and the top stops ExtensionLinesTopDistance short of the measure line.
            ' With an offset of 0.2 and the defaults of 0 and 0.05, the line runs from the point
            ' to 0.15 from the base line.
            Dim pFrom = BaseLine.ToPoint.Polar(BaseLine.Angle + MeasureLineOffsetAngle, _ExtensionLinesBottomDistance.Value)
            Dim pTo = MeasureLine.ToPoint.Polar(MeasureLine.Angle + MeasureLineOffsetAngle - Math.PI, _ExtensionLinesTopDistance.Value)
            Return New Line(pFrom, pTo)
        End Get
    End Property
    ''' <summary>
    ''' Mirrors RightExtensionLine at the start point, with the same bottom and top distances.
    ''' </summary>
    Public ReadOnly Property LeftExtensionLine As Line
        Get
            Dim pFrom = BaseLine.FromPoint.Polar(BaseLine.Angle + MeasureLineOffsetAngle, _ExtensionLinesBottomDistance.Value)
            Dim pTo = MeasureLine.FromPoint.Polar(MeasureLine.Angle + MeasureLineOffsetAngle - Math.PI, _ExtensionLinesTopDistance.Value)
            Return New Line(pFrom, pTo)
        End Get
    End Property
    ''' <summary>
    ''' An empty list when hidden, so GetDimensionFigures simply draws nothing for this group.
    ''' </summary>
    Public ReadOnly Property ExtensionLines As List(Of Line)
        Get
            If Not ExtensionLinesVisible Then Return New List(Of Line)
            Return New List(Of Line) From {LeftExtensionLine, RightExtensionLine}
        End Get
    End Property

    ''' <summary>
    ''' Builds one tick centered on each end of the measure line, with a total length of
    ''' EdgeLinesHeight. The default of 0.1 reaches 0.05 to each side.
    ''' </summary>
    Public ReadOnly Property EdgeLines As List(Of Line)
        Get
            If Not EdgeLinesVisible Then Return New List(Of Line)
            Dim lstLines = New List(Of Line)
            Dim nDir As Double = 0
            ' BackSlashed turns the tick by +π/6 (30°) and Slashed by −π/6. Vertical and unknown
            ' values keep it perpendicular to the base line.
            Select Case EdgeLinesType
                Case EdgeLineTypes.BackSlashed
                    nDir = Math.PI / 6
                Case EdgeLineTypes.Slashed
                    nDir = -Math.PI / 6
                Case EdgeLineTypes.Vertical
            End Select
            Dim nAng = BaseLine.Angle
            ' The two ends lie at base angle + π/2 + tilt and base angle + 3π/2 + tilt, so both
            ' halves stay on one straight line through the end point.
            lstLines.Add(New Line(MeasureLine.FromPoint.Polar(nAng + Math.PI / 2 + nDir, _EdgeLinesHeight.Value / 2), MeasureLine.FromPoint.Polar(nAng + Math.PI * 3 / 2 + nDir, _EdgeLinesHeight.Value / 2)))
            lstLines.Add(New Line(MeasureLine.ToPoint.Polar(nAng + Math.PI / 2 + nDir, _EdgeLinesHeight.Value / 2), MeasureLine.ToPoint.Polar(nAng + Math.PI * 3 / 2 + nDir, _EdgeLinesHeight.Value / 2)))
            Return lstLines
        End Get
    End Property


    ''' <summary>
    ''' Builds one closed triangle per end, with its tip at the measure line end, its base
    ''' ArrowsLength inward and ArrowsHeight wide. With the defaults, each arrow is 0.26 deep and
    ''' 0.08 wide.
    ''' </summary>
    Public ReadOnly Property Arrows As List(Of Geometry.Polyline)
        Get
            Dim lstArrows As New List(Of Geometry.Polyline)
            If Not ArrowsVisible Then Return lstArrows

            Dim nAng = BaseLine.Angle

            Dim Vertex0 = New Vertex(MeasureLine.FromPoint)
            ' Vertex1 is only the center of the triangle base and is not itself a corner of the
            ' polyline.
            Dim Vertex1 = New Vertex(Vertex0.Polar(nAng, ArrowsLength))
            Dim Vertex2 = New Vertex(Vertex1.Polar(nAng + Math.PI / 2, ArrowsHeight / 2))
            Dim Vertex3 = New Vertex(Vertex1.Polar(nAng - Math.PI / 2, ArrowsHeight / 2))
            Dim advtx As New Geometry.Polyline({Vertex0, Vertex2, Vertex3}) With {.IsClosed = True}
            lstArrows.Add(advtx)

            ' The second arrow points the other way, so its base is found by moving opposite to
            ' the base angle.
            Vertex0 = New Vertex(MeasureLine.ToPoint)
            Vertex1 = New Vertex(Vertex0.Polar(nAng - Math.PI, ArrowsLength))
            Vertex2 = New Vertex(Vertex1.Polar(nAng + Math.PI / 2, ArrowsHeight / 2))
            Vertex3 = New Vertex(Vertex1.Polar(nAng - Math.PI / 2, ArrowsHeight / 2))
            advtx = New Geometry.Polyline({Vertex0, Vertex2, Vertex3}) With {
                .IsClosed = True
            }
            lstArrows.Add(advtx)

            Return lstArrows
        End Get
    End Property
    ''' <summary>
    ''' An estimate, not a measured text extent: characters × height × 0.8. For "4.000" at height
    ''' 0.1 this gives 5 × 0.1 × 0.8 = 0.4.
    ''' </summary>
    Public ReadOnly Property MeasurementTextWidth As Double
        Get
            Return MeasurementText.Length * TextHeight * 0.8
        End Get
    End Property

    Public Property OverrideMeasurementText As String
    ''' <summary>
    ''' Builds the displayed text: a non-blank override wins outright; otherwise the 2D length is
    ''' formatted with Decimals places, followed by the unit if enabled, with Label in front.
    ''' </summary>
    Public ReadOnly Property MeasurementText As String
        Get
            If Not String.IsNullOrWhiteSpace(OverrideMeasurementText) Then Return OverrideMeasurementText
            Dim measure = FromPoint.Distance2D(ToPoint)
            ' The "N" format uses the current culture's group and decimal separators. For example,
            ' 1234.5 with Decimals = 2 gives "1,234.50" under an English culture.
            Dim s = measure.ToString($"N{Decimals}")

            ' With no Building, appending Nothing adds nothing, so the text stays a bare number.
            If _ShowUnit.Value Then s &= Building?.LengthUnitDescription

            If _Label.Value <> "" Then
                s = _Label.Value & s
            End If
            Return s
        End Get
    End Property
    ''' <summary>
    ''' The same 2D distance that MeasurementText formats. Any Z difference between the points is
    ''' not counted.
    ''' </summary>
    Public ReadOnly Property Length As Double
        Get
            Return FromPoint.Distance2D(ToPoint)
        End Get
    End Property

    ''' <summary>
    ''' TextLineOut, TextLineIn, TextLeftLine and TextRightLine form a box around the text area at
    ''' the measure line midpoint, padded by 0.05. GetArea intersects them to cut a notch around the
    ''' text.
    ''' </summary>
    Private ReadOnly Property TextLineOut As Line
        Get
            Dim nClear As Double = 0.05

            Dim pMeasureLine = MeasureLine.MidPoint.Polar(BaseLine.Angle + Math.PI / 2, TextHeight / 2 + nClear)
            Dim pFrom = pMeasureLine.Polar(BaseLine.Angle - Math.PI, MeasurementTextWidth / 2 + nClear)
            Dim pTo = pMeasureLine.Polar(BaseLine.Angle, MeasurementTextWidth / 2 + nClear)

            Return New Line(pFrom, pTo)
        End Get
    End Property

    Private ReadOnly Property TextLineIn As Line
        Get
            Dim nClear As Double = 0.05

            Dim pMeasureLine = MeasureLine.MidPoint.Polar(BaseLine.Angle - Math.PI / 2, TextHeight / 2 + nClear)
            Dim pFrom = pMeasureLine.Polar(BaseLine.Angle - Math.PI, MeasurementTextWidth / 2 + nClear)
            Dim pTo = pMeasureLine.Polar(BaseLine.Angle, MeasurementTextWidth / 2 + nClear)

            Return New Line(pFrom, pTo)
        End Get
    End Property

    Private ReadOnly Property TextLeftLine As Line
        Get
            Dim nClear As Double = 0.05
            Dim pMeasureLine = MeasureLine.MidPoint.Polar(BaseLine.Angle - Math.PI, MeasurementTextWidth / 2 + nClear)
            Dim pFrom = pMeasureLine.Polar(BaseLine.Angle + Math.PI / 2, TextHeight / 2 + nClear)
            Dim pTo = pMeasureLine.Polar(BaseLine.Angle - Math.PI / 2, TextHeight / 2 + nClear)

            Return New Line(pFrom, pTo)
        End Get
    End Property

    Private ReadOnly Property TextRightLine As Line
        Get
            Dim nClear As Double = 0.05
            Dim pMeasureLine = MeasureLine.MidPoint.Polar(BaseLine.Angle, MeasurementTextWidth / 2 + nClear)
            Dim pFrom = pMeasureLine.Polar(BaseLine.Angle + Math.PI / 2, TextHeight / 2 + nClear)
            Dim pTo = pMeasureLine.Polar(BaseLine.Angle - Math.PI / 2, TextHeight / 2 + nClear)

            Return New Line(pFrom, pTo)
        End Get
    End Property

    ''' <summary>
    ''' A copy of the base line moved sideways by the absolute offset toward the side chosen by the
    ''' offset sign. For a base line from (0,0) to (4,0) and an offset of 0.2, it runs at y = 0.2,
    ''' and with −0.2 it runs at y = −0.2.
    ''' </summary>
    Public ReadOnly Property MeasureLine As Line
        Get
            Return BaseLine.GetDisplaced(BaseLine.Angle + MeasureLineOffsetAngle, Math.Abs(_MeasureLineOffset.Value))
        End Get
    End Property

    Public ReadOnly Property MeasureLineOffsetAngle As Double
        Get
            ' A zero offset counts as positive and gives a zero displacement, so the measure line
            ' then lies on the base line.
            If _MeasureLineOffset.Value < 0 Then Return -Math.PI / 2
            Return Math.PI / 2
        End Get
    End Property

    ''' <summary>
    ''' Nothing until UpdateGeometry has run.
    ''' </summary>
    Public ReadOnly Property Area As Geometry.Polyline
        Get
            Return _Area
        End Get
    End Property

    Public Overrides Sub Displace(DisplacementVector As Line)

    End Sub

    ''' <summary>
    ''' Depends on Area, so UpdateGeometry must have run before hit testing.
    ''' </summary>
    Public Overrides Function IsPointInside(p As Point, Optional Threshold As Double = 0.05) As Boolean
        Return Area.Includes(p)
    End Function

    ''' <summary>
    ''' Four grips: the two measured points and the two measure line ends. The point types tell the
    ''' editor which end is being dragged.
    ''' </summary>
    Public Overrides ReadOnly Property Grips As List(Of aPoint)
        Get
            Dim lstGrips = New List(Of aPoint)
            lstGrips.Add(New aPoint(FromPoint, Me, aPoint.PointType.DimensionFromPoint))
            lstGrips.Add(New aPoint(ToPoint, Me, aPoint.PointType.DimensionToPoint))
            lstGrips.Add(New aPoint(MeasureLine.FromPoint, Me, aPoint.PointType.DimensionExtensionFromPoint))
            lstGrips.Add(New aPoint(MeasureLine.ToPoint, Me, aPoint.PointType.DimensionExtensionToPoimt))
            Return lstGrips
        End Get
    End Property

    Public Overrides Function Overlaps(other As Element) As Geometry.Polyline
        Return Nothing
    End Function

    ''' <summary>
    ''' Call after changing points, offset or text settings. The geometry properties recompute on
    ''' read, but BoundingBox and Area stay stale until this runs.
    ''' </summary>
    Public Overrides Sub UpdateGeometry(Optional Args As Object = Nothing)
        ' The box spans the measured points and the measure line ends raised half a text height
        ' toward +π/2, to take in text centered on the line.
        _BoundingBox = New Box({FromPoint, ToPoint,
                               MeasureLine.FromPoint.Polar(MeasureLine.Angle + Math.PI / 2, TextHeight / 2),
                               MeasureLine.ToPoint.Polar(MeasureLine.Angle + Math.PI / 2, TextHeight / 2)})
        _Area = GetArea()
    End Sub

    ''' <summary>
    ''' Traces a closed outline 0.05 outside the extension lines and the measure line, notched
    ''' around the text box, for use by IsPointInside. The number of vertices varies because each
    ''' intersection is added only when the lines actually meet.
    ''' </summary>
    Private Function GetArea() As Geometry.Polyline
        Dim plArea As New Geometry.Polyline
        Dim nClear As Double = 0.05
        Dim nAng = BaseLine.Angle
        Dim nAngle As Double = nAng
        ' When the measure line lies on the −π/2 side, nAngle is turned by π. That swaps which
        ' displaced copies of the extension lines are used as the out and in sides.
        If MeasureLineOffsetAngle < 0 Then
            nAngle += Math.PI
        End If

        ' Starts just outside the start point, on the outer side of the left extension line.
        plArea.Vertexes.Add(New Vertex(FromPoint.Polar(nAngle - Math.PI, nClear)))

        Dim lnOutLeft = LeftExtensionLine.GetDisplaced(nAngle - Math.PI, nClear)
        Dim lnInLeft = LeftExtensionLine.GetDisplaced(nAngle, nClear)
        Dim lnInRight = RightExtensionLine.GetDisplaced(nAngle, nClear)
        Dim lnOutRight = RightExtensionLine.GetDisplaced(nAngle - Math.PI, nClear)

        ' lnOut and lnIn are the measure line moved 0.05 to each side. Together with the text box
        ' lines, they supply the notch corners.
        Dim lnOut = MeasureLine.GetDisplaced(nAng + Math.PI / 2, nClear)
        Dim lnIn = MeasureLine.GetDisplaced(nAng - Math.PI / 2, nClear)

        plArea.Vertexes.Add(New Vertex(MeasureLine.FromPoint.Polar(nAngle - Math.PI, nClear)))

        ' Intersects reports success and writes the point into pInt. The same variable is reused
        ' for every test, and only hits are added.
        Dim pInt As Point = Nothing
        If lnOutLeft.Intersects(lnOut, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If lnOut.Intersects(TextLeftLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If TextLineOut.Intersects(TextLeftLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If TextLineOut.Intersects(TextRightLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If

        If lnOut.Intersects(TextRightLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If lnOutRight.Intersects(lnOut, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If

        ' Crosses to the inner side of the right extension line at its foot before walking back
        ' along the inside.
        plArea.Vertexes.Add(New Vertex(lnOutRight.FromPoint))
        plArea.Vertexes.Add(New Vertex(lnInRight.FromPoint))

        If lnInRight.Intersects(lnIn, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If lnIn.Intersects(TextRightLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If TextRightLine.Intersects(TextLineIn, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If TextLineIn.Intersects(TextLeftLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If lnIn.Intersects(TextLeftLine, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        If lnIn.Intersects(lnInLeft, pInt) Then
            plArea.Vertexes.Add(New Vertex(pInt))
        End If
        ' Closes the ring at the foot of the inner left line. IsClosed joins this vertex back to
        ' the first one.
        plArea.Vertexes.Add(New Vertex(lnInLeft.FromPoint))
        plArea.IsClosed = True
        Return plArea
    End Function

    ''' <summary>
    ''' The outline is the same figure set as a normal unselected sketch.
    ''' </summary>
    Public Overrides Function GetOutline(Document As VectorDraw.Professional.vdObjects.vdDocument, color As System.Drawing.Color, mouseDownPoint As aPoint) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim figures = New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        figures.AddRange(GetSketch(Document, False, Sketcher2D.SketchType.Normal).Figures)
        Return figures
    End Function

    ''' <summary>
    ''' Return the sketch of this dimension.
    ''' </summary>
    ''' <param name="selected">True if selected.</param>
    ''' <param name="Document">The current document.</param>
    ''' <returns>The geometry of the dimension.</returns>
    Public Overrides Function GetSketch(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean, sketchType As Sketcher2D.SketchType, Optional forFloor As Floor = Nothing) As Sketch
        ' Collects this dimension's figures and gives them all the same draw order string.
        Dim sk As New Sketch(Me)

        sk.Figures.AddRange(GetDimensionFigures(Document, selected, sketchType))

        sk.SetDrawOrder(sk.Figures, "018")

        ' A null Building gives a null Boolean, which If treats as false, so debug outlines are
        ' only drawn for dimensions on a floor.
        If Building?.ViewSettings.DebugBoundingBoxes Then
            ' Debug view: the red polyline is the cached bounding box and the green one is the
            ' hit-test Area.
            Dim PolylineSk = New VectorDraw.Professional.vdFigures.vdPolyline(Document, BoundingBox.ToPolyline.ToVdPolyline.VertexList)
            PolylineSk.PenColor.SystemColor = System.Drawing.Color.Red
            sk.Figures.Add(PolylineSk)
            If Area IsNot Nothing Then
                Dim PolylineSk2 = New VectorDraw.Professional.vdFigures.vdPolyline(Document, Area.ToVdPolyline.VertexList)
                PolylineSk2.PenColor.SystemColor = System.Drawing.Color.Green
                sk.Figures.Add(PolylineSk2)
            End If
        End If


        Return sk
    End Function

    Public Overrides Function GetSketch3D(Document As VectorDraw.Professional.vdObjects.vdDocument, selected As Boolean) As Sketch
        Return Nothing
    End Function

    ''' <summary>
    ''' Emits figures in this order: measure line pieces, ticks, arrows, extension lines, the red
    ''' base line when selected, then the text. In the Pale sketch type, line and text colors become
    ''' light gray.
    ''' </summary>
    Private Function GetDimensionFigures(document As VectorDraw.Professional.vdObjects.vdDocument, Selected As Boolean, SketchType As Sketcher2D.SketchType) As List(Of VectorDraw.Professional.vdPrimaries.vdFigure)
        Dim Figures As New List(Of VectorDraw.Professional.vdPrimaries.vdFigure)

        For Each dl In MeasurementTrimmedLines
            'Dimension line
            Dim vdLine = dl.ToVdline(document, System.Drawing.Color.Black)
            vdLine.PenColor.SystemColor = MeasureLineColor
            If SketchType = Sketcher2D.SketchType.Pale Then vdLine.PenColor.SystemColor = System.Drawing.Color.LightGray
            ' Looks up the line type by name in the document's line type table, with "SOLID" as
            ' the default.
            vdLine.LineType = document.LineTypes.FindName(MeasureLineLineType)
            vdLine.LineWeight = Lines.GetVDLineWeight(MeasureLineLineWeight)
            vdLine.LineTypeScale = MeasureLineLineTypeScale
            Figures.Add(vdLine)
        Next

        For Each dl In EdgeLines
            'Edge line
            Dim vdLine = dl.ToVdline(document, EdgeLinesColor, Lines.GetVDLineWeight(EdgeLinesLineWeight))
            vdLine.LineType = document.LineTypes.FindName(EdgeLinesLineType)
            If SketchType = Sketcher2D.SketchType.Pale Then vdLine.PenColor.SystemColor = System.Drawing.Color.LightGray
            vdLine.LineTypeScale = EdgeLinesLineTypeScale
            Figures.Add(vdLine)
        Next

        ' Arrows are filled solid in the edge line color.
        For Each arrow In Arrows
            'Arrow
            Dim advtx = arrow.ToVdPolyline(document)
            advtx.HatchProperties = New VectorDraw.Professional.vdObjects.vdHatchProperties
            advtx.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
            advtx.PenColor.SystemColor = EdgeLinesColor
            Figures.Add(advtx)
        Next

        For Each el In ExtensionLines
            'Extensionline
            Dim vdLine = el.ToVdline(document, System.Drawing.Color.Black)
            vdLine.PenColor.SystemColor = ExtensionLinesColor
            If SketchType = Sketcher2D.SketchType.Pale Then vdLine.PenColor.SystemColor = System.Drawing.Color.LightGray
            vdLine.LineType = document.LineTypes.FindName(ExtensionLinesLineType)
            vdLine.LineWeight = Lines.GetVDLineWeight(ExtensionLinesLineWeight)
            vdLine.LineTypeScale = ExtensionLinesLineTypeScale
            Figures.Add(vdLine)
        Next

        ' A selected dimension also shows its measured base line in red.
        If Selected Then Figures.Add(BaseLine.ToVdline(document, System.Drawing.Color.Red))

        ' The text is centered both ways on MeasureTextPoint and turned by TextRotation so it
        ' stays readable.
        Dim vdtext = New VectorDraw.Professional.vdFigures.vdText(document, MeasurementText, MeasureTextPoint.TogPoint, TextHeight, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorCenter, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCenterAlign, Nothing)
        vdtext.Rotation = TextRotation
        vdtext.PenColor.SystemColor = TextColor
        If SketchType = Sketcher2D.SketchType.Pale Then vdtext.PenColor.SystemColor = System.Drawing.Color.LightGray
        Figures.Add(vdtext)

        Return Figures
    End Function
End Class
End Namespace
