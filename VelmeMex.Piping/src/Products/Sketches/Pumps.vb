Namespace Products.Sketches
    ''' <summary>
    ''' Provides functions for sketch generators in Pumps class
    ''' </summary>
    Public Class Pumps
        ''' <summary>
        ''' Creates a new line chart containing pump characteristic curves.
        ''' </summary>
        ''' <param name="pumpModel">Pump's model representing characteristic curves.</param>
        ''' <param name="xAxisLabel">Label of the function variable (argument).</param>
        ''' <param name="yAxisLabel">Label of the function value.</param>
        ''' <param name="AddVelocityPoints">It indicates whether the points defining the characteristic curves should be added to the chart as marks.</param>
        ''' <param name="SpecificUnitsFlag">This flag value is used when the units in the coordinate system are different from the pump's units, for instance the pump model is defined in SI units and the drawing is defined in FFU units.</param>
        ''' <param name="x_Correction">It shows how many times or what part of the pump's units is larger than the units in the drawing for the Function argument (Flow in most of the cases).</param>
        ''' <param name="y_Correction">It shows how many times or what part of the pump's units is larger than the units in the drawing for the Function value (Head in most of the cases).</param>
        ''' <returns>A new line chart containing pump characteristic curves, X axis scale, Y axis scale, velocity points and legend. If the declared pump model lacks valid axis values, or the axes would need more than 100 gridlines, Nothing will be returned.</returns>
        Public Shared Function GetPumpCurvesChart(pumpModel As PumpModel, xAxisLabel As String, yAxisLabel As String, Optional AddVelocityPoints As Boolean = True, Optional SpecificUnitsFlag As Boolean = False, Optional x_Correction As Double = 1, Optional y_Correction As Double = 1) As Drawings.Charts.Chart
            ' Data for graphical representation
            Dim qMax As Double, qGridStep As Double, hMax As Double, hGridStep As Double

            ' Zero or negative axis limits or grid steps end the method here, before the divisions
            ' below, so a grid step of zero never reaches qMax / qGridStep. All four checks run,
            ' since Or does not short-circuit.
            If pumpModel.Q_AXIS_MAX <= 0 Or pumpModel.H_AXIS_MAX <= 0 Or pumpModel.Q_AXIS_GRI <= 0 Or pumpModel.H_AXIS_GRI <= 0 Then
                Return Nothing
            End If

            qMax = pumpModel.Q_AXIS_MAX
            qGridStep = pumpModel.Q_AXIS_GRI
            hMax = pumpModel.H_AXIS_MAX
            hGridStep = pumpModel.H_AXIS_GRI

            ' Limits and grid steps are scaled by the same factor, so the gridline count does not
            ' change: qMax 50 with step 5 and x_Correction 2 becomes 100 with step 10, still 10
            ' gridlines.
            If SpecificUnitsFlag Then
                qMax *= x_Correction
                qGridStep *= x_Correction
                hMax *= y_Correction
                hGridStep *= y_Correction
            End If

            ' Sets the major gridlines
            Dim qGrids As Integer = CInt(qMax / qGridStep)
            ' As with qGrids, CInt rounds to the nearest integer and halves to even, so a ratio of
            ' 10.4 gives 10 gridlines and 2.5 gives 2.
            Dim hGrids As Integer = CInt(hMax / hGridStep)

            ' The limit is tested on the unrounded ratio, so 100.4 returns Nothing even though
            ' CInt would give 100 gridlines.
            If qMax / qGridStep > 100 Then
                Return Nothing
            End If

            If hMax / hGridStep > 100 Then
                Return Nothing
            End If


            ' Graphical representation
            Dim chartName As String = $"{ pumpModel.PumpTable.ManufacturerName},  { pumpModel.Name}"
            Dim pointLineColors() As Color = {Color.Red, Color.LightGreen, Color.Magenta, Color.Blue}
            Dim output As New VelmeMex.Drawings.Charts.LineChart(chartName, 150, 100, xAxisLabel, 0, qMax, qGrids, "N1", True, yAxisLabel, 0, hMax, hGrids, "N1", True, Nothing, 0.0F, 2, 2.5, 2.5, 4, pumpModel.PumpTable.Type <> PumpTable.Types.FirePump)
            '--------------------------------------------

            '------------------- Auxiliary line - Parabola
            For Each pl As Geometry.Polyline In pumpModel.AuxiliaryCurvesParabola
                ' Curve vertices are multiplied by the same factors as the axes so the curve lines
                ' up with the scaled grid.
                If SpecificUnitsFlag Then
                    For Each v As Geometry.Vertex In pl.Vertexes
                        v.X = v.X * x_Correction
                        v.Y = v.Y * y_Correction
                    Next
                End If
                output.AddPolyline(pl, "", Color.Cyan, Drawings.Constants.LineTypes.Solid, 0.05, Drawings.Charts.Element.FillPatterns.None, Nothing)
            Next pl
            '---------------------

            '------------------- Velocity lines
            Dim velocityInd As Integer = 1
            For Each pl As Geometry.Polyline In pumpModel.VelocityCurves
                If SpecificUnitsFlag Then
                    For Each v As Geometry.Vertex In pl.Vertexes
                        v.X = v.X * x_Correction
                        v.Y = v.Y * y_Correction
                    Next
                End If

                ' Variable speed curves get a thin outline and a half-transparent yellow dotted
                ' fill. Other curves get a 0.5 wide line and no fill, and fire pump curves get no
                ' name.
                If pumpModel.PumpTable.VariableSpeedFlag Then
                    output.AddPolyline(pl, "Velocity " & velocityInd, Color.Red, Drawings.Constants.LineTypes.Solid, 0.02, Drawings.Charts.Element.FillPatterns.Dot, Color.FromArgb(128, Color.Yellow))
                Else
                    output.AddPolyline(pl, If(pumpModel.PumpTable.Type = PumpTable.Types.FirePump, "", "Velocity " & velocityInd), Color.Red, Drawings.Constants.LineTypes.Solid, 0.5, Drawings.Charts.Element.FillPatterns.None, Nothing)
                End If
                ' The counter advances for every curve, named or not, so the numbers follow the
                ' order of VelocityCurves.
                velocityInd += 1
            Next pl
            '-------------------

            '------------------- three velocity point
            If AddVelocityPoints Then
                ' Each VelocityData adds three marks. With SpecificUnitsFlag, scaled copies are
                ' built as new points instead of assigning to V_Point1 to V_Point3.
                For Each measurements As PumpModel.VelocityData In pumpModel.Velocities
                    If SpecificUnitsFlag Then
                        Dim p1 As New Geometry.Point(measurements.V_Point1.X * x_Correction, measurements.V_Point1.Y * y_Correction, 0, -1, -1)
                        Dim p2 As New Geometry.Point(measurements.V_Point2.X * x_Correction, measurements.V_Point2.Y * y_Correction, 0, -1, -1)
                        Dim p3 As New Geometry.Point(measurements.V_Point3.X * x_Correction, measurements.V_Point3.Y * y_Correction, 0, -1, -1)
                        output.AddMark(p1, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                        output.AddMark(p2, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                        output.AddMark(p3, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                    Else
                        output.AddMark(measurements.V_Point1, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                        output.AddMark(measurements.V_Point2, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                        output.AddMark(measurements.V_Point3, 0.5, Nothing, Drawings.Constants.LineTypes.Solid, 0, Drawings.Charts.Element.FillPatterns.Dot, Nothing)
                    End If
                Next
            End If

            '------------------- Legend
            output.Legend.WhiteBackground = True

            Return output
        End Function

    End Class
End Namespace
