' Builds a pie chart from a list of slices, each drawn as a filled closed polyline centred on the
' origin with the chart's radius. AddSlice wraps a value in a Slice and appends it to the chart's
' element list, picking a fill colour from a fixed palette that earlier elements have not yet
' used. No angles are stored: a slice's share is its value over the sum of all slice values, and
' it starts where the slices before it in list order end. Adding, removing or reordering elements
' therefore moves every later slice on the next draw.
Imports VelmeMex.Geometry
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.ActionTools

Namespace Drawings.Charts
    Public Class PieChart
        Inherits Chart

        ''' <summary>
        ''' The radius of the chart
        ''' </summary>
        Public Radius As Double
        Public Sub New(Optional sTitle As String = "", Optional LabelsTextHeight As Double = 5, Optional nRadius As Double = 20)
            _Title = sTitle


            _Legend = New Legend(Me, LabelsTextHeight, -1, False, Legend.Placements.InsideTopRight)
            _Legend.Placement = Legend.Placements.OutsideTop_RightAlignment
            Radius = nRadius


        End Sub

        Public Sub AddSlice(Value As Double, Optional Label As String = "", Optional cPenColor As System.Drawing.Color = Nothing, Optional LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional PenWidth As Double = 0, Optional FillPattern As Element.FillPatterns = Element.FillPatterns.None, Optional FillColor As System.Drawing.Color = Nothing,
                                        Optional DrawDonutOnVertexes As Boolean = False, Optional lGetFirstUnusedColor As Boolean = True)
            ' With automatic colouring, the default, the passed pen colour is replaced and the
            ' palette colour serves as both pen and fill. Otherwise the pen colour is used, and
            ' the fill is set only when a non-empty fill colour is given.
            Dim cColor As System.Drawing.Color = cPenColor
            If lGetFirstUnusedColor Then cColor = GetFirstUnusedColor()
            Dim Slice As New Slice(Me, Label, Value, cColor)
            If lGetFirstUnusedColor Then
                Slice.FillColor = cColor
            ElseIf Not FillColor = Nothing Then
                Slice.FillColor = FillColor
            End If
            _Elements.Add(Slice)
        End Sub


        Private Function GetFirstUnusedColor() As System.Drawing.Color
            ' The palette is tried in this order, so the first automatic slice is red and the
            ' second green. A colour counts as taken only when an existing element's fill matches
            ' it.
            Dim ColorOptions As New List(Of System.Drawing.Color) From {System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue, System.Drawing.Color.Cyan, System.Drawing.Color.Brown, System.Drawing.Color.Magenta, System.Drawing.Color.Yellow}
            For Each cColor In ColorOptions
                If Not ColorIsUsed(cColor) Then Return cColor
            Next
            ' Reached once all seven palette colours are in use, that is from the eighth
            ' automatically coloured slice on.
            Return GetRandomColor()
        End Function


        ''' <summary>
        ''' Only the red, green and blue channels are compared, so alpha differences are ignored,
        ''' and elements whose fill is the empty colour never count. The slice being added is not
        ''' yet in the list, so it cannot match itself.
        ''' </summary>
        Private Function ColorIsUsed(c As System.Drawing.Color) As Boolean
            For Each E In _Elements
                If Not E.FillColor = Nothing AndAlso E.FillColor.R = c.R AndAlso E.FillColor.G = c.G AndAlso E.FillColor.B = c.B Then Return True
            Next
            Return False
        End Function


        Private Function GetRandomColor() As System.Drawing.Color
            ' Rnd returns a value in [0, 1), so each channel falls in 0 to 254. The colour is
            ' fully opaque and may repeat one already used.
            Dim nRand1 As Integer = CInt(Int(255 * Rnd()))
            Dim nRand2 As Integer = CInt(Int(255 * Rnd()))
            Dim nRand3 As Integer = CInt(Int(255 * Rnd()))

            Return System.Drawing.Color.FromArgb(nRand1, nRand2, nRand3)
        End Function


        ''' <summary>
        ''' The loop casts every element to Slice, so an element of any other type in the list
        ''' raises an InvalidCastException here. Example: values 10, 30 and 60 give 100.
        ''' </summary>
        Public ReadOnly Property SlicesTotal As Double
            Get
                Dim Total As Double = 0
                For Each Sl As Slice In Elements
                    Total += Sl.Value
                Next
                Return Total
            End Get
        End Property


#Region "EXAMPLES"

        Public Shared Function Example_Chart1() As Chart
            Dim Chart As Chart = Nothing

            Return Chart
        End Function
