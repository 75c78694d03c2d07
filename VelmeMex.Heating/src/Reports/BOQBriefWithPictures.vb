' Builds a portrait A4 report section that lists the project's bill of quantities, with a picture
' of each item. The constructor only stores the document, project and report settings and sets the
' title, so nothing is laid out until FillContent runs. FillContent rebuilds the page header and
' footer, then appends in order the title block, a bookmark, the project header table, a spacer
' and the item table. GetHeaderTable and InitializeHeaderFooter pass their data to shared
' project-report helpers, which do the layout.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization

Namespace Reports

Public Class BOQBriefWithPictures
#Region " » Constructors "
    Inherits Section
    Implements IDeferredProduction

    Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
        MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1.0F)
        ' _strings can already be used here because VB runs field initializers after MyBase.New
        ' and before the rest of the constructor body.
        Title = _strings("%%Title%%") & " " & _strings("WithPictures")
        ForceEvenPageCount = True
        _doc = document
        _project = project
        _RS = project.ReportSettings
    End Sub
#End Region


#Region " » Internal members "
    ''' <summary>
    ''' The resource path includes the application language current when the section is created, so
    ''' the texts of this section follow that language.
    ''' </summary>
    Private _strings As New LocalizedStrings($"Heating\rptBOQBrief_{Applications.Application.Current.Language}")
    Private _doc As Document
    Private _RS As Global.VelmeMex.Reports.Settings
    Private _project As HeatingProject
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
#End Region


#Region " » Methods "
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first lets FillContent run more than once without adding the same content
        ' twice.
        Content.Clear()
        'initialize header/footer of pages
        InitializeHeaderFooter()
        'add elements to content
        Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings("Project"), _RS.Office & " " & _project.Name))
        ' The bookmark joins the project name and the title, so project "Villa" with title "BOQ
        ' With pictures" gives "Villa , BOQ With pictures".
        Content.Add(New Bookmark(String.Format("{0} , {1}", _project.Name, Title), _doc.GetStyle(Style.StyleType.Bookmark)))
        Content.Add(GetHeaderTable())
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBodyTable())
    End Sub

    Private Function GetBodyTable() As Table
        ' Eight column widths that add up to 100, one for each header text added below; the
        ' description column gets the widest share.
        Dim bodyTable As New Table(PageNetWidth, New Single() _
             {5.0F,
              15.0F,
              10.0F,
              25.0F,
              15.0F,
              10.0F,
              10.0F,
              10.0F})
        With bodyTable
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
            .AddCells(New String() _
                 {_strings("%%No%%"),
                  _strings("Picture"),
                  _strings("Name"),
                  _strings("Description"),
                  _strings("Model"),
                  _strings("%%Quantity%%"),
                  _strings("Brandname"),
                  _strings("Code")})
            .Cell_ActiveStyle = _doc.GetStyle("ExtraSmall")
            ' Removing the back color after the header row leaves only the header shaded, and
            ' every data row uses the plain small style.
            .Cell_ActiveBackColor = Nothing

            Dim boq = _project.GetMaterialSurveyor.GetBOQ
            For Each Item In boq
                ' Row numbers are one-based positions in the BOQ list, so the third item shows 3.
                .AddCell((boq.IndexOf(Item) + 1).ToString)
                .AddCell(New Table.Cell(New Image(Item.Picture, 2, True, Style.HorizontalAlignments.Center), Nothing, Style.HorizontalAlignments.Center))
                .AddCell(Item.Name, , , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle)
                .AddCell(Item.Description, , , Style.HorizontalAlignments.Left, Style.VerticalAlignments.Middle)
                .AddCell(Item.Model, , , , Style.VerticalAlignments.Middle)
                .AddCell(Item.QuantityWithUnit, , , , Style.VerticalAlignments.Middle)
                ' DirectCast throws if an item's KeyReference is not a Products.Model, and a
                ' Nothing reference fails on .Table, so either case stops the whole fill.
                .AddCell(DirectCast(Item.KeyReference, VelmeMex.Products.Model).Table.ManufacturerName, , , , Style.VerticalAlignments.Middle)
                .AddCell(Item.Code, , , , Style.VerticalAlignments.Middle)
            Next
        End With
        Return bodyTable
    End Function

    Private Function GetHeaderTable() As Table
        ' Labels and values are paired by position, so these three keywords must stay in the same
        ' order as the three texts below.
        Dim keywords As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                    SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                    SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim texts As String() = {_project.FullName,
                                 _project.FullAddress,
                                 _project.Customer.FullName}
        Return GetHeaderTableForProjectReport(_doc, keywords, texts)
    End Function

    Public Sub InitializeHeaderFooter()
        ' The words for the page counter come from SimpleLocalization's English/Greek pair, not
        ' from _strings.
        Dim pageWord As String = SimpleLocalization.L("Page", "Σελίδα")
        Dim fromWord As String = SimpleLocalization.L("from", "από")

        InitializeHeaderFooterForProjectReport(_doc, New Image(_RS.LogoForHeader), _RS.Footer, _RS.DateToString, _project.FullName, pageWord, fromWord)
    End Sub
#End Region

End Class
End Namespace
