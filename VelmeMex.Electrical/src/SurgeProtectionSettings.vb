' Keeps the inputs for a surge protection assessment and derives the risk figures from them. The
' yes/no flags, building location and environment kind, line lengths and lightning days each live
' in a typed wrapper behind a plain property, and each flag also has an Integer Option view of it.
' Lp_km combines the four line lengths, Ng scales the lightning days, and f_env picks a constant
' from the environment setting. CRL then divides f_env by Lp_km times Ng, so changing any of those
' inputs changes CRL on the next read. SchemaInfo fields describe the derived values as read-only.
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports Infragistics.Win.Misc
Imports VelmeMex.TSystem.Reflection
Imports VelmeMex.WindowsForms
Imports VelmeMex.DataTypes.SchemaInfo
Imports VelmeMex.Electrical.Loads

Public Class SurgeProtectionSettings : Implements ISerializable, _
		IHasResources

#Region " ISerializable Implementation"
	''' <summary>
	''' Protected, so derived classes can set the identity directly without going through the
	''' property.
	''' </summary>
	Protected _guid As Guid = Guid.NewGuid

	''' <summary> The Global Unique Identifier for this object </summary>
	Public Property guid() As Guid Implements ISerializable.GUID
		Get
			Return Me._guid
		End Get
		Set(ByVal Value As Guid)
			Me._guid = Value
		End Set
	End Property

#End Region
	Private _IsExternalSurgeArresterSystem As _
		New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
	Property IsExternalSurgeArresterSystem() As Boolean
		Get
			Return Me._IsExternalSurgeArresterSystem.Value
		End Get
		Set(ByVal Value As Boolean)
			Me._IsExternalSurgeArresterSystem.Value = Value
		End Set
	End Property
	''' <summary>
	''' The getter maps True to 1 and False to 0. The setter treats any nonzero number as True, so
	''' setting 2 reads back as 1.
	''' </summary>
	Public Property IsExternalSurgeArresterSystemOption As Integer
		Get
			Return If(IsExternalSurgeArresterSystem,1, 0)
		End Get
		Set(value As Integer)
			IsExternalSurgeArresterSystem = Value<>0
		End Set
	End Property
	Private _IsBuildingBelongsToFourCases As _
		New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
	Property IsBuildingBelongsToFourCases() As Boolean
		Get
			Return Me._IsBuildingBelongsToFourCases.Value
		End Get
		Set(ByVal Value As Boolean)
			Me._IsBuildingBelongsToFourCases.Value = Value
		End Set
	End Property
	Public Property IsBuildingBelongsToFourCasesOption As Integer
		Get
			Return If(IsBuildingBelongsToFourCases,1, 0)
		End Get
		Set(value As Integer)
			IsBuildingBelongsToFourCases = Value<>0
		End Set
	End Property

	Private _IsRiskAssessmentStudy As _
		New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
	Property IsRiskAssessmentStudy() As Boolean
		Get
			Return Me._IsRiskAssessmentStudy.Value
		End Get
		Set(ByVal Value As Boolean)
			Me._IsRiskAssessmentStudy.Value = Value
		End Set
	End Property
	Public Property IsRiskAssessmentStudyOption As Integer
		Get
			Return If(IsRiskAssessmentStudy,1, 0)
		End Get
		Set(value As Integer)
			IsRiskAssessmentStudy = Value<>0
		End Set
	End Property

	
	''' <summary>
	''' The enum is stored as an Integer starting at 1 and cast back on read; the cast does not
	''' check that the number is a defined member of the enum.
	''' </summary>
	Private _BuildingLocationEnum As New TInteger(1, "", "N0", 0)

	Property BuildingLocationEnum() As Settings.BuilingLocationForSPDType
		Get
			Return CType(Me._BuildingLocationEnum.Value, _
				Settings.BuilingLocationForSPDType)
		End Get
		Set(ByVal Value As Settings.BuilingLocationForSPDType)
			Me._BuildingLocationEnum.Value = Value
		End Set
	End Property

	Private _Length_Aerial_LV As New TDoubleU(950, 801, "L_PAL", "N1", 0, 1000)
	''' <summary> Aerial (Overhead line) LEN for LV </summary>
	Property Length_Aerial_LV() As Double
		Get
			Return Me._Length_Aerial_LV.Value
		End Get
		Set(ByVal Value As Double)
			Me._Length_Aerial_LV.Value = Value
		End Set
	End Property
	Private _Length_Cable_LV As New TDoubleU(50, 801, "L_PCL", "N1", 0, 1000)
	''' <summary> Cable LEN for LV </summary>
	Property Length_Cable_LV() As Double
		Get
			Return Me._Length_Cable_LV.Value
		End Get
		Set(ByVal Value As Double)
			Me._Length_Cable_LV.Value = Value
		End Set
	End Property
	Private _Length_Aerial_MV As New TDoubleU(0, 801, "L_PAH", "N1", 0, 1000)
	''' <summary> Aerial (Overhead line) LEN for MV </summary>
	Property Length_Aerial_MV() As Double
		Get
			Return Me._Length_Aerial_MV.Value
		End Get
		Set(ByVal Value As Double)
			Me._Length_Aerial_MV.Value = Value
		End Set
	End Property
	Private _Length_Cable_MV As New TDoubleU(0, 801, "L_PCH", "N1", 0, 1000)
	''' <summary> Cable LEN for MV </summary>
	Property Length_Cable_MV() As Double
		Get
			Return Me._Length_Cable_MV.Value
		End Get
		Set(ByVal Value As Double)
			Me._Length_Cable_MV.Value = Value
		End Set
	End Property
	''' <summary>
	''' Weights the lengths, with LV overhead times 2, LV cable times 1, MV overhead times 0.4 and
	''' MV cable times 0.2, then divides by 1000. With the defaults of 950 and 50 for LV and 0 for
	''' MV, the sum is 1900 + 50 = 1950, giving 1.95.
	''' </summary>
	ReadOnly Property Lp_km() As Double
		Get
			Dim r As Double = 0
			r = 2 * Length_Aerial_LV
			r += Length_Cable_LV
			r += 0.4 * Length_Aerial_MV
			r += 0.2 * Length_Cable_MV
			r = r / 1000
			Return r
		End Get
	End Property


	Private _Td As New TDouble(20, "Td", "", 15, 90)
	''' <summary> Lightning days </summary>
	Property Td() As Double
		Get
			Return Me._Td.Value
		End Get
		Set(ByVal Value As Double)
			Me._Td.Value = Value
		End Set
	End Property

	''' <summary>Lighting flash density Ng - LIGHTNING ACTIVITY PER km<sup>2</sup> PER YEAR ACCORDING HELLAS</summary>
	ReadOnly Property Ng() As Double
		Get
		   ' Ng is one tenth of Td; the default Td of 20 gives 2.0.
		   Return 0.1*Td
		End Get
	End Property


	Private _EnviromentalFactorEnum As New TInteger(1, "", "N0", 0)

	Property EnviromentalFactorEnum() As Settings.EnviromentalFactor
		Get
			Return CType(Me._EnviromentalFactorEnum.Value, _
				Settings.EnviromentalFactor)
		End Get
		Set(ByVal Value As Settings.EnviromentalFactor)
			Me._EnviromentalFactorEnum.Value = Value
		End Set
	End Property

	Private _IsSurgeProtectionMandatory As _
		New TBoolean(False, True, "", "", "", PropType.YESNO, "YesNo")
	Property IsSurgeProtectionMandatory() As Boolean
		Get
			Return Me._IsSurgeProtectionMandatory.Value
		End Get
		Set(ByVal Value As Boolean)
			Me._IsSurgeProtectionMandatory.Value = Value
		End Set
	End Property

	Private _SurgeProtectionWarning As New TString("!!!")
	Property SurgeProtectionWarning() As String
		Get
			Return _SurgeProtectionWarning.Value
		End Get
		Set(ByVal Value As String)
			_SurgeProtectionWarning.Value = Value
		End Set
	End Property

	''' <summary>
	''' These read-only schema entries pair each derived value's label with a display format: three
	''' decimals for Lp, one for Ng and none for CRL and f,env.
	''' </summary>
	Dim _Lp_kmSchema As SchemaInfo = _
		GetSchemaInfo(0.0, "Lp", "N3", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "", PropType.READONLY)
    ''' <summary>Lightning flash density</summary>
	Dim _NgSchema As SchemaInfo = _
		GetSchemaInfo(0.0, "Ng", "N1", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "", PropType.READONLY)
	''' <summary> Collected Risk Level </summary>
	Dim _CRLSchema As SchemaInfo = _
		GetSchemaInfo(0.0, "CRL", "N0", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "", PropType.READONLY)
	Dim _f_envSchema As SchemaInfo = _
		GetSchemaInfo(0.0, "f,env", "N0", Decimal.MinValue, Decimal.MaxValue, Decimal.One, "", "", False, "", PropType.READONLY)


