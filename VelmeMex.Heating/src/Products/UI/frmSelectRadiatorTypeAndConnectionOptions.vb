Imports VelmeMex.Applications
Imports VelmeMex.Undo

Namespace Products.UI
''' <summary>
''' Dialog for a radiator family's type and the connection options its radiators may use: the
''' type, which of the options that type allows the family offers, and the default option. The
''' choice goes back to the table through GetUndoChanges, so it can be undone.
''' </summary>
Public Class frmSelectRadiatorTypeAndConnectionOptions

#Region "Fields"
    Private _RadiatorType As RadiatorTable.RadiatorTypes
    Private ReadOnly _InitialType As RadiatorTable.RadiatorTypes
    Private ReadOnly _InitialOptions As List(Of RadiatorConnectionSettings.ConnectionOptions)
    Private ReadOnly _InitialDefault As RadiatorConnectionSettings.ConnectionOptions
    Private _FillingByCode As Boolean = False
#End Region

    ''' <summary>
    ''' Starts from the table's type, its connection options and its default option.
    ''' </summary>
    Public Sub New(radiatorType As RadiatorTable.RadiatorTypes,
                   connectionOptions As IEnumerable(Of RadiatorConnectionSettings.ConnectionOptions),
                   defaultConnectionOption As RadiatorConnectionSettings.ConnectionOptions)
        InitializeComponent()
        _InitialType = radiatorType
        _InitialOptions = If(connectionOptions Is Nothing, New List(Of RadiatorConnectionSettings.ConnectionOptions), connectionOptions.ToList())
        _InitialDefault = defaultConnectionOption
        Localize()
        FillTypes()
    End Sub

    Private Sub Localize()
        Dim L = Function(en As String, gr As String) SimpleLocalization.L(en, gr)
        Me.Text = L("Radiator type and connection options", "Τύπος και επιλογές σύνδεσης θερμαντικού σώματος")
        LabelRadiatorType.Text = L("Radiator type", "Τύπος θερμαντικού σώματος")
        LabelConnectionOptions.Text = L("Connection options", "Επιλογές σύνδεσης")
        LabelDefaultOption.Text = L("Default connection", "Προεπιλεγμένη σύνδεση")
        ButtonOK.Text = "OK"
        ButtonCancel.Text = L("Cancel", "Άκυρο")
    End Sub

#Region "Results"
    ''' <summary>The chosen radiator type.</summary>
    Public ReadOnly Property RadiatorType As RadiatorTable.RadiatorTypes
        Get
            Return _RadiatorType
        End Get
    End Property

    ''' <summary>The checked connection options, in the order the type lists them.</summary>
    Public ReadOnly Property ConnectionOptions As List(Of RadiatorConnectionSettings.ConnectionOptions)
        Get
            Return ListConnectionOptions.CheckedItems.Cast(Of RadiatorConnectionSettings.ConnectionOptions).ToList()
        End Get
    End Property

    ''' <summary>The chosen default option, or Undefined when no option is checked.</summary>
    Public ReadOnly Property DefaultConnectionOption As RadiatorConnectionSettings.ConnectionOptions
        Get
            If ComboDefaultOption.SelectedItem Is Nothing Then Return RadiatorConnectionSettings.ConnectionOptions.Undefined
            Return CType(ComboDefaultOption.SelectedItem, RadiatorConnectionSettings.ConnectionOptions)
        End Get
    End Property

    ''' <summary>
    ''' The changes that bring the table to the dialog's choice: its type, its list of connection
    ''' options (emptied and refilled in the chosen order) and its default option. Only what
    ''' differs is changed; the list is returned empty when nothing differs.
    ''' </summary>
    Public Function GetUndoChanges(rt As RadiatorTable) As List(Of UndoableChange)
        Dim changes As New List(Of UndoableChange)
        If rt.RadiatorType <> RadiatorType Then
            changes.Add(New UndoableChange(rt, NameOf(RadiatorTable.RadiatorType), RadiatorType, rt.RadiatorType))
        End If
        Dim newOptions = ConnectionOptions
        If Not rt.ConnectionOptions.SequenceEqual(newOptions) Then
            Dim list As IList = rt.ConnectionOptions
            changes.AddRange(UndoableChange.ClearListChanges(list))
            ' Explicit positions, so the options come back in this order once the list is empty.
            For i As Integer = 0 To newOptions.Count - 1
                changes.Add(UndoableChange.AddToList(newOptions(i), list, Nothing, "", i))
            Next
        End If
        If rt.DefaultConnectionOption <> DefaultConnectionOption Then
            changes.Add(New UndoableChange(rt, NameOf(RadiatorTable.DefaultConnectionOption), DefaultConnectionOption, rt.DefaultConnectionOption))
        End If
        Return changes
    End Function
