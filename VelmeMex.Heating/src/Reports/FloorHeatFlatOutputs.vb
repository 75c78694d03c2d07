' Builds a report section that lists, for each selected flat, the underfloor heating figures of
' its rooms as one table with a totals row. The constructor only stores the document, the project,
' its report settings, the data tables and the restriction lists; nothing is produced until
' FillContent runs. FillContent resets the content, sets up the header and footer, adds the
' section title and then calls AddDetails once per permitted flat. AddDetails uses GetLevelIDs to
' find the flat's levels, picks that flat's rooms on those levels, skips rooms missing from the
' "Rooms" list and adds a totals row.
Imports System.Data
Imports VelmeMex
Imports VelmeMex.Applications
Imports VelmeMex.Documents
Imports VelmeMex.Reports
Imports VelmeMex.Localization
Imports VelmeMex.Applications.SimpleLocalization

Namespace Reports
Public Class FloorHeatFlatOutputs
    Inherits Section
    Implements IDeferredProduction

    ''' <summary>
    ''' The resource name is built from this class's type name and the current application language,
    ''' so each language has its own string file; the "%%...%%" keys used below are looked up in it.
    ''' </summary>
    Private _Strings As LocalizedStrings = New LocalizedStrings(String.Format("Heating\rpt{0}_{1}", TypeName(Me), Application.Current.Language))
    Private _Doc As Document
    Private _RS As Settings
    Private _Project As HeatingProject
    Private _dtFlats As System.Data.DataTable
    Private _dtLevels As System.Data.DataTable
    Private _dtFlatsLevels As System.Data.DataTable
    Private _dtuRooms As VelmeMex.Data.DataTableU
    ''' <summary>
    ''' Holds the lists read under the keys "Flats" and "Rooms"; flat entries look like "F:7" and
    ''' room entries like "L:2#F:7#R:15".
    ''' </summary>
    Private _Restrictions As Dictionary(Of String, List(Of String))


    ''' <summary>
    ''' Event <see cref="IDeferredProduction.FillStatusChanged"/> Implementation.
    ''' </summary>
    Public Event FillStatusChanged As IDeferredProduction.FillStatusChangedEventHandler Implements IDeferredProduction.FillStatusChanged


    ''' <summary>
    ''' Only stores references; Project must not be Nothing, because its ReportSettings is read
    ''' here.
    ''' </summary>
    Public Sub New(ByVal document As Document, ByVal dtLevels As DataTable, ByVal dtFlats As DataTable, ByVal dtFlatsLevels As DataTable, ByVal dtuRooms As VelmeMex.Data.DataTableU, ByVal Restrictions As Dictionary(Of String, List(Of String)), Project As HeatingProject)
        MyBase.New("")
        Me.Title = _Strings("%%Title%%")
        Me.ForceEvenPageCount = True

        _Doc = document
        _Project = Project
        _RS = Project.ReportSettings
        _dtFlats = dtFlats
        _dtLevels = dtLevels
        _dtFlatsLevels = dtFlatsLevels
        _dtuRooms = dtuRooms
        _Restrictions = Restrictions

    End Sub


    Public Sub FillContent() Implements IDeferredProduction.FillContent
        ' Clearing first means a repeated call rebuilds the section instead of appending a second
        ' copy.
        Content.Clear()

        InitializeHeaderFooter()
        Content.Add(Template.ReportSectionTitle(_Doc, PageNetWidth, Me.Title, _Strings("%%Project%%"), _RS.Office & " " & _Project.Name))
        Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))

        For Each drFlats As DataRow In _dtFlats.Rows
            ' A flat is reported only if its key is listed; for example, flat ID 7 needs "F:7" in
            ' the "Flats" list. If either key is absent from the dictionary, the lookup throws.
            If Not _Restrictions("Flats").Contains("F:" & drFlats("ID").ToString) Then Continue For
            AddDetails(drFlats)
        Next
    End Sub

    ''' <summary>
    ''' Although the parameter is named rowFlatLevel, it receives a row of the flats table, and its
    ''' "ID" is used as the flat ID.
    ''' </summary>
    Private Sub AddDetails(ByVal rowFlatLevel As DataRow)

        Dim dictDesc As Dictionary(Of String, String) = _dtuRooms.GetColumnUnitDescriptions(False)
        Dim dictFormats As Dictionary(Of String, String) = Data.Datatables.GetColumnFormattings(_dtuRooms.DataTable)


        Dim FlatName As String = Data.Datatables.GetTextFieldValueFromTable(_dtFlats, "Name", "ID = " & rowFlatLevel("ID").ToString)
        Dim LevelIDs As List(Of String) = GetLevelIDs(rowFlatLevel)
        ' Each level ID is turned into its name from the levels table, and the names are joined
        ' with ", ". When the flat has no levels, the single placeholder "-1" is looked up
        ' instead.
        Dim LevelName As String = String.Join(", ", LevelIDs.ConvertAll(Function(id As String) Data.Datatables.GetTextFieldValueFromTable(_dtLevels, "Name", "ID = " & id)).ToArray())

        ' Nine relative widths give nine columns. The flat header cell spans 3 and the level
        ' header cell spans 6, so together they fill one row.
        Dim ColWidths As Single() = {5, 25, 10, 10, 10, 10, 10, 10, 10}
        Dim tbl As New Table(PageNetWidth, ColWidths)
        With tbl
            .KeepTogether = True
            .AddCell(_Strings("%%Flat%%") & " " & FlatName, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, , , 3)
            .AddCell(_Strings("%%Level%%") & " " & LevelName, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, , , 6)

            .AddCells(New String() {_Strings("%%SortNo%%"), _Strings("%%Room%%"), _Strings("%%Temp%%"), _Strings("%%Area%%"), _Strings("%%HeatedArea%%"), _Strings("%%HeatLosses%%"), _Strings("%%UpperYield%%"), _Strings("%%TubesYield%%"), _Strings("%%FloorYield%%")}, _Doc.GetStyle("ExtraSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center)
            ' This second header row holds the symbols, and the third row holds the units taken
            ' from the room table's column descriptions.
            .AddCells(New String() {"", "", "θi", "Ar", "Af", "Qn", "Qot", "Qd", "Qf=Qot+Qd"}, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center)
            .AddCells(New String() {"", "", dictDesc("THITA_i"), dictDesc("_Af"), dictDesc("_UNDERFLOOR_Af"), dictDesc("_QN"), dictDesc("_UNDERFLOOR_Qot"), dictDesc("_UNDERFLOOR_Qd"), dictDesc("_UNDERFLOOR_Q")}, _Doc.GetStyle("HeaderSmall"), Document.ReportTableHeaderColor, Style.HorizontalAlignments.Center)

            ' SortNo and the six sums start at zero for every flat, so each table shows only its
            ' own totals.
            Dim SortNo As Integer = 0
            Dim _Afsum As Double
            Dim _UNDERFLOOR_Afsum As Double
            Dim _Qnsum As Double
            Dim _UNDERFLOOR_Qotsum As Double
            Dim _UNDERFLOOR_Qdsum As Double
            Dim _UNDERFLOOR_Qsum As Double

            ' Set the sort and filter options for the rooms which in turn control what info is reported
            Dim dvView As New DataView(_dtuRooms.DataTable, "FlatID=" & rowFlatLevel("ID").ToString & " AND LevelID IN (" & String.Join(",", LevelIDs.ToArray()) & ")", "ID ASC", DataViewRowState.CurrentRows)
            ' For example, flat 7 on levels 2 and 3 gives the filter "FlatID=7 AND LevelID IN
            ' (2,3)", with rooms ordered by ID.
            For Each drv As DataRowView In dvView
                If Not _Restrictions("Rooms").Contains("L:" & drv("LevelID").ToString & "#F:" & drv("FlatID").ToString & "#R:" & drv("ID").ToString) Then Continue For
                ' The number goes up only for rooms that pass the restriction, so the numbering
                ' stays consecutive even when some rooms are skipped.
                SortNo = SortNo + 1
                .Cell_ActiveStyle = _Doc.GetStyle("ExtraSmall")
                .Cell_ActiveHorizontalAlignment = Style.HorizontalAlignments.Center
                .AddCell(SortNo.ToString)

                .AddCell(drv("Name").ToString)
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "THITA_i"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_Af"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_UNDERFLOOR_Af"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_Qn"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_UNDERFLOOR_Qot"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_UNDERFLOOR_Qd"))
                .AddCell(Data.Datatables.GetNumericValueFormated(drv.Row, "_UNDERFLOOR_Q"))

                ' Every listed room must hold a number in each summed column, because a DBNull
                ' value cannot be cast to Double.
                _Afsum = _Afsum + CType(drv("_Af"), Double)
                _UNDERFLOOR_Afsum = _UNDERFLOOR_Afsum + CType(drv("_UNDERFLOOR_Af"), Double)
                _Qnsum = _Qnsum + CType(drv("_Qn"), Double)
                _UNDERFLOOR_Qotsum = _UNDERFLOOR_Qotsum + CType(drv("_UNDERFLOOR_Qot"), Double)
                _UNDERFLOOR_Qdsum = _UNDERFLOOR_Qdsum + CType(drv("_UNDERFLOOR_Qd"), Double)
                _UNDERFLOOR_Qsum = _UNDERFLOOR_Qsum + CType(drv("_UNDERFLOOR_Q"), Double)

            Next
            ' The label spans the three columns for number, room and temperature, so the six sums
            ' line up under Ar through Qf.
            .AddCell(_Strings("%%Total%%"), , , , , 3)
            ' Each total uses its column's format string. If no room passes the filters, the row
            ' shows zeros.
            .AddCell(_Afsum.ToString(dictFormats("_Af")))
            .AddCell(_UNDERFLOOR_Afsum.ToString(dictFormats("_UNDERFLOOR_Af")))
            .AddCell(_Qnsum.ToString(dictFormats("_QN")))
            .AddCell(_UNDERFLOOR_Qotsum.ToString(dictFormats("_UNDERFLOOR_Qot")))
            .AddCell(_UNDERFLOOR_Qdsum.ToString(dictFormats("_UNDERFLOOR_Qd")))
            .AddCell(_UNDERFLOOR_Qsum.ToString(dictFormats("_UNDERFLOOR_Q")))
        End With

        Content.Add(tbl)
        ' A blank paragraph follows each table as a spacer before the next flat.
        Content.Add(New Paragraph(" ", _Doc.GetStyle("ExtraSmall")))


    End Sub
    ''' <summary>
    ''' Returns the LevelID of the first flat-level link whose FlatID matches the row's ID, or -1
    ''' when there is none.
    ''' </summary>
    Private Function GetLevelID(ByVal drRooms As DataRow) As Integer
        Dim dvLevels As New DataView(_dtFlatsLevels, "FlatID = " & drRooms("ID").ToString, "", DataViewRowState.CurrentRows)
        If dvLevels.Count > 0 Then
            Return dvLevels(0).Item("LevelID")
        Else
            Return -1
        End If
    End Function
    Private Function GetLevelIDs(ByVal drFlat As DataRow) As List(Of String)
        ' All levels linked to the flat; -1 when there are none, so the room filter matches nothing.
        Dim LevelIDs As New List(Of String)
        ' CInt turns each value into plain integer text, which is the form the room view's IN list
        ' expects.
        For Each drv As DataRowView In New DataView(_dtFlatsLevels, "FlatID = " & drFlat("ID").ToString, "", DataViewRowState.CurrentRows)
            LevelIDs.Add(CInt(drv("LevelID")).ToString)
        Next
        If LevelIDs.Count = 0 Then LevelIDs.Add("-1")
        Return LevelIDs
    End Function
    ''' <summary>
    ''' Pairs three two-language labels with the project's full name, address and customer name, and
    ''' has the shared project-report helper build the table.
    ''' </summary>
    Private Function GetHeaderTable() As Table
        Dim FieldHeaders As String() = {L("Project Code-Name", "Κωδικός-Όνομα Έργου"), L("Project Address", "Διεύθυνση Έργου"), L("Project Owner", "Ιδιοκτήτης Έργου")}
        Dim FieldValues As String() = {_Project.FullName, _Project.FullAddress, _Project.Customer.FullName}
        Return GetHeaderTableForProjectReport(_Doc, FieldHeaders, FieldValues)

    End Function
    ''' <summary>
    ''' Called at the start of FillContent. It passes the settings' logo, footer text and date
    ''' string, the project name, and the words used for page numbering.
    ''' </summary>
    Public Sub InitializeHeaderFooter()
        Dim Page As String = L("Page", "Σελίδα")
        Dim From As String = L("from", "από")
        MyBase.InitializeHeaderFooterForProjectReport(_Doc, New Image(_RS.LogoForHeader, , True), _RS.Footer, _RS.DateToString, _Project.FullName, Page, From)
    End Sub

End Class
End Namespace
