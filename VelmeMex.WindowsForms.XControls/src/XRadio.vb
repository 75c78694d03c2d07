' Binds a group of radio buttons to one integer property, either a column of DataRow items or a
' property path on plain objects, so that each radio stands for one value. The constructor maps
' each radio's value to its button and hooks the button events. Assigning Datasource copies the
' bound items and calls Update, which checks the radio whose key matches the last item's value.
' Checking a radio by hand runs the reverse path: its key is written to every bound item, rows
' directly and other objects through one undoable Command reported by ChangedData. _SelfUpdate
' keeps Update's own checking from being written back as an edit.
Imports System.Data
Imports System.Windows.Forms
Imports VelmeMex.Undo
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms.XControls
Public Class XRadio
    Inherits XControl
    Implements IBoundable
    Implements IEdits
    Implements XControls.ILocalizable

    ''' <summary>
    ''' Keyed by each radio's value as read from its Tag. A duplicate value makes Add throw, and
    ''' radios whose Tag gives no value are left out and get no handlers.
    ''' </summary>
    Private _Radios As Dictionary(Of Integer, RadioButton)
    Private _DataObjects As List(Of Object)
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As System.Resources.ResourceManager

    Public Sub New(Radios As List(Of RadioButton), Translations As Dictionary(Of String, Dictionary(Of String, String)), resourceManager As System.Resources.ResourceManager)
        _Translations = Translations
        _resourceManager = resourceManager

        _Radios = New Dictionary(Of Integer, RadioButton)
        ' The object and property names come from the first radio's Tag only, so the list must
        ' hold at least one radio. When those names stay empty the control is unbound, _Radios
        ' stays empty and no handlers are added.
        Util.SetPropertiesFromTag(Radios(0).Tag, _ObjectName, _PropertyName, 0, "", "")
        If IsBound() Then
            For Each r As RadioButton In Radios
                Dim bp = BoundingProperties.FromTag(r.Tag.ToString)
                If bp.RadioValue.HasValue Then
                    _Radios.Add(bp.RadioValue.Value, r)
                End If
            Next
            For Each kvp In _Radios
                AddHandler kvp.Value.CheckedChanged, AddressOf Radiobutton_CheckedChanged
                AddHandler kvp.Value.MouseUp, AddressOf Radio_MouseUp
            Next
        End If
    End Sub

    ''' <summary>
    ''' Returns whichever radio the dictionary enumerates first, or Nothing when no radio is mapped.
    ''' </summary>
    Overrides ReadOnly Property Control As Control
        Get
            For Each r In _Radios
                Return r.Value
            Next
            Return Nothing
        End Get
    End Property

    ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            ' In VB, comparing a string to "" is also equal for Nothing, so names that were never
            ' set count as unbound.
            If _PropertyName <> "" And _ObjectName <> "" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Private _SelfUpdate As Boolean
    Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            ' Returns the internal copy, not the object that was assigned.
            Return _DataObjects
        End Get
        Set(value As Object)
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            ' A list is spread into its items, so assigning a list of rows binds them all. Any
            ' other value becomes a single item.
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

    Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        For Each kvp In _Radios
            'Εδώ δεν αλλάζουμε τιμή στα RadioButtons των (μ, cm, m, Km, in, ft, yrd) 
            If kvp.Value.Name.ToLowerInvariant.StartsWith("optsymbol") Or kvp.Value.Name.ToLowerInvariant.StartsWith("optunit") Then
                Continue For
            End If
            ' The longer prefixes are checked too, because a name starting with 'optionsymbol'
            ' does not start with 'optsymbol'.
            If kvp.Value.Name.ToLowerInvariant.StartsWith("optionsymbol") Or kvp.Value.Name.ToLowerInvariant.StartsWith("optionunit") Then
                Continue For
            End If
            ' A per-language entry, keyed by the lowercased language and the control name, wins
            ' over the resources. An unknown resource name keeps the caption.
            If _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso _Translations(Language.ToLowerInvariant).ContainsKey(kvp.Value.Name) Then
                kvp.Value.Text = _Translations(Language.ToLowerInvariant)(kvp.Value.Name)
            Else
                If _resourceManager IsNot Nothing Then
                    Dim s As String = _resourceManager.GetString(kvp.Value.Name)
                    If s IsNot Nothing Then kvp.Value.Text = s
                End If
            End If
        Next
    End Sub

    Sub Update() Implements IBoundable.Update
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub
        Dim v As Integer = -1
        ' Whether the items are rows is decided by the first item, but the shown value comes from
        ' the last one. A deleted or detached row, or a null value, leaves v at -1.
        If TypeOf _DataObjects(0) Is DataRow Then
            If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached AndAlso Not DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).IsNull(_PropertyName) Then
                v = CInt(DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).Item(_PropertyName))
            End If
        Else
            Dim orek = _DataObjects(_DataObjects.Count - 1)
            Dim av = PropertiesUtil.GetPropertyValue(orek, _PropertyName, -1, "")
            If av IsNot Nothing Then
                v = CInt(av)
            Else
                MsgBox("Property: '" + _PropertyName + "' not found for: '" + _ObjectName + "'", MsgBoxStyle.Critical)
            End If
        End If
        ' Example: a value of 2 with radios keyed 1, 2 and 3 checks the radio keyed 2. A value of
        ' 5, or -1, leaves the current selection unchanged outside the debugger and throws under
        ' it.
        If Not _Radios.ContainsKey(v) Then
            If System.Diagnostics.Debugger.IsAttached Then
                Throw New Exception("Δεν υπάρχει το κλειδί " & v)
            End If
        Else
            ' Checking a radio makes the others in its group raise CheckedChanged as well. The
            ' flag makes the handler ignore all of them, so the shown value is not written back as
            ' an edit.
            _SelfUpdate = True
            _Radios(v).Checked = True
            _SelfUpdate = False
        End If
    End Sub

    ''' <summary>
    ''' Reverse lookup by case-insensitive name, returning -1 when no mapped radio has that name.
    ''' </summary>
    Private Function ValueFromRadio(r As RadioButton) As Integer
        For Each kvp In _Radios
            If kvp.Value.Name.ToLowerInvariant = r.Name.ToLowerInvariant Then
                Return kvp.Key
            End If
        Next
        Return -1
    End Function


    Private Sub Radiobutton_CheckedChanged(sender As Object, e As EventArgs)
        If _SelfUpdate Then Exit Sub
        Dim rButton As RadioButton = DirectCast(sender, RadioButton)
        ' A switch also raises CheckedChanged on the radio being unchecked. Only the newly checked
        ' one goes on, so each switch writes once.
        If Not rButton.Checked Then Exit Sub
        Dim newValue As Integer = ValueFromRadio(rButton)
        If _DataObjects Is Nothing Then Exit Sub
        Dim u As New List(Of UndoableChange)
        For Each o As Object In _DataObjects
            If TypeOf o Is DataRow Then
                ' Rows are written at once and stay outside the undo Command.
                DirectCast(o, DataRow).Item(_PropertyName) = newValue
            Else
                Dim parent As Object = Nothing
                ' parent receives the object that owns the last property of the path, so the
                ' change is recorded against that owner and the bare property name.
                Dim pi As System.Reflection.PropertyInfo = PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, parent)
                If pi IsNot Nothing Then
                    Dim oldValue As Object = pi.GetValue(parent, Nothing)
                    Dim uc As New UndoableChange(parent, pi.Name, newValue, oldValue, Me, "")
                    u.Add(uc)
                End If
            End If
        Next

        ' One Command covers every non-row item, so a single undo restores them all. ChangedData
        ' hands the executed command to listeners.
        If u.Count > 0 Then
            Dim c As New Command(u, "", Nothing, Nothing)
            c.Execute(False)
            RaiseEvent ChangedData(Me, c)
        End If
    End Sub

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

    Dim _PropertyName As String
    Dim _ObjectName As String
    Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            For Each kvp In _Radios
                ' Reports the state of the first enumerated radio. The setter keeps all radios
                ' alike, using Enabled because radios have no ReadOnly flag.
                Return Not kvp.Value.Enabled
            Next
            Return False
        End Get
        Set(value As Boolean)
            For Each kvp In _Radios
                kvp.Value.Enabled = Not value
            Next
        End Set
    End Property

    Private Sub ShowToolTipAfterUpdate(act As Command, WhoFiredIt As UpdateValueTooltip) Implements IEdits.ShowToolTipAfterUpdate
    End Sub


    Private Sub Radio_MouseUp(sender As Object, e As MouseEventArgs)

        If e.Button = MouseButtons.Right Then

            ' The radio itself is passed as the sender, whereas XToolStripButton passes its
            ' wrapper.
            RaiseEvent RightClick(sender, Nothing)

        End If
    End Sub

    Overrides Function ToString() As String
        Dim txt As String = ""
        For Each kvp In _Radios
            txt = txt + kvp.Value.Name + ", "
        Next
        ' Drops the trailing separator. Radios optA and optB bound to Order and Status give 'optA,
        ' optB (Order, Status)'.
        If txt.Length >= 2 Then
            txt = txt.Substring(0, txt.Length - 2)
        End If
        Return txt + " (" + ObjectName + ", " + PropertyName + ")"
    End Function

    Overrides Sub UpdateAfterUndoOrRedo()
        ' Undo and redo change the bound values without touching the radios, so the selection is
        ' read again from the data.
        Update()
    End Sub

    Public Event ChangedData As IEdits.ChangedDataEventHandler Implements IEdits.ChangedData

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

End Class
