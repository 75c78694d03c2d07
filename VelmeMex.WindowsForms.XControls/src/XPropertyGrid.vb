' Wraps a PropertiesGrid control as an XControl and keeps its rows in step with whatever object or
' list is assigned to Source. Rows start as bare property paths from Initialize or AddProperties.
' Each Source assignment fills in captions, categories, editor types, limits and formats from
' schema info, reflection attributes and merged localization resources, then reinitializes the
' grid. Edits come back from the grid as lists of PropertyChange, are wrapped in an undo Command
' and raised as ChangedData or UnboundPropertyChanged. The other grid events are relayed with this
' control as sender. missingResourceKeys is shared state: every failed resource lookup adds to it,
' and only UpdatePropertyItems clears it.
Imports VelmeMex.Localization
Imports VelmeMex.Localization.Attributes
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Toolsets

Public Class XPropertyGrid
    Inherits XControl
    Implements VelmeMex.WindowsForms.XControls.IEdits

    ''' <summary>
    ''' The hosted grid, created in the constructor. Most members here forward to it, and Control
    ''' returns it as the visible control.
    ''' </summary>
    Private _PropertyGrid As PropertiesGrid
    Private _Toolset As New Toolset()
    ''' <summary>
    ''' Backs ShowNoOfSelected. When false, UpdateTitle clears both toolbar label texts instead of
    ''' describing the selection.
    ''' </summary>
    Private _ShowNoOfSelected As Boolean = True
