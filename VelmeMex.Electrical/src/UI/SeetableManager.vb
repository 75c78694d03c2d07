Namespace UI
''' <summary>
''' Opens the help page of a table of the standard. A form hands it each table it knows, with the
''' page of that table and the clicked label's tag ("table - column"); only the table the tag
''' names is opened, at the column.
''' </summary>
Friend Class SeetableManager

    Private ReadOnly _HelpFolder As String

    ''' <param name="helpFolder">The folder of the help that holds the standard's tables.</param>
    Public Sub New(helpFolder As String)
        _HelpFolder = helpFolder
    End Sub

    Public Sub Seetable(tableKey As String, tablePage As String, table As String, column As String)
        If Not String.Equals(tableKey, table, StringComparison.OrdinalIgnoreCase) Then Return
        Dim topic As String = $"{_HelpFolder}/{tablePage}"
        If Not String.IsNullOrEmpty(column) Then topic &= $"#{column}"
        Applications.Application.Current.ShowHelp(topic)
    End Sub

End Class
End Namespace
