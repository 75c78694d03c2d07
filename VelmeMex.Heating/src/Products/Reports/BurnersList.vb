' Builds a report section that lists burner families, each with a header table (manufacturer,
' family name, picture, standards, notes) followed by a table of its models (dimensions, weight,
' electrical supply, oil consumption, thermal power). The constructor stores the document,
' localized strings, branding details and its own list of the families, then sets up the header
' and footer. Content is produced only when FillContent is called through the deferred production
' interface. That call clears the section and rebuilds everything from the stored fields, so it
' can run more than once without duplicating output.
Imports VelmeMex.Applications

Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Physics
Imports VelmeMex.Products
Imports VelmeMex.Reports
Imports VelmeMex.Reports.Util
Imports VelmeMex.StringFunctions

Namespace Products.Reports
Public Class BurnersList
    Inherits VelmeMex.Documents.Section
    Implements IDeferredProduction

#Region "Variables"
    Private _Language As String
    Private _Strings As LocalizedStrings
    Private _Doc As VelmeMex.Documents.Document
    Private _ProjectName As String = ""
    Private _OfficeName As String = ""
    Private _Logo As VelmeMex.Documents.Image = Nothing
    Private _FooterDate As String = ""
    ''' <summary>
    ''' Filled once by the constructor with the caller's families, so later adds or removes on the
    ''' caller's list do not change this report.
    ''' </summary>
    Private _Families As New List(Of VelmeMex.Products.ModelTable)

#End Region

