''' <summary>
''' Explicit values, so reordering members keeps 0 and 9999.
''' </summary>
''' <remarks>
''' A library comes from one of two places: the libraries shipped with the program (VelmeMex, 0,
''' the "libraries" folder beside the program, read-only outside development) or the user's own
''' libraries (User, 9999, in the user's application-data folder). The parts of the program name
''' these two in their own words, so each of those names is the same value as VelmeMex or User.
''' Only the lists that live in no library folder (favorites, recent items, the open session or
''' project) and "no library" have values of their own.
''' </remarks>
Public Enum LibraryType
    ''' <summary>No library (nothing selected).</summary>
    NONE = -1
    NotDefined = NONE

    VelmeMex = 0
    ' The program's own, shipped libraries, by the names their callers use.
    VelmeMexLibrary = VelmeMex
    VelmeMexMainLibrary = VelmeMex
    VelmeMexStandard = VelmeMex
    VelmeMexFactory = VelmeMex
    Standard = VelmeMex
    Standard_library = VelmeMex
    StandardLibs = VelmeMex
    StandardComponent = VelmeMex
    BuiltIn = VelmeMex
    Program = VelmeMex
    Application = VelmeMex
    Repository = VelmeMex
    SystemLibrary_ReadOnly = VelmeMex
    Tilibs = VelmeMex
    [Default] = VelmeMex
    DefaultCatalogue = VelmeMex
    [Global] = VelmeMex
    [Shared] = VelmeMex
    SharedLibrary = VelmeMex
    Primary = VelmeMex
    Manufacturer = VelmeMex
    ProductsLibary = VelmeMex
    ProductModels = VelmeMex
    ModelsLibrary = VelmeMex
    UserInstalled = VelmeMex
    Xtra = VelmeMex
    NonCorporate = VelmeMex
    P_Calculated = VelmeMex
    Dual = VelmeMex
    Developer = VelmeMex
    ''' <summary>Library of unknown origin: treated as the shipped one, so it stays locked.</summary>
    NA = VelmeMex

    ''' <summary>Favorites picked from a library (resolved against the Primary library).</summary>
    Favorites = 1
    ''' <summary>Items used lately.</summary>
    Recent = 2
    ''' <summary>Held in memory for the running session only.</summary>
    Session = 3
    ''' <summary>Kept inside the open project.</summary>
    ProjectLocal = 4
    ''' <summary>An earlier version of a shipped library, kept to compare with.</summary>
    Obsolete = 5

    User = 9999
    ' The user's own, editable libraries, by the names their callers use.
    UserDefined = User
    UserLib = User
    UserLibrary = User
    User_Owned = User
    UserFeeders = User
    VelmeMexUser = User
    Local = User
    Owner = User
    [Private] = User
    ReadWrite = User
    Assets = User
    Cached = User
    Imported = User
    CollectionOfUserDefinedObjects = User
End Enum
