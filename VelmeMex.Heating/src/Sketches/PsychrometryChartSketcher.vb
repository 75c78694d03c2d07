' Draws one zone's cooling data into a VectorDraw document: either the air handling unit schematic
' block filled with state-point values, or a psychrometric chart with the zone's process lines,
' point marks, legend and block. Unit names are looked up once in the constructor and used in
' every label. Each Draw method clears the document and suspends redraw while it rebuilds, so each
' call replaces what was shown before. The shared Pdf functions draw into a new document, zoom to
' extents and save it as a temporary .pdf file, returning its path.
Option Strict On
Option Explicit On

Imports VelmeMex.Units
Imports VelmeMex.Drawings
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Heating.Elements
Imports Infragistics.Win.UltraWinGrid
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Heating.Constants

Namespace Sketches
    Public Class PsychrometryChartSketcher

        Protected _Project As HeatingProject
        Private UnitT As String
        Private Document As Document
        Private UnitW As String
        Private UnitP As String
        Private UnitQwo As String
        Private UnitPwo As String

        Public Sub New(Document As Document, project As HeatingProject)
            Me.Document = document
            _Project = project

            ' Unit descriptions are cached here, so labels use the project units as they were when
            ' this object was created.
            UnitT = Units.UnitConverter.GetUnitDescription(project.Units.Unit_Temperature)
            UnitW = Units.UnitConverter.GetUnitDescription(project.Units.Unit_AirAbsoluteHumidity)
            UnitP = Units.UnitConverter.GetUnitDescription(project.Units.Unit_Power, True)
            UnitQwo = Units.UnitConverter.GetUnitDescription(project.Units.Unit_AirFlowRate)
            UnitPwo = Units.UnitConverter.GetUnitDescription(project.Units.Unit_Power)

            Init()
        End Sub

        Private Sub Init()
        End Sub

#Region "draw AHU sketch"
        Private Function CreateAHUFigures(f As Flat) As List(Of vdFigure)
            Dim Figures = New List(Of vdFigure)

            ' GetAHUBlockName returns a path relative to the blocks folder, and it is passed to
            ' LoadBlock unchanged.
            Dim BLKName As String = GetAHUBlockName(f)
            Dim attributes = GetAHUBlockAttributes(f)
            Dim block = Document.LoadBlock(BLKName, "")
            ' The insert goes at the origin on layer "0". Its attribute values come from the
            ' zone's chart segments, keyed by tag name.
            Dim ins = Document.CreateVDInsert(False, block, New VectorDraw.Geometry.gPoint(0, 0), "0", 0, 1, 1, 1, attributes)
            Figures.Add(ins)

            Return Figures
        End Function
        Public Sub DrawZoneAHUSketch(f As Flat)

            ' Redraw stays off while the document is cleared and refilled, then one redraw shows
            ' the finished result.
            Document.DisableRedraw = True

            Document.ClearEntities()

            Dim Figures = CreateAHUFigures(f)
            Document.AddFigures(Figures, "")

            Document.Redraw(True)
            Document.DisableRedraw = False

        End Sub
#End Region

