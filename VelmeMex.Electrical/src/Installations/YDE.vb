' Holds the data of one YDE installation record and writes it to, and reads it back from, the
' project XML. Almost every value lives in a private TInteger, TString or TBoolean wrapper, and
' each public property only gets or sets that wrapper's Value. Serialize hands the wrappers to
' XProjectXmlFields, and DeSerialize refills them. Read-only properties derive values from the
' stored ones: category labels and intervals from CategoryIndex, the payer from the owner and user
' fields, and EHE codes and periods from a Libraries.EHECategory lookup keyed by EHECategoryId and
' EHESubCategoryId. DeSerialize reads the fields in the same sequence that Serialize writes them,
' so the two lists must change together.
Imports VelmeMex.DataTypes
Imports VelmeMex.DataTypes.SchemaInfo

Namespace Installations
    ''' <summary>
    ''' Meets ISerializable through the guid property and the Serialize/DeSerialize pair. A new
    ''' instance starts with its own Guid, and DeSerialize replaces it with the stored one.
    ''' </summary>
    Public Class YDE
        Implements ISerializable

#Region " Enumerations "
        ''' <summary>
        ''' Stored as an integer in _Version, so any integer can reach the property through a cast.
        ''' Every value other than YDE2004 and YDE2021, including UnKnown, makes VersionName return
        ''' "-".
        ''' </summary>
        Public Enum YDEVersion
            UnKnown = 0
            YDE2004 = 1
            YDE2021 = 2
        End Enum
        ''' <summary>
        ''' Kept in _CheckType as an integer. No member of this class branches on it, so the value
        ''' is only stored and serialized.
        ''' </summary>
        Public Enum YDECheckType
            NewYDEInitialInspection = 0
            NewYDERegularInspection = 1
            NewYDEExtraOrdinaryInspection = 2
        End Enum
        ''' <summary>
        ''' These numeric values are what _CategoryIndex writes to the file, so renumbering them
        ''' would change what existing project files load as. Each non-None member maps to a fixed
        ''' interval in HowManyYearsForNextCheck, from 14 years for Residential down to 1 year for
        ''' PublicEntertainment and OutdoorFacilities.
        ''' </summary>
        Public Enum YDECategory
            None = 0
            Residential = 1
            BusinessWithoutFlammable = 2
            BusinessWithFlammable = 3
            PublicEntertainment = 4
            OutdoorFacilities = 5
            ConstructionSite = 6
        End Enum
#End Region

#Region " Properties "

        ''' <summary>
        ''' The field initializer runs once per instance, so each new YDE gets a distinct Guid until
        ''' DeSerialize overwrites it with the one read from the OWNER element.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid
        ''' <summary>
        ''' Exposes the raw field. This is the only value not held in a T* wrapper, and Serialize
        ''' writes it as an attribute rather than through XProjectXmlFields.
        ''' </summary>
        Public Property guid() As System.Guid Implements ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(value As System.Guid)
                _GUID = value
            End Set
        End Property

        ''' <summary>
        ''' This TInteger wrapper is what Serialize writes and DeSerialize fills. The property
        ''' converts between its integer Value and YDEVersion implicitly, with no range check on
        ''' either direction.
        ''' </summary>
        Private _Version As New TInteger(0, , , , , , , , True)
        Public Property Version As YDEVersion
            Get
                Return _Version.Value
            End Get
            Set(value As YDEVersion)
                _Version.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Same integer-backed pattern as _Version. YDECheckType values pass through unchecked, so
        ''' an out-of-range integer read from a file comes back as an undefined enum value.
        ''' </summary>
        Private _CheckType As New TInteger(0, , , , , , , , True)
        Public Property CheckType As YDECheckType
            Get
                Return _CheckType.Value
            End Get
            Set(value As YDECheckType)
                _CheckType.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Computed from Version on every read and never stored. Only the two dated versions have
        ''' their own text, and everything else falls to "-".
        ''' </summary>
        Public ReadOnly Property VersionName As String
            Get
                Select Case Version
                    Case YDEVersion.YDE2004
                        Return "Παλαιά ΥΔΕ"
                    Case YDEVersion.YDE2021
                        Return "Νέα ΥΔΕ"
                    Case Else
                        Return "-"
                End Select
            End Get
        End Property

        ' CATEGORY
        Private _Category As New TString("ΚΑΤΟΙΚΙΑ", True)
        ''' <summary>
        ''' Free-text category, independent of CategoryIndex: setting one never updates the other.
        ''' CategoryName, the year interval and the shared label functions all read CategoryIndex
        ''' only, never this string.
        ''' </summary>
        Public Property Category As String
            Get
                Return _Category.Value
            End Get
            Set(value As String)
                _Category.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Holds the YDECategory as an integer. It is the single input for both CategoryName and
        ''' HowManyYearsForNextCheck.
        ''' </summary>
        Private _CategoryIndex As New TInteger(0, , , , , , , , True)
        Public Property CategoryIndex As YDECategory
            Get
                Return _CategoryIndex.Value
            End Get
            Set(value As YDECategory)
                _CategoryIndex.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Resolves through GetCategoryDescription, so None gives "-" and an integer outside the
        ''' enum gives an empty string.
        ''' </summary>
        Public ReadOnly Property CategoryName As String
            Get
                Return GetCategoryDescription(CategoryIndex)
            End Get
        End Property

        ''' <summary>
        ''' Returns the plural label with its interval in years written into the text. For example,
        ''' BusinessWithoutFlammable gives the label ending in [7 χρόνια], which matches the 7 that
        ''' HowManyYearsForNextCheck returns for the same category.
        ''' </summary>
        Public Shared Function GetCategoryIndexName(index As YDECategory, Optional ByVal HowManyYears As Integer = 0) As String
            ' Starts as "-", so any index not matched below, such as a cast integer beyond
            ' ConstructionSite, still returns "-" rather than an empty string.
            Dim sName As String = "-"
            Select Case index
                Case YDECategory.None
                    sName = "-"
                    HowManyYears = 0
                Case YDECategory.Residential
                    sName = "Κατοικίες [14 χρόνια]"
                    HowManyYears = 14
                Case YDECategory.BusinessWithoutFlammable
                    sName = "Eπαγ. χώροι χωρίς εύφλεκτα υλικά [7 χρόνια]"
                    HowManyYears = 7
                Case YDECategory.BusinessWithFlammable
                    sName = "Eπαγ. χώροι με εύφλεκτα υλικά [2 χρόνια]"
                    HowManyYears = 2
                Case YDECategory.PublicEntertainment
                    sName = "Χώροι συνάθροισης [1 χρόνια]"
                    HowManyYears = 1
                Case YDECategory.OutdoorFacilities
                    sName = "Υπαίθριες εγκαταστάσεις [1 χρόνο]"
                    HowManyYears = 1
                Case YDECategory.ConstructionSite
                    sName = "Εργοτάξιο / Ανανέωση [2 χρόνια]"
                    HowManyYears = 2
            End Select
            Return sName
        End Function

        ''' <summary>
        ''' Supplies the singular short descriptions used by CategoryName. Unlike
        ''' GetCategoryIndexName, an unknown value returns an empty string here, while None returns
        ''' "-".
        ''' </summary>
        Public Shared Function GetCategoryDescription(index As YDECategory) As String
            Select Case index
                Case YDECategory.None
                    Return "-"
                Case YDECategory.Residential
                    Return "Κατοικία"
                Case YDECategory.BusinessWithoutFlammable
                    Return "Eπαγ. χώρος χωρίς εύφλεκτα υλικά"
                Case YDECategory.BusinessWithFlammable
                    Return "Eπαγ. χώρος με εύφλεκτα υλικά"
                Case YDECategory.PublicEntertainment
                    Return "Χώρος συνάθροισης"
                Case YDECategory.OutdoorFacilities
                    Return "Υπαίθρια εγκαταστάση"
                Case YDECategory.ConstructionSite
                    Return "Εργοτάξιο"
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Computed from CategoryIndex on every read; it is neither stored nor serialized. Example:
        ''' CategoryIndex = BusinessWithFlammable (3) selects the case that sets 2, so the property
        ''' returns 2, while None or any unmatched value keeps the initial 0. This interval is
        ''' separate from EHERegularInspectionPeriod, which comes from the EHE library.
        ''' </summary>
        Public ReadOnly Property HowManyYearsForNextCheck() As Integer
            Get
                Dim HowManyYears As Integer = 0
                Select Case CategoryIndex
                    Case YDECategory.Residential
                        HowManyYears = 14
                    Case YDECategory.BusinessWithoutFlammable
                        HowManyYears = 7
                    Case YDECategory.BusinessWithFlammable
                        HowManyYears = 2
                    Case YDECategory.PublicEntertainment
                        HowManyYears = 1
                    Case YDECategory.OutdoorFacilities
                        HowManyYears = 1
                    Case YDECategory.ConstructionSite
                        HowManyYears = 2
                End Select
                Return HowManyYears
            End Get
        End Property

        ''' <summary>
        ''' Boolean flag in a TBoolean wrapper. No member of this class reads it; its only role here
        ''' is its slot in Serialize and DeSerialize.
        ''' </summary>
        Private _StampCheck As New TBoolean(True)
        Public Property StampCheck() As Boolean
            Get
                Return _StampCheck.Value
            End Get
            Set(value As Boolean)
                _StampCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Municipality and the location strings that follow are plain text. Each is written to and
        ''' read from the XML in its fixed slot, and none of them is validated here.
        ''' </summary>
        Private _Municipality As New TString("ΔΗΜΟΣ-ΚΟΙΝΟΤΗΤΑ", True)
        Public Property Municipality As String
            Get
                Return _Municipality.Value
            End Get
            Set(value As String)
                _Municipality.Value = value
            End Set
        End Property

        Private _Location As New TString("ΘΕΣΗ", True)
        Public Property Location As String
            Get
                Return _Location.Value
            End Get
            Set(value As String)
                _Location.Value = value
            End Set
        End Property

        ''' <summary>
        ''' StreetAndNumber is stored separately from Street and ApartmentNumber. Nothing in this
        ''' class builds one from the others or keeps them consistent.
        ''' </summary>
        Private _StreetAndNumber As New TString("ΟΔΟΣ ΚΑΙ ΑΡΙΘΜΟΣ", True)
        Public Property StreetAndNumber() As String
            Get
                Return _StreetAndNumber.Value
            End Get
            Set(value As String)
                _StreetAndNumber.Value = value
            End Set
        End Property

        Private _Street As New TString("ΟΔΟΣ", True)
        Public Property Street() As String
            Get
                Return _Street.Value
            End Get
            Set(value As String)
                _Street.Value = value
            End Set
        End Property

        Private _ApartmentNumber As New TString("ΑΡΙΘΜΟΣ", True)
        Public Property ApartmentNumber() As String
            Get
                Return _ApartmentNumber.Value
            End Get
            Set(value As String)
                _ApartmentNumber.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as a string, so leading zeros and any formatting survive. No postal-code check
        ''' happens in this class.
        ''' </summary>
        Private _Zip As New TString("ΤΚ", True)
        Public Property Zip() As String
            Get
                Return _Zip.Value
            End Get
            Set(value As String)
                _Zip.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Level and FlatNo are serialized right after Zip and before Category, and any reordering
        ''' must be mirrored in DeSerialize.
        ''' </summary>
        Private _Level As New TString("", True)
        Public Property Level() As String
            Get
                Return _Level.Value
            End Get
            Set(value As String)
                _Level.Value = value
            End Set
        End Property

        Private _FlatNo As New TString("", True)
        Public Property FlatNo() As String
            Get
                Return _FlatNo.Value
            End Get
            Set(value As String)
                _FlatNo.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Location1, Date1, Location2 and Date2 are serialized as the last group before the two
        ''' protocol numbers.
        ''' </summary>
        Private _Location1 As New TString("", True)
        Public Property Location1() As String
            Get
                Return _Location1.Value
            End Get
            Set(value As String)
                _Location1.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The date is held as a string, so no parsing, comparison or calendar check happens here.
        ''' Whatever text is set is written back unchanged.
        ''' </summary>
        Private _Date1 As New TString("", True)
        Public Property Date1() As String
            Get
                Return _Date1.Value
            End Get
            Set(value As String)
                _Date1.Value = value
            End Set
        End Property

        Private _Location2 As New TString("", True)
        Public Property Location2() As String
            Get
                Return _Location2.Value
            End Get
            Set(value As String)
                _Location2.Value = value
            End Set
        End Property

        Private _Date2 As New TString("", True)
        Public Property Date2() As String
            Get
                Return _Date2.Value
            End Get
            Set(value As String)
                _Date2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' ProtocolNumber and PoseiProtocolNumber are the last two fields serialized. Appending new
        ''' fields after them in both Serialize and DeSerialize leaves the positions of all earlier
        ''' fields unchanged.
        ''' </summary>
        Private _ProtocolNumber As New TString("", True)
        Public Property ProtocolNumber() As String
            Get
                Return _ProtocolNumber.Value
            End Get
            Set(value As String)
                _ProtocolNumber.Value = value
            End Set
        End Property

        Private _PoseiProtocolNumber As New TString("", True)
        Public Property PoseiProtocolNumber() As String
            Get
                Return _PoseiProtocolNumber.Value
            End Get
            Set(value As String)
                _PoseiProtocolNumber.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as a plain flag. It does not gate MostPowerfulMotor, which is kept and serialized
        ''' whatever this flag says.
        ''' </summary>
        Private _ElevatorExistsCheck As New TBoolean(False)
        Public Property ElevatorExistsCheck() As Boolean
            Get
                Return _ElevatorExistsCheck.Value
            End Get
            Set(value As Boolean)
                _ElevatorExistsCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Free text, so any unit or number format is accepted and nothing converts it to a number.
        ''' </summary>
        Private _MostPowerfulMotor As New TString("", True)
        Public Property MostPowerfulMotor() As String
            Get
                Return _MostPowerfulMotor.Value
            End Get
            Set(value As String)
                _MostPowerfulMotor.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Plain text serialized with the owner and user block, right after StampCheck, rather than
        ''' beside the inspection-type fields.
        ''' </summary>
        Private _TimePeriodJustification As New TString("", True)
        Public Property TimePeriodJustification() As String
            Get
                Return _TimePeriodJustification.Value
            End Get
            Set(value As String)
                _TimePeriodJustification.Value = value
            End Set
        End Property

        Private _Region As New TString("ΠΕΡΙΦΕΡΕΙΑ", True)
        Public Property Region As String
            Get
                Return _Region.Value
            End Get
            Set(value As String)
                _Region.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Kept as text and not read by any derived property of this class.
        ''' </summary>
        Private _PPCNo As New TString("-", True)
        Public Property PPCNo As String
            Get
                Return _PPCNo.Value
            End Get
            Set(value As String)
                _PPCNo.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Another date held as a string, with no parsing or validation.
        ''' </summary>
        Private _YpobolisDate As New TString("", True)
        Public Property YpobolisDate As String
            Get
                Return _YpobolisDate.Value
            End Get
            Set(value As String)
                _YpobolisDate.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Paroxos, ParoxosPerioxh and ParoxosPraktorio are plain strings serialized one after
        ''' another directly after YpobolisDate.
        ''' </summary>
        Private _Paroxos As New TString("ΔΕΔΔΗΕ Α.Ε", True)
        Public Property Paroxos() As String
            Get
                Return _Paroxos.Value
            End Get
            Set(value As String)
                _Paroxos.Value = value
            End Set
        End Property

        Private _ParoxosPerioxh As New TString("ΠΕΡΙΟΧΗ", True)
        Public Property ParoxosPerioxh() As String
            Get
                Return _ParoxosPerioxh.Value
            End Get
            Set(value As String)
                _ParoxosPerioxh.Value = value
            End Set
        End Property

        Private _ParoxosPraktorio As New TString("ΠΡΑΚΤΟΡΕΙΟ", True)
        Public Property ParoxosPraktorio() As String
            Get
                Return _ParoxosPraktorio.Value
            End Get
            Set(value As String)
                _ParoxosPraktorio.Value = value
            End Set
        End Property

        Private _Parastatiko As New TString("", True)
        Public Property Parastatiko() As String
            Get
                Return _Parastatiko.Value
            End Get
            Set(value As String)
                _Parastatiko.Value = value
            End Set
        End Property

        ''' <summary>
        ''' This value is the fallback for PayerName whenever OwnerCheck is True or UserName is
        ''' blank.
        ''' </summary>
        Private _OwnerName As New TString("ΟΝΟΜΑ ΙΔΟΙΚΤΗΤΗ", True)
        Public Property OwnerName As String
            Get
                Return _OwnerName.Value
            End Get
            Set(value As String)
                _OwnerName.Value = value
            End Set
        End Property

        Private _OwnerAddress As New TString("", True)
        Public Property OwnerAddress As String
            Get
                Return _OwnerAddress.Value
            End Get
            Set(value As String)
                _OwnerAddress.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The owner contact fields from here to Owneremail are only stored and serialized. No
        ''' other member of this class reads them.
        ''' </summary>
        Private _OwnerAFM As New TString("", True)
        Public Property OwnerAFM As String
            Get
                Return _OwnerAFM.Value
            End Get
            Set(value As String)
                _OwnerAFM.Value = value
            End Set
        End Property

        Private _OwnerDOY As New TString("", True)
        Public Property OwnerDOY As String
            Get
                Return _OwnerDOY.Value
            End Get
            Set(value As String)
                _OwnerDOY.Value = value
            End Set
        End Property

        Private _OwnerTel As New TString("", True)
        Public Property OwnerTel As String
            Get
                Return _OwnerTel.Value
            End Get
            Set(value As String)
                _OwnerTel.Value = value
            End Set
        End Property

        Private _Owneremail As New TString("", True)
        Public Property Owneremail As String
            Get
                Return _Owneremail.Value
            End Get
            Set(value As String)
                _Owneremail.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Chosen as PayerName only when OwnerCheck is False and this text, once trimmed, is not
        ''' empty.
        ''' </summary>
        Private _UserName As New TString("ΟΝΟΜΑ ΧΡΗΣΤΗ", True)
        Public Property UserName As String
            Get
                Return _UserName.Value
            End Get
            Set(value As String)
                _UserName.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The user contact fields are stored and serialized right after UserName, ahead of the two
        ''' owner/user flags.
        ''' </summary>
        Private _UserEmail As New TString("", True)
        Public Property Useremail As String
            Get
                Return _UserEmail.Value
            End Get
            Set(value As String)
                _UserEmail.Value = value
            End Set
        End Property

        Private _Usertel As New TString("", True)
        Public Property Usertel As String
            Get
                Return _Usertel.Value
            End Get
            Set(value As String)
                _Usertel.Value = value
            End Set
        End Property

        ''' <summary>
        ''' This flag alone decides which name PayerName returns; UserCheck plays no part in that
        ''' choice.
        ''' </summary>
        Private _OwnerCheck As New TBoolean(True)
        Public Property OwnerCheck() As Boolean
            Get
                Return _OwnerCheck.Value
            End Get
            Set(value As Boolean)
                _OwnerCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and serialized but not read by any member of this class.
        ''' </summary>
        Private _UserCheck As New TBoolean(True)
        Public Property UserCheck() As Boolean
            Get
                Return _UserCheck.Value
            End Get
            Set(value As Boolean)
                _UserCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Examples: with OwnerCheck = False and UserName = "  ", the trimmed text is empty, so
        ''' OwnerName is returned; with UserName = "X", the result is "X". With OwnerCheck = True,
        ''' the result is OwnerName whatever UserName holds.
        ''' </summary>
        Public ReadOnly Property PayerName As String
            Get
                If Not (OwnerCheck) AndAlso UserName.Trim <> "" Then
                    Return UserName
                Else
                    Return OwnerName
                End If
            End Get
        End Property

        ''' <summary>
        ''' Puts three CR-LF pairs before PayerName, so the name sits three empty lines down in any
        ''' multi-line text that uses this value.
        ''' </summary>
        Public ReadOnly Property PayerStamp As String
            Get
                Return vbCrLf & vbCrLf & vbCrLf & PayerName
            End Get
        End Property

        ''' <summary>
        ''' NewInstallationCheck, EpektasiCheck, TropopisiCheck and EpanelegxosCheck are independent
        ''' booleans. Nothing here makes them mutually exclusive, so any combination can be set and
        ''' serialized.
        ''' </summary>
        Private _NewInstallationCheck As New TBoolean(True)
        Public Property NewInstallationCheck() As Boolean
            Get
                Return _NewInstallationCheck.Value
            End Get
            Set(value As Boolean)
                _NewInstallationCheck.Value = value
            End Set
        End Property

        Private _EpektasiCheck As New TBoolean(False)
        Public Property EpektasiCheck() As Boolean
            Get
                Return _EpektasiCheck.Value
            End Get
            Set(value As Boolean)
                _EpektasiCheck.Value = value
            End Set
        End Property

        Private _TropopisiCheck As New TBoolean(False)
        Public Property TropopisiCheck() As Boolean
            Get
                Return _TropopisiCheck.Value
            End Get
            Set(value As Boolean)
                _TropopisiCheck.Value = value
            End Set
        End Property

        Private _EpanelegxosCheck As New TBoolean(False)
        Public Property EpanelegxosCheck() As Boolean
            Get
                Return _EpanelegxosCheck.Value
            End Get
            Set(value As Boolean)
                _EpanelegxosCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The document flags from here through EPEDDRCheck are not read by any property of this
        ''' class. Their only use here is their serialized slot, after GeographicCoordinates.
        ''' </summary>
        Private _MonogrammikaCheck As New TBoolean(True)
        Public Property MonogrammikaCheck() As Boolean
            Get
                Return _MonogrammikaCheck.Value
            End Get
            Set(value As Boolean)
                _MonogrammikaCheck.Value = value
            End Set
        End Property

        Private _MonogrammikaPinakonCheck As New TBoolean(True)
        Public Property MonogrammikaPinakonCheck() As Boolean
            Get
                Return _MonogrammikaPinakonCheck.Value
            End Get
            Set(value As Boolean)
                _MonogrammikaPinakonCheck.Value = value
            End Set
        End Property

        Private _ProtocolCheck As New TBoolean(True)
        Public Property ProtocolCheck() As Boolean
            Get
                Return _ProtocolCheck.Value
            End Get
            Set(value As Boolean)
                _ProtocolCheck.Value = value
            End Set
        End Property

        Private _ReportCheck As New TBoolean(True)
        Public Property ReportCheck() As Boolean
            Get
                Return _ReportCheck.Value
            End Get
            Set(value As Boolean)
                _ReportCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The public name starts with a lowercase letter while the field does not. VB is
        ''' case-insensitive, so callers may use either casing.
        ''' </summary>
        Private _OptionalRCDCheck As New TBoolean(False)
        Public Property optionalRCDCheck() As Boolean
            Get
                Return _OptionalRCDCheck.Value
            End Get
            Set(value As Boolean)
                _OptionalRCDCheck.Value = value
            End Set
        End Property

        Private _EPEDDRCheck As New TBoolean(False)
        Public Property EPEDDRCheck() As Boolean
            Get
                Return _EPEDDRCheck.Value
            End Get
            Set(value As Boolean)
                _EPEDDRCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' DGSetExistsCheck does not gate the other DGSet fields. Voltage, kW and the switch flag
        ''' are serialized whether or not it is set.
        ''' </summary>
        Private _DGSetExistsCheck As New TBoolean(False)
        Public Property DGSetExistsCheck() As Boolean
            Get
                Return _DGSetExistsCheck.Value
            End Get
            Set(value As Boolean)
                _DGSetExistsCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The voltage is text such as the 230/400 pair, so it is never split into separate numbers
        ''' here.
        ''' </summary>
        Private _DGSetVoltage As New TString("230/400", True)
        Public Property DGSetVoltage() As String
            Get
                Return _DGSetVoltage.Value
            End Get
            Set(value As String)
                _DGSetVoltage.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The kW value is held as a string, so any arithmetic needs parsing by the caller, and a
        ''' non-numeric entry is accepted as is.
        ''' </summary>
        Private _DGSetKw As New TString("0", True)
        Public Property DGSetKw() As String
            Get
                Return _DGSetKw.Value
            End Get
            Set(value As String)
                _DGSetKw.Value = value
            End Set
        End Property

        Private _DGSetSwitchCheck As New TBoolean(True)
        Public Property DGSetSwitchCheck() As Boolean
            Get
                Return _DGSetSwitchCheck.Value
            End Get
            Set(value As Boolean)
                _DGSetSwitchCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Besides being serialized, this flag changes EHESubCategoryCode by appending " + Γ.11" to
        ''' the code it returns.
        ''' </summary>
        Private _PVExistsCheck As New TBoolean(False)
        Public Property PVExistsCheck() As Boolean
            Get
                Return _PVExistsCheck.Value
            End Get
            Set(value As Boolean)
                _PVExistsCheck.Value = value
            End Set
        End Property

        Private _PVVoltage As New TString("230/400", True)
        Public Property PVVoltage() As String
            Get
                Return _PVVoltage.Value
            End Get
            Set(value As String)
                _PVVoltage.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Held as a string like DGSetKw, with no numeric check.
        ''' </summary>
        Private _PVkW As New TString("0", True)
        Public Property PVkW() As String
            Get
                Return _PVkW.Value
            End Get
            Set(value As String)
                _PVkW.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The two protection flags and the two PV text fields are stored independently of
        ''' PVExistsCheck, and all four are serialized regardless of it.
        ''' </summary>
        Private _PVProtection1Check As New TBoolean(True)
        Public Property PVProtection1Check() As Boolean
            Get
                Return _PVProtection1Check.Value
            End Get
            Set(value As Boolean)
                _PVProtection1Check.Value = value
            End Set
        End Property

        Private _PVProtection2Check As New TBoolean(True)
        Public Property PVProtection2Check() As Boolean
            Get
                Return _PVProtection2Check.Value
            End Get
            Set(value As Boolean)
                _PVProtection2Check.Value = value
            End Set
        End Property

        Private _PVText1 As New TString("VDE 0126", True)
        Public Property PVText1() As String
            Get
                Return _PVText1.Value
            End Get
            Set(value As String)
                _PVText1.Value = value
            End Set
        End Property

        Private _PVText2 As New TString("-", True)
        Public Property PVText2() As String
            Get
                Return _PVText2.Value
            End Get
            Set(value As String)
                _PVText2.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The backing field's name differs from the property's name; Serialize and DeSerialize
        ''' refer to _IsYDEFinalized directly.
        ''' </summary>
        Private _IsYDEFinalized As New TBoolean(True)
        Public Property IsFinalized As Boolean
            Get
                Return _IsYDEFinalized.Value
            End Get
            Set(value As Boolean)
                _IsYDEFinalized.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Integer view of IsFinalized with no storage of its own, so it is not serialized
        ''' separately. Reads give 1 or 0. On write, only exactly 1 means True, so 2 or -1 both set
        ''' False.
        ''' </summary>
        Public Property IsYDEFinalizedIndex As Integer
            Get
                Return If(IsFinalized, 1, 0)
            End Get
            Set(value As Integer)
                IsFinalized = (value = 1)
            End Set
        End Property

        Private _IsPowerSupplyDuringInspection As New TBoolean(True)
        Public Property IsPowerSupplyDuringInspection As Boolean
            Get
                Return _IsPowerSupplyDuringInspection.Value
            End Get
            Set(value As Boolean)
                _IsPowerSupplyDuringInspection.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Same 1/0 mapping as IsYDEFinalizedIndex. Writing any value other than 1, for example 5,
        ''' stores False in IsPowerSupplyDuringInspection.
        ''' </summary>
        Public Property IsPowerSupplyDuringInspectionIndex As Integer
            Get
                Return If(IsPowerSupplyDuringInspection, 1, 0)
            End Get
            Set(value As Integer)
                IsPowerSupplyDuringInspection = (value = 1)
            End Set
        End Property

        ''' <summary>
        ''' Free text stored whatever CheckType holds. Nothing here requires it to be filled when
        ''' CheckType is NewYDEExtraOrdinaryInspection.
        ''' </summary>
        Private _ExtraOrdinaryInspectionReason As New TString("", True)
        Public Property ExtraOrdinaryInspectionReason() As String
            Get
                Return _ExtraOrdinaryInspectionReason.Value
            End Get
            Set(value As String)
                _ExtraOrdinaryInspectionReason.Value = value
            End Set
        End Property

        ''' <summary>
        ''' This flag and the text in AnywayReInspectionlDateByUser are stored independently, and
        ''' the text is kept even when the flag is False.
        ''' </summary>
        Private _AddAnywayReInspectionlDateCheck As New TBoolean(True)
        Public Property AddAnywayReInspectionlDateCheck() As Boolean
            Get
                Return _AddAnywayReInspectionlDateCheck.Value
            End Get
            Set(value As Boolean)
                _AddAnywayReInspectionlDateCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' The user-entered value is a string, not a date, so it is never parsed or compared here.
        ''' </summary>
        Private _AnywayReInspectionlDateByUser As New TString("??????", True)
        Public Property AnywayReInspectionlDateByUser() As String
            Get
                Return _AnywayReInspectionlDateByUser.Value
            End Get
            Set(value As String)
                _AnywayReInspectionlDateByUser.Value = value
            End Set
        End Property

        Private _CarsChargeStationExistsCheck As New TBoolean(False)
        Public Property CarsChargeStationExistsCheck() As Boolean
            Get
                Return _CarsChargeStationExistsCheck.Value
            End Get
            Set(value As Boolean)
                _CarsChargeStationExistsCheck.Value = value
            End Set
        End Property

        ''' <summary>
        ''' EHECategoryId and EHESubCategoryId together form the key that every EHE property passes
        ''' to Libraries.EHECategory.GetWithId. They are not validated here, so whatever pair is set
        ''' reaches the lookup as is.
        ''' </summary>
        Private _EHECategoryId As New TInteger(1)
        Public Property EHECategoryId As Integer
            Get
                Return _EHECategoryId.Value
            End Get
            Set(value As Integer)
                _EHECategoryId.Value = value
            End Set
        End Property

        Private _EHESubCategoryId As New TInteger(1)
        Public Property EHESubCategoryId As Integer
            Get
                Return _EHESubCategoryId.Value
            End Get
            Set(value As Integer)
                _EHESubCategoryId.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as a single text value, with no parsing into separate parts.
        ''' </summary>
        Private _GeographicCoordinates As New TString("", True)
        Public Property GeographicCoordinates() As String
            Get
                Return _GeographicCoordinates.Value
            End Get
            Set(value As String)
                _GeographicCoordinates.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and serialized but not read by the EHE name properties in this class.
        ''' </summary>
        Private _AllowFullEHECategoryName As New TBoolean(True)
        Public Property AllowFullEHECategoryName As Boolean
            Get
                Return _AllowFullEHECategoryName.Value
            End Get
            Set(value As Boolean)
                _AllowFullEHECategoryName.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Performs a fresh library lookup on each read and returns the category name up to its
        ''' first '.'. Example: a name of "A1.Text" gives "A1". A name with no '.' comes back whole,
        ''' because Split then returns a one-element array.
        ''' </summary>
        Public ReadOnly Property EHECategoryCode() As String
            Get
                Dim JATLibCat As Libraries.EHESubCategory
                JATLibCat = Libraries.EHECategory.GetWithId(EHECategoryId, EHESubCategoryId)
                Dim Name As String = JATLibCat.Category.Name
                Dim TL() As String = Name.Split(CType(".", Char))
                Dim Code As String
                Code = TL(0)
                Return Code
            End Get
        End Property

        ''' <summary>
        ''' Works like EHECategoryCode but splits on ','. A name "Code, rest" yields "Code", and a
        ''' name with no comma is returned whole.
        ''' </summary>
        Public ReadOnly Property EHECategoryShortName() As String
            Get
                Dim JATLibCat As Libraries.EHESubCategory
                JATLibCat = Libraries.EHECategory.GetWithId(EHECategoryId, EHESubCategoryId)
                Dim Name As String = JATLibCat.Category.Name
                Dim TL() As String = Name.Split(CType(",", Char))
                If TL.Length > 0 Then
                    Return TL(0)
                Else
                    Return Name
                End If
            End Get
        End Property

        ''' <summary>
        ''' Returns the subcategory's own Name from the same lookup, unmodified.
        ''' </summary>
        Public ReadOnly Property EHESubCategoryName() As String
            Get
                Dim JATLibCat As Libraries.EHESubCategory
                JATLibCat = Libraries.EHECategory.GetWithId(EHECategoryId, EHESubCategoryId)
                Return JATLibCat.Name
            End Get
        End Property

        ''' <summary>
        ''' Joins the first character of the category name with the part of the subcategory name
        ''' before its first '.'. Example: category name "B…" and subcategory name "4.Shops" give
        ''' "B4", or "B4 + Γ.11" when PVExistsCheck is True.
        ''' </summary>
        Public ReadOnly Property EHESubCategoryCode() As String
            Get
                Dim JATLibCat As Libraries.EHESubCategory
                JATLibCat = Libraries.EHECategory.GetWithId(EHECategoryId, EHESubCategoryId)
                Dim Name As String = JATLibCat.Name
                ' The category name needs at least one character, because Substring(0, 1) throws
                ' ArgumentOutOfRangeException on an empty string.
                Dim Catset As String = JATLibCat.Category.Name.Substring(0, 1)
                Dim TL() As String = JATLibCat.Name.Split(CType(".", Char))
                Dim Code As String
                If TL.Length > 0 Then
                    Code = TL(0)
                Else
                    Code = "??"
                End If

                ' PVExistsCheck is the only stored flag that alters a derived code in this class.
                If PVExistsCheck Then
                    Return Catset & Code & " + Γ.11"
                Else
                    Return Catset & Code
                End If

            End Get
        End Property

        ''' <summary>
        ''' Comes from the library category's RegularInspectionYears, not from CategoryIndex, so it
        ''' can differ from HowManyYearsForNextCheck for the same record.
        ''' </summary>
        Public ReadOnly Property EHERegularInspectionPeriod() As Integer
            Get
                Dim JATLibCat As Libraries.EHESubCategory
                JATLibCat = Libraries.EHECategory.GetWithId(EHECategoryId, EHESubCategoryId)
                Return JATLibCat.Category.RegularInspectionYears
            End Get
        End Property
