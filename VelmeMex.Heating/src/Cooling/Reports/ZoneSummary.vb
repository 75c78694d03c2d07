' Builds a landscape report section that summarizes, zone by zone, the heat loss and cooling load
' results of a heating project. The constructor loads a localized string table and the report
' settings, and resolves unit captions from the project's units. It then calls FillContent, which
' sets the page layout and header/footer and adds a title block, a bookmark and a project header
' table. After that it adds one results table per flat, each followed by a page break, and ends
' with an engineering checks table. The table builders read _doc, project, _RS and the unit
' strings, so all of these must be set before FillContent runs.
Imports VelmeMex.Documents
Imports VelmeMex.Reports

Namespace Cooling.Reports
    ''' <summary>
    ''' A report section whose whole content is built once, inside the constructor, so a new
    ''' instance is needed to reflect changed project data.
    ''' </summary>
    Public Class ZoneSummary
        Inherits Documents.Section

#Region " Member Variables "

        ''' <summary>
        ''' String table whose name is made from the runtime type name and the current language, for
        ''' example "rptZoneSummary_" followed by the language value.
        ''' </summary>
        Private _strings As Localization.LocalizedStrings
        Private _doc As Documents.Document
        ''' <summary>
        ''' Loaded once per instance and supplies the header logo, the footer text and the date text
        ''' for the page header and footer.
        ''' </summary>
        Private _RS As Settings
        Private _location As WeatherFiles.Location
        ''' <summary>
        ''' The source of every value in the section, read by every table builder.
        ''' </summary>
        Private project As HeatingProject
        Private _projectFullName As String

        ''' <summary>
        ''' These stay empty strings until the constructor fills them from the project's unit
        ''' settings; they are used as column captions in the engineering checks table.
        ''' </summary>
        Private _unitP As String = ""
        Private _unitQ As String = ""
        Private _unitA As String = ""
        Private _unitV As String = ""
#End Region

#Region " Constructors "

        ''' <summary>
        ''' Both arguments are stored before any content is built, because FillContent and the table
        ''' builders read them through fields.
        ''' </summary>
        Public Sub New(document As Document, project As HeatingProject)
            MyBase.New()

            ' Get localized String table
            _strings = New Localization.LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), VelmeMex.Applications.Application.Current.Language))

            Me.Title = _strings.LocalizedString("Title")

            Me._doc = document
            Me.project = project

            ' Settings are reloaded on every construction rather than shared, so each section
            ' reflects the settings at the time it is created.
            _RS = Settings.Load()

            ' The unit descriptions must be resolved before FillContent, since GetBody2Table
            ' places them in its caption row.
            _unitP = Units.UnitConverter.GetUnitDescription(Me.project.Units.Unit_Power, True)
            _unitQ = Units.UnitConverter.GetUnitDescription(Me.project.Units.Unit_AirFlowRate, True)
            _unitA = Units.UnitConverter.GetUnitDescription(Me.project.Units.Unit_Area, True)
            _unitV = Units.UnitConverter.GetUnitDescription(Me.project.Units.Unit_Volume, True)

            ' Called last, after every field it depends on has been assigned.
            FillContent()
        End Sub

#End Region

#Region " Public Methods "

        ''' <summary>
        ''' Public, but it is also called from FillContent. It passes a left-aligned logo image, the
        ''' footer, the date text, the project name and the localized "Page"/"from" labels to the
        ''' shared project-report header/footer setup.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim strPage As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim strFrom As String = Applications.SimpleLocalization.L("from", "από")

            Me.InitializeHeaderFooterForProjectReport(_doc,
                                                      New Documents.Image(_RS.LogoForHeader, -1, True, Style.HorizontalAlignments.Left),
                                                      _RS.Footer,
                                                      _RS.DateToString,
                                                      project.FullName,
                                                      strPage, strFrom)
        End Sub

#End Region

#Region " Private Methods "
        Private Sub FillContent()

            ' Layout is fixed before any content is added; the tables below take their width from
            ' PageNetWidth.
            Me.ForceEvenPageCount = True

            Me.Orientation = PageOrientations.Landscape

            'Headers - footers
            InitializeHeaderFooter()

            ' The title block pairs the section title with the localized project label and the
            ' project's full name.
            Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), project.FullName))
            ' The bookmark text is the section title, so it matches the heading above it.
            Me.Content.Add(New Bookmark(String.Format("{0}", Me.Title), _doc.GetStyle(Style.StyleType.Paragraph)))
            Me.Content.Add(GetHeaderTable)
            ' A single-space paragraph in a small style, used as vertical spacing between blocks.
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), -1))

            ' Unlike the other builders, this one returns nothing and adds its tables straight to
            ' Content.
            GetBody1Table()

            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel"), -1))
            Me.Content.Add(GetBody2Table)

        End Sub
        ''' <summary>
        ''' The titles and values arrays are matched by position: code-name, address, owner.
        ''' </summary>
        Private Function GetHeaderTable() As Table

            Dim titlesArr As String() = {Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                         Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                         Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

            Dim valuesArr As String() = {project.FullName,
                                  project.FullAddress,
                                  project.Customer.FullName
                                 }

            Return GetHeaderTableForProjectReport(_doc, titlesArr, valuesArr)

        End Function

        ''' <summary>
        ''' Iterates project.Flats in order. A page break follows every flat table, including the
        ''' last one, so the engineering checks table always starts after a break.
        ''' </summary>
        Private Sub GetBody1Table()

            Dim tList As New List(Of Documents.Table)

            project.Flats.ToList.ForEach(Sub(f)
                                             Content.Add(GetFlatTable(f))
                                             Content.Add(New PageBreak)
                                         End Sub)

        End Sub
        ''' <summary>
        ''' Builds a 15-column table for one flat. Every header and data row spans exactly 15
        ''' columns: 4+3+8 in the group row, and 8 blanks + 2 + 2 + 3 blanks in the subgroup row.
        ''' The last header rows are the captions, the symbols and the units, followed by one row
        ''' per result line, a totals row, and three summary rows of 13+2.
        ''' </summary>
        Private Function GetFlatTable(flat As Elements.Flat) As Table

            Dim table As New Table(PageNetWidth, 6, 6, 6, 7, 6, 6, 7, 7, 7, 7, 7, 7, 7, 7, 7)

            Dim cols = ResultLine.GetLocalizedColumnNames(Applications.Application.Current.Language)

            Dim cols2 As New Dictionary(Of String, String)

            For Each key As String In cols.Keys

                cols2.Add(key, cols(key).Replace("_", Environment.NewLine))

            Next

            ' Table Title
            With table
                ' The active style, alignment and back color apply to every cell added afterwards
                ' until they are changed again.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor

                .AddCell(Applications.SimpleLocalization.L("Zone: ", "Ζώνη: ") & flat.Name, Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 15, 1)
                .AddCell(Applications.SimpleLocalization.L("Space details", "Στοιχεία χώρου"), Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 4, 1)
                .AddCell(Applications.SimpleLocalization.L("Aggregate heat loss data", "Συγκεντρωτικά στοιχεία θερμικών απωλειών"), Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 3, 1)
                .AddCell(Applications.SimpleLocalization.L("Refrigerant load aggregates", "Συγκεντρωτικά στοιχεία ψυκτικών φορτίων"), Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 8, 1)

                ' The eight blank cells cover the space details, the heat loss group and the hour
                ' column, so the two subgroups land over the RSH/RLH and OASH/OALH columns.
                .AddCells({"", "", "", "", "", "", "", ""},
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)

                .AddCell(Applications.SimpleLocalization.L("Refrigerant space charge", "Ψυκτικό φορτίο χώρου"), Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 2, 1)
                .AddCell(Applications.SimpleLocalization.L("Voluntary ventilation (fresh air) cooling load", "Ψυκτικό φορτίο ηθελημένου αερισμού (νωπού αέρα)"), Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 2, 1)

                .AddCells({"", "", ""},
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)

                .AddCells({Applications.SimpleLocalization.L("Floor", "Όροφος"),
                            Applications.SimpleLocalization.L("Room", "Δωμάτιο"),
                            Applications.SimpleLocalization.L("Room area", "Εμβαδό δωματίου"),
                            Applications.SimpleLocalization.L("Voluntary air supply", "Παροχή Ηθελημένου Αερισμού"),
                            Applications.SimpleLocalization.L("Total thermal losses COIL (ΦHL)", "Συνολικές Θερμικές Απώλειες COIL"),
                            Applications.SimpleLocalization.L("Total thermal losses of voluntary ventilation", "Συνολικές Θερμικές Απώλειες Ηθελημένου Αερισμού"),
                            Applications.SimpleLocalization.L("Total COIL Heat Losses per m²", "Συνολικές Θερμικές Απώλειες COIL ανά m²"),
                            Applications.SimpleLocalization.L("Hour of maximum Refrigerant load", "Ώρα Μέγιστου Ψυκτικού Φορτίου"),
                            Applications.SimpleLocalization.L("Maximum Sensible Space Cooling Load", "Μέγιστο Αισθητό Ψυκτικό Φορτίο Χώρου"),
                            Applications.SimpleLocalization.L("Maximum Latent Refrigerant Load", "Μέγιστο Λανθάνον Ψυκτικό Φορτίο Χώρου"),
                            Applications.SimpleLocalization.L("Maximum Sensible Cooling Load of Voluntary Ventilation", "Μέγιστο Αισθητό Ψυκτικό Φορτίο Ηθελημένου Αερισμού"),
                            Applications.SimpleLocalization.L("Maximum Latent Cooling Load of Voluntary Ventilation", "Μέγιστο Λανθάνον Ψυκτικό Φορτίο Ηθελημένου Αερισμού"),
                            Applications.SimpleLocalization.L("Total Cooling Load Coil", "Ολικό Ψυκτικό Φορτίο Coil"),
                            Applications.SimpleLocalization.L("Total Sensible Cooling Load Coil", "Ολικό ΑισθητόΨυκτικό Φορτίο Coil"),
                            Applications.SimpleLocalization.L("Total Cooling Load Coil per m²", "Συνολικό Ψυκτικό Φορτίο Coil ανά m²")
                            },
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)

                ' The symbols sit at the same positions as their captions in the row above, for
                ' example "(RSH)" in column 9.
                .AddCells({"", "", "", "", "(ΦHL)", "", "", "", "(RSH)", "(RLH)", "(OASH)", "(OALH)", "(QnCT)", "(QnCS)", ""},
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)

                .AddCells({"", "", "[m²]", "[m³/h]", "[Watt]", "[Watt]", "[Watt/m²]", "", "[Watt]", "[Watt]", "[Watt]", "[Watt]", "[Watt]", "[Watt]", "[Watt/m²]"},
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)
            End With

            'Lines
            With table
                ' Clearing the back color keeps the data and total rows from taking the header
                ' color.
                .Cell_ActiveBackColor = Nothing
            End With

            ' Per-room result lines for this flat come from a ZoneCoolingResult built on it; the
            ' rows and all sums below read its Lines.
            Dim rCTS As New ZoneCoolingResult(flat)

            With rCTS

                For Each l In .Lines
                    ' Areas and per-m² values use N2 and everything else uses N0, both with the
                    ' current culture's grouping. The hour is shown as a clock time, so 15 becomes
                    ' "15:00".
                    table.AddCells({l.FloorName, l.RoomName, l.RoomArea.ToString("N2"), l.VentilationSum.ToString("N0"),
                                 l.FHL.ToString("N0"), l.TotalHeatLossesVoluntaryVent.ToString("N0"), l.TotalHeatLossesPer_m2.ToString("N2"),
                                 l.TimeMaxCoolingLoad.ToString("N0") & ":00",
                                    l.RSH.ToString("N0"), l.RLH.ToString("N0"), l.OASH.ToString("N0"), l.OALH.ToString("N0"),
                                    l.QnCT.ToString("N0"), l.QnCS.ToString("N0"),
                                    l.TotalCoolingCoilPer_m2.ToString("N2")},
                                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)
                Next

                ' The label spans the floor and room columns. The next row then fills the
                ' remaining 13 columns: four sums (area, air supply, ΦHL and ventilation losses)
                ' and nine dashes, because the per-m² and per-hour values are not summed.
                table.AddCell(Applications.SimpleLocalization.L("Totals", "Σύνολα"), Nothing, Nothing,
                              -1,
                              Style.VerticalAlignments.Middle, 2, 1)

                table.AddCells({.Lines.Sum(Function(line) line.RoomArea).ToString("N2"),
                            .Lines.Sum(Function(line) line.VentilationSum).ToString("N0"),
                            .Lines.Sum(Function(line) line.FHL).ToString("N0"),
                            .Lines.Sum(Function(line) line.TotalHeatLossesVoluntaryVent).ToString("N0"), "-", "-", "-", "-", "-", "-", "-", "-", "-"},
                            Nothing, Nothing, -1, Style.VerticalAlignments.Middle, 1, 1)

                ' A blank full-width row separates the totals from the zone summary rows.
                table.AddCell(" ", Nothing, Nothing,
                              -1,
                              Style.VerticalAlignments.Middle, 15, 1)

                ' Each summary row puts its label in 13 right-aligned columns and its value in the
                ' last 2 columns. The first value is the same ΦHL sum shown in the totals row.
                table.AddCell(Applications.SimpleLocalization.L("Maximum Appearing Thermal Losses Zone (COIL) [Watt]", "Μέγιστες εμφανιζόμενες θερμικές απώλειες Ζώνης (COIL) [Watt]"), Nothing, Nothing,
                              Style.HorizontalAlignments.Right,
                              Style.VerticalAlignments.Middle, 13, 1)

                table.AddCell(.Lines.Sum(Function(line) line.FHL).ToString("N0"), Nothing, Nothing,
                               Style.HorizontalAlignments.Center,
                               Style.VerticalAlignments.Middle, 2, 1)
                table.AddCell(Applications.SimpleLocalization.L("Maximum Displayed Cooling Load Zone (COIL) [Watt]", "Μέγιστο εμφανιζόμενο ψυκτικό φορτίο Ζώνης (COIL) [Watt]"), Nothing, Nothing,
                             Style.HorizontalAlignments.Right,
                             Style.VerticalAlignments.Middle, 13, 1)

                ' The zone cooling value is the sum of QnCT over all lines, taken from the same
                ' lines as the table rows.
                table.AddCell(.Lines.Sum(Function(line) line.QnCT).ToString("N0"), Nothing, Nothing,
                              Style.HorizontalAlignments.Center,
                              Style.VerticalAlignments.Middle, 2, 1)

                table.AddCell(Applications.SimpleLocalization.L("Day and Time of Maximum Displayed Zone Refrigerant Load", "Ημέρα και Ώρα Μέγιστου Εμφανιζόμενου Ψυκτικού Φορτίου Ζώνης"), Nothing, Nothing,
                             Style.HorizontalAlignments.Right,
                             Style.VerticalAlignments.Middle, 13, 1)

                ' Month and hour come from the flat itself rather than from its result lines; an
                ' HourSpace of 14 appears as "14:00" after the localized month name.
                table.AddCell(Localization.Base.GetMonthName21(flat.MonthSpace, Applications.Application.Current.Language) & Applications.SimpleLocalization.L(" time ", " ώρα ") & flat.HourSpace.ToString & ":00", Nothing, Nothing,
                             Style.HorizontalAlignments.Center,
                             Style.VerticalAlignments.Middle, 2, 1)

            End With

            Return table

        End Function
        ''' <summary>
        ''' Builds an 8-column checks table with four wide and four narrow columns. It has one row
        ''' per flat of project.Building.Flats, which is a different collection from the
        ''' project.Flats used for the per-flat tables.
        ''' </summary>
        Private Function GetBody2Table() As Table

            Dim table As New Table(PageNetWidth, 15, 15, 15, 15, 10, 10, 10, 10)

            With table
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                ' The title cell sets its own label style and color instead of the active ones,
                ' and spans all 8 columns.
                .AddCell("Έλεγχοι μηχανικού (Engineering checks)",
                         _doc.GetStyle("ExtraSmallLabel"), Document.ParentCellColor,
                            -1,
                            Style.VerticalAlignments.Middle, 8, 1)

                ' The unit captions fill columns 3 to 6; if the constructor did not run first,
                ' these cells would be empty.
                .AddCells({"Ζώνη", "Ποσοστό Νωπού αέρα", _unitQ, _unitQ, _unitA, _unitP, "Επιφάνεια", "Όγκος"},
                            Nothing, Nothing,
                            -1,
                            Style.VerticalAlignments.Middle, 1, 1)

                ' Reset here so that only the two rows above carry the header color.
                .Cell_ActiveBackColor = Nothing

                For Each f As Elements.Flat In project.Building.Flats

                    ' Only the name, area and volume are filled in, with area and volume formatted
                    ' to two decimals, for example 85.5 becomes "85.50".
                    .AddCells({f.Name, "", "", "", "", "", String.Format("{0:N2}", f.Area), String.Format("{0:N2}", f.Volume)},
                                Nothing, Nothing,
                                -1,
                                Style.VerticalAlignments.Middle, 1, 1)
                Next

            End With

            Return table

        End Function

#End Region

    End Class
End Namespace
