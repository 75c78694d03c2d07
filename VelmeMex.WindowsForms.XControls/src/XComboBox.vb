' Binds a WinForms ComboBox to a property of one or more data objects, with the binding read from
' the combo's Tag. Assigning Datasource stores the objects, may fill the items from the property's
' enum type or value list, then calls Update, which shows the last object's value through
' SetSelectedItem. Edits flow back the other way: a selection or text change reads the control's
' value and writes it to every data object, DataRows directly and other objects through an
' undoable Command announced by ChangedData. _SelfUpdate is held while Update writes to the
' control so those handlers do not echo the value back.
Imports VelmeMex.StringFunctions
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.XControls

Public Class XComboBox
    Inherits XControl
    Implements IBoundable
    Implements IEdits

#Region "Private Members"

    ''' <summary>
    ''' The original combobox.
    ''' </summary>
    Private _ComboBox As System.Windows.Forms.ComboBox
    ''' <summary>
    ''' The objects that are going to be displayed by the combobox.
    ''' </summary>
    Private _DataObjects As List(Of Object)
    ''' <summary>
    ''' The property that it is going to be bound to the combobox
    ''' </summary>
    Private _PropertyName As String
    ''' <summary>
    ''' The object that encapsulates the _PropertyName Poprerty
    ''' </summary>
    Private _ObjectName As String
    ''' <summary>
    ''' True if the combobox is fired the SelectedIndexChanged event of this class
    ''' </summary>
    Private _SelfUpdate As Boolean = False


#End Region

#Region "PublicMethods"


    Public Sub New(ComboBox As System.Windows.Forms.ComboBox)
        _ComboBox = ComboBox

        Dim value As Object = ComboBox.Tag
        ' IsBound below needs both names to be non-empty after this call.
        Util.SetPropertiesFromTag(value, _ObjectName, _PropertyName, -1, "", "")

        ' Unbound combos get no handler and never write back; a DropDownList writes on selection
        ' change, an editable combo on every text change.
        If Me.IsBound = True Then
            If ComboBox.DropDownStyle = ComboBoxStyle.DropDownList Then
                AddHandler ComboBox.SelectedIndexChanged, AddressOf Combobox_SelectedIndexChanged
            Else
                AddHandler ComboBox.TextChanged, AddressOf Combo_TextChanged
            End If
        End If
    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property Control As Control
        Get
            Return _ComboBox
        End Get
    End Property

    ''' <summary>
    ''' Accepts one object or an IList whose elements are all edited together; the getter returns
    ''' the internal list, not the assigned value.
    ''' </summary>
    Public Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(value As Object)
            ' The list is reused and emptied, so each assignment replaces the previous objects.
            If _DataObjects Is Nothing Then
                _DataObjects = New List(Of Object)
            Else
                _DataObjects.Clear()
            End If

            If TypeOf value Is System.Collections.IList Then
                For Each itm In DirectCast(value, System.Collections.IList)
                    _DataObjects.Add(itm)
                    ' Items come from the first element that yields any; e.g. if element 0's
                    ' property is neither an enum nor has a value list, element 1 is tried.
                    If _ComboBox.Items.Count = 0 Then TrySetItemsFromDatasource(itm)
                Next
            Else
                _DataObjects.Add(value)
                ' A single object rebuilds the items whenever its property offers some, even if
                ' the combo already has items.
                TrySetItemsFromDatasource(value)
            End If

            Update()
        End Set
    End Property

    ''' <summary>
    ''' Tryes to attach the items to the the combobox based on _datasource.
    ''' </summary>
    Private Sub TrySetItemsFromDatasource(source As Object)
        ' obj is then used as the instance the enum value is read from.
        Dim obj As Object = Nothing
        Dim pi As System.Reflection.PropertyInfo = Reflection.PropertiesUtil.GetPropertyInfoFromPath(source, _PropertyName,
                                                                                              obj)

        If pi.PropertyType.IsEnum Then
            ' Any exception while listing is swallowed, leaving whatever items existed when it
            ' occurred.
            Try
                Dim [enum] As System.Enum = pi.GetValue(obj)
                Dim enumList = TSystem.Enumeration.GetAllEnumValues([enum]).Cast(Of System.Enum)()

                _ComboBox.Items.Clear()
                For Each e In enumList
                    Dim enumText As String = TSystem.ComponentModel.Attributes.NameAttribute.GetName(e)
                    _ComboBox.Items.Add(New XComboItem(enumText, e))
                Next
            Catch ex As Exception
            End Try
        End If

        ' A value list replaces any enum items, each value serving as both text and item.
        Dim vl = TSystem.ComponentModel.Attributes.ValueListAttribute.GetValues(pi)
        If vl IsNot Nothing Then
            _ComboBox.Items.Clear()
            _ComboBox.Items.AddRange((From i In vl Select New XComboItem(i, i)).ToArray())
        End If
    End Sub


    Public Sub Update() Implements IBoundable.Update
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Return

        Dim val As Object = Nothing
        ' The first object's type picks the read path, but the value shown always comes from the
        ' last object.
        If TypeOf _DataObjects(0) Is DataRow Then

            ' Deleted or detached rows are not read, so Nothing is passed to SetSelectedItem.
            If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso
            DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                val = DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow)(_PropertyName)
            End If

        Else
            val = Reflection.PropertiesUtil.GetPropertyValue(_DataObjects(_DataObjects.Count - 1), _PropertyName, -1, "")
        End If

        ' Makes both change handlers return early so the displayed value is not written back;
        ' Finally clears it even if SetSelectedItem throws.
        _SelfUpdate = True
        Try
            SetSelectedItem(_ComboBox, val)
        Finally
            _SelfUpdate = False
        End Try
    End Sub


    ''' <summary>
    ''' Entry kind is judged by the exact runtime type of the first item, so a combo is assumed to
    ''' hold one kind; subclasses fall to Case Else.
    ''' </summary>
    Public Shared Sub SetSelectedItem(combo As System.Windows.Forms.ComboBox, item As Object)

        If combo.DropDownStyle = ComboBoxStyle.DropDownList AndAlso combo.Items.Count > 0 Then
            Dim use1 = True
            Select Case use1
                Case combo.Items(0).GetType() Is GetType(ComboBoxItem)
                    ' item must be convertible by CLng here.
                    Infragistics.Grids.ComboBox.SetComboboxSelectedIndex(combo, CLng(item))
                Case combo.Items(0).GetType() Is GetType(ComboBoxIDItem)
                    Infragistics.Grids.ComboBox.SetComboboxSelectedID(combo, item.ToString)
                Case combo.Items(0).GetType() Is GetType(XComboItem)
                    ' Matches on the wrapped value with Equals, Nothing matching Nothing; without
                    ' a match the current selection is kept.
                    For Each i As XComboItem In combo.Items
                        If (i.Item Is Nothing AndAlso item Is Nothing) OrElse (i.Item IsNot Nothing AndAlso i.[Item].Equals(item)) Then
                            combo.SelectedItem = i
                            Return
                        End If
                    Next
                Case Else
                    combo.SelectedItem = item

                    ' When no entry equals item, SelectedItem stays Nothing and an exception is
                    ' thrown.
                    If combo.SelectedItem Is Nothing Then
                        Dim name As String = combo.Name
                        Dim items As New List(Of String)()
                        For Each obj As [Object] In combo.Items
                            items.Add($"{obj.ToString()} ({obj.[GetType]().Name})")
                        Next
                        Dim itemName As String = $"{item.ToString()} ({item.GetType().Name})"
                        Throw New Exception("Could not set combo selected item. Probably the item you tried to set as selected does not exist in the combo's items.")
                    End If
            End Select
        Else
            ' Editable combos, or lists with no entries, show item as text, and Nothing as an
            ' empty string.
            If item Is Nothing Then
                combo.Text = ""
            Else
                combo.Text = item.ToString()
            End If
        End If
        
    End Sub

    ''' <summary>
    ''' Inverse of SetSelectedItem: unwraps the selected entry by exact type, returning other
    ''' entries as they are.
    ''' </summary>
    Public Shared Function GetSelectedItem(combo As System.Windows.Forms.ComboBox) As Object
        If combo.SelectedItem Is Nothing Then
            Return Nothing
        Else
            Dim use1 = True
            Select Case use1
                Case combo.SelectedItem.GetType() Is GetType(ComboBoxItem)
                    Return DirectCast(combo.SelectedItem, ComboBoxItem).ItemData
                Case combo.SelectedItem.GetType() Is GetType(ComboBoxIDItem)
                    Return DirectCast(combo.SelectedItem, ComboBoxIDItem).ID
                Case combo.SelectedItem.GetType() Is GetType(XComboItem)
                    Return DirectCast(combo.SelectedItem, XComboItem).Item
                Case Else
                    Return combo.SelectedItem
            End Select
        End If
    End Function

    Private Sub Combobox_SelectedIndexChanged(sender As Object, e As EventArgs)
        If _SelfUpdate Then Return
        If _DataObjects Is Nothing Then Return

        Dim val As Object = GetSelectedItem(_ComboBox)

        Dim changes As New List(Of Undo.UndoableChange)

        ' Every bound object receives the same value, so several objects are edited at once.
        For Each o In _DataObjects
            ' A DataRow is written directly, and that write is not recorded as a change.
            If TypeOf o Is DataRow Then
                DirectCast(o, DataRow)(_PropertyName) = val

            Else
                Dim obj As Object = Nothing
                Dim pi As System.Reflection.PropertyInfo =
                    Reflection.PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, obj)
                If pi IsNot Nothing Then
                    Dim old = pi.GetValue(obj, Nothing)
                    ' Recorded against the owning object with the old value, so undo can restore
                    ' it.
                    Dim ch As New Undo.UndoableChange(obj, pi.Name, val, old, Me, "")
                    changes.Add(ch)
                End If
            End If
        Next

        ' One Command makes a single undo step for all objects; when only DataRows were bound, no
        ' Command is run and ChangedData is not raised.
        If changes.Count > 0 Then
            Dim cmr As New Command(changes, "", Nothing, Nothing)
            cmr.Execute(False)

            RaiseEvent ChangedData(Me, cmr)
        End If
    End Sub

    Private Sub Combo_TextChanged(sender As Object, e As EventArgs)
        If _SelfUpdate Then Return
        If _DataObjects Is Nothing Then Return

        ' The raw text is written as a String whatever the property's type.
        Dim val As String = _ComboBox.Text

        Dim changes As New List(Of Undo.UndoableChange)

        For Each o In _DataObjects
            If TypeOf o Is DataRow Then
                DirectCast(o, DataRow)(_PropertyName) = val

            Else
                Dim obj As Object = Nothing
                Dim pi As System.Reflection.PropertyInfo =
                    Reflection.PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, obj)
                If pi IsNot Nothing Then
                    Dim old = pi.GetValue(obj, Nothing)
                    Dim ch As New Undo.UndoableChange(obj, _PropertyName, val, old, Me, "")
                    changes.Add(ch)
                End If
            End If
        Next

        If changes.Count > 0 Then
            Dim cmr As New Command(changes, "", Nothing, Nothing)
            cmr.Execute(False)

            RaiseEvent ChangedData(Me, cmr)
        End If
    End Sub

