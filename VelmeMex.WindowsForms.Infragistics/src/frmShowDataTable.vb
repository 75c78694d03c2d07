Public Class frmShowDataTable
    Public Sub New(ByVal dt As DataTable)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Grid.DataSource = dt
    End Sub

    ''' <summary>
    ''' Shows dt in a modal dialog and returns only once it is closed.
    ''' </summary>
    Public Shared Sub ShowTable(ByVal dt As DataTable)
        Dim myFrm As frmShowDataTable
        myFrm = New frmShowDataTable(dt)
        myFrm.ShowDialog()
        myFrm.Dispose()
    End Sub
End Class