#Region "Localization"
    ''' <summary>
    ''' Current language
    ''' </summary>
    Private _Language As String

    ''' <summary>
    ''' Dictionary for localization of Labels
    ''' </summary>
    Private _Strings As Dictionary(Of String, String)

    ''' <summary>
    ''' Candidate keys that GetResource_MarkMissing could not find, each stored once. It is cleared
    ''' at the start of each UpdatePropertyItems and grows between those calls, because
    ''' GetSelectedDescription also records misses.
    ''' </summary>
    Private missingResourceKeys As New List(Of String)
#End Region

    ''' <summary>
    ''' Label translations are looked up under "Common\" plus the runtime type name, keyed by the
    ''' lower-cased language. An unknown language gets an empty dictionary rather than failing. The
    ''' optional properties are initialized before any handler is attached, so events the grid
    ''' raises during that first InitializeProperties are not relayed.
    ''' </summary>
    Public Sub New(language As String, Optional properties As List(Of PropertiesGrid.PropData) = Nothing, Optional categorized As Boolean = False, Optional lAutoCommitChanges As Boolean = True)
        _Language = language
        Dim x = VelmeMex.Localization.ResourceFiles.GetTranslations("Common\" & Me.GetType.Name)
        If x.ContainsKey(language.ToLowerInvariant()) Then
            _Strings = x(language.ToLowerInvariant())
        Else
            _Strings = New Dictionary(Of String, String)
        End If
        _PropertyGrid = New VelmeMex.WindowsForms.PropertiesGrid(_Strings, Nothing)
        _PropertyGrid.Categorized = categorized
        Me.AutoCommitChanges = lAutoCommitChanges

        If properties IsNot Nothing Then _PropertyGrid.InitializeProperties(properties)

        AddHandler _PropertyGrid.PropertySelected, AddressOf PropertyGrid_PropertySelected
        AddHandler _PropertyGrid.PropertyChanged, AddressOf PropertyGrid_PropertyChanged
        AddHandler _PropertyGrid.BeforeInitializeProperty, AddressOf PropertyGrid_BeforeInitializeProperty
        AddHandler _PropertyGrid.ToolClick, AddressOf PropertyGrid_ToolClick
        AddHandler _PropertyGrid.PropertyButtonClicked, AddressOf PropertyGrid_PropertyButtonClicked
        AddHandler _PropertyGrid.ValueValidating, AddressOf PropertyGrid_ValueValidation
        AddHandler _PropertyGrid.AfterListIndexChanged, AddressOf PropertyGrid_AfterListIndexChanged
    End Sub

    ''' <summary>
    ''' Raised for bound changes. The Command holds every change of the batch, while propertyItem
    ''' and boundObject come from the first change only.
    ''' </summary>
    Public Event ChangedData(sender As XControl, cmd As VelmeMex.Undo.Command, propertyItem As PropertiesGrid.PropData, boundObject As Object)
    ''' <summary>
    ''' Raised instead of ChangedData when the first change of a batch belongs to an unbound row.
    ''' </summary>
    Public Event UnboundPropertyChanged(sender As XControl, propertyItem As PropertiesGrid.PropData, NewValue As Object)
    Private Event ChangedData1 As VelmeMex.WindowsForms.XControls.IEdits.ChangedDataEventHandler Implements VelmeMex.WindowsForms.XControls.IEdits.ChangedData
    Public Event ToolClick(sender As XControl, ToolKey As String)
    Public Event PropertyButtonClicked(sender As XPropertyGrid, PropData As PropertiesGrid.PropData)

    Public Property Properties() As PropertiesGrid.PropDataCollection
        Get
            Return _PropertyGrid.Properties()
        End Get
        Set(value As PropertiesGrid.PropDataCollection)
            _PropertyGrid.Properties() = value
        End Set
    End Property

    ''' <summary>
    ''' If true the values of the PropertyGrid are categorized. 
    ''' </summary>
    Public Property Categorized() As Boolean
        Get
            Return _PropertyGrid.Categorized
        End Get
        Set(value As Boolean)
            _PropertyGrid.Categorized = value
        End Set
    End Property

    Public ReadOnly Property IsInEdit() As Boolean
        Get
            Return _PropertyGrid.IsInEdit
        End Get
    End Property

    ''' <summary>
    ''' Counts focus on the inner tree, focus on the grid itself, or a running edit, so an open
    ''' editor keeps this true.
    ''' </summary>
    Public ReadOnly Property Focused As Boolean
        Get
            Return _PropertyGrid.ultraTree1.Focused OrElse _PropertyGrid.Focused OrElse _PropertyGrid.IsInEdit
        End Get
    End Property
#Region "Initializations / Updates"
    ''' <summary>
    ''' When exitEditMode is false, an open editor stays open while values are re-read. When it is
    ''' true, applyChanges decides whether the pending editor value is kept.
    ''' </summary>
    Public Sub UpdateProperties(Optional ByVal exitEditMode As Boolean = False, Optional ByVal applyChanges As Boolean = False)
        If exitEditMode Then _PropertyGrid.EndActiveEdit(applyChanges)
        _PropertyGrid.UpdateValues()
    End Sub

    ''' <summary>
    ''' Hides any base Update with a refresh that never leaves edit mode.
    ''' </summary>
    Public Overloads Sub Update()
        UpdateProperties()
    End Sub

    ''' <summary>
    ''' Initializes the XPropertyGrid with some Properties
    ''' </summary>
    ''' <param name="Properties">Property Names</param>
    ''' <param name="IsEditable">Editable Property?</param>
    ''' <param name="DisplayUnits">If True then additional Unit is shown (if it exists)</param>
    Public Sub Initialize(ByVal Properties As List(Of String), Optional ByVal IsEditable As Boolean = True, Optional ByVal DisplayUnits As Boolean = False)
        ' Both Initialize overloads replace the whole row set with bare rows from
        ' GeneratePropertyItems. AddProperties appends to it instead.
        _PropertyGrid.InitializeProperties(GeneratePropertyItems(Properties.ToArray(), IsEditable, DisplayUnits))
    End Sub

    ''' <summary>
    ''' Initializes the XPropertyGrid with some Properties
    ''' </summary>
    ''' <param name="Properties">Property Names</param>
    ''' <param name="IsEditable">Editable Property?</param>
    ''' <param name="DisplayUnits">If True then additional Unit is shown (if it exists)</param>
    Public Sub Initialize(ByVal Properties As String(), Optional ByVal IsEditable As Boolean = True, Optional ByVal DisplayUnits As Boolean = False)
        _PropertyGrid.InitializeProperties(GeneratePropertyItems(Properties, IsEditable, DisplayUnits))
    End Sub


    ''' <summary>
    ''' Adds Properties to the Grid
    ''' </summary>
    ''' <param name="properties">List of Propertynames</param>
    Public Sub AddProperties(properties As String(), Optional makeEditable As Boolean = True, Optional displayUnits As Boolean = False)
        _PropertyGrid.AddProperties(GeneratePropertyItems(properties, makeEditable, displayUnits))
    End Sub

    ''' <summary>
    ''' Rows are added editable and without units, because GeneratePropertyItems is called with its
    ''' defaults.
    ''' </summary>
    Public Sub AddDefaultBrowsablePropertiesFor(obj As Object)
        Dim properties As String() = GetDefaultBrowsablePropertiesOf(obj)
        _PropertyGrid.AddProperties(GeneratePropertyItems(properties))
    End Sub

    ''' <summary>
    ''' Selects public properties of the runtime type that carry any of the four localized name or
    ''' description attributes, then drops names listed in exclude by exact match. Example: Length
    ''' has LocalizedName and Id has none; with exclude "Length" the result is empty.
    ''' </summary>
    Public Shared Function GetDefaultBrowsablePropertiesOf(obj As Object, ParamArray exclude As String()) As String()
        Dim browsableProps = obj.GetType.GetProperties().
            Where(
                Function(prop)
                    Return (Attribute.IsDefined(prop, GetType(LocalizedNameAttribute)) OrElse Attribute.IsDefined(prop, GetType(LocalizedNamesAttribute)) OrElse Attribute.IsDefined(prop, GetType(LocalizedDescriptionAttribute))) OrElse Attribute.IsDefined(prop, GetType(LocalizedDescriptionsAttribute))
                End Function).
            Select(
                Function(prop)
                    Return prop.Name
                End Function).
            Where(
                Function(s)
                    Return Not exclude.Contains(s)
                End Function).
            ToArray()
        Return browsableProps
    End Function

    ''' <summary>
    ''' Each path becomes a row with EditorTypes.Undefined, so UpdateSinglePropData later picks the
    ''' editor from schema info or the property type.
    ''' </summary>
    Private Function GeneratePropertyItems(ByVal Properties As String(), Optional ByVal IsEditable As Boolean = True, Optional ByVal DisplayUnits As Boolean = False) As List(Of PropertiesGrid.PropData)
        Dim p As New List(Of PropertiesGrid.PropData)
        For Each propertyPath In Properties
            p.Add(New PropertiesGrid.PropData(propertyPath, False, "", "", "", "", IsEditable, PropertiesGrid.EditorTypes.Undefined, DisplayUnits, Nothing))
        Next
        Return p
    End Function

    ''' <summary>
    ''' Re-derives metadata for the existing rows against baseObject, then hands the same PropData
    ''' instances back to the grid. Ordinary children resolve by FullPath against baseObject.
    ''' Object-list-item children resolve by their own Path against the first element of the list
    ''' found at the parent's Path.
    ''' </summary>
    Private Sub UpdatePropertyItems(ByVal baseObject As Object)

        Dim newItems As New List(Of PropertiesGrid.PropData)
        Dim Resources = GetResources(baseObject)

        missingResourceKeys.Clear()

        For Each propData As PropertiesGrid.PropData In Properties
            UpdateSinglePropData(PropertiesUtil.GetPropertySchemaInfo(baseObject, propData.Path, , False), propData, baseObject, Resources)
            newItems.Add(propData)

            For Each childPropData In propData.SubProperties
                If Not childPropData.IsObjectListItemProperty Then
                    UpdateSinglePropData(PropertiesUtil.GetPropertySchemaInfo(baseObject, childPropData.FullPath, , False), childPropData, baseObject, Resources)
                Else
                    ' Runs after the parent's own update, so it overrides an AllowEdit = False set
                    ' from read-only schema info whenever any list-item child exists.
                    propData.AllowEdit = True

                    ' The value at the parent path must be an IList for this cast. An empty list
                    ' leaves the child's metadata as it was.
                    Dim obj = PropertiesUtil.GetPropertyValue(propData.Path, baseObject, True)
                    With CType(obj, IList)
                        If .Count > 0 Then
                            UpdateSinglePropData(
                                                PropertiesUtil.GetPropertySchemaInfo(.Item(0), childPropData.Path, , False),
                                                childPropData, .Item(0), Resources)
                        End If
                    End With
                End If
            Next

        Next

        If missingResourceKeys.Any Then
            Dim s As String = String.Join(vbCrLf, missingResourceKeys)
        End If

        ' The hidden categories are copied before reinitializing and re-added afterwards, so
        ' categories hidden earlier are hidden again after the new rows are set.
        Dim oldHidden As New List(Of String)()
        oldHidden.AddRange(_PropertyGrid.HiddenCategories)

        _PropertyGrid.InitializeProperties(newItems)

        _PropertyGrid.HiddenCategories.AddRange(oldHidden)
    End Sub

    ''' <summary>
    ''' Gathers resources from up to three places: inline strings (IHasInlineResources), the
    ''' object's resource file in the current language (IHasResources), and the prefixed
    ''' property-grid keys. An object implementing neither interface contributes only the prefixed
    ''' keys. The result is a fresh merged dictionary, which UpdateSinglePropData may write category
    ''' labels into.
    ''' </summary>
    Private Function GetResources(obj As Object) As Dictionary(Of String, String)

        Dim resources As New Dictionary(Of String, String)()

        If TypeOf obj Is VelmeMex.DataTypes.IHasInlineResources Then
            resources = CType(obj, VelmeMex.DataTypes.IHasInlineResources).GetResourceStrings()
        End If

        Dim resourcesFromResourceFile As New Dictionary(Of String, String)()
        If TypeOf obj Is VelmeMex.DataTypes.IHasResources Then
            Dim resourceFile As String = CType(obj, VelmeMex.DataTypes.IHasResources).ResourceFile
            resourcesFromResourceFile = ResourceFiles.LoadLocalizedObjectInfo(resourceFile, _Language)
        End If

        Dim prefixedResources = VelmeMex.Localization.Util.GetResourcesWithPrefixedKeysForPropertyGrid(obj, _Language, Nothing)

        Dim mergedResources = VelmeMex.TSystem.Collections.Utils.MergeDictionaries(resources, resourcesFromResourceFile, prefixedResources)
        Return mergedResources
    End Function

    ''' <summary>
    ''' The order of steps matters. Captions are localized first, so the Name = Path fallback
    ''' applies only when no resource matched. Schema values are copied next, then attributes
    ''' override category and format. Type-based editor selection runs only if the editor is still
    ''' Undefined. A second localization pass then captions categories that attributes introduced.
    ''' </summary>
    Private Sub UpdateSinglePropData(propertySchemaInfo As VelmeMex.DataTypes.SchemaInfo, propData As PropertiesGrid.PropData, baseObject As Object, Resources As Dictionary(Of String, String))

        Dim ConstantValue As Object = Nothing
        ' List-item rows resolve their relative Path against the list element; other rows use
        ' FullPath. Whatever GetPropertyInfoFromPath returns through ConstantValue is later passed
        ' to GetEnumComboboxItems as the object whose resource file names enum members.
        Dim propertyPath As String = If(propData.IsObjectListItemProperty, propData.Path, propData.FullPath)
        Dim propertyInfo = PropertiesUtil.GetPropertyInfoFromPath(baseObject, propertyPath, ConstantValue)

        SetLocalizedStrings(propData, Resources)

        If propertySchemaInfo IsNot Nothing Then
            ' Both fallbacks fill only empty fields, so a caller-supplied name or category always
            ' wins over the schema.
            If propData.Name = "" Then propData.Name = propData.Path
            If propData.Category = "" Then propData.Category = propertySchemaInfo.Category

            ' isInitiallySet is true only when this call took the editor type from the schema.
            ' Only then may the enum case below turn the row into a combo.
            Dim isInitiallySet As Boolean = False
            Dim propType As PropertiesGrid.EditorTypes = propertySchemaInfo.PropertyType
            If propData.EditorType = PropertiesGrid.EditorTypes.Undefined Then
                propData.EditorType = propType
                isInitiallySet = True
            End If

            ' These fields are overwritten from the schema on every Source assignment, replacing
            ' any values set by hand on the row.
            propData.DefaultValue = propertySchemaInfo.DefaultValue
            propData.Unit = Units.UnitConverter.GetUnitDescription(PropertiesUtil.GetPropertyUnit(baseObject, propertyPath), False)
            propData.Format = propertySchemaInfo.Format
            propData.Symbol = propertySchemaInfo.Symbol
            propData.NumericMinValue = propertySchemaInfo.Min
            propData.NumericMaxValue = propertySchemaInfo.Max
            propData.NumericIncrement = propertySchemaInfo.Increment
            ' Read-only schema info clears AllowEdit, but writable schema info never sets it back
            ' to true.
            If propertySchemaInfo.IsReadOnly Then propData.AllowEdit = False

            ' Select Case True takes the first true case. Example: an enum property whose editor
            ' came from the schema and that has no preset items becomes a drop-down list of enum
            ' values. A BooleanCombo row, preset or schema-chosen, only gets the DropDownList
            ' style.
            Select Case True
                Case propertyInfo IsNot Nothing AndAlso isInitiallySet AndAlso propertyInfo.PropertyType.IsEnum AndAlso propData.ComboBoxItems.Count = 0
                    propData.ComboBoxStyle = ComboBoxStyle.DropDownList
                    propData.EditorType = PropertiesGrid.EditorTypes.Combobox
                    propData.ComboBoxItems = GetEnumComboboxItems(propertyInfo.PropertyType, ConstantValue)
                Case propData.EditorType = PropertiesGrid.EditorTypes.BooleanCombo
                    propData.ComboBoxStyle = ComboBoxStyle.DropDownList
            End Select
        Else

        End If

        If propertyInfo IsNot Nothing Then

            ' The attribute's Key replaces the category as "Cat_" + Key. Example: Key "Geometry"
            ' gives Category "Cat_Geometry", and a non-blank Label is stored as
            ' Resources("Cat_Geometry"), which SetLocalizedStrings then finds.
            If Attribute.IsDefined(propertyInfo, GetType(PropertyCategoryAttribute)) Then
                Dim categoryAttribute = CType(Attribute.GetCustomAttribute(propertyInfo, GetType(PropertyCategoryAttribute)), PropertyCategoryAttribute)
                propData.Category = $"Cat_{categoryAttribute.Key}"
                If Not String.IsNullOrWhiteSpace(categoryAttribute.Label) Then
                    Resources(propData.Category) = categoryAttribute.Label
                End If

                Dim categoryValues As VelmeMex.Localization.Attributes.PropertyCategory() = CType([Enum].GetValues(GetType(VelmeMex.Localization.Attributes.PropertyCategory)), VelmeMex.Localization.Attributes.PropertyCategory())
                ' When Key equals the name of a PropertyCategory member, that member's localized
                ' text for the current language replaces the attribute's Label.
                If categoryValues.Any(Function(c) c.ToString = categoryAttribute.Key) Then
                    Dim categoryEnumValue As VelmeMex.Localization.Attributes.PropertyCategory = CType([Enum].GetValues(GetType(VelmeMex.Localization.Attributes.PropertyCategory)), VelmeMex.Localization.Attributes.PropertyCategory()).First(Function(c) c.ToString = categoryAttribute.Key)
                    Dim LocalizedTexts = VelmeMex.TSystem.Attribute.GetAttribute(Of LocalizedTextsAttribute)(categoryEnumValue)
                    If LocalizedTexts.Texts.Any Then
                        Dim categoryValue = LocalizedTexts.Texts.FirstOrDefault(Function(t) t.Language.Is(_Language)).Value
                        Resources(propData.Category) = categoryValue
                    End If
                End If
            End If

            ' NumberFormat is checked before Decimals, so when both attributes are present
            ' Decimals wins. Example: Decimals 2 gives "N2", the standard .NET numeric format with
            ' two decimals.
            If Attribute.IsDefined(propertyInfo, GetType(VelmeMex.TSystem.ComponentModel.Attributes.NumberFormatAttribute)) Then
                propData.Format = CType(Attribute.GetCustomAttribute(propertyInfo, GetType(VelmeMex.TSystem.ComponentModel.Attributes.NumberFormatAttribute)), VelmeMex.TSystem.ComponentModel.Attributes.NumberFormatAttribute).Format
            End If

            If Attribute.IsDefined(propertyInfo, GetType(VelmeMex.TSystem.ComponentModel.Attributes.DecimalsAttribute)) Then
                propData.Format = "N" & CType(Attribute.GetCustomAttribute(propertyInfo, GetType(VelmeMex.TSystem.ComponentModel.Attributes.DecimalsAttribute)), VelmeMex.TSystem.ComponentModel.Attributes.DecimalsAttribute).Decimals.ToString()
            End If
        End If

        ' This is the fallback when neither the caller nor the schema chose an editor, including
        ' when schema info is Nothing. Only String, Boolean, enums, Integer, Single, Double, Color
        ' and DateTime are mapped; any other type stays Undefined.
        If propertyInfo IsNot Nothing AndAlso propData.EditorType = PropertiesGrid.EditorTypes.Undefined Then
            Dim attr As Attribute = System.Attribute.GetCustomAttribute(propertyInfo, GetType(VelmeMex.Localization.Attributes.PropertyCategoryAttribute))

            Select Case True
                Case propertyInfo.PropertyType Is GetType(String)
                    propData.EditorType = PropertiesGrid.EditorTypes.Text
                Case propertyInfo.PropertyType Is GetType(Boolean)
                    propData.EditorType = PropertiesGrid.EditorTypes.BooleanCombo
                Case propertyInfo.PropertyType.IsEnum
                    propData.EditorType = PropertiesGrid.EditorTypes.Combobox
                    propData.ComboBoxStyle = ComboBoxStyle.DropDownList
                    propData.ComboBoxItems = GetEnumComboboxItems(propertyInfo.PropertyType, ConstantValue)
                Case propertyInfo.PropertyType Is GetType(Single) Or propertyInfo.PropertyType Is GetType(Double) Or propertyInfo.PropertyType Is GetType(Integer)
                    propData.EditorType = PropertiesGrid.EditorTypes.NumericUpDown
                Case propertyInfo.PropertyType Is GetType(Drawing.Color)
                    propData.EditorType = PropertiesGrid.EditorTypes.ColorPicker
                Case propertyInfo.PropertyType Is GetType(DateTime)
                    propData.EditorType = PropertiesGrid.EditorTypes.DatePicker
                Case Else
                    propData.EditorType = PropertiesGrid.EditorTypes.Undefined
            End Select
        End If

        ' The second pass changes only fields still empty. In practice it picks up captions for
        ' categories set by attributes, and names when schema info was Nothing.
        SetLocalizedStrings(propData, Resources)
    End Sub

    ''' <summary>
    ''' Fills only empty fields. Example: for Path "Width" the name tries "Width" then "Name_Width",
    ''' and the description tries "Desc_Width". A category caption is looked up only when a category
    ''' exists, first under the category itself and then under "Cat_" + category.
    ''' </summary>
    Private Sub SetLocalizedStrings(PropData As PropertiesGrid.PropData, Resources As Dictionary(Of String, String))
        If String.IsNullOrEmpty(PropData.Name) Then
            PropData.Name = GetResource_MarkMissing(Resources,
                                                    {PropData.Path,
                                                    $"Name_{PropData.Path}"})
        End If

        If String.IsNullOrEmpty(PropData.Description) Then
            PropData.Description = GetResource_MarkMissing(Resources, {$"Desc_{PropData.Path}"})
        End If

        If String.IsNullOrEmpty(PropData.CategoryCaption) AndAlso Not String.IsNullOrEmpty(PropData.Category) Then
            PropData.CategoryCaption = GetResource_MarkMissing(Resources, {PropData.Category, $"Cat_{PropData.Category}"})
        End If
    End Sub

    ''' <summary>
    ''' Single-key form of the lookup below.
    ''' </summary>
    Private Function GetResource_MarkMissing(resources As Dictionary(Of String, String), resourceKey As String) As String
        Return GetResource_MarkMissing(resources, {resourceKey})
    End Function

    ''' <summary>
    ''' The first candidate, in array order, that exists in resources wins. When none exists, every
    ''' candidate not yet recorded goes into missingResourceKeys and an empty string is returned,
    ''' which callers treat as not found.
    ''' </summary>
    Private Function GetResource_MarkMissing(resources As Dictionary(Of String, String), possibleResourceKeys As String()) As String
        Dim resourceKey = possibleResourceKeys.FirstOrDefault(Function(k) resources.Keys.Contains(k))
        If resourceKey Is Nothing Then
            missingResourceKeys.AddRange(possibleResourceKeys.Where(Function(prk) Not missingResourceKeys.Contains(prk)).ToList())
            Return String.Empty
        Else
            Return resources(resourceKey)
        End If
    End Function

    ''' <summary>
    ''' Throws only while a debugger is attached; otherwise it returns without effect.
    ''' </summary>
    Private Sub ThrowIfInDebug(resourceKeyNotFound As String)
        If Debugger.IsAttached Then
            Throw New Exception(resourceKeyNotFound & " not found")
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Read only inside UpdateTitle, so changing it shows on the label only after the next Source
    ''' assignment or property change.
    ''' </summary>
    Public Property ShowNoOfSelected As Boolean
        Get
            Return _ShowNoOfSelected
        End Get
        Set(value As Boolean)
            _ShowNoOfSelected = value
        End Set
    End Property


    ''' <summary>
    ''' The setter runs in a fixed order. It first commits any pending edit into the old source. It
    ''' then builds row metadata from the new value, or from its first item for a list. Only after
    ''' that does it assign the source to the grid and refresh the title. An empty list skips the
    ''' metadata step and keeps the previous rows' metadata.
    ''' </summary>
    Public Property Source() As Object
        Get
            Return _PropertyGrid.Source
        End Get
        Set(value As Object)
            _PropertyGrid.EndActiveEdit(True)

            If TypeOf (value) Is IList Then
                With CType(value, IList)
                    If .Count > 0 Then
                        UpdatePropertyItems(.Item(0))
                    End If
                End With
            Else
                UpdatePropertyItems(value)
            End If

            _PropertyGrid.Source = value
            UpdateTitle()
        End Set
    End Property

    ''' <summary>
    ''' The left text describes the selection and the right text carries validation errors; both are
    ''' empty when ShowNoOfSelected is false.
    ''' </summary>
    Private Sub UpdateTitle()
        If ShowNoOfSelected Then
            _PropertyGrid.SetToolbarLabelText(GetSelectedDescription(), GetErrorsMessage())
        Else
            _PropertyGrid.SetToolbarLabelText("", "")
        End If
    End Sub

    ''' <summary>
    ''' Returns empty text unless the source's validation group exists and has status Fail; then the
    ''' localized errors prefix is followed by MessageFail.
    ''' </summary>
    Private Function GetErrorsMessage() As String
        Dim vrg = ValidationResultGroup.GetFrom(Me.Source)
        If vrg Is Nothing OrElse vrg.Status <> ValidationResultStatus.Fail Then
            Return String.Empty
        Else
            Return $"{TSystem.SimpleLocalization.L("ERRORS", "ΛΑΘΗ", _Language)}: {vrg.MessageFail}"
        End If
    End Function

    ''' <summary>
    ''' Always returns a list: the items of a list Source, or a single element, which is Nothing
    ''' when Source is Nothing.
    ''' </summary>
    Public ReadOnly Property Datasource As IEnumerable(Of Object)
        Get
            Dim result As New List(Of Object)

            If TypeOf Me.Source Is IList Then
                result.AddRange(CType(Me.Source, IList).Cast(Of Object)())
            Else
                result.Add(Me.Source)
            End If

            Return result
        End Get
    End Property

    Public Function SetPropertyValue(PropertyPath As String, NewValue As Object) As Boolean
        Return _PropertyGrid.SetPropertyValue(PropertyPath, NewValue)
    End Function

    ''' <summary>
    ''' Shadows hides any inherited member of the same name rather than overriding it.
    ''' </summary>
    Public Shadows Sub SetPropertyBackgroundColor(PropertyPath As String, c As Drawing.Color, Optional ApplyOnNameCell As Boolean = False, Optional ApplyOnValueCell As Boolean = True)
        _PropertyGrid.SetPropertyBackgroundColor(PropertyPath, c, ApplyOnNameCell, ApplyOnValueCell)
    End Sub

    Public Sub UpdateErrorStatuses(Optional PropertyPath As String = "")
        _PropertyGrid.UpdateErrorStatuses(PropertyPath)
    End Sub

    Public Sub HideCategory(Category As String)
        _PropertyGrid.HideCategory(Category)
    End Sub

    Public Sub ShowCategory(Category As String)
        _PropertyGrid.ShowCategory(Category)
    End Sub

    ''' <summary>
    ''' The array overloads forward each category separately, in order.
    ''' </summary>
    Public Sub HideCategory(Categories As String())
        For Each cat In Categories
            _PropertyGrid.HideCategory(cat)
        Next
    End Sub

    Public Sub ShowCategory(Categories As String())
        For Each cat In Categories
            _PropertyGrid.ShowCategory(cat)
        Next
    End Sub

    Public Sub SetCategoryVisiblility(Category As String, IsVisible As Boolean)
        If IsVisible Then
            ShowCategory(Category)
        Else
            HideCategory(Category)
        End If
    End Sub

    Public Property HideDescription() As Boolean
        Get
            Return _PropertyGrid.HideDescription()
        End Get
        Set(value As Boolean)
            _PropertyGrid.HideDescription() = value
        End Set
    End Property

