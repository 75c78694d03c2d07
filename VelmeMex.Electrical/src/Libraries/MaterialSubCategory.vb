' Models one subcategory of switchgear material in a library: a name per supported language, an
' item number, a parent category, a help topic, links and the materials filed under it. The
' constructor hooks the materials list so that adding a material points it back at this
' subcategory and removing it clears that pointer, keeping both sides in step. Name reads and
' writes whichever per-language field matches the application's current language, with English as
' the fallback. Each stored value sits in a typed wrapper field, and the public properties pass
' straight through to that wrapper's Value.
Imports VelmeMex.Applications
Imports VelmeMex.Libraries
Imports VelmeMex.DataTypes

Namespace Libraries
Public Class MaterialSubCategory
    Implements VelmeMex.DataTypes.ISerializable

    ''' <summary>
    ''' Instance field initializers run before this body, so _Materials already exists when its
    ''' events are hooked. The handlers are attached once per instance and never detached.
    ''' </summary>
    Public Sub New()
        AddHandler _Materials.AddedItem, AddressOf Materials_AddedItem
        AddHandler _Materials.RemovedItem, AddressOf Materials_RemovedItem
    End Sub

    ''' <summary>
    ''' Each new instance starts with a fresh random identifier. The setter overwrites it, so two
    ''' instances can share a guid if both are given the same value.
    ''' </summary>
    Private _GUID As Guid = Guid.NewGuid()
    Public Property guid As Guid Implements VelmeMex.DataTypes.ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal value As Guid)
            _GUID = value
        End Set
    End Property

    ''' <summary>
    ''' Sets the back-reference on every added material. A material added to two subcategories ends
    ''' up pointing at the one it was added to last.
    ''' </summary>
    Private Sub Materials_AddedItem(ByVal Sender As IList(Of Material), ByVal Item As Material)
        Item.SubCategory = Me
    End Sub

    ''' <summary>
    ''' Clears the back-reference unconditionally. A material added to A and then B, and later
    ''' removed from A, is left with no subcategory although it still sits in B's list.
    ''' </summary>
    Private Sub Materials_RemovedItem(ByVal Sender As IList(Of Material), ByVal Item As Material)
        Item.SubCategory = Nothing
    End Sub

    ''' <summary>
    ''' The subcategory counts as dummy as soon as any one of its materials is. The scan stops at
    ''' the first match, and an empty list gives False.
    ''' </summary>
    Public ReadOnly Property IsDummy As Boolean
        Get
            For Each mat In Materials
                If mat.IsDummy Then Return True
            Next
            Return False
        End Get
    End Property

    ''' <summary>
    ''' The language is lowercased with the invariant culture before matching, so "German" and
    ''' "GERMAN" both select NameGerman. Language must not be Nothing, since it is lowercased before
    ''' the Select. Any value not listed, such as "japanese" or "spanish (mexico)", returns
    ''' NameEnglish.
    ''' </summary>
    Public Overloads Property Name As String
        Get
            ' use the current Language
            Select Case Application.Current.Language.ToLowerInvariant
                ' Each case returns at once, so only the first matching language is read.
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
            End Select
            ' Reached only when no case matched.
            Return NameEnglish
        End Get
        Set(value As String)
            ' use the current Language
            Select Case Application.Current.Language.ToLowerInvariant
                ' A language not listed here matches no case and, as in the getter, falls
                ' through to the English name after the Select.
                Case "greek" : NameGreek = value : Return
                Case "czech" : NameCzech = value : Return
                Case "danish" : NameDanish = value : Return
                Case "dutch" : NameDutch = value : Return
                ' An explicit "english" writes the same field as the fallback below.
                Case "english" : NameEnglish = value : Return
                Case "finnish" : NameFinnish = value : Return
                Case "french" : NameFrench = value : Return
                Case "german" : NameGerman = value : Return
                Case "hungarian" : NameHungarian = value : Return
                Case "icelandic" : NameIcelandic = value : Return
                Case "italian" : NameItalian = value : Return
                Case "norwegian" : NameNorwegian = value : Return
                Case "polish" : NamePolish = value : Return
                Case "portuguese" : NamePortuguese = value : Return
                Case "romanian" : NameRomanian = value : Return
                Case "russian" : NameRussian = value : Return
                Case "slovak" : NameSlovak = value : Return
                Case "slovenian" : NameSlovenian = value : Return
                Case "spanish" : NameSpanish = value : Return
                Case "swedish" : NameSwedish = value : Return
                Case "turkish" : NameTurkish = value : Return
            End Select
            ' For an unlisted language, the write lands on the English name. For example, with
            ' language "japanese", setting Name to "X" makes NameEnglish "X", and every other
            ' language field keeps its old text.
            NameEnglish = value
        End Set
    End Property
    ''' <summary>
    ''' Each language name is held in a TString seeded with a default text and passed True. Greek is
    ''' seeded with Greek text, while every other language starts from an English placeholder that
    ''' names the language.
    ''' </summary>
    Private _NameGreek As New TString("Νέα YπoΚατηγορία υλικών πινάκων", True)
    Public Property NameGreek As String
        Get
            Return _NameGreek.Value
        End Get
        Set(value As String)
            _NameGreek.Value = value
        End Set
    End Property
    Private _NameCzech As New TString("Czech subcategory of switchgear material", True)
    Public Property NameCzech As String
        Get
            Return _NameCzech.Value
        End Get
        Set(value As String)
            _NameCzech.Value = value
        End Set
    End Property
    Private _NameDanish As New TString("Danish subcategory of switchgear material", True)
    Public Property NameDanish As String
        Get
            Return _NameDanish.Value
        End Get
        Set(value As String)
            _NameDanish.Value = value
        End Set
    End Property
    Private _NameDutch As New TString("Dutch subcategory of switchgear material", True)
    Public Property NameDutch As String
        Get
            Return _NameDutch.Value
        End Get
        Set(value As String)
            _NameDutch.Value = value
        End Set
    End Property
    ''' <summary>
    ''' English is the fallback for both reading and writing Name, so this field is the one most
    ''' often used.
    ''' </summary>
    Private _NameEnglish As New TString("English subcategory of switchgear material", True)
    Public Property NameEnglish As String
        Get
            Return _NameEnglish.Value
        End Get
        Set(value As String)
            _NameEnglish.Value = value
        End Set
    End Property
    Private _NameFinnish As New TString("Finnish subcategory of switchgear material", True)
    Public Property NameFinnish As String
        Get
            Return _NameFinnish.Value
        End Get
        Set(value As String)
            _NameFinnish.Value = value
        End Set
    End Property
    Private _NameFrench As New TString("French subcategory of switchgear material", True)
    Public Property NameFrench As String
        Get
            Return _NameFrench.Value
        End Get
        Set(value As String)
            _NameFrench.Value = value
        End Set
    End Property
    Private _NameGerman As New TString("German subcategory of switchgear material", True)
    Public Property NameGerman As String
        Get
            Return _NameGerman.Value
        End Get
        Set(value As String)
            _NameGerman.Value = value
        End Set
    End Property
    Private _NameHungarian As New TString("Hungarian subcategory of switchgear material", True)
    Public Property NameHungarian As String
        Get
            Return _NameHungarian.Value
        End Get
        Set(value As String)
            _NameHungarian.Value = value
        End Set
    End Property
    Private _NameIcelandic As New TString("Icelandic subcategory of switchgear material", True)
    Public Property NameIcelandic As String
        Get
            Return _NameIcelandic.Value
        End Get
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
    End Property
    Private _NameItalian As New TString("Italian subcategory of switchgear material", True)
    Public Property NameItalian As String
        Get
            Return _NameItalian.Value
        End Get
        Set(value As String)
            _NameItalian.Value = value
        End Set
    End Property
    Private _NameNorwegian As New TString("Norwegian subcategory of switchgear material", True)
    Public Property NameNorwegian As String
        Get
            Return _NameNorwegian.Value
        End Get
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
    End Property
    Private _NamePolish As New TString("Polish subcategory of switchgear material", True)
    Public Property NamePolish As String
        Get
            Return _NamePolish.Value
        End Get
        Set(value As String)
            _NamePolish.Value = value
        End Set
    End Property
    Private _NamePortuguese As New TString("Portuguese subcategory of switchgear material", True)
    Public Property NamePortuguese As String
        Get
            Return _NamePortuguese.Value
        End Get
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
    End Property
    Private _NameRomanian As New TString("Romanian subcategory of switchgear material", True)
    Public Property NameRomanian As String
        Get
            Return _NameRomanian.Value
        End Get
        Set(value As String)
            _NameRomanian.Value = value
        End Set
    End Property
    Private _NameRussian As New TString("Russian subcategory of switchgear material", True)
    Public Property NameRussian As String
        Get
            Return _NameRussian.Value
        End Get
        Set(value As String)
            _NameRussian.Value = value
        End Set
    End Property
    Private _NameSlovak As New TString("Slovak subcategory of switchgear material", True)
    Public Property NameSlovak As String
        Get
            Return _NameSlovak.Value
        End Get
        Set(value As String)
            _NameSlovak.Value = value
        End Set
    End Property
    Private _NameSlovenian As New TString("Slovenian subcategory of switchgear material", True)
    Public Property NameSlovenian As String
        Get
            Return _NameSlovenian.Value
        End Get
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
    End Property
    Private _NameSpanish As New TString("Spanish subcategory of switchgear material", True)
    Public Property NameSpanish As String
        Get
            Return _NameSpanish.Value
        End Get
        Set(value As String)
            _NameSpanish.Value = value
        End Set
    End Property
    Private _NameSwedish As New TString("Swedish subcategory of switchgear material", True)
    Public Property NameSwedish As String
        Get
            Return _NameSwedish.Value
        End Get
        Set(value As String)
            _NameSwedish.Value = value
        End Set
    End Property
    Private _NameTurkish As New TString("Turkish subcategory of switchgear material", True)
    Public Property NameTurkish As String
        Get
            Return _NameTurkish.Value
        End Get
        Set(value As String)
            _NameTurkish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' The item number is kept in a TInteger that starts at 0, is given the bounds Decimal.MinValue
    ''' and Decimal.MaxValue, and is passed the text "Item_No". The property exposes it as Integer.
    ''' </summary>
    Private _ItemNo As New DataTypes.TInteger(0, , , Decimal.MinValue, Decimal.MaxValue, 1, , "Item_No", True)
    Public Property ItemNo As Integer
        Get
            Return _ItemNo.Value
        End Get
        Set(value As Integer)
            _ItemNo.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Declared without a type, so the field is an Object. The property converts it to and from
    ''' MaterialCategory. Setting Category only stores the reference and does not add this
    ''' subcategory to any list of the category.
    ''' </summary>
    Private _MaterialCategory
    Public Property Category As MaterialCategory
        Get
            Return _MaterialCategory
        End Get
        Set(value As MaterialCategory)
            _MaterialCategory = value
        End Set
    End Property
    ''' <summary>
    ''' New subcategories point to the "libraries/materials" help topic until it is changed.
    ''' </summary>
    Private _HelpTopic As New DataTypes.TString("libraries/materials", True)
    Public Property HelpTopic As String
        Get
            Return _HelpTopic.Value
        End Get
        Set(value As String)
            _HelpTopic.Value = value
        End Set
    End Property
    ''' <summary>
    ''' Only a getter is exposed, so callers edit the list's contents but cannot replace the list
    ''' itself.
    ''' </summary>
    Private _Urls As New DataTypes.TList(Of Models.Url)
    Public ReadOnly Property URLs As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Models.Url)
        Get
            Return _Urls
        End Get
    End Property
    ''' <summary>
    ''' Only a getter is exposed, so the instance hooked in the constructor stays in place. Changes
    ''' made through Materials therefore reach the Added/Removed handlers.
    ''' </summary>
    Private _Materials As New DataTypes.TList(Of Material)
    Public ReadOnly Property Materials As TSystem.ComponentModel.ExtendedList(Of Material)
        Get
            Return _Materials
        End Get
    End Property
    ''' <summary>
    ''' Built by passing this instance during field initialization, which happens before the
    ''' constructor body has hooked the materials list.
    ''' </summary>
    Private _NameSchema As DataTypes.SchemaInfo = DataTypes.SchemaInfo.GetSchemaInfo(Me, , , Decimal.MinValue, Decimal.MaxValue, 1, , , False)
End Class
End Namespace
