' Models a cable grouping by one installation method (1 to 7) plus air, soil, tray and clearance
' settings, and from them derives derating factors, the current table to read and the texts and
' images that describe the case. Every public setter ends in HandleChange. Unless
' _lPreventAutoChanges is raised, HandleChange runs UpdateRestrictions to clamp the pole count and
' force a permitted method, may recalculate the attached cable, and always raises
' OnPropertyChange. fTheta, fH and fG read small inline arrays. GetTableWithCablesImax and
' GetTablesK1ColumnID pick a shared, lazily built table and a row id within it. Factory code
' raises the guard flag while it assigns fields and lowers it last.
Imports System.Drawing
Imports VelmeMex.DataTypes
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Physics
Imports VelmeMex.Reflection
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Units

Namespace Elements
    ''' <summary>
    ''' GroupingBase for the HD384 standard, in which the InstallationMethod value is the hub that
    ''' almost every factor, table, text and image choice branches on. Methods 6 and 7 count as
    ''' ground and every other value counts as air.
    ''' </summary>
    Public Class GroupingHD384
        Inherits GroupingBase

#Region " Enumerations "

        ''' <summary>
        ''' The numeric values matter. They are stored as integers in _InstallationMethod and
        ''' compared as the literals 1 to 7 in Initialize, ReferenceMethod and
        ''' GetInstallationMethodName. The Is... properties, fH and the table selectors group them
        ''' as 1–4, 5 and 6–7, so renumbering would change all of those.
        ''' </summary>
        Public Enum HD384_InstallationMethod
            InConduitsUnderPlaster = 1
            InConduitsOnWall = 2
            DirectlyUnderPlaster = 3
            DirectlyOnWall = 4
            OnCableTrays = 5
            InToGroundDirectly = 6
            InToGroundInDucts = 7
            ''' <summary>Names of the ground methods used by the cable dialog: the same values as InToGroundDirectly and InToGroundInDucts.</summary>
            BuriedDirectlyToEarth = InToGroundDirectly
            BuriedInDuct = InToGroundInDucts
        End Enum

#End Region

#Region " Fields "

        ''' <summary>
        ''' Created with -1, the value Initialize treats as unset. The constructor's
        ''' InitializeProperties then writes OnCableTrays (5), so a freshly constructed instance no
        ''' longer holds -1.
        ''' </summary>
        Private _InstallationMethod As New TInteger(-1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")
        ''' <summary>
        ''' _GroupingType and _AirInstallation are read only by Initialize, to derive a method from
        ''' a grouping type (1 or 2) and an air installation number when the method is still -1. No
        ''' member of this class writes to them.
        ''' </summary>
        Private _GroupingType As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")
        Private _SoilArrangement As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")
        Private _AirInstallation As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")
        ''' <summary>
        ''' Holds the HD384AirRackLayerings value that selects the variant in tables E4 and E5, the
        ''' tray branch of FindColumnFromTable52_K1_or_K2, the tray text in Description and the tray
        ''' image.
        ''' </summary>
        Private _AirRackLayering As New TInteger(1, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")
        ''' <summary>
        ''' An index from 1 to 5. SoilThermalResistivityValue maps it to a resistivity and
        ''' FindfkFromHD384Table52_D3 maps it to a factor. The 3 given here is overwritten with 4 by
        ''' InitializeProperties, which yields a resistivity of 2.5 and a factor of 1.0.
        ''' </summary>
        Private _SoilThermalResistivity As New TInteger(3, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", CType(1, SchemaInfo.PropType), "")

        ''' <summary>
        ''' Schema descriptors labelled fθ, fH and fG, each with default 1.0 and the N2 two-decimal
        ''' display format, matching the factor properties of the same names.
        ''' </summary>
        Private _fThetaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "fθ", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Private _fHSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "fH", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")
        Private _fGSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(1.0, "fG", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", CType(20, SchemaInfo.PropType), False, "")

#End Region

#Region " Strings "

        ''' <summary>
        ''' Shared cache of localized strings. It is loaded on the first Strings access from
        ''' ResexFile in the application language current at that moment, then kept for every
        ''' instance, so a later language change is not picked up by this class.
        ''' </summary>
        Private Shared _resx As Dictionary(Of String, String) = Nothing
        Private Shared ReadOnly Property Strings() As Dictionary(Of String, String)
            Get
                If _resx Is Nothing _
                Then _resx = ResourceFiles.LoadLocalizedObjectInfo(ResexFile, Applications.Application.Current.Language)
                Return _resx
            End Get
        End Property
        Private Shared ReadOnly Property GetString(ByVal Key As String) As String
            Get
                ' A missing key yields the literal text "Resource not found" instead of an
                ' exception, so each localized label below shows that text when its key is absent.
                If Not Strings.ContainsKey(Key) Then Return "Resource not found"
                Return Strings(Key)
            End Get
        End Property

#End Region

        ''' <summary>
        ''' Raises _lPreventAutoChanges around setup so the defaults written by InitializeProperties
        ''' go in without restriction checks or cable recalculation. The flag is lowered last so
        ''' that later setters react normally.
        ''' </summary>
        Public Sub New()
            _lPreventAutoChanges = True
            InitializeProperties()
            UpdateRestrictions("")
            _lPreventAutoChanges = False
        End Sub

#Region " Public Properties "

        ''' <summary>
        ''' Fills in a method only while it is still -1. Grouping type 1 with air installation 1 to
        ''' 5 maps straight to methods 1 to 5, and grouping type 2 with air installation 1 or 2 maps
        ''' to the ground methods 6 and 7. Any other pair falls back to DirectlyUnderPlaster (3);
        ''' for example, grouping type 2 with air installation 2 gives InToGroundInDucts (7). The
        ''' field is written directly, so HandleChange does not run before the base Initialize.
        ''' </summary>
        Public Overrides Sub Initialize()
            If _InstallationMethod.Value = -1 Then
                Select Case True
                    Case Me._GroupingType.Value = 1 AndAlso Me._AirInstallation.Value = 1
                        _InstallationMethod.Value = 1
                    Case Me._GroupingType.Value = 1 AndAlso Me._AirInstallation.Value = 2
                        _InstallationMethod.Value = 2
                    Case Me._GroupingType.Value = 1 AndAlso Me._AirInstallation.Value = 3
                        _InstallationMethod.Value = 3
                    Case Me._GroupingType.Value = 1 AndAlso Me._AirInstallation.Value = 4
                        _InstallationMethod.Value = 4
                    Case Me._GroupingType.Value = 1 AndAlso Me._AirInstallation.Value = 5
                        _InstallationMethod.Value = 5
                    Case Me._GroupingType.Value = 2 AndAlso Me._AirInstallation.Value = 1
                        _InstallationMethod.Value = 6
                    Case Me._GroupingType.Value = 2 AndAlso Me._AirInstallation.Value = 2
                        _InstallationMethod.Value = 7
                    Case Else
                        _InstallationMethod.Value = 3
                End Select
            End If
            MyBase.Initialize()
        End Sub

        ''' <summary>
        ''' CopyUtil.GetCopy builds the clone. The cable, cable type and library cable are then set
        ''' with the guard raised, so their setters do not start UpdateRestrictions or
        ''' CalculateCable on a half-built copy. _Cable receives the same object the source holds.
        ''' </summary>
        Public Overrides Function GetCopy() As GroupingBase
            Dim Clone = CopyUtil.GetCopy(Of GroupingHD384)(Me)
            Clone._lPreventAutoChanges = True
            Clone._Cable = _Cable
            Clone.CableType = CableType
            Clone.libCable = libCable
            Clone._lPreventAutoChanges = False
            Return Clone
        End Function

        ''' <summary>
        ''' Converts a legacy Grouping. Ground groupings become method 6 when the soil arrangement
        ''' is BunchedDirectlyOntoTheGround and method 7 otherwise, taking the circuit count from
        ''' SoilNoOfCables. Air groupings keep their four wall or plaster installations, send every
        ''' other installation to OnCableTrays, and take the count from AirNoOfCircuitsNumber.
        ''' </summary>
        Public Shared Function FromOldGrouping(ByVal Source As Grouping) As GroupingHD384
            Dim NewGrouping = New GroupingHD384
            ' With the guard up, none of the assignments below runs UpdateRestrictions. A method
            ' the cable type does not permit is therefore kept until the next change that reaches
            ' HandleChange with the guard down.
            NewGrouping._lPreventAutoChanges = True

            NewGrouping.CableType = Source.CableType
            NewGrouping.libCable = Source.libCable
            NewGrouping.libCablePEN = Source.libCablePEN
            NewGrouping._Cable = Source.GetCable
            NewGrouping.CablePoles = Source.CablePoles
            NewGrouping.PESeparateConductorCheck = Source.PESeparateConductorCheck

            ' The legacy GroupingType alone decides ground versus air, and only the matching
            ' branch consults the soil arrangement or the air installation.
            If Source.GroupingType = GroupingTypes.Ground Then
                Select Case Source.SoilArrangement
                    Case HD384SoilArrangements.BunchedDirectlyOntoTheGround
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.InToGroundDirectly
                    Case Else
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.InToGroundInDucts
                End Select
                ' The legacy cable count becomes NumberOfCircuits, which fH passes on to the E2
                ' and E3 lookups as the number of grouped circuits.
                NewGrouping.NumberOfCircuits = Source.SoilNoOfCables
            Else
                Select Case Source.AirInstallation
                    Case HD384AirInstallations.DirectlyOnWall
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.DirectlyOnWall
                    Case HD384AirInstallations.DirectlyUnderPlaster
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.DirectlyUnderPlaster
                    Case HD384AirInstallations.InConduitsOnWall
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.InConduitsOnWall
                    Case HD384AirInstallations.InConduitsUnderPlaster
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.InConduitsUnderPlaster
                    Case Else
                        NewGrouping.InstallationMethod = GroupingHD384.HD384_InstallationMethod.OnCableTrays
                End Select
                NewGrouping.NumberOfCircuits = Source.AirNoOfCircuitsNumber
            End If

            ' Air and soil settings are copied whatever the grouping type. Switching the new
            ' object between air and ground methods later therefore reuses the legacy values
            ' instead of this class's defaults.
            NewGrouping.AirTemperatureIndex = Source.AirTemperatureIndex
            NewGrouping.SoilTemperatureIndex = Source.SoilTemperatureIndex
            NewGrouping.AirClearance = Source.AirClearance
            NewGrouping.AirRackLayering = Source.AirRackLayering
            NewGrouping.AirArrangement = Source.AirArrangement
            NewGrouping.SoilthermalResistivityIndex = Source.SoilthermalResistivityIndex
            NewGrouping.NumberOfCableTrays = Source.AirNoOfCableTrays
            NewGrouping.SoilConduitCableClearance = Source.SoilConduitCableClearance
            NewGrouping.SoilPlainCableClearance = Source.SoilPlainCableClearance
            NewGrouping.AirSingleCoreCableArrangment = Source.AirSingleCoreCableArrangment
            NewGrouping._lPreventAutoChanges = False
            Return NewGrouping
        End Function

#End Region

#Region "Properties and Methods inherited from MyBase "

        Public Overrides ReadOnly Property Standard() As ElectricalStandard
            Get
                Return ElectricalStandard.HD384
            End Get
        End Property

        ''' <summary>
        ''' Reads cast the stored integer straight to the enum, so -1 or any unlisted value comes
        ''' back unchanged. Writes go through HandleChange, whose UpdateRestrictions may replace a
        ''' method the current cable type does not allow.
        ''' </summary>
        Public Property InstallationMethod() As HD384_InstallationMethod
            Get
                Return CType(_InstallationMethod.Value, HD384_InstallationMethod)
            End Get
            Set(ByVal Value As HD384_InstallationMethod)
                _InstallationMethod.Value = Value
                HandleChange(NameOf(InstallationMethod))
            End Set
        End Property

        ''' <summary>
        ''' Looks up the localized text whose key equals the member name for methods 1 to 7. Any
        ''' other value, such as the unset -1, returns the marker "!!!".
        ''' </summary>
        Public Overrides ReadOnly Property ReferenceMethod() As String
            Get
                Dim Str = "!!!"
                Select Case InstallationMethod
                    Case 1 : Str = GetString("InConduitsUnderPlaster")
                    Case 2 : Str = GetString("InConduitsOnWall")
                    Case 3 : Str = GetString("DirectlyUnderPlaster")
                    Case 4 : Str = GetString("DirectlyOnWall")
                    Case 5 : Str = GetString("OnCableTrays")
                    Case 6 : Str = GetString("InToGroundDirectly")
                    Case 7 : Str = GetString("InToGroundInDucts")
                End Select
                Return Str
            End Get
        End Property

        Public Overrides ReadOnly Property ResourceFile() As String
            Get
                Return ResexFile
            End Get
        End Property

        Public Property AirRackLayering() As HD384AirRackLayerings
            Get
                Return CType(_AirRackLayering.Value, HD384AirRackLayerings)
            End Get
            Set(ByVal Value As HD384AirRackLayerings)
                _AirRackLayering.Value = Value
                HandleChange(NameOf(AirRackLayering))
            End Set
        End Property

        ''' <summary>
        ''' Converts the resistivity index into the K*m/W figure printed by Description: indices 1
        ''' to 5 give 1.0, 1.5, 2.0, 2.5 and 3.0, and any other index falls back to 2.0. For
        ''' example, the default index 4 prints "2.5 K*m/W".
        ''' </summary>
        Public ReadOnly Property SoilThermalResistivityValue() As Double
            Get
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
                    Case Else : Return 2.0
                End Select
            End Get
        End Property

        ''' <summary>
        ''' The same index that SoilThermalResistivityValue reads. FindfkFromHD384Table52_D3 uses it
        ''' minus one as an array position, so there it must stay within 1 to 5.
        ''' </summary>
        Public Property SoilthermalResistivityIndex() As HD384SoilThermalResistivityIndex
            Get
                Return CType(_SoilThermalResistivity.Value, HD384SoilThermalResistivityIndex)
            End Get
            Set(ByVal Value As HD384SoilThermalResistivityIndex)
                _SoilThermalResistivity.Value = Value
                HandleChange(NameOf(SoilthermalResistivityIndex))
            End Set
        End Property

        ''' <summary>
        ''' True only for single-pole cables, the case that Description, fH, the tray column choice
        ''' and the images treat as single-core formations.
        ''' </summary>
        Public ReadOnly Property IsCableFormationSinglePole() As Boolean
            Get
                Return (CablePoles = 1)
            End Get
        End Property

        ''' <summary>
        ''' The ground clearance input depends on the method. Ducts use SoilConduitCableClearance
        ''' (the E3 tables and the duct text), and direct burial uses SoilPlainCableClearance (table
        ''' E2 and the cable text).
        ''' </summary>
        Public ReadOnly Property IsPipeClearanceAvailable() As Boolean
            Get
                Return (InstallationMethod = HD384_InstallationMethod.InToGroundInDucts)
            End Get
        End Property

        Public ReadOnly Property IsCableClearanceAvailable() As Boolean
            Get
                Return (InstallationMethod = HD384_InstallationMethod.InToGroundDirectly)
            End Get
        End Property

        ''' <summary>
        ''' Methods 1 to 4, whose grouping factor comes from FindfHFromHD384Table52_E1 and whose
        ''' current table is K1.
        ''' </summary>
        Public ReadOnly Property IsInstallationMethod_ABC() As Boolean
            Get
                Return (InstallationMethod = HD384_InstallationMethod.InConduitsUnderPlaster OrElse
                       InstallationMethod = HD384_InstallationMethod.InConduitsOnWall OrElse
                       InstallationMethod = HD384_InstallationMethod.DirectlyOnWall OrElse
                       InstallationMethod = HD384_InstallationMethod.DirectlyUnderPlaster)
            End Get
        End Property

        ''' <summary>
        ''' The two ground methods, the same set that GetGroupingType reports as Ground.
        ''' </summary>
        Public ReadOnly Property IsInstallationMethod_D() As Boolean
            Get
                Return (InstallationMethod = HD384_InstallationMethod.InToGroundDirectly OrElse
                       InstallationMethod = HD384_InstallationMethod.InToGroundInDucts)
            End Get
        End Property

        ''' <summary>
        ''' Method 5 alone. It is the only method whose results depend on tray count, rack layering
        ''' and single-core formation.
        ''' </summary>
        Public ReadOnly Property IsInstallationMethod_EF() As Boolean
            Get
                Return (InstallationMethod = HD384_InstallationMethod.OnCableTrays)
            End Get
        End Property

        ''' <summary>
        ''' True only for a three-phase system whose cable has 1 or 4 poles; any other phase count
        ''' or pole count gives False.
        ''' </summary>
        Public ReadOnly Property PermitedSeperateEarthing() As Boolean
            Get
                Return If(Phases = 3 And (CablePoles = 1 Or CablePoles = 4), True, False)
            End Get
        End Property

        ''' <summary>
        ''' Each read builds a new preset: the NYA cable type, AmbientAirTemperatureIndex.Degrees30,
        ''' conduits under plaster, touching, line formation, one circuit and horizontal racks. The
        ''' guard is raised during setup, so these setters skip UpdateRestrictions and cable
        ''' recalculation on the fresh object.
        ''' </summary>
        Public Shared ReadOnly Property LowVoltageGrouping() As GroupingHD384
            Get
                Dim LowVoltageGroup = New GroupingHD384
                LowVoltageGroup._lPreventAutoChanges = True
                LowVoltageGroup.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.NYA)
                LowVoltageGroup.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
                LowVoltageGroup.InstallationMethod = HD384_InstallationMethod.InConduitsUnderPlaster
                LowVoltageGroup.AirClearance = AirClearances.Touching
                LowVoltageGroup.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
                LowVoltageGroup.NumberOfCircuits = 1
                LowVoltageGroup.AirRackLayering = HD384AirRackLayerings.OnLayerHorizontalRacks
                LowVoltageGroup._lPreventAutoChanges = False
                Return LowVoltageGroup
            End Get
        End Property

        ''' <summary>
        ''' Medium-voltage counterpart built the same way on each read, with the N2XSY cable type
        ''' placed on cable trays and the same air settings, returned typed as GroupingBase.
        ''' </summary>
        Public Shared ReadOnly Property MediumVoltageGrouping() As GroupingBase
            Get
                Dim MediumVoltage = New GroupingHD384
                MediumVoltage._lPreventAutoChanges = True
                MediumVoltage.CableType = Libraries.Cables.SharedLib.GetCableType(CableTypeIndex.N2XSY)
                MediumVoltage.AirTemperatureIndex = AmbientAirTemperatureIndex.Degrees30
                MediumVoltage.InstallationMethod = HD384_InstallationMethod.OnCableTrays
                MediumVoltage.AirClearance = AirClearances.Touching
                MediumVoltage.AirSingleCoreCableArrangment = SingleCoreCableFormations.Line
                MediumVoltage.NumberOfCircuits = 1
                MediumVoltage.AirRackLayering = HD384AirRackLayerings.OnLayerHorizontalRacks
                MediumVoltage.NumberOfCircuits = 1
                MediumVoltage._lPreventAutoChanges = False
                Return MediumVoltage
            End Get
        End Property

        ''' <summary>
        ''' Maps a method to the AirMessage2 text family that Description uses for methods 1 to 4.
        ''' Methods 1 to 5 map to keys 2a to 2e, and the two ground methods map to 2f and 2g as
        ''' listed. An unlisted value returns " !!!" with a leading space.
        ''' </summary>
        Public Shared ReadOnly Property GetInstallationMethodName(ByVal im As GroupingHD384.HD384_InstallationMethod) As String
            Get
                Dim Str As String = " !!!"
                Select Case im
                    Case 1 : Str = GetString("AirMessage2a")
                    Case 2 : Str = GetString("AirMessage2b")
                    Case 3 : Str = GetString("AirMessage2c")
                    Case 4 : Str = GetString("AirMessage2d")
                    Case 5 : Str = GetString("AirMessage2e")
                    Case 7 : Str = GetString("AirMessage2f")
                    Case 6 : Str = GetString("AirMessage2g")
                End Select
                Return Str
            End Get
        End Property

        ''' <summary>
        ''' Builds a new list on every read, in a fixed order whose first entry is
        ''' InConduitsUnderPlaster in both branches; UpdateRestrictions relies on that entry as its
        ''' fallback. Insulated wire allows only the two conduit methods, while other cable types
        ''' add the direct, tray and, when permitted, ground methods. For example, an insulated wire
        ''' set to OnCableTrays is not in its two-entry list and is moved to method 1.
        ''' </summary>
        Public ReadOnly Property PermitedInstallationMethods() As List(Of HD384_InstallationMethod)
            Get
                Dim lst = New List(Of HD384_InstallationMethod)
                If CableType.IsInsulatedWire Then
                    lst.Add(HD384_InstallationMethod.InConduitsUnderPlaster)
                    lst.Add(HD384_InstallationMethod.InConduitsOnWall)
                Else
                    lst.Add(HD384_InstallationMethod.InConduitsUnderPlaster)
                    lst.Add(HD384_InstallationMethod.InConduitsOnWall)
                    lst.Add(HD384_InstallationMethod.DirectlyUnderPlaster)
                    lst.Add(HD384_InstallationMethod.DirectlyOnWall)
                    lst.Add(HD384_InstallationMethod.OnCableTrays)
                    ' Ground methods are offered only when InstallationInGound is true. Without
                    ' them, a ground grouping is moved to method 1 at the next restriction check.
                    If CableType.InstallationInGound Then
                        lst.Add(HD384_InstallationMethod.InToGroundDirectly)
                        lst.Add(HD384_InstallationMethod.InToGroundInDucts)
                    End If
                End If
                Return lst
            End Get
        End Property

