' Binds a Windows Forms NumericUpDown to one or more data items, either DataRows or plain objects
' reached through a property path. Setting Datasource copies the items, then applies range,
' decimals and increment, then calls Update to show the last item's value, clamped to the
' control's range. Edits made by the user reach ValueChangedHandler. It writes each DataRow
' directly and gathers the object property changes into one undoable Command, then raises
' ChangedData. The shared _SelfUpdate flag stops the wrapper's own writes to the control from
' being treated as user edits.
Imports System.Reflection
Imports System.Windows.Forms
Imports VelmeMex.Reflection
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.XControls

Public Class XNumericUpDown
    Inherits XControl
    Implements IBoundable
    Implements IEdits


    ''' <summary>
    ''' The wrapped control; every value, range and increment setting is read from or written to it.
    ''' </summary>
    Private _NumericUpDown As NumericUpDown

#Region "Translations"
    ''' <summary>
    ''' Bound items, filled by the Datasource setter. The first element decides whether they are
    ''' handled as DataRows, while Update and the schema lookup read the last element.
    ''' </summary>
    Private _DataObjects As List(Of Object)
    Private _PropertyName As String
    Private _ObjectName As String

#End Region

    ''' <summary>
    ''' True while the wrapper itself sets the control, so ValueChangedHandler returns at once
    ''' instead of writing the value back to the data.
    ''' </summary>
    Private _SelfUpdate As Boolean = False

    Private _ExtendedPropertiesSet As Boolean
    Private _Formatting As String
    Private _MinimumValue As Decimal
    Private _MaximumValue As Decimal
    Private _Increment As Decimal

    Public Event ChangedData As IEdits.ChangedDataEventHandler Implements IEdits.ChangedData

    ''' <summary>
    ''' Util.SetPropertiesFromTag reads the binding names from the control's Tag. A bound read-only
    ''' control gets a zero increment so the arrows cannot step it, and only a bound editable
    ''' control gets the ValueChanged handler, so unbound controls never write back. ReadOnly is
    ''' checked only here, so changing ReadOnly_ later does not add or remove the handler.
    ''' </summary>
    Sub New(t As NumericUpDown)
        MyBase.New()
        _NumericUpDown = t
        Util.SetPropertiesFromTag(_NumericUpDown.Tag, _ObjectName, _PropertyName, 0, "", "")
        If IsBound Then
            If _NumericUpDown.ReadOnly Then
                _NumericUpDown.Increment = Decimal.Zero
            Else
                AddHandler _NumericUpDown.ValueChanged, AddressOf ValueChangedHandler
            End If
        End If
    End Sub

    Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            ' VB string comparison treats Nothing as equal to "", so names the Tag did not set
            ' count as empty and the control is unbound.
            Return _PropertyName <> "" And _ObjectName <> ""
        End Get
    End Property

    Public Overloads Property Datasource As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(Value As Object)
            ' A list is copied item by item, so later changes to the caller's list are not seen.
            ' Range settings are applied before Update so the incoming value is clamped to the new
            ' range: with a maxvalue of 100 and a stored 150, the control shows 100.
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            If TypeOf Value Is IList Then
                For Each Obj In DirectCast(Value, IList)
                    _DataObjects.Add(Obj)
                Next
            Else
                _DataObjects.Add(Value)
            End If
            SetExtendedProperties()
            Update()
        End Set
    End Property

    Private Sub ValueChangedHandler(sender As Object, e As EventArgs)

        If _SelfUpdate Then Return
        If _DataObjects Is Nothing Then Return
        Dim undoChanges As New List(Of UndoableChange)
        For Each Obj In _DataObjects
            ' Rows are written directly and are not part of the undo command.
            If TypeOf Obj Is DataRow Then
                DirectCast(Obj, DataRow)(_PropertyName) = _NumericUpDown.Value
            Else
                Dim propInfo As PropertyInfo
                Dim newObject As Object = Nothing
                ' The path is resolved from Obj, and newObject receives the object that owns the
                ' final property. Objects whose path does not resolve are skipped without notice.
                propInfo = PropertiesUtil.GetPropertyInfoFromPath(Obj, _PropertyName, newObject)
                If propInfo IsNot Nothing Then
                    ' The old value is read before the Command runs, so undo can restore it.
                    Dim oldValue = propInfo.GetValue(newObject, Nothing)
                    Dim undoChange = New UndoableChange(newObject, propInfo.Name, _NumericUpDown.Value, oldValue, CType(Me, IControl), "")
                    undoChanges.Add(undoChange)
                End If
            End If
        Next

        If undoChanges.Count > 0 Then
            ' All object changes go into one Command, so one undo reverts the edit on every bound
            ' object. If only DataRows are bound, undoChanges stays empty and no ChangedData event
            ' is raised.
            Dim CurAct As New Command(undoChanges, "", Nothing, Nothing)
            CurAct.Execute(False)
            RaiseEvent ChangedData(Me, CurAct)
        End If
    End Sub

    Public Sub Update() Implements IBoundable.Update
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Return
        ' here, datasource is set automaticly using setdatasource after setting the property
        ' like name or property name in the Designer
        If TypeOf _DataObjects(0) Is DataRow Then
            ' Deleted and detached rows and null values are skipped, and the control keeps its current value.
            If DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso
       DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                _SelfUpdate = True
                Try
                    ' Constrain is needed because NumericUpDown.Value throws for out-of-range
                    ' values. The Finally resets _SelfUpdate even if CDec fails on the column
                    ' value.
                    If Not DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow).IsNull(_PropertyName) Then _NumericUpDown.Value = Constrain(CDec(DirectCast(_DataObjects(_DataObjects.Count - 1), DataRow)(_PropertyName)), _NumericUpDown)
                Finally
                    _SelfUpdate = False
                End Try
            End If
        Else
            _SelfUpdate = True
            Dim Obj = _DataObjects(_DataObjects.Count - 1)
            ' A Nothing result is treated as a path that did not resolve. The message box is shown
            ' and the control keeps its previous value.
            Dim value As Object = PropertiesUtil.GetPropertyValue(Obj, _PropertyName, -1, _Formatting)
            If value IsNot Nothing Then
                _NumericUpDown.Value = Constrain(CDec(value), _NumericUpDown)
            Else
                MsgBox("Control: '" & _NumericUpDown.Name & "'" & Environment.NewLine &
                       "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'", MsgBoxStyle.Critical)
            End If

            _SelfUpdate = False
        End If
    End Sub

    Private Shared Function Constrain(value As Decimal, nmud As NumericUpDown) As Decimal
        Return Constrain(value, nmud.Minimum, nmud.Maximum)
    End Function

    Private Shared Function Constrain(value As Decimal, min As Decimal, max As Decimal) As Decimal
        ' The value is capped at max first and then raised to min. For min 0 and max 10, a value
        ' of 12 gives 10 and -3 gives 0. If min exceeds max, the result is min.
        value = Math.Min(value, max)
        value = Math.Max(value, min)
        Return value
    End Function

    Public Overrides ReadOnly Property Control As Control
        Get
            Return _NumericUpDown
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

    ''' <summary>
    ''' Left empty, so this control shows no tooltip after an update.
    ''' </summary>
    Private Sub ShowToolTipAfterUpdate(act As Command, WhoFiredIt As UpdateValueTooltip) Implements IEdits.ShowToolTipAfterUpdate
    End Sub

    ''' <summary>
    ''' For DataRows, keys are read case-insensitively from the column's ExtendedProperties. For
    ''' objects, schema info is applied first and then attributes, which override it because they
    ''' run later.
    ''' </summary>
    Private Sub SetExtendedProperties()
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Return
        If TypeOf _DataObjects(0) Is DataRow Then
            ' If the column is missing, nothing is applied, but the properties are still marked as
            ' set.
            If Not DirectCast(_DataObjects(0), DataRow).Table.Columns.Contains(_PropertyName) Then
                _ExtendedPropertiesSet = True
                Return
            End If
            _SelfUpdate = True
            Dim col As DataColumn = DirectCast(_DataObjects(0), DataRow).Table.Columns(_PropertyName)
            If col.ExtendedProperties.Count > 0 Then
                Dim colEnum = col.ExtendedProperties.GetEnumerator()
                Do While colEnum.MoveNext
                    Dim exProp = colEnum.Current
                    Dim exEnum = CType(exProp, DictionaryEntry)

                    Select Case exEnum.Key.ToString.ToLowerInvariant
                        Case "formatting"
                            Select Case exEnum.Value.ToString.ToLowerInvariant
                                ' Only n1 to n10 change the decimal places: "N3" gives 3. Any
                                ' other format, including n0, leaves DecimalPlaces as it is but is
                                ' still stored.
                                Case "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8", "n9", "n10"
                                    _NumericUpDown.DecimalPlaces = CInt(exEnum.Value.ToString.ToLowerInvariant.Replace("n", ""))
                            End Select
                            _Formatting = exEnum.Value.ToString
                        Case "minvalue"
                            _MinimumValue = CDec(exEnum.Value)
                            _NumericUpDown.Minimum = CDec(exEnum.Value)
                        Case "maxvalue"
                            _MaximumValue = CDec(exEnum.Value)
                            _NumericUpDown.Maximum = CDec(exEnum.Value)
                        Case "increment"
                            _Increment = CDec(exEnum.Value)
                            ' A stored "-1" leaves the increment unchanged. Read-only controls
                            ' keep the zero increment set in the constructor.
                            If exEnum.Value.ToString <> "-1" AndAlso _NumericUpDown.ReadOnly = False Then _NumericUpDown.Increment = CDec(exEnum.Value)
                    End Select
                Loop
            End If

            _ExtendedPropertiesSet = True
            _SelfUpdate = False
        Else
            _SelfUpdate = True

            Dim schema = PropertiesUtil.GetPropertySchemaInfo(_DataObjects(_DataObjects.Count - 1), _PropertyName, -1, False)

            If schema IsNot Nothing Then
                Dim deci As Integer = 2
                ' A format such as "n4" gives 4. TryParse sets deci to 0 when it fails, so it is
                ' reset to the default of 2.
                If Not Integer.TryParse(schema.Format.ToLowerInvariant.Replace("n", ""), deci) Then deci = 2
                _NumericUpDown.DecimalPlaces = deci
                ' An edit format, where the schema has one, gives the decimals while editing.
                If Not String.IsNullOrEmpty(schema.EditFormat) AndAlso Integer.TryParse(schema.EditFormat.ToLowerInvariant.Replace("n", ""), deci) Then _NumericUpDown.DecimalPlaces = deci
                ' Minimum is set before Maximum, so a new minimum above the current maximum also
                ' raises the maximum before the schema maximum is applied.
                _NumericUpDown.Minimum = CDec(schema.Min)
                _NumericUpDown.Maximum = CDec(schema.Max)
                If _NumericUpDown.ReadOnly = False Then
                    _NumericUpDown.Increment = CDec(schema.Increment)
                End If
            End If

            ' Attribute values run last and override the schema's range, decimals and increment.
            SetPropertiesFromDatasourceAttributes(_DataObjects(_DataObjects.Count - 1))


            _ExtendedPropertiesSet = True
            _SelfUpdate = False
        End If
    End Sub

    Private Sub SetPropertiesFromDatasourceAttributes(o As Object)
        Dim propInfo As PropertyInfo
        Dim newObject As Object = Nothing
        propInfo = PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, newObject)

        ' If the path does not resolve, propInfo is Nothing and is passed on as it is.
        Dim vr = VelmeMex.TSystem.ComponentModel.Attributes.ValueRangeAttribute.GetValueRange(propInfo)
        If vr.HasValue Then
            _NumericUpDown.Minimum = CDec(vr.Value.Item1)
            _NumericUpDown.Maximum = CDec(vr.Value.Item2)
        End If
        Dim dec = VelmeMex.TSystem.ComponentModel.Attributes.DecimalsAttribute.GetDecimals(propInfo)
        If dec.HasValue Then _NumericUpDown.DecimalPlaces = dec.Value
        Dim inc = VelmeMex.TSystem.ComponentModel.Attributes.IncrementAttribute.GetIncrement(propInfo)
        If inc.HasValue Then
            If _NumericUpDown.ReadOnly = False Then _NumericUpDown.Increment = CDec(inc.Value)
        Else
            If vr.HasValue Then
                ' Without an increment attribute, a value range gives a default step of one tenth
                ' of the span: a range of 0 to 50 steps by 5.
                If _NumericUpDown.ReadOnly = False Then _NumericUpDown.Increment = CDec((vr.Value.Item2 - vr.Value.Item1) / 10)
            End If
        End If

    End Sub

    Public Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            Return _NumericUpDown.ReadOnly
        End Get
        Set(Value As Boolean)
            _NumericUpDown.ReadOnly = Value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _NumericUpDown.Name & " (" & ObjectName & ", " & PropertyName & ")"
    End Function

    ''' <summary>
    ''' Re-reads the value from the data, because undo or redo changes it without going through this
    ''' control.
    ''' </summary>
    Public Overrides Sub UpdateAfterUndoOrRedo()
        Update()
    End Sub

End Class
