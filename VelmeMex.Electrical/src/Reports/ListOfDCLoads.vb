' Builds a report section that lists, for each selected panel, its DC circuits with currents,
' cable and voltage-drop figures. The constructor stores the document, project, panel list and the
' project's report settings, and SetPinakesSelection can replace the panel list before production.
' FillContent clears the section and sets the header and footer. It adds a project title block,
' then for each panel a bookmark, the project header table, the table from GetBody1Table and the
' circuit table from GetBody2Table. It raises FillStatusChanged once per panel so a caller can
' show progress.
Imports System.Drawing
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Algorithms
Imports VelmeMex.Electrical.UI
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reports
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms

Namespace Reports

  Public Class ListOfDCLoads
    Inherits Section
    Implements IDeferredProduction, IReportWithPinakesSelection

    Private _doc As Document
    ''' <summary>
    ''' Field initializers run before the constructor body, so the strings are ready when Title is
    ''' set. The resource name takes the application language current at construction, so a later
    ''' language change does not reach this instance.
    ''' </summary>
    Private ReadOnly _strings As New LocalizedStrings($"ElectricalDesign\rptListOfLoads_{VelmeMex.Applications.Application.Current.Language}")
    ''' <summary>
    ''' The settings are read once from the project in the constructor and later supply the office
    ''' name, logo, footer and date text.
    ''' </summary>
    Private _RS As Global.VelmeMex.Reports.Settings, _project As ElectricalProject, _listPinakes As ExtendedList(Of Pinakas)

    ''' <summary>
    ''' The event carries a panel description, the total panel count and a 1-based position.
    ''' </summary>
    Public Event FillStatusChanged(description As String, max As Int32, position As Int32) Implements IDeferredProduction.FillStatusChanged

    ''' <summary>
    ''' The given list object is kept as is, with no filtering and no copy, so the caller's later
    ''' changes to it show up in the report.
    ''' </summary>
    Public Sub New(ByVal Document As Document, ByVal project As ElectricalProject, ByVal listPinakes As ExtendedList(Of Pinakas))
      Title = _strings.LocalizedString("Title")
      _project = project
      _listPinakes = listPinakes
      _doc = Document
      _RS = project.ReportSettings
    End Sub

    Public Sub SetPinakesSelection(PinakesSelection As ExtendedList(Of Pinakas)) Implements IReportWithPinakesSelection.SetPinakesSelection
      ' A fresh list is built so that removing medium-voltage panels never touches the caller's
      ' selection.
      _listPinakes = New ExtendedList(Of Pinakas)
      _listPinakes.AddRange(PinakesSelection)
      ' Iterates over a ToList snapshot, because removing from _listPinakes while enumerating it
      ' directly would break the loop. Medium-voltage panels are removed from this copy, not
      ' from the caller's list.
      _listPinakes.ToList.ForEach(Sub(p)
                                    If p.NodeVoltageType = NodeTypeID.MediumVoltage Then _listPinakes.Remove(p)
                                  End Sub)

    End Sub

    Public Sub FillContent() Implements IDeferredProduction.FillContent
      ' Clearing first lets FillContent run again without duplicating content.
      Content.Clear()
      InitializeHeaderFooter()

      Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings.LocalizedString("Project"),
                                              $"{_RS.Office} {_project.FullName}"))

      ' A single-space paragraph in the ExtraSmall style acts as a small vertical spacer.
      Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))

      For Each pin As Pinakas In _listPinakes
        ' The position comes from IndexOf, so a panel listed twice reports the position of its
        ' first occurrence both times.
        Dim pos As Int32 = _listPinakes.IndexOf(pin) + 1, count As Int32 = _listPinakes.Count
        RaiseEvent FillStatusChanged($"{_strings.LocalizedString("Panel")}: {pin.ShortName} ({pos}/{count})",
                                     count, pos)

        Content.Add(New Bookmark($"{pin.ShortName} , {Title}", _doc.GetStyle(Style.StyleType.HeaderMedium)))
        Content.Add(GetHeaderTable())
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBody1Table(pin))
        Content.Add(GetBody2Table(pin))

        ' The break goes only between panels, so no page break follows the last one.
        If pin IsNot _listPinakes.LastItem Then Content.Add(New PageBreak)
      Next pin
    End Sub

    Private Function GetBody1Table(pin As Pinakas) As Table
      ' The four relative widths sum to 100. The title cell spans all four columns, and the
      ' label/value pairs below fill exactly one row.
      Dim t As New Table(PageNetWidth, 20.0F, 30.0F, 20.0F, 30.0F)

      With t
        .Cell_ActiveStyle = _doc.GetStyle("SmallLabel")
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
        .AddCell("A. Στοιχεία Ιχνηλάτη σημείου μέγιστης ισχύος (MPPT)", _doc.GetStyle("HeaderLarge"),
                   Document.ParentCellColor, , Style.VerticalAlignments.Middle,
                   4, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("Code"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor,
                   , Style.VerticalAlignments.Middle, 1, 1,
                   0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(pin.ShortName, _doc.GetStyle("Small"),
                 , , , 1, 1,
                   0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("OperationVoltage"), _doc.GetStyle("SmallLabel"), Document.ReportTableHeaderColor,
                   , Style.VerticalAlignments.Middle, 1, 1,
                   0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(pin.WorkingVoltage, _doc.GetStyle("Small"),
                 , , , 1, 1,
                   0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

        .KeepTogether = True
      End With
      Return t
    End Function

    Private Function GetBody2Table(pin As Pinakas) As Table
      ' The eleven widths sum to 100, and every row added below must supply exactly eleven cells.
      Dim t As New Table(PageNetWidth, 3, 7, 31, 6, 6, 6, 6, 20.0F, 5, 5, 5)

      With t
        .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
        .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
        .Cell_ActiveBackColor = Document.ReportTableHeaderColor

        .AddCell("B. Ζεύγη DC καλωδίων στις εισόδους του ιχνηλάτη", _doc.GetStyle("HeaderLarge"),
                   Document.ParentCellColor, Style.HorizontalAlignments.Left,
                   Style.VerticalAlignments.Middle,
                   11, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

        ' The first header row is A/A, Power and string (one column, two rows each), Currents
        ' (four columns, two rows) and Cable (four columns, one row), for 11 columns in total.
        .AddCell("A/A", Nothing,
                   , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("Power"), Nothing,
                   , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell("Φ/Β στοιχειοσειρά", Nothing,
                   , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("Currents"), Nothing,
                                     , , , 4, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("Cable"), Nothing,
                                     , , , 4, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        ' These three cells fill the second header row under Cable (1 + 1 + 2 = 4 columns),
        ' because the first seven columns are still occupied by the two-row cells above.
        .AddCell("Χαρακτηρισμός", Nothing,
                                     , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("Length"), Nothing,
                                     , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
        .AddCell(_strings.LocalizedString("VoltageDrop"), Nothing,
                                       colspan:=2, rowspan:=1,
                                       nBorderTop:=0.02F, nBorderBottom:=0.02F,
                                       nBorderLeft:=0.02F, nBorderRight:=0.02F,
                                       nPaddingTop:=0.05F, nPaddingBottom:=0.05F, nPaddingLeft:=0.05F, nPaddingRight:=0.05F)

        ' The symbol row and the unit row below line up one-to-one with the eleven columns, with
        ' blanks under the text-only headings.
        .AddCells({"", "P", "", "I<sub>b</sub>", "I<sub>n</sub>", "I<sub>z</sub>", "I<sub>r</sub>", "", "L", "ΔU<sub>max</sub>", "ΔU<sub>act</sub>"},
                  Style:=Nothing)

        .AddCells({"", "(kW)", "", "(A)", "(A)", "(A)", "(A)", "", "(m)", "(%)", "(%)"},
                   Style:=Nothing)

        ' The header background is dropped before the data rows so circuit rows print without a
        ' fill.
        .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
        .Cell_ActiveBackColor = Nothing

        ' Each circuit yields 3 cells (number, kW, name) plus 8 more from either branch, for 11 in
        ' total. For example, a 2.5 kW load prints as "2.50".
        For Each c As Circuit In pin.AllCircuits
          .AddCell(c.SingleLineNo.ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
          .AddCell(c.Load.kW.ToString("N2"), Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

          ' A length of zero or less is treated as having no cable run, so only the rated current,
          ' the length and the maximum drop are printed.
          If c.Cable.Length > 0 Then
            .AddCell(c.Name, Nothing, , Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
            .AddCells({$"{c.Cable.Ib:N1}", $"{c.Cable.I_n:N1}", $"{c.Cable.Iz:N1}", $"{c.Cable.Ir:N1}"},
                        Style:=Nothing)
            .AddCell(c.Cable.Form, Nothing, , Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
            .AddCells({$"{c.Cable.Length:N1}", $"{c.Cable.DUmax:N2}", $"{c.Cable.DU:N2}"},
                      Style:=Nothing)
          Else
            .AddCell(c.Name, Nothing, , Style.HorizontalAlignments.Left, , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
            ' Positions here follow the columns Ib, In, Iz, Ir, designation, L, ΔUmax and ΔUact. A
            ' zero length therefore prints as "0.0" in the L column.
            .AddCells({"", $"{c.Cable.I_n:N1}", "", "", "", $"{c.Cable.Length:N1}", $"{c.Cable.DUmax:N2}", ""},
                      Style:=Nothing)
          End If
        Next c

        .KeepTogether = True
      End With
      Return t
    End Function

    Private Function GetHeaderTable() As Table
      ' The labels and values are parallel arrays, so label i pairs with value i, and reordering
      ' one array requires reordering the other.
      Dim desc As String() = New String() {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                           SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                           SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}

      Dim cont As String() = New String() {_project.FullName, _project.FullAddress, _project.Customer.FullName}

      Return GetHeaderTableForProjectReport(_doc, desc, cont)
    End Function

    Public Sub InitializeHeaderFooter()
      Dim pageString As String = SimpleLocalization.L("Page", "Σελίδα")
      Dim ofString As String = SimpleLocalization.L("from", "από")

      ' FillContent calls this before adding any content, passing the localized page and "of"
      ' words together with the logo, footer, date and project name from the report settings.
      InitializeHeaderFooterForProjectReport(_doc, New VelmeMex.Documents.Image(_RS.LogoForHeader, -1.0F, True, Style.HorizontalAlignments.Left), _RS.Footer, _RS.DateToString, _project.FullName, pageString, ofString)
    End Sub

  End Class

End Namespace
