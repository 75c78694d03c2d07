' Builds a printable report section that lists gas boiler families, one block of tables per
' family. The constructor only stores the document, the branding and footer data, its own copy of
' the family list and the unit labels; nothing is rendered until FillContent runs. FillContent
' clears the section, sets up the header and footer, and adds a title. It then adds, for each
' family, a bookmark and a fixed sequence of tables built by the Get...Table helpers, with small
' spacer paragraphs between them. Each helper sets the table's active style and colour and then
' adds cells strictly row by row, so the order of the AddCell calls is the table layout.
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel

Namespace Reports

    Public Class GasBoilersList
        Inherits Documents.Section
        Implements Documents.IDeferredProduction

#Region " Properties & constructors "
        ''' <summary>
        ''' Strings are looked up from a resource set chosen by the runtime type name and the
        ''' current application language.
        ''' </summary>
        Private ReadOnly _Strings As Localization.LocalizedStrings
        Private ReadOnly _Doc As Documents.Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' These three unit labels keep their bracketed defaults unless the constructor finds at
        ''' least one model to read units from.
        ''' </summary>
        Private ReadOnly _unitP As String = "[kW]"
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitWt As String = "[kg]"
        ''' <summary>
        ''' A private copy of the caller's list, so adding to or removing from that list later does
        ''' not change what this section prints.
        ''' </summary>
        Private ReadOnly _Families As New List(Of ModelTable)

        ''' <summary>
        ''' Optional text arguments default to empty strings and Logo defaults to Nothing; all of
        ''' them are only handed on to the header and footer setup.
        ''' </summary>
        Public Sub New(ByVal Document As Documents.Document, ByVal Families As IList(Of ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Documents.Image = Nothing, Optional ByVal FooterDate As String = "")
            MyBase.New()
            ' For example, with this class and a language value of xx the resource name becomes
            ' rptGasBoilersList_xx. A derived class would get its own name here, because TypeName
            ' reads the runtime type.
            _Strings = New Localization.LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), VelmeMex.Applications.Application.Current.Language))
            MyBase.Title = _Strings.LocalizedString("Title")
            ' The section is asked to end on an even number of pages.
            MyBase.ForceEvenPageCount = True

            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            ' AddRange copies the element references into the private list, so Families must not
            ' be Nothing or the call throws.
            Me._Families.AddRange(Families)
            ' The unit labels are taken only from the very first model of the first family and are
            ' assumed to hold for every family in the report. If the list is empty or that family
            ' has no models, the defaults above stay.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                With Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                    _unitP = .Item("Q_80_60_max")        'Αντιστοίχιση μονάδων τύπων πινάκων όπου είναι απαραίτητο
                    _unitDim = .Item("Length")        'Αντιστοίχιση μονάδων τύπων πινάκων όπου είναι απαραίτητο
                    _unitWt = .Item("KG")        'Αντιστοίχιση μονάδων τύπων πινάκων όπου είναι απαραίτητο
                End With
            End If
        End Sub

#End Region

