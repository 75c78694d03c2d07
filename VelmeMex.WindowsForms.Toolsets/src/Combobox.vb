''' <summary>
''' A drop-down list tool. Value holds the Value of the selected item; a change is reported with
''' ComboboxChangedEventArgs.
''' </summary>
Public Class Combobox
    Inherits Tool

    ''' <summary>
    ''' Same numbers as the ribbon's drop-down styles.
    ''' </summary>
    Public Enum ComboboxStyle
        DropDown = 1
        DropDownList = 2
    End Enum

    Private _Style As ComboboxStyle
    Public Property Style As ComboboxStyle
        Get
            Return _Style
        End Get
        Set(value As ComboboxStyle)
            _Style = value
        End Set
    End Property

    Private _Items As New List(Of ComboboxItem)
    Public Property Items As List(Of ComboboxItem)
        Get
            Return _Items
        End Get
        Set(value As List(Of ComboboxItem))
            _Items = value
        End Set
    End Property

    Private _Value As Object
    Public Property Value As Object
        Get
            Return _Value
        End Get
        Set(value As Object)
            _Value = value
        End Set
    End Property

    Private _Width As Integer
    Public Property Width As Integer
        Get
            Return _Width
        End Get
        Set(value As Integer)
            _Width = value
        End Set
    End Property

    Public Sub New(Key As String, Style As ComboboxStyle, Items As List(Of ComboboxItem), Optional Width As Integer = 100)
        MyBase.New(Key, "")
        _Style = Style
        If Items IsNot Nothing Then _Items = Items
        _Width = Width
    End Sub

    Public Sub New(Key As String, Style As ComboboxStyle, Optional Width As Integer = 100)
        Me.New(Key, Style, New List(Of ComboboxItem), Width)
    End Sub

    ''' <summary>
    ''' The item whose Value equals Value, or Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedItem As ComboboxItem
        Get
            Return _Items.FirstOrDefault(Function(i) Object.Equals(i.Value, _Value))
        End Get
    End Property
End Class
