Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel
Imports System.Xml
Imports VelmeMex.Serialization
Imports VelmeMex.Applications
Imports VelmeMex.TSystem
Imports System.IO
Imports VelmeMex.Reflection
Imports System.ComponentModel


''' <summary>
''' Product library for one category. It holds the manufacturers, the model tables and the
''' favourites, and it is shown in the unit system held in _Units. Look-ups match by guid or by
''' reference, not by value.
''' </summary>
Public Class ProductsLibrary
    Inherits ObjectLibrary
    Implements ILibraryWithUnits

    ''' <summary>
    ''' stores product's category
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Category As New TInteger
    ''' <summary>
    ''' stores unit
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Units As New ObjectReference
    ''' <summary>
    ''' Manufacturers in library
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Manufacturers As New TList(Of Manufacturer)
    ''' <summary>
    ''' List of product families
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Tables As New TList(Of ModelTable)
    ''' <summary>
    ''' Favorite tables in library
    ''' </summary>
    ''' <remarks></remarks>
    Protected _Favorites As New TList(Of Favorite(Of ModelTable))

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Used by LoadFrom, where the category is not known before the file is opened.
    ''' </summary>
    Protected Sub New(ByVal type As LibraryType)
        MyBase.New(type)
    End Sub

    ''' <summary>
    ''' Creates a new product library for Category and set its type  
    ''' </summary>
    ''' <param name="Category">Category of products in library</param>
    ''' <param name="type"></param>
    ''' <remarks></remarks>
    Protected Sub New(ByVal Category As Categories, ByVal type As LibraryType, ByVal units As Units)
        ' The lists are cleared so a new library always starts with no tables or manufacturers
        ' before any file is opened into it.
        MyBase.New(type)
        _Category.Value = Category
        _Units.Obj = units
        Me.Tables.Clear()
        Me.Manufacturers.Clear()
    End Sub

    ''' <summary>
    ''' Load default library for category
    ''' </summary>
    ''' <param name="category"></param>
    ''' <param name="type"></param>
    ''' <returns>Loaded library/new if not found</returns>
    ''' <remarks></remarks>
    Public Shared Function Load(ByVal category As Categories, ByVal type As LibraryType) As ProductsLibrary
        Return Load(category, type, New Units)
    End Function

    ''' <summary>
    ''' An imported library whose file is missing is first saved empty at the default path, so
    ''' the Open call below has a file to read. Other library types are opened without that
    ''' step.
    ''' </summary>
    Public Shared Function Load(ByVal category As Categories, ByVal type As LibraryType, ByVal units As Units) As ProductsLibrary
        Dim library As New ProductsLibrary(category, type, units)
        Dim sLibraryFileName As String = Manager.Instance.GetLibraryFilename(category)
        library.Filename = Path.Combine(library.LibraryFolder(type), sLibraryFileName)
        If Not File.Exists(library.Filename) Then
            If type = LibraryType.Imported Then
                library.SaveAs(library.Filename)
            End If
        End If
        ' Tables are cleared before opening so that opened tables are not added to any that
        ' are already present.
        library.Tables.Clear()
        ObjectLibrary.Open(library)
        library.UpdateViewUnits()
        Return library
    End Function


    ''' <summary>
    ''' Loads a library from a specific file
    ''' </summary>
    ''' <param name="filename"></param>
    ''' <param name="units"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function LoadFrom(ByVal filename As String, ByVal units As Units) As ProductsLibrary
        Dim library As New ProductsLibrary(LibraryType.Imported)
        library.Filename = filename
        library.Units = units
        library.Tables.Clear()
        ObjectLibrary.Open(library)
        library.UpdateViewUnits()
        Return library
    End Function

    ''' <summary>
    ''' A missing file is not an error here. The library stays empty but still gets its view
    ''' units applied.
    ''' </summary>
    Friend Sub New(ByVal Category As Categories, ByVal type As LibraryType, ByVal units As Units, ByVal Filepath As String)
        Me.New(Category, type, units)
        Me.Filename = Filepath
        If File.Exists(Me.Filename) Then
            ObjectLibrary.Open(Me)
        End If
        Me.UpdateViewUnits()
    End Sub

    Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
        Me.Units.UpdateObjectViewUnits(Me)
    End Sub


    ''' <summary>
    ''' Units last applied to library
    ''' </summary>
    ''' <remarks></remarks>
    Private _LastUpdateUnits As Object

    ''' <summary>
    ''' Gets/Sets unit system for library
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Units() As units Implements ILibraryWithUnits.Units
        Get
            Return _Units.Obj
        End Get
        Set(ByVal value As Units)
            ' View units are only reapplied when the new units differ from those last applied,
            ' and always on the first assignment. Once units have been applied, value must not
            ' be Nothing, because EquivaletWith is called on it.
            If _LastUpdateUnits Is Nothing OrElse Not value.EquivaletWith(_LastUpdateUnits) Then
                _Units.Obj = value
                ' A separate Units instance is kept, so the next comparison is against the
                ' state at this update rather than against the object passed in.
                _LastUpdateUnits = New Units(Me.Units)
                UpdateViewUnits()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Convert al library to a specific unit systemm
    ''' </summary>
    ''' <param name="ToUnit">Unit code</param>
    ''' <remarks></remarks>
    Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements ILibraryWithUnits.ConvertUnit
        ' This changes the current Units object in place and records the result in _LastUpdateUnits.
        Me.Units.SetUnit(ToUnit, False)
        Me.Units.UpdateObjectViewUnits(Me)
        _LastUpdateUnits = New Units(Me.Units)
    End Sub

    ''' <summary>
    ''' Gets product's Category
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Category() As Categories
        Get
            Return _Category.Value
        End Get
    End Property

    ''' <summary>
    ''' Gets a Category's Category based on guid
    ''' </summary>
    ''' <param name="g">Category guid</param>
    ''' <returns>Requested Category or Category null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetCategoryByGuid(ByVal g As System.Guid) As Category
        ' Manufacturers are searched in list order, and the first category found wins.
        For Each Mf As Manufacturer In Me.Manufacturers
            Dim Category As Category = Mf.GetCategoryByGuid(g)
            If Category IsNot Nothing Then
                Return Category
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Gets a Category's Category based on name
    ''' </summary>
    ''' <param name="name">Category name</param>
    ''' <returns>Requested Category or Category null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetCategoryByName(ByVal name As String) As Category
        For Each Mf As Manufacturer In Me.Manufacturers
            Dim Category As Category = Mf.GetCategoryByName(name)
            If Category IsNot Nothing Then
                Return Category
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Manufacturers in library
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Manufacturers() As ExtendedList(Of Manufacturer)
        Get
            Return _Manufacturers
        End Get
    End Property

    ''' <summary>
    ''' Gets a manufacturer based on guid
    ''' </summary>
    ''' <param name="g">Manufacturer guid</param>
    ''' <returns>Requested manufacturer or manufacturer null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetManufacturerByGuid(ByVal g As System.Guid) As Manufacturer
        For Each Mf As Manufacturer In Me.Manufacturers
            ' Guids are compared through their string form.
            If Mf.guid.ToString = g.ToString Then
                Return Mf
            End If
        Next
        Return Nothing
    End Function

    Public Function GetManufacturerByName(ByVal Name As String) As Manufacturer
        For Each Mf As Manufacturer In Me.Manufacturers
            ' The name match ignores case, so "ACME" and "acme" give the same manufacturer.
            If Mf.Name.ToLowerInvariant = Name.ToLowerInvariant Then
                Return Mf
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Gets the tables for a specified manufacturer (each table is unit system dependent so are elements inside)
    ''' </summary>
    ''' <param name="Manufacturer"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetManufacturerTables(ByVal Manufacturer As Manufacturer, Optional ByVal SortField As String = "Name") As IList(Of ModelTable)
        Dim Tables As New List(Of ModelTable)
        ' The manufacturer is matched by reference, so it must be the instance held in this
        ' library, not an equal copy.
        Tables.AddRange(_Tables.GetItems(Function(item) item.Manufacturer Is Manufacturer, SortField, ListSortDirection.Ascending))
        Return Tables
    End Function
    ''' <summary>
    ''' Gets the tables for a specified category and its subcategories
    ''' </summary>
    ''' <param name="Category"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetCategoryTables(ByVal Category As Models.Category, Optional ByVal SortField As String = "Name") As IList(Of ModelTable)
        Dim Tables As New List(Of ModelTable)
        ' The category is matched by reference. The result holds this category's tables first,
        ' then each subcategory's tables, depth first.
        Tables.AddRange(_Tables.GetItems(Function(item) item.Category Is Category, SortField, ListSortDirection.Ascending))
        ' add tables in the same Category for the subcategories
        For Each Category2 As Models.Category In Category.SubCategories
            ' Subcategory tables are always sorted by Name, whatever SortField was passed.
            Tables.AddRange(GetCategoryTables(Category2, "Name"))
        Next
        Return Tables
    End Function

    ''' <summary>
    ''' Gets library tables
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Tables() As ExtendedList(Of ModelTable)
        Get
            Return _Tables
        End Get
    End Property

    ''' <summary>
    ''' Gets library tables sorted by a specified property
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property SortedTables(Optional ByVal sortProperty As String = "Name") As ExtendedList(Of ModelTable)
        Get
            ' A Nothing filter returns every table.
            Return _Tables.GetItems(Nothing, sortProperty, ListSortDirection.Ascending)
        End Get
    End Property

    ''' <summary>
    ''' Favorite Tables in TList format (sorted alpheticaly by manufacturers name)
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Favorites() As ExtendedList(Of Favorite(Of ModelTable))
        Get
            Return _Favorites
        End Get
    End Property

    ''' <summary>
    ''' Only imported libraries are handled. Favourites of a VelmeMex-type library are pointed
    ''' at the matching table in libVelmeMex, and favourites whose table is gone are dropped.
    ''' </summary>
    Public Sub ResolveFavorites(ByVal libVelmeMex As ProductsLibrary)
        If Me.Type = LibraryType.Imported Then
            Dim ToRemove As New List(Of Favorite(Of ModelTable))
            For Each F As Favorite(Of ModelTable) In _Favorites
                If F.LibType = LibraryType.VelmeMex Then
                    ' This is an exact string comparison against Guid.ToString, which gives
                    ' lower-case hyphenated text. ReferenceGuid must be stored in that form to
                    ' match.
                    Dim t As ModelTable = libVelmeMex.Tables.GetItem(Function(t2) t2.guid.ToString = F.ReferenceGuid)
                    If t IsNot Nothing Then
                        F.Reference = t
                    Else ' the table can no longer be found in lib velmemex
                        ToRemove.Add(F)
                    End If
                End If
            Next
            ' Removal is deferred until the loop over _Favorites has finished, so the
            ' collection is not changed while it is being enumerated.
            For Each F As Favorite(Of ModelTable) In ToRemove
                _Favorites.Remove(F)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Gets the favorite entry corresponding to a table
    ''' </summary>
    ''' <param name="table"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetTableFavorite(ByVal table As ModelTable) As Favorite(Of ModelTable)
        ' The table is matched by reference. A favourite whose Reference has not been resolved
        ' never matches.
        Return Favorites.GetItem(Function(f) f.Reference Is table)
    End Function

    ''' <summary>
    ''' Gets a Model Table based on guid
    ''' </summary>
    ''' <param name="guid">Model Table guid</param>
    ''' <returns>Requested Model Table or Model Table null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetTable(ByVal guid As System.Guid) As ModelTable
        Return GetTable(guid.ToString)
    End Function

    ''' <summary>
    ''' Gets a Model Table based on guid
    ''' </summary>
    ''' <param name="guid">Model Table guid</param>
    ''' <returns>Requested Model Table or Model Table null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetTable(ByVal guid As String) As ModelTable
        ' Case is ignored, but the text must use the same hyphenated layout that Guid.ToString
        ' produces.
        Return _Tables.GetItem(Function(item) item.guid.ToString.ToLowerInvariant.Equals(guid.ToLowerInvariant))
    End Function

    ''' <summary>
    ''' Gets a model based on guid
    ''' </summary>
    ''' <param name="guid">Model guid</param>
    ''' <returns>Requested Model or Model null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetModel(ByVal guid As System.Guid) As Model
        Return GetModel(guid.ToString)
    End Function
    Public Function GetModel(ByVal guid As String) As Model
        Dim _Model As Model = Nothing
        ' Tables are searched in list order, and the first model with the guid is returned.
        ' Nothing is returned if there is no match.
        For Each Table As ModelTable In _Tables
            Dim m As Model = Table.Models.GetItem(Function(item) item.guid.ToString.ToLowerInvariant.Equals(guid.ToLowerInvariant))
            If m IsNot Nothing Then
                Return m
            End If
        Next
        Return _Model
    End Function
    ''' <summary>
    ''' Gets a product table based on guid
    ''' </summary>
    ''' <param name="g">Table guid</param>
    ''' <returns>Requested product table or product table null (Nothing)</returns>
    ''' <remarks></remarks>
    Public Function GetProductTableByGuid(ByVal g As System.Guid) As ModelTable
        For Each productTable As ModelTable In Me.Tables
            If productTable.guid.ToString = g.ToString Then
                Return productTable
            End If
        Next
        Return Nothing
    End Function


    ''' <summary>
    ''' Library schema version
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides ReadOnly Property CurrentSchemaVersion() As System.Version
        Get
            ' Every category currently uses schema 1.0.0.0.
            Select Case Me.Category
                Case Else
                    Return New System.Version(1, 0, 0, 0)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Updates Library xml file to current schema
    ''' </summary>
    ''' <returns>Updation sucess status</returns>
    ''' <remarks></remarks>
    Protected Overrides Function UpdateSchema(Optional ByRef errors As String = "") As Boolean
        ' get the corresponding updater according to Category and type
        Dim updater As ProductsUpdater = Manager.Instance.GetProductsUpdater(Me.Category)
        ' The updater rewrites the library file on disk. The result is False when no updater
        ' exists for the category.
        If updater IsNot Nothing Then
            ' uptate and return result
            Return updater.UpgradeXmlFile(Me.CurrentSchemaVersion, Me.Filename, errors)
        Else
            ' The message is appended on a new line so earlier errors are kept.
            errors &= System.Environment.NewLine & "Updater not found for category: " & Me.Category
            Return False
        End If
    End Function


    ''' <summary>
    ''' Exports a manufacturer and its tables to a new library (keeps the categories)
    ''' </summary>
    ''' <param name="Manufacturer">Manufacturer to be exported</param>
    ''' <param name="DestinationPath">Destination library path</param>
    ''' <param name="UpdateImagesFromPaths">Update images from paths if True and saves new library</param>
    ''' <returns>Manufacturer new library</returns>
    ''' <remarks></remarks>
    Public Overridable Function ExportToNewLibrary(ByVal Manufacturer As Manufacturer, ByVal DestinationPath As String, Optional ByVal UpdateImagesFromPaths As Boolean = False) As ProductsLibrary
        Dim Tables As New List(Of ModelTable)
        Tables.AddRange(GetManufacturerTables(Manufacturer, "Name"))
        Return ExportToNewLibrary(Tables, DestinationPath, UpdateImagesFromPaths)
    End Function

    ''' <summary>
    ''' Exports tables to a new library (keeps the manufacturers and the categories)
    ''' </summary>
    ''' <param name="Tables">Tables to export</param>
    ''' <param name="DestinationPath">Destination library path</param>
    ''' <param name="UpdateImagesFromPaths">Update images from paths if True and saves new library</param>
    ''' <returns>Manufacturer new library</returns>
    ''' <remarks></remarks>
    Public Overridable Function ExportToNewLibrary(ByVal Tables As List(Of ModelTable), ByVal DestinationPath As String, Optional ByVal UpdateImagesFromPaths As Boolean = False) As ProductsLibrary
        ' Manufacturers are added once each, in the order of the first table that uses them.
        ' The tables themselves are added as the same instances.
        Dim NewLib As New ProductsLibrary(Me.Category, Me.Type, Me.Units)
        For Each Table As ModelTable In Tables
            If Not NewLib.Manufacturers.Contains(Table.Manufacturer) Then
                NewLib.Manufacturers.Add(Table.Manufacturer)
            End If
            NewLib.Tables.Add(Table)
        Next
        NewLib.SaveAs(DestinationPath)
        ' The saved file is reopened as a separate library. Image updates and the second save
        ' act on that library, not on the tables passed in.
        Dim ManLib As New ProductsLibrary(Me.Category, Me.Type, Me.Units, DestinationPath)
        If UpdateImagesFromPaths Then
            For Each Table As ModelTable In ManLib.Tables
                Table.UpdateBase64ImagesFromPaths()
            Next
            ManLib.Save()
        End If
        Return ManLib
    End Function
    Public Sub CompressLibrary(CompressedFilePath As String)
        Manager.Web.SaveAsLibf(CompressedFilePath, Me.Filename, Me.Category, Me.Type)
    End Sub
    ''' <summary>
    ''' The file must hold "&lt;category&gt;+&lt;type&gt;/&lt;base64 zip&gt;". For example, the
    ''' header "2+0" gives category 2 and type 0. Without a "/" separator, splt(1) does not
    ''' exist and an exception is thrown.
    ''' </summary>
    Public Shared Function DecompressLibrary(ByVal FilePath As String, ByVal Units As Units) As ProductsLibrary
        Dim libstr As String = File.ReadAllText(FilePath)
        ' The split is limited to two parts because the base64 payload can itself contain "/".
        Dim splt() As String = libstr.Split("/".ToCharArray, 2)
        Dim LibCategory As Categories = CInt(splt(0).Split("+".ToCharArray)(0))
        Dim LibType As LibraryType = CInt(splt(0).Split("+".ToCharArray)(1))
        Dim b64 As String = splt(1)
        Dim tmpfile As String = Applications.Application.Current.Folders.GetTempFilepath(".tmp", "", True)
        File.WriteAllBytes(tmpfile, System.Convert.FromBase64String(b64))
        Dim libFile As String = Applications.Application.Current.Folders.GetTempFilepath(".lib", "", True)
        Dim unzipErrors As String = ""
        Dim sucs As Boolean = FileSystem.UnZipFile(tmpfile, libFile, True, unzipErrors)
        ' A failed unzip returns Nothing, and unzipErrors is discarded.
        If Not sucs Then
            Return Nothing
        End If
        Dim [Lib] As ProductsLibrary = Manager.Instance.OpenLibraryInstance(LibCategory, LibType, Units, libFile)
        Return [Lib]
    End Function
    Public Shared Function GetManufacturerLib(ByVal LibCategory As Categories, ByVal LibFile As String, ByVal Units As Units, Optional ByVal LibType As LibraryType = Libraries.LibraryType.VelmeMex) As ProductsLibrary
        Dim [Lib] As ProductsLibrary = Manager.Instance.OpenLibraryInstance(LibCategory, LibType, Units, LibFile)
        Return [Lib]
    End Function

    ''' <summary>
    ''' Exports a complete library to a specific folder
    ''' </summary>
    ''' <param name="DesinationPath">Destination folder</param>
    ''' <remarks></remarks>
    Public Overridable Sub Export(ByVal DesinationPath As String)
        ' SaveAs changes Filename. It is restored so that this library keeps working on its
        ' original file.
        Dim backupLibFilename As String = Me.Filename
        Me.SaveAs(DesinationPath)
        ' keep the backup filename
        Me.Filename = backupLibFilename
    End Sub

    ''' <summary>
    ''' Import a library  to a specific filename
    ''' </summary>
    ''' <param name="SourcePath">source folder</param>
    ''' <remarks></remarks>
    Public Overridable Function Import(ByVal SourcePath As String) As Boolean
        ' The source is opened with this library's category, type and units. A missing source
        ' file gives an empty library, so nothing is imported and False is returned.
        Dim sourceLib As New ProductsLibrary(Me.Category, Me.Type, Me.Units, SourcePath)
        Return ImportGeneralProductData(sourceLib)
    End Function

    Protected Function ImportGeneralProductData(ByVal sourceLib As ProductsLibrary) As Boolean
        ' first add manufacturers if not already in the library
        Dim newManufacturerCount As Integer = 0
        ' Manufacturers are added first, so the copied tables can be re-pointed to
        ' manufacturer instances owned by this library. New manufacturers are added as the
        ' source's own instances, without copying.
        For Each manufacturer As Manufacturer In sourceLib.Manufacturers
            ' check if the Manufacturer is not already present
            Dim existingManufacturer As Manufacturer = GetManufacturerByGuid(manufacturer.guid)
            If existingManufacturer Is Nothing Then
                Manufacturers.Add(manufacturer)
                newManufacturerCount += 1
            Else
                ' keep existing manufacturer
                MsgBox(manufacturer.Name & " manufacturer already exists")
            End If
        Next

        ' add the new product tables
        Dim importCount As Integer = 0
        For Each productTable As ModelTable In sourceLib.Tables
            ' check if the table is not already present
            Dim existingTable As ModelTable = Me.GetTable(productTable.guid)
            If existingTable Is Nothing Then
                'copy the table to the library
                Dim copyTable As ModelTable = CopyUtil.GetCopy(Of ModelTable)(productTable)
                'keep the same guid
                copyTable.guid = New Guid(productTable.guid.ToString)
                ' update the references
                If productTable.Manufacturer IsNot Nothing Then
                    ' If the manufacturer already existed, the copy is pointed at the existing
                    ' instance rather than the source's one.
                    copyTable.Manufacturer = Me.GetManufacturerByGuid(productTable.Manufacturer.guid)
                End If
                If productTable.Category IsNot Nothing Then
                    ' The category is looked up through this library's manufacturers. If none
                    ' holds it, the copy ends up with no category.
                    copyTable.Category = Me.GetCategoryByGuid(productTable.Category.guid)
                End If
                Me.Tables.Add(copyTable)
                importCount += 1
            Else
                ' keep the existing table
                MsgBox(productTable.Name & " table already exists")
            End If
        Next
        ' Success means at least one manufacturer or table was added. For example, 0
        ' manufacturers and 2 tables gives "0 manufacturers, 2 families were imported." and
        ' True.
        If newManufacturerCount + importCount > 0 Then
            MsgBox(CStr(newManufacturerCount) & " manufacturers, " & CStr(importCount) & " families were imported.")
            Return True
        Else
            MsgBox("No manufacturer or product families were imported")
            Return False
        End If
    End Function

    ''' <summary>
    ''' Product libraries depend on no other library, so saving dependency versions does nothing
    ''' and updating dependencies always reports success.
    ''' </summary>
    Protected Overloads Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overloads Overrides Sub SaveDependenciesSchemaVersion()
    End Sub

    Protected Overloads Overrides Function UpdateDependenciesSchema(Optional ByRef Errors As String = "") As Boolean
        Return True
    End Function
End Class