#End Region

#Region "Private Methods"

        ''' <summary>
        ''' Writes defaults straight into the fields, so no setter or HandleChange runs: one
        ''' circuit, OnCableTrays, and the first option for rack layering, clearance, positioning,
        ''' arrangement and both soil clearances.
        ''' </summary>
        Protected Overrides Sub InitializeProperties()
            ' Base defaults are applied first, so the values below override any the base sets for
            ' the same fields.
            MyBase.InitializeProperties()

            _NumberOfCircuits.Value = 1
            ' OnCableTrays replaces the -1 from the field initializer, so Initialize's derivation
            ' does not apply to a freshly constructed object.
            _InstallationMethod.Value = HD384_InstallationMethod.OnCableTrays

            _AirRackLayering.Value = 1
            _AirClearance.Value = 1
            _AirPositioning.Value = 1
            _AirArrangement.Value = 1
            ' Soil resistivity and soil temperature are set to index 4, the position that gives
            ' factor 1.0 in tables D3 and D2.
            _SoilThermalResistivity.Value = 4
            _SoilTemperature.Value = 4
            _SoilConduitCableClearance.Value = 1
            _SoilPlainCableClearance.Value = 1

        End Sub

        ''' <summary>
        ''' Does nothing while the guard is up. Otherwise it lets the base apply its rules, then
        ''' raises the guard while it clamps the pole count and swaps a non-permitted method for the
        ''' first permitted one. The guard stops that InstallationMethod assignment from re-entering
        ''' UpdateRestrictions through HandleChange, although OnPropertyChange still fires for it.
        ''' </summary>
        Protected Overrides Sub UpdateRestrictions(ByVal PropertyName As String)
            If _lPreventAutoChanges Then Exit Sub
            MyBase.UpdateRestrictions(PropertyName)
            _lPreventAutoChanges = True
            ' Keeps the library pole count within 1 to 5; for example, 0 becomes 1 and 7 becomes
            ' 5.
            If _libCablePoles.Value < 1 Then _libCablePoles.Value = 1
            If _libCablePoles.Value > 5 Then _libCablePoles.Value = 5
            ' For example, InToGroundDirectly on a cable type that disallows ground installation
            ' is not in the rebuilt list and becomes InConduitsUnderPlaster here.
            If Not PermitedInstallationMethods.Contains(InstallationMethod) Then _
                InstallationMethod = PermitedInstallationMethods(0)
            ' This point is reached only when the method was entered with the guard down, so
            ' lowering it restores the state found on entry.
            _lPreventAutoChanges = False
        End Sub

        ''' <summary>
        ''' The only route through which setters react. With the guard down, it first enforces
        ''' restrictions, then recalculates the cable for pole-count and separate-PE changes; a
        ''' libCable change recalculates only when the cable's ManuallyFlag is set. OnPropertyChange
        ''' is raised in every case, whether the guard is up or not.
        ''' </summary>
        Protected Overrides Sub HandleChange(ByVal PropertyName As String)
            If Not _lPreventAutoChanges Then
                UpdateRestrictions(PropertyName)
                ' Names are compared in lower case, so NameOf results in any casing match. Each
                ' case label must be the lower-cased property name.
                Select Case PropertyName.ToLowerInvariant
                    Case "cablepoles",
                         "peseparateconductorcheck",
                         "peseparateconductormanually"
                        ' CType requires _Cable to hold a Cable at this point.
                        CType(_Cable, Cable).CalculateCable(True, False)
                    Case "libcable"
                        If CType(_Cable, Cable).ManuallyFlag Then CType(_Cable, Cable).CalculateCable(True, False)
                End Select
            End If
            OnPropertyChange(PropertyName)
        End Sub

#End Region

#Region "Properties and Methods related to HD384 "

        ''' <summary>
        ''' Only methods 6 and 7 count as ground. Every other value, including -1 and the tray
        ''' method, is air, and that choice steers fTheta, fG, AmbientTemperature and
        ''' TableFactorThita.
        ''' </summary>
        Public Overrides ReadOnly Property GetGroupingType() As GroupingTypes
            Get
                Select Case InstallationMethod
                    Case HD384_InstallationMethod.InToGroundDirectly,
                         HD384_InstallationMethod.InToGroundInDucts 'Ground Installations
                        Return GroupingTypes.Ground
                    Case Else 'All other installations
                        Return GroupingTypes.Air
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Follows GetGroupingType: a ground method returns the soil temperature in Celsius and
        ''' ignores the air setting, and every other method does the reverse.
        ''' </summary>
        Public Overrides ReadOnly Property AmbientTemperature() As Integer
            Get
                If GetGroupingType = GroupingTypes.Ground Then
                    Return Me.SoilTemperatureInCelcius
                Else
                    Return Me.AirTemperatureInCelcius
                End If
            End Get
        End Property

        ''' <summary>
        ''' Builds up to seven localized lines in fixed slots and skips any slot left empty, so the
        ''' list length varies by case. Slot 5 is filled only for single-core cables on trays. For
        ''' example, a tray method with a multi-core cable, touching, horizontal racks, 2 circuits
        ''' and 1 tray gives six lines: cable in air, air temperature, tray text 2a, cables
        ''' touching, the multi-core count 2 and the tray count 1.
        ''' </summary>
        Public Overrides ReadOnly Property Description() As ExtendedList(Of String)
            Get
                Dim lst = New ExtendedList(Of String)

                Dim strMessage1 As String = ""
                Dim strMessage2 As String = ""
                Dim strMessage3 As String = ""
                Dim strMessage4 As String = ""
                Dim strMessage5 As String = ""
                Dim strMessage6 As String = ""
                Dim strMessage7 As String = ""

                Select Case InstallationMethod
                    Case HD384_InstallationMethod.InToGroundDirectly,
                         HD384_InstallationMethod.InToGroundInDucts
                        ' In this branch AmbientTemperature returns the soil value, and the
                        ' resistivity is printed with one decimal; index 4, for example, prints
                        ' 2.5.
                        strMessage1 = GetString("CableInTheGround")
                        strMessage2 = GetString("GroundTemperature") & " = " & AmbientTemperature.ToString & "°C"
                        strMessage3 = GetString("SoilThermalResistivity") & " = " &
                        SoilThermalResistivityValue.ToString("N1") & " K*m/W"
                        If InstallationMethod = HD384_InstallationMethod.InToGroundDirectly Then
                            strMessage4 = GetString("GroundMessage3b")
                        Else
                            strMessage4 = GetString("GroundMessage3a")
                        End If
                        ' Single-pole cables are counted as systems and others as multi-core
                        ' cables; the same NumberOfCircuits value is shown either way.
                        If CablePoles = 1 Then
                            strMessage6 = GetString("NumberOfSystemsFromSingleCoreCables") & " = " & NumberOfCircuits
                        Else
                            strMessage6 = GetString("NumberOfMultiCoreCables") & " = " & NumberOfCircuits
                        End If
                        ' Direct burial describes the cable-to-cable clearance and ducts describe
                        ' the duct-to-duct clearance. A clearance outside the listed cases leaves
                        ' slot 7 empty, and that line is omitted.
                        If InstallationMethod = HD384_InstallationMethod.InToGroundDirectly Then
                            ' The same SoilPlainCableClearance value serves as the 1-to-5 column
                            ' position in FindfHFromHD384Table52_E2.
                            Select Case SoilPlainCableClearance
                                Case GroundCableToCableClearances.Touching
                                    strMessage7 = GetString("CablesTouching")
                                Case GroundCableToCableClearances.OneOutsideDiameter
                                    strMessage7 = GetString("CableToCableClearanceOneCableDiameter")
                                Case GroundCableToCableClearances.Disctance12_5cm
                                    strMessage7 = GetString("CableToCableClearance") & " = 12.5 cm"
                                Case GroundCableToCableClearances.Disctance25cm
                                    strMessage7 = GetString("CableToCableClearance") & " = 25 cm"
                                Case GroundCableToCableClearances.Disctance50cm
                                    strMessage7 = GetString("CableToCableClearance") & " = 50 cm"
                            End Select
                        Else
                            ' SoilConduitCableClearance likewise serves as the 1-to-4 column
                            ' position in both E3 lookups.
                            Select Case SoilConduitCableClearance
                                Case GroundDuctToDuctClearances.Touching
                                    strMessage7 = GetString("DuctsTouching")
                                Case GroundDuctToDuctClearances.Disctance25cm
                                    strMessage7 = GetString("DuctToDuctClearance") & " = 25 cm"
                                Case GroundDuctToDuctClearances.Disctance50cm
                                    strMessage7 = GetString("DuctToDuctClearance") & " = 50 cm"
                                Case GroundDuctToDuctClearances.Disctance100cm
                                    strMessage7 = GetString("DuctToDuctClearance") & " = 100 cm"
                            End Select
                        End If

                    Case HD384_InstallationMethod.OnCableTrays
                        strMessage1 = GetString("CableInAIR")
                        strMessage2 = GetString("AirTemperature") & " = " & AmbientTemperature.ToString & "°C"

                        ' Slot 3 names the rack layering; a layering outside the three listed
                        ' leaves it empty.
                        Select Case AirRackLayering
                            Case HD384AirRackLayerings.OnLayerHorizontalRacks
                                strMessage3 = GetString("AirMessageCableTray2a")
                            Case HD384AirRackLayerings.OnLayerVerticalRacks
                                strMessage3 = GetString("AirMessageCableTray2b")
                            Case HD384AirRackLayerings.OnLayerRacks
                                strMessage3 = GetString("AirMessageCableTray2c")
                        End Select

                        ' Single-core cables report their formation in slot 4 and their spacing in
                        ' slot 5. Multi-core cables report spacing in slot 4 and leave slot 5
                        ' empty.
                        If CablePoles = 1 Then 'Single Core Cables
                            Select Case AirSingleCoreCableArrangment
                                Case SingleCoreCableFormations.Line
                                    strMessage4 = GetString("SingleCoreCablesInLineFormation")
                                    Select Case AirClearance
                                        Case AirClearances.Spaced
                                            strMessage5 = GetString("CablesSpaced")
                                        Case AirClearances.Touching
                                            strMessage5 = GetString("CablesTouching")
                                    End Select
                                Case SingleCoreCableFormations.Trefoil
                                    strMessage4 = GetString("SingleCoreCablesInTrefoilFormation")
                                    Select Case AirClearance
                                        Case AirClearances.Spaced
                                            strMessage5 = GetString("CablesSpaced")
                                        Case AirClearances.Touching
                                            strMessage5 = GetString("CablesTouching")
                                    End Select
                            End Select
                            strMessage6 = GetString("NumberOfSystemsFromSingleCoreCables") & " = " & NumberOfCircuits
                        Else 'Multi Core Cables
                            Select Case AirClearance
                                Case AirClearances.Spaced
                                    strMessage4 = GetString("CablesSpaced")
                                Case AirClearances.Touching
                                    strMessage4 = GetString("CablesTouching")
                            End Select
                            strMessage6 = GetString("NumberOfMultiCoreCables") & " = " & NumberOfCircuits
                        End If
                        ' The tray count is printed for every tray grouping and is the same value
                        ' that selects the row in E4 and E5.
                        strMessage7 = GetString("NumberOfCableTrays") & " = " & NumberOfCableTrays
                    ' Methods 1 to 4 and any other value reach this branch. For a value outside 1
                    ' to 4, such as -1, slot 3 stays empty while the air temperature and circuit
                    ' count are still listed.
                    Case Else '1 To 4
                        strMessage1 = GetString("CableInAIR")
                        strMessage2 = GetString("AirTemperature") & " = " & AmbientTemperature.ToString & "°C"

                        Select Case InstallationMethod
                            Case HD384_InstallationMethod.InConduitsUnderPlaster
                                strMessage3 = GetString("AirMessage2a")
                            Case HD384_InstallationMethod.InConduitsOnWall
                                strMessage3 = GetString("AirMessage2b")
                            Case HD384_InstallationMethod.DirectlyUnderPlaster
                                strMessage3 = GetString("AirMessage2c")
                            Case HD384_InstallationMethod.DirectlyOnWall
                                strMessage3 = GetString("AirMessage2d")
                        End Select

                        ' This is the same AirArrangement value that selects the row of table E1,
                        ' so the text and the factor stay consistent.
                        Select Case AirArrangement
                            Case AirArrangements.BunchedDirectlyOnWall
                                strMessage4 = GetString("AirMessage3a")
                            Case AirArrangements.OnLayerOnWall_WithContact
                                strMessage4 = GetString("AirMessage3b")
                            Case AirArrangements.OnLayerOnWall_WithClearance
                                strMessage4 = GetString("AirMessage3c")
                            Case AirArrangements.OnLayerUnderCeiling_WithContact
                                strMessage4 = GetString("AirMessage3d")
                            Case AirArrangements.OnLayerUnderCeiling_WithClearance
                                strMessage4 = GetString("AirMessage3e")
                        End Select

                        ' Methods 1 to 4 print a plain circuit count, without the single-core or
                        ' multi-core wording of the other branches.
                        strMessage6 = GetString("NumberOfCircuits") & " = " & NumberOfCircuits.ToString
                End Select

                ' Slots are appended in numeric order and empty ones are dropped, which keeps the
                ' line order stable across all cases.
                If strMessage1 <> "" Then lst.Add(strMessage1)
                If strMessage2 <> "" Then lst.Add(strMessage2)
                If strMessage3 <> "" Then lst.Add(strMessage3)
                If strMessage4 <> "" Then lst.Add(strMessage4)
                If strMessage5 <> "" Then lst.Add(strMessage5)
                If strMessage6 <> "" Then lst.Add(strMessage6)
                If strMessage7 <> "" Then lst.Add(strMessage7)

                Return lst

            End Get
        End Property

        Public Overrides ReadOnly Property fTheta() As Double
            Get
                ' Because the choice follows GetGroupingType, every non-ground value, the tray
                ' method included, uses the air temperature index.
                If GetGroupingType() = GroupingTypes.Air Then
                    Return Findf8FromHD384Table52_D1() 'Table 52-D1
                Else 'Ground
                    Return Findf8FromHD384Table52_D2() 'Table 52-D2
                End If
            End Get
        End Property

        ''' <summary>
        ''' Chooses the grouping factor by method. Trays use E5 for single-pole cables and E4
        ''' otherwise. Ground installations with one circuit return 1.0 without a lookup; direct
        ''' burial uses E2, and ducts use E3_A for multi-pole and E3_B for single-pole cables. For
        ''' example, ducts with 4 poles, 3 circuits and clearance index 2 read 0.85 from E3_A.
        ''' </summary>
        Public Overrides ReadOnly Property fH() As Double
            Get
                Dim Factorf = 1.0

                Select Case InstallationMethod
                    Case HD384_InstallationMethod.OnCableTrays 'Installation Methods E,F
                        Select Case CablePoles
                            Case 1 'Single Core Cables 
                                Factorf = FindfHFromHD384Table52_E5() 'Table 52-E5
                            Case Else 'Multi Core Cables
                                Factorf = FindfHFromHD384Table52_Ε4() 'Table 52-E4
                        End Select

                    Case HD384_InstallationMethod.InToGroundDirectly,
                         HD384_InstallationMethod.InToGroundInDucts 'Ground Installations

                        ' A single ground circuit returns 1.0 directly. The E2 and E3 lookups
                        ' would also give 1.0 for it, since each begins with the same test.
                        If NumberOfCircuits = 1 Then
                            Factorf = 1.0
                        Else
                            ' Every ground value other than direct burial reaches the duct tables.
                            Select Case InstallationMethod
                                Case HD384_InstallationMethod.InToGroundDirectly '6
                                    Factorf = FindfHFromHD384Table52_E2() 'Table 52-E2
                                Case Else 'HD384_InstallationMethod.InToGroundInDucts 7
                                    If CablePoles > 1 Then
                                        Factorf = FindfHFromHD384Table52_E3_A()
                                    Else
                                        Factorf = FindfHFromHD384Table52_E3_B()
                                    End If
                            End Select
                        End If

                    Case Else 'Installaion Methods A,B,C,D,F
                        ' Methods 1 to 4 and the unset -1 both read E1.
                        Factorf = FindfHFromHD384Table52_E1() ' Table 52-E1
                End Select
                Return Factorf
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorH() As String
            Get
                ' The default label covers methods 1 to 4 and any unlisted value, matching fH's
                ' fallback to E1. The labels are literal strings and are not taken from the
                ' localized resources.
                Dim strTable As String = "Πίνακας 52-E1" '1.00 
                Select Case InstallationMethod
                    Case HD384_InstallationMethod.InToGroundDirectly
                        strTable = "Πίνακας 52-E2"
                    Case HD384_InstallationMethod.InToGroundInDucts
                        strTable = "Πίνακας 52-E3"
                    Case HD384_InstallationMethod.OnCableTrays
                        ' Uses the same single-pole test as fH, so the label always names the tray
                        ' table that produced the factor. In the ground single-circuit case the
                        ' label still names E2 or E3, although fH returned 1.0 without reading a
                        ' table.
                        If CablePoles = 1 Then
                            strTable = "Πίνακας 52-E5"
                        Else
                            strTable = "Πίνακας 52-E4"
                        End If
                End Select
                Return strTable
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorThita() As String
            Get
                ' Uses the same ground/air split as fTheta, so the label matches the table fTheta
                ' reads.
                If Me.GetGroupingType = Elements.GroupingTypes.Ground Then
                    Return "Πίνακας 52-Δ2"
                Else
                    Return "Πίνακας 52-Δ1"
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorG() As String
            Get
                ' The label does not vary, although fG reads table Δ3 only for ground groupings.
                Return "Πίνακας 52-Δ3"
            End Get
        End Property

        Public Overrides ReadOnly Property TableFactorD() As String
            Get
                ' Constant placeholder text, including its trailing space, consistent with fd
                ' always returning 1.
                Return "Table N/A "
            End Get
        End Property

        Public Overrides ReadOnly Property fG() As Double
            Get
                'fk
                If Me.GetGroupingType = Elements.GroupingTypes.Ground Then
                    Return Me.FindfkFromHD384Table52_D3
                Else
                    Return 1
                End If
            End Get
        End Property

        ''' <summary>
        ''' Always 1 for this standard, so it never changes a result it is multiplied into.
        ''' </summary>
        Public Overrides ReadOnly Property fd() As Double
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Supplies the K table number printed by TableNameUsedToGetImax. Its split (2 for trays, 3
        ''' for ground, 1 otherwise) must stay in step with GetTableWithCablesImax.
        ''' </summary>
        Public Function GetTablesKNumber() As Integer
            Select Case InstallationMethod
                Case HD384_InstallationMethod.OnCableTrays
                    Return 2
                Case HD384_InstallationMethod.InToGroundDirectly,
                     HD384_InstallationMethod.InToGroundInDucts
                    Return 3
                Case Else
                    Return 1
            End Select
        End Function

        ''' <summary>
        ''' A Conductor value of 0 selects the copper tables and any other value selects the
        ''' aluminium ones. Within each set, the method picks K2 for trays, K3 for ground and K1
        ''' otherwise. K1 and K2 have nine value rows below the size row, matching the K1/K2 ids 1
        ''' to 9; K3 has four, matching its ids 1 to 4. The returned arrays are shared by every
        ''' instance, so callers must not write into them.
        ''' </summary>
        Public Overrides Function GetTableWithCablesImax() As Double(,)
            Select Case CableType.Conductor
                Case 0
                    Select Case InstallationMethod
                        Case HD384_InstallationMethod.OnCableTrays
                            Return GetHD384_Copper_Table52_K2
                        Case HD384_InstallationMethod.InToGroundDirectly,
                             HD384_InstallationMethod.InToGroundInDucts
                            Return GetHD384_Copper_Table52_K3
                        Case Else
                            Return GetHD384_Copper_Table52_K1
                    End Select
                Case Else
                    Select Case InstallationMethod
                        Case HD384_InstallationMethod.OnCableTrays
                            Return GetHD384_Aluminium_Table52_K2
                        Case HD384_InstallationMethod.InToGroundDirectly,
                             HD384_InstallationMethod.InToGroundInDucts
                            Return GetHD384_Aluminium_Table52_K3
                        Case Else
                            Return GetHD384_Aluminium_Table52_K1
                    End Select
            End Select
        End Function

        ''' <summary>
        ''' Cables whose CableRatedVoltage.V2 exceeds 1.0, and solar cables, are reported as
        ''' manufacturer data instead of a table reference. Otherwise the text is built from
        ''' GetTablesKNumber and GetTablesK1ColumnID. For example, the tray method with a
        ''' single-pole, spaced, PVC cable on horizontal racks gives "Table 52-K2, Column 7", with
        ''' the localized words for Table and Column.
        ''' </summary>
        Public Overrides ReadOnly Property TableNameUsedToGetImax() As String
            Get
                If CableType.CableRatedVoltage.V2 > 1.0 Then Return "Manufacturer data"
                If CableType.IsSolarCable Then Return "Manufacturer data"
                Return GetString("Table") & " 52-K" & GetTablesKNumber.ToString & ", " & GetString("Column") & " " &
                GetTablesK1ColumnID.ToString
            End Get
        End Property

        ''' <summary>
        ''' Ground methods take the K3 id, which is always 1 to 4. Other methods take the K1/K2 id,
        ''' and a 0 from an unmatched branch becomes 1 for trays and 4 otherwise. For example, the
        ''' unset method -1 matches no branch, so it returns 0 and becomes 4.
        ''' </summary>
        Public Overrides Function GetTablesK1ColumnID() As Integer
            Dim number As Integer
            Select Case InstallationMethod
                Case HD384_InstallationMethod.InToGroundDirectly,
                     HD384_InstallationMethod.InToGroundInDucts
                    number = FindColumnFromTable52_K3()
                Case Else
                    number = FindColumnFromTable52_K1_or_K2()
                    If InstallationMethod = HD384_InstallationMethod.OnCableTrays Then
                        If number = 0 Then number = 1
                    Else
                        If number = 0 Then number = 4
                    End If
            End Select
            Return number
        End Function

        ''' <summary>
        ''' Chooses the id by method, then by phase or pole count, cable kind and insulation; any
        ''' insulation other than PVC takes the second option. For example, conduits on a wall with
        ''' three phases and a PVC cable that is not insulated wire gives 3, and the same with a
        ''' single phase gives 4. Combinations that are not covered leave the default 0.
        ''' </summary>
        Private Function FindColumnFromTable52_K1_or_K2() As Integer
            Dim ColumnID As Integer

            Select Case InstallationMethod
                Case HD384_InstallationMethod.InConduitsUnderPlaster
                    ' For the two conduit methods, the insulated-wire test is checked before the
                    ' insulation test, so insulated wire ignores PVC versus other insulation.
                    Select Case Phases
                        Case 1
                            If CableType.IsInsulatedWire Then
                                ColumnID = 3
                            Else
                                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                                    ColumnID = 2
                                Else 'Rubber InsulationConductor
                                    ColumnID = 5
                                End If
                            End If
                        Case Else
                            If CableType.IsInsulatedWire Then
                                ColumnID = 2
                            Else
                                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                                    ColumnID = 1
                                Else 'Rubber InsulationConductor
                                    ColumnID = 4
                                End If
                            End If
                    End Select
                Case HD384_InstallationMethod.InConduitsOnWall
                    Select Case Phases
                        Case 1
                            If CableType.IsInsulatedWire Then
                                ColumnID = 5
                            Else
                                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                                    ColumnID = 4
                                Else 'Rubber InsulationConductor
                                    ColumnID = 8
                                End If
                            End If
                        Case Else
                            If CableType.IsInsulatedWire Then
                                ColumnID = 4
                            Else
                                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                                    ColumnID = 3
                                Else 'Rubber InsulationConductor
                                    ColumnID = 6
                                End If
                            End If
                    End Select
                ' The direct methods do not consider insulated wire, only the phase count and the
                ' insulation.
                Case HD384_InstallationMethod.DirectlyUnderPlaster
                    Select Case Phases
                        Case 1
                            If Insulation = CableInsulation.PVC Then
                                ColumnID = 3
                            Else
                                ColumnID = 6
                            End If
                        Case Else
                            If Insulation = CableInsulation.PVC Then
                                ColumnID = 2
                            Else
                                ColumnID = 5
                            End If
                    End Select
                Case HD384_InstallationMethod.DirectlyOnWall
                    Select Case Phases
                        Case 1
                            If Insulation = CableInsulation.PVC Then
                                ColumnID = 6
                            Else
                                ColumnID = 9
                            End If
                        Case Else
                            If Insulation = CableInsulation.PVC Then
                                ColumnID = 5
                            Else
                                ColumnID = 8
                            End If
                    End Select
                ' On trays, the first split is by pole count. Single-pole cables depend on
                ' spacing, rack layering, phases and, for non-PVC touching multi-phase cables,
                ' line or trefoil formation; multi-pole cables depend only on phases and
                ' insulation. For example, single-pole, touching, three phases, non-PVC and
                ' trefoil gives 6.
                Case HD384_InstallationMethod.OnCableTrays
                    Select Case CablePoles
                        Case 1
                            ' Spaced single-pole cables ignore phases and formation, and
                            ' horizontal racks and generic racks share ids. A clearance other than
                            ' spaced or touching, or a layering other than the three listed,
                            ' leaves 0.
                            Select Case AirClearance
                                Case AirClearances.Spaced
                                    Select Case AirRackLayering
                                        Case HD384AirRackLayerings.OnLayerHorizontalRacks,
                                             HD384AirRackLayerings.OnLayerRacks
                                            If Insulation = CableInsulation.PVC Then
                                                ColumnID = 7
                                            Else
                                                ColumnID = 9
                                            End If
                                        Case HD384AirRackLayerings.OnLayerVerticalRacks
                                            If Insulation = CableInsulation.PVC Then
                                                ColumnID = 5
                                            Else
                                                ColumnID = 8
                                            End If
                                    End Select
                                Case AirClearances.Touching
                                    If (Phases = 1) Then
                                        If Insulation = CableInsulation.PVC Then
                                            ColumnID = 5
                                        Else
                                            ColumnID = 8
                                        End If
                                    Else
                                        If Insulation = CableInsulation.PVC Then
                                            ColumnID = 4
                                        Else
                                            Select Case AirSingleCoreCableArrangment
                                                Case SingleCoreCableFormations.Line
                                                    ColumnID = 7
                                                Case SingleCoreCableFormations.Trefoil
                                                    ColumnID = 6
                                            End Select
                                        End If
                                    End If
                            End Select
                        Case Else
                            ' Multi-pole cables on trays: a single phase gives 2 for PVC or 3
                            ' otherwise, and more phases give 1 or 2.
                            If (Phases = 1) Then
                                If Insulation = CableInsulation.PVC Then
                                    ColumnID = 2
                                Else
                                    ColumnID = 3
                                End If
                            Else
                                If Insulation = CableInsulation.PVC Then
                                    ColumnID = 1
                                Else
                                    ColumnID = 2
                                End If
                            End If
                    End Select
            End Select

            Return ColumnID
        End Function

        ''' <summary>
        ''' Computes the ground id from the phase count and insulation only. A single phase gives 1
        ''' for PVC and 3 otherwise, and more phases give 2 and 4, which fit the four value rows of
        ''' the K3 tables.
        ''' </summary>
        Private Function FindColumnFromTable52_K3() As Integer
            Dim ColumnID As Integer

            If (Phases = 1) Then
                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                    ColumnID = 1
                Else 'Rubber InsulationConductor
                    ColumnID = 3
                End If
            Else
                If Insulation = CableInsulation.PVC Then 'PVC InsulatedConductor
                    ColumnID = 2
                Else 'Rubber InsulationConductor
                    ColumnID = 4
                End If
            End If

            Return ColumnID
        End Function

        ''' <summary>
        ''' Computes the same phase-and-insulation mapping as FindColumnFromTable52_K3, written as a
        ''' Select Case on Phases with the same results for every input.
        ''' </summary>
        Private ReadOnly Property ColumnFromTable52_K3() As Integer
            Get
                Dim ColumnID As Integer
                Select Case Phases
                    Case 1
                        If Insulation = CableInsulation.PVC Then
                            ColumnID = 1
                        Else
                            ColumnID = 3
                        End If
                    Case Else
                        If Insulation = CableInsulation.PVC Then
                            ColumnID = 2
                        Else
                            ColumnID = 4
                        End If
                End Select
                Return ColumnID
            End Get
        End Property

#End Region

#Region "Image Functions"

        ''' <summary>
        ''' Ground methods and the tray method get images that also reflect pole count, layering and
        ''' formation. Every other value uses the item image keyed by method.
        ''' </summary>
        Public Overrides ReadOnly Property InstallationTypeImage() As Image
            Get
                Select Case InstallationMethod
                    Case HD384_InstallationMethod.InToGroundDirectly,
                         HD384_InstallationMethod.InToGroundInDucts
                        Return GetImageForInstallationMethod_D()
                    Case HD384_InstallationMethod.OnCableTrays
                        Return GetImageForInstallationMethod_E()
                    Case Else
                        Return InstallationMethodItemNoImage()
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Direct burial gives g2 for single-pole cables and g1 otherwise. Any other method, not
        ''' only ducts, gives g4 or g3 by the same pole test.
        ''' </summary>
        Public Function GetImageForInstallationMethod_D() As Image
            If InstallationMethod = HD384_InstallationMethod.InToGroundDirectly Then
                If CablePoles = 1 Then
                    Return Utils.GetImage("electrical\electrical-cable-g2.gif")
                Else
                    Return Utils.GetImage("electrical\electrical-cable-g1.gif")
                End If
            Else
                If CablePoles = 1 Then
                    Return Utils.GetImage("electrical\electrical-cable-g4.gif")
                Else
                    Return Utils.GetImage("electrical\electrical-cable-g3.gif")
                End If
            End If
        End Function

        ''' <summary>
        ''' Conduit methods depend on insulated wire and on single versus multiple phases, direct
        ''' methods only on the phase count, and the tray and ground methods use fixed item
        ''' pictures. Any other value, such as -1, passes an empty path to Utils.GetImage.
        ''' </summary>
        Public Function InstallationMethodItemNoImage() As Image
            Select Case InstallationMethod
                Case HD384_InstallationMethod.InConduitsUnderPlaster
                    If CableType.IsInsulatedWire Then
                        If Phases = 1 Then
                            Return Utils.GetImage("electrical\electrical-cable-c1.gif")
                        Else
                            Return Utils.GetImage("electrical\electrical-cable-c2.gif")
                        End If
                    Else
                        If Phases = 1 Then
                            Return Utils.GetImage("electrical\electrical-cable-c3.gif")
                        Else
                            Return Utils.GetImage("electrical\electrical-cable-c4.gif")
                        End If
                    End If
                Case HD384_InstallationMethod.InConduitsOnWall
                    If CableType.IsInsulatedWire Then
                        If Phases = 1 Then
                            Return Utils.GetImage("electrical\electrical-cable-c5.gif")
                        Else
                            Return Utils.GetImage("electrical\electrical-cable-c6.gif")
                        End If
                    Else
                        If Phases = 1 Then
                            Return Utils.GetImage("electrical\electrical-cable-c7.gif")
                        Else
                            Return Utils.GetImage("electrical\electrical-cable-c8.gif")
                        End If
                    End If
                Case HD384_InstallationMethod.DirectlyUnderPlaster
                    If Phases = 1 Then
                        Return Utils.GetImage("electrical\electrical-cable-b1.gif")
                    Else
                        Return Utils.GetImage("electrical\electrical-cable-b2.gif")
                    End If
                Case HD384_InstallationMethod.DirectlyOnWall
                    If Phases = 1 Then
                        Return Utils.GetImage("electrical\electrical-cable-b3.gif")
                    Else
                        Return Utils.GetImage("electrical\electrical-cable-b4.gif")
                    End If
                Case HD384_InstallationMethod.OnCableTrays
                    Return Utils.GetImage("electrical\iec60364_item_no_31.png")
                Case HD384_InstallationMethod.InToGroundDirectly
                    Return Utils.GetImage("electrical\iec60364_item_no_72.png")
                Case HD384_InstallationMethod.InToGroundInDucts
                    Return Utils.GetImage("electrical\iec60364_item_no_70.png")
                Case Else
                    Return Utils.GetImage("")
            End Select
        End Function

        ''' <summary>
        ''' Picture for the AirArrangement value, the same setting that selects the row of table E1.
        ''' Unmatched values pass an empty path.
        ''' </summary>
        Public Function GetImageForAirArrangmentTouchingMethod_A_to_F() As Image
            Select Case AirArrangement
                Case AirArrangements.BunchedDirectlyOnWall
                    Return Utils.GetImage("electrical\electrical-cable-d1.gif")
                Case AirArrangements.OnLayerOnWall_WithContact
                    Return Utils.GetImage("electrical\electrical-cable-d2.gif")
                Case AirArrangements.OnLayerOnWall_WithClearance
                    Return Utils.GetImage("electrical\electrical-cable-d3.gif")
                Case AirArrangements.OnLayerUnderCeiling_WithContact
                    Return Utils.GetImage("electrical\electrical-cable-d4.gif")
                Case AirArrangements.OnLayerUnderCeiling_WithClearance
                    Return Utils.GetImage("electrical\electrical-cable-d5.gif")
                Case Else
                    Return Utils.GetImage("")
            End Select
        End Function

        ''' <summary>
        ''' Single-pole cables are chosen by rack layering, then formation, and anything other than
        ''' Line is drawn as trefoil. Multi-pole cables are chosen by rack layering, then clearance,
        ''' and anything other than touching is drawn spaced. An unmatched rack layering falls
        ''' through to the empty-path call at the end.
        ''' </summary>
        Public Function GetImageForInstallationMethod_E() As Image
            If CablePoles = 1 Then 'Single Core Cables
                Select Case AirRackLayering
                    Case HD384AirRackLayerings.OnLayerHorizontalRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line 'Line Formation
                                Return Utils.GetImage("electrical\electrical-cable-m1.gif")
                            Case Else 'Trefoil Formation
                                Return Utils.GetImage("electrical\electrical-cable-m2.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerVerticalRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line 'Line Formation
                                Return Utils.GetImage("electrical\electrical-cable-m3.gif")
                            Case Else 'Trefoil Formation
                                Return Utils.GetImage("electrical\electrical-cable-m4.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerRacks
                        Select Case AirSingleCoreCableArrangment
                            Case SingleCoreCableFormations.Line 'Line Formation
                                Return Utils.GetImage("electrical\electrical-cable-m5.gif")
                            Case Else 'Trefoil Formation
                                Return Utils.GetImage("electrical\electrical-cable-m6.gif")
                        End Select
                End Select
            Else 'Multipole Cables
                Select Case AirRackLayering
                    Case HD384AirRackLayerings.OnLayerHorizontalRacks
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Return Utils.GetImage("electrical\electrical-cable-n1.gif")
                            Case Else
                                Return Utils.GetImage("electrical\electrical-cable-n2.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerVerticalRacks
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Return Utils.GetImage("electrical\electrical-cable-n3.gif")
                            Case Else
                                Return Utils.GetImage("electrical\electrical-cable-n4.gif")
                        End Select
                    Case HD384AirRackLayerings.OnLayerRacks
                        Select Case AirClearance
                            Case AirClearances.Touching
                                Return Utils.GetImage("electrical\electrical-cable-n5.gif")
                            Case Else
                                Return Utils.GetImage("electrical\electrical-cable-n6.gif")
                        End Select
                End Select
            End If

            Return Utils.GetImage("")
        End Function

#End Region

#Region "Shared Data Tables "

        ''' <summary>
        ''' Nothing until the first read of GetHD384_Copper_Table52_K1, after which it holds the one
        ''' array that every instance receives.
        ''' </summary>
        Private Shared HD384_Copper_Table52_K1 As Double(,) = Nothing

        ''' <summary>
        ''' Built on first access with shape 10 by 16. Row 0 holds the 16 copper sizes from 1.5 to
        ''' 300, and rows 1 to 9 each hold one value per size in that order. For example, row 1 at
        ''' size 2.5 (column 1) reads 17.5.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Copper_Table52_K1() As Double(,)
            Get
                If HD384_Copper_Table52_K1 Is Nothing Then
                    HD384_Copper_Table52_K1 = New Double(9, 15) {}
                    HD384_Copper_Table52_K1(0, 0) = 1.5
                    HD384_Copper_Table52_K1(0, 1) = 2.5
                    HD384_Copper_Table52_K1(0, 2) = 4.0
                    HD384_Copper_Table52_K1(0, 3) = 6.0
                    HD384_Copper_Table52_K1(0, 4) = 10.0
                    HD384_Copper_Table52_K1(0, 5) = 16.0
                    HD384_Copper_Table52_K1(0, 6) = 25.0
                    HD384_Copper_Table52_K1(0, 7) = 35.0
                    HD384_Copper_Table52_K1(0, 8) = 50.0
                    HD384_Copper_Table52_K1(0, 9) = 70.0
                    HD384_Copper_Table52_K1(0, 10) = 95.0
                    HD384_Copper_Table52_K1(0, 11) = 120.0
                    HD384_Copper_Table52_K1(0, 12) = 150.0
                    HD384_Copper_Table52_K1(0, 13) = 185.0
                    HD384_Copper_Table52_K1(0, 14) = 240.0
                    HD384_Copper_Table52_K1(0, 15) = 300.0

                    HD384_Copper_Table52_K1(1, 0) = 13.0
                    HD384_Copper_Table52_K1(1, 1) = 17.5
                    HD384_Copper_Table52_K1(1, 2) = 23.0
                    HD384_Copper_Table52_K1(1, 3) = 29.0
                    HD384_Copper_Table52_K1(1, 4) = 39.0
                    HD384_Copper_Table52_K1(1, 5) = 52.0
                    HD384_Copper_Table52_K1(1, 6) = 68.0
                    HD384_Copper_Table52_K1(1, 7) = 83.0
                    HD384_Copper_Table52_K1(1, 8) = 99.0
                    HD384_Copper_Table52_K1(1, 9) = 125.0
                    HD384_Copper_Table52_K1(1, 10) = 150.0
                    HD384_Copper_Table52_K1(1, 11) = 172.0
                    HD384_Copper_Table52_K1(1, 12) = 196.0
                    HD384_Copper_Table52_K1(1, 13) = 223.0
                    HD384_Copper_Table52_K1(1, 14) = 261.0
                    HD384_Copper_Table52_K1(1, 15) = 298.0

                    ' Rows are read against the sizes in row 0; here size 10 (column 4) gives 42.
                    HD384_Copper_Table52_K1(2, 0) = 13.5
                    HD384_Copper_Table52_K1(2, 1) = 18.0
                    HD384_Copper_Table52_K1(2, 2) = 24.0
                    HD384_Copper_Table52_K1(2, 3) = 31.0
                    HD384_Copper_Table52_K1(2, 4) = 42.0
                    HD384_Copper_Table52_K1(2, 5) = 56.0
                    HD384_Copper_Table52_K1(2, 6) = 73.0
                    HD384_Copper_Table52_K1(2, 7) = 89.0
                    HD384_Copper_Table52_K1(2, 8) = 108.0
                    HD384_Copper_Table52_K1(2, 9) = 136.0
                    HD384_Copper_Table52_K1(2, 10) = 164.0
                    HD384_Copper_Table52_K1(2, 11) = 188.0
                    HD384_Copper_Table52_K1(2, 12) = 216.0
                    HD384_Copper_Table52_K1(2, 13) = 245.0
                    HD384_Copper_Table52_K1(2, 14) = 286.0
                    HD384_Copper_Table52_K1(2, 15) = 328.0

                    HD384_Copper_Table52_K1(3, 0) = 14.5
                    HD384_Copper_Table52_K1(3, 1) = 19.5
                    HD384_Copper_Table52_K1(3, 2) = 26.0
                    HD384_Copper_Table52_K1(3, 3) = 34.0
                    HD384_Copper_Table52_K1(3, 4) = 46.0
                    HD384_Copper_Table52_K1(3, 5) = 61.0
                    HD384_Copper_Table52_K1(3, 6) = 80.0
                    HD384_Copper_Table52_K1(3, 7) = 99.0
                    HD384_Copper_Table52_K1(3, 8) = 118.0
                    HD384_Copper_Table52_K1(3, 9) = 149.0
                    HD384_Copper_Table52_K1(3, 10) = 179.0
                    HD384_Copper_Table52_K1(3, 11) = 206.0
                    HD384_Copper_Table52_K1(3, 12) = 240.0
                    HD384_Copper_Table52_K1(3, 13) = 273.0
                    HD384_Copper_Table52_K1(3, 14) = 321.0
                    HD384_Copper_Table52_K1(3, 15) = 367.0

                    HD384_Copper_Table52_K1(4, 0) = 15.5
                    HD384_Copper_Table52_K1(4, 1) = 21.0
                    HD384_Copper_Table52_K1(4, 2) = 28.0
                    HD384_Copper_Table52_K1(4, 3) = 36.0
                    HD384_Copper_Table52_K1(4, 4) = 50.0
                    HD384_Copper_Table52_K1(4, 5) = 68.0
                    HD384_Copper_Table52_K1(4, 6) = 89.0
                    HD384_Copper_Table52_K1(4, 7) = 109.0
                    HD384_Copper_Table52_K1(4, 8) = 130.0
                    HD384_Copper_Table52_K1(4, 9) = 164.0
                    HD384_Copper_Table52_K1(4, 10) = 197.0
                    HD384_Copper_Table52_K1(4, 11) = 227.0
                    HD384_Copper_Table52_K1(4, 12) = 259.0
                    HD384_Copper_Table52_K1(4, 13) = 295.0
                    HD384_Copper_Table52_K1(4, 14) = 346.0
                    HD384_Copper_Table52_K1(4, 15) = 396.0

                    HD384_Copper_Table52_K1(5, 0) = 17.0
                    HD384_Copper_Table52_K1(5, 1) = 23.0
                    HD384_Copper_Table52_K1(5, 2) = 31.0
                    HD384_Copper_Table52_K1(5, 3) = 40.0
                    HD384_Copper_Table52_K1(5, 4) = 54.0
                    HD384_Copper_Table52_K1(5, 5) = 73.0
                    HD384_Copper_Table52_K1(5, 6) = 95.0
                    HD384_Copper_Table52_K1(5, 7) = 117.0
                    HD384_Copper_Table52_K1(5, 8) = 141.0
                    HD384_Copper_Table52_K1(5, 9) = 179.0
                    HD384_Copper_Table52_K1(5, 10) = 216.0
                    HD384_Copper_Table52_K1(5, 11) = 249.0
                    HD384_Copper_Table52_K1(5, 12) = 285.0
                    HD384_Copper_Table52_K1(5, 13) = 324.0
                    HD384_Copper_Table52_K1(5, 14) = 380.0
                    HD384_Copper_Table52_K1(5, 15) = 435.0

                    HD384_Copper_Table52_K1(6, 0) = 19.0
                    HD384_Copper_Table52_K1(6, 1) = 26.0
                    HD384_Copper_Table52_K1(6, 2) = 35.0
                    HD384_Copper_Table52_K1(6, 3) = 44.0
                    HD384_Copper_Table52_K1(6, 4) = 60.0
                    HD384_Copper_Table52_K1(6, 5) = 80.0
                    HD384_Copper_Table52_K1(6, 6) = 105.0
                    HD384_Copper_Table52_K1(6, 7) = 128.0
                    HD384_Copper_Table52_K1(6, 8) = 154.0
                    HD384_Copper_Table52_K1(6, 9) = 194.0
                    HD384_Copper_Table52_K1(6, 10) = 233.0
                    HD384_Copper_Table52_K1(6, 11) = 268.0
                    HD384_Copper_Table52_K1(6, 12) = 318.0
                    HD384_Copper_Table52_K1(6, 13) = 362.0
                    HD384_Copper_Table52_K1(6, 14) = 424.0
                    HD384_Copper_Table52_K1(6, 15) = 486.0

                    HD384_Copper_Table52_K1(7, 0) = 20.0
                    HD384_Copper_Table52_K1(7, 1) = 28.0
                    HD384_Copper_Table52_K1(7, 2) = 37.0
                    HD384_Copper_Table52_K1(7, 3) = 48.0
                    HD384_Copper_Table52_K1(7, 4) = 66.0
                    HD384_Copper_Table52_K1(7, 5) = 88.0
                    HD384_Copper_Table52_K1(7, 6) = 117.0
                    HD384_Copper_Table52_K1(7, 7) = 144.0
                    HD384_Copper_Table52_K1(7, 8) = 175.0
                    HD384_Copper_Table52_K1(7, 9) = 222.0
                    HD384_Copper_Table52_K1(7, 10) = 269.0
                    HD384_Copper_Table52_K1(7, 11) = 312.0
                    HD384_Copper_Table52_K1(7, 12) = 318.0
                    HD384_Copper_Table52_K1(7, 13) = 362.0
                    HD384_Copper_Table52_K1(7, 14) = 424.0
                    HD384_Copper_Table52_K1(7, 15) = 486.0

                    HD384_Copper_Table52_K1(8, 0) = 22.0
                    HD384_Copper_Table52_K1(8, 1) = 30.0
                    HD384_Copper_Table52_K1(8, 2) = 40.0
                    HD384_Copper_Table52_K1(8, 3) = 51.0
                    HD384_Copper_Table52_K1(8, 4) = 69.0
                    HD384_Copper_Table52_K1(8, 5) = 91.0
                    HD384_Copper_Table52_K1(8, 6) = 119.0
                    HD384_Copper_Table52_K1(8, 7) = 146.0
                    HD384_Copper_Table52_K1(8, 8) = 175.0
                    HD384_Copper_Table52_K1(8, 9) = 221.0
                    HD384_Copper_Table52_K1(8, 10) = 265.0
                    HD384_Copper_Table52_K1(8, 11) = 305.0
                    HD384_Copper_Table52_K1(8, 12) = 371.0
                    HD384_Copper_Table52_K1(8, 13) = 424.0
                    HD384_Copper_Table52_K1(8, 14) = 500.0
                    HD384_Copper_Table52_K1(8, 15) = 576.0

                    HD384_Copper_Table52_K1(9, 0) = 23.0
                    HD384_Copper_Table52_K1(9, 1) = 31.0
                    HD384_Copper_Table52_K1(9, 2) = 42.0
                    HD384_Copper_Table52_K1(9, 3) = 54.0
                    HD384_Copper_Table52_K1(9, 4) = 75.0
                    HD384_Copper_Table52_K1(9, 5) = 100.0
                    HD384_Copper_Table52_K1(9, 6) = 133.0
                    HD384_Copper_Table52_K1(9, 7) = 164.0
                    HD384_Copper_Table52_K1(9, 8) = 198.0
                    HD384_Copper_Table52_K1(9, 9) = 253.0
                    HD384_Copper_Table52_K1(9, 10) = 306.0
                    HD384_Copper_Table52_K1(9, 11) = 354.0
                    HD384_Copper_Table52_K1(9, 12) = 441.0
                    HD384_Copper_Table52_K1(9, 13) = 506.0
                    HD384_Copper_Table52_K1(9, 14) = 599.0
                    HD384_Copper_Table52_K1(9, 15) = 693.0

                End If
                Return HD384_Copper_Table52_K1
            End Get
        End Property

        ''' <summary>
        ''' Shape 10 by 11, with sizes from 16 to 300. The same column index therefore names a
        ''' different size than in copper K1: column 0 is 16 here but 1.5 there.
        ''' </summary>
        Private Shared HD384_Aluminium_Table52_K1 As Double(,) = Nothing

        Public Shared ReadOnly Property GetHD384_Aluminium_Table52_K1() As Double(,)
            Get
                If HD384_Aluminium_Table52_K1 Is Nothing Then
                    HD384_Aluminium_Table52_K1 = New Double(9, 10) {}

                    HD384_Aluminium_Table52_K1(0, 0) = 16.0
                    HD384_Aluminium_Table52_K1(0, 1) = 25.0
                    HD384_Aluminium_Table52_K1(0, 2) = 35.0
                    HD384_Aluminium_Table52_K1(0, 3) = 50.0
                    HD384_Aluminium_Table52_K1(0, 4) = 70.0
                    HD384_Aluminium_Table52_K1(0, 5) = 95.0
                    HD384_Aluminium_Table52_K1(0, 6) = 120.0
                    HD384_Aluminium_Table52_K1(0, 7) = 150.0
                    HD384_Aluminium_Table52_K1(0, 8) = 185.0
                    HD384_Aluminium_Table52_K1(0, 9) = 240.0
                    HD384_Aluminium_Table52_K1(0, 10) = 300.0

                    HD384_Aluminium_Table52_K1(1, 0) = 41.0
                    HD384_Aluminium_Table52_K1(1, 1) = 53.0
                    HD384_Aluminium_Table52_K1(1, 2) = 65.0
                    HD384_Aluminium_Table52_K1(1, 3) = 78.0
                    HD384_Aluminium_Table52_K1(1, 4) = 98.0
                    HD384_Aluminium_Table52_K1(1, 5) = 118.0
                    HD384_Aluminium_Table52_K1(1, 6) = 135.0
                    HD384_Aluminium_Table52_K1(1, 7) = 155.0
                    HD384_Aluminium_Table52_K1(1, 8) = 176.0
                    HD384_Aluminium_Table52_K1(1, 9) = 207.0
                    HD384_Aluminium_Table52_K1(1, 10) = 237.0

                    HD384_Aluminium_Table52_K1(2, 0) = 43.0
                    HD384_Aluminium_Table52_K1(2, 1) = 57.0
                    HD384_Aluminium_Table52_K1(2, 2) = 70.0
                    HD384_Aluminium_Table52_K1(2, 3) = 84.0
                    HD384_Aluminium_Table52_K1(2, 4) = 107.0
                    HD384_Aluminium_Table52_K1(2, 5) = 129.0
                    HD384_Aluminium_Table52_K1(2, 6) = 149.0
                    HD384_Aluminium_Table52_K1(2, 7) = 170.0
                    HD384_Aluminium_Table52_K1(2, 8) = 194.0
                    HD384_Aluminium_Table52_K1(2, 9) = 227.0
                    HD384_Aluminium_Table52_K1(2, 10) = 261.0

                    HD384_Aluminium_Table52_K1(3, 0) = 48.0
                    HD384_Aluminium_Table52_K1(3, 1) = 62.0
                    HD384_Aluminium_Table52_K1(3, 2) = 77.0
                    HD384_Aluminium_Table52_K1(3, 3) = 92.0
                    HD384_Aluminium_Table52_K1(3, 4) = 116.0
                    HD384_Aluminium_Table52_K1(3, 5) = 139.0
                    HD384_Aluminium_Table52_K1(3, 6) = 160.0
                    HD384_Aluminium_Table52_K1(3, 7) = 189.0
                    HD384_Aluminium_Table52_K1(3, 8) = 215.0
                    HD384_Aluminium_Table52_K1(3, 9) = 252.0
                    HD384_Aluminium_Table52_K1(3, 10) = 289.0

                    HD384_Aluminium_Table52_K1(4, 0) = 53.0
                    HD384_Aluminium_Table52_K1(4, 1) = 70.0
                    HD384_Aluminium_Table52_K1(4, 2) = 86.0
                    HD384_Aluminium_Table52_K1(4, 3) = 104.0
                    HD384_Aluminium_Table52_K1(4, 4) = 131.0
                    HD384_Aluminium_Table52_K1(4, 5) = 157.0
                    HD384_Aluminium_Table52_K1(4, 6) = 180.0
                    HD384_Aluminium_Table52_K1(4, 7) = 206.0
                    HD384_Aluminium_Table52_K1(4, 8) = 233.0
                    HD384_Aluminium_Table52_K1(4, 9) = 273.0
                    HD384_Aluminium_Table52_K1(4, 10) = 313.0

                    HD384_Aluminium_Table52_K1(5, 0) = 58.0
                    HD384_Aluminium_Table52_K1(5, 1) = 73.0
                    HD384_Aluminium_Table52_K1(5, 2) = 90.0
                    HD384_Aluminium_Table52_K1(5, 3) = 110.0
                    HD384_Aluminium_Table52_K1(5, 4) = 140.0
                    HD384_Aluminium_Table52_K1(5, 5) = 170.0
                    HD384_Aluminium_Table52_K1(5, 6) = 197.0
                    HD384_Aluminium_Table52_K1(5, 7) = 226.0
                    HD384_Aluminium_Table52_K1(5, 8) = 256.0
                    HD384_Aluminium_Table52_K1(5, 9) = 300.0
                    HD384_Aluminium_Table52_K1(5, 10) = 344.0

                    HD384_Aluminium_Table52_K1(6, 0) = 64.0
                    HD384_Aluminium_Table52_K1(6, 1) = 84.0
                    HD384_Aluminium_Table52_K1(6, 2) = 103.0
                    HD384_Aluminium_Table52_K1(6, 3) = 124.0
                    HD384_Aluminium_Table52_K1(6, 4) = 156.0
                    HD384_Aluminium_Table52_K1(6, 5) = 188.0
                    HD384_Aluminium_Table52_K1(6, 6) = 216.0
                    HD384_Aluminium_Table52_K1(6, 7) = 253.0
                    HD384_Aluminium_Table52_K1(6, 8) = 288.0
                    HD384_Aluminium_Table52_K1(6, 9) = 338.0
                    HD384_Aluminium_Table52_K1(6, 10) = 387.0

                    ' Row 7 has values only up to size 120 (column 6); columns 7 to 10 are set to
                    ' 0.0.
                    HD384_Aluminium_Table52_K1(7, 0) = 71.0
                    HD384_Aluminium_Table52_K1(7, 1) = 93.0
                    HD384_Aluminium_Table52_K1(7, 2) = 116.0
                    HD384_Aluminium_Table52_K1(7, 3) = 140.0
                    HD384_Aluminium_Table52_K1(7, 4) = 179.0
                    HD384_Aluminium_Table52_K1(7, 5) = 217.0
                    HD384_Aluminium_Table52_K1(7, 6) = 251.0
                    HD384_Aluminium_Table52_K1(7, 7) = 0.0
                    HD384_Aluminium_Table52_K1(7, 8) = 0.0
                    HD384_Aluminium_Table52_K1(7, 9) = 0.0
                    HD384_Aluminium_Table52_K1(7, 10) = 0.0

                    HD384_Aluminium_Table52_K1(8, 0) = 72.0
                    HD384_Aluminium_Table52_K1(8, 1) = 90.0
                    HD384_Aluminium_Table52_K1(8, 2) = 112.0
                    HD384_Aluminium_Table52_K1(8, 3) = 136.0
                    HD384_Aluminium_Table52_K1(8, 4) = 174.0
                    HD384_Aluminium_Table52_K1(8, 5) = 211.0
                    HD384_Aluminium_Table52_K1(8, 6) = 245.0
                    HD384_Aluminium_Table52_K1(8, 7) = 283.0
                    HD384_Aluminium_Table52_K1(8, 8) = 323.0
                    HD384_Aluminium_Table52_K1(8, 9) = 382.0
                    HD384_Aluminium_Table52_K1(8, 10) = 440.0

                    HD384_Aluminium_Table52_K1(9, 0) = 79.0
                    HD384_Aluminium_Table52_K1(9, 1) = 101.0
                    HD384_Aluminium_Table52_K1(9, 2) = 126.0
                    HD384_Aluminium_Table52_K1(9, 3) = 154.0
                    HD384_Aluminium_Table52_K1(9, 4) = 198.0
                    HD384_Aluminium_Table52_K1(9, 5) = 241.0
                    HD384_Aluminium_Table52_K1(9, 6) = 280.0
                    HD384_Aluminium_Table52_K1(9, 7) = 324.0
                    HD384_Aluminium_Table52_K1(9, 8) = 371.0
                    HD384_Aluminium_Table52_K1(9, 9) = 439.0
                    HD384_Aluminium_Table52_K1(9, 10) = 508.0

                End If
                Return HD384_Aluminium_Table52_K1
            End Get
        End Property

        Private Shared HD384_Copper_Table52_K2 As Double(,) = Nothing

        ''' <summary>
        ''' Shape 10 by 19, with sizes up to 630. Rows 1 to 3 are filled for every size. Rows 4 to 9
        ''' are assigned only from column 6 (size 25) upward, so their columns 0 to 5 keep the 0.0
        ''' that a new Double array starts with.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Copper_Table52_K2() As Double(,)
            Get
                If HD384_Copper_Table52_K2 Is Nothing Then
                    HD384_Copper_Table52_K2 = New Double(9, 18) {}
                    HD384_Copper_Table52_K2(0, 0) = 1.5
                    HD384_Copper_Table52_K2(0, 1) = 2.5
                    HD384_Copper_Table52_K2(0, 2) = 4.0
                    HD384_Copper_Table52_K2(0, 3) = 6.0
                    HD384_Copper_Table52_K2(0, 4) = 10.0
                    HD384_Copper_Table52_K2(0, 5) = 16.0
                    HD384_Copper_Table52_K2(0, 6) = 25.0
                    HD384_Copper_Table52_K2(0, 7) = 35.0
                    HD384_Copper_Table52_K2(0, 8) = 50.0
                    HD384_Copper_Table52_K2(0, 9) = 70.0
                    HD384_Copper_Table52_K2(0, 10) = 95.0
                    HD384_Copper_Table52_K2(0, 11) = 120.0
                    HD384_Copper_Table52_K2(0, 12) = 150.0
                    HD384_Copper_Table52_K2(0, 13) = 185.0
                    HD384_Copper_Table52_K2(0, 14) = 240.0
                    HD384_Copper_Table52_K2(0, 15) = 300.0
                    HD384_Copper_Table52_K2(0, 16) = 400.0
                    HD384_Copper_Table52_K2(0, 17) = 500.0
                    HD384_Copper_Table52_K2(0, 18) = 630.0

                    HD384_Copper_Table52_K2(1, 0) = 18.5
                    HD384_Copper_Table52_K2(1, 1) = 25.0
                    HD384_Copper_Table52_K2(1, 2) = 34.0
                    HD384_Copper_Table52_K2(1, 3) = 43.0
                    HD384_Copper_Table52_K2(1, 4) = 60.0
                    HD384_Copper_Table52_K2(1, 5) = 80.0
                    HD384_Copper_Table52_K2(1, 6) = 101.0
                    HD384_Copper_Table52_K2(1, 7) = 126.0
                    HD384_Copper_Table52_K2(1, 8) = 153.0
                    HD384_Copper_Table52_K2(1, 9) = 196.0
                    HD384_Copper_Table52_K2(1, 10) = 238.0
                    HD384_Copper_Table52_K2(1, 11) = 276.0
                    HD384_Copper_Table52_K2(1, 12) = 319.0
                    HD384_Copper_Table52_K2(1, 13) = 364.0
                    HD384_Copper_Table52_K2(1, 14) = 430.0
                    HD384_Copper_Table52_K2(1, 15) = 497.0
                    HD384_Copper_Table52_K2(1, 16) = 656.0
                    HD384_Copper_Table52_K2(1, 17) = 749.0
                    HD384_Copper_Table52_K2(1, 18) = 855.0

                    HD384_Copper_Table52_K2(2, 0) = 22.0
                    HD384_Copper_Table52_K2(2, 1) = 30.0
                    HD384_Copper_Table52_K2(2, 2) = 40.0
                    HD384_Copper_Table52_K2(2, 3) = 51.0
                    HD384_Copper_Table52_K2(2, 4) = 70.0
                    HD384_Copper_Table52_K2(2, 5) = 94.0
                    HD384_Copper_Table52_K2(2, 6) = 119.0
                    HD384_Copper_Table52_K2(2, 7) = 148.0
                    HD384_Copper_Table52_K2(2, 8) = 180.0
                    HD384_Copper_Table52_K2(2, 9) = 232.0
                    HD384_Copper_Table52_K2(2, 10) = 282.0
                    HD384_Copper_Table52_K2(2, 11) = 328.0
                    HD384_Copper_Table52_K2(2, 12) = 379.0
                    HD384_Copper_Table52_K2(2, 13) = 434.0
                    HD384_Copper_Table52_K2(2, 14) = 514.0
                    HD384_Copper_Table52_K2(2, 15) = 593.0
                    HD384_Copper_Table52_K2(2, 16) = 656.0
                    HD384_Copper_Table52_K2(2, 17) = 749.0
                    HD384_Copper_Table52_K2(2, 18) = 855.0

                    HD384_Copper_Table52_K2(3, 0) = 26.0
                    HD384_Copper_Table52_K2(3, 1) = 36.0
                    HD384_Copper_Table52_K2(3, 2) = 49.0
                    HD384_Copper_Table52_K2(3, 3) = 63.0
                    HD384_Copper_Table52_K2(3, 4) = 86.0
                    HD384_Copper_Table52_K2(3, 5) = 115.0
                    HD384_Copper_Table52_K2(3, 6) = 149.0
                    HD384_Copper_Table52_K2(3, 7) = 185.0
                    HD384_Copper_Table52_K2(3, 8) = 225.0
                    HD384_Copper_Table52_K2(3, 9) = 289.0
                    HD384_Copper_Table52_K2(3, 10) = 352.0
                    HD384_Copper_Table52_K2(3, 11) = 410.0
                    HD384_Copper_Table52_K2(3, 12) = 473.0
                    HD384_Copper_Table52_K2(3, 13) = 542.0
                    HD384_Copper_Table52_K2(3, 14) = 641.0
                    HD384_Copper_Table52_K2(3, 15) = 741.0
                    HD384_Copper_Table52_K2(3, 16) = 823.0
                    HD384_Copper_Table52_K2(3, 17) = 946.0
                    HD384_Copper_Table52_K2(3, 18) = 1088.0

                    ' Row 4 starts at column 6 (size 25); its earlier columns stay 0.0, as in rows
                    ' 5 to 9.
                    HD384_Copper_Table52_K2(4, 6) = 110.0
                    HD384_Copper_Table52_K2(4, 7) = 137.0
                    HD384_Copper_Table52_K2(4, 8) = 167.0
                    HD384_Copper_Table52_K2(4, 9) = 216.0
                    HD384_Copper_Table52_K2(4, 10) = 264.0
                    HD384_Copper_Table52_K2(4, 11) = 308.0
                    HD384_Copper_Table52_K2(4, 12) = 356.0
                    HD384_Copper_Table52_K2(4, 13) = 409.0
                    HD384_Copper_Table52_K2(4, 14) = 485.0
                    HD384_Copper_Table52_K2(4, 15) = 561.0
                    HD384_Copper_Table52_K2(4, 16) = 656.0
                    HD384_Copper_Table52_K2(4, 17) = 749.0
                    HD384_Copper_Table52_K2(4, 18) = 855.0

                    HD384_Copper_Table52_K2(5, 6) = 130.0
                    HD384_Copper_Table52_K2(5, 7) = 162.0
                    HD384_Copper_Table52_K2(5, 8) = 196.0
                    HD384_Copper_Table52_K2(5, 9) = 251.0
                    HD384_Copper_Table52_K2(5, 10) = 304.0
                    HD384_Copper_Table52_K2(5, 11) = 352.0
                    HD384_Copper_Table52_K2(5, 12) = 406.0
                    HD384_Copper_Table52_K2(5, 13) = 463.0
                    HD384_Copper_Table52_K2(5, 14) = 546.0
                    HD384_Copper_Table52_K2(5, 15) = 629.0
                    HD384_Copper_Table52_K2(5, 16) = 754.0
                    HD384_Copper_Table52_K2(5, 17) = 868.0
                    HD384_Copper_Table52_K2(5, 18) = 1005.0

                    HD384_Copper_Table52_K2(6, 6) = 135.0
                    HD384_Copper_Table52_K2(6, 7) = 169.0
                    HD384_Copper_Table52_K2(6, 8) = 207.0
                    HD384_Copper_Table52_K2(6, 9) = 268.0
                    HD384_Copper_Table52_K2(6, 10) = 328.0
                    HD384_Copper_Table52_K2(6, 11) = 383.0
                    HD384_Copper_Table52_K2(6, 12) = 444.0
                    HD384_Copper_Table52_K2(6, 13) = 510.0
                    HD384_Copper_Table52_K2(6, 14) = 607.0
                    HD384_Copper_Table52_K2(6, 15) = 703.0
                    HD384_Copper_Table52_K2(6, 16) = 823.0
                    HD384_Copper_Table52_K2(6, 17) = 946.0
                    HD384_Copper_Table52_K2(6, 18) = 1088.0

                    HD384_Copper_Table52_K2(7, 6) = 141.0
                    HD384_Copper_Table52_K2(7, 7) = 176.0
                    HD384_Copper_Table52_K2(7, 8) = 216.0
                    HD384_Copper_Table52_K2(7, 9) = 279.0
                    HD384_Copper_Table52_K2(7, 10) = 341.0
                    HD384_Copper_Table52_K2(7, 11) = 396.0
                    HD384_Copper_Table52_K2(7, 12) = 456.0
                    HD384_Copper_Table52_K2(7, 13) = 521.0
                    HD384_Copper_Table52_K2(7, 14) = 615.0
                    HD384_Copper_Table52_K2(7, 15) = 709.0
                    HD384_Copper_Table52_K2(7, 16) = 852.0
                    HD384_Copper_Table52_K2(7, 17) = 982.0
                    HD384_Copper_Table52_K2(7, 18) = 1138.0

                    HD384_Copper_Table52_K2(8, 6) = 161.0
                    HD384_Copper_Table52_K2(8, 7) = 200.0
                    HD384_Copper_Table52_K2(8, 8) = 242.0
                    HD384_Copper_Table52_K2(8, 9) = 310.0
                    HD384_Copper_Table52_K2(8, 10) = 377.0
                    HD384_Copper_Table52_K2(8, 11) = 437.0
                    HD384_Copper_Table52_K2(8, 12) = 504.0
                    HD384_Copper_Table52_K2(8, 13) = 575.0
                    HD384_Copper_Table52_K2(8, 14) = 679.0
                    HD384_Copper_Table52_K2(8, 15) = 783.0
                    HD384_Copper_Table52_K2(8, 16) = 940.0
                    HD384_Copper_Table52_K2(8, 17) = 1083.0
                    HD384_Copper_Table52_K2(8, 18) = 1254.0

                    HD384_Copper_Table52_K2(9, 6) = 182.0
                    HD384_Copper_Table52_K2(9, 7) = 226.0
                    HD384_Copper_Table52_K2(9, 8) = 275.0
                    HD384_Copper_Table52_K2(9, 9) = 353.0
                    HD384_Copper_Table52_K2(9, 10) = 430.0
                    HD384_Copper_Table52_K2(9, 11) = 500.0
                    HD384_Copper_Table52_K2(9, 12) = 577.0
                    HD384_Copper_Table52_K2(9, 13) = 661.0
                    HD384_Copper_Table52_K2(9, 14) = 781.0
                    HD384_Copper_Table52_K2(9, 15) = 902.0
                    HD384_Copper_Table52_K2(9, 16) = 1085.0
                    HD384_Copper_Table52_K2(9, 17) = 1253.0
                    HD384_Copper_Table52_K2(9, 18) = 1454.0

                End If
                Return HD384_Copper_Table52_K2
            End Get
        End Property

        Private Shared HD384_Aluminium_Table52_K2 As Double(,) = Nothing

        ''' <summary>
        ''' Shape 10 by 14, with sizes from 16 to 630. Rows 1 to 3 stop at size 300, with columns 11
        ''' to 13 set to 0.0, and rows 4 to 9 start at size 25, with column 0 set to 0.0.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Aluminium_Table52_K2() As Double(,)
            Get
                If HD384_Aluminium_Table52_K2 Is Nothing Then
                    HD384_Aluminium_Table52_K2 = New Double(9, 13) {}

                    HD384_Aluminium_Table52_K2(0, 0) = 16.0
                    HD384_Aluminium_Table52_K2(0, 1) = 25.0
                    HD384_Aluminium_Table52_K2(0, 2) = 35.0
                    HD384_Aluminium_Table52_K2(0, 3) = 50.0
                    HD384_Aluminium_Table52_K2(0, 4) = 70.0
                    HD384_Aluminium_Table52_K2(0, 5) = 95.0
                    HD384_Aluminium_Table52_K2(0, 6) = 120.0
                    HD384_Aluminium_Table52_K2(0, 7) = 150.0
                    HD384_Aluminium_Table52_K2(0, 8) = 185.0
                    HD384_Aluminium_Table52_K2(0, 9) = 240.0
                    HD384_Aluminium_Table52_K2(0, 10) = 300.0
                    HD384_Aluminium_Table52_K2(0, 11) = 400.0
                    HD384_Aluminium_Table52_K2(0, 12) = 500.0
                    HD384_Aluminium_Table52_K2(0, 13) = 630.0

                    HD384_Aluminium_Table52_K2(1, 0) = 61.0
                    HD384_Aluminium_Table52_K2(1, 1) = 78.0
                    HD384_Aluminium_Table52_K2(1, 2) = 96.0
                    HD384_Aluminium_Table52_K2(1, 3) = 117.0
                    HD384_Aluminium_Table52_K2(1, 4) = 150.0
                    HD384_Aluminium_Table52_K2(1, 5) = 183.0
                    HD384_Aluminium_Table52_K2(1, 6) = 212.0
                    HD384_Aluminium_Table52_K2(1, 7) = 245.0
                    HD384_Aluminium_Table52_K2(1, 8) = 280.0
                    HD384_Aluminium_Table52_K2(1, 9) = 330.0
                    HD384_Aluminium_Table52_K2(1, 10) = 381.0
                    HD384_Aluminium_Table52_K2(1, 11) = 0.0
                    HD384_Aluminium_Table52_K2(1, 12) = 0.0
                    HD384_Aluminium_Table52_K2(1, 13) = 0.0

                    HD384_Aluminium_Table52_K2(2, 0) = 73.0
                    HD384_Aluminium_Table52_K2(2, 1) = 89.0
                    HD384_Aluminium_Table52_K2(2, 2) = 111.0
                    HD384_Aluminium_Table52_K2(2, 3) = 135.0
                    HD384_Aluminium_Table52_K2(2, 4) = 173.0
                    HD384_Aluminium_Table52_K2(2, 5) = 210.0
                    HD384_Aluminium_Table52_K2(2, 6) = 244.0
                    HD384_Aluminium_Table52_K2(2, 7) = 282.0
                    HD384_Aluminium_Table52_K2(2, 8) = 322.0
                    HD384_Aluminium_Table52_K2(2, 9) = 380.0
                    HD384_Aluminium_Table52_K2(2, 10) = 439.0
                    HD384_Aluminium_Table52_K2(2, 11) = 0.0
                    HD384_Aluminium_Table52_K2(2, 12) = 0.0
                    HD384_Aluminium_Table52_K2(2, 13) = 0.0

                    HD384_Aluminium_Table52_K2(3, 0) = 91.0
                    HD384_Aluminium_Table52_K2(3, 1) = 108.0
                    HD384_Aluminium_Table52_K2(3, 2) = 135.0
                    HD384_Aluminium_Table52_K2(3, 3) = 164.0
                    HD384_Aluminium_Table52_K2(3, 4) = 211.0
                    HD384_Aluminium_Table52_K2(3, 5) = 257.0
                    HD384_Aluminium_Table52_K2(3, 6) = 300.0
                    HD384_Aluminium_Table52_K2(3, 7) = 346.0
                    HD384_Aluminium_Table52_K2(3, 8) = 397.0
                    HD384_Aluminium_Table52_K2(3, 9) = 470.0
                    HD384_Aluminium_Table52_K2(3, 10) = 543.0
                    HD384_Aluminium_Table52_K2(3, 11) = 0.0
                    HD384_Aluminium_Table52_K2(3, 12) = 0.0
                    HD384_Aluminium_Table52_K2(3, 13) = 0.0

                    HD384_Aluminium_Table52_K2(4, 0) = 0.0
                    HD384_Aluminium_Table52_K2(4, 1) = 84.0
                    HD384_Aluminium_Table52_K2(4, 2) = 105.0
                    HD384_Aluminium_Table52_K2(4, 3) = 128.0
                    HD384_Aluminium_Table52_K2(4, 4) = 166.0
                    HD384_Aluminium_Table52_K2(4, 5) = 203.0
                    HD384_Aluminium_Table52_K2(4, 6) = 237.0
                    HD384_Aluminium_Table52_K2(4, 7) = 274.0
                    HD384_Aluminium_Table52_K2(4, 8) = 315.0
                    HD384_Aluminium_Table52_K2(4, 9) = 375.0
                    HD384_Aluminium_Table52_K2(4, 10) = 434.0
                    HD384_Aluminium_Table52_K2(4, 11) = 526.0
                    HD384_Aluminium_Table52_K2(4, 12) = 610.0
                    HD384_Aluminium_Table52_K2(4, 13) = 711.0

                    HD384_Aluminium_Table52_K2(5, 0) = 0.0
                    HD384_Aluminium_Table52_K2(5, 1) = 98.0
                    HD384_Aluminium_Table52_K2(5, 2) = 122.0
                    HD384_Aluminium_Table52_K2(5, 3) = 149.0
                    HD384_Aluminium_Table52_K2(5, 4) = 192.0
                    HD384_Aluminium_Table52_K2(5, 5) = 235.0
                    HD384_Aluminium_Table52_K2(5, 6) = 273.0
                    HD384_Aluminium_Table52_K2(5, 7) = 316.0
                    HD384_Aluminium_Table52_K2(5, 8) = 363.0
                    HD384_Aluminium_Table52_K2(5, 9) = 430.0
                    HD384_Aluminium_Table52_K2(5, 10) = 497.0
                    HD384_Aluminium_Table52_K2(5, 11) = 600.0
                    HD384_Aluminium_Table52_K2(5, 12) = 694.0
                    HD384_Aluminium_Table52_K2(5, 13) = 808.0

                    HD384_Aluminium_Table52_K2(6, 0) = 0.0
                    HD384_Aluminium_Table52_K2(6, 1) = 103.0
                    HD384_Aluminium_Table52_K2(6, 2) = 129.0
                    HD384_Aluminium_Table52_K2(6, 3) = 159.0
                    HD384_Aluminium_Table52_K2(6, 4) = 206.0
                    HD384_Aluminium_Table52_K2(6, 5) = 253.0
                    HD384_Aluminium_Table52_K2(6, 6) = 296.0
                    HD384_Aluminium_Table52_K2(6, 7) = 343.0
                    HD384_Aluminium_Table52_K2(6, 8) = 395.0
                    HD384_Aluminium_Table52_K2(6, 9) = 471.0
                    HD384_Aluminium_Table52_K2(6, 10) = 547.0
                    HD384_Aluminium_Table52_K2(6, 11) = 663.0
                    HD384_Aluminium_Table52_K2(6, 12) = 770.0
                    HD384_Aluminium_Table52_K2(6, 13) = 899.0

                    HD384_Aluminium_Table52_K2(7, 0) = 0.0
                    HD384_Aluminium_Table52_K2(7, 1) = 107.0
                    HD384_Aluminium_Table52_K2(7, 2) = 135.0
                    HD384_Aluminium_Table52_K2(7, 3) = 165.0
                    HD384_Aluminium_Table52_K2(7, 4) = 215.0
                    HD384_Aluminium_Table52_K2(7, 5) = 264.0
                    HD384_Aluminium_Table52_K2(7, 6) = 308.0
                    HD384_Aluminium_Table52_K2(7, 7) = 356.0
                    HD384_Aluminium_Table52_K2(7, 8) = 407.0
                    HD384_Aluminium_Table52_K2(7, 9) = 482.0
                    HD384_Aluminium_Table52_K2(7, 10) = 557.0
                    HD384_Aluminium_Table52_K2(7, 11) = 671.0
                    HD384_Aluminium_Table52_K2(7, 12) = 775.0
                    HD384_Aluminium_Table52_K2(7, 13) = 900.0

                    HD384_Aluminium_Table52_K2(8, 0) = 0.0
                    HD384_Aluminium_Table52_K2(8, 1) = 121.0
                    HD384_Aluminium_Table52_K2(8, 2) = 150.0
                    HD384_Aluminium_Table52_K2(8, 3) = 184.0
                    HD384_Aluminium_Table52_K2(8, 4) = 237.0
                    HD384_Aluminium_Table52_K2(8, 5) = 289.0
                    HD384_Aluminium_Table52_K2(8, 6) = 337.0
                    HD384_Aluminium_Table52_K2(8, 7) = 389.0
                    HD384_Aluminium_Table52_K2(8, 8) = 447.0
                    HD384_Aluminium_Table52_K2(8, 9) = 530.0
                    HD384_Aluminium_Table52_K2(8, 10) = 613.0
                    HD384_Aluminium_Table52_K2(8, 11) = 740.0
                    HD384_Aluminium_Table52_K2(8, 12) = 856.0
                    HD384_Aluminium_Table52_K2(8, 13) = 996.0

                    HD384_Aluminium_Table52_K2(9, 0) = 0.0
                    HD384_Aluminium_Table52_K2(9, 1) = 138.0
                    HD384_Aluminium_Table52_K2(9, 2) = 172.0
                    HD384_Aluminium_Table52_K2(9, 3) = 210.0
                    HD384_Aluminium_Table52_K2(9, 4) = 271.0
                    HD384_Aluminium_Table52_K2(9, 5) = 332.0
                    HD384_Aluminium_Table52_K2(9, 6) = 387.0
                    HD384_Aluminium_Table52_K2(9, 7) = 448.0
                    HD384_Aluminium_Table52_K2(9, 8) = 515.0
                    HD384_Aluminium_Table52_K2(9, 9) = 611.0
                    HD384_Aluminium_Table52_K2(9, 10) = 708.0
                    HD384_Aluminium_Table52_K2(9, 11) = 856.0
                    HD384_Aluminium_Table52_K2(9, 12) = 991.0
                    HD384_Aluminium_Table52_K2(9, 13) = 1154.0

                End If
                Return HD384_Aluminium_Table52_K2
            End Get
        End Property

        Private Shared HD384_Copper_Table52_K3 As Double(,) = Nothing

        ''' <summary>
        ''' Shape 5 by 16: row 0 holds the sizes 1.5 to 300, followed by four value rows. For
        ''' example, row 2 at size 16 (column 5) reads 67.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Copper_Table52_K3() As Double(,)
            Get
                If HD384_Copper_Table52_K3 Is Nothing Then
                    HD384_Copper_Table52_K3 = New Double(4, 15) {}
                    HD384_Copper_Table52_K3(0, 0) = 1.5
                    HD384_Copper_Table52_K3(0, 1) = 2.5
                    HD384_Copper_Table52_K3(0, 2) = 4.0
                    HD384_Copper_Table52_K3(0, 3) = 6.0
                    HD384_Copper_Table52_K3(0, 4) = 10.0
                    HD384_Copper_Table52_K3(0, 5) = 16.0
                    HD384_Copper_Table52_K3(0, 6) = 25.0
                    HD384_Copper_Table52_K3(0, 7) = 35.0
                    HD384_Copper_Table52_K3(0, 8) = 50.0
                    HD384_Copper_Table52_K3(0, 9) = 70.0
                    HD384_Copper_Table52_K3(0, 10) = 95.0
                    HD384_Copper_Table52_K3(0, 11) = 120.0
                    HD384_Copper_Table52_K3(0, 12) = 150.0
                    HD384_Copper_Table52_K3(0, 13) = 185.0
                    HD384_Copper_Table52_K3(0, 14) = 240.0
                    HD384_Copper_Table52_K3(0, 15) = 300.0

                    HD384_Copper_Table52_K3(1, 0) = 22.0
                    HD384_Copper_Table52_K3(1, 1) = 29.0
                    HD384_Copper_Table52_K3(1, 2) = 38.0
                    HD384_Copper_Table52_K3(1, 3) = 47.0
                    HD384_Copper_Table52_K3(1, 4) = 63.0
                    HD384_Copper_Table52_K3(1, 5) = 81.0
                    HD384_Copper_Table52_K3(1, 6) = 104.0
                    HD384_Copper_Table52_K3(1, 7) = 125.0
                    HD384_Copper_Table52_K3(1, 8) = 148.0
                    HD384_Copper_Table52_K3(1, 9) = 183.0
                    HD384_Copper_Table52_K3(1, 10) = 216.0
                    HD384_Copper_Table52_K3(1, 11) = 246.0
                    HD384_Copper_Table52_K3(1, 12) = 278.0
                    HD384_Copper_Table52_K3(1, 13) = 312.0
                    HD384_Copper_Table52_K3(1, 14) = 361.0
                    HD384_Copper_Table52_K3(1, 15) = 408.0

                    HD384_Copper_Table52_K3(2, 0) = 18.0
                    HD384_Copper_Table52_K3(2, 1) = 24.0
                    HD384_Copper_Table52_K3(2, 2) = 31.0
                    HD384_Copper_Table52_K3(2, 3) = 39.0
                    HD384_Copper_Table52_K3(2, 4) = 52.0
                    HD384_Copper_Table52_K3(2, 5) = 67.0
                    HD384_Copper_Table52_K3(2, 6) = 86.0
                    HD384_Copper_Table52_K3(2, 7) = 103.0
                    HD384_Copper_Table52_K3(2, 8) = 122.0
                    HD384_Copper_Table52_K3(2, 9) = 151.0
                    HD384_Copper_Table52_K3(2, 10) = 179.0
                    HD384_Copper_Table52_K3(2, 11) = 203.0
                    HD384_Copper_Table52_K3(2, 12) = 230.0
                    HD384_Copper_Table52_K3(2, 13) = 258.0
                    HD384_Copper_Table52_K3(2, 14) = 297.0
                    HD384_Copper_Table52_K3(2, 15) = 336.0

                    HD384_Copper_Table52_K3(3, 0) = 26.0
                    HD384_Copper_Table52_K3(3, 1) = 34.0
                    HD384_Copper_Table52_K3(3, 2) = 44.0
                    HD384_Copper_Table52_K3(3, 3) = 56.0
                    HD384_Copper_Table52_K3(3, 4) = 73.0
                    HD384_Copper_Table52_K3(3, 5) = 95.0
                    HD384_Copper_Table52_K3(3, 6) = 121.0
                    HD384_Copper_Table52_K3(3, 7) = 146.0
                    HD384_Copper_Table52_K3(3, 8) = 173.0
                    HD384_Copper_Table52_K3(3, 9) = 213.0
                    HD384_Copper_Table52_K3(3, 10) = 252.0
                    HD384_Copper_Table52_K3(3, 11) = 287.0
                    HD384_Copper_Table52_K3(3, 12) = 324.0
                    HD384_Copper_Table52_K3(3, 13) = 363.0
                    HD384_Copper_Table52_K3(3, 14) = 419.0
                    HD384_Copper_Table52_K3(3, 15) = 474.0

                    HD384_Copper_Table52_K3(4, 0) = 22.0
                    HD384_Copper_Table52_K3(4, 1) = 29.0
                    HD384_Copper_Table52_K3(4, 2) = 37.0
                    HD384_Copper_Table52_K3(4, 3) = 46.0
                    HD384_Copper_Table52_K3(4, 4) = 61.0
                    HD384_Copper_Table52_K3(4, 5) = 79.0
                    HD384_Copper_Table52_K3(4, 6) = 101.0
                    HD384_Copper_Table52_K3(4, 7) = 122.0
                    HD384_Copper_Table52_K3(4, 8) = 144.0
                    HD384_Copper_Table52_K3(4, 9) = 178.0
                    HD384_Copper_Table52_K3(4, 10) = 211.0
                    HD384_Copper_Table52_K3(4, 11) = 240.0
                    HD384_Copper_Table52_K3(4, 12) = 271.0
                    HD384_Copper_Table52_K3(4, 13) = 304.0
                    HD384_Copper_Table52_K3(4, 14) = 351.0
                    HD384_Copper_Table52_K3(4, 15) = 396.0

                End If
                Return HD384_Copper_Table52_K3
            End Get
        End Property

        Private Shared HD384_Aluminium_Table52_K3 As Double(,) = Nothing

        ''' <summary>
        ''' Shape 5 by 11, with sizes from 16 to 300 and four value rows. For example, row 1 at size
        ''' 50 (column 3) reads 113.
        ''' </summary>
        Public Shared ReadOnly Property GetHD384_Aluminium_Table52_K3() As Double(,)
            Get
                If HD384_Aluminium_Table52_K3 Is Nothing Then
                    HD384_Aluminium_Table52_K3 = New Double(4, 10) {}

                    HD384_Aluminium_Table52_K3(0, 0) = 16.0
                    HD384_Aluminium_Table52_K3(0, 1) = 25.0
                    HD384_Aluminium_Table52_K3(0, 2) = 35.0
                    HD384_Aluminium_Table52_K3(0, 3) = 50.0
                    HD384_Aluminium_Table52_K3(0, 4) = 70.0
                    HD384_Aluminium_Table52_K3(0, 5) = 95.0
                    HD384_Aluminium_Table52_K3(0, 6) = 120.0
                    HD384_Aluminium_Table52_K3(0, 7) = 150.0
                    HD384_Aluminium_Table52_K3(0, 8) = 185.0
                    HD384_Aluminium_Table52_K3(0, 9) = 240.0
                    HD384_Aluminium_Table52_K3(0, 10) = 300.0

                    HD384_Aluminium_Table52_K3(1, 0) = 62.0
                    HD384_Aluminium_Table52_K3(1, 1) = 80.0
                    HD384_Aluminium_Table52_K3(1, 2) = 96.0
                    HD384_Aluminium_Table52_K3(1, 3) = 113.0
                    HD384_Aluminium_Table52_K3(1, 4) = 140.0
                    HD384_Aluminium_Table52_K3(1, 5) = 166.0
                    HD384_Aluminium_Table52_K3(1, 6) = 189.0
                    HD384_Aluminium_Table52_K3(1, 7) = 213.0
                    HD384_Aluminium_Table52_K3(1, 8) = 240.0
                    HD384_Aluminium_Table52_K3(1, 9) = 277.0
                    HD384_Aluminium_Table52_K3(1, 10) = 313.0

                    HD384_Aluminium_Table52_K3(2, 0) = 52.0
                    HD384_Aluminium_Table52_K3(2, 1) = 66.0
                    HD384_Aluminium_Table52_K3(2, 2) = 80.0
                    HD384_Aluminium_Table52_K3(2, 3) = 94.0
                    HD384_Aluminium_Table52_K3(2, 4) = 117.0
                    HD384_Aluminium_Table52_K3(2, 5) = 138.0
                    HD384_Aluminium_Table52_K3(2, 6) = 157.0
                    HD384_Aluminium_Table52_K3(2, 7) = 178.0
                    HD384_Aluminium_Table52_K3(2, 8) = 200.0
                    HD384_Aluminium_Table52_K3(2, 9) = 230.0
                    HD384_Aluminium_Table52_K3(2, 10) = 260.0

                    HD384_Aluminium_Table52_K3(3, 0) = 73.0
                    HD384_Aluminium_Table52_K3(3, 1) = 93.0
                    HD384_Aluminium_Table52_K3(3, 2) = 112.0
                    HD384_Aluminium_Table52_K3(3, 3) = 132.0
                    HD384_Aluminium_Table52_K3(3, 4) = 163.0
                    HD384_Aluminium_Table52_K3(3, 5) = 193.0
                    HD384_Aluminium_Table52_K3(3, 6) = 220.0
                    HD384_Aluminium_Table52_K3(3, 7) = 249.0
                    HD384_Aluminium_Table52_K3(3, 8) = 279.0
                    HD384_Aluminium_Table52_K3(3, 9) = 322.0
                    HD384_Aluminium_Table52_K3(3, 10) = 364.0

                    HD384_Aluminium_Table52_K3(4, 0) = 61.0
                    HD384_Aluminium_Table52_K3(4, 1) = 78.0
                    HD384_Aluminium_Table52_K3(4, 2) = 94.0
                    HD384_Aluminium_Table52_K3(4, 3) = 112.0
                    HD384_Aluminium_Table52_K3(4, 4) = 138.0
                    HD384_Aluminium_Table52_K3(4, 5) = 164.0
                    HD384_Aluminium_Table52_K3(4, 6) = 186.0
                    HD384_Aluminium_Table52_K3(4, 7) = 210.0
                    HD384_Aluminium_Table52_K3(4, 8) = 236.0
                    HD384_Aluminium_Table52_K3(4, 9) = 272.0
                    HD384_Aluminium_Table52_K3(4, 10) = 308.0

                End If
                Return HD384_Aluminium_Table52_K3
            End Get
        End Property

#End Region

#Region "Private Methods"

        ' Table 52-Δ1
        Private Function Findf8FromHD384Table52_D1() As Double
            ' Without a cable type the factor is 1.0, so no temperature derating is applied.
            If CableType Is Nothing Then Return 1.0

            Dim tmpDoubleArray As Double()

            ' Solar cables use their own four-entry array, indexed by
            ' AirTemperatureSolarCableIndex, which must lie in 1 to 4; index 3, for example, gives
            ' 0.84.
            If CableType.IsSolarCable Then
                tmpDoubleArray = {1.0, 0.92, 0.84, 0.75}
                Return tmpDoubleArray(AirTemperatureSolarCableIndex - 1)
            End If

            ' Other cables use an eleven-entry array chosen by insulation, with index 5 as the 1.0
            ' point in both. AirTemperatureIndex 1 gives 1.22 for PVC and 1.15 otherwise, and 11
            ' gives 0.5 and 0.71. An index outside 1 to 11 raises IndexOutOfRangeException.
            Select Case Insulation
                Case CableInsulation.PVC
                    tmpDoubleArray = {1.22, 1.17, 1.12, 1.06, 1.0, 0.94, 0.87, 0.79, 0.71, 0.61, 0.5}
                Case Else
                    tmpDoubleArray = {1.15, 1.12, 1.08, 1.04, 1.0, 0.96, 0.91, 0.87, 0.82, 0.76, 0.71}
            End Select

            Return tmpDoubleArray(AirTemperatureIndex - 1)
        End Function

        ' Table 52-Δ2
        Private Function Findf8FromHD384Table52_D2() As Double
            ' Twelve entries indexed by SoilTemperatureIndex 1 to 12. The default 4 from
            ' InitializeProperties gives 1.0, and 12 gives 0.45.
            Dim tmpDoubleArray As Double()

            tmpDoubleArray = {1.1, 1.1, 1.05, 1.0, 0.95, 0.89, 0.84, 0.77, 0.71, 0.63, 0.55, 0.45}

            Return tmpDoubleArray(SoilTemperatureIndex - 1)
        End Function

        ' Table 52-Δ3
        Private Function FindfkFromHD384Table52_D3() As Double
            ' Five entries for resistivity index 1 to 5, in the same order as
            ' SoilThermalResistivityValue: 1.0 K*m/W gives 1.18, the default index 4 (2.5) gives
            ' 1.0, and index 5 (3.0) gives 0.96.
            Dim tmpSingleArray As Double()

            tmpSingleArray = {1.18, 1.1, 1.05, 1.0, 0.96}

            Return tmpSingleArray(SoilthermalResistivityIndex - 1)
        End Function

        ' Table 52-Ε1
        'Air arrangment
        Private Function FindfHFromHD384Table52_E1() As Double
            ' Rows are AirArrangement values 1 to 5 and columns are circuit counts 1 to 15. A
            ' count outside 1 to 15 returns 1.0 before any lookup, but AirArrangement is used as
            ' an index directly and must lie in 1 to 5. For example, arrangement 1 with 4 circuits
            ' gives 0.65, and arrangement 3 with 9 circuits gives 0.9.
            Dim tmpDoubleArrays = New Double(4)() {}

            If NumberOfCircuits > 15 Or NumberOfCircuits < 1 Then Return 1.0

            tmpDoubleArrays(0) = New Double() {1.0, 0.8, 0.7, 0.65, 0.6, 0.57, 0.54, 0.52, 0.5, _
            0.48, 0.45, 0.43, 0.41, 0.39, 0.38}
            tmpDoubleArrays(1) = New Double() {1.0, 0.85, 0.79, 0.75, 0.73, 0.72, 0.71, 0.7, 0.7, _
            0.7, 0.7, 0.7, 0.7, 0.7, 0.7}
            tmpDoubleArrays(2) = New Double() {1.0, 0.94, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, 0.9, _
            0.9, 0.9, 0.9, 0.9, 0.9, 0.9}
            ' Rows 4 and 5 begin at 0.95, so even a single circuit in those arrangements is
            ' derated.
            tmpDoubleArrays(3) = New Double() {0.95, 0.81, 0.72, 0.68, 0.66, 0.64, 0.63, 0.62, 0.61, _
            0.61, 0.61, 0.61, 0.61, 0.61, 0.61}
            tmpDoubleArrays(4) = New Double() {0.95, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, 0.85, _
            0.85, 0.85, 0.85, 0.85, 0.85, 0.85}

            Return tmpDoubleArrays(AirArrangement - 1)(NumberOfCircuits - 1)
        End Function

        'Ground arrangment A ; f2
        Private Function FindfHFromHD384Table52_E2() As Double
            ' Columns are SoilPlainCableClearance 1 to 5, and rows are circuit counts 2, 3, 4, 5,
            ' and 6 or more. A single circuit or a clearance outside 1 to 5 returns 1.0. For
            ' example, 3 circuits at clearance 2 give 0.7, and 8 circuits at clearance 5 give 0.8.
            Dim tmpDoubleArray As Double()

            If NumberOfCircuits <= 1 Then Return 1.0
            If SoilPlainCableClearance > 5 Or SoilPlainCableClearance < 1 Then Return 1.0

            Select Case NumberOfCircuits
                Case 2
                    tmpDoubleArray = {0.75, 0.8, 0.85, 0.9, 0.9}
                Case 3
                    tmpDoubleArray = {0.65, 0.7, 0.75, 0.8, 0.85}
                Case 4
                    tmpDoubleArray = {0.6, 0.6, 0.7, 0.75, 0.8}
                Case 5
                    tmpDoubleArray = {0.55, 0.55, 0.65, 0.7, 0.8}
                Case Else
                    tmpDoubleArray = {0.5, 0.55, 0.6, 0.7, 0.8}
            End Select

            Return tmpDoubleArray(SoilPlainCableClearance - 1)
        End Function

        'Ground arrangment B1/B2 ; f2
        Private Function FindfHFromHD384Table52_E3_A() As Double
            ' For multi-pole cables in ducts, columns are SoilConduitCableClearance 1 to 4, and
            ' rows are circuit counts 2 to 5, then 6 or more. A single circuit or an out-of-range
            ' clearance returns 1.0. For example, 4 circuits at clearance 1 give 0.7.
            Dim tmpDoubleArray As Double()

            If NumberOfCircuits <= 1 Then Return 1.0
            If SoilConduitCableClearance > 4 Or SoilConduitCableClearance < 1 Then Return 1.0

            Select Case NumberOfCircuits
                Case 2
                    tmpDoubleArray = {0.85, 0.9, 0.95, 0.95}
                Case 3
                    tmpDoubleArray = {0.75, 0.85, 0.9, 0.95}
                Case 4
                    tmpDoubleArray = {0.7, 0.8, 0.85, 0.9}
                Case 5
                    tmpDoubleArray = {0.65, 0.8, 0.85, 0.9}
                Case Else
                    tmpDoubleArray = {0.6, 0.8, 0.8, 0.9}
            End Select

            Return tmpDoubleArray(SoilConduitCableClearance - 1)
        End Function

        'Ground arrangment B3/B4 ; f2
        Private Function FindfHFromHD384Table52_E3_B() As Double
            ' The single-pole counterpart, with the same indexing and the same early returns. Its
            ' rows for 5 circuits and for 6 or more are identical. For example, 2 circuits at
            ' clearance 4 give 0.95.
            Dim tmpDoubleArray As Double()

            If NumberOfCircuits <= 1 Then Return 1.0
            If SoilConduitCableClearance > 4 Or SoilConduitCableClearance < 1 Then Return 1.0

            Select Case NumberOfCircuits
                Case 2
                    tmpDoubleArray = {0.8, 0.9, 0.9, 0.95}
                Case 3
                    tmpDoubleArray = {0.7, 0.8, 0.85, 0.9}
                Case 4
                    tmpDoubleArray = {0.65, 0.75, 0.8, 0.9}
                Case 5
                    tmpDoubleArray = {0.6, 0.7, 0.8, 0.9}
                Case Else
                    tmpDoubleArray = {0.6, 0.7, 0.8, 0.9}
            End Select

            Return tmpDoubleArray(SoilConduitCableClearance - 1)
        End Function

        ' Table 52-Ε4
        Private Function FindfHFromHD384Table52_Ε4() As Double
            ' N1 picks the tray row: 1 to 3 trays map to rows 0 to 2, and any other count, 0
            ' included, uses row 2. N2 picks the circuit column: 1 to 4 circuits map to columns 0
            ' to 3, 5 or 6 to column 4, and anything else, including 0 or less, to column 5.
            Dim N1 = 2, N2 = 2
            Select Case NumberOfCableTrays
                Case 1, 2, 3
                    N1 = NumberOfCableTrays - 1
            End Select
            Select Case NumberOfCircuits
                Case 1, 2, 3, 4
                    N2 = NumberOfCircuits - 1
                Case 5, 6
                    N2 = 4
                Case Else
                    N2 = 5
            End Select

            ' Spacing picks the set (touching or any other value), and rack layering picks the
            ' variant within it; any layering other than horizontal or vertical uses the third
            ' variant. For example, touching on horizontal racks with 2 trays and 3 circuits reads
            ' row 1, column 2 = 0.8, and spaced on vertical racks with 1 tray and 9 circuits reads
            ' 0.87.
            Dim tmpDoubleArrays = New Double(2)() {}
            Select Case AirClearance
                Case AirClearances.Touching
                    Select Case AirRackLayering
                        Case HD384AirRackLayerings.OnLayerHorizontalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 0.88, 0.82, 0.79, 0.76, 0.73}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.87, 0.8, 0.77, 0.73, 0.68}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.86, 0.79, 0.76, 0.71, 0.66}
                        Case HD384AirRackLayerings.OnLayerVerticalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 0.88, 0.82, 0.78, 0.73, 0.72}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.88, 0.81, 0.76, 0.71, 0.7}
                            ' For vertical racks the third row repeats the second, so three or
                            ' more trays give the same factor as two.
                            tmpDoubleArrays(2) = New Double() {1.0, 0.88, 0.81, 0.76, 0.71, 0.7} 'N3 = 2
                        Case Else
                            tmpDoubleArrays(0) = New Double() {1.0, 0.87, 0.82, 0.8, 0.79, 0.78}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.86, 0.8, 0.78, 0.76, 0.73}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.85, 0.79, 0.76, 0.73, 0.7}
                    End Select
                Case Else
                    Select Case AirRackLayering
                        Case HD384AirRackLayerings.OnLayerHorizontalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 1.0, 0.98, 0.95, 0.91, 0.91}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.99, 0.96, 0.92, 0.87, 0.87}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.98, 0.95, 0.91, 0.85, 0.85}
                        Case HD384AirRackLayerings.OnLayerVerticalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 0.91, 0.89, 0.88, 0.87, 0.87}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.91, 0.88, 0.87, 0.85, 0.85}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.91, 0.88, 0.87, 0.85, 0.85} 'N3 = 2
                        Case Else
                            tmpDoubleArrays(0) = New Double() {1.0, 1.0, 1.0, 1.0, 1.0, 1.0}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.99, 0.98, 0.97, 0.96, 0.96}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.98, 0.97, 0.96, 0.93, 0.93}
                    End Select
            End Select

            Return tmpDoubleArrays(N1)(N2)
        End Function

        ' Table 52-Ε5
        Private Function FindfHFromHD384Table52_E5() As Double
            ' The tray row is chosen as in E4. The circuit column maps 1 to 3 circuits to columns
            ' 0 to 2 and every other count to column 2, so four or more circuits read the
            ' three-circuit value.
            Dim N1 = 2, N2 = 2
            Select Case NumberOfCableTrays
                Case 1, 2, 3
                    N1 = NumberOfCableTrays - 1
            End Select
            Select Case NumberOfCircuits
                Case 1, 2, 3
                    N2 = NumberOfCircuits - 1
            End Select

            Dim tmpDoubleArrays = New Double(2)() {}
            ' Line formation and any other formation each have three layering variants. For
            ' example, line on horizontal racks with 1 tray and 2 circuits gives 0.91, while a
            ' non-line formation with an unmatched layering and 1 tray gives 1.0 for any circuit
            ' count.
            Select Case AirSingleCoreCableArrangment
                Case SingleCoreCableFormations.Line
                    Select Case AirRackLayering
                        Case HD384AirRackLayerings.OnLayerHorizontalRacks
                            tmpDoubleArrays(0) = New Double() {0.98, 0.91, 0.87}
                            tmpDoubleArrays(1) = New Double() {0.96, 0.87, 0.81}
                            tmpDoubleArrays(2) = New Double() {0.95, 0.85, 0.78}
                        Case HD384AirRackLayerings.OnLayerVerticalRacks
                            tmpDoubleArrays(0) = New Double() {0.96, 0.86, 0.86}
                            tmpDoubleArrays(1) = New Double() {0.95, 0.84, 0.84}
                            ' As in E4, vertical racks repeat the second row, so three or more
                            ' trays read the two-tray values.
                            tmpDoubleArrays(2) = New Double() {0.95, 0.84, 0.84} 'N3 = 2
                        Case Else
                            tmpDoubleArrays(0) = New Double() {1.0, 0.97, 0.96}
                            tmpDoubleArrays(1) = New Double() {0.98, 0.93, 0.89}
                            tmpDoubleArrays(2) = New Double() {0.97, 0.9, 0.86}
                    End Select
                Case Else
                    Select Case AirRackLayering
                        Case HD384AirRackLayerings.OnLayerHorizontalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 0.98, 0.96}
                            tmpDoubleArrays(1) = New Double() {0.97, 0.93, 0.89}
                            tmpDoubleArrays(2) = New Double() {0.96, 0.92, 0.86}
                        Case HD384AirRackLayerings.OnLayerVerticalRacks
                            tmpDoubleArrays(0) = New Double() {1.0, 0.91, 0.89}
                            tmpDoubleArrays(1) = New Double() {1.0, 0.9, 0.86}
                            tmpDoubleArrays(2) = New Double() {1.0, 0.9, 0.86} 'N3 = 2
                        Case Else
                            tmpDoubleArrays(0) = New Double() {1.0, 1.0, 1.0}
                            tmpDoubleArrays(1) = New Double() {0.97, 0.95, 0.93}
                            tmpDoubleArrays(2) = New Double() {0.96, 0.94, 0.9}
                    End Select
            End Select

            Return tmpDoubleArrays(N1)(N2)
        End Function


#End Region

    End Class

End Namespace
