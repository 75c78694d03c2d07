' Sizes a circuit's cable and derives its electrical figures: it picks a library cable, the number
' of parallel runs, and any neutral, protective and star-delta second cables, then computes
' currents, resistance, reactance, voltage drop, losses and fault-loop values from that choice.
' CalculateCable is the entry point; it sizes or re-checks the phase cable, fills the auxiliary
' conductors, sets tripping time and let-through energy, and finally resizes the circuit's
' switchgear. The chosen library cables, derating factors and ampacity tables live in the Grouping
' object, while the cable keeps lengths, limits and flags. When the circuit feeds a sub-panel
' Pinakas, many properties read from that panel's incomer cable so both ends share one set of
' values. Form builds the designation text and also sets the per-conductor lengths that
' GetEstimateOfQuantitiesItem reads, so it has to be evaluated first.
Imports System.Windows.Forms
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Units
Imports VelmeMex.Applications
Imports VelmeMex.Electrical.Libraries.Material
Imports VelmeMex.DataTypes
Imports VelmeMex.TSystem.ComponentModel

Namespace Elements

    ''' <summary>
    ''' The debugger display evaluates Form, and Form writes the four private length fields, so
    ''' inspecting an instance in the debugger also refreshes the quantities used for the estimate.
    ''' </summary>
    <DebuggerDisplay("{Circuit}, {Form}, {No}")>
    Public Class Cable
        Implements DataTypes.ISerializable

#Region "Constructors and Destrucors"
        ''' <summary>
        ''' Don't use this constructor, it applies only for serialization purposes with DocXML
        ''' </summary>
        Public Sub New()
            ' Gives a fresh instance a grouping and links it back, so Grouping is never Nothing
            ' before Initialize binds the settings after loading.
            _Grouping = New GroupingIEC60364
            _Grouping.Cable = Me
        End Sub

        ''' <summary>
        ''' Settings are stored before anything else because ReducedNeutralFlag and ManuallyFlag
        ''' read ElectricalSettings, and Circuit is set before Grouping is read because the Grouping
        ''' getter checks Circuit to decide whether to forward to a sub-panel incomer.
        ''' </summary>
        Public Sub New(ByVal circuit As Circuit, ByVal role As Circuit.Roles, ByVal settings As Settings)
            _ElectricalSettings = settings
            Me.Circuit = circuit
            ' The node's voltage type decides where the minimum section and the grouping come
            ' from: medium voltage uses the medium-voltage minimum and a standard-specific
            ' grouping, DC boxes take section, type and poles from the default solar cable model,
            ' and low-voltage or AC boxes use the default grouping with separate incomer and
            ' feeder minimums.
            Select Case circuit.Pinakas.NodeVoltageType
                Case NodeTypeID.MediumVoltage
                    Minmm2 = settings.Minmm2_20kv
                    ' The medium-voltage standard setting wins when it selects IEC 60502-2; in
                    ' every other case the general electrical standard picks which grouping class
                    ' supplies the medium-voltage grouping.
                    Select Case settings.MVStandard
                        Case MediumVoltageStandard.IEC60502_2
                            Me.Grouping = GroupingIEC60502_2.MediumVoltageGrouping
                        Case Else
                            Select Case settings.Standard
                                Case ElectricalStandard.HD384 : Me.Grouping = GroupingHD384.MediumVoltageGrouping
                                Case ElectricalStandard.ELOT60364 : Me.Grouping = GroupingIEC60364.MediumVoltageGrouping
                                Case ElectricalStandard.IEC60364 : Me.Grouping = GroupingIEC60364.MediumVoltageGrouping
                                Case ElectricalStandard.BS7671 : Me.Grouping = GroupingBS7671.MediumVoltageGrouping
                            End Select
                    End Select
                Case NodeTypeID.DCBox
                    Me.Grouping = settings.DefaultGrouping
                    Minmm2 = settings.DefaultLibSolarCableModel.mm2
                    ' Type and poles are written through Me.Grouping after it was set on the line
                    ' above, so they land on the default grouping object just assigned.
                    Me.Grouping.CableType = settings.DefaultLibSolarCableModel.Type
                    Me.Grouping.CablePoles = settings.DefaultLibSolarCableModel.Poles
                Case NodeTypeID.LowVoltage, NodeTypeID.ACBox
                    Me.Grouping = settings.DefaultGrouping
                    Select Case role
                        ' Incomers and extra incomers get the incomer minimum section; every other
                        ' role, feeders included, gets the feeder minimum.
                        Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer : Minmm2 = settings.Minmm2Incomer
                        Case Else : Minmm2 = settings.Minmm2Feeder
                    End Select
            End Select
            ' Stores True only when the project applies reduced neutrals to all circuits; the
            ' ReducedNeutralFlag getter overrides the stored value for the all and none settings
            ' anyway.
            ReducedNeutralFlag = (settings.ReducedNeutralConductorIndex = Settings.ReducedNeutralConductorIsAppliedTo.AllCircuits)
            ' In imprint-only projects no sizing runs, so a starting cable is chosen here: the
            ' first cable, in the order GetCables returns them, whose section is at least Minmm2.
            ' If none qualifies, libCable stays as it was.
            If settings.ProjectScope = ScopeOfProject.ImprintOnly Then
                For Each libc As Libraries.Cable In Grouping.CableType.GetCables(Grouping.CablePoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                    If libc.mm2 >= Minmm2 Then Grouping.libCable = libc : Exit For
                Next libc
            End If
            ' Links the grouping back to this cable whatever branch above chose it, since grouping
            ' calculations reach the cable through this reference.
            Grouping.Cable = Me
        End Sub

        ''' <summary>
        ''' Initializes the Cable
        ''' </summary>
        ''' <param name="Settings"></param>
        ''' <remarks>This routine applies only when a VelmeMex.Projects.Project that comprises at least one Pinakas is deserialized</remarks>
        Public Sub Initialize(Settings As Settings)
            ' Order matters: settings first, then the grouping's own initialization and back-link.
            ' If the loaded grouping's runtime type is exactly the base Grouping class, not a
            ' subclass, it is converted with GroupingHD384.FromOldGrouping and the new object must
            ' be linked to this cable again.
            _ElectricalSettings = Settings
            _Grouping.Initialize()
            _Grouping.Cable = Me
            If GetType(Electrical.Elements.Grouping) Is Me.Grouping.GetType Then
                _Grouping = GroupingHD384.FromOldGrouping(CType(Me.Grouping, Electrical.Elements.Grouping))
                _Grouping.Cable = Me
            End If
        End Sub
#End Region
#Region "Schemas"
        ''' <summary>
        ''' Display metadata for calculated values: label text, .NET numeric format string (N0 to N5
        ''' giving the decimal places), allowed range and step. They are read-only calculated
        ''' values, not user inputs.
        ''' </summary>
        Private _PowerLossSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _PowerLossPercentSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _NoOfParallelSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", 1D, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _DUSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _DUVoltsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _DUStartSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _DUtotalSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ResistanceThita_per_kmSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "R", "N4", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ResistanceThitaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "R", "N5", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ZSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Z", "N5", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ReactanceSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "X", "N5", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _I_nSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "In", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _I_nUnit As Integer = 4101
        Private _Ib_Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _IbSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ImotorSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _IbnSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _IzSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Iz", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _IrSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ib", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ksecSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ksec", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _kparSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "kpar", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _mSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "kpar", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _k2s2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "k²xS²", "N0", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _Cpc_min_mm2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Smin", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _cpc_mm2Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "S", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _tmaxSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "tmax", "N2", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _ZsSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Zs", "N4", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
        Private _IaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ia", "N1", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "", SchemaInfo.PropType.Calculated, False, "")
#End Region
#Region "Properties: Identification, Circuit, Length, CableType, LibCable, LibCablePE,LibCablePEN,LibCableMotor"
        ''' <summary>
        ''' Each new instance gets its own identifier; the setter lets serialization restore the
        ''' saved one so references to the cable survive a save and load.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid
        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As Guid)
                _GUID = Value
            End Set
        End Property
        ''' <summary>
        ''' Protective devices and the I1 current are looked up on the circuit that actually feeds
        ''' the cable. For feeders and extra incomers that is the own circuit; for an incomer it is
        ''' the circuit in the parent panel that connects this panel, falling back to the own
        ''' circuit when there is no parent panel or no connecting circuit.
        ''' </summary>
        Public ReadOnly Property FeederCircuit As Circuit
            Get
                Select Case Circuit.Role
                    Case Circuit.Roles.Feeder, Circuit.Roles.ExtraIncomer
                        Return Circuit
                    Case Else
                        If Circuit.Pinakas.ParentPinakas IsNot Nothing Then
                            Dim ppin As Pinakas = Circuit.Pinakas.ParentPinakas
                            Dim ppinrelCircuit As Circuit = ppin.SubNodeConnectionCircuit(Circuit.Pinakas)
                            If ppinrelCircuit IsNot Nothing Then
                                Return ppinrelCircuit
                            Else
                                Return Circuit
                            End If
                        Else
                            Return Circuit
                        End If
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Stored as Object and converted to Circuit on every read, so assigning any other type
        ''' here would fail only when the property is read.
        ''' </summary>
        Private _Circuit As Object
        Public Property Circuit As Circuit
            Get
                Return _Circuit
            End Get
            Set(ByVal value As Circuit)
                _Circuit = value
            End Set
        End Property
        ''' <summary>
        ''' Length in metres by default 15, with a minimum of 0; it is also the unit carrier used
        ''' for the quantity items.
        ''' </summary>
        Private _Length As New VelmeMex.DataTypes.TDoubleU(15, 801, "L", "N2", 0, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' For a feeder to a sub-panel the incomer cable of that panel is the real cable, so reads
        ''' come from it; writes go to both the incomer and the local copy so the two never drift
        ''' apart.
        ''' </summary>
        Public Property Length As Double
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.Length
                Else
                    Return _Length.Value
                End If
            End Get
            Set(ByVal value As Double)
                If CircuitIsFeederAndLoadIsSubPanel Then
                    CType(Circuit.Load.SubNode, Pinakas).IncomerCable.Length = value
                End If
                _Length.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Type and Poles have no storage of their own; they read and write the grouping, which for
        ''' a sub-panel feeder is the sub-panel incomer's grouping.
        ''' </summary>
        Public Property Type As Libraries.CableType
            Get
                Return Grouping.CableType
            End Get
            Set(value As Libraries.CableType)
                Grouping.CableType = value
            End Set
        End Property
        Public Property Poles As Integer
            Get
                Return Grouping.CablePoles
            End Get
            Set(value As Integer)
                Grouping.CablePoles = value
            End Set
        End Property

        ''' <summary>
        ''' The chosen library cables are held by the grouping and written by SizeCable and the Find
        ''' routines; these properties only expose them.
        ''' </summary>
        Public ReadOnly Property libCable As Libraries.Cable
            Get
                Return Grouping.libCable
            End Get
        End Property
        Public ReadOnly Property LibCableNeutral As Libraries.Cable
            Get
                Return Grouping.libCableNeutral
            End Get
        End Property
        Public ReadOnly Property LibCablePENFinal As Libraries.Cable
            Get
                Return Grouping.libCablePENFinal
            End Get
        End Property
        Public ReadOnly Property LibCableMotor As Libraries.Cable
            Get
                Return Grouping.libCableMotor
            End Get
        End Property

        ''' <summary>
        ''' Conductor lengths per library cable, written as a side effect of Form and read by
        ''' GetEstimateOfQuantitiesItem; they stay 0 until Form has been evaluated at least once.
        ''' </summary>
        Private LibCable_Length As Double
        Private LibCableNeutral_Length As Double
        Private LibCablePE_Length As Double
        Private LibCableMotor_Length As Double

        ''' <summary>
        ''' Conductor temperature grows with the square of the load ratio between ambient and the
        ''' cable's maximum. Example: ambient 30, maximum 70, Ib 20 A, Iz 40 A gives 30 + 40 × 0.25
        ''' = 40. With no cable Iz is 0 and 0 is returned rather than dividing.
        ''' </summary>
        Public ReadOnly Property ConductorTemperature As Double
            Get
                Dim maxtemp As Double = Grouping.CableType.MaxTemperature
                Dim Tambient As Double = Grouping.AmbientTemperature
                If Iz > 0 Then
                    Return Tambient + (maxtemp - Tambient) * (Ib / Iz) ^ 2
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Total current times the drop along one run; DUVolts is computed from the per-run current
        ''' Ib / NoOfParallel, so the product covers all parallel runs together.
        ''' </summary>
        Public ReadOnly Property PowerLoss As Double
            Get
                Return Ib * DUVolts
            End Get
        End Property

        ''' <summary>
        ''' Loss as a share of the load's active power in watts. Example: 120 W loss on a 10 kW load
        ''' gives 120 × 100 / 10000 = 1.2 %. Loads with zero or negative kW report 0.
        ''' </summary>
        Public ReadOnly Property PowerLossPercent As Double
            Get
                If Circuit.Load.kW > 0 Then
                    Return PowerLoss * 100 / (1000 * Circuit.Load.kW)
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Heat per metre at 20 °C resistance: each of the NoOfParallel runs carries Ib /
        ''' NoOfParallel, and any phase count other than 3 counts as one conductor. Example: 3
        ''' phases, Ib 30 A, one run, R20 2 Ω/km gives 3 × 900 × 2 / 1000 = 5.4 W/m.
        ''' </summary>
        Public ReadOnly Property Wpermeter As Double
            Get
                Dim PhasesNo As Double = 1
                If Circuit.Phases = 3 Then PhasesNo = 3
                If Me.libCable IsNot Nothing Then
                    Return NoOfParallel * (PhasesNo * (Ib / NoOfParallel) ^ 2 * GetResistance20_per_km(Me.libCable) / 1000.0)
                Else
                    Return 0
                End If
            End Get
        End Property
