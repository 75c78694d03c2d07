' Builds a report section that lists a project's circuits grouped by load criticality, with one
' table per criticality that has circuits and a power total under each table. The constructor
' stores the criticality kinds, the project and an optional switchboard (Pinakas) selection, and
' loads localized strings. FillContent runs later, on demand, and rebuilds the content from the
' project's absorbed-power data. SetPinakesSelection may replace the filter before that call.
' Header and footer text come from the project's report settings.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.UI
Imports VelmeMex.Localization

Namespace Reports
	Public Class ListOfLoadsPerCriticality
		Inherits Documents.Section
		Implements IDeferredProduction, IReportWithPinakesSelection

		Private _doc As Documents.Document
		Private _strings As LocalizedStrings
		Private _RS As VelmeMex.Reports.Settings
		Private _project As ElectricalProject
		''' <summary>
		''' Filter for circuits by their Pinakas. When it is Nothing, every circuit is listed.
		''' </summary>
		Private _listPinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas)
        ''' <summary>
        ''' Criticality kinds in the order given. This order sets the order of the tables, and a
        ''' kind given twice produces its tables twice.
        ''' </summary>
        Private _criticalities As New List(Of LoadCriticality.LoadCriticalities)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged


        Public Sub New(ByVal Document As Documents.Document, ByVal criticalities() As LoadCriticality.LoadCriticalities,
         ByVal project As ElectricalProject, ByVal pinakes As TSystem.ComponentModel.ExtendedList(Of Pinakas))
            MyBase.New("", Section.PageOrientations.Default, Section.PaperSizes.Default, -1)
            ' The resource name is built from the runtime type name and the current application
            ' language.
            _strings = New LocalizedStrings(String.Format("ElectricalDesign\rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))
            MyBase.Title = _strings.LocalizedString("Title")
            _doc = Document
            _project = project
            _RS = _project.ReportSettings
            ' The array's elements are copied, so changing the caller's array later does not
            ' change the report.
            _criticalities.AddRange(criticalities)
            _listPinakes = pinakes
        End Sub

        ''' <summary>
        ''' Replaces the filter used by the next FillContent. Passing Nothing turns filtering off.
        ''' </summary>
        Public Sub SetPinakesSelection(ByVal PinakesSelection As TSystem.ComponentModel.ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Content is cleared first, so calling FillContent again rebuilds the section instead
            ' of adding duplicate tables.
            Content.Clear()
            InitializeHeaderFooter()

            Me.Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Me.Title, _strings.LocalizedString("Project"), String.Format("{0} {1}", _RS.Office, _project.FullName)))
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            For Each cr As LoadCriticality.LoadCriticalities In _criticalities
                ' One kind can expand to several criticality instances, and each instance gets its
                ' own table.
                For Each crit As LoadCriticality In _project.AbsorbedPower.GetCriticalities(cr)
                    ' A criticality with no entry in the circuit map is skipped without a table. A
                    ' criticality whose circuits are all filtered out still gets a table, with
                    ' only headers and a 0.00 total.
                    If Not _project.AbsorbedPower.GetCircuitsPerCriticality.ContainsKey(crit) Then
                        Continue For
                    End If
                    ' Eight relative column widths that add up to 100, one per column below. The
                    ' header colour applies until it is reset after the header row.
                    Dim t As New Documents.Table(Me.PageNetWidth, {5, 19, 9, 21, 12, 10, 10, 14}) With {
                                    .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor,
                                   .Cell_ActiveStyle = _doc.GetStyle("Small")}
                    ' The title cell spans all 8 columns. The column headers then fill the next
                    ' row.
                    t.AddCell(String.Format("{0}{1}", _strings.LocalizedString("LoadType"), crit.Name), _doc.GetStyle(Documents.Style.StyleType.Title), , , , 8)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("No")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Switchboard")))
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("SlNo")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("LoadName")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("LoadKind")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}{1}{2}</b>", _strings.LocalizedString("Power"), vbCrLf, Units.GetUnitDescription(_project.Building.Units.Unit_ElectrickiloWatt, True)), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Cosf")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell(String.Format("<b>{0}</b>", _strings.LocalizedString("Simultaneity")), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    ' Clearing the colour leaves the data and total rows without the header
                    ' background.
                    t.Cell_ActiveBackColor = Nothing
                    Dim cc As Integer = 0
                    Dim pow As Double = 0
                    For Each ccc As Circuit In _project.AbsorbedPower.GetCircuitsPerCriticality.Item(crit)
                        ' Filtering happens here, after the table header is built, which is why a
                        ' table can end up empty.
                        If _listPinakes IsNot Nothing AndAlso Not _listPinakes.Contains(ccc.Pinakas) Then
                            Continue For
                        End If
                        cc += 1
                        t.AddCell(cc.ToString, Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                        t.AddCell(ccc.Pinakas.ShortName)
                        t.AddCell(ccc.SingleLineNo.ToString, Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                        t.AddCell(ccc.Name)
                        t.AddCell(String.Format("{0}", ccc.Load.LoadType))
                        t.AddCell(String.Format("{0:N2}", ccc.Power), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                        t.AddCell(String.Format("{0:N2}", ccc.Load.CosF), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                        t.AddCell(String.Format("{0:N2}", ccc.Load.Diversity), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                        ' Each power is rounded to 2 decimals before it is summed, so the total
                        ' matches the printed values. For example, 1.004 + 1.004 gives 2.00 here,
                        ' while adding the raw values would give 2.01.
                        pow += CDbl(ccc.Power.ToString("N2"))
                    Next

                    ' Five blank cells put the total under the sixth column, Power. The two blanks
                    ' after it fill the CosF and Simultaneity columns.
                    t.AddCell("")
                    t.AddCell("")
                    t.AddCell("")
                    t.AddCell("")
                    t.AddCell("")
                    t.AddCell(pow.ToString("N2"), Nothing, Nothing, Documents.Style.HorizontalAlignments.Center)
                    t.AddCell("")
                    t.AddCell("")
                    ' The table is kept on one page where possible.
                    t.KeepTogether = True
                    t.FixDoubleBorders()
                    Content.Add(t)
                    ' A blank paragraph separates this table from the next one.
                    Content.Add(New Paragraph(ControlChars.NewLine & " " & ControlChars.NewLine, _doc.GetStyle("Small")))

                Next
            Next
        End Sub

        Private Function GetHeaderTable() As Documents.Table
            ' The labels here and the values below are paired by index, so both arrays must keep
            ' the same order and length.
            Dim nm() As String = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                  SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                  SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
            Dim val() As String = {_project.FullName, _project.FullAddress, _project.Customer.FullName}
            Return MyBase.GetHeaderTableForProjectReport(_doc, nm, val)
        End Function

        ''' <summary>
        ''' Called at the start of FillContent. It puts the logo on the right of the header and
        ''' passes the footer, date text, project name and the words used for page numbering.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim Page As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim From As String = SimpleLocalization.L("from", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_doc, New Documents.Image(_RS.LogoForHeader, -1, True, Documents.Style.HorizontalAlignments.Right),
                                                          _RS.Footer, _RS.DateToString, _project.FullName, Page, From)
        End Sub

    End Class
End Namespace