#Region "draw Psychrometry Chart"
        Public Sub DrawZonePsychrometricChart(f As Flat, Optional lAddZoneLegend As Boolean = True, Optional lAddZoneBlock As Boolean = True)
            Document.DisableRedraw = True

            Document.ClearEntities()


            Dim altitude As Integer = _Project.PsychrometryChartSettings.Altitude
            Dim width As Integer = _Project.PsychrometryChartSettings.Width
            Dim height As Integer = _Project.PsychrometryChartSettings.Height
            Dim Tdbmin As Integer = _Project.PsychrometryChartSettings.Tdbmin
            Dim Tdbmax As Integer = _Project.PsychrometryChartSettings.Tdbmax
            Dim Wmax As Integer = _Project.PsychrometryChartSettings.Wmax
            Dim Wmin As Integer = _Project.PsychrometryChartSettings.Wmin
            ' The Tdb step is the whole span. For example, Tdbmin 0 and Tdbmax 50 give 50. The W
            ' step is Wmax itself.
            Dim tdbStep As Integer = Tdbmax - Tdbmin
            Dim wStep As Integer = Wmax


            Dim sAirTdb As String = Applications.SimpleLocalization.L("Air Dry bulb temperature", "Θερμοκρασία ξηρού βολβού αέρα")
            Dim sAirWbulb As String = Applications.SimpleLocalization.L("Air Humidity ratio", "Λόγος υγρασίας αερα")
            Dim xaxisText As String = $"{sAirTdb} (Tdb) {UnitT}"
            Dim yaxisText As String = $"{sAirWbulb}  (W) {UnitW}"

            ' The chart takes its altitude, its optional curve and comfort-zone flags and its
            ' width, height and axis ranges from the project's chart settings. The axis captions
            ' combine localized text with the project units.
            Dim chart As New Drawings.Charts.PsychrometricChart(_Project.PsychrometryChartSettings.Altitude,
                                                   _Project.PsychrometryChartSettings.AddRelativeHumidityCurvesFlag,
                                                   _Project.PsychrometryChartSettings.AddTWbulbSlopelinesFlag,
                                                   _Project.PsychrometryChartSettings.AddSummerComfortZoneFlag,
                                                   _Project.PsychrometryChartSettings.AddWinterComfortZoneFlag,
                                                   "", width, height,
                                                   xaxisText, Tdbmin, Tdbmax, tdbStep, "N0", True,
                                                   yaxisText, Wmin, Wmax, wStep, "N0", True,
                                                   Nothing, 0F, 2.0, 2.5, 2.5, 4, False)

            ' Without psychrometry data, or with no segments, only the empty chart is drawn, with
            ' no legend, block or process lines.
            If f.ZoneHasPsychrometry AndAlso f.PsychrometryData.PsychrometryChartSegments.Count > 0 Then

                If lAddZoneLegend Then
                    AddZoneLegend(chart, f)
                End If

                If lAddZoneBlock Then
                    AddZoneBlock(chart, f)
                End If

                For Each seg1 In f.PsychrometryData.PsychrometryChartSegments

                    ' Val reads the leading number of ToPoint, so a segment whose ToPoint gives
                    ' zero or less has no successor and draws nothing.
                    If Val(seg1.ToPoint) > 0 Then

                        ' The successor is the first segment whose Point equals this ToPoint; any
                        ' later duplicates are ignored.
                        Dim seg2 = f.PsychrometryData.PsychrometryChartSegments.Where(Function(s) s.Point = seg1.ToPoint).FirstOrDefault
                        If seg2 IsNot Nothing Then

                            Dim p1 As New VelmeMex.Geometry.Point(seg1.Tdbulb, seg1.W)
                            Dim p2 As New VelmeMex.Geometry.Point(seg2.Tdbulb, seg2.W)
                            If seg1.Shape = "LINE" Then
                                Dim line = New VelmeMex.Geometry.Polyline(p1, p2)
                                chart.AddPolyline(line, "", Color.Red, LineTypes.Dashed, , , , )
                            ElseIf seg1.Shape = "ARC" Then
                                ' The ARC's middle vertex lies at p1's height, three quarters of
                                ' the way from p2 to p1 in X. For p1 (30, 10) and p2 (10, 6), that
                                ' gives (25, 10); the corners are then filleted to form the curve.
                                Dim pm As New Geometry.Point(p2.X + (p1.X - p2.X) * 0.75, p1.Y)
                                Dim line = New VelmeMex.Geometry.Polyline(New Geometry.Point() {p1, pm, p2})
                                line.FilletByAddingVertexes(20, 6)
                                chart.AddPolyline(line, "", Color.Red, LineTypes.SOLID, , , , )
                            End If
                            ' A mark labelled with the segment's Point is drawn only for a segment
                            ' that has a successor, so a chain's end point gets no mark of its
                            ' own.
                            chart.AddMark(p1, 1.8, Nothing, LineTypes.Dashed, 0, Drawings.Charts.Element.FillPatterns.SOLID, Nothing, seg1.Point)

                        End If
                    End If
                Next

            End If

            If chart IsNot Nothing Then chart.Draw(Document)

            Document.Redraw(True)
            Document.DisableRedraw = False

        End Sub

        Public Sub AddZoneLegend(chart As Drawings.Charts.PsychrometricChart, f As Flat)
            ' Text lines start at the chart's top-left corner (0, Wmax) and each next line goes
            ' 0.7 further down, with text height 2.5.
            Dim p As New VelmeMex.Geometry.Point(0, _Project.PsychrometryChartSettings.Wmax)
            Dim rsh As Double = f.PsychrometryData.RSH
            Dim rlh As Double = f.PsychrometryData.RLH
            Dim vc As Double = f.PsychrometryData.Vc
            Dim voa As Double = f.PsychrometryData.Voa
            Dim oash As Double = f.PsychrometryData.OASH_C
            Dim oalh As Double = f.PsychrometryData.OALH_C
            Dim h As Double = 2.5
            Dim l As Double = 0.7
            Dim txt As String = $"{Applications.SimpleLocalization.L("Project", "Έργο")} : {_Project.FullName}"
            chart.AddText(p, txt, h)
            txt = $"{Applications.SimpleLocalization.L("Zone", "Ζώνη")} : {f.Name}, {f.SystemNo}{vbCrLf}"
            chart.AddText(p.PolarDown(l), txt, h)
            txt = $"RSH = {rsh:N0} {UnitPwo},  RLH = {rlh:N0} {UnitPwo}"
            chart.AddText(p.PolarDown(2 * l), txt, h)
            txt = $"OASH = {oash:N0} {UnitPwo},  OALH = {oalh:N0} {UnitPwo}"
            chart.AddText(p.PolarDown(3 * l), txt, h)
            txt = $"Vc = {vc:N0} {UnitQwo},  Voa = {voa:N0} {UnitQwo}"
            chart.AddText(p.PolarDown(4 * l), txt, h)
        End Sub

        Public Sub AddZoneBlock(chart As Drawings.Charts.PsychrometricChart, f As Flat)
            ' All-air systems put the block 12 units below Wmax, others 6. For example, with Wmax
            ' 30 the block sits at y 18 or 24.
            Dim p As New VelmeMex.Geometry.Point(0, _Project.PsychrometryChartSettings.Wmax - If(f.SystemNo = CoolingSettings.ZoneSystem.All_Air, 12, 6))
            Dim BLKName As String = GetAHUBlockName(f)
            Dim attributes = GetAHUBlockAttributes(f)
            chart.AddInsertBlock(p, BLKName, 1, 0, attributes)
        End Sub
        ''' <summary>
        ''' The block name is chosen from three yes/no choices: reheat coil or not, supply fan after
        ''' the cooling coil (draw-through) or not (blow-through), and all-air or air-water (the
        ''' _AIR_WATER suffix). That gives eight possible blocks.
        ''' </summary>
        Public Function GetAHUBlockName(f As Flat) As String
            Dim sFileName As String
            If f.PsychrometryData.IsReheatCoil Then
                If f.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Draw_AfterCoolingCoil Then
                    sFileName = If(f.SystemNo = CoolingSettings.ZoneSystem.All_Air, "PSYCH_DRAW_THROUGH_SUPPLY_FAN_PLUS_REHEAT", "PSYCH_DRAW_THROUGH_SUPPLY_FAN_PLUS_REHEAT_AIR_WATER")
                Else
                    sFileName = If(f.SystemNo = CoolingSettings.ZoneSystem.All_Air, "PSYCH_BLOW_THROUGH_SUPPLY_FAN_PLUS_REHEAT", "PSYCH_BLOW_THROUGH_SUPPLY_FAN_PLUS_REHEAT_AIR_WATER")
                End If
            Else
                If f.PsychrometryData.SFAN_Location = CoolingSettings.SupplyFanPosition.Draw_AfterCoolingCoil Then
                    sFileName = If(f.SystemNo = CoolingSettings.ZoneSystem.All_Air, "PSYCH_DRAW_THROUGH_SUPPLY_FAN", "PSYCH_DRAW_THROUGH_SUPPLY_FAN_AIR_WATER")
                Else
                    sFileName = If(f.SystemNo = CoolingSettings.ZoneSystem.All_Air, "PSYCH_BLOW_THROUGH_SUPPLY_FAN", "PSYCH_BLOW_THROUGH_SUPPLY_FAN_AIR_WATER")
                End If
            End If
            ' The path is relative; it is not resolved through the application's file lookup here.
            Dim BLKName As String = $"Blocks\Common\{sFileName}.DWG"
            Return BLKName
        End Function
        ''' <summary>
        ''' Each known segment key becomes block attribute tags. A state point (ROOM, RA, OA, ROA,
        ''' CE, CL, RHL, SA) fills four tags, for dry bulb, wet bulb, relative humidity and humidity
        ''' ratio. A ΔT key fills one tag. Unknown keys are skipped. Because Dictionary.Add throws
        ''' on a repeated key, two segments with the same key make this fail.
        ''' </summary>
        Private Function GetAHUBlockAttributes(f As Flat) As Dictionary(Of String, String)
            Dim result As New Dictionary(Of String, String)
            For Each row As PsychrometryChartSegment In f.PsychrometryData.PsychrometryChartSegments
                Dim key As String = row.key
                Select Case key
                    Case "ROOM"
                        ' Temperatures and W are shown with one decimal and RH with none. Some ΔT
                        ' values below use two decimals instead.
                        result.Add("RMDB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("RMWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("RMRH", $"RH {row.RHumidity:N0} %")
                        result.Add("RMW", $"W {row.W:N1} {UnitW}")

                    Case "DUCTTDr"
                        result.Add("DUCTTDr", $"ΔΤ {row.DT:N2}{UnitT}")

                    Case "FANTDr"
                        result.Add("FANTDr", $"ΔΤ {row.DT:N2}{UnitT}")

                    Case "DUCTTDs"
                        result.Add("DUCTTDs", $"ΔΤ {row.DT:N2}{UnitT}")

                    Case "FDUCTTDs"
                        result.Add("FDUCTTDs", $"ΔΤ {row.DT:N1}{UnitT}")

                    Case "FANTDs"
                        result.Add("FANTDs", $"ΔΤ ={row.DT:N1}{UnitT}")

                    Case "RA"
                        result.Add("RADB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("RAWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("RARH", $"RH {row.RHumidity:N0} %")
                        result.Add("RAW", $"W {row.W:N1} {UnitW}")

                    Case "OA"
                        result.Add("OADB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("OAWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("OARH", $"RH {row.RHumidity:N0} %")
                        result.Add("OAW", $"W {row.W:N1} {UnitW}")

                    Case "ROA"
                        result.Add("ROADB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("ROAWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("ROARH", $"RH {row.RHumidity:N0} %")
                        result.Add("ROAW", $"W {row.W:N1} {UnitW}")

                    Case "CE"
                        result.Add("CEDB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("CEWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("CERH", $"RH {row.RHumidity:N0} %")
                        result.Add("CEW", $"W {row.W:N1} {UnitW}")

                    Case "CL"
                        result.Add("CLDB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("CLWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("CLRH", $"RH {row.RHumidity:N0} %")
                        result.Add("CLW", $"W {row.W:N1} {UnitW}")

                    Case "RHL"
                        result.Add("RHLDB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("RHLWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("RHLRH", $"RH {row.RHumidity:N0} %")
                        result.Add("RHLW", $"W {row.W:N1} {UnitW}")

                    Case "SA"
                        result.Add("SADB", $"DB {row.Tdbulb:N1}{UnitT}")
                        result.Add("SAWB", $"WB {row.TWbulb:N1}{UnitT}")
                        result.Add("SARH", $"RH {row.RHumidity:N0} %")
                        result.Add("SAW", $"W {row.W:N1} {UnitW}")

                End Select
            Next
            Return result
        End Function
#End Region


#Region "GetPsychrometricChartPdf"
        Public Shared Function GetPsychrometricChartPdf(project As HeatingProject, f As Flat) As String
            Dim doc As New Document
            Dim obj As New PsychrometryChartSketcher(doc, project)
            ' The PDF chart leaves out the legend and the AHU block, showing only the chart and
            ' the process lines.
            obj.DrawZonePsychrometricChart(f, False, False)
            doc.vdDoc.ZoomExtents()
            doc.vdDoc.Redraw(True)
            Return SaveToTempFile(doc.vdDoc)
        End Function

        Public Shared Function GetAHUPdf(project As HeatingProject, f As Flat) As String
            Dim doc As New Document
            Dim obj As New PsychrometryChartSketcher(doc, project)
            obj.DrawZoneAHUSketch(f)
            doc.vdDoc.ZoomExtents()
            doc.vdDoc.Redraw(True)
            Return SaveToTempFile(doc.vdDoc)
        End Function

        ''' <summary>
        ''' Returns the full path of the saved .pdf, or an empty string when SaveAs reports failure,
        ''' so callers must check for that empty string.
        ''' </summary>
        Private Shared Function SaveToTempFile(document As vdDocument) As String
            Dim fullname As String = Applications.Application.Current.Folders.GetTempFilepath(".pdf")
            Dim res As Boolean = document.SaveAs(fullname)
            If res Then
                Return fullname
            Else
                Return String.Empty
            End If
        End Function
#End Region


    End Class
End Namespace
