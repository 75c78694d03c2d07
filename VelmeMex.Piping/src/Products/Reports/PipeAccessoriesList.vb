' Builds a report section that lists pipe accessory families, one after another, with each family
' after the first starting on a new page. The constructor only stores the document, the families
' and the office and project data for the header and footer, and nothing is laid out until
' FillContent runs. FillContent rebuilds the content for every family in turn: a bookmark, an
' information table with the product image, a dimension drawing, a details table whose columns
' depend on the family's number of ways, and, for balancing families, tables of turns and kv
' values. The stored document supplies every named style, and _Families is the only data the
' layout is built from.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports Utils = VelmeMex.Imaging.Utils

Namespace Products.Reports
    ''' <summary>
    ''' A report section whose content is produced on demand through IDeferredProduction: the caller
    ''' constructs it first and calls FillContent later to build the layout.
    ''' </summary>
    Public Class PipeAccessoriesList
        Inherits Section
        Implements IDeferredProduction

        ''' <summary>
        ''' The string table key combines the runtime type name with the application's current
        ''' language, so each language needs its own table for this report. It is read both when the
        ''' title is set and while filling.
        ''' </summary>
        Private ReadOnly _Strings As New LocalizedStrings($"rpt{TypeName(Me)}_{Application.Current.Language}")
        ''' <summary>
        ''' Supplies the named styles used for every table and paragraph, and is passed to the
        ''' header/footer and section title helpers.
        ''' </summary>
        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' Holds the constructor's families in a list owned by this section. FillContent reads each
        ''' entry as a PipeAccessoryTable, so an entry of any other ModelTable type makes the For
        ''' Each conversion throw.
        ''' </summary>
        Private ReadOnly _Families As New List(Of ModelTable)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' Only stores its inputs. The families are copied into _Families with AddRange, so adding
        ''' or removing items in the caller's list afterwards does not change the report.
        ''' </summary>
        Sub New(document As Document, families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Image = Nothing, Optional FooterDate As String = "")
            MyBase.New("")
            ' The localized title is also passed to the section title block built at the start of
            ' FillContent.
            Title = _Strings.LocalizedString("Title")
            ForceEvenPageCount = True
            _Doc = document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            _Families.AddRange(families)
        End Sub

        ''' <summary>
        ''' Passes the stored logo, office name, footer date and project name, together with the
        ''' page and "from" texts, to the shared project-report header and footer setup. FillContent
        ''' calls this on every fill, so the header and footer always reflect the current fields.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageText As String = L("Page", "Σελίδα")
            Dim FromText As String = L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName,
                                                    PageText, FromText)
        End Sub

        ''' <summary>
        ''' Rebuilds the whole section from _Families. Clearing Content first means that a second
        ''' call replaces the layout instead of appending another copy after the first.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()
            InitializeHeaderFooter()
            ' The title block's value text is the office name and the project name joined by a
            ' single space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), $"{_OfficeName} {_ProjectName}"))
            ' Makes a page break go before every family except the first, so each family gets its
            ' own page without a blank page at the start.
            Dim IsFirstFamily As Boolean = True
            ' The loop variable is typed as PipeAccessoryTable, so each ModelTable entry is
            ' converted on the way in.
            For Each fam As PipeAccessoryTable In _Families
                If Not IsFirstFamily Then Content.Add(New PageBreak())
                IsFirstFamily = False

                ' The family's full name becomes a Heading1 bookmark, giving each family its own
                ' entry point in the document.
                Content.Add(New Bookmark(fam.FullName, _Doc.GetStyle(Style.StyleType.Heading1)))

                ' Three columns at 15, 40 and 45 percent of the net page width, adding to 100:
                ' label, value, and a third column for the product image.
                Dim InfoTable As New Table(PageNetWidth, New Single() {15, 40, 45})
                With InfoTable
                    .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                    ' No background by default; each label cell passes ReportTableHeaderColor
                    ' explicitly, so only labels are shaded.
                    .Cell_ActiveBackColor = Color.Empty
                    'First Row
                    .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.ManufacturerName)
                    'Product Image
                    Dim ProductImage As New Table.Cell(New Image(Utils.GetImage($"Accessories\{fam.Image}"), CSng(PageNetWidth * 0.4)),, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle,, 10)
                    ' The image is drawn at 40 percent of the page width so it fits inside the 45
                    ' percent third column, right aligned and vertically centred. Its trailing 10
                    ' equals the ten label/value rows from Manufacturer to BIM modeler, each of
                    ' which adds only two cells while the image sits beside them.
                    .AddCell(ProductImage)
                    'Second Row
                    .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Code)
                    'Third Row
                    .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Name)
                    'Fourth Row
                    .AddCell("Category", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.CategoryName)
                    'Fifth Row
                    .AddCell(_Strings.LocalizedString("ApplicationField"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Function.ToString())
                    'Sixth Row
                    .AddCell(_Strings.LocalizedString("Ways"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Ways.ToString())
                    'Seventh Row
                    .AddCell(_Strings.LocalizedString("Material"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Material.ToString())
                    'Eighth Row
                    .AddCell(_Strings.LocalizedString("FlowLossCoefficient"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.FlowLossCoefficient.ToString())
                    'Ninth Row
                    .AddCell("Standards", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Standards)
                    'Tenth Row
                    .AddCell("BIM modeler", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(fam.Modeler.ToString)
                    'Eleventh Row
                    .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
                    ' From Notes on, values are given a span of 2, so label plus value fill all
                    ' three columns once the image no longer occupies the third.
                    .AddCell(fam.Notes,,,,, 2)
                    'Twelfth Row
                    If fam.Models.Count > 0 Then
                        ' The Link row is added only when the family has at least one model, and
                        ' it shows the first model's data sheet.
                        .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
                        .AddCell(fam.Models(0).ProductDataSheet,,,,, 2)
                    End If
                    ' Select Case True runs only the first Case whose condition holds, so exactly
                    ' one set of connection rows is added. Each connection reads
                    ' connection/thread/thread type, and a Ways text matching none of the three
                    ' cases adds no connection rows.
                    Select Case True
                        Case fam.Ways.ToString.Contains("ONE_WAY")
                            'Thirteenth Row
                            .AddCell("Connection A", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection1}/{fam.Thread1}/{fam.ThreadType1}",,,,, 2)
                        Case fam.Ways.ToString.Contains("TWO_WAY")
                            'Thirteenth Row
                            .AddCell("Connection A", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection1}/{fam.Thread1}/{fam.ThreadType1}",,,,, 2)
                            'Fourteenth Row
                            .AddCell("Connection B", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection2}/{fam.Thread2}/{fam.ThreadType2}",,,,, 2)
                        Case fam.Ways.ToString.Contains("THREE_WAY")
                            'Thirteenth Row
                            .AddCell("Connection A", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection1}/{fam.Thread1}/{fam.ThreadType1}",,,,, 2)
                            'Fourteenth Row
                            .AddCell("Connection B", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection2}/{fam.Thread2}/{fam.ThreadType2}",,,,, 2)
                            'Fifteenth Row
                            .AddCell("Connection C", Nothing, Document.ReportTableHeaderColor)
                            .AddCell($"{fam.Connection3}/{fam.Thread3}/{fam.ThreadType3}",,,,, 2)
                    End Select
                End With
                Content.Add(InfoTable)

                ' A one-space paragraph in the ExtraSmall style serves as a small gap between
                ' tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))

                'Create a table containing a cell with image spanning all columns
                Dim DrawingTable As New Table(PageNetWidth, New Single() {100})
                ' A single full-width column: a label cell followed by the dimension drawing at
                ' half the page width. KeepTogether is set so the label and the drawing are laid
                ' out as one block.
                With DrawingTable
                    .KeepTogether = True
                    .Cell_ActiveStyle = _Doc.GetStyle("Small")
                    .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                    .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                    .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                    .AddCell(New Table.Cell(New Image(Utils.GetImage($"Accessories\{fam.DimensionDrawing}"), CSng(PageNetWidth * 0.5)),, Style.HorizontalAlignments.Right, Style.VerticalAlignments.Middle))
                End With
                Content.Add(DrawingTable)
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))

                ' Row counter for the details table. Because it is declared inside the family
                ' loop, numbering restarts at 1 for each family; the balancing grouping below
                ' reuses it as its loop index.
                Dim i As Integer = 0

                ' The widths in each case add to 100. One way: 2+16+20+6 plus fourteen 4s. Two
                ' way: 4+12+8+8 plus seventeen 4s. Three or four way: 4+15+7+7+7 plus fifteen 4s.
                ' A family whose Ways text matches no case gets no details table.
                Select Case True
                    Case fam.Ways.ToString.Contains("ONE_WAY")
                        Dim DetailsTable As New Table(PageNetWidth, New Single() {2, 16, 20, 6, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4})
                        With DetailsTable
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                            'Header Row 1
                            .AddCell("Pipe accessories details data", Nothing, Nothing,, , 18)
                            ' The title's 18 equals the 18 column widths, so it fills a whole row.
                            ' The next two cells, 4 plus 14, fill the following row, with
                            ' Connections over #, Product No, A and kvs, and Dimensions over L0 to
                            ' L13.
                            .AddCell("Connections", Nothing, Nothing,, , 4)
                            .AddCell("Dimensions [mm]", Nothing, Nothing,, , 14)

                            'Header Row 2
                            .AddCells({"#", "Product No", "A", "kvs", "L0", "L1", "L2", "L3", "L4", "L5", "L6", "L7", "L8", "L9", "L10", "L11", "L12", "L13"}, Nothing, Nothing)
                            ' After the header rows the background is cleared, so model rows are
                            ' unshaded; the second header row above has 18 texts to match the
                            ' columns.
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            ' One row per model: row number, catalogue number, port size, kvs and
                            ' fourteen dimensions. "N1" gives one decimal with the current
                            ' culture's separators, so 12.345 becomes 12.3 in an English culture.
                            For Each Mdl As PipeAccessoryModel In fam.Models
                                i += 1
                                .AddCells({i.ToString, Mdl.CatalogueNo,
                                           Mdl.Port1.DNViewValue.ToString, Mdl.ValveKVs.KVs.ToString("N1"),
                                           Mdl.DIM_L0.ToString("N1"), Mdl.DIM_L1.ToString("N1"), Mdl.DIM_L2.ToString("N1"), Mdl.DIM_L3.ToString("N1"),
                                           Mdl.DIM_L4.ToString("N1"), Mdl.DIM_L5.ToString("N1"), Mdl.DIM_L6.ToString("N1"), Mdl.DIM_L7.ToString("N1"),
                                           Mdl.DIM_L8.ToString("N1"), Mdl.DIM_L9.ToString("N1"), Mdl.DIM_L10.ToString("N1"), Mdl.DIM_L11.ToString("N1"),
                                           Mdl.DIM_L12.ToString("N1"), Mdl.DIM_L13.ToString("N1")},
                                          Nothing, Nothing)
                            Next
                        End With
                        ' Called only after every model row is added, because its second argument
                        ' is the last row index taken from the final row count.
                        DetailsTable.RemoveEmptyColumns(3, DetailsTable.Rows.Count - 1)
                        Content.Add(DetailsTable)

                    Case fam.Ways.ToString.Contains("TWO_WAY")
                        ' Two-way layout with 21 columns. Under the 21-cell title, spans of
                        ' 4+1+1+15 line up with the second header row: #, Product No, A and B
                        ' under Connections, then PN with [bar], the flow coefficient with its
                        ' unit, and L0 to L14.
                        Dim DetailsTable As New Table(PageNetWidth, New Single() {4, 12, 8, 8, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4})
                        With DetailsTable
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                            'Header Row 1
                            .AddCell("Pipe accessories details data", Nothing, Nothing,, , 21)
                            .AddCell("Connections", Nothing, Nothing,, , 4)
                            .AddCell("PN", Nothing, Nothing)
                            ' The header follows the family's flow loss coefficient: kvs with an
                            ' [m3/h] unit when it is kv_m3_per_h, otherwise ζ with "-".
                            .AddCell(CStr(IIf(fam.FlowLossCoefficient = PipeAccessoryTable.CoefficientOfFlowLoss.kv_m3_per_h, "kvs", "ζ")), Nothing, Nothing)
                            .AddCell("Dimensions [mm]", Nothing, Nothing,, , 15)

                            'Header Row 2
                            .AddCells({"#", "Product No", "A", "B", "[bar]", CStr(IIf(fam.FlowLossCoefficient = PipeAccessoryTable.CoefficientOfFlowLoss.kv_m3_per_h, "[m3/h]", "-")),
                                      "L0", "L1", "L2", "L3", "L4", "L5", "L6", "L7", "L8", "L9", "L10", "L11", "L12", "L13", "L14"},
                                     Nothing, Nothing)
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            For Each Mdl As PipeAccessoryModel In fam.Models
                                i += 1
                                ' IIf evaluates both branches, so ValveKVs.KVs and Zeta are both
                                ' read for every model although only one is shown. kv values get
                                ' one decimal and ζ gets two, so 3.456 shows as 3.5 or 3.46; PN
                                ' uses N0, so 16 stays 16.
                                .AddCells({i.ToString, Mdl.CatalogueNo,
                                           Mdl.Port1.DNViewValue.ToString, Mdl.Port2.DNViewValue.ToString, Mdl.PN_bar.ToString("N0"), CStr(IIf(fam.FlowLossCoefficient = PipeAccessoryTable.CoefficientOfFlowLoss.kv_m3_per_h, Mdl.ValveKVs.KVs.ToString("N1"), Mdl.Zeta.ToString("N2"))),
                                           Mdl.DIM_L0.ToString("N1"), Mdl.DIM_L1.ToString("N1"), Mdl.DIM_L2.ToString("N1"), Mdl.DIM_L3.ToString("N1"), Mdl.DIM_L4.ToString("N1"), Mdl.DIM_L5.ToString("N1"),
                                           Mdl.DIM_L6.ToString("N1"), Mdl.DIM_L7.ToString("N1"), Mdl.DIM_L8.ToString("N1"), Mdl.DIM_L9.ToString("N1"), Mdl.DIM_L10.ToString("N1"), Mdl.DIM_L11.ToString("N1"), Mdl.DIM_L12.ToString("N1"),
                                           Mdl.DIM_L13.ToString("N1"), Mdl.DIM_L14.ToString("N1")},
                                          Nothing, Nothing)
                            Next
                        End With
                        DetailsTable.RemoveEmptyColumns(3, DetailsTable.Rows.Count - 1)
                        Content.Add(DetailsTable)

                    ' Three- and four-way families share one 20-column layout: a 20-cell title,
                    ' then Connections over six columns (#, Product No, A, B, C and the
                    ' coefficient) and Dimensions over L0 to L13. Only ports 1 to 3 are listed.
                    Case fam.Ways.ToString.Contains("THREE_WAY"), fam.Ways.ToString.Contains("FOUR_WAY")
                        Dim DetailsTable As New Table(PageNetWidth, New Single() {4, 15, 7, 7, 7, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4, 4})
                        With DetailsTable
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                            'Header Row 1
                            .AddCell("Pipe accessories details data", Nothing, Nothing,, , 20)
                            .AddCell("Connections", Nothing, Nothing,, , 6)
                            .AddCell("Dimensions [mm]", Nothing, Nothing,, , 14)

                            'Header Row 2
                            .AddCells({"#", "Product No", "A", "B", "C", CStr(IIf(fam.FlowLossCoefficient = PipeAccessoryTable.CoefficientOfFlowLoss.kv_m3_per_h, "kvs[m3/h]", "ζ")),
                                      "L0", "L1", "L2", "L3", "L4", "L5", "L6", "L7", "L8", "L9", "L10", "L11", "L12", "L13"},
                                     Nothing, Nothing)
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            For Each Mdl As PipeAccessoryModel In fam.Models
                                i += 1
                                .AddCells({i.ToString, Mdl.CatalogueNo,
                                           Mdl.Port1.DNViewValue.ToString, Mdl.Port2.DNViewValue.ToString, Mdl.Port3.DNViewValue.ToString, CStr(IIf(fam.FlowLossCoefficient = PipeAccessoryTable.CoefficientOfFlowLoss.kv_m3_per_h, Mdl.ValveKVs.KVs.ToString("N1"), Mdl.Zeta.ToString("N2"))),
                                           Mdl.DIM_L0.ToString("N1"), Mdl.DIM_L1.ToString("N1"), Mdl.DIM_L2.ToString("N1"), Mdl.DIM_L3.ToString("N1"), Mdl.DIM_L4.ToString("N1"), Mdl.DIM_L5.ToString("N1"),
                                           Mdl.DIM_L6.ToString("N1"), Mdl.DIM_L7.ToString("N1"), Mdl.DIM_L8.ToString("N1"), Mdl.DIM_L9.ToString("N1"), Mdl.DIM_L10.ToString("N1"), Mdl.DIM_L11.ToString("N1"), Mdl.DIM_L12.ToString("N1"),
                                           Mdl.DIM_L13.ToString("N1")},
                                          Nothing, Nothing)
                            Next
                        End With
                        DetailsTable.RemoveEmptyColumns(3, DetailsTable.Rows.Count - 1)
                        Content.Add(DetailsTable)
                End Select

                ' For balancing families, models are shown side by side in sets of three, each
                ' with its turns/setting and kv pairs; a leftover pair or single model gets a
                ' narrower table of its own.
                If fam.IsBalancing Then
                    Dim doubleValveModels As New List(Of TSystem.Triple(Of Object, Object, Object))
                    Dim pairValveModels As New TSystem.Tuple(Of Object, Object)(Nothing, Nothing)
                    Dim singleValveModel = New Object
                    singleValveModel = Nothing
                    'Group the models in sets of three; a remaining pair or single model is listed apart
                    For i = 0 To fam.Models.Count - 1 Step 3
                        ' Stepping by 3 means only the last pass can find fewer than three models,
                        ' so at most one of the pair or the single is set. With 7 models, passes
                        ' start at 0, 3 and 6, giving two triples and model 6 alone. With 5
                        ' models, passes start at 0 and 3, giving one triple and the pair 3, 4.
                        ' With none, the loop does not run.
                        If i + 1 <= fam.Models.Count - 1 And i + 2 <= fam.Models.Count - 1 Then
                            doubleValveModels.Add(New TSystem.Triple(Of Object, Object, Object)(fam.Models(i), fam.Models(i + 1), fam.Models(i + 2)))
                        ElseIf i + 1 <= fam.Models.Count - 1 Then
                            pairValveModels.A = fam.Models(i)
                            pairValveModels.B = fam.Models(i + 1)

                        Else
                            singleValveModel = fam.Models(i)

                        End If
                    Next

                    ' Each triple becomes a six-column table at 17/16/17/16/17/17 percent. Models
                    ' must be PipeAccessoryModel instances, since TryCast yields Nothing otherwise
                    ' and the member reads below depend on it.
                    For i = 0 To doubleValveModels.Count - 1
                        Dim ValveA As PipeAccessoryModel = TryCast(doubleValveModels(i).A, PipeAccessoryModel)
                        Dim ValveB As PipeAccessoryModel = TryCast(doubleValveModels(i).B, PipeAccessoryModel)
                        Dim ValveC As PipeAccessoryModel = TryCast(doubleValveModels(i).C, PipeAccessoryModel)

                        Dim SetTable As New Table(PageNetWidth, New Single() {17, 16, 17, 16, 17, 17})
                        With SetTable
                            'First Row
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                            ' Each catalogue number spans its valve's two columns, turns/setting
                            ' and kv.
                            .AddCell(ValveA.CatalogueNo,, Nothing,,, 2)
                            .AddCell(ValveB.CatalogueNo,, Nothing,,, 2)
                            .AddCell(ValveC.CatalogueNo,, Nothing,,, 2)

                            'Second Row
                            .AddCells({"Turns/Setting", "kv", "Turns/Setting", "kv", "Turns/Setting", "kv"}, Nothing, Nothing)
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            ' The row count is the longest of the three setting lists. With 5, 3
                            ' and 4 settings, five rows are added: valve B's cells are blank from
                            ' the fourth row on, and valve C's are blank in the fifth.
                            Dim maxKVRows As Integer = Math.Max(ValveA.ValveKVs.KVTurns.Count, ValveB.ValveKVs.KVTurns.Count)
                            maxKVRows = Math.Max(maxKVRows, ValveC.ValveKVs.KVTurns.Count)
                            Dim maxTurnsA, KVA, maxTurnsB, KVB, maxTurnsC, KVC As String
                            For Turn = 0 To maxKVRows - 1
                                ' Cleared on each pass so that a valve with fewer settings leaves
                                ' empty cells instead of repeating its previous values.
                                maxTurnsA = ""
                                KVA = ""
                                maxTurnsB = ""
                                KVB = ""
                                maxTurnsC = ""
                                KVC = ""
                                If Not Turn > (ValveA.ValveKVs.KVTurns.Count - 1) Then
                                    maxTurnsA = ValveA.ValveKVs.KVTurns(Turn).Turns.ToString("N2")
                                    KVA = ValveA.ValveKVs.KVTurns(Turn).KV.ToString("N2")
                                End If
                                If Not Turn > (ValveB.ValveKVs.KVTurns.Count - 1) Then
                                    maxTurnsB = ValveB.ValveKVs.KVTurns(Turn).Turns.ToString("N2")
                                    KVB = ValveB.ValveKVs.KVTurns(Turn).KV.ToString("N2")
                                End If
                                If Not Turn > (ValveC.ValveKVs.KVTurns.Count - 1) Then
                                    maxTurnsC = ValveC.ValveKVs.KVTurns(Turn).Turns.ToString("N2")
                                    KVC = ValveC.ValveKVs.KVTurns(Turn).KV.ToString("N2")
                                End If

                                .AddCells({maxTurnsA, KVA, maxTurnsB, KVB, maxTurnsC, KVC})

                            Next
                        End With
                        Content.Add(SetTable)

                        ' A small gap between consecutive set tables.
                        Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
                    Next

                    ' Set only when the model count leaves a remainder of two after grouping by
                    ' three.
                    If pairValveModels.A IsNot Nothing Then
                        Dim ValveA As PipeAccessoryModel = TryCast(pairValveModels.A, PipeAccessoryModel)
                        Dim ValveB As PipeAccessoryModel = TryCast(pairValveModels.B, PipeAccessoryModel)
                        ' The pair table is two thirds of the page wide with four 25 percent
                        ' columns, so each column is a sixth of the page, close to the 16 to 17
                        ' percent columns of the set tables above.
                        Dim PairTable As New Table(CSng(PageNetWidth * (2 / 3)), New Single() {25, 25, 25, 25})
                        With PairTable
                            'First Row
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                            .AddCell(ValveA.CatalogueNo,, Nothing,,, 2)
                            .AddCell(ValveB.CatalogueNo,, Nothing,,, 2)

                            'Second Row
                            .AddCells({"Turns/Setting", "kv", "Turns/Setting", "kv"}, Nothing, Nothing)
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            ' As with triples, rows run to the longer setting list, and the
                            ' shorter valve's cells stay blank.
                            Dim maxKVRows As Integer = Math.Max(ValveA.ValveKVs.KVTurns.Count, ValveB.ValveKVs.KVTurns.Count)
                            Dim maxTurnsA, KVA, maxTurnsB, KVB As String

                            For Turn = 0 To maxKVRows - 1
                                maxTurnsA = ""
                                KVA = ""
                                maxTurnsB = ""
                                KVB = ""
                                If Not Turn > (ValveA.ValveKVs.KVTurns.Count - 1) Then
                                    maxTurnsA = ValveA.ValveKVs.KVTurns(Turn).Turns.ToString("N2")
                                    KVA = ValveA.ValveKVs.KVTurns(Turn).KV.ToString("N2")
                                End If
                                If Not Turn > (ValveB.ValveKVs.KVTurns.Count - 1) Then
                                    maxTurnsB = ValveB.ValveKVs.KVTurns(Turn).Turns.ToString("N2")
                                    KVB = ValveB.ValveKVs.KVTurns(Turn).KV.ToString("N2")
                                End If

                                .AddCells({maxTurnsA, KVA, maxTurnsB, KVB})

                            Next
                        End With
                        Content.Add(PairTable)
                    End If

                    ' Set only when one model remains after grouping by three, such as the seventh
                    ' of seven models.
                    If singleValveModel IsNot Nothing Then
                        Dim Valve As PipeAccessoryModel = TryCast(singleValveModel, PipeAccessoryModel)
                        ' A third of the page with two 50 percent columns gives sixth-of-page
                        ' columns, the same as the pair table.
                        Dim SingleTable As New Table(PageNetWidth / 3, New Single() {50, 50})
                        With SingleTable
                            'First Row
                            .KeepTogether = True
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                            .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                            .AddCell(Valve.CatalogueNo,, Nothing,,, 2)

                            'Second Row
                            .AddCells({"Turns/Setting", "kv"}, Nothing, Nothing)
                            .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                            .Cell_ActiveBackColor = Nothing

                            ' With a single valve, rows follow its own setting list; an empty list
                            ' leaves only the catalogue number and header rows.
                            For Turn = 0 To Valve.ValveKVs.KVTurns.Count - 1
                                .AddCells(New String() {Valve.ValveKVs.KVTurns(Turn).Turns.ToString("N2"), Valve.ValveKVs.KVTurns(Turn).KV.ToString("N2")})
                            Next

                        End With
                        Content.Add(SingleTable)
                    End If
                End If
            Next

        End Sub
    End Class

End Namespace
