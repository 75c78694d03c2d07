' Defines the abstract base for a product family table. It owns a list of models, a set of family
' names keyed by language, manufacturer and category references with cached fallback names,
' pictures kept as file paths or base64 text, and history dates. Models live in the owned _Models
' list and, once requested, in a view list built from it, with event handlers on each side copying
' adds and removes across and setting each model's Table back-reference. Name reads and writes
' depend on the application's current language, which must be one of the handled languages before
' Name is read. Derived tables override the column lists, the panel hooks and the default-model
' choice.
Imports System.ComponentModel
Imports System.Drawing
Imports System.IO
Imports VelmeMex.Applications, VelmeMex.Documents, VelmeMex.DataTypes, VelmeMex.Geometry
Imports VelmeMex.TSystem, VelmeMex.TSystem.Net, VelmeMex.TSystem.FileSystem, VelmeMex.TSystem.Reflection, VelmeMex.TSystem.StringFunctions, VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Products.UI
Imports VelmeMex.WindowsForms.Infragistics

''' <summary>
''' Derived tables must supply the main panel key and panel factory; every other member has a
''' working default here.
''' </summary>
Public MustInherit Class ModelTable
    Implements ISerializable, INeedsInitialization, IHasResources

#Region "Properties"
    ''' <summary>
    ''' Each instance gets a fresh identifier when it is built; the setter lets a loaded object
    ''' restore its stored identifier.
    ''' </summary>
    Protected _guid As Guid = System.Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _guid
        End Get
        Set(value As Guid)
            _guid = value
        End Set
    End Property

    ''' <summary>
    ''' Manufacturer and category are held through ObjectReference wrappers, while the paired name
    ''' fields keep a text copy, "-" when none is set, which the ManufacturerName and CategoryName
    ''' properties return whenever the reference yields Nothing.
    ''' </summary>
    Protected _Manufacturer As New ObjectReference
    Protected _ManufacturerName As New TString("-", True, , , ColumnCategories.Cat_General)
    Protected _Category As New ObjectReference
    Protected _CategoryName As New TString("-", True, , , ColumnCategories.Cat_General)

    ''' <summary>
    ''' Per-language family names, each starting with default text; only the Greek and English
    ''' entries sit in the general column category, the rest are developer-only, and Name selects
    ''' among them by the current language.
    ''' </summary>
    Protected _NameGreek As New TString("Ονομα Οικογένειας", True, , , ColumnCategories.Cat_General)
    Protected _NameEnglish As New TString("English family name", True, , , ColumnCategories.Cat_General)
    Protected _SortNo As New TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1, "SortNo", , True, ColumnCategories.Cat_General)
    Protected _NameCzech As New TString("Czech family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameDanish As New TString("Danish family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameDutch As New TString("Dutch family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameFinnish As New TString("Finnish family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameFrench As New TString("French family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameGerman As New TString("German family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameHungarian As New TString("Hungarian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameIcelandic As New TString("Icelandic family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameItalian As New TString("Italian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameNorwegian As New TString("Norwegian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NamePolish As New TString("Polish family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NamePortuguese As New TString("Portuguese family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameRomanian As New TString("Romanian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameRussian As New TString("Russian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameSlovak As New TString("Slovac family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameSlovenian As New TString("Slovenian family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameSpanish As New TString("Spanish family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameSwedish As New TString("Swedish family name", True, , , ColumnCategories.Cat_DeveloperOnly)
    Protected _NameTurkish As New TString("Turkish family name", True, , , ColumnCategories.Cat_DeveloperOnly)

    ''' <summary>
    ''' Image and DimensionDrawing hold file paths, as the file-name and image-loading helpers below
    ''' treat them.
    ''' </summary>
    Protected _Notes As New TString("", True, , , ColumnCategories.Cat_Miscellaneous, SchemaInfo.PropType.stMultiText)
    Protected _Image As New TString("", True, , , ColumnCategories.Cat_Miscellaneous, SchemaInfo.PropType.stImage)
    Protected _DimensionDrawing As New TString("", True, , , ColumnCategories.Cat_Miscellaneous, SchemaInfo.PropType.stImage)
    Protected _Standards As New TString("", True, , , ColumnCategories.Cat_Miscellaneous)

    ''' <summary>
    ''' Base64 copies of the two pictures; when non-empty they take priority over the paths whenever
    ''' the bitmaps are read.
    ''' </summary>
    Protected _ImageB64 As New TString("", True, , , "")
    Protected _DimensionDrawingB64 As New TString("", True, , , "")

    Protected _MadeBy As New TString("", True, , , ColumnCategories.Cat_History)
    ''' <summary>
    ''' Creation and revision dates start at the moment the object is constructed, while the upload
    ''' date starts at a fixed default until set.
    ''' </summary>
    Protected _CreationDate As New TDate(DateTime.Now, True, , , ColumnCategories.Cat_History)
    Protected _LastRevision As New TDate(DateTime.Now, True, , , ColumnCategories.Cat_History)
    Protected _UploadDate As New TDate(New Date(2000, 1, 1), True, , , ColumnCategories.Cat_History)

    ''' <summary>
    ''' Owned lists of links and models; only the model list gets add and remove handlers, wired in
    ''' the constructors.
    ''' </summary>
    Protected _Urls As New TList(Of Url)
    Protected _Models As New TList(Of Model)
#End Region

    ''' <summary>
    ''' Each derived table names and builds its own main panel for the given products container.
    ''' </summary>
    Public MustOverride ReadOnly Property ModelMainPanelKey As String

    Public MustOverride Function GetModelMainPanel(pnl As UI.IProductsContainer) As UI.IModelMainPanel

#Region "IHasResources properties"
    ''' <summary>
    ''' Fixed resource key for localized text; derived tables can return their own.
    ''' </summary>
    Public Overridable ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Products.ModelTable"
        End Get
    End Property
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Subscribing here makes every model later added to or removed from Models get its Table
    ''' back-reference set or cleared.
    ''' </summary>
    Public Sub New()
        AddHandler Models.AddedItem, AddressOf ModelAddedHandler
        AddHandler Models.RemovedItem, AddressOf ModelRemovedHandler
    End Sub

    ''' <summary>
    ''' Name is assigned through the language-dispatching setter, so the value lands only in the
    ''' slot for the current application language and every other language name keeps its default
    ''' text.
    ''' </summary>
    Public Sub New(Name As String)
        Me.Name = Name
        AddHandler Models.AddedItem, AddressOf ModelAddedHandler
        AddHandler Models.RemovedItem, AddressOf ModelRemovedHandler
    End Sub

    ''' <summary>
    ''' Attaches the same two Models handlers that the constructors attach, for objects brought up
    ''' through INeedsInitialization.
    ''' </summary>
    Public Overridable Sub Initialize() Implements INeedsInitialization.Initialize
        AddHandler Models.AddedItem, AddressOf ModelAddedHandler
        AddHandler Models.RemovedItem, AddressOf ModelRemovedHandler
    End Sub
#End Region

#Region "Models"
    ''' <summary>
    ''' Runs after a model joins _Models: points the model at this table and, once a view list
    ''' exists, appends it there unless the view already holds it. Should the insert made by
    ''' ViewModelAddedHandler raise this event, that Contains check is what keeps the model from
    ''' appearing twice in the view.
    ''' </summary>
    Private Sub ModelAddedHandler(sender As IList(Of Model), item As Model)
        item.Table = Me
        If _ViewModels IsNot Nothing AndAlso Not CType(_ViewModels, IList).Contains(item) Then
            CType(_ViewModels, IList).Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Clears the model's back-reference and, when a view list exists, drops the model from it as
    ''' well.
    ''' </summary>
    Private Sub ModelRemovedHandler(sender As IList(Of Model), item As Model)
        item.Table = Nothing
        If _ViewModels IsNot Nothing Then
            CType(_ViewModels, IList).Remove(item)
        End If
    End Sub

    ''' <summary>
    ''' Returns the owned list itself, so adds and removes made by callers fire the handlers above.
    ''' </summary>
    Public ReadOnly Property Models As ExtendedList(Of Model)
        Get
            Return _Models
        End Get
    End Property

    ''' <summary>
    ''' Linear search by identifier; returns the first match, or Nothing when no model carries that
    ''' Guid.
    ''' </summary>
    Public Function GetModel(guid As Guid) As Model
        For Each M In Models
            If M.guid.Equals(guid) Then
                Return M
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Cache for the view list, left untyped so it can hold either an ExtendedList(Of Model) or an
    ''' ExtendedList(Of T) from the generic overload; both overloads share it, so whichever runs
    ''' first decides the list every later call receives.
    ''' </summary>
    Private _ViewModels = Nothing

    ''' <summary>
    ''' Builds the view list on first call by copying _Models in order and returns the cached list
    ''' afterwards. The handlers are attached only after the copy, so the initial fill does not flow
    ''' back into _Models.
    ''' </summary>
    Public Function GetViewModels(type As System.Type) As ExtendedList(Of Model)
        If _ViewModels Is Nothing Then
            Dim Vm As New ExtendedList(Of Model)
            For Each M In _Models
                Vm.Add(M)
            Next
            AddHandler Vm.AddedItem, AddressOf ViewModelAddedHandler(Of Model)
            AddHandler Vm.RemovedItem, AddressOf ViewModelRemovedHandler(Of Model)
            _ViewModels = Vm
        End If
        Return _ViewModels
    End Function

    ''' <summary>
    ''' Generic form of the same lazy build. Each model is converted to T as it is added, so every
    ''' model in the table must be a T for the first call to succeed.
    ''' </summary>
    Public Function GetViewModels(Of T As Model)() As ExtendedList(Of T)
        If _ViewModels Is Nothing Then
            Dim Vm As New ExtendedList(Of T)
            For Each M In _Models
                Vm.Add(M)
            Next
            AddHandler Vm.AddedItem, AddressOf ViewModelAddedHandler
            AddHandler Vm.RemovedItem, AddressOf ViewModelRemovedHandler
            _ViewModels = Vm
        End If
        Return _ViewModels
    End Function

    ''' <summary>
    ''' Mirrors an add made in the view list into _Models, keeping the order aligned. The insert
    ''' position defaults to the end, and when the view holds the item its view index is used
    ''' instead. Example: the view holds A, B, C and X is inserted at index 1, giving A, X, B, C; X
    ''' is absent from _Models, so index becomes 1 and _Models also becomes A, X, B, C. An item
    ''' already in _Models is left where it is.
    ''' </summary>
    Private Sub ViewModelAddedHandler(Of T As Model)(sender As IList(Of T), item As T)
        If Not _Models.Contains(item) Then
            Dim index = _Models.Count
            If _ViewModels IsNot Nothing Then
                Dim Vm = DirectCast(_ViewModels, ExtendedList(Of T))
                If Vm.Contains(item) Then
                    index = Vm.IndexOf(item)
                End If
            End If
            _Models.Insert(index, item)
        End If
    End Sub

    ''' <summary>
    ''' Mirrors a view-list removal into _Models without first checking whether the item is there.
    ''' </summary>
    Private Sub ViewModelRemovedHandler(Of T As Model)(sender As IList(Of T), item As T)
        _Models.Remove(item)
    End Sub
#End Region

#Region "BimEquipmentCategory"
    ''' <summary>
    ''' Per-instance schema description for the category column, built when the object's fields are
    ''' initialized.
    ''' </summary>
    Protected _BimEquipmentCategorySchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , 1, , , , ColumnCategories.Cat_General, 20, , )
    ''' <summary>
    ''' Read-only property that returns the (localized edition of the) Table's BimEquipmentCategory
    ''' </summary>
    <SchemaInfo("GridGroupModels")>
    <SchemaInfo("PropertyGridPropertyGroupModels")>
    Public ReadOnly Property BimEquipmentCategory As String
        Get
            ' Looked up on every read: the manager resolves this table's category and then returns
            ' its localized name, so nothing is stored on the table and there is no setter.
            Dim C = Manager.Instance.GetModelTableCategory(Me)
            Return Manager.Instance.GetLocalizedCategoryName(C)
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Returns the owned URL list itself; unlike Models, no handlers are attached to it.
    ''' </summary>
    Public ReadOnly Property Urls As ExtendedList(Of Url)
        Get
            Return _Urls
        End Get
    End Property

    <SchemaInfo("SortNo")>
    Public Property SortNo As Integer
        Set(value As Integer)
            _SortNo.Value = value
        End Set
        Get
            Return _SortNo.Value
        End Get
    End Property

    ''' <summary>
    ''' Used with 'Online Library' functionality to fetch files from a custom Webserver's online repository per ModelTable Type
    ''' </summary>
    Public Overridable ReadOnly Property OnlineLibNamePrefix() As String
        Get
            Return ""
        End Get
    End Property

#Region "Names"
    ''' <summary>
    ''' Per-instance schema description for the Name column.
    ''' </summary>
    Protected _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , 1, , , , ColumnCategories.Cat_General, , , )
    <SchemaInfo("Name")>
    <SchemaInfo("GridGroupModels")>
    <SchemaInfo("RelationHeadersColumn1")>
    <SchemaInfo("PropertyGridPropertyGroupModels")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property Name As String
        Set(value As String)
            ' The setter writes only the slot matching the current language, compared after
            ' ToLowerInvariant, so "German" writes NameGerman. A language outside this list makes
            ' the assignment do nothing.
            Dim Lang = Applications.Application.Current.Language
            Select Case Lang.ToLowerInvariant
                Case "greek" : NameGreek = value
                Case "english" : NameEnglish = value
                Case "czech" : NameCzech = value
                Case "danish" : NameDanish = value
                Case "dutch" : NameDutch = value
                Case "finnish" : NameFinnish = value
                Case "french" : NameFrench = value
                Case "german" : NameGerman = value
                Case "hungarian" : NameHungarian = value
                Case "icelandic" : NameIcelandic = value
                Case "italian" : NameItalian = value
                Case "norwegian" : NameNorwegian = value
                Case "polish" : NamePolish = value
                Case "portuguese" : NamePortuguese = value
                Case "romanian" : NameRomanian = value
                Case "russian" : NameRussian = value
                Case "slovak" : NameSlovak = value
                Case "slovenian" : NameSlovenian = value
                Case "spanish" : NameSpanish = value
                Case "swedish" : NameSwedish = value
                Case "turkish" : NameTurkish = value
            End Select
        End Set
        Get
            ' The getter uses the same mapping but throws for an unlisted language, so ToString
            ' and FullName also fail while such a language is current.
            Dim Lang = Applications.Application.Current.Language
            Select Case Lang.ToLowerInvariant
                Case "greek" : Return NameGreek
                Case "english" : Return NameEnglish
                Case "czech" : Return NameCzech
                Case "danish" : Return NameDanish
                Case "dutch" : Return NameDutch
                Case "finnish" : Return NameFinnish
                Case "french" : Return NameFrench
                Case "german" : Return NameGerman
                Case "hungarian" : Return NameHungarian
                Case "icelandic" : Return NameIcelandic
                Case "italian" : Return NameItalian
                Case "norwegian" : Return NameNorwegian
                Case "polish" : Return NamePolish
                Case "portuguese" : Return NamePortuguese
                Case "romanian" : Return NameRomanian
                Case "russian" : Return NameRussian
                Case "slovak" : Return NameSlovak
                Case "slovenian" : Return NameSlovenian
                Case "spanish" : Return NameSpanish
                Case "swedish" : Return NameSwedish
                Case "turkish" : Return NameTurkish
                Case Else : Throw New Exception("language?")
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Each per-language property passes straight through to its own TString field and can be read
    ''' or written regardless of the current language.
    ''' </summary>
    <SchemaInfo("NameGreek")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameGreek As String
        Set(value As String)
            _NameGreek.Value = value
        End Set
        Get
            Return _NameGreek.Value
        End Get
    End Property
    <SchemaInfo("NameCzech")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameCzech As String
        Set(value As String)
            _NameCzech.Value = value
        End Set
        Get
            Return _NameCzech.Value
        End Get
    End Property
    <SchemaInfo("NameDanish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameDanish As String
        Set(value As String)
            _NameDanish.Value = value
        End Set
        Get
            Return _NameDanish.Value
        End Get
    End Property
    <SchemaInfo("NameDutch")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameDutch As String
        Set(value As String)
            _NameDutch.Value = value
        End Set
        Get
            Return _NameDutch.Value
        End Get
    End Property
    <SchemaInfo("NameEnglish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameEnglish As String
        Set(value As String)
            _NameEnglish.Value = value
        End Set
        Get
            Return _NameEnglish.Value
        End Get
    End Property
    <SchemaInfo("NameFinnish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameFinnish As String
        Set(value As String)
            _NameFinnish.Value = value
        End Set
        Get
            Return _NameFinnish.Value
        End Get
    End Property
    <SchemaInfo("NameFrench")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameFrench As String
        Set(value As String)
            _NameFrench.Value = value
        End Set
        Get
            Return _NameFrench.Value
        End Get
    End Property
    <SchemaInfo("NameGerman")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameGerman As String
        Set(value As String)
            _NameGerman.Value = value
        End Set
        Get
            Return _NameGerman.Value
        End Get
    End Property
    <SchemaInfo("NameHungarian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameHungarian As String
        Set(value As String)
            _NameHungarian.Value = value
        End Set
        Get
            Return _NameHungarian.Value
        End Get
    End Property
    <SchemaInfo("NameIcelandic")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameIcelandic As String
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
        Get
            Return _NameIcelandic.Value
        End Get
    End Property
    <SchemaInfo("NameItalian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameItalian As String
        Set(value As String)
            _NameItalian.Value = value
        End Set
        Get
            Return _NameItalian.Value
        End Get
    End Property
    <SchemaInfo("NameNorwegian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameNorwegian As String
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
        Get
            Return _NameNorwegian.Value
        End Get
    End Property
    <SchemaInfo("NamePolish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NamePolish As String
        Set(value As String)
            _NamePolish.Value = value
        End Set
        Get
            Return _NamePolish.Value
        End Get
    End Property
    <SchemaInfo("NamePortuguese")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NamePortuguese As String
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
        Get
            Return _NamePortuguese.Value
        End Get
    End Property
    <SchemaInfo("NameRomanian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameRomanian As String
        Set(value As String)
            _NameRomanian.Value = value
        End Set
        Get
            Return _NameRomanian.Value
        End Get
    End Property
    <SchemaInfo("NameRussian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameRussian As String
        Set(value As String)
            _NameRussian.Value = value
        End Set
        Get
            Return _NameRussian.Value
        End Get
    End Property
    <SchemaInfo("NameSlovak")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameSlovak As String
        Set(value As String)
            _NameSlovak.Value = value
        End Set
        Get
            Return _NameSlovak.Value
        End Get
    End Property
    <SchemaInfo("NameSlovenian")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameSlovenian As String
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
        Get
            Return _NameSlovenian.Value
        End Get
    End Property
    <SchemaInfo("NameSpanish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameSpanish As String
        Set(value As String)
            _NameSpanish.Value = value
        End Set
        Get
            Return _NameSpanish.Value
        End Get
    End Property
    <SchemaInfo("NameSwedish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameSwedish As String
        Set(value As String)
            _NameSwedish.Value = value
        End Set
        Get
            Return _NameSwedish.Value
        End Get
    End Property
    <SchemaInfo("NameTurkish")>
    <TypeConverter(GetType(LocStringConverter))>
    Public Property NameTurkish As String
        Set(value As String)
            _NameTurkish.Value = value
        End Set
        Get
            Return _NameTurkish.Value
        End Get
    End Property
#End Region

    <SchemaInfo("Notes")>
    Public Property Notes As String
        Set(value As String)
            _Notes.Value = value
        End Set
        Get
            Return _Notes.Value
        End Get
    End Property
    <SchemaInfo("Image")>
    <SchemaInfo("ManufacturerImage")>
    Public Property Image As String
        Set(value As String)
            _Image.Value = value
        End Set
        Get
            Return _Image.Value
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the picture only as base64. The getter decodes that text when present and
    ''' otherwise loads the file named by Image, building its result on each read rather than
    ''' caching it; CreateImageFilesFromBase64 disposes what it receives.
    ''' </summary>
    <SchemaInfo("ImageB64")>
    <TypeConverter(GetType(UI.PropertyGridBitmapConverter))>
    Public Overridable Property ImageBitmap As Drawing.Image
        Set(value As Drawing.Image)
            _ImageB64.Value = Imaging.Utils.ImageToBase64(value)
        End Set
        Get
            ' Example: with _ImageB64 empty and Image naming a file, the picture comes from that
            ' file; once a bitmap has been assigned, the base64 text wins even if Image still
            ' names a file.
            If _ImageB64.Value <> "" Then
                Return Imaging.Utils.ImageFromBase64(_ImageB64.Value)
            Else
                Return Imaging.Utils.GetImage(Image)
            End If
        End Get
    End Property

    <SchemaInfo("DimensionDrawing")>
    Public Property DimensionDrawing As String
        Set(value As String)
            _DimensionDrawing.Value = value
        End Set
        Get
            Return _DimensionDrawing.Value
        End Get
    End Property

    ''' <summary>
    ''' Same base64-first rule as ImageBitmap, applied to the dimension drawing and its path.
    ''' </summary>
    <SchemaInfo("DimensionDrawingB64")>
    <TypeConverter(GetType(UI.PropertyGridBitmapConverter))>
    Public Property DimensionDrawingBitmap As Drawing.Image
        Set(value As Drawing.Image)
            _DimensionDrawingB64.Value = Imaging.Utils.ImageToBase64(value)
        End Set
        Get
            If _DimensionDrawingB64.Value <> "" Then
                Return Imaging.Utils.ImageFromBase64(_DimensionDrawingB64.Value)
            Else
                Return Imaging.Utils.GetImage(DimensionDrawing)
            End If
        End Get
    End Property

    <SchemaInfo("MadeBy")>
    Public Property MadeBy As String
        Set(value As String)
            _MadeBy.Value = value
        End Set
        Get
            Return _MadeBy.Value
        End Get
    End Property

    ''' <summary>
    ''' Readonly cathalog FullName property
    ''' </summary>
    <SchemaInfo("FullName")>
    Public ReadOnly Property FullName As String
        Get
            ' Three outcomes, keyed on the "-" text: with manufacturer M, category C and name N
            ' the result is "M , C , N"; with only the manufacturer set it is "M , N"; with no
            ' manufacturer it is just N, even when a category is present.
            If Me.ManufacturerName <> "-" And Me.CategoryName <> "-" Then
                Return String.Format("{0} , {1} , {2}", Me.ManufacturerName, Me.CategoryName, Me.Name)
            ElseIf Me.ManufacturerName <> "-" And Me.CategoryName = "-" Then
                Return String.Format("{0} , {1}", Me.ManufacturerName, Me.Name)
            Else
                Return Me.Name
            End If
        End Get
    End Property

    <SchemaInfo("Standards")>
    Public Property Standards As String
        Set(value As String)
            _Standards.Value = value
        End Set
        Get
            Return _Standards.Value
        End Get
    End Property

    <SchemaInfo("Category", True, False, ColumnCategories.Cat_General, "UI_Category")>
    <SchemaInfo("CategoryOuter", True, False, ColumnCategories.Cat_General, "UI_Category")>
    <TypeConverter(GetType(ModelTableRefConverter))>
    Public Property Category As Models.Category
        Set(value As Models.Category)
            ' The name copy is refreshed on every assignment so CategoryName still has a value
            ' whenever Category later returns Nothing; assigning Nothing resets it to "-".
            _Category.Obj = value
            If value Is Nothing Then
                _CategoryName.Value = "-"
            Else
                _CategoryName.Value = value.Name
            End If
        End Set
        Get
            Return _Category.Obj
        End Get
    End Property

    <SchemaInfo("Manufacturer")>
    <SchemaInfo("ManufacturerOuter")>
    <TypeConverter(GetType(ModelTableRefConverter))>
    Public Property Manufacturer As Libraries.Manufacturer
        Set(value As Libraries.Manufacturer)
            ' Same pattern for the manufacturer; this also overwrites any name set earlier through
            ' SetAlternativeManufacturerName.
            _Manufacturer.Obj = value
            If value Is Nothing Then
                _ManufacturerName.Value = "-"
            Else
                _ManufacturerName.Value = value.Name
            End If
        End Set
        Get
            Return _Manufacturer.Obj
        End Get
    End Property
    ''' <summary>
    ''' Readonly ManufacturerName property would be used for Manufacturer lookup
    ''' </summary>
    <SchemaInfo("ManufacturerName")>
    Public ReadOnly Property ManufacturerName As String
        Get
            ' A manufacturer object always wins and supplies its current name; the stored text,
            ' "-" or an alternative name, is returned only when there is none.
            If Me.Manufacturer Is Nothing Then
                Return _ManufacturerName.Value
            Else
                Return Me.Manufacturer.Name
            End If
        End Get
    End Property
    ''' <summary>
    ''' Only the stored fallback changes, so the alternative name shows through ManufacturerName and
    ''' FullName only while Manufacturer is Nothing, and the next Manufacturer assignment replaces
    ''' it.
    ''' </summary>
    Public Sub SetAlternativeManufacturerName(AltName As String)
        _ManufacturerName.Value = AltName
    End Sub

    ''' <summary>
    ''' Schema description for ManufacturerImage, marked as an image column.
    ''' </summary>
    Protected _ManufacturerImageSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , 1, , , , ColumnCategories.Cat_General, SchemaInfo.PropType.stImage, , )
    ''' <summary>
    ''' Reads and writes pass through to the manufacturer object; with no manufacturer a write is
    ''' dropped and a read returns an empty string.
    ''' </summary>
    Public Property ManufacturerImage As String
        Set(value As String)
            If Me.Manufacturer IsNot Nothing Then
                Me.Manufacturer.Image = value
            End If
        End Set
        Get
            If Me.Manufacturer Is Nothing Then
                Return ""
            Else
                Return Me.Manufacturer.Image
            End If
        End Get
    End Property

    Protected _ManufacturerWebsiteSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, , , , , 1, , , , ColumnCategories.Cat_General, 20, , )
    ''' <summary>
    ''' Same pass-through as ManufacturerImage, applied to the manufacturer's website.
    ''' </summary>
    Public Property ManufacturerWebsite As String
        Set(value As String)
            If Me.Manufacturer IsNot Nothing Then
                Me.Manufacturer.Website = value
            End If
        End Set
        Get
            If Me.Manufacturer Is Nothing Then
                Return ""
            Else
                Return Me.Manufacturer.Website
            End If
        End Get
    End Property

    ''' <summary>
    ''' Readonly CategoryName property would be used for Category lookup
    ''' </summary>
    <SchemaInfo("CategoryName")>
    Public ReadOnly Property CategoryName As String
        Get
            ' Category counterpart of ManufacturerName: the object's current name first, otherwise
            ' the cached copy.
            If Me.Category Is Nothing Then
                Return _CategoryName.Value
            Else
                Return Me.Category.Name
            End If
        End Get
    End Property

    <SchemaInfo("CreationDate")>
    Public Property CreationDate As Date
        Set(value As Date)
            _CreationDate.Value = value
        End Set
        Get
            Return _CreationDate.Value
        End Get
    End Property

    <SchemaInfo("LastRevision")>
    Public Property LastRevision As Date
        Set(value As Date)
            _LastRevision.Value = value
        End Set
        Get
            Return _LastRevision.Value
        End Get
    End Property

    <SchemaInfo("UploadDate")>
    Public Property UploadDate As Date
        Set(value As Date)
            _UploadDate.Value = value
        End Set
        Get
            Return _UploadDate.Value
        End Get
    End Property

#Region "Table and model properties"
    ''' <summary>
    '''  List of property names that are VISIBLE in the Table Grid. THE LIST MUST CONTAIN ABSOLUTE MINIMUM PROPERTY NAMES AND BE OVERRIDEN IF NEEDED
    ''' </summary>
    Public Overridable ReadOnly Property TableVisibleColumns As List(Of String)
        Get
            ' A new list is built on each read, so a caller may add to it without affecting later
            ' reads; derived tables override to extend it.
            Dim PropertyList As New List(Of String)
            PropertyList.AddRange({"ManufacturerName", "CategoryName", "Name", "MadeBy", "CreationDate", "LastRevision", "UploadDate"})
            Return PropertyList
        End Get
    End Property


    ''' <summary>
    '''  List of property names that correspond to a Properties Grid.
    ''' </summary>
    Public Overridable ReadOnly Property TableVisibleProperties As List(Of String)
        Get
            ' Built with NameOf, so renaming one of these members breaks the build rather than
            ' silently dropping a row from the grid.
            Return New List(Of String) From {
                NameOf(BimEquipmentCategory),
                NameOf(ManufacturerName),
                NameOf(ManufacturerWebsite),
                NameOf(ManufacturerImage),
                NameOf(CategoryName),
                NameOf(Name),
                NameOf(NameEnglish),
                NameOf(Notes),
                NameOf(Image),
                NameOf(DimensionDrawing),
                NameOf(Standards),
                NameOf(MadeBy),
                NameOf(CreationDate),
                NameOf(LastRevision),
                NameOf(UploadDate)
            }
        End Get
    End Property

    ''' <summary>
    '''  List of property names that are VISIBLE in the Model Grid. THE LIST MUST CONTAIN ABSOLUTE MINIMUM PROPERTY NAMES AND BE OVERRIDEN IF NEEDED
    ''' </summary>
    Public Overridable ReadOnly Property ModelVisibleProperties As List(Of String)
        Get
            ' Only Name uses NameOf; the other entries are plain strings because they are not
            ' members of this class, so their spelling must match whatever they refer to.
            Return {
                        NameOf(Name),
                        "CatalogueNo",
                        "ProductDataSheet",
                        "UNBOUND_PDFButton",
                        "UNBOUND_GSearch",
                        "UNBOUND_DataSource"
                   }.ToList
        End Get
    End Property

    ''' <summary>
    '''  List of property names that must be hidden in the GridGroupModels when Group Row Count is zero.
    ''' </summary>
    Public Overridable ReadOnly Property ModelHiddenColumnsIfRowsAreZero As List(Of String)
        Get
            ' Empty by default, so no columns are hidden for empty groups unless a derived table
            ' lists some.
            Return New List(Of String)
        End Get
    End Property


    ''' <summary>
    '''  List of groups of secondary property names in the VISIBLE Model Grid.
    ''' </summary>
    Public Overridable ReadOnly Property ModelGroupProperties As List(Of TSystem.Triple(Of String, String(), Color))
        Get
            ' The group's color is read from the shared grid color dictionary using the same name
            ' as the group entry, and the column list repeats ModelVisibleProperties.
            Dim ColorDictionary = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
            Dim L As New List(Of TSystem.Triple(Of String, String(), Color))
            L.Add(New TSystem.Triple(Of String, String(), Color)(NameOf(UI.GridGroupModels),
                                                          {
                                                            NameOf(Name),
                                                            "CatalogueNo",
                                                            "ProductDataSheet",
                                                            "UNBOUND_PDFButton",
                                                            "UNBOUND_GSearch",
                                                            "UNBOUND_DataSource"
                                                          },
                                                          ColorDictionary(NameOf(UI.GridGroupModels))))
            Return L
        End Get
    End Property

    ''' <summary>
    ''' Returns the keys of Panel GuiModule classes that implement Model Panels
    ''' corresponding to this ModelTable. For each Key defined a matching Panel must appear subclassing BaseModelPanel
    ''' named: "ModelSpecificPanel c" as per example below:
    '''     A table keyed as "Cat_SteelSections" with key "RSTR" must contain a GuiModule class named "Cat_SteelSections_RSTR" of type BaseModelPanel
    '''     and a Properties file named: "Cat_SteelSections_RSTR.Properties" containing localized edidions of the Form definition.
    ''' </summary>
    ''' <remarks>Must be overriden as needed by a ModelTable that implements relative Panels...</remarks>
    Public Overridable ReadOnly Property ModelPanelKeys As String()
        Get
            ' Empty default: a table with no model-specific panels reports no keys, and
            ' GetModelPanel returns Nothing.
            Return {}
        End Get
    End Property

    ''' <summary>
    ''' Default factory returns Nothing for every key; tables that list keys in ModelPanelKeys
    ''' override this to build the matching panel for the given units and language.
    ''' </summary>
    Public Overridable Function GetModelPanel(key As String, units As Units, language As String) As IModelSpecificPanel
        Return Nothing
    End Function
#End Region


#Region "Overrides"
    ''' <summary>
    ''' Uses the language-dependent Name, so display text follows the current language and throws
    ''' under an unhandled one.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return Me.Name
    End Function

    ''' <summary>
    ''' Reloads both pictures from their file paths and stores them as base64, so the object carries
    ''' its images independently of the files; from then on the bitmap getters use the base64 text
    ''' and ignore the paths.
    ''' </summary>
    Public Overridable Sub UpdateBase64ImagesFromPaths()
        ImageBitmap = Imaging.Utils.GetImage(Image)
        DimensionDrawingBitmap = Imaging.Utils.GetImage(DimensionDrawing)
    End Sub

    ''' <summary>
    ''' Reverse of UpdateBase64ImagesFromPaths: writes each available picture into FolderPath and
    ''' points the matching path property at the new file.
    ''' </summary>
    Public Sub CreateImageFilesFromBase64(FolderPath As String, Optional ClearBase64Data As Boolean = True)
        ' ImageBitmap comes from base64 or, failing that, from the file at Image, so a file is
        ' written whenever either source yields a picture.
        Dim Img = ImageBitmap
        If Img IsNot Nothing Then
            ' The existing path's file name is reused, so a path ending in logo.png is written as
            ' logo.png inside FolderPath; with no path a new Guid string is used, without any
            ' extension.
            Dim Filename = System.Guid.NewGuid.ToString
            If Image <> "" Then
                Filename = System.IO.Path.GetFileName(Image)
            End If
            Dim Path = CombinePaths(FolderPath, Filename)
            ' Folder creation, save, path update and base64 clearing run as one block; if any step
            ' throws, the exception is discarded and the remaining steps are skipped, so a failed
            ' save leaves both Image and the base64 text as they were.
            Try
                System.IO.Directory.CreateDirectory(FolderPath)
                Img.Save(Path)
                Image = Path
                ' With ClearBase64Data False the picture exists both as a file and as base64, and
                ' the base64 copy still takes priority on reads.
                If ClearBase64Data Then
                    _ImageB64.Value = ""
                End If
            Catch ex As Exception
            End Try
            ' Disposed whether or not the save succeeded.
            Img.Dispose()
        End If
        ' The dimension drawing goes through the same steps with its own path and base64 field.
        Dim DrawingImg = DimensionDrawingBitmap
        If DrawingImg IsNot Nothing Then
            Dim Filename = System.Guid.NewGuid.ToString
            If DimensionDrawing <> "" Then
                Filename = System.IO.Path.GetFileName(DimensionDrawing)
            End If
            Dim Path = CombinePaths(FolderPath, Filename)
            Try
                System.IO.Directory.CreateDirectory(FolderPath)
                DrawingImg.Save(Path)
                DimensionDrawing = Path
                If ClearBase64Data Then
                    _DimensionDrawingB64.Value = ""
                End If
            Catch ex As Exception
            End Try
            DrawingImg.Dispose()
        End If
    End Sub

#End Region

#Region "Enumerations"
    ''' <summary>
    ''' For use with BaseTable and Panel methods that control whether the current Model select by User can be removed.
    ''' </summary>
    Public Enum CannotRemoveReason
        ''' <summary>
        ''' None is the first member, so it is the value a variable of this type holds before
        ''' anything is assigned.
        ''' </summary>
        None
        IsUniqueFamily
        IsDefaultFamily
        IsUsedInProject
        Is400vMotors
        IsUniqueFamilyLVGenerator
        IsUniqueFamilyMVGenerator
        IsUniqueFamilyLVTransformer
        IsUniqueFamilyMVTransformer
        IsUsedInFloorSystems
        ''' <summary>The table is the project's last table of DC generators.</summary>
        CannotRemoveBecauseItIsTheLastDCGeneratorTable
    End Enum
#End Region


    ''' <summary>
    ''' Returns the default Model (for currently opened Project) when Model is not explicitly selected.
    ''' </summary>
    ''' <remarks>Must be overriden as needed</remarks>
    Public Overridable Function GetDefaultModel() As Model
        ' The default choice is the model list's FirstItem; derived tables override this to choose
        ' differently.
        Return Models.FirstItem
    End Function


End Class
