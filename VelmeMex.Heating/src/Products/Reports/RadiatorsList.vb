' Builds a report section that describes each radiator family handed to it. For every family it
' lays out a table of family facts, an indicative photo, a dimension drawing, and per-model tables
' of dimensions, nominal heat output and side connections. Bottom connections are added for
' centrally connected families. The constructor copies the families and captures the document,
' branding and unit texts, but no content exists until FillContent runs. FillContent clears the
' section, rebuilds the header and footer, then calls the private table builders in a fixed order,
' separating tables with small spacer paragraphs and families with page breaks.
Imports VelmeMex.Documents
Imports VelmeMex.Products
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel

Namespace Products.Reports

    ''' <summary>
    ''' Content is deferred: after construction the section holds no tables, and they are produced
    ''' only when FillContent is called through IDeferredProduction.
    ''' </summary>
    Public Class RadiatorsList : Inherits Section : Implements IDeferredProduction

        Private ReadOnly _Strings As Localization.LocalizedStrings
        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' Filled once in the constructor. Every element must be a RadiatorTable, because
        ''' FillContent iterates it with a RadiatorTable loop variable, and any other ModelTable
        ''' raises InvalidCastException there.
        ''' </summary>
        Private ReadOnly _Families As New List(Of ModelTable)
        ''' <summary>
        ''' These unit labels keep their literal defaults unless the constructor finds a first
        ''' model. They feed only the header rows of the dimensions and output tables.
        ''' </summary>
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitP As String = "[W]"
        Private ReadOnly _unitWt As String = "[kg]"

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, ByVal Families As IEnumerable(Of ModelTable), Optional ByVal OfficeName As String = "", Optional ByVal ProjectName As String = "", Optional ByVal Logo As Documents.Image = Nothing, Optional ByVal FooterDate As String = "")

            MyBase.New("")

            ' The resource name joins the runtime type name with the current language, giving
            ' rptRadiatorsList_ followed by the language value, so a derived type would look up a
            ' different resource set.
            _Strings = New Localization.LocalizedStrings($"rpt{TypeName(Me)}_{Applications.Application.Current.Language}")

            ' AddRange enumerates Families once here, so later changes to the caller's sequence do
            ' not reach the report, although the list holds the same family objects.
            _Families.AddRange(Families)

            ' Title is reused by FillContent for the section heading and for the empty-project
            ' message.
            Me.Title = _Strings("Title")
            ForceEvenPageCount = True

            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            ' Get Unit Texts
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                ' Unit texts come only from the first model of the first family and are applied to
                ' every family's tables. With no families, or an empty first family, the defaults
                ' stay. The keys Q60, Height and KG must be present, or the dictionary indexer
                ' throws KeyNotFoundException.
                Dim dTexts As Dictionary(Of String, String) = Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitP = dTexts("Q60")
                _unitDim = dTexts("Height")
                _unitWt = dTexts("KG")
            End If

        End Sub

        ''' <summary>
        ''' Public, but also called at the start of every FillContent run, so the header and footer
        ''' are rebuilt from the constructor's fields each time content is produced.
        ''' </summary>
        Public Sub InitializeHeaderFooter()

            Dim PageTxt As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim FromTxt As String = SimpleLocalization.L("from", "από")
            ' The Page and from words come from SimpleLocalization rather than from the report's
            ' own string set.
            MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageTxt, FromTxt)

        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Clearing first lets FillContent run more than once without duplicating tables.
            Me.Content.Clear()

            InitializeHeaderFooter()

            ' The project line joins office name and project name with a space, so with both left
            ' at their empty defaults it is a single space.
            Me.Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Me.Title, _Strings("Project"), $"{_OfficeName} {_ProjectName}"))

            For Each T As RadiatorTable In _Families

                ' Each family opens with a Heading3 bookmark named by its FullName, placed before
                ' its tables.
                Me.Content.Add(New Bookmark(T.FullName, _Doc.GetStyle(Style.StyleType.Heading3)))

                Me.Content.Add(GetHeaderTable(T))
                ' The same blank ExtraSmall paragraph separates each consecutive pair of tables.
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetIndicativePhotoTable(T))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetDimensionDrawingTable(T))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetModelsDimensionsTable(T))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetModelsOutputTable(T))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetModelsLeftConnectionsTable(T))
                Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Inherit))
                Me.Content.Add(GetModelsRightConnectionsTable(T))
                ' The bottom connection table for Port5 and Port6 is emitted only for centrally
                ' connected families; the other families end with the right-side table.
                If T.CentrallyConnected Then
                    Me.Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmallValue"), Style.HorizontalAlignments.Inherit))
                    Me.Content.Add(GetModelsCenterConnectionsTable(T))
                End If

                ' The Is comparison with LastItem puts a page break between families and none
                ' after the final one. If the last family object also appears earlier in the list,
                ' that earlier occurrence gets no break either.
                If Not T Is _Families.ToExtendedList.LastItem Then
                    Me.Content.Add(New PageBreak())
                End If

            Next

            ' With no families the loop adds nothing, so only the title block and this message
            ' appear.
            If _Families.Count = 0 Then
                Me.Content.Add(New Paragraph($"{_Strings("ProjectHasNo")} {Me.Title}", _Doc.GetStyle("Plain"), Style.HorizontalAlignments.Inherit))
            End If

        End Sub

        ''' <summary>
        ''' Two-column label/value table whose widths 25 and 75 sum to 100. Each pair of AddCell
        ''' calls fills one row: the label cell takes the report header colour and the value cell
        ''' takes the empty active back colour.
        ''' </summary>
        Private Function GetHeaderTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {25, 75})
            With t

                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Color.Empty

                .AddCell(_Strings("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)

                .AddCell(_Strings("Series"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)

                .AddCell(_Strings("Family"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Name)

                .AddCell("Τύπος", Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.RadiatorType.ToString)

                .AddCell(_Strings("CentrallyConnected"), Nothing, Document.ReportTableHeaderColor)
                ' Booleans print through ToString, so these cells read True or False rather than
                ' localized text.
                .AddCell(family.CentrallyConnected.ToString)

                .AddCell(_Strings("BuiltInValveUnit"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.BuiltInValveUnit.ToString)

                .AddCell("Standards", Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Standards)

                .AddCell(_Strings("Notes"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Notes)

                ' The Link row is skipped for a family without models; otherwise it shows the data
                ' sheet of the first model only.
                If family.Models.Count > 0 Then
                    .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If

            End With

            Return t

        End Function

        ''' <summary>
        ''' Single-column table with a caption row in the header colour, followed by the family
        ''' image scaled to half the net page width and centred.
        ''' </summary>
        Private Function GetIndicativePhotoTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {100}) : With t
                ' KeepTogether is set on this table and on every later table, but not on the
                ' header table.
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New Documents.Image(family.ImageBitmap, Me.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Center)))
            End With
            Return t
        End Function

        ''' <summary>
        ''' Same layout as the photo table, using the dimension drawing bitmap instead.
        ''' </summary>
        Private Function GetDimensionDrawingTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {100}) : With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, Me.PageNetWidth * 0.5, True, Style.HorizontalAlignments.Center)))
            End With
            Return t
        End Function

        ''' <summary>
        ''' Eight columns whose widths 4+23+23+5×10 add up to 100, and the title passes 8 last,
        ''' matching that count. No, Model and CatalogueNo pass 1 and 3, and the next three header
        ''' rows give five cells each, which fills eight columns only if those three labels cover
        ''' all three header rows.
        ''' </summary>
        Private Function GetModelsOutputTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {4, 23, 23, 10, 10, 10, 10, 10}) : With t

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("NominalHeatOutput"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 8)
                .AddCell(_Strings("No"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Model"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("CatalogueNo"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)

                ' Each temperature set lines up with the ΔTn row below it. For example, 75/65/20°C
                ' has a mean water temperature of 70°C, which is 50 above the 20°C room, hence
                ' ΔTn=50°C.
                .AddCells({"90/70/20°C", "75/65/20°C", "65/55/20°C", "55/45/20°C", "45/40/20°C"})

                .AddCells({"ΔΤ<sub>n</sub>=60°C", "ΔΤ<sub>n</sub>=50°C", "ΔΤ<sub>n</sub>=40°C", "ΔΤ<sub>n</sub>=30°C", "ΔΤ<sub>n</sub>=22°C"})

                .AddCells({_unitP, _unitP, _unitP, _unitP, _unitP})

                .Cell_ActiveBackColor = Color.Empty
                ' One row per model in list order. The row number is IndexOf+1, so the first model
                ' shows 1, and a model object listed twice shows the number of its first
                ' occurrence both times.
                For Each m As RadiatorModel In family.Models
                    .AddCell((family.Models.IndexOf(m) + 1).ToString, Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top)
                    .AddCell(m.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    .AddCell(m.CatalogueNo, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    ' Outputs that are zero or negative print as empty cells. Positive ones use
                    ' N0, so 1234 shows as 1,234 under a culture with comma grouping.
                    .AddCells({If(m.Q60 > 0, $"{m.Q60:N0}", ""),
                               If(m.Q50 > 0, $"{m.Q50:N0}", ""),
                               If(m.Q42 > 0, $"{m.Q42:N0}", ""),
                               If(m.Q30 > 0, $"{m.Q30:N0}", ""),
                               If(m.Q22 > 0, $"{m.Q22:N0}", "")})
                Next

            End With
            Return t
        End Function

        ''' <summary>
        ''' Eight columns with widths 4+24+6×12 = 100. After the title row, three header rows each
        ''' give eight cells (label, symbol, unit), with blanks under No and Model.
        ''' </summary>
        Private Function GetModelsDimensionsTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {4, 24, 12, 12, 12, 12, 12, 12}) : With t

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("Dimensions"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 8)
                .AddCells({_Strings("No"), _Strings("Model"), _Strings("Height"), _Strings("Lenght"), _Strings("Depth"), _Strings("MoufaWall"), _Strings("Weight"), _Strings("Water")})
                .AddCells({"", "", "H", "L", "D", "C", "", "V"})
                ' Weight takes the unit text from the constructor, while water volume always shows
                ' the literal lit.
                .AddCells({"", "", _unitDim, _unitDim, _unitDim, _unitDim, _unitWt, "lit"})

                .Cell_ActiveBackColor = Color.Empty
                For Each m As RadiatorModel In family.Models
                    .AddCell((family.Models.IndexOf(m) + 1).ToString, Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top)
                    .AddCell(m.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    ' Sizes use N0, and weight and water use N1, so a weight of 12.34 shows as
                    ' 12.3. Unlike the output table, zero values still print, as 0 or 0.0.
                    .AddCells({String.Format("{0:N0}", m.Height),
                               String.Format("{0:N0}", m.Length),
                               String.Format("{0:N0}", m.Depth),
                               String.Format("{0:N0}", m.SOMA_C),
                               String.Format("{0:N1}", m.KG),
                               String.Format("{0:N1}", m.WATER_LT)})
                Next

            End With
            Return t
        End Function

        ''' <summary>
        ''' Left-side connections in eleven columns, widths 4+24+9×8 = 100. The title passes 11, and
        ''' No, Model and Side pass 1 and 3. Each port header passes 4, so the first header row
        ''' fills 3+4+4 = 11 columns, and the two later header rows carry the eight x/y/z/DN cells
        ''' under the two ports.
        ''' </summary>
        Private Function GetModelsLeftConnectionsTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {4, 24, 8, 8, 8, 8, 8, 8, 8, 8, 8}) : With t

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("LeftSideConnections"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 11)
                .AddCell(_Strings("No"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Model"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Side"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell($"Port1 , {_Strings("WaterInlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)
                .AddCell($"Port2 , {_Strings("WaterOutlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)

                .AddCells({"x", "y", "z", "DN", "x", "y", "z", "DN"})
                ' Port coordinates are labelled with the literal [mm], not with the unit text
                ' taken from the constructor.
                .AddCells({"[mm]", "[mm]", "[mm]", "", "[mm]", "[mm]", "[mm]", ""})

                .Cell_ActiveBackColor = Color.Empty
                For Each m As RadiatorModel In family.Models
                    .AddCell((family.Models.IndexOf(m) + 1).ToString, Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top)
                    .AddCell(m.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    ' Each row is No and Model, then nine cells: the Side column shows Port1's
                    ' side only, followed by x, y, z and DN text for Port1 and then for Port2,
                    ' giving 2+9 = 11 cells.
                    .AddCells({String.Format("{0}", m.Port1.Side),
                               String.Format("{0:N0}", m.Port1.X),
                               String.Format("{0:N0}", m.Port1.Y),
                               String.Format("{0:N0}", m.Port1.Z),
                               String.Format("{0}", m.Port1.DNViewValuePlusThread),
                               String.Format("{0:N0}", m.Port2.X),
                               String.Format("{0:N0}", m.Port2.Y),
                               String.Format("{0:N0}", m.Port2.Z),
                               String.Format("{0}", m.Port2.DNViewValuePlusThread)})
                Next

            End With
            Return t
        End Function

        ''' <summary>
        ''' Same layout and cell count as the left-side table, with Port3 as inlet and Port4 as
        ''' outlet; the Side column shows Port3's side.
        ''' </summary>
        Private Function GetModelsRightConnectionsTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {4, 24, 8, 8, 8, 8, 8, 8, 8, 8, 8}) : With t

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("RightSideConnections"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 11)
                .AddCell(_Strings("No"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Model"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Side"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell($"Port3 , {_Strings("WaterInlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)
                .AddCell($"Port4 , {_Strings("WaterOutlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)

                .AddCells({"x", "y", "z", "DN", "x", "y", "z", "DN"})
                .AddCells({"[mm]", "[mm]", "[mm]", "", "[mm]", "[mm]", "[mm]", ""})

                .Cell_ActiveBackColor = Color.Empty
                For Each m As RadiatorModel In family.Models
                    .AddCell((family.Models.IndexOf(m) + 1).ToString, Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top)
                    .AddCell(m.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    ' Coordinates use N0, and DN text is taken unformatted from
                    ' DNViewValuePlusThread, as in the left-side table.
                    .AddCells({String.Format("{0}", m.Port3.Side),
                               String.Format("{0:N0}", m.Port3.X),
                               String.Format("{0:N0}", m.Port3.Y),
                               String.Format("{0:N0}", m.Port3.Z),
                               String.Format("{0}", m.Port3.DNViewValuePlusThread),
                               String.Format("{0:N0}", m.Port4.X),
                               String.Format("{0:N0}", m.Port4.Y),
                               String.Format("{0:N0}", m.Port4.Z),
                               String.Format("{0}", m.Port4.DNViewValuePlusThread)})
                Next

            End With
            Return t
        End Function

        ''' <summary>
        ''' Same layout again for Port5 and Port6 under the bottom-side title. FillContent calls it
        ''' only for centrally connected families, so these ports are read only for those families.
        ''' </summary>
        Private Function GetModelsCenterConnectionsTable(ByVal family As RadiatorTable) As Documents.Table
            Dim t As New Table(Me.PageNetWidth, {4, 24, 8, 8, 8, 8, 8, 8, 8, 8, 8}) : With t

                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings("BottomSideConnections"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 11)
                .AddCell(_Strings("No"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Model"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell(_Strings("Side"), Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 1, 3)
                .AddCell($"Port5 , {_Strings("WaterInlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)
                .AddCell($"Port6 , {_Strings("WaterOutlet")}", Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top, 4)

                .AddCells({"x", "y", "z", "DN", "x", "y", "z", "DN"})
                .AddCells({"[mm]", "[mm]", "[mm]", "", "[mm]", "[mm]", "[mm]", ""})

                .Cell_ActiveBackColor = Color.Empty
                For Each m As RadiatorModel In family.Models
                    .AddCell((family.Models.IndexOf(m) + 1).ToString, Nothing, Color.Empty, Style.HorizontalAlignments.Inherit, Style.VerticalAlignments.Top)
                    .AddCell(m.Name, Nothing, Color.Empty, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Top)
                    ' The Side column comes from Port5 alone, and Port6 contributes only its
                    ' coordinates and DN text.
                    .AddCells({String.Format("{0}", m.Port5.Side),
                               String.Format("{0:N0}", m.Port5.X),
                               String.Format("{0:N0}", m.Port5.Y),
                               String.Format("{0:N0}", m.Port5.Z),
                               String.Format("{0}", m.Port5.DNViewValuePlusThread),
                               String.Format("{0:N0}", m.Port6.X),
                               String.Format("{0:N0}", m.Port6.Y),
                               String.Format("{0:N0}", m.Port6.Z),
                               String.Format("{0}", m.Port6.DNViewValuePlusThread)})
                Next

            End With
            Return t
        End Function

    End Class

End Namespace
