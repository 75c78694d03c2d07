' Keeps a library of construction types arranged in a category tree, with favorites and a units
' object, and answers lookups by category, guid, code and U-max restriction kind. The constructor
' builds the file path from the library type and build language. It may import an XML dataset or
' seed a user category, then clears the three lists, opens the file and refreshes view units.
' ImportFromDataSet turns dataset tables into categories, fixed wall subcategories, construction
' types and their layers, resolving each layer's material from the Local materials library.
' Setting Units or converting them refreshes the view units.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Libraries
    Public Class ConstructionTypes
        Inherits ObjectLibrary
        Implements ILibraryWithUnits
        ''' <summary>
        ''' The values serve both as subcategory IDs and as the WallCategory column values in the
        ''' dataset, and on import the member names become subcategory names.
        ''' </summary>
        Private Enum WallCategory
            Roofs = 1
            Walls = 2
            SlabOnGrade = 3
            ExposedFloors = 4
            FloorAboveBasement = 5
        End Enum
        ''' <summary>
        ''' Holds the units through an ObjectReference, which the Units property fills lazily when
        ''' empty.
        ''' </summary>
        Private ReadOnly _Units As New ObjectReference
        Private ReadOnly _Categories As New TList(Of Category)
        Private ReadOnly _ConstructionTypes As New TList(Of ConstructionType)
        Private ReadOnly _Favorites As New TList(Of Favorite(Of ConstructionType))



        ''' <summary>
        ''' Maps a U-max restriction kind to a subcategory ID through the cases below. Any kind
        ''' without a case, WallInGround_UTB_max included, keeps the default ID 1, which equals
        ''' WallCategory.Roofs, so WallInGround resolves like CeilingExterior.
        ''' </summary>
        Public Function CategoryFromType(type As ConstructionType.UMaxRestrictionsCategory) As Category
            Dim category_id = 1
            Select Case type
                Case ConstructionType.UMaxRestrictionsCategory.CeilingExterior_UR_max
                    category_id = WallCategory.Roofs
                Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max
                    category_id = WallCategory.Walls
                Case ConstructionType.UMaxRestrictionsCategory.FloorOnGround_UFB_max
                    category_id = WallCategory.SlabOnGrade
                Case ConstructionType.UMaxRestrictionsCategory.ExposedFloor_UFA_max
                    category_id = WallCategory.ExposedFloors
                Case ConstructionType.UMaxRestrictionsCategory.FloorAboveBasement_UFU_max
                    category_id = WallCategory.FloorAboveBasement
                Case ConstructionType.UMaxRestrictionsCategory.WallInGround_UTB_max
                    'do nothing
            End Select
            ' Only the first category's subcategories are searched, and it needs at least one
            ' category. After an import, the first category holds all five IDs only when its
            ' dataset row had ID 1.
            Return Categories(0).SubCategories.GetItem(Function(item) item.ID = category_id)
        End Function


        Public ReadOnly Property Categories() As ExtendedList(Of Category)
            Get
                Return _Categories
            End Get
        End Property

        Public ReadOnly Property ConstructionTypes() As ExtendedList(Of ConstructionType)
            Get
                Return _ConstructionTypes
            End Get
        End Property
        Public ReadOnly Property Favorites() As ExtendedList(Of Favorite(Of ConstructionType))
            Get
                Return _Favorites
            End Get
        End Property
        Public Sub New()
        End Sub
        Public Sub New(type As LibraryType, units As Units)
            MyBase.New(type)

            ' The build language is part of the file name, so each language has its own file in
            ' the folder for this library type.
            Dim fname = String.Format("construction_types_{0}.lib", Applications.Application.GetBuildLanguage())
            Filename = System.IO.Path.Combine(LibraryFolder(MyBase.Type), fname)

            _Units.Obj = units

            ' Only with a debugger attached, and only for a Local library whose .lib file is
            ' missing, a same-named .xml file is imported and written out as the .lib.
            If Debugger.IsAttached AndAlso Not System.IO.File.Exists(Filename) AndAlso (type = LibraryType.Local) Then
                If System.IO.File.Exists(Filename.Replace(".lib", ".xml")) Then
                    'Save as default file
                    'construction_types_0.lib
                    Dim ds As New DataSet
                    ds.ReadXml(Filename.Replace(".lib", ".xml"))
                    ImportFromDataSet(ds)

                    ' The imported lists are written here, then cleared and reread from this file
                    ' by Open below.
                    SaveAs(Filename)
                End If
            End If

            ' A library whose type value is 9999 with no file yet is seeded with a "User"
            ' category. It holds copies of the subcategories of category 1 of the shipped library
            ' (LibraryType.Local is the user's own, this very file: it would seed itself without
            ' end), so edits never touch the shipped library's objects.
            If Not System.IO.File.Exists(Filename) AndAlso CType(type, Int32) = 9999 Then
                Dim cat = New Category With {.ID = 9999, .Name = "User"}
                cat.Name_English = cat.Name
                Categories.Add(cat)

                ' A second library of type VelmeMex is built with the same units, and its own
                ' constructor runs the whole open path for that file.
                Dim local_lib = New ConstructionTypes(LibraryType.VelmeMex, units)
                Dim local_cat = local_lib.Categories.GetItem(Function(c) c.ID = 1)
                If local_cat IsNot Nothing Then
                    For Each c In local_cat.SubCategories
                        ' Each subcategory is copied, so the user category shares no objects with
                        ' the other library.
                        cat.SubCategories.Add(CopyUtil.GetCopy(Of Category)(c))
                    Next
                End If

                ' Once this runs, the file exists, so later constructions skip the seeding and
                ' only open the file.
                Save()
            End If

            'Open Existing library
            _Categories.Clear()
            ' The lists are emptied before Open, so anything added by import or seeding comes back
            ' only through the file, with no duplicates.
            _Favorites.Clear()
            _ConstructionTypes.Clear()

            Open(Me)

            ' Applies the current units to the objects just loaded.
            UpdateViewUnits()
        End Sub

        ''' <summary>
        ''' Copies the hatch pattern, hatch scale and fill colours from the Local materials library
        ''' onto each layer material with a matching code, leaving thermal values as they are, and
        ''' then saves. A layer whose code is not found keeps its current look.
        ''' </summary>
        Private Sub ReloadMaterialProperties()
            Dim lib_materialymm = New ConstructionMaterials(LibraryType.Local, Units)

            For Each [ctype] In _ConstructionTypes
                For Each det In [ctype].Details
                    Dim mat = lib_materialymm.GetMaterialByCode(det.Material.Code)
                    If mat IsNot Nothing Then
                        det.Material.HatchPattern = mat.HatchPattern
                        det.Material.HatchScale = mat.HatchScale
                        det.Material.FillColor = mat.FillColor
                        det.Material.FillBkColor = mat.FillBkColor
                    End If
                Next
            Next
            Save()
        End Sub

        'Κέλυφος
        Public Function GetCategoryCtypes(Category As Category, Optional lAddSubCategories As Boolean = False, Optional SortField As String = NameOf(ConstructionType.Name)) As IList(Of ConstructionType)
            ' Collects the types whose Category is this very object, matched by reference and not
            ' by ID, sorted ascending by the named property. With lAddSubCategories, each
            ' subcategory's results are appended depth first, so order is sorted only within each
            ' category. For example, a parent holding A and C with a child holding B gives A, C,
            ' B.
            Dim Ctypes As New List(Of ConstructionType)

            For Each [ctype] In _ConstructionTypes.GetItems(Function(m) m.Category Is Category, SortField, System.ComponentModel.ListSortDirection.Ascending)
                Ctypes.Add([ctype])
            Next

            If lAddSubCategories Then
                For Each subCategory In Category.SubCategories
                    Ctypes.AddRange(GetCategoryCtypes(subCategory, lAddSubCategories, SortField))
                Next
            End If

            Return Ctypes
        End Function
        'Δομικό στοιχείο
        Public Function GetCategoryPrototypeCtypes(Category As Category, Optional lAddSubCategories As Boolean = False, Optional SortField As String = NameOf(ConstructionType.Name)) As IList(Of ConstructionType)
            Dim Ctypes As New List(Of ConstructionType)

            ' Works like GetCategoryCtypes but keeps only prototypes whose IsPrototypeError_b_d
            ' flag is False.
            For Each [ctype] In _ConstructionTypes.GetItems(Function(m) m.Category Is Category AndAlso m.IsPrototype AndAlso m.IsPrototypeError_b_d = False, SortField, System.ComponentModel.ListSortDirection.Ascending)
                Ctypes.Add([ctype])
            Next

            If lAddSubCategories Then
                For Each subCategory In Category.SubCategories
                    Ctypes.AddRange(GetCategoryPrototypeCtypes(subCategory, lAddSubCategories, SortField))
                Next
            End If

            Return Ctypes
        End Function
        Public Function GetConstructionType(guid As Guid) As ConstructionType
            ' Guids are compared by their string form, and the first match is returned.
            Dim m = ConstructionTypes.GetItem(Function(c) c.guid.ToString = guid.ToString)
            Return m
        End Function
        Public Function GetConstructionType(code As String) As ConstructionType
            ' Codes are matched case-insensitively through invariant lowercasing, so "W1" and "w1"
            ' find the same type.
            Dim m = ConstructionTypes.GetItem(Function(c) c.Code.ToLowerInvariant = code.ToLowerInvariant)
            Return m
        End Function
        Public Function GetCTypeFavorite(c As ConstructionType) As Favorite(Of ConstructionType)
            ' Matching is by reference identity, so a favorite pointing at a copy of the type is
            ' not found.
            Dim m = Favorites.GetItem(Function(f) f.Reference Is c)
            Return m
        End Function


        Public Sub Export(XmlFile As String)
        End Sub


        ''' <summary>
        ''' Acts only on the library whose type value is 9999. Favorites recorded as Local are
        ''' relinked to the type with the same guid in the given library. Afterwards, any favorite
        ''' still without a Reference is dropped, whatever its LibType. Removal happens in a second
        ''' loop, so _Favorites is not changed while it is being enumerated.
        ''' </summary>
        Public Sub ResolveFavorites(LibVelmemex As ConstructionTypes)
            If CType(Me.Type, Int32) = 9999 Then
                Dim FavorToDelete As New List(Of Favorite(Of ConstructionType))

                For Each f As Favorite(Of ConstructionType) In _Favorites
                    If f.LibType = LibraryType.Local Then
                        ' ReferenceGuid is compared as a string with the guid's default string
                        ' form, so both must use the same formatting to match.
                        Dim c As ConstructionType = LibVelmemex.ConstructionTypes.GetItem(Function(c1) c1.guid.ToString = f.ReferenceGuid)
                        If c IsNot Nothing Then
                            f.Reference = c
                        End If
                    End If
                    If f.Reference Is Nothing Then
                        FavorToDelete.Add(f)
                    End If
                Next

                For Each f As Favorite(Of ConstructionType) In FavorToDelete
                    Me._Favorites.Remove(f)
                Next
            End If

        End Sub

        ''' <summary>
        ''' Reading Units creates default Units on first use if none was given, and setting it
        ''' refreshes the objects' view values.
        ''' </summary>
        Public Property Units As Units Implements ILibraryWithUnits.Units
            Get
                If _Units.Obj Is Nothing Then
                    _Units.Obj = New Units
                End If
                Return _Units.Obj
            End Get
            Set(value As Units)
                _Units.Obj = value
                UpdateViewUnits()
            End Set
        End Property
        Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
            Units.UpdateObjectViewUnits(Me)
        End Sub
        ''' <summary>
        ''' Switches Units to the given unit, then pushes the new unit to the library's objects.
        ''' </summary>
        Public Sub ConvertUnit(ToUnit As Int32) Implements ILibraryWithUnits.ConvertUnit
            Units.setUnit(ToUnit, False)
            Units.UpdateObjectViewUnits(Me)
        End Sub

        ''' <summary>
        ''' Reads three tables: categories, construction types and their layer details. Each
        ''' category row becomes a top-level Category in the default view's order.
        ''' </summary>
        Public Sub ImportFromDataSet(ds As DataSet)
            Dim lib_materials = New ConstructionMaterials(LibraryType.Local, Units)
            For Each drv As DataRowView In ds.Tables("LibConstructionTypesCategories").DefaultView
                Dim cat = New Category With {.ID = CInt(drv("ID")), .Name = drv("Name").ToString, .Name_English = drv("Name_English").ToString}
                Categories.Add(cat)

                Dim subcategories As New List(Of Integer)
                ' Only category IDs 1 and 2 get subcategories. ID 1 gets Walls, Roofs,
                ' SlabOnGrade, ExposedFloors and FloorAboveBasement in that order, and ID 2 gets
                ' Walls and Roofs. Any other category is added empty, so none of its construction
                ' types are imported.
                Select Case cat.ID
                    Case WallCategory.Roofs
                        subcategories.Add(WallCategory.Walls)
                        subcategories.Add(WallCategory.Roofs)
                        subcategories.Add(WallCategory.SlabOnGrade)
                        subcategories.Add(WallCategory.ExposedFloors)
                        subcategories.Add(WallCategory.FloorAboveBasement)
                    Case WallCategory.Walls
                        subcategories.Add(WallCategory.Walls)
                        subcategories.Add(WallCategory.Roofs)
                    Case Else
                        'Do Nothing
                End Select
                For Each subcatId In subcategories
                    ' A new subcategory object is made under each parent and named after its enum
                    ' member, so ID 3 becomes "SlabOnGrade" in both name fields.
                    Dim subcat = New Category With {.ID = subcatId}
                    subcat.Name = CType(subcatId, WallCategory).ToString
                    subcat.Name_English = CType(subcatId, WallCategory).ToString

                    cat.SubCategories.Add(subcat)

                    ' Selects types by parent ID and wall category. For example, parent 2 with
                    ' subcategory 1 filters on "CategoryID = 2 AND WallCategory = 1".
                    Dim ctypesDv As New DataView(ds.Tables("LibConstructionTypes"), $"CategoryID = {cat.ID} AND WallCategory = {subcatId}", "", DataViewRowState.CurrentRows)
                    For Each ctype_Row As DataRowView In ctypesDv
                        Dim [ctype] As New Elements.ConstructionType
                        DataRowConversion.CopyRowToObject(ctype_Row.Row, [ctype], False, False)

                        ' These assignments run after the generic row copy and override it: the
                        ' guid comes from the ID column, U comes from U_FACTOR, and the U mode is
                        ' marked as coming from analysis.
                        [ctype].guid = ctype_Row("ID")
                        [ctype].UmaxCategory = ConstructionType.TypeFromCategoryID(CInt(ctype_Row("WallCategory")))
                        [ctype].U = CSng(ctype_Row("U_FACTOR"))
                        [ctype].U_mode_Index = ConstructionType.UmodeIndex.FromAnalysis

                        [ctype].Category = subcat

                        ' Layers are the detail rows whose ConstructionTypeID equals the type's
                        ' guid string, sorted by SortNo, so SortNo sets the layer order.
                        Dim det_dv = New DataView(ds.Tables("LibConstructionTypesDetails"), $"ConstructionTypeID ='{[ctype].guid.ToString}'", "SortNo", DataViewRowState.CurrentRows)
                        For Each r_det As DataRowView In det_dv
                            Dim det As New ConstructionTypeDetail
                            [ctype].Details.Add(det)

                            det.Thickness = CDbl(r_det("Thickness"))
                            Dim material As ConstructionMaterial = Nothing
                            ' The material is first looked up by its ID, and any exception from
                            ' that lookup is swallowed. If nothing is found, it falls back to a
                            ' lookup by material code.
                            Try
                                material = lib_materials.GetMaterial(r_det("ConstructionMaterialID"))
                            Catch ex As Exception
                                'do nothing
                            End Try
                            If material Is Nothing Then
                                material = lib_materials.GetMaterialByCode(r_det("MaterialCode").ToString)
                            End If

                            If material IsNot Nothing Then
                                ' A found material is copied, so layers never share the library's
                                ' object, while LibraryGuid keeps the link back to the source
                                ' material.
                                det.Material = CopyUtil.GetCopy(Of ConstructionMaterial)(material)
                                det.Material.LibraryGuid = material.guid
                            Else
                                ' With no library match, the material is rebuilt from the row's
                                ' Material columns, and LibraryGuid is set only when the ID
                                ' converts. AirFilmFlag is True only when
                                ' ConstructionMaterialCategoryID is 1.
                                det.Material = New ConstructionMaterial
                                With det.Material
                                    Try
                                        .LibraryGuid = r_det("ConstructionMaterialID")
                                    Catch ex As Exception
                                        'do nothing
                                    End Try

                                    .AirFilmFlag = CInt(r_det("ConstructionMaterialCategoryID")) = 1
                                    .Code = r_det("MaterialCode").ToString
                                    .Name = r_det("MaterialName").ToString
                                    .Name_ENGLISH = r_det("MaterialName_English").ToString
                                    .Lamda = CSng(r_det("MaterialLamda"))
                                    .R = CSng(r_det("MaterialR"))
                                    .Density = CSng(r_det("MaterialDensity"))
                                    .CP = CSng(r_det("MaterialCP"))
                                    .HatchScale = CSng(r_det("MaterialHatchScale"))
                                End With
                            End If
                        Next

                        ' A type is added to the library only after all its layers are filled in.
                        ConstructionTypes.Add([ctype])
                    Next
                Next
            Next
        End Sub

        ''' <summary>
        ''' The library has no dependencies, so the dependency schema hooks do nothing and report
        ''' success.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function
        Protected Overrides Sub SaveDependenciesSchemaVersion()

        End Sub
        Protected Overrides Function UpdateDependenciesSchema(ByRef Optional errors As String = "") As Boolean
            Return True
        End Function
    End Class
End Namespace
