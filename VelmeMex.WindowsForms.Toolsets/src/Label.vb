''' <summary>
''' A caption-only tool. Its text is its Caption, which code (or a binding) changes.
''' </summary>
Public Class Label
    Inherits Tool

    Public Sub New(Key As String, Caption As String, Optional Tooltip As String = "",
                   Optional IconSmall As String = "",
                   Optional Size As ToolSize = ToolSize.Default_,
                   Optional ButtonGroup As String = "")
        MyBase.New(Key, Caption, Tooltip, IconSmall, "")
        _Size = Size
        _ButtonGroup = ButtonGroup
    End Sub
    ''' <summary>
    ''' The same, with the large icon as well: the form the ribbon's other tools take.
    ''' </summary>
    Public Sub New(Key As String, Caption As String, Tooltip As String, IconSmall As String, IconLarge As String,
                   Size As ToolSize, ButtonGroup As String)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        _Size = Size
        _ButtonGroup = ButtonGroup
    End Sub

End Class
