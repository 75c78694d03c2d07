''' <summary>
''' A contextual tab group of the ribbon: a caption over the ribbon tabs whose keys it lists.
''' </summary>
Public Class ContextualTab

    Private _Key As String
    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    Private _Caption As String
    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property

    Private _TabKeys As New List(Of String)
    ''' <summary>
    ''' Keys of the ribbon tabs the group spans, as given.
    ''' </summary>
    Public ReadOnly Property TabKeys As List(Of String)
        Get
            Return _TabKeys
        End Get
    End Property

    Public Sub New(Key As String, Caption As String, ParamArray TabKeys As String())
        _Key = Key
        _Caption = Caption
        If TabKeys IsNot Nothing Then _TabKeys.AddRange(TabKeys)
    End Sub

    Public Overrides Function ToString() As String
        Return _Caption & " (" & _Key & ")"
    End Function
End Class
