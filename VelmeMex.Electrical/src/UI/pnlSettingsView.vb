Imports System.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.Applications

Namespace UI
    ''' <summary>
    ''' Base of the settings pages of the General tab that edit a chosen set of properties of one
    ''' object (the electrical settings, the YDE declaration) in a property grid. Each edit is
    ''' raised as DataChanged with an undoable change of that property, old and new value, so the
    ''' host's undo history and its "modified" flag follow it.
    ''' </summary>
    Public Class pnlSettingsView
        Inherits System.Windows.Forms.UserControl
        Implements IDataChanger
        Implements VelmeMex.WindowsForms.ILocalizable
        Implements IHasHelp

        Public Event DataChanged(ByVal cmd As VelmeMex.Undo.Command, ByVal obj As Object) Implements IDataChanger.DataChanged

        Protected ReadOnly Grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False, .PropertySort = PropertySort.NoSort, .HelpVisible = True}
        Private _Target As Object
        Private _PropertyNames As String()

        Public Sub New()
            Me.Controls.Add(Grid)
            AddHandler Grid.PropertyValueChanged, AddressOf Grid_PropertyValueChanged
        End Sub

        ''' <summary>
        ''' Shows the named properties of target, in that order. Names the target does not have are
        ''' skipped, so one list serves older and newer objects.
        ''' </summary>
        Protected Sub SetTarget(target As Object, ParamArray propertyNames As String())
            _Target = target
            _PropertyNames = propertyNames
            Grid.SelectedObject = If(target Is Nothing, Nothing, New PropertySubset(target, propertyNames))
        End Sub

        Public Overridable ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
            Get
                Return ""
            End Get
        End Property

        Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
            Get
                Return Localization.ResourceFiles.GetResxFiles($"Electrical\{Me.Name}")
            End Get
        End Property

        Public Overridable Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
            Grid.Refresh()
        End Sub

        Private _toolSet As WindowsForms.Toolsets.Toolset
        ''' <summary>
        ''' The page's tools, merged by the General tab into its own ribbon: the General tab alone,
        ''' as the page is edited in its grid.
        ''' </summary>
        Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset
            Get
                If _toolSet Is Nothing Then
                    _toolSet = New WindowsForms.Toolsets.Toolset()
                    _toolSet.Ribbon.AddTabs(New WindowsForms.Toolsets.RibbonTab("TabGeneral", "", "", True))
                End If
                Return _toolSet
            End Get
        End Property

        ''' <summary>Shows the current values again (after undo, redo or a change elsewhere).</summary>
        Public Overridable Sub UpdateControls()
            Grid.Refresh()
        End Sub

        ''' <summary>
        ''' Sets a property of the target (or of another object, target) as an edit in the grid does:
        ''' an undoable change.
        ''' </summary>
        Protected Sub ChangeValue(name As String, value As Object, Optional target As Object = Nothing)
            target = If(target, _Target)
            Dim change As New UndoableChange(target, name, value, CallByName(target, name, CallType.Get), Nothing, name)
            RaiseEvent DataChanged(New Command(change, name), Me)
            Grid.Refresh()
        End Sub

        Private Sub Grid_PropertyValueChanged(s As Object, e As PropertyValueChangedEventArgs)
            If _Target Is Nothing OrElse e.ChangedItem Is Nothing OrElse e.ChangedItem.PropertyDescriptor Is Nothing Then Return
            Dim name As String = e.ChangedItem.PropertyDescriptor.Name
            Dim change As New UndoableChange(_Target, name, e.ChangedItem.Value, e.OldValue, Nothing, name)
            RaiseEvent DataChanged(New Command(change, name), Me)
        End Sub

        ''' <summary>
        ''' The chosen public properties of an object as a property-grid source; values are read
        ''' from and written to the object itself. A property without a setter, or every one when
        ''' readOnly is given, is shown read-only.
        ''' </summary>
        Friend Class PropertySubset
            Implements ICustomTypeDescriptor
            Private ReadOnly _Target As Object
            Private ReadOnly _Properties As PropertyDescriptorCollection

            Public Sub New(target As Object, names As String(), Optional [readOnly] As Boolean = False)
                _Target = target
                Dim all = TypeDescriptor.GetProperties(target)
                Dim strings = ObjectInfo(target)
                Dim chosen As New List(Of PropertyDescriptor)
                For Each n In names
                    Dim p = all.Find(n, True)
                    If p IsNot Nothing Then chosen.Add(New TargetProperty(p, target, strings, [readOnly]))
                Next
                _Properties = New PropertyDescriptorCollection(chosen.ToArray, True)
            End Sub

            ''' <summary>
            ''' The target's strings (langres\ObjectInfo): its own resource file, or for an object
            ''' without one the file named after its type without the root namespace
            ''' ("Electrical.Settings").
            ''' </summary>
            Friend Shared Function ObjectInfo(target As Object) As Dictionary(Of String, String)
                Dim file As String = TryCast(target, DataTypes.IHasResources)?.ResourceFile
                If String.IsNullOrEmpty(file) Then
                    file = target.GetType.FullName
                    If file.StartsWith("VelmeMex.") Then file = file.Substring("VelmeMex.".Length)
                End If
                Return Localization.ResourceFiles.LoadLocalizedObjectInfo(file, Application.Current.Language)
            End Function

            Public Function GetAttributes() As AttributeCollection Implements ICustomTypeDescriptor.GetAttributes
                Return AttributeCollection.Empty
            End Function
            Public Function GetClassName() As String Implements ICustomTypeDescriptor.GetClassName
                Return TypeDescriptor.GetClassName(_Target)
            End Function
            Public Function GetComponentName() As String Implements ICustomTypeDescriptor.GetComponentName
                Return Nothing
            End Function
            Public Function GetConverter() As TypeConverter Implements ICustomTypeDescriptor.GetConverter
                Return New TypeConverter
            End Function
            Public Function GetDefaultEvent() As EventDescriptor Implements ICustomTypeDescriptor.GetDefaultEvent
                Return Nothing
            End Function
            Public Function GetDefaultProperty() As PropertyDescriptor Implements ICustomTypeDescriptor.GetDefaultProperty
                Return Nothing
            End Function
            Public Function GetEditor(editorBaseType As Type) As Object Implements ICustomTypeDescriptor.GetEditor
                Return Nothing
            End Function
            Public Function GetEvents() As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
                Return EventDescriptorCollection.Empty
            End Function
            Public Function GetEvents(attributes() As Attribute) As EventDescriptorCollection Implements ICustomTypeDescriptor.GetEvents
                Return EventDescriptorCollection.Empty
            End Function
            Public Function GetProperties() As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
                Return _Properties
            End Function
            Public Function GetProperties(attributes() As Attribute) As PropertyDescriptorCollection Implements ICustomTypeDescriptor.GetProperties
                Return _Properties
            End Function
            ''' <summary>
            ''' The subset itself (its properties read and write the target): Mono's PropertyGrid
            ''' puts the owner in the subset's place and shows all of the owner's properties after
            ''' a Refresh.
            ''' </summary>
            Public Function GetPropertyOwner(pd As PropertyDescriptor) As Object Implements ICustomTypeDescriptor.GetPropertyOwner
                Return Me
            End Function
        End Class

        ''' <summary>
        ''' A property of the target, browsable whatever attributes the target class gives it, shown
        ''' under the name and description its strings give it ("X" or "Name_X", "Desc_X", as the
        ''' drawing's property grids read them), else under its member name.
        ''' </summary>
        Private Class TargetProperty
            Inherits PropertyDescriptor
            Private ReadOnly _Inner As PropertyDescriptor
            Private ReadOnly _Target As Object
            Private ReadOnly _DisplayName As String
            Private ReadOnly _Description As String
            Private ReadOnly _Strings As Dictionary(Of String, String)
            Private ReadOnly _ReadOnly As Boolean

            Public Sub New(inner As PropertyDescriptor, target As Object, strings As Dictionary(Of String, String), [readOnly] As Boolean)
                MyBase.New(inner.Name, New Attribute() {})
                _Inner = inner
                _Target = target
                _Strings = strings
                _ReadOnly = [readOnly]
                Dim key = {inner.Name, "Name_" & inner.Name}.FirstOrDefault(Function(k) strings.ContainsKey(k))
                _DisplayName = If(key Is Nothing, inner.Name, strings(key))
                _Description = If(strings.ContainsKey("Desc_" & inner.Name), strings("Desc_" & inner.Name), "")
            End Sub
            Public Overrides ReadOnly Property DisplayName As String
                Get
                    Return _DisplayName
                End Get
            End Property
            Public Overrides ReadOnly Property Description As String
                Get
                    Return _Description
                End Get
            End Property
            Public Overrides ReadOnly Property ComponentType As Type
                Get
                    Return _Target.GetType
                End Get
            End Property
            Public Overrides ReadOnly Property IsReadOnly As Boolean
                Get
                    Return _ReadOnly OrElse _Inner.IsReadOnly
                End Get
            End Property
            Public Overrides ReadOnly Property PropertyType As Type
                Get
                    Return _Inner.PropertyType
                End Get
            End Property
            ''' <summary>
            ''' An object without a converter of its own (the location, the national standard) shows its name.
            ''' </summary>
            Public Overrides ReadOnly Property Converter As TypeConverter
                Get
                    If _Inner.Converter.GetType Is GetType(TypeConverter) AndAlso _Inner.PropertyType.GetProperty("Name", GetType(String)) IsNot Nothing Then Return New NameConverter
                    If _Inner.PropertyType.IsEnum Then Return New EnumNameConverter(_Inner.PropertyType, _Strings)
                    Return _Inner.Converter
                End Get
            End Property
            ''' <summary>An enum value shows the name its strings give "Enum.Value", else its member name.</summary>
            Private Class EnumNameConverter
                Inherits EnumConverter
                Private ReadOnly _Strings As Dictionary(Of String, String)
                Public Sub New(type As Type, strings As Dictionary(Of String, String))
                    MyBase.New(type)
                    _Strings = strings
                End Sub
                Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
                    Dim key = $"{EnumType.Name}.{value}"
                    If destinationType Is GetType(String) AndAlso _Strings.ContainsKey(key) Then Return _Strings(key)
                    Return MyBase.ConvertTo(context, culture, value, destinationType)
                End Function
                Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
                    Dim key = _Strings.FirstOrDefault(Function(s) s.Key.StartsWith(EnumType.Name & ".") AndAlso s.Value.Equals(value)).Key
                    Return If(key Is Nothing, MyBase.ConvertFrom(context, culture, value), [Enum].Parse(EnumType, key.Substring(EnumType.Name.Length + 1)))
                End Function
            End Class
            Private Class NameConverter
                Inherits TypeConverter
                Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
                    If destinationType Is GetType(String) AndAlso value IsNot Nothing Then Return CStr(value.GetType.GetProperty("Name", GetType(String)).GetValue(value))
                    Return MyBase.ConvertTo(context, culture, value, destinationType)
                End Function
            End Class
            ''' <summary>A read-only row opens no editor (Mono's grid would let a collection or image editor change it).</summary>
            Public Overrides Function GetEditor(editorBaseType As Type) As Object
                Return If(_ReadOnly, Nothing, MyBase.GetEditor(editorBaseType))
            End Function
            Public Overrides Function CanResetValue(component As Object) As Boolean
                Return False
            End Function
            Public Overrides Function GetValue(component As Object) As Object
                Return _Inner.GetValue(_Target)
            End Function
            Public Overrides Sub ResetValue(component As Object)
            End Sub
            Public Overrides Sub SetValue(component As Object, value As Object)
                _Inner.SetValue(_Target, value)
            End Sub
            Public Overrides Function ShouldSerializeValue(component As Object) As Boolean
                Return False
            End Function
        End Class
    End Class

    ''' <summary>
    ''' The network data of the project: medium-voltage grid (voltage, short-circuit power, its
    ''' impedance), the supply transformer, the low-voltage system (voltages, frequency) and the
    ''' permitted total voltage drops. These feed the short-circuit and voltage-drop calculations.
    ''' </summary>
    Public Class pnlElectricalNetwork
        Inherits pnlSettingsView

        Private ReadOnly _Project As ElectricalProject

        Public Sub New(ByVal Project As ElectricalProject)
            MyBase.New()
            Name = "pnlElectricalNetwork"
            _Project = Project
            SetTarget(_Project.ElectricalSettings,
                      "Voltage", "MediumVoltageULL", "GridMVAmax", "GridMVAmin", "GridResistanceMax", "GridReactanceMax",
                      "TrafoKVA", "TrafoUT", "TrafoResistance", "TrafoReactance", "TrafoParallelOperation_Check", "Ik",
                      "LowVoltageULL", "LowVoltageULN", "Hz", "DUmaxTotal_light", "DUmaxTotal_other", "Minmm2_20kv")
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "project/parameters/network"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The photovoltaic defaults of the project: module position and array layout, spacing to
    ''' avoid shading, the kind of installation and the net-metering package.
    ''' </summary>
    Public Class pnlElectricalSolar
        Inherits pnlSettingsView

        Private ReadOnly _Project As ElectricalProject

        Public Sub New(ByVal Project As ElectricalProject)
            MyBase.New()
            Name = "pnlElectricalSolar"
            _Project = Project
            SetTarget(_Project.ElectricalSettings,
                      "PhotoVoltaicInstallation", "ModulePosition", "NoOfRows", "NoOfModulesPerRow", "NoOfModulesPerPVString",
                      "PVModulesClearance", "PVArrayCorridorWidth", "PVArrayHeightMultiplierToAvoidShading", "DistanceToAvoidShading",
                      "PVNetMeteringPackageManufacturerName", "PVNetMeteringPackageRatedPower", "PVNetMeteringPackagePhases",
                      "PVNetMeteringPackageNoOfPVModules", "PVNetMeteringPackageNoOfPVInverters", "PVNetMeteringPackageCatalogueNo")
            Dim buttonSelect As New Button With {.Name = "buttonSelectPackage", .Text = SimpleLocalization.L("Select package...", "Επιλογή πακέτου..."), .Dock = DockStyle.Top, .Height = 28}
            AddHandler buttonSelect.Click, Sub() SelectPackage()
            Controls.Add(buttonSelect)
        End Sub

        ''' <summary>
        ''' The package picked from the net-metering packages library becomes the project's package.
        ''' The settings keep only the package's guid, so the undoable change is made on that stored
        ''' guid (read by its field name, as the project reads its default models' guids): undo
        ''' gives a project that had no package no package again.
        ''' </summary>
        Private Sub SelectPackage()
            Using frm As New frmSelectNetMeteringPackage(_Project.Units)
                If frm.ShowDialog() <> DialogResult.OK OrElse frm.SelectedPackage Is Nothing Then Return
                Dim storedGuid = Reflection.PropertiesUtil.GetFieldValue("_PVNetMeteringPackageGUID", _Project.ElectricalSettings)
                ChangeValue("Value", frm.SelectedPackage.guid.ToString, storedGuid)
            End Using
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "project/parameters/solar"
            End Get
        End Property
    End Class

    ''' <summary>
    ''' The bill of quantities of the whole project (all switchgear materials and cables), as the
    ''' ProjectBOQ report prints it: number, description, nominal value, quantity and the product
    ''' number of the selected manufacturer. It is rebuilt on every UpdateControls.
    ''' </summary>
    Public Class pnlElectricalProjectBOQ
        Inherits System.Windows.Forms.UserControl
        Implements IHasHelp

        Private ReadOnly _Project As ElectricalProject
        Friend ReadOnly GridBOQ As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AllowUserToDeleteRows = False, .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}

        Public Sub New(ByVal Project As ElectricalProject)
            Name = "pnlElectricalProjectBOQ"
            _Project = Project
            GridBOQ.Columns.Add("Nr", "Nr")
            GridBOQ.Columns.Add("Description", SimpleLocalization.L("Description", "Περιγραφή"))
            GridBOQ.Columns.Add("NominalValue", SimpleLocalization.L("Nominal value", "Ονομαστική τιμή"))
            GridBOQ.Columns.Add("Quantity", SimpleLocalization.L("Quantity", "Ποσότητα"))
            GridBOQ.Columns.Add("ProductNo", SimpleLocalization.L("Product no", "Κωδικός"))
            GridBOQ.Columns(0).FillWeight = 4
            GridBOQ.Columns(1).FillWeight = 66
            Controls.Add(GridBOQ)
        End Sub

        Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
            Get
                Return "project/boq"
            End Get
        End Property

        Private _toolSet As WindowsForms.Toolsets.Toolset
        ''' <summary>
        ''' The page's tools, merged by the General tab into its own ribbon: the grid tools (export
        ''' to Excel, column sizes) on the General tab.
        ''' </summary>
        Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset
            Get
                If _toolSet Is Nothing Then
                    _toolSet = New WindowsForms.Toolsets.Toolset()
                    _toolSet.Ribbon.AddTabs(New WindowsForms.Toolsets.RibbonTab("TabGeneral", "", "", True))
                    _toolSet.Ribbon.Tab("TabGeneral").AddGroups(WindowsForms.Toolsets.RibbonGroups.GetDBGridToolsGroup(Applications.Application.Current.Language))
                End If
                Return _toolSet
            End Get
        End Property

        Public Sub UpdateControls()
            GridBOQ.Rows.Clear()
            Dim showProductNo As Boolean = _Project.ElectricalSettings.MaterialsManufacturer <> Libraries.Material.Manufacturers.Neutral
            Dim nr As Integer = 0
            For Each i In _Project.BillOfQuantity
                nr += 1
                GridBOQ.Rows.Add(nr.ToString, i.Description, i.NominalValue, i.QuantityWithUnit, If(showProductNo, i.ManufacturerProductNo, ""))
            Next
        End Sub
    End Class
End Namespace

Namespace UI
    ''' <summary>
    ''' The climate data of the project: its national standard, its location (weather station)
    ''' and the climate zone the standard gives for that location, with the source of the maximum
    ''' U-values. The second argument of the constructor allows the U-value source to be edited;
    ''' without it the panel shows only the location data the electrical design uses (PV yield,
    ''' ambient temperatures).
    ''' </summary>
    Public Class pnlProjectClimateData
        Inherits pnlSettingsView

        Private ReadOnly _Project As ElectricalProject

        Public Sub New(ByVal Project As ElectricalProject, ByVal withUValues As Boolean)
            MyBase.New()
            Name = "pnlProjectClimateData"
            _Project = Project
            If withUValues Then
                SetTarget(_Project, "NationalStandard", "Location", "ClimateZone", "MaximumUValuesSource")
            Else
                SetTarget(_Project, "NationalStandard", "Location", "ClimateZone")
            End If
            Dim buttonSelect As New Button With {.Name = "buttonSelectLocation", .Text = SimpleLocalization.L("Select location...", "Επιλογή τοποθεσίας..."), .Dock = DockStyle.Top, .Height = 28}
            AddHandler buttonSelect.Click, Sub() SelectLocation()
            Controls.Add(buttonSelect)
        End Sub

        ''' <summary>
        ''' The location picked from the weather files library (weather_files.lib or the user's)
        ''' becomes the project's location, with its monthly weather and radiation.
        ''' </summary>
        Private Sub SelectLocation()
            Using frm As New WeatherFiles.UI.frmSelectLibWeatherFiles(WeatherFiles.UI.SelectMode.SelectCity, _Project.Units)
                If frm.ShowDialog(Me) <> DialogResult.OK OrElse frm.SelectedLocation Is Nothing Then Return
                ChangeValue("Location", frm.SelectedLocation)
            End Using
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "project/climate-data"
            End Get
        End Property

        ''' <summary>Shows the project's data again; arg is the element that changed, if any.</summary>
        Public Overloads Sub UpdateControls(ByVal arg As Object)
            UpdateControls()
        End Sub
    End Class
End Namespace