#End Region

        Public Class Slice
            Inherits Element
            ''' <summary>
            ''' The value of this slice
            ''' </summary>
            Public Value As Double
            Private _Chart As PieChart
            Private _Polyline As VelmeMex.Geometry.Polyline
            Private _BoundingBox As VelmeMex.Geometry.Box

            ''' <summary>
            ''' The pen colour is stored only when a non-empty colour is passed; otherwise the
            ''' element keeps its own default.
            ''' </summary>
            Public Sub New(ByVal pChart As PieChart, ByVal sLabel As String, ByVal nValue As Double, Optional PenColor As System.Drawing.Color = Nothing)
                _Chart = pChart
                _Label = sLabel
                Value = nValue
                If Not PenColor = Nothing Then _PenColor = PenColor
            End Sub


            ''' <summary>
            ''' Relies on the polyline and box built by the most recent Draw. The cheap box test
            ''' rejects distant points before the polyline test runs.
            ''' </summary>
            Public Function IsPointInside(ByVal p As Point) As Boolean
                If Not _BoundingBox.IsPointInside(p) Then Return False
                Return _Polyline.Includes(p)
            End Function

            Public Overrides Sub Draw(Document As Document)
                ' The arc is sampled every pi/50 radians (3.6 degrees). Example: a 25% slice spans
                ' pi/2, giving 25 steps and 26 arc points from StartAngle to StartAngle + pi/2. A
                ' one-third slice spans about 33.3 steps, rounded to 33, so its last sampled point
                ' stops short of EndAngle.
                Dim PercernageInRads As Double = Me.Percentage * 2 * System.Math.PI
                Dim CenterPoint As Point = New Point(0, 0)
                _Polyline = New VelmeMex.Geometry.Polyline
                ' The centre is the first vertex so that closing the polyline draws both straight
                ' edges of the wedge.
                _Polyline.Vertexes.Add(New VelmeMex.Geometry.Vertex(CenterPoint, 0))
                Dim nDivits As Int32 = CInt(PercernageInRads / (System.Math.PI / 50))
                For I = 0 To nDivits
                    Dim P As Point = CenterPoint.Polar(StartAngle + I * System.Math.PI / 50, _Chart.Radius)
                    _Polyline.Vertexes.Add(New VelmeMex.Geometry.Vertex(P, 0))
                Next
                'Last point
                Dim LastPoint As Point = CenterPoint.Polar(EndAngle, _Chart.Radius)
                ' This point is added explicitly so the wedge edge lands exactly on EndAngle when
                ' the step count was rounded; with an exact count it repeats the last arc point.
                _Polyline.Vertexes.Add(New VelmeMex.Geometry.Vertex(LastPoint, 0))
                _Polyline.IsClosed = True
                Dim FigVDPoly1 As vdPolyline = _Polyline.ToVdPolyline(Document.vdDoc, PenColor)
                FigVDPoly1.HatchProperties = New vdHatchProperties
                FigVDPoly1.HatchProperties.FillMode = VectorDraw.Professional.Constants.VdConstFill.VdFillModeSolid
                FigVDPoly1.HatchProperties.FillColor.SystemColor = FillColor
                ' The box is taken from the converted figure for later use by IsPointInside. The
                ' figure goes straight into the document's model rather than into a figures group.
                _BoundingBox = New VelmeMex.Geometry.Box(FigVDPoly1.BoundingBox)
                Document.vdDoc.Model.Entities.Add(FigVDPoly1)

            End Sub


            Private ReadOnly Property Rads As Double
                Get
                    Return Percentage * 2 * System.Math.PI
                End Get
            End Property


            Private ReadOnly Property StartAngle As Double
                Get
                    Dim SumAngles As Double = 0
                    ' Sums the spans of every element before this one in list order. Example: with
                    ' values 10, 30 and 60 the third slice starts at 0.2 pi + 0.6 pi = 0.8 pi and
                    ' ends at 2 pi. A slice not found in the list gets index -1, so the loop runs
                    ' zero times and the slice starts at 0. Each call rescans the list and the
                    ' total, so drawing n slices costs on the order of n squared.
                    Dim I As Int32 = _Chart.Elements.IndexOf(Me)
                    If I = 0 Then
                        Return 0
                    Else
                        For K = 0 To I - 1
                            SumAngles += CType(_Chart.Elements(K), Slice).Rads
                        Next
                        Return SumAngles
                    End If


                End Get
            End Property

            Private ReadOnly Property EndAngle As Double
                Get
                    Return StartAngle + Rads
                End Get
            End Property


            ''' <summary>
            ''' Return the percentage of this slice compared to the sum of all slices
            ''' </summary>
            Public ReadOnly Property Percentage As Double
                Get
                    ' This is Double division, so when all values sum to zero the result is NaN or
                    ' infinity rather than an exception.
                    Return Value / _Chart.SlicesTotal
                End Get
            End Property

        End Class
    End Class
End Namespace