#End Region

#Region "Filling"
    Private Sub FillTypes()
        _FillingByCode = True
        ComboRadiatorType.Items.Clear()
        For Each t In RadiatorTable.RadiatorTypeConnectionOptions.Keys
            ComboRadiatorType.Items.Add(t)
        Next
        If Not ComboRadiatorType.Items.Contains(_InitialType) Then ComboRadiatorType.Items.Add(_InitialType)
        _FillingByCode = False
        ' Selecting the type fills the options from the table's own list.
        ComboRadiatorType.SelectedItem = _InitialType
    End Sub

    ''' <summary>
    ''' Lists the options the type allows. For the table's own type the table's options stay
    ''' checked; for another type all its options are checked, as a new table of that type gets.
    ''' </summary>
    Private Sub FillOptions(type As RadiatorTable.RadiatorTypes)
        _FillingByCode = True
        _RadiatorType = type
        ListConnectionOptions.Items.Clear()
        Dim allowed As List(Of RadiatorConnectionSettings.ConnectionOptions) = Nothing
        If Not RadiatorTable.RadiatorTypeConnectionOptions.TryGetValue(type, allowed) Then allowed = _InitialOptions
        For Each o In allowed
            Dim isChecked As Boolean = If(type = _InitialType, _InitialOptions.Contains(o), True)
            ListConnectionOptions.Items.Add(o, isChecked)
        Next
        _FillingByCode = False
        If ListConnectionOptions.Items.Count > 0 Then ListConnectionOptions.SelectedIndex = 0
        FillDefault(If(type = _InitialType, _InitialDefault, RadiatorConnectionSettings.ConnectionOptions.Undefined))
    End Sub

    ''' <summary>
    ''' The default is one of the checked options: the one asked for when it is checked, otherwise
    ''' the first checked one. OK needs at least one checked option.
    ''' </summary>
    Private Sub FillDefault(preferred As RadiatorConnectionSettings.ConnectionOptions)
        Dim checkedOptions = ConnectionOptions
        ComboDefaultOption.Items.Clear()
        For Each o In checkedOptions
            ComboDefaultOption.Items.Add(o)
        Next
        If checkedOptions.Contains(preferred) Then
            ComboDefaultOption.SelectedItem = preferred
        ElseIf checkedOptions.Count > 0 Then
            ComboDefaultOption.SelectedIndex = 0
        End If
        ButtonOK.Enabled = checkedOptions.Count > 0
    End Sub

    Private Sub ShowPicture(o As Object)
        Dim pic As System.Drawing.Image = Nothing
        If TypeOf o Is RadiatorConnectionSettings.ConnectionOptions Then
            RadiatorConnectionSettings.ConnectionPictures.TryGetValue(CType(o, RadiatorConnectionSettings.ConnectionOptions), pic)
        End If
        PictureConnection.Image = pic
    End Sub
#End Region

#Region "Events"
    Private Sub ComboRadiatorType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboRadiatorType.SelectedIndexChanged
        If _FillingByCode OrElse ComboRadiatorType.SelectedItem Is Nothing Then Return
        FillOptions(CType(ComboRadiatorType.SelectedItem, RadiatorTable.RadiatorTypes))
    End Sub

    Private Sub ListConnectionOptions_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles ListConnectionOptions.ItemCheck
        If _FillingByCode Then Return
        ' ItemCheck comes before the check state changes, so the default list is refreshed after it.
        Dim current = DefaultConnectionOption
        BeginInvoke(New Action(Sub() FillDefault(current)))
    End Sub

    Private Sub ListConnectionOptions_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListConnectionOptions.SelectedIndexChanged
        ShowPicture(ListConnectionOptions.SelectedItem)
    End Sub

    Private Sub ComboDefaultOption_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboDefaultOption.SelectedIndexChanged
        If ComboDefaultOption.SelectedItem IsNot Nothing Then ShowPicture(ComboDefaultOption.SelectedItem)
    End Sub

    ''' <summary>Shows enum names with spaces for underscores.</summary>
    Private Sub EnumItem_Format(sender As Object, e As ListControlConvertEventArgs) Handles ComboRadiatorType.Format, ComboDefaultOption.Format, ListConnectionOptions.Format
        If e.ListItem IsNot Nothing AndAlso e.ListItem.GetType().IsEnum Then e.Value = e.ListItem.ToString().Replace("_", " ")
    End Sub
#End Region

End Class
End Namespace
