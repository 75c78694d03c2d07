' Builds a portrait A3 report section listing the project's local shading devices, each described
' by an optional horizontal overhang and optional right and left side fins, with their dimensions
' in metres. FillContent stacks a title block, a project header table, the dimensions table and a
' note table that explains the column abbreviations, separated by small blank paragraphs. Most
' texts come from a LocalizedStrings resource chosen by class name and current language. Report
' settings are loaded once in the constructor and kept for the header and footer.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports

Namespace Cooling.Reports
Public Class ExternalShades
  Inherits Section

  ''' <summary>
  ''' Looked up by key in the body and note tables, and the note table's keys match the literal
  ''' abbreviations printed in the body table's header row.
  ''' </summary>
  Private _strings As LocalizedStrings
  Private _doc As Document
  ''' <summary>
  ''' Loaded once in the constructor and reused by each InitializeHeaderFooter call.
  ''' </summary>
  Private _RS As Settings
  Private _project As HeatingProject

  Public Sub New(document As Document, project As HeatingProject)
    MyBase.New("", PageOrientations.Portrait, PaperSizes.A3)

    ' The resource name joins the class name and the current language, for example
    ' rptExternalShades_ followed by the language value, so each language has its own set of
    ' texts.
    _strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
    ' Title must be set before FillContent, which prints it in the title block and uses it as the
    ' bookmark text.
    Title = _strings.LocalizedString("Title")

    _doc = document
    _project = project
    _RS = Settings.Load()

    ' Runs last, after the strings, fields and settings it depends on are in place.
    FillContent()
  End Sub

  Public Sub InitializeHeaderFooter()
    Dim pageStr As String = L("Page", "Σελίδα")
    Dim fromStr As String = L("from", "από")
    ' Uses the settings stored at construction rather than loading them again.
    InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader, , True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, pageStr, fromStr)
  End Sub

  Private Sub FillContent()
    ForceEvenPageCount = True

    InitializeHeaderFooter()

    Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("%%Project%%"), _project.FullName))
    ' Single-space paragraphs in small styles act as vertical spacers between the blocks.
    Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
    Content.Add(New Bookmark($"{Title}", _doc.GetStyle(Style.StyleType.BookmarkSmallFont)))
    Content.Add(GetHeaderTable())
    Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
    ' The shadings are copied into a list first, and a project without shadings yields a table
    ' with only the three header rows.
    Content.Add(GetBodyTable(_project.LocalShadings.ToList()))
    Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmallLabel")))
    Content.Add(GetNoteTable())

  End Sub

  ''' <summary>
  ''' Titles and values pair up by index, giving three label-value rows for the project name,
  ''' address and owner.
  ''' </summary>
  Private Function GetHeaderTable() As Table
    Dim titles As String() = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                              L("Project Address", "Διεύθυνση Έργου"),
                              L("Project Owner", "Ιδιοκτήτης Έργου")}
    Dim values As String() = {_project.FullName,
                              _project.FullAddress,
                              _project.Customer.FullName}

    Return GetHeaderTableForProjectReport(_doc, titles, values)

  End Function

  Private Function GetBodyTable(externalShades As List(Of LocalShading)) As Table
    ' Twelve relative widths adding up to 100: a wide description column followed by eleven
    ' dimension columns, three for the overhang and four for each fin.
    Dim t As New Table(PageNetWidth, {23, 7, 7, 7, 7, 7, 7, 7, 7, 7, 7, 7})
    With t
      ' These active settings apply to every cell added afterwards until they are changed, so all
      ' three header rows get the header colour, right alignment and the extra-small style.
      .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallValue")
      .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
      .Cell_ActiveBackColor = Document.ReportTableHeaderColor

      '                        Col1                      Row1
      .AddCell(_strings.LocalizedString("Description"), , , , Style.VerticalAlignments.Center, 1, 3,
               0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

      '                        Col2                      Row1
      .AddCell(_strings.LocalizedString("HorizontalOverhang"), , , , Style.VerticalAlignments.Center, 3, 1,
               0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

      '                        Col5                      Row1
      .AddCell(_strings.LocalizedString("RightSideFin"), , , , Style.VerticalAlignments.Center, 4, 1,
               0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)

      '                        Col9                       Row1
      .AddCell(_strings.LocalizedString("LeftSideFin"), , , , Style.VerticalAlignments.Center, 4, 1,
               0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)


      ' The overhang spans three columns and each fin spans four, and the description takes the
      ' first column over three rows, so these eleven abbreviations and the eleven units below
      ' fill columns two to twelve in the same groups.
      .AddCells(New String() {"P", "H", "O1", "L1", "C1", "TO1", "BO1", "L2", "C2", "TO2", "BO2"})

      .AddCells(New String() {"[m]", "[m]", "[m]", "[m]", "[m]", "[m]", "[m]", "[m]", "[m]", "[m]", "[m]"})

      ' Clearing the background here leaves the data rows uncoloured while keeping the active
      ' style and right alignment.
      .Cell_ActiveBackColor = Nothing

      ' Each shading adds a centred name cell and eleven values with two decimals, and a group
      ' whose flag is off leaves its cells empty, so a shading with only an overhang shows three
      ' numbers and eight blank cells.
      For Each localShading As LocalShading In externalShades
        .AddCell(localShading.Name, Nothing, , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , ,
        0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

        .AddCells(New String() {If(localShading.OverHangFlag, $"{localShading.OverHangProjection:N2}", ""),
                              If(localShading.OverHangFlag, $"{localShading.OverHangVerticalOffset:N2}", ""),
                              If(localShading.OverHangFlag, $"{localShading.OverHanghHorizontalOverlap:N2}", ""),
                              If(localShading.RightSideFinFlag, $"{localShading.RightSideFinHorizontalOffset:N2}", ""),
                              If(localShading.RightSideFinFlag, $"{localShading.RightSideFinProjection:N2}", ""),
                              If(localShading.RightSideFinFlag, $"{localShading.RightSideTopOverlap:N2}", ""),
                              If(localShading.RightSideFinFlag, $"{localShading.RightSideBottomOverlap:N2}", ""),
                              If(localShading.LeftSideFinFlag, $"{localShading.LeftSideFinHorizontalOffset:N2}", ""),
                              If(localShading.LeftSideFinFlag, $"{localShading.LeftSideFinProjection:N2}", ""),
                              If(localShading.LeftSideFinFlag, $"{localShading.LeftSideTopOverlap:N2}", ""),
                              If(localShading.LeftSideFinFlag, $"{localShading.LeftSideBottomOverlap:N2}", "")},
                 , , , Style.VerticalAlignments.Center, , ,
              0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      Next
    End With

    Return t
  End Function

  Private Function GetNoteTable() As Table
    ' A single full-width column, so every added cell becomes its own row: a Note heading, then
    ' each group heading in the parent-cell colour followed by its abbreviation explanations.
    Dim t As Table = New Table(PageNetWidth, {100})

    With t
      ' Default style and centring for the explanation cells, while the headings override style
      ' and colour per cell.
      .Cell_ActiveStyle = _doc.GetStyle("ExtraSmallLabel")
      .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
      .Cell_ActiveBackColor = Nothing

      .AddCell(_strings.LocalizedString("Note"), _doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center, , ,
               0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      .AddCell(_strings.LocalizedString("HorizontalOverhang"), _doc.GetStyle("HeaderExtraSmall"), Document.ParentCellColor, , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      .AddCell(_strings.LocalizedString("P"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      .AddCell(_strings.LocalizedString("H"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("O1"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("RightSideFin"), _doc.GetStyle("HeaderExtraSmall"), Document.ParentCellColor, , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

      .AddCell(_strings.LocalizedString("C1"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("L1"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("TO1"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("BO1"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("LeftSideFin"), _doc.GetStyle("HeaderExtraSmall"), Document.ParentCellColor, , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("C2"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("L2"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("TO2"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)
      .AddCell(_strings.LocalizedString("BO2"), , , , Style.VerticalAlignments.Center, , ,
                 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05, Table.Cell.TextOrientations.Horizontal)

    End With

    Return t

  End Function
End Class
End Namespace
