' Holds one installer or maintainer record as a set of text fields plus a default flag, identified
' by a Guid through DataTypes.ISerializable. Each public property reads or writes the Value of a
' private DataTypes.TString or DataTypes.TBoolean backing object, so the record's state lives only
' in those wrappers. Stamp and GetStamp build the multi-line text block for a document from Name,
' Eidikotita, License, NoForea, Phone, Mobile, AFM and DOY. FirstName and LastName are derived
' from Name on every read, not stored. ToString yields just Name.
Namespace Installations

	' ############################################################################################
	''' <summary>
	''' Ηλεκτρολόγος Εγκατάστασης / Συντηρητής
	''' </summary>
	Public Class Electrician
		Implements DataTypes.ISerializable

		''' <summary>
		''' Guid.NewGuid runs once per instance, so every new record starts with its own id; the
		''' setter lets a loaded record overwrite it with a stored id.
		''' </summary>
		Private _GUID As Guid = Guid.NewGuid
		Public Property guid As Guid Implements DataTypes.ISerializable.Guid
			Get
				Return _GUID
			End Get
			Set(ByVal Value As Guid)
				_GUID = Value
			End Set
		End Property

		Public ReadOnly Property Stamp As String
			Get
				' Four lines joined by three vbCrLf: Name, Eidikotita, license with NoForea,
				' phones, then AFM with DOY; there is no trailing line break, and the runs of
				' spaces are literal padding that does not align columns.
				Return Name & vbCrLf & Eidikotita & vbCrLf & "ΑΡ.ΑΔΕΙΑΣ : " & License & "      ΑM.ΦΟΡΕΑ : " & NoForea & vbCrLf &
					   "Τηλ. : " & Phone & "   Κινητό : " & Mobile & vbCrLf & "Α.Φ.Μ : " & AFM & "           Δ.Ο.Υ :  " & DOY
			End Get
		End Property
		Public Function GetStamp(ByVal flag As Boolean) As String
			' The blank alternative also holds three vbCrLf, giving four empty lines, the same
			' line count as Stamp, so a caller can swap one for the other without changing the
			' block's height.
			If flag Then Return Stamp Else Return vbCrLf & vbCrLf & vbCrLf
		End Function

#Region " Properties "
		''' <summary>
		''' Every text backing field is created holding an empty string, so a new record reads as
		''' all-blank text rather than Nothing.
		''' </summary>
		Private _Name As New DataTypes.TString("")
		Public Property Name As String
			Get
				Return _Name.Value
			End Get
			Set(ByVal Value As String)
				_Name.Value = Value
			End Set
		End Property
		Public ReadOnly Property FirstName As String
			Get
				' Split on a single space yields empty pieces for repeated or leading spaces, so
				' Name " A B" gives an empty first piece and FirstName returns "".
				Dim sa() As String = Me.Name.Split(" ")
				If sa.Length > 0 Then
					Return Trim(sa(0))
				Else
					Return ""
				End If
			End Get
		End Property
		Public ReadOnly Property LastName As String
			Get
				Dim sa() As String = Me.Name.Split(" ")
				' At least two pieces are needed; Name "A B C" gives LastName "C" and drops "B",
				' Name "A" gives "", and a trailing space ("A B ") makes the last piece empty, so
				' LastName is "" too.
				If sa.Length > 1 Then
					Return Trim(sa(sa.Length - 1))
				Else
					Return ""
				End If
			End Get
		End Property
		Private _Address As New DataTypes.TString("")
		Public Property Address As String
			Get
				Return _Address.Value
			End Get
			Set(ByVal Value As String)
				_Address.Value = Value
			End Set
		End Property
		Private _Phone As New DataTypes.TString("")
		Public Property Phone As String
			Get
				Return _Phone.Value
			End Get
			Set(ByVal Value As String)
				_Phone.Value = Value
			End Set
		End Property
		Private _Mobile As New DataTypes.TString("")
		Public Property Mobile As String
			Get
				Return _Mobile.Value
			End Get
			Set(ByVal Value As String)
				_Mobile.Value = Value
			End Set
		End Property
		Private _AFM As New DataTypes.TString("")
		Public Property AFM As String
			Get
				Return _AFM.Value
			End Get
			Set(ByVal Value As String)
				_AFM.Value = Value
			End Set
		End Property
		Private _DOY As New DataTypes.TString("")
		Public Property DOY As String
			Get
				Return _DOY.Value
			End Get
			Set(ByVal Value As String)
				_DOY.Value = Value
			End Set
		End Property
		Private _email As New DataTypes.TString("")
		Public Property email As String
			Get
				Return _email.Value
			End Get
			Set(ByVal Value As String)
				_email.Value = Value
			End Set
		End Property
		Private _ADT As New DataTypes.TString("")
		Public Property ADT As String
			Get
				Return _ADT.Value
			End Get
			Set(ByVal Value As String)
				_ADT.Value = Value
			End Set
		End Property
		Private _ADA As New DataTypes.TString("")
		Public Property ADA As String
			Get
				Return _ADA.Value
			End Get
			Set(ByVal Value As String)
				_ADA.Value = Value
			End Set
		End Property
		Private _NoForea As New DataTypes.TString("")
		Public Property NoForea As String
			Get
				Return _NoForea.Value
			End Get
			Set(ByVal Value As String)
				_NoForea.Value = Value
			End Set
		End Property
		Private _Foreas As New DataTypes.TString("")
		Public Property Foreas As String
			Get
				Return _Foreas.Value
			End Get
			Set(ByVal Value As String)
				_Foreas.Value = Value
			End Set
		End Property
		Private _License As New DataTypes.TString("")
		Public Property License As String
			Get
				Return _License.Value
			End Get
			Set(ByVal Value As String)
				_License.Value = Value
			End Set
		End Property
		Private _Eidikotita As New DataTypes.TString("")
		Public Property Eidikotita As String
			Get
				Return _Eidikotita.Value
			End Get
			Set(ByVal Value As String)
				_Eidikotita.Value = Value
			End Set
		End Property
		Private _EkdoysaArxi As New DataTypes.TString("")
		Public Property EkdoysaArxi As String
			Get
				Return _EkdoysaArxi.Value
			End Get
			Set(ByVal Value As String)
				_EkdoysaArxi.Value = Value
			End Set
		End Property
		Private _Category As New DataTypes.TString("")
		Public Property Category As String
			Get
				Return _Category.Value
			End Get
			Set(ByVal Value As String)
				_Category.Value = Value
			End Set
		End Property
		''' <summary>
		''' Issue and expiry dates are stored as free text; nothing here parses, validates or
		''' compares them.
		''' </summary>
		Private _LicenseIssueDate As New DataTypes.TString("")
		Public Property LicenseIssueDate As String
			Get
				Return _LicenseIssueDate.Value
			End Get
			Set(ByVal Value As String)
				_LicenseIssueDate.Value = Value
			End Set
		End Property
		Private _LicenseExpireDate As New DataTypes.TString("")
		Public Property LicenseExpireDate As String
			Get
				Return _LicenseExpireDate.Value
			End Get
			Set(ByVal Value As String)
				_LicenseExpireDate.Value = Value
			End Set
		End Property
		''' <summary>
		''' LicensekW is also held as text, so any numeric use has to convert it outside this class.
		''' </summary>
		Private _LicensekW As New DataTypes.TString("")
		Public Property LicensekW As String
			Get
				Return _LicensekW.Value
			End Get
			Set(ByVal Value As String)
				_LicensekW.Value = Value
			End Set
		End Property
		Private _LicenseTaxNo As New DataTypes.TString("")
		Public Property LicenseTaxNo As String
			Get
				Return _LicenseTaxNo.Value
			End Get
			Set(ByVal Value As String)
				_LicenseTaxNo.Value = Value
			End Set
		End Property
		''' <summary>
		''' Instruments are two fixed slots of four fields each (name, type, serial, photo); a third
		''' instrument would need a new set of fields rather than a list entry.
		''' </summary>
		Private _InstrumentName_1 As New DataTypes.TString("")
		Public Property InstrumentName_1 As String
			Get
				Return _InstrumentName_1.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentName_1.Value = Value
			End Set
		End Property
		Private _InstrumentType_1 As New DataTypes.TString("")
		Public Property InstrumentType_1 As String
			Get
				Return _InstrumentType_1.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentType_1.Value = Value
			End Set
		End Property
		Private _InstrumentSerial_1 As New DataTypes.TString("")
		Public Property InstrumentSerial_1 As String
			Get
				Return _InstrumentSerial_1.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentSerial_1.Value = Value
			End Set
		End Property
		Private _InstrumentPhoto_1 As New DataTypes.TString("")
		Public Property InstrumentPhoto_1 As String
			Get
				Return _InstrumentPhoto_1.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentPhoto_1.Value = Value
			End Set
		End Property
		Private _InstrumentName_2 As New DataTypes.TString("")
		Public Property InstrumentName_2 As String
			Get
				Return _InstrumentName_2.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentName_2.Value = Value
			End Set
		End Property
		Private _InstrumentType_2 As New DataTypes.TString("")
		Public Property InstrumentType_2 As String
			Get
				Return _InstrumentType_2.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentType_2.Value = Value
			End Set
		End Property
		Private _InstrumentSerial_2 As New DataTypes.TString("")
		Public Property InstrumentSerial_2 As String
			Get
				Return _InstrumentSerial_2.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentSerial_2.Value = Value
			End Set
		End Property
		Private _InstrumentPhoto_2 As New DataTypes.TString("")
		Public Property InstrumentPhoto_2 As String
			Get
				Return _InstrumentPhoto_2.Value
			End Get
			Set(ByVal Value As String)
				_InstrumentPhoto_2.Value = Value
			End Set
		End Property

		''' <summary>
		''' Converting the record to text shows only Name, so a record with no name converts to an
		''' empty string.
		''' </summary>
		Public Overrides Function ToString() As String
			Return Name
		End Function

		''' <summary>
		''' The backing field is named _Default, not _IsDefault, and starts False.
		''' </summary>
		Private _Default As New DataTypes.TBoolean(False)
		Public Property IsDefault As Boolean
			Get
				Return _Default.Value
			End Get
			Set(ByVal Value As Boolean)
				_Default.Value = Value
			End Set
		End Property
		''' <summary>
		''' Memo is a free-text note field and takes no part in Stamp.
		''' </summary>
		Private _Memo As New DataTypes.TString("")
		Public Property Memo As String
			Get
				Return _Memo.Value
			End Get
			Set(ByVal Value As String)
				_Memo.Value = Value
			End Set
		End Property
#End Region
	End Class

End Namespace
