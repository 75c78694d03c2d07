' Builds line charts for product models: one measured curve of an air diffuser plotted against
' airflow Q, and a heat pump's capacity and electric power-input curves plotted against air
' temperature for one water temperature. Each chart function works out the axis ranges and tick
' counts from the model's data, creates a LineChart, then adds polylines with a mark on each
' vertex. The heat pump chart hands the drawing to the two public Add…Polyline subs, which can
' also add curves to a chart built elsewhere. When a model has no data, a warning note is appended
' to the chart title and the axes keep default ranges.
Option Explicit On
Option Strict On

Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Drawings.Charts.Element
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Heating.Products
Imports VelmeMex.Heating.Products.Util

Namespace Products
Public Class ModelDrawings

    ''' <summary>
    ''' The x range comes from the Q of the first and last technical data rows, so it spans all
    ''' plotted points only when the rows are ordered by Q.
    ''' </summary>
    Public Shared Function GetAirDiffuserCurvesChart(ByVal curveType As DiffuserCurveType, model As AirDiffuserModel, _
                                                     ByVal xAxisLabel As String, yAxisLabel As String, curvesLabel As String) As Chart
        Dim label As String = String.Format("{0}, {1}, {2}", _
            model.AirDiffuserTable.ManufacturerName, model.Table.Name, model.Name)

        Dim min_Q As Double = 0R
        Dim max_Q As Double = 0R
        ' Colour per curve type, looked up when the polyline is added; a curve type missing from
        ' this dictionary would make that lookup throw.
        Dim ColorDictionary As New Dictionary(Of DiffuserCurveType, Color)
        ColorDictionary.Add(DiffuserCurveType.Velocity, Color.Cyan)
        ColorDictionary.Add(DiffuserCurveType.NoiseLevel, Color.Blue)
        ColorDictionary.Add(DiffuserCurveType.Throw_V1, Color.DimGray)
        ColorDictionary.Add(DiffuserCurveType.Throw_V2, Color.Yellow)
        ColorDictionary.Add(DiffuserCurveType.Throw_V3, Color.Green)
        ColorDictionary.Add(DiffuserCurveType.PressureDrop, Color.Red)

        If (model.TechnicalData.Count = 0) Then
            label += ",  Δεν ορίστηκαν μετρήσεις !!"
        Else
            min_Q = model.TechnicalData.FirstItem.Q
            max_Q = model.TechnicalData.LastItem.Q
        End If

        Dim polyline As New VelmeMex.Geometry.Polyline
        For Each data_row As AirDiffuserTechnicalDataRow In model.TechnicalData
            ' Rows with Q of zero or less are never plotted, whatever the curve type.
            If (data_row.Q > 0R) Then
                Select Case curveType
                    Case VelmeMex.Heating.Products.DiffuserCurveType.Velocity
                        polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.V, 0R, 0R, 801))
                    Case VelmeMex.Heating.Products.DiffuserCurveType.NoiseLevel
                        polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.LWA, 0R, 0R, 801))
                    Case VelmeMex.Heating.Products.DiffuserCurveType.Throw_V1
                        ' Throw values of zero or less are skipped, so the line runs straight
                        ' between the neighbouring positive points and leaves no drop to zero.
                        If (data_row.T_02 > 0R) Then
                            polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.T_02, 0R, 0R, 801))
                        End If
                    Case VelmeMex.Heating.Products.DiffuserCurveType.Throw_V2
                        If (data_row.T_03 > 0R) Then
                            polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.T_03, 0R, 0R, 801))
                        End If
                    Case VelmeMex.Heating.Products.DiffuserCurveType.Throw_V3
                        If (data_row.T_05 > 0R) Then
                            polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.T_05, 0R, 0R, 801))
                        End If
                    ' Every curve type not matched above, PressureDrop included, plots the Dpt
                    ' column.
                    Case Else
                        polyline.Vertexes.Add(New Vertex(data_row.Q, data_row.Dpt, 0R, 0R, 801))
                End Select
            End If
        Next

        ' Both bounds start at zero, so the y range always contains zero; velocities from 2.1 to
        ' 4.5, for example, give a range of 0 to 4.5.
        Dim min_Y As Double = 0R
        Dim max_Y As Double = 0R
        For Each vertex As Vertex In polyline.Vertexes
            min_Y = Math.Min(min_Y, vertex.Y)
            max_Y = Math.Max(max_Y, vertex.Y)
        Next

        Dim xTicks As Int32 = 5
        Dim yTicks As Int32 = 5

        ' Fixed 150 by 100 chart with five ticks on each axis; x labels use no decimals and y
        ' labels one decimal.
        Dim bmChart As New LineChart(label, 150R, 100R, xAxisLabel, min_Q, max_Q, xTicks, "N0", True, yAxisLabel, min_Y, max_Y, yTicks, "N1", True, Nothing, 0, 2.0R, 2.5, 2.5, 2.5, True)
        bmChart.AddPolyline(polyline, "", ColorDictionary.Item(CType(curveType, DiffuserCurveType)), LineTypes.SOLID)
        For Each vertex As Vertex In polyline.Vertexes
            Dim point As New Point(vertex.X, vertex.Y)
            bmChart.AddMark(point, 0.5, Nothing)
        Next

        Return bmChart

    End Function




    ''' <summary>
    ''' The y axis runs from zero up to the model's stepped maximum heat capacity, with ticks from
    ''' GetYAxisTicks, and only points for water temperature Tw are drawn.
    ''' </summary>
    Public Shared Function GetHeatPumpCurvesChart(ByVal curveType As CurveType, model As HeatPumpModel, _
                                                     ByVal xAxisLabel As String, yAxisLabel As String, curvesLabel As String, Tw As Integer) As Chart
        Dim label As String = String.Format("{0}, {1}, {2}, Two = {3}°C", _
            model.HeatPumpTable.ManufacturerName, model.Table.Name, model.Name, Tw)
        Dim x_ticks As Int32 = 5
        Dim y_max As Integer = model.GetSteppedMaxHeatCapacity
        Dim y_ticks As Integer = GetYAxisTicks(y_max)

        ' The typical air temperatures for the curve type are the x range when the model has no
        ' capacity points.
        Dim min_taFromCapacityValues As Integer = HeatPumpModel.GetAirTypicalValues(curveType).Min
        Dim max_taFromCapacityValues As Integer = HeatPumpModel.GetAirTypicalValues(curveType).Max
        If Not model.HasCapacityPoints(curveType) Then
            label += ",  Δεν ορίστηκαν καμπύλες απόδοσης !!"
        Else
            min_taFromCapacityValues = model.GetMinTAir(curveType)
            max_taFromCapacityValues = model.GetMaxTAir(curveType)
            ' One tick per 5 degrees of span, rounded by CInt; -20 to 35 gives 55 / 5 = 11 ticks.
            x_ticks = CInt((max_taFromCapacityValues - min_taFromCapacityValues) / 5R)
        End If

        Dim bmChart As New LineChart(label, 150R, 100R, xAxisLabel, min_taFromCapacityValues, max_taFromCapacityValues, x_ticks, "N2", True, yAxisLabel, 0, y_max, y_ticks, "N2", True, Nothing, 0, 2.0R, 2.5, 2.5, 4.0R, True)
        Dim List As List(Of HeatPumpModel.CapacityPoint) = model.GetCapacityPointsForTw(curveType, Tw).ToList
        ' With no points for this Tw, the chart is returned showing only axes and title.
        If Not List.Any() Then Return bmChart

        AddCapacityPolyline(bmChart, List, curveType, Tw, True)
        AddPowerInputPolyline(bmChart, List, curveType, Tw, True)

        Return bmChart
    End Function

    ''' <summary>
    ''' Plots capacity against air temperature, in list order, for points with positive capacity;
    ''' the curve is red for heating and blue otherwise, with a localized legend label.
    ''' </summary>
    Public Shared Sub AddCapacityPolyline(ByVal chart As LineChart, ByVal points As List(Of HeatPumpModel.CapacityPoint), ByVal curve_Type As VelmeMex.Heating.Products.CurveType, _
            ByVal Tw As Integer, Optional ByVal DrawDonutOnVertexes As Boolean = True)

        Dim Color As System.Drawing.Color = CType(IIf(curve_Type = CurveType.Heating, System.Drawing.Color.Red, System.Drawing.Color.Blue), System.Drawing.Color)
        Dim pointlist As List(Of VelmeMex.Geometry.Point) = (From p In points Where p.Capacity > 0 Select New VelmeMex.Geometry.Point(p.Ta, p.Capacity)).ToList()
        Dim polyline As New VelmeMex.Geometry.Polyline(pointlist, False)

        Dim label As String
        If curve_Type = CurveType.Heating Then
            label = String.Format("{0} (QH)", Applications.SimpleLocalization.L("Heating Capacity", "Θερμική Απόδοση"))
        Else
            label = String.Format("{0} (QC)", Applications.SimpleLocalization.L("Cooling Capacity", "Ψυκτική Απόδοση"))
        End If

        chart.AddPolyline(polyline, label, Color, LineTypes.SOLID)
        ' Each plotted point gets a filled mark of size 1 in the curve colour.
        If DrawDonutOnVertexes Then pointlist.ForEach(Sub(p) chart.AddMark(p, 1, Color, LineTypes.SOLID, 0, FillPatterns.Solid))

    End Sub

    ''' <summary>
    ''' Plots power input against air temperature in green, in list order, keeping only points whose
    ''' PI is positive.
    ''' </summary>
    Public Shared Sub AddPowerInputPolyline(ByVal chart As LineChart, ByVal points As List(Of HeatPumpModel.CapacityPoint), ByVal curve_Type As VelmeMex.Heating.Products.CurveType, _
            ByVal tw As Integer, Optional ByVal DrawDonutOnVertexes As Boolean = True)

        Dim pointlist As List(Of VelmeMex.Geometry.Point) = (From p In points Where p.PI > 0 Select New VelmeMex.Geometry.Point(p.Ta, p.PI)).ToList()
        Dim polyline As New VelmeMex.Geometry.Polyline(pointlist, False)

        chart.AddPolyline(polyline, "Electric Power input (PI)", System.Drawing.Color.Green, LineTypes.SOLID)
        If DrawDonutOnVertexes Then pointlist.ForEach(Sub(p) chart.AddMark(p, 1, System.Drawing.Color.Green, LineTypes.SOLID, 0, FillPatterns.Solid))

    End Sub

    ''' <summary>
    ''' Above 50 the result is always 10. Otherwise the first of 2, 3, 5 that divides the maximum
    ''' sets the count to maximum / divisor: 24 gives 12, 21 gives 7, 25 gives 5, and 7 keeps the
    ''' default 5. A maximum of 0 gives 0, because 0 Mod 2 is 0.
    ''' </summary>
    Private Shared Function GetYAxisTicks(maxCapacity As Integer) As Integer
        If maxCapacity > 50 Then Return 10
        Dim yTicks As Integer = 5
        If maxCapacity Mod 2 = 0 Then
            yTicks = CInt(maxCapacity / 2)
        ElseIf maxCapacity Mod 3 = 0 Then
            yTicks = CInt(maxCapacity / 3)
        ElseIf maxCapacity Mod 4 = 0 Then
            yTicks = CInt(maxCapacity / 4)
        ElseIf maxCapacity Mod 5 = 0 Then
            yTicks = CInt(maxCapacity / 5)
        End If
        Return yTicks
    End Function


End Class
End Namespace
