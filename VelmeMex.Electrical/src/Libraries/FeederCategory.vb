' FeederCategory groups feeders under one category type, a phase count, a motor starter, a voltage
' category and a set of per-language names. Each value is kept in a TString or TInteger wrapper
' and exposed through a typed property. The constructor wires the feeder list's add and remove
' events so each feeder's Category back-reference follows its membership, and the Feeders setter
' moves that wiring to a replacement list. The voltage category and the default materials are
' stored only as GUID strings and are looked up in shared libraries on every read. Name chooses
' one of the per-language fields from the application's current language.
Imports System.Xml.Serialization

Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.Products

Imports VelmeMex.Math
Imports VelmeMex.NationalStandards
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
Public Class FeederCategory
    Implements ISerializable
    ''' <summary>
    ''' Type is stored as the integer value of these members through CInt, so these numbers are what
    ''' _Type holds. Renumbering them changes the meaning of values already held.
    ''' </summary>
    Public Enum Types
        Incomers = 0
        Feeders = 1
        Motors = 2
    End Enum

#Region "Constructor"
    ''' <summary>
    ''' In VB, field initializers run after MyBase.New and before the rest of the constructor body,
    ''' so _Feeders already exists when the handlers are attached here.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        AddHandler _Feeders.AddedItem, AddressOf Feeders_AddedItem
        AddHandler _Feeders.RemovedItem, AddressOf Feeders_RemovedItem
    End Sub
    ''' <summary>
    ''' Keeps the feeder's back-reference in step with the list: any feeder added after wiring
    ''' points at this category.
    ''' </summary>
    Private Sub Feeders_AddedItem(Sender As IList(Of Feeder), Item As Feeder)
        Item.Category = Me
    End Sub
    ''' <summary>
    ''' Clears the back-reference unconditionally. If a feeder is added to another category before
    ''' it is removed from this one, its Category ends up Nothing.
    ''' </summary>
    Private Sub Feeders_RemovedItem(Sender As IList(Of Feeder), Item As Feeder)
        Item.Category = Nothing
    End Sub
#End Region
#Region "ISerializable"
    ''' <summary>
    ''' Each instance gets a fresh identity at construction. The setter lets a stored identity
    ''' replace it.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(value As Guid)
            _GUID = value
        End Set
    End Property
