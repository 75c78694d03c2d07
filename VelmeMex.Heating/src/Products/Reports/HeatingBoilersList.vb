' Builds a report section that lists heating boiler families, each as a block of four parts. The
' four parts are a header table with manufacturer, family, standards and notes, an indicative
' photo, a dimension drawing, and a table of models. The constructor stores the document, a copy
' of the family list and the header and footer texts. FillContent, the deferred-production entry
' point, rebuilds the section on each call: it clears the content, sets up the header and footer,
' adds the title, then appends each family's block from the private table builders. All builders
' share the document's styles and the page net width.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Reports
Public Class HeatingBoilersList
    Inherits Section
    Implements IDeferredProduction

    ''' <summary>
    ''' Resource set whose key joins the runtime type name and the current application language, so
    ''' the localized labels follow the language active at construction time.
    ''' </summary>
    Private ReadOnly _Strings As LocalizedStrings

    Private ReadOnly _Doc As Document
    Private ReadOnly _ProjectName As String = ""
    Private ReadOnly _OfficeName As String = ""
    Private ReadOnly _Logo As Image = Nothing
    Private ReadOnly _FooterDate As String = ""
    ''' <summary>
    ''' Filled by AddRange in the constructor, so adding to or removing from the caller's list later
    ''' does not change which families are printed.
    ''' </summary>
    Private ReadOnly _Families As New List(Of ModelTable)()

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    Public Sub New(Document As Document,
                   Families As IList(Of ModelTable),
                   Optional OfficeName As String = "",
                   Optional ProjectName As String = "",
                   Optional Logo As Image = Nothing,
                   Optional FooterDate As String = "")
        MyBase.New("")
        _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
        Title = _Strings.LocalizedString("Title")
        ForceEvenPageCount = True
        _Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
        _Logo = Logo
        _Families.AddRange(Families)
    End Sub

    Public Sub InitializeHeaderFooter()
        Dim PageForHeaderFooter As String = SimpleLocalization.L("Page", "Σελίδα")
        Dim fromHeaderFooter As String = SimpleLocalization.L("from", "από")
        InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName,
                                               _FooterDate, _ProjectName,
                                               PageForHeaderFooter, fromHeaderFooter)
    End Sub

    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first means repeated fills replace the content instead of appending a second
        ' copy of every block.
        Content.Clear()
        InitializeHeaderFooter()

        Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"),
                                                $"{_OfficeName} {_ProjectName}"))

        ' The loop converts each element to HeatBoilerTable, so every entry in the list must be
        ' that type at runtime or the conversion throws.
        For Each Family As HeatBoilerTable In _Families
            Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Bookmark)))
            Content.Add(GetHeaderTable(Family))
            ' Single-space paragraphs in the ExtraSmall style act as vertical spacers between the
            ' four tables of a family.
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetIndicativePhotoTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetDimensionDrawingTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetModelsTable(Family))

            ' Every family except the last ends with a page break. The test compares references,
            ' so any repeated entry that is the same object as the last family also gets no break.
            If Family IsNot _Families.ToExtendedList.LastItem Then _
                Content.Add(New PageBreak)
        Next

        ' With no families, the section holds only its title and a "has no" line built from the
        ' localized phrase and the section title.
        If _Families.Count = 0 Then
            Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title,
                                      _Doc.GetStyle("Plain")))
        End If
    End Sub

    Private Function GetHeaderTable(Family As HeatBoilerTable) As Table
        ' The two columns split the width 25/75, and cells fill row by row as label then value.
        ' The ten cells below therefore give five rows, the fourth of which shows Standards beside
        ' an empty label.
        Dim oTable As New Table(PageNetWidth, {25, 75})
        With oTable
            .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
            ' Clearing the default background leaves value cells uncoloured, while each label cell
            ' passes the header colour explicitly.
            .Cell_ActiveBackColor = Nothing

            .AddCell(_Strings.LocalizedString("Manufacturer"), BackColor:=Document.ReportTableHeaderColor)
            .AddCell(Family.ManufacturerName)
            .AddCell(_Strings.LocalizedString("Family"), BackColor:=Document.ReportTableHeaderColor)
            .AddCell(Family.Name)

            .AddCell("", BackColor:=Document.ReportTableHeaderColor)
            .AddCell("")
            .AddCell("", BackColor:=Document.ReportTableHeaderColor)
            .AddCell(Family.Standards)

            .AddCell(_Strings.LocalizedString("Notes"), BackColor:=Document.ReportTableHeaderColor)
            .AddCell(Family.Notes)
        End With
        Return oTable
    End Function

    Private Function GetIndicativePhotoTable(Family As HeatBoilerTable) As Table
        Dim oTable As New Table(PageNetWidth, {100})
        With oTable
            ' Keeps the caption row and the image on the same page.
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            .AddCell(_Strings.LocalizedString("IndicativePhoto"), BackColor:=Document.ReportTableHeaderColor)
            ' The photo is scaled to half the page net width and centered under its caption.
            .AddCell(New Table.Cell(New Documents.Image(Family.ImageBitmap, PageNetWidth * 0.5),
                                    aHorizontalAlignment:=Style.HorizontalAlignments.Center))
        End With
        Return oTable
    End Function

    Private Function GetDimensionDrawingTable(Family As HeatBoilerTable) As Table
        Dim oTable As New Table(PageNetWidth, {100})
        With oTable
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            .AddCell(_Strings.LocalizedString("DimensionDrawing"), BackColor:=Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Documents.Image(Family.DimensionDrawingBitmap, PageNetWidth * 0.5),
                                    aHorizontalAlignment:=Style.HorizontalAlignments.Center))
        End With
        Return oTable
    End Function

    Private Function GetModelsTable(Family As HeatBoilerTable) As Table
        ' The ten column weights add up to 100, with 4 for the row number and 32 for the model
        ' name.
        Dim oTable As New Table(PageNetWidth, {4, 32, 8, 8, 8, 8, 8, 8, 8, 8})
        With oTable
            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            .AddCells({_Strings.LocalizedString("No"),
                       _Strings.LocalizedString("Model"),
                       _Strings.LocalizedString("Height"),
                       _Strings.LocalizedString("Length"),
                       _Strings.LocalizedString("Depth"),
                       _Strings.LocalizedString("FlueGasDiameter"),
                       _Strings.LocalizedString("Din/Dout"),
                       _Strings.LocalizedString("Weight"),
                       _Strings.LocalizedString("Water"),
                       _Strings.LocalizedString("ThermalPower")})

            ' The units row is added only when models exist, because the unit texts are read from
            ' the first model and Models(0) would throw on an empty list.
            If Family.Models.Count > 0 Then
                Dim UnitTexts As Dictionary(Of String, String) = _
                    Units.GetPropertyUnitTexts(Family.Models(0), True)
                ' The Weight column takes the unit of the KG property and ThermalPower takes the
                ' unit of Qmax, while water always shows "lit". The flue gas and port columns
                ' carry no unit.
                .AddCells({"",
                           "",
                           UnitTexts("Height"),
                           UnitTexts("Length"),
                           UnitTexts("Depth"),
                           "",
                           "",
                           UnitTexts("KG"),
                           "lit",
                           UnitTexts("Qmax")},
                          BackColor:=Color.Empty)
            End If

            ' From here on, data rows are drawn without a background colour.
            .Cell_ActiveBackColor = Nothing
            For Each m As HeatBoilerModel In Family.Models
                ' The row number is the model's one-based position from IndexOf, which returns the
                ' first match, so a model object listed twice shows the same number both times.
                .AddCell(Family.Models.IndexOf(m) + 1)
                .AddCell(m.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Right)
                ' N0 prints whole numbers with group separators and N1 prints one decimal. The
                ' power column shows the range, so Qmin 24.5 and Qmax 35 print as "24.50 - 35.00"
                ' in the current culture. Port4 fills the flue gas column, and Port1/Port2 fill
                ' Din/Dout.
                .AddCells({$"{m.Height:N0}",
                           $"{m.Length:N0}",
                           $"{m.Depth:N0}",
                           $"{m.Port4.DNViewValue}",
                           $"{m.Port1.DNViewValue}/{m.Port2.DNViewValue}",
                           $"{m.KG:N1}",
                           $"{m.WATER_LT:N1}",
                           $"{m.Qmin:N2} - {m.Qmax:N2}"})
            Next
        End With
        Return oTable
    End Function

End Class
End Namespace
