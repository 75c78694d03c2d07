' Loads and holds a construction materials library: categories form a tree, materials sit in one
' flat list and point to their category, and favorites point to materials. The constructor picks a
' per-language .lib file in the folder for the library type and may create that file first. In a
' debug session the standard library can be imported from a sibling XML dataset, and a new user
' library is seeded from the standard one. The lists are then cleared and refilled by Open, the
' standard library is locked read-only, and the view units are applied. Units are kept in an
' ObjectReference, and every unit change is pushed to the view.
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VectorDraw.Professional.vdObjects
Imports VelmeMex.Architectural.Elements
Imports VectorDraw.Professional.Components
Namespace Libraries
''' <summary>
''' Class that manages the library with construction materials (used for the specification of standard structures)
''' </summary>
''' <remarks></remarks>
Public Class ConstructionMaterials
    Inherits VelmeMex.Libraries.ObjectLibrary
    Implements ILibraryWithUnits

    'units to be used by the objects of the library
    Private _Units As New ObjectReference
    Public ReadOnly Property Categories As New TList(Of MaterialsCategory)
    Public ReadOnly Property Materials As New TList(Of ConstructionMaterial)
    Public ReadOnly Property Favorites As New TList(Of Favorite(Of ConstructionMaterial))

    Public Sub New(ByVal type As LibraryType, ByVal units As Units)
        MyBase.New(type)

        ' Each build language has its own library file, so switching language reads a different
        ' file.
        Dim fileName As String = String.Format("construction_materials_{0}.lib", Applications.Application.GetBuildLanguage)
        Me.Filename = IO.Path.Combine(Me.LibraryFolder(Me.Type), fileName)

        _Units.Obj = units

        ' This runs only with a debugger attached, for the standard library, when the .lib file is
        ' missing. If an XML export sits beside it, the library is built from that export and
        ' saved as .lib, so the Open call below can read it.
        If Debugger.IsAttached AndAlso Not IO.File.Exists(Me.Filename) AndAlso type = LibraryType.VelmeMexStandard Then
            If IO.File.Exists(Me.Filename.Replace(".lib", ".xml")) Then
                Dim ds As New DataSet
                ds.ReadXml(Me.Filename.Replace(".lib", ".xml"))
                ImportFromDataSet(ds)
                SaveAs(Me.Filename)
            End If
        End If
        ' A new user library gets a single "User" root category, which is written to disk before
        ' the normal load.
        If Not IO.File.Exists(Me.Filename) AndAlso type = LibraryType.User Then
            Dim uCat As New MaterialsCategory
            ' ImportFromDataSet skips standards with ID 9999, so this ID cannot clash with an
            ' imported standard category.
            uCat.ID = 9999
            uCat.Name = "User"
            uCat.Name_English = uCat.Name
            Categories.Add(uCat)
            ' A second standard library is built and loaded here only to read the subcategories of
            ' its category with ID 1.
            Dim velmeMex As New ConstructionMaterials(LibraryType.VelmeMexStandard, units)
            Dim airCat = velmeMex.Categories.GetItem(Function(c As MaterialsCategory) c.ID = 1)
            If airCat IsNot Nothing Then
                For Each Cat As MaterialsCategory In airCat.SubCategories
                    ' The subcategories are copied so the user library does not share category
                    ' objects with the temporary standard library.
                    Dim uSubcat = Reflection.CopyUtil.GetCopy(Of MaterialsCategory)(Cat)
                    ' This matches ImportSubCategoryFromDataset, where the subcategory with ID 1
                    ' is the air films category.
                    If Cat.ID = 1 Then uSubcat.AirFilmsCategory = True
                    uCat.SubCategories.Add(uSubcat)
                Next
            End If
            ' The seeded tree is saved so that the Open call below loads it back like any existing
            ' user library.
            Me.Save()
        End If
        ' The lists are emptied before Open, so anything imported or seeded above remains only if
        ' Open adds it again from the file.
        _Categories.Clear()
        _Favorites.Clear()
        _Materials.Clear()
        Open(Me)

        ' Every category at every depth and every material of the standard library is marked
        ' read-only.
        If type = LibraryType.VelmeMexStandard Then
            SetCategoriesReadonlyProperty()

            For Each mat In _Materials
                mat.Readonly = True
            Next
        End If

        Me.UpdateViewUnits()
    End Sub

    ''' <summary>
    ''' The search is depth-first and compares the GUID text without regard to case. With no
    ''' Category it starts at the root categories; otherwise it searches only below the given
    ''' category. It returns the first match found, or Nothing.
    ''' </summary>
    Public Function GetCategoryByGUID(ByVal GUID As String, Optional ByVal Category As MaterialsCategory = Nothing) As MaterialsCategory
        Dim cat As MaterialsCategory = Nothing
        If Category IsNot Nothing Then
            For Each subcat In Category.SubCategories
                If subcat.guid.ToString.ToLowerInvariant = GUID.ToLowerInvariant Then
                    cat = subcat
                Else
                    If subcat.SubCategories.Count > 0 Then
                        cat = GetCategoryByGUID(GUID, subcat)
                    End If
                End If
                ' A failed search of a subtree returns Nothing and leaves cat empty, so the loop
                ' goes on to the next sibling.
                If cat IsNot Nothing Then Exit For
            Next
        Else
            For Each c In _Categories
                If c.guid.ToString.ToLowerInvariant = GUID.ToLowerInvariant Then
                    cat = c
                Else
                    If c.SubCategories.Count > 0 Then
                        cat = GetCategoryByGUID(GUID, c)
                    End If
                End If
                If cat IsNot Nothing Then Exit For
            Next
        End If
        Return cat
    End Function

    ''' <summary>
    ''' Each call marks the children of Cat, or the roots when Cat is Nothing, and then recurses, so
    ''' every level is covered.
    ''' </summary>
    Private Sub SetCategoriesReadonlyProperty(Optional ByVal Cat As MaterialsCategory = Nothing)
        If Cat Is Nothing Then
            For Each c In _Categories
                c.Readonly = True
                SetCategoriesReadonlyProperty(c)
            Next
        Else
            For Each sub_c In Cat.SubCategories
                sub_c.Readonly = True
                SetCategoriesReadonlyProperty(sub_c)
            Next
        End If
    End Sub

    ''' <summary>
    ''' This constructor only sets the type: it sets no file name or units and loads nothing.
    ''' </summary>
    Public Sub New()
        MyBase.New(LibraryType.VelmeMexStandard)
    End Sub

    Public Function GetMaterial(ByVal guid As Guid) As ConstructionMaterial
        ' The two GUIDs are compared as strings.
        Dim material = Me.Materials.GetItem(Function(m As ConstructionMaterial) m.guid.ToString = guid.ToString)
        Return material
    End Function

    ''' <summary>
    ''' This is a linear scan with an exact, case-sensitive match; the first material with the code
    ''' is returned.
    ''' </summary>
    Public Function GetMaterialByCode(ByVal code As String) As ConstructionMaterial
        For Each material In _Materials
            If material.Code = code Then Return material
        Next
        Return Nothing
    End Function

    Public Function GetCategoryMaterials(ByVal Category As MaterialsCategory, Optional ByVal lAddSubCategories As Boolean = False, Optional ByVal SortField As String = "Code") As IList(Of ConstructionMaterial)
        Dim mList As New List(Of ConstructionMaterial)
        ' Materials are matched by reference to this exact category object, not by ID.
        For Each m In _Materials.GetItems(Function(cm As ConstructionMaterial) cm.Category Is Category, SortField)
            mList.Add(m)
        Next

        ' With subcategories included, the category's own materials come first, followed by one
        ' sorted block for each subcategory in tree order.
        If lAddSubCategories Then
            For Each subcat In Category.SubCategories
                ' The recursive call passes the same arguments, so all nested subcategories are
                ' added, each sorted by SortField.
                mList.AddRange(GetCategoryMaterials(subcat, lAddSubCategories, SortField))
            Next
        End If

        Return mList
    End Function

    Public Function GetMaterialFavorite(ByVal m As ConstructionMaterial) As Favorite(Of ConstructionMaterial)
        ' The favorite is matched by object identity with the material.
        Dim f = Me.Favorites.GetItem(Function(fav As Favorite(Of ConstructionMaterial)) fav.Reference Is m)
        Return f
    End Function

    ''' <summary>
    ''' This applies to user libraries only. Each favorite that refers to the standard library is
    ''' bound to the standard material whose GUID text equals its ReferenceGuid; favorites with no
    ''' match keep their current reference.
    ''' </summary>
    Public Sub ResolveFavorites(ByVal libVelmeMex As ConstructionMaterials)
        If Me.Type <> LibraryType.User Then Exit Sub

        Dim toRemove As New List(Of Favorite(Of ConstructionMaterial))

        For Each f In _Favorites
            If f.LibType = LibraryType.VelmeMexStandard Then
                Dim s As String = f.ReferenceGuid
                Dim m = libVelmeMex.Materials.GetItem(Function(c As ConstructionMaterial) c.guid.ToString = s)
                If m IsNot Nothing Then
                    f.Reference = m
                End If
            End If
        Next

        For Each f In toRemove
            _Favorites.Remove(f)
        Next
    End Sub

    Public Property Units() As Units Implements ILibraryWithUnits.Units
        Get
            Return _Units.Obj
        End Get
        Set(ByVal Value As Units)
            ' Setting new units refreshes the view units at once.
            _Units.Obj = Value
            Me.UpdateViewUnits()
        End Set
    End Property

    Public Sub UpdateViewUnits() Implements ILibraryWithUnits.UpdateViewUnits
        Me.Units.UpdateObjectViewUnits(Me)
    End Sub

    Public Sub ConvertUnit(ByVal ToUnit As Integer) Implements ILibraryWithUnits.ConvertUnit
        Me.Units.setUnit(ToUnit, False)

        Me.Units.UpdateObjectViewUnits(Me)
    End Sub

    Public Sub ImportFromDataSet(ByVal ds As DataSet)
        Dim tmpDoc As New vdDocumentComponent
        ' The first pass creates one top-level category per standard row, skipping ID 9999, which
        ' the user category uses. The temporary VectorDraw document supplies the palette used to
        ' turn colour indices into colours.
        For Each dvCat As DataRowView In ds.Tables("LibConstructionMaterialStandards").DefaultView
            If CInt(dvCat("ID")) <> 9999 Then
                Dim newCat As New MaterialsCategory
                newCat.ID = CInt(dvCat("ID"))
                newCat.Name = dvCat("Name").ToString
                newCat.Name_English = dvCat("Name_English").ToString
                Categories.Add(newCat)
            End If
        Next

        For Each cat In Categories
            ' For example, a category with ID 3 selects "StandardID = 3 AND ParentID = -1", which
            ' are that standard's root subcategories, sorted by ID.
            Dim s As String = "StandardID = " & cat.ID & " AND ParentID = -1"
            Dim view As New DataView(ds.Tables("LibConstructionMaterialCategories"), s, "ID ASC", DataViewRowState.CurrentRows)
            For Each drvCat As DataRowView In view
                ImportSubCategoryFromDataset(drvCat, cat, tmpDoc.Document)
            Next
        Next
    End Sub

    Private Sub ImportSubCategoryFromDataset(ByVal drvCat As DataRowView, ByVal cat As MaterialsCategory, ByVal tempdoc As vdDocument)
        Dim subcat As New MaterialsCategory

        ' The parent link is set before the recursion, so every nested category can reach its
        ' parent.
        subcat.Parent = cat
        subcat.ID = CInt(drvCat("ID"))
        If subcat.ID = 1 Then subcat.AirFilmsCategory = True
        subcat.Name = drvCat("Name").ToString
        subcat.Name_English = drvCat("Name_English").ToString
        cat.SubCategories.Add(subcat)

        Dim s As String
        ' For a row with StandardID 3 and ID 12, this filter selects "StandardID = 3 AND ParentID
        ' = 12", the direct children, which recurse in turn.
        s = "StandardID = " & drvCat("StandardID").ToString & " AND ParentID = " & drvCat("ID").ToString
        Dim Viewsubrows As New DataView(drvCat.DataView.Table, s, "ID ASC", DataViewRowState.CurrentRows)
        For Each drvRowSubCategory As DataRowView In Viewsubrows
            ImportSubCategoryFromDataset(drvRowSubCategory, subcat, tempdoc)
        Next

        ' Without a materials table only the category tree is imported.
        Dim dt As DataTable = drvCat.DataView.Table.DataSet.Tables("LibConstructionMaterials")
        If dt IsNot Nothing Then

            s = "StandardID = " & drvCat("StandardID").ToString & " AND CategoryID = " & drvCat("ID").ToString
            Dim ViewMaterialRef As New DataView(dt, s, "", DataViewRowState.CurrentRows)
            For Each drvMaterial As DataRowView In ViewMaterialRef
                Dim mat As New ConstructionMaterial

                ' Matching columns are copied first; the GUID and category set below then override
                ' whatever the copy wrote.
                VelmeMex.Reflection.DataRowConversion.CopyRowToObject(drvMaterial.Row, mat)

                mat.guid = drvMaterial("ID")
                mat.Category = subcat

                ' The colour indices are resolved against the temporary document, and the pen and
                ' 3D colours repeat the fill colour.
                mat.FillBkColor = vdUtil.Colors.GetColorFromIndex(tempdoc, CInt(drvMaterial("BackColor")))
                mat.FillColor = vdUtil.Colors.GetColorFromIndex(tempdoc, CInt(drvMaterial("FillColor")))
                mat.PenColor = mat.FillColor
                mat.Color3D = mat.FillColor

                Dim old_fillstyle As Integer = CInt(drvMaterial("FillStyle"))

                ' All materials go into one flat list; the category tree is reached only through
                ' mat.Category.
                Materials.Add(mat)
            Next
        End If
    End Sub

#Region " ObjectLibrary overides, must be called after Open "

    ''' <summary>
    ''' This library reports no dependencies, so the schema hooks below do nothing and report
    ''' success.
    ''' </summary>
    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()

    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

#End Region

End Class

End Namespace
