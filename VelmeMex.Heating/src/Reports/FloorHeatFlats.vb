' Builds a printable report section that, for each flat of the building, tables the underfloor
' heating circuits of the pipe routes serving it, with per-circuit thermal and hydraulic values
' and column totals. The constructor captures the document and project and resolves every unit
' label once. FillContent, the deferred-production entry point, rebuilds the whole section on each
' call. It sets the header and footer and the section title, then adds, per flat, a bookmark, the
' project header table and the circuit table built by GetBodyTable from the routes
' FlatUFPipeRoutes selects.
Imports System.Drawing
Imports VelmeMex.Architectural
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style
Imports VelmeMex.Applications
Imports VelmeMex.Math.Util
Imports VelmeMex.Physics
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Util
Imports VelmeMex.StringFunctions

Namespace Reports

    Public Class FloorHeatFlats
        Inherits Section
        Implements IDeferredProduction
        Private _strings As LocalizedStrings
        Dim _doc As Document
        Dim _RS As VelmeMex.Reports.Settings
        Dim _project As HeatingProject

        ''' <summary>
        ''' Unit labels shown in the units row of every circuit table; they stay empty strings only
        ''' until the constructor fills them.
        ''' </summary>
        Dim _unitA As String = "", _unitG As String = "", _unitR As String = "", _unitFH As String = "", _unitL As String = "", _unitP As String = "", _unitPD As String = "", _unitRb As String = "", _unitT As String = "", _unitV As String = ""

        Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
            MyBase.New("",,,)
            ' The string resource is chosen by the runtime type name and the current language, so
            ' for this class it resolves to "Heating\rptFloorHeatFlats_" followed by the language.
            _strings = New LocalizedStrings(String.Format("Heating\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
            Me.Title = _strings.LocalizedString("%%Title%%")
            ' Asks the base section to pad its output to an even number of pages.
            MyBase.ForceEvenPageCount = True
            _doc = document
            _project = project
            _RS = _project.ReportSettings
            _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area)
            _unitG = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate)
            _unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss)
            _unitFH = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_HeatFlowRate)
            _unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
            _unitPD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop)
            _unitRb = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance)
            _unitT = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
            _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity)
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first makes repeated calls replace the content instead of appending a
            ' second copy.
            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), String.Concat(_RS.Office, " ", _project.Name)))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            For Each fl As Architectural.Elements.Flat In _project.Building.Flats
                Content.Add(New Bookmark($"{Title}, {fl.Name} ", _doc.Styles(3)))
                Content.Add(GetHeaderTable()) ' ANAΓΝΩPΙΣΤΙΚΟΣ ΠΙΝΑΚΑΣ HEADER
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                Content.Add(GetBodyTable(fl)) ' ΠΙΝΑΚΑΣ Q/T
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                ' The reference check against the last flat places page breaks only between flats,
                ' so the section does not end on an empty page.
                If fl IsNot _project.Building.Flats.Last Then
                    Content.Add(New PageBreak)
                End If
            Next
        End Sub

        Private Function FlatUFPipeRoutes(flat As Architectural.Elements.Flat) As List(Of PipeRoute)
            ' Keeps only underfloor-circuit routes that have at least one circuit whose room
            ' belongs to this flat; a circuit with no room yields Nothing and does not match. A
            ' matching route is returned whole, so all its circuits are later listed, including
            ' any in other rooms.
            Return _project.PipeRoutes.Where(Function(pr) pr.RouteType = Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit).Cast(Of PipeRoute).Where(Function(pr) pr.UnderFloorCircuits.Any(Function(uc) uc.Room?.ArchRoom.Flat Is flat)).ToList
        End Function

        ' ΔΗΜΙΟΥΡΓΙΑ ΠΙΝΑΚΑ Q/T
        Private Function GetBodyTable(flat As Architectural.Elements.Flat) As Table
            ' Stays empty when the flat has no floors; otherwise only the first floor's name is
            ' shown.
            Dim levelName = ""
            Dim flatFloors = flat.GetFloors
            If flatFloors.Count > 0 Then
                levelName = flatFloors(0).Name
            End If

            ' Twenty-one relative column widths; every row below must fill exactly this many
            ' columns, e.g. the first row spans 2 + 5 + 2 + 12 = 21.
            Dim relWidths() As Single = {2, 4, 5, 5, 9, 14, 5, 4, 4, 4, 4, 4, 4, 4, 5, 5, 3, 3, 4, 4, 4}
            Dim table As New Table(PageNetWidth, relWidths)
            With table
                .KeepTogether = True
                .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center
                .AddCell(_strings.LocalizedString("%%Flat%%"), _doc.GetStyle("HeaderExtraSmall"), Document.ReportTableHeaderColor, , , 2)
                .AddCell(flat.Name, _doc.GetStyle("HeaderExtraSmall"), , , , 5)
                .AddCell(_strings.LocalizedString("%%Level%%"), _doc.GetStyle("HeaderExtraSmall"), Document.ReportTableHeaderColor, , , 2)
                .AddCell(levelName, _doc.GetStyle("HeaderExtraSmall"), , , , 12)

                ' From here on cells inherit the header background and small style until these
                ' active settings are changed again.
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                ' These seven descriptive headers span three rows, covering the caption, symbol
                ' and unit rows for columns 1 to 7.
                .AddCell(_strings.LocalizedString("%%SortNo%%"), , , , , , 3)
                .AddCell(SimpleLocalization.L("Manifold", "Συλλέκτης"), , , , , , 3)
                .AddCell(_strings.LocalizedString("%%Circuit%%"), , , , , , 3)
                .AddCell(SimpleLocalization.L("Heated Floor", "Θερμενομ. δάπεδο"), , , , , , 3)
                .AddCell(_strings.LocalizedString("%%Room%%"), , , , , , 3)
                .AddCell(SimpleLocalization.L("Floor heating system", "Σύστημα θ.δαπέδου"), , , , , , 3)
                .AddCell("DN", , , , , , 3)
                .AddCell(_strings.LocalizedString("%%TubesDistance%%"), , , , , , 1)

                .AddCell(_strings.LocalizedString("%%FloorHeatedArea%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%MaxFloorHeated%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%MeanFloorTemp%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%HeatRange%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%HeatDiff%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%ThermalFlow%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%TubeLenght%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%UpperYeild%%"), , , , , , 1)

                ' The valve caption spans two columns so that it sits over both the kv and turns
                ' values.
                .AddCell(_strings.LocalizedString("%%Valve%%"), , , , , 2)
                .AddCell(_strings.LocalizedString("%%WaterSupply%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%WaterVelocity%%"), , , , , , 1)
                .AddCell(_strings.LocalizedString("%%PressureDrop%%"), , , , , , 1)

                ' Symbols and units fill the 14 columns 8 to 21, in the same order as the values
                ' added per circuit.
                .AddCells({"VA", "A<sub>f</sub>", "θ<sub>f,max</sub>", "θ<sub>fm</sub>", "Δθ", "Δθ<sub>H</sub>", "q", "L<sub>HK</sub>", "Q<sub>ot</sub>", "kv", "Ν", "G", "V", "Δp<sub>TA</sub>"})
                .AddCells({_unitL, _unitA, _unitT, _unitT, _unitT, _unitT, _unitFH, _unitL, _unitP, "", "", _unitG, _unitV, _unitPD})

                ' The running number starts at 1 for each flat and continues across all routes of
                ' that flat.
                Dim counter As Integer = 1
                ' Color.Empty clears the header background, so data rows are drawn without fill.
                .Cell_ActiveBackColor = Color.Empty
                .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Right
                Dim areaSum As Double
                Dim LCircSum As Double
                Dim QOTSum As Double
                For Each route In FlatUFPipeRoutes(flat)

                    For Each ufc As UnderfloorCircuit In route.UnderFloorCircuits
                        .AddCell(counter.ToString, , , HorizontalAlignments.Center)
                        .AddCell(route.FromElement?.Name, , , HorizontalAlignments.Center)
                        .AddCell(route.Name, , , HorizontalAlignments.Center)
                        .AddCell(ufc.Name, , , HorizontalAlignments.Center)
                        .AddCell(ufc.RoomName, , , HorizontalAlignments.Left)
                        .AddCell(ufc.FloorHeatingSystem.Name, , , HorizontalAlignments.Left)
                        .AddCell(ufc.FloorHeatingSystem.TubeShortName, , , HorizontalAlignments.Center)
                        ' The Δθ column is derived here as thita_V minus thita_R; the last five
                        ' values come from the route, so circuits of the same route repeat them.
                        .AddCells({$"{ufc.VA:N2}", $"{ufc.Area:N2}", $"{ufc.thita_Fmax:N1}", $"{ufc.thita_Fm:N1}", $"{(ufc.thita_V - ufc.thita_R).ToString("N1")}", $"{ufc.D_THITA_H:N1}", $"{ufc.q0t:N0}", $"{ufc.TotalPipeLength:N1}", $"{ufc.Q_OT:N0}", $"{route.Valve_kv_Balanced:N2}", $"{route.Valve_Turns_Balanced:N2}", $"{route.G_loop:N2}", $"{route.V:N2}", $"{route.PD_BAL:N2}"})
                        ' Only area, pipe length and Q_OT are summed; the other columns are not
                        ' totalled.
                        areaSum += ufc.Area
                        LCircSum += ufc.TotalPipeLength
                        QOTSum += ufc.Q_OT
                        counter += 1
                    Next

                Next
                ' Totals row layout: the label spans 8 columns so that the area sum falls in
                ' column 9 under A_f. Five blank columns follow, so pipe length lands in 15 and
                ' Q_OT in 16, and five more blanks complete the 21.
                .AddCell(_strings.LocalizedString("%%Totals%%"), , , , , 8)
                .AddCell($"{areaSum:N2}")
                .AddCell("", , , , , 5)
                .AddCell($"{LCircSum:N1}")
                .AddCell($"{QOTSum:N0}")
                .AddCell("", , , , , 5)


            End With
            Return table
        End Function

        ' ΔΗΜΙΟΥΡΓΙΑ ΠΙΝΑΚΑ HEADER
        Private Function GetHeaderTable() As Table
            ' Labels and values are paired by position, so the order of these two arrays must
            ' match.
            Dim rd() As String = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"), SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"), SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim rt() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, rd, rt)
        End Function

        Public Sub InitializeHeaderFooter()
            Dim s1 = SimpleLocalization.L("Page", "Σελίδα")
            Dim s2 = SimpleLocalization.L("from", "από")
            ' The logo, footer text and date come from the project's report settings; the
            ' localized "Page" and "from" words are passed in to form the page numbering text.
            InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, -1, True, HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, s1, s2)
        End Sub

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    End Class
End Namespace
