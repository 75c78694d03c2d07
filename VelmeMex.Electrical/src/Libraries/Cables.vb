' Loads a cable catalogue from a library file into rated-voltage groups, each holding cable types
' whose cables are split by core count, and answers lookups over that tree. The type-taking
' constructor picks the file by library type, seeds default favourites for a User library, opens
' the file, then sorts groups by designation and each core-count list by cross-section. One lazily
' built VelmeMex instance from SharedLib supplies the cable types that User favourites point to.
' It also supplies the cables that both GetCable indexers search, whichever instance they are
' called on. Favourites keep a GUID string beside their reference, and ResolveFavorites re-links
' those GUIDs against a given library.
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Applications

Namespace Libraries

    ''' <summary>
    ''' Cable catalogue grouped by rated voltage. A VelmeMex library has no favourites; a User
    ''' library keeps favourites that point into the shared VelmeMex library.
    ''' </summary>
    Public Class Cables

        Inherits ObjectLibrary

        Private _RatedVoltages As New TList(Of CableRatedVoltage)
        Private _Favorites As New TList(Of Favorite(Of CableType))

        ''' <summary>
        ''' Stays Nothing until the first SharedLib call, then is reused by every instance.
        ''' </summary>
        Private Shared _SharedLib As Cables

        ''' <summary>
        ''' Per-instance map from a GUID string to a cable, filled only by the GetCable(Guid)
        ''' indexer and never cleared.
        ''' </summary>
        Private _Cache As New Dictionary(Of String, Cable)

        ''' <summary>
        ''' Calls only the base constructor: no file is chosen, opened or sorted, so both lists stay
        ''' as created here.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Language is not read; the base gets VelmeMex, but unlike New(type) no Filename is set
        ''' and nothing is opened.
        ''' </summary>
        Public Sub New(ByVal Language As String)
            MyBase.New(LibraryType.VelmeMex)
        End Sub

        Public Sub New(ByVal type As LibraryType)
            ' A Recent or Favorites library is the user's library: the recent and favourite cable
            ' types the cable dialogs list are its favourites, kept in its file.
            MyBase.New(If(type = LibraryType.Recent OrElse type = LibraryType.Favorites, LibraryType.User, type))
            ' Re-read from the base so a Recent or Favorites request is treated as User from here
            ' on; for example Favorites resolves to the AppData cables.lib.
            type = Me.Type

            Select Case type
                Case LibraryType.VelmeMex
                    Filename = Application.Current.Folders.StartupPath("libraries\cables.lib")
                Case LibraryType.User
                    ' Any other library type leaves Filename unset.
                    Filename = Folders.GetAppDataRootVelmeMexFolder("Libraries\cables.lib")
            End Select

            If type = LibraryType.User Then
                If Not IO.File.Exists(Filename) Then
                    ' Save inside this call writes the missing file; the Clear calls below then
                    ' drop the in-memory copies, so the defaults come back only by being read from
                    ' that file.
                    AddDefaultFavorites()
                End If
            End If

            ' Cleared before Open so the lists hold only what is loaded from Filename.
            CableRatedVoltages.Clear()
            Favorites.Clear()

            Open(Me)

            If type = LibraryType.User Then
                ' Covers a User file that exists but holds no favourites.
                If Favorites.Count = 0 Then
                    AddDefaultFavorites()
                End If
            End If

            '--------------------------------------------------------
            'Sort all cables
            '--------------------------------------------------------
            CableRatedVoltages.Sort("Designation", ComponentModel.ListSortDirection.Ascending)
            ' Each type's five core-count lists are sorted ascending by their "mm2" property.
            For Each tensione As CableRatedVoltage In CableRatedVoltages
                For Each tipocavo As CableType In tensione.CableTypes
                    tipocavo.Cables1Cored.Sort("mm2", ComponentModel.ListSortDirection.Ascending)
                    tipocavo.Cables2Cored.Sort("mm2", ComponentModel.ListSortDirection.Ascending)
                    tipocavo.Cables3Cored.Sort("mm2", ComponentModel.ListSortDirection.Ascending)
                    tipocavo.Cables4Cored.Sort("mm2", ComponentModel.ListSortDirection.Ascending)
                    tipocavo.Cables5Cored.Sort("mm2", ComponentModel.ListSortDirection.Ascending)
                Next
            Next

        End Sub

        Private Sub AddDefaultFavorites()

            ' Only a User library keeps favourites. This also stops SharedLib(), which builds a
            ' VelmeMex library, from coming back here.
            If Type <> LibraryType.User Then Exit Sub

            ' The defaults come from the shared VelmeMex library, so building a User library also
            ' loads the shared one.
            For Each TT As CableType In SharedLib().GetAllCableTypes
                ' Only types whose ID is NYA, NYM or NYY become defaults.
                If TT.ID = CableTypeIndex.NYA Or TT.ID = CableTypeIndex.NYM Or TT.ID = CableTypeIndex.NYY Then
                    Dim F As New Favorite(Of CableType)
                    ' Marked as VelmeMex-sourced so ResolveFavorites re-links them by GUID;
                    ' Description starts as Name and is later replaced by Designation.
                    F.LibType = LibraryType.VelmeMex
                    F.ReferenceGuid = TT.guid.ToString
                    F.Reference = TT
                    F.Description = TT.Name
                    Favorites.Add(F)
                End If
            Next

            ' Filename is already set by the constructor before either call here.
            Save()

        End Sub

        ''' <summary>
        ''' Returns the backing list itself, so changes made by callers change the library.
        ''' </summary>
        Public ReadOnly Property CableRatedVoltages() As ExtendedList(Of CableRatedVoltage)
            Get
                Return _RatedVoltages
            End Get
        End Property

        Public ReadOnly Property Favorites As ExtendedList(Of Favorite(Of CableType))
            Get
                Return _Favorites
            End Get
        End Property

        Public Shared Function SharedLib() As Cables
            ' AddDefaultFavorites exits early for a VelmeMex library, so this construction cannot
            ' re-enter SharedLib.
            If _SharedLib Is Nothing Then _SharedLib = New Cables(LibraryType.VelmeMex)
            Return _SharedLib
        End Function

        ''' <summary>
        ''' Only VelmeMex-sourced favourites are re-linked. Unresolved ones are gathered first and
        ''' removed after the loop, so the list is not changed while it is being walked.
        ''' </summary>
        Public Sub ResolveFavorites(ByVal LibVelmemex As Cables)
            ' Any other library type is left untouched.
            If Type = LibraryType.User Then
                Dim badFavorites As New List(Of Favorite(Of CableType))
                For Each F As Favorite(Of CableType) In _Favorites
                    If F.LibType = LibraryType.VelmeMex Then
                        ' New Guid throws if the stored string is not a valid GUID.
                        F.Reference = LibVelmemex.GetCableType(New Guid(F.ReferenceGuid))
                        If F.Reference IsNot Nothing Then
                            F.Description = F.Reference.Designation
                        Else
                            badFavorites.Add(F)
                        End If
                    End If
                Next

                For Each F As Favorite(Of CableType) In badFavorites
                    _Favorites.Remove(F)
                Next

                ' Sorting by Description orders favourites by the designation set above.
                _Favorites.Sort("Description", ComponentModel.ListSortDirection.Ascending)
            End If
        End Sub

        ''' <summary>
        ''' Returns a new list that leaves out favourites whose Reference is Nothing.
        ''' </summary>
        Public ReadOnly Property GetFavorites As IEnumerable(Of Favorite(Of CableType))
            Get
                Dim out As New List(Of Favorite(Of CableType))
                For Each F As Favorite(Of CableType) In _Favorites
                    If F.Reference IsNot Nothing Then out.Add(F)
                Next
                Return out
            End Get
        End Property

        ''' <summary>
        ''' The first dummy type in group order, or Nothing if none is flagged.
        ''' </summary>
        Public ReadOnly Property DummyCableType As CableType
            Get
                For Each CT As CableType In GetAllCableTypes
                    If CT.IsDummy Then Return CT
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Built fresh on every read; both GetCable indexers rebuild it on every lookup.
        ''' </summary>
        Public ReadOnly Property GetAllLibraryCables() As ExtendedList(Of Cable)
            Get
                Dim out As New ExtendedList(Of Cable)
                For Each RV As CableRatedVoltage In _RatedVoltages
                    For Each CT As CableType In RV.CableTypes
                        out.AddRange(CT.GetAllCoreCables)
                    Next
                Next
                Return out
            End Get
        End Property

        Public ReadOnly Property GetAllCableTypes() As ExtendedList(Of CableType)
            Get
                Dim out As New ExtendedList(Of CableType)
                For Each RV As CableRatedVoltage In _RatedVoltages
                    out.AddRange(RV.CableTypes)
                Next
                Return out
            End Get
        End Property

        Public ReadOnly Property GetSolarCableTypes() As ExtendedList(Of CableType)
            Get
                Dim out As New ExtendedList(Of CableType)
                For Each RV As CableRatedVoltage In _RatedVoltages
                    For Each CT As CableType In RV.CableTypes
                        If CT.IsSolarCable Then out.Add(CT)
                    Next
                Next
                Return out
            End Get
        End Property

        ''' <summary>
        ''' The two voltage filters test different fields (ID here, V2 below), so a group may pass
        ''' both or neither.
        ''' </summary>
        Public ReadOnly Property LowVoltageCableTypes() As ExtendedList(Of CableType)
            Get
                Dim out As New ExtendedList(Of CableType)
                For Each RV As CableRatedVoltage In _RatedVoltages
                    If RV.ID <= 3 Then
                        out.AddRange(RV.CableTypes)
                    End If
                Next
                Return out
            End Get
        End Property

        Public ReadOnly Property HighVoltageCableTypes() As ExtendedList(Of CableType)
            Get
                Dim out As New ExtendedList(Of CableType)
                For Each RV As CableRatedVoltage In _RatedVoltages
                    If RV.V2 > 1.0# Then
                        out.AddRange(RV.CableTypes)
                    End If
                Next
                Return out
            End Get
        End Property

        ''' <summary>
        ''' Matches on string forms and returns the first hit in group order, or Nothing.
        ''' </summary>
        Public Function GetCableType(ByVal GUID As Guid) As CableType
            For Each RV As CableRatedVoltage In _RatedVoltages
                For Each ct As CableType In RV.CableTypes
                    If ct.guid.ToString = GUID.ToString Then
                        Return ct
                    End If
                Next
            Next
            Return Nothing
        End Function

        Public Function GetCableType(ByVal CableTypeID As CableTypeIndex) As CableType
            For Each RV As CableRatedVoltage In _RatedVoltages
                For Each ct As CableType In RV.CableTypes
                    ' A type designated "H07V-R" is skipped even when its ID matches, so if
                    ' another type shares that ID, the other one is returned; otherwise Nothing.
                    If ct.Designation = "H07V-R" Then
                    ElseIf ct.ID = CableTypeID Then
                        Return ct
                    End If
                Next
            Next
            Return Nothing
        End Function

        Public Function IsCableTypeFavorite(ByVal CableType As CableType) As Boolean
            ' Types other than VelmeMex, including User, pass this check.
            If Type = LibraryType.VelmeMex Then Throw New Exception("VelmeMex Libraries do not allow favorites!")
            ' Compares by reference, so passing Nothing returns True whenever some favourite is
            ' still unresolved.
            Dim found = _Favorites.GetItem(Function(f As Favorite(Of CableType)) f.Reference Is CableType)
            Return (found IsNot Nothing)
        End Function

        Default Public ReadOnly Property GetCable(ByVal ID As Integer) As Cable
            Get
                ' Searches the shared VelmeMex library rather than this instance; the first cable
                ' with the ID wins.
                For Each C As Cable In SharedLib.GetAllLibraryCables
                    If C.ID = ID Then Return C
                Next
                Return Nothing
            End Get
        End Property

        Default Public ReadOnly Property GetCable(ByVal GUID As Guid) As Cable
            Get
                ' Only hits are cached; a GUID that is not found is searched again on every call.
                If _Cache.ContainsKey(GUID.ToString) Then Return _Cache(GUID.ToString)
                For Each C As Cable In SharedLib.GetAllLibraryCables
                    If C.guid.ToString = GUID.ToString Then
                        _Cache.Add(GUID.ToString, C)
                        Return C
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Protected Overloads Overrides Function HasDependencies() As Boolean
            ' A cable library reports no dependencies, so the two overrides below do nothing.
            Return False
        End Function

        Protected Overloads Overrides Sub SaveDependenciesSchemaVersion()
            'None
        End Sub

        ''' <summary>
        ''' Reports success without touching errors.
        ''' </summary>
        Protected Overloads Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            'None
            Return True
        End Function

    End Class

End Namespace
