' Builds a chart on Chart whose constructor creates the Axes, with grid lines off, and the Legend.
' AddPolyline wraps data polylines as chart elements. When no colour is requested, each new series
' takes the first of seven fixed colours not yet used by another polyline element. Once all seven
' are used, it takes a random colour. The two shared Example functions build sample LineChart
' instances with three series each.
Imports VelmeMex.Geometry

Namespace Drawings.Charts

   Public Class BarChart
      Inherits Chart

      ''' <summary>
      ''' A negative text size or padding is replaced by a value scaled from AxesWidth. For width
      ''' 200 that gives 200/70 ≈ 2.86 for values, 200/50 = 4 for labels and 200/80 = 2.5 for
      ''' padding. The defaults are positive, so scaling happens only when a caller passes a
      ''' negative number. The axes get horizontal X numbers and no limit polyline.
      ''' </summary>
      Public Sub New(Optional ByVal sTitle As String = "", Optional ByVal AxesWidth As Double = 200.0, Optional ByVal AxesHeight As Double = 200.0,
                     Optional ByVal sXAxisLabel As String = "X axis", Optional ByVal nXMin As Double = 0.0, Optional ByVal nXMax As Double = 100.0,
                     Optional ByVal nNrOfXAxisIndicators As Int32 = 10, Optional ByVal sXAxisValuesNumberFormat As String = "N0",
                     Optional ByVal sYAxisLabel As String = "Y axis", Optional ByVal nYMin As Double = 0.0, Optional ByVal nYMax As Double = 100.0,
                     Optional ByVal nNrOfYAxisIndicators As Int32 = 10, Optional ByVal sYAxisValuesNumberFormat As String = "N0",
                     Optional ByVal cAxesPenColor As System.Drawing.Color = Nothing, Optional ByVal nAxesPenWidth As Single = 0.0,
                     Optional ByVal nAxesValuesTextHeight As Double = 5.0, Optional ByVal nAxesLabelsTextHeight As Double = 10.0,
                     Optional ByVal nTextPadding As Double = 5.0,
                     Optional ByVal nTitleHeight As Double = 5.0)

         _Title = sTitle
         If nAxesValuesTextHeight < 0.0 Then nAxesValuesTextHeight = AxesWidth / 70.0
         If nAxesLabelsTextHeight < 0.0 Then nAxesLabelsTextHeight = AxesWidth / 50.0
         If nTextPadding < 0.0 Then nTextPadding = AxesWidth / 80.0
         _TitleHeight = nTitleHeight
         _Axes = New Axes(AxesWidth, AxesHeight, sXAxisLabel, nXMin, nXMax, nNrOfXAxisIndicators, sXAxisValuesNumberFormat, False,
                          sYAxisLabel, nYMin, nYMax, nNrOfYAxisIndicators, sYAxisValuesNumberFormat, False,
                          cAxesPenColor, nAxesPenWidth, nAxesValuesTextHeight, nAxesLabelsTextHeight, nTextPadding)

         ' The legend uses the axis label text height.
         _Legend = New Legend(Me, nAxesLabelsTextHeight)

      End Sub

      ''' <summary>
      ''' lGetFirstUnusedColor defaults to True and then overwrites cPenColor, so a caller wanting
      ''' its own colour must also pass False. Elements are drawn in the order they are added.
      ''' </summary>
      Public Sub AddPolyline(ByVal DataPolyline As Geometry.Polyline,
                             Optional ByVal Label As String = "",
                             Optional ByVal cPenColor As System.Drawing.Color = Nothing,
                             Optional ByVal LineType As Constants.LineTypes = Constants.LineTypes.SOLID, Optional ByVal PenWidth As Double = 0.0,
                             Optional ByVal FillPattern As Element.FillPatterns = Element.FillPatterns.None,
                             Optional ByVal FillColor As System.Drawing.Color = Nothing,
                             Optional ByVal lGetFirstUnusedColor As Boolean = True)
         If lGetFirstUnusedColor Then cPenColor = GetFirstUnusedColor()
         Elements.Add(New Polyline(Me, DataPolyline, True, Label, cPenColor, LineType, PenWidth, FillPattern, FillColor))
      End Sub

      ''' <summary>
      ''' Tries the list in order; if Red and Blue are already taken, the next series gets Green.
      ''' After all seven are used the result is random.
      ''' </summary>
      Private Function GetFirstUnusedColor() As System.Drawing.Color
         Dim ColorList As New List(Of System.Drawing.Color) From {System.Drawing.Color.Red, System.Drawing.Color.Green, System.Drawing.Color.Blue,
                                                                  System.Drawing.Color.Cyan, System.Drawing.Color.Brown, System.Drawing.Color.Magenta,
                                                                  System.Drawing.Color.Yellow}

         For Each c As System.Drawing.Color In ColorList
            If ColorIsUsed(c) = False Then Return c
         Next

         Return GetRandomColor()
      End Function

      ''' <summary>
      ''' Only Polyline elements count, and those whose PenColor is Color.Empty (the Nothing value)
      ''' are skipped. The comparison uses R, G and B only, so colours with the same channels count
      ''' as the same even when their alpha or name differs.
      ''' </summary>
      Private Function ColorIsUsed(ByVal c As System.Drawing.Color) As Boolean
         For Each elem As Element In Elements
            If TypeOf elem Is Polyline Then
               Dim pg As Polyline = CType(elem, Polyline)
               If Not pg.PenColor = Nothing Then
                  If pg.PenColor.R = c.R AndAlso pg.PenColor.G = c.G AndAlso pg.PenColor.B = c.B Then Return True
               End If
            End If
         Next
         Return False
      End Function


      ''' <summary>
      ''' Rnd returns values in [0, 1), so each channel is 0 to 254. The result is not compared
      ''' against colours already in use.
      ''' </summary>
      Private Function GetRandomColor() As System.Drawing.Color
         Dim r As Int32 = CInt(Int(255 * Rnd()))
         Dim g As Int32 = CInt(Int(255 * Rnd()))
         Dim b As Int32 = CInt(Int(255 * Rnd()))
         Return System.Drawing.Color.FromArgb(r, g, b)
      End Function

      Public Shared Function Example_Chart1() As Chart
         ' The data points lie within the axis ranges given here (1980–2015 and 150–300), so every
         ' point maps inside the box. Each series passes its colour, line type and width
         ' explicitly.
         Dim c As LineChart = New LineChart("Revenue per year", 200.0, 100.0, "Year", 1980.0, 2015.0, 10, "0000", False,
                           "EURO (k)", 150.0, 300.0, 10, "N0", False)
         c.Legend.Placement = Legend.Placements.InsideBottomRight
         c.Legend.WhiteBackground = True

         ' Create polylines.
         Dim s1 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(1980.0, 289.0),
                                                        New Point(1985.0, 259.0),
                                                        New Point(1990.0, 221.0),
                                                        New Point(2000.0, 186.0),
                                                        New Point(2014.0, 152.0)})
         Dim s2 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(1980.0, 180.0),
                                                        New Point(1987.0, 190.0),
                                                        New Point(1992.0, 220.0),
                                                        New Point(1998.0, 240.0),
                                                        New Point(2015.0, 298.0)})
         Dim s3 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(1982.0, 190.0),
                                                        New Point(1988.0, 212.0),
                                                        New Point(1991.0, 211.0),
                                                        New Point(1998.0, 156.0),
                                                        New Point(2013.0, 297.0)})

         ' Add polylines.
         c.AddPolyline(s1, "Revenue", System.Drawing.Color.Red, Constants.LineTypes.DASHED, 1.0)
         c.AddPolyline(s2, "Expenses", System.Drawing.Color.Blue, Constants.LineTypes.SOLID, 0.2)
         c.AddPolyline(s3, "Equity", System.Drawing.Color.Green, Constants.LineTypes.DOT, 0.8)

         Return c
      End Function

      Public Shared Function Example_Chart2() As Chart
         ' The series are added as s1, s3, s2 without colours, so the element order follows that
         ' sequence rather than the variable names.
         Dim c As LineChart = New LineChart("", 200.0, 200.0, "X axis", 0.0, 100.0, 10, "N0", False,
                           "Y axis", 0, 100.0, 10, "N0", False)

         ' Create polylines.
         Dim s1 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(0.0, 0.0), New Point(30.0, 20.0), New Point(58.0, 77.0)})
         Dim s2 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(0.0, 99.0), New Point(29.0, 11.0), New Point(47.0, 88.0)})
         Dim s3 As Geometry.Polyline = New Geometry.Polyline(New Point() {New Point(23.0, 51.0), New Point(32.0, 53.0), New Point(98.0, 2.0)})
         Dim l As List(Of Geometry.Polyline) = New List(Of Geometry.Polyline) From {s1, s2, s3}

         ' Add polylines.
         c.AddPolyline(s1, "sales")
         c.AddPolyline(s3, "expenses")
         c.AddPolyline(s2, "revenue")

         Return c
      End Function


   End Class

End Namespace
