' Extends Category with a separate name per language, plus typed access to its tree of
' multilingual sub-categories. Each language name is stored in its own TString field behind a
' property, and GetName and SetName choose that property from a language word.
' SubCategoriesMultilingual rebuilds one shared list from SubCategories on every read. That list's
' add and remove events write changes back into SubCategories, with a flag that stops the rebuild
' from echoing into it. GetCategory searches the rebuilt list by Guid and can recurse depth-first
' into children.
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization

Public Class CategoryMultilingual
    Inherits Category

    Public Sub New()
        MyBase.New()
        ' Both constructors must attach these handlers, or edits made through the
        ' SubCategoriesMultilingual list would never reach SubCategories.
        AddHandler _BinderMultilingual.AddedItem, AddressOf _BinderMultilingual_AddedItem
        AddHandler _BinderMultilingual.RemovedItem, AddressOf _BinderMultilingual_RemovedItem
    End Sub

    ''' <summary>
    ''' Sets the identity, base name, English name and icon before wiring the binder handlers.
    ''' nameEng and icon default to empty strings when omitted.
    ''' </summary>
    Public Sub New(id As Integer, name As String, forLanguage As String, Optional nameEng As String = "", Optional icon As String = "")
        MyBase.New()
        Me.ID = id
        Me.Name = name
        Me.Name_English = nameEng
        Me.Icon = icon
        AddHandler _BinderMultilingual.AddedItem, AddressOf _BinderMultilingual_AddedItem
        AddHandler _BinderMultilingual.RemovedItem, AddressOf _BinderMultilingual_RemovedItem
    End Sub

    ''' <summary>
    ''' The match ignores case through ToLowerInvariant, so "German" and "GERMAN" both return
    ''' NameGerman. A Nothing language throws NullReferenceException before any case is tested.
    ''' </summary>
    Public Function GetName(language As String) As String
        Select Case language.ToLowerInvariant
            Case "greek"
                Return NameGreek
            Case "czech"
                Return NameCzech
            Case "danish"
                Return NameDanish
            Case "dutch"
                Return NameDutch
            Case "english"
                Return NameEnglish
            Case "finnish"
                Return NameFinnish
            Case "french"
                Return NameFrench
            Case "german"
                Return NameGerman
            Case "hungarian"
                Return NameHungarian
            Case "icelandic"
                Return NameIcelandic
            Case "italian"
                Return NameItalian
            Case "norwegian"
                Return NameNorwegian
            Case "polish"
                Return NamePolish
            Case "portuguese"
                Return NamePortuguese
            Case "romanian"
                Return NameRomanian
            Case "russian"
                Return NameRussian
            Case "slovak"
                Return NameSlovak
            Case "slovenian"
                Return NameSlovenian
            Case "spanish"
                Return NameSpanish
            Case "swedish"
                Return NameSwedish
            Case "turkish"
                Return NameTurkish
            ' Any unrecognised word falls back to English: GetName("Klingon") returns NameEnglish
            ' rather than an empty value or an error.
            Case Else
                Return NameEnglish
        End Select
    End Function

    ''' <summary>
    ''' Uses the same case-insensitive matching as GetName. An unrecognised language matches no
    ''' case, so the call changes nothing and raises no error.
    ''' </summary>
    Private Sub SetName(language As String, name As String)
        Select Case language.ToLowerInvariant
            Case "greek"
                NameGreek = name
            Case "czech"
                NameCzech = name
            Case "danish"
                NameDanish = name
            Case "dutch"
                NameDutch = name
            Case "english"
                NameEnglish = name
            Case "finnish"
                NameFinnish = name
            Case "french"
                NameFrench = name
            Case "german"
                NameGerman = name
            Case "hungarian"
                NameHungarian = name
            Case "icelandic"
                NameIcelandic = name
            Case "italian"
                NameItalian = name
            Case "norwegian"
                NameNorwegian = name
            Case "polish"
                NamePolish = name
            Case "portuguese"
                NamePortuguese = name
            Case "romanian"
                NameRomanian = name
            Case "russian"
                NameRussian = name
            Case "slovak"
                NameSlovak = name
            Case "slovenian"
                NameSlovenian = name
            Case "spanish"
                NameSpanish = name
            Case "swedish"
                NameSwedish = name
            Case "turkish"
                NameTurkish = name
        End Select
    End Sub

    Public Property NameGreek As String
        Get
            Return _Name.Value
        End Get
        Set(value As String)
            _Name.Value = value
        End Set
    End Property

    Public Property NameCzech As String
        Get
            Return _NameCzech.Value
        End Get
        Set(value As String)
            _NameCzech.Value = value
        End Set
    End Property

    Public Property NameDanish As String
        Get
            Return _NameDanish.Value
        End Get
        Set(value As String)
            _NameDanish.Value = value
        End Set
    End Property

    Public Property NameDutch As String
        Get
            Return _NameDutch.Value
        End Get
        Set(value As String)
            _NameDutch.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the _Name_English field, so this property stays in step with anything else
    ''' that uses that field.
    ''' </summary>
    Public Property NameEnglish As String
        Get
            Return _Name_English.Value
        End Get
        Set(value As String)
            _Name_English.Value = value
        End Set
    End Property

    Public Property NameFrench As String
        Get
            Return _NameFrench.Value
        End Get
        Set(value As String)
            _NameFrench.Value = value
        End Set
    End Property

    Public Property NameFinnish As String
        Get
            Return _NameFinnish.Value
        End Get
        Set(value As String)
            _NameFinnish.Value = value
        End Set
    End Property

    Public Property NameGerman As String
        Get
            Return _NameGerman.Value
        End Get
        Set(value As String)
            _NameGerman.Value = value
        End Set
    End Property

    Public Property NameHungarian As String
        Get
            Return _NameHungarian.Value
        End Get
        Set(value As String)
            _NameHungarian.Value = value
        End Set
    End Property

    Public Property NameIcelandic As String
        Get
            Return _NameIcelandic.Value
        End Get
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
    End Property

    Public Property NameItalian As String
        Get
            Return _NameItalian.Value
        End Get
        Set(value As String)
            _NameItalian.Value = value
        End Set
    End Property

    Public Property NameNorwegian As String
        Get
            Return _NameNorwegian.Value
        End Get
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
    End Property

    Public Property NamePolish As String
        Get
            Return _NamePolish.Value
        End Get
        Set(value As String)
            _NamePolish.Value = value
        End Set
    End Property

    Public Property NamePortuguese As String
        Get
            Return _NamePortuguese.Value
        End Get
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
    End Property

    Public Property NameRomanian As String
        Get
            Return _NameRomanian.Value
        End Get
        Set(value As String)
            _NameRomanian.Value = value
        End Set
    End Property

    Public Property NameRussian As String
        Get
            Return _NameRussian.Value
        End Get
        Set(value As String)
            _NameRussian.Value = value
        End Set
    End Property

    Public Property NameSlovak As String
        Get
            Return _NameSlovak.Value
        End Get
        Set(value As String)
            _NameSlovak.Value = value
        End Set
    End Property

    Public Property NameSlovenian As String
        Get
            Return _NameSlovenian.Value
        End Get
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
    End Property

    Public Property NameSpanish As String
        Get
            Return _NameSpanish.Value
        End Get
        Set(value As String)
            _NameSpanish.Value = value
        End Set
    End Property

    Public Property NameSwedish As String
        Get
            Return _NameSwedish.Value
        End Get
        Set(value As String)
            _NameSwedish.Value = value
        End Set
    End Property

    Public Property NameTurkish As String
        Get
            Return _NameTurkish.Value
        End Get
        Set(value As String)
            _NameTurkish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Each language field is a TString built with the same settings except for its label text. The
    ''' property wrappers above only pass Value through.
    ''' </summary>
    Private _NameCzech As New TString("Czech category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameDanish As New TString("Danish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameDutch As New TString("Dutch category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameFinnish As New TString("Finnish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameFrench As New TString("French category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameGerman As New TString("German category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameHungarian As New TString("Hungarian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameIcelandic As New TString("Icelandic category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameItalian As New TString("Italian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameNorwegian As New TString("Norwegian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NamePolish As New TString("Polish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NamePortuguese As New TString("Portuguese category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameRomanian As New TString("Romanian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameRussian As New TString("Russian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameSlovak As New TString("Slovac category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameSlovenian As New TString("Slovenian category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameSpanish As New TString("Spanish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameSwedish As New TString("Swedish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    Private _NameTurkish As New TString("Turkish category name", True, "", "", "Cat_DeveloperOnly", SchemaInfo.PropType.Normal, "")

    ''' <summary>
    ''' Built by a field initializer, so it runs during construction after MyBase.New and before
    ''' either constructor's body. Its numeric bounds span the whole Decimal range.
    ''' </summary>
    Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_GeneralData", SchemaInfo.PropType.Normal, False, "")


    ''' <summary>
    ''' True only while the SubCategoriesMultilingual getter refills the binder, so the handlers can
    ''' tell a rebuild from a caller's edit.
    ''' </summary>
    Private _BinderMultilingualSelfUpdate As Boolean = False
    ''' <summary>
    ''' A single list instance is reused for the object's lifetime. Callers holding it see it
    ''' cleared and refilled on each later read of SubCategoriesMultilingual.
    ''' </summary>
    Private _BinderMultilingual As New TSystem.ComponentModel.ExtendedList(Of CategoryMultilingual)
    ''' <summary>
    ''' Forwards items that callers add to the binder into SubCategories, unless the getter is
    ''' currently doing the adding.
    ''' </summary>
    Private Sub _BinderMultilingual_AddedItem(sender As IList(Of CategoryMultilingual), item As CategoryMultilingual)
        If _BinderMultilingualSelfUpdate Then Exit Sub
        SubCategories.Add(item)
    End Sub
    ''' <summary>
    ''' Mirrors a caller's removal from the binder into SubCategories. Removals caused by the
    ''' getter's Clear are ignored through the flag.
    ''' </summary>
    Private Sub _BinderMultilingual_RemovedItem(sender As IList(Of CategoryMultilingual), item As CategoryMultilingual)
        If _BinderMultilingualSelfUpdate Then Exit Sub
        SubCategories.Remove(item)
    End Sub
    Public ReadOnly Property SubCategoriesMultilingual As TSystem.ComponentModel.ExtendedList(Of CategoryMultilingual)
        Get
            ' Raising the flag before Clear and Add keeps the rebuild from adding duplicates to
            ' SubCategories or deleting entries from it.
            _BinderMultilingualSelfUpdate = True
            _BinderMultilingual.Clear()
            For Each subCategory As Category In SubCategories
                ' Only children that are CategoryMultilingual are copied. Plain Category children
                ' stay in SubCategories but are left out of this view.
                Dim imageCategory As CategoryMultilingual = TryCast(subCategory, CategoryMultilingual)
                If imageCategory IsNot Nothing Then _BinderMultilingual.Add(imageCategory)
            Next
            _BinderMultilingualSelfUpdate = False
            ' The flag is lowered before returning, so later Add or Remove calls on the returned
            ' list do propagate to SubCategories.
            Return _BinderMultilingual
        End Get
    End Property

    Public ReadOnly Property ParentMultilingual As CategoryMultilingual
        Get
            ' Returns Nothing both when there is no parent and when the parent is a plain
            ' Category.
            Return TryCast(Parent, CategoryMultilingual)
        End Get
    End Property
    ''' <summary>
    ''' Copies the chain from GetParentCategoriesTopBottom, keeping its top-to-bottom order, into a
    ''' list typed as CategoryMultilingual. Each element is converted to that type as it is added,
    ''' so the chain is expected to hold only multilingual categories.
    ''' </summary>
    Public Function GetParentCategoriesMultilingualTopBottom(Optional IncludeMyself As Boolean = False) As List(Of CategoryMultilingual)
        Dim theList As New List(Of CategoryMultilingual)
        For Each subCategory In GetParentCategoriesTopBottom(IncludeMyself)
            theList.Add(subCategory)
        Next
        Return theList
    End Function

    ''' <summary>
    ''' Searches only below this category and never matches the category itself. Returns Nothing
    ''' when no descendant has the Guid.
    ''' </summary>
    Public Function GetCategory(guid As Guid, Optional SearchSubCats As Boolean = False) As CategoryMultilingual
        ' Each use of SubCategoriesMultilingual inside the loop rebuilds the shared binder from
        ' SubCategories. The count and items therefore reflect SubCategories at the moment of each
        ' access.
        For i = 0 To SubCategoriesMultilingual.Count - 1
            ' The Guids are compared through their string forms. Equal Guids give identical
            ' strings, so this behaves like a value comparison.
            If SubCategoriesMultilingual.Item(i).guid.ToString = guid.ToString Then
                Return SubCategoriesMultilingual.Item(i)
            Else
                ' The search is depth-first: a child's whole subtree is searched before its next
                ' sibling is checked. For children A and B, where A has child C, the order is A,
                ' C, then B.
                If SearchSubCats = True Then
                    Dim SearchResult As CategoryMultilingual = SubCategoriesMultilingual.Item(i).GetCategory(guid, SearchSubCats)
                    If SearchResult IsNot Nothing Then Return SearchResult
                End If
            End If
        Next
        ' Reached when no child matched and, with SearchSubCats set, no recursive call found a
        ' match either.
        Return Nothing
    End Function

End Class
