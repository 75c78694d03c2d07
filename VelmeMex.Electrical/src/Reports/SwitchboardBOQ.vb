' Builds a bill-of-quantities report section for each selected distribution board. FillContent
' does the work: it resets the content, sets up the page header and footer, and adds a section
' title. Then, for each board, it appends a bookmark, a project info table from GetHeaderTable and
' a materials table from GetBodyTable. The board list comes from the constructor and can be
' replaced through SetPinakesSelection before content is filled.
Imports System.Drawing
Imports System.Drawing.Imaging

Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Csi
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports
    Public Class SwitchboardBOQ
        Inherits Section
        Implements IDeferredProduction, UI.IReportWithPinakesSelection

        Private _doc As Documents.Document
        ''' <summary>
        ''' The resource name is built from the class name and the current application language, so
        ''' each report class and language reads its own string set.
        ''' </summary>
        Private _strings As New LocalizedStrings("ElectricalDesign\rpt" & TypeName(Me) & "_" & Application.Current.Language)
        Private _RS As VelmeMex.Reports.Settings
        Private _ES As Electrical.Settings
        Private _project As ElectricalProject
        ''' <summary>
        ''' These are the boards to report on. FillContent reads this field at fill time, so a list
        ''' set later through SetPinakesSelection wins over the one given to the constructor.
        ''' </summary>
        Private _listPinakes As ExtendedList(Of Pinakas)

        Public Sub New(document As Documents.Document,
                       project As ElectricalProject,
                       listPinakes As ExtendedList(Of Pinakas))

            MyBase.New("", , , )
            ' Field initializers run after the base constructor, so _strings is already loaded
            ' when the title is read here.
            Title = _strings("Title")

            _doc = document
            _project = project
            _listPinakes = listPinakes
            _ES = project.ElectricalSettings
            _RS = project.ReportSettings
        End Sub
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub
        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Clearing first lets FillContent run again after a selection change without
            ' duplicating sections.
            Content.Clear()

            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title,
                                                    _strings("Project"), String.Format("{0} {1}", _RS.Office, _project.FullName)))

            ' Each board gets one block, and a page break follows every block except the one for
            ' the list's last item, so the report does not end on a blank page. An empty list
            ' yields only the title.
            For Each p In _listPinakes
                Content.Add(New Bookmark(String.Format("{0} , {1}", p.ShortName, Title), _doc.GetStyle(Style.StyleType.Heading)))
                ' Πίνακας επισκόπισης έργου
                Content.Add(GetHeaderTable(p))
                Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
                ' Table με υλικά
                Content.Add(GetBodyTable(p))
                ' page break αν δεν είναι ο τελευταίος πίνακας
                If p IsNot _listPinakes.LastItem Then Content.Add(New PageBreak)
            Next
        End Sub
        Private Function GetBodyTable(p As Pinakas) As VelmeMex.Documents.Table

            ' The table has five columns whose relative widths sum to 100, with the description
            ' column taking most of the width.
            Dim tbl As New VelmeMex.Documents.Table(PageNetWidth, {3, 67, 10, 10, 10})
            With tbl
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_strings("Nr"))
                .AddCell(_strings("MaterialDescription"))
                .AddCell(_strings("NominalValue"))
                .AddCell(_strings("Quantity"))
                ' The header cell and each row's product-number cell use the same
                ' MaterialsManufacturer test, so the column's header and values are shown or left
                ' blank together.
                .AddCell(If(_ES.MaterialsManufacturer, String.Format("{0} {1}", _strings("ProductNo"), _ES.MaterialsManufacturer), ""))
                .Cell_ActiveBackColor = Nothing

                Dim EOQ As ExtendedList(Of EstimateOfQuantities.Item) = p.BillOfQuantity

                For Each ClassItem In EOQ
                    ' The row number is the item's zero-based list position plus one, so the first
                    ' item shows 1.
                    .AddCell(EOQ.IndexOf(ClassItem) + 1)
                    .AddCell(ClassItem.Description, , , Style.HorizontalAlignments.Left)
                    .AddCell(ClassItem.NominalValue)
                    .AddCell(ClassItem.QuantityWithUnit)
                    .AddCell(If(_ES.MaterialsManufacturer, ClassItem.ManufacturerProductNo, ""))
                Next
            End With
            Return tbl
        End Function
        Private Function GetHeaderTable(p As Pinakas) As VelmeMex.Documents.Table

            Dim infoNames As String(), infoValues As String()
            infoNames = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"), L("Project Address", "Διεύθυνση Έργου"),
                         L("Project Owner", "Ιδιοκτήτης Έργου"), L("Distribution board", "Πίνακας διανομής")}
            ' The values line up by index with infoNames, and the fourth joins the board's short
            ' name and name with a comma.
            infoValues = {_project.FullName, _project.FullAddress, _project.Customer.FullName, String.Format("{0} , {1}", p.ShortName, p.Name)}
            Return GetHeaderTableForProjectReport(_doc, infoNames, infoValues)

        End Function
        Public Sub InitializeHeaderFooter()
            Dim page As String = L("Page", "Σελίδα")
            Dim from As String = L("from", "από")
            InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Left),
                                                   _RS.Footer, _RS.DateToString, _project.FullName, page, from)

        End Sub
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    End Class
End Namespace