#End Region
#Region "Properties: Minmm2, GroupingMethod, CableManually"
        ''' <summary>
        ''' Default minimum section 1.5 mm² with a step of 0.5; SizeCable removes smaller sections
        ''' from the candidate list.
        ''' </summary>
        Private _MinMm2 As New VelmeMex.DataTypes.TDoubleU(1.5, 2001, "", "N2", 0, Decimal.MaxValue, 0.5, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        ''' <summary>
        ''' Minimum allowed cross-sectional area of phase conductors
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Property Minmm2 As Double
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.Minmm2
                Else
                    Return _MinMm2.Value
                End If
            End Get
            Set(ByVal value As Double)
                _MinMm2.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Backing grouping for this cable; for sub-panel feeders the getter ignores it and returns
        ''' the incomer's grouping.
        ''' </summary>
        Private _Grouping As GroupingBase
        Public Property Grouping As GroupingBase
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.Grouping
                Else
                    Return _Grouping
                End If
            End Get
            Set(ByVal value As GroupingBase)
                ' The value has to be a real object because the setter immediately links it back
                ' to this cable.
                _Grouping = value
                _Grouping.Cable = Me
            End Set
        End Property
        Private _ReducedNeutralFlag As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", SchemaInfo.PropType.Bool, "YesNo", "")
        ''' <summary>
        ''' The project setting decides first: applied to all circuits gives True, applied to none
        ''' gives False, and only the remaining setting lets each cable's own stored flag count.
        ''' </summary>
        Public Property ReducedNeutralFlag As Boolean
            Get
                Select Case ElectricalSettings.ReducedNeutralConductorIndex
                    Case Settings.ReducedNeutralConductorIsAppliedTo.AllCircuits : Return True
                    Case Settings.ReducedNeutralConductorIsAppliedTo.NoneCircuit : Return False
                    Case Else : Return _ReducedNeutralFlag.Value
                End Select
            End Get
            Set(ByVal value As Boolean)
                _ReducedNeutralFlag.Value = value
            End Set
        End Property
        ''' <summary>
        ''' True only for a feeder whose load is a sub-panel attached as an object of exactly type
        ''' Pinakas; a subclass of Pinakas or a missing sub-node leaves the cable independent. Needs
        ''' Circuit and its Load to be set.
        ''' </summary>
        Private ReadOnly Property CircuitIsFeederAndLoadIsSubPanel As Boolean
            Get
                If Me.Circuit.Role = Circuit.Roles.Feeder AndAlso
                    Me.Circuit.Load.LoadType = LoadTypes.SubPanel AndAlso
                    Me.Circuit.Load.SubNode IsNot Nothing AndAlso
                    Me.Circuit.Load.SubNode.GetType Is GetType(Pinakas) Then
                    Return True
                Else
                    Return False
                End If
            End Get
        End Property
        Private _ManuallyFlag As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", SchemaInfo.PropType.Bool, "YesNo", "")
        ''' <summary>
        ''' Imprint-only projects always report manual selection, which keeps CalculateCable from
        ''' resizing a cable that was chosen by hand or preselected in the constructor.
        ''' </summary>
        Public Property ManuallyFlag As Boolean
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.ManuallyFlag
                Else
                    Return ElectricalSettings.ProjectScope = ScopeOfProject.ImprintOnly OrElse _ManuallyFlag.Value
                End If
            End Get
            Set(ByVal value As Boolean)
                If CircuitIsFeederAndLoadIsSubPanel Then
                    CType(Circuit.Load.SubNode, Pinakas).IncomerCable.ManuallyFlag = value
                End If
                _ManuallyFlag.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Maps the flag to a 0/1 option index for the user interface; any non-zero index counts as
        ''' manual.
        ''' </summary>
        Public Property CableManuallyOptionIndex As Integer
            Get
                Return If(ManuallyFlag, 1, 0)
            End Get
            Set(value As Integer)
                ManuallyFlag = If(value = 0, False, True)
            End Set
        End Property
        ''' <summary>
        ''' Same 0/1 mapping for the reduced-neutral option; the getter can still report the
        ''' project-wide override instead of the stored choice.
        ''' </summary>
        Public Property ReducedNeutralOptionIndex As Integer
            Get
                Return If(ReducedNeutralFlag, 1, 0)
            End Get
            Set(value As Integer)
                ReducedNeutralFlag = If(value = 0, False, True)
            End Set
        End Property

#End Region
#Region "Properties: Cable Designation, Cable No, Formula"
        Private _No As New VelmeMex.DataTypes.TString("", True, "", "", "", SchemaInfo.PropType.Text, "")
        ''' <summary>
        ''' Reads forward to the sub-panel incomer like the other shared values, while writes change
        ''' only the local value.
        ''' </summary>
        Public Property No As String
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.No
                Else
                    Return _No.Value
                End If
            End Get
            Set(ByVal value As String)
                _No.Value = value
            End Set
        End Property
#End Region
#Region "Properties: CablesQuantity, NoOfParallel, PowerLoss"
        ''' <summary>
        ''' Tripping time of the feeding device in seconds, default 0.01. CalculateCable sets it to
        ''' -1 when no overcurrent device is found, and cpc_min_mm2 then reports 0 because it only
        ''' uses positive times.
        ''' </summary>
        Private _ta As New VelmeMex.DataTypes.TDouble(0.01, "ta", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        Public Property ta As Double
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.ta
                Else
                    Return _ta.Value
                End If
            End Get
            Set(ByVal value As Double)
                If CircuitIsFeederAndLoadIsSubPanel Then
                    CType(Circuit.Load.SubNode, Pinakas).IncomerCable.ta = value
                End If
                _ta.Value = value
            End Set
        End Property
        ''' <summary>
        ''' At least 1 and used as a divisor for per-run current and per-run resistance and
        ''' reactance; SizeCable and FindNoOfParallelCables write it when they find a passing
        ''' combination.
        ''' </summary>
        Private _NoOfParallel_ As New VelmeMex.DataTypes.TInteger(1, "", "", 1, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, "")
        Public Property NoOfParallel As Integer
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.NoOfParallel
                Else
                    Return _NoOfParallel_.Value
                End If
            End Get
            Set(ByVal value As Integer)
                If CircuitIsFeederAndLoadIsSubPanel Then
                    CType(Circuit.Load.SubNode, Pinakas).IncomerCable.NoOfParallel = value
                End If
                _NoOfParallel_.Value = value
            End Set
        End Property
#End Region
#Region "Properties: DUmax,Permitted,DU,DuVolts,Tmax"
        ''' <summary>
        ''' Maximum allowed power loss in percent of load, default 0.5; SizeCable uses it instead of
        ''' the voltage-drop limit for circuits of internal panels.
        ''' </summary>
        Private _PowerLossPercentMax As New VelmeMex.DataTypes.TDoubleU(0.5, 5001, "", "N2", 0.1, Decimal.MaxValue, 0.1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        Public Property PowerLossPercentMax As Double
            Get
                Return _PowerLossPercentMax.Value
            End Get
            Set(ByVal value As Double)
                _PowerLossPercentMax.Value = value
            End Set
        End Property
        ''' <summary>
        ''' Maximum allowed voltage drop in percent, default 2; forwarded from the sub-panel incomer
        ''' on read, stored locally on write.
        ''' </summary>
        Private _DUMax As New VelmeMex.DataTypes.TDoubleU(2, 5001, "", "N2", 0.1, Decimal.MaxValue, 0.1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        Public Property DUmax As Double
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.DUmax
                Else
                    Return _DUMax.Value
                End If
            End Get
            Set(ByVal value As Double)
                _DUMax.Value = value
            End Set
        End Property

        ''' <summary>
        ''' Drop of one parallel run: the current is split evenly over NoOfParallel and passed with
        ''' the temperature-corrected resistance and the reactance to GetVoltageDropPercent. Without
        ''' a chosen cable it is 0.
        ''' </summary>
        Public ReadOnly Property DU As Double
            Get
                If Me.libCable IsNot Nothing Then
                    Dim ResThita_per_km As Double = GetResistanceThita_per_km(Me.libCable)
                    Dim X As Double = GetReactance_per_km(Me.libCable)
                    Return GetVoltageDropPercent(ResThita_per_km, X, Me.Ib / Me.NoOfParallel, Me.libCable)
                Else
                    Return 0
                End If
            End Get
        End Property
        ''' <summary>
        ''' Converts the percentage back to volts against the same Voltage the percentage was based
        ''' on, e.g. 1.5 % of 400 V is 6 V.
        ''' </summary>
        Public ReadOnly Property DUVolts As Double
            Get
                Return Me.DU * Me.Voltage / 100.0
            End Get
        End Property

        ''' <summary>
        ''' Same drop calculation with the run current multiplied by the load's start-to-rated
        ''' current ratio, e.g. a ratio of 6 with 20 A per run evaluates the drop at 120 A.
        ''' </summary>
        Public ReadOnly Property DUstart As Double
            Get
                If Me.libCable IsNot Nothing Then
                    Dim ResThita_per_km As Double = GetResistanceThita_per_km(Me.libCable)
                    Dim X As Double = GetReactance_per_km(Me.libCable)
                    Return GetVoltageDropPercent(ResThita_per_km, X, Circuit.Load.MotorIStartToInRatio * Me.Ib / Me.NoOfParallel, Me.libCable)
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Feeders add the cumulative drop of the panel they leave from, so the value grows along
        ''' the distribution chain; incomers and other roles report only their own drop.
        ''' </summary>
        Public ReadOnly Property DUtotal() As Double
            Get
                If Circuit.Role = Circuit.Roles.Feeder Then
                    Return Me.DU + Me.Circuit.Pinakas.DUTotal
                Else
                    Return Me.DU
                End If
            End Get
        End Property
#End Region
#Region " MaxTemperature, Nmm2 , mm2, Permitted and Formula properties by InvokationNO"
        ''' <summary>
        ''' Falls back to 70 only when there is no grouping at all; it drives the temperature
        ''' correction of the resistance.
        ''' </summary>
        Public ReadOnly Property MaxTemperature() As Double
            Get
                Return If(Grouping?.CableType.MaxTemperature, 70)
            End Get
        End Property

        Public ReadOnly Property mm2() As Double
            Get
                If libCable IsNot Nothing Then
                    Return libCable.mm2
                Else
                    Return 0.0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reference voltage for current and drop: incomers use the panel voltage. Other circuits
        ''' use 400 without a panel, the DC voltage when the panel has no phases, the panel voltage
        ''' divided by the transformer ratio for three-phase loads or single-phase panels, and
        ''' otherwise the phase value, e.g. 400 / (√3 × 1) ≈ 230.9 V for a single-phase load on a
        ''' three-phase panel.
        ''' </summary>
        Public ReadOnly Property Voltage As Double
            Get
                Select Case Circuit.Role

                    Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer
                        Return Circuit.Pinakas.Voltage
                    Case Else
                        Dim TrafoRatio As Double = Circuit.TrafoRatio
                        If Circuit.Pinakas Is Nothing Then
                            Return 400
                        ElseIf Circuit.Pinakas.Phases = 0 Then
                            Return Circuit.Pinakas.DCVoltage 'DLL 756 DC at PV Boxes is now calculated 
                        ElseIf (Circuit.Load.Phases = 3) OrElse (Circuit.Pinakas.Phases = 1) Then 'Case AC Motor
                            Return Circuit.Pinakas.Voltage / TrafoRatio
                        Else
                            Return Circuit.Pinakas.Voltage / (Math.Sqrt(3) * TrafoRatio)
                        End If
                End Select
            End Get
        End Property

#End Region
        ''' <summary>
        ''' Settings are stored as Object and converted on read; they are set by the full
        ''' constructor or by Initialize, and several getters read them.
        ''' </summary>
        Public ReadOnly Property ElectricalSettings As Settings
            Get
                Return _ElectricalSettings
            End Get
        End Property
        Private _ElectricalSettings As Object

#Region "Most Significant Calculations, Sizing of Cable GetAmpacets, Select Cable"
        ''' <summary>
        ''' Rewrites a protective-conductor designation with at most one rule, tested in order: a
        ''' name starting with N and lacking -J gets -J inserted before " 1", otherwise 1x or 1X
        ''' becomes 1G. Example: NYY 1x16 becomes NYY-J 1x16, while H07V 1x16 becomes H07V 1G16. The
        ''' "!!!" placeholder passes through unchanged.
        ''' </summary>
        Private Function CorrectProtectiveConductorForm(ByVal Form As String) As String
            '14-10-2021, Protective Conductors that starts with N, Also corrected
            Dim CorrectProtectiveConductorFormStr As String = Form
            If Form.StartsWith("N") AndAlso Not Form.Contains("-J") Then
                CorrectProtectiveConductorFormStr = Form.Replace(" 1", "-J 1")
            ElseIf Form.Contains("1x") Then
                CorrectProtectiveConductorFormStr = Form.Replace("1x", "1G")
            ElseIf Form.Contains("1X") Then
                CorrectProtectiveConductorFormStr = Form.Replace("1X", "1G")
            End If
            Return CorrectProtectiveConductorFormStr
        End Function
        ''' <summary>
        ''' Main Routine that estimates cable's size and characteristics 
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Function CalculateCable(Optional includeTrippingTimeCalculations As Boolean = True,
                                       Optional Check3PolesFor3PhaseLoad As Boolean = False) As Boolean
            ' A manually chosen cable keeps its type and section and only the number of parallel
            ' runs is recomputed, except in imprint-only projects where nothing is recalculated;
            ' otherwise SizeCable chooses both section and parallel count.
            If ManuallyFlag Then
                If ElectricalSettings.ProjectScope <> ScopeOfProject.ImprintOnly Then FindNoOfParallelCables(libCable)
            Else
                SizeCable(Check3PolesFor3PhaseLoad)
            End If

            ' These three steps read libCable, so they must run after sizing; each first clears
            ' its own slot, so a failed sizing leaves no stale neutral, protective or motor cable.
            FindNeutralCοnductor()
            FindProtectiveCοnductor()
            FindMotorSecondCable()
            ' Tripping time and let-through energy are reset before the device lookup so old
            ' values do not survive when the feeding circuit has no overcurrent device. Ia comes
            ' from Zs, and the short-circuit level of the feeding panel is scaled by 1000 before
            ' the call with the result divided by 1000.
            If includeTrippingTimeCalculations Then
                ta = -1 : I2t = 0
                Dim cb As SwitchgearMaterial = Me.FeederCircuit.OvercurrentMaterial
                If cb IsNot Nothing Then
                    ta = cb.TrippingTime(Ia).B
                    I2t = cb.LetThroughEnergy(FeederCircuit.Pinakas.Ik * 1000) / 1000 ' Joule
                End If
            End If
            ' Switchgear is resized after the cable because device selection depends on the new
            ' cable values; an incomer also resizes the upstream feeder circuit, which shares this
            ' cable's data. The function returns True in every case, even when sizing found no
            ' cable.
            Circuit.SizeSwitchgearMaterials()
            If Circuit.Role = Circuit.Roles.Incomer Then
                FeederCircuit.SizeSwitchgearMaterials()
            End If
            Return True
        End Function

        ''' <summary>
        ''' Builds one quantity item per conductor kind with a positive length. The lengths come
        ''' from the last evaluation of Form, so reading this before Form yields an empty list.
        ''' </summary>
        Public ReadOnly Property GetEstimateOfQuantitiesItem() As EstimateOfQuantities
            Get
                Dim eoq As New EstimateOfQuantities
                If libCable IsNot Nothing AndAlso LibCable_Length > 0 Then
                    Dim Str As String = CableDesignation(libCable)
                    eoq.Add(New EstimateOfQuantities.Item("", String.Format("{0} , {1}", Type.Name, Str), Str, LibCable_Length, _Length.Unit, libCable.AtheNO, libCable, ""))
                End If
                If LibCableNeutral IsNot Nothing AndAlso LibCableNeutral_Length > 0 Then
                    Dim Str As String = CableDesignation(LibCableNeutral)
                    eoq.Add(New EstimateOfQuantities.Item("", String.Format("{0} (N), {1}", L("Single-core neutral conductor cable", "Μονο-πολικό καλώδιο αγωγού ουδετέρου"), Str), Str, LibCableNeutral_Length, _Length.Unit, LibCableNeutral.AtheNO, LibCableNeutral, ""))
                End If
                If LibCablePENFinal IsNot Nothing AndAlso LibCablePE_Length > 0 Then
                    Dim Str As String = CableDesignation(LibCablePENFinal)
                    ' The protective cable's designation gets the same normalization as in Form,
                    ' so quantities and drawings show the same text.
                    Str = CorrectProtectiveConductorForm(Str)
                    eoq.Add(New EstimateOfQuantities.Item("", String.Format("{0} (PE), {1}", L("Single-core protective conductor cable", "Μονο-πολικό καλώδιο αγωγού προστασίας"), Str), Str, LibCablePE_Length, _Length.Unit, LibCablePENFinal.AtheNO, LibCablePENFinal, ""))
                End If
                If LibCableMotor IsNot Nothing AndAlso LibCableMotor_Length > 0 Then
                    Dim Str As String = CableDesignation(LibCableMotor)
                    eoq.Add(New EstimateOfQuantities.Item("", String.Format("{0} {1}", L("Cable", "Καλώδιο"), Str), Str, LibCableMotor_Length, _Length.Unit, LibCableMotor.AtheNO, LibCableMotor, ""))
                End If
                Return eoq
            End Get
        End Property

#End Region
#Region "Private Routines: Reduced Neutral CableManuallyOptionIndex, GetVoltageDropPercent, SizeCable,FindNoOfParallelLibCables, FindNeutralCοnductor, FindProtectiveCοnductor, FindMotorSecondCable, GetIr_per_cable"

#Region "Neutral Sections Vs Phases"

        ''' <summary>
        ''' Returns the Reduced Neutral Conductor Cross Sectional Area (mm2) for Four-Pole Cables
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Private Function FindReducedNeutralConductorMm2() As Double
            ' Maps the phase section to the reduced neutral section, e.g. 120 or 150 mm² give 70
            ' and 35 or 25 give 16. Sections not listed, including everything up to 16 mm², return
            ' the phase section itself. The match is exact on the stored section value.
            If libCable Is Nothing Then Return 0
            Select Case libCable.mm2
                Case 300.0 : Return 150
                Case 240.0 : Return 120
                Case 185.0 : Return 95
                Case 150.0, 120.0 : Return 70
                Case 95.0 : Return 50
                Case 70.0 : Return 35
                Case 50.0 : Return 25
                Case 35.0, 25.0 : Return 16
                Case Else : Return libCable.mm2
            End Select

        End Function

#End Region

#Region "Cable Sizing- CableManuallyOptionIndex a cable - DU Calculation"
        ''' <summary>
        ''' Rthita and X are per kilometre and Ib is the current of one run. Non-positive voltage
        ''' returns 0 to avoid dividing by zero, and cosφ above 1 is clamped so the sine stays real.
        ''' BS7671 groupings use the tabulated mV/A/m value with the Ct correction; all others use
        ''' R·cosφ + X·sinφ, or R alone for DC.
        ''' </summary>
        Private Function GetVoltageDropPercent(ByVal Rthita As Double, ByVal X As Double, ByVal Ib As Double, ByVal MylibCable As Libraries.Cable) As Double
            If Voltage <= 0 Then Return 0
            Dim cosF As Double = If(Circuit.Role = Circuit.Roles.Incomer, Circuit.Pinakas.cosf, Circuit.Load.cosf)
            If cosF > 1 Then cosF = 1
            Dim du_volts As Double = 0
            If Grouping.Standard = ElectricalStandard.BS7671 Then
                du_volts = GetCt(MylibCable) * GetmV_A_m(MylibCable) * Length * Ib / 1000
            Else
                Dim Rx As Double
                If Circuit.Phases = 0 Then
                    Rx = Length / 1000 * Rthita
                Else
                    Rx = Length / 1000 * (Rthita * cosF + X * Math.Sqrt(1 - cosF ^ 2))
                End If
                ' Loads spread along the line reduce the drop: with No loads the three-phase
                ' factor is 1.733 × (No + 1) / (2·No) and the single-phase factor (No + 1) / No.
                ' Example: 50 m, Rθ 2.2, X 0.08, cosφ 0.9 gives Rx ≈ 0.1007 Ω; a single 20 A
                ' three-phase load then drops 1.733 × 20 × 0.1007 ≈ 3.49 V, i.e. 0.87 % of 400 V.
                Dim No As Integer = 1
                If Circuit.Load.NoOfDistributedLoads > 1 Then No = Circuit.Load.NoOfDistributedLoads

                Select Case Circuit.Phases
                    Case 0 : du_volts = Ib * Rx
                    Case 3 : du_volts = 1.733 * (No + 1) / (2 * No) * Ib * Rx
                    Case Else : du_volts = (No + 1) / No * Ib * Rx
                End Select
            End If
            Return du_volts * 100.0 / Voltage
        End Function
        ''' <summary>
        ''' Chooses section and parallel count together. The current checked against the drop limit
        ''' is Ib, raised for third harmonics or reduced to Imotor for star-delta motors, while
        ''' ampacity is checked against I1 of the feeding circuit. The outer loop tries 1 to 15 runs
        ''' and the inner loop walks the candidate list, so the first passing cable with one run
        ''' wins before any parallel solution is tried.
        ''' </summary>
        Private Sub SizeCable(Optional Check3PolesFor3PhaseLoad As Boolean = False)

            Dim ft As Double = Grouping.fTheta
            Dim fh As Double = Grouping.fH
            Dim fg As Double = Grouping.fG
            Dim fd As Double = Grouping.fd
            Dim reqIb As Double = Ib
            If Circuit.Phases = 3 And Grouping.ThirdHarmonicCheckFlag Then
                reqIb = Ib_
            End If
            If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.StarterIndex = Starters.StarDelta Then
                reqIb = Imotor
            End If
            Dim I1 As Double
            I1 = FeederCircuit.I1
            Dim Iz As Double
            Dim Imc_start As Double = 0
            ' A pole count not permitted for the circuit's phase count is replaced by the value
            ' the cable type returns for that phase count before any candidates are read.
            If Not Type.PermittedNumberOfPoles(Circuit.Phases)(Grouping.CablePoles) Then Grouping.CablePoles = Type(Circuit.Phases)
            ' When requested, three-pole cables for three-phase loads become five-pole if the type
            ' offers them; the change goes through SetCablePolesWithoughtHandlingChanges instead
            ' of the CablePoles setter.
            If Check3PolesFor3PhaseLoad AndAlso
                Circuit.Phases = 3 AndAlso
                Grouping.CablePoles = 3 AndAlso
                Type.Has5PoleCables Then
                Grouping.SetCablePolesWithoughtHandlingChanges(5)
            End If
            Dim SelectedPoles As Integer = Grouping.CablePoles
            Dim YES As Boolean
            YES = Grouping.PESeparateConductorCheck
            Dim ReducedNSection As Boolean = ReducedNeutralFlag
            Dim MycableType = Type
            ' Four-pole candidates are filtered by the reduced-neutral choice and by whether the
            ' protective conductor runs separately; three-pole candidates by the phase count.
            Dim fourPolesFilter As Libraries.Cable.FourPolesCablesFilter = Libraries.Cable.GetFourPolesCablesFilter(ReducedNSection, Not YES)
            Dim ThreePolesFilter As Libraries.Cable.ThreePolesCablesFilter = Libraries.Cable.GetThreePolesCablesFilter(Circuit.Phases)
            Dim CableCollection As ExtendedList(Of Libraries.Cable) = MycableType.GetCables(SelectedPoles, fourPolesFilter, ThreePolesFilter)

            ' If no four-pole cable matches, the reduced-neutral filter falls back to its
            ' non-reduced variant with the same protective-conductor setting, and as a last resort
            ' to all four-pole cables.
            If SelectedPoles = 4 Then

                If CableCollection.Count = 0 Then
                    Select Case fourPolesFilter
                        Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithoutProtectiveConductor
                            fourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithoutProtectiveConductor
                            CableCollection = MycableType.GetCables(SelectedPoles, fourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)

                        Case Libraries.Cable.FourPolesCablesFilter.ReducedNeutralConductorWithProtectiveConductor
                            fourPolesFilter = Libraries.Cable.FourPolesCablesFilter.NonReducedNeutralConductorWithProtectiveConductor
                            CableCollection = MycableType.GetCables(SelectedPoles, fourPolesFilter, Libraries.Cable.ThreePolesCablesFilter.All)
                    End Select

                    If CableCollection.Count = 0 Then
                        CableCollection = MycableType.GetCables(SelectedPoles, Libraries.Cable.FourPolesCablesFilter.All, Libraries.Cable.ThreePolesCablesFilter.All)
                    End If
                End If
            End If

            ' Sections below Minmm2 are dropped only when the largest candidate exceeds it, so a
            ' list whose sections are all at or below the minimum stays whole and a cable can
            ' still be chosen. Example: minimum 2.5 with a list from 1.5 upward removes only 1.5.
            If CableCollection.Any Then
                If CableCollection.LastItem.mm2 > Minmm2 Then
                    CableCollection.RemoveItems(Function(item As Libraries.Cable) item.mm2 < Minmm2)
                End If
            End If

            Dim Found As Boolean = False
            If CableCollection.Count > 0 Then
                For No As Integer = 1 To 15
                    For Each MylibCable As Libraries.Cable In CableCollection
                        Dim Imc As Double = GetIr_per_cable(MylibCable)
                        ' Ampacity of the candidate is the tabulated rating times the four
                        ' derating factors times the run count, e.g. 32 A × 0.94 × 1 × 0.8 × 1 × 2
                        ' ≈ 48.1 A.
                        Iz = Imc * ft * fh * fg * fd * No
                        Dim r20kmCable As Double = GetResistance20_per_km(MylibCable)
                        Dim ResThita_per_km As Double = GetResistanceThita_per_km(MylibCable)
                        Dim X As Double = GetReactance_per_km(MylibCable)
                        Dim Zph_per_km As Double = Math.Sqrt(ResThita_per_km ^ 2 + X ^ 2)
                        Dim Z_ph As Double = Length / 1000 * Zph_per_km
                        ' The drop uses the required current per run, while the loss uses the
                        ' whole Ib times the drop in volts and is expressed in percent of the
                        ' load's kW.
                        Dim du As Double = GetVoltageDropPercent(ResThita_per_km, X, reqIb / No, MylibCable)
                        Dim perat As Double = du * Voltage / 100.0
                        Dim Pf As Double = Ib * perat
                        Dim pfp As Double = If(Circuit.Load.kW > 0, Pf * 100 / (1000 * Circuit.Load.kW), 0)
                        'Start Condition
                        If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.MotorStartupFlag Then
                            Imc_start = GetVoltageDropPercent(ResThita_per_km, X, Circuit.Load.MotorIStartToInRatio * (reqIb / No), MylibCable)
                        End If

                        ' Three acceptance rules: star-delta motors compare the reduced motor
                        ' current with Iz plus both drop limits, circuits of internal panels check
                        ' I1 against Iz and the loss limit instead of the drop, and all other
                        ' circuits check I1, the drop limit and the start-up drop.
                        If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.StarterIndex = Starters.StarDelta Then
                            If reqIb <= Iz And du <= DUmax And Imc_start <= Circuit.Load.MotorStartupMaxDUPercent Then
                                Grouping.libCable = MylibCable
                                NoOfParallel = No
                                Found = True
                                Exit For
                            End If
                        Else
                            If Circuit.Pinakas.IsInteralPinakas Then
                                If I1 <= Iz And pfp <= PowerLossPercentMax Then
                                    Grouping.libCable = MylibCable
                                    NoOfParallel = No
                                    Found = True
                                    Exit For
                                End If

                            Else
                                If I1 <= Iz And du <= DUmax And Imc_start <= Circuit.Load.MotorStartupMaxDUPercent Then
                                    Grouping.libCable = MylibCable
                                    NoOfParallel = No
                                    Found = True
                                    Exit For
                                End If

                            End If
                        End If
                    Next
                    If Found Then Exit For
                Next
            End If
            ' When no combination passes, the cable is cleared so Form reports the sizing failure;
            ' NoOfParallel keeps its previous value in that case.
            If Not Found Then Grouping.libCable = Nothing
        End Sub

        ''' <summary>
        ''' Keeps the given cable and only searches the run count from 1 to 99, using the same
        ''' current choice as SizeCable and the general acceptance rule (ampacity, drop limit and
        ''' start-up drop). If no count passes, NoOfParallel is left unchanged.
        ''' </summary>
        Private Sub FindNoOfParallelCables(ByVal SelectedCable As Libraries.Cable)
            If SelectedCable Is Nothing Then Exit Sub
            Dim reqIb As Double = Ib
            If Circuit.Phases = 3 And Grouping.ThirdHarmonicCheckFlag Then
                reqIb = Ib_
            End If
            If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.StarterIndex = Starters.StarDelta Then
                reqIb = Imotor
            End If
            Dim Iz, reqI1, Imc, R, X, du, Imc_start As Double
            reqI1 = FeederCircuit.I1
            Imc_start = 0
            For i As Integer = 1 To 99
                Imc = GetIr_per_cable(SelectedCable)
                R = GetResistanceThita_per_km(SelectedCable)
                X = GetReactance_per_km(SelectedCable)
                Iz = Imc * Grouping.fTheta * Grouping.fH * Grouping.fG * Grouping.fd * i
                du = GetVoltageDropPercent(R, X, reqIb / i, SelectedCable)
                If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.MotorStartupFlag Then
                    Imc_start = GetVoltageDropPercent(R, X, Circuit.Load.MotorIStartToInRatio * (reqIb / i), SelectedCable)
                End If
                If reqI1 <= Iz And du <= DUmax And Imc_start <= Circuit.Load.MotorStartupMaxDUPercent Then
                    NoOfParallel = i
                    Exit For
                End If
            Next
        End Sub
#End Region

#Region "Calculate and Size Cable auxiliary Conductors"
        ''' <summary>
        ''' Separate neutral cables are only chosen for three-phase low-voltage circuits.
        ''' Single-core phase cables always need one, sized at the reduced section when
        ''' ReducedNeutralFlag is set or at the phase section otherwise; three- and four-core cables
        ''' get one only when a separate neutral is checked, and then at the reduced section. The
        ''' first single-pole cable returned for that section is used.
        ''' </summary>
        Private Sub FindNeutralCοnductor()
            Grouping.libCableNeutral = Nothing
            If libCable Is Nothing Then Exit Sub
            Dim Cables As Libraries.Cables = Libraries.Cables.SharedLib
            Dim NuetralReducedSectionArea As Double = FindReducedNeutralConductorMm2()
            If Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage AndAlso Circuit.Phases = 3 Then
                If libCable.Poles = 1 Then 'Only Φ∅ cables
                    If ReducedNeutralFlag Then 'Change For Reduced N Section 26 dec 2010 Dlls 906 & 907
                        Dim NColl As ExtendedList(Of Libraries.Cable) = Grouping.GetCablesAscentingMM2(1, NuetralReducedSectionArea)
                        If NColl.Count > 0 Then Grouping.libCableNeutral = NColl(0)
                    Else
                        Dim NColl As ExtendedList(Of Libraries.Cable) = Grouping.GetCablesAscentingMM2(1, libCable.mm2)
                        If NColl.Count > 0 Then Grouping.libCableNeutral = NColl(0)
                    End If
                ElseIf libCable.Poles = 3 Or libCable.Poles = 4 Then
                    If Grouping.NSeparateConductorCheck Then 'Change For Reduced N Section 26 dec 2010 Dlls 906 & 907
                        Dim NColl As ExtendedList(Of Libraries.Cable) = Grouping.GetCablesAscentingMM2(1, NuetralReducedSectionArea)
                        If NColl.Count > 0 Then Grouping.libCableNeutral = NColl(0)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' A separate protective cable is chosen only for three-phase low-voltage circuits with a
        ''' separate PE conductor checked, sized from the same reduced-section table as the neutral;
        ''' with no match the slot stays Nothing.
        ''' </summary>
        Private Sub FindProtectiveCοnductor()
            Grouping.libCablePEN = Nothing
            If libCable Is Nothing Then Exit Sub
            Dim ProtectiveReducedSectionArea As Double = FindReducedNeutralConductorMm2() ' Changed reduced section 2016 11 08
            If Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage AndAlso Circuit.Phases = 3 Then
                If libCable.Poles = 1 Or libCable.Poles = 3 Or libCable.Poles = 4 Then
                    If Grouping.PESeparateConductorCheck Then
                        Dim PENColl As ExtendedList(Of Libraries.Cable) = Grouping.GetCablesAscentingMM2(1, ProtectiveReducedSectionArea)
                        Grouping.libCablePEN = If(PENColl.Count > 0, PENColl(0), Nothing)
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Star-delta motors on three-phase low-voltage circuits need a second cable set:
        ''' single-core phase cables reuse the same library cable, multi-core ones take the first
        ''' three-pole cable returned for the phase section.
        ''' </summary>
        Private Sub FindMotorSecondCable()
            Grouping.libCableMotor = Nothing
            If libCable Is Nothing Then Exit Sub
            If Circuit.Pinakas.NodeVoltageType = NodeTypeID.LowVoltage AndAlso
                    Circuit.Phases = 3 AndAlso Circuit.Load.LoadType = LoadTypes.Motor AndAlso
                    Circuit.Load.StarterIndex = Starters.StarDelta Then
                If libCable.Poles = 1 Then
                    Grouping.libCableMotor = libCable
                Else
                    Dim Cables As Libraries.Cables = Libraries.Cables.SharedLib
                    Dim Ncoll As ExtendedList(Of Libraries.Cable) = Grouping.GetCablesAscentingMM2(3, libCable.mm2)
                    If Ncoll.Count > 0 Then Grouping.libCableMotor = Ncoll(0)
                End If
            End If
        End Sub
#End Region

#End Region
#Region "Public Routines: Minimummm2, GetVoltageDropPercent,GetResistance20_per_km, GetResistanceThita_per_km, GetReactance_per_km , Ibn, GetIr_per_cable,GetEstimateOfQuantitiesElements ,ManuallyFlag,InManuallyFlag,PEN_form,CableDesignation,ReducedNeutralSign,TrafoProtection"
        ''' <summary>
        ''' Looks the section up in row 0 of the shared IEC 60502 table, where each column is one
        ''' section; aluminium cables read row 3 and all others row 1. When no column matches or the
        ''' value is 0, the library cable's own resistance is used.
        ''' </summary>
        Public Function GetResistance20_per_km(ByVal MylibCable As Libraries.Cable) As Double
            Dim R20 As Double = 0
            Dim Table As Double(,) = GroupingBase.GetElectricalCharacteristics_Table_IEC60502
            For i As Integer = 0 To UBound(Table, 2)
                If Table(0, i) = MylibCable.mm2 Then
                    R20 = If(MylibCable.Type.Conductor = CableConductor.Aluminium, Table(3, i), Table(1, i))
                    Exit For
                End If
            Next
            If R20 = 0 Then R20 = MylibCable.Resistance
            Return R20
        End Function

        ''' <summary>
        ''' Per-kilometre resistance at the maximum conductor temperature of the chosen cable, or 0
        ''' without a cable.
        ''' </summary>
        Public ReadOnly Property ResistanceThita_per_km As Double
            Get
                If libCable Is Nothing Then Return 0 Else Return GetResistanceThita_per_km(libCable)
            End Get
        End Property

        ''' <summary>
        ''' Resistance of the whole length for one equivalent path: per-km value times length in km
        ''' divided by the run count, e.g. 2.2 Ω/km over 100 m with 2 runs gives 0.11 Ω.
        ''' </summary>
        Public ReadOnly Property ResistanceThita As Double
            Get
                If libCable Is Nothing Then Return 0 Else Return GetResistanceThita_per_km(libCable) * (Length / 1000) / NoOfParallel
            End Get
        End Property

        ''' <summary>
        ''' Corrects the 20 °C resistance to MaxTemperature with a linear coefficient per conductor
        ''' material. Example: copper at 70 °C gives a factor 1 + 0.003862 × 50 ≈ 1.193, so 2 Ω/km
        ''' becomes about 2.39 Ω/km.
        ''' </summary>
        Public Function GetResistanceThita_per_km(ByVal MylibCable As Libraries.Cable) As Double
            Dim RThita As Double = 0
            If MylibCable.Type.Conductor = CableConductor.Aluminium Then
                RThita = GetResistance20_per_km(MylibCable) * (1 + 0.0039 * (MaxTemperature - 20))
            Else
                RThita = GetResistance20_per_km(MylibCable) * (1 + 0.003862 * (MaxTemperature - 20))
            End If
            Return RThita
        End Function

        ''' <summary>
        ''' Projected impedance R·cosφ + X·sinφ over the cable length, the same term the voltage
        ''' drop uses; DC circuits use resistance only. Unlike ResistanceThita and Reactance it is
        ''' not divided by the run count.
        ''' </summary>
        Public ReadOnly Property Z As Double
            Get
                If libCable IsNot Nothing Then
                    Dim ResThita_per_km As Double = GetResistanceThita_per_km(libCable)
                    Dim X As Double = GetReactance_per_km(libCable)
                    If Circuit.Phases = 0 Then
                        Return Length / 1000 * ResThita_per_km
                    Else
                        Dim cosF As Double = If(Circuit.Role = Circuit.Roles.Incomer, Circuit.Pinakas.cosf, Circuit.Load.cosf)
                        If cosF > 1 Then cosF = 1
                        Dim sinF As Double = Math.Sqrt(1 - cosF ^ 2)
                        Return Length / 1000 * (ResThita_per_km * cosF + X * sinF)
                    End If
                Else
                    Return 0
                End If
            End Get
        End Property

        ''' <summary>
        ''' Reactance of the whole length for one equivalent path, divided by the run count like
        ''' ResistanceThita.
        ''' </summary>
        Public ReadOnly Property Reactance As Double
            Get
                If libCable Is Nothing Then Return 0 Else Return GetReactance_per_km(libCable) * (Length / 1000) / NoOfParallel
            End Get
        End Property

        ''' <summary>
        ''' Reactance comes from row 2 of the same section table; a missing section or a 0 entry
        ''' falls back to the library cable's reactance.
        ''' </summary>
        Public Function GetReactance_per_km(ByVal MylibCable As Libraries.Cable) As Double
            Dim X As Double = 0
            Dim Table As Double(,) = GroupingBase.GetElectricalCharacteristics_Table_IEC60502
            For i As Integer = 0 To UBound(Table, 2)
                If Table(0, i) = MylibCable.mm2 Then
                    X = Table(2, i)
                    Exit For
                End If
            Next
            If X = 0 Then X = MylibCable.Reactance
            Return X
        End Function

        ''' <summary>
        ''' Rated current of the protective device: medium-voltage feeders to a transformer return
        ''' the transformer's rated current, and a manual value wins otherwise. Without a device the
        ''' required current rounded by CInt plus 1 is used, e.g. 15.4 A gives 16; a device owned by
        ''' another item returns its library rating.
        ''' </summary>
        Public ReadOnly Property I_n As Double
            Get
                If Circuit.Pinakas.NodeVoltageType = NodeTypeID.MediumVoltage Then
                    If Circuit.Role = Circuit.Roles.Feeder AndAlso Circuit.Load.LoadType = LoadTypes.SubPanel AndAlso Circuit.Load.SubNode IsNot Nothing Then
                        If Circuit.Load.SubNode.GetType Is GetType(Transformer) Then Return CType(Circuit.Load.SubNode, Transformer).In
                    End If
                End If
                Dim InValue As Double = 0
                Dim Ireq As Double = Ib
                If Circuit.Phases = 3 And Grouping.ThirdHarmonicCheckFlag Then Ireq = Ib_
                If InManuallyFlag Then
                    Return InUser
                Else
                    If Circuit.InIsGreaterThanCurrent = Circuit.InIsGreaterThanCurrents.Current_Imax Then Ireq = Circuit.Pinakas.Imax
                    Dim cb As SwitchgearMaterial = FeederCircuit.OvercurrentMaterial
                    If cb Is Nothing Then
                        Return CInt(Ireq) + 1
                    ElseIf cb.ItemWithMaterials.guid <> FeederCircuit.guid Then
                        If cb.LibMaterialDetails IsNot Nothing Then
                            Return cb.LibMaterialDetails.RatedValue
                        Else
                            Return CInt(Ireq) + 1
                        End If
                    Else
                        ' The device's own characteristic list is searched for the first entry
                        ' meeting the thresholds, so the result depends on the list order. MCCB
                        ' and ACB entries must also reach 10 A and the library rating; library
                        ' motors need only the plain current; sockets may require 16 A; 13 A is
                        ' skipped for MCBs unless permitted. Example: 11 A with factor 1 and
                        ' entries 6, 10, 13, 16 gives 16, or 13 when 13 A is permitted.
                        Dim IbFactor As Double = cb.Ib_Factor
                        Select Case cb.ProtectiveDevice
                            Case ProtectiveDeviceTypes.MCCB, ProtectiveDeviceTypes.ACB
                                Dim RatedValue As Double = cb.LibMaterial.MaterialDetails(0).RatedValue
                                Dim dev As Libraries.CharacteristicDevice = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq * IbFactor And d.In >= 10 And d.In >= RatedValue)
                                If dev IsNot Nothing Then InValue = dev.In
                            Case ProtectiveDeviceTypes.Fuse
                                If cb.CharacteristicsGroup IsNot Nothing Then
                                    Dim fuseDev As Libraries.CharacteristicDevice = Nothing
                                    If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.MotorFromLibraryFlag AndAlso Circuit.Load.MotorModel IsNot Nothing Then
                                        fuseDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq)
                                    Else
                                        fuseDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq * IbFactor AndAlso d.In >= 10)
                                    End If
                                    If fuseDev IsNot Nothing Then InValue = fuseDev.In
                                Else
                                    MsgBox(String.Format("FeederCircuit.OvercurrentMaterial.Name ={0}", cb.Name), MsgBoxStyle.OkOnly, "Cable.I_n() the Object CharacteristicsGroup is nothing")
                                End If
                            Case ProtectiveDeviceTypes.MCB
                                Dim mcbDev As Libraries.CharacteristicDevice = Nothing
                                If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.MotorFromLibraryFlag AndAlso Circuit.Load.MotorModel IsNot Nothing Then
                                    mcbDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq)
                                ElseIf Circuit.Load.LoadType = LoadTypes.Sockets AndAlso ElectricalSettings.SocketsMCBMinInEquals16ACheck Then
                                    mcbDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq * IbFactor And d.In >= 16)
                                Else
                                    If ElectricalSettings.Permitted13AMCBCheck Then
                                        mcbDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq * IbFactor And d.In >= 10)
                                    Else
                                        mcbDev = cb.CharacteristicsGroup.Devices.FirstOrDefault(Function(d As Libraries.CharacteristicDevice) d.In >= Ireq * IbFactor And d.In >= 10 And d.In <> 13)
                                    End If
                                End If
                                If mcbDev IsNot Nothing Then InValue = mcbDev.In
                        End Select
                        ' When no entry qualifies, the required current rounded by CInt is
                        ' returned without the extra ampere used when there is no device.
                        If InValue = 0 Then InValue = CInt(Ireq)
                        Return InValue
                    End If
                End If
            End Get
        End Property

        ''' <summary>
        ''' Rated current entered by the user, default 10, returned by I_n only while InManuallyFlag
        ''' is set.
        ''' </summary>
        Private _InUser As New VelmeMex.DataTypes.TDoubleU(10, 4101, "", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "In_USER", "Ρεύμα προστατευτικής διάταξης σε Α που ορίζει ο χρήστης", True, "", SchemaInfo.PropType.Number, False, "")
        Public Property InUser As Double
            Get
                Return _InUser.Value
            End Get
            Set(ByVal value As Double)
                _InUser.Value = value
            End Set
        End Property

        Private _InManuallyFlag As New VelmeMex.DataTypes.TBoolean(False, True, "", "", "", SchemaInfo.PropType.Bool, "YesNo", "")
        Public Property InManuallyFlag As Boolean
            Get
                Return _InManuallyFlag.Value
            End Get
            Set(value As Boolean)
                _InManuallyFlag.Value = value
            End Set
        End Property

#End Region
#Region "Public Routines: 0.7Ib.FormatImc,ksec,kpar,k2s2,cpc_min_mm2,Cpc_mm2,Cpc,Ia,FuseMinimumCurrent, ZphN, Zs"
        ''' <summary>
        ''' Design current raised for third harmonics: below 15 % it is Ib, from 15 % to under 33 %
        ''' Ib / 0.86, from 33 % to under 45 % the neutral current Ibn / 0.86, and from 45 % on Ibn
        ''' itself. Example: Ib 100 A at 40 % gives Ibn 120 A and 139.5 A here.
        ''' </summary>
        Public ReadOnly Property Ib_ As Double
            Get
                Dim Imcp As Double = 0
                If Grouping.ThirdHarmonicPercent < 15 Then
                    Imcp = Ib
                ElseIf Grouping.ThirdHarmonicPercent >= 15 And Grouping.ThirdHarmonicPercent < 33 Then
                    Imcp = Ib / 0.86
                ElseIf Grouping.ThirdHarmonicPercent >= 33 And Grouping.ThirdHarmonicPercent < 45 Then
                    Imcp = Ibn / 0.86
                Else
                    Imcp = Ibn
                End If
                Return Imcp
            End Get
        End Property
        ''' <summary>
        ''' Design current by role: incomers take the panel's current and extra incomers derive it
        ''' from the feeding source's kVA. For other circuits capacitors scale their reactive
        ''' current, metering gives 0, sub-panels pass their Imax or Ib, library motors use their
        ''' full-load current, and all others compute it from kW.
        ''' </summary>
        Public ReadOnly Property Ib() As Double
            Get
                Select Case Circuit.Role
                    Case Circuit.Roles.Incomer : Return Circuit.Pinakas.Ib
                    Case Circuit.Roles.ExtraIncomer : If Circuit.Pinakas.Phases = 3 Then Return Circuit.Load.FeedingSource.kVA * 1000 / (1.732 * Voltage) Else Return Circuit.Load.FeedingSource.kVA * 1000 / Voltage
                    Case Else
                        Select Case True
                            Case Circuit.Load.LoadType = LoadTypes.Capacitor
                                ' Capacitor current from kVAr at the reference voltage, increased
                                ' by a larger factor up to 100 kVAr; e.g. 50 kVAr at 400 V gives
                                ' about 72.2 A and 103.2 A after scaling.
                                Dim capIc As Double = 1000 * Me.Circuit.Load.Capacitor_kVAr / (1.732 * Voltage)
                                If Circuit.Load.Capacitor_kVAr <= 100 Then
                                    Return 1.4300000000000002 * capIc
                                Else
                                    Return 1.3650000000000002 * capIc
                                End If
                            Case Circuit.Load.LoadType = LoadTypes.Metering_Devices
                                Return 0
                            Case Circuit.Load.LoadType = LoadTypes.SubPanel AndAlso
                                Circuit.Load.SubNode IsNot Nothing AndAlso
                                Circuit.Load.SubNode.GetType Is GetType(Pinakas)
                                Dim ppin As Pinakas = Circuit.Load.SubNode
                                If ppin.IncomerCircuit.InIsGreaterThanCurrent = Circuit.InIsGreaterThanCurrents.Current_Imax Then
                                    Return ppin.Imax
                                Else
                                    Return ppin.Ib
                                End If
                            Case Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.MotorFromLibraryFlag AndAlso Circuit.Load.MotorModel IsNot Nothing
                                Return Circuit.Load.MotorModel.FLA
                            Case Else
                                ' A cosφ outside (0, 1] is written back to the load as 0.9, so
                                ' this getter changes the load. Example: 10 kW, diversity 1, cosφ
                                ' 0.9 on 400 V three-phase gives 10000 / (1.732 × 0.9 × 400) ≈
                                ' 16.0 A. DC ignores diversity and cosφ; with no positive voltage
                                ' the property returns 0.
                                If (Circuit.Load.cosf > 1 Or Circuit.Load.cosf <= 0) Then Circuit.Load.cosf = 0.9
                                If Voltage > 0 Then
                                    Select Case Circuit.Phases
                                        Case 0 : Return 1000 * Circuit.Load.kW / Voltage
                                        Case 1 : Return 1000 * Circuit.Load.kW * Circuit.Load.Diversity / (Circuit.Load.cosf * Voltage)
                                        Case Else : Return 1000 * Circuit.Load.kW * Circuit.Load.Diversity / (1.732 * Circuit.Load.cosf * Voltage)
                                    End Select
                                End If
                        End Select
                End Select
            End Get
        End Property

        ''' <summary>
        ''' Star-delta motors carry 0.58 of the line current in each winding cable, e.g. 50 A
        ''' becomes 29 A; all other loads return Ib unchanged.
        ''' </summary>
        Public ReadOnly Property Imotor As Double
            Get
                Dim I As Double = Ib
                If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.StarterIndex = Starters.StarDelta Then I = 0.58 * I
                Return I
            End Get
        End Property
        ''' <summary>
        ''' Neutral current from the third-harmonic share, which adds up over three phases: Ib 100 A
        ''' at 40 % gives 100 × 3 × 0.4 = 120 A.
        ''' </summary>
        Public ReadOnly Property Ibn As Double
            Get
                Return Ib * 3 * (Grouping.ThirdHarmonicPercent / 100.0)
            End Get
        End Property

        ''' <summary>
        ''' Ampacity of the installed cable: tabulated rating times the run count (through Ir) times
        ''' the four derating factors, e.g. 2 × 100 A × 0.94 × 1 × 0.8 × 1 ≈ 150.4 A.
        ''' </summary>
        Public ReadOnly Property Iz As Double
            Get
                Return Ir * Grouping.fTheta * Grouping.fH * Grouping.fG * Grouping.fd
            End Get
        End Property
        ''' <summary>
        ''' Builds the readable ampacity formula compared with I1 of the feeding circuit; air
        ''' groupings list only the temperature and fH factors, BS7671 and IEC 60502-2 list all four
        ''' factors, other standards the first three. A run count above 1 is shown as a leading
        ''' multiplier.
        ''' </summary>
        Public ReadOnly Property Iz_string As String
            Get
                Dim fTheta As Double = Grouping.fTheta
                Dim fH As Double = Grouping.fH
                Dim fG As Double = Grouping.fG
                Dim fD As Double = Grouping.fd
                Dim imc As Double = If(libCable Is Nothing, 0, GetIr_per_cable(libCable))
                Dim Formula As String
                If Grouping.GetGroupingType = GroupingTypes.Air Then
                    Formula = String.Format("{0:N0}*{1:N2}*{2:N2}", imc, fTheta, fH)
                Else
                    If Grouping.Standard = ElectricalStandard.BS7671 Or Grouping.Standard = ElectricalStandard.IEC60502_2 Then
                        Formula = String.Format("{0:N0}*{1:N2}*{2:N2}*{3:N2}*{4:N2}", imc, fTheta, fH, fG, fD)
                    Else
                        Formula = String.Format("{0:N0}*{1:N2}*{2:N2}*{3:N2}", imc, fTheta, fH, fG)
                    End If
                End If
                Dim FormulaString As String
                If NoOfParallel > 1 Then
                    FormulaString = String.Format("{0:N0}*{1} = {2:N0} A > In/I1={3:N0} A", NoOfParallel, Formula, Iz, FeederCircuit.I1)
                Else
                    FormulaString = String.Format("{0} = {1:N0} A > In/I1={2:N0} A", Formula, Iz, FeederCircuit.I1)
                End If
                Return FormulaString
            End Get
        End Property
        ''' <summary>
        ''' Tabulated rating of all runs together, without derating; 0 without a cable.
        ''' </summary>
        Public ReadOnly Property Ir As Double
            Get
                If libCable Is Nothing Then
                    Return 0
                Else
                    Return NoOfParallel * GetIr_per_cable(libCable)
                End If
            End Get
        End Property
        ''' <summary>
        ''' Solar cables use the library's air rating; others look up their section in row 0 of the
        ''' grouping's ampacity table and read the column the grouping selects. A section missing
        ''' from the table gives 0, so SizeCable cannot accept that candidate while the required
        ''' current is positive.
        ''' </summary>
        Public Function GetIr_per_cable(ByVal MylibCable As Libraries.Cable) As Double
            Dim Iz As Double = 0
            If MylibCable.Type.IsSolarCable Then
                Iz = MylibCable.Air_Amps
            Else
                Dim Table As Double(,) = Grouping.GetTableWithCablesImax()
                Dim ColumnId As Integer = Grouping.GetTablesK1ColumnID()
                For i As Integer = 0 To UBound(Table, 2)
                    If Table(0, i) = MylibCable.mm2 Then Iz = Table(ColumnId, i) : Exit For
                Next
            End If
            Return Iz
        End Function
        ''' <summary>
        ''' Uses the trimmed ELOT designation, except for NYY cables when the settings ask for the
        ''' NYY name instead.
        ''' </summary>
        Private Function CableDesignation(ByVal libCable As Libraries.Cable) As String
            Dim CableTypeStr As String = Trim(libCable.ElotForm)
            If libCable.Type.ID = CableTypeIndex.NYY AndAlso ElectricalSettings.NYY_instead_E1VVCheck Then
                CableTypeStr = Trim(libCable.Form)
            End If
            Return CableTypeStr
        End Function
        ''' <summary>
        ''' Builds the designation and, as a side effect, recomputes the conductor lengths for
        ''' quantities. Without a cable it returns the localized sizing-failure message; missing
        ''' neutral or protective cables appear as "!!!".
        ''' </summary>
        Public ReadOnly Property Form As String
            Get
                Dim Str As String = L("Cable Sizing failed. Try to increase DUmax% or decrease kW", "Η διαστασιολόγηση του καλωδίου αστόχησε. Δοκιμάστε να αυξήσετε το DUmax% ή να ελαττώσετε τα kW")
                If libCable Is Nothing Then Return Str
                Dim libCablestr As String = CableDesignation(libCable)
                Dim Lcablestr As String = libCablestr
                Dim NCablestr As String = "!!!"
                If LibCableNeutral IsNot Nothing Then NCablestr = CableDesignation(LibCableNeutral)
                Dim PENCablestr As String = "!!!"
                If LibCablePENFinal IsNot Nothing Then PENCablestr = CableDesignation(LibCablePENFinal)
                PENCablestr = CorrectProtectiveConductorForm(PENCablestr)
                LibCable_Length = Length
                LibCableNeutral_Length = 0
                LibCablePE_Length = 0
                LibCableMotor_Length = 0

                ' Sub-panel feeders show the incomer's text and copy its phase and PE lengths;
                ' evaluating the incomer's Form first refreshes those lengths.
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Dim IncomerForm As String = CType(Circuit.Load.SubNode, Pinakas).IncomerCable.Form
                    LibCable_Length = CType(Circuit.Load.SubNode, Pinakas).IncomerCable.LibCable_Length
                    LibCablePE_Length = CType(Circuit.Load.SubNode, Pinakas).IncomerCable.LibCablePE_Length
                    Return IncomerForm
                Else

                    ' Single-core cables are multiplied by the conductor count: three on medium
                    ' voltage and two on DC boxes, with the ordered length scaled the same way,
                    ' e.g. 3 × 20 m = 60 m.
                    Select Case Circuit.Pinakas.NodeVoltageType
                        Case NodeTypeID.MediumVoltage
                            If libCable.Poles = 1 Then
                                Lcablestr = String.Format("3x({0})", libCablestr)
                                LibCable_Length = 3 * Length
                            End If
                        Case NodeTypeID.DCBox
                            If libCable.Poles = 1 Then
                                Lcablestr = String.Format("2x({0})", libCablestr)
                                LibCable_Length = 2 * Length
                            End If
                        Case NodeTypeID.LowVoltage, NodeTypeID.ACBox
                            Select Case libCable.Poles
                                ' Low-voltage single-core rules: three-phase loads need four
                                ' conductors with a separate neutral, or three plus a smaller
                                ' neutral cable when the sections differ, e.g. 20 m gives 60 m
                                ' phase and 20 m neutral; single-phase loads need three conductors
                                ' with separate PE, otherwise two.
                                Case 1
                                    If Circuit.Load.Phases = 3 Then
                                        If Grouping.NSeparateConductorCheck Then
                                            Lcablestr = String.Format("4x({0})", libCablestr)
                                            LibCable_Length = 4 * Length
                                            If LibCableNeutral IsNot Nothing AndAlso libCable.mm2 <> LibCableNeutral.mm2 Then
                                                Lcablestr = String.Format("3x({0}) + {1}", libCablestr, NCablestr)
                                                LibCable_Length = 3 * Length
                                                LibCableNeutral_Length = Length
                                            End If
                                        Else
                                            Lcablestr = String.Format("3x({0})", libCablestr)
                                            LibCable_Length = 3 * Length
                                        End If
                                    Else
                                        If Grouping.PESeparateConductorCheck Then
                                            Lcablestr = String.Format("3x({0})", libCablestr)
                                            LibCable_Length = 3 * Length
                                        Else
                                            Lcablestr = String.Format("2x({0})", libCablestr)
                                            LibCable_Length = 2 * Length
                                        End If
                                    End If
                                Case 3
                                    If Circuit.Load.Phases = 3 AndAlso Grouping.NSeparateConductorCheck Then
                                        If LibCableNeutral IsNot Nothing Then
                                            Lcablestr = String.Format("{0} + {1}", libCablestr, NCablestr)
                                            LibCableNeutral_Length = 1 * Length
                                        End If
                                    End If
                                Case 4
                            End Select
                            ' A star-delta second cable of single-core type adds three more phase
                            ' conductors to the phase length; a multi-core one gets its own length
                            ' for the quantities.
                            If Circuit.Load.Phases = 3 Then
                                If Circuit.Load.LoadType = LoadTypes.Motor AndAlso Circuit.Load.StarterIndex = Starters.StarDelta Then
                                    If Me.Circuit.Cable.Grouping.libCableMotor IsNot Nothing Then
                                        If Me.Circuit.Cable.Grouping.libCableMotor.Poles = 1 Then
                                            LibCable_Length += 3 * Length
                                        Else
                                            LibCableMotor_Length = Length
                                        End If
                                    End If
                                End If
                            End If
                    End Select
                    ' Parallel runs wrap the text as n//(…) and multiply the phase and neutral
                    ' lengths, e.g. two runs of the 60 m and 20 m example give 120 m and 40 m;
                    ' motor and PE lengths are not multiplied here.
                    If NoOfParallel > 1 Then
                        Lcablestr = String.Format("{0}//({1})", NoOfParallel, Lcablestr)
                        LibCable_Length = NoOfParallel * LibCable_Length
                        LibCableNeutral_Length = NoOfParallel * LibCableNeutral_Length
                    End If
                    Select Case Circuit.Pinakas.NodeVoltageType
                        Case NodeTypeID.LowVoltage, NodeTypeID.ACBox
                            ' A separate protective cable is appended for three-phase low-voltage
                            ' loads, repeated NumberOfPENCables times in text and length.
                            If Circuit.Load.Phases = 3 And Grouping.PESeparateConductorCheck Then
                                Select Case libCable.Poles
                                    Case 1, 3, 4
                                        If LibCablePENFinal IsNot Nothing Then
                                            Dim NoOfPECables As Integer = Grouping.NumberOfPENCables
                                            If NoOfPECables > 1 Then
                                                Lcablestr = String.Format("{0} + {1}x{2}", Lcablestr, NoOfPECables, PENCablestr)
                                            Else
                                                Lcablestr = String.Format("{0} + {1}", Lcablestr, PENCablestr)
                                            End If
                                            LibCablePE_Length = NoOfPECables * Length
                                        End If
                                End Select
                            End If
                    End Select
                    Select Case Circuit.Role
                        Case Circuit.Roles.Incomer, Circuit.Roles.ExtraIncomer
                            ' Incomers of panels with the low-tariff flag get a fixed extra
                            ' conductor in the text only; no length is counted for it.
                            If Circuit.Pinakas.LowTarifConductorFlag Then
                                Lcablestr = String.Format("{0} + Η07V 1x1.5", Lcablestr)
                            End If
                    End Select
                    Return Lcablestr
                End If
            End Get
        End Property
        ''' <summary>
        ''' Text for the star-delta second cable, with single-core cables shown as three conductors
        ''' and the same parallel prefix as the main cable; a fixed message is returned when none
        ''' was chosen.
        ''' </summary>
        Public ReadOnly Property FormatMotorSecondCable As String
            Get
                If Grouping.libCableMotor Is Nothing Then
                    Return "Second Cable not found !!!"
                End If
                Dim MotorSecondCableDsignation As String = CableDesignation(Grouping.libCableMotor)
                If Grouping.libCableMotor.Poles = 1 Then MotorSecondCableDsignation = String.Format("3x({0})", MotorSecondCableDsignation)
                Return If(NoOfParallel > 1, String.Format("{0}//({1})", NoOfParallel, MotorSecondCableDsignation), MotorSecondCableDsignation)
            End Get
        End Property
        ''' <summary>
        ''' Casts the grouping to GroupingBS7671, so it only works for that grouping;
        ''' GetVoltageDropPercent calls it only on the BS7671 path. Returns the mV/A/m value for the
        ''' section, or 0 when the table or the section is missing.
        ''' </summary>
        Public Function GetmV_A_m(ByVal MylibCable As Libraries.Cable) As Double
            Dim ItemmV_A_m As Double = 0
            Dim Table As Double(,) = CType(Grouping, GroupingBS7671).TableVoltageDrop
            Dim Column As Integer = CType(Grouping, GroupingBS7671).ColumnOfTableVoltageDrop
            If Table IsNot Nothing Then
                For i As Integer = 0 To UBound(Table, 2)
                    If Table(0, i) = MylibCable.mm2 Then ItemmV_A_m = Table(Column, i) : Exit For
                Next
            End If
            Return ItemmV_A_m
        End Function
        ''' <summary>
        ''' Temperature correction of the tabulated drop from the load ratio: Ct = (230 + θmax −
        ''' ((fθ·fH)² − (Ib/Ir)²)(θmax − 30)) / (230 + θmax). Example: θmax 70, fθ·fH 1, Ib/Ir 0.5
        ''' gives (300 − 0.75 × 40) / 300 = 0.9. With no rating Ct stays 1.
        ''' </summary>
        Public Function GetCt(ByVal MylibCable As Libraries.Cable) As Double
            Dim Ct As Double = 1
            Dim fTheta As Double = Grouping.fTheta
            Dim fH As Double = Grouping.fH
            Dim Ir As Double = NoOfParallel * GetIr_per_cable(MylibCable)
            Dim MaxTemp As Double = Grouping.CableType.MaxTemperature
            If Ir > 0 Then
                Ct = (230 + MaxTemp - ((fTheta * fH) ^ 2 - (Ib / Ir) ^ 2) * (MaxTemp - 30)) / (230 + MaxTemp)
            End If
            Return Ct
        End Function
        ''' <summary>
        ''' Section factor by band: 1 below 120 mm², 0.9 from 120, 0.85 from 150, 0.8 from 185 and
        ''' 0.75 from 240 upward.
        ''' </summary>
        Public ReadOnly Property ksec As Double
            Get
                Dim ksecValue As Double = 1
                If mm2 >= 120 And mm2 < 150 Then
                    ksecValue = 0.9
                ElseIf mm2 >= 150 And mm2 < 185 Then
                    ksecValue = 0.85
                ElseIf mm2 >= 185 And mm2 < 240 Then
                    ksecValue = 0.8
                ElseIf mm2 >= 240 And mm2 < 300 Then
                    ksecValue = 0.75
                ElseIf mm2 >= 300 Then
                    ksecValue = 0.75
                End If
                Return ksecValue
            End Get
        End Property
        'Sustainability Sept 2022
        Public ReadOnly Property kpar As Double
            Get
                ' Parallel factor 4(n − 1)/n for n runs, e.g. 2 runs give 2 and 3 runs about 2.67;
                ' a single run gives 1.
                Dim kparValue As Double = 1
                If NoOfParallel > 1 Then
                    kparValue = 4 * (NoOfParallel - 1) / NoOfParallel
                End If
                Return kparValue
            End Get
        End Property
        ''' <summary>
        ''' Ratio of phase to neutral section, e.g. 95 / 50 = 1.9; 1 when there is no neutral
        ''' section.
        ''' </summary>
        Public ReadOnly Property m As Double
            Get
                If Nmm2 > 0 Then
                    Return mm2 / Nmm2
                Else
                    Return 1
                End If
            End Get
        End Property
        ''' <summary>
        ''' Energy withstand of the phase conductor, (k·S)² scaled down by 1000; e.g. k 115 and 16
        ''' mm² give 1840² / 1000 = 3385.6.
        ''' </summary>
        Public ReadOnly Property k2s2 As Double
            Get
                Return ((Type.k * mm2) ^ 2) / 1000
            End Get
        End Property
        ''' <summary>
        ''' Minimum protective section from fault current and tripping time, S = Ia·√ta / k; e.g.
        ''' 1000 A, 0.1 s and k 115 give about 2.75 mm². Returns 0 when ta is not positive, such as
        ''' the -1 set when no device exists.
        ''' </summary>
        Public ReadOnly Property cpc_min_mm2 As Double
            Get
                Dim k As Double = Type.k, cpcmm2 As Double = 0
                If k > 0 And ta > 0 Then
                    cpcmm2 = Ia * Math.Sqrt(ta) / k
                End If
                Return cpcmm2
            End Get
        End Property
        ''' <summary>
        ''' Protective section: the separate PE cable when one is needed and chosen, otherwise the
        ''' library cable's protective section, or the phase section when that is 0.
        ''' </summary>
        Public ReadOnly Property Cpc_mm2 As Double
            Get
                If Grouping.IsNeedForSeperateProtectiveEarthingConductor Then
                    If LibCablePENFinal IsNot Nothing Then
                        Return LibCablePENFinal.mm2
                    End If
                End If
                If libCable Is Nothing Then
                    Return 0
                ElseIf libCable.cpcmm2 = 0 Then
                    Return libCable.mm2
                Else
                    Return libCable.cpcmm2
                End If
            End Get
        End Property

        ''' <summary>
        ''' Neutral section: the separate neutral cable for single-core cables with a separate
        ''' neutral, otherwise the library cable's neutral section, or the phase section when that
        ''' is 0.
        ''' </summary>
        Public ReadOnly Property Nmm2 As Double
            Get
                If Poles = 1 AndAlso Grouping.NSeparateConductorCheck Then
                    If LibCableNeutral IsNot Nothing Then Return LibCableNeutral.mm2
                End If
                If libCable Is Nothing Then
                    Return 0
                ElseIf libCable.Nmm2 = 0 Then
                    Return libCable.mm2
                Else
                    Return libCable.Nmm2
                End If
            End Get
        End Property
#End Region
#Region "Zs Calculations,Properties: Tmax, I2t,  Zs,Ia"
        ''' <summary>
        ''' Phase-conductor loop impedance over the cable length, from the per-km value of BS7671
        ''' table 41 at the phase section.
        ''' </summary>
        Public ReadOnly Property Z1 As Double
            Get
                Return Z1_Ohms_per_km * (Length / 1000)
            End Get
        End Property
        Public ReadOnly Property Z1_Ohms_per_km As Double '(Ω/km)
            Get
                ' Exact match on section in row 0, value from row 1; an unknown section or a
                ' missing table gives 0.
                Dim Table As Double(,) = GroupingBS7671.Get_Appendix_Table_41()
                Dim ItemOhms_per_km As Double = 0
                If Table IsNot Nothing Then
                    For i As Integer = 0 To UBound(Table, 2)
                        If Table(0, i) = mm2 Then ItemOhms_per_km = Table(1, i) : Exit For
                    Next
                End If
                Return ItemOhms_per_km
            End Get
        End Property
        Public ReadOnly Property Z2_Ohms_per_km As Double '(Ω/km)
            Get
                ' Same table as Z1 but looked up at the protective section, so a smaller PE
                ' conductor gives a higher value.
                Dim Table As Double(,) = GroupingBS7671.Get_Appendix_Table_41()
                Dim ItemOhms_per_km As Double = 0
                If Table IsNot Nothing Then
                    For i As Integer = 0 To UBound(Table, 2)
                        If Table(0, i) = Cpc_mm2 Then ItemOhms_per_km = Table(1, i) : Exit For
                    Next
                End If
                Return ItemOhms_per_km
            End Get
        End Property
        Public ReadOnly Property Z2 As Double
            Get
                Return Z2_Ohms_per_km * (Length / 1000)
            End Get
        End Property
        Public ReadOnly Property Z1_plus_Z2 As Double '(Ω/km)
            Get
                ' Combined phase and protective impedance from table 45 at the phase section,
                ' already multiplied by the length in km.
                Dim Table As Double(,) = GroupingBS7671.Get_Appendix_Table_45()
                Dim ItemOhms_per_km As Double = 0
                If Table IsNot Nothing Then
                    For i As Integer = 0 To UBound(Table, 2)
                        If Table(0, i) = mm2 Then ItemOhms_per_km = Table(1, i) : Exit For
                    Next
                End If
                Return ItemOhms_per_km * (Length / 1000)
            End Get
        End Property
        Public ReadOnly Property tmax As Double
            Get
                ' Required disconnection time: TT systems allow 0.2 s on final circuits and 1 s
                ' otherwise, other earthing systems 0.4 s and 5 s.
                Select Case ElectricalSettings.EarthingSystemIndex
                    Case Libraries.EarthingSystem.TT, Libraries.EarthingSystem.TTz
                        If Circuit.IsFinalCircuit Then Return 0.2 Else Return 1
                    Case Else
                        If Circuit.IsFinalCircuit Then Return 0.4 Else Return 5
                End Select
            End Get
        End Property
        ''' <summary>
        ''' Let-through energy of the feeding device, written by CalculateCable and shared with the
        ''' sub-panel incomer like ta.
        ''' </summary>
        Private _I2t As New VelmeMex.DataTypes.TDouble(0, "I²t", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Number, False, "")
        Public Property I2t As Double
            Get
                If CircuitIsFeederAndLoadIsSubPanel Then
                    Return CType(Circuit.Load.SubNode, Pinakas).IncomerCable.I2t
                Else
                    Return _I2t.Value
                End If
            End Get
            Set(ByVal value As Double)
                If CircuitIsFeederAndLoadIsSubPanel Then
                    CType(Circuit.Load.SubNode, Pinakas).IncomerCable.I2t = value
                End If
                _I2t.Value = value
            End Set
        End Property
        Public ReadOnly Property Zs As Double
            Get
                ' The incomer cable lies upstream of its own panel, so it adds to the parent
                ' panel's external impedance; a panel without a parent uses the cable's Z1 + Z2
                ' alone, and other circuits add to their own panel's value.
                If Circuit.Role = Circuit.Roles.Incomer Then
                    If Circuit.Pinakas.ParentPinakas IsNot Nothing Then
                        Return Circuit.Pinakas.ParentPinakas.Ze + Z1 + Z2
                    Else
                        Return (Z1 + Z2)
                    End If
                Else
                    Return Circuit.Pinakas.Ze + Z1 + Z2
                End If
            End Get
        End Property

        Public ReadOnly Property Ia As Double
            Get
                ' Fault current from phase-to-neutral voltage and loop impedance, e.g. 230 V / 0.5
                ' Ω = 460 A. A zero Zs yields infinity under Double division rather than an
                ' exception.
                Return ElectricalSettings.LowVoltageULN / Zs
            End Get
        End Property
#End Region
#Region "Interfaces: IDraggableDrawer Implementation"
        Public ReadOnly Property Attributes() As Generic.Dictionary(Of String, String)
            Get
                ' Block attributes for the single-line drawing, keyed by NO.
                Dim d As New Generic.Dictionary(Of String, String)
                d.Add("NO", Circuit.GetSingleLineNo)
                Return d
            End Get
        End Property
        Public ReadOnly Property AttributesMotorSecondCable As Generic.Dictionary(Of String, String)
            Get
                ' Same attribute for the star-delta second cable, added only when one was chosen;
                ' it uses SingleLineNo rather than GetSingleLineNo.
                Dim d As New Generic.Dictionary(Of String, String)
                If Grouping.libCableMotor IsNot Nothing Then
                    d.Add("NO", Circuit.SingleLineNo.ToString)
                End If
                Return d
            End Get
        End Property
#End Region
    End Class
End Namespace
