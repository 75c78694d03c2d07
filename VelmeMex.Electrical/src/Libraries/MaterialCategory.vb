' Holds one switchgear material category whose fields live in the typed wrappers of
' VelmeMex.DataTypes (TInteger, TString, TList, ObjectReference), with public properties that only
' read and write those wrappers' values. A category owns an ordered list of MaterialSubCategory
' items, and events on that list keep each item's Category back-reference pointing at the category
' that holds it. Name sends reads and writes to one of the per-language name fields, chosen by the
' running application's language. IsDummy and GetMaterials walk the subcategories to combine their
' state. VoltageCategory looks up a stored GUID string in a shared category library on each read.
Imports VelmeMex.DataTypes

Namespace Libraries

	''' <summary>
	''' A subcategory of electrical switchgear materials. They are used for classifying materials in web tables in VelmeMex software.
	''' </summary>
	''' <remarks>Note that this is what VelmeMex electrical CAD program calls a "Material <i>category</i>", whereas this word usually refers to set of materials class in VelmeMex applications.</remarks>
	Public Class MaterialCategory : Implements VelmeMex.DataTypes.ISerializable

		''' <summary>
		''' Each new instance gets a fresh Guid from this initializer, so separately created
		''' categories get distinct values unless the property is set afterwards.
		''' </summary>
		Public Property guid As Guid = Guid.NewGuid Implements VelmeMex.DataTypes.ISerializable.guid

		''' <summary>
		''' The handlers are attached here so that SubCategories keeps back-references in sync for
		''' every instance; VB runs field initializers before the rest of Sub New, which is why
		''' _SubCategories already exists at this point.
		''' </summary>
		Public Sub New()
			AddHandler _SubCategories.AddedItem, AddressOf SubCategories_AddedItem
			AddHandler _SubCategories.RemovedItem, AddressOf SubCategories_RemovedItem
		End Sub

		Private _ID As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "ID", True, "", SchemaInfo.PropType.MustBe, "")
		Public Property ID As Integer
			Get
				Return _ID.Value
			End Get
			Set(value As Integer)
				_ID.Value = value
			End Set
		End Property

		''' <summary>
		''' Returns true if any of the subcategories holds a material which has still not been completely set up. That's why it is a read-only property.
		''' </summary>
		Public ReadOnly Property IsDummy As Boolean
			Get
				' Stops at the first subcategory that reports IsDummy; with no subcategories the
				' loop is skipped and the result is False.
				For Each subcat In SubCategories
					If subcat.IsDummy Then Return True
				Next
				Return False
			End Get
		End Property

		''' <summary>
		''' The name of this category in the current application language. Languages without a name of their own take the English name.
		''' </summary>
		Public Property Name As String
			Get
				' The language string is lowered with the invariant culture, so "German", "german"
				' and "GERMAN" all return NameGerman, while a language with no case here, such as
				' "latvian", returns NameEnglish.
				Select Case Applications.Application.Current.Language.ToLowerInvariant()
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
				' An unlisted language matches no case, so the value is stored in NameEnglish. Like
				' the getter, the setter falls back to NameEnglish.
				Select Case Applications.Application.Current.Language.ToLowerInvariant()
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

		''' <summary>
		''' Each per-language name is a separate TString constructed with a placeholder text; Name
		''' reads and writes only the one matching the current language, so setting Name while the
		''' language is German leaves this Greek value unchanged.
		''' </summary>
		Private _NameGreek As New TString("Νέα Κατηγορία υλικών πινάκων")
		Public Property NameGreek As String
			Get
				Return _NameGreek.Value
			End Get
			Set(value As String)
				_NameGreek.Value = value
			End Set
		End Property

		Private _NameCzech As New TString("Czech category of switchgear material")
		Public Property NameCzech As String
			Get
				Return _NameCzech.Value
			End Get
			Set(value As String)
				_NameCzech.Value = value
			End Set
		End Property

		Private _NameDanish As New TString("Danish category of switchgear material")
		Public Property NameDanish As String
			Get
				Return _NameDanish.Value
			End Get
			Set(value As String)
				_NameDanish.Value = value
			End Set
		End Property

		Private _NameDutch As New TString("Dutch category of switchgear material")
		Public Property NameDutch As String
			Get
				Return _NameDutch.Value
			End Get
			Set(value As String)
				_NameDutch.Value = value
			End Set
		End Property

		''' <summary>
		''' Because Name falls back to this field, editing the name while the application runs in an
		''' unlisted language changes what English-language users see.
		''' </summary>
		Private _NameEnglish As New TString("English category of switchgear material")
		Public Property NameEnglish As String
			Get
				Return _NameEnglish.Value
			End Get
			Set(value As String)
				_NameEnglish.Value = value
			End Set
		End Property

		Private _NameFinnish As New TString("Finnish category of switchgear material")
		Public Property NameFinnish As String
			Get
				Return _NameFinnish.Value
			End Get
			Set(value As String)
				_NameFinnish.Value = value
			End Set
		End Property

		Private _NameFrench As New TString("French category of switchgear material")
		Public Property NameFrench As String
			Get
				Return _NameFrench.Value
			End Get
			Set(value As String)
				_NameFrench.Value = value
			End Set
		End Property

		Private _NameGerman As New TString("German category of switchgear material")
		Public Property NameGerman As String
			Get
				Return _NameGerman.Value
			End Get
			Set(value As String)
				_NameGerman.Value = value
			End Set
		End Property

		Private _NameHungarian As New TString("Hungarian category of switchgear material")
		Public Property NameHungarian As String
			Get
				Return _NameHungarian.Value
			End Get
			Set(value As String)
				_NameHungarian.Value = value
			End Set
		End Property

		Private _NameIcelandic As New TString("Icelandic category of switchgear material")
		Public Property NameIcelandic As String
			Get
				Return _NameIcelandic.Value
			End Get
			Set(value As String)
				_NameIcelandic.Value = value
			End Set
		End Property

		Private _NameItalian As New TString("Italian category of switchgear material")
		Public Property NameItalian As String
			Get
				Return _NameItalian.Value
			End Get
			Set(value As String)
				_NameItalian.Value = value
			End Set
		End Property

		Private _NameNorwegian As New TString("Norwegian category of switchgear material")
		Public Property NameNorwegian As String
			Get
				Return _NameNorwegian.Value
			End Get
			Set(value As String)
				_NameNorwegian.Value = value
			End Set
		End Property

		Private _NamePolish As New TString("Polish category of switchgear material")
		Public Property NamePolish As String
			Get
				Return _NamePolish.Value
			End Get
			Set(value As String)
				_NamePolish.Value = value
			End Set
		End Property

		Private _NamePortuguese As New TString("Portuguese category of switchgear material")
		Public Property NamePortuguese As String
			Get
				Return _NamePortuguese.Value
			End Get
			Set(value As String)
				_NamePortuguese.Value = value
			End Set
		End Property

		Private _NameRomanian As New TString("Romanian category of switchgear material")
		Public Property NameRomanian As String
			Get
				Return _NameRomanian.Value
			End Get
			Set(value As String)
				_NameRomanian.Value = value
			End Set
		End Property

		Private _NameRussian As New TString("Russian category of switchgear material")
		Public Property NameRussian As String
			Get
				Return _NameRussian.Value
			End Get
			Set(value As String)
				_NameRussian.Value = value
			End Set
		End Property

		Private _NameSlovak As New TString("Slovac category of switchgear material")
		Public Property NameSlovak As String
			Get
				Return _NameSlovak.Value
			End Get
			Set(value As String)
				_NameSlovak.Value = value
			End Set
		End Property

		Private _NameSlovenian As New TString("Slovenian category of switchgear material")
		Public Property NameSlovenian As String
			Get
				Return _NameSlovenian.Value
			End Get
			Set(value As String)
				_NameSlovenian.Value = value
			End Set
		End Property

		Private _NameSpanish As New TString("Spanish category of switchgear material")
		Public Property NameSpanish As String
			Get
				Return _NameSpanish.Value
			End Get
			Set(value As String)
				_NameSpanish.Value = value
			End Set
		End Property

		Private _NameSwedish As New TString("Swedish category of switchgear material")
		Public Property NameSwedish As String
			Get
				Return _NameSwedish.Value
			End Get
			Set(value As String)
				_NameSwedish.Value = value
			End Set
		End Property

		Private _NameTurkish As New TString("Turkish category of switchgear material")
		Public Property NameTurkish As String
			Get
				Return _NameTurkish.Value
			End Get
			Set(value As String)
				_NameTurkish.Value = value
			End Set
		End Property

		''' <summary>
		''' This design knob is used in web tables
		''' </summary>
		''' <remarks>int</remarks>
		Private _ItemNo As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "Item_No", True, "", SchemaInfo.PropType.MustBe, "")
		''' <summary>
		''' ItemNo is a plain integer kept in a TInteger like ID; nothing in this class checks that
		''' it is unique or ordered.
		''' </summary>
		Public Property ItemNo As Integer
			Get
				Return _ItemNo.Value
			End Get
			Set(value As Integer)
				_ItemNo.Value = value
			End Set
		End Property

		''' <summary>
		''' Voltage category
		''' </summary>
		Private _VoltageCategoryGUID As New TString("a7d77c76-caf6-47aa-873a-6fa66356eeaf")
		Public Property VoltageCategory As Models.CategoryMultilingual
			Get
				' Each read parses the stored text with New Guid, which throws a FormatException
				' if the text is not a GUID, and then asks the shared VoltageCategories library
				' for the matching category; nothing is cached, so a change in the library shows
				' on the next read.
				Return VoltageCategories.SharedLib.Category(New Guid(_VoltageCategoryGUID.Value))
			End Get
			Set(value As Models.CategoryMultilingual)
				' Only the GUID of the given category is kept, as text, so the value passed in
				' must not be Nothing; the object itself is not stored.
				_VoltageCategoryGUID.Value = value.guid.ToString
			End Set
		End Property

		Private _SubCategories As New TList(Of MaterialSubCategory)()
		''' <summary>
		''' Raised by the list when an item is added, this makes the subcategory's Category point
		''' back at this category, replacing whatever it pointed at before.
		''' </summary>
		Private Sub SubCategories_AddedItem(Sender As IList(Of MaterialSubCategory), Item As MaterialSubCategory)
			Item.Category = Me
		End Sub
		''' <summary>
		''' Clears the back-reference on removal, so a subcategory taken out of the list no longer
		''' points at this category.
		''' </summary>
		Private Sub SubCategories_RemovedItem(Sender As IList(Of MaterialSubCategory), Item As MaterialSubCategory)
			Item.Category = Nothing
		End Sub
		''' <summary>
		''' Here are the material subcategories within this category.
		''' </summary>
		Public ReadOnly Property SubCategories As TSystem.ComponentModel.ExtendedList(Of MaterialSubCategory)
			Get
				' The same list instance is returned on every read, so callers add and remove
				' through it and thereby trigger the two handlers above.
				Return _SubCategories
			End Get
		End Property

		''' <summary>
		''' The category that holds the accessories of the materials in this category.
		''' </summary>
		Private _AccessoriesCategory As New ObjectReference
		Public Property AccessoriesCategory As MaterialCategory
			Get
				' DirectCast passes Nothing through unchanged, so an unset reference reads as
				' Nothing; an object of another type held in the reference would raise
				' InvalidCastException.
				Return DirectCast(_AccessoriesCategory.Obj, MaterialCategory)
			End Get
			Set(value As MaterialCategory)
				_AccessoriesCategory.Obj = value
			End Set
		End Property

		Private _SelectionMode As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.MustBe, "")
		Public Property SelectionMode As SelectionModes
			Get
				' CType does not check that the integer is a defined member, so a stored 5 reads
				' back as SelectionModes value 5 rather than failing.
				Return CType(_SelectionMode.Value, SelectionModes)
			End Get
			Set(value As SelectionModes)
				' The enum converts to its Integer value, so choosing PureMaterial stores 2 and
				' Accessories stores 1.
				_SelectionMode.Value = value
			End Set
		End Property

		Public Enum SelectionModes
			DirectlyUsedForCircuits = 0
			Accessories = 1
			PureMaterial = 2
		End Enum

		''' <summary>
		''' All materials in each subcategory
		''' </summary>
		Public ReadOnly Property GetMaterials As TSystem.ComponentModel.ExtendedList(Of Material)
			Get
				' A new list is built on every read, in subcategory order and then in each
				' subcategory's material order; adding to or removing from the returned list does
				' not change any subcategory.
				Dim _result As New TSystem.ComponentModel.ExtendedList(Of Material)
				For Each subcat In SubCategories
					_result.AddRange(subcat.Materials)
				Next
				Return _result
			End Get
		End Property

		''' <summary>
		''' VB runs field initializers in textual order, so all the backing fields above already
		''' exist when GetSchemaInfo receives Me, while the handler setup in the constructor has not
		''' yet run.
		''' </summary>
		Private _NameSchema As SchemaInfo = VelmeMex.DataTypes.SchemaInfo.GetSchemaInfo(Me)
	End Class

End Namespace
