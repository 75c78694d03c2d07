' Builds a report section that lists diesel generator families, each with its identification data,
' an indicative photo, an optional dimension drawing and a table of its models. The constructor
' stores the document, the families and the project details, and FillContent later reads that
' stored state to build the whole section. FillContent clears the content, sets up the header and
' footer, adds the section title, then calls the private table builders once per family in a fixed
' order, with page breaks between families. Every entry in the family list must be a
' DieselGeneratorTable, because the loop converts each one to that type.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Defs
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.Serialization
Imports VelmeMex.TSystem.ComponentModel

Namespace Reporting
Public Class DieselGeneratorsList : Inherits Section
   Implements IDeferredProduction
#Region " Members "
   ''' <summary>
   ''' Resource set chosen in the constructor from the runtime type name and the current application
   ''' language, so each label follows the active language.
   ''' </summary>
   Private _Strings As LocalizedStrings
   Private _Doc As VelmeMex.Documents.Document
   Private _ProjectName As String = ""
   Private _OfficeName As String = ""
   Private _Logo As Image = Nothing
   Private _FooterDate As String = ""
   ''' <summary>
   ''' Filled with AddRange, so the section keeps its own list and later adds or removes on the
   ''' caller's list do not change the report.
   ''' </summary>
   Private _Families As New List(Of ModelTable)
#End Region ' Members

#Region " IDeferredProduction Implementation "
   Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
#End Region ' IDeferredProduction Implementation

#Region " Construction and Destruction "
   Public Sub New(Document As VelmeMex.Documents.Document, Families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
      MyBase.New("")
      ' TypeName(Me) gives the runtime class name, so a derived class would look up its own
      ' resource set rather than this one.
      _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
      Title = _Strings.LocalizedString("Title")
      ForceEvenPageCount = True  ' To force even page count.
      _Doc = Document
      _ProjectName = ProjectName
      _OfficeName = OfficeName
      _FooterDate = FooterDate
      _Logo = Logo
      ' A null Families argument makes AddRange throw, so callers must pass a list, possibly
      ' empty.
      _Families.AddRange(Families)
   End Sub ' New
#End Region ' Construction and Destruction

#Region " Public IDeferredProduction methods "
   ''' -------------------------------------------------------------------------
   ''' <summary>
   ''' Initializes the header and footer of the Section.
   ''' </summary>
   ''' -------------------------------------------------------------------------
   Public Sub InitializeHeaderFooter()
      Dim Page As String = SimpleLocalization.L("Page", "Σελίδα")
      Dim From As String = SimpleLocalization.L("from", "από")
      ' The two localized words are passed with the stored logo, office, date and project name to
      ' the base header and footer builder.
      MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, Page, From)
   End Sub ' InitializeHeaderFooter

   ''' -------------------------------------------------------------------------
   ''' <summary>
   ''' Fills the Doc with content.
   ''' </summary>
   ''' -------------------------------------------------------------------------
   Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent
      ' Clearing first makes FillContent repeatable: a second call rebuilds the section instead of
      ' appending a copy after the first one.
      Content.Clear()
      InitializeHeaderFooter()

      ' The title block joins office and project name with one space, so if both are empty only
      ' that space is shown.
      Content.Add(Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title,
                                                        _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))

      For Each Family As DieselGeneratorTable In _Families
         Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.DocumentTitle)))
         Content.Add(GetHeaderTable(Family))
         Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
         Content.Add(GetIndicativePhotoTable(Family))
         Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
         ' The drawing table and its spacer are added only when a drawing is set, so families
         ' without one go straight from photo to models.
         If Family.DimensionDrawing <> String.Empty Then
            Content.Add(GetDimensionDrawingTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
         End If
         Content.Add(GetModelsTable(Family))
         ' Comparison is by reference to the last list item, so no break follows the final family;
         ' if the same object also appears earlier in the list, that earlier copy gets no break
         ' either.
         If Family IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak())
      Next

      ' With no families the loop adds nothing, and a single message naming the section title
      ' follows the heading.
      If _Families.Count = 0 Then Content.Add(New Paragraph($"{_Strings.LocalizedString("%%ProjectHasNo%%")} {Title}", _Doc.GetStyle("Plain")))
   End Sub ' FillContent