#Region "Tools"

    ''' <summary>
    ''' Adds a Tool, who can be embedded over the grid or over the text editors
    ''' The Tool is specified by the Key and the Image.
    ''' </summary>
    ''' <param name="Key">Key of the new Tool</param>
    ''' <param name="Image">Image of the new Tool</param>
    Public Sub AddTool(Key As String, Image As Drawing.Image)
        _PropertyGrid.AddTool(Key, Image)
    End Sub

    ''' <summary>
    ''' Removes an Additional Tool
    ''' </summary>
    ''' <param name="Key">Tool Key</param>
    Public Sub RemoveTool(Key As String)
        _PropertyGrid.RemoveTool(Key)
    End Sub

    ''' <summary>
    ''' Enables an Additional Tool
    ''' </summary>
    ''' <param name="Key">Tool Key</param>
    Public Sub EnableTool(Key As String)
        _PropertyGrid.EnableTool(Key)
    End Sub

    ''' <summary>
    ''' Disables an Additional Tool
    ''' </summary>
    ''' <param name="Key">Tool Key</param>
    Public Sub DisableTool(Key As String)
        _PropertyGrid.DisableTool(Key)
    End Sub
#End Region

    Public Overrides ReadOnly Property Control() As Control
        Get
            Return _PropertyGrid
        End Get
    End Property

    ''' <summary>
    ''' Inverts the grid's Editable flag in both directions.
    ''' </summary>
    Public Property ReadOnly_() As Boolean Implements XControls.IEdits.ReadOnly_
        Get
            Return Not _PropertyGrid.Editable
        End Get
        Set(value As Boolean)
            _PropertyGrid.Editable = Not value
        End Set
    End Property

    ''' <summary>
    ''' If false then there is an Event on any changes in values of the PropertySheet. The values are not committed in the Bounded Object
    ''' </summary>
    Public Property AutoCommitChanges() As Boolean
        Get
            Return _PropertyGrid.AutoCommitChanges
        End Get
        Set(value As Boolean)
            _PropertyGrid.AutoCommitChanges = value
        End Set
    End Property

    Public Sub ShowToolTipAfterUpdate(cmd As Undo.Command, WhoFiredIt As XControls.UpdateValueTooltip) Implements XControls.IEdits.ShowToolTipAfterUpdate
    End Sub

    ''' <summary>
    ''' Default property, so callers can write grid("Path") = True as shorthand for
    ''' ExtendedSubObject.
    ''' </summary>
    Default Public Property ExtendedSubObject(Path As String) As Boolean
        Get
            Return _PropertyGrid.ExtendedSubObject(Path)
        End Get

        Set(value As Boolean)
            _PropertyGrid.ExtendedSubObject(Path) = value
        End Set
    End Property

    Public Function UpdateComboItems(PropertyPath As String) As Boolean
        Return _PropertyGrid.UpdateComboItems(PropertyPath)
    End Function

