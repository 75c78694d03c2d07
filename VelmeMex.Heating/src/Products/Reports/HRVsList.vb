' Builds a portrait A4 report section that gives every product family passed in its own block of
' tables: general family facts, an indicative photo, a dimension drawing, per-model dimensions,
' fan data and four-port connection data. The constructor copies the families, loads the section's
' localized strings and reads unit labels from the first model, but renders nothing. FillContent
' does the deferred production: it clears Content, sets up the header and footer, then calls the
' Get…Table builders in a fixed order for each family. Those builders share the document styles,
' the localized strings and the unit fields, and each returns a finished Table that FillContent
' appends.
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Extensions
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel


Namespace Products.Reports

    ''' <summary>
    ''' Every field is ReadOnly and set only at construction. To show different families or project
    ''' details you build a new instance, and calling FillContent again rebuilds the same output.
    ''' </summary>
    Public Class HRVsList
        Inherits Section
        Implements IDeferredProduction

#Region " Constructor "

        ''' <exclude></exclude>
        Public Sub New(Document As Document,
                       Families As IList(Of ModelTable),
                       Optional OfficeName As String = "",
                       Optional ProjectName As String = "",
                       Optional Logo As Image = Nothing,
                       Optional FooterDate As String = "")

            ' MyBase.New has to be the first statement of a VB constructor. The title therefore
            ' can't be localized here; it is assigned below, once _Strings exists.
            MyBase.New("", PageOrientations.portrait, PaperSizes.A4)

            ' The resource key is built from the runtime type name and the current language,
            ' giving "rptHRVsList_" followed by the language. TypeName(Me) reports the actual
            ' runtime type, so a derived class would look up a key of its own.
            _Strings = New VelmeMex.Localization.LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Applications.Application.Current.Language))


            ' The families are copied into the private list, so later adds or removes on the
            ' caller's list don't change the report. A Nothing list makes List.AddRange throw.
            _Families.AddRange(Families)

            ' Title is used again in FillContent, both for the section heading and for the message
            ' shown when there are no families.
            Title = _Strings.LocalizedString("Title")
            ForceEvenPageCount = True

            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            ' Both checks are needed before indexing _Families(0).Models(0). When there are no
            ' families, or the first family has no models, the bracketed defaults from the field
            ' initializers remain. Units come only from the very first model, so every family in
            ' the report is shown with those same unit labels.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                Dim unitTexts = Units.GetPropertyUnitTexts(_Families(0).Models(0), False)
                ' The unit of QH labels both the cooling and heating columns. The Height unit
                ' labels every length and every port coordinate. Each Low fan unit labels its Low,
                ' High and Very High columns alike.
                _unitP = unitTexts("QH")
                _unitDim = unitTexts("Height")
                _unitWt = unitTexts("KG")
                _unitQa = unitTexts("FanFlowLow")
                _unitPDa = unitTexts("FanPressureLow")
                _unitdba = unitTexts("FanSoundPressureLevelLow")
            End If

        End Sub

#End Region


#Region "Οικογένειες"

        ''' <summary>
        ''' These fields carry the constructor arguments through to FillContent, which runs later
        ''' through IDeferredProduction.
        ''' </summary>
        Private ReadOnly _Strings As Localization.LocalizedStrings
        ''' <exclude></exclude>
        Private ReadOnly _Doc As Document
        ''' <exclude></exclude>
        Private ReadOnly _ProjectName As String = ""
        ''' <exclude></exclude>
        Private ReadOnly _OfficeName As String = ""
        ''' <exclude></exclude>
        Private ReadOnly _Logo As Image = Nothing
        ''' <exclude></exclude>
        Private ReadOnly _FooterDate As String = ""
        ''' <exclude></exclude>
        Private ReadOnly _Families As New List(Of ModelTable)

#End Region

#Region "Monadeς μέτρησης"
        ''' <summary>
        ''' The defaults apply only when the constructor finds no model to read units from. Field
        ''' initializers run before the constructor body, so the assignments there replace these
        ''' values.
        ''' </summary>
        ReadOnly _unitDim As String = "[mm]"
        ReadOnly _unitP As String = "[W]"
        ReadOnly _unitWt As String = "[kg]"
        ReadOnly _unitQw As String = "[m3/h]"
        ReadOnly _unitQa As String = "[m3/h]"
        ReadOnly _unitPDa As String = "[Pa]"
        ReadOnly _unitdba As String = "[db(A)]"
