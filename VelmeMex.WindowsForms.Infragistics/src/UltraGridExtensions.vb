' Each method hands its arguments to the Grids shared method of the same name, unchanged and in
' the same order, and returns that method's result. No state is kept, and nothing has to be called
' first. The defaults of the optional parameters are fixed here, so a caller of the extension form
' gets these defaults.
Imports System.Runtime.CompilerServices
Imports Infragistics.Win.UltraWinGrid

''' <summary>
''' The Grids helpers that act on one grid, callable on the grid itself:
''' grid.ActivateGridRow(obj) is Grids.ActivateGridRow(grid, obj).
''' </summary>
Public Module UltraGridExtensions

    <Extension()>
    Public Sub ActivateGridRow(grid As UltraGrid, dataRow As DataRow)
        Grids.ActivateGridRow(grid, dataRow)
    End Sub

    ''' <summary>
    ''' A DataRow argument binds to the DataRow overload above, not to this one, because overload
    ''' resolution picks the more specific parameter type.
    ''' </summary>
    <Extension()>
    Public Sub ActivateGridRow(grid As UltraGrid, listObject As Object)
        Grids.ActivateGridRow(grid, listObject)
    End Sub

    <Extension()>
    Public Sub SetSelectedRows(grid As UltraGrid, selectedObjects As List(Of Object))
        Grids.SetSelectedRows(grid, selectedObjects)
    End Sub

    ''' <summary>
    ''' This one extends UltraGridBase, so it applies to any control derived from it, not only to
    ''' UltraGrid.
    ''' </summary>
    <Extension()>
    Public Sub SelectRowsByListObjects(grid As UltraGridBase, listObjects As List(Of Object))
        Grids.SelectRowsByListObjects(grid, listObjects)
    End Sub

    ''' <summary>
    ''' An omitted delimiter arrives at Grids as " | " between columns and vbCrLf between rows.
    ''' </summary>
    <Extension()>
    Public Function GetTextualRepresentation(grid As UltraGrid,
                                             Optional includeHeaders As Boolean = True,
                                             Optional columnDelimeter As String = " | ",
                                             Optional rowDelimeter As String = vbCrLf) As String
        Return Grids.GetTextualRepresentation(grid, includeHeaders, columnDelimeter, rowDelimeter)
    End Function

    <Extension()>
    Public Function GetRowsAsTextLines(grid As UltraGrid,
                                       Optional includeHeaders As Boolean = True,
                                       Optional columnDelimeter As String = " | ") As String()
        Return Grids.GetRowsAsTextLines(grid, includeHeaders, columnDelimeter)
    End Function

    ''' <summary>
    ''' Options left out are passed on as Nothing.
    ''' </summary>
    <Extension()>
    Public Function Stringify(grid As UltraGrid, Optional options As TSystem.Text.StringTabulationOptions = Nothing) As String
        Return Grids.Stringify(grid, options)
    End Function

End Module
