' Wraps a WinForms CheckBox and ties its Checked state to a boolean value. The value is a DataRow
' column or an object property whose names are filled in from the checkbox Tag. Update copies the
' value from the last data object into the checkbox, with _SelfUpdate raised so the resulting
' CheckedChanged is not written back. User clicks go through CheckChangedHandler: it writes
' DataRow columns directly and wraps object property changes in one executed Command that is
' passed to ChangedData listeners. Localize takes the caption from a per-language dictionary, or
' else from the resource manager. XComboItem pairs display text with an item and an optional
' image, and can sort a list of them by text in place.
Imports System.ComponentModel
Imports System.Resources
Imports VelmeMex.Undo
Imports System.Reflection

Public Class XCheckBox
    Inherits XControl
    Implements XControls.IBoundable
    Implements XControls.IEdits
    Implements XControls.ILocalizable

    Private WithEvents _CheckBox As CheckBox
    Private _DataObjects As List(Of Object)
    ''' <summary>
    ''' True only while Update assigns Checked, so CheckChangedHandler ignores that change and
    ''' creates no write or undo entry.
    ''' </summary>
    Private _SelfUpdate As Boolean 'property to detect changes in Check that have been initiated here
    Private _ObjectName As String
    Private _PropertyName As String
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As ResourceManager

    Public Sub New(ByVal CheckBox As CheckBox, ByVal Translations As Dictionary(Of String, Dictionary(Of String, String)), ByVal resourceManager As ResourceManager)
        _CheckBox = CheckBox
        _Translations = Translations
        _resourceManager = resourceManager

        ' The handler is attached only when both names are non-empty, so an unbound checkbox never
        ' writes to data.
        Util.SetPropertiesFromTag(CheckBox.Tag, _ObjectName, _PropertyName, -1, "", "")
        If IsBound Then AddHandler _CheckBox.CheckedChanged, AddressOf CheckChangedHandler
    End Sub


#Region "Base properties"

    Public Overrides ReadOnly Property Control As System.Windows.Forms.Control
        Get
            Return _CheckBox
        End Get
    End Property

#End Region
#Region "IBoundable"

    Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
        Get
            ' VB treats a Nothing string as equal to "", so a missing name also counts as unbound.
            If _PropertyName <> "" And _ObjectName <> "" Then
                Return True
            End If
            Return False
        End Get
    End Property

    Public Property Datasource() As Object Implements XControls.IBoundable.Datasource
        Get
            Return _DataObjects
        End Get
        Set(ByVal value As Object)
            ' Elements of a list are copied one by one, so later changes to the caller's list are
            ' not seen. Any non-list value, including a single DataRow, becomes a one-element
            ' list.
            If _DataObjects Is Nothing Then _DataObjects = New List(Of Object)
            _DataObjects.Clear()
            If TypeOf value Is IList Then
                For Each element In (TryCast(value, IList))
                    _DataObjects.Add(element)
                Next
            Else
                _DataObjects.Add(value)
            End If
            Update()
        End Set
    End Property


#End Region
#Region "ILocalisable"
    Public Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
        ' Checkboxes named checksymbol… or checkunit… keep their text. The language key is
        ' lowercased, but the control name must match the dictionary key exactly.
        If _CheckBox.Name.ToLowerInvariant.StartsWith("checksymbol") Or _CheckBox.Name.ToLowerInvariant.StartsWith("checkunit") Then Exit Sub
        If _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso _Translations(Language.ToLowerInvariant).ContainsKey(_CheckBox.Name) Then
            _CheckBox.Text = _Translations(Language.ToLowerInvariant)(_CheckBox.Name)
        Else
            ' If neither source has an entry for the name, Text stays unchanged.
            Dim s As String = If(_resourceManager Is Nothing, Nothing, _resourceManager.GetString(_CheckBox.Name))
            If s IsNot Nothing Then _CheckBox.Text = s
        End If
    End Sub

