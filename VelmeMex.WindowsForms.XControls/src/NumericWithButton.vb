''' <summary>
''' Wraps a NumericUpDown and a Button in one user control, forwarding the numeric properties to the
''' NumericUpDown and copying Tag to all three controls. A text change in the NumericUpDown raises
''' ValueChanged unless one of three things is true: the Value setter is writing, the event is
''' already being raised, or a key other than Return is held down. The first two cases share the
''' _PreventValueChangedEvent flag, and _lKeyChange covers the third from KeyDown to KeyUp. The
''' caret of the inner edit box, reached through reflection, is saved before the event is raised and
''' restored after it.
''' </summary>
Public Class NumericWithButton

    Public Nullable As Boolean = False
    Private _PreventValueChangedEvent As Boolean = False
    Private _lKeyChange As Boolean = False
    Private _CursorPosition As Integer = 0

    ''' <summary>
    ''' Constructor. Default constructor of the usercontrol
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Public Property Value() As Decimal
        Get
            Return NumericUpDown.Value
        End Get
        Set(ByVal value As Decimal)
            ' Equal values and writes made while the flag is set, including writes from
            ' ValueChanged handlers, are dropped; because the flag is up during the write, setting
            ' Value from code never raises ValueChanged.
            If value = NumericUpDown.Value Or _PreventValueChangedEvent Then Exit Property
            _PreventValueChangedEvent = True
            Try
                NumericUpDown.Value = value
            Finally
                _PreventValueChangedEvent = False
            End Try
        End Set
    End Property

    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub NumericUpDown1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown.TextChanged
        If _PreventValueChangedEvent Then Exit Sub
        If _lKeyChange Then Exit Sub
        _PreventValueChangedEvent = True
        Dim txt As TextBox = Me.TextBox
        If Not txt Is Nothing Then _CursorPosition = TextBox.SelectionStart
        RaiseEvent ValueChanged(Me, e)
        ' Restores the caret position saved before handlers ran, collapsing any selection to zero
        ' length.
        If Not txt Is Nothing Then txt.Select(_CursorPosition, 0)
        _PreventValueChangedEvent = False
    End Sub

    Private Sub NumericUpDown_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown.KeyDown
        ' Return is excluded so that an Enter press still lets the resulting text change raise the
        ' event.
        If e.KeyCode <> Keys.Return Then _lKeyChange = True
    End Sub

    Private Sub NumericUpUp1_KeyDown() Handles NumericUpDown.KeyUp
        _lKeyChange = False
    End Sub

    ''' <summary>
    ''' This property will return the textbox of the numericupdown
    ''' </summary>
    Public ReadOnly Property TextBox As TextBox
        Get
            ' Finds the non-public edit field declared on UpDownBase by its name and reads it from
            ' the inner NumericUpDown; if no field has that name the property returns Nothing,
            ' which the change handler tolerates.
            Dim T As Type = GetType(UpDownBase)
            Dim fields() As System.Reflection.FieldInfo = T.GetFields(System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            If Not fields Is Nothing Then
                For Each field As System.Reflection.FieldInfo In fields
                    If field.Name = "upDownEdit" Then
                        Return DirectCast(field.GetValue(Me.NumericUpDown), TextBox)
                    End If
                Next
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Decimal places to display
    ''' </summary>
    Public Property DecimalPlaces As Integer
        Get
            Return NumericUpDown.DecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            NumericUpDown.DecimalPlaces = Value
        End Set
    End Property

    ''' <summary>
    ''' Minimum value
    ''' </summary>
    Public Property Minimum As Decimal
        Get
            Return NumericUpDown.Minimum
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Minimum = value
        End Set
    End Property

    ''' <summary>
    ''' Maximum value
    ''' </summary>
    Public Property Maximum As Decimal
        Get
            Return NumericUpDown.Maximum
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Maximum = value
        End Set
    End Property

    ''' <summary>
    ''' Get or set the increment value
    ''' </summary>
    Public Property Increment As Decimal
        Get
            Return NumericUpDown.Increment
        End Get
        Set(ByVal value As Decimal)
            NumericUpDown.Increment = value
        End Set
    End Property
    ''' <summary>
    ''' Sets or gets if the Button-part of the control is visible
    ''' </summary>
    Public Property ButtonVisible As Boolean
        Get
            Return Button.Visible
        End Get
        Set(ByVal Value As Boolean)
            Button.Visible = Value
            If Value = True Then
                ' Width is computed only when this is set and leaves a 1-pixel gap, so a 120-wide
                ' control with a 23-wide button gives 96.
                NumericUpDown.Width = Me.Width - Button.Width - 1
            Else
                NumericUpDown.Width = Me.Width
            End If
        End Set
    End Property

    ''' <summary>
    ''' Get or set the tag
    ''' </summary>
    Public Property Tag As Object
        Get
            Return MyBase.Tag
        End Get
        Set(ByVal value As Object)
            ' The getter reads only the base Tag; copying the value to both children lets code
            ' handed either child as sender see the same tag.
            MyBase.Tag = value
            NumericUpDown.Tag = value
            Button.Tag = value
        End Set
    End Property

End Class
