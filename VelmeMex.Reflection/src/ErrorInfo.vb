''' <summary>
''' Keeps the errors of one object for IDataErrorInfo: one error for the whole object (SetError)
''' and one error per property path (SetPropertyError). Error gives the object's error; Item gives
''' the error of a property, together with the errors of the paths below it ("Layers.Thickness"
''' is shown on "Layers"). An empty or Nothing error clears the entry.
''' </summary>
Public Class ErrorInfo

    ''' <summary>The object whose errors these are.</summary>
    Private ReadOnly _owner As Object
    Private _error As String = ""
    Private ReadOnly _propertyErrors As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

    Public Sub New(owner As Object)
        _owner = owner
    End Sub

    Public Sub SetError(err As String)
        _error = If(err, "")
    End Sub

    Public Sub SetPropertyError(propertyPath As String, err As String)
        If propertyPath Is Nothing Then propertyPath = ""
        If String.IsNullOrEmpty(err) Then
            _propertyErrors.Remove(propertyPath)
        Else
            _propertyErrors(propertyPath) = err
        End If
    End Sub

    ''' <summary>
    ''' The error of the whole object ("" when there is none).
    ''' </summary>
    Public ReadOnly Property [Error] As String
        Get
            Return _error
        End Get
    End Property

    ''' <summary>
    ''' The error of a property and of the property paths below it, one per line ("" when none).
    ''' </summary>
    Default Public ReadOnly Property Item(columnName As String) As String
        Get
            If columnName Is Nothing Then Return ""
            Dim errs As New List(Of String)
            For Each kv In _propertyErrors
                If String.Equals(kv.Key, columnName, StringComparison.OrdinalIgnoreCase) OrElse
                   kv.Key.StartsWith(columnName & ".", StringComparison.OrdinalIgnoreCase) Then
                    errs.Add(kv.Value)
                End If
            Next
            Return String.Join(Environment.NewLine, errs)
        End Get
    End Property

End Class
