' Builds an A4 portrait report section that lists pump families. For each family it shows a
' general info table, an indicative photo, a dimension drawing and a table of its models. The
' constructor stores the document, a copy of the family list and the header/footer texts, and
' reads unit labels from the first model of the first family. Nothing is laid out until
' FillContent runs. It clears earlier content, sets up the header and footer, adds a section
' title, then adds one block per family with page breaks between blocks. Every family is cast to
' PumpTable while filling, so the list may hold only pump tables.
Imports VelmeMex.Documents
Imports VelmeMex.Drawings
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Namespace Products.Reports
    '===============================================================================
    ''' <summary> Document Section ''Pumps List'' </summary>
    '-------------------------------------------------------------------------------
    Public Class PumpsList : Inherits VelmeMex.Documents.Section : Implements VelmeMex.Documents.IDeferredProduction
#Region " Private & Protected Members "
        '===============================================================================
        Private ReadOnly _Strings As LocalizedStrings
        ''' <summary>
        ''' Supplies the named styles for every table and paragraph, and is passed to the
        ''' header/footer setup and the section title template.
        ''' </summary>
        Private ReadOnly _Doc As VelmeMex.Documents.Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' Filled once in the constructor by copying the caller's items, so later adding or
        ''' removing items in the caller's list does not change the report.
        ''' </summary>
        Private ReadOnly _Families As New List(Of VelmeMex.Products.ModelTable)
        '
        Private ReadOnly _unitDim As String = "[mm]"
        ''' <summary>
        ''' The bracketed defaults are kept only when there are no families or the first family has
        ''' no models. Otherwise the constructor replaces both values with the unit texts of that
        ''' first model.
        ''' </summary>
        Private ReadOnly _unitWt As String = "[kg]"
