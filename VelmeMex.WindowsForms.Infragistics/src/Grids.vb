' Shared helpers for Infragistics UltraGrid controls. InitiateDisplayedColumns runs
' InitiateDisplayLayout, which sets a GridMode's edit permissions and each column's format and
' click action, then hides, orders and captions the columns. Symbols, number formats and zero
' suppression come from the ExtendedProperties of a DataTable or DataView bound as DataSource. The
' shared key, double-click and exit-edit handlers let users type over cells, and they cancel
' entries that don't parse. Row helpers walk rows depth first across child bands to find, activate
' or select rows. The rest covers value lists, summaries, groups, Excel export and box-drawn text,
' with a lazily cached group colour table as the only shared state.
Imports VelmeMex.TSystem
Imports VelmeMex.StringFunctions
Imports Infragistics
Imports Infragistics.Win.UltraWinGrid
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports Infragistics.Win
Imports Infragistics.Documents
Imports Infragistics.Shared

''' <summary>
''' Every member apart from the nested types is Shared, so the class serves as a library of
''' functions rather than an object to create.
''' </summary>
Public Class Grids

  ''' <summary>
  ''' Values count up from 0 in declaration order until an explicit assignment. Aliases share
  ''' numbers: FullControl, DataManipulator, ReadWrite, EditWithInsertAndDelete and
  ''' EditableGridStandardBehavior are all 0, while EditOnly, Editor, Edit, Editable, Slave and
  ''' EditEnabled are all 2. Select Case compares numbers, so an alias behaves exactly like the
  ''' member it equals.
  ''' </summary>
  Enum GridMode
    FullControl
    ViewOnly
    EditOnly
    EditAndAddRows
    RemoveRowsOnly
    EditAndRemoveRows
    ' The modes the callers name besides; InitiateDisplayLayout sets each up like the mode it is grouped with there.
    [ReadOnly]
    View
    NoEdit
    ListOnly
    Selecter
    Cards
    Dialog
    MultiRowDetail
    WithSortandFilter
    ActiveRow
    Big
    Grouped
    Layout
    Medium
    SingleChildren
    none
    DropDown
    ColumnConfigurator
    EditMode
    CheckboxSelection
    ReadOnlyEditable
    SingleRowInForm
    Options
    AddRemoveOnly
    Allfunctions
    [Default]
    Extended
    SingleBand
    Advanced
    Normal
    Initial
    Library
    Browse
    ReadOnlyGrid
    [Select]
    Selection
    SelectionWithMultipleSelection
    ScrollableSelectable
    SingleRow
    ViewSelect
    Grid
    ''' <summary>
    ''' Selecter is 10, so NameDescription is 10 too and lands in InitiateDisplayLayout's view-only
    ''' case with it.
    ''' </summary>
    NameDescription = Selecter
    ''' <summary>
    ''' Grid is 46, so SingleEdit is 48 and no member takes 47; a GridMode cast from 47 matches no
    ''' case in InitiateDisplayLayout.
    ''' </summary>
    SingleEdit = Grid + 2
    EditEnabled = Editor
    ''' <summary>
    ''' SingleEdit + 2 makes Configuration 50; Management and the members after it continue at 51,
    ''' 52 and so on, up to DefaultLayoutMode at 57.
    ''' </summary>
    Configuration = SingleEdit + 2
    Management
    Regular
    RegularOrSelect
    Standard
    adding
    AllowSaveLayout
    DefaultLayoutMode
    EditableGridStandardBehavior = DataManipulator
    ' Editor is EditOnly and DataManipulator FullControl; Edit, Editable, Slave, ReadWrite, EditWithInsertAndDelete and, aliased where they stand (the members after them keep their numbers), NameDescription, EditEnabled and EditableGridStandardBehavior are the Selecter, Editor and DataManipulator modes, to which XGrid joins its edit handlers (range check, undo);
    ' a slave, edit-only or full-control grid's owner takes its edits from XGrid's ChangedData (the circuits grid, the product families' models grids, the loads settings grid, the absorbed-power grid, an air diffuser's model grids, the descriptions grid, whose owner makes it editable where AllowEdit).
    Editor = EditOnly
    DataManipulator = FullControl
    [Edit] = Editor
    Editable = Editor
    Slave = Editor
    ReadWrite = DataManipulator
    EditWithInsertAndDelete = DataManipulator
  End Enum

  ''' <summary>
  ''' How a grid's columns order their rows when sorted.
  ''' </summary>
  Enum SortedBy
    ''' <summary>By the numbers the cell texts hold, read in turn, so "3x2.5" comes before "3x10".</summary>
    Column_Number
  End Enum

  ''' <summary>
  ''' Sort comparer of SortedBy.Column_Number: compares two cells' texts run by run, number runs
  ''' by their value and other runs as text.
  ''' </summary>
  Public Class NumberSortComparer
    Implements IComparer

    ''' <summary>
    ''' Splits a text into alternating runs: a digit run with an optional decimal part, or a run of
    ''' non-digits. '3x2.5' yields '3', 'x', '2.5'. A minus sign lands in a non-digit run, so '-5'
    ''' yields '-' and '5'.
    ''' </summary>
    Private Shared ReadOnly Runs As New System.Text.RegularExpressions.Regex("\d+(\.\d+)?|\D+")

    ''' <summary>
    ''' Compares run by run up to the shorter list. When both runs parse as invariant-culture
    ''' doubles they compare as numbers, otherwise as case-insensitive current-culture text. Tracing
    ''' '3x2.5' against '3x10': 3 equals 3, 'x' equals 'x', then 2.5 &lt; 10 gives a negative
    ''' result, whereas plain text order would put '3x10' first.
    ''' </summary>
    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
      Dim a = Runs.Matches(CellText(x)), b = Runs.Matches(CellText(y))
      For i = 0 To Math.Min(a.Count, b.Count) - 1
        Dim na, nb As Double
        Dim result As Integer
        If Double.TryParse(a(i).Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, na) AndAlso
           Double.TryParse(b(i).Value, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, nb) Then
          result = na.CompareTo(nb)
        Else
          result = String.Compare(a(i).Value, b(i).Value, StringComparison.CurrentCultureIgnoreCase)
        End If
        ' The first unequal run decides the result; later runs are never looked at.
        If result <> 0 Then Return result
      Next
      ' When all shared runs are equal, the text with fewer runs sorts first. So '3x' precedes
      ' '3x2', and an empty cell (zero runs) precedes any non-empty one; equal counts give 0.
      Return a.Count.CompareTo(b.Count)
    End Function

    ''' <summary>
    ''' Accepts an UltraGridCell or a bare value. Nothing and DBNull become empty text, and other
    ''' values print with the invariant culture so decimals keep the point the parser in Compare
    ''' expects.
    ''' </summary>
    Private Shared Function CellText(o As Object) As String
      If TypeOf o Is UltraGridCell Then o = CType(o, UltraGridCell).Value
      If o Is Nothing OrElse o Is DBNull.Value Then Return ""
      Return Convert.ToString(o, Globalization.CultureInfo.InvariantCulture)
    End Function
  End Class

  ''' <summary>
  ''' Applies the mode's layout, hides every column of every band, then unhides the listed columns
  ''' in list order and sets their captions. When ColumnsToShow is Nothing, band 0's columns in
  ''' collection order become the list, so all of band 0 is shown and recaptioned.
  ''' </summary>
  Public Shared Sub InitiateDisplayedColumns(Layout As UltraGridLayout,
                                             GridMode As Grids.GridMode,
                                             Optional ColumnsToShow As List(Of Column) = Nothing)
    InitiateDisplayLayout(Layout, GridMode)
    Dim bandEnum As BandEnumerator = Layout.Bands.GetEnumerator
    Dim band As UltraGridBand
    Dim colEnum As ColumnEnumerator
    Dim col As UltraGridColumn

    'hide all columns
    While bandEnum.MoveNext
      band = bandEnum.Current
      colEnum = band.Columns.GetEnumerator
      While colEnum.MoveNext
        col = colEnum.Current
        col.Hidden = True
      End While
    End While

    'snapshot of all cols
    If ColumnsToShow Is Nothing Then
      ' Column objects made here carry only the grid name and key, so the caption step later
      ' writes their empty LocalizedCaption, with any DataTable Symbol appended.
      ColumnsToShow = New List(Of Column)
      colEnum = Layout.Bands(0).Columns.GetEnumerator
      While colEnum.MoveNext
        col = colEnum.Current
        ColumnsToShow.Add(New Column(Layout.Grid.Name, col.Key))
      End While
    End If

    'show columns and order them
    bandEnum = Layout.Bands.GetEnumerator
    While bandEnum.MoveNext
      band = bandEnum.Current
      ' The index in ColumnsToShow is the visible position, so names a band lacks leave gaps:
      ' showing A, X, B in a band without X puts A at 0 and B at 2. The same list is applied to
      ' every band, and each band matches only the names it has.
      For i As Integer = 0 To ColumnsToShow.Count - 1
        If band.Columns.Exists(ColumnsToShow(i).ColumnName) Then
          band.Columns(ColumnsToShow(i).ColumnName).Hidden = False
          band.Columns(ColumnsToShow(i).ColumnName).Header.SetVisiblePosition(i, False)
          ' Only the list's last entry gets centred cell text, and only in bands that contain it;
          ' this overrides the alignment InitiateDisplayLayout picked.
          If i = ColumnsToShow.Count - 1 Then
            band.Columns(ColumnsToShow(i).ColumnName).CellAppearance.TextHAlign = HAlign.Center
          End If
        End If
      Next
    End While
    'set localized captions and tooltips
    SetGridLocalizedCaptionsTooltipsAndUnits(Layout, ColumnsToShow)
  End Sub

  ''' <summary>
  ''' Fills each Column's Symbol from the data source. Then, for every visible column in every band,
  ''' it takes the first entry whose name matches the key ignoring case and builds a header of up to
  ''' three lines. LocalizedCaption 'Length', Symbol 'L' and UnitDescription 'mm' give 'Length',
  ''' 'L', '(mm)' on separate lines, and an empty Symbol or unit drops its line. Hidden columns and
  ''' unmatched keys keep their caption and tooltip.
  ''' </summary>
  Private Shared Sub SetGridLocalizedCaptionsTooltipsAndUnits(Layout As UltraGridLayout,
                                                              GridColumns As List(Of Column))

    ' Changes the Column objects inside GridColumns, so the caller's list holds the symbols
    ' afterwards.
    AddColumnSymbols(GridColumns, Layout.Grid)

    Dim bandEnum As BandEnumerator = Layout.Bands.GetEnumerator()
    Dim band As UltraGridBand
    Dim colEnum As ColumnEnumerator
    Dim col As UltraGridColumn

    While bandEnum.MoveNext
      band = bandEnum.Current
      colEnum = band.Columns.GetEnumerator

      While colEnum.MoveNext
        col = colEnum.Current
        If Not col.Hidden Then
          For Each item In GridColumns
            If item.ColumnName.ToLowerInvariant = col.Key.ToLowerInvariant Then
              col.Header.Caption = item.LocalizedCaption
              If item.Symbol <> "" Then
                col.Header.Caption += Environment.NewLine & item.Symbol
              End If
              If item.UnitDescription <> "" Then
                col.Header.Caption += Environment.NewLine & "(" & item.UnitDescription & ")"
              End If
              col.Header.ToolTipText = item.LocalizedToopTip
              Exit For
            End If
          Next
        End If
      End While
    End While

  End Sub

  ''' <summary>
  ''' Sets the layout's update, delete and add-new permissions from the mode, plus header,
  ''' row-selector and button styles. It then walks every column of every band, hidden ones
  ''' included, for alignment, colour, numeric format and click action. The per-column pass reads
  ''' the permissions just set, so the mode switch has to run first. A mode value matching no case
  ''' leaves the override's earlier permissions in place.
  ''' </summary>
  Public Shared Sub InitiateDisplayLayout(Layout As UltraGridLayout,
                                          GridMode As GridMode)
    'reset appearances
    Layout.Override.ActiveRowAppearance.Reset()
    Layout.Override.ActiveRowCellAppearance.Reset()
    'block layout
    Select Case GridMode
      ' Read-only modes: no edits, deletes or add row, and a click selects the whole row.
      Case Grids.GridMode.ViewOnly, Grids.GridMode.[ReadOnly], Grids.GridMode.View, Grids.GridMode.NoEdit, Grids.GridMode.ListOnly, Grids.GridMode.Selecter, Grids.GridMode.Cards, Grids.GridMode.Dialog, Grids.GridMode.MultiRowDetail, Grids.GridMode.WithSortandFilter, Grids.GridMode.ActiveRow, Grids.GridMode.Big, Grids.GridMode.Grouped, Grids.GridMode.Layout, Grids.GridMode.Medium, Grids.GridMode.SingleChildren, Grids.GridMode.none, Grids.GridMode.DropDown, Grids.GridMode.Initial, Grids.GridMode.Library, Grids.GridMode.Browse, Grids.GridMode.ReadOnlyGrid, Grids.GridMode.[Select], Grids.GridMode.Selection, Grids.GridMode.SelectionWithMultipleSelection, Grids.GridMode.ScrollableSelectable, Grids.GridMode.SingleRow, Grids.GridMode.ViewSelect, Grids.GridMode.Grid, Grids.GridMode.NameDescription, Grids.GridMode.Configuration
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Layout.Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
      ' Rows can be deleted, but cells can't be edited and no add row is shown.
      Case Grids.GridMode.RemoveRowsOnly
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Layout.Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect
      ' Cells are editable, with no delete or add row; Slave falls here as well because it equals
      ' Editor. The editing cases mark the active cell with a black border and bold text.
      Case Grids.GridMode.EditOnly, Grids.GridMode.Editor, Grids.GridMode.ColumnConfigurator, Grids.GridMode.[Edit], Grids.GridMode.Editable, Grids.GridMode.EditMode, Grids.GridMode.CheckboxSelection, Grids.GridMode.ReadOnlyEditable, Grids.GridMode.SingleRowInForm, Grids.GridMode.Options, Grids.GridMode.SingleEdit, Grids.GridMode.EditEnabled
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Layout.Override.ActiveCellAppearance.BorderColor = System.Drawing.Color.Black
        Layout.Override.ActiveCellAppearance.FontData.Bold = DefaultableBoolean.True
      ' In-place editing plus a fixed add row on top of the band, without delete.
      Case Grids.GridMode.EditAndAddRows, Grids.GridMode.AddRemoveOnly
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.False
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
        Layout.Override.ActiveCellAppearance.BorderColor = System.Drawing.Color.Black
        Layout.Override.ActiveCellAppearance.FontData.Bold = DefaultableBoolean.True
      ' Editing and deleting, without an add row.
      Case Grids.GridMode.EditAndRemoveRows
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.No
        Layout.Override.ActiveCellAppearance.BorderColor = System.Drawing.Color.Black
        Layout.Override.ActiveCellAppearance.FontData.Bold = DefaultableBoolean.True
      ' Full editing: update, delete and the fixed top add row.
      Case Grids.GridMode.FullControl, Grids.GridMode.ReadWrite, Grids.GridMode.DataManipulator, Grids.GridMode.EditWithInsertAndDelete, Grids.GridMode.Allfunctions, Grids.GridMode.[Default], Grids.GridMode.Extended, Grids.GridMode.SingleBand, Grids.GridMode.Advanced, Grids.GridMode.Normal, Grids.GridMode.Management, Grids.GridMode.Regular, Grids.GridMode.RegularOrSelect, Grids.GridMode.Standard, Grids.GridMode.adding, Grids.GridMode.AllowSaveLayout, Grids.GridMode.DefaultLayoutMode, Grids.GridMode.EditableGridStandardBehavior
        Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowDelete = Global.Infragistics.Win.DefaultableBoolean.True
        Layout.Override.AllowAddNew = Global.Infragistics.Win.UltraWinGrid.AllowAddNew.FixedAddRowOnTop
        Layout.Override.ActiveCellAppearance.BorderColor = System.Drawing.Color.Black
        Layout.Override.ActiveCellAppearance.FontData.Bold = DefaultableBoolean.True
    End Select

    Layout.Override.HeaderStyle = Global.Infragistics.Win.HeaderStyle.Default
    Layout.Override.RowSelectorStyle = Global.Infragistics.Win.HeaderStyle.WindowsXPCommand
    Layout.Override.ButtonStyle = Global.Infragistics.Win.UIElementButtonStyle.WindowsVistaButton
    ' ExtendLastColumn stretches the last visible column to fill the grid's width.
    Layout.AutoFitStyle = Global.Infragistics.Win.UltraWinGrid.AutoFitStyle.ExtendLastColumn

    Dim bEnum As BandEnumerator = Layout.Bands.GetEnumerator
    While bEnum.MoveNext

      Dim b As UltraGridBand = bEnum.Current
      Dim colEnum As ColumnEnumerator = b.Columns.GetEnumerator

      While colEnum.MoveNext
        Dim col As UltraGridColumn = colEnum.Current
        col.Header.Appearance.TextHAlign = Global.Infragistics.Win.HAlign.Center 'HAlign.Center
        col.Header.Appearance.TextVAlign = VAlign.Top

        ' Keeps an alignment set earlier, such as the centred last column from
        ' InitiateDisplayedColumns on a repeat call. Otherwise String columns go left and every
        ' other type is centred.
        If col.CellAppearance.TextHAlign = Global.Infragistics.Win.HAlign.Default Then
          col.CellAppearance.TextHAlign = Grids.GetGridColumnTextAlign(col)
        End If

        ' Overwritten on every call: blue for locked columns, red for editable ones.
        col.CellAppearance.ForeColor = Grids.GetGridColumnForeColor(col)

        ' Only Single and Double columns without a Format get one here; a Format the caller
        ' already set is left alone.
        If (col.DataType Is GetType(Single) Or col.DataType Is GetType(Double)) And col.Format = "" Then

          If Layout.Grid.DataSource IsNot Nothing Then

            Dim dt As DataTable = Nothing
            ' GetType Is compares exact types. A class derived from DataTable or DataView, or a
            ' BindingSource, leaves dt as Nothing and the column unformatted.
            If Layout.Grid.DataSource.GetType Is GetType(DataTable) Then dt = CType(Layout.Grid.DataSource, DataTable)
            If Layout.Grid.DataSource.GetType Is GetType(DataView) Then dt = CType(Layout.Grid.DataSource, DataView).Table

            If dt IsNot Nothing Then
              ' A column's 'Formatting' extended property supplies a .NET format string. Without
              ' one the default is 'N2', so 1234.5 shows as 1,234.50 under an English culture.
              If dt.Columns.Contains(col.Key) AndAlso dt.Columns(col.Key).ExtendedProperties.ContainsKey("Formatting") Then
                col.Format = dt.Columns(col.Key).ExtendedProperties("Formatting").ToString
              Else
                col.Format = "N2"
              End If
            End If

            ' When the DataColumn's 'SuppressIfZero' property is true, the column gets a
            ' NumberFormatProvider. Grid_BeforeExitEditMode later asks that provider whether 0
            ' formats as blank text.
            If Grids.ColumnSuppressesZeros(col.Key, Layout.Grid) Then
              col.FormatInfo = New VelmeMex.TSystem.NumberFormatProvider("", VelmeMex.TSystem.NumberFormatProvider.ReplaceOptions.None)
            End If

          End If
        End If

        'edit mode settings

        If Not Grids.IsGridColumnLocked(col) Then
          ' Plain text and edit-button columns enter edit mode on click. Booleans use Edit; other
          ' types also select the existing text so typing replaces it. Any other style, such as a
          ' DropDownList set by SetValueList before this call, gets CellSelect.
          If (col.Style = Global.Infragistics.Win.UltraWinGrid.ColumnStyle.Default OrElse
              col.Style = Global.Infragistics.Win.UltraWinGrid.ColumnStyle.EditButton) OrElse
            col.Style = Global.Infragistics.Win.UltraWinGrid.ColumnStyle.Edit Then
            If col.DataType Is GetType(Boolean) Then
              col.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.Edit
            Else
              col.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText
            End If
          Else
            col.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.CellSelect
          End If
        End If

      End While

    End While

  End Sub

  ''' <summary>
  ''' String columns align left; integers, longs, singles, doubles, dates and every other type are
  ''' centred.
  ''' </summary>
  Private Shared Function GetGridColumnTextAlign(Column As Global.Infragistics.Win.UltraWinGrid.UltraGridColumn) As Global.Infragistics.Win.HAlign
    If Column.DataType Is GetType(Integer) OrElse
      Column.DataType Is GetType(Long) OrElse
      Column.DataType Is GetType(Single) OrElse
      Column.DataType Is GetType(Double) OrElse
      Column.DataType Is GetType(Date) Then
      Return Global.Infragistics.Win.HAlign.Center
    Else
      If Column.DataType Is GetType(String) Then
        Return Global.Infragistics.Win.HAlign.Left
      Else
        Return Global.Infragistics.Win.HAlign.Center
      End If
    End If
  End Function

  ''' <summary>
  ''' Blue when the layout forbids updates or the column is disabled, red otherwise.
  ''' </summary>
  Private Shared Function GetGridColumnForeColor(Column As Global.Infragistics.Win.UltraWinGrid.UltraGridColumn) As System.Drawing.Color

    If IsGridLocked(Column.Layout) Then
      Return Color.Blue
    End If

    If IsGridColumnLocked(Column) Then
      Return Color.Blue
    Else
      Return Color.Red
    End If

  End Function

  Private Shared Function IsGridLocked(Layout As Global.Infragistics.Win.UltraWinGrid.UltraGridLayout) As Boolean
    If Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.False Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Only Activation.Disabled counts as a locked column; NoEdit or ActivateOnly columns are treated
  ''' as editable here.
  ''' </summary>
  Private Shared Function IsGridColumnLocked(Column As Global.Infragistics.Win.UltraWinGrid.UltraGridColumn) As Boolean
    If Column.CellActivation = Win.UltraWinGrid.Activation.Disabled OrElse
      Column.Layout.Override.AllowUpdate = Global.Infragistics.Win.DefaultableBoolean.False Then Return True
    Return False
  End Function

  ''' <summary>
  ''' Recolours every column by a different rule from InitiateDisplayLayout and centres header text.
  ''' A column is blue when it is disabled, or when the band or layout override's CellClickAction is
  ''' RowSelect or EditAndSelectText; otherwise it is red. SetLockToDBGrid depends on this: locking
  ''' sets RowSelect, so every column turns blue, while unlocking sets Default.
  ''' </summary>
  Public Shared Sub SetDBGridColorsAndStyles(Layout As UltraGridLayout)
    Dim bEnum As BandEnumerator = Layout.Bands.GetEnumerator
    While bEnum.MoveNext
      Dim b As UltraGridBand = bEnum.Current
      With b
        For i As Integer = 0 To .Columns.Count - 1
          If .Columns(i).CellActivation = Global.Infragistics.Win.UltraWinGrid.Activation.Disabled OrElse
            .Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText OrElse
            .Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect OrElse
            Layout.Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.RowSelect OrElse
            Layout.Override.CellClickAction = Global.Infragistics.Win.UltraWinGrid.CellClickAction.EditAndSelectText Then
            .Columns(i).CellAppearance.ForeColor = Color.Blue
          Else
            .Columns(i).CellAppearance.ForeColor = Color.Red
          End If
          .Columns(i).Header.Appearance.TextHAlign = Global.Infragistics.Win.HAlign.Center
          .Columns(i).Header.Appearance.TextVAlign = VAlign.Top
        Next
      End With
    End While
  End Sub

  ''' <summary>
  ''' Adds one summary per named column of band 0, keyed 'SUM_' plus the column key, or 'CustomSUM_'
  ''' plus the key for custom ones. Names missing from the band and keys already present are
  ''' skipped, so calling it again for the same columns adds nothing.
  ''' </summary>
  Public Shared Sub AddSummaries(layout As UltraGridLayout,
                                 columns() As String,
                                 Optional sumType As SummaryType = SummaryType.Sum,
                                 Optional sumCalculator As ICustomSummaryCalculator = Nothing)
    With layout.Bands(0)
      For Each strColumn As String In columns
        Dim sumName As String = "SUM_" & strColumn
        If Not .Summaries.Exists(If(sumType <> Win.UltraWinGrid.SummaryType.Custom, sumName, "Custom" & sumName)) AndAlso
                             .Columns.Exists(strColumn) Then
          Dim sum As SummarySettings = Nothing
          If sumType <> Win.UltraWinGrid.SummaryType.Custom Then
            sum = .Summaries.Add(sumName, sumType, .Columns(strColumn))
          Else
            ' A custom summary is created as Sum, then switched to Custom with the given
            ' calculator attached; with no calculator passed, CustomSummaryCalculator stays
            ' Nothing.
            sum = .Summaries.Add("Custom" & sumName, Win.UltraWinGrid.SummaryType.Sum, .Columns(strColumn))
            sum.SummaryType = Win.UltraWinGrid.SummaryType.Custom
            sum.CustomSummaryCalculator = sumCalculator
          End If

          ' Reuses the column's format in lower case, so Format 'N2' gives DisplayFormat '{0:n2}';
          ' only a Nothing Format falls back to '{0:n2}'.
          If .Columns(strColumn).Format IsNot Nothing Then
            sum.DisplayFormat = "{0:" & .Columns(strColumn).Format.ToLowerInvariant & "}"
          Else
            sum.DisplayFormat = "{0:n2}"
          End If
          ' Aligns the summary like the column's cells when they have an explicit alignment,
          ' centred otherwise. IIf evaluates both branches and returns Object, hence the CType.
          sum.Appearance.TextHAlign = CType(IIf(.Columns(strColumn).CellAppearance.TextHAlign <> Win.HAlign.Default, .Columns(strColumn).CellAppearance.TextHAlign, Win.HAlign.Center), Win.HAlign)
          sum.Appearance.FontData.Bold = Win.DefaultableBoolean.True
        End If
      Next
    End With
  End Sub

  ''' <summary>
  ''' Clears the Groups collection of every band, not only band 0.
  ''' </summary>
  Public Shared Sub ClearGroups(layout As Win.UltraWinGrid.UltraGridLayout)
    For i As Integer = 0 To layout.Bands.Count - 1
      With layout.Bands(i)
        .Groups.Clear()
      End With
    Next
  End Sub

  ''' <summary>
  ''' Creates a group in band 0 and assigns it the columns at the given indexes; these refer to the
  ''' Columns collection, not to visible positions.
  ''' </summary>
  Public Shared Function AddColumnGroup(layout As UltraGridLayout,
                                        groupKey As String,
                                        groupHeader As String,
                                        columnIndexes() As Integer) As UltraGridGroup
    Dim group As UltraGridGroup = layout.Bands(0).Groups.Add(groupKey, groupHeader)
    For Each i As Integer In columnIndexes
      layout.Bands(0).Columns(i).Group = group
    Next
    Return group
  End Function

  ''' <summary>
  ''' adds a group, yo!
  ''' </summary>
  ''' <param name="layout"></param>
  ''' <param name="key"></param>
  ''' <param name="caption"></param>
  ''' <param name="columns">if key not exists in band, won't add</param>
  ''' <param name="backColor"></param>
  ''' <param name="headerBackColor"></param>
  ''' <returns></returns>
  Public Shared Function AddGroup(layout As Win.UltraWinGrid.UltraGridLayout,
                                  key As String,
                                  caption As String,
                                  columns() As String,
                                  Optional backColor As Drawing.Color = Nothing,
                                  Optional headerBackColor As Drawing.Color = Nothing) As Win.UltraWinGrid.UltraGridGroup
    ' With more than one band, group moving and swapping are limited to within a band.
    If layout.Bands.Count > 1 Then
      layout.Override.AllowGroupMoving = Win.UltraWinGrid.AllowGroupMoving.WithinBand
      layout.Override.AllowGroupSwapping = Win.UltraWinGrid.AllowGroupSwapping.WithinBand
    End If

    Dim gg As UltraGridGroup = Nothing
    ' Repeats the work in every band, reusing a group with this key or creating one, so the
    ' returned group is the one from the last band.
    For i As Integer = 0 To layout.Bands.Count - 1
      With layout.Bands(i)
        If .Groups.Exists(key) Then
          gg = .Groups(key)
        Else
          gg = .Groups.Add(key, caption)
        End If
        ' Child bands keep their groups but hide the group header row.
        If i > 0 Then .GroupHeadersVisible = False 'remove any subgroup header captions
        gg.Header.Appearance.TextHAlign = Global.Infragistics.Win.HAlign.Center
        gg.Header.Appearance.FontData.Bold = DefaultableBoolean.True

        ' Names a band lacks are skipped, so one list can cover columns from several bands.
        For Each c As String In columns
          If .Columns.Exists(c) Then .Columns(c).Group = gg
        Next

        ' An omitted colour arrives as Nothing, which for a Color structure is Color.Empty, so
        ' these checks skip colours the caller didn't pass.
        If headerBackColor <> Drawing.Color.Empty Then
          gg.Header.Appearance.BackColor = headerBackColor
        End If

        If backColor <> Drawing.Color.Empty Then
          gg.CellAppearance.BackColor = backColor
        End If

      End With
    Next
    Return gg
  End Function


  ''' <summary>
  ''' Detaches the four shared handlers. Detaching a handler that isn't attached does nothing, so
  ''' this can precede AddGridCommonHandlers to avoid double subscriptions.
  ''' </summary>
  Public Shared Sub RemoveGridCommonHandlers(Grid As UltraGrid)
    RemoveHandler Grid.KeyPress, AddressOf Grid_KeyPress
    RemoveHandler Grid.KeyDown, AddressOf Grid_KeyDown
    RemoveHandler Grid.DoubleClickCell, AddressOf Grid_DoubleClickCell
    RemoveHandler Grid.BeforeExitEditMode, AddressOf Grid_BeforeExitEditMode
  End Sub

  ''' <summary>
  ''' Calling this twice on one grid subscribes each handler twice, so each key or double-click is
  ''' handled twice.
  ''' </summary>
  Public Shared Sub AddGridCommonHandlers(Grid As UltraGrid)
    AddHandler Grid.KeyPress, AddressOf Grid_KeyPress
    AddHandler Grid.KeyDown, AddressOf Grid_KeyDown
    AddHandler Grid.DoubleClickCell, AddressOf Grid_DoubleClickCell
    AddHandler Grid.BeforeExitEditMode, AddressOf Grid_BeforeExitEditMode
  End Sub

  ''' <summary>
  ''' Lets the user type over a cell without entering edit mode first: a printable key puts the
  ''' active cell into edit mode, selects all of its text and replaces it with the typed character.
  ''' </summary>
  Private Shared Sub Grid_KeyPress(sender As Object, e As KeyPressEventArgs)

    Dim grid As UltraGrid = sender

    ' With no active cell the grid's first cell is activated; an empty grid ends the handler here.
    If grid.ActiveCell Is Nothing Then
      grid.PerformAction(UltraGridAction.FirstCellInGrid)
      If grid.ActiveCell Is Nothing Then Exit Sub
    End If

    ' Control characters such as Backspace, Enter or Esc are left to the grid's own handling.
    If Char.IsControl(e.KeyChar) Then

    Else

      If grid.ActiveCell.IsInEditMode = False AndAlso
        grid.ActiveCell.CanEnterEditMode = True Then
        'required - esp. for combobox column - combo-lists don't allow immediate typing by design!
        grid.PerformAction(UltraGridAction.EnterEditMode, True, True)

        If grid.ActiveCell.IsInEditMode Then
          With grid.ActiveCell.EditorResolved
            If .SupportsSelectableText = True Then
              .SelectionStart = 0
              .SelectionLength = .TextLength
              ' Masked editors only get their text cleared, and the key is not marked handled.
              ' Other editors receive the character as their new text, and Handled keeps the grid
              ' from processing the key again.
              If .GetType Is GetType(EditorWithMask) Then
                .SelectedText = ""
              Else
                .SelectedText = e.KeyChar
                e.Handled = True
              End If
            End If
          End With
        End If
      End If
    End If

  End Sub

  ''' <summary>
  ''' Gives arrow keys cell-to-cell movement outside edit mode. Enter commits the row and moves on,
  ''' F2 opens a cell's dropdown and Ctrl+A selects all rows. Keys not matched pass to the grid
  ''' unchanged.
  ''' </summary>
  Public Shared Sub Grid_KeyDown(sender As Object, e As KeyEventArgs)
    Dim grid As UltraGrid = sender

    ' Same first-cell fallback as Grid_KeyPress; an empty grid, or one still without an active row
    ' afterwards, ends the handler.
    If grid.ActiveCell Is Nothing Then
      grid.PerformAction(UltraGridAction.FirstCellInGrid)
      If grid.ActiveCell Is Nothing Then Exit Sub
      If grid.ActiveRow Is Nothing Then Exit Sub
    End If

    ' Arrow keys are matched by key code: 37 Left, 38 Up, 39 Right, 40 Down.
    Select Case e.KeyValue

      Case 38 'Keys.Up
        ' While a dropdown is open or the cell is being edited, the arrow key is left to the
        ' editor. Otherwise it moves to the neighbouring cell and is marked handled so the grid
        ' doesn't move a second time.
        If grid.ActiveCell.DroppedDown = False And
          grid.ActiveCell.IsInEditMode = False Then
          grid.PerformAction(UltraGridAction.ExitEditMode, False, False)
          grid.PerformAction(UltraGridAction.AboveCell, False, False)
          e.Handled = True
        End If
      Case 40 'Keys.Down
        If grid.ActiveCell.DroppedDown = False And
          grid.ActiveCell.IsInEditMode = False Then
          grid.PerformAction(UltraGridAction.ExitEditMode, False, False)
          grid.PerformAction(UltraGridAction.BelowCell, False, False)
          e.Handled = True
        End If
      Case 39 'Keys.Right
        If grid.ActiveCell.DroppedDown = False And
          grid.ActiveCell.IsInEditMode = False Then
          grid.PerformAction(UltraGridAction.ExitEditMode, False, False)
          grid.PerformAction(UltraGridAction.NextCell, False, False)
          e.Handled = True
        End If
      Case 37 'Keys.Left
        If grid.ActiveCell.DroppedDown = False And
          grid.ActiveCell.IsInEditMode = False Then
          grid.PerformAction(UltraGridAction.ExitEditMode, False, False)
          grid.PerformAction(UltraGridAction.PrevCell, False, False)
          e.Handled = True
        End If

      ' Enter leaves edit mode, moves to the next cell and commits the row to the data source with
      ' Update. With a dropdown open the key is left to the grid.
      Case Keys.Enter
        If grid.ActiveCell.DroppedDown = False Then
          grid.PerformAction(UltraGridAction.ExitEditMode, False, False)
          grid.PerformAction(UltraGridAction.NextCell, False, False)
          e.Handled = True
          grid.ActiveRow.Update()
        End If
      Case Keys.F2
        If grid.ActiveCell.DroppedDown = False Then
          grid.PerformAction(UltraGridAction.EnterEditModeAndDropdown, False, False)
          e.Handled = True
        End If

      ' 65 is the A key. With Ctrl held it selects all top-level rows, adding to the current
      ' selection.
      Case 65 'a
        If e.Control Then
          SelectAllDBGridRows(grid)
        End If

    End Select

  End Sub

  ''' <summary>
  ''' Double-click enters edit mode on a cell that allows it and selects all of the cell's text.
  ''' </summary>
  Private Shared Sub Grid_DoubleClickCell(sender As Object, e As DoubleClickCellEventArgs)

    Dim grid As UltraGrid = sender
    If e.Cell.IsInEditMode = False AndAlso
       e.Cell.CanEnterEditMode = True Then
      grid.PerformAction(UltraGridAction.EnterEditMode)
      With e.Cell.EditorResolved
        If .SupportsSelectableText _
                                          And e.Cell.IsInEditMode Then
          .SelectionStart = 0
          .SelectionLength = .TextLength
        End If
      End With
    End If

  End Sub

  ''' <summary>
  ''' Runs as a cell leaves edit mode. Drop-down list cells are skipped and zero-suppressed blanks
  ''' count as 0. Text that doesn't parse as the column's numeric type is discarded by CancelUpdate,
  ''' which restores the cell's previous value; the exit itself is not cancelled.
  ''' </summary>
  Private Shared Sub Grid_BeforeExitEditMode(sender As Object, e As Win.UltraWinGrid.BeforeExitEditModeEventArgs)

    Dim grid As UltraGrid = sender
    Dim ExcpectedType As Type = grid.ActiveCell.Column.DataType

    'drop-down list cells are not validated
    If grid.ActiveCell.StyleResolved = Global.Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList Then
      Exit Sub
    End If

    'zeros validation
    Dim sValue As String = grid.ActiveCell.Text
    Dim formatter As ICustomFormatter = TryCast(grid.ActiveCell.Column.FormatInfo, ICustomFormatter)
    If formatter IsNot Nothing Then
      ' A blank entry in a column whose formatter renders 0 as blank text is read as '0', so it
      ' passes the integer or double check. In other numeric columns a blank entry fails parsing
      ' and is cancelled.
      If sValue = "" AndAlso formatter.Format(grid.ActiveCell.Column.Format, "0", grid.ActiveCell.Column.FormatInfo) = "" Then
        sValue = "0"
      End If
    End If

    If Not Grids.IsValueValid(sValue, ExcpectedType) Then
      grid.ActiveCell.CancelUpdate()
    End If

  End Sub

  ''' <summary>
  ''' Checks that the text parses as the given numeric type, using the current culture and default
  ''' number styles. Overflow counts as invalid, so '40000' fails for Short. Types not listed here,
  ''' such as String, Date, Decimal or Boolean, are reported valid without a check.
  ''' </summary>
  Public Shared Function IsValueValid(sValue As String, ExcpectedType As Type) As Boolean
    Select Case True
      Case ExcpectedType Is GetType(Integer)
        Dim Value As Integer
        If Not Integer.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Short)
        Dim Value As Short
        If Not Short.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Int32)
        Dim Value As Int32
        If Not Int32.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Int64)
        Dim Value As Int64
        If Not Int64.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Int64)
        Dim Value As Int64
        If Not Int64.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Single)
        Dim Value As Single
        If Not Single.TryParse(sValue, Value) Then
          Return False
        End If
      Case ExcpectedType Is GetType(Double)
        Dim Value As Double
        If Not Double.TryParse(sValue, Value) Then
          Return False
        End If
    End Select
    Return True
  End Function

  ''' <summary>
  ''' Removes every key mapping whose action moves between cells with Tab, so the grid no longer
  ''' handles Tab as cell navigation. Walks backward so removing an entry doesn't shift the indexes
  ''' still to be visited.
  ''' </summary>
  Public Shared Sub RemoveTabBehaviour(g As UltraGrid)
    For i As Integer = g.KeyActionMappings.Count - 1 To 0 Step -1
      Dim km As KeyActionMappingBase = g.KeyActionMappings(i)
      Dim action As UltraGridAction
      action = km.ActionCode
      Select Case action
        Case UltraGridAction.NextCellByTab, UltraGridAction.PrevCellByTab, UltraGridAction.NextCellByTabAcrossBands, UltraGridAction.PrevCellByTabFromBand
          g.KeyActionMappings.Remove(km)
      End Select
    Next
  End Sub

  ''' <summary>
  ''' Returns the DataRows behind the selected rows, or behind the active row when nothing is
  ''' selected, and an empty list when neither exists. Each ListObject is cast to DataRowView, so
  ''' the grid must be bound to a DataTable or DataView; other list objects make CType throw
  ''' InvalidCastException.
  ''' </summary>
  Public Shared Function GetSelectedRows(g As UltraGrid) As System.Collections.Generic.List(Of DataRow)
    Dim res As New System.Collections.Generic.List(Of DataRow)
    If g.Selected.Rows.Count > 0 Then
      Dim re As Win.UltraWinGrid.RowEnumerator = g.Selected.Rows.GetEnumerator
      Dim r As UltraGridRow
      While re.MoveNext
        r = re.Current
        res.Add(CType(r.ListObject, DataRowView).Row)
      End While
    Else
      If g.ActiveRow IsNot Nothing Then res.Add(CType(g.ActiveRow.ListObject, DataRowView).Row)
    End If
    Return res
  End Function

  ''' <summary>
  ''' Flattens the grid depth first: each top-level row, then every row beneath it through all child
  ''' bands, then the next top-level row. For parents P1 and P2 with children C1a and C1b under P1,
  ''' the list is P1, C1a, C1b, P2.
  ''' </summary>
  Public Shared Function GetMultiBandGridRows(g As Win.UltraWinGrid.UltraGridBase) As List(Of UltraGridRow)
    Dim res As New List(Of UltraGridRow)
    Dim gre As Win.UltraWinGrid.RowEnumerator = g.Rows.GetEnumerator
    Dim gr As UltraGridRow
    While gre.MoveNext
      gr = gre.Current
      res.Add(gr)
      If gr.ChildBands IsNot Nothing Then
        For Each ub As Win.UltraWinGrid.UltraGridChildBand In gr.ChildBands
          res.AddRange(Grids.GetChildBandRows(ub))
        Next
      End If
    End While

    Return res
  End Function

  ''' <summary>
  ''' Collects a child band's rows recursively, each row followed by its own descendants, in the
  ''' same order GetMultiBandGridRows uses.
  ''' </summary>
  Public Shared Function GetChildBandRows(ChildBand As Win.UltraWinGrid.UltraGridChildBand) As List(Of UltraGridRow)
    Dim rr As New List(Of UltraGridRow)
    Dim rre As Win.UltraWinGrid.RowEnumerator = ChildBand.Rows.GetEnumerator
    Dim r As UltraGridRow

    While rre.MoveNext
      r = rre.Current
      rr.Add(r)
      ' Below the first level, the walk continues through every row that has child bands.
      If r.ChildBands IsNot Nothing Then
        For Each cb As Win.UltraWinGrid.UltraGridChildBand In r.ChildBands
          rr.AddRange(Grids.GetChildBandRows(cb))
        Next
      End If
    End While

    Return rr
  End Function

  ''' <summary>
  ''' Selected rows from every band, in the flattened depth-first order, with no fallback to the
  ''' active row.
  ''' </summary>
  Public Shared Function GetSelectedGridRows(g As Win.UltraWinGrid.UltraGridBase) As List(Of Win.UltraWinGrid.UltraGridRow)
    Dim rows As New List(Of Win.UltraWinGrid.UltraGridRow)
    For Each r As Win.UltraWinGrid.UltraGridRow In GetMultiBandGridRows(g)
      If r.Selected Then rows.Add(r)
    Next
    Return rows
  End Function

  ''' <summary>
  ''' Casts each selected list object to T; a list object of another type makes CType throw.
  ''' </summary>
  Public Shared Function GetSelectedItems(Of T)(g As UltraGrid) As List(Of T)
    Dim p As List(Of Object) = GetSelectedItems(g)
    Dim r As New List(Of T)
    For Each o As Object In p
      r.Add(CType(o, T))
    Next
    Return r
  End Function

  ''' <summary>
  ''' List objects of the selected rows across all bands, or of the active row when none is
  ''' selected; for DataTable sources these are DataRowView objects.
  ''' </summary>
  Public Shared Function GetSelectedItems(g As UltraGrid) As List(Of Object)
    Dim rr As New List(Of Object)
    Dim rows As List(Of UltraGridRow) = Grids.GetSelectedGridRows(g)
    If rows.Count > 0 Then
      For Each r As UltraGridRow In rows
        rr.Add(r.ListObject)
      Next
    Else
      If g.ActiveRow IsNot Nothing Then
        rr.Add(g.ActiveRow.ListObject)
      End If
    End If
    Return rr
  End Function


  Public Shared Function GetElement(g As UltraGrid,
                                    p As Drawing.Point) As Object
    If g.DisplayLayout Is Nothing Then Return Nothing
    Dim e As UIElement = g.DisplayLayout.UIElement.ElementFromPoint(p)
    If e Is Nothing Then Return Nothing
    Dim ee As Win.UIElement = e
    Dim col As UltraGridColumn = Nothing
    Dim r As UltraGridRow = Nothing
    Dim b As UltraGridBand = Nothing
    Dim cell As Global.Infragistics.Win.UltraWinGrid.ColumnHeader = Nothing
    col = e.GetContext(GetType(UltraGridColumn))
    r = e.GetContext(GetType(UltraGridRow))
    b = e.GetContext(GetType(UltraGridBand))
    cell = e.GetContext(GetType(System.Windows.Forms.ColumnHeader))
    If cell IsNot Nothing Then
      col = cell.Column
    End If
    Return Nothing

  End Function

  Public Shared Sub GetGridElements(g As UltraGrid,
                                    p As Drawing.Point,
                                    ByRef Column As UltraGridColumn,
                                    ByRef Row As UltraGridRow)
    ' Both ByRef outputs start as Nothing, which is what the caller gets when there is no layout
    ' or no element under the point.
    Column = Nothing
    Row = Nothing
    If g.DisplayLayout Is Nothing Then Exit Sub
    Dim e As UIElement = g.DisplayLayout.UIElement.ElementFromPoint(p)

    If e Is Nothing Then Exit Sub

  End Sub

  ''' <summary>
  ''' Returns the element under the point followed by its parents up to the top element, innermost
  ''' first. The list is empty when the grid has no UI element or nothing is under the point.
  ''' </summary>
  Public Shared Function GetElementsAncestorListFromPoint(grid As UltraGrid, point As Drawing.Point) As List(Of UIElement)
    Dim L As New List(Of UIElement)
    Dim ue As UltraGridUIElement = grid.DisplayLayout.UIElement
    If ue Is Nothing Then Return L
    Dim ae As UIElement = ue.ElementFromPoint(point)
    If ae Is Nothing Then Return L
    While ae IsNot Nothing
      L.Add(ae)
      ae = ae.Parent
    End While
    Return L
  End Function

  ''' <summary>
  ''' Reads the 'SuppressIfZero' extended property of the bound DataTable's column and converts the
  ''' stored value to Boolean on return. The result is False when the source is not exactly a
  ''' DataTable or DataView, or when the column or the property is missing.
  ''' </summary>
  Public Shared Function ColumnSuppressesZeros(ColumnName As String,
                                               grid As UltraGridBase) As Boolean
    If grid.DataSource Is Nothing Then Return False
    Dim dataTable As DataTable = Nothing
    Select Case True
      Case grid.DataSource.GetType Is GetType(DataTable)
        dataTable = grid.DataSource
      Case grid.DataSource.GetType Is GetType(DataView)
        dataTable = CType(grid.DataSource, DataView).Table
    End Select
    If dataTable Is Nothing Then Return False
    If dataTable.Columns.Contains(ColumnName) _
       AndAlso dataTable.Columns(ColumnName).ExtendedProperties.ContainsKey("SuppressIfZero") Then
      Return dataTable.Columns(ColumnName).ExtendedProperties("SuppressIfZero")
    Else
      Return False
    End If
  End Function

  ''' <summary>
  ''' Copies the 'Symbol' extended property into each matching Column object; entries without a
  ''' matching column or property keep their Symbol.
  ''' </summary>
  Public Shared Sub AddColumnSymbols(gridColumns As List(Of Column),
                                     grid As UltraGridBase) 'if can't find symbol - use empty
    If grid.DataSource Is Nothing Then Exit Sub
    Dim dataTable As DataTable = Nothing
    Select Case True
      Case grid.DataSource.GetType Is GetType(DataTable)
        dataTable = grid.DataSource
      Case grid.DataSource.GetType Is GetType(DataView)
        dataTable = CType(grid.DataSource, DataView).Table
      Case Else
        Exit Sub
    End Select
    If dataTable Is Nothing Then Exit Sub
    For Each item In gridColumns
      If dataTable.Columns.Contains(item.ColumnName) _
         AndAlso dataTable.Columns(item.ColumnName).ExtendedProperties.ContainsKey("Symbol") Then
        item.Symbol = dataTable.Columns(item.ColumnName).ExtendedProperties("Symbol").ToString
      End If
    Next
  End Sub

  ''' <summary>
  ''' Maps each DataColumn name to its 'Symbol' property, skipping columns without one. It returns
  ''' Nothing when no DataTable or DataView is bound, but an empty dictionary when none of the
  ''' columns has a symbol.
  ''' </summary>
  Public Shared Function GetColumnSymbols(grid As UltraGridBase) As Dictionary(Of String, String) 'if can't find symbol - empty
    If grid.DataSource Is Nothing Then Return Nothing
    Dim dataTable As DataTable = Nothing
    Select Case True
      Case grid.DataSource.GetType Is GetType(DataTable)
        dataTable = grid.DataSource
      Case grid.DataSource.GetType Is GetType(DataView)
        dataTable = CType(grid.DataSource, DataView).Table
      Case Else
        Return Nothing
    End Select
    If dataTable Is Nothing Then Return Nothing
    'symbol lookup
    Dim d As New Dictionary(Of String, String)
    For Each columnItem As DataColumn In dataTable.Columns
      If columnItem.ExtendedProperties.ContainsKey("Symbol") Then
        d.Add(columnItem.ColumnName, columnItem.ExtendedProperties("Symbol").ToString)
      End If
    Next
    Return d
  End Function


  ''' <summary>
  ''' Turns column names into Column objects for the named grid, keeping their order; a Nothing
  ''' array gives an empty list.
  ''' </summary>
  Public Shared Function GetColumns(GridName As String, ColumnsToShow() As String) As List(Of VelmeMex.WindowsForms.Infragistics.Grids.Column)
    Dim cc As New List(Of Grids.Column)
    If ColumnsToShow Is Nothing Then Return cc
    For Each c As String In ColumnsToShow
      cc.Add(New Grids.Column(GridName, c))
    Next
    Return cc
  End Function

  ''' <summary>
  ''' Returns the first top-level row whose cell in FieldName, as text, equals FieldValue ignoring
  ''' case; child-band rows are not searched. DBNull cells read as empty text.
  ''' </summary>
  Public Shared Function GetRow(g As UltraGrid,
                                FieldName As String,
                                FieldValue As String) As UltraGridRow
    Dim re As Win.UltraWinGrid.RowEnumerator = g.Rows.GetEnumerator
    Dim r As UltraGridRow
    While re.MoveNext
      r = re.Current
      If r.Cells(FieldName).Value.ToString.ToLowerInvariant = FieldValue.ToLowerInvariant Then Return r
    End While
    Return Nothing
  End Function

  ''' <summary>
  ''' Makes the found row active and returns it; with no match the active row stays as it was and
  ''' Nothing is returned.
  ''' </summary>
  Public Shared Function FocusRow(g As UltraGrid,
                                  FieldName As String,
                                  FieldValue As String) As UltraGridRow
    Dim r As UltraGridRow = Grids.GetRow(g, FieldName, FieldValue)
    If r IsNot Nothing Then
      g.ActiveRow = r
    End If
    Return r
  End Function

  ''' <summary>
  ''' Sets UnitDescription on each Column whose name is a key of the dictionary; the objects are
  ''' changed in place, and the list reference itself is not replaced.
  ''' </summary>
  Public Shared Sub AddUnitDescriptions(unitColumnsDescription As Dictionary(Of String, String),
                                                  ByRef GridColumns As List(Of Column))
    For Each column In GridColumns
      If unitColumnsDescription.ContainsKey(column.ColumnName) Then
        column.UnitDescription = unitColumnsDescription(column.ColumnName)
      End If
    Next
  End Sub

  ''' <summary>
  ''' Requires an active row bound to a DataRowView; with no active row, reading its ListObject
  ''' throws.
  ''' </summary>
  Public Shared Function GetActiveRow(g As UltraGrid) As DataRow
    Dim dr As DataRow = CType(DirectCast(g.ActiveRow.ListObject, DataRowView).Row, DataRow)
    Return dr
  End Function

  ''' <summary>
  ''' Like GetRow, but compares the text exactly, case included, and returns Nothing for an empty
  ''' grid.
  ''' </summary>
  Public Shared Function GetUltraGridRow(Grid As UltraGrid,
                                         CellName As String,
                                         CellValue As String) As UltraGridRow
    If Grid.Rows.Count > 0 Then
      Dim re As Win.UltraWinGrid.RowEnumerator = Grid.Rows.GetEnumerator
      While re.MoveNext
        Dim r As UltraGridRow = re.Current

        If r.Cells(CellName).Value.ToString = CellValue Then Return r
      End While
    End If
    Return Nothing
  End Function

  ''' <summary>
  ''' faster variant for selecting row by datarow containing at least the <paramref name="Grid">grid</paramref> DataSource primary key columns (fails for multigrids). For single row grids use <see cref="ActivateGridRow(UltraGrid, Object)">ActivateGridRow for listobject</see>
  ''' </summary>
  ''' <param name="Grid">ultragrid reference</param>
  ''' <param name="dataRow">datarow containing primary key fields of the row to be selected</param>
  Public Shared Sub ActivateGridRow(Grid As UltraGrid, dataRow As DataRow)
    ' Clears cell, column and row selection, activates the matched row and selects its first cell.
    ' A DataRow matching no row leaves the grid untouched.
    Dim r As UltraGridRow = GetUltraGridRow(Grid, dataRow)
    If r IsNot Nothing Then
      Grid.Selected.Cells.Clear()
      Grid.Selected.Columns.Clear()
      Grid.Selected.Rows.Clear()
      Grid.ActiveRow = r
      Grid.Selected.Cells.Add(r.Cells(0))
    End If
  End Sub

  ''' <summary>
  ''' Selects the top-level rows whose list object is in the list, compared with Equals. Nothing is
  ''' deselected, so rows already selected stay selected.
  ''' </summary>
  Public Shared Sub SetSelectedRows(grid As UltraGrid, SelectedObjects As List(Of Object))
    Dim re As Win.UltraWinGrid.RowEnumerator = grid.Rows.GetEnumerator
    While re.MoveNext
      Dim r As UltraGridRow = re.Current
      If SelectedObjects.Contains(r.ListObject) Then
        r.Selected = True
      End If
    End While
  End Sub

  ''' <summary>
  ''' Activates the first top-level row whose list object equals ListObject; with no match the
  ''' active row is unchanged.
  ''' </summary>
  Public Shared Sub SetActiveRow(Grid As UltraGrid, ListObject As Object)
    Dim re As Win.UltraWinGrid.RowEnumerator = Grid.Rows.GetEnumerator
    While re.MoveNext
      Dim r As UltraGridRow = re.Current
      If r.ListObject.Equals(ListObject) Then
        Grid.ActiveRow = r
        Exit Sub
      End If
    End While
  End Sub

  ''' <summary>
  ''' works in multi-grids
  ''' </summary>
  ''' <param name="Grid">ultragrid reference</param>
  ''' <param name="ListObject">object used as datasource of the row to select</param>
  Public Shared Sub ActivateGridRow(Grid As UltraGrid, ListObject As Object)
    ' Same selection reset as the DataRow overload, but the row is found across all bands by its
    ' list object.
    Dim r As UltraGridRow = GetUltraGridRow(Grid, ListObject)
    If r IsNot Nothing Then
      Grid.Selected.Cells.Clear()
      Grid.Selected.Columns.Clear()
      Grid.Selected.Rows.Clear()
      Grid.ActiveRow = r
      Grid.Selected.Cells.Add(r.Cells(0))
    End If
  End Sub

  ''' <summary>
  ''' faster variant for fetching row by datarow containing the <paramref name="Grid">grid</paramref> DataSource primary key columns (not supported in multi-grids)
  ''' </summary>
  ''' <param name="Grid">ultragrid reference</param>
  ''' <param name="dataRow">datarow containing primary key fields of the row to be returned</param>
  ''' <returns>ultragridrow</returns>
  Public Shared Function GetUltraGridRow(Grid As UltraGrid,
                                         dataRow As DataRow) As UltraGridRow
    ' Matches top-level rows on the DataRow table's primary key. Each key column the grid row has
    ' must print the same text, and key columns the grid lacks are ignored. A table with no
    ' primary key matches the first row.
    If Grid.Rows.Count = 0 Then Return Nothing
    Dim re As Win.UltraWinGrid.RowEnumerator = Grid.Rows.GetEnumerator
    While re.MoveNext
      Dim r As UltraGridRow = re.Current
      Dim bMatch As Boolean = True
      For Each pkc As DataColumn In dataRow.Table.PrimaryKey()
        If r.Cells.Exists(pkc.ColumnName) Then
          If r.Cells(pkc.ColumnName).Value.ToString <> dataRow(pkc).ToString Then bMatch = False
        End If
      Next

      If bMatch Then Return r
    End While
    Return Nothing
  End Function

  ''' <summary>
  ''' for multi-grids
  ''' </summary>
  ''' <param name="Grid">ultragrid reference</param>
  ''' <param name="ListObject">object used as datasource of the row to return</param>
  ''' <returns>ultragridrow</returns>
  Public Shared Function GetUltraGridRow(Grid As UltraGrid,
                                         ListObject As Object) As UltraGridRow
    ' Searches the flattened tree, parents before their children, and returns the first row whose
    ' list object equals ListObject.
    For Each r As UltraGridRow In GetMultiBandGridRows(Grid)
      If r.ListObject.Equals(ListObject) Then Return r
    Next
    Return Nothing
  End Function

  ''' <summary>
  ''' Builds one 'Column=value' term per primary-key column of Table from the row's cells, quoting
  ''' strings and doubling single quotes. The terms are passed to Concat with ' AND ' as separator.
  ''' A key Code (string) holding x'y and Id (integer) holding 7 gives the terms Code='x''y' and
  ''' Id=7.
  ''' </summary>
  Public Shared Function GetFilterString(row As UltraGridRow,
                                         Table As DataTable) As String
    Dim pkList As New List(Of String)
    For Each pk As DataColumn In Table.PrimaryKey
      If pk.DataType Is GetType(String) Then
        pkList.Add(pk.ColumnName.ToString & "='" & row.Cells(pk.ColumnName).Value.ToString.Replace("'", "''") & "'")
      Else
        ' Non-string keys are written unquoted, using ToString in the current culture.
        pkList.Add(pk.ColumnName.ToString & "=" & row.Cells(pk.ColumnName).Value.ToString)
      End If
    Next
    Dim filter As String = Concat(pkList, " AND ")
    Return filter
  End Function

  Public Shared Function GridIsInEdit(grid As UltraGrid) As Boolean
    ' True only while the active cell is open for editing.
    Return grid.ActiveCell IsNot Nothing AndAlso grid.ActiveCell.IsInEditMode
  End Function

  Public Shared Sub SelectAllDBGridRows(dbGrid As UltraGrid)
    ' Adds every top-level row to the selection and keeps what was already selected.
    dbGrid.Selected.Rows.AddRange(dbGrid.Rows.All)
  End Sub

  Public Shared Sub SelectRowsByListObjects(g As Win.UltraWinGrid.UltraGridBase,
                                            ListObjects As Generic.List(Of Object))
    ' Sets Selected on every row of every band: rows whose list object is in the list become
    ' selected and all others are deselected. BeginUpdate and EndUpdate hold back repainting until
    ' the whole pass is done.
    g.BeginUpdate()
    For Each r As UltraGridRow In GetMultiBandGridRows(g)
      r.Selected = ListObjects.Contains(r.ListObject)
    Next
    g.EndUpdate()
  End Sub

  ''' <summary>
  ''' Returns band 0's visible columns ordered by VisiblePosition through a SortedList. Two visible
  ''' columns with the same VisiblePosition make SortedList.Add throw ArgumentException.
  ''' </summary>
  Public Shared Function GetVisibleColumns(grid As UltraGrid) As List(Of UltraGridColumn)
    Dim vcolsDict As New SortedList(Of Integer, String)
    Dim res As New List(Of UltraGridColumn)
    Dim colsEnum As ColumnEnumerator = grid.DisplayLayout.Bands(0).Columns.GetEnumerator
    Dim col As UltraGridColumn

    While colsEnum.MoveNext
      col = colsEnum.Current
      If Not col.Hidden Then
        vcolsDict.Add(col.Header.VisiblePosition, col.Key)
      End If
    End While

    Using dictEnum As System.Collections.Generic.IEnumerator(Of KeyValuePair(Of Integer, String)) = vcolsDict.GetEnumerator
      While dictEnum.MoveNext
        res.Add(grid.DisplayLayout.Bands(0).Columns(dictEnum.Current.Value))
      End While
    End Using

    Return res

  End Function

  ''' <summary>
  ''' Locks the grid read-only with row selection, or unlocks it for full editing with a fixed add
  ''' row on top and the default click action. Either way it then recolours the columns with
  ''' SetDBGridColorsAndStyles.
  ''' </summary>
  Public Shared Sub SetLockToDBGrid(DBGrid As UltraGrid, lLock As Boolean)

    If lLock Then
      With DBGrid.DisplayLayout
        .Override.CellClickAction = CellClickAction.RowSelect
        .Override.AllowUpdate = DefaultableBoolean.False
        .Override.AllowAddNew = AllowAddNew.No
        .Override.AllowDelete = DefaultableBoolean.False
      End With
    Else
      With DBGrid.DisplayLayout
        .Override.CellClickAction = CellClickAction.Default
        .Override.AllowUpdate = DefaultableBoolean.True
        .Override.AllowAddNew = AllowAddNew.FixedAddRowOnTop
        .Override.AllowDelete = DefaultableBoolean.True
      End With
    End If

    'set colors
    SetDBGridColorsAndStyles(DBGrid.DisplayLayout)

  End Sub

  ''' <summary>
  ''' Replaces the value list named after the column with one item per element: the element itself
  ''' is the data value and textSelector gives the display text. Band 0's column then becomes a
  ''' DropDownList on it. The optional first item has Nothing as data value, which
  ''' GetCellValueFromValueList shows for empty cells.
  ''' </summary>
  Public Shared Sub SetValueList(Of t)(grid As UltraGrid,
                                       columnName As String,
                                       items As IEnumerable(Of t),
                                       textSelector As Func(Of t, String),
                                       Optional addEmptyItemFirst As Boolean = False,
                                       Optional emptyItemText As String = "")
    If grid.DisplayLayout.ValueLists.Exists(columnName) Then grid.DisplayLayout.ValueLists.Remove(columnName)
    Dim v As ValueList = grid.DisplayLayout.ValueLists.Add(columnName)
    Dim itList As List(Of ValueListItem) = items.Select(Function(i) New ValueListItem(i, textSelector(i))).ToList
    If addEmptyItemFirst Then
      itList.Insert(0, New ValueListItem(Nothing, emptyItemText))
    End If
    v.ValueListItems.AddRange(itList.ToArray)
    With grid.DisplayLayout.Bands(0).Columns(columnName)
      .ValueList = v
      .Style = Win.UltraWinGrid.ColumnStyle.DropDownList
    End With
  End Sub

  ''' <summary>
  ''' Same as the generic overload, with the dictionary keys as data values and its values as texts,
  ''' in the dictionary's enumeration order.
  ''' </summary>
  Public Shared Sub SetValueList(grid As UltraGrid,
                                 columnName As String,
                                 items As Dictionary(Of Object, String),
                                 Optional addEmptyItemFirst As Boolean = False,
                                 Optional emptyItemText As String = "")
    If grid.DisplayLayout.ValueLists.Exists(columnName) Then grid.DisplayLayout.ValueLists.Remove(columnName)
    Dim v As ValueList = grid.DisplayLayout.ValueLists.Add(columnName)
    Dim itList As List(Of ValueListItem) = items.Select(Function(i) New ValueListItem(i.Key, i.Value)).ToList
    If addEmptyItemFirst Then
      itList.Insert(0, New ValueListItem(Nothing, emptyItemText))
    End If
    v.ValueListItems.AddRange(itList.ToArray)
    With grid.DisplayLayout.Bands(0).Columns(columnName)
      .ValueList = v
      .Style = Win.UltraWinGrid.ColumnStyle.DropDownList
    End With
  End Sub

  ''' <summary>
  ''' Unlike SetValueList, the list has its own name and can be shared. When it exists and
  ''' clearIfExists is False, the existing list is bound and items is ignored. Each string is added
  ''' as an item's data value.
  ''' </summary>
  Public Shared Sub AddValueList(grid As UltraGrid,
                                 columnName As String,
                                 valueListName As String,
                                 items As List(Of String),
                                 clearIfExists As Boolean)
    If clearIfExists Then
      If grid.DisplayLayout.ValueLists.Exists(valueListName) Then
        grid.DisplayLayout.ValueLists.Remove(valueListName)
      End If
    End If
    Dim v As ValueList
    If Not grid.DisplayLayout.ValueLists.Exists(valueListName) Then
      v = grid.DisplayLayout.ValueLists.Add(valueListName)
      For Each i As String In items
        v.ValueListItems.Add(i)
      Next
    Else
      v = grid.DisplayLayout.ValueLists(valueListName)
    End If

    With grid.DisplayLayout.Bands(0).Columns(columnName)
      .ValueList = v
      .Style = Win.UltraWinGrid.ColumnStyle.DropDownList
    End With
  End Sub

  ''' <summary>
  ''' Integer-keyed variant: keys are the stored values and texts are shown, with the same reuse
  ''' rule.
  ''' </summary>
  Public Shared Sub AddValueList(Grid As UltraGrid,
                                 ColumnName As String, ValueListName As String,
                                 Items As Dictionary(Of Integer, String),
                                 ClearIfExists As Boolean)
    If ClearIfExists Then
      If Grid.DisplayLayout.ValueLists.Exists(ValueListName) Then
        Grid.DisplayLayout.ValueLists.Remove(ValueListName)
      End If
    End If
    Dim v As ValueList
    If Not Grid.DisplayLayout.ValueLists.Exists(ValueListName) Then
      v = Grid.DisplayLayout.ValueLists.Add(ValueListName)
      For Each i As KeyValuePair(Of Integer, String) In Items
        v.ValueListItems.Add(i.Key, i.Value)
      Next
    Else
      v = Grid.DisplayLayout.ValueLists(ValueListName)
    End If

    With Grid.DisplayLayout.Bands(0).Columns(ColumnName)
      .ValueList = v
      .Style = Win.UltraWinGrid.ColumnStyle.DropDownList
    End With
  End Sub

  ''' <summary>
  ''' Enum-keyed variant, with the same reuse rule for an existing list.
  ''' </summary>
  Public Shared Sub AddValueList(grid As UltraGrid,
                                 columnName As String, valueListName As String,
                                 items As Dictionary(Of System.Enum, String),
                                 clearIfExists As Boolean)
    If clearIfExists Then
      If grid.DisplayLayout.ValueLists.Exists(valueListName) Then
        grid.DisplayLayout.ValueLists.Remove(valueListName)
      End If
    End If
    Dim v As ValueList
    If Not grid.DisplayLayout.ValueLists.Exists(valueListName) Then
      v = grid.DisplayLayout.ValueLists.Add(valueListName)
      For Each i As KeyValuePair(Of System.Enum, String) In items
        v.ValueListItems.Add(i.Key, i.Value)
      Next
    Else
      v = grid.DisplayLayout.ValueLists(valueListName)
    End If

    With grid.DisplayLayout.Bands(0).Columns(columnName)
      .ValueList = v
      .Style = Win.UltraWinGrid.ColumnStyle.DropDownList
    End With
  End Sub

  Public Shared Sub AddValueList(Column As Win.UltraWinGrid.UltraGridColumn,
                                 Items As Dictionary(Of Integer, String),
                                 ClearIfExists As Boolean)
    ' Names the list after the column key, so column 'Type' uses list 'TypeValueList', bound in
    ' band 0 of the column's grid.
    AddValueList(Column.Layout.Grid, Column.Key, Column.Key & "ValueList", Items, ClearIfExists)
  End Sub

  ''' <summary>
  ''' Clears the list and refills it from the view's rows in the view's sort and filter order.
  ''' sItemDataField supplies each data value and sTextField the text, DBNull text becoming an empty
  ''' string.
  ''' </summary>
  Public Shared Sub FillValueList(ValueList As ValueList,
                                  DataView As DataView,
                                  sTextField As String,
                                  sItemDataField As String)
    With ValueList
      .ValueListItems.Clear()
      For i As Integer = 0 To DataView.Count - 1
        .ValueListItems.Add(DataView.Item(i)(sItemDataField), DataView.Item(i)(sTextField).ToString)
      Next
    End With
  End Sub

  ''' <summary>
  ''' Exports the grid to an .xlsx file, by default a uniquely named one in the temp folder, then
  ''' opens it with the program associated with the file type. If no file was written, nothing is
  ''' opened. If starting that program throws, FileSystem.OpenFolderFocusFile is called with the
  ''' path instead.
  ''' </summary>
  Public Shared Sub ExportDBGridToExcel(DBGrid As UltraGrid,
                                        Optional f As String = "")
    Dim ex As New UltraGridExcelExporter
    If f = "" Then
      f = System.IO.Path.Combine(System.IO.Path.GetTempPath,
                          "velmemex_grid_export" & Guid.NewGuid.ToString & ".xlsx")
    End If
    ex.Export(DBGrid, f, Documents.Excel.WorkbookFormat.Excel2007)
    If Not System.IO.File.Exists(f) Then Exit Sub
    Try
      Process.Start(f)
    Catch ex3 As Exception
      FileSystem.OpenFolderFocusFile(f)
    End Try
  End Sub

  ''' <summary>
  ''' Writes each grid to its own worksheet, named 'Worksheet 1', 'Worksheet 2' and so on in list
  ''' order. It then saves the workbook (the default name ends in .xls) and opens it the way
  ''' ExportDBGridToExcel does.
  ''' </summary>
  Public Shared Sub ExportListOfDBGridToExcel(grids As List(Of UltraGrid),
                                              Optional f As String = "")
    Dim ex As New UltraGridExcelExporter
    If f = "" Then
      f = System.IO.Path.Combine(System.IO.Path.GetTempPath, "velmemex_grid_export" & Guid.NewGuid.ToString & ".xls")
    End If

    ' Create a Workbook
    Dim workbook As New Documents.Excel.Workbook()
    Dim nameCounter As Integer = 0
    For Each grid As UltraGrid In grids
      nameCounter += 1 ' This will be appended to worksheet name
      Dim worksheet As Documents.Excel.Worksheet = workbook.Worksheets.Add(String.Format("Worksheet {0}", nameCounter))
      ex.Export(grid, worksheet)
    Next

    ' Save the excel file at the specified path.
    workbook.Save(f)

    If Not System.IO.File.Exists(f) Then Exit Sub
    Try
      Process.Start(f)
    Catch ex3 As Exception
      FileSystem.OpenFolderFocusFile(f)
    End Try

  End Sub

  ''' <summary>
  ''' Renders top-level rows as text: visible band-0 cells in visible order, trimmed and joined with
  ''' columnDelimeter, rows joined with rowDelimeter, with a line of header captions first. Two
  ''' visible columns A and B with rows (1, x) and (2, y) give 'A | B', '1 | x', '2 | y' on separate
  ''' lines.
  ''' </summary>
  Public Shared Function GetTextualRepresentation(grid As UltraGrid,
                                                  Optional includeHeaders As Boolean = True,
                                                  Optional columnDelimeter As String = " | ",
                                                  Optional rowDelimeter As String = vbCrLf) As String
    Dim s As String = String.Join(rowDelimeter, grid.Rows.Select(Function(row) RowToString(row, columnDelimeter)))
    If includeHeaders Then
      s = String.Join(columnDelimeter, GetVisibleColumnHeaderCaptions(grid)) & rowDelimeter & s
    End If
    Return s
  End Function

  ''' <summary>
  ''' Same content as GetTextualRepresentation, but returned as one string per line, header first,
  ''' skipping rows without a Cells collection.
  ''' </summary>
  Public Shared Function GetRowsAsTextLines(grid As UltraGrid,
                                            Optional includeHeaders As Boolean = True,
                                            Optional columnDelimeter As String = " | ") As String()
    Dim bandsCount As Integer = grid.DisplayLayout.Bands.Count
    Dim rowsCount As Integer = grid.Rows.Count
    Dim t As New TSystem.Text.Table(Of Object)(Nothing, New String() {})
    t.Stringify(CType(Nothing, TSystem.Text.StringTabulationOptions))

    Dim s As List(Of UltraGridRow) = grid.Rows.
      Where(Function(r) r.Cells IsNot Nothing).
      ToList
    Dim addressLines As List(Of String) = s.Select(Function(r) RowToString(r, columnDelimeter)).ToList()

    If includeHeaders Then
      addressLines.Insert(0, (String.Join(columnDelimeter, GetVisibleColumnHeaderCaptions(grid))))
    End If
    Return addressLines.ToArray
  End Function

  ''' <summary>
  ''' Joins the row's cells for band 0's visible column keys, in visible order.
  ''' </summary>
  Private Shared Function RowToString(row As UltraGridRow,
                                      Optional columnDelimeter As String = vbTab) As String
    Dim columnKeys() As String = GetVisibleColumnKeys(row.Band.Layout.Grid)
    Return String.Join(columnDelimeter, columnKeys.Select(Function(key) CellToString(row.Cells(key))))
  End Function

  ''' <summary>
  ''' Visible columns of band 0 sorted by VisiblePosition. OrderBy is stable, so ties keep
  ''' collection order and duplicate positions don't throw, unlike in the public overload.
  ''' </summary>
  Private Shared Function GetVisibleColumns(grid As UltraGridBase) As UltraGridColumn()
    Dim columns As IEnumerable(Of UltraGridColumn) = grid.DisplayLayout.Bands(0).Columns.Cast(Of UltraGridColumn)
    Dim visible As IEnumerable(Of UltraGridColumn) = columns.Where(Function(c) Not c.Hidden)
    Dim ordered As IOrderedEnumerable(Of UltraGridColumn) = visible.OrderBy(Function(c) c.Header.VisiblePosition)
    Return ordered.ToArray()
  End Function

  Private Shared Function GetVisibleColumnKeys(grid As UltraGridBase) As String()
    Dim arr() As UltraGridColumn = GetVisibleColumns(grid)
    Return arr.Select(Function(c) c.Key).ToArray()
  End Function

  Private Shared Function GetVisibleColumnHeaderCaptions(grid As UltraGridBase) As String()
    Dim arr() As UltraGridColumn = GetVisibleColumns(grid)
    Return arr.Select(Function(c) c.Header.Caption).ToArray()
  End Function

  ''' <summary>
  ''' Nothing becomes empty text, DBNull prints as empty text through ToString, and other values are
  ''' trimmed.
  ''' </summary>
  Private Shared Function CellToString(cell As UltraGridCell) As String
    Return If(cell.Value Is Nothing, String.Empty, cell.Value.ToString().Trim())
  End Function

  ''' <summary>
  ''' Builds a box-drawn text table with TSystem.Text.Table from the visible cells as strings.
  ''' Column titles come from header captions, with CRLF replaced by a space so multi-line captions
  ''' fit on one line. When band 0 has groups, group header lines are added above the table.
  ''' </summary>
  Public Shared Function Stringify(grid As UltraGrid,
                                   Optional options As TSystem.Text.StringTabulationOptions = Nothing) As String
    Dim ss As String(,) = ToStringArray(grid)
    Dim visibleIndexes As IEnumerable(Of Integer) = GetVisibleColumnIndexes(grid)
    Dim columns As Dictionary(Of String, String) = visibleIndexes.Select(Function(i) grid.DisplayLayout.Bands(0).Columns(i)).
                                                                  ToDictionary(Function(c) c.Key, Function(c) c.Header.Caption.Replace(vbCrLf, " "))
    Dim definitions As List(Of TSystem.Text.Table(Of String).Column) = TSystem.Text.Table(Of String).Column.FromPropertyNamesAndTitles(columns)
    Dim s As String = TSystem.Text.Table(Of String).Stringify(ss, definitions, options)
    If grid.DisplayLayout.Bands(0).Groups.Count > 0 Then
      s = AddGroupHeaders(s, grid, definitions)
    End If
    Return s
  End Function

  ''' <summary>
  ''' Puts two lines on top of the table: a top border spanning each group and a line of centred
  ''' group names. The table's first line, its top border, is replaced by a junction border that
  ''' joins the group cells to the column cells below.
  ''' </summary>
  Private Shared Function AddGroupHeaders(stringed As String,
                                          grid As UltraGrid,
                                          columns As IEnumerable(Of TSystem.Text.Table(Of String).Column)) As String
    Dim groupNames As List(Of String) = grid.DisplayLayout.Bands(0).Groups.
                                             Cast(Of UltraGridGroup).
                                             Select(Function(g) g.Header.Caption).
                                             ToList()
    Dim groupHeaderTopBorder As String = GetGroupHeadersTopBorder(grid, groupNames, columns)
    Dim groupHeadersLine As String = GetGroupHeadersLine(grid, groupNames, columns)
    ' The split drops empty lines, so a table text containing blank lines comes back without them.
    Dim stringedLines() As String = stringed.Split(New String() {Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries)
    Dim columnHeaderLine As String = stringedLines.First
    Dim newHeaderBorder As String = GetNewColumnHeaderBorderBelowGroupHeader(groupHeadersLine,
                                                                             columnHeaderLine)
    Dim withGroupHeaders As List(Of String) = stringedLines.Skip(1).ToList()
    withGroupHeaders.Insert(0, newHeaderBorder)
    Dim s As String = String.Join(Environment.NewLine, withGroupHeaders)
    Dim SS As String = groupHeaderTopBorder & Environment.NewLine & groupHeadersLine & Environment.NewLine & s
    Return SS
  End Function

  ''' <summary>
  ''' Writes '┌', then each group's width in '─' with '┬' between groups, then '┐'; groupNames only
  ''' supplies the group count.
  ''' </summary>
  Private Shared Function GetGroupHeadersTopBorder(grid As UltraGrid,
                                                   groupNames As IEnumerable(Of String),
                                                   columns As IEnumerable(Of TSystem.Text.Table(Of String).Column)) As String
    Dim s As String = String.Empty
    For groupIndex As Integer = 0 To groupNames.Count - 1
      s &= If(groupIndex = 0, "┌", "┬")
      Dim groupWidth As Integer = GetGroupWidth(grid, groupIndex, columns)
      s &= New String("─"c, groupWidth)
    Next
    s &= "┐"
    Return s
  End Function

  ''' <summary>
  ''' Each name is padded by PadMiddle to its group's width and preceded by '│', so the dividers
  ''' line up with the top border's corners.
  ''' </summary>
  Private Shared Function GetGroupHeadersLine(grid As UltraGrid,
                                              groupNames As IEnumerable(Of String),
                                              columns As IEnumerable(Of TSystem.Text.Table(Of String).Column)) As String
    Dim s As String = String.Empty
    For groupIndex As Integer = 0 To groupNames.Count - 1
      Dim groupWidth As Integer = GetGroupWidth(grid, groupIndex, columns)
      s &= "│" & groupNames(groupIndex).PadMiddle(groupWidth)
    Next
    s &= "│"
    Return s
  End Function

  ''' <summary>
  ''' Each table column in the group counts as its Width plus 3 characters, and the first group also
  ''' spans the 'Nr' column when the table has one. Subtracting 1 leaves room for the group's
  ''' leading divider, so divider plus dashes cover exactly the sum. Columns of widths 5 and 8 give
  ''' (5+3)+(8+3)−1 = 18 dashes.
  ''' </summary>
  Private Shared Function GetGroupWidth(grid As UltraGrid,
                                        groupIndex As Integer,
                                        columns As IEnumerable(Of TSystem.Text.Table(Of String).Column)) As Integer
    ' Groups are indexed in collection order, the same order that produced groupNames.
    Dim group As UltraGridGroup = grid.DisplayLayout.Bands(0).Groups.Cast(Of UltraGridGroup).ToList()(groupIndex)
    Dim groupColumns As IEnumerable(Of String) = group.Columns.Cast(Of UltraGridColumn).Select(Function(c) c.Key)
    Dim groupCoumnsInTable As IEnumerable(Of TSystem.Text.Table(Of String).Column) = columns.Where(Function(c) groupColumns.Contains(c.PropertyName))
    Dim width As Integer = groupCoumnsInTable.Sum(Function(c) c.Width + 3)
    Dim firstColumnInTable As TSystem.Text.Table(Of String).Column = columns.SingleOrDefault(Function(c) c.PropertyName = "Nr")
    If firstColumnInTable IsNot Nothing AndAlso groupIndex = 0 Then
      width += firstColumnInTable.Width + 3
    End If
    Return width - 1
  End Function

  ''' <summary>
  ''' Maps the top border character by character: '┌' to '├', '┬' to '┼', '┐' to '┤', '─' unchanged.
  ''' A '┼' under a spot where the group line has no '│' lies inside a group, so it becomes '┬' and
  ''' no line runs up into the group cell. The border must hold only these four characters, or the
  ''' dictionary lookup throws KeyNotFoundException.
  ''' </summary>
  Private Shared Function GetNewColumnHeaderBorderBelowGroupHeader(groupHeaderLine As String,
                                                                   border As String) As String
    Dim Across As String = "┌─┬┐"
    Dim Down As String = "├─┼┤"
    Dim shape As Dictionary(Of Char, Char) = Across.ToDictionary(Function(c) c, Function(c) Down(Across.IndexOf(c)))
    Dim downBorder() As Char = border.Select(Function(c) shape(c)).ToArray()

    Dim shapedBorder As String = ""
    For i As Integer = 0 To border.Length - 1
      If downBorder(i) = "┼" AndAlso groupHeaderLine(i) <> "│" Then
        shapedBorder &= "┬"
      Else
        shapedBorder &= downBorder(i)
      End If
    Next

    Return shapedBorder
  End Function

  ''' <summary>
  ''' Top-level rows by visible columns, each cell formatted through GetCellValue; an empty grid
  ''' gives an array with zero rows.
  ''' </summary>
  Public Shared Function ToStringArray(grid As UltraGrid) As String(,)
    Dim visibleIndexes As IEnumerable(Of Integer) = GetVisibleColumnIndexes(grid)
    Dim arr(grid.Rows.Count - 1, visibleIndexes.Count - 1) As String
    For r As Integer = 0 To grid.Rows.Count - 1
      For i As Integer = 0 To visibleIndexes.Count - 1
        arr(r, i) = GetCellValue(grid, r, visibleIndexes(i))
      Next
    Next
    Return arr
  End Function

  ''' <summary>
  ''' Without groups, this returns band 0's visible columns by VisiblePosition. With groups, it goes
  ''' group by group in collection order, each group's columns in its own order, dropping hidden
  ''' ones. Columns that belong to no group are left out.
  ''' </summary>
  Private Shared Function GetVisibleColumnIndexes(grid As UltraGrid) As IEnumerable(Of Integer)
    If grid.DisplayLayout.Bands(0).Groups.Count = 0 Then
      Dim columns As IEnumerable(Of UltraGridColumn) = grid.DisplayLayout.Bands(0).Columns.Cast(Of UltraGridColumn)
      Dim visible As IEnumerable(Of UltraGridColumn) = columns.Where(Function(c) Not c.Hidden)
      Dim ordered As IOrderedEnumerable(Of UltraGridColumn) = visible.OrderBy(Function(c) c.Header.VisiblePosition)
      Dim visibleIndexes As List(Of Integer) = ordered.Select(Function(c) c.Index).ToList()
      Return visibleIndexes
    Else
      Dim visibleColumns As IEnumerable(Of UltraGridColumn) = grid.DisplayLayout.Bands(0).Groups.Cast(Of UltraGridGroup).
        SelectMany(Function(g) g.Columns.Cast(Of UltraGridColumn)).
        Where(Function(c) Not c.Hidden)
      Dim visibleIndexes As List(Of Integer) = visibleColumns.Select(Function(c) c.Index).ToList
      Return visibleIndexes
    End If
  End Function

  ''' <summary>
  ''' A non-blank Format wins: the value is read through CDbl and formatted in the current culture,
  ''' so such columns need numeric values. A cell holding 1234.5 with Format 'N1' gives '1,234.5'
  ''' under an English culture. Next comes the value list's display text, else the raw value's text,
  ''' with Nothing staying Nothing.
  ''' </summary>
  Private Shared Function GetCellValue(grid As UltraGrid, row As Integer, col As Integer) As String
    If Not String.IsNullOrWhiteSpace(grid.DisplayLayout.Bands(0).Columns(col).Format) Then
      Return CDbl(grid.Rows(row).Cells(col).Value).ToString(grid.DisplayLayout.Bands(0).Columns(col).Format)
    ElseIf grid.DisplayLayout.Bands(0).Columns(col).ValueList IsNot Nothing Then
      Return GetCellValueFromValueList(grid, row, col)
    Else
      Return grid.Rows(row).Cells(col).Value?.ToString
    End If
  End Function

  ''' <summary>
  ''' A Nothing cell shows the text of the item whose data value is Nothing, or empty text if there
  ''' is none. Any other value needs exactly one item with an equal data value, since Single throws
  ''' for none or several.
  ''' </summary>
  Private Shared Function GetCellValueFromValueList(grid As UltraGrid, row As Integer, col As Integer) As String
    Dim vl As ValueList = grid.DisplayLayout.Bands(0).Columns(col).ValueList
    If grid.Rows(row).Cells(col).Value Is Nothing Then
      Dim vli As ValueListItem = vl.ValueListItems.Cast(Of ValueListItem).SingleOrDefault(Function(vl0) vl0.DataValue Is Nothing)
      If vli Is Nothing Then
        Return String.Empty
      Else
        Return vli.DisplayText
      End If
    Else
      Dim vli As ValueListItem = vl.ValueListItems.Cast(Of ValueListItem).Where(Function(vl0) vl0.DataValue IsNot Nothing).
        Single(Function(vl0) vl0.DataValue.Equals(grid.Rows(row).Cells(col).Value))
      Return vli.DisplayText
    End If
  End Function


  ''' <summary>
  ''' Sets each visible band-0 header from texts keyed 'GridName_ColumnKey', the same form as
  ''' Column.ColumnKeyForTranslation. A missing key makes the dictionary indexer throw
  ''' KeyNotFoundException.
  ''' </summary>
  Public Shared Sub LocalizeColumnHeaders(layout As UltraGridLayout,
                                          texts As Dictionary(Of String, String))
    Dim colEnum As ColumnEnumerator = layout.Bands(0).Columns.GetEnumerator
    While colEnum.MoveNext
      Dim c As UltraGridColumn = colEnum.Current
      If c.Hidden Then
        'skip...
      Else
        c.Header.Caption = texts(layout.Grid.Name & "_" & c.Key)
      End If
    End While

  End Sub

  ''' <summary>
  ''' Gives each listed key the visible position equal to its index in the sequence, in band 0.
  ''' </summary>
  Public Shared Sub SetOrderOfColumns(layout As UltraGridLayout,
                                      columnKeys As IEnumerable(Of String))
    Dim arr As List(Of String) = columnKeys.ToList
    For i As Integer = 0 To arr.Count - 1
      Dim key As String = arr(i)
      layout.Bands(0).Columns(key).Header.VisiblePosition = i
    Next
  End Sub

  ''' <summary>
  ''' Built on first read and cached in GridGroupColorDictionary. Every later read returns the same
  ''' Dictionary instance, so changes a caller makes to it are seen by all later readers. Keys are
  ''' group names and values are back colours.
  ''' </summary>
  Public Shared ReadOnly Property GetGridGroupColorDictionary As Dictionary(Of String, Drawing.Color)
    Get
      If GridGroupColorDictionary Is Nothing Then
        Dim d As New Dictionary(Of String, Drawing.Color) _
            From {{"GridGroupAirInlet", Color.Pink}, _
                   {"GridGroupAirOutlet", Color.Pink}, _
                   {"GridGroupBasicData", Color.Azure}, _
                  {"GridGroupBIMModelData", Color.Aquamarine}, _
                  {"GridGroupCalculatedValues", Color.LightSalmon}, _
                  {"GridGroupCalculatedValues_Cooling", Color.PaleTurquoise}, _
                  {"GridGroupCalculatedValues_Heating", Color.LightSalmon}, _
                    {"GridGroupDXCoil", Color.LightSalmon}, _
                  {"GridGroupCoilLoad", Color.PaleTurquoise}, _
                  {"GridGroupConnectionMode", Color.Cyan}, _
                  {"GridGroupCoordinates", Color.YellowGreen}, _
                  {"GridGroupCoolingCapacity", Color.PaleTurquoise}, _
                  {"GridGroupDesignTemperatures", Color.YellowGreen}, _
                  {"GridGroupDimensions", Color.YellowGreen}, _
                  {"GridGroupDiffuserDimensions", Color.YellowGreen}, _
                            {"GridGroupEAOutlet", Color.LightYellow}, _
                  {"GridGroupFanData", Color.YellowGreen}, _
                  {"GridGroupFanFlowRate", Color.LightYellow}, _
                  {"GridGroupFanMotor", Color.Aquamarine}, _
                  {"GridGroupFanStaticPressure", Color.PaleTurquoise}, _
                  {"GridGroupFanSoundPressure", Color.LightYellow}, _
                  {"GridGroupFloorplan", Color.LightYellow}, _
                  {"GridGroupHeatingCapacity", Color.LightSalmon}, _
                  {"GridGroupHeatLoad", Color.LightSalmon}, _
                  {"GridGroupHeatOutput", Color.LightSalmon}, _
                  {"GridGroupHeatingPower", Color.LightSalmon}, _
                  {"GridGroupHoleDimensions", Color.GreenYellow}, _
                  {"GridGroupHumidifier", Color.YellowGreen}, _
                  {"GridGroupHydraulicSolution", Color.LightSalmon}, _
                  {"GridGroupInfiltration", Color.Pink}, _
                  {"GridGroupLegendBox", Color.GreenYellow}, _
                  {"GridGroupLocalResistances", Color.LightPink}, _
                  {"GridGroupLowerHeatExchanger", Color.YellowGreen}, _
                  {"GridGroupModels", Color.Azure}, _
                  {"GridGroupModelData", Color.Azure}, _
                  {"GridGroupNoiseLevel", Color.LightYellow}, _
                  {"GridGroupOutUnitElectrical", Color.LightYellow}, _
                  {"GridGroupParameters", Color.LightPink}, _
                  {"GridGroupPlenumDimensions", Color.GreenYellow}, _
                  {"GridGroupPressureDrop", Color.PaleTurquoise}, _
                  {"GridGroupPressureDropValveBalanced", Color.LightYellow}, _
                  {"GridGroupPressureDropValveFullyOpen", Color.Pink}, _
                  {"GridGroupRadiatorPort1", Color.Pink}, _
                  {"GridGroupRadiatorPort2", Color.PaleTurquoise}, _
                  {"GridGroupRadiatorPort3", Color.Pink}, _
                  {"GridGroupRadiatorPort4", Color.PaleTurquoise}, _
                  {"GridGroupRAInlet", Color.PaleTurquoise}, _
                  {"GridGroupSAOutlet", Color.Pink}, _
                  {"GridGroupOAInlet", Color.GreenYellow}, _
                  {"GridGroupPlenumBoxPort1", Color.Pink}, _
                  {"GridGroupPlenumBoxPort2", Color.PaleTurquoise}, _
                  {"GridGroupPlenumBoxPort3", Color.Pink}, _
                  {"GridGroupPlenumBoxPort4", Color.PaleTurquoise}, _
                  {"GridGroupRadiatorVerticalPort1", Color.Pink}, _
                  {"GridGroupRadiatorVerticalPort2", Color.PaleTurquoise}, _
                  {"GridGroupRadiatorVerticalPort3", Color.Pink}, _
                  {"GridGroupRadiatorVerticalPort4", Color.PaleTurquoise}, _
                  {"GridGroupBottomInlet", Color.Pink}, _
                  {"GridGroupBottomOutlet", Color.PaleTurquoise}, _
                  {"GridGroupRatedValues_45_40", Color.LightSalmon}, _
                  {"GridGroupRatedValues_50_45", Color.LightSalmon}, _
                  {"GridGroupRatedValues_7_12", Color.PaleTurquoise}, _
                  {"GridGroupRatedValues_70_60", Color.LightSalmon}, _
                  {"GridGroupRoom", Color.Azure}, _
                  {"GridGroupSpaceLoad", Color.Moccasin}, _
                  {"GridGroupSpigot", Color.Moccasin}, _
                  {"GridGroupSoundPowerLevel", Color.GreenYellow}, _
                  {"GridGroupSoundPressureLevel", Color.LightYellow}, _
                  {"GridGroupTechnicalData", Color.PaleTurquoise}, _
                  {"GridGroupTechnicalDataForQuickSizing", Color.PaleTurquoise}, _
                  {"GridGroupThrow", Color.PaleTurquoise}, _
                  {"GridGroupUpperHeatExchanger", Color.Moccasin}, _
                  {"GridGroupVentilation", Color.LightPink}, _
                  {"GridGroupWInlet", Color.Pink}, _
                  {"GridGroupWOutlet", Color.PaleTurquoise}}
        GridGroupColorDictionary = d
      End If
      Return GridGroupColorDictionary
    End Get
  End Property

  ''' <summary>
  ''' Backing cache, Nothing until the property is first read.
  ''' </summary>
  Private Shared GridGroupColorDictionary As Dictionary(Of String, Drawing.Color) = Nothing

  ''' <summary>
  ''' Per-column display data: the grid and column names that identify the column, plus the caption,
  ''' tooltip, symbol and unit text that SetGridLocalizedCaptionsTooltipsAndUnits puts into the
  ''' header.
  ''' </summary>
  Public Class Column
    Public UltraGridControlName As String = ""
    Public ColumnName As String = ""
    Public UnitDescription As String = ""
    Public Symbol As String = ""
    Public SuppressZeros As Boolean = False
    Public LocalizedCaption As String = ""
    Public LocalizedToopTip As String = ""

    Public Sub New(GridName As String, ColumnName As String)
      UltraGridControlName = GridName
      Me.ColumnName = ColumnName
    End Sub

    ''' <summary>
    ''' Key of the form 'GridName_ColumnName', e.g. 'dgvRooms_Area'; LocalizeColumnHeaders looks
    ''' captions up by the same form.
    ''' </summary>
    Public ReadOnly Property ColumnKeyForTranslation As String
      Get
        Return UltraGridControlName & "_" & ColumnName
      End Get
    End Property

    ''' <summary>
    ''' Key of the form 'GridName_ToolTip_ColumnName', e.g. 'dgvRooms_ToolTip_Area'.
    ''' </summary>
    Public ReadOnly Property ToolTipKeyForTranslation As String
      Get
        Return UltraGridControlName & "_ToolTip_" & ColumnName
      End Get
    End Property

  End Class

End Class