#End Region
#Region "Properties"
    Private _ID As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "ID")
    Public Property ID As Integer
        Get
            Return _ID.Value
        End Get
        Set(value As Integer)
            _ID.Value = value
        End Set
    End Property
    ''' <summary>
    ''' The getter resolves the category through the shared VoltageCategories library from the
    ''' stored GUID string on every read, so it reflects the library's current entry. The setter
    ''' stores only value.guid, so value must not be Nothing.
    ''' </summary>
    Public Property VoltageCategory As Category
        Get
            Return VoltageCategories.SharedLib.Category(New Guid(_VoltageCategoryGUID.Value))
        End Get
        Set(value As Category)
            _VoltageCategoryGUID.Value = value.guid.ToString
        End Set
    End Property
    Private _VoltageCategoryGUID As New TString("", True, "", "", "")
    ''' <summary>
    ''' The language string is lower-cased before matching, so "French" and "FRENCH" both select
    ''' NameFrench. Any language not listed falls back to NameEnglish.
    ''' </summary>
    Public Property Name As String
        Get
            Select Case Application.Current.Language.ToLowerInvariant
                Case "greek" : Return NameGreek
                Case "czech" : Return NameCzech
                Case "danish" : Return NameDanish
                Case "dutch" : Return NameDutch
                Case "english" : Return NameEnglish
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
                Case Else : Return NameEnglish
            End Select
        End Get
        Set(value As String)
            ' A language not listed in this Select stores the English name, which the getter
            ' returns for it.
            Select Case Application.Current.Language.ToLowerInvariant
                Case "greek" : NameGreek = value
                Case "czech" : NameCzech = value
                Case "danish" : NameDanish = value
                Case "dutch" : NameDutch = value
                Case "english" : NameEnglish = value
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
                Case Else : NameEnglish = value
            End Select
        End Set
    End Property
    Public Property NameGreek As String
        Get
            Return _NameGreek.Value
        End Get
        Set(value As String)
            _NameGreek.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Only the Greek and English name fields pass "Cat_GeneralData" as the last argument. All
    ''' other language fields pass "Cat_DeveloperOnly".
    ''' </summary>
    Private _NameGreek As New TString("Ονομα υλικού", True, "", "", "Cat_GeneralData")
    Public Property NameEnglish As String
        Get
            Return _NameEnglish.Value
        End Get
        Set(value As String)
            _NameEnglish.Value = value
        End Set
    End Property
    Private _NameEnglish As New TString("English switchgear material name", True, "", "", "Cat_GeneralData")
    Public Property NameCzech As String
        Get
            Return _NameCzech.Value
        End Get
        Set(value As String)
            _NameCzech.Value = value
        End Set
    End Property
    Private _NameCzech As New TString("Czech switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameDanish As String
        Get
            Return _NameDanish.Value
        End Get
        Set(value As String)
            _NameDanish.Value = value
        End Set
    End Property
    Private _NameDanish As New TString("Danish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameDutch As String
        Get
            Return _NameDutch.Value
        End Get
        Set(value As String)
            _NameDutch.Value = value
        End Set
    End Property
    Private _NameDutch As New TString("Dutch switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameFinnish As String
        Get
            Return _NameFinnish.Value
        End Get
        Set(value As String)
            _NameFinnish.Value = value
        End Set
    End Property
    Private _NameFinnish As New TString("Finnish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameFrench As String
        Get
            Return _NameFrench.Value
        End Get
        Set(value As String)
            _NameFrench.Value = value
        End Set
    End Property
    Private _NameFrench As New TString("French switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameGerman As String
        Get
            Return _NameGerman.Value
        End Get
        Set(value As String)
            _NameGerman.Value = value
        End Set
    End Property
    Private _NameGerman As New TString("German switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameHungarian As String
        Get
            Return _NameHungarian.Value
        End Get
        Set(value As String)
            _NameHungarian.Value = value
        End Set
    End Property
    Private _NameHungarian As New TString("Hungarian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameIcelandic As String
        Get
            Return _NameIcelandic.Value
        End Get
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
    End Property
    Private _NameIcelandic As New TString("Icelandic switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameItalian As String
        Get
            Return _NameItalian.Value
        End Get
        Set(value As String)
            _NameItalian.Value = value
        End Set
    End Property
    Private _NameItalian As New TString("Italian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameNorwegian As String
        Get
            Return _NameNorwegian.Value
        End Get
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
    End Property
    Private _NameNorwegian As New TString("Norwegian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NamePolish As String
        Get
            Return _NamePolish.Value
        End Get
        Set(value As String)
            _NamePolish.Value = value
        End Set
    End Property
    Private _NamePolish As New TString("Polish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NamePortuguese As String
        Get
            Return _NamePortuguese.Value
        End Get
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
    End Property
    Private _NamePortuguese As New TString("Portuguese switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameRomanian As String
        Get
            Return _NameRomanian.Value
        End Get
        Set(value As String)
            _NameRomanian.Value = value
        End Set
    End Property
    Private _NameRomanian As New TString("Romanian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameRussian As String
        Get
            Return _NameRussian.Value
        End Get
        Set(value As String)
            _NameRussian.Value = value
        End Set
    End Property
    Private _NameRussian As New TString("Russian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameSlovak As String
        Get
            Return _NameSlovak.Value
        End Get
        Set(value As String)
            _NameSlovak.Value = value
        End Set
    End Property
    Private _NameSlovak As New TString("Slovac switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameSlovenian As String
        Get
            Return _NameSlovenian.Value
        End Get
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
    End Property
    Private _NameSlovenian As New TString("Slovenian switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameSpanish As String
        Get
            Return _NameSpanish.Value
        End Get
        Set(value As String)
            _NameSpanish.Value = value
        End Set
    End Property
    Private _NameSpanish As New TString("Spanish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameSwedish As String
        Get
            Return _NameSwedish.Value
        End Get
        Set(value As String)
            _NameSwedish.Value = value
        End Set
    End Property
    Private _NameSwedish As New TString("Swedish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property NameTurkish As String
        Get
            Return _NameTurkish.Value
        End Get
        Set(value As String)
            _NameTurkish.Value = value
        End Set
    End Property
    Private _NameTurkish As New TString("Turkish switchgear material name", True, "", "", "Cat_DeveloperOnly")
    Public Property OldIdsList As String
        Get
            Return _OldIdsList.Value
        End Get
        Set(value As String)
            _OldIdsList.Value = value
        End Set
    End Property
    Private _OldIdsList As New TString("", True, "", "", "")

    Public Property Prefix As String
        Get
            Return _Prefix.Value
        End Get
        Set(value As String)
            _Prefix.Value = value
        End Set
    End Property
    Private _Prefix As New TString("", True, "", "", "")
    Public Property Phases As Integer
        Get
            Return _Phases.Value
        End Get
        Set(value As Integer)
            _Phases.Value = value
        End Set
    End Property
    Private _Phases As New TInteger(3)
    ''' <summary>
    ''' CType performs no range check. A stored integer outside 0–2 yields an unnamed Types value
    ''' rather than an error, and Select Case code must allow for that.
    ''' </summary>
    Public Property Type As Types
        Get
            Return CType(_Type.Value, Types)
        End Get
        Set(value As Types)
            _Type.Value = CInt(value)
        End Set
    End Property
    Private _Type As New TInteger(2)
    ''' <summary>
    ''' Uses the same integer mapping as Type: the Starters member's numeric value is what
    ''' _MotorStarter stores.
    ''' </summary>
    Public Property MotorStarter As Starters
        Get
            Return CType(_MotorStarter.Value, Starters)
        End Get
        Set(value As Starters)
            _MotorStarter.Value = CInt(value)
        End Set
    End Property
    Private _MotorStarter As New TInteger(0)
    ''' <summary>
    ''' The getter sorts the list by Code in ascending order before returning it, so every caller,
    ''' including the methods below, iterates in Code order. The sort runs on every read.
    ''' </summary>
    Public Property Feeders As TList(Of Feeder)
        Get
            _Feeders.Sort("Code", ListSortDirection.Ascending)
            Return _Feeders
        End Get
        Set(value As TList(Of Feeder))
            ' Detaching from the old list first means later adds to or removes from that list no
            ' longer touch this category. Feeders already in the new list do not get Category set,
            ' because the handlers fire only on later changes. Passing Nothing fails at
            ' AddHandler.
            RemoveHandler _Feeders.AddedItem, AddressOf Feeders_AddedItem
            RemoveHandler _Feeders.RemovedItem, AddressOf Feeders_RemovedItem
            _Feeders = value
            AddHandler _Feeders.AddedItem, AddressOf Feeders_AddedItem
            AddHandler _Feeders.RemovedItem, AddressOf Feeders_RemovedItem
        End Set
    End Property
    Private _Feeders As New TList(Of Feeder)
    ''' <summary>
    ''' The property is read-only, but the list it returns can still be changed. Callers add or
    ''' remove GUID strings directly, and DefaultFeederMaterials reads them.
    ''' </summary>
    Public ReadOnly Property DefaultFeederMaterialGUIDs As ExtendedList(Of String)
        Get
            Return _DefaultFeederMaterialGUIDs
        End Get
    End Property
    Private _DefaultFeederMaterialGUIDs As New TList(Of String)
    Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_GeneralData")
#End Region
#Region "Methods"
#Region "Public"
    ''' <summary>
    ''' Each GUID string is parsed and looked up in the shared switchgear material library on every
    ''' read. GUIDs with no matching material are dropped silently. For example, three stored GUIDs
    ''' with one unknown give a two-element array. A string that is not a valid GUID makes New Guid
    ''' throw.
    ''' </summary>
    Public ReadOnly Property DefaultFeederMaterials As Material()
        Get
            Dim mats As New List(Of Material)
            For Each GUID As String In DefaultFeederMaterialGUIDs
                Dim AMaterial As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid(GUID))
                If AMaterial IsNot Nothing Then mats.Add(AMaterial)
            Next
            Return mats.ToArray
        End Get
    End Property
    ''' <summary>
    ''' This is the class's default property, so category(feeder) calls it. The argument is skipped
    ''' by reference so it never matches itself when it is in this list. Each other feeder is asked
    ''' through its own default property whether it matches. For example, with feeders A and B where
    ''' B(A) is True, category(A) returns True after skipping A.
    ''' </summary>
    Default Public ReadOnly Property ContainsFeederWithSameMaterial(ByVal Feeder As Feeder) As Boolean
        Get
            For Each F As Feeder In Feeders
                If Object.ReferenceEquals(F, Feeder) Then Continue For
                If F(Feeder) Then Return True
            Next
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Matches on the string form of the GUID with a linear scan of the sorted list and returns the
    ''' first hit. It returns Nothing when no feeder has that GUID.
    ''' </summary>
    Public ReadOnly Property GetFeeder(GUID As Guid) As Feeder
        Get
            For Each el As Feeder In Feeders
                If el.guid.ToString = GUID.ToString Then Return el
            Next
            Return Nothing
        End Get
    End Property
#End Region
#End Region

End Class
End Namespace