#End Region
#Region " Constructors "
        '===============================================================================
        ''' <summary> Constructor </summary>
        ''' <param name="Document"></param>
        ''' <param name="Families"></param>
        ''' <param name="OfficeName"></param>
        ''' <param name="ProjectName"></param>
        ''' <param name="Logo"></param>
        '-------------------------------------------------------------------------------
        Public Sub New(ByVal Document As VelmeMex.Documents.Document, ByVal Families As IList(Of VelmeMex.Products.ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional Logo As Documents.Image = Nothing, Optional ByVal FooterDate As String = "")
            ' The section starts with an empty title because the localized strings it needs are
            ' loaded only on the next line.
            MyBase.New("", VelmeMex.Documents.Section.PageOrientations.Portrait, VelmeMex.Documents.Section.PaperSizes.A4)
            ' The resource name combines the runtime class name and the current language. For this
            ' class it becomes "rptPumpsList_" followed by the language.
            _Strings = New LocalizedStrings($"rpt{TypeName(Me)}_{Applications.Application.Current.Language}")
            MyBase.Title = _Strings.LocalizedString("Title")
            MyBase.ForceEvenPageCount = True
            '
            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            '
            _Families.AddRange(Families)
            ' This guard keeps the (0) indexing below from failing on an empty list or a family
            ' without models.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                ' Only the first model is queried, so every family's models table prints these
                ' same unit labels. The dictionary indexer throws if either key is missing from
                ' the returned texts.
                Dim units As Dictionary(Of String, String) = VelmeMex.Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitDim = units("DIM_L0")
                _unitWt = units("KG")
            End If
        End Sub
#End Region
#Region " Procedures "
        '===============================================================================
        ''' <summary> Initialize header/footer </summary>
        '-------------------------------------------------------------------------------
        Public Sub InitializeHeaderFooter()
            ' The "Page" and "from" labels are passed to the shared project-report header/footer
            ' setup.
            Dim pageText As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim ofText As String = Applications.SimpleLocalization.L("from", "από")
            '
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, pageText, ofText)
        End Sub
        '===============================================================================
        ''' <summary> Fill content </summary>
        '-------------------------------------------------------------------------------
        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent
            ' Clearing first lets FillContent be called again without duplicating every family
            ' block.
            MyBase.Content.Clear()
            ' The header and footer are rebuilt on every fill, so they use the field values
            ' current at that time.
            Me.InitializeHeaderFooter()
            '
            MyBase.Content.Add(Template.ReportSectionTitle(_Doc, MyBase.PageNetWidth, MyBase.Title, _Strings.LocalizedString("Project"), $"{_OfficeName} {_ProjectName}"))
            ' The typed loop variable casts each ModelTable to PumpTable. An item of any other
            ' type throws an InvalidCastException.
            For Each pt As Piping.Products.PumpTable In _Families
                ' A bookmark in Heading3 style, named after the family's full name, opens each
                ' family block.
                MyBase.Content.Add(New Bookmark(pt.FullName, _Doc.GetStyle(VelmeMex.Documents.Style.StyleType.Heading3)))
                '
                MyBase.Content.Add(GetHeaderTable(pt))
                ' A single-space paragraph in the ExtraSmall style adds a small vertical gap
                ' between the tables.
                MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                MyBase.Content.Add(GetIndicativePhotoTable(pt))
                MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                MyBase.Content.Add(GetDimensionDrawingTable(pt))
                MyBase.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                MyBase.Content.Add(GetModelsTable(pt))
                'Pagebreak
                If pt IsNot _Families.ToExtendedList.LastItem Then
                    ' The page break is skipped only for the instance that is the list's last
                    ' item, so no blank page follows the last family. If that same instance also
                    ' appears earlier in the list, no break is added there either.
                    MyBase.Content.Add(New PageBreak)
                End If
            Next
            ' With no families the loop adds nothing, so this message is the only thing that
            ' follows the section title.
            If _Families.Count = 0 Then
                MyBase.Content.Add(New Paragraph($"{_Strings.LocalizedString("ProjectHasNo")} {MyBase.Title}", _Doc.GetStyle("Plain")))
            End If
        End Sub
        '===============================================================================
        ''' <summary> Get generic info table </summary>
        ''' <remarks>
        ''' <list>
        ''' <item>Manufacturer</item>
        ''' <item>Series</item>
        ''' <item>Family</item>
        ''' <item>Modeler</item>
        ''' <item>Standards</item>
        ''' <item>Notes</item>
        ''' <item>Link</item>
        ''' </list>
        ''' </remarks>
        '-------------------------------------------------------------------------------
        Private Function GetHeaderTable(ByVal family As Piping.Products.PumpTable) As VelmeMex.Documents.Table
            ' Two columns with widths 25 and 75. Each AddCell pair below fills one row, with the
            ' label on the left and the value on the right.
            Dim t As New VelmeMex.Documents.Table(MyBase.PageNetWidth, 25.0F, 75.0F)
            'Style
            With t
                ' The active style, alignment and back color apply to the cells added after them.
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Color.Empty
            End With
            'Rows
            t.AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Documents.Document.ReportTableHeaderColor)
            ' Label cells get the report header color as their back color, and value cells keep
            ' the empty back color set above.
            t.AddCell(family.ManufacturerName)
            t.AddCell(_Strings.LocalizedString("Series"), Nothing, Documents.Document.ReportTableHeaderColor)
            t.AddCell(family.CategoryName)
            t.AddCell(_Strings.LocalizedString("Family"), Nothing, Documents.Document.ReportTableHeaderColor)
            t.AddCell(family.Name)
            t.AddCell(_Strings.LocalizedString("Modeler"), Nothing, Documents.Document.ReportTableHeaderColor)
            ' Prints the enum member name of the circulator pump type.
            t.AddCell(CType(family, Piping.Products.PumpTable).CirculatorPumpType.ToString)
            t.AddCell(_Strings.LocalizedString("Standards"), Nothing, Documents.Document.ReportTableHeaderColor)
            t.AddCell(family.Standards)
            t.AddCell(_Strings.LocalizedString("Notes"), Nothing, Documents.Document.ReportTableHeaderColor)
            t.AddCell(family.Notes)
            ' The link row appears only when the family has models, and it takes the data sheet of
            ' the first model.
            If family.Models.Count > 0 Then 'Show Link
                t.AddCell("Link", Nothing, Documents.Document.ReportTableHeaderColor)
                t.AddCell(family.Models(0).ProductDataSheet)
            End If
            Return t
        End Function
        '===============================================================================
        ''' <summary> Get pump's indicative photo </summary>
        ''' <remarks>
        ''' <list>
        ''' <item>Indicative photo</item>
        ''' </list>
        ''' </remarks>
        '-------------------------------------------------------------------------------
        Private Function GetIndicativePhotoTable(ByVal family As Piping.Products.PumpTable) As VelmeMex.Documents.Table
            ' A single full-width column holding a caption row and then the image row.
            Dim t As New VelmeMex.Documents.Table(MyBase.PageNetWidth, 100.0F)
            With t
                ' KeepTogether keeps the caption and the picture on the same page.
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                '
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Documents.Document.ReportTableHeaderColor)
                ' The bitmap is placed at half the page net width, and the cell centers it both
                ' horizontally and vertically.
                .AddCell(New VelmeMex.Documents.Table.Cell(New VelmeMex.Documents.Image(family.ImageBitmap, MyBase.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle))
            End With
            Return t
        End Function
        '===============================================================================
        ''' <summary> Get pump's dimension drawing </summary>
        ''' <remarks>
        ''' <list>
        ''' <item>Dimension drawing</item>
        ''' </list>
        ''' </remarks>
        '-------------------------------------------------------------------------------
        Private Function GetDimensionDrawingTable(ByVal family As Piping.Products.PumpTable) As VelmeMex.Documents.Table
            Dim t As New VelmeMex.Documents.Table(MyBase.PageNetWidth, 100.0F)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                '
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Documents.Document.ReportTableHeaderColor)
                ' The same layout as the photo table, but with the family's dimension drawing
                ' bitmap.
                .AddCell(New VelmeMex.Documents.Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, MyBase.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle))
            End With
            Return t
        End Function
        '===============================================================================
        ''' <summary> Get Models information </summary>
        '-------------------------------------------------------------------------------
        Private Function GetModelsTable(ByVal family As Piping.Products.PumpTable) As VelmeMex.Documents.Table
            ' Eleven column widths: No 4, Model 25, Catalogue 13, DN 8, five dimension columns of
            ' 6 each, weight 6 and electrical 14. These add up to 4+25+13+8+30+6+14 = 100.
            Dim t As New VelmeMex.Documents.Table(MyBase.PageNetWidth, 4, 25.0F, 13.0F, 8.0F, 6.0F, 6.0F, 6.0F, 6.0F, 6.0F, 6.0F, 14.0F)
            With t
                ' KeepTogether keeps the header and model rows together on one page.
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                'Header rows
                .AddCell(_Strings.LocalizedString("No"), Nothing, Color.Empty, , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Color.Empty, , , 1, 3)
                .AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, Color.Empty, , , 1, 3)
                .AddCell("DN", Nothing, Color.Empty, , , 1, 3)
                ' The Dimensions cell spans the five L0–L4 columns, and Weight sits above the Wt
                ' column. Together they complete the first header row.
                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Color.Empty, , , 5, 1)
                .AddCell(_Strings.LocalizedString("Weight"), Nothing, Color.Empty, , , 1, 1)
                .AddCell(_Strings.LocalizedString("ElectricalData"), Nothing, Color.Empty, , , 1, 3)
                ' Header row two fills the six columns between DN and ElectricalData, since the
                ' row-spanning cells already take the rest.
                .AddCells({"L0", "L1", "L2", "L3", "L4", "Wt"})
                ' Header row three holds the unit labels from the constructor, with five dimension
                ' units and one weight unit.
                .AddCells({_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitWt})
                'Model rows
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                ' Data rows use the empty back color, so only the header rows are shaded.
                .Cell_ActiveBackColor = Color.Empty
                For Each mdl As Piping.Products.PumpModel In family.Models
                    ' The row number is the model's position in the family plus one, so the third
                    ' model shows "3". If the same model instance appears twice, both rows show
                    ' the number of its first position.
                    .AddCell((CType(family, Piping.Products.PumpTable).Models.IndexOf(mdl) + 1).ToString)
                    .AddCell(mdl.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Left)
                    .AddCell(mdl.CatalogueNo, Nothing, Color.Empty, Style.HorizontalAlignments.Left)
                    ' N0 rounds to a whole number with the current culture's group separators. In
                    ' an en-US culture, for example, 1234.6 prints as "1,235". DN and the
                    ' electrical supply are printed as they are.
                    .AddCells({String.Format("{0}", mdl.Port1.DNViewValue),
                               String.Format("{0:N0}", mdl.DIM_L0), String.Format("{0:N0}", mdl.DIM_L1), String.Format("{0:N0}", mdl.DIM_L2), String.Format("{0:N0}", mdl.DIM_L3), String.Format("{0:N0}", mdl.DIM_L4),
                               String.Format("{0:N0}", mdl.KG),
                               String.Format("{0}", mdl.ElectricalSupply)})
                Next
            End With
            Return t
        End Function
#End Region
#Region " Events "
        '===============================================================================
        ' Event
        '-------------------------------------------------------------------------------
        Public Event FillStatusChanged As VelmeMex.Documents.IDeferredProduction.FillStatusChangedEventHandler Implements VelmeMex.Documents.IDeferredProduction.FillStatusChanged
#End Region
    End Class
End Namespace
