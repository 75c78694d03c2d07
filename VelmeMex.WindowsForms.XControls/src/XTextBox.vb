' Binds a TextBox to one property of DataRow items, or of plain objects reached by a property
' path. Assigning Datasource copies the items and calls Update, which shows the last item's value
' as text. Typing runs the reverse path: the text is written to every item, rows directly and
' other objects through one undoable Command reported by ChangedData. _SelfUpdate keeps Update's
' own text assignment from being taken as an edit.
Imports System.Data
Imports System.Windows.Forms
Imports VelmeMex.Undo
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms.XControls

Public Class XTextBox
    Inherits XControl
    Implements IBoundable
    Implements IEdits

    Private _TextBox As TextBox
    Private _DataObjects As List(Of Object)

    Public Event ChangedData As IEdits.ChangedDataEventHandler Implements IEdits.ChangedData

    Public Sub New(t As TextBox)
        _TextBox = t
        ' The object and property names come from the Tag. Without both, no TextChanged handler is
        ' attached and the box behaves as a plain TextBox.
        Util.SetPropertiesFromTag(_TextBox.Tag, _ObjectName, _PropertyName, 0, "", "")
        If IsBound() Then AddHandler _TextBox.TextChanged, New EventHandler(AddressOf TextChangedHandler)
    End Sub

    ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            If _PropertyName <> "" And _ObjectName <> "" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private _SelfUpdate As Boolean = False
    Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(value As Object)
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            ' A list is spread into its items. Any other value, Nothing included, becomes a single
            ' item.
            If TypeOf value Is IList Then
                For Each orek In DirectCast(value, IList)
                    _DataObjects.Add(orek)
                Next
            Else
                _DataObjects.Add(value)
            End If
            Update()
        End Set
    End Property

    ''' <summary>
    ''' Runs on every text change, so each keystroke becomes its own Command and its own undo step.
    ''' </summary>
    Private Sub TextChangedHandler(sender As Object, e As EventArgs)
        If _SelfUpdate Then Exit Sub
        Dim tb As TextBox = DirectCast(sender, TextBox)
        tb.ClearUndo() 'Note: *Before* attaching your own undo tracking code, Undo() *MUST* be cleared.
        If _DataObjects Is Nothing Then Exit Sub
        Dim u As New List(Of UndoableChange)
        For Each o As Object In _DataObjects
            If TypeOf o Is DataRow Then
                ' Rows receive the text as a string at once, outside the undo Command.
                DirectCast(o, DataRow).Item(_PropertyName) = _TextBox.Text
            Else
                Dim parent As Object = Nothing
                Dim pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, parent)
                If pi IsNot Nothing Then
                    Dim oldValue As Object = pi.GetValue(parent, Nothing)
                    ' The change is recorded against the root object and the full path, while the
                    ' old value was read from the owner that parent received.
                    Dim uc As New UndoableChange(o, _PropertyName, _TextBox.Text, oldValue, Me, "")
                    u.Add(uc)
                End If
            End If
        Next

        If u.Count > 0 Then
            Dim c As New Command(u, "", Nothing, Nothing)
            c.Execute(False)
            RaiseEvent ChangedData(Me, c)
        End If
    End Sub

    Sub Update() Implements IBoundable.Update
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub
        If TypeOf _DataObjects(0) Is DataRow Then
            If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                _SelfUpdate = True
                ' A null column shows as empty text, since DBNull converts to an empty string. A
                ' deleted or detached row leaves the text as it was.
                _TextBox.Text = DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).Item(_PropertyName).ToString
                _SelfUpdate = False
            End If
        Else
            ' The flag covers the whole branch, the message box included.
            _SelfUpdate = True
            Dim o = _DataObjects(_DataObjects.Count - 1)
            Dim av As Object = PropertiesUtil.GetPropertyValue(o, _PropertyName, -1, "")
            Dim parent As Object = Nothing
            If av IsNot Nothing Then
                _TextBox.Text = av.ToString
            ElseIf PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, parent) IsNot Nothing Then
                _TextBox.Text = ""
            Else
                MsgBox("Control: '" + _TextBox.Name + "'" + Environment.NewLine + "Property: '" + _PropertyName + "' not found for: '" + _ObjectName + "'", MsgBoxStyle.Critical)
            End If
            _SelfUpdate = False
        End If
    End Sub

    Overrides ReadOnly Property Control As Control
        Get
            Return _TextBox
        End Get
    End Property

    ReadOnly Property PropertyName As String
        Get
            Return _PropertyName
        End Get
    End Property
    ReadOnly Property ObjectName As String Implements XControls.IBoundable.ObjectName
        Get
            Return _ObjectName
        End Get
    End Property
    Private Sub ShowToolTipAfterUpdate(act As Command, WhoFiredIt As UpdateValueTooltip) Implements IEdits.ShowToolTipAfterUpdate
    End Sub

    Dim _PropertyName As String
    Dim _ObjectName As String
    Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            ' Maps straight to the TextBox's own ReadOnly, so the text can still be selected and
            ' copied.
            Return _TextBox.ReadOnly
        End Get
        Set(value As Boolean)
            _TextBox.ReadOnly = value
        End Set
    End Property

    Overrides Function ToString() As String
        ' Example: txtName bound to Customer and Name gives 'txtName (Customer, Name)'.
        Return _TextBox.Name + " (" + ObjectName + ", " + PropertyName + ")"
    End Function

    Overrides Sub UpdateAfterUndoOrRedo()
        ' Undo and redo change the values behind the box, so the text is read again from the data.
        Update()
    End Sub

End Class