#End Region

#Region "IBoundable"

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

    ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            Return _PropertyName <> "" And _ObjectName <> ""
        End Get
    End Property

#End Region

#Region "IEdits"

    Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get    'Not enabled
            Return Not _ComboBox.Enabled
        End Get
        Set(value As Boolean)
            _ComboBox.Enabled = Not value
        End Set
    End Property


    Public Event ChangedData As IEdits.ChangedDataEventHandler Implements IEdits.ChangedData


    Private Sub ShowToolTipAfterUpdate(ByVal act As Undo.Command,
                               ByVal WhoFiredIt As UpdateValueTooltip) Implements IEdits.ShowToolTipAfterUpdate

    End Sub

#End Region


    ''' <summary>
    ''' iEnum supplies only the enum type; the member whose integer value equals selectedEnum is
    ''' selected.
    ''' </summary>
    Public Sub FillComboFromEnum(iEnum As [Enum], selectedEnum As Integer, Optional Strings As Dictionary(Of String, String) = Nothing)
        _ComboBox.Items.Clear()

        Dim selected As XComboItem = Nothing

        For Each e In [Enum].GetValues(iEnum.GetType())
            Dim enumText As String = e.ToString()
            Dim enumName = iEnum.GetType().Name & "." & e.ToString()

            ' Override keys take the form TypeName.MemberName, e.g. member Red of enum Color is
            ' looked up as Color.Red; otherwise the member name is shown.
            If Strings IsNot Nothing AndAlso Strings.ContainsKey(enumName) Then enumText = Strings(enumName)

            Dim ci As New XComboItem(enumText, e)

            _ComboBox.Items.Add(ci)
            ' Among members sharing a value the last is selected; with no match the combo has no
            ' selection.
            If CInt(e) = selectedEnum Then selected = ci
        Next
        If selected IsNot Nothing Then
            ' On a bound DropDownList combo this raises Combobox_SelectedIndexChanged without
            ' _SelfUpdate set, so it writes back like a user choice.
            _ComboBox.SelectedItem = selected
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return _ComboBox.Name & " (" & ObjectName & ", " & PropertyName & ")"
    End Function
    
    ''' <summary>
    ''' Undo or redo changed the bound data, so the display is re-read.
    ''' </summary>
    Public Overrides Sub UpdateAfterUndoOrRedo()
        Update()
    End Sub
End Class
