''' <summary>
''' A Tool that adds a Checked flag, which Tool.PropertiesDebug appends to its debug text. The short
''' constructor leaves Checked False and Size at Default_. The long one passes the icon names to the
''' base for loading, then sets the size, the button group, the associated menu item and the initial
''' Checked value. Setting Checked only stores the flag.
''' </summary>
Public Class StateButton
    Inherits Tool

    Private _AssociatedToolStripMenuItem As ToolStripMenuItem

    Private _Checked As Boolean
    Public Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(value As Boolean)
            _Checked = value
        End Set
    End Property

    Public Sub New(Key As String, Caption As String, Optional Tooltip As String = "")
        MyBase.New(Key, Caption, Tooltip)
    End Sub

    Public Sub New(Key As String, Caption As String, Tooltip As String,
               IconSmall As String, IconLarge As String,
               Optional Size As ToolSize = ToolSize.Default_,
               Optional ButtonGroup As String = "",
               Optional AssociatedToolStripItem As ToolStripMenuItem = Nothing,
               Optional Value As Boolean = False)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        _Size = Size
        _ButtonGroup = ButtonGroup
        _AssociatedToolStripMenuItem = AssociatedToolStripItem
        _Checked = Value
    End Sub

End Class