#Region " Header & Footer "

        ''' <summary>
        ''' Builds the two words used for page numbering through SimpleLocalization and passes them,
        ''' with the stored logo, office, project and date, to the shared project-report header and
        ''' footer helper.
        ''' </summary>
        Sub InitializeHeaderFooter()

            Dim page = Applications.SimpleLocalization.L("Page", "Σελίδα")
            Dim from = Applications.SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, page, from)
        End Sub

#End Region

#Region " FillContent "

        ''' <summary>
        ''' Can be called more than once. Clearing Content first stops a second fill from
        ''' duplicating the tables, and the header and footer are set up again on every call.
        ''' </summary>
        Public Sub FillContent() Implements Documents.IDeferredProduction.FillContent

            Content.Clear()
            InitializeHeaderFooter()
            Content.Add(Documents.Template.ReportSectionTitle(_Doc, Me.PageNetWidth, Title, _Strings.LocalizedString("Project"), _OfficeName & " " & _ProjectName))
            ' Each element of the ModelTable list is converted to GasBoilerTable as the loop
            ' reaches it. An element of any other type throws InvalidCastException partway through
            ' the fill and leaves Content half built.
            For Each Family As GasBoilerTable In _Families
                ' The bookmark is named with the family's FullName and placed before its tables,
                ' so it points at the start of that family's block.
                Content.Add(New Documents.Bookmark(Family.FullName, _Doc.GetStyle(Documents.Style.StyleType.Table)))

                ' Block order per family: header data, dimension drawing, outputs, dimensions and
                ' electrical data, heating ports, and DHW ports for combi boilers only. A blank
                ' ExtraSmall paragraph separates each pair of tables.
                Content.Add(GetHeaderTable(Family))
                Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))

                Content.Add(GetDimensionDrawingTable(Family))
                Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))

                Content.Add(GetModelsOutputTable(Family))
                Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))

                Content.Add(GetModelsDimensionsTable(Family))
                Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))

                Content.Add(GetModelsHeatConnectionsTable(Family))
                ' Only combi boilers get the Port4/Port5 table. For other boilers the heating
                ' ports table is the last item in the block, with no spacer after it.
                If Family.CombiBoiler Then
                    Content.Add(New Documents.Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Documents.Style.HorizontalAlignments.NotSet))
                    Content.Add(GetModelsDHWConnectionsTable(Family))
                End If


                'Protect from last page break ...
                If Family IsNot _Families.ToExtendedList.LastItem Then
                    ' The comparison is by reference (IsNot). A page break is added after a family
                    ' unless it is the very object returned as the list's last item, so the
                    ' section does not end with an empty page.
                    Content.Add(New Documents.PageBreak)
                End If
            Next

            ' With no families the loop adds nothing, and this paragraph joins the localized
            ' "ProjectHasNo" text with the section title.
            If _Families.Count = 0 Then
                Content.Add(New Documents.Paragraph(_Strings.LocalizedString("ProjectHasNo") & " " & MyBase.Title, _Doc.GetStyle("Plain"), Documents.Style.HorizontalAlignments.NotSet))
            End If
        End Sub
#End Region

#Region " Dim Tables "

        ''' <summary>
        ''' Two-column label/value table with columns weighted 25:75. Each pair of AddCell calls
        ''' forms one row: a label cell with the header colour, then a value cell with no fill.
        ''' </summary>
        Private Function GetHeaderTable(family As GasBoilerTable) As Documents.Table

            Dim Table As New Documents.Table(Me.PageNetWidth, {25, 75})
            With Table
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = System.Drawing.Color.Empty
                .AddCell(_Strings.LocalizedString("Manufacturer"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("Fuel"), , Documents.Document.ReportTableHeaderColor)
                ' The enum and Boolean values are printed with ToString, so they appear in their
                ' plain invariant form and are not localized.
                .AddCell(family.Fuel.ToString)
                .AddCell(_Strings.LocalizedString("CombiBoiler"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.CombiBoiler.ToString)
                .AddCell(_Strings.LocalizedString("CondensingBoiler"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.CondensingBoiler.ToString)
                .AddCell(_Strings.LocalizedString("Notes"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(family.Notes)
                ' The Link row appears only when the family has models, and it shows the first
                ' model's ProductDataSheet for the whole family.
                If family.Models.Count > 0 Then
                    .AddCell("Link", , Documents.Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Single-column table: a caption row, then the family's ImageBitmap scaled to half the net
        ''' page width and centred in its cell. KeepTogether keeps the caption on the same page as
        ''' the picture.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As GasBoilerTable) As Documents.Table
            Dim Table As New Documents.Table(Me.PageNetWidth, {100})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(family.ImageBitmap, Me.PageNetWidth * 0.5, True, Documents.Style.HorizontalAlignments.Left), Nothing, Documents.Style.HorizontalAlignments.Center))
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Same layout as the photo table, but showing DimensionDrawingBitmap at half the net page
        ''' width.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As GasBoilerTable) As Documents.Table
            Dim Table As New Documents.Table(Me.PageNetWidth, {100})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), , Documents.Document.ReportTableHeaderColor)
                .AddCell(New Documents.Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, Me.PageNetWidth * 0.5, True, Documents.Style.HorizontalAlignments.Left), Nothing, Documents.Style.HorizontalAlignments.Center))
            End With
            Return Table
        End Function

        Private Function GetModelsOutputTable(family As GasBoilerTable) As Documents.Table

            ' Ten columns whose widths sum to 100. In the header calls the trailing numeric
            ' arguments act as column span and row span, and the counts add up. The title spans
            ' all 10 columns. No, Model and CatalogueNo each take 1 column by 4 rows, followed by
            ' spans of 3+3+1. Rows three to five then need 7, 5 and 5 cells, because the columns
            ' spanned from above are already filled.
            Dim Table As New Documents.Table(Me.PageNetWidth, {4, 26, 14, 9, 7, 8, 8, 8, 8, 8})
            With Table

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(_Strings.LocalizedString("HeatingOutput"), _Doc.GetStyle("HeaderExtraSmall"), , , , 10)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 4)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 4)
                .AddCell(_Strings.LocalizedString("CatalogueNo"), , , , , 1, 4)
                .AddCell(_Strings.LocalizedString("EnergyLabel"), , , , , 3, 1)
                .AddCell(_Strings.LocalizedString("Heating"), , , , , 3, 1)
                .AddCell(_Strings.LocalizedString("DHW"), , , , , 1, 1)
                .AddCell(_Strings.LocalizedString("Heating"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("DHW"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Efficiency"), , , , , 1)
                ' The last of the seven cells in this row is blank; it sits above the DHW output
                ' column.
                .AddCell("80/60°C")
                .AddCell("50/30°C")
                .AddCell("40/30°C")
                .AddCell("")

                .AddCells({"η", "Q<sub>H</sub>", "Q<sub>H</sub>", "Q<sub>H</sub>", "Q<sub>DHW</sub>"})
                ' Every power column uses the unit label chosen in the constructor, while
                ' efficiency is always shown in percent.
                .AddCells({"[%]", _unitP, _unitP, _unitP, _unitP})

                ' The active back colour applies to cells added after it, so data rows from here
                ' on have no fill while the header rows above keep the header colour.
                .Cell_ActiveBackColor = System.Drawing.Color.Empty

                Dim model As GasBoilerModel
                For Each model In family.Models
                    ' The row number comes from IndexOf, the model's first position plus one, so
                    ' the first model shows 1. The same model object listed twice would show the
                    ' same number both times.
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)       ' No
                    .AddCell(model.Name, , , Documents.Style.HorizontalAlignments.Left) ' Model
                    .AddCell(model.CatalogueNo, , , Documents.Style.HorizontalAlignments.Left) ' Catalogue No
                    ' Seven values complete the ten-column row. Efficiency is shown with one
                    ' decimal and the four outputs with two, in the current culture's number
                    ' format.
                    .AddCells({
                            String.Format("{0}", model.EnergyLabel_Heating),                ' Energy Label Heating
                            String.Format("{0}", model.EnergyLabel_DHW),                                     ' Energy Label DHW
                             String.Format("{0:N1}", model.efficiency),                          ' Efficiency "80/60°C", 
                             String.Format("{0:N2}", model.Q_80_60),                  ' Q Heating "80/60°C"                      
                             String.Format("{0:N2}", model.Q_50_30),                    ' Q Heating  "50/30°C"
                            String.Format("{0:N2}", model.Q_40_30),                 ' Q Heating  "40/30°C"
                            String.Format("{0:N2}", model.Q_DHW)                    ' Q Domestic Hot Water
                 })
                Next
            End With
            Return Table
        End Function

        Private Function GetModelsDimensionsTable(family As GasBoilerTable) As Documents.Table

            ' Ten columns split into 7 for dimensions and 3 for electrical data. No, Model and
            ' Voltage span 3 header rows and Power spans 2 columns. That leaves 7 cells each for
            ' the symbol row and the unit row.
            Dim Table As New Documents.Table(Me.PageNetWidth, {4, 26, 8, 8, 8, 8, 8, 14, 8, 8})
            With Table

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .AddCell(_Strings.LocalizedString("Dimensions"), _Doc.GetStyle("HeaderExtraSmall"), , , , 7)
                .AddCell(_Strings.LocalizedString("ElectricalData"), _Doc.GetStyle("HeaderExtraSmall"), , , , 3)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCells({
                          _Strings.LocalizedString("Height"),
                          _Strings.LocalizedString("Length"),
                          _Strings.LocalizedString("Width"),
                          _Strings.LocalizedString("Weight"),
                          _Strings.LocalizedString("Water")})
                .AddCell(_Strings.LocalizedString("Voltage"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Power"), , , , , 2)
                .AddCells({
                          "H",
                          "L",
                          "W",
                          "Wt",
                          "V",
                          "P<sub>max</sub>",
                            "P<sub>stand</sub>"})
                ' These units are written as literal text here, unlike the output table, which
                ' uses the labels read in the constructor.
                .AddCells({
                        "[mm]",
                         "[mm]",
                         "[mm]",
                         "[kg]",
                         "[lit]",
                         "[W]",
                         "[W]"})

                .Cell_ActiveBackColor = System.Drawing.Color.Empty

                Dim model As GasBoilerModel
                For Each model In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)       ' No
                    .AddCell(model.Name, , , Documents.Style.HorizontalAlignments.Left) ' Model
                    ' Sizes are shown as whole numbers and weight and water with one decimal. The
                    ' Width column is filled from Depth, and the final standby power cell is left
                    ' blank, which gives 2 + 8 = 10 cells.
                    .AddCells({
                            String.Format("{0:N0}", model.Height),                                  ' Height
                            String.Format("{0:N0}", model.Length),                                  ' Length
                            String.Format("{0:N0}", model.Depth),                                   ' Depth
                            String.Format("{0:N1}", model.KG),                                      ' Weight
                            String.Format("{0:N1}", model.WATER_LT),                                ' Water
                             String.Format("{0}", model.ElectricalSupply),                          ' Voltage 
                          String.Format("{0:N0}", model.Power),                 ' Power max                      
                            ""
                            })

                Next
            End With
            Return Table
        End Function

        Private Function GetModelsHeatConnectionsTable(family As GasBoilerTable) As Documents.Table

            ' Twelve columns: No and Model, then five columns for each of two ports (side, x, y,
            ' z, DN). The title spans 12 and each port caption spans 5. Side and DN span two rows,
            ' so the unit row only needs six cells, for the x/y/z columns of both ports.
            Dim Table As New Documents.Table(Me.PageNetWidth, {4, 26, 7, 6, 6, 6, 10, 7, 6, 6, 6, 10})
            With Table

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("HeatingConnectionPorts"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCell("Port1 , " & _Strings.LocalizedString("HeatingReturn"), , , , , 5)
                .AddCell("Port2 , " & _Strings.LocalizedString("HeatingFlow"), , , , , 5)


                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({
                          "x","y", "z"})
                .AddCell("DN", , , , , 1, 2)
                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({
                          "x", "y", "z"})
                .AddCell("DN", , , , , 1, 2)
                .AddCells({
                        "[mm]",
                         "[mm]",
                         "[mm]",
                         "[mm]",
                        "[mm]",
                        "[mm]"})


                .Cell_ActiveBackColor = System.Drawing.Color.Empty

                Dim model As GasBoilerModel
                For Each model In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)       ' No
                    .AddCell(model.Name, , , Documents.Style.HorizontalAlignments.Left) ' Model
                    ' Ten port values fill the row: coordinates as whole numbers, and side and
                    ' connection size as their own text.
                    .AddCells({
                            String.Format("{0}", model.Port1.Side),
                          String.Format("{0:N0}", model.Port1.X),
                          String.Format("{0:N0}", model.Port1.Y),
                       String.Format("{0:N0}", model.Port1.Z),
                       String.Format("{0}", model.Port1.DNViewValuePlusThread),
                       String.Format("{0}", model.Port2.Side),
                          String.Format("{0:N0}", model.Port2.X),
                          String.Format("{0:N0}", model.Port2.Y),
                       String.Format("{0:N0}", model.Port2.Z),
                        String.Format("{0}", model.Port2.DNViewValuePlusThread)
                                   })

                Next
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Same grid as the heating ports table, filled from Port4 and Port5. FillContent calls it
        ''' only for combi boilers.
        ''' </summary>
        Private Function GetModelsDHWConnectionsTable(family As GasBoilerTable) As Documents.Table

            Dim Table As New Documents.Table(Me.PageNetWidth, {4, 26, 7, 6, 6, 6, 10, 7, 6, 6, 6, 10})
            With Table

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Documents.Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DHWConnectionPorts"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12)
                .AddCell(_Strings.LocalizedString("No"), , , , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), , , , , 1, 3)
                .AddCell("Port4 , " & _Strings.LocalizedString("DomesticHotWater"), , , , , 5)
                .AddCell("Port5 , " & _Strings.LocalizedString("ColdWater"), , , , , 5)
                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({
                          "x","y", "z"})
                .AddCell("DN", , , , , 1, 2)
                .AddCell(_Strings.LocalizedString("Side"), , , , , 1, 2)
                .AddCells({
                          "x", "y", "z"})
                .AddCell("DN", , , , , 1, 2)
                .AddCells({
                        "[mm]",
                         "[mm]",
                         "[mm]",
                         "[mm]",
                        "[mm]",
                        "[mm]"})


                .Cell_ActiveBackColor = System.Drawing.Color.Empty

                Dim model As GasBoilerModel
                For Each model In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)       ' No
                    .AddCell(model.Name, , , Documents.Style.HorizontalAlignments.Left) ' Model
                    .AddCells({
                            String.Format("{0}", model.Port4.Side),
                          String.Format("{0:N0}", model.Port4.X),
                          String.Format("{0:N0}", model.Port4.Y),
                       String.Format("{0:N0}", model.Port4.Z),
                       String.Format("{0}", model.Port4.DNViewValuePlusThread),
                       String.Format("{0}", model.Port5.Side),
                          String.Format("{0:N0}", model.Port5.X),
                          String.Format("{0:N0}", model.Port5.Y),
                       String.Format("{0:N0}", model.Port5.Z),
                        String.Format("{0}", model.Port5.DNViewValuePlusThread)
                                   })

                Next
            End With
            Return Table
        End Function
#End Region

#Region " IDeferredProduction Implementation "

        ''' <summary>
        ''' Declared as part of the IDeferredProduction contract, next to FillContent.
        ''' </summary>
        Public Event FillStatusChanged As Documents.IDeferredProduction.FillStatusChangedEventHandler Implements Documents.IDeferredProduction.FillStatusChanged

#End Region
    End Class

End Namespace
