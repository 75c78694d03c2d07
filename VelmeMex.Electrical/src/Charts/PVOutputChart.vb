Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Geometry

Namespace Charts
''' <summary>
''' A chart showing the output per month
''' </summary>
Public Class PVOutputChart
    Inherits LineChart

    ''' <summary>
    ''' Creates the chart of the monthly output of a PV string
    ''' </summary>
    ''' <param name="pvString">The PV string</param>
    Public Shared Function ForPvString(pvString As Elements.PVStringFloorPlan) As PVOutputChart
        ' Keys become X values and values become Y values of the plotted points.
        Dim output = pvString.GetOutputPerMonth()
        Dim dataPoints As List(Of Point) = output.Select(Function(kvp) New Point(kvp.Key, kvp.Value)).ToList()
        Dim yMax = GetYMax(dataPoints)
        Dim c As New PVOutputChart(yMax)
        c.AddPolyline(New VelmeMex.Geometry.Polyline(dataPoints), String.Empty, Color.Blue, VelmeMex.Drawings.Constants.LineTypes.SOLID)
        Return c
    End Function

    ''' <summary>
    ''' Returns 200 above the largest multiple of 100 that is strictly below the peak. A peak of
    ''' 1234 gives 1200 + 200 = 1400, and a peak of 1200 gives 1300. A peak above 10000 caps at
    ''' 10200. A peak of 0 or less gives 0.
    ''' </summary>
    Private Shared Function GetYMax(dataPoints As IEnumerable(Of Point)) As Double
        ' Max throws on an empty sequence.
        Dim maxPower = dataPoints.Select(Function(p) p.Y).Max()
        For max = 10000 To 0 Step -100
            If max < maxPower Then
                Return max + 200
            End If
        Next
        Return 0
    End Function

    Private Sub New(yMax As Double)
        MyBase.New(String.Empty, 200, 200, "Μήνας", 1, 12, 11, "N0", False, "Ηλεκτρική ενέργεια [kWh]", 0, yMax, 10, "N0")
    End Sub
End Class
End Namespace