#Region " IHasResources Implementation "
	''' <summary>  function to access the Resource file. </summary>
	<System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
	Private _ResourceFile As String = "Electrical.RiserSettings"
	''' <summary> Get the Resource File </summary>
	ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
		Get
			Return Me._ResourceFile
		End Get
	End Property

#End Region

	''' <summary>
	''' When Lp_km is zero or negative, the length factor is dropped and f_env / Ng is returned.
	''' Otherwise f_env / (Lp_km * Ng) is used. With the defaults (Lp_km 1.95, Ng 2.0) this is 850 /
	''' 3.9 ≈ 217.9, or 85 / 3.9 ≈ 21.8 in a semi-urban environment. A Td of 0 makes Ng 0, and the
	''' Double division then yields infinity rather than raising an error.
	''' </summary>
	ReadOnly Property CRL() As Double
		Get
			If Lp_km <= 0 Then
				Return f_env / Ng
			Else
				Return f_env / (Lp_km * Ng)
			End If
		End Get
	End Property


	ReadOnly Property f_env() As Double
		Get
			' Only SemiUrbanEnvironment gives 85; every other enum value, including ones that are
			' not defined, gives 850.
			If Me.EnviromentalFactorEnum = Settings.EnviromentalFactor.SemiUrbanEnvironment Then
				Return 85
			Else
				Return 850
			End If
		End Get
	End Property
End Class
