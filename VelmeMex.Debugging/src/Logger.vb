''' <summary>
''' An in-memory timing log for debugging. While LoggingEnabled is True, Log adds a LogItem that
''' records the time elapsed since the previous one; frmShowLog shows the items in a grid.
''' </summary>
Public Class Logger

    Private Shared ReadOnly _Items As New List(Of LogItem)
    Private Shared ReadOnly _Lock As New Object

    ''' <summary>
    ''' Raised after an item was added, on the thread that called Log.
    ''' </summary>
    Public Shared Event ItemAdded(item As LogItem)

    ''' <summary>
    ''' Off by default, so Log costs nothing in normal use. F12 in the main form toggles it.
    ''' </summary>
    Public Shared Property LoggingEnabled As Boolean

    ''' <summary>
    ''' The live list, in the order the items were logged.
    ''' </summary>
    Public Shared ReadOnly Property Items As List(Of LogItem)
        Get
            Return _Items
        End Get
    End Property

    ''' <summary>
    ''' Adds an item when logging is enabled; otherwise does nothing.
    ''' </summary>
    Public Shared Sub Log(message As String, Optional category As String = "")
        If Not LoggingEnabled Then Exit Sub
        Dim item As LogItem
        SyncLock _Lock
            item = New LogItem(message, category, _Items.LastOrDefault())
            _Items.Add(item)
        End SyncLock
        Debug.WriteLine(item.GetPaddedDescription())
        RaiseEvent ItemAdded(item)
    End Sub

    Public Shared Sub ClearLogs()
        SyncLock _Lock
            _Items.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' The time from the first to the last item, e.g. "1250ms"; "0ms" with fewer than two items.
    ''' </summary>
    Public Shared Function GetTotalTimeAsText() As String
        SyncLock _Lock
            If _Items.Count < 2 Then Return "0ms"
            Return _Items.Last().GetTimeDiffAsText(_Items.First())
        End SyncLock
    End Function

    ''' <summary>
    ''' Shows the log in a modal frmShowLog window.
    ''' </summary>
    Public Shared Sub ShowLogModal()
        Using frm As New frmShowLog
            frm.ShowDialog()
        End Using
    End Sub
End Class
