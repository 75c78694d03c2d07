''' <summary>
''' A plain push button tool. A click is reported through the wrapper's ToolClick event.
''' </summary>
Public Class Button
    Inherits Tool

    Private _Image As Image
    ''' <summary>
    ''' An image shown in both sizes in place of the icons. Nothing keeps the icons.
    ''' </summary>
    Public Property Image As Image
        Get
            Return _Image
        End Get
        Set(value As Image)
            _Image = value
        End Set
    End Property

    Private _BackColor As Color
    ''' <summary>
    ''' Color.Empty (the default) leaves the ribbon's own color.
    ''' </summary>
    Public Property BackColor As Color
        Get
            Return _BackColor
        End Get
        Set(value As Color)
            _BackColor = value
        End Set
    End Property

    Private _ForeColor As Color
    Public Property ForeColor As Color
        Get
            Return _ForeColor
        End Get
        Set(value As Color)
            _ForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Enabled and Visible give the tool's initial state; both default to True.
    ''' </summary>
    Public Sub New(Key As String, Caption As String, Optional Tooltip As String = "",
                   Optional IconSmall As String = "", Optional IconLarge As String = "",
                   Optional Size As ToolSize = ToolSize.Default_,
                   Optional ButtonGroup As String = "",
                   Optional Enabled As Boolean = True,
                   Optional Visible As Boolean = True)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        _Size = Size
        _ButtonGroup = ButtonGroup
        _Enabled = Enabled
        _Visible = Visible
    End Sub

End Class