#Region "PropertiesGrid Event Handlers"
    ''' <summary>
    ''' IsValid is passed ByRef through RaiseEvent, so a subscriber that sets it to False changes
    ''' the value seen by the grid.
    ''' </summary>
    Private Sub PropertyGrid_ValueValidation(sender As Object, PropData As PropertiesGrid.PropData, NewValue As Object, ByRef IsValid As Boolean)
        RaiseEvent Validating(Me, PropData, NewValue, IsValid)
    End Sub

    Private Sub PropertyGrid_AfterListIndexChanged(sender As PropertiesGrid, ListPropData As PropertiesGrid.PropData, ActiveObject As Object, ActiveIndex As Integer)
        RaiseEvent AfterListIndexChanged(Me, ListPropData, ActiveObject, ActiveIndex)
    End Sub

    ''' <summary>
    ''' An empty change list returns before any command or event is raised. Executed mirrors
    ''' AutoCommitChanges: true when the grid has already written the values into the bound object,
    ''' false when a subscriber still has to apply them.
    ''' </summary>
    Public Sub PropertyGrid_PropertyChanged(sender As Object, ByVal Changes As List(Of PropertiesGrid.PropertyChange))
        If Changes.Count = 0 Then Return

        Dim changelist = New List(Of UndoableChange)()
        For Each Change In Changes
            changelist.Add(New UndoableChange(Change.BoundObject, Change.PropData.Path, Change.NewValue, Change.OldValue, Me, Change.PropData.Path))
        Next

        Dim cmd As New Command(changelist, "", Nothing, Nothing)
        cmd.Executed = False
        If AutoCommitChanges Then
            cmd.Executed = True
        End If

        ' The whole batch is routed by its first change, so a batch mixing unbound and bound rows
        ' goes entirely one way.
        If Changes(0).PropData.IsUnbound Then
            ' The row is looked up by path in the grid's collection and passed as propertyItem,
            ' while the new value comes from the change itself.
            Dim newValue = _PropertyGrid.Properties(Changes(0).PropData.Path)
            RaiseEvent UnboundPropertyChanged(Me, newValue, Changes(0).NewValue)
        Else
            ' Weitergabe der Changes
            RaiseEvent ChangedData(Me, cmd, Changes(0).PropData, Changes(0).BoundObject)
        End If

        ' The title is refreshed so the error text reflects the source's validation status after
        ' the change.
        UpdateTitle()
    End Sub

    ''' <summary>
    ''' The relays below replace the inner grid with this control as sender.
    ''' </summary>
    Private Sub PropertyGrid_BeforeInitializeProperty(sender As Object, PropData As PropertiesGrid.PropData)
        RaiseEvent BeforeInitializeProperty(Me, PropData)
    End Sub

    Private Sub PropertyGrid_PropertyButtonClicked(sender As Object, PropData As PropertiesGrid.PropData)
        RaiseEvent PropertyButtonClicked(Me, PropData)
    End Sub

    Private Sub PropertyGrid_PropertySelected(sender As Object, PropData As PropertiesGrid.PropData)
        RaiseEvent PropertySelected(Me, PropData)
    End Sub

    Private Sub PropertyGrid_ToolClick(sender As Object, ToolKey As String)
        RaiseEvent ToolClick(Me, ToolKey)
    End Sub