#End Region ' Public IDeferredProduction methods

#Region " Content Generation "
   ''' --------------------------------------------------------------------------
   ''' <summary>
   ''' Header table.
   ''' </summary>
   ''' --------------------------------------------------------------------------
   Private Function GetHeaderTable(Family As DieselGeneratorTable) As VelmeMex.Documents.Table
      ' Two columns at 25 and 75 percent; cells fill left to right, so each label and value pair
      ' makes one row.
      Dim Table As New VelmeMex.Documents.Table(PageNetWidth, {25, 75})
      With Table
         .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
         .Cell_ActiveHorizontalAlignment = [Style].HorizontalAlignments.Left
         .Cell_ActiveBackColor = Nothing

         .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(Family.ManufacturerName)
         .AddCell(_Strings.LocalizedString("Series"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(Family.CategoryName)
         .AddCell(_Strings.LocalizedString("Family"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(Family.Name)
         .AddCell(_Strings.LocalizedString("Phases"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(Family.Phases.ToString("N0"))
         .AddCell(_Strings.LocalizedString("RatedVoltage"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell($"{Family.RatedVoltage.ToString("N0")} V")
         .AddCell(_Strings.LocalizedString("Notes"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(Family.Notes)

         ' The link row uses the first model's data sheet and is left out when the family has no
         ' models, which avoids indexing an empty list.
         If Family.Models.Count > 0 Then
            .AddCell("Link", Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
            .AddCell(Family.Models(0).ProductDataSheet)
         End If

      End With
      Return Table
   End Function ' GetHeaderTable

   ''' --------------------------------------------------------------------------
   ''' <summary>
   ''' Generates image table.
   ''' </summary>
   ''' --------------------------------------------------------------------------
   Private Function GetIndicativePhotoTable(Family As DieselGeneratorTable) As VelmeMex.Documents.Table
      ' One full-width column; KeepTogether keeps the caption and the picture on the same page.
      Dim Table As New VelmeMex.Documents.Table(PageNetWidth, {100})
      With Table
         .KeepTogether = True
         .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
         .Cell_ActiveHorizontalAlignment = [Style].HorizontalAlignments.Center
         .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
         .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)

         ' The picture is scaled to half the net page width and centered in its cell.
         .AddCell(New VelmeMex.Documents.Table.Cell(
                  New Image(Family.ImageBitmap, PageNetWidth * 0.5F, True, [Style].HorizontalAlignments.Left), Nothing,
                  [Style].HorizontalAlignments.Center, [Style].VerticalAlignments.Center))
      End With
      Return Table
   End Function ' GetIndicativePhotoTable

   ''' --------------------------------------------------------------------------
   ''' <summary>
   ''' Generates dimension drawing table.
   ''' </summary>
   ''' --------------------------------------------------------------------------
   Private Function GetDimensionDrawingTable(Family As DieselGeneratorTable) As VelmeMex.Documents.Table
      Dim Table As New VelmeMex.Documents.Table(PageNetWidth, {100})
      With Table
         .KeepTogether = True
         .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
         .Cell_ActiveHorizontalAlignment = [Style].HorizontalAlignments.Center
         .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
         .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, VelmeMex.Documents.Document.ReportTableHeaderColor)
         .AddCell(New VelmeMex.Documents.Table.Cell(
                  New Image(Family.DimensionDrawingBitmap, PageNetWidth * 0.5F, True, [Style].HorizontalAlignments.Left), Nothing,
                  [Style].HorizontalAlignments.Center, [Style].VerticalAlignments.Center))
      End With
      Return Table
   End Function ' GetDimensionDrawingTable

   ''' --------------------------------------------------------------------------
   ''' <summary>
   ''' Generates model list table.
   ''' </summary>
   ''' --------------------------------------------------------------------------
   Private Function GetModelsTable(Family As DieselGeneratorTable) As VelmeMex.Documents.Table
      ' Twelve column widths that add up to 100: 4+20+13 for number, model and catalogue number,
      ' 7+8+8+8+8 for properties, 6+6+6 for dimensions and 6 for weight.
      Dim Table As New VelmeMex.Documents.Table(PageNetWidth, {4, 20, 13,
                                            7, 8, 8, 8, 8, 6, 6, 6, 6})
      With Table
         .KeepTogether = True
         .Cell_ActiveStyle = _Doc.GetStyle("Small")
         .Cell_ActiveHorizontalAlignment = [Style].HorizontalAlignments.Center
         .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor

         ' The title spans all 12 columns. The next three headers each span four rows, Properties
         ' spans five columns, Dimensions spans three, and Gross weight spans two rows, so the
         ' second row covers 3+5+3+1 = 12 columns.
         .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12)
         .AddCell(_Strings.LocalizedString("No"), , , , , , 4)
         .AddCell(_Strings.LocalizedString("Model"), , , , , , 4)
         .AddCell(_Strings.LocalizedString("CatalogueNo"), , , , , , 4)
         .AddCell(_Strings.LocalizedString("Properties"), , , , , 5)
         .AddCell(_Strings.LocalizedString("Dimensions"), , , , , 3)
         .AddCell(_Strings.LocalizedString("GrossWeight"), , , , , , 2)

         ' Eight cells fill the third row: five property names, one of them blank, and three
         ' dimension names; the weight column is still covered by the span above.
         .AddCells({_Strings.LocalizedString("RatedPower"), _Strings.LocalizedString("NoOfCylinders"), _Strings.LocalizedString("Cubism"),
                    _Strings.LocalizedString("Consumption"), "",
                    _Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Depth")})
         ' The symbol row and the units row each need nine cells, five properties, three
         ' dimensions and one weight, because the weight header no longer spans these rows.
         .AddCells({"Sn", "", "",
                    "", "", "W", "H", "D", "Wt"})
         .AddCells({"[kVA]", "", "",
                    "", "", "[mm]", "[mm]", "[mm]", "[kg]"})

         ' Data rows switch back to the plain small style with no background, so only the header
         ' rows are shaded.
         .Cell_ActiveStyle = _Doc.GetStyle("Small")
         .Cell_ActiveBackColor = Nothing
         Dim Model As DieselGeneratorModel
         For Each Model In Family.Models
            ' The row number is the model's index plus one, for example 1 for the first model; a
            ' model object listed twice gets the number of its first occurrence both times.
            .AddCell((Family.Models.IndexOf(Model) + 1).ToString())
            .AddCell(Model.Name, , , [Style].HorizontalAlignments.Left)
            .AddCell(Model.CatalogueNo, , , [Style].HorizontalAlignments.Left)
            .AddCell(Model.KVA.ToString("N0"))
            .AddCell(Model.NoOfCylinders.ToString("N0"))
            .AddCell("")  ' Cubism.
            .AddCell("") ' Consumption.
            ' Fills the fifth property column, which has no header text, so each data row stays at
            ' 12 cells.
            .AddCell("")
            .AddCell(Model.Length.ToString("N0"))
            .AddCell(Model.Height.ToString("N0"))
            .AddCell(Model.Width.ToString("N0"))
            ' Weight goes in the last column, under the kg unit header.
            .AddCell(Model.Weight.ToString("N0"))
         Next

      End With
      Return Table
   End Function ' GetModelsTable

#End Region ' Content Generation

End Class ' DieselGeneratorsList
End Namespace ' VelmeMex.Electrical.Reporting
