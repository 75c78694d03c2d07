' Builds a report section for underfloor heating, with one block of pages for each circuit of each
' underfloor pipe route in the project. The constructor loads the localized strings, the report
' settings and the unit texts. The pages are built later, when FillContent is called. For each
' circuit, FillContent adds a bookmark, the project header table and six data tables, and every
' data row goes through AddRow's four-cell layout. All shown values are read from properties the
' route and circuit already hold; only the supply-return temperature difference is computed here.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Win
Imports VelmeMex.Units
Imports VelmeMex.Applications

Namespace Reports
    ''' <summary>
    ''' Deferred-production section: construction only prepares strings and units, and no content
    ''' exists until FillContent runs.
    ''' </summary>
    Public Class FloorHeatCalculations
        Inherits Section
        Implements IDeferredProduction
        ''' <summary>
        ''' Shadows hides an inherited member of the same name, so base-class code keeps its own
        ''' member while this class reads the table loaded for this report and the current language.
        ''' </summary>
        Private Shadows _strings As LocalizedStrings
        Private _doc As Document
        Private _projectName As String = ""
        Private _OfficeName As String = ""
        ''' <summary>
        ''' Project report settings, read when the header and footer are set up: logo, footer text
        ''' and date string.
        ''' </summary>
        Private _RS As Settings
        Private _project As HeatingProject

        'Τοπικές μονάδες
        Private _unitA As String = ""
        ''' <summary>
        ''' The _unit fields hold the display text of the project's chosen units and are appended as
        ''' the last cell of data rows; they are fetched once here, so a unit changed after
        ''' construction shows only in a new instance.
        ''' </summary>
        Private _unitG As String = ""
        Private _unitR As String = ""
        Private _unitL As String = ""
        Private _unitlamda As String = ""
        Private _unitFH As String = ""
        Private _unitP As String = ""
        Private _unitPD As String = ""
        Private _unitRb As String = ""
        Private _unitT As String = ""
        Private _unitV As String = ""

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' The project's report settings and units are dereferenced at once, so both must be
        ''' assigned before construction.
        ''' </summary>
        Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)
            ' The table name is built from the runtime type name and the current language, so a
            ' derived class would load a table under its own name.
            _strings = New LocalizedStrings("Heating\rpt" & TypeName(Me) & "_" & VelmeMex.Applications.Application.Current.Language)
            Title = _strings.LocalizedString("%%Title%%")
            ForceEvenPageCount = True
            _doc = document
            _project = project
            _RS = project.ReportSettings

            _unitA = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Area)
            _unitG = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate)
            _unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss)
            _unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
            _unitlamda = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalConductivity)
            _unitFH = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_HeatFlowRate)
            _unitP = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
            _unitPD = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop)
            _unitRb = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance)
            _unitT = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
            _unitV = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity)
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first makes FillContent repeatable: a second call rebuilds the section
            ' instead of appending a duplicate set of pages.
            Content.Clear()
            ' Header and footer are set at fill time, so they pick up the report settings and
            ' project name current at that moment.
            InitializeHeaderFooter()
            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title,
                _strings.LocalizedString("%%Project%%"),
                _OfficeName & " " & _projectName))
            '''Μικρό κενό
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.NotSet))
            ' The property filters the project's routes anew on each access, here and in the
            ' page-break check below.
            For Each prRt As PipeRoute In UnderFloorPipeRoutes
                ' Flat, level and manifold names keep their initial values unless the route starts
                ' at a manifold; those values then appear in the bookmark and identity table.
                Dim FlatName As String = ""
                Dim LevelName As String = ""
                Dim ManifoldName As String = ""
                '-----------Αντικείμενο προέλευσης------------
                If prRt.FromElement IsNot Nothing Then
                    ' TryCast gives Nothing for any other kind of source element, which the next
                    ' check relies on; a manifold source must have Flat and Floor set, as both are
                    ' read without a check.
                    Dim fElement As VelmeMex.Piping.Elements.Manifold = TryCast(prRt.FromElement, VelmeMex.Piping.Elements.Manifold)
                    If fElement IsNot Nothing Then
                        ManifoldName = fElement.Name
                        FlatName = fElement.Flat.Name
                        LevelName = fElement.Floor.Name
                    End If
                End If

                ' One block per circuit, always in this order: bookmark, project header, spacer,
                ' then the six data tables.
                For Each ufc As UnderfloorCircuit In prRt.UnderFloorCircuits
                    ' The bookmark joins title, flat, level, room and route/circuit; for example,
                    ' route R1 with circuit C2 in room Kitchen ends with "Kitchen , R1/C2".
                    Content.Add(New Bookmark($"{Title}, {FlatName} , {LevelName} , {ufc.RoomName} , {prRt.Name}/{ufc.Name}", _doc.GetStyle(Style.StyleType.Header3)))
                    Content.Add(GetHeaderTable())
                    Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.NotSet))

                    Content.Add(GetBody1Table(FlatName, LevelName, ufc.RoomName, $"{prRt.Name}/{ufc.Name}"))
                    Content.Add(GetBody2Table(ufc))
                    Content.Add(GetBody3Table(prRt, ufc))
                    Content.Add(GetBody4Table(ufc))
                    Content.Add(GetBody5Table(prRt, ufc))
                    Content.Add(GetBody6Table(prRt, ufc))

                    ' A page break follows every block except the last circuit of the last route.
                    ' The checks compare references: each call to the property builds a new list,
                    ' but it holds the same route objects, so Is still matches. If the final route
                    ' has no circuits, the last printed block is still followed by a break.
                    If prRt IsNot UnderFloorPipeRoutes.Last OrElse ufc IsNot prRt.UnderFloorCircuits.Last Then
                        Content.Add(New PageBreak)
                    End If
                Next
            Next
        End Sub

        'Ταυτότητα Ενδοδαπέδιου Κυκλώματος
        Private Function GetBody1Table(flatname As String, levelname As String, roomname As String, routename As String) As Table
            ' Label/value pairs with column weights 20/30/20/30; the eight cells below fill two
            ' rows of two pairs each.
            Dim bodyTable As New Table(PageNetWidth, New Single() {20, 30, 20, 30})
            With bodyTable
                ' Label cells get the report header colour; value cells are added without one.
                .AddCell(_strings.LocalizedString("%%Flat%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(flatname, _doc.GetStyle("HeaderSmall"))
                .AddCell(_strings.LocalizedString("%%Level%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(levelname, _doc.GetStyle("HeaderSmall"))
                .AddCell(_strings.LocalizedString("%%Room%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(roomname, _doc.GetStyle("HeaderSmall"))
                .AddCell($"{_strings.LocalizedString("%%Circuit%%")} / δάπεδο", _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor)
                .AddCell(routename, _doc.GetStyle("HeaderSmall"))
            End With
            Return bodyTable
        End Function

        Private Function GetBody2Table(uf As UnderfloorCircuit) As Table
            ' Same 50/20/15/15 layout as the other data tables, matching AddRow's four cells:
            ' label, symbol, value, unit.
            Dim bt As New Table(PageNetWidth, New Single() {50, 20, 15, 15})
            With bt
                ''------------------- Τίτλος Γραμμής ------------------------------
                .AddCell(_strings.LocalizedString("%%S1H1%%"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, , , 4)
                ''------------------ Γραμμή Σωλήνας ----------------------------
                .Cell_ActiveStyle = _doc.GetStyle("HeaderSmall")
                ' Setting the active style and clearing the active back colour lets the next
                ' AddCell calls omit those arguments.
                .Cell_ActiveBackColor = Nothing

                .AddCell(_strings.LocalizedString("%%S1R1%%"))
                ' The name cell is followed by a centred value given a trailing 3, so together
                ' with its label the row still fills the four columns.
                .AddCell(uf.FloorHeatingSystem.Name, , , Style.HorizontalAlignments.Centre, , 3)

                .AddCell(_strings.LocalizedString("%%S1R2%%"))
                .AddCell(uf.FloorHeatingSystem.TubeShortName, , , Style.HorizontalAlignments.Centre, , 3)
                ' N2 and N3 print group separators and a fixed number of decimals in the current
                ' culture; for example, 1234.5 with N2 gives 1,234.50 under English formatting.
                AddRow(bt, _strings.LocalizedString("%%S1R3%%"), "VA", uf.VA.ToString("N2"), _unitL)
                ' The floor cover name is folded into the label text rather than given a row of
                ' its own.
                AddRow(bt, $"{_strings.LocalizedString("%%S1R4%%")} = {uf.FloorHeatingSystem.FLOOR_COVER_NAME}", "R<sub>λb</sub>", $"{uf.FloorHeatingSystem.Rb:N3}", _unitRb)
                AddRow(bt, _strings.LocalizedString("%%S1R5%%"), "S<sub>u</sub>", $"{uf.FloorHeatingSystem.Su:N3}", _unitL)
                AddRow(bt, _strings.LocalizedString("%%S1R6%%"), "λ<sub>Ε</sub>", $"{uf.FloorHeatingSystem.Lamda_E:N3}", _unitlamda)
                AddRow(bt, _strings.LocalizedString("%%S1R7%%"), "S<sub>ins</sub>", $"{uf.FloorHeatingSystem.Sins:N3}", _unitL)
                AddRow(bt, _strings.LocalizedString("%%S1R8%%"), "λ<sub>ins</sub>", $"{uf.FloorHeatingSystem.Lamda_INS:N3}", _unitlamda)
                ' These rows pass an English and a Greek form to SimpleLocalization.L directly
                ' instead of using keys from the string table.
                AddRow(bt, SimpleLocalization.L("Heated floor area", "Επιφάνεια θερμαινόμενου δαπέδου"), "A<sub>f</sub>", $"{uf.Area:N2}", _unitA)
                AddRow(bt, SimpleLocalization.L("Pipe length in floor", "Μήκος σωλήνα στο δάπεδο"), "L<sub>A,HR</sub>", $"{uf.CircuitPipeLength:N2}", _unitL)

            End With
            Return bt
        End Function

        ''Θερμικά Χαρακτηριστικά της Ζώνης (Ενδο-Δαπέδια)
        Private Function GetBody3Table(ufc As PipeRoute, uf As UnderfloorCircuit) As Table
            Dim bt As New Table(PageNetWidth, New Single() {50, 20, 15, 15})

            ' Maps the heated-area use to the text that opens the maximum floor temperature label;
            ' a value outside the three cases keeps the initial string.
            Dim sHeatedAreaUse As String = ""
            Select Case uf.HeatedAreaUse
                Case FloorHeatingSystem.HeatedAreaUses.PeripheralArea : sHeatedAreaUse = _strings.LocalizedString("%%PerimeterArea%%")
                Case FloorHeatingSystem.HeatedAreaUses.OccupiedArea : sHeatedAreaUse = _strings.LocalizedString("%%WaitingArea%%")
                Case FloorHeatingSystem.HeatedAreaUses.BathroomAndSimilar : sHeatedAreaUse = _strings.LocalizedString("%%BathroomAndSimilar%%")
            End Select
            With bt
                .AddCell($"{_strings.LocalizedString("%%S2H1%%")} θερμαινόμενου δαπέδου, {uf.Name}",
                         _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, , , 4)
                AddRow(bt, _strings.LocalizedString("%%S2R1%%"), "θ<sub>int</sub>", $"{uf.thita_I:N1}", _unitT)
                AddRow(bt, SimpleLocalization.L("Temperature area underneath UFH ", "Θερμοκρασία χώρου κάτω από το ενδ. κύκλωμα"), "θ<sub>u</sub>", $"{uf.TemperatureOfAreaUnderneath:N1}", _unitT)

                AddRow(bt, _strings.LocalizedString("%%S2R2%%"), "θ<sub>V</sub>", $"{uf.thita_V:N1}", _unitT)
                AddRow(bt, SimpleLocalization.L("Return water temperature", "Θερμοκρασία νερού επιστροφής"), "θ<sub>R</sub>", $"{uf.thita_R:N1}", _unitT)
                ' The only value computed in this report is supply minus return; for example, θV
                ' 40.0 and θR 33.0 print as 7.0 with N1.
                AddRow(bt, _strings.LocalizedString("%%S2R3%%"), "θ<sub>V</sub> - θ<sub>R</sub>", $"{(uf.thita_V - uf.thita_R).ToString("N1")}", _unitT)
                AddRow(bt, _strings.LocalizedString("%%S2R4%%"), "Δθ<sub>Η</sub>", $"{uf.D_THITA_H:N1}", _unitT)
                AddRow(bt, _strings.LocalizedString("%%S2R5%%"), "θ<sub>fm</sub>", $"{uf.thita_Fm:N1}", _unitT)
                ' The label joins the area-use text and the localized maximum-temperature text
                ' with " , ".
                AddRow(bt, sHeatedAreaUse & " , " & _strings.LocalizedString("%%S2R7%%"),
                          "θ<sub>fm,max</sub>", $"{uf.thita_Fmax:N1}", _unitT)
                AddRow(bt, _strings.LocalizedString("%%S2R8%%"), "q", $"{uf.q0t:N2}", _unitFH)
            End With
            Return bt
        End Function

        ''Θερμικές Απώλειες Χώρου (Ενδο-Δαπέδια)
        Private Function GetBody4Table(uf As UnderfloorCircuit) As Table
            Dim bt As New Table(PageNetWidth, New Single() {50, 20, 15, 15})
            With bt
                .AddCell($"{_strings.LocalizedString("%%S3H1%%")} θερμαινόμενου δαπέδου, {uf.Name}",
                         _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, , , 4)

                AddRow(bt, SimpleLocalization.L("Floor thermal resistance upwards", "Θερμική αντίσταση δαπέδου προς τα πάνω"), "Ro", $"{uf.Ro:N3}", _unitRb)
                AddRow(bt, SimpleLocalization.L("Floor thermal resistance downwards", "Θερμική αντίσταση δαπέδου προς τα κάτω"), "Ru", $"{uf.Ru:N3}", _unitRb)

                ' Formula texts in the symbol column are display strings only; the figures beside
                ' them come straight from the circuit's properties.
                AddRow(bt, _strings.LocalizedString("%%S3R1%%"), "Q<sub>ot</sub> = q · A<sub>f</sub>", $"{uf.Q_OT:N1}", _unitP)
                AddRow(bt, _strings.LocalizedString("%%S3R2%%"),
                       "Q<sub>u</sub>=A<sub>f</sub>·(Ro·q + θ<sub>int</sub>-θ<sub>u</sub>)/Ru", $"{uf.Q_U:N1}", _unitP)
                AddRow(bt, _strings.LocalizedString("%%S3R3%%"),
                       "Q<sub>a</sub> = L<sub>a</sub> · (10W/m)", $"{uf.Q_A:N1}", _unitP)
                AddRow(bt, _strings.LocalizedString("%%S3R4%%"), "Q<sub>HK</sub>", $"{uf.Q_HK:N1}", _unitP)

                ' LastRowCells is the row just added, so this line must stay right after the total
                ' row; moved elsewhere, it would colour a different row.
                .LastRowCells.ForEach(Sub(c) c.BackColor = Document.ParentCellColor)
            End With
            Return bt
        End Function

        ''Παροχή Κυκλώματος (Ενδο-Δαπέδιο)
        Private Function GetBody5Table(ufc As PipeRoute, uf As UnderfloorCircuit) As Table
            Dim bt As New Table(PageNetWidth, New Single() {50, 20, 15, 15})
            With bt
                .AddCell($"{_strings.LocalizedString("%%S4H1%%")} κυκλώματος {ufc.Name}", _doc.GetStyle("HeaderSmall"),
                         Document.ReportTableHeaderColor, , , 4)
                ' This table and the pressure-drop table read route-level values from the
                ' PipeRoute; the earlier tables read the circuit.
                AddRow(bt, "Θερμικό φορτίο κυκλώματος", "Q", $"{ufc.Q:N1}", _unitP)
                ' The σ row reuses the supply-return difference label from the thermal table.
                AddRow(bt, _strings.LocalizedString("%%S2R3%%"), "σ", $"{ufc.Sigma:N1}", _unitT)
                AddRow(bt, _strings.LocalizedString("%%S4R5%%"), "G = Q<sub>a</sub> / σ", $"{ufc.G_loop:N2}", _unitG)
                AddRow(bt, _strings.LocalizedString("%%S4R6%%"), "V", $"{ufc.V:N2}", _unitV)
                AddRow(bt, _strings.LocalizedString("%%S4R7%%"), "r", $"{ufc.R:N2}", _unitR)
            End With
            Return bt
        End Function

        ''Πτώση Πίεσης (Ενδο-Δαπέδια)
        Private Function GetBody6Table(ufc As PipeRoute, uf As UnderfloorCircuit) As Table
            Dim bt As New Table(PageNetWidth, New Single() {50, 20, 15, 15})
            With bt
                .AddCell($"Πτώση πίεσης κυκλώματος {ufc.Name}", _doc.GetStyle("HeaderSmall"),
                         Document.ReportTableHeaderColor, , , 4)
                ' The route's own total length appears on the third row next to these two parts;
                ' it is printed, not summed here.
                AddRow(bt, SimpleLocalization.L("Pipe length in heated floor", "Μήκος σωλήνα στο θερμενόμενο δάπεδο"), "L<sub>a,hr</sub>", $"{ufc.UFCircuitPipeTotalLength:N2}", _unitL)
                AddRow(bt, SimpleLocalization.L("Connection Pipe length", "Μήκος σωλήνων σύνδεσης"), "L<sub>hr</sub>", $"{ufc.UFConnectionPipeTotalLength:N2}", _unitL)
                AddRow(bt, _strings.LocalizedString("%%S4R3%%"), "L<sub>hk</sub> = L<sub>a,hr</sub> + L<sub>hr</sub>", $"{ufc.Length:N2}", _unitL)

                ' Highlights the total length row; the second highlight below marks the balanced
                ' circuit pressure drop, and each must directly follow its row.
                .LastRowCells.ForEach(Sub(c) c.BackColor = Document.ParentCellColor)

                AddRow(bt, _strings.LocalizedString("%%S4R9%%"), "R = r · L<sub>hk</sub>", $"{ufc.TubeR:N2}", _unitPD)
                AddRow(bt, _strings.LocalizedString("%%S4R10%%"), "Z", $"{ufc.Z1:N2}", _unitPD)
                AddRow(bt, _strings.LocalizedString("%%S4R11%%"), "Δp<sub>valve,bal</sub>", $"{ufc.Z3_BAL:N2}", _unitPD)
                AddRow(bt, _strings.LocalizedString("%%S4R12%%"), "Δp<sub>circuit,bal</sub>", $"{ufc.PD_BAL:N2}", _unitPD)
                .LastRowCells.ForEach(Sub(c) c.BackColor = Document.ParentCellColor)
            End With
            Return bt
        End Function

        ''' <summary>
        ''' Adds exactly four cells per call, so the target table must have four columns or later
        ''' rows shift out of line.
        ''' </summary>
        Private Sub AddRow(ByVal table As Table, ByVal text As String, ByVal symbol As String, ByVal value As String, ByVal unit As String)
            With table
                .AddCell(text, _doc.GetStyle("SmallLabel"), , Style.HorizontalAlignments.Left)
                .AddCell(symbol, _doc.GetStyle("SmallSymbol"), , Style.HorizontalAlignments.Centre)
                ' The value is right-aligned and the unit left-aligned, so each number sits
                ' against its unit across the shared column border.
                .AddCell(value, _doc.GetStyle("Small"), , Style.HorizontalAlignments.Right,
                         , , , 0.02, 0.02, 0.02, 0)
                .AddCell(unit, _doc.GetStyle("Small"), , Style.HorizontalAlignments.Left, , , , 0.02, 0.02, 0, 0.02)
            End With
        End Sub

        ''' <summary>
        ''' Filters the project's routes on route type and casts them, building a new list on every
        ''' read; Cast throws if a matching item is not this PipeRoute type. With no matching
        ''' routes, FillContent emits only the title and spacer.
        ''' </summary>
        Private ReadOnly Property UnderFloorPipeRoutes As List(Of PipeRoute)
            Get
                Return _project.PipeRoutes.Where(Function(pr) pr.RouteType = VelmeMex.Piping.Elements.PipeRoute.RouteTypes.UnderFloorCircuit). _
                    Cast(Of PipeRoute).ToList()
            End Get
        End Property

        Private Function GetHeaderTable() As Table
            Dim aHeadings() As String = {
                SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            ' Values pair with the headings by position, so both arrays must keep the same length
            ' and order; the customer must be set, since its name is read directly.
            Dim aValues() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, aHeadings, aValues)
        End Function

        ''' <summary>
        ''' FillContent calls this on each fill; it can also be called on its own to reset the
        ''' header and footer.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim pageText As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim fromText As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
            ' The header takes a left-aligned image of the settings' logo; the footer text, date
            ' string, project name and the localized "Page" and "from" words are passed alongside
            ' it.
            InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Left), _RS.Footer,
                _RS.DateToString, _project.FullName, pageText, fromText)
        End Sub

    End Class 'class FloorHeatCalculations
End Namespace 'namespace Reports
