' Binds an Infragistics UltraTrackBar to a named property of one or more data objects, which are
' either DataRows or objects reached through a property path. The trackbar only holds integers, so
' values are scaled by a normalization factor of 10 to the number of decimals in the format (N2
' gives 100), which SetExtendedProperties reads from column extended properties or schema info.
' Setting Datasource loads those limits and then lets Update copy a stored value onto the bar,
' with _SelfUpdate blocking the write-back. A user change goes through ValueChangedHandler, which
' writes DataRows directly and all other objects through one undoable command.
Imports RP = VelmeMex.Reflection.PropertiesUtil
Imports Undo = VelmeMex.Undo
Imports UToolTip = VelmeMex.WindowsForms.XControls.UpdateValueTooltip

Public Class XTrackBar
    Inherits XControl
    Implements XControls.IBoundable, XControls.IEdits

    Private WithEvents _TrackBar As Global.Infragistics.Win.UltraWinEditors.UltraTrackBar
    ''' <summary>
    ''' Holds every bound object. Update reads only the last item, ValueChangedHandler writes to
    ''' every item, and for rows the limits come from the first item.
    ''' </summary>
    Private _DataObjects As List(Of Object)
    Private _PropertyName, _ObjectName As String
    ''' <summary>
    ''' Set while the control assigns the bar's value itself, so that ValueChangedHandler ignores
    ''' the resulting ValueChanged instead of writing the same value back to the data.
    ''' </summary>
    Private _SelfUpdate As Boolean = False
    Private _ExtendedPropertiesSet As Boolean
    Private _Formatting As String
    ''' <summary>Not normalized!</summary>
    Private _MinimumValue As Decimal
    ''' <summary>Not normalized!</summary>
    Private _MaximumValue As Decimal
    ''' <summary>Not normalized!</summary>
    Private _Increment As Decimal = 1
    ''' <summary>
    ''' Scale between stored decimal values and the bar's integer positions. With N2 it is 100, so
    ''' 1.25 is shown at position 125.
    ''' </summary>
    Private _NormalizationFactor As Integer = 1

    ''' <summary>
    ''' Event caused when (one of) the objects has been updated through the control.
    ''' </summary>
    Public Event ChangedData As XControls.IEdits.ChangedDataEventHandler Implements XControls.IEdits.ChangedData

    Public Event InitializingAppearance(sender As XControl)

    Public Sub New(t As Global.Infragistics.Win.UltraWinEditors.UltraTrackBar)
        _TrackBar = t

        ' Object and property names come from the control's Tag. The handler is attached only when
        ' both names are non-empty, so an unbound trackbar never writes to data.
        Util.SetPropertiesFromTag(_TrackBar.Tag, _ObjectName, _PropertyName, 0, "", "")

        If Me.IsBound Then
            AddHandler _TrackBar.ValueChanged, AddressOf Me.ValueChangedHandler
        End If
    End Sub

    Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            Return (_PropertyName <> "" And _ObjectName <> "")
        End Get
    End Property

    Public Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(value As Object)
            ' Any IList is flattened into its items, and anything else becomes the single entry.
            ' Limits and scale are loaded before Update, so the value is converted with the new
            ' normalization factor.
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            If TypeOf value Is IList Then
                For Each o In DirectCast(value, IList)
                    _DataObjects.Add(o)
                Next
            Else
                _DataObjects.Add(value)
            End If
            Me.SetExtendedProperties()
            Me.Update()
            InitializeAppearance()
        End Set
    End Property

    Private Sub InitializeAppearance()
        ' These are defaults, and InitializingAppearance is raised after them so that handlers can
        ' override any of them.
        _TrackBar.ThumbAppearance.BackColor = Color.Transparent
        _TrackBar.TrackThickness = 11
        _TrackBar.TickmarkSettingsMinor.Visible = Global.Infragistics.Win.DefaultableBoolean.False
        _TrackBar.TrackClickAction = Global.Infragistics.Win.UltraWinEditors.TrackClickAction.DefaultAction
        _TrackBar.ViewStyle = Global.Infragistics.Win.UltraWinEditors.TrackBarViewStyle.CustomDraw
        RaiseEvent InitializingAppearance(Me)
    End Sub

    ''' <summary>
    ''' CInt rounds to the nearest integer with ties going to the even number, so with a factor of
    ''' 100 the value 0.125 becomes 12.
    ''' </summary>
    Private Function ConvertToNormalized(value As Decimal) As Integer
        Return CInt(_NormalizationFactor * value)
    End Function

    ''' <summary>
    ''' The / operator gives a Double, so position 125 with a factor of 100 becomes 1.25.
    ''' </summary>
    Private Function ConvertFromNormalized(value As Integer) As Double
        Return value / _NormalizationFactor
    End Function

    Private Sub ValueChangedHandler(sender As System.Object, e As System.EventArgs)
        If Not _SelfUpdate AndAlso _DataObjects IsNot Nothing Then
            ' Changes to non-row objects are collected so that one move of the bar becomes one
            ' undoable command.
            Dim uct As New List(Of Undo.UndoableChange)
            For Each o In _DataObjects
                ' Rows are written directly and add nothing to the undo command.
                If TypeOf o Is DataRow Then
                    DirectCast(o, DataRow)(_PropertyName) = ConvertFromNormalized(_TrackBar.Value)
                Else
                    Dim ParentObject As Object = Nothing
                    ' The property path may name a nested property. ParentObject is the object the
                    ' final property is read from, and the undo entry targets that object. Objects
                    ' whose path does not resolve are skipped.
                    Dim pi As System.Reflection.PropertyInfo = RP.GetPropertyInfoFromPath(o, _PropertyName, ParentObject)
                    If pi IsNot Nothing Then
                        Dim oldValue As Object = pi.GetValue(ParentObject, Nothing)
                        Dim uc As New Undo.UndoableChange(ParentObject, pi.Name, ConvertFromNormalized(_TrackBar.Value), oldValue, Me, "")
                        uct.Add(uc)
                    End If
                End If
            Next

            ' When every bound object is a DataRow the list stays empty, so no command is built
            ' and ChangedData is not raised.
            If uct.Count > 0 Then
                Dim act As New Undo.Command(uct, "", Nothing, Nothing)
                ' Executing the command is the only step here that writes the new value into
                ' non-row objects.
                act.Execute(False)

                RaiseEvent ChangedData(Me, act)
            End If
        End If
    End Sub

    Public Sub Update() Implements XControls.IBoundable.Update
        If _DataObjects IsNot Nothing AndAlso _DataObjects.Count <> 0 Then
            ' The first item decides which path is taken. When it is a DataRow, the value is read
            ' from the last row, and the read is skipped if that row is deleted or detached.
            If TypeOf _DataObjects(0) Is DataRow Then
                If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso _
                    DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                    ' Try/Finally clears the flag even if the cast or the assignment throws, so
                    ' later user moves are still written back.
                    _SelfUpdate = True
                    Try
                        _TrackBar.Value = ConvertToNormalized(DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow)(_PropertyName))
                    Finally
                        _SelfUpdate = False
                    End Try
                End If
            Else
                _SelfUpdate = True
                Dim o As Object = _DataObjects(_DataObjects.Count - 1)
                ' A result of Nothing is treated as the property not existing and is reported in a
                ' critical message box.
                Dim v As Object = RP.GetPropertyValue(o, _PropertyName, -1, _Formatting)
                If v IsNot Nothing Then
                    _TrackBar.Value = ConvertToNormalized(v)
                Else
                    Dim msg As String = "Control: '" & _TrackBar.Name & "'" & Environment.NewLine &
                             "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'"
                    MsgBox(msg, MsgBoxStyle.Critical)
                End If
                _SelfUpdate = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Passing True reloads the format, limits and increment before the value is read, for cases
    ''' where the range may have changed.
    ''' </summary>
    Public Sub Update(UpdateMinMaxValues As Boolean)
        If UpdateMinMaxValues Then
            SetExtendedProperties()
        End If
        Update()
    End Sub

    Public Overrides ReadOnly Property Control As System.Windows.Forms.Control
        Get
            Return _TrackBar
        End Get
    End Property

    Public ReadOnly Property PropertyName As String
        Get
            Return _PropertyName
        End Get
    End Property

    Public ReadOnly Property ObjectName As String Implements XControls.IBoundable.ObjectName
        Get
            Return _ObjectName
        End Get
    End Property

    Private Sub ShowToolTipAfterUpdate(act As Undo.Command, WhoFiredIt As UToolTip) Implements XControls.IEdits.ShowToolTipAfterUpdate
        ' Do nothing
    End Sub

    Private Sub SetExtendedProperties()
        If _DataObjects IsNot Nothing AndAlso _DataObjects.Count <> 0 Then
            If TypeOf _DataObjects(0) Is DataRow Then
                ' When the column is missing, the defaults stay in place: a factor of 1 and an
                ' increment of 1.
                If Not DirectCast(_DataObjects(0), DataRow).Table.Columns.Contains(_PropertyName) Then
                    _ExtendedPropertiesSet = True
                Else
                    _SelfUpdate = True
                    Dim dc As DataColumn = DirectCast(_DataObjects(0), DataRow).Table.Columns(_PropertyName)
                    If dc.ExtendedProperties.Count > 0 Then
                        Dim e As IDictionaryEnumerator = dc.ExtendedProperties.GetEnumerator
                        While e.MoveNext
                            Dim de As DictionaryEntry = e.Current
                            Select Case de.Key.ToString.ToLowerInvariant
                                Case "formatting"
                                    Select Case de.Value.ToString.ToLowerInvariant
                                        ' Only N1 through N10 change the scale. For example, N3
                                        ' becomes "3", which gives a factor of 10^3 = 1000. Other
                                        ' formatting values are ignored.
                                        Case "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8", "n9", "n10"
                                            _Formatting = de.Value.ToString
                                            _NormalizationFactor = CInt(10 ^ (_Formatting.ToLowerInvariant.Replace("n", "")))
                                    End Select
                                Case "minvalue"
                                    _MinimumValue = de.Value
                                    _TrackBar.MinValue = ConvertToNormalized(de.Value)
                                Case "maxvalue"
                                    _MaximumValue = de.Value
                                    _TrackBar.MaxValue = ConvertToNormalized(de.Value)
                                Case "increment"
                                    _Increment = ConvertToNormalized(de.Value)
                            End Select
                        End While
                    End If
                    _ExtendedPropertiesSet = True
                    _SelfUpdate = False
                End If
            Else
                Dim o As Object = _DataObjects(_DataObjects.Count - 1)
                Dim spi As DataTypes.SchemaInfo = RP.GetPropertySchemaInfo(o, _PropertyName, -1, False)
                If spi Is Nothing Then
                    _ExtendedPropertiesSet = True
                Else
                    _SelfUpdate = True
                    Dim Precision As Integer = 0
                    ' A format such as N2 yields a precision of 2 and a factor of 100. If the rest
                    ' of the text is not an integer, TryParse leaves 0, so the factor is 1.
                    Integer.TryParse(spi.Format.ToLowerInvariant.Replace("n", ""), Precision)
                    _Formatting = spi.Format
                    _NormalizationFactor = 10 ^ Precision
                    _MinimumValue = spi.Min
                    _TrackBar.MinValue = ConvertToNormalized(spi.Min)
                    _MaximumValue = spi.Max
                    _TrackBar.MaxValue = ConvertToNormalized(spi.Max)
                    _Increment = ConvertToNormalized(spi.Increment)
                    _ExtendedPropertiesSet = True
                    _SelfUpdate = False
                End If
            End If
        End If
    End Sub

    Public Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            ' Read-only is mapped to Enabled, so a read-only bar is also drawn disabled and takes
            ' no input.
            Return Not _TrackBar.Enabled
        End Get
        Set(value As Boolean)
            _TrackBar.Enabled = Not value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _TrackBar.Name & " (" & ObjectName & ", " & PropertyName & ")"
    End Function

    Private Sub _TrackBar_ValueObjectChanging(sender As Object, e As Global.Infragistics.Win.UltraWinEditors.TrackBarValueChangingEventArgs) Handles _TrackBar.ValueObjectChanging
        ' For the small and large scroll actions, the step the control proposes is replaced by
        ' exactly one _Increment, taken from the old position in the direction of travel.
        Select Case e.Source
            Case Global.Infragistics.Win.UltraWinEditors.TrackBarActionSource.ScrollActionLargeDecrement,
                 Global.Infragistics.Win.UltraWinEditors.TrackBarActionSource.ScrollActionSmallDecrement,
                 Global.Infragistics.Win.UltraWinEditors.TrackBarActionSource.ScrollActionLargeIncrement,
                 Global.Infragistics.Win.UltraWinEditors.TrackBarActionSource.ScrollActionSmallIncrement
                If CDec(e.OldValue) < CDec(e.NewValue) Then
                    e.NewValue = CDec(e.OldValue) + _Increment
                Else
                    e.NewValue = CDec(e.OldValue) - _Increment
                End If
        End Select
        ' Every new value, including one from dragging, is then clamped to the bar's range. For
        ' example, with MaxValue 500 and an increment of 30, a step up from 490 gives 520, which
        ' is cut to 500.
        e.NewValue = Math.Max(CInt(e.NewValue), _TrackBar.MinValue)
        e.NewValue = Math.Min(CInt(e.NewValue), _TrackBar.MaxValue)
    End Sub

    Public Overrides Sub UpdateAfterUndoOrRedo()
        ' After undo or redo the bound values have changed in the data, so the bar is read again
        ' from it.
        Update()
    End Sub

End Class
