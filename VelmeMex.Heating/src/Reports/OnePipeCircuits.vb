' Builds a heating report section that lists, for each manifold in the building, its identifying
' details and a balancing table of the one-pipe circuit routes leaving it. The constructor stores
' the document, project and report settings, and it resolves the localized string set and the unit
' labels once. FillContent must run before the section is laid out. It rebuilds the header, the
' footer and the section title, then adds a spacer and two tables per manifold. Each route row
' reads computed values straight from the route, such as load, flow, resistances and pressure
' drops, and the totals row sums load, length and flow across the manifold's routes.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Style
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Products
Imports VelmeMex.Reports
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Reports


    Public Class OnePipeCircuits
        Inherits Section : Implements IDeferredProduction

        ''' <summary>
        ''' The string table is picked by this class's type name plus the current application
        ''' language, so each UI language needs its own resource.
        ''' </summary>
        Private _strings As LocalizedStrings
        Private _doc As Document
        Private _RS As Settings
        Private _project As HeatingProject
        ''' <summary>
        ''' The unit description fields start empty and are filled once in the constructor from the
        ''' project's unit choices, so a unit change after construction does not reach this report.
        ''' </summary>
        Private _unitG As String = ""        '   Mass  flow
        Private _unitR As String = ""        '   Friction loss
        Private _unitL As String = ""        '   Length
        Private _unitP As String = ""        '   Power
        Private _unitPD As String = ""       '   Pressure drop
        Private _unitT As String = ""        '   Temperature
        Private _unitV As String = ""        '   Velocity

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(document As Document, project As HeatingProject)
            MyBase.New("")
            _strings = New LocalizedStrings($"Heating\rpt{TypeName(Me)}_{Application.Current.Language}")
            Title = _strings.LocalizedString("%%Title%%")
            ' ForceEvenPageCount is set here, so the section is always padded to an even number of
            ' pages.
            ForceEvenPageCount = True

            _doc = document
            _project = project
            _RS = project.ReportSettings

            _unitG = UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate)
            _unitR = UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss)
            _unitL = UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
            _unitP = UnitConverter.GetUnitDescription(_project.Units.Unit_Power)
            _unitPD = UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop)
            _unitT = UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature)
            _unitV = UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity)
        End Sub
        ''' <summary>
        ''' The content is cleared first, so calling this again rebuilds the section rather than
        ''' appending a second copy of every table.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent

            Content.Clear()
            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), $"{_RS.Office} {_project.Name}"))

            ' Each manifold gets a small blank paragraph as a spacer, then its identity table,
            ' then its circuit table, in that order.
            For Each man As Manifold In ProjectManifolds
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                Content.Add(GetBody1Table(man))
                Content.Add(GetBody2Table(man))
            Next
        End Sub
        Public Function GetBody1Table(man As Manifold) As Table

            ' The widths 15/35/15/35 make label/value pairs, so the eight cells below fill two
            ' rows: flat and level on the first row, manifold and model on the second.
            Dim pageTable As New Table(PageNetWidth, 15, 35, 15, 35)
            With pageTable
                .AddCell(_strings.LocalizedString("%%Flat%%"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor)
                .AddCell(man.Flat.Name, _doc.GetStyle("Small"))
                .AddCell(_strings.LocalizedString("%%Level%%"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor)
                .AddCell(man.Floor.Name, _doc.GetStyle("Small"))
                .AddCell(_strings.LocalizedString("Manifold"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor)
                .AddCell(man.Name, _doc.GetStyle("Small"))
                .AddCell(_strings.LocalizedString("Model"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor)
                .AddCell(man.Model.Name, _doc.GetStyle("Small"))

            End With
            Return pageTable
        End Function
        Private ReadOnly Property PipeRoutes As List(Of Heating.Elements.PipeRoute)
            Get
                ' Only routes whose type is One_Pipe_Circuit are kept. The Cast then expects every
                ' kept route to be the heating PipeRoute type and fails on any other.
                With _project.PipeRoutes
                    Return .Where(Function(pr) pr.RouteType = PipeRoute.RouteTypes.One_Pipe_Circuit).Cast(Of Heating.Elements.PipeRoute).ToList

                End With
            End Get
        End Property
        Private ReadOnly Property ProjectManifolds As List(Of Manifold)
            Get
                ' Manifolds are found by type test over all building elements, so the report order
                ' follows the element collection's order.
                With _project.Building.Elements
                    Return .GetItems(Function(item) TypeOf item Is Manifold).Cast(Of Manifold).ToList

                End With
            End Get
        End Property
        Private Function GetHeaderTable() As Table
            ' Labels and values are paired by index, so the two arrays must keep the same length
            ' and order.
            Dim labels As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                      SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                      SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim values As String() = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return GetHeaderTableForProjectReport(_doc, labels, values)
        End Function
        Public Sub InitializeHeaderFooter()

            Dim strPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim strOf As String = SimpleLocalization.L("from", "από")

            ' The header logo, footer text and date all come from the project's report settings.
            ' The page label strings produce text like "Page 2 from 5", or its Greek equivalent.
            InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, strPage, strOf)
        End Sub


        Public Function GetBody2Table(man As Manifold) As Table

            Dim outgoingRoutes As IList(Of PipeRoute) = man.OutgoingPipeRoutes
            ' These fifteen width values add up to 100: 3 + 8 + 17 plus twelve columns of 6. Every
            ' row below has to supply exactly fifteen cells, or the following rows shift left.
            Dim pageTable As New Table(PageNetWidth, 3, 8, 17, 6, 6, 6, 6, 6, 6, 6, 6, 6, 6, 6, 6)

            With pageTable
                .Cell_ActiveStyle = _doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center

                .AddCell("A/A", Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%Circuit%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%Pipe%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%ThermalLoad%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%Length%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%DT%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%Supply%%"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(_strings.LocalizedString("%%Velocity%%"), Nothing, Document.ReportTableHeaderColor)
                ' The first header row has eight single cells, one cell spanning 2 and one
                ' spanning 5. That gives 8 + 2 + 5 = 15 columns, matching the width list.
                .AddCell(_strings.LocalizedString("%%Valve%%"), Nothing, Document.ReportTableHeaderColor, , , 2)
                .AddCell(_strings.LocalizedString("%%PressureDrop%%"), Nothing, Document.ReportTableHeaderColor, , , 5)

                ' The second header row holds the symbols and the third holds the unit labels.
                ' Both leave the first three columns blank under the text headers.
                .AddCells({"", "", "", "Q", "L", "σ", "G", "V", "N", "kv", "Z1", "R", "Z2", "Z3_FO", "Total"}, _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, HorizontalAlignments.Center)
                .AddCells({"", "", "", _unitP, _unitL, _unitT, _unitG, _unitV, "Turns", "", _unitPD, _unitPD, _unitPD, _unitPD, _unitPD}, _doc.GetStyle("Header"), Document.ReportTableHeaderColor, HorizontalAlignments.Center)

                ' The counter starts at zero and is incremented before it is printed, so rows are
                ' numbered 1, 2, 3 and so on. With no outgoing routes, only the header rows and a
                ' totals row of zeros appear.
                Dim cntr As Integer
                Dim totQ As Double
                Dim totL As Double
                Dim totGc As Double
                For Each pr As PipeRoute In outgoingRoutes
                    cntr += 1

                    ' The small, centered style is reapplied at the start of each data row,
                    ' because the data cells pass no style of their own.
                    .Cell_ActiveStyle = _doc.GetStyle("Small")
                    .Cell_ActiveHorizontalAlignment = HorizontalAlignments.Center

                    .AddCell(cntr.ToString)           '   Έντυπο παράθεσης A/A
                    .AddCell(pr.Name)                                                     '   Έντυπο παράθεσης Name
                    .AddCell(pr.Model.Name)                                               '   Έντυπο παράθεσης Model
                    ' N0 rounds to a whole number with group separators that depend on the current
                    ' culture. For example, 12345.6 prints as 12,346 in an English culture.
                    .AddCell(pr.Q.ToString("N0"))                                         '   Έντυπο παράθεσης Heat_Load
                    ' Util.Val looks up the named property on the route and formats it. Length,
                    ' Sigma, V, valve turns and the kv column go through Util.Val, while the other
                    ' numbers are formatted here with N0 or N1.
                    .AddCell(VelmeMex.Reports.Util.Val(pr, "Length", False))                                            '   Έντυπο παράθεσης Length
                    .AddCell(VelmeMex.Reports.Util.Val(pr, "Sigma", False))
                    .AddCell(pr.G_loop.ToString("N1"))                                    '   Έντυπο παράθεσης Gc
                    .AddCell(VelmeMex.Reports.Util.Val(pr, "V", False))                                                 '   Έντυπο παράθεσης V

                    .AddCell(VelmeMex.Reports.Util.Val(pr, "Valve_Turns_Balanced", False))                                            '   Έντυπο παράθεσης n για Z1
                    .AddCell(VelmeMex.Reports.Util.Val(pr, "Z1", False))
                    .AddCell(pr.Z1.ToString("N1"))                                        '   Έντυπο παράθεσης Z1

                    .AddCell(pr.TubeR.ToString("N1"))                                     '   Έντυπο παράθεσης R
                    .AddCell(pr.Z2.ToString("N1"))                                        '   Έντυπο παράθεσης Z2
                    .AddCell(pr.Z3_BAL.ToString("N1"))                                     '   Έντυπο παράθεσης Z3
                    .AddCell(pr.PD_BAL.ToString("N1"))                                    '   Έντυπο παράθεσης ΔP

                    ' The totals add the route's raw numeric values, not the formatted text. The
                    ' length total is printed with N2, so it can differ slightly from the sum of
                    ' the rounded column values.
                    totQ += pr.Q
                    totL += pr.Length
                    totGc += pr.G_loop
                Next

                '   Γραμμή ΣΥΝΟΛΑ
                .AddCell(_strings.LocalizedString("%%Totals%%"), , , , , 3)
                ' The totals row spans 3 columns for the label, then adds Q and L, a shaded blank
                ' under σ, G, and eight shaded blanks. That is 3 + 1 + 1 + 1 + 1 + 8 = 15 cells,
                ' filling the row.
                .AddCell(totQ.ToString("N0"))
                .AddCell(totL.ToString("N2"))
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell(totGc.ToString("N1"))
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)
                .AddCell("", Nothing, Document.ReportTableHeaderColor)

                ' KeepTogether is set only after all rows are added, so it covers the whole table,
                ' including its header and totals rows.
                .KeepTogether = True
            End With
            Return pageTable
        End Function
    End Class
End Namespace