#End Region

#Region "Combo Controls"
    ''' <summary>
    ''' With an IHasResources object, each caption is looked up as "EnumTypeName.MemberName", for
    ''' example "Shape.Circle", and falls back to the member name. Without one, member names are
    ''' used directly. Item values are always the enum values themselves.
    ''' </summary>
    Private Function GetEnumComboboxItems(enumType As Type, parentObj As Object) As List(Of XComboItem)

        Dim items As New List(Of XComboItem)
        If TypeOf parentObj Is VelmeMex.DataTypes.IHasResources Then
            Dim resourceFile = CType(parentObj, VelmeMex.DataTypes.IHasResources).ResourceFile
            Dim resourcesFromResourceFile = ResourceFiles.LoadLocalizedObjectInfo(resourceFile, _Language)
            For Each value In enumType.GetEnumValues()
                Dim key = enumType.Name & "." & value.ToString()
                If resourcesFromResourceFile.ContainsKey(key) Then
                    items.Add(New XComboItem(resourcesFromResourceFile(key), value))
                Else
                    items.Add(New XComboItem([Enum].GetName(enumType, value), value))
                End If
            Next
        Else
            For Each value In [Enum].GetValues(enumType)
                items.Add(New XComboItem([Enum].GetName(enumType, value), value))
            Next
        End If

        Return items
    End Function
#End Region

    ''' <summary>
    ''' Example: a list of three objects of one type yields "3", the plural word, the "of type" word
    ''' and the quoted type name; a one-item list uses the singular word, and a non-list source uses
    ''' a literal "1". The type name comes from resource key "ObjectName" or "Type_" + the CLR type
    ''' name, falling back to the CLR name. A LocalizedNamesAttribute name overrides both.
    ''' </summary>
    Private Function GetSelectedDescription() As String
        Dim s1 As Object = GetSourceObject()

        ' An empty list or a list of mixed types yields no description at all.
        If s1 Is Nothing Then Return ""

        Dim resources = GetResources(s1)

        Dim obj As String = TSystem.SimpleLocalization.L("object", "αντικ.", _Language)
        Dim objs As String = TSystem.SimpleLocalization.L("objects", "αντικ.", _Language)
        Dim type As String = TSystem.SimpleLocalization.L("of type", "τύπου", _Language)
        Dim typeName As String = GetResource_MarkMissing(resources, {"ObjectName", $"Type_{s1.GetType().Name}"})
        If String.IsNullOrWhiteSpace(typeName) Then typeName = s1.GetType.Name
        Dim typeNameOverride = LocalizedNamesAttribute.GetTypeName(s1.GetType(), _Language)
        If Not String.IsNullOrWhiteSpace(typeNameOverride) Then typeName = typeNameOverride

        If TypeOf Me.Source Is IList Then
            With CType(Me.Source, IList)
                If .Count > 1 Then
                    Return String.Format("{0} {1} {2} '{3}'", .Count, objs, type, typeName)
                Else
                    Return String.Format("{0} {1} {2} '{3}'", .Count, obj, type, typeName)
                End If
            End With
        Else
            Return String.Format("1 {0} {1} '{2}'", obj, type, typeName)
        End If
    End Function

    ''' <summary>
    ''' For a list, returns the first item only when every item has exactly the same runtime type; a
    ''' derived type counts as different. An empty or mixed list returns Nothing.
    ''' </summary>
    Private Function GetSourceObject() As Object
        If Me.Source Is Nothing Then Return Nothing
        If TypeOf (Source) Is IList Then
            With CType(Source, IList)
                If .Count > 0 Then
                    Dim type As Type = Nothing
                    For Each o In CType(Source, IList)
                        If type Is Nothing Then type = o.GetType
                        If Not o.GetType.Equals(type) Then Return Nothing
                    Next
                    Return CType(Source, IList).Item(0)
                End If
            End With
        Else
            Return Source
        End If
        Return Nothing
    End Function



    ''' <summary>
    ''' ListPropPath="List.ListPropData"
    ''' Returns the ActiveObject within the List, which is a member of the 'List.ListPropData' of children Property.
    ''' </summary>
    Public Shadows Function GetListPropertyActiveIndexObject(ListPropPath As String) As Object
        Return _PropertyGrid.GetListPropertyActiveIndexObject(ListPropPath)
    End Function

    ''' <summary>
    ''' After undo or redo, any open editor is closed without applying its value before the restored
    ''' values are re-read.
    ''' </summary>
    Public Overrides Sub UpdateAfterUndoOrRedo()
        UpdateProperties(True)
    End Sub

    Public Function EndEdit() As Boolean
        Return _PropertyGrid.EndEdit()
    End Function

    ''' <summary>
    ''' Passes False, so a pending editor value is discarded rather than applied.
    ''' </summary>
    Public Sub EndActiveEdit()
        _PropertyGrid.EndActiveEdit(False)
    End Sub
