' Holds the shared cable-selection and installation-condition state for a grouping, and leaves
' table lookups, correction factors and change handling to derived classes. The library cables and
' the cable type are each kept twice, as an object reference and as a GUID string, so Initialize
' can look the references up again in the shared cable library once the GUIDs are restored. Most
' setters store their value and then call the abstract HandleChange with a property name.
' _lPreventAutoChanges is raised around the constructor, Initialize and the two "Withought"
' setters, so UpdateRestrictions skips its automatic pole adjustment during them. The owning Cable
' is attached through the write-only Cable property and supplies phase count, circuit and
' reduced-neutral state; when it is absent, several members fall back to fixed defaults.
Imports System.Drawing
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.DataTypes

Namespace Elements

   Public MustInherit Class GroupingBase
      Implements DataTypes.ISerializable
      Implements DataTypes.IHasResources

      ''' <summary>
      ''' Starts True so no automatic adjustment runs while field initialisers and the constructor
      ''' are still filling in state. UpdateRestrictions also raises it while it works, so a change
      ''' it makes cannot re-enter it.
      ''' </summary>
      Protected _lPreventAutoChanges As Boolean = True

      ''' <summary>
      ''' Raised only through OnPropertyChange, with the sender and the property name passed by the
      ''' caller.
      ''' </summary>
      Public Event GroupingChanged(sender As GroupingBase, PropertyChanged As String)

      ''' <summary>
      ''' Identity exposed through ISerializable.guid; a fresh value is made per instance unless the
      ''' guid property overwrites it.
      ''' </summary>
      Protected _GUID As Guid = Guid.NewGuid
      ''' <summary>
      ''' Typed as Object and cast to Cable at each use. It stays Nothing until the Cable property
      ''' is set, and in that case Phases, CableReducedNeutralFlag and
      ''' IsNeedForSeperateProtectiveEarthingConductor return their defaults.
      ''' </summary>
      Protected _Cable As Object
      Protected _libCableType As Object = Nothing
      ''' <summary>
      ''' Each library reference here is paired with a GUID string. The setters keep the pair in
      ''' step, an empty string means no selection, and the GUID getters turn an empty string into
      ''' Guid.Empty.
      ''' </summary>
      Protected _libCableTypeGUID As New DataTypes.TString("", True)
      Protected _libCable As Object = Nothing
      Protected _libCableGUID As New DataTypes.TString("", True)
      Protected _libCablePoles As New DataTypes.TInteger(3, "", "", 1, 5, 1, "", "", True)
      Protected _libCableNeutral As Object = Nothing
      Protected _libCableNeutralGUID As New DataTypes.TString("", True)
      Protected _libCablePEN As Object = Nothing
      Protected _libCablePENGUID As New DataTypes.TString("", True)
      ''' <summary>
      ''' The user-chosen PEN cable is kept apart from the one in _libCablePEN, so choosing manual
      ''' mode never overwrites it; libCablePENFinal picks between the two.
      ''' </summary>
      Protected _libCablePENByUser As Object = Nothing
      Protected _libCablePENGUIDByUser As New DataTypes.TString("", True)
      Protected _NumberOfPENCables As New DataTypes.TInteger(1, "", "N0", 1, 10, 1, , , True)
      Protected _libCableMotor As Object = Nothing
      Protected _libCableMotorGUID As New DataTypes.TString("", True)

      ''' <summary>
      ''' The PE flags hold the raw user choice. Their getters AND it with
      ''' IsNeedForSeperateProtectiveEarthingConductor, so a stored True survives while no separate
      ''' conductor is needed and shows again once one is.
      ''' </summary>
      Protected _PESeparateConductorCheck As New DataTypes.TBoolean(True, True, Format:="YesNo")
      Protected _PESeparateConductorManually As New DataTypes.TBoolean(False, True, Format:="YesNo")
      Protected _NSeparateConductorCheck As New DataTypes.TBoolean(True, True, Format:="YesNo")

      ''' <summary>
      ''' IkUser and tUser feed Smin. Their setters do not call HandleChange, so Smin simply
      ''' reflects the new values on its next read.
      ''' </summary>
      Protected _IkUser As New DataTypes.TDoubleU(15000, 4101, "", "N0", 0, 500000, 1000, , , True)
      Protected _tUser As New DataTypes.TDouble(1, "", "N3", 0.01, 5, 0.05, , , True)

      Protected _AirTemperatureSolarCable As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      ''' <summary>
      ''' Holds an AmbientAirTemperatureIndex member as an integer; AirTemperatureInCelcius reads
      ''' the degrees back from that member's name.
      ''' </summary>
      Protected _AirTemperature As New DataTypes.TInteger(AmbientAirTemperatureIndex.Degrees30, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _SoilTemperature As New DataTypes.TInteger(AmbientGroundTemperatureIndex.Degrees20, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _AirArrangement As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _AirClearance As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _AirPositioning As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _SoilConduitCableClearance As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _SoilPlainCableClearance As New DataTypes.TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, , , True)
      Protected _NumberOfCircuits As New DataTypes.TInteger(1, "", "N0", 1, 20, 1, "", "", True)
      Protected _NumberOfCableTrays As New DataTypes.TInteger(1, "", "N0", 1, 6, 1, "", "", True)

      ''' <summary>
      ''' The percentage is kept even while _ThirdHarmonicCheck is False; the ThirdHarmonicPercent
      ''' getter then reports 0 instead.
      ''' </summary>
      Protected _ThirdHarmonicPercent As New DataTypes.TDouble(0, "", "N1", 0, 500, 5, "", "", True)
      Protected _ThirdHarmonicCheck As New DataTypes.TBoolean(False, True, Format:="YesNo")

      ''' <summary>
      ''' Display schema for Smin, formatted with N0.
      ''' </summary>
      Public _SminSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Smin", "N0", Decimal.MinValue, Decimal.MaxValue, Decimal.One)

      Public MustOverride ReadOnly Property InstallationTypeImage As Image
      Public MustOverride ReadOnly Property ResourceFile As String Implements DataTypes.IHasResources.ResourceFile
      Public MustOverride ReadOnly Property ReferenceMethod As String
      ''' <summary>
      ''' Overridable reset hook; the base version only returns the air temperature to the 30-degree
      ''' index.
      ''' </summary>
      Protected Overridable Sub InitializeProperties()
         _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees30
      End Sub
      ''' <summary>
      ''' Does nothing while _lPreventAutoChanges is True. Otherwise it raises the flag for its own
      ''' duration and lowers it again, so assignments made here do not trigger another pass.
      ''' </summary>
      Protected Overridable Sub UpdateRestrictions(PropertyName As String)
         If Not _lPreventAutoChanges Then
            _lPreventAutoChanges = True
            If CableType IsNot Nothing Then
               ' Lower-cased with the invariant culture so any casing of "CableType" matches.
               If PropertyName.ToLowerInvariant = "cabletype" Then
                  ' Takes the pole count that the cable type's default indexer gives for the
                  ' current phase count. With no Cable attached, Phases is 3, so the three-phase
                  ' entry is used.
                  _libCablePoles.Value = CableType(Phases)
                  ' Recalculates the owning cable right after the pole change, so it reflects the
                  ' new pole count.
                  If _Cable IsNot Nothing Then CType(_Cable, Cable).CalculateCable(True, False)
               End If
            End If
            _lPreventAutoChanges = False
         End If
      End Sub
      Protected Sub OnPropertyChange(PropertyName As String)
         RaiseEvent GroupingChanged(Me, PropertyName)
      End Sub

      ''' <summary>
      ''' Selects the NYA cable type and then its first single-core cable. The type must be set
      ''' first because libCable is taken from it, and the flag stays raised until both are in
      ''' place.
      ''' </summary>
      Public Sub New()
         _lPreventAutoChanges = True
         CableType = Cables.SharedLib().GetCableType(CableTypeIndex.NYA)
         libCable = CableType.Cables1Cored(0)
         _lPreventAutoChanges = False
      End Sub

      ''' <summary>
      ''' Rebuilds the object references from the stored GUID strings, so it must run after those
      ''' strings are restored. The cable type is resolved first because libCable is looked up
      ''' through it. The neutral, PEN, user PEN and motor cables come straight from the shared
      ''' library.
      ''' </summary>
      Public Overridable Sub Initialize()
         _lPreventAutoChanges = True
         Dim loadedCableType = Cables.SharedLib().GetCableType(CableTypeGUID)
         ' An unknown type GUID clears the field directly rather than through the CableType
         ' setter, which reads value.guid and so cannot take Nothing. The stored type GUID is left
         ' unchanged.
         If loadedCableType IsNot Nothing Then CableType = loadedCableType Else _libCableType = Nothing
         If CableType IsNot Nothing Then libCable = CableType.GetCable(libCableGUID)
         ' An unset neutral GUID is filled from the PEN cable's GUID before the neutral cable is
         ' looked up.
         If _libCableNeutralGUID.Value = "" Then _libCableNeutralGUID.Value = libCablePENGUID.ToString
         If _libCableNeutralGUID.Value <> "" Then libCableNeutral = Cables.SharedLib()(libCableNeutralGUID)
         If _libCablePENGUID.Value <> "" Then libCablePEN = Cables.SharedLib()(libCablePENGUID)
         If _libCablePENGUIDByUser.Value <> "" Then libCablePENByUser = Cables.SharedLib()(libCablePENGUIDByUser)
         If _libCableMotorGUID.Value <> "" Then libCableMotor = Cables.SharedLib()(libCableMotorGUID)
         ' Without a resolvable type, the library's dummy type is used. Each cable whose GUID was
         ' stored but did not resolve gets the first dummy cable for the current CablePoles and
         ' grouping type. Cables with no stored GUID stay Nothing, except libCable, which is
         ' filled whenever it is missing.
         If CableType Is Nothing Then
            CableType = Cables.SharedLib().DummyCableType
            If libCable Is Nothing Then libCable = Cables.SharedLib().DummyCableType.GetCables(CablePoles, GetGroupingType)(0)
            If _libCablePENGUID.Value <> "" AndAlso libCablePEN Is Nothing Then libCablePEN = Cables.SharedLib().DummyCableType.GetCables(CablePoles, GetGroupingType)(0)
            If _libCablePENGUIDByUser.Value <> "" AndAlso libCablePENByUser Is Nothing Then libCablePENByUser = Cables.SharedLib().DummyCableType.GetCables(CablePoles, GetGroupingType)(0)
            If _libCableMotorGUID.Value <> "" AndAlso libCableMotor Is Nothing Then libCableMotor = Cables.SharedLib().DummyCableType.GetCables(CablePoles, GetGroupingType)(0)
         End If
         _lPreventAutoChanges = False
      End Sub

      Protected MustOverride Sub HandleChange(ByVal PropertyName As String)

      Public MustOverride Function GetCopy() As GroupingBase

      Public MustOverride ReadOnly Property Standard() As ElectricalStandard
      Public MustOverride ReadOnly Property GetGroupingType As GroupingTypes
      Public MustOverride ReadOnly Property AmbientTemperature As Integer
      Public MustOverride ReadOnly Property Description As TSystem.ComponentModel.ExtendedList(Of String)

      ''' <summary>
      ''' Built on the first read and cached for the life of the process; every later call returns
      ''' the same array instance.
      ''' </summary>
      Private Shared ElectricalCharacteristics_Table_IEC60502 As Double(,) = Nothing

      Public Shared ReadOnly Property GetElectricalCharacteristics_Table_IEC60502 As Double(,)
         Get
            If ElectricalCharacteristics_Table_IEC60502 Is Nothing Then
               Dim result(3, 18) As Double
               ' A 4-by-19 array. Row 0 holds 19 ascending values from 1.5 to 630, and rows 1 to 3
               ' give one value per column of row 0, so a column index found in row 0 reads the
               ' matching entries below it.
               result(0, 0) = 1.5 : result(0, 1) = 2.5 : result(0, 2) = 4.0 : result(0, 3) = 6.0 : result(0, 4) = 10.0 : result(0, 5) = 16.0 : result(0, 6) = 25.0 : result(0, 7) = 35.0 : result(0, 8) = 50.0 : result(0, 9) = 70.0 : result(0, 10) = 95.0 : result(0, 11) = 120.0 : result(0, 12) = 150.0 : result(0, 13) = 185.0 : result(0, 14) = 240.0 : result(0, 15) = 300.0 : result(0, 16) = 400.0 : result(0, 17) = 500.0 : result(0, 18) = 630.0
               result(1, 0) = 12.1 : result(1, 1) = 7.41 : result(1, 2) = 4.61 : result(1, 3) = 3.08 : result(1, 4) = 1.83 : result(1, 5) = 1.15 : result(1, 6) = 0.727 : result(1, 7) = 0.524 : result(1, 8) = 0.387 : result(1, 9) = 0.268 : result(1, 10) = 0.193 : result(1, 11) = 0.153 : result(1, 12) = 0.124 : result(1, 13) = 0.0991 : result(1, 14) = 0.0754 : result(1, 15) = 0.0601 : result(1, 16) = 0.047 : result(1, 17) = 0.0366 : result(1, 18) = 0.0283
               result(2, 0) = 0.165 : result(2, 1) = 0.149 : result(2, 2) = 0.143 : result(2, 3) = 0.134 : result(2, 4) = 0.132 : result(2, 5) = 0.124 : result(2, 6) = 0.121 : result(2, 7) = 0.115 : result(2, 8) = 0.111 : result(2, 9) = 0.105 : result(2, 10) = 0.103 : result(2, 11) = 0.1 : result(2, 12) = 0.1 : result(2, 13) = 0.099 : result(2, 14) = 0.097 : result(2, 15) = 0.096 : result(2, 16) = 0.094 : result(2, 17) = 0.092 : result(2, 18) = 0.091
               result(3, 0) = 12.1 : result(3, 1) = 7.41 : result(3, 2) = 4.61 : result(3, 3) = 3.08 : result(3, 4) = 3.08 : result(3, 5) = 1.91 : result(3, 6) = 1.2 : result(3, 7) = 0.868 : result(3, 8) = 0.641 : result(3, 9) = 0.443 : result(3, 10) = 0.32 : result(3, 11) = 0.253 : result(3, 12) = 0.206 : result(3, 13) = 0.164 : result(3, 14) = 0.125 : result(3, 15) = 0.1 : result(3, 16) = 0.0778 : result(3, 17) = 0.0605 : result(3, 18) = 0.0469
               ElectricalCharacteristics_Table_IEC60502 = result
            End If
            Return ElectricalCharacteristics_Table_IEC60502
         End Get
      End Property

      ''' <summary>
      ''' Derived classes supply the table, table names, column index and correction factors that
      ''' match their installation method.
      ''' </summary>
      Public MustOverride Function GetTableWithCablesImax() As Double(,)
      Public MustOverride ReadOnly Property TableNameUsedToGetImax As String
      Public MustOverride Function GetTablesK1ColumnID() As Integer
      Public MustOverride ReadOnly Property TableFactorH As String
      Public MustOverride ReadOnly Property TableFactorThita As String
      Public MustOverride ReadOnly Property TableFactorG As String
      Public MustOverride ReadOnly Property TableFactorD As String
      Public MustOverride ReadOnly Property fH As Double
      Public MustOverride ReadOnly Property fTheta As Double
      Public MustOverride ReadOnly Property fG As Double
      Public MustOverride ReadOnly Property fd As Double

#Region "Cable"

      Public Property libCable As Libraries.Cable
         Get
            Return CType(_libCable, Libraries.Cable)
         End Get
         Set(value As Libraries.Cable)
            ' Compares by reference, so assigning the same instance again returns early without
            ' calling HandleChange.
            If _libCable Is value Then Exit Property
            _libCableGUID.Value = If(value Is Nothing, "", value.guid.ToString)
            _libCable = value
            HandleChange("libCable")
         End Set
      End Property
      ReadOnly Property libCableGUID As Guid
         Get
            ' Parses the stored string with the Guid constructor, which throws FormatException if
            ' the text is not a valid GUID.
            Return If(_libCableGUID.Value = "", Guid.Empty, New Guid(_libCableGUID.Value))
         End Get
      End Property

      Public Property NSeparateConductorCheck As Boolean
         Get
            Return _NSeparateConductorCheck.Value
         End Get
         Set(value As Boolean)
            _NSeparateConductorCheck.Value = value
            HandleChange("NSeparateConductorCheck")
         End Set
      End Property
      ReadOnly Property libCableNeutralGUID As Guid
         Get
            Return If(_libCableNeutralGUID.Value = "", Guid.Empty, New Guid(_libCableNeutralGUID.Value))
         End Get
      End Property
      Public Property libCableNeutral As Libraries.Cable
         Get
            If _libCableNeutral Is String.Empty Then Return Nothing Else Return CType(_libCableNeutral, Libraries.Cable)
         End Get
         Set(value As Libraries.Cable)
            ' When the field is Nothing the body always runs, even if the new value is also
            ' Nothing, so HandleChange fires again in that case; otherwise Equals decides.
            If _libCableNeutral Is Nothing OrElse Not _libCableNeutral.Equals(value) Then
               _libCableNeutralGUID.Value = If(value Is Nothing, "", value.guid.ToString)
               _libCableNeutral = value
               HandleChange("libCableMotor")
            End If
         End Set
      End Property

      Public Property IkUser As Double
         Get
            Return _IkUser.Value
         End Get
         Set(value As Double)
            _IkUser.Value = value
         End Set
      End Property
      Public Property tUser As Double
         Get
            Return _tUser.Value
         End Get
         Set(value As Double)
            _tUser.Value = value
         End Set
      End Property
      ''' <summary>
      ''' Read straight from the current cable type, so a cable type must be set before k or Smin is
      ''' read.
      ''' </summary>
      Public ReadOnly Property k As Double
         Get
            Return CableType.k
         End Get
      End Property
      Public ReadOnly Property Smin As Double
         Get
            ' Takes the square root of IkUser squared times tUser, then divides by k. With the
            ' defaults, 15000 and 1, the root is 15000; a k of 115 would give about 130.4. A k of
            ' 0 gives infinity, since this is Double division.
            Return Math.Sqrt((IkUser ^ 2 * tUser)) / k
         End Get
      End Property

      Public ReadOnly Property IsNeedForSeperateProtectiveEarthingConductor As Boolean
         Get
            ' Without an owning cable the answer defaults to True, so the PE getters then return
            ' their stored flags unchanged.
            If _Cable Is Nothing Then Return True
            Dim Pin = CType(_Cable, Cable).Circuit.Pinakas
            ' Only a low-voltage panel can require the conductor; a missing panel or any other
            ' node type gives False.
            If Pin IsNot Nothing AndAlso Pin.NodeVoltageType = NodeTypeID.LowVoltage Then
               ' VB gives And priority over OrElse, so this reads as (three phases with 1, 3 or 4
               ' poles) or (one phase with 1 or 2 poles). For example, 3 phases with 5 poles gives
               ' False, and 1 phase with 2 poles gives True.
               Return Phases = 3 And (CablePoles = 1 Or CablePoles = 3 Or CablePoles = 4) OrElse Phases = 1 And (CablePoles = 1 Or CablePoles = 2)
            Else
               Return False
            End If
         End Get
      End Property
      Public Property PESeparateConductorManually As Boolean
         Get
            Return _PESeparateConductorManually.Value And IsNeedForSeperateProtectiveEarthingConductor
         End Get
         Set(value As Boolean)
            _PESeparateConductorManually.Value = value
            HandleChange("PESeparateConductorManually")
         End Set
      End Property
      Public Property PESeparateConductorOptionIndex As Integer
         Get
            ' Maps the effective manual flag to 0 or 1. The setter uses CBool, so any nonzero
            ' index sets manual mode; writing 2 reads back as 1.
            Return If(PESeparateConductorManually, 1, 0)
         End Get
         Set(value As Integer)
            PESeparateConductorManually = CBool(value)
         End Set
      End Property

      Public Property PESeparateConductorCheck As Boolean
         Get
            Return _PESeparateConductorCheck.Value And IsNeedForSeperateProtectiveEarthingConductor
         End Get
         Set(value As Boolean)
            _PESeparateConductorCheck.Value = value
            HandleChange("PESeparateConductorCheck")
         End Set
      End Property
      Public Property libCablePEN As Libraries.Cable
         Get
            Return CType(_libCablePEN, Libraries.Cable)
         End Get
         Set(value As Libraries.Cable)
            ' Equality test as in libCableNeutral. The GUID string is updated before the
            ' reference, and HandleChange receives "libCableGround".
            If _libCablePEN Is Nothing OrElse Not _libCablePEN.Equals(value) Then
               _libCablePENGUID.Value = If(value Is Nothing, "", value.guid.ToString)
               _libCablePEN = value
               HandleChange("libCableGround")
            End If
         End Set
      End Property
      ''' <summary>
      ''' Changing the PEN cable count does not call HandleChange.
      ''' </summary>
      Public Property NumberOfPENCables As Integer
         Get
            Return _NumberOfPENCables.Value
         End Get
         Set(value As Integer)
            _NumberOfPENCables.Value = value
         End Set
      End Property


      ReadOnly Property libCablePENGUID As Guid
         Get
            Return If(_libCablePENGUID.Value = "", Guid.Empty, New Guid(_libCablePENGUID.Value))
         End Get
      End Property
      Public Property libCablePENByUser As Libraries.Cable
         Get
            Return CType(_libCablePENByUser, Libraries.Cable)
         End Get
         Set(value As Libraries.Cable)
            ' Same change test as libCablePEN, applied to the user-chosen cable; both the user and
            ' the computed PEN setters pass "libCableGround" to HandleChange.
            If _libCablePENByUser Is Nothing OrElse Not _libCablePENByUser.Equals(value) Then
               _libCablePENByUser = value
               _libCablePENGUIDByUser.Value = If(value Is Nothing, "", value.guid.ToString)
               HandleChange("libCableGround")
            End If
         End Set
      End Property
      Public ReadOnly Property libCablePENFinal As Libraries.Cable
         Get
            ' Uses the user's cable only while manual mode is effectively on, which also requires
            ' a separate earthing conductor to be needed; otherwise it returns the computed PEN
            ' cable.
            Return If(PESeparateConductorManually, libCablePENByUser, libCablePEN)
         End Get
      End Property
      ReadOnly Property libCablePENGUIDByUser As Guid
         Get
            Return If(_libCablePENGUIDByUser.Value = "", Guid.Empty, New Guid(_libCablePENGUIDByUser.Value))
         End Get
      End Property


      ReadOnly Property libCableMotorGUID As Guid
         Get
            Return If(_libCableMotorGUID.Value = "", Guid.Empty, New Guid(_libCableMotorGUID.Value))
         End Get
      End Property
      Public Property libCableMotor As Libraries.Cable
         Get
            If _libCableMotor Is String.Empty Then Return Nothing Else Return CType(_libCableMotor, Libraries.Cable)
         End Get
         Set(value As Libraries.Cable)
            ' Same change test as the other library-cable setters; an unset field always lets the
            ' assignment through.
            If _libCableMotor Is Nothing OrElse Not _libCableMotor.Equals(value) Then
               _libCableMotorGUID.Value = If(value Is Nothing, "", value.guid.ToString)
               _libCableMotor = value
               HandleChange("libCableMotor")
            End If
         End Set
      End Property

#End Region

      Public Property ThirdHarmonicPercent As Double
         Get
            ' The stored percentage is hidden rather than cleared when the check is off, so
            ' turning the check back on restores it.
            If Not ThirdHarmonicCheckFlag Then Return 0
            Return _ThirdHarmonicPercent.Value
         End Get
         Set(value As Double)
            _ThirdHarmonicPercent.Value = value
            HandleChange("ThirdHarmonicPercent")
         End Set
      End Property

      Public Property ThirdHarmonicCheckFlag As Boolean
         Get
            Return _ThirdHarmonicCheck.Value
         End Get
         Set(value As Boolean)
            _ThirdHarmonicCheck.Value = value
            HandleChange("ThirdHarmonicCheckFlag")
         End Set
      End Property

      Public ReadOnly Property CableTypeImage As Image
         Get
            ' Builds a resource path under "Electrical\" from the image name that the cable type
            ' gives for the current pole count.
            Return Imaging.Utils.GetImage($"Electrical\{CableType.GetImage(CablePoles)}")
         End Get
      End Property
      Public Property AirArrangement As AirArrangements
         Get
            Return CType(_AirArrangement.Value, AirArrangements)
         End Get
         Set(value As AirArrangements)
            _AirArrangement.Value = CInt(value)
            HandleChange("AirArrangement")
         End Set
      End Property
      Public Property AirSingleCoreCableArrangment As SingleCoreCableFormations
         Get
            Return CType(_AirPositioning.Value, SingleCoreCableFormations)
         End Get
         Set(value As SingleCoreCableFormations)
            _AirPositioning.Value = CInt(value)
            HandleChange("AirSingleCoreCableArrangment")
         End Set
      End Property

      ''' <summary>
      ''' Assigning a new GUID here changes only this object's identity; no change handling runs.
      ''' </summary>
      Property guid As Guid Implements ISerializable.guid
         Get
            Return _GUID
         End Get
         Set(value As Guid)
            _GUID = value
         End Set
      End Property
      ''' <summary>
      ''' Write-only. Attaching the owner calls HandleChange("Cable") so derived classes can react
      ''' to the new circuit context.
      ''' </summary>
      Public WriteOnly Property Cable As Cable
         Set(value As Cable)
            _Cable = value
            HandleChange("Cable")
         End Set
      End Property
      Public ReadOnly Property InsulationAndConductor As String
         Get
            Return $"{CableType.Insulation} / {CableType.Conductor}"
         End Get
      End Property
      Public ReadOnly Property CableReducedNeutralFlag As Boolean
         Get
            ' Without an owning cable this reports True.
            If _Cable Is Nothing Then Return True
            Return CType(_Cable, Cable).ReducedNeutralFlag
         End Get
      End Property
      Public ReadOnly Property ElotForm As String
         Get
            Return If(libCable IsNot Nothing, libCable.ElotForm, "")
         End Get
      End Property

      Public Property CableType As CableType
         Get
            Return CType(_libCableType, CableType)
         End Get
         Set(value As CableType)
            ' The first assignment always passes because the field starts as Nothing; after that,
            ' Equals filters out unchanged values. The value must not be Nothing, because its guid
            ' is read.
            If _libCableType Is Nothing OrElse Not _libCableType.Equals(value) Then
               _libCableTypeGUID.Value = value.guid.ToString
               _libCableType = value
               HandleChange("CableType")
            End If
         End Set
      End Property

      ''' <summary>
      ''' Raises the flag only for the one assignment, so UpdateRestrictions skips its automatic
      ''' adjustment; HandleChange is still called. The flag is always False afterwards, whatever it
      ''' was on entry.
      ''' </summary>
      Public Sub SetCableTypeWithoughtHandlingChanges(NewCableType As CableType)
         _lPreventAutoChanges = True
         CableType = NewCableType
         _lPreventAutoChanges = False
      End Sub
      Public Sub SetCablePolesWithoughtHandlingChanges(NewCablePoles As Integer)
         _lPreventAutoChanges = True
         CablePoles = NewCablePoles
         _lPreventAutoChanges = False
      End Sub
      Public ReadOnly Property CableTypeGUID As Guid
         Get
            Return If(_libCableTypeGUID.Value = "", Guid.Empty, New Guid(_libCableTypeGUID.Value))
         End Get
      End Property
      ReadOnly Property Phases As Integer
         Get
            ' Defaults to three phases when there is no owning cable or its circuit is missing.
            If _Cable Is Nothing Then Return 3
            If CType(_Cable, Cable).Circuit Is Nothing Then Return 3
            Return CType(_Cable, Cable).Circuit.Phases
         End Get
      End Property
      Public Property CablePoles As Integer
         Get
            Return _libCablePoles.Value
         End Get
         Set(value As Integer)
            _libCablePoles.Value = value
            HandleChange("CablePoles")
         End Set
      End Property
      Public Property AirClearance As AirClearances
         Get
            Return CType(_AirClearance.Value, AirClearances)
         End Get
         Set(value As AirClearances)
            _AirClearance.Value = CInt(value)
            HandleChange("AirClearance")
         End Set
      End Property
      Public Property AirTemperatureInCelcius As Integer
         Get
            ' Strips the 7-character "Degrees" prefix from the enum member's name, so Degrees30
            ' becomes "30" and then 30. This requires the stored value to be a named member.
            Return CInt(CType(_AirTemperature.Value, AmbientAirTemperatureIndex).ToString.Substring(7))
         End Get
         Set(value As Integer)
            ' Only the listed temperatures change the stored index. Any other value leaves it as
            ' it was, but HandleChange still runs.
            Select Case value
               Case 10 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees10
               Case 15 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees15
               Case 20 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees20
               Case 25 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees25
               Case 30 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees30
               Case 35 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees35
               Case 40 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees40
               Case 45 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees45
               Case 50 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees50
               Case 55 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees55
               Case 60 : _AirTemperature.Value = AmbientAirTemperatureIndex.Degrees60
            End Select
            HandleChange("AirTemperatureInCelcius")
         End Set
      End Property
      Public Property AirTemperatureIndex As AmbientAirTemperatureIndex
         Get
            Return CType(_AirTemperature.Value, AmbientAirTemperatureIndex)
         End Get
         Set(value As AmbientAirTemperatureIndex)
            _AirTemperature.Value = CInt(value)
            HandleChange("AirTemperatureIndex")
         End Set
      End Property

      Public Property AirTemperatureSolarCableIndex As AmbientTemperatureSolarCablesIndex
         Get
            Return CType(_AirTemperatureSolarCable.Value, AmbientTemperatureSolarCablesIndex)
         End Get
         Set(value As AmbientTemperatureSolarCablesIndex)
            _AirTemperatureSolarCable.Value = CInt(value)
            HandleChange("AirTemperatureIndex")
         End Set
      End Property

      Public ReadOnly Property Insulation As CableInsulation
         Get
            Return CableType.Insulation
         End Get
      End Property
      Public Property SoilTemperatureInCelcius As Integer
         Get
            ' Uses the same prefix stripping as AirTemperatureInCelcius, applied to the
            ' ground-temperature enum; for example, Degrees20 gives 20.
            Return CInt(CType(_SoilTemperature.Value, AmbientGroundTemperatureIndex).ToString.Substring(7))
         End Get
         Set(value As Integer)
            ' Values outside 5 to 40 in steps of 5 keep the previous index, and HandleChange is
            ' still called.
            Select Case value
               Case 5 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees5
               Case 10 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees10
               Case 15 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees15
               Case 20 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees20
               Case 25 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees25
               Case 30 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees30
               Case 35 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees35
               Case 40 : _SoilTemperature.Value = AmbientGroundTemperatureIndex.Degrees40
            End Select
            HandleChange("SoilTemperatureInCelcius")
         End Set
      End Property
      Public Property SoilConduitCableClearance As GroundDuctToDuctClearances
         Get
            Return CType(_SoilConduitCableClearance.Value, GroundDuctToDuctClearances)
         End Get
         Set(value As GroundDuctToDuctClearances)
            _SoilConduitCableClearance.Value = CInt(value)
            HandleChange("SoilConduitCableClearance")
         End Set
      End Property
      Public Property SoilPlainCableClearance As GroundCableToCableClearances
         Get
            Return CType(_SoilPlainCableClearance.Value, GroundCableToCableClearances)
         End Get
         Set(value As GroundCableToCableClearances)
            _SoilPlainCableClearance.Value = CInt(value)
            HandleChange("SoilPlainCableClearance")
         End Set
      End Property

      Public Property SoilTemperatureIndex As AmbientGroundTemperatureIndex
         Get
            Return CType(_SoilTemperature.Value, AmbientGroundTemperatureIndex)
         End Get
         Set(value As AmbientGroundTemperatureIndex)
            _SoilTemperature.Value = CInt(value)
            HandleChange("SoilTemperatureIndex")
         End Set
      End Property
      Public Property NumberOfCircuits As Integer
         Get
            Return _NumberOfCircuits.Value
         End Get
         Set(value As Integer)
            _NumberOfCircuits.Value = value
            HandleChange("NumberOfCircuits")
         End Set
      End Property
      Public Property NumberOfCableTrays As Integer
         Get
            Return _NumberOfCableTrays.Value
         End Get
         Set(value As Integer)
            _NumberOfCableTrays.Value = value
            HandleChange("NumberOfCableTrays")
         End Set
      End Property

      ''' <summary>
      ''' Fetches all cables of the current type for the given pole count. If the first one already
      ''' reaches NeutralMM2, only that cable is returned. Otherwise the result holds the cables
      ''' whose poles match and whose section equals NeutralMM2 exactly. For example, with
      ''' NeutralMM2 16, a first cable of 25 gives just that cable, while a first cable of 10 gives
      ''' only the 16 entries. An empty fetch gives an empty list.
      ''' </summary>
      Public Overloads Function GetCablesAscentingMM2(Poles As Integer, NeutralMM2 As Double) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Libraries.Cable)
         Dim result As New VelmeMex.TSystem.ComponentModel.ExtendedList(Of Libraries.Cable)
         Dim All = CableType.GetCables(Poles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
         If All.Count > 0 Then
            If All.FirstItem.mm2 >= NeutralMM2 Then
               result.Add(All.FirstItem)
            Else
               All.ToList.ForEach(Sub(c) If c.Poles = Poles AndAlso c.mm2 = NeutralMM2 Then result.Add(c))
            End If
         End If
         ' The result is sorted by the Mm2 property in ascending order before it is returned.
         result.Sort("Mm2", System.ComponentModel.ListSortDirection.Ascending)

         Return result
      End Function
      ''' <summary>
      ''' Reads the circuit through the owning cable, so Cable must have been assigned first.
      ''' </summary>
      Public Function GetCircuit() As Circuit
         Return CType(_Cable, Cable).Circuit
      End Function
   End Class

End Namespace
