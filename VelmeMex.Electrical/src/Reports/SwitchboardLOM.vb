' Builds a list-of-materials report section for each selected distribution board. It follows the
' bill-of-quantities report but adds a designation column and resolves the quantity unit per item.
' FillContent resets the content, sets up the header and footer, and adds the section title and a
' spacer. Then, for each board, it appends a bookmark, a project info table and a materials table.
' The board list can be replaced through SetPinakesSelection before filling.
Imports System.Drawing
Imports System.Drawing.Imaging

Imports VelmeMex.Applications
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Csi
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Graphs
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports
    Public Class SwitchboardLOM
        Inherits Section
        Implements IDeferredProduction, UI.IReportWithPinakesSelection

        Private _doc As Documents.Document
        ''' <summary>
        ''' The resource name is built from the class name and current language, so this report
        ''' loads its own strings, separate from the bill-of-quantities report.
        ''' </summary>
        Private _strings As New LocalizedStrings("ElectricalDesign\rpt" & TypeName(Me) & "_" & Application.Current.Language)
        Private _RS As VelmeMex.Reports.Settings
        Private _ES As Electrical.Settings
        Private _project As ElectricalProject
        Private _listPinakes As ExtendedList(Of Pinakas)

        Public Sub New(document As Documents.Document,
                       project As ElectricalProject,
                       listPinakes As ExtendedList(Of Pinakas))

            MyBase.New("", , , )

            _doc = document
            _project = project
            _listPinakes = listPinakes
            _ES = project.ElectricalSettings
            _RS = project.ReportSettings
            ' The title is set after the fields are assigned. It depends only on _strings, which
            ' field initialization has loaded once the base constructor returns.
            Title = _strings("Title")

        End Sub
        ''' <summary>
        ''' This only swaps the list; the report changes when FillContent runs next.
        ''' </summary>
        Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements UI.IReportWithPinakesSelection.SetPinakesSelection
            _listPinakes = PinakesSelection
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' The content is cleared so that a refill does not append a second copy of every
            ' section.
            Content.Clear()

            InitializeHeaderFooter()

            Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title,
                                                    _strings("Project"), String.Format("{0} {1}", _RS.Office, _project.FullName)))
            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            ' No page break is added after the last board, which is found by comparing each board
            ' by reference to LastItem.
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

            ' The table has six columns with relative widths summing to 100, and the designation
            ' column adds a narrow 7 next to the number column.
            Dim tbl As New VelmeMex.Documents.Table(PageNetWidth, {3, 7, 60, 10, 10, 10})
            With tbl
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_strings("Nr"))
                .AddCell(_strings("MaterialDesignation"))
                .AddCell(_strings("MaterialDescription"))
                .AddCell(_strings("NominalValue"))
                .AddCell(_strings("Quantity"))
                ' The header and row product-number cells share the MaterialsManufacturer test, so
                ' they appear or stay blank together.
                .AddCell(If(_ES.MaterialsManufacturer, String.Format("{0} {1}", _strings("ProductNo"), _ES.MaterialsManufacturer), ""))
                .Cell_ActiveBackColor = Nothing
                Dim ListOfMaterials As List(Of EstimateOfQuantities.Item) = p.ListOfMaterials
                For Each Item In ListOfMaterials
                    ' A unit value of zero or less falls back to the localized per-item label;
                    ' otherwise the unit's description from UnitConverter is used. For example, a
                    ' quantity of 4 with no unit prints as 4 followed by that label.
                    Dim Quantity As String = If(Item.QuantityUnit <= 0, _strings("Item"), UnitConverter.GetUnitDescription(Item.QuantityUnit, False))
                    ' The row number is 1-based and taken from the item's list position.
                    .AddCell(ListOfMaterials.IndexOf(Item) + 1)
                    .AddCell(Item.Designation)
                    .AddCell(Item.Description, , , Style.HorizontalAlignments.Left)
                    .AddCell(Item.NominalValue)
                    .AddCell(String.Format("{0} {1}", Item.Quantity, Quantity))
                    .AddCell(If(_ES.MaterialsManufacturer, Item.ManufacturerProductNo, ""))

                Next
            End With
            Return tbl

        End Function
        Private Function GetHeaderTable(p As Pinakas) As VelmeMex.Documents.Table
            Dim infoNames As String(), infoValues As String()
            infoNames = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"), L("Project Address", "Διεύθυνση Έργου"),
                         L("Project Owner", "Ιδιοκτήτης Έργου"), L("Distribution board", "Πίνακας διανομής")}
            ' The values are paired by index with infoNames, so both arrays must keep the same
            ' four entries in the same order.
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