#Region "InitializeDropDownList"
    ''' <summary>
    ''' Rebuilds the existing row's combo. A leading "-" item with value Nothing lets the user pick
    ''' no value, followed by the given items, in order.
    ''' </summary>
    Public Shared Sub InitializeDropDownList(proGrid As XPropertyGrid, propertyName As String, category As String, items As IEnumerable(Of XComboItem))
        With proGrid.Properties(propertyName)
            .Category = category
            .EditorType = PropertiesGrid.EditorTypes.Combobox
            .ComboBoxItems.Clear()
            .ComboBoxStyle = ComboBoxStyle.DropDownList
            .ComboBoxItems.Add(New XComboItem("-", Nothing))
            .ComboBoxItems.AddRange(items)
        End With
    End Sub
#End Region

#Region "Delegates"
    Public Delegate Sub BeforeInitializePropertyEventHandler(sender As XControl, PropData As PropertiesGrid.PropData)
    Public Delegate Sub PropertySelectedEventHandler(sender As XPropertyGrid, PropData As PropertiesGrid.PropData)
    ''' <summary>
    ''' IsValid is ByRef so handlers can reject a value before the grid accepts it.
    ''' </summary>
    Public Delegate Sub ValidatingEventHandler(sender As Object, PropData As PropertiesGrid.PropData, NewValue As Object, ByRef IsValid As Boolean)
    Public Delegate Sub AfterListIndexChangedEventHandler(sender As XPropertyGrid, ListPropData As PropertiesGrid.PropData, ActiveObject As Object, ActiveIndex As Integer)

    Public Event BeforeInitializeProperty As BeforeInitializePropertyEventHandler
    Public Event PropertySelected As PropertySelectedEventHandler
    Public Event Validating As ValidatingEventHandler
    Public Event AfterListIndexChanged As AfterListIndexChangedEventHandler
#End Region

End Class
