' Builds a report section that lists air diffuser model families. For each family it shows an
' attribute table, an indicative photo, a dimension drawing, a dimensions table and one
' technical-data table per model, with small spacer paragraphs between them and page breaks
' between families. The constructor copies the families, loads localized strings and reads the
' technical-data unit labels once. FillContent, the IDeferredProduction entry point, rebuilds
' Content from scratch by calling the private table builders in order. Each builder returns a
' Table as wide as PageNetWidth, with column widths that add up to 100.
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Heating.Products.Util
Imports VelmeMex.Products
Imports VelmeMex.Units
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Heating.Reports
Imports System.Drawing

Namespace Products.Reports
    Public Class AirDiffusersList : Inherits Section : Implements IDeferredProduction

        Private ReadOnly _Strings As LocalizedStrings
        Private ReadOnly _Doc As Document
        Private ReadOnly _ProjectName As String = ""
        Private ReadOnly _OfficeName As String = ""
        Private ReadOnly _Logo As Documents.Image = Nothing
        Private ReadOnly _FooterDate As String = ""

        ''' <summary>
        ''' Private copy of the caller's list: AddRange copies the references, so adding to or
        ''' removing from the caller's list later does not change what is rendered.
        ''' </summary>
        Private ReadOnly _Families As New List(Of VelmeMex.Products.ModelTable)
        ''' <summary>
        ''' Default unit labels. The constructor overwrites all of them except _unitDim, so the
        ''' dimension tables always show this label.
        ''' </summary>
        Private ReadOnly _unitDim As String = "[mm]"
        Private ReadOnly _unitV As String = "[m/s]"
        Private ReadOnly _unitL As String = "[m]"
        Private ReadOnly _unitQa As String = "[m3/h]"
        Private ReadOnly _unitPDa As String = "[Pa]"
        Private ReadOnly _unitdba As String = "[db(A)]"

        ''' <summary>
        ''' Creates a new sections on air Diffusers list
        ''' </summary>
        ''' <param name="Document">Rhe document that contains schedules</param>
        ''' <param name="Families">list of Model families to render</param>
        Public Sub New(Document As Document, ByVal Families As IList(Of VelmeMex.Products.ModelTable),
                       Optional OfficeName As String = "", Optional ProjectName As String = "",
                       Optional Logo As Documents.Image = Nothing, Optional FooterDate As String = "")
            MyBase.New("", Section.PageOrientations.Portrait, Section.PaperSizes.A4, -1)

            ' Resource table key built from the runtime type name and the current language, so for
            ' this class it starts with "rptAirDiffusersList_".
            _Strings = New LocalizedStrings($"rpt{Microsoft.VisualBasic.TypeName(Me)}_{Applications.Application.Current.Language}")
            _Families.AddRange(Families)
            Title = _Strings.LocalizedString("Title")

            ForceEvenPageCount = True
            _Doc = Document
            _ProjectName = ProjectName
            _OfficeName = OfficeName
            _FooterDate = FooterDate
            _Logo = Logo
            ' Units are read only when there is at least one family and its first model exists.
            ' Otherwise the defaults above stay in place.
            If _Families.Count > 0 AndAlso _Families(0).Models.Count > 0 Then
                Dim Model As AirDiffuserModel = _Families(0).Models(0)
                ' A model with no technical-data rows also keeps the defaults. When a row exists,
                ' the units from this single row label the technical-data table of every model in
                ' every family.
                If Model.TechnicalData.Count > 0 Then
                    ' Lookup of unit texts keyed by property name. The throw unit comes from
                    ' "T_02" and is used for all three throw columns.
                    Dim UnitTexts = Units.GetPropertyUnitTexts(Model.TechnicalData(0), False)
                    _unitQa = UnitTexts("Q")
                    _unitV = UnitTexts("V")
                    _unitPDa = UnitTexts("Dpt")
                    _unitdba = UnitTexts("LWA")
                    _unitL = UnitTexts("T_02")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Initializes a standard header footer style for this report
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            ' The two arguments of L are alternative texts of the same label. They are passed to
            ' the shared project-report header/footer for its page-numbering text.
            Dim strPage As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim strFrom As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, strPage, strFrom)
        End Sub

        ''' <summary>
        ''' Renders the table to the document
        ''' </summary>
        Public Sub FillContent() Implements IDeferredProduction.FillContent

            ' Clearing first means a repeated call replaces the content instead of appending a
            ' second copy.
            Content.Clear()
            ' The header/footer is set up on every fill, so any change to the logo, office,
            ' project or date fields is picked up.
            InitializeHeaderFooter()

            ' Title block: the section title, the localized project label, and the office and
            ' project names joined by one space.
            Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), $"{_OfficeName} {_ProjectName}"))

            Dim AirDiffuseTable As AirDiffuserTable
            ' The loop variable is declared as AirDiffuserTable over a list of ModelTable, so each
            ' element is converted on the way in. An element of another type throws
            ' InvalidCastException.
            For Each AirDiffuseTable In _Families
                ' One bookmark per family, named with its FullName.
                Content.Add(New Bookmark(AirDiffuseTable.FullName, _Doc.GetStyle(Style.StyleType.Bookmark)))

                Content.Add(GetHeaderTable(AirDiffuseTable))

                ' One-space ExtraSmall paragraphs are used only as vertical spacers between the
                ' tables.
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
                Content.Add(GetIndicativePhotoTable(AirDiffuseTable))

                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
                Content.Add(GetDimensionDrawingTable(AirDiffuseTable))

                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
                Content.Add(GetStomioDimensionsWithoutHoleTable(AirDiffuseTable))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))

                Dim Model As AirDiffuserModel
                ' Each model gets its own technical-data table, followed by a spacer.
                For Each Model In AirDiffuseTable.Models
                    Content.Add(GetOneModelTechnicalData(Model))
                    Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall"), Style.HorizontalAlignments.Left))
                Next

                ' The check compares references, so no page break follows the last family. If the
                ' same family object is listed twice, for example as items 1 and 3 of 3, item 1 is
                ' also skipped.
                If AirDiffuseTable IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak)
            Next

            ' With no families the loop adds nothing, so a single plain "has no" message followed
            ' by the section title stands in for the tables.
            If _Families.Count = 0 Then
                Content.Add(New Documents.Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain"), Style.HorizontalAlignments.Left))
            End If

        End Sub

        ''' <summary>
        ''' Two columns of label/value pairs. Each pair of AddCell calls fills one row, and only the
        ''' label cells get the header color.
        ''' </summary>
        Private Function GetHeaderTable(family As AirDiffuserTable) As Table
            Dim table As New Table(PageNetWidth, New Single() {25, 75})
            With table
                .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .Cell_ActiveBackColor = Color.Empty
                .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.ManufacturerName)
                .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.CategoryName)
                .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Name)
                .AddCell(_Strings.LocalizedString("AirDiffuserType"), Nothing, Document.ReportTableHeaderColor)
                ' Enum and Boolean values go through ToString, so they appear as their member
                ' names and True/False, not as localized text.
                .AddCell(family.DiffuserType.ToString)
                .AddCell(_Strings.LocalizedString("Operation"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Operation.ToString)
                .AddCell(_Strings.LocalizedString("FaceShape"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.FaceShape.ToString)
                .AddCell(_Strings.LocalizedString("PlenumBox"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.HasPlenumBox.ToString)
                .AddCell(_Strings.LocalizedString("BladesPitch"), Nothing, Document.ReportTableHeaderColor)
                ' The " mm" suffix is literal, whatever unit labels were read in the constructor.
                .AddCell($"{family.BladesPitch} mm")
                .AddCell(_Strings.LocalizedString("BorderWidth"), Nothing, Document.ReportTableHeaderColor)
                .AddCell($"{family.BorderWidth} mm")
                .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(family.Notes)

                ' The Link row appears only when the family has models, and it always uses the
                ' first model's datasheet.
                If family.Models.Count > 0 Then
                    .AddCell("Link", Nothing, Document.ReportTableHeaderColor)
                    .AddCell(family.Models(0).ProductDataSheet)
                End If
            End With
            Return table
        End Function

        ''' <summary>
        ''' A one-column table with a caption row above the family photo. The photo is scaled to
        ''' half the page width and centered, and the table is marked KeepTogether.
        ''' </summary>
        Private Function GetIndicativePhotoTable(family As AirDiffuserTable) As Table
            Dim Table As New Table(PageNetWidth, New Single() {100})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New Documents.Image(family.ImageBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Center)))
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Same layout as the photo table, using the dimension drawing bitmap.
        ''' </summary>
        Private Function GetDimensionDrawingTable(family As AirDiffuserTable) As Table

            Dim Table As New Table(PageNetWidth, New Single() {100})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor)
                .AddCell(New Table.Cell(New Documents.Image(family.DimensionDrawingBitmap, PageNetWidth * 0.5, True, Style.HorizontalAlignments.Center)))
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Ten columns. Judging by the span arithmetic, the trailing numeric AddCell arguments are
        ''' column and row spans. The title spans 10, and No and Model each span 3 rows. The group
        ''' headers 3+2+3 fill the other eight columns, and then come one row of eight letters and
        ''' one row of eight units.
        ''' </summary>
        Private Function GetStomioDimensionsWithHoleTable(family As AirDiffuserTable) As Table
            Dim Table As New Table(PageNetWidth, New Single() {6, 30, 8, 8, 8, 8, 8, 8, 8, 8})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = Me._Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .AddCell(_Strings.LocalizedString("DiffuserDimensions"), Nothing, Nothing, , , 10)
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, , , 1, 3)
                .AddCell(_Strings.LocalizedString("DiffuserDimensions"), Nothing, Nothing, , , 3)
                .AddCell(_Strings.LocalizedString("HoleDimensions"), Nothing, Nothing, , , 2)
                .AddCell(_Strings.LocalizedString("PlenumDimensions"), Nothing, Nothing, , , 3)
                .AddCells(New String() {"L", "D", "H", "L", "H", "L", "D", "H"})
                .AddCells(New String() {_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})
                ' The same style is set again, but the back color is cleared, so data rows lose
                ' the header shading.
                .Cell_ActiveStyle = Me._Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing
                Dim Model As AirDiffuserModel
                For Each Model In family.Models
                    ' IndexOf gives a 1-based row number. A model object listed twice shows its
                    ' first position both times.
                    .AddCell((family.Models.IndexOf(Model) + 1).ToString)
                    .AddCell(Model.Name, , , Style.HorizontalAlignments.Center)
                    ' N0 and N1 use the current culture. For example, 1234.56 becomes "1,235" with
                    ' N0 and "1,234.6" with N1 under en-US.
                    .AddCells(New String() {String.Format("{0:N0}", Model.STOMIO_L), String.Format("{0:N0}", Model.STOMIO_W),
                                            String.Format("{0:N1}", Model.STOMIO_H), String.Format("{0:N1}", Model.HOLE_L),
                                            String.Format("{0:N1}", Model.HOLE_H),
                                            String.Format("{0:N0}", Model.PLENUM_L), String.Format("{0:N1}", Model.PLENUM_D),
                                            String.Format("{0:N1}", Model.PLENUM_H)})
                Next
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Eight columns, laid out like the table with the hole group but without it. The title
        ''' spans 8, No and Model span 3 rows, and two groups of 3 fill the other six columns,
        ''' followed by six letters and six units.
        ''' </summary>
        Private Function GetStomioDimensionsWithoutHoleTable(family As AirDiffuserTable) As Table
            Dim Table As New Table(PageNetWidth, New Single() {6, 34, 10, 10, 10, 10, 10, 10})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = Me._Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .AddCell(_Strings.LocalizedString("DiffuserDimensions"), Nothing, Nothing, , , 8)
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, , , 1, 3)
                .AddCell(_Strings.LocalizedString("Model"), Nothing, Nothing, , , 1, 3)
                .AddCell(_Strings.LocalizedString("DiffuserDimensions"), Nothing, Nothing, , , 3)
                .AddCell(_Strings.LocalizedString("PlenumDimensions"), Nothing, Nothing, , , 3)
                .AddCells(New String() {"L", "D", "H", "L", "D", "H"})
                .AddCells(New String() {_unitDim, _unitDim, _unitDim, _unitDim, _unitDim, _unitDim})
                .Cell_ActiveStyle = Me._Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing

                Dim Model As AirDiffuserModel
                For Each Model In family.Models
                    ' Same 1-based numbering as the table above, with the same behavior for
                    ' duplicate references.
                    .AddCell((family.Models.IndexOf(Model) + 1).ToString)
                    .AddCell(Model.Name, , , Style.HorizontalAlignments.Center)
                    .AddCells(New String() {String.Format("{0:N0}", Model.STOMIO_L), String.Format("{0:N0}", Model.STOMIO_W),
                                            String.Format("{0:N1}", Model.STOMIO_H),
                                            String.Format("{0:N0}", Model.PLENUM_L), String.Format("{0:N1}", Model.PLENUM_D),
                                            String.Format("{0:N1}", Model.PLENUM_H)})
                Next
            End With
            Return Table
        End Function

        ''' <summary>
        ''' Create one model's Technical Details table
        ''' </summary>
        ''' <param name="model">model to show</param>
        Private Function GetOneModelTechnicalData(model As AirDiffuserModel) As Table
            ' Eight columns: the title spans all 8, and No spans 3 rows. AirFlow, Velocity,
            ' PressureDrop and SoundLevel take one column each and Throw takes three, so 1+4+3 =
            ' 8. The symbol and unit rows then add seven cells each.
            Dim Table As New Table(PageNetWidth, New Single() {9, 13, 13, 13, 13, 13, 13, 13})
            With Table
                .KeepTogether = True
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Document.ReportTableHeaderColor
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Justify
                .AddCell($"{model.Name}, {_Strings.LocalizedString("TechnicalData1")}", Nothing, Nothing, , , 8)
                .AddCell(_Strings.LocalizedString("No"), Nothing, Nothing, , , 1, 3)
                .AddCell(_Strings.LocalizedString("AirFlow"), Nothing, Nothing, , , 1)
                .AddCell(_Strings.LocalizedString("Velocity"))
                .AddCell(_Strings.LocalizedString("PressureDrop"))
                .AddCell(_Strings.LocalizedString("SoundLevel"))
                .AddCell(_Strings.LocalizedString("Throw"), Nothing, Nothing, , , 3)
                ' The three throw columns are the throw at terminal velocities of 0.2, 0.3 and 0.5
                ' m/s. All three use the single unit read from T_02.
                .AddCells(New String() {"Q", "V", "DPT", "Lwa", "Vmax=0.2 m/s", "Vmax=0.3 m/s", "Vmax=0.5 m/s"})
                .AddCells(New String() {_unitQa, _unitV, _unitPDa, _unitdba, _unitL, _unitL, _unitL})
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmallValue")
                .Cell_ActiveBackColor = Nothing
                Dim Row As AirDiffuserTechnicalDataRow
                For Each Row In model.TechnicalData
                    ' Row numbers are 1-based positions in TechnicalData, found by IndexOf.
                    .AddCell((model.TechnicalData.IndexOf(Row) + 1).ToString)
                    ' Q and Dpt are formatted here. Vs, LWAs and the three throw texts are already
                    ' strings and are inserted unchanged.
                    .AddCells(New String() {String.Format("{0:N0}", Row.Q), Row.Vs, String.Format("{0:N1}", Row.Dpt), Row.LWAs,
                              Row.T_02s, Row.T_03s, Row.T_05s})
                Next
            End With
            Return Table
        End Function

#Region "IDeferredProduction"

        ''' <summary>
        ''' Declared to meet the IDeferredProduction contract, alongside FillContent.
        ''' </summary>
        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

#End Region

    End Class

End Namespace
