' Builds a printable A4 portrait report section that summarizes a heating project's general data:
' project details, engineers, client, design temperatures, building coefficients and hydraulic
' settings. The constructor stores the target document, the project and its report settings, and
' resolves the unit labels once. FillContent then clears the section, sets up the header and
' footer, and adds a title block followed by six tables with small spacer paragraphs between them.
' Each table builder writes its rows through two shared helpers, which keep the label, symbol,
' value and unit cells aligned. Calling FillContent again rebuilds the content from the current
' project state, because it starts by clearing the section.
Imports VelmeMex.Applications

Imports VelmeMex
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.Projects
Imports VelmeMex.CrossDomain.Products
Imports VelmeMex.Units

Namespace Reports

    ''' <summary>
    ''' Content is produced on demand through the IDeferredProduction FillContent member, not in the
    ''' constructor, so the layout reflects project values at the time of filling.
    ''' </summary>
    Public Class ProjectData
        Inherits Documents.Section
        Implements Documents.IDeferredProduction
        '----------------------------------------------------------------------------------------------------
#Region "     Παράμετροι     "

        ''' <summary>
        ''' The resource set is chosen from the runtime type name and the current application
        ''' language; for this class with language code L it reads "Common\rptProjectData_L", and
        ''' every %%key%% label in the tables is looked up here.
        ''' </summary>
        Private _strings As New Localization.LocalizedStrings(String.Format("Common\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
        Private _doc As Documents.Document
        Private _RS As VelmeMex.Reports.Settings
        Private _project As HeatingProject

        ''' <summary>
        ''' Unit label strings are resolved in the constructor from the project's unit settings, and
        ''' some of them are printed in the unit column of the four-column rows.
        ''' </summary>
        Private _unitD As String = ""
        Private _unitG As String = ""
        Private _unitR As String = ""
        Private _unitHF As String = ""
        Private _unitL As String = ""
        Private _unitP As String = ""
        Private _unitPD As String = ""
        Private _unitRb As String = ""
        Private _unitT As String = ""
        Private _unitV As String = ""

        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

#End Region

#Region "     Νέα Instance     "

        ''' <summary>
        ''' The project must not be Nothing, because its ReportSettings, Units and name are read
        ''' immediately and kept for every later table build.
        ''' </summary>
        Public Sub New(ByVal document As Documents.Document, ByVal project As HeatingProject)
            MyBase.New("",
                       Section.PageOrientations.Portrait,
                       Section.PaperSizes.A4,
                       -1)

            ' The title is localized once here and reused by FillContent for the section title
            ' block.
            Me.Title = _strings.LocalizedString("%%Title%%")

            Me.ForceEvenPageCount = True

            _doc = document
            _project = project
            _RS = project.ReportSettings

            ' The False argument is passed identically for every unit, so all labels share one
            ' description form.
            _unitD = UnitConverter.GetUnitDescription(_project.Units.Unit_Density, False)
            _unitG = UnitConverter.GetUnitDescription(_project.Units.Unit_CircuitWaterFlowRate, False)
            _unitR = UnitConverter.GetUnitDescription(_project.Units.Unit_FrictionLoss, False)
            _unitHF = UnitConverter.GetUnitDescription(_project.Units.Unit_HeatFlowRate, False)
            _unitL = UnitConverter.GetUnitDescription(_project.Units.Unit_Length, False)
            _unitP = UnitConverter.GetUnitDescription(_project.Units.Unit_Power, False)
            _unitPD = UnitConverter.GetUnitDescription(_project.Units.Unit_WaterPressureDrop, False)
            _unitRb = UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance, False)
            _unitT = UnitConverter.GetUnitDescription(_project.Units.Unit_Temperature, False)
            _unitV = UnitConverter.GetUnitDescription(_project.Units.Unit_Velocity, False)

        End Sub

#End Region

#Region "     FillContent     "

        '----------------------------------------------------------------------------------------------------
        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
            ' Clearing first makes FillContent repeatable without duplicating the title block and
            ' tables.
            Me.Content.Clear()

            'header & footer 
            InitializeHeaderFooter()
            ' The right-hand text joins the office name from the report settings and the project
            ' name with a single space, for example office "A" and project "B" give "A B".
            Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), _RS.Office & " " & _project.Name))

            ' These one-space paragraphs in the ExtraSmall style only add vertical gaps between
            ' consecutive tables.
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            ' The date text comes preformatted from the report settings, so it matches the date
            ' used in the footer.
            Content.Add(GetBody1Table(_RS.DateToString))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody2Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody3Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody4Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody5Table())
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
            Content.Add(GetBody6Table())

        End Sub

        Private Function GetBody1Table(sDate As String) As VelmeMex.Documents.Table

            ' Two columns in a 30:70 split of the page's net width: localized label on the left,
            ' project value on the right.
            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {30, 70})
            With t
                ' The header cell spans both columns, so every later row must add exactly two
                ' cells to stay aligned.
                .AddCell(_strings.LocalizedString("%%ProjectInformation%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 2, 1)

                AddTwoColumnsRow(t, _strings.LocalizedString("%%Project%%"), _project.Name)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Date%%"), sDate)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Description%%"), _project.Description)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Address%%"), _project.ContactInfo.Address)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%ZipCode%%"), _project.ContactInfo.PostAddress)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Telephone%%"), _project.ContactInfo.Phone1)

            End With

            Return t
        End Function

        Private Function GetBody2Table() As VelmeMex.Documents.Table

            ' Six columns whose relative widths sum to 100; every engineer row below adds cells
            ' whose spans total 6, for example 1 + 3 + 1 + 1 for the address row.
            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {12, 34, 12, 17, 8, 17})
            With t
                .AddCell(_strings.LocalizedString("%%Engineers%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 6, 1)

                ' Each engineer adds five rows (name, profession, address/zip, phone/fax, email);
                ' with no engineers the table holds only its header row.
                For Each eng In _project.Engineers
                    .AddCell(_strings.LocalizedString("%%Lastname%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.Lastname, _doc.GetStyle("Label"), , , , 1, 1)
                    ' The first name spans the remaining four columns, so it reads as a
                    ' continuation of the last name on the same row.
                    .AddCell(eng.Firstname, _doc.GetStyle("Plain"), , , , 4, 1)

                    .AddCell(_strings.LocalizedString("%%Profession%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.Profession, _doc.GetStyle("Value"), , , , 5, 1)

                    .AddCell(_strings.LocalizedString("%%Address%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.ContactInfo.Address, _doc.GetStyle("Plain"), , , , 3, 1)
                    .AddCell(_strings.LocalizedString("%%ZipCode%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.ContactInfo.Zip, _doc.GetStyle("Value"), , , , 1, 1)

                    .AddCell(_strings.LocalizedString("%%Telephone%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.ContactInfo.Phone1, _doc.GetStyle("Plain"), , , , 3, 1)
                    .AddCell(_strings.LocalizedString("%%Fax%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.ContactInfo.Fax, _doc.GetStyle("Value"), , , , 1, 1)

                    .AddCell(_strings.LocalizedString("%%Email%%"), _doc.GetStyle("Label"), , , , 1, 1)
                    .AddCell(eng.ContactInfo.Email, _doc.GetStyle("Plain"), , , , 5, 1)
                Next

            End With

            Return t
        End Function

        Private Function GetBody3Table() As VelmeMex.Documents.Table

            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {30, 70})
            With t
                .AddCell(_strings.LocalizedString("%%Client%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 2, 1)

                AddTwoColumnsRow(t, _strings.LocalizedString("%%FullName%%"), _project.Customer.FullName)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Address%%"), _project.Customer.ContactInfo.Address)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%City%%"), _project.Customer.ContactInfo.City)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%ZipCode%%"), _project.Customer.ContactInfo.Zip)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Telephone%%"), _project.Customer.ContactInfo.Phone1)
                AddTwoColumnsRow(t, _strings.LocalizedString("%%Email%%"), _project.Customer.ContactInfo.Email)

            End With

            Return t
        End Function

        Private Function GetBody4Table() As VelmeMex.Documents.Table

            ' Four columns (55:15:15:15) hold description, symbol, value and unit, matching the
            ' four cells added by AddFourColumnsRow.
            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {55, 15, 15, 15})
            With t
                .AddCell(_strings.LocalizedString("%%DesignTemperatures%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 4, 1)

                ' N1 formatting uses the current culture; for example a value of -10 renders as
                ' "-10.0" with the culture's own decimal and group separators.
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_e%%"), "ta", String.Format("{0:N1}", _project.HeatingSettings.THITA_e), _unitT)
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_i%%"), "ti", String.Format("{0:N1}", _project.HeatingSettings.THITA_i), _unitT)
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_u%%"), "to", String.Format("{0:N1}", _project.HeatingSettings.THITA_u), _unitT)
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_g%%"), "tg", String.Format("{0:N1}", _project.HeatingSettings.THITA_g), _unitT)

            End With

            Return t
        End Function

        Private Function GetBody5Table() As VelmeMex.Documents.Table

            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {55, 15, 15, 15})
            With t
                .AddCell(_strings.LocalizedString("%%BuildingData%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 4, 1)

                ' The DIN4701 coefficients are dimensionless, so the unit cell is left empty but
                ' still added to keep the row four cells wide.
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_DIN4701_ZD%%"), "Zd", String.Format("{0:N2}", _project.HeatingSettings.DIN4701.ZD), "")
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_DIN4701_HK%%"), "Hk", String.Format("{0:N2}", _project.HeatingSettings.DIN4701.HK), "")
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_DIN4701_RK%%"), "Rk", String.Format("{0:N2}", _project.HeatingSettings.DIN4701.RK), "")

                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_DEF_ROOM_H%%"), "h", String.Format("{0:N2}", _project.HeatingSettings.DEF_ROOM_H), _unitL)

            End With

            Return t
        End Function

        Private Function GetBody6Table() As VelmeMex.Documents.Table

            Dim t As New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {55, 15, 15, 15})
            With t
                .AddCell(_strings.LocalizedString("%%HydrolicCalculations%%"), _doc.GetStyle("HeaderLarge"), Documents.Document.ReportTableHeaderColor, , , 4, 1)

                ' Supply and return temperatures take their unit from the project's temperature
                ' setting, like the design temperatures table.
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_V%%"), "θv", String.Format("{0:N1}", _project.HeatingSettings.Thita_V_RAD), _unitT)
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_THITA_R%%"), "θr", String.Format("{0:N1}", _project.HeatingSettings.Thita_R_RAD), _unitT)
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_DENSITY%%"), "d", String.Format("{0:N1}", _project.PipeSettings.DENSITY), _unitD)
                ' The viscosity value is printed as stored, and the scale factor is carried in a
                ' fixed unit label rather than one taken from the project's unit settings; a
                ' stored 0.55 is shown as "0.55" next to "x 0,000001 m²/s".
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_WATER_V%%"), "v", String.Format("{0:N2}", _project.PipeSettings.Water_v), "x 0,000001 m²/s")
                ' Pipe roughness values are printed with four decimals and a fixed "mm" label,
                ' independent of the project's length unit.
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_PIPE_COPPER_e%%"), "e", String.Format("{0:N4}", _project.PipeSettings.PIPE_COPPER_e), "mm")
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_PIPE_VPE_e%%"), "e", String.Format("{0:N4}", _project.PipeSettings.PIPE_VPE_e), "mm")
                AddFourColumnsRow(t, _strings.LocalizedString("%%Descr_PIPE_STEEL_e%%"), "e", String.Format("{0:N4}", _project.PipeSettings.PIPE_STEEL_e), "mm")

            End With

            Return t
        End Function

        ''' <summary>
        ''' The value is right-aligned and the unit left-aligned, so a number and its unit sit next
        ''' to each other across the cell boundary; the caller's table must have exactly four
        ''' columns.
        ''' </summary>
        Private Sub AddFourColumnsRow(table As VelmeMex.Documents.Table, text As String, symbol As String, value As String, unit As String)
            With table
                .AddCell(text, _doc.GetStyle("SmallLabel"), , Documents.Style.HorizontalAlignments.Left, , 1, 1)
                .AddCell(symbol, _doc.GetStyle("SmallSymbol"), , Documents.Style.HorizontalAlignments.Center, , 1, 1)
                .AddCell(value, _doc.GetStyle("Small"), , Documents.Style.HorizontalAlignments.Right, , 1, 1, 0.02, 0.02, 0.02, 0)
                .AddCell(unit, _doc.GetStyle("Small"), , Documents.Style.HorizontalAlignments.Left, , 1, 1, 0.02, 0.02, 0, 0.02)
            End With
        End Sub

        ''' <summary>
        ''' The second argument is printed as the value cell, left-aligned in the symbol style; the
        ''' helper is used only on two-column tables, where it fills exactly one row.
        ''' </summary>
        Private Sub AddTwoColumnsRow(table As VelmeMex.Documents.Table, text As String, symbol As String)
            With table
                .AddCell(text, _doc.GetStyle("SmallLabel"), , Documents.Style.HorizontalAlignments.Left, , 1, 1)
                .AddCell(symbol, _doc.GetStyle("SmallSymbol"), , Documents.Style.HorizontalAlignments.Left, , 1, 1)
            End With
        End Sub
#End Region

#Region "     Διαμόρφωση Κεφαλίδας - Υποσέλιδου"

        '----------------------------------------------------------------------------------------------------
        Public Sub InitializeHeaderFooter()

            ' The words for page numbering come from SimpleLocalization rather than the report's
            ' own resource set.
            Dim sPage = SimpleLocalization.L("Page", "Σελίδα")
            Dim sFrom = SimpleLocalization.L("from", "από")
            ' The header gets the logo from the report settings, and the footer gets the footer
            ' text, date, project full name and the page-numbering words.
            Me.InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, sPage, sFrom)

        End Sub

#End Region

    End Class

End Namespace