#End Region

#Region " ISerializable Interface Implementation "
        Public Function GetDataSchema() As SchemaInfo

        End Function

        ''' <summary>
        ''' Writes an OWNER element carrying only the GUID, then each wrapper through
        ''' XProjectXmlFields.Serialize in a fixed order, and returns True. DeSerialize calls the
        ''' wrappers in this same order on a single reader, so inserting, removing or swapping a
        ''' field here needs the identical change there.
        ''' </summary>
        Public Function Serialize(ByVal Writer As XProjectXmlWriter) As Boolean
            ' The GUID goes out as an attribute of its own element rather than as a field wrapper.
            ' DeSerialize reads it back as the first attribute of OWNER.
            Writer.BeginElement("OWNER")
            Writer.AppendAttributeLongSimple("GUID", _GUID)
            Writer.EndElement()
            ' Version, CheckType and the finalized flag are written first, ahead of every text
            ' field.
            XProjectXmlFields.Serialize(_Version, Writer)
            XProjectXmlFields.Serialize(_CheckType, Writer)
            XProjectXmlFields.Serialize(_IsYDEFinalized, Writer)

            ' The inspection-state fields and the two EHE key integers follow, before the user and
            ' owner block that starts with UserName.
            XProjectXmlFields.Serialize(_IsPowerSupplyDuringInspection, Writer)
            XProjectXmlFields.Serialize(_CarsChargeStationExistsCheck, Writer)
            XProjectXmlFields.Serialize(_AddAnywayReInspectionlDateCheck, Writer)
            XProjectXmlFields.Serialize(_AnywayReInspectionlDateByUser, Writer)
            XProjectXmlFields.Serialize(_ExtraOrdinaryInspectionReason, Writer)
            XProjectXmlFields.Serialize(_EHECategoryId, Writer)
            XProjectXmlFields.Serialize(_EHESubCategoryId, Writer)
            XProjectXmlFields.Serialize(_AllowFullEHECategoryName, Writer)

            XProjectXmlFields.Serialize(_UserName, Writer)
            XProjectXmlFields.Serialize(_UserEmail, Writer)
            XProjectXmlFields.Serialize(_Usertel, Writer)
            XProjectXmlFields.Serialize(_OwnerCheck, Writer)
            XProjectXmlFields.Serialize(_UserCheck, Writer)
            XProjectXmlFields.Serialize(_StampCheck, Writer)
            XProjectXmlFields.Serialize(_TimePeriodJustification, Writer)
            XProjectXmlFields.Serialize(_OwnerName, Writer)
            XProjectXmlFields.Serialize(_OwnerAddress, Writer)
            XProjectXmlFields.Serialize(_OwnerAFM, Writer)
            XProjectXmlFields.Serialize(_OwnerDOY, Writer)
            XProjectXmlFields.Serialize(_OwnerTel, Writer)
            XProjectXmlFields.Serialize(_Owneremail, Writer)
            XProjectXmlFields.Serialize(_PPCNo, Writer)
            XProjectXmlFields.Serialize(_Region, Writer)
            XProjectXmlFields.Serialize(_Municipality, Writer)
            XProjectXmlFields.Serialize(_Location, Writer)
            XProjectXmlFields.Serialize(_StreetAndNumber, Writer)
            XProjectXmlFields.Serialize(_Street, Writer)
            XProjectXmlFields.Serialize(_ApartmentNumber, Writer)
            XProjectXmlFields.Serialize(_Zip, Writer)
            XProjectXmlFields.Serialize(_Level, Writer)
            XProjectXmlFields.Serialize(_FlatNo, Writer)
            ' Category text and CategoryIndex are written next to each other but stay separate
            ' values, so restoring one never alters the other.
            XProjectXmlFields.Serialize(_Category, Writer)
            XProjectXmlFields.Serialize(_CategoryIndex, Writer)
            XProjectXmlFields.Serialize(_YpobolisDate, Writer)
            XProjectXmlFields.Serialize(_Paroxos, Writer)
            XProjectXmlFields.Serialize(_ParoxosPerioxh, Writer)
            XProjectXmlFields.Serialize(_ParoxosPraktorio, Writer)
            XProjectXmlFields.Serialize(_Parastatiko, Writer)
            XProjectXmlFields.Serialize(_NewInstallationCheck, Writer)
            XProjectXmlFields.Serialize(_EpektasiCheck, Writer)
            XProjectXmlFields.Serialize(_TropopisiCheck, Writer)
            XProjectXmlFields.Serialize(_EpanelegxosCheck, Writer)
            XProjectXmlFields.Serialize(_GeographicCoordinates, Writer)
            XProjectXmlFields.Serialize(_MonogrammikaCheck, Writer)
            XProjectXmlFields.Serialize(_MonogrammikaPinakonCheck, Writer)
            XProjectXmlFields.Serialize(_ProtocolCheck, Writer)
            XProjectXmlFields.Serialize(_ReportCheck, Writer)
            XProjectXmlFields.Serialize(_OptionalRCDCheck, Writer)
            XProjectXmlFields.Serialize(_EPEDDRCheck, Writer)
            XProjectXmlFields.Serialize(_ElevatorExistsCheck, Writer)
            XProjectXmlFields.Serialize(_MostPowerfulMotor, Writer)
            XProjectXmlFields.Serialize(_DGSetExistsCheck, Writer)
            XProjectXmlFields.Serialize(_DGSetKw, Writer)
            XProjectXmlFields.Serialize(_DGSetVoltage, Writer)
            XProjectXmlFields.Serialize(_DGSetSwitchCheck, Writer)
            XProjectXmlFields.Serialize(_PVExistsCheck, Writer)
            XProjectXmlFields.Serialize(_PVkW, Writer)
            XProjectXmlFields.Serialize(_PVVoltage, Writer)
            XProjectXmlFields.Serialize(_PVProtection1Check, Writer)
            XProjectXmlFields.Serialize(_PVProtection2Check, Writer)
            XProjectXmlFields.Serialize(_PVText1, Writer)
            XProjectXmlFields.Serialize(_PVText2, Writer)
            XProjectXmlFields.Serialize(_Location1, Writer)
            XProjectXmlFields.Serialize(_Date1, Writer)
            XProjectXmlFields.Serialize(_Location2, Writer)
            XProjectXmlFields.Serialize(_Date2, Writer)
            XProjectXmlFields.Serialize(_ProtocolNumber, Writer)
            XProjectXmlFields.Serialize(_PoseiProtocolNumber, Writer)
            Return True
        End Function

        ''' <summary>
        ''' Refills every wrapper in place from the reader and overwrites the instance Guid, then
        ''' returns True. Derived properties such as PayerName or the EHE codes cache nothing, so
        ''' they reflect the restored values on their next read.
        ''' </summary>
        Public Function DeSerialize(ByVal Reader As XProjectXmlReader) As Boolean
            ' Takes Attributes(0) of the OWNER element, so the GUID must be that element's first
            ' attribute, as Serialize writes it.
            _GUID = CType(Reader.ReadElement("OWNER").Attributes(0).ValueGUID, Guid)
            ' From here on, each wrapper reads its own value, and the sequence mirrors Serialize
            ' entry for entry.
            _Version.DeSerialize(Reader)
            _CheckType.DeSerialize(Reader)
            _IsYDEFinalized.DeSerialize(Reader)
            _IsPowerSupplyDuringInspection.DeSerialize(Reader)

            _CarsChargeStationExistsCheck.DeSerialize(Reader)
            _AddAnywayReInspectionlDateCheck.DeSerialize(Reader)
            _AnywayReInspectionlDateByUser.DeSerialize(Reader)
            _ExtraOrdinaryInspectionReason.DeSerialize(Reader)

            _EHECategoryId.DeSerialize(Reader)
            _EHESubCategoryId.DeSerialize(Reader)
            _AllowFullEHECategoryName.DeSerialize(Reader)

            ' The user and owner block starts here, in the same position it holds in Serialize,
            ' directly after the EHE fields.
            _UserName.DeSerialize(Reader)
            _UserEmail.DeSerialize(Reader)
            _Usertel.DeSerialize(Reader)
            _OwnerCheck.DeSerialize(Reader)
            _UserCheck.DeSerialize(Reader)
            _StampCheck.DeSerialize(Reader)
            _TimePeriodJustification.DeSerialize(Reader)
            _OwnerName.DeSerialize(Reader)
            _OwnerAddress.DeSerialize(Reader)
            _OwnerAFM.DeSerialize(Reader)
            _OwnerDOY.DeSerialize(Reader)
            _OwnerTel.DeSerialize(Reader)
            _Owneremail.DeSerialize(Reader)
            _PPCNo.DeSerialize(Reader)
            _Region.DeSerialize(Reader)
            _Municipality.DeSerialize(Reader)
            _Location.DeSerialize(Reader)
            _StreetAndNumber.DeSerialize(Reader)
            _Street.DeSerialize(Reader)
            _ApartmentNumber.DeSerialize(Reader)
            _Zip.DeSerialize(Reader)
            _Level.DeSerialize(Reader)
            _FlatNo.DeSerialize(Reader)
            _Category.DeSerialize(Reader)
            _CategoryIndex.DeSerialize(Reader)
            _YpobolisDate.DeSerialize(Reader)
            _Paroxos.DeSerialize(Reader)
            _ParoxosPerioxh.DeSerialize(Reader)
            _ParoxosPraktorio.DeSerialize(Reader)
            _Parastatiko.DeSerialize(Reader)
            _NewInstallationCheck.DeSerialize(Reader)
            _EpektasiCheck.DeSerialize(Reader)
            _TropopisiCheck.DeSerialize(Reader)
            _EpanelegxosCheck.DeSerialize(Reader)
            _GeographicCoordinates.DeSerialize(Reader)
            _MonogrammikaCheck.DeSerialize(Reader)
            _MonogrammikaPinakonCheck.DeSerialize(Reader)
            _ProtocolCheck.DeSerialize(Reader)
            _ReportCheck.DeSerialize(Reader)
            _OptionalRCDCheck.DeSerialize(Reader)
            _EPEDDRCheck.DeSerialize(Reader)
            _ElevatorExistsCheck.DeSerialize(Reader)
            _MostPowerfulMotor.DeSerialize(Reader)
            _DGSetExistsCheck.DeSerialize(Reader)
            _DGSetKw.DeSerialize(Reader)
            _DGSetVoltage.DeSerialize(Reader)
            _DGSetSwitchCheck.DeSerialize(Reader)
            _PVExistsCheck.DeSerialize(Reader)
            _PVkW.DeSerialize(Reader)
            _PVVoltage.DeSerialize(Reader)
            _PVProtection1Check.DeSerialize(Reader)
            _PVProtection2Check.DeSerialize(Reader)
            _PVText1.DeSerialize(Reader)
            _PVText2.DeSerialize(Reader)
            _Location1.DeSerialize(Reader)
            _Date1.DeSerialize(Reader)
            _Location2.DeSerialize(Reader)
            _Date2.DeSerialize(Reader)
            _ProtocolNumber.DeSerialize(Reader)
            ' This is the last field read, matching the last one written in Serialize. A new field
            ' goes after this call and after its counterpart there.
            _PoseiProtocolNumber.DeSerialize(Reader)
            Return True
        End Function
#End Region

    End Class
End Namespace
