' Builds a report section listing photovoltaic module families, with one block of tables per
' family and page breaks between families. The constructor stores the document, header details and
' a copy of the family list. FillContent later clears the section, rebuilds the header and footer,
' and adds a title block. It then adds, for each family, a bookmark, a specification table, a
' photo, an optional dimension drawing and two per-model electrical tables (STC and NOCT). The
' private Get* functions each return a finished table for FillContent to append in that fixed
' order.
Imports System.Collections.Generic
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel.ExtensionMethods

Namespace Reporting
    ''' <summary>
    ''' Filled on demand through FillContent rather than in the constructor, so content reflects the
    ''' families as copied at construction time.
    ''' </summary>
    Public Class PVModulesList
        Inherits Documents.Section
        Implements Documents.IDeferredProduction

        Private _Strings As LocalizedStrings
        Private _Doc As Document
        Private _ProjectName As String = ""
        Private _OfficeName As String = ""
        Private _Logo As Documents.Image = Nothing
        Private _FooterDate As String = ""
        ''' <summary>
        ''' Holds ModelTable references, but FillContent reads each entry as a PVModuleTable, so
        ''' every entry must be of that type or the loop fails with a cast error.
        ''' </summary>
        Private _Families As New List(Of VelmeMex.Products.ModelTable)

        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, ByVal Families As IList(Of VelmeMex.Products.ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Documents.Image = Nothing, Optional ByVal FooterDate As String = "")
            MyBase.New("", Documents.Section.PageOrientations.Portrait, Documents.Section.PaperSizes.A4, -1)
            ' The resource key combines the runtime type name with the current application
            ' language, e.g. "rptPVModulesList_en" for language "en"; all later LocalizedString
            ' lookups go through this table.
            _Strings = New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), VelmeMex.Applications.Application.Current.Language))
            Title = _Strings.LocalizedString("Title")
            ForceEvenPageCount = True
            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            ' AddRange copies the caller's entries into this section's own list, so later
            ' additions or removals on the caller's list do not change the report; a null Families
            ' argument makes AddRange throw.
            _Families.AddRange(Families)
        End Sub

        Public Sub InitializeHeaderFooter()
            ' Page-numbering words are localized here and passed to the shared project-report
            ' header/footer along with the logo, office, date and project name captured in the
            ' constructor.
            Dim strPage As String = VelmeMex.Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim strFrom As String = VelmeMex.Applications.SimpleLocalization.L("from", "από")
            MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, strPage, strFrom)
        End Sub

        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
            ' Clearing first lets FillContent run more than once without duplicating content.
            MyBase.Content.Clear()
            Me.InitializeHeaderFooter()
            MyBase.Content.Add(VelmeMex.Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), String.Concat(_OfficeName, " ", _ProjectName)))
            ' Each family's blocks are separated by small spacer paragraphs; the order here is the
            ' order the reader sees.
            For Each Family As Products.PVModuleTable In _Families
                ' A bookmark named after the family's FullName precedes its tables so the family
                ' can be reached from the document's bookmarks.
                MyBase.Content.Add(New Documents.Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Bookmark)))
                MyBase.Content.Add(Me.GetHeaderTable(Family))
                MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                MyBase.Content.Add(Me.GetIndicativePhotoTable(Family))
                MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                ' The dimension drawing table and its spacer are added only when the family has a
                ' drawing reference; otherwise the STC table follows the photo directly.
                If Family.DimensionDrawing <> String.Empty Then
                    MyBase.Content.Add(Me.GetDimensionDrawingTable(Family))
                    MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                End If

                MyBase.Content.Add(Me.GetModelsElectricSTCTable(Family))
                MyBase.Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                MyBase.Content.Add(Me.GetModelsElectricNOCTTable(Family))
                ' The comparison is by reference against the list's last entry, so no page break
                ' follows the final family; if the same family object appeared twice, with one
                ' copy last, neither copy would be followed by a break.
                If Family IsNot Me._Families.ToExtendedList.LastItem Then MyBase.Content.Add(New Documents.PageBreak)
            Next
            ' With no families the loop adds nothing, leaving only the title block and this "has
            ' no" message.
            If _Families.Count = 0 Then
                MyBase.Content.Add(New Documents.Paragraph(String.Concat(_Strings.LocalizedString("%%ProjectHasNo%%"), " ", Me.Title), _Doc.GetStyle("Plain")))
            End If
        End Sub

        Private Function GetHeaderTable(ByVal family As Products.PVModuleTable) As Documents.Table
            ' Two columns in proportion 30:70, one for the localized label and one for the value,
            ' filled pairwise row by row.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {30, 70})
            With Table
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                ' An empty color makes value cells unshaded; each label cell instead passes the
                ' header color explicitly.
                .Cell_ActiveBackColor = New Drawing.Color
                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("MaxSystemVoltage"), Nothing, Document.ReportTableHeaderColor)
                ' N0 formats with the current culture's group separator and no decimals, e.g. 1000
                ' becomes "1,000 V" under an English culture.
                .AddCell(String.Concat(family.MaxSystemVoltage.ToString("N0"), " V"))
                .AddCell(_Strings.LocalizedString("PowerTolerance"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.PowerTolerance)
                .AddCell(_Strings.LocalizedString("OperatingTemperature"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.OperatingTemperature)
                .AddCell(_Strings.LocalizedString("CellMaterial"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CellMaterial.ToString())
                .AddCell(_Strings.LocalizedString("CellSize"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CellSize.ToString())
                .AddCell(_Strings.LocalizedString("NumberOfCells"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.NumberOfCells.ToString())
                .AddCell(_Strings.LocalizedString("NumberOfBypassDiodes"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.NumberOfBypassDiodes.ToString())
                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Dimensions)
                .AddCell(_Strings.LocalizedString("Weight"), Nothing, Document.ReportTableHeaderColor)
                ' Weight shows two decimals, e.g. 18.6 becomes "18.60 kg".
                .AddCell(String.Concat(family.Weight.ToString("N2"), " kg"))
                .AddCell(_Strings.LocalizedString("FrontSheet"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.FrontSheet.ToString())
                .AddCell(_Strings.LocalizedString("BackSheet"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.BackSheet.ToString())
                .AddCell(_Strings.LocalizedString("FrameMaterial"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.FrameMaterial.ToString())
                .AddCell(_Strings.LocalizedString("OutputCable"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.OutputCable.ToString())
                .AddCell(_Strings.LocalizedString("Connectors"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Connectors.ToString())
                .AddCell(_Strings.LocalizedString("NominalOperatingCellTemperature"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(String.Concat(family.NominalOperatingCellTemperature.ToString("N0"), " C"))
                .AddCell(_Strings.LocalizedString("Coefficient_a"), Nothing, Document.ReportTableHeaderColor)
                ' Temperature coefficients show three decimals, e.g. -0.45 becomes "-0.450 %/C".
                .AddCell(String.Concat(family.Coefficient_a.ToString("N3"), " %/C"))
                .AddCell(_Strings.LocalizedString("Coefficient_b"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(String.Concat(family.Coefficient_b.ToString("N3"), " %/C"))
                .AddCell(_Strings.LocalizedString("Coefficient_c"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(String.Concat(family.Coefficient_c.ToString("N3"), " %/C"))
                .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Notes)
                ' The link row comes from the first model's datasheet and is added only when
                ' models exist, which avoids indexing an empty Models list.
                If family.Models.Count > 0 Then
                    .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With
            Return Table
        End Function

        '  Indicative Photo, Dimension Drawing

        Private Function GetIndicativePhotoTable(ByVal family As Products.PVModuleTable) As Documents.Table
            ' A single full-width column holds a header cell and, below it, the family image
            ' scaled to half the page's net width.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {100})
            With Table
                ' KeepTogether keeps the header cell and its image together rather than splitting
                ' them.
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(family.ImageBitmap, PageNetWidth * 0.5), , Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Middle))
            End With
            Return Table
        End Function

        Private Function GetDimensionDrawingTable(ByVal family As Products.PVModuleTable) As Documents.Table
            ' Same layout as the photo table, using the dimension drawing bitmap; called only when
            ' DimensionDrawing is non-empty.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {100})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5), , Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Middle))
            End With
            Return Table
        End Function

        Private Function GetModelsElectricSTCTable(ByVal family As Products.PVModuleTable) As Documents.Table
            ' Nine columns whose widths sum to 100: No (4), Model (20), CatalogueNo (16) and six
            ' data columns of 10 each.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {4, 20, 16, 10, 10, 10, 10, 10, 10})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' The trailing arguments are read as column and row spans. "Models" spans all 9
                ' columns. No, Model and CatalogueNo each span 4 rows: the ElectricDataSTC row (6
                ' columns) plus the three 6-cell rows of names, symbols and units that follow.
                .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), Nothing, , , 9)
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("ElectricDataSTC"), Nothing, Nothing, , , 6)
                .AddCells(New String() {_Strings.LocalizedString("MaxPower"), _Strings.LocalizedString("VoltageAtPmax"), _Strings.LocalizedString("CurrentAtPmax"), _Strings.LocalizedString("OpenCircuitVoltage"), _Strings.LocalizedString("ShortCircuitCurrent"), _Strings.LocalizedString("Efficiency")}, Nothing, Nothing)
                ' Symbols carry sub markup so the rendered labels show subscripts.
                .AddCells(New String() {"P<sub>max</sub>", "U<sub>mp</sub>", "I<sub>mp</sub>", "U<sub>oc</sub>", "I<sub>sc</sub>", "η"}, Nothing, Nothing)
                .AddCells(New String() {"[W]", "[V]", "[A]", "[V]", "[A]", "[%]"}, Nothing, Nothing)
                ' The active style and color are reset from the header look so the model rows that
                ' follow are unshaded.
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = New Drawing.Color
                For Each Model As Products.PVModuleModel In family.Models
                    ' The row number is the model's 1-based position, e.g. the third model shows
                    ' "3"; IndexOf finds the first match, so a model listed twice would show the
                    ' same number both times.
                    .AddCell((family.Models.IndexOf(Model) + 1).ToString)
                    .AddCell(Model.Name, , , Style.HorizontalAlignments.Center)
                    .AddCell(Model.CatalogueNo, , , Style.HorizontalAlignments.Center)
                    ' Each STC value uses two decimals, e.g. a maximum power of 245.5 shows as
                    ' "245.50".
                    .AddCells(New String() {String.Format("{0:N2}", Model.P_MPP_STC), String.Format("{0:N2}", Model.U_MPP_STC), String.Format("{0:N2}", Model.I_MPP_STC), String.Format("{0:N2}", Model.U_oc_STC), String.Format("{0:N2}", Model.I_sc_STC), String.Format("{0:N2}", Model.Efficiency_STC)})
                Next
            End With
            Return Table
        End Function

        Private Function GetModelsElectricNOCTTable(ByVal family As Products.PVModuleTable) As Documents.Table
            ' Eight columns whose widths sum to 100: 4, 20 and 16 for the identifying columns,
            ' then five data columns of 12, since NOCT data has no efficiency column.
            Dim Table As New Documents.Table(PageNetWidth, New Single() {4, 20, 16, 12, 12, 12, 12, 12})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                ' Same header structure as the STC table: "Models" spans all 8 columns, and the
                ' three identifying cells span the four rows beside the five-column NOCT block.
                .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), Nothing, , , 8)
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, Nothing, , , 1, 4)
                .AddCell(_Strings.LocalizedString("ElectricDataNOCT"), Nothing, Nothing, , , 5)
                .AddCells(New String() {_Strings.LocalizedString("MaxPower"), _Strings.LocalizedString("VoltageAtPmax"), _Strings.LocalizedString("CurrentAtPmax"), _Strings.LocalizedString("OpenCircuitVoltage"), _Strings.LocalizedString("ShortCircuitCurrent")}, Nothing, Nothing)
                .AddCells(New String() {"P<sub>max</sub>", "U<sub>mp</sub>", "I<sub>mp</sub>", "U<sub>oc</sub>", "I<sub>sc</sub>"}, Nothing, Nothing)
                .AddCells(New String() {"[W]", "[V]", "[A]", "[V]", "[A]"}, Nothing, Nothing)
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = New Drawing.Color
                For Each Model As Products.PVModuleModel In family.Models
                    .AddCell((family.Models.IndexOf(Model) + 1).ToString)
                    .AddCell(Model.Name, , , Style.HorizontalAlignments.Center)
                    .AddCell(Model.CatalogueNo, , , Style.HorizontalAlignments.Center)
                    ' NOCT power uses one decimal, e.g. 180.24 shows as "180.2", while the voltage
                    ' and current columns below use two.
                    .AddCell(Model.P_MPP_NOCT.ToString("N1"))
                    .AddCell(Model.U_MPP_NOCT.ToString("N2"))
                    .AddCell(Model.I_MPP_NOCT.ToString("N2"))
                    .AddCell(Model.U_oc_NOCT.ToString("N2"))
                    .AddCell(Model.I_sc_NOCT.ToString("N2"))
                Next
            End With
            If _Families.Count = 0 Then
                MyBase.Content.Add(New Documents.Paragraph(String.Concat(_Strings.LocalizedString("%%ProjectHasNo%%"), " ", Me.Title), _Doc.GetStyle("Plain")))
            End If
            Return Table
        End Function

    End Class

End Namespace
