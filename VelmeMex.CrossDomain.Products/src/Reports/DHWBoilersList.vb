' Builds a localized report section that lists DHWBoilerTable families, one block of tables per
' family: a header table, a dimension drawing, a dimensions table, and the lower coil's data and
' port tables, plus matching upper-coil tables for double-coil families. The constructor copies
' the families and loads localized strings for the current language. It also takes unit labels
' from the first model of the first family, and every family's tables then share those labels.
' Nothing is laid out until FillContent, the IDeferredProduction entry point, runs. FillContent
' rebuilds Content from scratch, sets up the header and footer, and calls the private table
' builders in a fixed order, each returning a standalone Table of header rows followed by one
' numbered row per model.
Imports System.Drawing
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel


Namespace Reports
    ''' <summary>
    ''' A Section whose Content stays empty until FillContent is called, so the constructor only
    ''' gathers inputs and unit labels.
    ''' </summary>
    Public Class DHWBoilersList : Inherits Section : Implements IDeferredProduction

        ''' <summary>
        ''' Every title and column label in the tables is looked up through this, from a resource
        ''' whose name combines the runtime type name and the application language.
        ''' </summary>
        Private ReadOnly _Strings As LocalizedStrings
        Private ReadOnly _Doc As Documents.Document
        ''' <summary>
        ''' The office and project names are passed to the page header and footer, and are also
        ''' joined with a space in the section title.
        ''' </summary>
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""

        ''' <summary>
        ''' The logo and footer date are stored unchanged and used only by InitializeHeaderFooter.
        ''' </summary>
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""
        ''' <summary>
        ''' A new list filled once in the constructor, so adding or removing items in the caller's
        ''' list afterwards doesn't change which families are reported; the family objects
        ''' themselves are shared, not cloned.
        ''' </summary>
        Private ReadOnly _Families As New List(Of ModelTable)

        ''' <summary>
        ''' These defaults stay in force when there are no families or the first family has no
        ''' models; ReadOnly still lets the constructor overwrite them.
        ''' </summary>
        Private ReadOnly _unitA As String = "[m2]"
        Private ReadOnly _unitP As String = "[kW]"
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitQw As String = "[lit/h]"
        Private ReadOnly _unitQa As String = "[m3/h]"
        Private ReadOnly _unitPDw As String = "[mWS]"
        Private ReadOnly _unitWt As String = "[kg]"

#Region " Constructors "
        ''' <summary>
        ''' Only Document and DHWBoilers are required; the optional arguments default to empty
        ''' strings or Nothing and are only forwarded to the header, footer and section title.
        ''' </summary>
        Public Sub New(Document As Documents.Document, DHWBoilers As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Documents.Image = Nothing, Optional FooterDate As String = "")

            MyBase.New("")

            ' For this class TypeName(Me) yields "DHWBoilersList", so with a language value of
            ' "EN" the resource name is "rptDHWBoilersList_EN"; a subclass would get a resource
            ' named after itself.
            _Strings = New LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Application.Current.Language))

            ' List.AddRange throws ArgumentNullException when DHWBoilers is Nothing, so a list
            ' must always be passed, even an empty one.
            _Families.AddRange(DHWBoilers)

            ' Title is read again in FillContent, both for the section heading and for the
            ' empty-list message.
            Title = _Strings.LocalizedString("Title")

            ForceEvenPageCount = True

            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo

            ' The guard avoids indexing an empty list. Units come only from the first model of the
            ' first family, so later families are labelled with these units even if their own
            ' models differ.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then

                ' Indexing the returned dictionary throws KeyNotFoundException if any of the six
                ' keys below is absent, so the model's unit map must contain all of them.
                Dim Cpb As Dictionary(Of String, String) = Units.GetPropertyUnitTexts(_Families(0).Models(0), True)
                _unitA = Cpb("LOWER_AREA")
                _unitP = Cpb("LOWER_Q")
                _unitDim = Cpb("Diameter")
                _unitWt = Cpb("KG")
                ' The water flow unit feeds three columns in each exchanger table, while the
                ' pressure-drop unit feeds one.
                _unitQw = Cpb("LOWER_G")
                _unitPDw = Cpb("LOWER_Dp")
            End If

        End Sub
#End Region

