' Wraps the controls under a parent form or panel in typed XControl objects so they can be bound
' to data, localized, made read-only and show validation as one set. A constructor chooses where
' strings come from: a ResourceManager, per-language translation tables, or embedded resources of
' the calling assembly. It then calls Initialize, which walks the control tree, builds the
' wrappers and hooks their events. SetDatasource hands stored data to the bound wrappers whose
' object name matches. Each data change is re-raised as ControlChangedData and refreshes the
' validation labels.
Imports System.Reflection
Imports System.Windows.Forms
Imports Infragistics.Win.Misc
Imports Infragistics.Win.UltraWinTabControl
Imports Infragistics.Win.UltraWinTree
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.StringFunctions
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.TSystem.ComponentModel.Validations
Imports VelmeMex.TSystem.ComponentModel.Attributes

Public Class XControlList
    Private Event XControlRightClick(sender As XControl, arg As Object)
    Private _ReadOnly As Boolean 'This is just to save it
    ''' <summary>
    ''' Maps an object name to its data: an IList from SetDatasource(Object, String) or a DataRow
    ''' keyed by table name. Keys compare case-sensitively, while wrappers are matched to them
    ''' ignoring case.
    ''' </summary>
    Private _Datasources As New Dictionary(Of String, Object)
    Private _Controls As List(Of XControl)
    ''' <summary>
    ''' Language, looked up lowercased, then resource name, then text. It is passed to each
    ''' translatable wrapper when that wrapper is built.
    ''' </summary>
    Private _Translations As Dictionary(Of String, Dictionary(Of String, String))
    Private _resourceManager As System.Resources.ResourceManager
    ''' <summary>
    ''' Stays empty until a language is given, and Localize() throws while it is empty.
    ''' </summary>
    Private _CurrentLanguage As String = ""
    ''' <summary>
    ''' Unit type to display description; applied only to IUnits wrappers whose UnitType has an
    ''' entry.
    ''' </summary>
    Private _CurrentUnits As Dictionary(Of Integer, String)
    Private _ResourceBaseName As String
    ''' <summary>
    ''' Captured by the resource-name constructors so embedded resources are later looked up in the
    ''' assembly that created this list.
    ''' </summary>
    Private _callingAssembly As Assembly

    ''' <summary>
    ''' Neither translations nor a resource manager are set, so translatable wrappers receive
    ''' Nothing for both.
    ''' </summary>
    Public Sub New(parent As Control, Optional lReadonly As Boolean = False)
        Dim li As List(Of Control) = GetControls(parent)
        Dim lo As New List(Of XControl)
        _Controls = New List(Of XControl)
        Initialize(parent, lReadonly)
    End Sub
    ''' <summary>
    ''' Every translatable wrapper gets this manager; _Translations stays Nothing, so GetString goes
    ''' straight to it.
    ''' </summary>
    Public Sub New(parent As Control, resourceManager As System.Resources.ResourceManager, Optional lReadonly As Boolean = False)
        Dim li As List(Of Control) = GetControls(parent)
        Dim lo As New List(Of XControl)
        _resourceManager = resourceManager
        _Controls = New List(Of XControl)
        Initialize(parent, lReadonly)
    End Sub
    Public Sub New(parent As Control, ResourceBaseName As String, language As String, Optional lReadonly As Boolean = False)
        Dim li As List(Of Control) = GetControls(parent)
        Dim lo As New List(Of XControl)
        _ResourceBaseName = ResourceBaseName
        _Translations = ResourceFiles.GetTranslations(ResourceBaseName)
        _CurrentLanguage = language
        ' To help standalone applications
        _callingAssembly = System.Reflection.Assembly.GetCallingAssembly()
        ' Embedded resources are loaded here only when no translation table came back, or an empty
        ' one came back while a language was named. For example, base name "Orders" with language
        ' "de" and no tables asks EmbeddedResources for a "de" manager from the calling assembly.
        If _Translations Is Nothing OrElse
           (_Translations.Count = 0 AndAlso Not String.IsNullOrWhiteSpace(language)) Then
            _resourceManager = EmbeddedResources.GetResourceManager(_callingAssembly, _ResourceBaseName, language)
        End If
        _Controls = New List(Of XControl)
        ' Initialize runs last so the wrappers receive the translations and any resource manager
        ' chosen above.
        Initialize(parent, lReadonly)
    End Sub
    ''' <summary>
    ''' No language is stored, so Localize(language) must come before Localize(). The name check
    ''' ignores case, and a Nothing name fails in ToLowerInvariant.
    ''' </summary>
    Public Sub New(parent As Control, ResourceBaseName As String, Optional lReadonly As Boolean = False)
        If ResourceBaseName.ToLowerInvariant() = "greek" OrElse ResourceBaseName.ToLowerInvariant() = "english" Then
            Throw New ArgumentException("Not a valid resource base name")
        End If
        Dim li As List(Of Control) = GetControls(parent)
        Dim lo As New List(Of XControl)
        _ResourceBaseName = ResourceBaseName
        _Translations = ResourceFiles.GetTranslations(ResourceBaseName)
        _callingAssembly = System.Reflection.Assembly.GetCallingAssembly()
        _Controls = New List(Of XControl)
        Initialize(parent, lReadonly)
    End Sub

    Public ReadOnly Property ResourceManager As System.Resources.ResourceManager
        Get
            Return _resourceManager
        End Get
    End Property

    ''' <summary>
    ''' Wraps each control found under parent according to its exact runtime type; subclasses of the
    ''' listed types match no case and stay unwrapped. Select Case True takes the first case that
    ''' holds. ChangedData handlers go only on bound wrappers, and every wrapper gets parent as its
    ''' Panel.
    ''' </summary>
    Private Sub Initialize(parent As Control, lReadOnly As Boolean)
        Dim li As List(Of Control) = GetControls(parent)
        Dim lo As New List(Of XControl)

        ' Replaces whatever the constructor put here, so the wrapper list is rebuilt rather than
        ' appended to.
        _Controls = New List(Of XControl)
        Dim lRadios As New List(Of RadioGroup)

        For Each c As Control In li
            Select Case True
                Case c.GetType = GetType(NumericUpDown)
                    Dim X As New XNumericUpDown(c)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(Global.Infragistics.Win.UltraWinEditors.UltraTrackBar)
                    Dim X As New XTrackBar(c)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(TextBox)
                    Dim X As New XTextBox(c)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(CheckBox)
                    Dim X As New XCheckBox(c, Translations, _resourceManager)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    AddHandler X.RightClick, AddressOf XControl_RightClick_Handler
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(Label)
                    Dim X As New XLabel(c, Translations, _resourceManager)
                    X.Panel = parent
                    AddHandler X.RightClick, AddressOf XControl_RightClick_Handler
                    _Controls.Add(X)
                ' Radio buttons whose tag names neither object nor property stay independent
                ' wrappers. Tagged ones are pooled by that name pair, ignoring case, so each group
                ' later becomes a single XRadio.
                Case c.GetType = GetType(RadioButton)
                    Dim Propertyname As String = ""
                    Dim Objectname As String = ""
                    Dim Tag As Object = CType(c, RadioButton).Tag
                    Dim iIndex As Integer = 0
                    Dim TranslationText As String = ""
                    Dim TranslationResourceName As String = ""
                    Util.SetPropertiesFromTag(Tag, Propertyname, Objectname, iIndex, TranslationText, TranslationResourceName)
                    If Propertyname = "" And Objectname = "" Then
                        Dim zX As New XOtherControl(c, Translations, _resourceManager)
                        zX.Panel = parent
                        AddHandler zX.RightClick, AddressOf XControl_RightClick_Handler
                        _Controls.Add(zX)
                    Else
                        Dim R As RadioGroup = RadioGroup.GetRadioGroup(lRadios, Objectname, Propertyname)
                        If R Is Nothing Then
                            R = New RadioGroup(Objectname, Propertyname)
                            lRadios.Add(R)
                        End If
                        R.RadioButtons.Add(c)
                    End If
                Case c.GetType = GetType(ComboBox)
                    Dim X As New XComboBox(c)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(Global.Infragistics.Win.UltraWinGrid.UltraGrid)
                    ' Do nothing - is handled by the grid
                Case c.GetType = GetType(PictureBox)
                    Dim X As New XPicture(c)
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(DateTimePicker)
                    Dim X As New XDateTimePicker(c)
                    If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
                    X.Panel = parent
                    _Controls.Add(X)
                Case c.GetType = GetType(Global.Infragistics.Win.UltraWinTabControl.UltraTabPageControl)
                    Dim X As New XUltraTabPage(c, Translations, _resourceManager)
                    X.Panel = parent
                    _Controls.Add(X)
                ' The tab control itself gets no wrapper; only its MouseUp is routed to the
                ' right-click handler.
                Case c.GetType = GetType(UltraTabControl)
                    Dim X As UltraTabControl = c
                    AddHandler c.MouseUp, AddressOf XControl_RightClick_Handler
                Case (c.GetType = GetType(LinkLabel) OrElse
                        c.GetType = GetType(Button) OrElse
                        c.GetType = GetType(GroupBox) OrElse
                        c.GetType = GetType(DateTimePicker) OrElse
                        c.GetType = GetType(TabControl))
                    Dim zX As New XOtherControl(c, Translations, _resourceManager)
                    zX.Panel = parent
                    AddHandler zX.RightClick, AddressOf XControl_RightClick_Handler
                    _Controls.Add(zX)
                Case Else

            End Select
        Next

        ' Groups are wrapped only now, once every button of each group has been collected.
        For Each R As RadioGroup In lRadios

            Dim X As New XRadio(R.RadioButtons, Translations, _resourceManager)
            If X.IsBound Then AddHandler X.ChangedData, AddressOf XControlChangedData
            X.Panel = parent
            AddHandler X.RightClick, AddressOf XControl_RightClick_Handler
            _Controls.Add(X)
        Next

        ' Tool strip items are not part of the Controls tree, so Util collects them separately.
        ' Only ToolStripMenuItem and ToolStripButton items are wrapped.
        Dim lStripItems As New ArrayList
        Util.GetToolStripItemsForTranslation(parent, lStripItems)
        For Each c As Object In lStripItems
            Select Case True
                Case c.GetType = GetType(ToolStripMenuItem)
                    Dim X As New XToolStripMenuItem(c, Translations, _resourceManager)
                    X.Panel = parent
                    AddHandler X.RightClick, AddressOf XControl_RightClick_Handler
                    _Controls.Add(X)
                Case c.GetType = GetType(ToolStripButton)
                    Dim X As New XToolStripButton(c, Translations, _resourceManager)
                    X.Panel = parent
                    AddHandler X.RightClick, AddressOf XControl_RightClick_Handler
                    _Controls.Add(X)
            End Select
        Next

        ' Set through the property after all wrappers exist, so the flag reaches every IEdits
        ' wrapper.
        ReadOnly_ = lReadOnly
    End Sub
    ''' <summary>
    ''' Stores the flag and pushes it to each wrapper implementing IEdits; other wrappers are left
    ''' alone.
    ''' </summary>
    Public Property ReadOnly_ As Boolean
        Get
            Return _ReadOnly
        End Get
        Set(value As Boolean)
            _ReadOnly = value
            For Each c As XControl In _Controls
                If TypeOf c Is IEdits Then CType(c, IEdits).ReadOnly_ = value
            Next

        End Set
    End Property

    Public ReadOnly Property Translations As Dictionary(Of String, Dictionary(Of String, String))
        Get
            Return _Translations
        End Get
    End Property
    ''' <summary>
    ''' Handler for bound wrappers' ChangedData. It re-raises the event with the same command first,
    ''' then rewrites the validation labels.
    ''' </summary>
    Private Sub XControlChangedData(sender As XControl, cmd As Command)
        RaiseEvent ControlChangedData(sender, cmd)
        UpdateValidations()
    End Sub

    Public Event ControlChangedData(sender As XControl, cmd As Command)

    ''' <summary>
    ''' Stores the language for later Localize() and GetString calls, then localizes.
    ''' </summary>
    Public Sub Localize(Language As String)
        _CurrentLanguage = Language
        Localize()
    End Sub
    ''' <summary>
    ''' Throws when no language is set. If neither translations nor a manager exist, the manager is
    ''' loaded and its string entries are copied in under the lowercased language. Each ILocalizable
    ''' wrapper is then given that lowercased language.
    ''' </summary>
    Public Sub Localize()
        If _CurrentLanguage = "" Then
            Throw New Exception("")
        End If
        If (_Translations Is Nothing OrElse _Translations.Count = 0) AndAlso _resourceManager Is Nothing Then
            _resourceManager = EmbeddedResources.GetResourceManager(_callingAssembly, _ResourceBaseName, _CurrentLanguage)
            ' The wrappers were built before it was loaded, so its strings reach them through the
            ' translations they share.
            _Translations(_CurrentLanguage.ToLowerInvariant) = _resourceManager.GetResourceSet(Globalization.CultureInfo.InvariantCulture, True, True).
                Cast(Of DictionaryEntry).Where(Function(d) TypeOf d.Value Is String).ToDictionary(Function(d) CStr(d.Key), Function(d) CStr(d.Value))
        End If
        For Each c As XControl In _Controls
            If TypeOf c Is XControls.ILocalizable Then CType(c, XControls.ILocalizable).Localize(_CurrentLanguage.ToLowerInvariant)
        Next
    End Sub
    ''' <summary>
    ''' Setting units triggers a full Update, so unit descriptions, bound controls and validation
    ''' labels all refresh.
    ''' </summary>
    Public Property CurrentUnits As Dictionary(Of Integer, String)
        Get
            Return _CurrentUnits
        End Get
        Set(value As Dictionary(Of Integer, String))
            _CurrentUnits = value
            Update()
        End Set
    End Property
    ''' <summary>
    ''' Returns the first stored value the dictionary enumerates (a wrapped IList or a DataRow), or
    ''' Nothing when no datasource has been set.
    ''' </summary>
    Public ReadOnly Property Datasource As Object
        Get
            For Each o In _Datasources
                Return o.Value
            Next
            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' A non-list object is wrapped in a one-item list, so this overload always stores an IList; a
    ''' list passed in is stored as is. For example, SetDatasource(order, "Order") stores
    ''' List{order}, and wrappers whose ObjectName is "order" in any case receive it. A repeated
    ''' name replaces the earlier entry.
    ''' </summary>
    Public Sub SetDatasource(dataObject As Object, objectName As String)
        If Not TypeOf (dataObject) Is IList Then
            dataObject = New List(Of Object) From {dataObject}
        End If
        If _Datasources.ContainsKey(objectName) Then
            _Datasources(objectName) = dataObject
        Else
            _Datasources.Add(objectName, dataObject)
        End If
        ' Unit descriptions are applied before binding, only for unit types present in
        ' _CurrentUnits.
        If Not _CurrentUnits Is Nothing Then
            Dim l As List(Of IUnits) = _Controls.OfType(Of IUnits).
                                                 Where(Function(c) _CurrentUnits.ContainsKey(c.UnitType)).ToList
            l.ForEach(Sub(c) c.UnitDescription = _CurrentUnits(c.UnitType))
        End If
        Dim li As List(Of IBoundable) = _Controls.OfType(Of IBoundable).Where(Function(b) b.IsBound).ToList
        li.ForEach(Sub(b) If b.ObjectName.ToLowerInvariant = objectName.ToLowerInvariant Then b.Datasource = dataObject)
        UpdateValidations()
    End Sub
    Private Sub UpdateValidations()
        ' Loop through all labels: If the object type is IValidatable then validate the object
        ' If there is an invalid result then replace the label ImageAlign with the respective image
        ' and set the text from Translations.
        If _Datasources Is Nothing Then Return
        ' Validation runs only with exactly one datasource that is a non-empty IList whose first
        ' item is IValidatable. With two datasources, or a DataRow, it returns without touching
        ' any label.
        If _Datasources.Count <> 1 Then Return
        Dim ObjectName As String = _Datasources.First.Key
        Dim obj As Object = _Datasources.First.Value
        If Not TypeOf obj Is IList Then Return
        If CType(obj, IList).Count = 0 Then Return
        Dim o As Object = CType(obj, IList)(0)
        If Not TypeOf o Is IValidatable Then Return
        Dim ob As IValidatable = o
        Dim vr = ob.Validate()
        Dim ll As List(Of XLabel) =
                _Controls.OfType(Of XLabel).
                          Where(Function(l) Not String.IsNullOrWhiteSpace(l.Validation)).
                          Where(Function(l) String.Equals(l.ObjectName, ObjectName, StringComparison.OrdinalIgnoreCase)).ToList
        ' Each XLabel with a Validation key and this object name shows the first failing result
        ' for that key, or is blanked when none fails.
        For Each l In ll
            Dim _l As XLabel = l
            Dim vr2 = ob.Validate()
            Dim r As List(Of ValidationResult) = vr2.
                   Where(Function(i) i.Key = _l.Validation AndAlso Not i.StatusOk).ToList
            Dim L1 As Label = _l.Control
            If r.Any Then
                Dim Image As String = IconAttribute.GetIcon(r.First.Status)
                L1.Image = Imaging.Utils.GetImage(Image)
                L1.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
                ' The leading spaces keep the message clear of the left-aligned icon. Labels that
                ' pass lose both text and image, so they show nothing while valid.
                L1.Text = $"       {r.First.Message} {r.First.Notes}"
            Else
                _l.Control.Text = String.Empty
                L1.Image = Nothing
            End If
        Next
    End Sub

    ''' <summary>
    ''' Keyed by the row's table name. Unlike the list overload, this one does not refresh
    ''' validation labels, and UpdateValidations would skip a DataRow anyway.
    ''' </summary>
    Public Sub SetDatasource(row As DataRow)
        If _Datasources.ContainsKey(row.Table.TableName) Then
            _Datasources(row.Table.TableName) = row
        Else
            _Datasources.Add(row.Table.TableName, row)
        End If
        If Not _CurrentUnits Is Nothing Then
            Dim l As List(Of IUnits) = _Controls.OfType(Of IUnits).
                                                 Where(Function(c) _CurrentUnits.ContainsKey(c.UnitType)).ToList
            l.ForEach(Sub(c) c.UnitDescription = _CurrentUnits(c.UnitType))
        End If
        Dim li As List(Of IBoundable) = _Controls.OfType(Of IBoundable).Where(Function(b) b.IsBound).ToList
        li.ForEach(Sub(b) If b.ObjectName.ToLowerInvariant = row.Table.TableName.ToLowerInvariant Then b.Datasource = row)
    End Sub

    ''' <summary>
    ''' Returns the first wrapper whose control has the same Name, or Nothing.
    ''' </summary>
    Public Function GetControl(c As Control) As XControl
        If _Controls Is Nothing Then Return Nothing
        For Each xc As XControl In _Controls
            If xc.Control.Name = c.Name Then Return xc
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Finds the first wrapper whose lowercased Tag binds the name under one of four keys, followed
    ''' by a space or the tag's end. For example, tag "Object=Order Property=Total" matches "Total"
    ''' by ending in "property=total". A tag holding only "property=totalnet" does not match
    ''' "total".
    ''' </summary>
    Public Function GetControl(BoundPropertyName As String) As XControl
        If _Controls Is Nothing Then Return Nothing
        For Each xc As XControl In _Controls
            If Not xc.Control.Tag Is Nothing Then
                Dim Tag As String = xc.Control.Tag.ToString.ToLowerInvariant
                For Each s As String In New List(Of String) From {"column", "datacolumn", "datacolumnname", "property"}
                    If Tag.Contains($"{s}={BoundPropertyName.ToLowerInvariant} ") OrElse
                       Tag.EndsWith($"{s}={BoundPropertyName.ToLowerInvariant}") Then Return xc
                Next
            End If
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Depth-first walk that keeps the first control met for each Name. Later controls with the
    ''' same name, including every unnamed one after the first, are dropped and never wrapped.
    ''' </summary>
    Private Sub GetControlsD(parent As Control, ByRef ret As Dictionary(Of String, Control))
        For Each c As Control In parent.Controls
            If Not ret.ContainsKey(c.Name) Then ret.Add(c.Name, c)
            GetControlsD(c, ret)
        Next
    End Sub

    Private Function GetControls(parent As Control) As List(Of Control)
        Dim li As New Dictionary(Of String, Control)
        GetControlsD(parent, li)
        Dim lo As New List(Of Control)
        For Each kvp As KeyValuePair(Of String, Control) In li
            lo.Add(kvp.Value)
        Next
        Return lo
    End Function
    ''' <summary>
    ''' Reapplies unit descriptions, then calls Update on bound wrappers: all of them when
    ''' ObjectName is empty, otherwise those whose ObjectName matches ignoring case. Validation
    ''' labels are refreshed last.
    ''' </summary>
    Public Sub Update(Optional ObjectName As String = "")
        If Not _CurrentUnits Is Nothing Then
            Dim l As List(Of IUnits) = _Controls.OfType(Of IUnits).ToList
            For Each c As IUnits In l
                If _CurrentUnits.ContainsKey(c.UnitType) Then c.UnitDescription = _CurrentUnits(c.UnitType)
            Next
        End If
        Dim li As List(Of IBoundable) = _Controls.OfType(Of IBoundable).Where(Function(b) b.IsBound).ToList
        For Each b As IBoundable In li
            If ObjectName = "" Then
                b.Update()
            Else
                If b.ObjectName.ToLowerInvariant = ObjectName.ToLowerInvariant Then b.Update()
            End If
        Next
        UpdateValidations()
    End Sub


    ''' <summary>
    ''' Translations are tried first, with the language lowercased and the resource name matched
    ''' exactly. ResourceManager.GetString uses the current UI culture, not this language, and
    ''' returns Nothing for an unknown name. Without a manager, a "not found" message is returned.
    ''' </summary>
    Public Function GetString(language As String, resourceName As String) As String
        If _Translations IsNot Nothing AndAlso _Translations.ContainsKey(language.ToLowerInvariant) AndAlso
            _Translations(language.ToLowerInvariant).ContainsKey(resourceName) Then
            Return _Translations(language.ToLowerInvariant)(resourceName)
        End If
        If Not _resourceManager Is Nothing Then
            Return _resourceManager.GetString(resourceName)
        Else
            Return $"{resourceName} ({language}) not found."
        End If
    End Function

    ''' <summary>
    ''' Same lookup with the stored language; before any language is set, the table under the empty
    ''' key is tried.
    ''' </summary>
    Public Function GetString(resourceName As String) As String
        If _Translations IsNot Nothing AndAlso _Translations.ContainsKey(_CurrentLanguage.ToLowerInvariant) AndAlso
            _Translations(_CurrentLanguage.ToLowerInvariant).ContainsKey(resourceName) Then
            Return _Translations(_CurrentLanguage.ToLowerInvariant)(resourceName)
        End If
        If Not _resourceManager Is Nothing Then
            Return _resourceManager.GetString(resourceName)
        Else
            Return $"{resourceName} not found"
        End If
    End Function

    ''' <summary>
    ''' A missing resource becomes an empty template before Merge is applied to it.
    ''' </summary>
    Public Function GetMergedString(resourceName As String, ParamArray TextsToMerge() As String) As String
        Dim Return_String As String = GetString(resourceName)
        If Return_String Is Nothing Then Return_String = String.Empty
        Return Merge(Return_String, TextsToMerge)
    End Function

    ''' <summary>
    ''' Receives right clicks from the wrappers that raise them and MouseUp from tab controls, and
    ''' takes no action.
    ''' </summary>
    Private Sub XControl_RightClick_Handler(sender As Object, arg As Object)
    End Sub

    ''' <summary>
    ''' Collects radio buttons that share one object and property binding while Initialize runs;
    ''' both names are stored lowercased.
    ''' </summary>
    Public Class RadioGroup
        Public PropertyName As String
        Public ObjectName As String
        Public RadioButtons As New List(Of RadioButton)
        Public Sub New(sPropertyName As String, sObjectName As String)
            PropertyName = sPropertyName.ToLowerInvariant
            ObjectName = sObjectName.ToLowerInvariant
        End Sub
        Public Shared Function Contains(l As List(Of RadioGroup), PropertyName As String, ObjectName As String) As Boolean
            For Each r As RadioGroup In l
                If r.PropertyName.ToLowerInvariant = PropertyName.ToLowerInvariant And
                        r.ObjectName.ToLowerInvariant = ObjectName.ToLowerInvariant Then Return True
            Next
            ' Returning Nothing from a Boolean function yields False when no group matches.
            Return Nothing
        End Function
        Public Shared Function GetRadioGroup(l As List(Of RadioGroup), PropertyName As String, ObjectName As String) As RadioGroup
            For Each r As RadioGroup In l
                If r.PropertyName.ToLowerInvariant = PropertyName.ToLowerInvariant And
                        r.ObjectName.ToLowerInvariant = ObjectName.ToLowerInvariant Then Return r
            Next
            Return Nothing
        End Function

    End Class

End Class
