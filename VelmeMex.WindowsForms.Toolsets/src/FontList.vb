''' <summary>
''' A drop-down list of the installed font families.
''' </summary>
Public Class FontList
    Inherits Tool

    Private _Width As Integer
    Public Property Width As Integer
        Get
            Return _Width
        End Get
        Set(value As Integer)
            _Width = value
        End Set
    End Property

    Public Sub New(Key As String, Caption As String, Optional Width As Integer = 128)
        MyBase.New(Key, Caption)
        _Width = Width
    End Sub

End Class
