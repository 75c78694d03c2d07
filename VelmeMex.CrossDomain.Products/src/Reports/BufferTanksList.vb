' Builds a printable report section that lists buffer tank families. The constructor copies the
' families, loads localized labels, and takes the dimension and weight unit texts from the first
' model it finds. FillContent, the deferred-production entry point, later clears the section and
' rebuilds it. For each family it adds a header table, a dimension drawing, a per-model dimensions
' table and one connection-port table per port pair, with the a3-a4 and b3-b4 tables only when the
' family's flags are set. The table builders share the _Doc styles, the _Strings labels and the
' unit fields, and each returns a finished Table that FillContent adds to Content in a fixed
' order.
Imports System.ComponentModel
Imports System.Drawing
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products.HeatTransfer
Imports Units = VelmeMex.Units.Units
Imports VelmeMex.TSystem.ComponentModel
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization
Namespace Reports
    ''' <summary>
    ''' Content, Title, PageNetWidth and ForceEvenPageCount are used here without qualification, so
    ''' they come from Section or its bases.
    ''' </summary>
    Public Class BufferTanksList
        Inherits Section
        Implements IDeferredProduction
        ''' <summary>
        ''' Labels are looked up by key name; the constructor picks the resource set from the
        ''' application language, so labels follow the language that was active at construction, not
        ''' at FillContent time.
        ''' </summary>
        Private ReadOnly _Strings As LocalizedStrings
        ''' <summary>
        ''' Supplies every named style used by the tables and is handed to the base helper that sets
        ''' up the header and footer.
        ''' </summary>
        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As VelmeMex.Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' Holds a copy of the caller's list made in the constructor, so later changes to that list
        ''' do not change this report, although the family objects themselves are shared.
        ''' </summary>
        Private ReadOnly _Families As New List(Of VelmeMex.Products.ModelTable)
        ''' <summary>
        ''' Bracketed unit texts shown in the column headers; only _unitDim and _unitWt can be
        ''' replaced in the constructor, and the others always keep these values.
        ''' </summary>
        Private ReadOnly _unitA As String = "[m2]"
        Private ReadOnly _unitP As String = "[kW]"
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitQw As String = "[lit/h]"
        Private ReadOnly _unitQa As String = "[m3/h]"
        Private ReadOnly _unitPDw As String = "[mWS]"
        Private ReadOnly _unitWt As String = "[kg]"

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        ''' <summary>
        ''' The optional texts default to empty strings and Logo to Nothing; they are only stored
        ''' here and are used later by InitializeHeaderFooter and the section title. bufferTanks
        ''' must not be Nothing, because List.AddRange throws on a null collection.
        ''' </summary>
        Public Sub New(Document As Document, bufferTanks As IList(Of VelmeMex.Products.ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As VelmeMex.Documents.Image = Nothing, Optional FooterDate As String = "")
            MyBase.New("")
            ' The resource set name joins a fixed prefix with Application.Current.Language, so a
            ' different language value selects a different set of label texts.
            _Strings = New LocalizedStrings($"rptBufferTanksList_{VelmeMex.Applications.Application.Current.Language}")
            _Families.AddRange(bufferTanks)

            Title = _Strings("Title")
            ForceEvenPageCount = True
            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            ' Unit texts come from the first model of the first family only and are then reused
            ' for every family; with no families, or an empty first family, the bracketed defaults
            ' stay.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                ' The lookups use the names Diameter and KG, the same model properties that fill
                ' the dimensions table's diameter and weight columns.
                Dim propertyUnittexts = Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitDim = propertyUnittexts("Diameter")
                _unitWt = propertyUnittexts("KG")
            End If
        End Sub

        ''' <summary>
        ''' Passes the page-number words, together with the stored logo, office, date and project
        ''' name, to the base helper for project report headers and footers; SimpleLocalization.L
        ''' receives an English and a Greek wording for each word.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim Page = SimpleLocalization.L("Page", "Σελίδα")
            Dim [of] = SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, Page, [of])
        End Sub

        ''' <summary>
        ''' Clears Content first, so a second call rebuilds the section instead of appending another
        ''' copy; the header and footer are set up before any content is added.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent
            Content.Clear()

            InitializeHeaderFooter()
            ' The title line shows the localized Project label followed by the office and project
            ' names joined with one space; when both are empty, that text is a single space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings("Project"), _OfficeName & " " & _ProjectName))

            ' The loop converts every entry of _Families to BufferTankTable, so each item must be
            ' of that type or the conversion throws.
            For Each bufferTank As BufferTankTable In _Families
                ' Each family begins with a Heading3-styled bookmark named after its full name,
                ' placed ahead of its tables.
                Content.Add(New Bookmark(bufferTank.FullName, _Doc.GetStyle(Style.StyleType.Heading3)))
                Content.Add(GetHeaderTable(bufferTank))
                ' Paragraphs holding a single space in the ExtraSmall style serve as vertical gaps
                ' between tables; two in a row give the wider gap before the port tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetDimensionDrawingTable(bufferTank))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsDimensionsTable(bufferTank))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                ' Pairs a1-a2 and b1-b2 are added for every family, while a3-a4 and b3-b4 depend
                ' on the family flags, matching the yes/no rows of the header table.
                Content.Add(GetModelsConnectionsTable_a1_a2(bufferTank))
                If bufferTank.IsPortPair_a3_a4 Then
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                    Content.Add(GetModelsConnectionsTable_a3_a4(bufferTank))
                End If
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                Content.Add(GetModelsConnectionsTable_b1_b2(bufferTank))
                If bufferTank.IsPortPair_b3_b4 Then
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
                    Content.Add(GetModelsConnectionsTable_b3_b4(bufferTank))
                End If
                ' A page break follows every family except the one that is the same object as
                ' LastItem; because the test compares references, a family object that also
                ' appears earlier in the list gets no break at that earlier position either.
                If bufferTank IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak)
            Next

            ' With no families the loop adds nothing, so this paragraph joins the localized
            ' no-data text with the section title instead.
            If _Families.Count = 0 Then
                Content.Add(New Paragraph($"{_Strings("%%ProjectHasNo%%")} {Title}", _Doc.GetStyle("Plain")))
            End If
        End Sub

        ''' <summary>
        ''' Builds a two-column label/value table with widths 25 and 75. Labels are given the report
        ''' header colour, and values stay uncoloured because the active back colour is Empty.
        ''' </summary>
        Private Function GetHeaderTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 25, 75)
            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Color.Empty
                ' Cells fill the two columns left to right, so each label call followed by a value
                ' call forms one row.
                .AddCell(_Strings("Manufacturer"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings("Series"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings("Family"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings("Type"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.NumberOfHeatExchangers.ToString)
                .AddCell(_Strings("Standards"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.Standards)
                .AddCell(_Strings("IsPortPair_a1_a2"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                ' The a1-a2 and b1-b2 rows always show a fixed Greek yes, because those port
                ' tables are always added; the a3-a4 and b3-b4 rows switch between the Greek yes
                ' and no words according to the family flags.
                .AddCell("Ναί")
                .AddCell(_Strings("IsPortPair_a3_a4"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(If(family.IsPortPair_a3_a4, "Ναί", "Όχι"))
                .AddCell(_Strings("IsPortPair_b1_b2"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell("Ναί")
                .AddCell(_Strings("IsPortPair_b3_b4"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(If(family.IsPortPair_b3_b4, "Ναί", "Όχι"))
                .AddCell(_Strings("TankMaxPressure"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                ' N0 formats with no decimals and with culture group separators; for example, 1600
                ' becomes "1,600" under an English culture.
                .AddCell(family.TankMaxPressure.ToString("N0"))
                .AddCell(_Strings("TankMaxTemperature"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(family.TankMaxTemperature.ToString("N0"))
                .AddCell(_Strings("Notes"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                ' Notes use the smaller ExtraSmallValue style instead of the active SmallLabel
                ' style.
                .AddCell(family.Notes, _Doc.GetStyle("ExtraSmallValue"))
                ' The Link row appears only when the family has models, and it shows the first
                ' model's product data sheet alone.
                If family.Models.Count > 0 Then
                    .AddCell("Link", backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet, _Doc.GetStyle("ExtraSmallValue"))
                End If
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds a one-column table with a centred caption row in the header colour, followed by
        ''' the family image in its own centred cell, scaled to half of PageNetWidth.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 100)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings("IndicativePhoto"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New VelmeMex.Documents.Image(family.ImageBitmap, PageNetWidth * 0.5, True), aHorizontalAlignment:=Style.HorizontalAlignments.Center))
            End With
            Return t
        End Function

        ''' <summary>
        ''' Uses the same layout as the photo table but shows the dimension drawing; with a
        ''' PageNetWidth of 170, for example, the image width is 85.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 100)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings("DimensionDrawing"), backcolor:=VelmeMex.Documents.Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New VelmeMex.Documents.Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5, True), aHorizontalAlignment:=Style.HorizontalAlignments.Center))
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds eight columns with widths 4, 23, 23, 11, 9, 10, 10 and 10, which add up to 100.
        ''' No, Model and CatalogueNo span three rows down the left. Weight and InsulationThickness
        ''' span two rows, so the symbol row (V, D, H) and the five-cell unit row fill only the
        ''' remaining columns.
        ''' </summary>
        Private Function GetModelsDimensionsTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 23, 23, 11, 9, 10, 10, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                ' The caption spans all eight columns and passes its own HeaderExtraSmall style;
                ' every other cell takes the active Small style.
                .AddCell(_Strings("Dimensions"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=8)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("CatalogueNo"), rowspan:=3)
                .AddCells(_Strings("WaterCapacity"), _Strings("Diameter"), _Strings("Height"))
                .AddCell(_Strings("Weight"), rowspan:=2)
                .AddCell(_Strings("InsulationThickness"), rowspan:=2)
                .AddCells("V", "D", "H")
                ' Capacity is always shown in a fixed "lit" unit; diameter, height and insulation
                ' thickness share _unitDim, and weight uses _unitWt.
                .AddCells("lit", _unitDim, _unitDim, _unitWt, _unitDim)
                ' The header rows are coloured, and switching the active back colour to Empty here
                ' leaves the data rows uncoloured.
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    ' The row number is the model's IndexOf position plus one; for example, the
                    ' third model gets "3".
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    ' Seven values follow the row number to complete the eight columns. Capacity,
                    ' diameter, height and weight use one decimal and insulation thickness uses
                    ' none, so a diameter of 650 shows as "650.0".
                    .AddCells(model.Name, model.CatalogueNo, String.Format("{0:N1}", model.WATER_LT), String.Format("{0:N1}", model.Diameter), String.Format("{0:N1}", model.Height), String.Format("{0:N1}", model.KG), String.Format("{0:N0}", model.InsulationThickness))
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds twelve columns: No, Model, then five per port (side, h, φ, z, DN). No and Model
        ''' span three rows beside two five-column port captions. Side and DN span two rows, so the
        ''' h/φ/z symbols and the six unit cells fill only the remaining columns.
        ''' </summary>
        Private Function GetModelsConnectionsTable_a1_a2(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_Strings("ConnectionPortsWithThermalSource")} 1, a1-a2", _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port_a1"), colspan:=5)
                .AddCell(_Strings("Port_a2"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    ' Eleven values follow the row number: side, height, angle, z and DN text for
                    ' a1, then the same for a2. The numeric values are rounded to whole numbers
                    ' with N0, so an angle of 44.6 shows as 45.
                    .AddCells(model.Name, $"{model.Port_a1.Side}", $"{model.Port_a1.Height:N0}", $"{model.Port_a1.Angle:N0}", $"{model.Port_a1.Z:N0}", $"{model.Port_a1.DNViewValuePlusThread}", $"{model.Port_a2.Side}", $"{model.Port_a2.Height:N0}", $"{model.Port_a2.Angle:N0}", $"{model.Port_a2.Z:N0}", $"{model.Port_a2.DNViewValuePlusThread}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Uses the same layout as the a1-a2 table, reads Port_a3 and Port_a4, and is captioned as
        ''' thermal source 2; FillContent adds it only when the family's a3-a4 flag is set.
        ''' </summary>
        Private Function GetModelsConnectionsTable_a3_a4(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_Strings("ConnectionPortsWithThermalSource")} 2, a3-a4", _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port_a3"), colspan:=5)
                .AddCell(_Strings("Port_a4"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCells(model.Name, $"{model.Port_a3.Side}", $"{model.Port_a3.Height:N0}", $"{model.Port_a3.Angle:N0}", $"{model.Port_a3.Z:N0}", $"{model.Port_a3.DNViewValuePlusThread}", $"{model.Port_a4.Side}", $"{model.Port_a4.Height:N0}", $"{model.Port_a4.Angle:N0}", $"{model.Port_a4.Z:N0}", $"{model.Port_a4.DNViewValuePlusThread}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Uses the same twelve-column port layout with the thermal-zone caption and ports b1 and
        ''' b2; FillContent adds it for every family.
        ''' </summary>
        Private Function GetModelsConnectionsTable_b1_b2(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_Strings("ConnectionPortsWithThermalZone")} 1, b1-b2", _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port_b1"), colspan:=5)
                .AddCell(_Strings("Port_b2"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCells(model.Name, $"{model.Port_b1.Side}", $"{model.Port_b1.Height:N0}", $"{model.Port_b1.Angle:N0}", $"{model.Port_b1.Z:N0}", $"{model.Port_b1.DNViewValuePlusThread}", $"{model.Port_b2.Side}", $"{model.Port_b2.Height:N0}", $"{model.Port_b2.Angle:N0}", $"{model.Port_b2.Z:N0}", $"{model.Port_b2.DNViewValuePlusThread}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Uses the same layout with the thermal-zone caption numbered 2 and ports b3 and b4;
        ''' FillContent adds it only when the family's b3-b4 flag is set.
        ''' </summary>
        Private Function GetModelsConnectionsTable_b3_b4(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell($"{_Strings("ConnectionPortsWithThermalZone")} 2, b3-b4", _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port_b3"), colspan:=5)
                .AddCell(_Strings("Port_b4"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCells(model.Name, $"{model.Port_b3.Side}", $"{model.Port_b3.Height:N0}", $"{model.Port_b3.Angle:N0}", $"{model.Port_b3.Z:N0}", $"{model.Port_b3.DNViewValuePlusThread}", $"{model.Port_b4.Side}", $"{model.Port_b4.Height:N0}", $"{model.Port_b4.Angle:N0}", $"{model.Port_b4.Z:N0}", $"{model.Port_b4.DNViewValuePlusThread}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds nine columns: No, Model, four coil values (area, capacity, flow, pressure drop)
        ''' and three hot water values (heating time, continuous flow, 10-minute flow). No and Model
        ''' span four rows so they cover the group, name, symbol and unit rows.
        ''' </summary>
        Private Function GetModelHeatExchangerTable(index As Integer, family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 33, 9, 9, 9, 9, 9, 9, 9)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                ' The same index numbers the caption and also selects the exchanger from each
                ' model's GetHeatExchangers list, so it must be a valid position in every model's
                ' list.
                .AddCell(SimpleLocalization.L($"Heat exchanger {index}", $"Εναλλάκτης {index}"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=9)
                .AddCell(_Strings("No"), rowspan:=4)
                .AddCell(_Strings("Model"), rowspan:=4)
                .AddCell(_Strings("CoilData"), colspan:=4)
                .AddCell(_Strings("DHWProduction"), colspan:=3)
                .AddCells(_Strings("Area"), _Strings("HeatingCapacity"), _Strings("FlowRate"), _Strings("PressureDrop"), _Strings("HeatingTime"), _Strings("FlowContinuous"), _Strings("Flow10min"))
                .AddCells("A", "Q", "G", "Dp", "RR", "G", "G 10 min")
                ' Both hot water flow columns share the flow column's _unitQw, and heating time is
                ' always shown in minutes.
                .AddCells(_unitA, _unitP, _unitQw, _unitPDw, "[min]", _unitQw, _unitQw)
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    Dim heatexchanger = model.GetHeatExchangers()(index)
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    ' All seven numbers use one decimal; for example, a pressure drop of 1.84
                    ' shows as "1.8".
                    .AddCells(model.Name, heatexchanger.CoilArea.ToString("N1"), heatexchanger.Power_Q.ToString("N1"), heatexchanger.G.ToString("N1"), heatexchanger.Dp.ToString("N1"), heatexchanger.RR.ToString("N1"), heatexchanger.G_CONTINUOUS.ToString("N1"), heatexchanger.G_10MIN.ToString("N1"))
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds the twelve-column port layout for the indexed heat exchanger, with Inlet under
        ''' the Port3 caption and Outlet under Port4; its cells use the ExtraSmallValue style
        ''' instead of Small.
        ''' </summary>
        Private Function GetModelHeatExchangerConnectionsTable(index As Integer, family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(SimpleLocalization.L($"Heat exchanger {index}: Connection ports", $"Εναλλάκτης {index}: Θύρες σύνδεσης"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port3"), colspan:=5)
                .AddCell(_Strings("Port4"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    ' The exchanger lookup matches GetModelHeatExchangerTable, so the same rule on
                    ' index applies.
                    Dim heatexchanger = model.GetHeatExchangers()(index)
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCells(model.Name, $"{heatexchanger.Inlet.Side}", $"{heatexchanger.Inlet.Height:N0}", $"{heatexchanger.Inlet.Angle:N0}", $"{heatexchanger.Inlet.Z:N0}", $"{heatexchanger.Inlet.DNViewValuePlusThread}", $"{heatexchanger.Outlet.Side}", $"{heatexchanger.Outlet.Height:N0}", $"{heatexchanger.Outlet.Angle:N0}", $"{heatexchanger.Outlet.Z:N0}", $"{heatexchanger.Outlet.DNViewValuePlusThread}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds the caption and the three header rows of the twelve-column port layout for the
        ''' lower heat exchanger, in the ExtraSmallValue style.
        ''' </summary>
        Private Function GetModelsLowerExchangerConnectionsTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings("LowerHeatExchangerPorts"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port3"), colspan:=5)
                .AddCell(_Strings("Port4"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
            End With
            Return t
        End Function

        ''' <summary>
        ''' Uses the same nine-column data layout as GetModelHeatExchangerTable, but reads
        ''' HeatExchanger1 directly instead of an index, under the UpperHeatExchangerData caption.
        ''' </summary>
        Private Function GetModelsUpperExchangerTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 33, 9, 9, 9, 9, 9, 9, 9)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings("UpperHeatExchangerData"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=9)
                .AddCell(_Strings("No"), rowspan:=4)
                .AddCell(_Strings("Model"), rowspan:=4)
                .AddCell(_Strings("CoilData"), colspan:=4)
                .AddCell(_Strings("DHWProduction"), colspan:=3)
                .AddCells(_Strings("Area"), _Strings("HeatingCapacity"), _Strings("FlowRate"), _Strings("PressureDrop"), _Strings("HeatingTime"), _Strings("FlowContinuous"), _Strings("Flow10min"))
                .AddCells("A", "Q", "G", "Dp", "RR", "G", "G 10 min")
                .AddCells(_unitA, _unitP, _unitQw, _unitPDw, "[min]", _unitQw, _unitQw)
                .Cell_ActiveBackColor = Color.Empty
                For Each model As BufferTankModel In family.Models
                    .AddCell((family.Models.IndexOf(model) + 1).ToString)
                    .AddCells(model.Name, $"{model.HeatExchanger1.CoilArea:N1}", $"{model.HeatExchanger1.Power_Q:N1}", $"{model.HeatExchanger1.G:N1}", $"{model.HeatExchanger1.Dp:N1}", $"{model.HeatExchanger1.RR:N1}", $"{model.HeatExchanger1.G_CONTINUOUS:N1}", $"{model.HeatExchanger1.G_10MIN:N1}")
                Next
            End With
            Return t
        End Function

        ''' <summary>
        ''' Builds the caption and header rows of the twelve-column port layout for the upper heat
        ''' exchanger in the Small style; after the header, the back colour is reset to Empty as in
        ''' the other tables.
        ''' </summary>
        Private Function GetModelsUpperExchangerConnectionsTable(family As BufferTankTable) As Table
            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = VelmeMex.Documents.Document.ReportTableHeaderColor
                .AddCell(_Strings("UpperHeatExchangerPorts"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
                .AddCell(_Strings("No"), rowspan:=3)
                .AddCell(_Strings("Model"), rowspan:=3)
                .AddCell(_Strings("Port3"), colspan:=5)
                .AddCell(_Strings("Port4"), colspan:=5)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCell(_Strings("Side"), rowspan:=2)
                .AddCells("h", "φ", "z")
                .AddCell("DN", rowspan:=2)
                .AddCells("[mm]", "[deg]", "[mm]", "[mm]", "[deg]", "[mm]")
                .Cell_ActiveBackColor = Color.Empty
            End With
            Return t
        End Function
    End Class
End Namespace