#End Region

        ''' <exclude></exclude>
        Public Sub InitializeHeaderFooter()

            ' Each L call takes a key and a fallback text. Both words go to the base header/footer
            ' builder together with the logo, office, date and project name.
            Dim PageString As String = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim FromString As String = Applications.SimpleLocalization.L("from", "από")

            MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageString, FromString)

        End Sub

        ''' <exclude></exclude>
        Public Sub FillContent() Implements VelmeMex.Documents.IDeferredProduction.FillContent

            ' Content is cleared first so a repeated call rebuilds the section rather than
            ' appending a second copy.
            Content.Clear()

            ' The header and footer are set up on every fill, before any body content is added.
            InitializeHeaderFooter()

            ' The section opens with its localized title and a project line made of the office
            ' name and the project name joined by a space.
            Content.Add(VelmeMex.Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), String.Format("{0} {1}", _OfficeName, _ProjectName)))

            ' The loop variable is typed HRVTable while the list holds ModelTable. Each element is
            ' therefore cast, and any family that is not an HRVTable raises InvalidCastException.
            For Each family As HRVTable In _Families
                ' A bookmark named after the family's full name starts each family block in Title
                ' style.
                Content.Add(New Bookmark(family.FullName, _Doc.GetStyle(Style.StyleType.Title)))
                Content.Add(GetHeaderTable(family))
                ' The single-space paragraphs in ExtraSmall style act as small vertical gaps
                ' between the tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
                Content.Add(GetIndicativePhotoTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
                Content.Add(GetDimensionDrawingTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
                ' Only the dimensions table varies by family. A family with a DX coil gets the
                ' eight-column version, which adds cooling and heating capacity; any other family
                ' gets the six-column one.
                If family.HasDXCoil Then
                    Content.Add(GetModelDimensionsPlusDXCoilTable(family))
                Else
                    Content.Add(GetModelDimensionsTable(family))
                End If
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
                Content.Add(GetFanDataTable(family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Default))
                Content.Add(GetModelsConnectionsTable(family))


                ' The comparison uses reference identity against the last list item. Every family
                ' except the last is followed by a page break, so the section never ends on an
                ' empty page.
                If Not (family Is _Families.ToExtendedList.LastItem) Then Content.Add(New PageBreak)
            Next

            ' With no families, the loop adds nothing, and this plain message follows the section
            ' title.
            If _Families.Count = 0 Then Content.Add(New VelmeMex.Documents.Paragraph(String.Concat(_Strings.LocalizedString("%%ProjectHasNo%%"), " ", Title), _Doc.GetStyle("Plain"), Style.HorizontalAlignments.Default))

        End Sub

        ''' <summary>
        ''' Builds a two-column label/value table of family facts, with no column-spanning header.
        ''' </summary>
        Private Function GetHeaderTable(family As HRVTable) As Table

            ' The widths 25 and 75 split PageNetWidth into a narrow label column and a wide value
            ' column.
            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {25, 75})

            With Table
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Right
                .Cell_ActiveBackColor = Nothing

                ' Each label cell is added with the header color, while its value cell uses the
                ' active back color Nothing. That shades the labels only.
                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("Ventilation"), Nothing, Document.ReportTableHeaderColor)
                ' The three yes/no rows print fixed literals chosen by the family flags; they do
                ' not go through _Strings.
                .AddCell(If(family.HasVentilator, "NAI", "OXI"))
                .AddCell(_Strings.LocalizedString("CoilDX"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(If(family.HasDXCoil, "NAI", "OXI"))
                .AddCell(_Strings.LocalizedString("Dehumidifier"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(If(family.HasHumidifier, "NAI", "OXI"))
                .AddCell(_Strings.LocalizedString("CasingMaterial"), Nothing, Document.ReportTableHeaderColor)
                ' Material values appear through their ToString text.
                .AddCell(family.CasingMaterial.ToString)
                .AddCell(_Strings.LocalizedString("InsulationMaterial"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.InsulationMaterial.ToString)
                .AddCell(_Strings.LocalizedString("HeatExchangerMaterial"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.HeatExchangerMaterial.ToString)
                .AddCell(_Strings.LocalizedString("AirFilterMaterial"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.AirFilterMaterial.ToString)
                .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Notes)
                ' The Link row appears only when the family has at least one model, and it shows
                ' the first model's ProductDataSheet.
                If family.Models.Count > 0 Then
                    .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With

            Return Table

        End Function
        ''' <summary>
        ''' Builds a one-column table: a shaded caption cell above the family's photo.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As HRVTable) As Table

            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {100})

            With Table
                ' KeepTogether keeps the caption and its image on the same page.
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)

                ' The image is sized to half of PageNetWidth and centered in its cell.
                .AddCell(New Table.Cell(New Image(family.ImageBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Right), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))
            End With

            Return Table

        End Function
        ''' <summary>
        ''' Uses the same caption-plus-image layout as the photo table, but shows the family's
        ''' dimension drawing.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As HRVTable) As Table

            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {100})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)

                .AddCell(New Table.Cell(New Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Right), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Center))
            End With

            Return Table

        End Function
        ''' <summary>
        ''' Builds the per-model dimensions table for families without a DX coil.
        ''' </summary>
        Private Function GetModelDimensionsTable(family As HRVTable) As Table

            ' The six widths 5 + 35 + 4×15 sum to 100: number, model name, then H, L, D and Wt.
            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {5, 35, 15, 15, 15, 15})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' The span argument 6 matches the six column widths, so the title covers the whole
                ' first row.
                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 6)

                ' No and Model take a row span of 3, covering the label, symbol and unit rows. The
                ' AddCells rows that follow therefore fill only the four value columns.
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCells({_Strings.LocalizedString("Height"), _Strings.LocalizedString("Length"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Weight")})
                .AddCells({"H", "L", "D", "Wt"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt})

                ' The back color is cleared so model rows are not shaded like the header rows.
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                For Each model As HRVModel In family.Models
                    ' Row numbers are the 1-based position of the model in family.Models, so the
                    ' first model shows "1".
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Right)

                    ' Lengths use N0, which groups thousands and drops decimals, so 1234.6 shows
                    ' as "1,235" under a culture that groups with commas. A weight of 0 prints
                    ' "-"; any other weight uses one decimal, so 45 shows as "45.0".
                    .AddCells({String.Format("{0:N0}", model.Height),
                              String.Format("{0:N0}", model.Length),
                              String.Format("{0:N0}", model.Depth),
                              If(model.KG = 0, "-", String.Format("{0:N1}", model.KG))})
                Next

            End With

            Return Table

        End Function
        ''' <summary>
        ''' This variant of the dimensions table adds cooling (QC) and heating (QH) capacity columns
        ''' for families with a DX coil.
        ''' </summary>
        Private Function GetModelDimensionsPlusDXCoilTable(family As HRVTable) As Table

            ' The widths 5 + 35 + 6×10 sum to 100 across eight columns.
            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {5, 35, 10, 10, 10, 10, 10, 10})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell(_Strings.LocalizedString("BasicData"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 8)

                ' This row splits the eight columns into Dimensions (span 6, over the number,
                ' model and four dimension columns) and DX coil capacity (span 2).
                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 6)
                .AddCell(_Strings.LocalizedString("DXCoilCapacity"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 2)

                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCells({_Strings.LocalizedString("Height"), _Strings.LocalizedString("Length"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Weight"), _Strings.LocalizedString("Cooling"), _Strings.LocalizedString("Heating")})
                .AddCells({"H", "L", "D", "Wt", "QC", "QH"})
                ' Cooling and heating share _unitP, the unit read from the first model's QH.
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt, _unitP, _unitP})

                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                For Each model As HRVModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Right)

                    ' Capacities use two decimals and have no dash rule, so a zero capacity prints
                    ' "0.00".
                    .AddCells({String.Format("{0:N0}", model.Height),
                              String.Format("{0:N0}", model.Length),
                              String.Format("{0:N0}", model.Depth),
                              If(model.KG = 0, "-", String.Format("{0:N1}", model.KG)),
                              String.Format("{0:N2}", model.QC),
                              String.Format("{0:N2}", model.QH)})
                Next

            End With

            Return Table

        End Function
        Private Function GetModelDimensionsPlusDXCoilPlusDehumidifierTable(family As HRVTable) As Table

            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {5, 35, 15, 15, 15, 15})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 6)

                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCells({_Strings.LocalizedString("Height"), _Strings.LocalizedString("Length"), _Strings.LocalizedString("Width"), _Strings.LocalizedString("Weight")})
                .AddCells({"H", "L", "D", "Wt"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitWt})

                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                For Each model As HRVModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Right)

                    .AddCells({String.Format("{0:N0}", model.Height),
                              String.Format("{0:N0}", model.Length),
                              String.Format("{0:N0}", model.Depth),
                              String.Format("{0:N1}", model.KG)})
                Next

            End With

            Return Table

        End Function
        ''' <summary>
        ''' Builds the fan table: airflow, static pressure and sound level, each at the Low, High
        ''' and Very High settings.
        ''' </summary>
        Private Function GetFanDataTable(family As HRVTable) As Table

            ' The widths 5 + 23 + 9×8 sum to 100 across the eleven columns that the title span
            ' covers.
            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {5, 23, 8, 8, 8, 8, 8, 8, 8, 8, 8})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' This heading is a fixed literal, unlike the other titles, which are looked up
                ' through _Strings.
                .AddCell("Δεδομένα ανεμιστήρα", Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 11)

                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                ' Each group heading spans 3 columns. The next row fills those columns in Low,
                ' High, Very High order, and the unit row below follows that same order.
                .AddCell(_Strings.LocalizedString("AirFlow"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell(_Strings.LocalizedString("StaticPressure"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell(_Strings.LocalizedString("SoundPressureLevel"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCells({"Low", "High", "Very High", "Low", "High", "Very High", "Low", "High", "Very High"})
                .AddCells({_unitQa, _unitQa, _unitQa, _unitPDa, _unitPDa, _unitPDa, _unitdba, _unitdba, _unitdba})

                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                For Each model As HRVModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Right)

                    ' A zero value means the setting has no data and shows as "-". Flow and
                    ' pressure use N0, so 350.4 shows as "350".
                    Dim fl As String = If(model.FanFlowLow = 0, "-", String.Format("{0:N0}", model.FanFlowLow))
                    Dim fh As String = If(model.FanFlowHigh = 0, "-", String.Format("{0:N0}", model.FanFlowHigh))
                    Dim fvh As String = If(model.FanFlowVeryHigh = 0, "-", String.Format("{0:N0}", model.FanFlowVeryHigh))
                    Dim pl As String = If(model.FanPressureLow = 0, "-", String.Format("{0:N0}", model.FanPressureLow))
                    Dim ph As String = If(model.FanPressureHigh = 0, "-", String.Format("{0:N0}", model.FanPressureHigh))
                    Dim pvh As String = If(model.FanPressureVeryHigh = 0, "-", String.Format("{0:N0}", model.FanPressureVeryHigh))
                    ' Sound levels keep one decimal, so 42 shows as "42.0".
                    Dim sl As String = If(model.FanSoundPressureLevelLow = 0, "-", String.Format("{0:N1}", model.FanSoundPressureLevelLow))
                    Dim sh As String = If(model.FanSoundPressureLevelHigh = 0, "-", String.Format("{0:N1}", model.FanSoundPressureLevelHigh))
                    Dim svh As String = If(model.FanSoundPressureLevelVeryHigh = 0, "-", String.Format("{0:N1}", model.FanSoundPressureLevelVeryHigh))

                    .AddCells({fl,
                               fh,
                               fvh,
                               pl,
                               ph,
                               pvh,
                               sl,
                               sh,
                               svh})
                Next

            End With

            Return Table

        End Function
        ''' <summary>
        ''' Builds the connections table: for each model, the side, x/y/z position and DN of four
        ''' ports.
        ''' </summary>
        Private Function GetModelsConnectionsTable(family As HRVTable) As Table

            ' The widths are 4 and 16 for number and model, then 6, 3, 3, 3 and 5 per port for
            ' side, x, y, z and DN. That is 20 per port, and 20 + 4×20 = 100 across 22 columns.
            Dim Table = New VelmeMex.Documents.Table(PageNetWidth, {4, 16, 6, 3, 3, 3, 5, 6, 3, 3, 3, 5, 6, 3, 3, 3, 5, 6, 3, 3, 3, 5})

            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center

                ' The span 22 equals the 2 leading columns plus 4 ports of 5 columns each.
                .AddCell(_Strings.LocalizedString("Connections"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 22)


                ' Dimensions spans the 2 number/model columns, and each port heading spans its 5
                ' columns.
                .AddCell(_Strings.LocalizedString("Dimensions"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 2)
                .AddCell(_Strings.LocalizedString("Port1"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 5)
                .AddCell(_Strings.LocalizedString("Port2"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 5)
                .AddCell(_Strings.LocalizedString("Port3"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 5)
                .AddCell(_Strings.LocalizedString("Port4"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 5)

                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                ' In each port group, Side and DN take a row span of 3, while Coordinates spans
                ' the three x/y/z columns. That leaves the next two rows with exactly 12 cells
                ' each for axis names and units.
                .AddCell(_Strings.LocalizedString("Side"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Coordinates"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell("DN", Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)


                .AddCell(_Strings.LocalizedString("Side"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Coordinates"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell("DN", Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)


                .AddCell(_Strings.LocalizedString("Side"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Coordinates"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell("DN", Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)


                .AddCell(_Strings.LocalizedString("Side"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)
                .AddCell(_Strings.LocalizedString("Coordinates"), Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 3)
                .AddCell("DN", Nothing, Nothing, Style.HorizontalAlignments.Default, Style.VerticalAlignments.Default, 1, 3)


                ' These 12 axis cells fill the four 3-wide Coordinates spans, x, y and z for each
                ' port in turn.
                .AddCells({"x", "y", "z", "x", "y", "z", "x", "y", "z", "x", "y", "z"})
                .AddCells({_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})

                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                For Each model As HRVModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCell(model.Name, Nothing, Nothing, Style.HorizontalAlignments.Right)

                    ' Side and DNViewValue print through their default string form, and the
                    ' coordinates use N0. Port1 through Port4 must all be set on every model,
                    ' since each is read without a check.
                    .AddCells({String.Format("{0}", model.Port1.Side),
                              String.Format("{0:N0}", model.Port1.X),
                              String.Format("{0:N0}", model.Port1.Y),
                              String.Format("{0:N0}", model.Port1.Z),
                              String.Format("{0}", model.Port1.DNViewValue),
                              String.Format("{0}", model.Port2.Side),
                              String.Format("{0:N0}", model.Port2.X),
                              String.Format("{0:N0}", model.Port2.Y),
                              String.Format("{0:N0}", model.Port2.Z),
                              String.Format("{0}", model.Port2.DNViewValue),
                              String.Format("{0}", model.Port3.Side),
                              String.Format("{0:N0}", model.Port3.X),
                              String.Format("{0:N0}", model.Port3.Y),
                              String.Format("{0:N0}", model.Port3.Z),
                              String.Format("{0}", model.Port3.DNViewValue),
                              String.Format("{0}", model.Port4.Side),
                              String.Format("{0:N0}", model.Port4.X),
                              String.Format("{0:N0}", model.Port4.Y),
                              String.Format("{0:N0}", model.Port4.Z),
                              String.Format("{0}", model.Port4.DNViewValue)})
                Next

            End With

            Return Table

        End Function


        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    End Class



End Namespace
