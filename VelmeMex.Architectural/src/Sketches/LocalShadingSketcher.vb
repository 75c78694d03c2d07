' Draws graphical sun-shading studies for one window into a drawing document. GetOneDaySketch lays
' out one cell per sunlit solar hour of a chosen day, and GetOneYearSketch lays out one cell per
' month at a fixed solar hour. Each cell takes sun angles from
' Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle. When the LocalShading has any device flag set,
' ShadingCalculations.GetHourShadeCoefficientFromLocalShading supplies device outlines, their
' sunlit projections and percentages, which are scaled into the cell and drawn. After the grid,
' the AddLegend helpers write stacked text blocks placed left to right below the last row. All of
' them share the constructor fields, and every label comes from the ObjectInfo strings.
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Geometry.Coordinates
Imports VelmeMex.Physics
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Actions
Imports VectorDraw.Professional.vdObjects


Namespace Sketches

    ''' <summary>
    ''' Holds the shading device, site data and localized strings for one window study; each public
    ''' sketch method draws a complete study into the document passed to it.
    ''' </summary>
    Public Class LocalShadingSketcher

#Region " Private Members "
        ''' <summary>
        ''' Localized label table, loaded once in the constructor and read through ObjectInfo.
        ''' </summary>
        Private _Strings As LocalizedStrings
        ''' <summary>
        ''' May be Nothing. The sketches then draw only the window rectangles and angle texts, and
        ''' the legends print the NotDefined label instead of a device name.
        ''' </summary>
        Private _localShading As LocalShading
        Private monthDay As Integer
        ''' <summary>
        ''' Site latitude in degrees, passed to both solar calculations and printed as φ in the main
        ''' legend.
        ''' </summary>
        Private _latitude_deg As Double
        ''' <summary>
        ''' Printed verbatim in the main legend; it is not used in any calculation.
        ''' </summary>
        Private _locationName As String
        ''' <summary>
        ''' Printed verbatim as the project entry of the main legend.
        ''' </summary>
        Private _ProjectCode As String

#End Region

#Region " Constructor "

        ''' <summary>
        ''' Stores the study inputs as given, without validation; the window size and date are
        ''' supplied later, per sketch call.
        ''' </summary>
        Public Sub New(ByVal shading As LocalShading, ByVal latitude As Double, ByVal locationName As String, ByVal ProjectCode As String)
            _localShading = shading
            _latitude_deg = latitude
            _locationName = locationName
            _ProjectCode = ProjectCode
            ' The resource name is built from the current application language, so language code L
            ' loads "objectinfo\Cooling.LocalShading_L".
            _Strings = New LocalizedStrings(String.Format("objectinfo\Cooling.LocalShading_{0}", Application.Current.Language))
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Draws one cell per solar hour 1 to 24 in which the sun is above the horizon, wrapping
        ''' cells into rows. It then writes the daily main legend, one legend per enabled overhang
        ''' or fin, and the terminology block.
        ''' </summary>
        Public Sub GetOneDaySketch(ByVal doc As VelmeMex.Drawings.Document, ByVal Orientation_Enum As Orientations, ByVal Month As Integer, ByVal DayOfMonth As Integer, ByVal Window_W As Double, ByVal Window_H As Double)

            ' Exits before drawing anything if either window side is zero or negative; this also
            ' keeps the Window_H / Window_W and rectW / Window_W divisions below from dividing by
            ' zero.
            If Window_W <= 0.0 Or Window_H <= 0.0 Then Exit Sub

            'constants
            Dim xRectInitial As Double = 10.0
            ' The first cell's corner in drawing units; table_Point1 tracks the start of the
            ' current row and table_Point2 the next cell position in that row.
            Dim yRectInitial As Double = 160.0
            Dim table_Point1 As Point = New Point(xRectInitial, yRectInitial)
            Dim table_Point2 As Point = New Point(xRectInitial, yRectInitial)
            ' Records the row of the last drawn cell, so the legends go under real content even if
            ' the final hour wraps to a new, empty row.
            Dim lastRow_Point As Point = table_Point1
            Dim rectW As Double = 30.0
            ' The cell keeps the window's aspect ratio at a fixed width of 30, e.g. a 1.5 x 2.0
            ' window gives rectH = 30 * (2.0 / 1.5) = 40.
            Dim rectH As Double = rectW * (Window_H / Window_W)
            Dim defaultHeight As Double = 2.0
            Dim defaultHeight2 As Double = 2.5
            ' The horizontal step between cells is rectW + 20 = 50, so cells start at x = 10, 60,
            ' ... 310; the next step, 360, exceeds b_max and wraps, giving 7 cells per row.
            Dim distBetwRectAndSampleRect As Double = 20.0
            Dim distBetwFirstAndLastRect As Double = 30.0
            ' Right-hand limit of a row; it is also the length of the mark line used to trim
            ' overhang outlines.
            Dim b_max As Double = 320.0
            Dim defaultLineSpace As Double = 1.0
            Dim orientationAngle As Double = GetAngle(Orientation_Enum)
            ' Window azimuth γ shown in the legends, e.g. an orientation angle of 270 gives γ =
            ' 90.
            Dim gamma_deg As Double = orientationAngle - 180

            'defined day of the year
            Dim DayOftheYear As Integer = GetDayOfTheYear(Month, DayOfMonth)

            'local variables for shading calculations per hour
            Dim alpha_deg As Double = 0.0
            Dim gamma_s_deg As Double = 0.0
            Dim gamma_z_deg As Double = 0.0
            Dim omega_deg As Double = 0.0
            Dim delta_deg As Double = 0.0
            Dim thita_deg As Double = 0.0

            'local variables for shading calculations per month
            Dim overhang As Geometry.Polyline = Nothing
            Dim overhang_Solar As Geometry.Polyline = Nothing
            Dim overhang_npc As Double = 0.0

            'local variables for shading fins calculations
            Dim FinLeft As Geometry.Polyline = Nothing
            Dim FinLeft_Solar As Geometry.Polyline = Nothing
            Dim FinLeft_npc As Double = 0.0
            Dim FinRight As Geometry.Polyline = Nothing
            Dim FinRight_Solar As Geometry.Polyline = Nothing
            Dim FinRight_npc As Double = 0.0

            'local variables for shading louvres calculations
            Dim louvres As List(Of Geometry.Polyline) = Nothing
            Dim louvres_Solar As List(Of Geometry.Polyline) = Nothing
            Dim louvres_total_npc As Double = 0.0

            'Calculate line marked path for trimming
            Dim VertexLinMark As New Generic.List(Of Global.VelmeMex.Geometry.Vertex)
            ' The mark line runs horizontally from 25 units (30 - 5) below the row start for b_max
            ' = 320 units; only the overhang outlines are trimmed against it.
            VertexLinMark.Add(New Global.VelmeMex.Geometry.Vertex(table_Point1.PolarDown(distBetwFirstAndLastRect - 5), 0))
            VertexLinMark.Add(New Global.VelmeMex.Geometry.Vertex(table_Point1.PolarDown(distBetwFirstAndLastRect - 5).PolarRight(b_max), 0))
            Dim shadingPolygonRectMark As Geometry.Polyline = New Geometry.Polyline(VertexLinMark, False)

            'loop for 24 hours of the day
            Dim solarHour As Integer = 1
            ' Hours with the sun at or below the horizon draw nothing and do not advance
            ' table_Point2, so the sunlit cells stay contiguous in the grid.
            Do

                'local variables for shading calculations per hour
                alpha_deg = 0.0
                gamma_s_deg = 0.0
                gamma_z_deg = 0.0
                omega_deg = 0.0
                delta_deg = 0.0
                thita_deg = 0.0

                ' The six angle variables are filled by this call; they were zeroed just above so
                ' no value from the previous hour remains.
                Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(_latitude_deg, DayOftheYear, solarHour, 0, orientationAngle, 90, alpha_deg, gamma_s_deg, gamma_z_deg, thita_deg, omega_deg, delta_deg)

                ' An altitude of exactly 0 counts as night and is skipped.
                If alpha_deg > 0.0 Then

                    If _localShading IsNot Nothing Then

                        ' The polylines and percentages can only become non-Nothing through the
                        ' shading call below, so they are cleared first; otherwise a device left
                        ' unset by the call would reuse the previous hour's geometry, which was
                        ' already transformed in place.
                        If _localShading.OverHangFlag Or _localShading.LeftSideFinFlag Or _localShading.RightSideFinFlag Or _localShading.LouvresFlag Then

                            'reset local variables
                            overhang = Nothing
                            overhang_Solar = Nothing
                            overhang_npc = 0.0

                            'reset local variables
                            FinLeft = Nothing
                            FinLeft_Solar = Nothing
                            FinLeft_npc = 0.0
                            FinRight = Nothing
                            FinRight_Solar = Nothing
                            FinRight_npc = 0.0

                            'reset local variables for shading louvres calculations
                            louvres = Nothing
                            louvres_Solar = Nothing
                            louvres_total_npc = 0.0

                            'calculate local shading
                            ShadingCalculations.GetHourShadeCoefficientFromLocalShading(_localShading, _latitude_deg, DayOftheYear, solarHour, orientationAngle, Window_W, Window_H, 90, overhang, overhang_Solar, overhang_npc, FinLeft, FinLeft_Solar, FinLeft_npc, FinRight, FinRight_Solar, FinRight_npc, louvres, louvres_Solar, louvres_total_npc)

                        End If

                    End If

                    ' The cell outline pen depends on γz: from 90 to 270 inclusive it uses
                    ' ciPEN80, otherwise ciPEN1. This is the same range in which the sub-legend
                    ' shows the NaturalShade text and leaves out the PC lines.
                    doc.CreateRectangle(True, "0", If(gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270, VelmeMex.Drawings.Constants.PenColors.ciPEN80, VelmeMex.Drawings.Constants.PenColors.ciPEN1), table_Point2.TogPoint, rectW, rectH, VelmeMex.Drawings.Constants.Hatches.ciHT0, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1)

                    'shading calculation according to theory
                    Dim UntermosMatrix As Matrix = New Matrix
                    ' Drawing units per window unit, so the window width maps exactly onto the
                    ' cell width; e.g. a 1.5-wide window gives theta_x = 30 / 1.5 = 20.
                    Dim theta_x As Double = rectW / Window_W
                    UntermosMatrix.ScaleMatrix(theta_x, theta_x, theta_x)
                    ' The same matrix, scaled by theta_x and moved to the cell corner, is applied
                    ' to every device polyline of this cell, so they line up with the rectangle
                    ' drawn above.
                    UntermosMatrix.TranslateMatrix(table_Point2.TogPoint)

                    'draw overhang
                    If overhang IsNot Nothing Then
                        ' TransformBy changes the polyline itself; its return value is not used,
                        ' and later calls use the transformed object.
                        overhang.TransformBy(UntermosMatrix)
                        ' Only the overhang outline is trimmed, and only after the transform,
                        ' because the mark line is already in drawing coordinates.
                        overhang.TrimRectangeByLineMarkBottomSegmentWithZeta(shadingPolygonRectMark)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN0, 0, "0", overhang.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        ' A sunlit projection is drawn only when its device outline exists; it is
                        ' drawn with the device's pen plus the extra colour argument (red, blue,
                        ' magenta or grey), while outlines pass Nothing there.
                        If overhang_Solar IsNot Nothing Then
                            overhang_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN0, 0, "0", overhang_Solar.ToVdPolyline(Nothing).VertexList, Color.Red, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw FinLeft
                    If FinLeft IsNot Nothing Then
                        FinLeft.TransformBy(UntermosMatrix)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN4, 0, "0", FinLeft.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        If FinLeft_Solar IsNot Nothing Then
                            FinLeft_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN4, 0, "0", FinLeft_Solar.ToVdPolyline(Nothing).VertexList, Color.Blue, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw FinRight
                    If FinRight IsNot Nothing Then
                        FinRight.TransformBy(UntermosMatrix)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN5, 0, "0", FinRight.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        If FinRight_Solar IsNot Nothing Then
                            FinRight_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN5, 0, "0", FinRight_Solar.ToVdPolyline(Nothing).VertexList, Color.Magenta, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw louvres
                    If louvres IsNot Nothing Then
                        ' Each louvre polyline is transformed and drawn separately with the same
                        ' matrix; louvres have no legend block and no PC line.
                        For Each louv As Geometry.Polyline In louvres
                            louv.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN8, 0, "0", louv.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        Next
                        If louvres_Solar IsNot Nothing Then
                            For Each louv As Geometry.Polyline In louvres_Solar
                                louv.TransformBy(UntermosMatrix)
                                doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN8, 0, "0", louv.ToVdPolyline(Nothing).VertexList, Color.Gray, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                            Next
                        End If
                    End If

                    ' The cell's text block starts 5 units below the cell corner and stacks
                    ' downward.
                    Dim txtLegend_P2_Hour As Point = table_Point2.PolarDown(5)
                    Me.AddOneDaySubLegend(doc, txtLegend_P2_Hour, Month, DayOfMonth, overhang_npc, FinLeft_npc, FinRight_npc, solarHour, omega_deg, delta_deg, thita_deg, gamma_deg, gamma_s_deg, gamma_z_deg, alpha_deg, defaultHeight, defaultLineSpace)
                    ' Set before a possible wrap, so it keeps the row this cell was drawn in.
                    lastRow_Point = table_Point1

                    ' Moves to the next cell slot; see the 50-unit step example above.
                    table_Point2 = table_Point2.PolarRight(rectW + distBetwRectAndSampleRect)

                    ' The wrap test runs after the slot moves. When it exceeds b_max, the row
                    ' start and the next slot both drop by rectH + 30 (70 for a 40-high cell) and
                    ' return to x = 10.
                    If table_Point2.X > b_max Then
                        'move table_Point2 to the starting X coordinate and Y plus the rectH + distBetwFirstAndLastRect
                        table_Point1 = table_Point1.PolarDown(rectH + distBetwFirstAndLastRect)
                        table_Point2 = table_Point1
                        ' Keeps the trimming line at the same place relative to the new row,
                        ' shifted by the same row step.
                        shadingPolygonRectMark = shadingPolygonRectMark.GetOffset(rectH + distBetwFirstAndLastRect, Point.Zero)
                    End If

                End If

                ' Runs whether or not the hour was sunlit, so every hour 1 to 24 is tried exactly
                ' once.
                solarHour += 1

            Loop While solarHour <= 24

            ' The main legend starts 30 units below the last drawn row; if no hour was sunlit,
            ' that is 30 below the initial corner.
            Dim p_start = lastRow_Point.PolarDown(distBetwFirstAndLastRect)
            Me.AddLegend1(doc, p_start, Month, DayOfMonth, Orientation_Enum, Window_W, Window_H, gamma_deg, defaultHeight2, defaultLineSpace)

            ' Each enabled device legend is placed 80 units right of the previous block. For
            ' example, with the overhang and the right fin on, they go at +80 and +160, and the
            ' terminology block at +240.
            If _localShading IsNot Nothing Then

                If _localShading.OverHangFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendOverHang(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

                If _localShading.LeftSideFinFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendLeftSideFin(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

                If _localShading.RightSideFinFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendRightSideFin(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

            End If

            ' The terminology block always comes last, 80 units right of whatever block was placed
            ' before it.
            p_start = p_start.PolarRight(80)
            Me.AddLegendTerminology(doc, p_start, defaultHeight2, defaultLineSpace)

        End Sub

        ''' <summary>
        ''' Draws 12 cells, one per month, each for day DayOfMonth at the fixed solar hour Solar_H.
        ''' Unlike the daily sketch, months with the sun down still get a cell, so the grid always
        ''' has 12 positions.
        ''' </summary>
        Public Sub GetOneYearSketch(ByVal doc As VelmeMex.Drawings.Document, ByVal Orientation_Enum As Orientations, ByVal DayOfMonth As Integer, ByVal Solar_H As Integer, ByVal Window_W As Double, ByVal Window_H As Double)

            ' Same guard as the daily sketch: a non-positive window side draws nothing and avoids
            ' division by zero.
            If Window_W <= 0.0 Or Window_H <= 0.0 Then Exit Sub

            'constants
            Dim xRectInitial As Double = 10.0
            Dim yRectInitial As Double = 160.0
            Dim table_Point1 As Point = New Point(xRectInitial, yRectInitial)
            Dim table_Point2 As Point = New Point(xRectInitial, yRectInitial)
            Dim rectW As Double = 30.0
            Dim rectH As Double = rectW * (Window_H / Window_W)
            Dim defaultHeight As Double = 2.0
            Dim defaultHeight2 As Double = 2.5
            ' The step here is 30 + 25 = 55, so cells start at x = 10, 65, 120, 175, 230, 285; the
            ' next, 340, wraps, giving two rows of 6 months.
            Dim distBetwRectAndSampleRect As Double = 25.0
            Dim distBetwFirstAndLastRect As Double = 30.0
            Dim b_max As Double = 320.0
            Dim defaultLineSpace As Double = 1.0
            Dim orientationAngle As Double = GetAngle(Orientation_Enum)
            Dim gamma_deg As Double = orientationAngle - 180

            'defined day of the year
            Dim DayOftheYear As Integer

            'local variables for shading calculations per hour
            Dim alpha_deg As Double = 0.0
            Dim gamma_s_deg As Double = 0.0
            Dim gamma_z_deg As Double = 0.0
            Dim omega_deg As Double = 0.0
            Dim delta_deg As Double = 0.0
            Dim thita_deg As Double = 0.0

            'local variables for shading calculations per month
            Dim overhang As Geometry.Polyline = Nothing
            Dim overhang_Solar As Geometry.Polyline = Nothing
            Dim overhang_npc As Double = 0.0

            'local variables for shading fins calculations
            Dim FinLeft As Geometry.Polyline = Nothing
            Dim FinLeft_Solar As Geometry.Polyline = Nothing
            Dim FinLeft_npc As Double = 0.0
            Dim FinRight As Geometry.Polyline = Nothing
            Dim FinRight_Solar As Geometry.Polyline = Nothing
            Dim FinRight_npc As Double = 0.0

            'local variables for shading louvres calculations
            Dim louvres As List(Of Geometry.Polyline) = Nothing
            Dim louvres_Solar As List(Of Geometry.Polyline) = Nothing
            Dim louvres_total_npc As Double = 0.0

            'Calculate line marked path for trimming
            Dim VertexLinMark As New Generic.List(Of Global.VelmeMex.Geometry.Vertex)
            VertexLinMark.Add(New Global.VelmeMex.Geometry.Vertex(table_Point1.PolarDown(distBetwFirstAndLastRect - 5), 0))
            VertexLinMark.Add(New Global.VelmeMex.Geometry.Vertex(table_Point1.PolarDown(distBetwFirstAndLastRect - 5).PolarRight(b_max), 0))
            Dim shadingPolygonRectMark As Geometry.Polyline = New Geometry.Polyline(VertexLinMark, False)

            'loop for 12 months of the year
            Dim solarMonth As Integer = 1
            ' The day of the year is recomputed for each month from the same DayOfMonth, so the
            ' study compares one fixed date per month.
            Do

                'defined day of the year
                DayOftheYear = GetDayOfTheYear(solarMonth, DayOfMonth)

                'local variables for shading calculations per hour
                alpha_deg = 0.0
                gamma_s_deg = 0.0
                gamma_z_deg = 0.0
                omega_deg = 0.0
                delta_deg = 0.0
                thita_deg = 0.0

                ' The same solar hour is used for every month; only the day of the year changes
                ' between iterations.
                Sun.GetSolarAltitudeAndAzimuthAndIncidenceAngle(_latitude_deg, DayOftheYear, Solar_H, 0, orientationAngle, 90, alpha_deg, gamma_s_deg, gamma_z_deg, thita_deg, omega_deg, delta_deg)

                ' A sunlit month gets the full cell with device geometry; otherwise the else
                ' branch draws a plain ciPENDarkRed rectangle and the short three-line legend.
                If alpha_deg > 0.0 Then

                    If _localShading IsNot Nothing Then

                        If _localShading.OverHangFlag Or _localShading.LeftSideFinFlag Or _localShading.RightSideFinFlag Or _localShading.LouvresFlag Then

                            'reset local variables
                            overhang = Nothing
                            overhang_Solar = Nothing
                            overhang_npc = 0.0

                            'reset local variables
                            FinLeft = Nothing
                            FinLeft_Solar = Nothing
                            FinLeft_npc = 0.0
                            FinRight = Nothing
                            FinRight_Solar = Nothing
                            FinRight_npc = 0.0

                            'reset local variables for shading louvres calculations
                            louvres = Nothing
                            louvres_Solar = Nothing
                            louvres_total_npc = 0.0

                            'calculate local shading
                            ShadingCalculations.GetHourShadeCoefficientFromLocalShading(_localShading, _latitude_deg, DayOftheYear, Solar_H, orientationAngle, Window_W, Window_H, 90, overhang, overhang_Solar, overhang_npc, FinLeft, FinLeft_Solar, FinLeft_npc, FinRight, FinRight_Solar, FinRight_npc, louvres, louvres_Solar, louvres_total_npc)

                        End If

                    End If

                    ' Same γz rule for the outline pen as in the daily sketch: ciPEN80 from 90 to
                    ' 270 inclusive, otherwise ciPEN1.
                    doc.CreateRectangle(True, "0", If(gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270, VelmeMex.Drawings.Constants.PenColors.ciPEN80, VelmeMex.Drawings.Constants.PenColors.ciPEN1), table_Point2.TogPoint, rectW, rectH, VelmeMex.Drawings.Constants.Hatches.ciHT0, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1)

                    'shading calculation according to theory
                    Dim UntermosMatrix As Matrix = New Matrix
                    Dim theta_x As Double = rectW / Window_W
                    UntermosMatrix.ScaleMatrix(theta_x, theta_x, theta_x)
                    UntermosMatrix.TranslateMatrix(table_Point2.TogPoint)

                    'draw overhang
                    If overhang IsNot Nothing Then
                        overhang.TransformBy(UntermosMatrix)
                        overhang.TrimRectangeByLineMarkBottomSegmentWithZeta(shadingPolygonRectMark)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN0, 0, "0", overhang.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        If overhang_Solar IsNot Nothing Then
                            overhang_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN0, 0, "0", overhang_Solar.ToVdPolyline(Nothing).VertexList, Color.Red, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw FinLeft
                    If FinLeft IsNot Nothing Then
                        FinLeft.TransformBy(UntermosMatrix)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN4, 0, "0", FinLeft.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        If FinLeft_Solar IsNot Nothing Then
                            FinLeft_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN4, 0, "0", FinLeft_Solar.ToVdPolyline(Nothing).VertexList, Color.Blue, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw FinRight
                    If FinRight IsNot Nothing Then
                        FinRight.TransformBy(UntermosMatrix)
                        doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN5, 0, "0", FinRight.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        If FinRight_Solar IsNot Nothing Then
                            FinRight_Solar.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN5, 0, "0", FinRight_Solar.ToVdPolyline(Nothing).VertexList, Color.Magenta, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        End If
                    End If

                    'draw louvres
                    If louvres IsNot Nothing Then
                        For Each louv As Geometry.Polyline In louvres
                            louv.TransformBy(UntermosMatrix)
                            doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN8, 0, "0", louv.ToVdPolyline(Nothing).VertexList, Nothing, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                        Next
                        If louvres_Solar IsNot Nothing Then
                            For Each louv As Geometry.Polyline In louvres_Solar
                                louv.TransformBy(UntermosMatrix)
                                doc.CreatePline(True, VelmeMex.Drawings.Constants.PenColors.ciPEN8, 0, "0", louv.ToVdPolyline(Nothing).VertexList, Color.Gray, VelmeMex.Drawings.Constants.Hatches.ciHTNone, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1, "")
                            Next
                        End If
                    End If

                    Dim txtLegend_P2_Month As Point = table_Point2.PolarDown(5)

                    ' Uses the month overload with angles and percentages; the parameter order
                    ' differs from AddOneDaySubLegend, where the percentages come before the hour.
                    Me.AddOneMonthSubLegend(doc, txtLegend_P2_Month, solarMonth, monthDay, Solar_H, overhang_npc, FinLeft_npc, FinRight_npc, omega_deg, delta_deg, thita_deg, gamma_deg, gamma_s_deg, gamma_z_deg, alpha_deg, defaultHeight, defaultLineSpace)

                Else
                    ' Night cell: it keeps the grid position but shows no device geometry and no
                    ' angles.
                    doc.CreateRectangle(True, "0", VelmeMex.Drawings.Constants.PenColors.ciPENDarkRed, table_Point2.TogPoint, rectW, rectH, VelmeMex.Drawings.Constants.Hatches.ciHT0, 1, VelmeMex.Drawings.Constants.LineTypes.SOLID, 1)
                    Dim txtLegend_P2_Month As Point = table_Point2.PolarDown(5)
                    Me.AddOneMonthSubLegend(doc, txtLegend_P2_Month, solarMonth, monthDay, Solar_H, defaultHeight, defaultLineSpace)
                End If

                table_Point2 = table_Point2.PolarRight(rectW + distBetwRectAndSampleRect)

                ' The wrap is skipped after month 12, so table_Point1 stays on the last filled row
                ' and the legend below is placed under it; with 6 cells per row, only month 6
                ' triggers a wrap.
                If table_Point2.X > b_max And solarMonth <> 12 Then
                    'move table_Point2 to the starting X coordinate and Y plus the rectH + distBetwFirstAndLastRect
                    table_Point1 = table_Point1.PolarDown(rectH + distBetwFirstAndLastRect)
                    table_Point2 = table_Point1
                    shadingPolygonRectMark = shadingPolygonRectMark.GetOffset(rectH + distBetwFirstAndLastRect, Point.Zero)
                End If

                solarMonth += 1

            Loop While solarMonth <= 12

            ' Unlike the daily sketch, this uses table_Point1 directly, which the month-12 rule
            ' above keeps on the last row.
            Dim p_start = table_Point1.PolarDown(distBetwFirstAndLastRect)
            Me.AddLegend1(doc, p_start, Orientation_Enum, Window_W, Window_H, gamma_deg, defaultHeight2, defaultLineSpace)

            If _localShading IsNot Nothing Then

                If _localShading.OverHangFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendOverHang(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

                If _localShading.LeftSideFinFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendLeftSideFin(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

                If _localShading.RightSideFinFlag Then
                    p_start = p_start.PolarRight(80)
                    Me.AddLegendRightSideFin(doc, p_start, defaultHeight2, defaultLineSpace)
                End If

            End If

            p_start = p_start.PolarRight(80)
            Me.AddLegendTerminology(doc, p_start, defaultHeight2, defaultLineSpace)

        End Sub

        ''' <summary>
        ''' Builds the text lines for one sunlit month cell and writes them downward from p2, each
        ''' line tHeight + tLineSpace below the previous (3.0 units with the sketch values).
        ''' </summary>
        Sub AddOneMonthSubLegend(doc As VelmeMex.Drawings.Document, p2 As Point, month As Integer, DayOfMonth As Integer, H As Integer, npc_overhang As Double, npc_LeftFin As Double, npc_RightFin As Double, omega_deg As Double, delta_deg As Double, thita_deg As Double, gamma_deg As Double, gamma_s_deg As Double, gamma_z_deg As Double, alpha_deg As Double, tHeight As Double, tLineSpace As Double)

            Dim p2_out As Point = p2

            Dim listp2 As Generic.List(Of String) = New Generic.List(Of String)
            listp2.Add(String.Format("{0}", GetMonthName21(month, Application.Current.Language)))
            ' For γz from 90 to 270 inclusive, the hour line shows the NaturalShade label instead
            ' of ω, and the PC lines below are left out.
            If gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270 Then
                listp2.Add(String.Format("{0} = {1}:00, {2}", ObjectInfo.LocalizedString("SolarTime"), H, ObjectInfo.LocalizedString("NaturalShade")))
                ' Local hour is shown as the solar hour plus a fixed 2, e.g. solar hour 13 is
                ' printed as 15:00.
                listp2.Add(String.Format("{0} = {1}:00", ObjectInfo.LocalizedString("LocalHour"), H + 2))
            Else
                listp2.Add(String.Format("{0} = {1}:00, ω = {2:N2}°", ObjectInfo.LocalizedString("SolarTime"), H, omega_deg))
                listp2.Add(String.Format("{0} = {1}:00", ObjectInfo.LocalizedString("LocalHour"), H + 2))
            End If
            listp2.Add(String.Format("δ = {0:N2}°, θ = {1:N2}°", delta_deg, thita_deg))
            listp2.Add(String.Format("γ = {0:N2}°, γs = {1:N2}°", gamma_deg, gamma_s_deg))
            listp2.Add(String.Format("γz = {0:N2}°, αs = {1:N2}°", gamma_z_deg, alpha_deg))

            ' One PC line is added per enabled overhang or fin, using the percentages computed for
            ' this cell, formatted with one decimal place.
            If _localShading IsNot Nothing Then
                If Not (gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270) Then
                    If _localShading.OverHangFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("Overhang"), npc_overhang))
                    If _localShading.LeftSideFinFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("LeftFin"), npc_LeftFin))
                    If _localShading.RightSideFinFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("RightFin"), npc_RightFin))
                End If
            End If

            ' The lambda captures p2_out and moves it down after each text, so the lines are
            ' written in list order from top to bottom.
            listp2.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p2_out.TogPoint, tHeight, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p2_out = p2_out.PolarDown(tHeight + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Short legend for a cell where the sun is below the horizon: month name, solar hour with
        ''' a fixed label, and local hour (+2), with no angles or percentages.
        ''' </summary>
        Sub AddOneMonthSubLegend(doc As VelmeMex.Drawings.Document, p2 As Point, month As Integer, DayOfMonth As Integer, H As Integer, tHeight As Double, tLineSpace As Double)

            Dim p2_out As Point = p2

            Dim listp2 As Generic.List(Of String) = New Generic.List(Of String)
            listp2.Add(String.Format("{0}", GetMonthName21(month, Application.Current.Language)))
            listp2.Add(String.Format("{0} = {1}:00, ΝΥΧΤΑ", ObjectInfo.LocalizedString("SolarTime"), H))
            listp2.Add(String.Format("{0} = {1}:00", ObjectInfo.LocalizedString("LocalHour"), H + 2))

            listp2.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p2_out.TogPoint, tHeight, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p2_out = p2_out.PolarDown(tHeight + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Daily counterpart of AddOneMonthSubLegend with the same lines and rules; note that the
        ''' npc arguments come before H in its parameter list.
        ''' </summary>
        Sub AddOneDaySubLegend(doc As VelmeMex.Drawings.Document, p2 As Point, month As Integer, DayOfMonth As Integer, npc_overhang As Double, npc_LeftFin As Double, npc_RightFin As Double, H As Integer, omega_deg As Double, delta_deg As Double, thita_deg As Double, gamma_deg As Double, gamma_s_deg As Double, gamma_z_deg As Double, alpha_deg As Double, tHeight As Double, tLineSpace As Double)

            Dim p2_out As Point = p2

            Dim listp2 As Generic.List(Of String) = New Generic.List(Of String)
            listp2.Add(String.Format("{0}", GetMonthName21(month, Application.Current.Language)))
            If gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270 Then
                listp2.Add(String.Format("{0} = {1}:00, {2}", ObjectInfo.LocalizedString("SolarTime"), H, ObjectInfo.LocalizedString("NaturalShade")))
                listp2.Add(String.Format("{0} = {1}:00", ObjectInfo.LocalizedString("LocalHour"), H + 2))
            Else
                listp2.Add(String.Format("{0} = {1}:00, ω = {2:N2}°", ObjectInfo.LocalizedString("SolarTime"), H, omega_deg))
                listp2.Add(String.Format("{0} = {1}:00", ObjectInfo.LocalizedString("LocalHour"), H + 2))
            End If
            listp2.Add(String.Format("δ = {0:N2}°, θ = {1:N2}°", delta_deg, thita_deg))
            listp2.Add(String.Format("γ = {0:N2}°, γs = {1:N2}°", gamma_deg, gamma_s_deg))
            listp2.Add(String.Format("γz = {0:N2}°, αs = {1:N2}°", gamma_z_deg, alpha_deg))

            If _localShading IsNot Nothing Then
                If Not (gamma_z_deg >= 90 AndAlso gamma_z_deg <= 270) Then
                    If _localShading.OverHangFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("Overhang"), npc_overhang))
                    If _localShading.LeftSideFinFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("LeftFin"), npc_LeftFin))
                    If _localShading.RightSideFinFlag Then listp2.Add(String.Format("{0} PC = {1:N1}%", ObjectInfo.LocalizedString("RightFin"), npc_RightFin))
                End If
            End If

            listp2.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p2_out.TogPoint, tHeight, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p2_out = p2_out.PolarDown(tHeight + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Main legend for the daily study, headed by the GraphicalDailyShadingStudy label. Its
        ''' date line shows only the month name, and the lines step down by tHeight2 + tLineSpace
        ''' (3.5 units with the sketch values).
        ''' </summary>
        Sub AddLegend1(doc As VelmeMex.Drawings.Document, p3 As Point, Month As Integer, DayOfMonth As Integer, Orientation_Enum As Orientations, Window_W As Double, Window_H As Double, gamma_deg As Double, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3
            ' Falls back to the NotDefined label followed by "!!!" when no shading device is set,
            ' so this legend can be drawn without one.
            Dim shadingName As String = If(_localShading Is Nothing, String.Format("{0} !!!", ObjectInfo.LocalizedString("NotDefined")), _localShading.Name)

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(ObjectInfo.LocalizedString("GraphicalDailyShadingStudy"))
            listp3.Add("=============================")
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("Project"), _ProjectCode))
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("ExternalShader"), shadingName))
            listp3.Add(String.Format("{0} : {1} ", ObjectInfo.LocalizedString("Location"), _locationName))
            listp3.Add(String.Format("{0} : φ = {1:N2}°", ObjectInfo.LocalizedString("Latitude"), _latitude_deg))
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("Date"), GetMonthName21(Month, Application.Current.Language)))
            listp3.Add(String.Format("{0} WxH :  {1:N2}x{2:N2} m", ObjectInfo.LocalizedString("WindowDimensions"), Window_W, Window_H))
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("WindowOrientation"), Geometry.Coordinates.new_orienToStr(Orientation_Enum, Application.Current.Language, True)))
            listp3.Add(String.Format("{0} : γ = {1:N2}°", ObjectInfo.LocalizedString("WindowAzimuthAngle"), gamma_deg))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Yearly variant: the GraphicalYearlyShadingStudy heading and no date line, since the
        ''' sheet covers all months.
        ''' </summary>
        Sub AddLegend1(doc As VelmeMex.Drawings.Document, p3 As Point, Orientation_Enum As Orientations, Window_W As Double, Window_H As Double, gamma_deg As Double, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3
            Dim shadingName As String = If(_localShading Is Nothing, String.Format("{0} !!!", ObjectInfo.LocalizedString("NotDefined")), _localShading.Name)

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(ObjectInfo.LocalizedString("GraphicalYearlyShadingStudy"))
            listp3.Add("=============================")
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("Project"), _ProjectCode))
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("ExternalShader"), shadingName))
            listp3.Add(String.Format("{0} : {1} ", ObjectInfo.LocalizedString("Location"), _locationName))
            listp3.Add(String.Format("{0} : φ = {1:N2}°", ObjectInfo.LocalizedString("Latitude"), _latitude_deg))
            listp3.Add(String.Format("{0} WxH :  {1:N2}x{2:N2} m", ObjectInfo.LocalizedString("WindowDimensions"), Window_W, Window_H))
            listp3.Add(String.Format("{0} : {1}", ObjectInfo.LocalizedString("WindowOrientation"), Geometry.Coordinates.new_orienToStr(Orientation_Enum, Application.Current.Language, True)))
            listp3.Add(String.Format("{0} : γ = {1:N2}°", ObjectInfo.LocalizedString("WindowAzimuthAngle"), gamma_deg))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Reads _localShading without a null check, so it must only be called when a shading
        ''' device is set, as both sketches ensure; its text uses ciPEN0, the same pen as the
        ''' overhang geometry.
        ''' </summary>
        Sub AddLegendOverHang(doc As VelmeMex.Drawings.Document, p3 As Point, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(String.Format("{0}", ObjectInfo.LocalizedString("Cat_OverHang")))
            listp3.Add("=============================")
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_OverHangVerticalOffset"), _localShading.OverHangVerticalOffset))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_OverHangProjection"), _localShading.OverHangProjection))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_OverHanghHorizontalOverlap"), _localShading.OverHanghHorizontalOverlap))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPEN0, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Same precondition as AddLegendOverHang; it uses ciPEN4 to match the left fin geometry
        ''' and lists its projection, offset and top and bottom overlaps in metres.
        ''' </summary>
        Sub AddLegendLeftSideFin(doc As VelmeMex.Drawings.Document, p3 As Point, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(String.Format("{0}", ObjectInfo.LocalizedString("Cat_LeftSideFin")))
            listp3.Add("=============================")
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_LeftSideFinProjection"), _localShading.LeftSideFinProjection))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_LeftSideFinHorizontalOffset"), _localShading.LeftSideFinHorizontalOffset))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_LeftSideTopOverlap"), _localShading.LeftSideTopOverlap))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_LeftSideBottomOverlap"), _localShading.LeftSideBottomOverlap))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPEN4, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Same precondition; it uses ciPEN5 to match the right fin geometry and lists the right
        ''' fin's four dimensions in metres.
        ''' </summary>
        Sub AddLegendRightSideFin(doc As VelmeMex.Drawings.Document, p3 As Point, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(String.Format("{0}", ObjectInfo.LocalizedString("Cat_RightSideFin")))
            listp3.Add("=============================")
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_RightSideFinProjection"), _localShading.RightSideFinProjection))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_RightSideFinHorizontalOffset"), _localShading.RightSideFinHorizontalOffset))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_RightSideTopOverlap"), _localShading.RightSideTopOverlap))
            listp3.Add(String.Format("{0} : {1:N2} m", ObjectInfo.LocalizedString("Name_RightSideBottomOverlap"), _localShading.RightSideBottomOverlap))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPEN5, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

        ''' <summary>
        ''' Lists the symbol meanings used in the cell texts; it does not depend on _localShading,
        ''' so it is drawn in every study.
        ''' </summary>
        Sub AddLegendTerminology(doc As VelmeMex.Drawings.Document, p3 As Point, tHeight2 As Double, tLineSpace As Double)

            Dim p3_out As Point = p3

            Dim listp3 As Generic.List(Of String) = New Generic.List(Of String)
            listp3.Add(String.Format("{0}", ObjectInfo.LocalizedString("Legend")))
            listp3.Add("=============================")
            listp3.Add(String.Format("δ = {0}", ObjectInfo.LocalizedString("EarthDeclinationAngle")))
            listp3.Add(String.Format("ω = {0}", ObjectInfo.LocalizedString("EarthHourAngle")))
            listp3.Add(String.Format("γ = {0}", ObjectInfo.LocalizedString("WindowAzimuthAngle")))
            listp3.Add(String.Format("γs = {0}", ObjectInfo.LocalizedString("SolarAzimuthAngle")))
            listp3.Add(String.Format("γz = {0}", ObjectInfo.LocalizedString("WindowSolarAzimuthAngle")))
            listp3.Add(String.Format("αs = {0}", ObjectInfo.LocalizedString("SolarAngle")))
            listp3.Add(String.Format("θ = {0}", ObjectInfo.LocalizedString("IncidentAngle")))

            listp3.ForEach(
                Sub(t As String)
                    doc.CreateText(True, t, p3_out.TogPoint, tHeight2, 0, VelmeMex.Drawings.Constants.PenColors.ciPENColor, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerCen, "0", 0)
                    p3_out = p3_out.PolarDown(tHeight2 + tLineSpace)
                End Sub)

        End Sub

#End Region

#Region " Public Properties "

        ''' <summary>
        ''' Returns the cached string table, or builds a new one for the current language if the
        ''' field is Nothing; that fallback is not stored, so each such call creates a fresh
        ''' instance.
        ''' </summary>
        Public ReadOnly Property ObjectInfo As LocalizedStrings
            Get
                If _Strings Is Nothing Then
                    Return New LocalizedStrings(String.Format("objectinfo\Cooling.LocalShading_{0}", Application.Current.Language))
                End If
                Return _Strings
            End Get
        End Property

#End Region

    End Class

End Namespace
