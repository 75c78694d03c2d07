' Keeps a project's price quotation consistent with a product catalogue, and defines the
' quotation, default-category and supplier records it works on. The manager holds a catalogue and
' a project quotation, both used through IProductPricingCatalogue, and FillSources picks which one
' is source and which is target from a TransferMode. The synchronize methods copy missing
' suppliers, supplier items and items into the target and, when asked, overwrite field values
' through the UpdateData overloads. List additions, removals and field overwrites are recorded as
' UndoableChange entries and returned to the caller. ProjectQuotation forwards its lookups and
' existence checks to a PricingCatalogueImplementation built around itself.
Namespace Pricing


    ''' <summary>This class manages various aspects of the pricing information</summary>
    Public Class Manager

        ''' <summary>
        ''' Catalogue side of every synchronization; when Nothing, FillSources yields no source or
        ''' target and each Syncronize method returns an empty change list.
        ''' </summary>
        Private _Library As Catalogue
        ''' <summary>
        ''' Project side; when Nothing, UpdateProjectQuotation returns an empty list and no
        ''' synchronization runs.
        ''' </summary>
        Private _ProjLib As ProjectQuotation

        ''' <summary>Constructor for runtime</summary>
        Sub New(library As Catalogue, Optional projQuotation As ProjectQuotation = Nothing)
            ' Both constructors store the two references as given; they differ only in which
            ' argument is required, so either side can be left out.
            Me._Library = library
            Me._ProjLib = projQuotation
        End Sub

        ''' <summary>Constructor in design time</summary>
        Sub New(projQuotation As ProjectQuotation, Optional library As Catalogue = Nothing)
            ' With library left as Nothing every Syncronize call returns an empty list, and
            ' UpdateProjectQuotation can still add items bound to default suppliers.
            Me._Library = library
            Me._ProjLib = projQuotation
        End Sub

        ''' <summary>Library readonly property</summary>
        Public ReadOnly Property Library As Catalogue
            Get
                Return _Library
            End Get
        End Property

        Public ReadOnly Property ProjectLib As ProjectQuotation
            Get
                Return _ProjLib
            End Get
        End Property

        ''' <summary>
        ''' Makes the project item list follow the Models in the surveyor: it first drops items for
        ''' Models no longer surveyed, then for each surveyed Model pulls missing entries from the
        ''' catalogue and, if the project still lacks an item, adds one bound to the default
        ''' supplier of the Model's category. For example, with surveyed Models A and B and project
        ''' items for A and C, C is removed, A is kept, and B gets a new Item and SupplierItem,
        ''' giving three change entries plus any from the catalogue sync.
        ''' </summary>
        Public Function UpdateProjectQuotation(MaterialSurveyor As QuantityEstimation.Surveyor(Of QuantityEstimation.Item)) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            If _ProjLib Is Nothing Then
                'Nothing to do
            Else
                ' Project items whose ModelGUID matches no surveyed Model are dropped. The match
                ' compares the Guid.ToString text without regard to letter case.
                _ProjLib.Items.RemoveItems(Function(item) As Boolean
                                               ' Starts as removable and is cleared only when a
                                               ' surveyed Model's guid text matches, so an empty
                                               ' surveyor removes every project item.
                                               Dim remove As Boolean = True
                                               For Each i In MaterialSurveyor
                                                   Dim m As Model = TryCast(i.KeyReference, Model)
                                                   If m IsNot Nothing Then
                                                       If String.Equals(m.guid.ToString, item.ModelGUID, StringComparison.OrdinalIgnoreCase) Then
                                                           remove = False
                                                           Exit For
                                                       End If
                                                   End If
                                               Next
                                               If remove Then
                                                   ' Recorded inside the predicate, so each item for
                                                   ' which it returns True contributes exactly one
                                                   ' RemoveFromList entry.
                                                   changes.Add(VelmeMex.Undo.UndoableChange.RemoveFromList(item, _ProjLib.Items))
                                                   Return True
                                               Else
                                                   Return False
                                               End If
                                           End Function)


                For Each i In MaterialSurveyor
                    Dim m As Model = TryCast(i.KeyReference, Model)
                    If m IsNot Nothing Then
                        ' Runs with alsoUpdateData False, so only entries missing from the project
                        ' for this Model are copied in and existing project values are not
                        ' overwritten.
                        changes.AddRange(SyncronizeItems(TransferMode.FromLibToProject, False, m))
                        ' Checked after the catalogue sync, so the default-supplier item is built
                        ' only when that sync did not bring in an item for the Model.
                        If _ProjLib.Exists(m) = False Then
                            ' The category decides which of the project's default suppliers the
                            ' new entry is bound to.
                            Dim GroupType As Categories = VelmeMex.Products.Manager.Instance.GetModelCategory(m)
                            Dim item = New Pricing.Item(m)
                            ' The new supplier item links the category's default supplier to the
                            ' new item, using the Model's CatalogueNo.
                            Dim SI = New Pricing.SupplierItem(_ProjLib.GetDefaultSupplier(GroupType), item, m.CatalogueNo)
                            item.SelectedSupplierItem = SI

                            ' Each AddToList entry is recorded just before its Add, and the Item
                            ' goes in before the SupplierItem that refers to it.
                            changes.Add(VelmeMex.Undo.UndoableChange.AddToList(item, _ProjLib.Items))
                            _ProjLib.Items.Add(item)
                            changes.Add(VelmeMex.Undo.UndoableChange.AddToList(SI, _ProjLib.SupplierItems))
                            _ProjLib.SupplierItems.Add(SI)
                        End If
                    Else
                        ' Always fails in debug builds, since every surveyed entry is expected to
                        ' reference a Model; in release builds such an entry is simply skipped.
                        Debug.Assert(1 = 0)
                    End If
                Next
            End If
            Return changes
        End Function

        ''' <summary>
        ''' Direction of a synchronization: FromLibToProject reads the catalogue and writes the
        ''' project quotation, FromProjectToLib does the reverse.
        ''' </summary>
        Public Enum TransferMode
            FromLibToProject
            FromProjectToLib
        End Enum

        ''' <summary>
        ''' Copies suppliers missing from the target, either all of them or only the one matching
        ''' SupplierFilter by guid, and with alsoUpdateData True overwrites the target supplier's
        ''' fields with the source's.
        ''' </summary>
        Public Function SyncronizeSuppliers(mode As TransferMode, alsoUpdateData As Boolean, Optional SupplierFilter As Supplier = Nothing) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            Dim source As IProductPricingCatalogue = Nothing
            Dim target As IProductPricingCatalogue = Nothing
            FillSources(mode, source, target)
            If source Is Nothing OrElse target Is Nothing Then Return changes
            For Each s In source.Suppliers
                If SupplierFilter IsNot Nothing Then
                    If s.IsSame(SupplierFilter) = False Then Continue For
                End If
                ' Only suppliers the target reports as absent are copied, so repeated calls add
                ' nothing new.
                If target.Exists(s) = False Then
                    ' A copy is stored rather than the source instance, so the two catalogues do
                    ' not hold the same Supplier object.
                    Dim item As Supplier = Reflection.CopyUtil.GetCopy(s)
                    changes.Add(VelmeMex.Undo.UndoableChange.AddToList(item, target.Suppliers))
                    target.Suppliers.Add(item)
                End If
                ' The target supplier is looked up by the source supplier's guid text, so a
                ' freshly added copy is found only if it carries the source's guid; each
                ' overwritten field is recorded.
                If alsoUpdateData Then changes.AddRange(UpdateData(target.GetSupplier(s.guid.ToString), s))
            Next
            Return changes
        End Function

        ''' <summary>
        ''' For each source default-category entry, finds the first target entry with the same
        ''' category, makes sure that supplier exists in the target, then points the target entry at
        ''' the target's supplier with the same guid. Source categories with no target entry are
        ''' skipped and none are created.
        ''' </summary>
        Public Function SyncronizeDefalutSuppliers(mode As TransferMode, alsoUpdateData As Boolean) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            Dim source As IProductPricingCatalogue = Nothing
            Dim target As IProductPricingCatalogue = Nothing
            FillSources(mode, source, target)
            If source Is Nothing OrElse target Is Nothing Then Return changes
            For Each ds In source.DefaultCategorySuppliers
                For Each tds In target.DefaultCategorySuppliers
                    If tds.Category = ds.Category Then
                        'sync the suppliers of the default category 
                        changes.AddRange(SyncronizeSuppliers(mode, alsoUpdateData, ds.Supplier))
                        ' Recorded before the assignment so the entry captures the target's
                        ' current supplier as the old value next to the new one.
                        changes.Add(New VelmeMex.Undo.UndoableChange(tds, "Supplier", target.GetSupplier(ds.Supplier.guid.ToString), tds.Supplier))
                        ' Assigning the target-side supplier rather than ds.Supplier keeps the
                        ' entry referring to an object from the target's own Suppliers list.
                        tds.Supplier = target.GetSupplier(ds.Supplier.guid.ToString)
                        Exit For
                    End If
                Next
            Next
            Return changes
        End Function

        ''' <summary>
        ''' For each source supplier item, optionally only those of Model m with guids compared
        ''' ignoring case, that the target lacks for the same model and supplier guid pair: ensures
        ''' the supplier exists, adds a copy, syncs the Model's item, then rewires the copy to the
        ''' target's Supplier and Item.
        ''' </summary>
        Public Function SyncronizeSupplierItems(mode As TransferMode, alsoUpdateData As Boolean, Optional m As Model = Nothing) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            Dim source As IProductPricingCatalogue = Nothing
            Dim target As IProductPricingCatalogue = Nothing
            FillSources(mode, source, target)
            If source Is Nothing OrElse target Is Nothing Then Return changes
            For Each SI In source.SupplierItems
                If m IsNot Nothing Then
                    If SI.Item.ModelGUID.ToLowerInvariant <> m.guid.ToString.ToLowerInvariant Then Continue For
                End If
                Dim langSI = target.GetSupplierItem(SI.Item.ModelGUID, SI.Supplier.guid.ToString)
                If langSI Is Nothing Then
                    'create the supplier item in project quot
                    'check for the supplier first
                    changes.AddRange(SyncronizeSuppliers(mode, alsoUpdateData, SI.Supplier))
                    Dim copy As SupplierItem = Reflection.CopyUtil.GetCopy(SI)
                    ' The copy is added before SyncronizeItems runs because SyncronizeItems calls
                    ' back into this method; the nested call then finds the pair present and does
                    ' not add it again.
                    changes.Add(VelmeMex.Undo.UndoableChange.AddToList(copy, target.SupplierItems))
                    target.SupplierItems.Add(copy)
                    changes.AddRange(SyncronizeItems(mode, alsoUpdateData, m))
                    ' These lookups replace the copy's Supplier and Item with the objects of the
                    ' same guids held by the target, so the copy refers to entries in the target's
                    ' own lists.
                    copy.Supplier = target.GetSupplier(SI.Supplier.guid.ToString)
                    copy.Item = target.GetItem(SI.Item.ModelGUID.ToLowerInvariant)
                End If
                ' Only supplier items that already existed in the target have their fields
                ' overwritten.
                If alsoUpdateData AndAlso langSI IsNot Nothing Then changes.AddRange(UpdateData(langSI, SI))
            Next
            Return changes
        End Function

        ''' <summary>
        ''' Syncs supplier items first, then copies each missing source item, optionally only Model
        ''' m's, into the target, re-syncs supplier items so the new item has its supplier entries,
        ''' and selects the target supplier item matching the source item's selection; with
        ''' alsoUpdateData True the target item's fields are then overwritten.
        ''' </summary>
        Public Function SyncronizeItems(mode As TransferMode, alsoUpdateData As Boolean, Optional m As Model = Nothing) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            ' This method and SyncronizeSupplierItems call each other; the recursion ends because
            ' each adds its missing entry to the target before calling the other, so the nested
            ' call finds it present.
            changes.AddRange(SyncronizeSupplierItems(mode, alsoUpdateData, m))
            Dim source As IProductPricingCatalogue = Nothing
            Dim target As IProductPricingCatalogue = Nothing
            FillSources(mode, source, target)
            If source Is Nothing OrElse target Is Nothing Then Return changes
            For Each i In source.Items
                If m IsNot Nothing Then
                    If i.ModelGUID.ToLowerInvariant <> m.guid.ToString.ToLowerInvariant Then Continue For
                End If
                If target.Exists(i) = False Then
                    Dim copy As Item = Reflection.CopyUtil.GetCopy(i)
                    changes.Add(VelmeMex.Undo.UndoableChange.AddToList(copy, target.Items))
                    target.Items.Add(copy)
                    'Once we have added the Items we have to prepare the SupplierItmes for the models
                    changes.AddRange(SyncronizeSupplierItems(mode, alsoUpdateData, m))
                    'Now we can get the selected SupplierItem
                    For Each SI In target.GetSupplierItems(copy.ModelGUID)
                        ' Matches against the source item's selection; if no target supplier item
                        ' for the Model matches, the copy keeps the selection it had after
                        ' copying.
                        If SI.IsSame(i.SelectedSupplierItem) Then
                            copy.SelectedSupplierItem = SI
                            Exit For
                        End If
                    Next
                End If
                ' Runs for every source item passing the filter, new or existing, finding the
                ' target item by the source's ModelGUID.
                If alsoUpdateData Then changes.AddRange(UpdateData(target.GetItem(i.ModelGUID), i))
            Next
            Return changes
        End Function

        Public Function MergeContents() As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            Return changes
        End Function

        ''' <summary>
        ''' Overwrites the target supplier's name, web site, discount and each ContactInfo field,
        ''' recording every pair before its assignment. ContactInfo fields are copied one by one
        ''' into the target's existing ContactInfo object instead of replacing it; Image, IsGeneric
        ''' and guid stay unchanged.
        ''' </summary>
        Public Function UpdateData(target As Supplier, source As Supplier) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            ' Each entry passes the new value before the old one, the same order used in the other
            ' overloads and in SyncronizeDefalutSuppliers.
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "Name", source.Name, target.Name))
            target.Name = source.Name
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "WebSite", source.WebSite, target.WebSite))
            target.WebSite = source.WebSite
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "DiscountPercent", source.DiscountPercent, target.DiscountPercent))
            target.DiscountPercent = source.DiscountPercent
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Address", source.ContactInfo.Address, target.ContactInfo.Address))
            target.ContactInfo.Address = source.ContactInfo.Address
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.City", source.ContactInfo.City, target.ContactInfo.City))
            target.ContactInfo.City = source.ContactInfo.City
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Email", source.ContactInfo.Email, target.ContactInfo.Email))
            target.ContactInfo.Email = source.ContactInfo.Email
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Fax", source.ContactInfo.Fax, target.ContactInfo.Fax))
            target.ContactInfo.Fax = source.ContactInfo.Fax
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.MobilePhone", source.ContactInfo.MobilePhone, target.ContactInfo.MobilePhone))
            target.ContactInfo.MobilePhone = source.ContactInfo.MobilePhone
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Phone1", source.ContactInfo.Phone1, target.ContactInfo.Phone1))
            target.ContactInfo.Phone1 = source.ContactInfo.Phone1
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Phone2", source.ContactInfo.Phone2, target.ContactInfo.Phone2))
            target.ContactInfo.Phone2 = source.ContactInfo.Phone2
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "ContactInfo.Zip", source.ContactInfo.Zip, target.ContactInfo.Zip))
            target.ContactInfo.Zip = source.ContactInfo.Zip
            Return changes
        End Function

        ''' <summary>
        ''' Overwrites code, price, currency, URL and delivery days only; the Supplier and Item
        ''' references are left alone, as SyncronizeSupplierItems sets those.
        ''' </summary>
        Public Function UpdateData(target As SupplierItem, source As SupplierItem) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "Code", source.Code, target.Code))
            target.Code = source.Code
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "Price", source.Price, target.Price))
            target.Price = source.Price
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "Currency", source.Currency, target.Currency))
            target.Currency = source.Currency
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "URL", source.URL, target.URL))
            target.URL = source.URL
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "DeliveryDays", source.DeliveryDays, target.DeliveryDays))
            target.DeliveryDays = source.DeliveryDays
            Return changes
        End Function

        ''' <summary>
        ''' Copies only CustomCode and CountryCode; the selected supplier item is set by
        ''' SyncronizeItems.
        ''' </summary>
        Public Function UpdateData(target As Item, source As Item) As List(Of VelmeMex.Undo.UndoableChange)
            Dim changes As New List(Of VelmeMex.Undo.UndoableChange)
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "CustomCode", source.CustomCode, target.CustomCode))
            target.CustomCode = source.CustomCode
            changes.Add(New VelmeMex.Undo.UndoableChange(target, "CountryCode", source.CountryCode, target.CountryCode))
            target.CountryCode = source.CountryCode
            Return changes
        End Function

        ''' <summary>
        ''' Sets both outputs only when catalogue and project quotation are both present; otherwise
        ''' they stay as passed in, and every caller passes Nothing and then tests for it.
        ''' </summary>
        Private Sub FillSources(mode As TransferMode, ByRef source As IProductPricingCatalogue, ByRef target As IProductPricingCatalogue)
            If Me._Library IsNot Nothing AndAlso Me._ProjLib IsNot Nothing Then
                If mode = TransferMode.FromLibToProject Then
                    source = Me._Library
                    target = Me._ProjLib
                Else
                    source = Me._ProjLib
                    target = Me._Library
                End If
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Project-side pricing catalogue holding suppliers, default-category suppliers, supplier items
    ''' and items, with every lookup and existence check forwarded to a
    ''' PricingCatalogueImplementation constructed with this instance.
    ''' </summary>
    Public Class ProjectQuotation
        Implements DataTypes.ISerializable
        Implements IProductPricingCatalogue
        Implements DataTypes.INeedsInitialization

        'BL
        Private _pci As PricingCatalogueImplementation

        Public Sub New()
            _pci = New PricingCatalogueImplementation(Me)
            ' A new quotation is seeded through the helper with a generic supplier and the default
            ' category entries; Initialize runs the same two steps.
            _pci.AddGenericSupplier()
            _pci.AddDefaultSupplierCategories()
        End Sub

        ''' <summary>
        ''' Repeats the constructor's seeding when the instance is set up through
        ''' INeedsInitialization.
        ''' </summary>
        Public Sub Initialize() Implements DataTypes.INeedsInitialization.Initialize
            _pci.AddGenericSupplier()
            _pci.AddDefaultSupplierCategories()
        End Sub

        'Data
        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        ''' <summary>
        ''' The backing TList is handed out as the interface's ExtendedList type; the property is
        ''' read-only, so callers change its contents but cannot replace the list.
        ''' </summary>
        Private _Suppliers As New VelmeMex.DataTypes.TList(Of Pricing.Supplier)
        Public ReadOnly Property Suppliers As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pricing.Supplier) Implements IProductPricingCatalogue.Suppliers
            Get
                Return _Suppliers
            End Get
        End Property

        Private _DefaultCategorySuppliers As New VelmeMex.DataTypes.TList(Of Pricing.DefaultCategorySupplier)
        Public ReadOnly Property DefaultCategorySuppliers As VelmeMex.TSystem.ComponentModel.ExtendedList(Of DefaultCategorySupplier) Implements IProductPricingCatalogue.DefaultCategorySuppliers
            Get
                Return _DefaultCategorySuppliers
            End Get
        End Property

        Private _SupplierItems As New DataTypes.TList(Of Pricing.SupplierItem)
        Public ReadOnly Property SupplierItems As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pricing.SupplierItem) Implements IProductPricingCatalogue.SupplierItems
            Get
                Return _SupplierItems
            End Get
        End Property

        Private _Items As New DataTypes.TList(Of Pricing.Item)
        Public ReadOnly Property Items As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Pricing.Item) Implements IProductPricingCatalogue.Items
            Get
                Return _Items
            End Get
        End Property

        Private _LastEdit As New DataTypes.TDate(Nothing, True, "", "", "", DataTypes.SchemaInfo.PropType.TimeStamp)

        ''' <summary>
        ''' Four Exists overloads each forward to the helper; the argument's type picks which one
        ''' runs.
        ''' </summary>
        Public Function Exists(i As Pricing.Item) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(i)
        End Function

        Public Function Exists(Product As Model) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(Product)
        End Function

        Public Function Exists(SupplierItem As Pricing.SupplierItem) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(SupplierItem)
        End Function

        Public Function Exists(Supplier As Pricing.Supplier) As Boolean Implements IProductPricingCatalogue.Exists
            Return _pci.Exists(Supplier)
        End Function

        ''' <summary>
        ''' Lookups take guid text; Manager passes ModelGUID strings and Guid.ToString values here.
        ''' </summary>
        Public Function GetItem(modelGuid As String) As Item Implements IProductPricingCatalogue.GetItem
            Return _pci.GetItem(modelGuid)
        End Function

        Public Function GetSupplier(supplierGuid As String) As Pricing.Supplier Implements IProductPricingCatalogue.GetSupplier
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

        ''' <summary>
        ''' Collects the distinct suppliers of each item's selected supplier item, in first-seen
        ''' order; items bound to suppliers S1, S2, S1 give S1, S2. Each item needs a selected
        ''' supplier item, otherwise reading its Supplier throws.
        ''' </summary>
        Public Function GetSelectedSuppliers() As List(Of Supplier)
            Dim li As New List(Of Supplier)
            For Each i In Me.Items
                ' Supplier overrides only ToString, so Contains compares instances, not guids.
                If li.Contains(i.SelectedSupplierItem.Supplier) = False Then li.Add(i.SelectedSupplierItem.Supplier)
            Next
            Return li
        End Function

        Public ReadOnly Property NumberOfSelectedSuppliers As Integer
            Get
                ' Recomputed on every read by walking all items.
                Return GetSelectedSuppliers.Count
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Pairs a product category with the supplier used by default for it.
    ''' </summary>
    Public Class DefaultCategorySupplier
        Implements DataTypes.ISerializable

        Public Sub New()
        End Sub

        Public Sub New(c As Categories, s As Supplier)
            Category = c
            Supplier = s
        End Sub

        'Data
        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Private _Supplier As New DataTypes.ObjectReference
        Public Property Supplier As Pricing.Supplier
            Get
                Return _Supplier.Obj
            End Get
            Set(value As Pricing.Supplier)
                _Supplier.Obj = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as a TInteger starting at 0, which the property converts to and from the
        ''' Categories enum; a default-constructed entry holds category value 0.
        ''' </summary>
        Private _Category As New DataTypes.TInteger(0)
        Public Property Category As Categories
            Get
                Return _Category.Value
            End Get
            Set(value As Categories)
                _Category.Value = value
            End Set
        End Property

        Public ReadOnly Property LocalizedCategoryName As String
            Get
                ' Resolved through the products manager singleton on every read.
                Return VelmeMex.Products.Manager.Instance.GetLocalizedCategoryName(Category)
            End Get
        End Property

    End Class

End Namespace

Namespace Pricing
    Public Class Supplier
        Implements DataTypes.ISerializable

        Public Sub New()
        End Sub

        ''' <summary>
        ''' contactinfo replaces the field only when given; otherwise the fresh ContactInfo created
        ''' with the field stays.
        ''' </summary>
        Public Sub New(name As String, Optional website As String = "", Optional contactinfo As Models.ContactInfo = Nothing, Optional discountpercent As Double = 0)
            Me.Name = name
            Me.WebSite = website
            Me.DiscountPercent = discountpercent
            If Not contactinfo Is Nothing Then
                Me._ContactInfo = contactinfo
            End If
        End Sub

        'Data
        Private _guid As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Private _IsGeneric As New DataTypes.TBoolean(False, True, "", "", "", DataTypes.SchemaInfo.PropType.YesNo, "YesNo")
        Public Property IsGeneric As Boolean
            Get
                Return _IsGeneric.Value
            End Get
            Set(value As Boolean)
                _IsGeneric.Value = value
            End Set
        End Property

        ''' <summary>
        ''' New suppliers start with a placeholder name until one is assigned.
        ''' </summary>
        Private _Name As New DataTypes.TString("Bussiness Name")
        Public Property Name As String
            Get
                Return _Name.Value
            End Get
            Set(value As String)
                _Name.Value = value
            End Set
        End Property

        Private _WebSite As New DataTypes.TString("")
        Public Property WebSite As String
            Get
                Return _WebSite.Value
            End Get
            Set(value As String)
                _WebSite.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The image is persisted as Base64 text, with the empty string meaning no image.
        ''' </summary>
        Private _ImageBase64 As New DataTypes.TString("")
        Public Property Image As Drawing.Image
            Get
                ' Each read decodes the stored text again; setting Nothing stores the empty
                ' string, so Nothing round-trips.
                If _ImageBase64.Value = "" Then
                    Return Nothing
                Else
                    Return Imaging.Utils.ImageFromBase64(_ImageBase64.Value)
                End If
            End Get
            Set(value As Drawing.Image)
                If value IsNot Nothing Then
                    _ImageBase64.Value = Imaging.Utils.ImageToBase64(value)
                Else
                    _ImageBase64.Value = ""
                End If
            End Set
        End Property

        Private _ContactInfo As New Models.ContactInfo
        Public Property ContactInfo As Models.ContactInfo
            Get
                Return _ContactInfo
            End Get
            Set(value As Models.ContactInfo)
                _ContactInfo = value
            End Set
        End Property

        Private _DiscountPercent As New DataTypes.TDouble(0.0)
        Public Property DiscountPercent As Double
            Get
                Return _DiscountPercent.Value
            End Get
            Set(value As Double)
                _DiscountPercent.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Identity is the guid, compared as lowercase text, so separate copies sharing a guid
        ''' count as the same supplier; other must not be Nothing.
        ''' </summary>
        Public Function IsSame(other As Supplier) As Boolean
            Return guid.ToString.ToLowerInvariant = other.guid.ToString.ToLower
        End Function

        ''' <summary>
        ''' Returns Name so the supplier shows by name wherever it is turned into text.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function

    End Class


End Namespace
