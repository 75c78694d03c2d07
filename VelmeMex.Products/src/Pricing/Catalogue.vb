' Keeps a pricing catalogue of suppliers, supplier items, priced items and per-category default
' suppliers, stored as an object library file. Catalogue owns the four lists and exposes them
' through IProductPricingCatalogue. Every lookup and the seeding of defaults go to a
' PricingCatalogueImplementation that works only through that interface. The file-backed instance
' comes from TryGetSharedLib, whose constructor loads the file, adds a generic supplier and a
' default supplier per product category when missing, and saves. Item ties one product model to
' its selected supplier item and takes its price from it.
Option Strict On

Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries

Namespace Pricing
    Public Class Catalogue
        Inherits ObjectLibrary
        Implements IProductPricingCatalogue
        ''' <summary>
        ''' Declared as Object and cast back in TryGetSharedLib. It stays Nothing until a call
        ''' obtains the in-use mark.
        ''' </summary>
        Private Shared _SharedLib As Object

        Sub New()
            ' Uses the same library type as the shared catalogue, but sets no file name and
            ' neither opens nor seeds anything.
            MyBase.New(CType(9999, LibraryType))
            _pci = New PricingCatalogueImplementation(Me)
        End Sub

        Private Sub New(ByVal type As LibraryType)
            MyBase.New(type)
            _pci = New PricingCatalogueImplementation(Me)
            ' Only library type 9999 gets its file in the user libraries folder; type 0 sets no
            ' file name here.
            Select Case type
                Case 0
                Case CType(9999, LibraryType)
                    Me.Filename = VelmeMex.Applications.Application.Current.Folders.UserLibrariesFolder("products_pricing_catalogue.lib")
            End Select
            ' Records whether the file existed before anything was added, which decides the reload
            ' step at the end.
            Dim opened As Boolean = System.IO.File.Exists(Me.Filename)
            If opened Then ObjectLibrary.Open(Me)
            ' Seeding runs after the load, so it only fills in what the file lacks. Each call
            ' returns True when it added something.
            Dim saveFile As Boolean = _pci.AddGenericSupplier()
            ' The call comes first in the Or, so it always runs. Its own AddGenericSupplier call
            ' finds the supplier added above and adds nothing.
            saveFile = _pci.AddDefaultSupplierCategories Or saveFile
            ' Saves when seeding changed anything, or when the 9999 library has no file yet, so a
            ' first run writes the file before it is read back below.
            If saveFile Or (Not System.IO.File.Exists(Me.Filename) And type = 9999) Then Me.Save()

            ' For a new file, the seeded objects in memory are dropped and the lists are reloaded
            ' from what was just saved. The catalogue then holds the loaded copies rather than the
            ' ones built above.
            If Not opened Then
                _Suppliers.Clear()
                _Items.Clear()
                _DefaultCategorySuppliers.Clear()
                ObjectLibrary.Open(Me)
            End If
        End Sub

        ''' <summary>
        ''' This library depends on no other library, so the dependency schema hooks below do
        ''' nothing and report success.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()

        End Sub

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function

        Private _pci As PricingCatalogueImplementation

        Private _Suppliers As New TList(Of Supplier)
        Private _SupplierItems As New TList(Of SupplierItem)
        Private _Items As New TList(Of Item)
        Private _DefaultCategorySuppliers As New TList(Of DefaultCategorySupplier)

        Public ReadOnly Property Suppliers As TSystem.ComponentModel.ExtendedList(Of Supplier) Implements IProductPricingCatalogue.Suppliers
            Get
                Return _Suppliers
            End Get
        End Property
        Public ReadOnly Property DefaultCategorySuppliers As TSystem.ComponentModel.ExtendedList(Of DefaultCategorySupplier) Implements IProductPricingCatalogue.DefaultCategorySuppliers
            Get
                Return _DefaultCategorySuppliers
            End Get
        End Property
        Public ReadOnly Property SupplierItems As TSystem.ComponentModel.ExtendedList(Of SupplierItem) Implements IProductPricingCatalogue.SupplierItems
            Get
                Return _SupplierItems
            End Get
        End Property
        Public ReadOnly Property Items As TSystem.ComponentModel.ExtendedList(Of Item) Implements IProductPricingCatalogue.Items
            Get
                Return _Items
            End Get
        End Property

        ''' <summary>
        ''' Returns the one shared catalogue, creating it on first use. Nothing means MarkInUse
        ''' refused the in-use mark, in which case nothing is created and a later call tries again.
        ''' lockedByApp is handed to MarkInUse as given.
        ''' </summary>
        Public Shared Function TryGetSharedLib(ByRef lockedByApp As String) As Catalogue
            If _SharedLib Is Nothing Then
                Dim locked As Boolean = ObjectLibrary.MarkInUse(GetType(Catalogue), lockedByApp)
                If Not locked Then Return Nothing
                _SharedLib = New Catalogue(CType(9999, LibraryType))
            End If
            Return CType(_SharedLib, Catalogue)
        End Function

        Public Function Exists(i As Item) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(i)
        End Function
        Public Function Exists(Product As Model) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(Product)
        End Function
        Public Function Exists(SupplierItem As SupplierItem) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(SupplierItem)
        End Function
        Public Function Exists(Supplier As Supplier) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(Supplier)
        End Function
        Public Function GetItem(modelGuid As String) As Item Implements IProductPricingCatalogue.GetItem
            Return _pci.GetItem(modelGuid)
        End Function
        Public Function GetSupplier(supplierGuid As String) As Supplier Implements IProductPricingCatalogue.GetSupplier
            Return _pci.GetSupplier(supplierGuid)
        End Function
        Public Function GetSupplierItems(modelGuid As String) As TSystem.ComponentModel.ExtendedList(Of SupplierItem) Implements IProductPricingCatalogue.GetSupplierItems
            Return _pci.GetSupplierItems(modelGuid)
        End Function
        Public Function GetSupplierItem(modelGuid As String, supplierGuid As String) As SupplierItem Implements IProductPricingCatalogue.GetSupplierItem
            Return _pci.GetSupplierItem(modelGuid, supplierGuid)
        End Function
        Public Function GetDefaultSupplier(category As Categories) As Supplier Implements IProductPricingCatalogue.GetDefaultSupplier
            Return _pci.GetDefaultSupplier(category)
        End Function

        Public Function GetGenericSupplier() As Supplier Implements IProductPricingCatalogue.GetGenericSupplier
            Return _pci.GetGenericSupplier
        End Function
    End Class

    ''' <summary>
    ''' Holds catalogue logic written only against IProductPricingCatalogue. Every lookup is a
    ''' linear scan of the source's lists and returns the first match.
    ''' </summary>
    Public Class PricingCatalogueImplementation
        Private ippc As IProductPricingCatalogue
        Public Sub New(source As IProductPricingCatalogue)
            Me.ippc = source
        End Sub

        ''' <summary>
        ''' Adds a supplier named Generic, flagged as generic, when no supplier carries the flag.
        ''' Returns True only when it added one.
        ''' </summary>
        Public Function AddGenericSupplier() As Boolean
            Dim g = ippc.GetGenericSupplier()
            If g Is Nothing Then
                g = New Pricing.Supplier("Generic")
                g.IsGeneric = True
                ippc.Suppliers.Add(g)
                Return True
            End If
            Return False
        End Function
        ''' <summary>
        ''' Gives each product category from the product manager a default entry pointing at the
        ''' generic supplier when it has none. For example, with three categories of which one is
        ''' already mapped, two entries are added and the result is True.
        ''' </summary>
        Public Function AddDefaultSupplierCategories() As Boolean
            ' Makes sure the generic supplier exists before g is read, so new entries get that
            ' supplier.
            Dim changes = Me.AddGenericSupplier()
            Dim g = ippc.GetGenericSupplier()
            For Each category In Products.Manager.Instance.ProductCategories
                Dim defaultSupplier = ippc.GetDefaultSupplier(category)
                If defaultSupplier Is Nothing Then
                    ippc.DefaultCategorySuppliers.Add(New DefaultCategorySupplier(category, g))
                    changes = True
                End If
            Next
            Return changes
        End Function

        ''' <summary>
        ''' Matching uses Item.IsSame, so any item for the same model counts, whatever its own guid.
        ''' </summary>
        Public Function Exists(i As Pricing.Item) As Boolean
            For Each it In ippc.Items
                If it.IsSame(i) Then
                    Return True
                End If
            Next
            Return False
        End Function
        ''' <summary>
        ''' Checks whether any item was made for this model by comparing the model's guid text with
        ''' each item's ModelGUID.
        ''' </summary>
        Public Function Exists(Product As Model) As Boolean
            For Each t In ippc.Items
                ' Compared without regard to letter case, as Item.IsSame does.
                If String.Equals(t.ModelGUID, Product.guid.ToString, StringComparison.OrdinalIgnoreCase) Then Return True
            Next
            Return False
        End Function

        Public Function Exists(SupplierItem As SupplierItem) As Boolean
            For Each ps In ippc.SupplierItems
                If ps.IsSame(SupplierItem) Then Return True
            Next
            Return False
        End Function
        Public Function Exists(Supplier As Supplier) As Boolean
            For Each ps In ippc.Suppliers
                If ps.IsSame(Supplier) Then Return True
            Next
            Return False
        End Function

        Public Function GetItem(modelGuid As String) As Item
            For Each i In ippc.Items
                ' Compared without regard to letter case, as in GetSupplierItems.
                If String.Equals(i.ModelGUID, modelGuid, StringComparison.OrdinalIgnoreCase) Then
                    Return i
                End If
            Next
            Return Nothing
        End Function

        Public Function GetSupplier(supplierGuid As String) As Supplier
            For Each s In ippc.Suppliers
                ' Compares against Guid.ToString, the lowercase hyphenated form, with an exact
                ' string match.
                If s.guid.ToString = supplierGuid Then
                    Return s
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Collects every supplier item whose item belongs to the model, matching guid text in
        ''' either letter case. An empty list means there are none.
        ''' </summary>
        Public Function GetSupplierItems(modelGuid As String) As TSystem.ComponentModel.ExtendedList(Of SupplierItem)
            Dim l As New TSystem.ComponentModel.ExtendedList(Of SupplierItem)
            Dim m = modelGuid.ToLowerInvariant
            For Each si In ippc.SupplierItems
                If m = si.Item.ModelGUID.ToLowerInvariant Then
                    l.Add(si)
                End If
            Next
            Return l
        End Function
        ''' <summary>
        ''' Finds one supplier's offer for one model, matching both guids without regard to letter
        ''' case. Returns Nothing when that pair is absent.
        ''' </summary>
        Public Function GetSupplierItem(modelGuid As String, supplierGuid As String) As SupplierItem
            Dim m = modelGuid.ToLowerInvariant, s = supplierGuid.ToLowerInvariant
            For Each si In ippc.SupplierItems
                If m = si.Item.ModelGUID.ToLowerInvariant AndAlso s = si.Supplier.guid.ToString.ToLowerInvariant Then
                    Return si
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' If a category has duplicate entries, the first one in the list wins.
        ''' </summary>
        Public Function GetDefaultSupplier(category As Categories) As Supplier
            For Each d In ippc.DefaultCategorySuppliers
                If d.Category = category Then Return d.Supplier
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The first supplier flagged IsGeneric counts as the generic one. AddGenericSupplier
        ''' relies on Nothing here to know it must add one.
        ''' </summary>
        Public Function GetGenericSupplier() As Supplier
            For Each s In ippc.Suppliers
                If s.IsGeneric Then Return s
            Next
            Return Nothing
        End Function

    End Class

    ''' <summary>
    ''' Records one product model by copies of its identifying text rather than a reference to the
    ''' model, together with the supplier item chosen for pricing.
    ''' </summary>
    <Serializable>
    Public Class Item
        Implements ISerializable
        Public Sub New()
        End Sub

        ''' <summary>
        ''' Copies the model's category, guid, table name, manufacturer and catalogue number at
        ''' creation time. CustomCode starts as the catalogue number and can be changed later, while
        ''' OriginalCode keeps the catalogue number.
        ''' </summary>
        Public Sub New(model As Model, Optional SelectedSupplierItem As SupplierItem = Nothing)
            ' The category comes from the product manager rather than the model, and is stored as
            ' its integer value.
            _Category.Value = CInt(Products.Manager.Instance.GetModelCategory(model))
            _ModelGUID.Value = model.guid.ToString()
            _Family.Value = model.Table.Name
            _ManufacturerName.Value = model.Table.ManufacturerName
            _OriginalCode.Value = model.CatalogueNo
            _CustomCode.Value = model.CatalogueNo
            Me.SelectedSupplierItem = SelectedSupplierItem
        End Sub

        Public Function IsSame(other As Item) As Boolean
            ' Two items count as the same when their model guids match ignoring case, even if
            ' their own guid values differ.
            Return Me.ModelGUID.ToLowerInvariant = other.ModelGUID.ToLowerInvariant
        End Function
        Public ReadOnly Property Price As Double
            Get
                ' An item with no chosen supplier item is priced at 0.
                If Me.SelectedSupplierItem Is Nothing Then Return 0
                Return Me.SelectedSupplierItem.Price
            End Get
        End Property

        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Private _Category As New DataTypes.TInteger(0)
        Public ReadOnly Property Category As Categories
            Get
                Return CType(_Category.Value, Categories)
            End Get
        End Property

        Private _ModelGUID As New DataTypes.TString("")
        Public ReadOnly Property ModelGUID As String
            Get
                Return _ModelGUID.Value
            End Get
        End Property

        Private _Family As New DataTypes.TString("")
        Public ReadOnly Property Family As String
            Get
                Return _Family.Value
            End Get
        End Property

        Private _ManufacturerName As New DataTypes.TString("")
        Public ReadOnly Property Manufacturer As String
            Get
                Return _ManufacturerName.Value
            End Get
        End Property

        Private _OriginalCode As New DataTypes.TString("")
        Public ReadOnly Property OriginalCode As String
            Get
                Return _OriginalCode.Value
            End Get
        End Property

        Private _CustomCode As New DataTypes.TString("")
        Public Property CustomCode As String
            Get
                Return _CustomCode.Value
            End Get
            Set(value As String)
                _CustomCode.Value = value
            End Set
        End Property

        Private _CountryCode As New DataTypes.TString("")
        Public Property CountryCode As String
            Get
                Return _CountryCode.Value
            End Get
            Set(value As String)
                _CountryCode.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Kept through an ObjectReference, like Model's table link, and cast back to SupplierItem
        ''' on read.
        ''' </summary>
        Private _SelectedSupplierItem As New ObjectReference
        Public Property SelectedSupplierItem As SupplierItem
            Get
                Return CType(_SelectedSupplierItem.Obj, SupplierItem)
            End Get
            Set(value As SupplierItem)
                _SelectedSupplierItem.Obj = value
            End Set
        End Property


    End Class
End Namespace
