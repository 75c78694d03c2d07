' Builds a portrait A4 report section describing UPS families. For each model table, it emits a
' bookmarked heading, a property table, an indicative photo, an optional dimension drawing and a
' table of models, with page breaks between families. The constructor only stores the inputs.
' Content is produced when FillContent is called through IDeferredProduction, which clears and
' rebuilds it each time, so repeated calls do not duplicate content. Labels come from a localized
' string set keyed by this type's name and the current application language.
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel

Namespace Reporting
 Public Class UninterruptedPowerSystemsList : Inherits Section : Implements IDeferredProduction

  Private _Strings As LocalizedStrings
  Private _Doc As Document
  Private _ProjectName As String = ""
  Private _OfficeName As String = ""
  Private _Logo As Image = Nothing
  Private _FooterDate As String = ""
  Private _Families As New List(Of ModelTable)
  Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

  Public Sub New(Document As Document, Families As IList(Of ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Image = Nothing, Optional ByVal FooterDate As String = "")
   MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4)
   ' The resulting key has the form "rptUninterruptedPowerSystemsList_" followed by the language.
   _Strings = New LocalizedStrings("rpt" & TypeName(Me) & "_" & Applications.Application.Current.Language)
   Title = _Strings.LocalizedString("Title")
   ForceEvenPageCount = True
   _Doc = Document
   _ProjectName = ProjectName : _OfficeName = OfficeName : _FooterDate = FooterDate : _Logo = Logo
   ' The items are copied into this section's own list, so later adds or removes on the caller's
   ' list do not change the report.
   _Families.AddRange(Families)
  End Sub

  Public Sub InitializeHeaderFooter()
   Const rfPage As String = "Σελίδα"
   Const rfFrom As String = "από"
   Dim rfh As String = Applications.SimpleLocalization.L("Page", rfPage)
   Dim rff As String = Applications.SimpleLocalization.L("from", rfFrom) '  "από"

   ' The localized "Page" and "from" words are handed to the shared project-report header/footer
   ' builder along with the logo, office, date and project name.
   MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, rfh, rff)
  End Sub

  Public Sub FillContent() Implements IDeferredProduction.FillContent
   Content.Clear()
   ' The header and footer are rebuilt on every fill, so they pick up the stored values each time.
   InitializeHeaderFooter()

   Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))
   ' The typed loop variable makes VB convert each ModelTable to UPSTable, so any family of
   ' another type throws InvalidCastException here.
   For Each FamilyTable As Products.UPSTable In _Families
    Content.Add(New Bookmark(FamilyTable.FullName, _Doc.GetStyle(Style.StyleType.Heading2)))
    Content.Add(GetHeaderTable(FamilyTable))
    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
    Content.Add(GetIndicativePhotoTable(FamilyTable))
    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
    ' The drawing block and its spacer are added only when the family names a dimension drawing.
    If FamilyTable.DimensionDrawing <> String.Empty Then
     Content.Add(GetDimensionDrawingTable(FamilyTable))
     Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
    End If
    Content.Add(GetModelsTable(FamilyTable))
    ' The reference comparison with the last family puts a break between families but none after
    ' the final one. A single family therefore gets no break.
    If FamilyTable IsNot _Families.ToExtendedList().LastItem Then Content.Add(New PageBreak())
   Next
   ' With no families, the output is just the title block plus a message built from
   ' "%%ProjectHasNo%%" and the title.
   If _Families.Count = 0 Then Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain"), Style.HorizontalAlignments.Left))
  End Sub

  Private Function GetHeaderTable(family As Products.UPSTable) As Table
   Dim tbl As New Table(PageNetWidth, {25, 75})
   With tbl
    .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
    .Cell_ActiveBackColor = Color.Empty
    .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.ManufacturerName)
    .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.CategoryName)
    .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.Name)
    .AddCell(_Strings.LocalizedString("Phases"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.Phases.ToString("N0"))
    .AddCell(_Strings.LocalizedString("RatedVoltage"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.RatedVoltage.ToString("N0") & " V")
    .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(family.Notes)
    ' The link row appears only when the family has at least one model, and it shows the first
    ' model's data sheet.
    If family.Models.Count > 0 Then
     .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
     .AddCell(family.Models(0).ProductDataSheet)
    End If
   End With
   Return tbl
  End Function

  Private Function GetIndicativePhotoTable(family As Products.UPSTable) As Table
   Dim tbl As New Table(PageNetWidth, {100})
   With tbl
    .KeepTogether = True
    .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
    .Cell_ActiveBackColor = Document.ReportTableHeaderColor
    .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)

    ' The photo is scaled to half the printable page width and centred.
    .AddCell(New Table.Cell(New Image(family.ImageBitmap, CSng(PageNetWidth * 0.5F), True, Style.HorizontalAlignments.Center)))

   End With
   Return tbl
  End Function

  Private Function GetDimensionDrawingTable(family As Products.UPSTable) As Table
   Dim tbl As New Table(PageNetWidth, {100})
   With tbl
    .KeepTogether = True
    .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
    .Cell_ActiveBackColor = Document.ReportTableHeaderColor
    .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
    .AddCell(New Table.Cell(New Image(family.DimensionDrawingBitmap, CSng(PageNetWidth * 0.5F), True, Style.HorizontalAlignments.Center)))

   End With
   Return tbl
  End Function

  Private Function GetModelsTable(family As Products.UPSTable) As Table
   ' There are eight columns whose widths sum to 100 (4 + 20 + 16 + 12 × 5).
   Dim tbl As New Table(PageNetWidth, {4, 20, 16, 12, 12, 12, 12, 12})
   With tbl
    .KeepTogether = True
    .Cell_ActiveStyle = _Doc.GetStyle("Small")
    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
    .Cell_ActiveBackColor = Document.ReportTableHeaderColor
    ' By the layout arithmetic, 8 makes "Models" span all columns, and 5 makes "Properties" span
    ' the five value columns. The 4 lets No, Model and CatalogueNo run down the Properties row and
    ' the three rows that follow, so every header row fills 3 + 5 = 8 columns.
    .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), Color.Empty, , , 8)
    .AddCell(_Strings.LocalizedString("No"), Nothing, Color.Empty, , , , 4)
    .AddCell(_Strings.LocalizedString("Model"), Nothing, Color.Empty, , , , 4)
    .AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, Color.Empty, , , , 4)
    .AddCell(_Strings.LocalizedString("Properties"), Nothing, Color.Empty, , , 5)
    .AddCells({_Strings.LocalizedString("RatedPower"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"),
                _Strings.LocalizedString("Depth"), _Strings.LocalizedString("Weight")}, Nothing, Color.Empty)
    .AddCells({"Sn", "W", "H", "D", "Wt"}, Nothing, Color.Empty)
    .AddCells({"[kVA]", "[mm]", "[mm]", "[mm]", "[kg]"}, Nothing, Color.Empty)
    ' The shaded header background is cleared so the model rows print unshaded.
    .Cell_ActiveStyle = _Doc.GetStyle("Small")
    .Cell_ActiveBackColor = Color.Empty
    For Each upsModel As Products.UPSModel In family.Models
     ' IndexOf gives 1-based numbering in list order. If the same model object appears twice, both
     ' rows get the first position's number.
     .AddCell((family.Models.IndexOf(upsModel) + 1).ToString())
     .AddCell(upsModel.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Left)
     .AddCell(upsModel.CatalogueNo, Nothing, Color.Empty, Style.HorizontalAlignments.Left)
     ' The rating is shown with one decimal and the other values as whole numbers, formatted with
     ' the current culture; for example, a KVA of 10 prints as "10.0" under a culture that uses a
     ' dot decimal.
     .AddCells({String.Format("{0:N1}", upsModel.KVA), String.Format("{0:N0}", upsModel.Length), String.Format("{0:N0}", upsModel.Height), String.Format("{0:N0}", upsModel.Width), String.Format("{0:N0}", upsModel.Weight)})
    Next upsModel
   End With
   Return tbl
  End Function

 End Class
End Namespace
