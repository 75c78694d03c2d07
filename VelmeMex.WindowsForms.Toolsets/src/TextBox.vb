''' <summary>
''' Settings for a labelled text field tool: the text, the label and field widths, the alignment and
''' the maximum length. All are stored and returned as given, with no range checks, so zero or
''' negative widths are kept. The base constructor receives an empty tooltip and an empty large icon
''' name, so only the small icon can be loaded, and only when its name is non-empty. Defaults are 60
''' for each width, right alignment and a limit of 500; ButtonGroup is required here and goes into
''' the inherited field.
''' </summary>
Public Class TextBox
    Inherits Tool

    Private _Text As String
    Private _LabelWidth As Integer
    Private _TextWidth As Integer
    Private _TextAlignment As HorizontalAlignment
    Private _MaxLength As Integer

    Public Sub New(Key As String, Caption As String, InitialText As String, ButtonGroup As String,
                   Optional LabelWidth As Integer = 60, Optional TextWidth As Integer = 60,
                   Optional TextAlignment As HorizontalAlignment = HorizontalAlignment.Right,
                   Optional IconSmall As String = "",
                   Optional MaxLength As Integer = 500)
        MyBase.New(Key, Caption, "", IconSmall, "")
        _Text = InitialText
        _LabelWidth = LabelWidth
        _TextWidth = TextWidth
        _TextAlignment = TextAlignment
        _ButtonGroup = ButtonGroup
        _MaxLength = MaxLength
    End Sub

    Public Property Text As String
        Get
            Return _Text
        End Get
        Set(value As String)
            _Text = value
        End Set
    End Property

    Public Property MaxLength() As Integer
        Get
            Return _MaxLength
        End Get
        Set(value As Integer)
            _MaxLength = value
        End Set
    End Property

    Public Property LabelWidth As Integer
        Get
            Return _LabelWidth
        End Get
        Set(value As Integer)
            _LabelWidth = value
        End Set
    End Property

    Public Property TextWidth As Integer
        Get
            Return _TextWidth
        End Get
        Set(value As Integer)
            _TextWidth = value
        End Set
    End Property

    Public Property TextAlignment As HorizontalAlignment
        Get
            Return _TextAlignment
        End Get
        Set(value As HorizontalAlignment)
            _TextAlignment = value
        End Set
    End Property
End Class