#End Region

    Public Sub Update() Implements XControls.IBoundable.Update
        ' Only the last data object is shown. For three rows, index 2 decides the checkbox state.
        If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub

        If TypeOf (_DataObjects(0)) Is DataRow Then
            ' Deleted or detached rows and null values are not read, and the checkbox keeps its previous state.
            If CType(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Deleted AndAlso CType(_DataObjects(_DataObjects.Count - 1), DataRow).RowState <> DataRowState.Detached Then
                _SelfUpdate = True
                ' A DBNull column leaves Checked as it was.
                If Not CType(_DataObjects(_DataObjects.Count - 1), DataRow).IsNull(_PropertyName) Then _CheckBox.Checked = CBool(CType(_DataObjects(_DataObjects.Count - 1), DataRow).Item(_PropertyName))
                _SelfUpdate = False
            End If
        Else
            _SelfUpdate = True
            Dim o As Object = _DataObjects(_DataObjects.Count - 1)
            Dim foundObj As Object = VelmeMex.Reflection.PropertiesUtil.GetPropertyValue(o, _PropertyName, -1, "")
            ' A Nothing result shows an error box and leaves Checked unchanged.
            If foundObj IsNot Nothing Then
                _CheckBox.Checked = CBool(foundObj)
            Else
                MsgBox("Control: '" & _CheckBox.Name & "'" & Environment.NewLine & "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'", MsgBoxStyle.Critical)
            End If

            _SelfUpdate = False
        End If
    End Sub

    Private Sub CheckChangedHandler(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Skips changes raised by Update's own assignment.
        If _SelfUpdate Then Exit Sub
        If _DataObjects Is Nothing Then Exit Sub
        Dim cmds As New List(Of UndoableChange)
        Dim id As Integer
        For Each o In _DataObjects
            If TypeOf o Is DataRow Then
                ' DataRow columns are set directly with no UndoableChange, so they add no entry to
                ' cmds.
                CType(o, DataRow).Item(_PropertyName) = _CheckBox.Checked
            Else
                ' ophalen van de property op basis van propertyname
                Dim parentObj As Object = Nothing
                ' The value is read and written on parentObj, so the lookup must also return the
                ' object that owns the final property of the path.
                Dim pi As PropertyInfo = VelmeMex.Reflection.PropertiesUtil.GetPropertyInfoFromPath(o, _PropertyName, parentObj)

                If pi IsNot Nothing Then
                    ' The previous value is stored with the change so it can be restored.
                    Dim lastPropertyValue As Object = pi.GetValue(parentObj, Nothing)
                    ' De oude propertyvalue bewaren
                    Dim cmd As New UndoableChange(parentObj, pi.Name, _CheckBox.Checked, lastPropertyValue, Me, "")
                    ' Nieuw command
                    cmds.Add(cmd)
                End If
            End If
        Next
        If cmds.Count > 0 Then id = cmds(0).DataObject.GetHashCode
        ' All collected changes go into a single Command, which is executed and then raised with
        ' ChangedData.
        If cmds.Count > 0 Then
            'execute commands and send event so everything stays up to date
            Dim acts As New Command(cmds, "", Nothing, Nothing)
            acts.Execute(False)
            RaiseEvent ChangedData(Me, acts)
        Else
            ' Also reached when every data object is a DataRow or no property info was found.
            Debug.WriteLine("nieuwe waarde = oude waarde; dus niets aangepast")
        End If
    End Sub


#Region "IEdits"
    Public Event ChangedData As XControls.IEdits.ChangedDataEventHandler Implements XControls.IEdits.ChangedData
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

    Private Sub ShowToolTipAfterUpdate(act As Command, WhoFiredIt As XControls.UpdateValueTooltip) Implements XControls.IEdits.ShowToolTipAfterUpdate
        'No tooltips for XCheckBox 
    End Sub
    ''' <summary>
    ''' Read-only is the inverse of Enabled, so a read-only checkbox is also greyed out and cannot
    ''' be clicked.
    ''' </summary>
    Public Property ReadOnly_ As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            Return Not _CheckBox.Enabled
        End Get
        Set(value As Boolean)
            _CheckBox.Enabled = Not value
        End Set
    End Property
#End Region

    Public Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick
    ''' <summary>
    ''' Only a right-button release raises RightClick, and it passes Nothing as event args.
    ''' </summary>
    Private Sub _CheckBox_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles _CheckBox.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            RaiseEvent RightClick(Me, Nothing)
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return _CheckBox.Name & " (" & ObjectName & ", " & PropertyName & ")"
    End Function

    ''' <summary>
    ''' Re-reads the bound value so the checkbox shows the data restored by the undo or redo.
    ''' </summary>
    Public Overrides Sub UpdateAfterUndoOrRedo()
        Me.Update()
    End Sub
End Class

Public Class XComboItem
    Public Text As String
    Public Item As Object
    Public Image As Drawing.Image = Nothing

    Public Sub New(Text As String, Item As Object)
        Me.Text = Text
        Me.Item = Item
    End Sub

    Public Sub New(Text As String, Item As Object, Image As Drawing.Image)
        Me.Text = Text
        Me.Item = Item
        Me.Image = Image
    End Sub

    ''' <summary>
    ''' Combo boxes display items through ToString, so Text is what the user sees.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Text
    End Function


    Public Enum SortDirection As Integer
        Ascending = 0
        Descending = 1
    End Enum
    ''' <summary>
    ''' Bubble sort in place using VB's string &lt; operator. Example ["b","a","c"]: with i=0,
    ''' c&lt;a is false, then a&lt;b swaps, giving ["a","b","c"]. An empty list gives n=-1 and
    ''' nothing runs. Swapping only on strict less keeps equal texts in their original order.
    ''' </summary>
    Public Shared Sub SortByText(list As IList(Of XComboItem), Optional Direction As SortDirection = SortDirection.Ascending)
        Dim n As Integer = list.Count - 1


        Dim i As Integer, j As Integer
        For i = 0 To n
            For j = n To i + 1 Step -1
                If list(j).Text < list(j - 1).Text Then
                    Dim temp As XComboItem = list(j)
                    list(j) = list(j - 1)
                    list(j - 1) = temp
                End If
            Next
        Next
    End Sub

End Class
