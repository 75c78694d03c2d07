' Builds a report section that lists photovoltaic inverter families, one block per family, for a
' project document. The constructor stores the document, header details and a copy of the family
' list. FillContent rebuilds the section when called through IDeferredProduction. For each family
' it adds a bookmark and a label/value header table, then the photo and the optional dimension
' drawing, then two twelve-column model tables for DC input and for AC output and dimensions. Each
' table builder reads only the family passed to it and the shared document styles and localized
' strings.
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Electrical.Products.Model
Imports VelmeMex.EXtensionMethods
Imports VelmeMex.Localization
Imports VelmeMex.NationalStandards
Imports VelmeMex.Products
Imports VelmeMex.TSystem.ComponentModel.ExtensionMethods
Namespace Reporting
Public Class PVInvertersList
    Inherits Documents.Section
    Implements IDeferredProduction
    ''' <summary>
    ''' Localized captions for this report, loaded from a resource whose name is built from the
    ''' class name and the current application language.
    ''' </summary>
    Private _Strings As Localization.LocalizedStrings
    ''' <summary>
    ''' Target document, used for styles and for the shared header and footer.
    ''' </summary>
    Private _Doc As Document
    Private _ProjectName As String = ""
    Private _OfficeName As String = ""
    Private _Logo As Documents.Image = Nothing
    Private _FooterDate As String = ""
    ''' <summary>
    ''' Private copy of the families to print. FillContent iterates it and compares against its last
    ''' item to place page breaks.
    ''' </summary>
    Private ReadOnly _Families As New List(Of ModelTable)
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged
    ''' <summary>
    ''' Families is copied into _Families by AddRange. Later changes to the caller's list do not
    ''' change the report, but the family objects themselves are still shared.
    ''' </summary>
    Public Sub New(Document As Document, Families As IList(Of ModelTable), Optional OfficeName As String = "", Optional ProjectName As String = "", Optional Logo As Documents.Image = Nothing, Optional FooterDate As String = "")
        MyBase.New("")
        ' For this class the resource name becomes "rptPVInvertersList_" followed by the language
        ' value, so each language needs its own resource.
        _Strings = New Localization.LocalizedStrings(String.Format("rpt{0}_{1}", TypeName(Me), Application.Current.Language))
        Title = _Strings.LocalizedString("Title")
        ' Pages of this section are forced to an even count.
        ForceEvenPageCount = True
        _Doc = Document
        _ProjectName = ProjectName
        _OfficeName = OfficeName
        _FooterDate = FooterDate
        _Logo = Logo
        _Families.AddRange(Families)
    End Sub
    ''' <summary>
    ''' Sets up the project-report header and footer from the values stored by the constructor.
    ''' FillContent calls it on every fill, so changes to those values take effect on the next
    ''' rebuild.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim PageTxt = L("Page", "Σελίδα")
        Dim OfTxt = L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_Doc, _Logo, _OfficeName, _FooterDate, _ProjectName, PageTxt, OfTxt)
    End Sub

    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first makes FillContent repeatable. Each call rebuilds the section instead of
        ' appending a second copy.
        Content.Clear()
        InitializeHeaderFooter()
        Content.Add(Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _OfficeName & " " & _ProjectName))
        ' Every element of _Families is converted to PVInverterTable as the loop reaches it. Any
        ' other ModelTable subtype causes an InvalidCastException at run time.
        For Each Family As PVInverterTable In _Families
            ' The bookmark uses the family's full name, so each family gets its own entry in the
            ' document's navigation.
            Content.Add(New Bookmark(Family.FullName, _Doc.GetStyle(Style.StyleType.Header)))
            Content.Add(GetHeaderTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetIndicativePhotoTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            ' The drawing block and its spacer are skipped when the family has an empty
            ' DimensionDrawing string.
            If Family.DimensionDrawing <> String.Empty Then
                Content.Add(GetDimensionDrawingTable(Family))
                Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            End If
            Content.Add(GetModelsInputTable(Family))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Content.Add(GetModelsOutputTable(Family))
            ' IsNot compares references, so a page break is added after every family except the
            ' one returned as the last item. The section therefore does not end on an empty page
            ' break.
            If Family IsNot _Families.ToExtendedList.LastItem Then Content.Add(New PageBreak)
        Next
        ' With no families the loop adds nothing after the section title. This localized "project
        ' has no" message followed by the title then stands in for the list.
        If _Families.Count = 0 Then
            Content.Add(New Paragraph(_Strings.LocalizedString("%%ProjectHasNo%%") & " " & Title, _Doc.GetStyle("Plain")))
        End If
    End Sub
    Private Function GetHeaderTable(Family As PVInverterTable) As Documents.Table
        ' Two columns split 25/75 between label and value. Cells are added in label/value pairs,
        ' so each pair fills one row. Adding a single cell would shift every following row.
        Dim Tbl As New Documents.Table(PageNetWidth, New Single() {25, 75})
        With Tbl
            .Cell_ActiveStyle = _Doc.GetStyle("SmallLabel")
            .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
            ' The active back color is cleared, so only the label cells are shaded, because they
            ' pass ReportTableHeaderColor explicitly.
            .Cell_ActiveBackColor = Nothing


            .AddCell(_Strings.LocalizedString("Manufacturer"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.ManufacturerName, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("Series"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.CategoryName, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("Family"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.Name, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("MaxDCVoltage"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            ' N0 drops decimals and adds group separators. A value of 1100 becomes "1,100 V" under
            ' an English culture.
            .AddCell(Family.MaxDCVoltage.ToString("N0") & " V", Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("ACVoltageRange"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.ACVoltageRange, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("Phases"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.Phases.ToString, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("Topology"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.Topology.ToString, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("ACRatedFrequencyAndVoltage"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.ACRatedFrequencyAndVoltage.ToString, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("DegreeOfProtection"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.DegreeOfProtection.ToString, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("ClimaticCategory"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.ClimaticCategory.ToString, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)

            .AddCell(_Strings.LocalizedString("Notes"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(Family.Notes, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)
            ' The Link row appears only when the family has models. It shows the first model's
            ' ProductDataSheet, which avoids indexing into an empty list.
            If Family.Models.Count > 0 Then
                .AddCell("Link", Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
                .AddCell(Family.Models(0).ProductDataSheet, Nothing, Nothing, aVerticalAlignment:=Style.VerticalAlignments.Center)
            End If
        End With
        Return Tbl
    End Function
    Private Function GetIndicativePhotoTable(Family As PVInverterTable) As Documents.Table
        ' A single full-width column holds a caption cell above an image cell.
        Dim Tbl As New Documents.Table(PageNetWidth, New Single() {100})
        With Tbl
            ' KeepTogether keeps the caption and the image on the same page.
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("IndicativePhoto"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            ' The image is sized to half of the page's net width and centred inside a cell that is
            ' itself left- and top-aligned.
            .AddCell(New Table.Cell(New Documents.Image(Family.ImageBitmap, PageNetWidth * 0.5, True, Documents.Style.HorizontalAlignments.Center),
                                    Nothing, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top))
        End With
        Return Tbl
    End Function
    ''' <summary>
    ''' This has the same layout as the photo table but shows DimensionDrawingBitmap. FillContent
    ''' calls it only when the drawing name is not empty.
    ''' </summary>
    Private Function GetDimensionDrawingTable(Family As PVInverterTable) As Documents.Table
        Dim Tbl As New Documents.Table(PageNetWidth, New Single() {100})
        With Tbl
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("HeaderExtraSmall")
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("DimensionDrawing"), Nothing, Document.ReportTableHeaderColor, aVerticalAlignment:=Style.VerticalAlignments.Center)
            .AddCell(New Table.Cell(New Documents.Image(Family.DimensionDrawingBitmap, PageNetWidth * 0.5, True, Documents.Style.HorizontalAlignments.Center),
                                    Nothing, Documents.Style.HorizontalAlignments.Left, Documents.Style.VerticalAlignments.Top))
        End With
        Return Tbl
    End Function

    Private Function GetModelsInputTable(Family As PVInverterTable) As Documents.Table
        ' The widths sum to 100 across 12 columns. The header rows must total 12 cells per row:
        ' 1+1+1+9 on the group row, then 9 captions, 9 symbols and 9 units. The first three
        ' cells span all four header rows.
        Dim Tbl As New Documents.Table(PageNetWidth, New Single() {3, 20, 10, 7, 8, 7, 7, 9, 6, 8, 7, 8})
        With Tbl
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            ' The title cell spans all twelve columns and overrides the active style with a header
            ' style for that cell only.
            .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
            .AddCell(_Strings.LocalizedString("No"), colspan:=1, rowspan:=4)
            .AddCell(_Strings.LocalizedString("Model"), colspan:=1, rowspan:=4)
            .AddCell(_Strings.LocalizedString("CatalogueNo"), colspan:=1, rowspan:=4)
            .AddCell(_Strings.LocalizedString("DCInput"), colspan:=9, rowspan:=1)
            .AddCells({_Strings.LocalizedString("RatedDCPower"),
                       _Strings.LocalizedString("NumberMPPT"),
                       _Strings.LocalizedString("NumberDCPairs"),
                       _Strings.LocalizedString("RatedDCVoltage"),
                       _Strings.LocalizedString("RangeDCVoltage"),
                       _Strings.LocalizedString("StartDCVoltage"),
                        _Strings.LocalizedString("DCPowerPerMPPT"),
                        _Strings.LocalizedString("DCCurrentPerMPPT"),
                        _Strings.LocalizedString("DCShortCurrentPerMPPT")})
            ' Empty strings keep the MPPT-count and DC-pair columns aligned, because those columns
            ' have no symbol or unit.
            .AddCells({"P<sub>dcr</sub>", "", "", "V<sub>dcr</sub>", "V<sub>MPPT</sub>", "V<sub>start</sub>", "P<sub>MPPT,max</sub>", "I<sub>MPPT,max</sub>", "I<sub>MPPT,scmax</sub>"})
            .AddCells({"[kW]", "", "", "[V]", "[V]", "[V]", "[kW]", "[A]", "[A]"})
            ' Only the back color actually changes here. Clearing it leaves the data rows unshaded
            ' while the header rows above keep the header color.
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveBackColor = Nothing
            ' Each model adds exactly twelve cells, one per column. A missing or extra cell would
            ' misalign every later row.
            For Each Model As PVInverterModel In Family.Models
                ' The row number is the model's zero-based position plus one, so the first model
                ' is numbered 1.
                .AddCell((Family.Models.IndexOf(Model) + 1).ToString)
                .AddCell(Model.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Center)
                .AddCell(Model.CatalogueNo, aHorizontalAlignment:=Style.HorizontalAlignments.Center)
                .AddCell(String.Format("{0:N1}", Model.P_dcr))
                .AddCell(String.Format("{0:N0}", Model.NumberOfMPPTs))
                .AddCell(String.Format("{0:N0}", Model.InputsPerMPPT))
                .AddCell(String.Format("{0:N0}", Model.V_dcr))
                ' Minimum and maximum MPPT voltages share one cell as a range. For example, 200
                ' and 800 give "200-800".
                .AddCell(String.Format("{0:N0}-{1:N0}", Model.V_MPPT_min, Model.V_MPPT_max))
                ' Optional ratings of zero are shown as a blank cell instead of "0". The voltage
                ' range and the rated values above are always printed.
                .AddCell(If(Model.V_start = 0, "", String.Format("{0:N0}", Model.V_start)))
                .AddCell(If(Model.P_MPPT_max = 0, "", String.Format("{0:N2}", Model.P_MPPT_max)))
                .AddCell(If(Model.I_MPPT_max = 0, "", String.Format("{0:N1}", Model.I_MPPT_max)))
                .AddCell(If(Model.I_MPPT_scmax = 0, "", String.Format("{0:N1}", Model.I_MPPT_scmax)))
            Next
        End With
        Return Tbl
    End Function

    Private Function GetModelsOutputTable(Family As PVInverterTable) As Documents.Table
        ' Same twelve column widths as the input table, so the two model tables line up in the
        ' printed report.
        Dim Tbl As New Documents.Table(PageNetWidth, New Single() {3, 20, 10, 7, 8, 7, 7, 9, 6, 8, 7, 8})
        With Tbl
            .KeepTogether = True
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveHorizontalAlignment = VelmeMex.Documents.Style.HorizontalAlignments.Left
            .Cell_ActiveBackColor = Documents.Document.ReportTableHeaderColor
            .AddCell(_Strings.LocalizedString("Models"), _Doc.GetStyle("HeaderExtraSmall"), colspan:=12)
            .AddCell(_Strings.LocalizedString("No"), colspan:=1, rowspan:=4)
            .AddCell(_Strings.LocalizedString("Model"), colspan:=1, rowspan:=4)
            .AddCell(_Strings.LocalizedString("CatalogueNo"), colspan:=1, rowspan:=4)
            ' The group row is split 1+1+1+5+4, which totals twelve cells. The five AC columns
            ' come before the four dimension columns, matching the nine captions, symbols and
            ' units below.
            .AddCell(_Strings.LocalizedString("ACOutput"), colspan:=5, rowspan:=1)
            .AddCell(_Strings.LocalizedString("Dimensions"), colspan:=4, rowspan:=1)
            .AddCells({_Strings.LocalizedString("RatedACPower"),
                       _Strings.LocalizedString("MaxACKVA"),
                       _Strings.LocalizedString("MaxCurrentAC"),
                       _Strings.LocalizedString("RatedACVoltage"),
                       _Strings.LocalizedString("Efficiency"),
                       _Strings.LocalizedString("Height"),
                       _Strings.LocalizedString("Width"),
                       _Strings.LocalizedString("Depth"),
                       _Strings.LocalizedString("Weight")})
            ' These are raw strings that may carry sub tags for the document renderer. They are
            ' positional and must stay in the same order as the captions above.
            .AddCells({"P<sub>acr</sub>", "Smax", "I<sub>ac,max</sub>", "V<sub>acr</sub>", "η", "Η", "W", "D", "Gt"})
            ' The efficiency unit is a bare "%" without brackets, unlike the other units.
            .AddCells({"[kW]", "[kVA]", "[A]", "[V]", "%", "[mm]", "[mm]", "[mm]", "[kg]"})
            .Cell_ActiveStyle = _Doc.GetStyle("Small")
            .Cell_ActiveBackColor = Nothing
            For Each Model As PVInverterModel In Family.Models
                .AddCell((Family.Models.IndexOf(Model) + 1).ToString)
                .AddCell(Model.Name, aHorizontalAlignment:=Style.HorizontalAlignments.Center)
                .AddCell(Model.CatalogueNo, aHorizontalAlignment:=Style.HorizontalAlignments.Center)
                ' Nine formatted values follow the three identity cells, for twelve cells per row.
                ' The Width column is filled from Model.Length. Efficiency uses two decimals, so
                ' 97.8 prints as "97.80".
                .AddCells({String.Format("{0:N1}", Model.P_acr), String.Format("{0:N1}", Model.Smax), String.Format("{0:N1}", Model.I_AC_max), String.Format("{0:N0}", Model.V_acr),
                           String.Format("{0:N2}", Model.Efficiency), String.Format("{0:N0}", Model.Height), String.Format("{0:N0}", Model.Length), String.Format("{0:N0}", Model.Depth), String.Format("{0:N0}", Model.Weight)})
            Next
        End With
        Return Tbl
    End Function

End Class
End Namespace
