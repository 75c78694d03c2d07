' Builds a printable report section that lists transformer families, one block per family, for a
' project document. The constructor stores the document, branding values and a copy of the family
' list. The layout is built later, when FillContent is called through IDeferredProduction.
' FillContent rebuilds the whole content from those stored fields and calls the private Get…Table
' helpers for each family in turn. Each helper returns a finished Table that FillContent appends
' in a fixed order.
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel

Namespace Reporting
Public Class TransformersList
    Inherits Section
    Implements IDeferredProduction

    ''' <summary>
    ''' Localized labels for this report, loaded once in the constructor.
    ''' </summary>
    Dim _Strings As LocalizedStrings
    Dim _Doc As Document

    Dim _ProjectName As String = ""
    Dim _OfficeName As String = ""
    Dim _Logo As Image = Nothing
    Dim _FooterDate As String = ""
    ''' <summary>
    ''' A private copy of the caller's list, so later changes to that list do not affect this
    ''' report; each entry must be a TransformerTable when FillContent runs.
    ''' </summary>
    Dim _Families As New List(Of ModelTable)

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    Public Sub New(Document As Document, Families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
        MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
        ' The resource set name combines the runtime type name with the current application
        ' language, so each language needs its own string set.
        _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")
        MyBase.Title = _Strings.LocalizedString("Title")
        ' Adds a page when needed so that the section always spans an even number of pages.
        MyBase.ForceEvenPageCount = True

        _Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
        _Logo = Logo

        _Families.AddRange(Families)
    End Sub
    ''' <summary>
    ''' The page label and the word between page numbers come from SimpleLocalization, using the
    ''' given strings as fallbacks, and are passed to the shared project-report header and footer
    ''' together with the stored branding fields.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim CurPageString As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
        Dim OfString As String = Applications.SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, CurPageString, OfString)
    End Sub
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' The content is cleared first, so repeated calls rebuild the section instead of appending
        ' a second copy.
        Content.Clear()
        InitializeHeaderFooter()
        content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Me.Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

        ' The typed loop variable converts each ModelTable entry to TransformerTable, so any other
        ' subtype raises an InvalidCastException here.
        For Each Family As TransformerTable In _Families

            ' A bookmark per family carrying its full name, styled as Title1.
            Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Title1)))

            Content.Add(GetHeaderTable(Family))
            ' Small blank paragraphs keep the stacked tables apart.
            content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
            Content.Add(GetIndicativePhotoTable(Family))
            content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

            ' The drawing block and its spacer are added only when the family names a dimension
            ' drawing.
            If Family.DimensionDrawing <> String.Empty Then
                Content.Add(GetDimensionDrawingTable(Family))
                content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))

            End If

            Content.Add(GetModelsTable(Family))


            ' The comparison is by reference against the last entry, so only the final family is
            ' left without a page break; if that same object also appears earlier, the earlier
            ' occurrence gets no break either.
            If Family IsNot _Families.ToExtendedList().LastItem Then
                content.Add(New PageBreak())
            End If
        Next
        ' With no families, the loop adds nothing and a single "project has no" sentence follows
        ' the section title instead.
        If _Families.Count = 0 Then
            content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & MyBase.Title, _Doc.GetStyle("Plain"), Style.HorizontalAlignments.Default))
        End If
    End Sub

    Private Function GetHeaderTable(family As TransformerTable) As Table
        ' Two columns at 25% and 75% of the usable page width hold label and value pairs, one pair
        ' per row.
        Dim Result As New Table(PageNetWidth, 25, 75)
        With Result
            .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
            .Cell_ActiveBorderColor = _Doc.GetStyle("SmallLabel").BorderColor
            .Cell_ActiveBorderWidth = _Doc.GetStyle("SmallLabel").BorderWidth
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            ' Value cells have no background; only label cells pass the header color explicitly.
            .Cell_ActiveBackColor = Nothing
            .AddCell(_Strings.LocalizedString("Manufacturer"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(family.ManufacturerName)
            .AddCell(_Strings.LocalizedString("Series"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(family.CategoryName)
            .AddCell(_Strings.LocalizedString("Family"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(family.Name)
            .AddCell(_Strings.LocalizedString("PrimaryVoltage"), backcolor:=Document.ReportTableHeaderColor)
            ' Voltages are shown with three decimals, for example V1 = 20 gives "20.000 kV", with
            ' separators following the current culture.
            .AddCell($"{family.V1.ToString("N3")} kV")
            .AddCell(_Strings.LocalizedString("SecondaryVoltage"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell($"{family.V2.ToString("N3")} kV")
            .AddCell(_Strings.LocalizedString("Insulation"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(family.InsulationType.ToString())
            .AddCell(_Strings.LocalizedString("Notes"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(family.Notes)
            ' The link row appears only if the family has models, and it takes the data sheet of
            ' the first model.
            If family.Models.Count > 0 Then
                .AddCell("Link", backcolor:=Document.ReportTableHeaderColor)
                .AddCell(family.Models(0).ProductDataSheet)
            End If
        End With
        Return Result

    End Function
    ''' <summary>
    ''' A single-column table that holds the family photo scaled to half the page width;
    ''' KeepTogether stops the caption from being split from the image.
    ''' </summary>
    Private Function GetIndicativePhotoTable(family As TransformerTable) As Table
        Dim Result As New Table(PageNetWidth, 100)
        With Result
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("IndicativePhoto"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Image(family.ImageBitmap, PageNetWidth * 0.5),
                                    aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.Center, nColumnSpan:=1, nRowSpan:=1))
        End With
        Return Result
    End Function

    ''' <summary>
    ''' Same layout as the photo table, but it uses the dimension drawing bitmap; FillContent calls
    ''' it only when DimensionDrawing is not empty.
    ''' </summary>
    Private Function GetDimensionDrawingTable(family As TransformerTable) As Table
        Dim Result As New Table(PageNetWidth, 100)
        With Result
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("DimensionDrawing"), backcolor:=Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5),
                                    aHorizontalAlignment:=Style.HorizontalAlignments.Center, aVerticalAlignment:=Style.VerticalAlignments.Center, nColumnSpan:=1, nRowSpan:=1))
        End With
        Return Result
    End Function
    Private Function GetModelsTable(family As TransformerTable) As Table
        ' Twelve column widths that add up to 100.
        Dim Result As New Table(PageNetWidth, 4, 20, 13, 7, 8, 8, 8, 8, 6, 6, 6, 6)
        With Result

            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor


            ' The header is five rows. Row 1 is the title across all 12 columns. No, Model and
            ' CatalogueNo span rows 2 to 5. In row 2, Properties (5) + Dimensions (3) +
            ' GrossWeight (1, spanning two rows) fill the other 9 columns. Row 3 therefore has 8
            ' labels, and rows 4 and 5 have 9 symbols and 9 units.
            .AddCell(_Strings.LocalizedString("Models"), backcolor:=Nothing, colspan:=12, style:=_Doc.GetStyle("HeaderExtraSmall"))
            .AddCell(_Strings.LocalizedString("No"), backcolor:=Nothing, rowspan:=4)
            .AddCell(_Strings.LocalizedString("Model"), backcolor:=Nothing, rowspan:=4)
            .AddCell(_Strings.LocalizedString("CatalogueNo"), backcolor:=Nothing, rowspan:=4)
            .AddCell(_Strings.LocalizedString("Properties"), colspan:=5)
            .AddCell(_Strings.LocalizedString("Dimensions"), colspan:=3)
            .AddCell(_Strings.LocalizedString("GrossWeight"), rowspan:=2)
            .AddCells({_Strings.LocalizedString("RatedPower"), _Strings.LocalizedString("NoLoadLosses"), _Strings.LocalizedString("LoadLosses"),
                      _Strings.LocalizedString("ShortVoltage"), _Strings.LocalizedString("FuseLink"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"),
                      _Strings.LocalizedString("Depth")})
            .AddCells({"Sn", "Po", "Pk", "Uz", "In", "W", "H", "D", "Wt"})
            .AddCells({"[kVA]", "[W]", "[W]", "[%]", "[A]", "[mm]", "[mm]", "[mm]", "[kg]"})
            ' Resets the style and clears the header shading, so model rows are plain.
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveBackColor = Nothing
            For Each Model As TransformerModel In Family.Models
                ' The row number comes from IndexOf, so a model object listed twice gets the
                ' number of its first position both times.
                .AddCell((Family.Models.IndexOf(Model) + 1).ToString())
                .AddCell(Model.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
                .AddCell(Model.CatalogueNo, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
                ' Figures use whole numbers except the short-circuit voltage, which has one
                ' decimal, for example 4 gives "4.0".
                .AddCells({
                          $"{Model.KVA:N0}",
                          $"{Model.P0:N0}",
                          $"{Model.PK:N0}",
                          $"{Model.UZ:N1}",
                          $"{Model.In:N0}",
                          $"{Model.Length:N0}",
                          $"{Model.Height:N0}",
                          $"{Model.Width:N0}",
                          $"{Model.Weight:N0}"
                          })
            Next
        End With
        Return Result
    End Function

End Class
End Namespace
