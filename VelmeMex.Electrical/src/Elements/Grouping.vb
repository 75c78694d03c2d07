' Models a cable grouping for HD384 current-rating calculations. It stores installation parameters
' for cables in air (on or in walls, or on trays) or buried in soil, and turns them into
' correction factors, a current-capacity table with a column in it, description lines and
' illustration images. Instances come from the constructor, from FromGrouping (a copy) or from
' FromString, which decodes a one-character-per-field code. All three write their state while
' _lPreventAutoChanges is raised and let UpdateRestrictions clamp it only afterwards. Property
' setters go through HandleChange, which runs the restriction pass and then raises the change
' notification. fTheta, fH and fG branch on GroupingType, AirInstallation, CablePoles and
' SoilArrangement to pick private lookup tables, and the TableFactor labels repeat the same
' branching, so the two must change together.
Imports VelmeMex.Math.Util
Imports System.Math
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.StringFunctions
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Localization

Namespace Elements

    ''' <summary>Handle a cable grouping according to HD384 Standard</summary>
    Partial Public Class Grouping
        Inherits GroupingBase

        ''' <summary>
        ''' Shared caches for the three current-capacity tables. Each stays Nothing until the
        ''' matching GetHD384_Table52_K* getter first runs and fills it. After that every Grouping
        ''' instance receives the same array object, so writing into a returned table changes it for
        ''' all callers.
        ''' </summary>
        Private Shared HD384_Table52_K1 As Double(,) = Nothing
        Private Shared HD384_Table52_K2 As Double(,) = Nothing
        Private Shared HD384_Table52_K3 As Double(,) = Nothing

        ''' <summary>
        ''' Builds a grouping with the defaults from InitializeProperties. The suppression flag is
        ''' raised around the setup so that the default writes start no restriction pass against a
        ''' half-built object. It is lowered before the constructor returns, so later property sets
        ''' are restricted normally.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            _lPreventAutoChanges = True
            InitializeProperties()
            UpdateRestrictions("")
            _lPreventAutoChanges = False
        End Sub

        ''' <summary>
        ''' Creates a new Grouping that holds the same cable values and installation parameters as
        ''' Source; GetCopy relies on it. Any property not assigned here keeps the default from the
        ''' new instance's constructor, so a newly added persisted parameter must also be assigned
        ''' here to survive GetCopy.
        ''' </summary>
        Public Shared Function FromGrouping(ByVal Source As Grouping) As Grouping

            Dim G As New Grouping

            ' While the flag is set, each setter below still raises its change notification
            ' through HandleChange but skips UpdateRestrictions. Intermediate combinations, such
            ' as cable poles copied before the installation type, are therefore not clamped or
            ' altered partway through the copy.
            G._lPreventAutoChanges = True

            '     Load Data
            G.CableType = Source.CableType 'Cable Type Parameters
            ' The library cable, the _Cable field and the pole count are assigned before the
            ' installation parameters, so the cable data is already in place when the single
            ' restriction pass runs at the end.
            G.libCable = Source.libCable
            G._Cable = Source._Cable
            G.CablePoles = Source.CablePoles 'Number of cable cores (LibCable.Poles may be differ)
            G.PESeparateConductorCheck = Source.PESeparateConductorCheck

            ' GroupingType decides which of the air or soil parameters below take effect in fH,
            ' fTheta, fG and the table choice. Both sets are copied regardless, so if the copy's
            ' type is switched later, it still holds the source's values for the other medium.
            G.GroupingType = Source.GroupingType

            '     Cables installed in Air
            G.AirTemperatureIndex = Source.AirTemperatureIndex
            G.SoilTemperatureIndex = Source.SoilTemperatureIndex
            G.AirClearance = Source.AirClearance 'Cables have clearance or are unspaced (or are spaced single-cores)
            G.SoilArrangement = Source.SoilArrangement 'Arrangement of Soil

            G.AirNoOfCircuitsIndex = Source.AirNoOfCircuitsIndex
            G.AirNoOfSinglePoleCables = Source.AirNoOfSinglePoleCables
            G.AirNoOfMultiPoleCablesIndex = Source.AirNoOfMultiPoleCablesIndex

            G.SoilNoOfCables = Source.SoilNoOfCables
            G.AirRackLayering = Source.AirRackLayering
            G.AirArrangement = Source.AirArrangement
            G.SoilthermalResistivityIndex = Source.SoilthermalResistivityIndex
            G.AirNoOfCableTrays = Source.AirNoOfCableTrays

            G.SoilConduitCableClearance = Source.SoilConduitCableClearance
            G.SoilPlainCableClearance = Source.SoilPlainCableClearance

            G.AirInstallation = Source.AirInstallation
            G.AirSingleCoreCableArrangment = Source.AirSingleCoreCableArrangment

            ' The flag is lowered before the restriction pass because UpdateRestrictions returns
            ' at once while the flag is set. The one pass that follows therefore sees the fully
            ' copied state.
            G._lPreventAutoChanges = False

            '     Restrict Parameters
            G.UpdateRestrictions("")

            Return G

        End Function

        ''' <summary>
        ''' Returns a copy made by FromGrouping, so the copy carries exactly the properties that
        ''' method assigns and constructor defaults for everything else.
        ''' </summary>
        Public Overrides Function GetCopy() As GroupingBase

            Return FromGrouping(Me)

        End Function

        ''' <summary>
        ''' Fixed to HD384 for this class; it does not depend on any property.
        ''' </summary>
        Public Overrides ReadOnly Property Standard As ElectricalStandard
            Get
                Return ElectricalStandard.HD384
            End Get
        End Property

        ''' <summary>Defines the reference Method of installation</summary>
        Public Overrides ReadOnly Property ReferenceMethod As String
            Get
                ' Returns the same fixed text for every grouping, whatever its parameters.
                Return "....."
            End Get
        End Property

        ''' <summary>Returns the private member _Cable as Cable type</summary>
        Public ReadOnly Property GetCable As Cable
            Get
                ' CType to Cable: a Nothing _Cable gives Nothing, while a value of an unrelated
                ' type raises InvalidCastException.
                Return CType(_Cable, Cable)
            End Get
        End Property

        ''' <summary>
        ''' Resource key from which Description and TableNameUsedToGetImax load localized strings
        ''' such as CableInAIR, AirTemperature, Table and Column. Every key they index must exist in
        ''' this resource, because the Dictionary indexer throws KeyNotFoundException for a missing
        ''' key.
        ''' </summary>
        Public Overrides ReadOnly Property ResourceFile As String
            Get
                Return "Electrical.Elements.GroupingHD384"
            End Get
        End Property

        ''' <summary>
        ''' Creates a new 16 by 16 transparent image on every read. The images that depend on the
        ''' installation come from the GetImageFor methods instead.
        ''' </summary>
        Public Overrides ReadOnly Property InstallationTypeImage As System.Drawing.Image
            Get
                Return VelmeMex.Imaging.Utils.GetEmptyImage(16, 16, System.Drawing.Color.Transparent)
            End Get
        End Property


#Region "Parameters"

        ''' <summary>
        ''' Stores the grouping type as an integer and converts it to and from GroupingTypes on each
        ''' access. Any integer round-trips unchanged, including one that matches no enum member.
        ''' </summary>
        Private _GroupingType As New TInteger(1)
        Public Property GroupingType As GroupingTypes
            Get
                Return CType(_GroupingType.Value, GroupingTypes)
            End Get
            Set(ByVal newValue As GroupingTypes)
                _GroupingType.Value = CInt(newValue)
                HandleChange("GroupingType")
            End Set
        End Property


        ''' <summary>
        ''' Integer backing for SoilArrangement. fH, TableFactorH, the clearance availability flags,
        ''' Description and GetImageForCableInGround all branch on whether it equals InConduit or
        ''' BunchedDirectlyOntoTheGround.
        ''' </summary>
        Private _SoilArrangement As New TInteger(1)
        Public Property SoilArrangement As HD384SoilArrangements
            Get
                Return CType(_SoilArrangement.Value, HD384SoilArrangements)
            End Get
            Set(ByVal newValue As HD384SoilArrangements)
                _SoilArrangement.Value = CInt(newValue)
                HandleChange("SoilArrangement")
            End Set
        End Property


        ''' <summary>
        ''' Holds the circuit index for wall installations. AirNoOfCircuitsNumber and
        ''' AirNoOfCircuitsIndex both read and write this one field, and FromString writes it
        ''' directly, next to _NumberOfCircuits.
        ''' </summary>
        Private _AirNoOfCircuitsIndex As New TInteger(1)
        ''' <summary>
        ''' Circuit value that FindfHFromHD384Table52_E1 uses as the column of table 52-E1 and that
        ''' Description shows for wall installations.
        ''' </summary>
        Public Property AirNoOfCircuitsNumber As Integer
            Get
                ' Stored values up to 15 come back unchanged, including zero and negatives,
                ' because both cases return the index itself. A value above 15 reads as 0, which
                ' FindfHFromHD384Table52_E1 treats as out of range and answers with factor 1.0.
                Select Case True
                    Case _AirNoOfCircuitsIndex.Value < 11
                        Return _AirNoOfCircuitsIndex.Value

                    Case _AirNoOfCircuitsIndex.Value >= 11 And _AirNoOfCircuitsIndex.Value <= 15
                        Return _AirNoOfCircuitsIndex.Value

                End Select

                Return 0

            End Get
            Set(ByVal newValue As Integer)
                ' Values above 15 are ignored and the old index is kept, yet the change
                ' notification below still fires. Values of 15 or less, negatives included, are
                ' stored as given.
                Select Case True
                    Case newValue < 11
                        _AirNoOfCircuitsIndex.Value = newValue

                    Case newValue >= 11 And newValue <= 15
                        _AirNoOfCircuitsIndex.Value = newValue
                End Select
                HandleChange("AirNoOfCircuitsNumber")
            End Set
        End Property

        ''' <summary>
        ''' Raw access to the same field, without the range handling of AirNoOfCircuitsNumber,
        ''' announced under its own property name.
        ''' </summary>
        Public Property AirNoOfCircuitsIndex As Integer
            Get
                Return _AirNoOfCircuitsIndex.Value
            End Get
            Set(ByVal newValue As Integer)
                _AirNoOfCircuitsIndex.Value = newValue

                HandleChange("AirNoOfCircuitsIndex")
            End Set
        End Property

        ''' <summary>
        ''' Number of single-core circuits per tray. FindfHFromHD384Table52_E5 uses it as the offset
        ''' inside a three-entry clearance block, so that lookup needs it between 1 and 3.
        ''' </summary>
        Private _AirNoOfSinglePoleCables As New TInteger(1)
        Public Property AirNoOfSinglePoleCables As Integer
            Get
                Return _AirNoOfSinglePoleCables.Value
            End Get
            Set(ByVal newValue As Integer)
                _AirNoOfSinglePoleCables.Value = newValue
                HandleChange("AirNoOfSinglePoleCables")
            End Set
        End Property

        ''' <summary>
        ''' Index, not count, of multi-core cables per tray, valid 1 to 6. The Number property maps
        ''' it to the counts 1, 2, 3, 4, 6 and 9, and FindfHFromHD384Table52_Ε4 uses the raw index
        ''' as the offset inside a six-entry clearance block.
        ''' </summary>
        Private _AirNoOfMultiPoleCablesIndex As New TInteger(1)

        Public Property AirNoOfMultiPoleCablesNumber As Integer
            Get
                ' Index to count: indexes below 5 give themselves, 5 gives 6, 6 gives 9, and
                ' anything from 7 upward gives 1. Example: a stored index 5 is reported, and
                ' described, as 6 cables.
                Select Case True
                    Case _AirNoOfMultiPoleCablesIndex.Value < 5
                        Return _AirNoOfMultiPoleCablesIndex.Value

                    Case _AirNoOfMultiPoleCablesIndex.Value = 5
                        Return 6

                    Case _AirNoOfMultiPoleCablesIndex.Value = 6
                        Return 9

                End Select

                Return 1

            End Get
            Set(ByVal newValue As Integer)
                ' Count to index: counts below 5 are stored as the index, 6 becomes 5 and 9
                ' becomes 6. Any other count (5, 7, 8 or above 9) leaves the index unchanged,
                ' while the change notification still fires.
                Select Case True
                    Case newValue < 5
                        _AirNoOfMultiPoleCablesIndex.Value = newValue

                    Case newValue = 6
                        _AirNoOfMultiPoleCablesIndex.Value = 5

                    Case newValue = 9
                        _AirNoOfMultiPoleCablesIndex.Value = 6
                End Select

                HandleChange("AirNoOfMultiPoleCablesNumber")
            End Set
        End Property

        ''' <summary>
        ''' Raw index access, used by FromGrouping and the table 52-E4 lookup; it bypasses the count
        ''' mapping of AirNoOfMultiPoleCablesNumber.
        ''' </summary>
        Public Property AirNoOfMultiPoleCablesIndex As Integer
            Get
                Return _AirNoOfMultiPoleCablesIndex.Value
            End Get
            Set(ByVal newValue As Integer)
                _AirNoOfMultiPoleCablesIndex.Value = newValue
                HandleChange("AirNoOfMultiPoleCablesIndex")
            End Set
        End Property

        ''' <summary>
        ''' Number of buried cables or conduits. It is the row of tables 52-E2 and 52-E3, valid 1 to
        ''' 6. A value of 1 means no grouping factor: fH returns 1.0, TableFactorH returns a dash
        ''' and both clearance flags are False.
        ''' </summary>
        Private _SoilNoOfCables As New TInteger(1)
        Public Property SoilNoOfCables As Integer
            Get
                Return _SoilNoOfCables.Value
            End Get
            Set(ByVal newValue As Integer)
                _SoilNoOfCables.Value = newValue
                HandleChange("SoilNoOfCables")
            End Set
        End Property

        ''' <summary>
        ''' Rack layering selects which of the three sub-tables in 52-E4 and 52-E5 applies and which
        ''' tray image is shown. A value matching none of the three members makes those lookups
        ''' return 1.0, and the image method falls through to the image for an empty path.
        ''' </summary>
        Private _AirRackLayering As New TInteger(1)
        Public Property AirRackLayering As HD384AirRackLayerings
            Get
                Return CType(_AirRackLayering.Value, HD384AirRackLayerings)
            End Get
            Set(ByVal newValue As HD384AirRackLayerings)
                _AirRackLayering.Value = CInt(newValue)
                HandleChange("AirRackLayering")
            End Set
        End Property

        ''' <summary>
        ''' Thermal-resistivity index from 1 to 5, shared by SoilThermalResistivityValue and
        ''' SoilthermalResistivityIndex. The initializer value 3 is replaced by 4 when the
        ''' constructor runs InitializeProperties.
        ''' </summary>
        Private _SoilThermalResistivity As New TInteger(3)
        Public Property SoilThermalResistivityValue As Double
            Get
                ' Index to value follows value = 0.5 + 0.5 × index, so index 4 reads 2.5. An index
                ' outside 1 to 5 reads 2.0, the value that belongs to index 3.
                Select Case _SoilThermalResistivity.Value
                    Case 1
                        Return 1.0
                    Case 2
                        Return 1.5
                    Case 3
                        Return 2.0
                    Case 4
                        Return 2.5
                    Case 5
                        Return 3.0
                End Select
                Return 2.0
            End Get
            Set(ByVal newValue As Double)
                ' Select Case on a Double compares exactly, so only the five listed values map to
                ' their index. A value such as 1.25 falls to Case Else and selects index 3, which
                ' reads back as 2.0.
                Select Case newValue
                    Case 1.0
                        _SoilThermalResistivity.Value = 1
                    Case 1.5
                        _SoilThermalResistivity.Value = 2
                    Case 2.0
                        _SoilThermalResistivity.Value = 3
                    Case 2.5
                        _SoilThermalResistivity.Value = 4
                    Case 3.0
                        _SoilThermalResistivity.Value = 5
                    Case Else
                        _SoilThermalResistivity.Value = 3
                End Select

                HandleChange("SoilThermalResistivityValue")
            End Set
        End Property

        ''' <summary>
        ''' Same field as SoilThermalResistivityValue, seen as an enum. FindfkFromHD384Table52_D3
        ''' subtracts 1 from it to index a five-entry table, so only 1 to 5 are valid there.
        ''' </summary>
        Public Property SoilthermalResistivityIndex As HD384SoilThermalResistivityIndex
            Get
                Return CType(_SoilThermalResistivity.Value, HD384SoilThermalResistivityIndex)
            End Get
            Set(ByVal newValue As HD384SoilThermalResistivityIndex)
                _SoilThermalResistivity.Value = CInt(newValue)
                HandleChange("SoilthermalResistivityIndex")
            End Set
        End Property

        ''' <summary>
        ''' Tray count, the row of tables 52-E4 and 52-E5, valid 1 to 3. FromString clamps it to
        ''' that range; this setter does not.
        ''' </summary>
        Private _AirNoOfTrays As New TInteger(1)
        Public Property AirNoOfCableTrays As Integer
            Get
                Return _AirNoOfTrays.Value
            End Get
            Set(ByVal newValue As Integer)
                _AirNoOfTrays.Value = newValue
                ' The notification is raised under the name AirNoOfTrays rather than the property
                ' name, so listeners that filter by name must use that string.
                HandleChange("AirNoOfTrays")
            End Set
        End Property


        ''' <summary>
        ''' Integer backing for AirInstallation; the initializer value 3 is overwritten with 5 by
        ''' InitializeProperties. Most branches compare it with InTray to choose between tray and
        ''' wall lookups, while Description splits on the numeric value 5.
        ''' </summary>
        Private _AirInstallation As New TInteger(3)
        Public Property AirInstallation As HD384AirInstallations
            Get
                Return CType(_AirInstallation.Value, HD384AirInstallations)
            End Get
            Set(ByVal newValue As HD384AirInstallations)
                _AirInstallation.Value = CInt(newValue)
                HandleChange("AirInstallation")
            End Set
        End Property


