' Builds a portrait A4 report section with two tables of the building's construction materials:
' ordinary materials with their thermal conductivity, and air-film entries with their thermal
' resistance. The constructor stores the document, project, report settings and the building's
' material list, and reads the display units for both quantities once. FillContent then lays out,
' in order, the header and footer, the title block, a bookmark, the project header table and the
' two tables. Both tables walk the same list and split it on AirFilmFlag, so each material appears
' in just one of them.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Localization

Namespace Reports

Public Class ConMaterials
#Region " » Constructors "
    Inherits Section
    Implements IDeferredProduction

    Public Sub New(ByVal document As Document, ByVal project As HeatingProject)
        MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1.0F)
        ' Field initializers have already run at this point, so _strings is ready.
        Title = _strings("%%Title%%")
        ForceEvenPageCount = True
        _doc = document
        _project = project
        _RS = project.ReportSettings
        _conMaterials = project.Building.ConstructionMaterials
        ' Only the unit description text is kept, so the units the project uses when the section
        ' is created are the ones the report shows.
        _unitR = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalResistance)
        _unitlamda = Units.UnitConverter.GetUnitDescription(_project.Units.Unit_ThermalConductivity)
    End Sub
#End Region

#Region " » Internal members "
    ''' <summary>
    ''' TypeName(Me) gives the class name, so the path becomes ConstructionTypes\rptConMaterials_
    ''' followed by the current language.
    ''' </summary>
    Private _strings As New LocalizedStrings($"ConstructionTypes\rpt{TypeName(Me)}_{Applications.Application.Current.Language}")
    Private _doc As Document
    Private _RS As Global.VelmeMex.Reports.Settings
    Private _project As HeatingProject
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    Private _conMaterials As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Architectural.Elements.ConstructionMaterial)
    Private _unitR As String = ""
    Private _unitlamda As String = ""
#End Region

#Region " » Methods "
    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first lets FillContent run more than once without adding the same content
        ' twice.
        Content.Clear()
        'initialize header/footer of pages
        InitializeHeaderFooter()
        'add elements to content
        Content.Add(Template.ReportSectionTitle(_doc, PageNetWidth, Title, _strings("%%Project%%"), _RS.Office & " " & _project.Name))
        Content.Add(New Bookmark($"{Title}", _doc.GetStyle(Style.StyleType.Bookmark)))
        Content.Add(GetHeaderTable())
        Content.Add(New Paragraph(" ", _doc.GetStyle("ExtraSmall")))
        Content.Add(GetBody1Table())
        ' An empty paragraph separates the conductivity table from the resistance table.
        Content.Add(New Paragraph("", _doc.GetStyle(Style.StyleType.Normal)))
        Content.Add(GetBody2Table())

    End Sub

    Private Function GetBody1Table() As Table
        ' Three columns take 10, 75 and 15 parts of the page's net width: code, description and
        ' value.
        Dim t As New Table(PageNetWidth, New Single() _
            {10.0F,
             75.0F,
             15.0F})

        With t
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            .Cell_ActiveStyle = _doc.GetStyle("HeaderSmall")
            ' The header has three rows. This title cell spans all three columns. The code and
            ' description cells below each span three rows. That leaves the third column to hold
            ' the quantity name, its symbol and its unit, stacked one per row.
            .AddCell(_strings("%%MaterialsConductivity%%"), , , , , 3)
            .AddCell(_strings("%%Code%%"), , , , , , 3)
            .AddCell(_strings("%%Descr%%"), , , Style.HorizontalAlignments.Left, , , 3)
            .AddCell(_strings("%%ThermalConductivity%%"))
            .AddCell("λ")
            .AddCell(_unitlamda)

            ' Clearing the back color after the header leaves the data rows unshaded, and they
            ' switch to the smaller body style.
            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveStyle = _doc.GetStyle("Small")

            For Each mater In _conMaterials
                ' Air films are left out here because the resistance table lists them.
                If mater.AirFilmFlag = False Then
                    .AddCell(mater.Code)
                    .AddCell(mater.Name, , , Style.HorizontalAlignments.Left)
                    ' N3 gives three decimals with group separators, so 0.04 shows as 0.040 and
                    ' 1234.5 as 1,234.500 under an English culture.
                    .AddCell(mater.Lamda.ToString("N3"))
                End If
            Next

        End With
        Return t
    End Function

    Private Function GetBody2Table() As Table
        Dim t As New Table(PageNetWidth, New Single() _
            {10.0F,
             75.0F,
             15.0F})

        With t
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

            .Cell_ActiveStyle = _doc.GetStyle("HeaderSmall")
            ' Same three-row header layout as the conductivity table, with R and the resistance
            ' unit in the third column.
            .AddCell(_strings("%%MaterialsResistances%%"), , , , , 3)
            .AddCell(_strings("%%Code%%"), , , , , , 3)
            .AddCell(_strings("%%Descr%%"), , , Style.HorizontalAlignments.Left, , , 3)
            .AddCell(_strings("%%ThermalResistance%%"))
            .AddCell("R")
            .AddCell(_unitR)

            .Cell_ActiveBackColor = Nothing
            .Cell_ActiveStyle = _doc.GetStyle("Small")

            For Each mater In _conMaterials
                ' Only air films appear here, shown by resistance rather than conductivity.
                If mater.AirFilmFlag = True Then
                    .AddCell(mater.Code)
                    .AddCell(mater.Name, , , Style.HorizontalAlignments.Left)
                    .AddCell(mater.R.ToString("N3"))
                End If
            Next

        End With
        Return t
    End Function

    Private Function GetHeaderTable() As Table
        Dim keywords As String() = {SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                                    SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                                    SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")}
        ' Values line up with the keywords by position, so both arrays must keep the same order
        ' and length.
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
