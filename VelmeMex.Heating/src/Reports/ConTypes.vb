' Builds a report section that lists the project's construction types in a table with their
' U-value, thickness and weight. The constructor caches localized strings, report settings and
' unit labels; FillContent then adds the header, footer and title and the two tables built by
' GetHeaderTable and GetBodyTable. FillContent must run after construction, because it reads the
' fields the constructor sets.
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Table

Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Applications.MainForms
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports
    Public Class ConTypes : Inherits VelmeMex.Documents.Section
        Implements VelmeMex.Documents.IDeferredProduction

#Region "Variables"
        Private _strings As VelmeMex.Localization.LocalizedStrings
        Private _doc As VelmeMex.Documents.Document
        Private _RS As VelmeMex.Reports.Settings

        Private _project As HeatingProject
        Private _conTypes As List(Of ConstructionType)

        Private _unitU As String = ""
        Private _unitL As String = ""
        Private _unitW As String = ""


        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region 'Variables

#Region "Constructors"
        Public Sub New(ByVal document As Document, ByVal conTypes As List(Of ConstructionType), ByVal project As HeatingProject)
            MyBase.New("", VelmeMex.Documents.Section.PageOrientations.Portrait, VelmeMex.Documents.Section.PaperSizes.A4, -1)
            ' The string resource is chosen by this class's type name plus the current application
            ' language, so each language needs its own resource.
            _strings = New VelmeMex.Localization.LocalizedStrings("ConstructionTypes\rpt" & TypeName(Me) & "_" & VelmeMex.Applications.Application.Current.Language)
            Me.Title = _strings.LocalizedString("%%Title%%")
            Me.ForceEvenPageCount = True
            _doc = document
            _project = project
            _RS = project.ReportSettings
            _conTypes = conTypes

            ' Unit labels are read once here, so the header rows show the project's units as they
            ' were when the section was created.
            _unitU = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalTransmittance)
            _unitL = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_Length)
            _unitW = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_WeightPerArea)
        End Sub
#End Region 'Constructors

#Region "Procedures"
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first lets FillContent be called again to rebuild the section without
            ' adding duplicate content.
            Me.Content.Clear()
            Me.InitializeHeaderFooter()

            Me.Content.Add(Template.ReportSectionTitle(_doc, Me.PageNetWidth, Me.Title, _strings.LocalizedString("%%Project%%"), String.Concat(_RS.Office, " ", _project.Name)))
            Me.Content.Add(New VelmeMex.Documents.Bookmark(String.Format("{0}", Me.Title), _doc.GetStyle(Documents.Style.StyleType.Heading2)))

            Me.Content.Add(Me.GetHeaderTable)
            Me.Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

            Me.Content.Add(Me.GetBodyTable)
        End Sub

        Private Function GetBodyTable() As VelmeMex.Documents.Table
            Dim table As VelmeMex.Documents.Table
            ' The six relative widths add up to 100, so the Name column takes about 62% of the net
            ' page width.
            table = New VelmeMex.Documents.Table(Me.PageNetWidth, New Single() {4, 10, 62, 8, 8, 8})
            With table
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The first three captions are added with arguments 1, 3, while each value column
                ' gets three one-row cells (caption, symbol, unit), so the header spans three
                ' rows.
                .AddCell(_strings.LocalizedString("Νο"), , , , , 1, 3)
                .AddCell(_strings.LocalizedString("Code"), , , , , 1, 3)
                .AddCell(_strings.LocalizedString("Name"), , , , , 1, 3)
                .AddCell(_strings.LocalizedString("U-value"), , , , , 1, 1)
                .AddCell(_strings.LocalizedString("Thickness"), , , , , 1, 1)
                .AddCell(_strings.LocalizedString("Weight"), , , , , 1, 1)
                .AddCells(New String() {"U", "T", "W"}, , , , , 1, 1)
                .AddCells(New String() {_unitU, _unitL, _unitW}, , , , , 1, 1)
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
                ' Clearing the back color stops the header shading from applying to the data rows.
                .Cell_ActiveBackColor = Nothing
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' Sorting a new list leaves the order of the caller's _conTypes unchanged.
                Dim list As New ExtendedList(Of ConstructionType)
                list.AddRange(_conTypes)
                list.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)
                For Each ct As ConstructionType In list
                    ' Row numbers follow the sorted order: codes "B", "A", "C" become rows 1 "A",
                    ' 2 "B", 3 "C". IndexOf returns the first match, so an instance that appears
                    ' twice gets the same number both times.
                    Dim i As Integer = list.IndexOf(ct) + 1
                    .AddCell(i.ToString)
                    .AddCell(ct.Code)
                    .AddCell(ct.Name, , , Style.HorizontalAlignments.Left)
                    ' N3 gives three decimals (0.4567 shows as 0.457); the N format also adds
                    ' group separators that follow the current culture.
                    .AddCell(String.Format("{0:N3}", ct.U))
                    .AddCell(String.Format("{0:N2}", ct.Thickness))
                    .AddCell(String.Format("{0:N2}", ct.Weight))
                Next ct
            End With

            Return table
        End Function
        Private Function GetHeaderTable() As VelmeMex.Documents.Table
            ' Dim HT(2) creates three elements (0 to 2); the labels in HT and the values in CT are
            ' paired by index.
            Dim HT(2), CT(2) As String
            HT(0) = Applications.SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου")
            HT(1) = Applications.SimpleLocalization.L("Project Address", "Διεύθυνση Έργου")
            HT(2) = Applications.SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")

            CT(0) = _project.FullName
            CT(1) = _project.FullAddress
            CT(2) = _project.Customer.FullName

            Dim table As VelmeMex.Documents.Table = Me.GetHeaderTableForProjectReport(_doc, HT, CT)

            Return table
        End Function
        Public Sub InitializeHeaderFooter()
            ' The words for "page" and "from" are passed to the base class, which uses them to
            ' build the page-numbering text in the footer.
            Dim page As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim from As String = Applications.SimpleLocalization.L("from", "από")
            Dim LogoImage As New Documents.Image(_RS.LogoForHeader, , True, Documents.Style.HorizontalAlignments.Left)
            Me.InitializeHeaderFooterForProjectReport(_doc, LogoImage, _RS.Footer, _RS.DateToString, _project.FullName, page, from)
        End Sub
#End Region 'Procedures


    End Class
End Namespace
