' Builds a report section that lists commercial luminaire families, one block per family: a table
' of family attributes, an indicative photo, an optional dimension drawing and a table of the
' family's models. The constructor only stores the document, the branding values and a copy of the
' families list. Nothing is rendered until FillContent runs through IDeferredProduction. That call
' clears the content, sets the header and footer, and appends the blocks, with page breaks between
' families. Each helper function returns one Table sized to the page's net width, with column
' weights that sum to 100.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.Windows
Imports VelmeMex.Data
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Windows
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Windows
Imports VelmeMex.Math
Imports VelmeMex.Products
Imports VelmeMex.Projects
Imports VelmeMex.Reports
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VDrawBaseControl
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace Reporting
''' <summary>
''' Λίστα Εμπορικών Φωτιστικών Σωμάτων
''' </summary>
Public Class LuminairesList : Inherits Section : Implements IDeferredProduction
    ''' <summary>
    ''' The resource set name comes from the runtime type name and the current application language,
    ''' so it becomes "rptLuminairesList_" followed by the language code.
    ''' </summary>
    Private _Strings As New LocalizedStrings($"rpt{TypeName(Me)}_{VelmeMex.Applications.Application.Current.Language}")
    Private _Doc As Document
    Dim _ProjectName As String = ""
    Dim _OfficeName As String = ""
    Private _Logo As Image = Nothing
    ''' <summary>
    ''' Περιεχόμενο κάτω κυρίου τμήματος θέσης ημερομηνίας; Αν είναι κενό θέτει την ημερομηνία της ημέρας.
    ''' </summary>
    Private _FooterDate As String = ""
    ''' <summary>
    ''' Holds a new list, so adding or removing items in the caller's list later does not change the
    ''' report, although the family objects themselves are shared.
    ''' </summary>
    Private _Families As New List(Of ModelTable)

    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

    ''' <summary>
    ''' The base section starts with an empty title, and the localized title is set right after.
    ''' Every item in Families must be a LuminaireTable, because FillContent's loop casts each one
    ''' and would fail on any other ModelTable.
    ''' </summary>
    Public Sub New(Document As Document, Families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
        MyBase.New("", PageOrientations.Portrait, PaperSizes.A4, -1)
        Me.Title = _Strings.LocalizedString("Title")
        Me.ForceEvenPageCount = True
        Me._Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
        _Logo = Logo
        _Families.AddRange(Families)
    End Sub

    ''' <summary>
    ''' FillContent calls this on every fill. The English and Greek literals are fallbacks for the
    ''' page-numbering words.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim Page = SimpleLocalization.L("Page", "Σελίδα")
        Dim from = SimpleLocalization.L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, Page, from)
    End Sub

    ''' <summary>
    ''' Συμπλήρωση περιεχόμενου; Αντικατάσταση αντίστοιχων διεπαφών.
    ''' </summary>
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        'καθαρισμός περιεχόμενου παραθύρου
        Me.Content.Clear()
        'κεφαλίδες
        InitializeHeaderFooter()
        ' The section title comes first and is added once, whatever the number of families.
        Me.Content.Add(Template.ReportSectionTitle(_Doc, Me.PageNetWidth, Me.Title, _Strings.LocalizedString("%%Project%%"), $"{_OfficeName} {_ProjectName}"))
        For Each Family As LuminaireTable In _Families
            ' The family's full name becomes a bookmark, giving each family its own navigation
            ' entry ahead of its tables.
            Me.Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Bookmark)))
            Me.Content.Add(GetHeaderTable(Family))
            ' These single-space paragraphs in the ExtraSmall style act as vertical spacers
            ' between the tables of a family.
            Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Me.Content.Add(GetIndicativePhotoTable(Family))
            Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            ' A family with an empty DimensionDrawing gets no drawing table and no spacer after
            ' it.
            If Family.DimensionDrawing <> String.Empty Then
                Me.Content.Add(GetDimensionDrawingTable(Family))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            End If
            Me.Content.Add(GetModelsTable(Family))
            ' The comparison is by reference against the last list item, so no break follows the
            ' last family. With families A, B, A, the first A is the same object as the last item,
            ' so no break follows it either.
            If Family IsNot _Families.ToExtendedList.LastItem Then _
                Me.Content.Add(New PageBreak)

        Next
        ' With an empty list the loop adds nothing, so the section ends with the title and a
        ' "project has no ..." sentence built from the localized text and the title.
        If _Families.Count = 0 Then _
            Me.Content.Add(New Paragraph($"{_Strings.LocalizedString("%%ProjectHasNo%%")} {Me.Title}", _Doc.GetStyle("Plain")))
    End Sub

    ''' <summary>
    ''' The table has two columns weighted 25/75 and holds label/value rows. Labels get the header
    ''' colour, while values keep the empty back colour set below. The "Link" row shows the first
    ''' model's ProductDataSheet and appears only when the family has at least one model. Its label
    ''' is not localized.
    ''' </summary>
    Private Function GetHeaderTable(Family As LuminaireTable) As Table
        Dim T As New Table(Me.PageNetWidth, {25, 75})
        With T
            .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Color.Empty
            .AddCell(_Strings.LocalizedString("Manufacturer"), , Document.ReportTableHeaderColor)
            .AddCell(Family.ManufacturerName)
            .AddCell(_Strings.LocalizedString("Series"), , Document.ReportTableHeaderColor)
            .AddCell(Family.CategoryName)
            .AddCell(_Strings.LocalizedString("Family"), , Document.ReportTableHeaderColor)
            .AddCell(Family.Name)
            .AddCell(_Strings.LocalizedString("Diffuser"), , Document.ReportTableHeaderColor)
            .AddCell(Family.Diffuser.ToString)
            .AddCell(_Strings.LocalizedString("Louver"), , Document.ReportTableHeaderColor)
            .AddCell(Family.Louver.ToString)
            .AddCell(_Strings.LocalizedString("Mounting"), , Document.ReportTableHeaderColor)
            .AddCell(Family.Mounting.ToString)
            .AddCell(_Strings.LocalizedString("Notes"), , Document.ReportTableHeaderColor)
            .AddCell(Family.Notes)
            If Family.Models.Count > 0 Then
                .AddCell("Link", , Document.ReportTableHeaderColor)
                .AddCell(Family.Models(0).ProductDataSheet)
            End If
            .KeepTogether = True
        End With
        Return T
    End Function

    ''' <summary>
    ''' The table has one column, with a caption cell over the family bitmap. The image width is
    ''' half the net page width, for example 90 when the net width is 180.
    ''' </summary>
    Private Function GetIndicativePhotoTable(Family As LuminaireTable) As Table
        Dim T As New Table(Me.PageNetWidth, {100})
        With T
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("IndicativePhoto"), , Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Image(Family.ImageBitmap, Me.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle))
        End With
        Return T
    End Function

    ''' <summary>
    ''' The layout matches GetIndicativePhotoTable but uses the dimension drawing bitmap.
    ''' FillContent calls it only when DimensionDrawing is non-empty.
    ''' </summary>
    Private Function GetDimensionDrawingTable(Family As LuminaireTable) As Table
        Dim T As New Table(Me.PageNetWidth, {100})
        With T
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("DimensionDrawing"), , Document.ReportTableHeaderColor)
            .AddCell(New Table.Cell(New Image(Family.DimensionDrawingBitmap, Me.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle))
        End With
        Return T
    End Function

    Private Function GetModelsTable(Family As LuminaireTable) As Table
        ' The table has twelve columns whose weights sum to 100. Number, model and catalogue
        ' number come first, then nine data columns.
        Dim T As New Table(Me.PageNetWidth, {4, 20, 13, 5, 17, 5, 6, 6, 6, 6, 6, 6})
        With T
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            ' This caption cell spans all 12 columns and uses a smaller header style than the rest
            ' of the table.
            .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12)
            ' The three identification cells span four rows. SourceData spans 5 columns and
            ' Dimensions spans 4, so 3 + 5 + 4 fill the 12 columns. Each following row of nine
            ' cells then lands under columns 4 to 12.
            .AddCell(_Strings.LocalizedString("No"), , , , , , 4)
            .AddCell(_Strings.LocalizedString("Model"), , , , , , 4)
            .AddCell(_Strings.LocalizedString("CatalogueNo"), , , , , , 4)
            .AddCell(_Strings.LocalizedString("SourceData"), , , , , 5)
            .AddCell(_Strings.LocalizedString("Dimensions"), , , , , 4)
            .AddCells({_Strings.LocalizedString("NoOfLamps"), _Strings.LocalizedString("LampType"), _Strings.LocalizedString("ElectricPower"),
                      _Strings.LocalizedString("LuminousFlux"), _Strings.LocalizedString("EnergyClass"), _Strings.LocalizedString("Length"),
                       _Strings.LocalizedString("Width"), _Strings.LocalizedString("Height"), _Strings.LocalizedString("Weight")})
            ' The symbol row and the unit row leave the lamp count and lamp type columns blank,
            ' because those values carry no symbol or unit.
            .AddCells({"", "", "P", "Φ", "Φ/P", "L", "W", "H", "Wt"})
            .AddCells({"", "", "[W]", "[lm]", "[lm/W]", "[mm]", "[mm]", "[mm]", "[kg]"})
            ' Data rows switch back to the Small style with no background, so only the header rows
            ' keep the header colour.
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveBackColor = Color.Empty
            For Each M As LuminaireModel In Family.Models
                ' Row numbers are 1-based, taken from the model's position in the list. IndexOf
                ' returns the first match, so a model listed twice shows the same number both
                ' times.
                .AddCell((Family.Models.IndexOf(M) + 1).ToString)
                .AddCell(M.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
                .AddCell(M.CatalogueNo, aHorizontalAlignment:=Style.HorizontalAlignments.Left)
                ' N0 rounds to a whole number with the current culture's group separator, so
                ' 3600.4 lm prints as "3,600" under en-US. Weight uses N2, so 1.5 kg prints as
                ' "1.50". Depth fills the Width column.
                .AddCells(
                    {String.Format("{0:N0}", M.NoOfLamps),
                     String.Format("{0}", M.LampType),
                      String.Format("{0:N0}", M.ElectricPower),
                      String.Format("{0:N0}", M.LuminousFlux),
                      String.Format("{0:N0}", M.EnergyClass),
                      String.Format("{0:N0}", M.Length),
                      String.Format("{0:N0}", M.Depth),
                      String.Format("{0:N0}", M.Height),
                      String.Format("{0:N2}", M.KG)})
            Next

        End With
        Return T
    End Function

End Class
End Namespace
