' Holds the data of one form record: designer contact details, yes/no flags for regulations and
' standards, identification numbers, signature places and dates, and lists of personnel and
' materials. Each value lives in a typed wrapper field (TString, TBoolean, TDate), and the public
' property of the same name reads or writes that wrapper's Value. The constructor must create the
' personnel and materials lists, because the Personnel getter works on its list directly. Reading
' Personnel also reorders its list by SortNo. The Guid field gives each instance an identity
' through ISerializable.
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes.SchemaInfo

Namespace Installations
	Public Class YDKE
		Implements ISerializable
		''' <summary>
		''' VB runs the field initializers right after MyBase.New, then these two lines; the lists
		''' have no initializer, so skipping them leaves Personnel and Materials as Nothing and the
		''' Personnel getter would throw.
		''' </summary>
		Public Sub New()
			MyBase.New()
			_Personnel = New TList(Of YDKE_Employee)
			_Materials = New TList(Of YDKE_Material)
		End Sub

#Region "ISerializable Implementation"
		''' <summary>
		''' Each new instance gets a fresh Guid; assigning through the setter replaces it, so an
		''' instance can take on an existing identity.
		''' </summary>
		Private _GUID As Guid = Guid.NewGuid
		Public Property guid As Guid Implements ISerializable.guid
			Get
				Return Me._GUID
			End Get
			Set(ByVal Value As Guid)
				Me._GUID = Value
			End Set
		End Property
#End Region
		''' <summary>
		''' The initializer calls GetFile on Applications.Application.Current, so constructing a
		''' YDKE depends on that current application being available; LogoFileName can later replace
		''' the resolved path.
		''' </summary>
		Private _LogoFileName As New TString(Applications.Application.Current.GetFile("Pictures\Electrical\seh_thivas_logo.png"))
		''' <summary>
		''' The designer text fields all start as empty strings and are only filled through their
		''' properties.
		''' </summary>
		Private _DesignerName As New TString("")
		Private _DesignerAddress As New TString("")
		Private _DesignerAFM As New TString("")
		Private _DesignerDOY As New TString("")
		Private _DesignerTel As New TString("")
		Private _DesignerEmail As New TString("")
		Private _DesignerNoForea As New TString("")
		Private _DesignerEidikotita As New TString("")
		Private _DesignerForeas As New TString("")
		Private _Specifications As New TString("")
		Private _InsuranceCompany As New TString("")

		''' <summary>
		''' These flags pass False as the first TBoolean argument, while StandardsCheck1 to
		''' StandardsCheck5 further down pass True.
		''' </summary>
		Private _RegulationsCheck1 As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _RegulationsCheck2 As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _RegulationsCheck3 As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _RegulationsCheck4 As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _ElotHD384Check As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _Elot60364Check As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _KEHECheck As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _OtherStandardCheck As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
		Private _OtherStandardDescription As New TString("")

		''' <summary>
		''' Identification numbers are kept as free text, so no numeric format is imposed by this
		''' class.
		''' </summary>
		Private _TaxIdentificationNumber As New TString("")
		Private _YDKEProtocolNumber As New TString("")
		Private _YDENumber As New TString("")
		Private _OriginalSignatureLocation As New TString("")
		''' <summary>
		''' Both TDate fields are seeded with Date.Now at construction, so a new record carries its
		''' creation moment until the dates are set.
		''' </summary>
		Private _OriginalSignatureDate As New TDate(Date.Now)
		Private _ElectricianLocation As New TString("")
		Private _ElectricianDate As New TDate(Date.Now)
		''' <summary>
		''' These two lists are assigned in the constructor, not by an initializer.
		''' </summary>
		Private _Personnel As TList(Of YDKE_Employee)
		Private _Materials As TList(Of YDKE_Material)

		''' <summary>
		''' The first five standards flags pass True as their first argument and the sixth passes
		''' False, unlike the regulation flags above, which all pass False.
		''' </summary>
		Private _StandardsCheck1 As New TBoolean(True, True, "", "", "", PropType.YESNO, "YesNo")
		Private _StandardsCheck2 As New TBoolean(True, True, "", "", "", PropType.YESNO, "YesNo")
		Private _StandardsCheck3 As New TBoolean(True, True, "", "", "", PropType.YESNO, "YesNo")
		Private _StandardsCheck4 As New TBoolean(True, True, "", "", "", PropType.YESNO, "YesNo")
		Private _StandardsCheck5 As New TBoolean(True, True, "", "", "", PropType.YESNO, "YesNo")
		Private _StandardsCheck6 As New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")

		Private _Location1 As New TString("")
		''' <summary>
		''' Date1 is held as a string, unlike the two TDate fields, so any text is accepted and no
		''' date handling applies to it.
		''' </summary>
		Private _Date1 As New TString("")
		''' <summary>
		''' This is the only text field with a non-empty starting value.
		''' </summary>
		Private _No As New TString("n2/2019")

		''' <summary>
		''' This property and those below only forward to the wrapper's Value and add no checks of
		''' their own.
		''' </summary>
		Public Property No As String
			Get
				Return _No.Value
			End Get
			Set(value As String)
				_No.Value = value
			End Set
		End Property
		Public Property DesignerName As String
			Get
				Return _DesignerName.Value
			End Get
			Set(value As String)
				_DesignerName.Value = value
			End Set
		End Property
		Public Property Specifications As String
			Get
				Return _Specifications.Value
			End Get
			Set(value As String)
				_Specifications.Value = value
			End Set
		End Property
		Public Property InsuranceCompany As String
			Get
				Return _InsuranceCompany.Value
			End Get
			Set(value As String)
				_InsuranceCompany.Value = value
			End Set
		End Property
		Public Property DesignerAddress As String
			Get
				Return _DesignerAddress.Value
			End Get
			Set(value As String)
				_DesignerAddress.Value = value
			End Set
		End Property
		Public Property DesignerAFM As String
			Get
				Return _DesignerAFM.Value
			End Get
			Set(value As String)
				_DesignerAFM.Value = value
			End Set
		End Property
		Public Property DesignerDOY As String
			Get
				Return _DesignerDOY.Value
			End Get
			Set(value As String)
				_DesignerDOY.Value = value
			End Set
		End Property
		Public Property DesignerTel As String
			Get
				Return _DesignerTel.Value
			End Get
			Set(value As String)
				_DesignerTel.Value = value
			End Set
		End Property
		Public Property DesignerEmail As String
			Get
				Return _DesignerEmail.Value
			End Get
			Set(value As String)
				_DesignerEmail.Value = value
			End Set
		End Property
		Public Property DesignerEidikotita As String
			Get
				Return _DesignerEidikotita.Value
			End Get
			Set(value As String)
				_DesignerEidikotita.Value = value
			End Set
		End Property
		Public Property DesignerForeas As String
			Get
				Return _DesignerForeas.Value
			End Get
			Set(value As String)
				_DesignerForeas.Value = value
			End Set
		End Property
		Public Property DesignerNoForea As String
			Get
				Return _DesignerNoForea.Value
			End Get
			Set(value As String)
				_DesignerNoForea.Value = value
			End Set
		End Property
		''' <summary>
		''' Setting LogoFileName replaces the path resolved through GetFile when the object was
		''' built.
		''' </summary>
		Public Property LogoFileName As String
			Get
				Return _LogoFileName.Value
			End Get
			Set(value As String)
				_LogoFileName.Value = value
			End Set
		End Property
		Public Property StandardsCheck1 As Boolean
			Get
				Return _StandardsCheck1.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck1.Value = value
			End Set
		End Property
		Public Property StandardsCheck2 As Boolean
			Get
				Return _StandardsCheck2.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck2.Value = value
			End Set
		End Property
		Public Property StandardsCheck3 As Boolean
			Get
				Return _StandardsCheck3.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck3.Value = value
			End Set
		End Property
		Public Property StandardsCheck4 As Boolean
			Get
				Return _StandardsCheck4.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck4.Value = value
			End Set
		End Property
		Public Property StandardsCheck5 As Boolean
			Get
				Return _StandardsCheck5.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck5.Value = value
			End Set
		End Property
		Public Property StandardsCheck6 As Boolean
			Get
				Return _StandardsCheck6.Value
			End Get
			Set(value As Boolean)
				_StandardsCheck6.Value = value
			End Set
		End Property
		Public Property Location1 As String
			Get
				Return _Location1.Value
			End Get
			Set(value As String)
				_Location1.Value = value
			End Set
		End Property
		Public Property Date1 As String
			Get
				Return _Date1.Value
			End Get
			Set(value As String)
				_Date1.Value = value
			End Set
		End Property
		Public Property RegulationsCheck1 As Boolean
			Get
				Return _RegulationsCheck1.Value
			End Get
			Set(value As Boolean)
				_RegulationsCheck1.Value = value
			End Set
		End Property
		Public Property RegulationsCheck2 As Boolean
			Get
				Return _RegulationsCheck2.Value
			End Get
			Set(value As Boolean)
				_RegulationsCheck2.Value = value
			End Set
		End Property
		Public Property RegulationsCheck3 As Boolean
			Get
				Return _RegulationsCheck3.Value
			End Get
			Set(value As Boolean)
				_RegulationsCheck3.Value = value
			End Set
		End Property
		Public Property RegulationsCheck4 As Boolean
			Get
				Return _RegulationsCheck4.Value
			End Get
			Set(value As Boolean)
				_RegulationsCheck4.Value = value
			End Set
		End Property
		Public Property ElotHD384Check As Boolean
			Get
				Return _ElotHD384Check.Value
			End Get
			Set(value As Boolean)
				_ElotHD384Check.Value = value
			End Set
		End Property
		Public Property Elot60364Check As Boolean
			Get
				Return _Elot60364Check.Value
			End Get
			Set(value As Boolean)
				_Elot60364Check.Value = value
			End Set
		End Property
		Public Property KEHECheck As Boolean
			Get
				Return _KEHECheck.Value
			End Get
			Set(value As Boolean)
				_KEHECheck.Value = value
			End Set
		End Property
		Public Property OtherStandardCheck As Boolean
			Get
				Return _OtherStandardCheck.Value
			End Get
			Set(value As Boolean)
				_OtherStandardCheck.Value = value
			End Set
		End Property
		Public Property OtherStandardDescription As String
			Get
				Return _OtherStandardDescription.Value
			End Get
			Set(value As String)
				_OtherStandardDescription.Value = value
			End Set
		End Property
		Public Property TaxIdentificationNumber As String
			Get
				Return _TaxIdentificationNumber.Value
			End Get
			Set(value As String)
				_TaxIdentificationNumber.Value = value
			End Set
		End Property
		Public Property YDKEProtocolNumber As String
			Get
				Return _YDKEProtocolNumber.Value
			End Get
			Set(value As String)
				_YDKEProtocolNumber.Value = value
			End Set
		End Property
		Public Property YDENumber As String
			Get
				Return _YDENumber.Value
			End Get
			Set(value As String)
				_YDENumber.Value = value
			End Set
		End Property
		Public Property OriginalSignatureLocation As String
			Get
				Return _OriginalSignatureLocation.Value
			End Get
			Set(value As String)
				_OriginalSignatureLocation.Value = value
			End Set
		End Property
		''' <summary>
		''' The date properties expose the wrappers as plain Date values seeded at construction
		''' time.
		''' </summary>
		Public Property OriginalSignatureDate As Date
			Get
				Return _OriginalSignatureDate.Value
			End Get
			Set(value As Date)
				_OriginalSignatureDate.Value = value
			End Set
		End Property
		Public Property ElectricianLocation As String
			Get
				Return _ElectricianLocation.Value
			End Get
			Set(value As String)
				_ElectricianLocation.Value = value
			End Set
		End Property
		Public Property ElectricianDate As Date
			Get
				Return _ElectricianDate.Value
			End Get
			Set(value As Date)
				_ElectricianDate.Value = value
			End Set
		End Property
		''' <summary>
		''' Every read sorts the stored list in place, ascending by the SortNo property. For
		''' example, entries with SortNo 3, 1, 2 come back as 1, 2, 3, and the list keeps that order
		''' afterwards. Ties such as the default SortNo of 1 on every new employee leave their
		''' relative order to the sort routine.
		''' </summary>
		Public ReadOnly Property Personnel As ExtendedList(Of YDKE_Employee)
			Get
				CType(_Personnel, ExtendedList(Of YDKE_Employee)).Sort("SortNo", System.ComponentModel.ListSortDirection.Ascending)
				Return _Personnel
			End Get
		End Property
		''' <summary>
		''' Materials are returned in their stored order with no sorting, even though YDKE_Material
		''' also has a SortNo.
		''' </summary>
		Public ReadOnly Property Materials As ExtendedList(Of YDKE_Material)
			Get
				Return _Materials
			End Get
		End Property
	End Class
End Namespace
