' Shows an IList in an Infragistics grid through an XGrid wrapper and feeds edits into an undo
' controller. The constructor stores the column lists, grid mode and a translation table, then
' InitiateGrid creates the XGrid, binds the data, localizes it, adjusts the layout of the first
' band and locks the chosen columns. Every ChangedData command raised by the XGrid is added to
' undoController.
Imports VelmeMex.Undo

Namespace Applications.WindowsForms
Public Class pnlGridEditor
    Implements VelmeMex.Undo.IDataChanger

    Public Event DataChanged As VelmeMex.Undo.IDataChanger.DataChangedEventHandler Implements VelmeMex.Undo.IDataChanger.DataChanged

    Public WithEvents undoController As VelmeMex.Undo.UndoController

    Public WithEvents xGrid As VelmeMex.WindowsForms.XGrid

    Private DataSource As IList
    Private LockedColumns As String()
    Private VisibleColumns As String()
    Private GridMode As VelmeMex.WindowsForms.Infragistics.Grids.GridMode = VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Allfunctions
    Private Translations As Dictionary(Of String, Dictionary(Of String, String))

    Public Sub New(ByVal dataSource As IList, ByVal VisibleColumns As String(), ByVal LockedColumns As String(), ByVal gridMode As VelmeMex.WindowsForms.Infragistics.Grids.GridMode, ByVal Translations As Dictionary(Of String, String))
        ' Runs first so that the designer-created Grid exists before InitiateGrid wraps it.
        Me.InitializeComponent()
        Me.undoController = New VelmeMex.Undo.UndoController("", "")
        Me.VisibleColumns = VisibleColumns
        Me.LockedColumns = LockedColumns
        Me.GridMode = gridMode
        Me.Translations = New Dictionary(Of String, Dictionary(Of String, String))
        ' The single translation table is stored under the current application language,
        ' lowercased.
        Me.Translations.Add(VelmeMex.Applications.Application.Current.Language.ToLowerInvariant, Translations)
        Me.DataSource = dataSource
        Me.InitiateGrid()
    End Sub

    Private Sub InitiateGrid()
        Me.xGrid = New VelmeMex.WindowsForms.XGrid(Grid, Me.GridMode, VelmeMex.Applications.Application.Current.Language, Me.Translations, Me.Name, Me.VisibleColumns, 1)
        Me.xGrid.Datasource = Me.DataSource
        Me.xGrid.Localize(VelmeMex.Applications.Application.Current.Language, True)
        With Grid.DisplayLayout
            ' Two header lines per column; header clicks select, column selection is off, and
            ' cells can be selected one at a time.
            .Bands(0).ColHeaderLines = 2
            .Bands(0).Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.Select
            .Bands(0).Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.None
            .Bands(0).Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
            .PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)

        End With
        ' Columns are locked after the data source is bound, so the named columns already exist in
        ' the grid.
        Me.xGrid.LockColumns(Me.LockedColumns, True)
        ' Row reordering is enabled in every mode except View.
        If Me.GridMode <> VelmeMex.WindowsForms.Infragistics.Grids.GridMode.View Then Me.xGrid.AllowRowReorder = True
    End Sub

    ''' <summary>
    ''' Each change command from the grid becomes one undo step; the Handles clause keeps working
    ''' after InitiateGrid assigns the WithEvents field.
    ''' </summary>
    Private Sub xGrid_ChangedData(ByVal sender As VelmeMex.WindowsForms.XControl, ByVal cmd As VelmeMex.Undo.Command) Handles xGrid.ChangedData
        Me.undoController.Add(cmd)
    End Sub

End Class
End Namespace
