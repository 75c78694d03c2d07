' Builds a report section that lists the building's opening types with their g, alpha and U values
' and whether each stays under its U limit. The constructor takes a snapshot of the project, its
' report settings and its opening types, and loads localized strings. FillContent, the
' deferred-production entry point, clears the section and rebuilds it in order: header and footer,
' title block, a climate zone and altitude table, a shared column-header table, and then one
' heading and value table per distinct opening subtype. The header table and each per-subtype
' table use the same seven column widths, so the values line up under the shared headers.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Documents
Imports VelmeMex.Localization
Imports VelmeMex.Reflection

Namespace Reports
    Public Class Openings : Inherits Documents.Section : Implements Documents.IDeferredProduction

        Private ReadOnly _Strings As LocalizedStrings
        Private _Doc As Document
        Private _RS As VelmeMex.Reports.Settings
        Private _Project As HeatingProject
        Private _ClimateZone As Integer
        Private _Altitude As Single
        ''' <summary>
        ''' Filled once from the keys of the building's usage map, so each opening type appears at
        ''' most once. AddRange copies the keys into this list, so later changes to the building do
        ''' not reach the report.
        ''' </summary>
        Private _Openings As New List(Of OpeningType)

        Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged

        Public Sub New(ByVal Document As Document, ByVal Project As HeatingProject)
            MyBase.New("", Nothing, , -1.0F)
            ' The resource name is built from the runtime class name and the current language, so
            ' renaming the class changes which string file is loaded.
            _Strings = New LocalizedStrings("Openings\rpt" & TypeName(Me) & "_" & Application.Current.Language)
            Me.Title = _Strings.LocalizedString("%%Title%%")
            ForceEvenPageCount = True
            _Doc = Document
            _Project = Project
            _RS = Project.ReportSettings
            _Openings.AddRange(Project.Building.OpeningTypesUsages.Keys)
            ' Nothing shown here changes these two values later, so the report prints the
            ' defaults: an empty climate zone and "10 m".
            _ClimateZone = -1
            _Altitude = 10.0F
        End Sub

        Public Sub FillContent() Implements IDeferredProduction.FillContent
            ' Clearing first lets FillContent be called repeatedly, rebuilding the section instead
            ' of appending a second copy.
            Content.Clear()

            InitializeHeaderFooter()

            Content.Add(Documents.Template.ReportSectionTitle(_Doc, PageNetWidth, Title, _Strings.LocalizedString("%%Project%%"), _RS.Office & " " & _Project.Name))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            ' The four widths sum to 100, as do the seven widths of the tables below. The cells
            ' fill one row as label, value, label, value.
            Dim t1 As New Table(PageNetWidth, New Single() {15.0F, 60.0F, 18.0F, 7.0F})
            t1.AddCell(_Strings.LocalizedString("ClimateZone"), _Doc.GetStyle("SmallLabel"), , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t1.AddCell(ClimateZoneString, _Doc.GetStyle("Small"), , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t1.AddCell(_Strings.LocalizedString("Altitude"), _Doc.GetStyle("SmallLabel"), , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t1.AddCell(AltitudeString, _Doc.GetStyle("Small"), , , , , , 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t1.ClearBorders()
            Content.Add(t1)
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

            Dim t2 As New Table(
                PageNetWidth,
                New Single() {10.0F, 40.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F}
            )
            ' Code and Desc pass 3 in the argument where every other header passes 1. The next two
            ' header groups have five cells each, matching the five value columns to their right.
            t2.AddCell(_Strings.LocalizedString("Code"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 3, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("Desc"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 3, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("SolarTrans"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("AirSealing"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("Transparency"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("Transparency"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(_Strings.LocalizedString("AppliedCondition"), _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("gg", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("a", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("U", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, ,
                       , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("U<subscript>max</subscript>", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, ,
                       , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("U<U<subscript>max</subscript>", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, ,
                       , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            ' Unit labels come from the first opening alone and head the whole column. With no
            ' openings they stay empty, and the header row is still emitted.
            Dim g_g_gl_unit As String = ""
            Dim alpha_unit As String = ""
            Dim u_unit As String = ""
            If _Openings.Count > 0 Then
                g_g_gl_unit = Units.UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(_Openings(0), "g_gl"))
                alpha_unit = Units.UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(_Openings(0), "alpha"))
                u_unit = Units.UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(_Openings(0), "U"))
            End If
            t2.AddCell(g_g_gl_unit, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(alpha_unit, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell(u_unit, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            t2.AddCell("", _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center, , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05)
            Content.Add(t2)

            Content.Add(New Paragraph(" ", _Doc.GetStyle("Small")))

            ' Each subtype gets its own heading and table, in the order it first appears in
            ' _Openings.
            For Each OpeningTypeID As OpeningType.SubType In DistinctOpeningTypeIDs()
                AddOpeningTypeTable(OpeningTypeID)

            Next
        End Sub

        ''' <summary>
        ''' Maps zones 1 to 4 to the localized letters A to D. Any other value, including the -1 set
        ''' in the constructor, gives an empty string. Appending to an empty string is the same as
        ''' returning the looked-up letter directly.
        ''' </summary>
        Private ReadOnly Property ClimateZoneString As String
            Get
                Dim z As String = ""
                Select Case _ClimateZone
                    Case 1
                        z = z & _Strings.LocalizedString("A")
                    Case 2
                        z = z & _Strings.LocalizedString("B")
                    Case 3
                        z = z & _Strings.LocalizedString("C")
                    Case 4
                        z = z & _Strings.LocalizedString("D")
                End Select
                Return z
            End Get
        End Property

        Private ReadOnly Property AltitudeString As String
            Get
                ' The test is strictly greater than, so 500 prints as "500 m" and 500.5 prints the
                ' Over500m label. N0 rounds to whole metres, so 10.4 prints "10 m".
                If _Altitude > 500 Then
                    Return _Strings.LocalizedString("Over500m")
                Else
                    Return _Altitude.ToString("N0") & " m"
                End If
            End Get
        End Property

        ''' <summary>
        ''' Keeps first-seen order and drops repeats with a linear Contains check. For example,
        ''' openings of subtypes X, Y, X yield X, Y.
        ''' </summary>
        Private Function DistinctOpeningTypeIDs() As List(Of OpeningType.SubType)
            Dim l As New List(Of OpeningType.SubType)
            For Each Opening As OpeningType In _Openings
                If Not l.Contains(Opening.Type) Then
                    l.Add(Opening.Type)
                End If
            Next
            Return l
        End Function

        Private Sub AddOpeningTypeTable(ByVal OpeningTypeID As OpeningType.SubType)
            Dim st As String

            ' The heading is looked up by the enum member's name, so each subtype needs a matching
            ' key in the localized strings.
            st = _Strings.LocalizedString(OpeningTypeID.ToString)

            Content.Add(New Paragraph(st, _Doc.GetStyle(Style.StyleType.H3)))
            Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))
            Dim t2 As New Table(
                PageNetWidth,
                New Single() {10.0F, 40.0F, 10.0F, 10.0F, 10.0F, 10.0F, 10.0F}
            )
            ' The full list is scanned once per subtype, and only matching openings add cells.
            ' Each opening adds exactly seven cells, one row across the seven widths, so adding or
            ' removing a cell here shifts every later row.
            For Each Opening As OpeningType In _Openings
                If Opening.Type = OpeningTypeID Then
                    t2.AddCell(Opening.Code,
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    t2.AddCell(Opening.Name,
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    ' The property names passed here must match those on OpeningType. UMax is
                    ' formatted directly, using the format string that Util.Frmt returns for it.
                    t2.AddCell(VelmeMex.Reports.Util.Val(Opening, "g_gl"),
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    t2.AddCell(VelmeMex.Reports.Util.Val(Opening, "Alpha"),
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    t2.AddCell(VelmeMex.Reports.Util.Val(Opening, "U"),
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    t2.AddCell(Opening.UMax.ToString(VelmeMex.Reports.Util.Frmt(Opening, "UMax")),
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )
                    t2.AddCell(Cell_UmaxgtU_String(Opening),
                               _Doc.GetStyle("Small"),,
                               Style.HorizontalAlignments.Center,
                               , , 1, 0.02, 0.02, 0.02, 0.02, 0.05, 0.05, 0.05, 0.05
                    )

                End If
            Next
            Content.Add(t2)
        End Sub

        ''' <summary>
        ''' Takes the sign of U minus UMax: a positive difference means "No", a negative one means
        ''' "Yes", and equality gives an empty cell. For example, U 1.8 and UMax 2.0 give -0.2, so
        ''' the cell reads "Yes". A NaN difference matches neither case and also gives an empty
        ''' cell.
        ''' </summary>
        Private Function Cell_UmaxgtU_String(ByVal o As OpeningType) As String
            Dim Diff As Double = o.U - o.UMax
            Select Case Diff
                Case Is > 0
                    Return _Strings.LocalizedString("No")
                Case Is < 0
                    Return _Strings.LocalizedString("Yes")
                Case Else
                    Return ""
            End Select
        End Function

        Private Function GetHeaderTable() As Table
            ' Each label passes an English and a Greek text to SimpleLocalization.L. The nth label
            ' describes the nth entry of values, so the two arrays must keep the same length and
            ' order.
            Dim rows As String() =
                {
                SimpleLocalization.L("Project Code-Name", "Κωδικός-Όνομα Έργου"),
                SimpleLocalization.L("Project Address", "Διεύθυνση Έργου"),
                SimpleLocalization.L("Project Owner", "Ιδιοκτήτης Έργου")
                }
            Dim values As String() =
                {
                _Project.FullName,
                _Project.FullAddress,
                _Project.Customer.FullName
                }
            Return GetHeaderTableForProjectReport(_Doc, rows, values)
        End Function

        ''' <summary>
        ''' Called at the start of FillContent, so each rebuild re-creates the header and footer
        ''' from the current report settings and project name. The page-numbering words are passed
        ''' separately, in English and Greek, in the same way as the header labels.
        ''' </summary>
        Public Sub InitializeHeaderFooter()
            Dim PageLoc As String = SimpleLocalization.L("Page", "Σελίδα")
            Dim OfLoc As String = SimpleLocalization.L("from", "από")
            InitializeHeaderFooterForProjectReport(_Doc,
                                                   New Image(_RS.LogoForHeader),
                                                   _RS.Footer,
                                                   _RS.DateToString,
                                                   _Project.FullName,
                                                   PageLoc,
                                                   OfLoc
            )
        End Sub
    End Class
End Namespace
