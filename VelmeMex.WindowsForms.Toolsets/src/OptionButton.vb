''' <summary>
''' A state button that belongs to an option group: checking one option of the group unchecks the
''' others (see Toolset.UpdateToolState). DataIndex is the value a bound property takes when this
''' option is checked.
''' </summary>
Public Class OptionButton
    Inherits Tool

    Private _AssociatedToolStripMenuItem As ToolStripMenuItem

    Private _OptionGroup As String = ""
    Public Property OptionGroup As String
        Get
            Return _OptionGroup
        End Get
        Set(value As String)
            _OptionGroup = value
        End Set
    End Property

    Private _Checked As Boolean
    Public Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(value As Boolean)
            _Checked = value
            If _AssociatedToolStripMenuItem IsNot Nothing Then _AssociatedToolStripMenuItem.Checked = value
        End Set
    End Property

    Private _DataIndex As Integer
    ''' <summary>
    ''' The bound value this option stands for. Toolset.UpdateToolValuesFromObject checks the option
    ''' whose DataIndex equals the bound property's value.
    ''' </summary>
    Public Property DataIndex As Integer
        Get
            Return _DataIndex
        End Get
        Set(value As Integer)
            _DataIndex = value
        End Set
    End Property

    Public Sub New(Key As String, Caption As String, Tooltip As String,
                   IconSmall As String, IconLarge As String,
                   Optional OptionGroup As String = "",
                   Optional Size As ToolSize = ToolSize.Default_,
                   Optional ButtonGroup As String = "",
                   Optional AssociatedToolStripItem As ToolStripMenuItem = Nothing,
                   Optional Checked As Boolean = False,
                   Optional DataIndex As Integer = 0)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        _OptionGroup = OptionGroup
        _Size = Size
        _ButtonGroup = ButtonGroup
        _AssociatedToolStripMenuItem = AssociatedToolStripItem
        _DataIndex = DataIndex
        Me.Checked = Checked
    End Sub

End Class
