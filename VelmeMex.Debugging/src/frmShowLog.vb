' Shows the entries of Logger.Items in a read-only grid and refreshes the display as items are
' added or cleared. A label shows the logger's total time, or the gap between the first and last
' selected rows when two or more rows are selected. The handler that the constructor subscribes to
' Logger.ItemAdded is removed again when the form is disposed.
Imports Infragistics.Win.UltraWinGrid

Public Class frmShowLog
    Sub New()
        InitializeComponent()
        GridLogs.DataSource() = Logger.Items

        ' This is paired with the RemoveHandler in frmShowLog_Disposed; without that removal the
        ' logger would still hold and call this form after it closes.
        AddHandler Logger.ItemAdded, AddressOf RefreshGrid

        AddHandler GridLogs.AfterSelectChange, Sub(sender As Object, args As AfterSelectChangeEventArgs)
                                                   Dim logItems As List(Of UltraGridRow) = GridLogs.Selected.Rows.Cast(Of UltraGridRow).ToList()

                                                   ' Zero or one selected row falls back to the overall
                                                   ' total.
                                                   If logItems.Count < 2 Then
                                                       LabelInfo.Text = Logger.GetTotalTimeAsText

                                                   Else
                                                       Dim logItemLast As LogItem = CType(logItems.Last().ListObject, LogItem)
                                                       Dim logItemFirst As LogItem = CType(logItems.First().ListObject, LogItem)

                                                       ' The result is in whole milliseconds and is
                                                       ' negative if the first selected row holds the later
                                                       ' item.
                                                       LabelInfo.Text = logItemLast.GetTimeDiffAsText(logItemFirst)
                                                   End If
                                               End Sub
    End Sub

    Private Sub RefreshGrid(Optional item As LogItem = Nothing)
        If GridLogs.Rows Is Nothing Then
            LabelInfo.Text = String.Empty
            Return
        End If
        ' Redraws the rows from the bound data source without rebinding the grid.
        GridLogs.Rows.Refresh(RefreshRow.RefreshDisplay)
        LabelInfo.Text = Logger.GetTotalTimeAsText
    End Sub

    Private Sub GridLogs_InitializeLayout(sender As Object, e As InitializeLayoutEventArgs) Handles GridLogs.InitializeLayout
        e.Layout.Bands(0).Columns("TimeStampAsText").Header.Caption = "TimeStamp"
        e.Layout.Bands(0).Columns("DifferenceAsText").Header.Caption = "Diff (ms)"
        e.Layout.AutoFitStyle = AutoFitStyle.ExtendLastColumn
        e.Layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True

        ' Every column is view-only, so log entries cannot be edited through the grid.
        e.Layout.Bands(0).Columns.Cast(Of UltraGridColumn).ToList.ForEach(Sub(c) c.CellActivation = Activation.NoEdit)
    End Sub

    Private Sub frmShowLog_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        RemoveHandler Logger.ItemAdded, AddressOf RefreshGrid
    End Sub

    Private Sub ToolStripButtonRefresh_Click(sender As Object, e As EventArgs) Handles ToolStripButtonRefresh.Click
        RefreshGrid()
    End Sub

    Private Sub ToolStripButtonClearLogs_Click(sender As Object, e As EventArgs) Handles ToolStripButtonClearLogs.Click
        Logger.ClearLogs()
        RefreshGrid()
    End Sub
End Class