#End Region


#Region "Methods"
        ''' <summary>
        ''' True only for three phases with a single-core or four-core cable; any other phase or
        ''' core count gives False.
        ''' </summary>
        Public ReadOnly Property PermitedSeperateEarthing() As Boolean
            Get
                If Phases = 3 And (CablePoles = 1 Or CablePoles = 4) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' Conduit spacing applies only to more than one cable laid in conduit. This flag and
        ''' IsSoilPlainCableClearanceAvailable are never both True, which matches fH choosing either
        ''' table 52-E3 or table 52-E2.
        ''' </summary>
        Public ReadOnly Property IsSoilConduitCableClearanceAvailable() As Boolean
            Get
                ' A single buried cable has no neighbour, so neither clearance applies.
                If SoilNoOfCables = 1 Then Return False
                If SoilArrangement = HD384SoilArrangements.InConduit Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' The complement of the conduit flag for more than one cable: any arrangement other than
        ''' InConduit counts as plain burial here, as it does in Description.
        ''' </summary>
        Public ReadOnly Property IsSoilPlainCableClearanceAvailable() As Boolean
            Get
                If SoilNoOfCables = 1 Then Return False
                If SoilArrangement = HD384SoilArrangements.InConduit Then
                    Return False
                Else
                    Return True
                End If
            End Get
        End Property

        ''' <summary>
        ''' The tray group and the wall group in the next property are exact complements: one is
        ''' True exactly when the other is False.
        ''' </summary>
        Public ReadOnly Property IsAirCableTrayGroupAvailable() As Boolean
            Get
                If AirInstallation = HD384AirInstallations.InTray Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        Public ReadOnly Property IsAirCableWallGroupAvailable() As Boolean
            Get
                If AirInstallation <> HD384AirInstallations.InTray Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property

        ''' <summary>
        ''' This flag and IsAirPositioningGroupAvailable apply the same test: a tray installation
        ''' with a single-core cable. That is the case in which fH uses table 52-E5 together with
        ''' AirNoOfSinglePoleCables.
        ''' </summary>
        Public ReadOnly Property IsAirSinglePoleQuantityGroupAvailable() As Boolean
            Get
                If AirInstallation <> HD384AirInstallations.InTray Then
                    Return False
                Else
                    If CablePoles = 1 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Get
        End Property

        Public ReadOnly Property IsAirPositioningGroupAvailable() As Boolean
            Get
                If AirInstallation <> HD384AirInstallations.InTray Then
                    Return False
                Else
                    If CablePoles = 1 Then
                        Return True
                    Else
                        Return False
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Resets every HD384 parameter to its default after the base defaults are set. It writes
        ''' the TInteger fields directly, so no setter, notification or restriction pass runs.
        ''' FromString calls it after setting up the cable, so decoding starts from a known state.
        ''' </summary>
        Protected Overrides Sub InitializeProperties()
            MyBase.InitializeProperties()

            '        Cables Grouping Parameters
            '         By Default Values defined in Α. 5.2.3 και E.4 (CENELEC)
            _GroupingType.Value = 1
            ' The installation is written as the raw number 5 rather than as an enum member;
            ' FromString falls back to the same number for cable types other than NYM, NYMHY, NYA
            ' and NYAF.
            _AirInstallation.Value = 5 'Cable Layout Within system (Only Air)
            _AirRackLayering.Value = HD384AirRackLayerings.OnLayerHorizontalRacks
            _AirClearance.Value = AirClearances.Spaced
            _AirPositioning.Value = 1
            _AirNoOfMultiPoleCablesIndex.Value = 1
            _AirNoOfSinglePoleCables.Value = 1
            _AirNoOfTrays.Value = 1
            _AirArrangement.Value = AirArrangements.BunchedDirectlyOnWall
            _AirNoOfCircuitsIndex.Value = 1

            ' Index 4 gives factor 1.0 in table 52-D3, and soil-temperature index 4 gives 1.0 in
            ' table 52-D2. A default soil grouping therefore starts with both of those factors at
            ' 1.0.
            _SoilThermalResistivity.Value = 4
            _SoilTemperature.Value = 4

            ' With one buried cable as the default, neither clearance is shown or used until the
            ' cable count is raised.
            _SoilConduitCableClearance.Value = GroundDuctToDuctClearances.Touching
            _SoilNoOfCables.Value = 1
            _SoilArrangement.Value = 2
            _SoilPlainCableClearance.Value = GroundCableToCableClearances.Touching

        End Sub


        ''' <summary>
        ''' Restriction pass layered on the base one. It does nothing while the flag is set.
        ''' Otherwise it runs the base restrictions, then clamps the library cable poles into 1 to
        ''' 5. Example: a pole count of 7 becomes 5, and 0 becomes 1.
        ''' </summary>
        Protected Overloads Overrides Sub UpdateRestrictions(ByVal PropertyName As String)

            ' Every construction path relies on this early return to delay restrictions until all
            ' of its fields are written.
            If _lPreventAutoChanges Then Return 'Don't do auto Changes

            MyBase.UpdateRestrictions(PropertyName)

            ' Raising the flag keeps any change raised by the clamping writes from re-entering
            ' this method. The method only gets this far with the flag clear, so clearing it
            ' afterwards restores the state it was called in.
            _lPreventAutoChanges = True 'Do not handle automatic events

            If _libCablePoles.Value < 1 Then _libCablePoles.Value = 1 'Cable Cores : 1 - 5
            If _libCablePoles.Value > 5 Then _libCablePoles.Value = 5 'Cable Cores : 1 - 5

            _lPreventAutoChanges = False

        End Sub


        ''' <summary>
        ''' Every setter ends here. The restriction pass runs first, unless suppressed, so the
        ''' notification raised afterwards reports an already clamped state. The notification itself
        ''' is raised even while changes are suppressed.
        ''' </summary>
        Protected Overrides Sub HandleChange(ByVal PropertyName As String)
            If Not _lPreventAutoChanges Then UpdateRestrictions(PropertyName)

            OnPropertyChange(PropertyName)

        End Sub

        ''' <summary>
        ''' Maps the marker "XXXXX" and the empty string to the code "14211151". The VB = operator
        ''' treats a Nothing string as empty, so Nothing also gets that code. Any other string,
        ''' however short, passes through unchanged.
        ''' </summary>
        Private Shared Function FixInvalidGrouping(ByVal GroupingToFix As String) As String
            If GroupingToFix = "XXXXX" Or GroupingToFix = "" Then
                Return "14211151" 'Initialize default grouping of 1 cable
            Else
                Return GroupingToFix
            End If

        End Function

        ''' <summary>
        ''' Decodes a grouping code of up to eight characters, one field per character: 1 grouping
        ''' type, 2 temperature, 3 arrangement or clearance, 4 cable or circuit count, 5 layering,
        ''' arrangement or resistivity, 6 tray count or soil clearance, 7 air installation, 8
        ''' single-core formation. Cable data is applied first because the default for character 7
        ''' depends on the cable type.
        ''' </summary>
        Public Shared Function FromString(ByVal GroupingStr As String, ByVal libCable As Libraries.Cable, ByVal libCablePEN As Libraries.Cable) As Grouping

            ' Remove Invalid Grouping Strings
            GroupingStr = FixInvalidGrouping(GroupingStr)

            ' The object is built and then filled while changes are suppressed. The setters used
            ' during decoding still raise notifications, but no restriction pass runs until the
            ' end.
            Dim G As New Grouping

            G._lPreventAutoChanges = True

            '       Setup PE Cable reference (Optional)
            G.libCable = libCable
            ' The PE cable is only stored here. Unlike libCable, it sets neither the pole count
            ' nor the cable type.
            G.libCablePEN = libCablePEN

            ' Without a library cable, the grouping assumes a single-core NYA cable. That makes
            ' the default installation character "1" and sends tray decoding down the single-core
            ' path.
            If Not G.libCable Is Nothing Then
                G.CablePoles = G.libCable.Poles
                G.CableType = G.libCable.Type
            Else
                G.CablePoles = 1
                G.CableType = Cables.SharedLib.GetCableType(CableTypeIndex.NYA)
            End If
            '       Load Data

            G.InitializeProperties() 'Setup Default values

            ' Mid returns an empty string for a position past the end, so a six-character code
            ' leaves characters 7 and 8 empty for the defaults below. Characters 1 to 6 get no
            ' default.
            Dim GroupingtypeR, AirOrSoilR, AirorSoilArrangementR, AirOrSoilNoOfCablesR, AirOrSoilAR, AirOrSoilBR As String
            Dim AirOrSoilCR, AirOrSoilDR As String

            GroupingtypeR = Mid(GroupingStr, 1, 1)
            AirOrSoilR = Mid(GroupingStr, 2, 1)
            AirorSoilArrangementR = Mid(GroupingStr, 3, 1)
            AirOrSoilNoOfCablesR = Mid(GroupingStr, 4, 1)
            AirOrSoilAR = Mid(GroupingStr, 5, 1)
            AirOrSoilBR = Mid(GroupingStr, 6, 1)
            AirOrSoilCR = Mid(GroupingStr, 7, 1)
            AirOrSoilDR = Mid(GroupingStr, 8, 1)

            ' The installation character defaults by cable type: NYM and NYMHY give "3", NYA and
            ' NYAF give "1", and any other type gives "5". G.CableType must already be set at this
            ' point, which is why the cable setup comes before decoding.
            If AirOrSoilCR = "" Then
                Select Case G.CableType.ID
                    Case CableTypeIndex.NYM, CableTypeIndex.NYMHY
                        AirOrSoilCR = "3"
                    Case CableTypeIndex.NYA, CableTypeIndex.NYAF
                        AirOrSoilCR = "1"
                    Case Else
                        AirOrSoilCR = "5"
                End Select
            End If

            ' A missing formation character defaults to "1"; the formation is only read for tray
            ' installations.
            If AirOrSoilDR = "" Then AirOrSoilDR = "1"

            '       Τύπος Τοποθέτησης
            G.GroupingType = CType(GroupingtypeR, GroupingTypes)

            ' Air and soil codes share positions, so each later character is read only after the
            ' grouping type has been converted from character 1 as a number.
            If G.GroupingType = GroupingTypes.Air Then
                '        Αν αέρας
                '          Θερμοκρασία αέρα
                Select Case AirOrSoilR
                    ' Letters A to C map to temperature indexes 1 to 3. Any other character is
                    ' read as a number and shifted by 3, so "4" gives index 7. A letter other than
                    ' A, B or C makes CInt raise InvalidCastException.
                    Case "A"
                        G._AirTemperature.Value = 1 '<= 30°C
                    Case "B"
                        G._AirTemperature.Value = 2 '<= 35°C
                    Case "C"
                        G._AirTemperature.Value = 3 '<= 40°C
                    Case Else
                        G._AirTemperature.Value = CInt(AirOrSoilR) + 3 '<= 45°C ... <=70°C
                End Select

                '        Air Installation
                G.AirInstallation = CType(AirOrSoilCR, HD384AirInstallations)


                ' Tray installations take their clearance from character 3 and their formation
                ' from character 8. Wall installations read neither of those, and they ignore
                ' character 6 as well.
                If G.AirInstallation = HD384AirInstallations.InTray Then
                    ' On Cable Tray
                    G.AirClearance = CType(AirorSoilArrangementR, AirClearances) 'Distance between Cables in Air

                    '         Arrangment of single Core Cables
                    G.AirSingleCoreCableArrangment = CType(AirOrSoilDR, SingleCoreCableFormations)

                    ' Single-core cables store character 4 as the single-pole circuit count.
                    ' Multi-core cables store it as the multi-core index, not the count, so "5"
                    ' means six cables. In both cases NumberOfCircuits receives the raw digit.
                    If G.CablePoles = 1 Then
                        '           3) Ομοαξονική
                        '               Number of Single phase cables
                        G.AirNoOfSinglePoleCables = CType(AirOrSoilNoOfCablesR, Integer)
                        G.NumberOfCircuits = CType(AirOrSoilNoOfCablesR, Integer)
                    Else
                        '           1) Buches
                        '           2) 2 επίπεδα στον τοίχο

                        '              Αριθμός πολύψηφων καλωδίων
                        G._AirNoOfMultiPoleCablesIndex.Value = CType(AirOrSoilNoOfCablesR, Integer)
                        G.NumberOfCircuits = CType(AirOrSoilNoOfCablesR, Integer)
                        '           4) Αριθμός κυκλωμάτων = KO x Ye x KY περιοχή 4.2.2 και σχ. 1
                    End If

                    '           Layering of Cables in Air
                    G.AirRackLayering = CType(AirOrSoilAR, HD384AirRackLayerings)
                    '           Αριθμός Σχαρών
                    G.AirNoOfCableTrays = CType(AirOrSoilBR, Integer)
                    ' Tables 52-E4 and 52-E5 have three tray rows, so the tray count is clamped to
                    ' 1 to 3 before any lookup: "0" becomes 1 and "7" becomes 3. Each clamp goes
                    ' through the setter and raises its own notification.
                    If G.AirNoOfCableTrays < 1 Then G.AirNoOfCableTrays = 1
                    If G.AirNoOfCableTrays > 3 Then G.AirNoOfCableTrays = 3

                Else
                    ' On Wall
                    G.AirArrangement = CType(AirOrSoilAR, AirArrangements)

                    '           Αριθμός Κυκλωμάτων απο καλώδια
                    Select Case AirOrSoilNoOfCablesR
                        ' Digits 1 to 9 and A give the same index and circuit count, with A
                        ' meaning 10. B to F give indexes 11 to 15 with circuit counts 12, 14, 16,
                        ' 18 and 20, that is twice the index minus 10. Example: "D" gives index 13
                        ' and 16 circuits. Any other character, such as "0", leaves the defaults
                        ' from InitializeProperties.
                        Case "1", "2", "3", "4", "5", "6", "7", "8", "9"
                            G._AirNoOfCircuitsIndex.Value = CInt(AirOrSoilNoOfCablesR)
                            ' These writes go straight to the fields, so no change notification is
                            ' raised for the wall circuit values.
                            G._NumberOfCircuits.Value = CInt(AirOrSoilNoOfCablesR)
                        Case "A"
                            G._AirNoOfCircuitsIndex.Value = 10
                            G._NumberOfCircuits.Value = 10
                        Case "B"
                            G._AirNoOfCircuitsIndex.Value = 11
                            G._NumberOfCircuits.Value = 12
                        Case "C"
                            G._AirNoOfCircuitsIndex.Value = 12
                            G._NumberOfCircuits.Value = 14
                        Case "D"
                            G._AirNoOfCircuitsIndex.Value = 13
                            G._NumberOfCircuits.Value = 16
                        Case "E"
                            G._AirNoOfCircuitsIndex.Value = 14
                            G._NumberOfCircuits.Value = 18
                        Case "F"
                            G._AirNoOfCircuitsIndex.Value = 15
                            G._NumberOfCircuits.Value = 20
                    End Select
                    '              4) Αριθμός κυκλωμάτων = KO x Ye x KY περιοχή 4.2.2 και σχ. 1
                End If
            Else
                '         Αν Έδαφος

                '           Θερμοκρασία εδάφους
                Select Case AirOrSoilR
                    ' Soil temperature: A and B give indexes 1 and 2, and digits 1 to 6 give the
                    ' digit plus 2, that is 3 to 8. Any other character keeps index 4 from
                    ' InitializeProperties. Example: "4" gives index 6, which table 52-D2 turns
                    ' into factor 0.89.
                    Case "A"
                        G._SoilTemperature.Value = 1 '<= 10°C
                    Case "B"
                        G._SoilTemperature.Value = 2 '<= 15°C
                    Case "1", "2", "3", "4", "5", "6"
                        G._SoilTemperature.Value = CInt(AirOrSoilR) + 2 '<= 20°C ... <=25°C
                End Select

                ' Type of Installation
                G.SoilArrangement = CType(AirorSoilArrangementR, HD384SoilArrangements)

                '           Αριθμός Κυκλωμάτων απο καλώδια
                G.SoilNoOfCables = CType(AirOrSoilNoOfCablesR, Integer)
                ' The cable count also sets NumberOfCircuits. Character 5 then becomes the
                ' resistivity index, written straight to the field and valid 1 to 5 for table
                ' 52-D3.
                G.NumberOfCircuits = CType(AirOrSoilNoOfCablesR, Integer)
                '         4) Αριθμός κυκλωμάτων = KO x Ye x KY περιοχή 4.2.2 και σχ. 1
                G._SoilThermalResistivity.Value = CType(AirOrSoilAR, Integer) 'Θερμική αντίσταση εδάφους

                ' Character 6 is read as a conduit clearance or a plain clearance, depending on
                ' the arrangement. Only the matching property is set; the other keeps its default.
                If G.SoilArrangement = HD384SoilArrangements.InConduit Then
                    G.SoilConduitCableClearance = CType(AirOrSoilBR, GroundDuctToDuctClearances) 'Απόσταση μεταξύ οχετών
                Else
                    G.SoilPlainCableClearance = CType(AirOrSoilBR, GroundCableToCableClearances) 'Απόσταση απο τα καλώδια...
                End If
            End If

            ' Suppression ends here, before the single restriction pass, which would otherwise
            ' return immediately.
            G._lPreventAutoChanges = False

            '     Restrict Parameters
            G.UpdateRestrictions("")

            Return G
        End Function

#End Region


#Region "Properties"

        ''' <summary>
        ''' Exposes GroupingType through the base contract; CablePositioning returns the same value.
        ''' </summary>
        Public Overrides ReadOnly Property GetGroupingType() As GroupingTypes
            Get
                Return GroupingType
            End Get
        End Property

        ''' <summary>
        ''' Chooses between the air and soil temperatures in degrees Celsius, both taken from the
        ''' base class, according to GroupingType.
        ''' </summary>
        Public Overrides ReadOnly Property AmbientTemperature() As Integer
            Get
                If GroupingType = GroupingTypes.Air Then
                    Return AirTemperatureInCelcius
                Else
                    Return SoilTemperatureInCelcius
                End If
            End Get
        End Property

        Public ReadOnly Property CablePositioning() As GroupingTypes
            Get
                Return GroupingType
            End Get
        End Property

        ''' <summary>
        ''' Builds six display lines: the cable medium, the ambient temperature and up to four
        ''' message lines. Every branch leaves its unused lines as empty strings, so the list always
        ''' has exactly six entries in that order. The air header and wall lines come from localized
        ''' resources, while the tray lines after the first and all soil lines are fixed Greek text.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As VelmeMex.TSystem.ComponentModel.ExtendedList(Of String)
            Get
                ' Load Object Strings
                Dim LocalisationStrings As New Dictionary(Of String, String)
                ' The resource dictionary is reloaded on every read of Description.
                LocalisationStrings = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, VelmeMex.Applications.Application.Current.Language)
                Dim lst As New TSystem.ComponentModel.ExtendedList(Of String)

                'Load Initial Strings
                Dim CableTypeR As String = ""
                Dim AmbientTemperatureR As String = ""
                Dim MessageR1 As String = ""
                Dim MessageR2 As String = ""
                Dim MessageR3 As String = ""
                Dim MessageR4 As String = ""

                ' A grouping type other than Air or Ground matches neither case, so all six lines
                ' come back empty.
                Select Case GroupingType
                    Case GroupingTypes.Air
                        'Add Initial information
                        CableTypeR = LocalisationStrings("CableInAIR")
                        ' The temperature is formatted as a whole number of degrees taken from
                        ' AmbientTemperature, which follows GroupingType.
                        AmbientTemperatureR = LocalisationStrings("AirTemperature") & " " & AmbientTemperature.ToString & "°C"


                        ' Installations whose numeric value is below 5 are described as wall runs;
                        ' every other value is described as a tray run.
                        If (AirInstallation < 5) Then
                            ' Load InAir Object Messages 

                            Select Case AirInstallation
                                Case HD384AirInstallations.InConduitsUnderPlaster
                                    MessageR1 = LocalisationStrings("AirMessage2a")
                                Case HD384AirInstallations.InConduitsOnWall
                                    MessageR1 = LocalisationStrings("AirMessage2b")
                                Case HD384AirInstallations.DirectlyUnderPlaster
                                    MessageR1 = LocalisationStrings("AirMessage2c")
                                Case HD384AirInstallations.DirectlyOnWall
                                    MessageR1 = LocalisationStrings("AirMessage2d")
                            End Select

                            Select Case AirArrangement
                                Case AirArrangements.BunchedDirectlyOnWall
                                    MessageR2 = LocalisationStrings("AirMessage3a")
                                Case AirArrangements.OnLayerOnWall_WithContact
                                    MessageR2 = LocalisationStrings("AirMessage3b")
                                Case AirArrangements.OnLayerOnWall_WithClearance
                                    MessageR2 = LocalisationStrings("AirMessage3c")
                                Case AirArrangements.OnLayerUnderCeiling_WithContact
                                    MessageR2 = LocalisationStrings("AirMessage3d")
                                Case AirArrangements.OnLayerUnderCeiling_WithClearance
                                    MessageR2 = LocalisationStrings("AirMessage3e")
                            End Select

                            ' Shows AirNoOfCircuitsNumber, which is the stored index. For indexes
                            ' 11 to 15 this differs from the NumberOfCircuits value that
                            ' FromString sets.
                            MessageR3 = LocalisationStrings("NumberOfCircuits") & " = " & AirNoOfCircuitsNumber.ToString
                        Else
                            'Air On Cable Trays
                            Select Case AirRackLayering
                                Case HD384AirRackLayerings.OnLayerHorizontalRacks
                                    MessageR1 = LocalisationStrings("AirMessageCableTray2a") 'Cable trays in horizontal layout
                                Case HD384AirRackLayerings.OnLayerVerticalRacks
                                    MessageR1 = LocalisationStrings("AirMessageCableTray2b") 'Cable trays in vertical layout
                                Case HD384AirRackLayerings.OnLayerRacks
                                    MessageR1 = LocalisationStrings("AirMessageCableTray2c") 'Cable trays in a perforated layout
                            End Select

                            ' For single-core trays, a formation or clearance outside the listed
                            ' members leaves that part of the text empty.
                            If CablePoles = 1 Then
                                Select Case AirSingleCoreCableArrangment
                                    Case SingleCoreCableFormations.Line
                                        MessageR2 = "Μονοπολικά καλώδια σε επίπεδη διάταξη"
                                        Select Case AirClearance
                                            Case AirClearances.Spaced
                                                MessageR2 &= ", Διάκενο = d (d=διάμετρος καλωδίου)"
                                            Case AirClearances.Touching
                                                MessageR2 &= ", εφάπτονται μεταξύ τους"
                                        End Select
                                    Case SingleCoreCableFormations.Trefoil
                                        MessageR2 = "Μονοπολικά καλώδια σε τριγωνική διάταξη"
                                        Select Case AirClearance
                                            Case AirClearances.Spaced
                                                MessageR2 &= ", Διάκενο = 2d (d=διάμετρος καλωδίου)"
                                            Case AirClearances.Touching
                                                MessageR2 &= ", εφάπτονται μεταξύ τους"

                                        End Select
                                End Select

                                ' The integer is joined with &, which converts it using the
                                ' current culture.
                                MessageR3 = "Πλήθος κυκλωμάτων από μονο-πολικά καλώδια = " & AirNoOfSinglePoleCables
                            Else
                                Select Case AirClearance
                                    Case AirClearances.Spaced
                                        MessageR2 = "Διάκενο μεταξύ καλωδίων = d (d=διάμετρος καλωδίου) και από τον τοίχο L >= 20 mm"
                                    Case AirClearances.Touching
                                        MessageR2 = "Τα καλώδια εφάπτονται μεταξύ τους και απέχουν L >= 20 mm από τον τοίχο"
                                End Select

                                ' Uses AirNoOfMultiPoleCablesNumber, so a stored index 6 is shown
                                ' as 9 cables and index 5 as 6.
                                MessageR3 = "Πλήθος πολυ-πολικών καλωδίων = " & AirNoOfMultiPoleCablesNumber
                            End If

                            ' The tray-count line is added for both single-core and multi-core
                            ' trays.
                            MessageR4 = "Πλήθος σχαρών καλωδίων = " & AirNoOfCableTrays
                        End If

                    Case GroupingTypes.Ground
                        CableTypeR = "Καλώδιο μέσα στο Έδαφος"
                        AmbientTemperatureR = "Θερμοκρασία εδάφους " & AmbientTemperature.ToString & "°C"
                        ' The resistivity is formatted with one decimal in the current culture.
                        ' For example, index 4 shows 2.5, or 2,5 under a culture that uses a
                        ' decimal comma.
                        MessageR1 = "Θερμική αντίσταση χώματος " & SoilThermalResistivityValue.ToString("N1") & " K*m/W"

                        'Add Object Messages 
                        '       Soil Cable Arragement
                        Select Case SoilArrangement
                            Case HD384SoilArrangements.InConduit
                                MessageR2 = "Τα καλώδια είναι τοποθετημένα σε οχετούς μέσα στο έδαφος"
                            Case HD384SoilArrangements.BunchedDirectlyOntoTheGround
                                MessageR2 = "Τα καλώδια είναι τοποθετημένα κατευθείαν μέσα στο έδαφος"
                        End Select
                        '       No of Circuits
                        If CablePoles = 1 Then
                            ' The label says single-core circuits or multi-core cables depending
                            ' on CablePoles, but the same SoilNoOfCables value is shown either
                            ' way.
                            MessageR3 = "Πλήθος κυκλωμάτων από μονο-πολικά καλώδια = " & SoilNoOfCables
                        Else
                            MessageR3 = "Πλήθος πολυ-πολικών καλωδίων = " & SoilNoOfCables
                        End If

                        '       Clearance
                        If SoilNoOfCables > 1 Then
                            ' Clearance text is built only when more than one cable is buried,
                            ' matching the two clearance availability flags.
                            Select Case SoilArrangement
                                Case HD384SoilArrangements.InConduit
                                    '       Inside Conduit - Clearance Between Conduits
                                    Select Case SoilConduitCableClearance
                                        Case GroundDuctToDuctClearances.Touching
                                            MessageR4 = "Οι οχετοί είναι σε επαφή"
                                        Case GroundDuctToDuctClearances.Disctance25cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των οχετών είναι 25 cm"
                                        Case GroundDuctToDuctClearances.Disctance50cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των οχετών είναι 50 cm"
                                        Case GroundDuctToDuctClearances.Disctance100cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των οχετών είναι 100 cm"
                                    End Select
                                Case HD384SoilArrangements.BunchedDirectlyOntoTheGround
                                    '       Directly Orient Clearance 
                                    Select Case SoilPlainCableClearance
                                        Case GroundCableToCableClearances.Touching
                                            MessageR4 = "Τα καλώδια είναι σε επαφή"
                                        Case GroundCableToCableClearances.OneOutsideDiameter
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των καλωδίων είναι d (d = διάμετρος καλωδίων)"
                                        Case GroundCableToCableClearances.Disctance12_5cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των καλωδίων είναι 12.5 cm"
                                        Case GroundCableToCableClearances.Disctance25cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των καλωδίων είναι 25 cm"
                                        Case GroundCableToCableClearances.Disctance50cm
                                            MessageR4 = "Η καθαρή απόσταση μεταξύ των καλωδίων είναι 50 cm"
                                    End Select
                            End Select
                        End If
                End Select

                ' The order of the Add calls fixes the order of the six lines.
                lst.Add(CableTypeR)
                lst.Add(AmbientTemperatureR)
                lst.Add(MessageR1)
                lst.Add(MessageR2)
                lst.Add(MessageR3)
                lst.Add(MessageR4)

                Return lst

            End Get
        End Property

        ''' <summary>
        ''' Temperature correction factor: table 52-D1 for air, table 52-D2 for any other grouping
        ''' type. TableFactorThita names the same tables and must follow any change made here.
        ''' </summary>
        Public Overrides ReadOnly Property fTheta As Double
            Get
                Dim f8 As Double

                If GroupingType = GroupingTypes.Air Then
                    f8 = Findf8FromHD384Table52_D1() 'Table 52-Δ1 Correction Factors for ambient air temperatures other than 30°C
                Else
                    f8 = Findf8FromHD384Table52_D2() 'Table 52-Δ2 : Correction factors for ambient ground temperatures other than 20°C
                End If

                Return f8
            End Get
        End Property


        ''' <summary>
        ''' Grouping correction factor, defaulting to 1.0. Wall installations use 52-E1. Trays use
        ''' 52-E5 for single-core and 52-E4 for multi-core cables. Buried cables use 1.0 for a
        ''' single cable, 52-E2 when bunched directly in the ground, and 52-E3 otherwise, variant A
        ''' for multi-core and variant B for single-core. TableFactorH mirrors this decision tree
        ''' with labels.
        ''' </summary>
        Public Overrides ReadOnly Property fH As Double
            Get
                Dim fHFactor As Double = 1.0

                Select Case GroupingType
                    Case GroupingTypes.Air
                        ' Any installation that is not InTray, whatever its value, is looked up in
                        ' table 52-E1.
                        If AirInstallation <> HD384AirInstallations.InTray Then
                            fHFactor = FindfHFromHD384Table52_E1() '52-E1: Correction factors for groups of more than one circuit, one or more multi-core cables
                        Else
                            '                e. Cables on Racks
                            If CablePoles = 1 Then
                                '                   1. Single Core Cables
                                fHFactor = FindfHFromHD384Table52_E5() '52-E5 : Correction factors for groups of more than one circuit, of single-core cables
                            Else
                                '                   2. Multi Core Cables
                                fHFactor = FindfHFromHD384Table52_Ε4() ' 52-Ε4: Correction factors for  cable groups (multi core cables) on racks.
                            End If
                        End If

                    Case GroupingTypes.Ground
                        If SoilNoOfCables = 1 Then
                            ' In this case there no fH factor
                            fHFactor = 1.0
                        Else
                            ' Check if Grouping is more than 1 circuit

                            Select Case SoilArrangement
                                Case HD384SoilArrangements.BunchedDirectlyOntoTheGround
                                    ' Table 52-E2 Correction factors for cable groups for direct burial.
                                    fHFactor = FindfHFromHD384Table52_E2()
                                ' Any arrangement other than BunchedDirectlyOntoTheGround is
                                ' treated as conduit here, unexpected values included.
                                Case Else
                                    ' Inside Conduit
                                    If CablePoles > 1 Then
                                        'Table 52-E3: Correction factors for cable groups for cables in ground ducts
                                        fHFactor = FindfHFromHD384Table52_E3_A() 'Ground cables are bunched

                                    Else
                                        'Table 52-E3: Correction factors for cable groups for cables in ground ducts
                                        fHFactor = FindfHFromHD384Table52_E3_B() 'Ground cables are bunched


                                    End If
                            End Select
                        End If

                End Select
                ' A grouping type that is neither Air nor Ground keeps the starting value 1.0.
                Return fHFactor
            End Get
        End Property

        ''' <summary>
        ''' Returns the Greek label of the table that fH uses, or "-" when fH uses none (one buried
        ''' cable or an unknown grouping type). Both conduit branches give the same 52-E3 label,
        ''' although fH uses two different variants there.
        ''' </summary>
        Public Overrides ReadOnly Property TableFactorH As String
            Get
                Dim TableFactorHStr As String = "-"

                Select Case GroupingType
                    Case GroupingTypes.Air
                        If AirInstallation <> HD384AirInstallations.InTray Then
                            TableFactorHStr = "Πίνακας 52-E1"
                        Else
                            '                e. Cables on Racks
                            If CablePoles = 1 Then
                                '                   1. Single Core Cables
                                TableFactorHStr = "Πίνακας 52-E5"
                            Else
                                '                   2. Multi Core Cables
                                TableFactorHStr = "Πίνακας 52-E4"
                            End If
                        End If

                    Case GroupingTypes.Ground
                        If SoilNoOfCables = 1 Then
                            ' In this case there no fH factor
                            TableFactorHStr = "-"
                        Else
                            ' Check if Grouping is more than 1 circuit

                            Select Case SoilArrangement
                                Case HD384SoilArrangements.BunchedDirectlyOntoTheGround
                                    ' Table 52-E2 Correction factors for cable groups for direct burial.
                                    TableFactorHStr = "Πίνακας 52-E2"
                                Case Else
                                    ' Inside Conduit
                                    If CablePoles > 1 Then
                                        'Table 52-E3: Correction factors for cable groups for cables in ground ducts
                                        TableFactorHStr = "Πίνακας 52-E3"    'Ground cables are bunched
                                    Else
                                        'Table 52-E3: Correction factors for cable groups for cables in ground ducts
                                        TableFactorHStr = "Πίνακας 52-E3" 'Ground cables are bunched
                                    End If
                            End Select
                        End If

                End Select
                Return TableFactorHStr
            End Get
        End Property


        ''' <summary>
        ''' Labels the tables used by fTheta. For a grouping type other than Air or Ground it
        ''' returns "-", while fTheta still reads table 52-D2.
        ''' </summary>
        Public Overrides ReadOnly Property TableFactorThita As String
            Get
                Dim TableFactorThitaStr As String = "-"

                Select Case GroupingType
                    Case GroupingTypes.Air
                        TableFactorThitaStr = "Πίνακας 52-Δ1"
                    Case GroupingTypes.Ground
                        TableFactorThitaStr = "Πίνακας 52-Δ2"
                End Select
                Return TableFactorThitaStr
            End Get
        End Property

        ''' <summary>
        ''' Returns the same fixed text on every call, independent of the grouping; TableFactorD
        ''' behaves the same way.
        ''' </summary>
        Public Overrides ReadOnly Property TableFactorG As String
            Get
                Dim TableFactorGStr As String = "!!!"
                Return "Table " & TableFactorGStr
            End Get
        End Property


        Public Overrides ReadOnly Property TableFactorD As String
            Get
                Dim TableFactordStr As String = "!!!"
                Return "Table " & TableFactordStr
            End Get
        End Property

        ''' <summary>
        ''' Soil-resistivity factor from table 52-D3 for ground groupings; every other grouping type
        ''' gets 1.0.
        ''' </summary>
        Public Overrides ReadOnly Property fG As Double
            Get
                Dim fK As Double = 1.0

                If GroupingType = GroupingTypes.Ground Then
                    fK = FindfkFromHD384Table52_D3() 'Thermal Resistivity of Soil
                End If
                Return fK
            End Get
        End Property


        Public Overrides ReadOnly Property fd As Double
            Get
                ' There no fd correction Factor 
                Return 1.0
            End Get
        End Property


        ''' <summary>
        ''' Number of the current-capacity table: 2 for air trays, 1 for other air installations, 3
        ''' otherwise. GetTableWithCablesImax returns the table with this number and
        ''' TableNameUsedToGetImax prints it, so all three must keep the same branching.
        ''' </summary>
        Public Function GetTablesKNumber() As Integer

            If GroupingType = GroupingTypes.Air Then
                If AirInstallation = HD384AirInstallations.InTray Then
                    Return 2 'Based on Table 52.K2
                Else
                    Return 1 'Based on Table 52.K1
                End If
            Else
                Return 3 'Based on Table 52.K3
            End If
        End Function

        ''' <summary>
        ''' Returns the shared cached array itself, so writing to it alters it for every grouping.
        ''' The first index picks the column: 0 holds the conductor sizes and 1 upward hold the
        ''' values of each numbered column. The second index runs over the sizes.
        ''' </summary>
        Public Overrides Function GetTableWithCablesImax() As Double(,)

            If GroupingType = GroupingTypes.Air Then
                If AirInstallation = HD384AirInstallations.InTray Then
                    Return GetHD384_Table52_K2
                Else
                    Return GetHD384_Table52_K1 'On Wall
                End If
            Else
                Return GetHD384_Table52_K3
            End If

        End Function


        ''' <summary>
        ''' Builds a label of the form "&lt;Table&gt; 52-K1, &lt;Column&gt; 4" from the localized
        ''' words Table and Column, the table number and the column ID. The resource is loaded on
        ''' each read.
        ''' </summary>
        Public Overrides ReadOnly Property TableNameUsedToGetImax() As String
            Get
                Dim LocStrings As New Dictionary(Of String, String)
                LocStrings = ResourceFiles.LoadLocalizedObjectInfo(ResourceFile, VelmeMex.Applications.Application.Current.Language)

                ' GetTablesK1ColumnID serves all three tables despite its name, so the printed
                ' column is the one chosen for K2 and K3 as well.
                Return LocStrings("Table") & " 52-K" & GetTablesKNumber() & ", " & LocStrings("Column") & " " & GetTablesK1ColumnID()
            End Get
        End Property


        ''' <summary>
        ''' Column ID for the chosen current-capacity table. FindColumnFromTable52_K1_or_K2 returns
        ''' 0 when none of its branches returns, because a VB function that ends without Return
        ''' gives its type's default. That 0 is replaced by 1 for trays and 4 for walls, so an air
        ''' ID never points at the sizes row.
        ''' </summary>
        Public Overrides Function GetTablesK1ColumnID() As Integer
            Dim ColumnFromTable52_K1_orK2 As Integer

            If GroupingType = GroupingTypes.Air Then
                ColumnFromTable52_K1_orK2 = FindColumnFromTable52_K1_or_K2(Phases)

                ' Example: spaced single-core cables on horizontal racks resolve to nothing and
                ' end up in column 1 of table 52-K2.
                If AirInstallation = HD384AirInstallations.InTray Then
                    If ColumnFromTable52_K1_orK2 = 0 Then ColumnFromTable52_K1_orK2 = 1
                Else
                    ' An AirInstallation matching none of the five cases also ends here and
                    ' becomes column 4 of table 52-K1.
                    If ColumnFromTable52_K1_orK2 = 0 Then ColumnFromTable52_K1_orK2 = 4
                End If

            Else
                ' Soil groupings never get 0, because FindColumnFromTable52_K3 returns in both of
                ' its phase branches.
                ColumnFromTable52_K1_orK2 = FindColumnFromTable52_K3(Phases, Insulation)
            End If

            Return ColumnFromTable52_K1_orK2
        End Function

        ''' <summary>
        ''' Chooses a column of table 52-K1 (walls) or 52-K2 (trays) from AirInstallation,
        ''' LoadPhases, the cable type and Insulation. Single phase means LoadPhases equal to 1; any
        ''' other value, including 0, takes the two-or-three-phase branch. Only the conduit cases
        ''' give NYA and NYAF their own columns, and any insulation other than PVC is handled like
        ''' XLPE or EPR.
        ''' </summary>
        Private Function FindColumnFromTable52_K1_or_K2(ByVal LoadPhases As Integer) As Integer

            ' Return the Column from Table K2 of the K factor according to COndtions and insulation and loadphases
            ' Vasei Phsical
            ' AirInstallation : the Phyisical type of Installation of conductors. Αν
            ' InConduitsUnderPlaster Σε Χελώνες/Οχετούς κάτω απο σοβά
            ' InConduitsOnWall = Σε οχετούς σε εφαπτόμενο τοίχο
            ' DirectlyUnderPlaster = Κατευθείαν πάνω στον τοίχο καλωδίου κάτω απο σοβά
            ' DirectlyOnWall = Κατευθείαν στον τοίχο καλωδίου σε εμφανή διαδρομή
            ' Insulation: the type of Insulation

            'Since the values are going the be used as indices, Column values start from 1 (Based on Table Values)

            Select Case AirInstallation
                ' Example: a three-phase PVC NYM cable in conduit under plaster returns column 1;
                ' the same circuit in NYA returns 2.
                Case HD384AirInstallations.InConduitsUnderPlaster '----------------------------------
                    Select Case LoadPhases
                        Case 1 'Single Phase
                            '      AirInstallation 1  
                            '       In Circular Channels  

                            Select Case CableType.ID
                                Case CableTypeIndex.NYA, CableTypeIndex.NYAF 'For Cables with special isolation NYA \F
                                    '        Single Core
                                    Return 3 'Column 3 : Single Phase, NYA or NYAF

                                Case Else
                                    If Insulation = CableInsulation.PVC Then
                                        '        Multi Core 
                                        Return 2 '         Column  2 : Single Phase, PVC
                                    Else
                                        '        Multi Core 
                                        Return 5 '         Column  5 : Single Phase, XLPE or EPR
                                    End If
                            End Select

                        Case Else '- ------------------------------------------------
                            '        Two or Three Phase
                            Select Case CableType.ID
                                Case CableTypeIndex.NYA, CableTypeIndex.NYAF 'For Cables with special isolation NYA\F
                                    Return 2 '        Column 2 :  Two or Three Phase Phases                                    
                                Case Else
                                    If Insulation = CableInsulation.PVC Then
                                        Return 1 '                 Column 1 : Two or Three Phase PVC 
                                    Else
                                        Return 4 '        Column 4 : Two or Three Phase XLPE or EPR
                                    End If
                            End Select


                    End Select

                ' Conduits on a wall use higher column numbers than the under-plaster case for
                ' every combination. Example: a single-phase XLPE cable returns 8 instead of 5.
                Case HD384AirInstallations.InConduitsOnWall '----------------------------------
                    Select Case LoadPhases
                        Case 1 'Single Phase
                            Select Case CableType.ID
                                Case CableTypeIndex.NYA, CableTypeIndex.NYAF 'For Cables with special isolation NYA\F
                                    '  Multi Core     

                                    Return 5 'Column 5 : Single Phase, NYA or NYAF

                                Case Else
                                    If Insulation = CableInsulation.PVC Then
                                        '  Multi Core    
                                        Return 4 'Column 4 : Single Phase, PPVC
                                    Else
                                        '  Multi Core    
                                        Return 8 'Column 8 : Single Phase, XLPE or EPR
                                    End If

                            End Select
                        Case Else '- ------------------------------------------------
                            '        Two or Three Phase
                            Select Case CableType.ID
                                Case CableTypeIndex.NYA, CableTypeIndex.NYAF 'For Cables with special isolation NYA\F
                                    '  Multi Core        
                                    Return 4 'Column 4 : Two or Three Phase, NYA or NYAF

                                Case Else
                                    If Insulation = CableInsulation.PVC Then
                                        '  Multi Core    
                                        Return 3 'Column 3 : Two or Three Phase PVC 
                                    Else
                                        '  Multi Core    
                                        Return 6 'Column 6 : Two or Three Phase XLPE or EPR
                                    End If
                            End Select
                    End Select

                ' Cables laid directly on or under plaster ignore the cable type and depend only
                ' on phases and insulation.
                Case HD384AirInstallations.DirectlyUnderPlaster '----------------------------------
                    '      AirInstallation 2
                    '       Buried inside Wall

                    Select Case LoadPhases
                        Case 1 'Single Phase
                            '  Multi Core
                            If Insulation = CableInsulation.PVC Then
                                Return 3 'Column 3 : Single Phase PVC 

                            Else
                                Return 6 'Column 6 : Single Phase XLPE or EPR
                            End If

                        Case Else 'Two or Three Phase - ------------------------------------------------
                            '  Multi Core    
                            If Insulation = CableInsulation.PVC Then
                                Return 2 'Column 2 : Two or Three Phase PVC 
                            Else
                                Return 5 'Column 5 : Two or Three Phase XLPE or EPR
                            End If
                    End Select

                Case HD384AirInstallations.DirectlyOnWall '----------------------------------
                    '       AirInstallation 2
                    '        On Walk

                    Select Case LoadPhases
                        Case 1 'Single Phase
                            '  Multi Core                
                            If Insulation = CableInsulation.PVC Then
                                Return 6 'Column 6 : Single Phase PVC 
                            Else
                                Return 9 'Column 9 : Single Phase XLPE or EPR
                            End If
                        Case Else '- ------------------------------------------------
                            '        Two or Three Phase
                            ' Multi Core    
                            If Insulation = CableInsulation.PVC Then
                                Return 5 'Column 5 : Two or Three Phase PVC 
                            Else
                                Return 8 'Column 8 : Two or Three Phase XLPE or EPR
                            End If


                    End Select

                ' Tray columns index table 52-K2 and depend on the cable's own core count
                ' (CablePoles) as well as on phases.
                Case HD384AirInstallations.InTray '----------------------------------
                    '       AirInstallation 3
                    '       On Cable Racks

                    Select Case CablePoles
                        ' Spaced single-core cables get a column only on OnLayerRacks or
                        ' OnLayerVerticalRacks. Horizontal racks, or a clearance that is neither
                        ' Spaced nor Touching, return nothing and therefore 0, which
                        ' GetTablesK1ColumnID turns into column 1.
                        Case 1 'Single Core
                            'AirClearance
                            Select Case AirClearance
                                Case AirClearances.Spaced
                                    Select Case AirRackLayering
                                        Case HD384AirRackLayerings.OnLayerRacks '3.Δίκτυο (Τάξη ΙΙ, Μορφή 1ου βιβλίου)
                                            If Insulation = CableInsulation.PVC Then
                                                '  Multi Core     
                                                Return 7 ' PVC
                                            Else
                                                '  Multi Core     
                                                Return 9 ' XLPE or EPR
                                            End If

                                        Case HD384AirRackLayerings.OnLayerVerticalRacks  '3.Σκάλα (Τάξη ΙΙ, Μορφή 2ου βιβλίου)
                                            If Insulation = CableInsulation.PVC Then
                                                '  Multi Core     
                                                Return 5 ' PVC
                                            Else
                                                '  Multi Core     
                                                Return 8 ' XLPE or EPR
                                            End If

                                    End Select
                                ' For touching single-core cables the phase count matters. Single
                                ' phase gives 5 or 8, three-phase PVC gives 4, and three-phase
                                ' non-PVC depends on the formation: Line gives 7, Trefoil gives 6,
                                ' and any other formation again ends with 0.
                                Case AirClearances.Touching
                                    Select Case LoadPhases
                                        Case 1 'Single Phase

                                            If Insulation = CableInsulation.PVC Then
                                                '  Multi Core     
                                                Return 5 ' PVC
                                            Else
                                                '  Multi Core     
                                                Return 8 ' XLPE or EPR
                                            End If

                                        Case Else '- ------------------------------------------------
                                            '        Two or Three Phase
                                            '  Multi Core     
                                            If Insulation = CableInsulation.PVC Then
                                                Return 4 'PVC
                                            Else
                                                '  Multi Core     

                                                Select Case AirSingleCoreCableArrangment
                                                    ' Example: three-phase XLPE single-core cables
                                                    ' touching in trefoil give column 6.
                                                    Case SingleCoreCableFormations.Line
                                                        Return 7 'Arrangment of 3 Single Core
                                                    Case SingleCoreCableFormations.Trefoil
                                                        Return 6 'Arrangment of 3 Single Core

                                                End Select
                                            End If
                                    End Select

                            End Select


                        ' Every cable with more than one core lands here, two-core cables
                        ' included, and these columns stay within 1 to 3.
                        Case Else '3 or More cores -------------------------------------------------
                            Select Case LoadPhases
                                Case 1 'Single Phase
                                    ' Multi Core     
                                    If Insulation = CableInsulation.PVC Then
                                        Return 2 'Column 2 : Single Phase PVC 

                                    Else
                                        Return 3  'Column 3 : Single Phase, XLPE or EPR
                                    End If

                                Case Else 'Two or Three Phase-----------------------------------------------
                                    ' Multi Core     

                                    If Insulation = CableInsulation.PVC Then
                                        Return 1 'Column 1 : Two or Three Phase PVC 

                                    Else
                                        Return 2 'Column 2 : Two or Three Phase XLPE or EPR
                                    End If

                            End Select
                    End Select

            End Select
        End Function


        ''' <summary>
        ''' Column of table 52-K3 for buried cables. PVC gives 1 for single phase and 2 otherwise;
        ''' other insulations give 3 and 4. Example: three-phase XLPE gives column 4, so the values
        ''' come from K3Array(4, ...).
        ''' </summary>
        Private Function FindColumnFromTable52_K3(ByVal LoadPhases As Integer, ByVal sInsulation As CableInsulation) As Integer

            ' Return the Column from Table K3 of the K factor according to Insulation and loadphases
            ' Vasei Physical

            ' Insulation: the type of Insulation

            'Since the values are going the be used as indexes, Column values start from 1 (Based on Table Values)

            Select Case LoadPhases
                Case 1 'Single Phase
                    If sInsulation = CableInsulation.PVC Then
                        Return 1 'Column 1 : Single Phase PVC 

                    Else
                        Return 3 'Column 3 : Single Phase XLPE or EPR
                    End If

                Case Else 'Two or Three Phase - ------------------------------------------------
                    If sInsulation = CableInsulation.PVC Then
                        Return 2 'Column 2 : Two or Three Phase PVC 

                    Else
                        Return 4 'Column 4 : Two or Three Phase XLPE or EPR
                    End If
            End Select
        End Function

        ''' <summary>
        ''' Applies the same mapping as FindColumnFromTable52_K3 to this grouping's Phases and
        ''' Insulation, so the two must change together.
        ''' </summary>
        Private ReadOnly Property ColumnFromTable52_K3() As Integer
            Get
                ' Return the Column from Table K3 of the K factor according to Insulation and loadphases
                ' Vasei Physical

                ' Insulation: the type of Insulation

                'Since the values are going the be used as indexes, Column values start from 1 (Based on Table Values)

                Select Case Phases
                    Case 1 'Single Phase
                        If Insulation = CableInsulation.PVC Then
                            Return 1 'Column 1 : Single Phase PVC 

                        Else
                            Return 3 'Column 3 : Single Phase XLPE or EPR
                        End If

                    Case Else 'Two or Three Phase - ------------------------------------------------
                        If Insulation = CableInsulation.PVC Then
                            Return 2 'Column 2 : Two or Three Phase PVC 

                        Else
                            Return 4 'Column 4 : Two or Three Phase XLPE or EPR
                        End If

                End Select
            End Get
        End Property


        ''' <summary>
        ''' Table 52-E3 variant A, which fH uses for multi-core cables in conduits. The row is
        ''' SoilNoOfCables (1 to 6) and the column is SoilConduitCableClearance (1 to 4). If either
        ''' is out of range, the function returns 1.0 before the arrays are built. Example: 3
        ''' conduits with clearance 2 give E3fH(2)(1) = 0.85.
        ''' </summary>
        Private Function FindfHFromHD384Table52_E3_A() As Double
            'Table 52-E3: Correction factors for cable groups for cables in ground ducts
            'The numbered conductor 1 – 4 refers to one circuit consisting of conductors in one duct.
            'Appendix 1

            Dim E3fH(5)() As Double
            Dim fH As Single = 1.0

            ' Between Cables Ground
            If SoilNoOfCables > 6 Or SoilNoOfCables < 1 Then Return fH
            ' The clearance enum is used as a number, so its members must stay numbered 1 to 4 in
            ' the order of the table columns.
            If SoilConduitCableClearance > 4 Or SoilConduitCableClearance < 1 Then Return fH

            ' Cables are Bunched
            '    HD384SoilArrangements.InConduit
            '     3) In ground ducts, ground single-core cables bunched:
            ' Number Disatnce Between Ducts tOuching        0.25    0.5    1.00
            '               1            1           1          1        1   
            '               2          0.85         0.9       0.95      0.95
            '               3          0.75        0.85        0.9      0.95
            '               4           0.7         0.8       0.85       0.9
            '               5          0.65        0.8       0.85       0.9
            '               6           0.6        0.8        0.8       0.9

            E3fH(0) = New Double() {1.0, 1.0, 1.0, 1.0}
            E3fH(1) = New Double() {0.85, 0.9, 0.95, 0.95}
            E3fH(2) = New Double() {0.75, 0.85, 0.9, 0.95}
            E3fH(3) = New Double() {0.7, 0.8, 0.85, 0.9}
            E3fH(4) = New Double() {0.65, 0.8, 0.85, 0.9}
            E3fH(5) = New Double() {0.6, 0.8, 0.8, 0.9}

            Return E3fH(SoilNoOfCables - 1)(SoilConduitCableClearance - 1)

        End Function

        ''' <summary>
        ''' Table 52-E3 variant B, which fH uses for single-core cables, with the same ranges and
        ''' 1.0 early exits as variant A. Example: 3 conduits with clearance 2 give E3fH(2)(1) =
        ''' 0.8, against 0.85 in variant A.
        ''' </summary>
        Private Function FindfHFromHD384Table52_E3_B() As Double
            'Table 52-E3: Correction factors for cable groups for cables in ground ducts
            'The numbered conductor 1 – 4 refers to one circuit consisting of conductors in one duct.
            'Appendix 1

            Dim E3fH(5)() As Double


            ' Between Cables Ground
            If SoilNoOfCables > 6 Or SoilNoOfCables < 1 Then Return 1.0

            If SoilConduitCableClearance > 4 Or SoilConduitCableClearance < 1 Then Return 1.0

            ' Cables are Unbunched
            '    HD384SoilArrangements.InConduit
            '     2) Ένα καλώδιο ανά οχετό :
            ' Number Disatnce Between Ducts tOuching        0.25    0.5    1.00
            '               1              1         1         1        1
            '               2           0.8       0.9       0.9      0.95
            '               3           0.7       0.8      0.85      0.9
            '               4          0.65      0.75       0.8      0.9
            '               5           0.6       0.7       0.8      0.9
            '               6           0.6       0.7       0.8      0.9

            E3fH(0) = New Double() {1.0, 1.0, 1.0, 1.0}
            E3fH(1) = New Double() {0.8, 0.9, 0.9, 0.95}
            E3fH(2) = New Double() {0.7, 0.8, 0.85, 0.9}
            E3fH(3) = New Double() {0.65, 0.75, 0.8, 0.9}
            E3fH(4) = New Double() {0.6, 0.7, 0.8, 0.9}
            E3fH(5) = New Double() {0.6, 0.7, 0.8, 0.9}

            Return E3fH(SoilNoOfCables - 1)(SoilConduitCableClearance - 1)

        End Function
        ''' <summary>
        ''' Table 52-E2 factor for cables laid directly in the ground. The row is SoilNoOfCables (1
        ''' to 6) and the column is SoilPlainCableClearance (1 to 5); outside either range the
        ''' result is 1.0. Example: 4 cables with clearance 3 give E2fH(3)(2) = 0.7.
        ''' </summary>
        Private Function FindfHFromHD384Table52_E2() As Double
            'Table 52-E2 Correction factors for cable groups for direct burial.
            'The numbered conductor 1 – 4 refers to one circuit consisting of conductors in one duct.
            'Appendix 1

            Dim E2fH(5)() As Double
            Dim fHE2 As Double = 1.0


            ' Between Cables Ground
            If SoilNoOfCables > 6 Or SoilNoOfCables < 1 Then Return 1.0

            ' There can be 5 random Appliances
            If SoilPlainCableClearance > 5 Or SoilPlainCableClearance < 1 Then Return 1.0

            ' 2) Ομοαξονική : Single-core cables bunched:
            '      Clearance   Touching  0.25   0.5   1.00
            '         1              1      1     1     1   
            '         2          0.75    0.8  0.85   0.9
            '         3          0.65    0.7  0.75   0.8
            '         4           0.6    0.6  0.7   0.75
            '         5          0.55    0.55 0.65  0.7
            '         6            0.5   0.55 0.6   0.7

            E2fH(0) = New Double() {1.0, 1.0, 1.0, 1.0, 1.0}
            E2fH(1) = New Double() {0.75, 0.8, 0.85, 0.9, 0.9}
            E2fH(2) = New Double() {0.65, 0.7, 0.75, 0.8, 0.85}
            E2fH(3) = New Double() {0.6, 0.6, 0.7, 0.75, 0.8}
            E2fH(4) = New Double() {0.55, 0.55, 0.65, 0.7, 0.8}
            E2fH(5) = New Double() {0.5, 0.55, 0.6, 0.7, 0.8}

            ' The first row is all 1.0, so a single cable gives 1.0 here too, although fH never
            ' calls this for one cable.
            Return E2fH(SoilNoOfCables - 1)(SoilPlainCableClearance - 1)

        End Function

        ''' <summary>
        ''' Table 52-E4 factor for multi-core cables on trays. The row is AirNoOfCableTrays − 1, for
        ''' 1 to 3 trays. Within a row, AirClearance 1 selects the first block of six and 2 the
        ''' second, and AirNoOfMultiPoleCablesIndex (1 to 6) picks the entry in that block. Values
        ''' outside these ranges make the array access raise IndexOutOfRangeException.
        ''' </summary>
        Private Function FindfHFromHD384Table52_Ε4() As Double
            'Table 52-E4 : Correction factors for cable groups (multi core cables) on racks.
            Dim E4fH(3)() As Double
            Dim fH As Double = 1.0

            ' The Method is suitable for three cores cable but can be also used for two cores 
            ' Multi-core cable has the same Ye factor (83% reduces to 4% on 4 cables. which is more than 3 single core cables)
            '  e. Cables on Racks (derating factor applies to three-core and multi-core cables only)
            '            Multi-core cables may be moved closer together or even mounted one above the other.
            '            When the layout has to be varied by the distance between cables (e.g. touching and spaced cables have to be supported by different rack
            '            structures) the number of supporting structures differs to some extent from that for horizontal layering when three‑core and
            '            multi-core cables are grouped close to each other. For this reason the numbers of supporting structures presented in the table apply to
            '            touching arrangement only; but similar numbers of supporting structures will apply also to the spaced arrangement in practice.

            Select Case AirRackLayering
                Case HD384AirRackLayerings.OnLayerHorizontalRacks
                    '       No of Circuits (Max 6)
                    ' 1) Οριζόντια Σχάρα
                    '     Clearance            On Layer Spaced                             Touching
                    '  Multi Core Cables per Tray 1     1     2     3      4      6        1     2     3      4   6     9
                    '            1                   1.0   1.0   0.98  0.95   0.91  0.91     1.0  0.88  0.82   0.79 0.76  0.73
                    '            2                   1.0   0.99  0.96  0.92   0.87  0.87     1.0  0.87  0.80   0.77 0.73  0.68
                    '            3                   1.0   0.98  0.95  0.91   0.85  0.85     1.0  0.86  0.79   0.76 0.71  0.66

                    E4fH(0) = New Double() {1.0, 1.0, 0.98, 0.95, 0.91, 0.91, 1.0, 0.88, 0.82, 0.79, 0.76, 0.73}
                    E4fH(1) = New Double() {1.0, 0.99, 0.96, 0.92, 0.87, 0.87, 1.0, 0.87, 0.8, 0.77, 0.73, 0.68}
                    E4fH(2) = New Double() {1.0, 0.98, 0.95, 0.91, 0.85, 0.85, 1.0, 0.86, 0.79, 0.76, 0.71, 0.66}
                    ' Example: 2 trays, AirClearance 2 and index 3 give column (2 − 1) × 6 + (3 −
                    ' 1) = 8, so the factor is E4fH(1)(8) = 0.8.
                    fH = E4fH(AirNoOfCableTrays - 1)((AirClearance - 1) * 6 + (AirNoOfMultiPoleCablesIndex - 1))
                Case HD384AirRackLayerings.OnLayerVerticalRacks
                    ' 2) Κάθετη Σχάρα
                    '     Clearance            On Layer Spaced                             Touching
                    '  Cables per Tray 1     1     2     3      4      6        1     2     3      4   6     9
                    '            1           1.0   0.91  0.89  0.88   0.87   0.87     1.0  0.88  0.82  0.78   0.73 0.72
                    '            2           1.0   0.91  0.88  0.87   0.85   0.85     1.0  0.88  0.81  0.76   0.71 0.7
                    '            3           1.0   0.91  0.88  0.87   0.85   0.85     1.0  0.88  0.81  0.76   0.71 0.7

                    E4fH(0) = New Double() {1.0, 0.91, 0.89, 0.88, 0.87, 0.87, 1.0, 0.88, 0.82, 0.78, 0.73, 0.72}
                    E4fH(1) = New Double() {1.0, 0.91, 0.88, 0.87, 0.85, 0.85, 1.0, 0.88, 0.81, 0.76, 0.71, 0.7}
                    E4fH(2) = New Double() {1.0, 0.91, 0.88, 0.87, 0.85, 0.85, 1.0, 0.88, 0.81, 0.76, 0.71, 0.7}
                    ' Example for vertical racks: 1 tray, AirClearance 1 and index 6 give column
                    ' 5, so the factor is E4fH(0)(5) = 0.87.
                    fH = E4fH(AirNoOfCableTrays - 1)((AirClearance - 1) * 6 + (AirNoOfMultiPoleCablesIndex - 1))
                Case HD384AirRackLayerings.OnLayerRacks
                    ' 3) Σκάλα
                    '  Αξίζει να σημειωθεί ότι η επίδραση του αριθμού σχαρών στο συντελεστή ομαδοποίησης περιορίζεται 
                    '  όταν οι αποστάσεις μεταξύ των καλωδίων αυξάνονται και ότι δεν είναι δυνατή η επίτευξη πολύ υψηλών τιμών του συντελεστή ομαδοποίησης με την τοποθέτηση 
                    '  των σχαρών πολύ κοντά μεταξύ τους.

                    '       No of Rack Layer (Max 3)

                    '     Clearance            On Layer Spaced                             Touching
                    '  Cables per Tray 1     1     2     3      4      6        1     2     3      4   6     9
                    '            1           1.0   1.0   1.0   1.0    1.0    1.0      1.0  0.87  0.82  0.80  0.79  0.78  
                    '            2           1.0  0.99   0.98   0.97  0.96   0.96    1.0  0.86  0.80  0.78  0.76  0.73
                    '            3           1.0  0.98   0.97   0.96  0.93   0.93    1.0  0.85  0.79  0.76  0.73  0.70   

                    E4fH(0) = New Double() {1.0, 1.0, 1.0, 1.0, 1.0, 1.0, 1.0, 0.87, 0.82, 0.8, 0.79, 0.78}
                    E4fH(1) = New Double() {1.0, 0.99, 0.98, 0.97, 0.96, 0.96, 1.0, 0.86, 0.8, 0.78, 0.76, 0.73}
                    E4fH(2) = New Double() {1.0, 0.98, 0.97, 0.96, 0.93, 0.93, 1.0, 0.85, 0.79, 0.76, 0.73, 0.7}
                    ' Example: 3 trays, AirClearance 2 and index 1 give column 6 and factor 1.0.
                    ' The first entry of each block is 1.0 in all three sub-tables, so one cable
                    ' is never derated here.
                    fH = E4fH(AirNoOfCableTrays - 1)((AirClearance - 1) * 6 + (AirNoOfMultiPoleCablesIndex - 1))

            End Select

            ' A rack layering that matches none of the three cases returns the starting value 1.0.
            Return fH

        End Function

        ''' <summary>
        ''' Table 52-D2 soil-temperature factor: twelve entries indexed by SoilTemperatureIndex − 1,
        ''' so only indexes 1 to 12 are valid. Index 4, the default from InitializeProperties, gives
        ''' 1.0, and index 8 gives 0.77.
        ''' </summary>
        Private Function Findf8FromHD384Table52_D2() As Double
            ' 52-Δ2: Ελεγκτικά συντελέσματα για θερμοκρασία εδάφους διαφορετική των 20°C


            Dim t83 As Double()
            Dim f8D2 As Double = 1.0

            t83 = New Double() {1.1, 1.1, 1.05, 1.0, 0.95, 0.89, 0.84, 0.77, 0.71, 0.63, 0.55, 0.45}

            ' An index of 0 or above 12 raises IndexOutOfRangeException here.
            Return t83(SoilTemperatureIndex - 1)
        End Function

        ''' <summary>
        ''' Table 52-D3 soil-resistivity factor, one entry for each index from 1 to 5, which
        ''' SoilThermalResistivityValue shows as 1.0 to 3.0. Example: index 2 (1.5) gives 1.1, and
        ''' the default index 4 (2.5) gives 1.0.
        ''' </summary>
        Private Function FindfkFromHD384Table52_D3() As Double
            'iDCoef(0) : '   l (c Κ/W)                           1             1.5           2        2.5        3
            '   ε Κ*m/W)   Deduced from soil     : 52-ΔΔΔ:  Θερμική αντίσταση των μονώσεων και του εδάφους

            'Thermal Resistivity:             1       1.5       2        2.5      3
            '            Correction factof    1.18     1.1    1.05      1.0     0.96

            Dim t85 As Double()
            Dim fk As Single = 1.0

            t85 = New Double() {1.18, 1.1, 1.05, 1.0, 0.96}


            ' Reads the enum view of the shared resistivity field, so setting
            ' SoilThermalResistivityValue or SoilthermalResistivityIndex changes this factor in
            ' the same way.
            Return t85(SoilthermalResistivityIndex - 1)

        End Function

        ''' <summary>
        ''' Table 52-E5 factor for single-core cables on trays, laid out like table 52-E4 but with
        ''' blocks of three. The row is AirNoOfCableTrays − 1 and the column is (AirClearance − 1) ×
        ''' 3 + (AirNoOfSinglePoleCables − 1). A rack layering that matches no case leaves 1.0.
        ''' </summary>
        Private Function FindfHFromHD384Table52_E5() As Double
            'Table 52-E5 : Correction factors for groups of more than one circuit, of single-core cables.
            Dim E5fH(3)() As Double
            Dim fH As Double = 1.0

            'No of Circuits : (Max 3)

            '  Αξίζει να σημειωθεί ότι η επίδραση του αριθμού σχαρών στο συντελεστή ομαδοποίησης περιορίζεται 
            '  όταν οι αποστάσεις μεταξύ των καλωδίων αυξάνονται και ότι δεν είναι δυνατή η επίτευξη πολύ υψηλών τιμών του συντελεστή ομαδοποίησης με την τοποθέτηση 
            '  των σχαρών πολύ κοντά μεταξύ τους.

            'Τύπωμα Τοποθέτησης    Σε μια Επίπεδο
            '   d= Διάμετρος       i) d=με κενά
            '           S3 Shelf_Cable_Tray_Qty    'Rack Quantity Layers	Cables per Cable Trays      Spaced      Touching
            '                                                            Off/Phase 1,  1	  1	   0.98	 1	   0.96	 0.95
            '                                                                   2,    2	 0.91	 0.87	0.91	 0.87	 0.81
            '                                                                   3,    3	 0.87	 0.81	0.85	 0.78	 0.7

            'Ισόπλευρο Τρίγωνο   ii) 2d=με κενά
            'Rack Quantity Layers	Cables per Cable Trays      Spaced      Touching
            '                     1,  1	  1	0.98	1	0.93	  0.9
            '                       2,  2	0.96	0.92	0.94	0.86	 0.78
            '                       3,  3	0.95	0.88	0.91	0.82 	0.73

            Select Case AirRackLayering
                Case HD384AirRackLayerings.OnLayerHorizontalRacks
                    '     Clearance            On Layer Spaced                             Touching
                    '  Cables per Trays   1     2    3               1     2    3
                    '            1          0.98  0.91  0.87        1.0  0.98  0.96
                    '           2           0.96  0.87  0.81        0.97  0.93   0.89
                    '            3          0.95  0.85  0.78       0.96   0.92  0.86
                    E5fH(0) = New Double() {0.98, 0.91, 0.87, 1.0, 0.98, 0.96}
                    E5fH(1) = New Double() {0.96, 0.87, 0.81, 0.97, 0.93, 0.89}
                    E5fH(2) = New Double() {0.95, 0.85, 0.78, 0.96, 0.92, 0.86}
                    ' Example: horizontal racks, 2 trays, AirClearance 2 and 3 circuits give
                    ' column 3 + 2 = 5, so the factor is E5fH(1)(5) = 0.89.
                    fH = E5fH(AirNoOfCableTrays - 1)(((AirClearance - 1) * 3 + (AirNoOfSinglePoleCables - 1)))

                Case HD384AirRackLayerings.OnLayerVerticalRacks
                    '     Clearance            On Layer Spaced                             Touching
                    '  Cables per Trays   1     2    3               1     2    3
                    '            1          0.96  0.86  0.86       1.0    0.91  0.89
                    '           2           0.95  0.84  0.84       1.0    0.9    0.86
                    '            3          0.95  0.84  0.84       1.0    0.9    0.86

                    E5fH(0) = New Double() {0.96, 0.86, 0.86, 1.0, 0.91, 0.89}
                    E5fH(1) = New Double() {0.95, 0.84, 0.84, 1.0, 0.9, 0.86}
                    E5fH(2) = New Double() {0.95, 0.84, 0.84, 1.0, 0.9, 0.86}
                    ' On vertical racks the second and third tray rows hold the same values, so 2
                    ' and 3 trays give the same factor.
                    fH = E5fH(AirNoOfCableTrays - 1)(((AirClearance - 1) * 3 + (AirNoOfSinglePoleCables - 1)))

                Case HD384AirRackLayerings.OnLayerRacks
                    '     Clearance            On Layer Spaced                             Touching
                    '  Cables per Trays   1     2    3               1     2    3
                    '            1          1.0  0.97  0.96       1.0    1.0    1.0
                    '           2          0.98  0.93  0.89       0.97  0.95  0.93
                    '            3          0.97  0.9    0.86        0.96  0.94  0.9

                    E5fH(0) = New Double() {1.0, 0.97, 0.96, 1.0, 1.0, 1.0}
                    E5fH(1) = New Double() {0.98, 0.93, 0.89, 0.97, 0.95, 0.93}
                    E5fH(2) = New Double() {0.97, 0.9, 0.86, 0.96, 0.94, 0.9}

                    ' Example: 1 tray with AirClearance 2 gives 1.0 on this layering for any
                    ' circuit count from 1 to 3.
                    fH = E5fH(AirNoOfCableTrays - 1)(((AirClearance - 1) * 3 + (AirNoOfSinglePoleCables - 1)))

            End Select

            Return fH
        End Function

        ''' <summary>
        ''' Table 52-E1 factor for wall installations. The row is AirArrangement − 1 (five
        ''' arrangements) and the column is AirNoOfCircuitsNumber − 1 (1 to 15 circuits). Because
        ''' that property reads values above 15 as 0, this range check also catches them and returns
        ''' 1.0.
        ''' </summary>
        Private Function FindfHFromHD384Table52_E1() As Double
            'Table 52-E1: Correction factors for groups of more than one circuit, or more multi-core cables.
            'Appendix 1
            Dim E1fK(4)() As Double

            If AirNoOfCircuitsNumber > 15 Or AirNoOfCircuitsNumber < 1 Then Return 1.0

            'Number of Circuits in Air (1 or more Multi Core Cables)
            '          Only 1 layer
            '         EverythingIsPossible                     On Layer Spaced/Adjacentt                             Touching
            '  Cables per Tray   1     2     3    4     5     6      7      8      9     10     11     12     13    14      15   
            '            A         1     0.8   0.7  0.65 0.6   0.57  0.54  0.52  0.5  0.48  0.45   0.43   0.41  0.39 0.38
            '            B       1.0   0.85  0.79  0.75  0.73 0.72  0.71   0.7     0.7      0.7  0.7      0.7    0.7   0.7 0.7
            '            C       1.0    0.94  0.9   0.9  0.9    0.9    0.9   0.9    0.9  0.9      0.9  0.9  0.9   0.9  0.9
            '            D       0.95  0.81  0.72  0.68  0.66  0.64  0.63  0.62   0.61  0.61   0.61 0.61 0.61  0.61 0.61
            '            E       0.95  0.85  0.85  0.85  0.85  0.85  0.85  0.85  0.85  0.85      0.85 0.85 0.85  0.85  0.85

            E1fK(0) = New Double() {1.0, 0.8, 0.7, 0.65, 0.6, 0.57, 0.54, 0.52, 0.5, 0.48, 0.45, 0.43, 0.41, 0.39, 0.38}
            E1fK(1) = New Double() {1.0, 0.85, 0.79, 0.75, 0.73, 0.72, 0.71, 0.7, 0.7, 0.7, 0.7, 0.7, 0.7, 0.7, 0.7}
            E1fK(2) = New Double() {1.0, 0.94, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9}
            E1fK(3) = New Double() {0.95, 0.81, 0.72, 0.68, 0.66, 0.64, 0.63, 0.62, 0.61, 0.61, 0.61, 0.61, 0.61, 0.61, 0.61}
            E1fK(4) = New Double() {0.95, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85}

            ' Example: arrangement 4 with 5 circuits gives E1fK(3)(4) = 0.66. With a single
            ' circuit, the last two arrangements give 0.95 rather than 1.0.
            Return E1fK((AirArrangement - 1))(AirNoOfCircuitsNumber - 1)
        End Function


        ''' <summary>
        ''' Table 52-D1 air-temperature factor. The cable type's insulation selects one of two rows
        ''' of eleven values, PVC or anything else, and AirTemperatureIndex − 1 indexes it. Indexes
        ''' 1 to 11 are valid, and index 5 gives 1.0 in both rows. Insulation comes from CableType
        ''' here, whereas the column lookups use the Insulation property.
        ''' </summary>
        Private Function Findf8FromHD384Table52_D1() As Double
            ' 52-Δ1: Correction factors for ambient air temperatures other than 30°C

            Dim t82 As Double()
            Dim f8D1 As Double = 1.0
            ' Αν η τιμή της Περίβάλλουσας είναι 30 °C τότε όλα τα καλώδια έχουν 1
            'Άρα πρώτα ελέγχουμε ανά rows,
            ' Αλλιώς Ανά Τιμή της περίβαλλουσας
            '       Column for Each temperature and Insulation
            'Ambient       PVC      Ambient    XLPE or EPR
            '10          1.22         10         1.15
            '15          1.17         15         1.12
            '20          1.12         20         1.08
            '25          1.06         25         1.04
            '>30          1           30         1
            '35          0.94         35         0.96
            '40          0.87         40         0.91
            '45          0.79         45         0.87
            '50          0.71         50         0.82
            '55          0.61         55         0.76
            '60          0.5          60         0.71

            If CableType IsNot Nothing Then
                'Vasei Του Πίνακα των καλωδίων (Αυτό δίνει και το μέσνο μόνωσης), άρα η Θερμοκρασίας  
                Select Case CableType.Insulation
                    Case CableInsulation.PVC
                        t82 = New Double() {1.22, 1.17, 1.12, 1.06, 1.0, 0.94, 0.87, 0.79, 0.71, 0.61, 0.5}
                    Case Else
                        t82 = New Double() {1.15, 1.12, 1.08, 1.04, 1.0, 0.96, 0.91, 0.87, 0.82, 0.76, 0.71}
                End Select
                ' Example: index 7 gives 0.87 for PVC and 0.91 otherwise. An index of 0 or above
                ' 11 raises IndexOutOfRangeException.
                Return t82(AirTemperatureIndex - 1)
            Else
                ' Without a cable type there is no insulation to choose a row, so the factor is
                ' 1.0.
                Return 1.0
            End If

        End Function

        ''' <summary>
        ''' Image for soil groupings. Any arrangement other than BunchedDirectlyOntoTheGround gets a
        ''' conduit image, and CablePoles decides between the single-core and multi-core pictures.
        ''' </summary>
        Public Function GetImageForCableInGround() As Image
            ' Prints the Image when installation type is ground
            If SoilArrangement = HD384SoilArrangements.BunchedDirectlyOntoTheGround Then
                '          HD384SoilArrangements.BunchedDirectlyOntoTheGround
                If CablePoles = 1 Then
                    ' A) Δυο ή τρία μονοπολικά καλώδια σε επαφή
                    Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-g2.gif")
                Else
                    ' B) Πολύπολικο καλώδιο 
                    Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-g1.gif")
                End If
            Else
                '          HD384SoilArrangements.InConduit
                If CablePoles = 1 Then
                    '         Α) Δυο ή τρία Μονοπολικά σε οχετό
                    Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-g4.gif")
                Else
                    '                   B) Πολύπολικα σε οχετό
                    Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-g3.gif")
                End If
            End If

        End Function

        ''' <summary>
        ''' Image for wall installations, chosen by installation, by whether the cable is NYA or
        ''' NYAF in the two conduit cases, and by single versus multi-phase. Trays and unknown
        ''' values fall through to the image for an empty path. CableType must be set for the
        ''' conduit cases, because its ID is read.
        ''' </summary>
        Public Function GetImageForCablesInAirOnWallOrInsideWall() As Image

            Select Case AirInstallation
                Case HD384AirInstallations.InConduitsUnderPlaster '----------------------------------
                    If CableType.ID = CableTypeIndex.NYA Or CableType.ID = CableTypeIndex.NYAF Then
                        'Single Core
                        If Phases = 1 Then
                            '      AirInstallation 1  
                            '       In Circular Channels  
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c1.gif")
                        Else
                            ' Three Phase
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c2.gif")
                        End If
                    Else
                        ' Multi Core
                        If Phases = 1 Then
                            ' Single Core
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c3.gif")
                        Else
                            ' Three Phase
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c4.gif")
                        End If
                    End If

                Case HD384AirInstallations.InConduitsOnWall '----------------------------------
                    If CableType.ID = CableTypeIndex.NYA Or CableType.ID = CableTypeIndex.NYAF Then
                        'Single Core
                        If Phases = 1 Then
                            '      AirInstallation 1  
                            '       In Circular Channels  
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c5.gif")
                        Else
                            ' Three Phase
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c6.gif")
                        End If
                    Else
                        ' Multi Core
                        If Phases = 1 Then
                            ' Single Core
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c7.gif")
                        Else
                            ' Three Phase
                            Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-c8.gif")
                        End If
                    End If


                Case HD384AirInstallations.DirectlyUnderPlaster '----------------------------------
                    '       AirInstallation 2
                    '       Buried inside Wall
                    If Phases = 1 Then
                        ' Single Phase
                        Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-b1.gif")
                    Else
                        ' Three Phase
                        Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-b2.gif")
                    End If

                Case HD384AirInstallations.DirectlyOnWall '----------------------------------
                    '       AirInstallation 2
                    '        On Walk
                    If Phases = 1 Then
                        ' Single Phase
                        Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-b3.gif")
                    Else
                        ' Three Phase
                        Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-b4.gif")
                    End If
            End Select

            ' Reached for InTray or any unmatched installation; the result is whatever GetImage
            ' returns for an empty path.
            Return VelmeMex.Imaging.Utils.GetImage("")
        End Function


        ''' <summary>
        ''' Tray image. Single-core cables are chosen by layering and formation (Line or anything
        ''' else). Multi-core cables are chosen by layering and clearance (Touching or anything
        ''' else). An unmatched layering falls through to the image for an empty path.
        ''' </summary>
        Public Function GetImageForCablesInAirInCableTrays() As Image
            If CablePoles = 1 Then
                Select Case AirRackLayering
                    Case HD384AirRackLayerings.OnLayerHorizontalRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m1.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m2.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerVerticalRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m3.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m4.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m5.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-m6.gif")
                        End Select
                End Select
            Else
                Select Case AirRackLayering
                    Case HD384AirRackLayerings.OnLayerHorizontalRacks
                        Select Case AirClearance
                            Case AirClearances.Touching : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n1.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n2.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerVerticalRacks
                        Select Case AirClearance
                            Case AirClearances.Touching : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n3.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n4.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerRacks
                        Select Case AirClearance
                            Case AirClearances.Touching : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n5.gif")
                            Case Else : Return VelmeMex.Imaging.Utils.GetImage("electrical\electrical-cable-n6.gif")
                        End Select
                End Select

            End If

            Return VelmeMex.Imaging.Utils.GetImage("")

        End Function

        ''' <summary>
        ''' Table 52.K1 for walls, built on first access and cached in HD384_Table52_K1. Index 0 of
        ''' the first dimension holds sixteen conductor sizes, and indexes 1 to 9 hold the values
        ''' for columns 1 to 9 from FindColumnFromTable52_K1_or_K2. Each value sits at the same
        ''' second index as its size.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Table52_K1() As Double(,)
            Get
                'Table 52.K1 : Current- carrying capacity for PVC insulated cables. Reference Méthods A to E .
                '4 to 9 Circuits (Values < 4 Wires Results to Iz=0
                If HD384_Table52_K1 Is Nothing Then
                    ' Example: column 4 at the second size (2.5) reads K2Array(4, 1) = 21, and
                    ' column 1 at the first size reads 13.
                    Dim K2Array(9, 15) As Double
                    '     Cabe Wire            1   2   3   4   5  6    7  8    9      10   11     12     13   14    15   16
                    '   PVC 70                1,5 2,5 4   6   10 16   25  35   50     70   95    120    150  185   240   300
                    '  1                        13 17.5 23   29 39  52   68  83   99    125   150   172    196  223   261   298
                    '  2                       13.5  18 24   31 42  56   73  89  108    136   164   188    216  245   286   328
                    '  3                       14.5 19.5 26   34 46  61   80  99  118    149   179   206    240  273   321   367
                    '  4                       15.5  21 28   36 50  68   89 109  130    164   197   227    259  295   346   396
                    '  5                        17   23 31   40 54  73   95 117  141    179   216   249    285  324   380   435
                    '3 Phases

                    '                            Cabe Wire          1   2   3   4   5  6    7  8    9      10   11     12     13   14    15   16
                    '  6                       19  26 35 44 60   80   105 128  154    194   233   268    318  362   424   486
                    '  7                       20  28 37 48 66   88   117 144  175    222   269   312    362  424   486
                    '8                          22  30 40 51 69    91   119 146 175    221   265   305    371  424   500  576
                    '9                          23  31 42 54 75  100   133 164 198    253   306   354    441  506   599  693

                    K2Array(0, 0) = 1.5
                    K2Array(0, 1) = 2.5
                    K2Array(0, 2) = 4
                    K2Array(0, 3) = 6
                    K2Array(0, 4) = 10
                    K2Array(0, 5) = 16
                    K2Array(0, 6) = 25
                    K2Array(0, 7) = 35
                    K2Array(0, 8) = 50
                    K2Array(0, 9) = 70
                    K2Array(0, 10) = 95
                    K2Array(0, 11) = 120
                    K2Array(0, 12) = 150
                    K2Array(0, 13) = 185
                    K2Array(0, 14) = 240
                    K2Array(0, 15) = 300
                    K2Array(1, 0) = 13
                    K2Array(1, 1) = 17.5
                    K2Array(1, 2) = 23
                    K2Array(1, 3) = 29
                    K2Array(1, 4) = 39
                    K2Array(1, 5) = 52
                    K2Array(1, 6) = 68
                    K2Array(1, 7) = 83
                    K2Array(1, 8) = 99
                    K2Array(1, 9) = 125
                    K2Array(1, 10) = 150
                    K2Array(1, 11) = 172
                    K2Array(1, 12) = 196
                    K2Array(1, 13) = 223
                    K2Array(1, 14) = 261
                    K2Array(1, 15) = 298
                    K2Array(2, 0) = 13.5
                    K2Array(2, 1) = 18
                    K2Array(2, 2) = 24
                    K2Array(2, 3) = 31
                    K2Array(2, 4) = 42
                    K2Array(2, 5) = 56
                    K2Array(2, 6) = 73
                    K2Array(2, 7) = 89
                    K2Array(2, 8) = 108
                    K2Array(2, 9) = 136
                    K2Array(2, 10) = 164
                    K2Array(2, 11) = 188
                    K2Array(2, 12) = 216
                    K2Array(2, 13) = 245
                    K2Array(2, 14) = 286
                    K2Array(2, 15) = 328
                    K2Array(3, 0) = 14.5
                    K2Array(3, 1) = 19.5
                    K2Array(3, 2) = 26
                    K2Array(3, 3) = 34
                    K2Array(3, 4) = 46
                    K2Array(3, 5) = 61
                    K2Array(3, 6) = 80
                    K2Array(3, 7) = 99
                    K2Array(3, 8) = 118
                    K2Array(3, 9) = 149
                    K2Array(3, 10) = 179
                    K2Array(3, 11) = 206
                    K2Array(3, 12) = 240
                    K2Array(3, 13) = 273
                    K2Array(3, 14) = 321
                    K2Array(3, 15) = 367
                    K2Array(4, 0) = 15.5
                    K2Array(4, 1) = 21
                    K2Array(4, 2) = 28
                    K2Array(4, 3) = 36
                    K2Array(4, 4) = 50
                    K2Array(4, 5) = 68
                    K2Array(4, 6) = 89
                    K2Array(4, 7) = 109
                    K2Array(4, 8) = 130
                    K2Array(4, 9) = 164
                    K2Array(4, 10) = 197
                    K2Array(4, 11) = 227
                    K2Array(4, 12) = 259
                    K2Array(4, 13) = 295
                    K2Array(4, 14) = 346
                    K2Array(4, 15) = 396
                    K2Array(5, 0) = 17
                    K2Array(5, 1) = 23
                    K2Array(5, 2) = 31
                    K2Array(5, 3) = 40
                    K2Array(5, 4) = 54
                    K2Array(5, 5) = 73
                    K2Array(5, 6) = 95
                    K2Array(5, 7) = 117
                    K2Array(5, 8) = 141
                    K2Array(5, 9) = 179
                    K2Array(5, 10) = 216
                    K2Array(5, 11) = 249
                    K2Array(5, 12) = 285
                    K2Array(5, 13) = 324
                    K2Array(5, 14) = 380
                    K2Array(5, 15) = 435
                    K2Array(6, 0) = 19
                    K2Array(6, 1) = 26
                    K2Array(6, 2) = 35
                    K2Array(6, 3) = 44
                    K2Array(6, 4) = 60
                    K2Array(6, 5) = 80
                    K2Array(6, 6) = 105
                    K2Array(6, 7) = 128
                    K2Array(6, 8) = 154
                    K2Array(6, 9) = 194
                    K2Array(6, 10) = 233
                    K2Array(6, 11) = 268
                    K2Array(6, 12) = 318
                    K2Array(6, 13) = 362
                    K2Array(6, 14) = 424
                    K2Array(6, 15) = 486
                    K2Array(7, 0) = 20
                    K2Array(7, 1) = 28
                    K2Array(7, 2) = 37
                    K2Array(7, 3) = 48
                    K2Array(7, 4) = 66
                    K2Array(7, 5) = 88
                    K2Array(7, 6) = 117
                    K2Array(7, 7) = 144
                    K2Array(7, 8) = 175
                    K2Array(7, 9) = 222
                    K2Array(7, 10) = 269
                    K2Array(7, 11) = 312
                    K2Array(7, 12) = 318
                    K2Array(7, 13) = 362
                    K2Array(7, 14) = 424
                    K2Array(7, 15) = 486
                    K2Array(8, 0) = 22
                    K2Array(8, 1) = 30
                    K2Array(8, 2) = 40
                    K2Array(8, 3) = 51
                    K2Array(8, 4) = 69
                    K2Array(8, 5) = 91
                    K2Array(8, 6) = 119
                    K2Array(8, 7) = 146
                    K2Array(8, 8) = 175
                    K2Array(8, 9) = 221
                    K2Array(8, 10) = 265
                    K2Array(8, 11) = 305
                    K2Array(8, 12) = 371
                    K2Array(8, 13) = 424
                    K2Array(8, 14) = 500
                    K2Array(8, 15) = 576
                    K2Array(9, 0) = 23
                    K2Array(9, 1) = 31
                    K2Array(9, 2) = 42
                    K2Array(9, 3) = 54
                    K2Array(9, 4) = 75
                    K2Array(9, 5) = 100
                    K2Array(9, 6) = 133
                    K2Array(9, 7) = 164
                    K2Array(9, 8) = 198
                    K2Array(9, 9) = 253
                    K2Array(9, 10) = 306
                    K2Array(9, 11) = 354
                    K2Array(9, 12) = 441
                    K2Array(9, 13) = 506
                    K2Array(9, 14) = 599
                    K2Array(9, 15) = 693
                    ' The array is stored in the cache only after every cell is written, so later
                    ' reads skip the build and return the same instance.
                    HD384_Table52_K1 = K2Array
                End If
                Return HD384_Table52_K1

            End Get
        End Property

        ''' <summary>
        ''' Table 52.K2 for trays, cached like K1. Row 0 holds nineteen sizes up to 630, and rows 1
        ''' to 9 hold the columns returned by the tray cases of FindColumnFromTable52_K1_or_K2.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Table52_K2() As Double(,)
            Get
                'Table 52.K2 : Current- carrying capacity for PVC insulated cables. Reference Méthods A to E .
                '4 to 9 Circuits (Values < 4 Wires Results to Iz=0
                If HD384_Table52_K2 Is Nothing Then
                    Dim K2Array(9, 18) As Double
                    '     Cabe Wire            1   2   3   4   5  6    7  8    9      10   11     12     13   14    15   16
                    '   XLPE-EPR             1,5 2,5 4   6   10 16   25  35   50     70   95    120    150  185   240   300  400  500 630
                    '  1                   15 20.5 27   37 49   65   86 107 133    162   196   232    208  238   296   340
                    '  2                        18.5 25   34 43   60   80 101 126    153   196   238    276  319   364   430  497 657  749  855
                    '  3                           22   30 40   51   70   94 119 148    180   232   282    328  379   434   514  593 749 610 965 1088
                    '  4                            26   36 49   63   86   115 149 185   225   289   352    410  473   542   641  741 823 946 1088
                    '  5                                22    30  40      51   70      94  130 162    196 251   304    352  406   463 540  629 754 868 1005
                    '  6                            26   36 49   63   86       115 135 169   207   268   328   383  444   510   607 703 823 946 1088
                    '7                               26   36 49   63   86       115 141 176   216   276   341   396  456   521   615 709 852 982 1138
                    '8                               26   36 49   63   86       115 161 200    242  310   377   437  504   575   679 783 940 1083 1254
                    '9                               26   36 49   63   86       115 182 226   275    353  430  500  557   661   781 902 1085 1253 1454

                    K2Array(0, 0) = 1.5
                    K2Array(0, 1) = 2.5
                    K2Array(0, 2) = 4
                    K2Array(0, 3) = 6
                    K2Array(0, 4) = 10
                    K2Array(0, 5) = 16
                    K2Array(0, 6) = 25
                    K2Array(0, 7) = 35
                    K2Array(0, 8) = 50
                    K2Array(0, 9) = 70
                    K2Array(0, 10) = 95
                    K2Array(0, 11) = 120
                    K2Array(0, 12) = 150
                    K2Array(0, 13) = 185
                    K2Array(0, 14) = 240
                    K2Array(0, 15) = 300
                    K2Array(0, 16) = 400
                    K2Array(0, 17) = 500
                    K2Array(0, 18) = 630
                    ' Example: column 1 at the 70 size reads K2Array(1, 9) = 196. Column 1 is also
                    ' where unresolved tray cases land through GetTablesK1ColumnID.
                    K2Array(1, 0) = 18.5
                    K2Array(1, 1) = 25
                    K2Array(1, 2) = 34
                    K2Array(1, 3) = 43
                    K2Array(1, 4) = 60
                    K2Array(1, 5) = 80
                    K2Array(1, 6) = 101
                    K2Array(1, 7) = 126
                    K2Array(1, 8) = 153
                    K2Array(1, 9) = 196
                    K2Array(1, 10) = 238
                    K2Array(1, 11) = 276
                    K2Array(1, 12) = 319
                    K2Array(1, 13) = 364
                    K2Array(1, 14) = 430
                    K2Array(1, 15) = 497
                    K2Array(1, 16) = 656
                    K2Array(1, 17) = 749
                    K2Array(1, 18) = 855
                    K2Array(2, 0) = 22
                    K2Array(2, 1) = 30
                    K2Array(2, 2) = 40
                    K2Array(2, 3) = 51
                    K2Array(2, 4) = 70
                    K2Array(2, 5) = 94
                    K2Array(2, 6) = 119
                    K2Array(2, 7) = 148
                    K2Array(2, 8) = 180
                    K2Array(2, 9) = 232
                    K2Array(2, 10) = 282
                    K2Array(2, 11) = 328
                    K2Array(2, 12) = 379
                    K2Array(2, 13) = 434
                    K2Array(2, 14) = 514
                    K2Array(2, 15) = 593
                    K2Array(2, 16) = 656
                    K2Array(2, 17) = 749
                    K2Array(2, 18) = 855
                    K2Array(3, 0) = 26
                    K2Array(3, 1) = 36
                    K2Array(3, 2) = 49
                    K2Array(3, 3) = 63
                    K2Array(3, 4) = 86
                    K2Array(3, 5) = 115
                    K2Array(3, 6) = 149
                    K2Array(3, 7) = 185
                    K2Array(3, 8) = 225
                    K2Array(3, 9) = 289
                    K2Array(3, 10) = 352
                    K2Array(3, 11) = 410
                    K2Array(3, 12) = 473
                    K2Array(3, 13) = 542
                    K2Array(3, 14) = 641
                    K2Array(3, 15) = 741
                    K2Array(3, 16) = 823
                    K2Array(3, 17) = 946
                    K2Array(3, 18) = 1088
                    K2Array(4, 0) = 26
                    K2Array(4, 1) = 36
                    K2Array(4, 2) = 49
                    K2Array(4, 3) = 63
                    K2Array(4, 4) = 86
                    K2Array(4, 5) = 115
                    K2Array(4, 6) = 110
                    K2Array(4, 7) = 137
                    K2Array(4, 8) = 167
                    K2Array(4, 9) = 216
                    K2Array(4, 10) = 264
                    K2Array(4, 11) = 308
                    K2Array(4, 12) = 356
                    K2Array(4, 13) = 409
                    K2Array(4, 14) = 485
                    K2Array(4, 15) = 561
                    K2Array(4, 16) = 656
                    K2Array(4, 17) = 749
                    K2Array(4, 18) = 855
                    K2Array(5, 0) = 22
                    K2Array(5, 1) = 30
                    K2Array(5, 2) = 40
                    K2Array(5, 3) = 51
                    K2Array(5, 4) = 70
                    K2Array(5, 5) = 94
                    K2Array(5, 6) = 130
                    K2Array(5, 7) = 162
                    K2Array(5, 8) = 196
                    K2Array(5, 9) = 251
                    K2Array(5, 10) = 304
                    K2Array(5, 11) = 352
                    K2Array(5, 12) = 406
                    K2Array(5, 13) = 463
                    K2Array(5, 14) = 546
                    K2Array(5, 15) = 629
                    K2Array(5, 16) = 754
                    K2Array(5, 17) = 868
                    K2Array(5, 18) = 1005
                    K2Array(6, 0) = 26
                    K2Array(6, 1) = 36
                    K2Array(6, 2) = 49
                    K2Array(6, 3) = 63
                    K2Array(6, 4) = 86
                    K2Array(6, 5) = 115
                    K2Array(6, 6) = 135
                    K2Array(6, 7) = 169
                    K2Array(6, 8) = 207
                    K2Array(6, 9) = 268
                    K2Array(6, 10) = 328
                    K2Array(6, 11) = 383
                    K2Array(6, 12) = 444
                    K2Array(6, 13) = 510
                    K2Array(6, 14) = 607
                    K2Array(6, 15) = 703
                    K2Array(6, 16) = 823
                    K2Array(6, 17) = 946
                    K2Array(6, 18) = 1088
                    K2Array(7, 0) = 26
                    K2Array(7, 1) = 36
                    K2Array(7, 2) = 49
                    K2Array(7, 3) = 63
                    K2Array(7, 4) = 86
                    K2Array(7, 5) = 115
                    K2Array(7, 6) = 141
                    K2Array(7, 7) = 176
                    K2Array(7, 8) = 216
                    K2Array(7, 9) = 279
                    K2Array(7, 10) = 341
                    K2Array(7, 11) = 396
                    K2Array(7, 12) = 456
                    K2Array(7, 13) = 521
                    K2Array(7, 14) = 615
                    K2Array(7, 15) = 709
                    K2Array(7, 16) = 852
                    K2Array(7, 17) = 982
                    K2Array(7, 18) = 1138
                    K2Array(8, 0) = 26
                    K2Array(8, 1) = 36
                    K2Array(8, 2) = 49
                    K2Array(8, 3) = 63
                    K2Array(8, 4) = 86
                    K2Array(8, 5) = 115
                    K2Array(8, 6) = 161
                    K2Array(8, 7) = 200
                    K2Array(8, 8) = 242
                    K2Array(8, 9) = 310
                    K2Array(8, 10) = 377
                    K2Array(8, 11) = 437
                    K2Array(8, 12) = 504
                    K2Array(8, 13) = 575
                    K2Array(8, 14) = 679
                    K2Array(8, 15) = 783
                    K2Array(8, 16) = 940
                    K2Array(8, 17) = 1083
                    K2Array(8, 18) = 1254
                    K2Array(9, 0) = 26
                    K2Array(9, 1) = 36
                    K2Array(9, 2) = 49
                    K2Array(9, 3) = 63
                    K2Array(9, 4) = 86
                    K2Array(9, 5) = 115
                    K2Array(9, 6) = 182
                    K2Array(9, 7) = 226
                    K2Array(9, 8) = 275
                    K2Array(9, 9) = 353
                    K2Array(9, 10) = 430
                    K2Array(9, 11) = 500
                    K2Array(9, 12) = 577
                    K2Array(9, 13) = 661
                    K2Array(9, 14) = 781
                    K2Array(9, 15) = 902
                    K2Array(9, 16) = 1085
                    K2Array(9, 17) = 1253
                    K2Array(9, 18) = 1454
                    ' Cached for all later reads, like the other two tables.
                    HD384_Table52_K2 = K2Array
                End If
                Return HD384_Table52_K2

            End Get
        End Property

        ''' <summary>
        ''' Table 52.K3 for buried cables, with sixteen sizes up to 300 in row 0 and the four
        ''' columns from FindColumnFromTable52_K3 in rows 1 to 4.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Table52_K3() As Double(,)
            Get
                'Table 52.K3 : Current- carrying capacity in ground for PVC insulated cables.
                If HD384_Table52_K3 Is Nothing Then
                    Dim K3Array(4, 15) As Double
                    '     Cabe Wire            1   2   3   4   5  6    7  8    9      10   11     12     13   14    15   16
                    '  1                        22 29   38   47   63    81 104 125  148   183    216   246    278  312   361  408
                    '  2                        18 24   31   39   52    67 86   103   122   151    179   203    230  258   297  336
                    '3                           26 34   44   56   73    95 121 146  173   213    252  287    324  363   419  474
                    '  4                        22 29   37   46   61    79 101 122  144   178    211  240    271  304   351  396


                    K3Array(0, 0) = 1.5
                    K3Array(0, 1) = 2.5
                    K3Array(0, 2) = 4
                    K3Array(0, 3) = 6
                    K3Array(0, 4) = 10
                    K3Array(0, 5) = 16
                    K3Array(0, 6) = 25
                    K3Array(0, 7) = 35
                    K3Array(0, 8) = 50
                    K3Array(0, 9) = 70
                    K3Array(0, 10) = 95
                    K3Array(0, 11) = 120
                    K3Array(0, 12) = 150
                    K3Array(0, 13) = 185
                    K3Array(0, 14) = 240
                    K3Array(0, 15) = 300
                    ' Example: column 1 (single-phase PVC) at size 16 reads K3Array(1, 5) = 81,
                    ' and column 2 (two- or three-phase PVC) at the same size reads 67.
                    K3Array(1, 0) = 22
                    K3Array(1, 1) = 29
                    K3Array(1, 2) = 38
                    K3Array(1, 3) = 47
                    K3Array(1, 4) = 63
                    K3Array(1, 5) = 81
                    K3Array(1, 6) = 104
                    K3Array(1, 7) = 125
                    K3Array(1, 8) = 148
                    K3Array(1, 9) = 183
                    K3Array(1, 10) = 216
                    K3Array(1, 11) = 246
                    K3Array(1, 12) = 278
                    K3Array(1, 13) = 312
                    K3Array(1, 14) = 361
                    K3Array(1, 15) = 408
                    K3Array(2, 0) = 18
                    K3Array(2, 1) = 24
                    K3Array(2, 2) = 31
                    K3Array(2, 3) = 39
                    K3Array(2, 4) = 52
                    K3Array(2, 5) = 67
                    K3Array(2, 6) = 86
                    K3Array(2, 7) = 103
                    K3Array(2, 8) = 122
                    K3Array(2, 9) = 151
                    K3Array(2, 10) = 179
                    K3Array(2, 11) = 203
                    K3Array(2, 12) = 230
                    K3Array(2, 13) = 258
                    K3Array(2, 14) = 297
                    K3Array(2, 15) = 336
                    K3Array(3, 0) = 26
                    K3Array(3, 1) = 34
                    K3Array(3, 2) = 44
                    K3Array(3, 3) = 56
                    K3Array(3, 4) = 73
                    K3Array(3, 5) = 95
                    K3Array(3, 6) = 121
                    K3Array(3, 7) = 146
                    K3Array(3, 8) = 173
                    K3Array(3, 9) = 213
                    K3Array(3, 10) = 252
                    K3Array(3, 11) = 287
                    K3Array(3, 12) = 324
                    K3Array(3, 13) = 363
                    K3Array(3, 14) = 419
                    K3Array(3, 15) = 474
                    K3Array(4, 0) = 22
                    K3Array(4, 1) = 29
                    K3Array(4, 2) = 37
                    K3Array(4, 3) = 46
                    K3Array(4, 4) = 61
                    K3Array(4, 5) = 79
                    K3Array(4, 6) = 101
                    K3Array(4, 7) = 122
                    K3Array(4, 8) = 144
                    K3Array(4, 9) = 178
                    K3Array(4, 10) = 211
                    K3Array(4, 11) = 240
                    K3Array(4, 12) = 271
                    K3Array(4, 13) = 304
                    K3Array(4, 14) = 351
                    K3Array(4, 15) = 396
                    HD384_Table52_K3 = K3Array

                End If
                Return HD384_Table52_K3
            End Get
        End Property
#End Region


    End Class


End Namespace
