' Builds a cooling report section that opens with a title heading and presents eight-column tables
' under a shared page header and footer. The constructor stores the document and project, loads
' report settings and then calls FillContent, so the settings must be loaded before that call
' because InitializeHeaderFooter reads them. FillContent adds, in order, a bookmarked heading, a
' borderless title table, a small spacer paragraph, a shaded label row and an unshaded row. Every
' table uses the same column proportions, scaled to PageNetWidth. AddRow and AddHeader pick the
' document's report-table header colour only when asked for a background.
Imports System.Drawing
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Libraries
Imports VelmeMex.Applications
Imports VelmeMex.Heating.Cooling
Imports VelmeMex.Units

Namespace Cooling.Reports

    ''' <summary>
    ''' Represents Cooling Internal Conditions report of a heating project.
    ''' </summary>
    Public Class ActivityLibrary
        Inherits Section

#Region "Declarations"

        ''' <summary>
        ''' Report's Localized Strings
        ''' </summary>
        Private _strings As New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Application.Current.Language))

        ''' <summary>
        ''' Represents the report's document.
        ''' </summary>
        Private _doc As Document
        ''' <summary>
        ''' Represents settings for the report.
        ''' </summary>
        Private _RS As VelmeMex.Reports.Settings
        ''' <summary>
        ''' Represents the Cooling project on which the report is based on.
        ''' </summary>
        Private _project As HeatingProject

        ''' <summary>
        ''' Represents full name of the project.
        ''' </summary>
        Private _projectFullName As String

#End Region

#Region "Constructors"

        Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
            ' The base section is created with an empty name, and Title is set right after from
            ' the localized strings.
            MyBase.New(String.Empty)

            ' The _strings initializer has already run at this point, so the title can be read
            ' from the resource named "rptActivityLibrary_" followed by the current language.
            Title = _strings.LocalizedString("Title")
            _doc = document
            _project = project

            ' Settings must be loaded before FillContent because the header and footer read the
            ' logo, footer text and date format from them.
            _RS = VelmeMex.Reports.Settings.Load

            FillContent()
        End Sub

#End Region

#Region "Methods"

#Region "Public"

        Public Sub InitializeHeaderFooter()
            ' These two words are passed to the base method for the page numbering text in the
            ' header or footer.
            Dim pageText As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim fromText As String = SimpleLocalization.L("from", "από")
            ' The header logo is centred, and the project's full name is shown next to the footer
            ' and date taken from the settings.
            MyBase.InitializeHeaderFooterForProjectReport(_doc,
                                                          New VelmeMex.Documents.Image(_RS.LogoForHeader,
                                                                                     aHorizontalAlignment:=Documents.Style.HorizontalAlignments.Center),
                                                          _RS.Footer,
                                                          _RS.DateToString,
                                                          _project.FullName,
                                                          pageText,
                                                          fromText)
        End Sub

#End Region

#Region "Private"

        Private Sub FillContent()
            ForceEvenPageCount = True
            InitializeHeaderFooter()

            ' Wrapping the title in a Bookmark with the Heading1 style gives the section a
            ' bookmarked heading.
            Content.Add(New Bookmark(String.Format("{0}",
                                                   Title),
                                                   _doc.GetStyle(Documents.Style.StyleType.Heading1)))

            ' The tables are added in a fixed order because each one is appended to Content in the
            ' order it should appear.
            Content.Add(GetHeaderTable())

            Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
            Content.Add(GetReportTableHeader())
            Content.Add(GetReportTable())

        End Sub

        Private Function GetHeaderTable() As Table
            ' The column weights 20, 20 and six tens add up to 100, so the first two columns are
            ' each twice as wide as the other six.
            Dim t As New Table(PageNetWidth,
                                New Single() {20, 20, 10, 10, 10, 10, 10, 10})

            AddHeader(t, String.Format("{0}",
                                       _strings.LocalizedString("Title")),
                      True)

            ' Borders are cleared after the title cell is added, so the title appears without a
            ' grid.
            t.ClearBorders()
            Return t
        End Function

        Private Function GetReportTableHeader() As Table
            Dim t As New Table(PageNetWidth,
                                New Single() {20, 20, 10, 10, 10, 10, 10, 10})

            ' The column labels are literal text here and are not looked up through _strings.
            AddRow(t, "Εφαρμογή", "Καπνίζοντες", "Μη καπνίζοντες", "Αλλαγές αέρα", "Πυκνότητα", "Φωτισμός", "Θερμοκρασία", "Σχετική υγρασία", True)

            Return t
        End Function

        Private Function GetReportTable() As Table
            Dim t As New Table(PageNetWidth,
                                New Single() {20, 20, 10, 10, 10, 10, 10, 10})

            ' The same eight labels are added again, this time without the header shading.
            AddRow(t, "Εφαρμογή", "Καπνίζοντες", "Μη καπνίζοντες", "Αλλαγές αέρα", "Πυκνότητα", "Φωτισμός", "Θερμοκρασία", "Σχετική υγρασία", False)

            Return t
        End Function
        Private Sub AddRow(ByVal table As Table,
                           ByVal application As String, ByVal smokers As String, ByVal nonSmokers As String, ByVal airChanges As String, ByVal density As String, ByVal lighting As String, ByVal temperature As String, ByVal relativeHumidity As String, Optional ByVal setBackGround As Boolean = False)
            With table

                Dim bgColor As Color = Document.ReportTableHeaderColor
                ' Without a background request, the colour falls back to the default Color value.
                If setBackGround = False Then bgColor = New Color

                ' The active style, alignment and colour stay on the table, so they must be set
                ' before the AddCell calls that should use them.
                .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = bgColor
                .AddCell(application)
                .AddCell(smokers)
                .AddCell(nonSmokers)
                .AddCell(airChanges)
                .AddCell(density)
                .AddCell(lighting)
                .AddCell(temperature)
                .AddCell(relativeHumidity)

            End With
        End Sub
        Private Sub AddHeader(ByVal table As Table, ByVal header As String, Optional ByVal setBackGround As Boolean = False)
            ' The colour choice is the same as in AddRow.
            Dim bgColor As Color = Document.ReportTableHeaderColor
            If setBackGround = False Then

                bgColor = New Color
            End If

            table.AddCell(header,
                          _doc.GetStyle("HeaderLarge"),
                          bgColor,,,
                          8)

        End Sub
#End Region

#End Region

    End Class

End Namespace