#Region "Core"

    Public Sub New(ByVal Document As VelmeMex.Documents.Document, ByVal Language As String, ByVal Families As IList(Of VelmeMex.Products.ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As VelmeMex.Documents.Image = Nothing, Optional ByVal FooterDate As String = "")
        MyBase.New("",,, -1)
        ' The string resource key joins the class name and the language, for example
        ' "rptBurnersList_en" when Language is "en".
        _Strings = New VelmeMex.Localization.LocalizedStrings("rpt" & Microsoft.VisualBasic.TypeName(Me) & "_" & Language)
        _Language = Language
        Title = _Strings.LocalizedString("%%Title%%")

        ForceEvenPageCount = True

        _Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
        _Logo = Logo

        ' AddRange throws if Families is Nothing, so callers must pass a list, even an empty one.
        _Families.AddRange(Families)

        InitializeHeaderFooter()
    End Sub


    Public Sub InitializeHeaderFooter()
        Dim PageStr As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim FromStr As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
        InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageStr, FromStr)
    End Sub

    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first lets a repeated fill replace earlier output instead of appending to it.
        Content.Clear()

        ' The header and footer are rebuilt on every fill alongside the content.
        Me.InitializeHeaderFooter()

        Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

        Dim IsFirstPage As Boolean = True
        ' Each stored table is converted to BurnerTable here, so an element of another ModelTable
        ' type makes the loop throw.
        For Each Fam As BurnerTable In _Families
            ' Every family after the first starts on a new page.
            If Not IsFirstPage Then Content.Add(New VelmeMex.Documents.PageBreak)
            IsFirstPage = False
            Dim Row As Integer

            ' The table fills row by row. Rows two to four supply only two cells, which matches
            ' the picture cell holding the third column across four rows. The notes cell then
            ' spans the last two columns.
            Dim tblFamily As New VelmeMex.Documents.Table(PageNetWidth, New Single() {15, 40, 45})
            With tblFamily
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Nothing

                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor, , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(Fam.ManufacturerName)
                ' The picture is scaled to a fifth of the printable width.
                .AddCell(New VelmeMex.Documents.Table.Cell(New VelmeMex.Documents.Image(Fam.ImageBitmap, CSng(PageNetWidth * 0.2), True, Style.HorizontalAlignments.Center), Nothing, Style.HorizontalAlignments.Centered, Style.VerticalAlignments.Middle, 1, 4, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05))
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor, , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(Fam.Name)
                .AddCell("", Nothing, Document.ReportTableHeaderColor, , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell("")
                .AddCell("", Nothing, Document.ReportTableHeaderColor, , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(Fam.Standards)
                .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor, , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
                .AddCell(Fam.Notes, , , , , 2, , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            End With

            Content.Add(tblFamily)
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            ' The nine relative widths add up to 100, so each number reads as a percentage of
            ' PageNetWidth.
            Dim tbl As New VelmeMex.Documents.Table(PageNetWidth, New Single() {7, 20, 7, 7, 7, 7, 25, 10, 10})
            With tbl
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Centered
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCells(New String() {_Strings.LocalizedString("%%No%%"),
                                        _Strings.LocalizedString("%%BurnerType%%"), _Strings.LocalizedString("%%Height%%"),
                                        _Strings.LocalizedString("%%Lenght%%"), _Strings.LocalizedString("%%Width%%"),
                                        _Strings.LocalizedString("%%Weight%%"), _Strings.LocalizedString("%%Motor%%"),
                                        _Strings.LocalizedString("%%OilConsumpion%%"), _Strings.LocalizedString("%%ThermalPower%%")})
                ' The second header row adds dimension letters under the height, length and width
                ' columns only.
                .AddCells(New String() {"", "", "H", "L", "W", "", "", "", ""})

                ' The unit row is added only when the family has models, and its units come from
                ' the first model. An empty family therefore shows two header rows and no data.
                If Fam.Models.Count > 0 Then
                    Dim unitTexts As Dictionary(Of String, String) = Units.GetPropertyUnitTexts(Fam.Models(0), True)
                    ' The width column shows the Depth unit, matching the Depth value written per
                    ' model. The power column uses the Qmin unit for the whole range.
                    .AddCells(New String() {"", "", unitTexts("Height"), unitTexts("Length"), unitTexts("Depth"), unitTexts("KG"), "", "kg/h", unitTexts("Qmin")})

                End If
                ' Data rows are drawn without the header background.
                .Cell_ActiveBackColor = Nothing

                ' Numbering restarts at 1 for each family.
                Row = 0
                For Each Model As BurnerModel In Fam.Models
                    Row += 1
                    Dim strOIL As String
                    Dim strQ As String
                    ' A positive minimum gives a range, for example a minimum of 2 and a maximum
                    ' of 5 gives "2 - 5". A zero or negative minimum shows only the maximum. The
                    ' thermal power text follows the same rule.
                    If Model.OILmin > 0 Then
                        strOIL = VelmeMex.Reports.Util.Val(Model, "OILmin") & " - " & VelmeMex.Reports.Util.Val(Model, "OILMax")
                    Else
                        strOIL = VelmeMex.Reports.Util.Val(Model, "OILMax")
                    End If
                    If Model.Qmin > 0 Then
                        strQ = VelmeMex.Reports.Util.Val(Model, "Qmin") & " - " & VelmeMex.Reports.Util.Val(Model, "Qmax")
                    Else
                        strQ = VelmeMex.Reports.Util.Val(Model, "Qmax")
                    End If

                    Dim tempstr = Model.PHASES & "~" & VelmeMex.Reports.Util.Val(Model, "VOLTAGE") & "V " &
                VelmeMex.Reports.Util.Val(Model, "POWER") & "W"
                    .AddCell(Row.ToString())
                    .AddCell(Model.Name)
                    .AddCell(VelmeMex.Reports.Util.Val(Model, "Height"))
                    .AddCell(VelmeMex.Reports.Util.Val(Model, "Length"))
                    .AddCell(VelmeMex.Reports.Util.Val(Model, "Depth"))
                    .AddCell(VelmeMex.Reports.Util.Val(Model, "KG"))
                    .AddCell(Model.ElectricalSupply)
                    .AddCell(strOIL)
                    .AddCell(strQ)
                Next Model
            End With
            Content.Add(tbl)
        Next

        ' With no families at all, a single sentence naming the section title replaces the tables.
        If _Families.Count = 0 Then
            Content.Add(New VelmeMex.Documents.Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))
        End If

    End Sub

    ''' <summary>
    ''' Declared to satisfy the deferred production interface.
    ''' </summary>
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region


End Class

End Namespace
