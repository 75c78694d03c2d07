''' <summary>
''' A drop-down colour choice. A change is reported with ColorPickerChangedEventArgs.
''' </summary>
Public Class PopupColorPicker
    Inherits Tool

    Private _SelectedColor As Color
    Public Property SelectedColor As Color
        Get
            Return _SelectedColor
        End Get
        Set(value As Color)
            ' Stores the colour only; setting it raises no event from this class.
            _SelectedColor = value
        End Set
    End Property

    Public Sub New(Key As String, Caption As String, Tooltip As String,
                   IconSmall As String, IconLarge As String,
                   Optional ButtonGroup As String = "",
                   Optional SelectedColor As Color = Nothing)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        _ButtonGroup = ButtonGroup
        ' When SelectedColor is omitted, its default Nothing becomes the Color structure's
        ' default, Color.Empty, so the picker starts with no colour rather than black.
        _SelectedColor = SelectedColor
    End Sub

End Class
