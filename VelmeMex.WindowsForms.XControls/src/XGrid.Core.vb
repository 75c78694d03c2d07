Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Reflection

''' <summary>
''' The state XGrid keeps about its grid: mode, language and translations, visible columns per
''' band and the data source.
''' </summary>
Partial Public Class XGrid

#Region "Fields"

    ''' <summary>
    ''' How the grid may be used; InitiateDisplayLayout sets the layout up from it.
    ''' </summary>
    Private _Mode As Infragistics.Grids.GridMode

    ''' <summary>
    ''' Visible columns per band: key "" for the first band, the band's Key for the others.
    ''' Nothing for a band shows all of its columns.
    ''' </summary>
    Private _VisibleColumns As New Dictionary(Of String, String())

    ''' <summary>
    ''' Header translations per lower-case language, each keyed by column key.
    ''' </summary>
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))

    ''' <summary>
    ''' Resource manager for header translations when no translations are given.
    ''' </summary>
    Private _resourceManager As Resources.ResourceManager

    Private _ResourceBaseName As String
    Private _Language As String
    Private _CurrentLanguage As String
    Private _DataSource As Object

    ''' <summary>
    ''' The symbol shown under a column's caption, e.g. "(L)", keyed by column key.
    ''' </summary>
    Private _ColumnSymbols As Dictionary(Of String, String)

#End Region

    ''' <summary>
    ''' Fills the cells of the auxiliary columns, whose keys are property paths into the row's
    ''' object (e.g. "CharacterisationUnits.CO2Concentration"), from that object.
    ''' </summary>
    Private Sub _Grid_InitializeRow(sender As Object, e As InitializeRowEventArgs)
        If e.Row.ListObject Is Nothing Then Return
        For Each column As UltraGridColumn In e.Row.Band.Columns
            If column.IsBound OrElse Not column.Key.Contains(".") Then Continue For
            Dim value As Object = Nothing
            Try
                value = PropertiesUtil.GetPropertyValue(column.Key, e.Row.ListObject, True)
            Catch ex As Exception
                ' A path the row's object does not have leaves the cell empty.
            End Try
            e.Row.Cells(column).Value = value
        Next
    End Sub

End Class
