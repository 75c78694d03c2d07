' Binds a Label to one property of a data source, named by its Tag, and shows that value as text;
' unbound labels are translated instead. Setting Datasource copies the source into a list and
' calls Update, which reads from the first item, either a DataRow column or a property path whose
' unit is kept as a description. The value is then formatted with a numeric format string, merged
' into the Tag's merge text, and has %unit% replaced. Localize looks up the label name in the
' translation dictionary for the language, falling back to the resource manager, and a right mouse
' click is forwarded as RightClick.
Imports System.ComponentModel
Imports System.Resources
Imports VelmeMex.StringFunctions
Imports VelmeMex.Units
Imports VelmeMex.Reflection

Public Class XLabel
  Inherits XControl
  Implements XControls.IBoundable
  Implements XControls.ILocalizable
  Implements XControls.IUnits

  Private WithEvents _Label As Label
  Private _DataObjects As List(Of Object)

  Private _PropertyName As String
  Private _ObjectName As String
  Private _Formatting As String
  Private _Unit As String
  Private _MergeText As String
  Public Property Validation As String
  Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
  Private _resourceManager As ResourceManager

  Event RightClick As XControls.ILocalizable.RightClickEventHandler Implements XControls.ILocalizable.RightClick

  Public Sub New(Label As Label, Translations As Dictionary(Of String, Dictionary(Of String, String)), resourceManager As ResourceManager)
    _Label = Label
    _resourceManager = resourceManager
    _Translations = Translations
    ' Fills the object name, property name, merge text and the Validation property from the
    ' label's Tag.
    Util.SetPropertiesFromTag(Label.Tag, _ObjectName, _PropertyName, -1, _MergeText, _Validation)

  End Sub

  Public Overrides ReadOnly Property Control As Control
    Get
      Return _Label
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

  Sub Localize(Language As String) Implements XControls.ILocalizable.Localize
    If IsBound Then Exit Sub
    ' Bound labels show data, and labels whose names start with labelsymbol or labelunit keep
    ' their text, so neither kind is translated.
    If _Label.Name.ToLowerInvariant.StartsWith("labelsymbol") Or _Label.Name.ToLowerInvariant.StartsWith("labelunit") Then Exit Sub

    ' The language is matched in lower case, but the label name is matched exactly as written.
    If _Translations.ContainsKey(Language.ToLowerInvariant) AndAlso _
          _Translations(Language.ToLowerInvariant).ContainsKey(_Label.Name) Then
      _Label.Text = _Translations(Language.ToLowerInvariant)(_Label.Name)
    Else
      If _resourceManager IsNot Nothing Then
        Dim s As String = _resourceManager.GetString(_Label.Name)
        ' A name missing from the resources leaves the current text unchanged.
        If s IsNot Nothing Then _Label.Text = s
      End If
    End If
  End Sub

  Public Sub Update() Implements XControls.IBoundable.Update

    If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub

    Dim _value As Object = Nothing

    ' Unlike XDateTimePicker, this control reads from the first list item rather than the last.
    If TypeOf _DataObjects(0) Is DataRow Then
      If CType(_DataObjects(0), DataRow).RowState <> DataRowState.Deleted AndAlso CType(_DataObjects(0), DataRow).RowState <> DataRowState.Detached Then
        _value = CType(_DataObjects(0), DataRow).Item(_PropertyName)
      End If
    Else
      Dim unit As Integer = -1
      Dim TypedValue As Object = PropertiesUtil.GetPropertyValue(_DataObjects(0), _PropertyName, unit, _Formatting)
      ' The unit code starts at -1 and is passed with _Formatting to GetPropertyValue; the
      ' resulting unit is turned into the description used for %unit% and UnitDescription.
      _Unit = UnitConverter.GetUnitDescription(unit, False)

      Dim parent As Object = Nothing
      ' A Nothing value on a property that exists clears the label, and only a path that cannot be
      ' resolved raises the error box.
      If TypedValue IsNot Nothing Then
        _value = TypedValue
      ElseIf PropertiesUtil.GetPropertyInfoFromPath(_DataObjects(0), _PropertyName, parent) IsNot Nothing Then
        _Label.Text = ""
      Else
        MsgBox("Control: '" & _Label.Name & "'" & Environment.NewLine &
               "Property: '" & _PropertyName & "' not found for: '" & _ObjectName & "'", MsgBoxStyle.Critical)
      End If
    End If

    If _value IsNot Nothing Then

      ' For DataRow sources, a Formatting extended property on the column replaces _Formatting
      ' before the text is built.
      SetExtendedProperties()

      If _Formatting <> "" AndAlso Not IsDBNull(_value) Then
        ' Formatting goes through Single, so a value of 3.14159 with format "0.00" shows 3.14,
        ' using the current culture's decimal separator, while a value that is not numeric text
        ' throws here.
        _Label.Text = CSng(_value.ToString).ToString(_Formatting)
      Else
        _Label.Text = _value.ToString
      End If

      If _MergeText <> "" Then _Label.Text = Merge(_MergeText, _Label.Text)
      ' The placeholder is replaced only when a unit description is known, so with no unit the
      ' text keeps %unit% visibly.
      If _Label.Text.ToLowerInvariant.Contains("%unit%") And _Unit <> "" Then _Label.Text = _Label.Text.Replace("%unit%", _Unit)
    End If

  End Sub


  Private Sub SetExtendedProperties()
    If _DataObjects Is Nothing OrElse _DataObjects.Count = 0 Then Exit Sub

    ' Get the extended properties for the control
    If TypeOf _DataObjects(0) Is DataRow Then
      Dim dt As DataTable = CType(_DataObjects(0), DataRow).Table
      If dt.Columns.Contains(_PropertyName) Then
        ' Only DataRow sources take formatting from the column; other sources keep the format
        ' found through GetPropertyValue.
        If dt.Columns(_PropertyName).ExtendedProperties.ContainsKey("Formatting") Then
          _Formatting = dt.Columns(_PropertyName).ExtendedProperties("Formatting").ToString
        End If
      End If
      Exit Sub
    End If
  End Sub

  Public ReadOnly Property IsBound As Boolean Implements XControls.IBoundable.IsBound
    Get
      If _PropertyName <> "" And _ObjectName <> "" Then
        Return True
      Else
        Return False
      End If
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

  Private Sub _Label_MouseUp(sender As Object, e As MouseEventArgs) Handles _Label.MouseUp
    If e.Button = Windows.Forms.MouseButtons.Right Then
      RaiseEvent RightClick(Me, Nothing)
    End If
  End Sub

  Public Property UnitDescription As String Implements XControls.IUnits.UnitDescription
    Get
      Return _Unit
    End Get
    Set(value As String)
      _Unit = value
    End Set
  End Property

  Public ReadOnly Property UnitType As Integer Implements XControls.IUnits.UnitType
    Get
      Dim Result As Integer = -1
      ' Returns -1 unless the bound property reports a unit code above zero, in which case that
      ' unit's category is returned.
      If _DataObjects IsNot Nothing AndAlso _DataObjects.Count > 0 AndAlso _PropertyName IsNot Nothing Then
        Dim PU As Integer = PropertiesUtil.GetPropertyUnit(_DataObjects.Item(0), _PropertyName)
        If PU > 0 Then Result = UnitConverter.GetUnitCategory(PU)
      End If
      Return Result
    End Get
  End Property


  Public Overrides Function ToString() As String
    Return _Label.Name & " (" & ObjectName & ", " & PropertyName & ")"
  End Function

  Public Overrides Sub UpdateAfterUndoOrRedo()
    Update()
  End Sub

End Class
