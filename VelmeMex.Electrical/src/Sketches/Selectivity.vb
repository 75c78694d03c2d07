' Builds a selectivity-study sheet in a drawing document from the overcurrent devices of a busbar
' and of the busbars upstream of it. DrawSelectivityDesignWithForm drives the whole sheet: it
' clears the document, colours each device's curve, draws the tripping chart, adds a short-circuit
' marker at the busbar's Ik, then draws a vertical single-line diagram, a settings table and an A3
' landscape title form, in that order. The document and chart are set in the constructor and used
' by every step. The logo box found on the first form insertion is cached in an instance field and
' reused on later calls.
Imports VectorDraw.Render
Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Charts
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Electrical.Elements

Namespace Sketches
Public Class Selectivity

    Const BUSBAR_LENGTH As Single = 35
    Const BUSBAR_THICKNESS As Single = 1.0F
    Const RECTANGLE_WIDTH As Single = 40.0F
    Const SHORTNAME_TEXT_HEIGHT As Single = 2.5F
    Const DISTANCE_BETWEEN_RECTANGLES As Single = 12.0F
    Const VERTICAL_LINE As Single = 12.0F
    ' ****************************************************************
    Public Chart As CharacteristicsChart
    Public Doc As Document
    ''' <summary>
    ''' Localized texts for the MCCB descriptions in the table; the file name is fixed from the
    ''' application language when the instance is created.
    ''' </summary>
    Private _Strings As New LocalizedStrings("Electrical\CharacteristicsCurver_" & Application.Current.Language)
    ''' <summary>
    ''' Logo area of the form, found once from the form's attribute points and reused on every later
    ''' call on the same instance.
    ''' </summary>
    Private _Placeholder As Box = Nothing

    ''' <summary>
    ''' Default axis ranges span 10 A to 100000 A and 0.001 s to 10000 s; the chart is created here,
    ''' so every later draw on this instance uses the same axes.
    ''' </summary>
    Public Sub New(ByVal Document As Document,
                   Optional ByVal nWidth As Double = 280, Optional ByVal nHeight As Double = 140, Optional ByVal nXMin As Double = 10, Optional ByVal nXMax As Double = 100000, Optional ByVal sXDesc As String = "I [A]",
                   Optional ByVal nYMin As Double = 0.001, Optional ByVal nYMax As Double = 10000, Optional ByVal sYDesc As String = "t [s]")

        doc = Document
        Chart = New CharacteristicsChart(nWidth, nHeight, nXMin, nXMax, sXDesc, nYMin, nYMax, sYDesc)

    End Sub

    Public Sub DrawSelectivityDesignWithForm(ActiveBusbarElement As BusbarElement, Project As ElectricalProject)
        ' Entities and images are cleared first, so each call redraws the whole sheet rather than
        ' adding to the previous drawing.
        doc.ClearEntities(False)
        doc.vdDoc.Images.RemoveAll()

        Dim OverCurrentCurves As New List(Of IProtectiveDeviceCurves)
        ' Only busbars with an overcurrent device contribute a curve; the order of this list sets
        ' the colours, the panel order in the single line and the table row numbers.
        For Each element As BusbarElement In ActiveBusbarElement.GetRecursiveUpStreamBusbarElements(True)
            If element.OvercurrentMaterial IsNot Nothing Then OverCurrentCurves.Add(element.OvercurrentMaterial)
        Next
        Dim SwitchgearMaterials As New List(Of SwitchgearMaterial)

        For Each Material As IProtectiveDeviceCurves In OverCurrentCurves
            Material.PenWidth = 0.4
            ' IndexOf returns the first position of the device, so with eight devices the seventh
            ' gets index 6, 6 Mod 6 = 0, and is drawn blue like the first.
            Material.LineColor = CurveColorFromIndex(OverCurrentCurves.IndexOf(Material), True)
            ' The same device objects feed the single-line diagram and the table, so both list the
            ' devices in the chart's order.
            SwitchgearMaterials.Add(Material)
        Next
        Dim pt As New Point(40, 65)
        Chart.Draw(OverCurrentCurves,
                   New List(Of SelectivityFigure),
                   Drawings.Charts.Legend.Placements.BottomOutsideRight,
                   doc,
                   Project.ElectricalSettings.PPCSupply.ADDFuseCurve,
                   Project.ElectricalSettings.PPCSupply.PPC_In_FuseLink,
                   VelmeMex.Electrical.Libraries.CharacteristicDevice.CurvesTypes.Tripping,
                   True, pt)

        ' Ik is taken from the panel of the selected busbar, so the marker shows the short-circuit
        ' current at that point.
        GenerateShortCircuitLine(Chart, ActiveBusbarElement.Pinakas.Ik)

        pt = New Point(330, 280)
        AddVerticalSingleLine(pt, SwitchgearMaterials)

        pt = New Point(10, 285)
        AddOverCurrentDevicesTable(pt, SwitchgearMaterials)
        AddFormA3_Landscape(ActiveBusbarElement.Pinakas, Project)

    End Sub

    ''' <summary>
    ''' Places a dashed red short-circuit figure at current Ik with time 0 in the chart's own
    ''' element list, so it uses the chart's axes.
    ''' </summary>
    Private Sub GenerateShortCircuitLine(Chart As CharacteristicsChart, Ik As Double)
        Chart.Elements.Add(New SelectivityFigure(SelectivityFigure.types.ShortCircuitLine, New Point(Ik, 0),
                                                      "", Drawings.Constants.LineTypes.Dashed, Color.Red, 0))
    End Sub

    Private Sub AddFormA3_Landscape(Pinakas As Pinakas, Project As ElectricalProject)
        ' Loads the A3 form block from the startup drawingforms folder; if loading returns
        ' Nothing, neither the form nor the logo is drawn.
        Dim FormPath = Application.Current.Folders.StartupPath("drawingforms", "A3_landscape_electrical.dwg")
        Dim block As VectorDraw.Professional.vdPrimaries.vdBlock = doc.LoadBlock(FormPath, "")

        If block IsNot Nothing Then
            Dim Attributes As Dictionary(Of String, String) = GetFormAttributes(Pinakas, Project)
            Dim InsertedSketch As VectorDraw.Professional.vdFigures.vdInsert = doc.InsertBlock(block, New VectorDraw.Geometry.gPoint(0, 0), 0, 1, "0", , Attributes, True)
            ' The logo box comes from the LOGO_BOTTOM_LEFT and LOGO_TOP_RIGHT attribute
            ' definitions, read from an exploded copy of the inserted form; it is computed on the
            ' first call and then cached.
            If Project.ReportSettings.Logo IsNot Nothing Then
                If _Placeholder Is Nothing Then
                    Dim explodedSketch = InsertedSketch.Explode
                    Dim bottomLeft As Point = vdUtil.Figures.GetAttributeDefPoint(explodedSketch, "LOGO_BOTTOM_LEFT")
                    Dim topRight As Point = vdUtil.Figures.GetAttributeDefPoint(explodedSketch, "LOGO_TOP_RIGHT")
                    _Placeholder = New Box(bottomLeft, topRight)
                End If
                doc.AddImage(Project.ReportSettings.Logo, _Placeholder)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Every key here must be distinct, because Dictionary.Add throws ArgumentException on a
    ''' repeated key; this includes the keys returned by the modification history, which must differ
    ''' from the label keys such as MOD_DATE.
    ''' </summary>
    Private Function GetFormAttributes(Pinakas As Pinakas, Project As ElectricalProject) As Dictionary(Of String, String)
        ' Static loads the localized form strings on the first call on this instance and reuses
        ' them, so a later language change is not picked up.
        Static formStrings As New LocalizedStrings(String.Format("Drawings\Forms_{0}", Application.Current.Language))

        Dim Attributes As New Dictionary(Of String, String)
        For Each item As String In New List(Of String) From {"LABEL_TITLE", "LABEL_CLIENT", "LABEL_CREATED", "LABEL_DESIGNER", "LABEL_MODIFIED",
                                                 "LABEL_OFFICE", "LABEL_PROJECT_NAME", "LABEL_SHEET", "LABEL_SCALE", "MOD_DATE", "MOD_DESCRIPTION",
                                                 "MOD_USER", "MOD_VERSION"}
            Attributes.Add(item, formStrings.LocalizedString(item))
        Next

        ' Version.ToString(3) keeps only major, minor and build, e.g. 2.4.1 for version 2.4.1.7.
        Attributes.Add("LABEL_APPLICATION", String.Format("{0} {1}", Application.Current.Label, Application.Current.Version.ToString(3)))
        Attributes.Add("PROJECT_NAME", Project.Name)

        Attributes.Add("TITLE", formStrings.LocalizedString("SelectivityStudy"))
        Attributes.Add("DESIGNER", Project.ReportSettings.Designer)
        Attributes.Add("OFFICE", Project.ReportSettings.Office)
        Attributes.Add("CLIENT", Project.ReportSettings.Client)

        Attributes.Add("LABEL_PANEL_CODE", formStrings.LocalizedString("SwitchboardCode"))
        Attributes.Add("PANEL_CODE", Pinakas.ShortName)
        Attributes.Add("LABEL_PANEL_NAME", formStrings.LocalizedString("SwitchboardName"))
        Attributes.Add("PANEL_NAME", Pinakas.Name)
        Attributes.Add("LABEL_PANEL_TYPE", formStrings.LocalizedString("TypeAndProtection"))
        Attributes.Add("PANEL_TYPE", Pinakas.Type & ",  " & Pinakas.IP)
        Attributes.Add("CREATED", Pinakas.ModificationHistory.Created.ToShortDateString)
        Attributes.Add("SHEET", "1/1")

        'add all modifications records
        For Each kp As KeyValuePair(Of String, String) In Pinakas.ModificationHistory.ToDictionary()
            Attributes.Add(kp.Key, kp.Value)
        Next

        Return Attributes
    End Function

    ''' <summary>
    ''' Draws the panels from top to bottom as a chain: each panel's incomer device, its busbar, its
    ''' outgoing devices, a box with the panel's short name, then a link to the next panel.
    ''' </summary>
    Private Sub AddVerticalSingleLine(StartingPoint As Point, SupplyingProtectiveDevices As List(Of Elements.SwitchgearMaterial))

        Dim StartFrom As New VectorDraw.Geometry.gPoint(StartingPoint.X, StartingPoint.Y)

        ' Panels are kept once each, in the order their first device appears in the list.
        Dim Pinakes As New ExtendedList(Of Pinakas)
        For Each material As SwitchgearMaterial In SupplyingProtectiveDevices
            If Not Pinakes.Contains(material.ItemWithMaterials.Pinakas) Then Pinakes.Add(material.ItemWithMaterials.Pinakas)
        Next

        Dim p1 As New VectorDraw.Geometry.gPoint(0, 0)
        Dim p2 As New VectorDraw.Geometry.gPoint(0, 0)
        Dim p3 As New VectorDraw.Geometry.gPoint(0, 0)
        Dim p4 As New VectorDraw.Geometry.gPoint(0, 0)
        Dim busbarLeft As VectorDraw.Geometry.gPoint
        Dim busbarRight As VectorDraw.Geometry.gPoint

        Dim TotalLength As Double = 0
        For Each p As Pinakas In Pinakes
            Dim SwitchgearMaterialFound As Boolean = False
            For Each Material As SwitchgearMaterial In SupplyingProtectiveDevices
                ' The empty If branch skips every device that is not this panel's incomer; only an
                ' incomer used for overcurrent protection is drawn, and the search stops at the
                ' first one.
                If Material.ItemWithMaterials IsNot p.IncomerCircuit Then

                ElseIf Material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.OverCurrentProtection Then
                    doc.InsertBlock(FileSystem.GetDeployedFile("Blocks\ElectricalSingleline", Material.BlockName & ".dwg"),
                                    StartFrom, "0", 0, 1, , , Material.Attributes)
                    ' 4.7123889803846897 is 3π/2, so Polar moves the point straight down by the
                    ' block's height, leaving StartFrom at the block's bottom end.
                    StartFrom = StartFrom.Polar(4.7123889803846897, Material.BlockY)  '+  into vector draw is moving downwards. Depends on how the block is extented.
                    TotalLength += Material.BlockY
                    SwitchgearMaterialFound = True
                    Exit For
                End If
            Next
            ' Without an incomer block, a 12-unit vertical stub keeps the busbar below the entry
            ' point and counts toward the panel's box height.
            If Not SwitchgearMaterialFound Then
                p1 = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)  'Lower part of pinakas
                doc.CreatePline(True, Constants.LINE_COLOR, 0, , {StartFrom, p1})
                StartFrom = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)
                TotalLength += VERTICAL_LINE
            End If

            ' Main busbar: 35 units wide and centred on the current point (17.5 each side), with a
            ' dot of radius 1 at the connection.
            busbarLeft = StartFrom.Polar(VelmeMex.Math.Util.Pi, BUSBAR_LENGTH / 2)
            busbarRight = StartFrom.Polar(0, BUSBAR_LENGTH / 2)
            doc.CreatePline(True, Constants.LINE_COLOR, 1, "Curves", {busbarLeft, busbarRight})
            doc.CreateCircle(True, Constants.LINE_COLOR, 0, , StartFrom, 1, True)

            SwitchgearMaterialFound = False  '<--- use this flag reverse way, to prove that the material object
            '       is inside the same pinakas
            For Each Material As SwitchgearMaterial In SupplyingProtectiveDevices
                ' The empty branch skips devices of other panels and the incomer already drawn;
                ' each remaining device is stacked below the busbar in list order.
                If Material.ItemWithMaterials.Pinakas IsNot p OrElse
                        Material.ItemWithMaterials Is p.IncomerCircuit Then

                ElseIf Material IsNot Nothing Then
                    doc.InsertBlock(FileSystem.GetDeployedFile("Blocks\ElectricalSingleline", Material.BlockName & ".dwg"),
                                    StartFrom, "0", 0, 1, , , Material.Attributes)
                    StartFrom = StartFrom.Polar(4.7123889803846897, Material.BlockY)  '+  into vector draw is moving downwards. Depends on how the block is extented.
                    TotalLength += Material.BlockY
                    SwitchgearMaterialFound = True

                    ' A device on a busbar item gets its own half-width busbar, 8.75 units each
                    ' side, drawn at the bottom of its block.
                    If Material.ItemWithMaterials.GetType = GetType(Elements.BusBar) Then
                        busbarLeft = StartFrom.Polar(VelmeMex.Math.Util.Pi, BUSBAR_LENGTH / 4)
                        busbarRight = StartFrom.Polar(0, BUSBAR_LENGTH / 4)
                        doc.CreatePline(True, Constants.LINE_COLOR, 1, "Curves", {busbarLeft, busbarRight})
                        doc.CreateCircle(True, Constants.LINE_COLOR, 0, , StartFrom, 1, True)
                    End If
                End If
            Next

            ' With no outgoing device, a missing-device block marks the gap unless this is the
            ' last panel, and the point still moves down 12 units so the box has height.
            If Not SwitchgearMaterialFound Then
                If p IsNot Pinakes.LastItem Then
                    doc.InsertBlock(Application.Current.GetFile("Blocks\ElectricalSingleline\MISSING_PROTECTIVE_DEVICE.dwg"), StartFrom, "0", 0, 1)
                    p1 = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)  'Lower part of pinakas
                End If
                StartFrom = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)
                TotalLength += VERTICAL_LINE
            End If

            ' p1 is 20 units left of the current point, half the 40-unit box width, so the box is
            ' centred on the vertical line.
            p1 = StartFrom.Polar(VelmeMex.Math.Util.Pi, RECTANGLE_WIDTH / 2)
            doc.CreateRectangle(True, "", Constants.LINE_COLOR, p1, RECTANGLE_WIDTH, TotalLength)

            ' The short name goes TotalLength + 1 above the box's corner point, e.g. 31 units up
            ' for a panel 30 units long.
            p1 = p1.Polar(VelmeMex.Math.Util.Pi / 2, TotalLength + 1)
            doc.CreateText(True, "+" & p.ShortName, p1, SHORTNAME_TEXT_HEIGHT, 0,
                           Drawings.Constants.PenColors.Blue, VectorDraw.Professional.Constants.VdConstHorJust.VdTextHorLeft, VectorDraw.Professional.Constants.VdConstVerJust.VdTextVerBaseLine)

            ' Only panels before the last get a 12-unit link down to the next panel; TotalLength
            ' is then reset so the next box measures only its own panel.
            If p IsNot Pinakes.LastItem Then
                p1 = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)
                doc.CreatePline(True, Constants.LINE_COLOR, 0, , {StartFrom, p1})
            End If

            StartFrom = StartFrom.Polar(4.7123889803846897, VERTICAL_LINE)
            TotalLength = 0

            ' Column wrap: once the point falls below y = 100 and more panels follow, a line runs
            ' 25 right, up to the start height, right to x + 50 and 10 down, e.g. from (330,95)
            ' via (355,95), (355,280) and (380,280) to (380,270), where the next panel starts.
            If (StartFrom.y < 100) And p IsNot Pinakes.LastItem Then
                p1 = StartFrom.Polar(0, 25)
                p2.x = p1.x
                p2.y = StartingPoint.Y
                p3.y = p2.y
                p3.x = StartFrom.x + 50
                p4 = p3.Polar(4.7123889803846897, 10)
                doc.CreatePline(True, Constants.LINE_COLOR, 0, "Curves", {StartFrom, p1, p2, p3, p4})
                StartFrom = p4
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds a string grid whose first row is the column header, followed by one row per
    ''' overcurrent device, and draws it as a table.
    ''' </summary>
    Private Sub AddOverCurrentDevicesTable(StartingPoint As Point, SupplyingProtectiveDevices As IList(Of Elements.SwitchgearMaterial))
        Dim StartFrom As New VectorDraw.Geometry.gPoint(StartingPoint.X, StartingPoint.Y)
        Dim p1 As New VectorDraw.Geometry.gPoint(StartingPoint.X, StartingPoint.Y)

        Dim Header As New List(Of List(Of String)) From {New List(Of String)({"No", "Panel", "Designation", "In", "Protective device", "Tripping curve", "I1 [A]", "t1 [s]", "I2 [A]", "t2 [s]", "I3 [A]"})}
        Dim Row As Integer = 1
        For Each material As SwitchgearMaterial In SupplyingProtectiveDevices
            If material.LibMaterial.ApplicationField = Libraries.Material.ApplicationsField.OverCurrentProtection Then
                ' Non-MCCB devices fill only the name and curve group; the five setting columns
                ' stay empty.
                If Not material.LibMaterial.CharacteristicsGroup.IsMCCB Then
                    Header.Add(New List(Of String)({Row.ToString(), material.ItemWithMaterials.Pinakas.ShortName, material.Attribute1,
                                                    material.ProtectiveDeviceIn.ToString, material.LibMaterial.Name, material.LibMaterial.CharacteristicsGroup.Name,
                                                    "", "", "", "", ""}))
                Else
                    Dim sI1 As String = "-"
                    Dim st1 As String = "-"
                    Dim sI2 As String = "-"
                    Dim st2 As String = "-"
                    Dim sI3 As String = "-"
                    Dim protectionUnitsString As String = " "

                    ' CType throws InvalidCastException if the settings of an MCCB device are not
                    ' MCCBSettings.
                    Dim MCCBSettingsWorkAround = CType(material.Settings, MCCBSettings)
                    If MCCBSettingsWorkAround.IsLAvailable Then
                        sI1 = MCCBSettingsWorkAround.I1.ToString("N0")
                        st1 = MCCBSettingsWorkAround.t1.ToString("N0")
                        protectionUnitsString = "L"
                    End If
                    If MCCBSettingsWorkAround.IsSAvalaible Then
                        sI2 = MCCBSettingsWorkAround.I2.ToString("N0")
                        ' t2 keeps two decimals, while the currents and t1 are whole numbers.
                        st2 = MCCBSettingsWorkAround.t2.ToString("N2")
                        protectionUnitsString &= "S"
                    End If
                    If MCCBSettingsWorkAround.IsIAvailable Then
                        sI3 = MCCBSettingsWorkAround.I3.ToString("N0")
                        protectionUnitsString &= "I"
                    End If
                    If MCCBSettingsWorkAround.IsGAvailable Then
                        protectionUnitsString &= "G"
                    End If

                    Dim MCCBDecriptionString As String = ""
                    ' Protection units other than Electronic and ThermoMagnetic leave the
                    ' description empty.
                    If MCCBSettingsWorkAround.ProtectionUnit = MCCBSettings.MCCBProtectionUnits.Electronic Then
                        MCCBDecriptionString = String.Format("MCCB {0} {1}", _Strings.LocalizedString("ElectricUnitDescr"), protectionUnitsString)
                    ElseIf MCCBSettingsWorkAround.ProtectionUnit = MCCBSettings.MCCBProtectionUnits.ThermoMagnetic Then
                        MCCBDecriptionString = String.Format("MCCB {0} {1}", _Strings.LocalizedString("ThermoMagneticUnitDescr"), protectionUnitsString)
                    End If

                    Header.Add(New List(Of String)({Row.ToString(), material.ItemWithMaterials.Pinakas.ShortName, material.Attribute1,
                                                    material.ProtectiveDeviceIn.ToString, material.LibMaterial.Name, MCCBDecriptionString,
                                                    sI1, st1, sI2, st2, sI3}))
                End If
                ' Row counts only overcurrent devices, so the numbering has no gaps for skipped
                ' materials.
                Row += 1
            End If
        Next
        Dim tbl As New Table(ArrayUtil.To2dArray(Header), 1, , False)
        tbl.DrawOn(doc.vdDoc, 2, New Point(10, 285))
    End Sub

    ''' <summary>
    ''' Same missing-device block path that AddVerticalSingleLine builds inline.
    ''' </summary>
    Private ReadOnly Property MISSING_PROTECTIVE_DEVICE_block As String
        Get
            Return Application.Current.GetFile("Blocks\ElectricalSingleline\MISSING_PROTECTIVE_DEVICE.dwg")
        End Get
    End Property

    ''' <summary>
    ''' With wrapping, index 8 becomes 8 Mod 6 = 2 and maps to green; without it, any index from 6
    ''' upward returns black, as does any negative index, since VB Mod keeps the sign.
    ''' </summary>
    Private Function CurveColorFromIndex(Index As Integer, Optional WrapColors As Boolean = True) As Color
        Dim finalIndex As Integer = Index
        If WrapColors Then
            finalIndex = finalIndex Mod 6 'Vector Draw color THE SAME ORDER AS CURVE VIEW!!!!
        End If

        Select Case finalIndex
            Case 0
                Return Color.Blue
            Case 1
                Return Color.Red
            Case 2
                Return Color.Green
            Case 3
                Return Color.Brown
            Case 4
                Return Color.DarkGray
            Case 5
                Return Color.Cyan
            Case Else
                Return Color.Black
        End Select
    End Function

End Class
End Namespace
