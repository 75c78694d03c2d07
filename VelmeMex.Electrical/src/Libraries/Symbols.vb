' Holds electrical CAD symbols arranged as categories and symbol groups, with each group carrying
' its own symbols, plus a favorites list. A process-wide shared instance is built lazily from the
' startup folder's libraries file. A user instance reads its file from the user libraries folder
' and can point its favorites at symbols in the shared one. Every symbol lookup walks the groups
' in list order and returns the first match, or Nothing when there is none.
Imports System.IO
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
Public Class Symbols
    Inherits ObjectLibrary

    Private _SymbolCategories As New TList(Of CategoryMultilingual)
    Private _SymbolGroups As New TList(Of SymbolGroup)
    Private _Favorites As New TList(Of Favorite(Of Symbol))

    ''' <summary>
    ''' SymbolCategory(ID) compares these values with a category's ID. For example, Multiline finds
    ''' the category whose ID is 8.
    ''' </summary>
    Enum CategoryIDs
        Diagram_ElectricalSingleline = 1
        Dimensioning = 2
        Layout_ElectricalPower = 3
        Layout_ElectricalCommunication = 4
        EIBA = 5
        Layout_Sanitay = 6
        Layout_FireProtection = 7
        Multiline = 8
        Layout_Furnitures = 9
        Layout_Miscellaneous = 10
    End Enum

    ''' <summary>
    ''' Sets no file name and calls no Open, so an instance built this way keeps empty categories,
    ''' groups and favorites.
    ''' </summary>
    Public Sub New()
    End Sub

    Protected Overrides Function HasDependencies() As Boolean
        Return False
    End Function

    Protected Overrides Sub SaveDependenciesSchemaVersion()
        Return
    End Sub

    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Return True
    End Function

    Public Sub New(ByVal type As LibraryType)
        MyBase.New(type)
        ' The startup path is the default. Only a user library switches to the user libraries
        ' folder, and only a user library gets a file created when it is missing.
        Me.Filename = Application.Current.Folders.StartupPath("libraries\electrical_symbols.lib")
        If type = LibraryType.UserLibrary Then
            Me.Filename = Application.Current.Folders.UserLibrariesFolder("electrical_symbols.lib")
        End If
        If Not File.Exists(Me.Filename) AndAlso type = LibraryType.UserLibrary Then Me.Save()

        Me._SymbolCategories.Clear()
        Me._SymbolGroups.Clear()

        Call Open(Me)
    End Sub

    Public ReadOnly Property SymbolCategories As ExtendedList(Of CategoryMultilingual)
        Get
            Return Me._SymbolCategories
        End Get
    End Property

    Public ReadOnly Property SymbolGroups As ExtendedList(Of SymbolGroup)
        Get
            Return Me._SymbolGroups
        End Get
    End Property

    ''' <summary>
    ''' Builds a new list on each read by concatenating every group's symbols in group order.
    ''' Callers looping over it repeatedly pay for the rebuild each time.
    ''' </summary>
    Public ReadOnly Property GetAllSymbols As ExtendedList(Of Symbol)
        Get
            Dim coll As New ExtendedList(Of Symbol)
            For Each gr In Me.SymbolGroups
                coll.AddRange(gr.Symbols)
            Next
            Return coll
        End Get
    End Property

    ''' <summary>Every symbol of the library, group by group (the same list GetAllSymbols builds).</summary>
    Public ReadOnly Property Symbols As ExtendedList(Of Symbol)
        Get
            Return GetAllSymbols
        End Get
    End Property

    Public ReadOnly Property Favorites As ExtendedList(Of Favorite(Of Symbol))
        Get
            Return Me._Favorites
        End Get
    End Property

    Private Shared _SharedLib As Symbols
    Public Shared Function SharedLib() As Symbols
        ' Built on first call with LibraryType.SharedLibrary and reused afterwards.
        If _SharedLib Is Nothing Then _SharedLib = New Symbols(LibraryType.SharedLibrary)
        Return _SharedLib
    End Function

    ''' <summary>
    ''' Always searches the shared library, even when reached through a user instance. Both names
    ''' are lower-cased with the invariant culture, so "ABC" and "abc" match.
    ''' </summary>
    Public Shared Function GetSymbolByBlockName(ByVal Blockname As String) As Symbol
        For Each sym In SharedLib.GetAllSymbols
            If sym.BlockName.ToLower(Globalization.CultureInfo.InvariantCulture) = Blockname.ToLower(Globalization.CultureInfo.InvariantCulture) Then Return sym
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Only a user library resolves favorites, and only those recorded as pointing into the shared
    ''' library. A favorite is matched by the symbol guid's string against ReferenceGuid. When no
    ''' symbol matches, the favorite keeps its previous Reference.
    ''' </summary>
    Public Sub ResolveFavorites(ByVal LibVelmemex As Symbols)
        If Me.Type = LibraryType.UserLibrary Then
            For Each fav In Me._Favorites
                If fav.LibType = LibraryType.SharedLibrary Then
                    Dim sym As Symbol = LibVelmemex.GetAllSymbols.GetItem(Function(c As Symbol) c.guid.ToString = fav.ReferenceGuid)
                    If sym IsNot Nothing Then fav.Reference = sym
                End If
            Next
        End If
    End Sub

    Public Function SymbolCategory(ByVal ID As CategoryIDs) As CategoryMultilingual
        For Each cat In Me.SymbolCategories
            If cat.ID = ID Then Return cat
        Next
        Return Nothing
    End Function

    Public Function SymbolCategory(ByVal guid As String) As CategoryMultilingual
        ' Both sides are lower-cased, so a guid string in upper case still finds its category.
        Return Me.SymbolCategories.GetItem(Function(item) item.guid.ToString.ToLowerInvariant = guid.ToLower)
    End Function

    Public Function SymbolGroup(ByVal guid As String) As SymbolGroup
        Return Me.SymbolGroups.GetItem(Function(item) item.guid.ToString.ToLowerInvariant = guid.ToLower)
    End Function

    ''' <summary>
    ''' Because this is the default property, lib(coll) returns every symbol of the groups whose
    ''' Type equals coll, in group order.
    ''' </summary>
    Default Public ReadOnly Property GetAllSymbolsByToolCollection(ByVal coll As Enumerations.SymbolCategory) As ExtendedList(Of Symbol)
        Get
            Dim res As New ExtendedList(Of Symbol)
            Me.SymbolGroups.ToList.ForEach(Sub(sg)
                                               If sg.Type = coll Then
                                                   res.AddRange(sg.Symbols)
                                               End If
                                           End Sub)
            Return res
        End Get
    End Property

    Public Function GetSymbol(ByVal GUID As Guid) As Symbol
        For Each sg In _SymbolGroups
            For Each s In sg.Symbols
                ' Compares the string forms of the two guids.
                If s.guid.ToString = GUID.ToString Then Return s
            Next
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Hands the name to each group's own GetSymbol and stops at the first group that returns a
    ''' symbol.
    ''' </summary>
    Public Function GetSymbol(ByVal BlockName As String) As Symbol
        For Each sg In _SymbolGroups
            Dim sym = sg.GetSymbol(BlockName)
            If sym IsNot Nothing Then Return sym
        Next
        Return Nothing
    End Function

    Public ReadOnly Property GetCategorySymbolGroups(ByVal Category As Category) As ExtendedList(Of SymbolGroup)
        Get
            Dim res As New ExtendedList(Of SymbolGroup)
            ' A Nothing category yields an empty list instead of failing on Equals.
            If Category Is Nothing Then Return res

            For Each sg In _SymbolGroups
                If sg.Category.Equals(Category) Then
                    res.Add(sg)
                End If
            Next
            ' Only this category lookup sorts its result, by Name ascending. The symbol lookups
            ' below keep group order.
            Return res.Sort("Name", ComponentModel.ListSortDirection.Ascending)
        End Get
    End Property

    Public ReadOnly Property GetAllSymbols(ByVal Category As Category) As ExtendedList(Of Symbol)
        Get
            Dim result As New ExtendedList(Of Symbol)
            If Category Is Nothing Then Return result

            For Each sg In _SymbolGroups
                If sg.Category.Equals(Category) Then
                    For Each s In sg.Symbols
                        result.Add(s)
                    Next
                End If
            Next
            Return result
        End Get
    End Property

    Public ReadOnly Property GetCategorySymbols(ByVal CategoryID As CategoryIDs) As ExtendedList(Of Symbol)
        Get
            ' An ID with no matching category gives Nothing here, which GetAllSymbols turns into
            ' an empty list.
            Dim c As Category = Me.SymbolCategory(CategoryID)
            Return Me.GetAllSymbols(c)
        End Get
    End Property

    Public Function IsSymbolFavorite(ByVal s As Symbol) As Boolean
        ' Favorites exist only in user libraries, so asking a shared library throws.
        If Me.Type = LibraryType.SharedLibrary Then Throw New Exception("VelmeMex Libraries do not allow favorites!")
        ' Matches by object identity. A favorite whose Reference was never set, for example before
        ' ResolveFavorites has run, does not count.
        Dim fav As Favorite(Of Symbol) = Me._Favorites.GetItem(Function(f As Favorite(Of Symbol)) f.Reference Is s)
        Return fav IsNot Nothing
    End Function
End Class
End Namespace