#Region " Public Methods "
        ''' <summary>
        ''' Looks up the two page-numbering words, then hands them, together with the stored logo,
        ''' office, date and project name, to the shared project-report header and footer routine.
        ''' FillContent calls this each time it rebuilds.
        ''' </summary>
        Public Sub InitializeHeaderFooter()

            Dim Page As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim of_f As String = SimpleLocalization.L("from", "από")

            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, Page, of_f)

        End Sub

        ''' <summary>
        ''' Rebuilds the whole section. It runs the heading, then per family the bookmark and tables
        ''' separated by small spacer paragraphs, then a page break between families, and finally a
        ''' fallback message when the list is empty.
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Clearing first means a second call replaces the content instead of appending another
            ' copy of every table.
            Content.Clear()

            InitializeHeaderFooter()

            ' With OfficeName "Acme" and ProjectName "Tower" the heading value reads "Acme Tower";
            ' when both are empty it is a single space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("Project"), _OfficeName & " " & _ProjectName))

            ' The typed loop variable casts each ModelTable to DHWBoilerTable, so a family of any
            ' other ModelTable type raises InvalidCastException here.
            For Each B As DHWBoilerTable In _Families

                ' The bookmark is placed before the family's tables so that it marks where the
                ' family's block starts, and it is named by the family's FullName.
                Content.Add(New Documents.Bookmark(B.FullName, _Doc.GetStyle(Style.StyleType.Anchor)))

                Content.Add(GetHeaderTable(B))
                ' The one-space ExtraSmall paragraphs only add vertical gaps between consecutive
                ' tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                ' The indicative photo table is not added here; only the dimension drawing appears
                ' in each family's block.
                Content.Add(GetDimensionDrawingTable(B))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                Content.Add(GetModelsDimensionsTable(B))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                Content.Add(GetModelsLowerExchangerTable(B))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                Content.Add(GetModelsLowerExchangerConnectionsTable(B))

                ' Only DoubleCoil families get the upper exchanger data and port tables; every
                ' other type ends after the lower exchanger ports.
                If B.DHWBoilerType = DHWBoilerTable.DHWBoilerTypes.DoubleCoil Then
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                    Content.Add(GetModelsUpperExchangerTable(B))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

                    Content.Add(GetModelsUpperExchangerConnectionsTable(B))

                End If

                ' This is a reference comparison against the item returned by
                ' ToExtendedList.LastItem, so a break separates families without trailing the
                ' final one. If the same family object appears earlier as well as last, that
                ' earlier block also gets no break.
                If B IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak())

            Next

            ' The loop added nothing in this case, so the section still shows the heading followed
            ' by a localized "has no" message ending with the Title.
            If _Families.Count = 0 Then
                Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))
            End If

        End Sub

#End Region

#Region " Private Methods "

        ''' <summary>
        ''' This is a two-column label/value table split 25/75. The active back color is Empty so
        ''' value cells stay untinted, while each label cell passes ReportTableHeaderColor
        ''' explicitly.
        ''' </summary>
        Private Function GetHeaderTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 25, 75)
            With t
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Left
                .Cell_ActiveBackColor = Color.Empty

                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor, , , , 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.ManufacturerName, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.CategoryName, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.Name, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Type"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.DHWBoilerType.ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Standards"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.Standards, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("TankMaxPressure"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                ' N0 drops decimals and adds culture group separators; for example, 10.4 shows as
                ' "10" and 1000 as "1,000" under an English culture.
                .AddCell(family.TankMaxPressure.ToString("N0"), Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("TankMaxTemperature"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(family.TankMaxTemperature.ToString("N0"), Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                ' Notes can be long, so the value cell alone switches to the smaller
                ' ExtraSmallValue style.
                .AddCell(family.Notes, _Doc.GetStyle("ExtraSmallValue"), , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' The Link row appears only when the family has models, and it shows the first
                ' model's ProductDataSheet for the whole family; the "Link" label is literal text,
                ' not localized.
                If family.Models.Count > 0 Then
                    .AddCell("Link", Nothing, Document.ReportTableHeaderColor, , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                    .AddCell(family.Models(0).ProductDataSheet, _Doc.GetStyle("ExtraSmallValue"), , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                End If
            End With

            Return t
        End Function

        ''' <summary>
        ''' This is a single-column table whose title row is followed by the family's ImageBitmap,
        ''' sized using half of PageNetWidth. KeepTogether keeps the title and image on the same
        ''' page.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 100)
            With t

                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor, , , , 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(New Table.Cell(New Documents.Image(family.ImageBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), Nothing, Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F))

            End With

            Return t
        End Function

        ''' <summary>
        ''' It uses the same single-column layout as the photo table but shows
        ''' DimensionDrawingBitmap, and it is the drawing that FillContent places after the header
        ''' table.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 100)
            With t

                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor, , , , 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(New Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Left), , Style.HorizontalAlignments.Center, Style.VerticalAlignments.Middle, 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F))

            End With

            Return t
        End Function

        ''' <summary>
        ''' The seven column widths sum to 100 (4+28+28+11+9+10+10). Rows run: a title, three header
        ''' rows, then one row per model.
        ''' </summary>
        Private Function GetModelsDimensionsTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 4, 28, 28, 11, 9, 10, 10)
            With t
                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                ' This title cell spans all seven columns, in the same way the exchanger titles
                ' span nine and the port titles twelve.
                .AddCell(_Strings.LocalizedString("Dimensions"), _Doc.GetStyle("HeaderExtraSmall"), , , , 7, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' No, Model and CatalogueNo each span three rows, so the label, symbol and unit
                ' rows that follow fill only the remaining four columns with four cells each.
                .AddCell(_Strings.LocalizedString("No"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("CatalogueNo"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({_Strings.LocalizedString("WaterCapacity"),
                           _Strings.LocalizedString("Diameter"),
                           _Strings.LocalizedString("Height"),
                           _Strings.LocalizedString("Weight")}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' The weight column has no symbol, so an empty string keeps the row at four cells
                ' and the columns aligned.
                .AddCells({"V",
                           "D",
                           "H",
                           ""}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' The volume unit is the fixed text "lit" rather than a looked-up unit, and
                ' diameter and height share the same dimension unit.
                .AddCells({"lit",
                           _unitDim,
                           _unitDim,
                           _unitWt}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' For the Color structure, Nothing is its default value, equal to Color.Empty, so
                ' the model rows that follow are not tinted like the headers.
                .Cell_ActiveBackColor = Nothing

                For Each b As DHWBoilerModel In family.Models

                    ' The row number is the model's list position plus one, found by IndexOf,
                    ' which returns the first match. A model object listed twice therefore shows
                    ' the same number both times, and every row rescans the list.
                    .AddCell((family.Models.IndexOf(b) + 1).ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                    ' The six values plus the number cell make the seven columns. N1 prints one
                    ' decimal, so a Diameter of 500 appears as "500.0" under an English culture.
                    .AddCells({b.Name,
                               b.CatalogueNo,
                               String.Format("{0:N1}", b.WATER_LT),
                               String.Format("{0:N1}", b.Diameter),
                               String.Format("{0:N1}", b.Height),
                               String.Format("{0:N1}", b.KG)}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                Next
            End With

            Return t
        End Function

        ''' <summary>
        ''' Nine columns with widths 4+33 plus seven of 9 sum to 100. The rows are a title, a group
        ''' row, labels, symbols, units, then the models.
        ''' </summary>
        Private Function GetModelsLowerExchangerTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 4, 33, 9, 9, 9, 9, 9, 9, 9)
            With t
                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("LowerHeatExchangerData"), _Doc.GetStyle("HeaderExtraSmall"), , , , 9, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' No and Model span four rows (group, label, symbol and unit), leaving seven
                ' columns for the rows beside them.
                .AddCell(_Strings.LocalizedString("No"), Nothing, , , , 1, 4, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, , , , 1, 4, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                ' The two group headings span 4 and 3 columns, matching the coil columns A, Q, G
                ' and Dp and the production columns RR, G and G 10 min.
                .AddCell(_Strings.LocalizedString("CoilData"), Nothing, , , , 4, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("DHWProduction"), Nothing, , , , 3, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({_Strings.LocalizedString("Area"),
                           _Strings.LocalizedString("HeatingCapacity"),
                           _Strings.LocalizedString("FlowRate"),
                           _Strings.LocalizedString("PressureDrop"),
                           _Strings.LocalizedString("HeatingTime"),
                           _Strings.LocalizedString("FlowContinuous"),
                           _Strings.LocalizedString("Flow10min")}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({"A",
                           "Q",
                           "G",
                           "Dp",
                           "RR",
                           "G",
                           "G 10 min"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' The heating time unit is the fixed "[min]", and all three flow columns use the
                ' same water flow unit from the constructor.
                .AddCells({_unitA,
                           _unitP,
                           _unitQw,
                           _unitPDw,
                           "[min]",
                           _unitQw,
                           _unitQw}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .Cell_ActiveBackColor = Nothing

                For Each b As DHWBoilerModel In family.Models

                    .AddCell((family.Models.IndexOf(b) + 1).ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                    ' Each model row fills the nine columns as the number, the name and seven
                    ' LOWER_ values, all formatted with one decimal.
                    .AddCells({b.Name,
                               String.Format("{0:N1}", b.LOWER_AREA),
                               String.Format("{0:N1}", b.LOWER_Q),
                               String.Format("{0:N1}", b.LOWER_G),
                               String.Format("{0:N1}", b.LOWER_Dp),
                               String.Format("{0:N1}", b.LOWER_DHW_RR),
                               String.Format("{0:N1}", b.LOWER_DHW_G_CONTINUOUS),
                               String.Format("{0:N1}", b.LOWER_DHW_G_10MIN)}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                Next
            End With

            Return t
        End Function

        ''' <summary>
        ''' Twelve columns with widths summing to 100: the number, the model, and five columns for
        ''' each of two ports (Side, h, φ, z and DN).
        ''' </summary>
        Private Function GetModelsLowerExchangerConnectionsTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t

                .KeepTogether = True

                ' Body cells here default to ExtraSmallValue, whereas the upper-port table
                ' defaults to Small.
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("LowerHeatExchangerPorts"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("No"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                ' Each port heading spans its five columns, and No and Model span the three header
                ' rows below the title.
                .AddCell(_Strings.LocalizedString("Port1"), Nothing, , , , 5, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Port2"), Nothing, , , , 5, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' Side and DN each span the symbol and unit rows, so the unit row holds only six
                ' cells, covering h, φ and z for each port.
                .AddCell(_Strings.LocalizedString("Side"), Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCells({"h", "φ", "z"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell("DN", Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("Side"), Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCells({"h",
                           "φ",
                           "z"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell("DN", Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                ' The unit texts here are fixed, not taken from the unit map built in the
                ' constructor.
                .AddCells({"[mm]",
                           "[deg]",
                           "[mm]",
                           "[mm]",
                           "[deg]",
                           "[mm]"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .Cell_ActiveBackColor = Nothing

                For Each b As DHWBoilerModel In family.Models

                    .AddCell((family.Models.IndexOf(b) + 1).ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                    ' Side and DN are shown with their default text form, while height, angle and
                    ' z use N0; for example, an angle of 89.6 shows as "90".
                    .AddCells({b.Name,
                               String.Format("{0}", b.Port1.Side),
                               String.Format("{0:N0}", b.Port1.Height),
                               String.Format("{0:N0}", b.Port1.Angle),
                               String.Format("{0:N0}", b.Port1.Z),
                               String.Format("{0}", b.Port1.DNViewValuePlusThread),
                               String.Format("{0}", b.Port2.Side),
                               String.Format("{0:N0}", b.Port2.Height),
                               String.Format("{0:N0}", b.Port2.Angle),
                               String.Format("{0:N0}", b.Port2.Z),
                               String.Format("{0}", b.Port2.DNViewValuePlusThread)}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                Next
            End With

            Return t
        End Function

        ''' <summary>
        ''' This mirrors the lower exchanger table column for column but reads the UPPER_
        ''' properties. FillContent calls it only for DoubleCoil families.
        ''' </summary>
        Private Function GetModelsUpperExchangerTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 4, 33, 9, 9, 9, 9, 9, 9, 9)
            With t
                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("UpperHeatExchangerData"), _Doc.GetStyle("HeaderExtraSmall"), , , , 9, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("No"), Nothing, , , , 1, 4, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, , , , 1, 4, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("CoilData"), Nothing, , , , 4, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("DHWProduction"), Nothing, , , , 3, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({_Strings.LocalizedString("Area"),
                           _Strings.LocalizedString("HeatingCapacity"),
                           _Strings.LocalizedString("FlowRate"),
                           _Strings.LocalizedString("PressureDrop"),
                           _Strings.LocalizedString("HeatingTime"),
                           _Strings.LocalizedString("FlowContinuous"),
                           _Strings.LocalizedString("Flow10min")}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({"A",
                           "Q",
                           "G",
                           "Dp",
                           "RR",
                           "G",
                           "G 10 min"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({_unitA,
                           _unitP,
                           _unitQw,
                           _unitPDw,
                           "[min]",
                           _unitQw,
                           _unitQw}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .Cell_ActiveBackColor = Nothing

                For Each b As DHWBoilerModel In family.Models

                    .AddCell((family.Models.IndexOf(b) + 1).ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                    ' The values are in the same order as the lower table's rows, so the two
                    ' tables line up when printed one after the other.
                    .AddCells({b.Name,
                               String.Format("{0:N1}", b.UPPER_AREA),
                               String.Format("{0:N1}", b.UPPER_Q),
                               String.Format("{0:N1}", b.UPPER_G),
                               String.Format("{0:N1}", b.UPPER_Dp),
                               String.Format("{0:N1}", b.UPPER_DHW_RR),
                               String.Format("{0:N1}", b.UPPER_DHW_G_CONTINUOUS),
                               String.Format("{0:N1}", b.UPPER_DHW_G_10MIN)}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                Next
            End With

            Return t
        End Function

        ''' <summary>
        ''' This mirrors the lower ports table layout but fills it from Port3 and Port4. It is
        ''' emitted only for DoubleCoil families, directly after the upper exchanger data.
        ''' </summary>
        Private Function GetModelsUpperExchangerConnectionsTable(family As DHWBoilerTable) As Table

            Dim t As New Table(PageNetWidth, 4, 24, 8, 6, 6, 6, 10, 8, 6, 6, 6, 10)
            With t

                .KeepTogether = True

                .Cell_ActiveStyle = _Doc.GetStyle("Small")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor

                .AddCell(_Strings.LocalizedString("UpperHeatExchangerPorts"), _Doc.GetStyle("HeaderExtraSmall"), , , , 12, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("No"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, , , , 1, 3, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Port3"), Nothing, , , , 5, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell(_Strings.LocalizedString("Port4"), Nothing, , , , 5, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("Side"), Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCells({"h", "φ", "z"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell("DN", Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCell(_Strings.LocalizedString("Side"), Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCells({"h", "φ", "z"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .AddCell("DN", Nothing, , , , 1, 2, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                .AddCells({"[mm]",
                           "[deg]",
                           "[mm]",
                           "[mm]",
                           "[deg]",
                           "[mm]"}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)
                .Cell_ActiveBackColor = Nothing

                For Each b As DHWBoilerModel In family.Models

                    .AddCell((family.Models.IndexOf(b) + 1).ToString, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                    ' The eleven values plus the number cell fill the twelve columns, five per
                    ' port after the model name.
                    .AddCells({b.Name,
                               String.Format("{0}", b.Port3.Side),
                               String.Format("{0:N0}", b.Port3.Height),
                               String.Format("{0:N0}", b.Port3.Angle),
                               String.Format("{0:N0}", b.Port3.Z),
                               String.Format("{0}", b.Port3.DNViewValuePlusThread),
                               String.Format("{0}", b.Port4.Side),
                               String.Format("{0:N0}", b.Port4.Height),
                               String.Format("{0:N0}", b.Port4.Angle),
                               String.Format("{0:N0}", b.Port4.Z),
                               String.Format("{0}", b.Port4.DNViewValuePlusThread)}, Nothing, , , , 1, 1, 0.02F, 0.02F, 0.02F, 0.02F, 0.05F, 0.05F, 0.05F, 0.05F)

                Next
            End With

            Return t
        End Function


#End Region

#Region " IDeferredProduction implementation "

        ''' <summary>
        ''' Declared to satisfy the FillStatusChanged member that IDeferredProduction requires.
        ''' </summary>
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region

    End Class
End Namespace
