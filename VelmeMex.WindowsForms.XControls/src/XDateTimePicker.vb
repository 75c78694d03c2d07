' Wraps a DateTimePicker so that it shows and edits one property of a bound data source, with the
' object and property named by the picker's Tag. Setting Datasource fills an internal list and
' calls Update. Update reads the value from the last item in that list, either a DataRow column or
' a property path resolved by reflection. It sets a flag before writing the value into the picker,
' so the ValueChanged handler ignores the change. When the user picks a date, the handler writes
' it to every item and reports the resulting undoable command through ChangedData, and undo or
' redo re-reads the value through Update.
Imports System.ComponentModel
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Public Class XDateTimePicker
  Inherits XControl
  Implements VelmeMex.WindowsForms.XControls.IBoundable
  Implements XControls.IEdits

  Private WithEvents _DatePick As DateTimePicker
  Private _DataObjects As List(Of Object)
  Private _SelfUpdate As Boolean

  Private _ObjectName As String
  Private _PropertyName As String

  Event ChangedData As XControls.IEdits.ChangedDataEventHandler Implements XControls.IEdits.ChangedData

  Public Sub New(datePick As DateTimePicker)
    _DatePick = datePick

    Util.SetPropertiesFromTag(_DatePick.Tag, _ObjectName, _PropertyName, -1, "", "")

    ' The ValueChanged handler is attached only when the Tag named both an object and a property,
    ' so an unbound picker never writes anything back.
    If IsBound Then AddHandler _DatePick.ValueChanged, AddressOf DateChangedHandler

  End Sub


  Public Overrides ReadOnly Property Control As Control
    Get
      Return _DatePick
    End Get
  End Property

  ''' <summary>
  ''' contains the original object datasource including dependend objects downstream. In managed object tanks this is the current Tank object
  ''' </summary>
  Public Property Datasource As Object Implements XControls.IBoundable.Datasource
    Get
      Return _DataObjects
    End Get
    Set(value As Object)
      If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
      _DataObjects.Clear()

      ' A list source is copied item by item into the control's own list; any other value,
      ' including Nothing, becomes the single entry.
      If TypeOf value Is IList Then
        For Each itm In CType(value, IList)
          _DataObjects.Add(itm)
        Next
      Else
        _DataObjects.Add(value)
      End If

      Update()
    End Set
  End Property

  Public Sub Update() Implements XControls.IBoundable.Update
    If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub

    If TypeOf _DataObjects.Item(0) Is DataRow Then
      ' Reads from the last item of the list, and skips a deleted or detached row so its column is
      ' not read.
      If CType(_DataObjects.Item(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso CType(_DataObjects.Item(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then

        _SelfUpdate = True
        Dim rowValue As Object = CType(_DataObjects.Item(_DataObjects.Count - 1), DataRow).Item(_PropertyName)
        ' A DBNull column leaves the picker showing its previous date.
        If Not IsDBNull(rowValue) Then _DatePick.Value = CDate(rowValue)
        _SelfUpdate = False
      End If
    Else
      _SelfUpdate = True
      Try
        Dim _value As Object = PropertiesUtil.GetPropertyValue(_DataObjects(_DataObjects.Count - 1), _PropertyName, -1, "")
        If _value IsNot Nothing Then
          _DatePick.Value = CDate(_value)

        Else
          MsgBox("Control: '" & _DatePick.Name & "'" & Environment.NewLine &
                 "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'", MsgBoxStyle.Critical)
        End If

      Finally
        _SelfUpdate = False
      End Try
    End If
  End Sub


  Private Sub DateChangedHandler(sender As Object, e As EventArgs)

    ' Ignores changes made by Update itself, which would otherwise write freshly loaded values
    ' straight back to the source.
    If _SelfUpdate Then Exit Sub
    If _DataObjects Is Nothing Then Exit Sub

    Dim cmds As New List(Of UndoableChange)

    For Each obj In _DataObjects
      If TypeOf obj Is DataRow Then
        ' DataRow items are assigned directly and are not part of the undoable command built
        ' below.
        CType(obj, DataRow)(_PropertyName) = _DatePick.Value
      Else
        Dim Parent, oldvalue As Object
        ' Resolves the property path to the object that actually owns the final property, so the
        ' change is recorded against that parent and the last property name; unresolved paths are
        ' skipped silently.
        Dim Pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(obj, _PropertyName, Parent)

        If Pi IsNot Nothing Then
          oldvalue = Pi.GetValue(Parent, Nothing)
          Dim c As New UndoableChange(Parent, Pi.Name, _DatePick.Value, oldvalue, Me, "")
          cmds.Add(c)
        End If
      End If
    Next

    ' All reflected changes are wrapped in one Command, and that same command is passed to
    ' ChangedData listeners.
    If cmds.Count > 0 Then
      Dim mycmd As New Command(cmds, "", Nothing, Nothing)
      mycmd.Execute(False)
      RaiseEvent ChangedData(Me, mycmd)
    End If

  End Sub


  Public ReadOnly Property ObjectName As String Implements XControls.IBoundable.ObjectName
    Get
      Return _ObjectName
    End Get
  End Property

  Public ReadOnly Property PropertyName As String
    Get
      Return _PropertyName
    End Get
  End Property

  Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
    Get
      If _PropertyName <> "" And _ObjectName <> "" Then
        Return True
      Else
        Return False
      End If
    End Get
  End Property

  Property ReadOnly_() As Boolean Implements XControls.IEdits.ReadOnly_
    Get
      Return Not _DatePick.Enabled
    End Get
    Set(ByVal value As Boolean)
      _DatePick.Enabled = Not value
    End Set
  End Property

  Private Sub ShowToolTipAfterUpdate(cmd As Command, WhoFiredIt As XControls.UpdateValueTooltip) Implements XControls.IEdits.ShowToolTipAfterUpdate
    ' dummy function
  End Sub

  Public Overrides Function ToString() As String
    Return _DatePick.Name & " (" & ObjectName & ", " & PropertyName & ")"
  End Function

  Public Overrides Sub UpdateAfterUndoOrRedo()
    Update()
  End Sub

End Class
