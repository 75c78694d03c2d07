' Loads and queries the switchgear materials library, either the built-in library in the startup
' folder or the per-user library. The constructor picks the file by library type, creates a
' missing user file, then fills the category and favorite lists through the inherited Open.
' Lookups scan every category's materials; lookups by GUID and the dummy lookups keep the found
' object so later calls skip the scan. User favorites that point into the built-in library hold
' only a GUID until ResolveFavorites is called with that library, and GetFavorites skips any
' favorite whose reference is still unset.
Imports System.IO
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Libraries
Imports VelmeMex.Models

Namespace Libraries
''' <summary>
''' Λογιστικό φύλλο υλικών διακλαδιστών
''' </summary>
Public Class SwitchgearMaterials

  Inherits ObjectLibrary

  ''' <summary>
  ''' The parameterless constructor builds the built-in library, so it goes through the same file
  ''' choice and loading as the typed constructor.
  ''' </summary>
  Public Sub New()
    MyBase.New(LibraryType.VelmeMex)
  End Sub
  Public Sub New(ByVal type As LibraryType)
    MyBase.New(type)

    ' Only the built-in and user types set Filename here; any other type keeps whatever Filename
    ' the base constructor left.
    Select Case type
      Case LibraryType.VelmeMex
        Filename = VelmeMex.Applications.Application.Current.Folders.StartupPath("libraries\switchgear_materials.lib")
      Case LibraryType.User
        Filename = VelmeMex.Applications.Application.Current.Folders.UserLibrariesFolder("switchgear_materials.lib")
    End Select

    ' A user library whose file does not exist yet is saved first, so the following Open has a
    ' file to read; a missing built-in file is not created.
    If Not File.Exists(Filename) AndAlso type = LibraryType.User Then Save()

    ' Both lists are emptied before Open(Me) fills this same instance, so loading never adds to
    ' entries already present.
    _MaterialCategories.Clear()
    _Favorites.Clear()
    Open(Me)
    ' The adapter runs only after loading, so it works on the filled lists.
    If ForBravotix Then BravotixAdapter.Adapt(Me)

  End Sub

  Private ReadOnly Property ForBravotix As Boolean
    Get
      ' The check is case-insensitive because the label is lowered before the substring test.
      Return VelmeMex.Applications.Application.Current.Label.ToLowerInvariant.Contains("asmart")
    End Get
  End Property

  Public Shared Function OpenFile(ByVal filename As String) As SwitchgearMaterials
    ' Reads a library from any XML path without the constructor's folder logic; the CType throws
    ' InvalidCastException if the deserialized root object is not a SwitchgearMaterials.
    Return CType(New VelmeMex.Serialization.XMLDeserializer(Nothing, True).DeserializeFromXml(filename, ""), SwitchgearMaterials)
  End Function

  Private _MaterialCategories As New TList(Of MaterialCategory)
  ''' <summary>
  ''' Returns the backing list itself, not a copy, so callers that add or remove categories change
  ''' this library directly.
  ''' </summary>
  Public ReadOnly Property MaterialCategories As ExtendedList(Of MaterialCategory)
    Get
      Return _MaterialCategories
    End Get
  End Property

  Private _Favorites As New TList(Of Favorite(Of Material))
  Public ReadOnly Property Favorites As ExtendedList(Of Favorite(Of Material))
    Get
      Return _Favorites
    End Get
  End Property

  ''' <summary>
  ''' Επιστρέφει την βέλτιστη λίστα υλικών
  ''' </summary>
  Default Public ReadOnly Property GetFavorites(ByVal VoltageCategories As IList(Of CategoryMultilingual)) As IEnumerable(Of Favorite(Of Material))
    Get
      ' Keeps a favorite only when its reference is set and its material's category voltage
      ' category is in the given list; for example, passing only the low voltage category drops
      ' every medium voltage favorite and every unresolved one.
      Dim MyFavorites As New List(Of Favorite(Of Material))
      For Each Favorite As Favorite(Of Material) In Me._Favorites
        If Not Favorite.Reference Is Nothing Then
          If VoltageCategories.Contains(Favorite.Reference.Category.VoltageCategory) Then
            MyFavorites.Add(Favorite)
          End If
        End If
      Next
      Return MyFavorites
    End Get
  End Property

  Private Shared _SharedLib As SwitchgearMaterials
  Public Shared Function SharedLib() As SwitchgearMaterials
    ' Built on first call and reused afterward, so every caller shares one loaded built-in
    ' library.
    If _SharedLib Is Nothing Then _SharedLib = New SwitchgearMaterials(LibraryType.VelmeMex)
    Return _SharedLib
  End Function
  Public Sub ResolveFavorites(ByVal LibVelmemex As SwitchgearMaterials)
    ' Only user libraries are changed; on the built-in library the call does nothing.
    If Type = LibraryType.User Then
      Dim ResolvedFavorites As New List(Of Favorite(Of Material))
      For Each Favorite As Favorite(Of Material) In _Favorites
        ' Only favorites that point into the built-in library are resolved; favorites of other
        ' types keep their current reference and description.
        If Favorite.LibType = LibraryType.VelmeMex Then
          Favorite.Reference = LibVelmemex.GetMaterial(New Guid(Favorite.ReferenceGuid))
          If Favorite.Reference IsNot Nothing Then
            ' The description is replaced by the material code so the later sort by Description
            ' orders favorites by code.
            Favorite.Description = Favorite.Reference.Code
          Else
            'Σβήσε το Favorite
            ResolvedFavorites.Add(Favorite)
          End If
        End If
      Next
      ' Unresolvable favorites are removed after the loop because removing from _Favorites while
      ' enumerating it would break the For Each.
      For Each TheFavorite As Favorite(Of Material) In ResolvedFavorites
        _Favorites.Remove(TheFavorite)
      Next
      _Favorites.Sort("Description")
    End If
  End Sub

  Public ReadOnly Property GetDefaultMaterial(ByVal DM As Material.DefaultMaterials,
                                             Optional ByVal Settings As Settings = Nothing) As Material
    Get
      ' Each case maps to a fixed material GUID that is looked up in this library, so the result
      ' is Nothing when that material is not in the loaded file.
      Select Case DM
        Case Material.DefaultMaterials.MCB
          ' Without settings the MCB case returns the same material as the CurveB_6kA,
          ' no-neutral-pole branch below.
          If Settings Is Nothing Then
            Return GetMaterial(New Guid("73deb2c4-cbd5-4d9b-9b05-bb1138a3b1c2"))
          Else
            ' The curve and breaking capacity choose the pair, and the neutral pole flag chooses
            ' within it; for example CurveC_6kA with the flag set gives the first GUID of that
            ' pair, and any value not listed goes to Case Else.
            Select Case Settings.DefaultMCBProperties
              Case DefaultMCB.CurveB_6kA
                If Settings.MCB_NEUTRAL_POLE_Check Then
                  Return GetMaterial(New Guid("53f53a6b-05c0-4843-89a4-9e2a7bab8ef4"))
                Else
                  Return GetMaterial(New Guid("73deb2c4-cbd5-4d9b-9b05-bb1138a3b1c2"))
                End If
              Case DefaultMCB.CurveC_6kA
                If Settings.MCB_NEUTRAL_POLE_Check Then
                  Return GetMaterial(New Guid("00783378-d756-4cf2-adda-2d7f29841f27"))
                Else
                  Return GetMaterial(New Guid("e7c93a61-c062-4c51-9854-149e5a9f2880"))
                End If
              Case DefaultMCB.CurveB_10kA
                If Settings.MCB_NEUTRAL_POLE_Check Then
                  Return GetMaterial(New Guid("6e0a3b56-b366-4127-89aa-dc6f980c000f"))
                Else
                  Return GetMaterial(New Guid("a1df66cd-4119-406a-95aa-6eb4b88d7efd"))
                End If
              Case Else
                If Settings.MCB_NEUTRAL_POLE_Check Then
                  Return GetMaterial(New Guid("53b8d06f-e926-43f1-8df6-3f3786ac0f6b"))
                Else
                  Return GetMaterial(New Guid("c814b31f-529b-43e8-9998-ece3ffbd9d08"))
                End If
            End Select
          End If
        Case Material.DefaultMaterials.SET_THREE_MCB_1P
          ' As with the single MCB, no settings gives the CurveB_6kA material, and no neutral pole
          ' choice exists for this set.
          If Settings Is Nothing Then
            Return GetMaterial(New Guid("a22b39e3-76f0-443d-9c52-62a97c353402"))
          Else
            Select Case Settings.DefaultMCBProperties
              Case DefaultMCB.CurveB_6kA
                Return GetMaterial(New Guid("a22b39e3-76f0-443d-9c52-62a97c353402"))
              Case DefaultMCB.CurveC_6kA
                Return GetMaterial(New Guid("3a3ceed5-c1ef-44d5-8b78-0cecb0100746"))
              Case DefaultMCB.CurveB_10kA
                Return GetMaterial(New Guid("1c4547e3-9a95-4e0c-8237-911640995522"))
              Case Else
                Return GetMaterial(New Guid("fb4f1aa8-7a3f-482c-82ec-adabeafa8bcd"))
            End Select
          End If
        Case Material.DefaultMaterials.MCB_3P_C_16KA
          Return GetMaterial(New Guid("8186518d-8dcb-4f03-97a1-f2eb5ee396bb"))
        Case Material.DefaultMaterials.MCB_4P_C_16KA
          Return GetMaterial(New Guid("26bcbe46-a102-4ac9-be57-28272fa6aa1c"))
        Case Material.DefaultMaterials.MCCB_3P_EU
          Return GetMaterial(New Guid("1477580d-2362-4b8d-999d-96fe3a195430"))
        Case Material.DefaultMaterials.MCCB_4P_EU
          Return GetMaterial(New Guid("0049614d-b08b-4a25-acf8-970c6cf96298"))
        Case Material.DefaultMaterials.MCCB_3P_TMU
          Return GetMaterial(New Guid("b3f82523-08ad-45b5-abc3-89b3e8952216"))
        Case Material.DefaultMaterials.MCCB_4P_TMU
          Return GetMaterial(New Guid("8eef51df-abb6-4f57-b634-f47f447a3d96"))
        Case Material.DefaultMaterials.MCCB_3P_TM_FIXED
          Return GetMaterial(New Guid("afd13343-4fcc-45ab-8e26-dfc44e288cfd"))
        Case Material.DefaultMaterials.MCCB_4P_TM_FIXED
          Return GetMaterial(New Guid("6ad876f2-513e-4916-80a5-e3e0a82b2143"))
        Case Material.DefaultMaterials.CYLINDRICAL_FUSE_2P
          Return GetMaterial(New Guid("5e1cb5bd-7150-41cd-9283-df2c6c7707a3"))
        Case Material.DefaultMaterials.CYLINDRICAL_FUSE_3P
          Return GetMaterial(New Guid("4454a4cf-3fc7-4544-9b5d-7f698c5f00bc"))
        Case Material.DefaultMaterials.KNIFE_FUSE_3P
          Return GetMaterial(New Guid("bd0dcc15-dbbc-4c19-862e-76a12100fa8f"))
        Case Material.DefaultMaterials.RCD_TYPE_A_2P
          Return GetMaterial(New Guid("6ced9a4b-4195-4416-b9f6-1183898d5e8d"))
        Case Material.DefaultMaterials.RCD_TYPE_AC
          Return GetMaterial(New Guid("29c2f417-af4a-4642-b72b-90df6d01e271"))
        Case Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_2P
          Return GetMaterial(New Guid("b0b2dc4e-aa08-412a-b0fa-f85876f1defb"))
        Case Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_3P
          Return GetMaterial(New Guid("7f70fd50-109c-4f2b-8868-84c6a555c369"))
        Case Material.DefaultMaterials.DIN_RAIL_DISCONNECTOR_3P_PLUS_N
          Return GetMaterial(New Guid("aa3df0a2-e659-4adc-9c1d-f944494b94e8"))
        Case Material.DefaultMaterials.EV_CHARGER_2P
          Return GetMaterial(New Guid("813a2ee2-b230-4770-8846-a6abfd08425f"))
        Case Material.DefaultMaterials.EV_CHARGER_4P
          Return GetMaterial(New Guid("53fc8823-c0a1-4a38-b754-ed8c31519976"))
        Case Material.DefaultMaterials.AMETERS_WITH_CTS
          Return GetMaterial(New Guid("ab45d76d-d803-4603-b1dd-e8284d1faae3"))
        Case Material.DefaultMaterials.LIGHT_INDICATOR_3P
          Return GetMaterial(New Guid("ae9f73c4-8447-46c8-8806-ea160abde040"))
        Case Material.DefaultMaterials.SURGE_ARRESTER_2P
          Return GetMaterial(New Guid("68fc8f3f-7083-4441-9575-033ab7c817b7"))
        Case Material.DefaultMaterials.MV_FUSE_DISCONNECTOR
          Return GetMaterial(New Guid("40cc956f-b333-4e72-81e9-898328aa8428"))
        Case Material.DefaultMaterials.MV_DISCONNECTOR
          Return GetMaterial(New Guid("d1c1ab7a-7a13-42fb-b92c-c8d69e241515"))
        Case Material.DefaultMaterials.MV_VOLTAGE_PRESENCE
          Return GetMaterial(New Guid("a0c00c0a-7723-41a5-9700-6af2a5cc0b5e"))
        ' Any default material kind not listed falls back to the low voltage dummy instead of
        ' Nothing.
        Case Else
          Return DummyMaterial(VoltageCategories.SharedLib.LowVoltage)
      End Select
    End Get
  End Property

  ''' <summary>
  ''' Returns the first match in category order, then material order; no cache is kept, so each call
  ''' scans the whole library.
  ''' </summary>
  Public ReadOnly Property GetMaterial(ByVal GroupID As String) As Material
    Get
      For Each Category As MaterialCategory In Me._MaterialCategories
        For Each Material As Material In Category.GetMaterials
          If Material.GroupID = GroupID Then
            Return Material
          End If
        Next
      Next
      Return Nothing
    End Get
  End Property


  ''' <summary>
  ''' Same linear scan as the GroupID lookup, matching the numeric ID instead.
  ''' </summary>
  Public ReadOnly Property GetMaterial(ByVal ID As Integer) As Material
    Get
      For Each Category As MaterialCategory In Me._MaterialCategories
        For Each Material As Material In Category.GetMaterials
          If Material.ID = ID Then
            Return Material
          End If
        Next
      Next
      Return Nothing
    End Get
  End Property
  Public ReadOnly Property GetMaterialMCB(ByVal nPoles As Integer, ByVal I_cn_min As Double) As Material
    Get
      ' GetMaterials returns a fresh list, so re-sorting it by I_cn here does not affect other
      ' callers.
      Dim Materials As ExtendedList(Of Material) = GetMaterials(VoltageCategories.SharedLib.LowVoltage)
      Materials.Sort("I_cn")
      For Each Mat As Material In Materials

        ' A candidate must have overcurrent protection as its only application field, with no
        ' secondary field.
        If Mat.ApplicationField = Material.ApplicationsField.OverCurrentProtection And
          Mat.SecondaryApplicationField = Material.ApplicationsFieldSecond.None Then

          ' Of those, it must be a curve B MCB with exactly nPoles poles and I_cn at least
          ' I_cn_min; the first candidate in I_cn order is returned, so with nPoles 1 and I_cn_min
          ' 6 the result is the first one-pole B MCB of at least 6 in that order, or Nothing if
          ' none exists.
          If Mat.ProtectiveDevice = Material.ProtectiveDeviceTypes.MCB And
        Mat.CharacteristicsGroup.Letter = "B" And
        Mat.Poles = nPoles And
        Mat.I_cn >= I_cn_min Then
            Return Mat
          End If

        End If
      Next
      Return Nothing
    End Get
  End Property


  Public ReadOnly Property GetMaterial(ByVal GUID As Guid) As Material
    Get
      ' The cache is keyed by the GUID's string form and filled only on a hit, so a GUID that is
      ' not found is scanned again on every call.
      If _MaterialCache.ContainsKey(GUID.ToString) Then
        Return _MaterialCache(GUID.ToString)
      Else
        For Each Category As MaterialCategory In Me._MaterialCategories
          For Each Material As Material In Category.GetMaterials
            If Material.guid.ToString = GUID.ToString Then
              _MaterialCache.Add(GUID.ToString, Material)
              Return Material
            End If
          Next
        Next
        Return Nothing
      End If
    End Get
  End Property

  Public ReadOnly Property GetMaterialDetails(ByVal GUID As Guid) As MaterialDetails
    Get
      ' Searches the detail entries nested in every material, with the same string-keyed cache
      ' that is filled only on a hit.
      If _MaterialDetailsCache.ContainsKey(GUID.ToString) Then
        Return _MaterialDetailsCache(GUID.ToString)
      Else
        For Each Category As MaterialCategory In Me._MaterialCategories
          For Each Material As Material In Category.GetMaterials
            For Each MaterialDetails As MaterialDetails In Material.MaterialDetails
              If MaterialDetails.guid = GUID Then
                _MaterialDetailsCache.Add(GUID.ToString, MaterialDetails)
                Return MaterialDetails
              End If
            Next
          Next
        Next
        Return Nothing
      End If
    End Get
  End Property

  ''' <summary>
  ''' Both caches keep references to the found objects, not copies.
  ''' </summary>
  Private _MaterialCache As New Dictionary(Of String, Material)
  Private _MaterialDetailsCache As New Dictionary(Of String, MaterialDetails)

  Public ReadOnly Property GetMaterials(ByVal VoltageCategory As Category) As ExtendedList(Of Material)
    Get
      ' Builds a new list of every material whose category matches the voltage category by Equals,
      ' sorted by GroupID.
      Dim Materials As New ExtendedList(Of Material)
      For Each Category As MaterialCategory In _MaterialCategories
        For Each Material As Material In Category.GetMaterials
          If Category.VoltageCategory.Equals(VoltageCategory) Then
            Materials.Add(Material)
          End If
        Next
      Next
      Materials.Sort("GroupID")
      Return Materials
    End Get
  End Property
  ''' <summary>
  ''' Επιστρέφει τα υλικά της ζητλμένης κατηγορίας τάσης
  ''' </summary>
  ''' <param name="VoltageCategory">Η κατηγορία τάσης</param>
  Public ReadOnly Property GetMaterialCategories(ByVal VoltageCategory As VelmeMex.Models.CategoryMultilingual) As ExtendedList(Of MaterialCategory)
    Get
      ' The returned list is new, but it holds the same category objects, so editing a category
      ' changes the library.
      Dim MaterialCategories As New ExtendedList(Of MaterialCategory)
      For Each Category As MaterialCategory In _MaterialCategories
        If Category.VoltageCategory.Equals(VoltageCategory) Then
          MaterialCategories.Add(Category)
        End If
      Next
      Return MaterialCategories
    End Get
  End Property

  Public Function GetIcnAlternative(ByVal Mat As Material, ByVal MinIcn As Double) As Material
    Dim Mat2 As Material
    ' Searches the material's own category first and widens to all materials of the same voltage
    ' category only when that finds nothing; the result is Nothing when neither search finds an
    ' alternative.
    Mat2 = Mat.SelectIcnAlternative(Mat.SubCategory.Category.GetMaterials, MinIcn)
    If Mat2 Is Nothing Then
      Mat2 = Mat.SelectIcnAlternative(GetMaterials(Mat.SubCategory.Category.VoltageCategory), MinIcn)
    End If
    Return Mat2
  End Function
  Public Function GetIcuAlternative(ByVal Mat As Material, ByVal MinIcu As Double) As Material
    Dim Mat2 As Material
    ' Same two-step widening as GetIcnAlternative, using the Icu selection.
    Mat2 = Mat.SelectIcuAlternative(Mat.SubCategory.Category.GetMaterials, MinIcu)
    If Mat2 Is Nothing Then
      Mat2 = Mat.SelectIcuAlternative(GetMaterials(Mat.SubCategory.Category.VoltageCategory), MinIcu)
    End If
    Return Mat2
  End Function
  Public ReadOnly Property IsMaterialFavorite(ByVal m As Material) As Boolean
    Get
      ' Favorites exist only on user libraries, so asking a built-in library throws instead of
      ' returning False.
      If Type = LibraryType.VelmeMex Then Throw New Exception("VelmeMex Libraries do not allow favorites!")
      ' Matching is by object reference, so a favorite counts only after ResolveFavorites has set
      ' its reference to this exact material instance.
      Dim Yes As Favorite(Of Material) = _Favorites.GetItem(Function(f As Favorite(Of Material)) f.Reference Is m)
      Return Not Yes Is Nothing
    End Get
  End Property

  Public ReadOnly Property GetAccessoriesCategories As List(Of MaterialCategory)
    Get
      ' Collects the categories whose selection mode is accessories, in library order.
      Dim ReturnList As New List(Of MaterialCategory)
      For Each Category As MaterialCategory In _MaterialCategories
        If Category.SelectionMode = MaterialCategory.SelectionModes.Accessories Then
          ReturnList.Add(Category)
        End If
      Next
      Return ReturnList
    End Get
  End Property
  Public ReadOnly Property GetDirectlyUsedMaterialsCategories As List(Of MaterialCategory)
    Get
      ' Collects the categories used directly for circuits, in library order.
      Dim ReturnList As New List(Of MaterialCategory)
      For Each Category As MaterialCategory In _MaterialCategories
        If Category.SelectionMode = MaterialCategory.SelectionModes.DirectlyUsedForCircuits Then
          ReturnList.Add(Category)
        End If
      Next
      Return ReturnList
    End Get
  End Property

  ''' <summary>
  ''' Returns the low voltage Dummy material
  ''' </summary>
  Public ReadOnly Property LowVoltageDummy As Material
    Get
      ' The first dummy in the GroupID-sorted low voltage list is kept; if none exists the cache
      ' stays Nothing and each call scans again.
      If _LVDummyCache Is Nothing Then
        For Each Mat As Material In GetMaterials(VoltageCategories.SharedLib.LowVoltage)
          If Mat.IsDummy Then
            _LVDummyCache = Mat
            Exit For
          End If
        Next
      End If
      Return CType(_LVDummyCache, Material)
    End Get
  End Property
  ''' <summary>
  ''' Επιστρέφει το Medium voltage Dummy material
  ''' </summary>
  Public ReadOnly Property MediumVoltageDummy As Material
    Get
      ' Same caching as the low voltage dummy, over the medium voltage materials.
      If _MVDummyCache Is Nothing Then
        For Each Mat As Material In GetMaterials(VoltageCategories.SharedLib.MediumVoltage)
          If Mat.IsDummy Then
            _MVDummyCache = Mat
            Exit For
          End If
        Next
      End If
      Return CType(_MVDummyCache, Material)
    End Get
  End Property
  ''' <summary>
  ''' Stored as Object and cast back in the getters; both stay Nothing until their first successful
  ''' lookup.
  ''' </summary>
  Private _LVDummyCache, _MVDummyCache As Object
  ''' <summary>
  ''' Επιστρέφει το Dummy Υλικό
  ''' </summary>
  ''' <param name="VoltageCategory">Κατηγορία τάσης</param>
  ''' <returns>Το Dummy υλικό</returns>
  Public ReadOnly Property DummyMaterial(ByVal VoltageCategory As CategoryMultilingual) As Material
    Get
      ' The test compares object references with the shared medium voltage category, so any other
      ' instance, including Nothing, gets the low voltage dummy.
      If VoltageCategory Is VoltageCategories.SharedLib.MediumVoltage Then
        Return MediumVoltageDummy
      Else
        Return LowVoltageDummy
      End If
    End Get
  End Property
  Protected Overrides Function HasDependencies() As Boolean
    ' The library reports no dependencies, so the two members below have nothing to save or
    ' update.
    Return False
  End Function

  Protected Overrides Sub SaveDependenciesSchemaVersion()
    ' Nothing to save
  End Sub

  ''' <summary>
  ''' Returns True so a schema update of this library always reports success and leaves errors
  ''' unchanged.
  ''' </summary>
  Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
    ' No dependencies
    Return True
  End Function
End Class
End Namespace
