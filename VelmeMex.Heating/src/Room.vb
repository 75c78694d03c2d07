' Wraps an architectural room with the inputs and results of heating and cooling load
' calculations. Name, height, volume, design temperature and surfaces are read from and written to
' the ArchRoom held in an ObjectReference. Room-level inputs live in typed value holders (TDouble,
' TDoubleU, TInteger), and many computed properties have companion Schema and Unit fields giving a
' label, number format and unit code. CalculateHeatLoad picks DIN 4701 or EN 12831 from the
' project heating settings, stores the EN 12831 parts and ends in SetQN_Calculated; cooling loads
' come in through the Set…_Calculated methods, each load has a calculated and a user slot chosen
' by its mode property, and every load setter resizes the room's radiators and fan coils
' afterwards. Child lists of people, lights, miscellaneous gains, ventilation, infiltration and
' hourly cooling results keep each item's Room back-reference through their add and remove events,
' and Project must be set before most computed members are read.
Imports System.Drawing
Imports VelmeMex.Geometry
Imports VelmeMex.DataTypes
Imports VelmeMex.Architectural
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Physics
Imports VelmeMex.Units
Imports VelmeMex.Heating.Cooling

''' <summary>
''' Implements ISerializable through guid, IHasResources through the fixed ResourceFile name and
''' INeedsInitialization through Initialize. Many public properties sit next to private fields named
''' _&lt;Property&gt;Schema and _&lt;Property&gt;Unit, holding a label, a number format such as N0
''' or N2, a category and an integer unit code; the shared name is the only link between them
''' visible in this class.
''' </summary>
Public Class Room
    Implements ISerializable, IHasResources, INeedsInitialization

    ' Δεν κάνω Marshal by ref, για να μπορώ να το αποθηκεύσω σε μορφή xml ή σε άλλο app domain.
    ' Α. η μεταφορά κίνησης να γίνεται με το GeometryChanged
    ' Β. με την Serialization στην πραγματικότητα κάνουμε copy in the destination domain.
    Sub New()
        ' Wires the add and remove events of all six child lists: added items get Room set to this
        ' instance, ventilation and infiltration items also get their air type, removed items lose
        ' Room, and removed hourly results also lose Flat.
        AddHandler _People.AddedItem, AddressOf _RoomPeoples_AddedItem
        AddHandler _People.RemovedItem, AddressOf _RoomPeoples_RemovedItem
        AddHandler _Lights.AddedItem, AddressOf _RoomLightings_AddedItem
        AddHandler _Lights.RemovedItem, AddressOf _RoomLightings_RemovedItem
        AddHandler _Miscellaneous.AddedItem, AddressOf _RoomMiscellaneous_AddedItem
        AddHandler _Miscellaneous.RemovedItem, AddressOf _RoomMiscellaneous_RemovedItem
        AddHandler _Ventilation.AddedItem, AddressOf _RoomVentilation_AddedItem
        AddHandler _Ventilation.RemovedItem, AddressOf _RoomVentilation_RemovedItem
        AddHandler _Infiltration.AddedItem, AddressOf _RoomInfiltration_AddedItem
        AddHandler _Infiltration.RemovedItem, AddressOf _RoomInfiltration_RemovedItem
        AddHandler _CoolingCalculationResults.AddedItem, AddressOf _CoolingCalculationResults_AddedItem
        AddHandler _CoolingCalculationResults.RemovedItem, AddressOf _CoolingCalculationResults_RemovedItem
    End Sub

    ''' <summary>
    ''' Attaches an existing architectural room and project and seeds room values from project
    ''' defaults: indoor design temperature, cooling dry-bulb temperature, relative humidity and the
    ''' DIN 4701 HK and RK coefficients. The architectural room is stored first because the Thita_I
    ''' setter writes through ArchRoom, and Project is set before the later lines that read
    ''' Me.Project.
    ''' </summary>
    Sub New(room As Architectural.Elements.Room, project As HeatingProject)
        _ArchRoom.Obj = room
        Me.Project = project
        Me.Thita_I = project.HeatingSettings.THITA_i
        Me.DBulb = project.CoolingSettings.RoomDryBulbTemperature
        Me.RHumidity = project.CoolingSettings.RoomRelativeHumidity

        ' Default people, lighting, miscellaneous, ventilation and infiltration entries are added
        ' only when the cooling-loads module is licensed; without it those five lists start empty.
        ' Project is already set at this point and is passed to each default factory.
        If Licensing.Utils.HasCoolingLoadsModule Then Me.AddDefaultClimatisationSettings()
        Me.DIN4701_HK = Me.Project.HeatingSettings.DIN4701.HK
        Me.DIN4701_RK = Me.Project.HeatingSettings.DIN4701.RK
    End Sub

    ''' <summary>
    ''' Adds one default entry to each of the five cooling input lists; the ventilation and
    ''' infiltration entries are derived by RoomAir from this room's heat-load data and the project.
    ''' </summary>
    Private Sub AddDefaultClimatisationSettings()
        Me.People.Add(RoomPeople.GetDefaultFor(Me, Project))
        Me.Lights.Add(RoomLighting.GetDefaultFor(Me, Project))
        Me.Miscellaneous.Add(RoomMiscellaneous.GetDefaultFor(Me, Project))
        Me.Ventilation.Add(RoomAir.GetVentilationFromHeatload(Me, Project))
        Me.Infiltration.Add(RoomAir.GetInfiltrationFromHeatload(Me, Project))
    End Sub

    ''' <summary>
    ''' Sets Room on every item of the five cooling input lists, covering items that entered a list
    ''' without the add handler running. ToList enumerates a copy, so assigning Room does not touch
    ''' the list being walked. The hourly cooling results list is not re-linked here.
    ''' </summary>
    Public Sub Initialize() Implements INeedsInitialization.Initialize
        Me.People.ToList.ForEach(Sub(t) t.Room = Me)
        Me.Lights.ToList.ForEach(Sub(t) t.Room = Me)
        Me.Miscellaneous.ToList.ForEach(Sub(t) t.Room = Me)
        Me.Ventilation.ToList.ForEach(Sub(t) t.Room = Me)
        Me.Infiltration.ToList.ForEach(Sub(t) t.Room = Me)
    End Sub


    ''' <summary>
    ''' A new GUID is generated for each instance when it is created and serves as its ISerializable
    ''' identity; the setter replaces it.
    ''' </summary>
    Public Property guid As Guid = System.Guid.NewGuid Implements ISerializable.guid
    ''' <summary>
    ''' Reads and writes the name of the architectural room itself, so renaming here renames that
    ''' room.
    ''' </summary>
    Public Property Name As String
        Get
            Return Me.ArchRoom.Name
        End Get
        Set(value As String)
            Me.ArchRoom.Name = value
        End Set
    End Property

    ''' <summary>
    ''' Label with the name and the effective QN in the project power unit, formatted with no
    ''' decimals and the culture's group separator; in an English culture 1234.6 shows as 1,235.
    ''' </summary>
    Public ReadOnly Property NamePlusQN As String
        Get
            Return String.Format("{0}, QN={1:N0} {2}", Me.Name, Me.QN, UnitP)
        End Get
    End Property

    ''' <summary>
    ''' Same QN value as NamePlusQN under the ΦHL label; both read QN, so in manual mode they show
    ''' the user value.
    ''' </summary>
    Public ReadOnly Property NameAndPhiHL As String
        Get
            Return String.Format("{0}, ΦHL={1:N0} {2}", Me.Name, Me.QN, UnitP)
        End Get
    End Property

    ''' <summary>
    ''' Floor area to one decimal followed by the project area unit; 20.04 shows as Af= 20.0.
    ''' </summary>
    Public ReadOnly Property NamePlusArea As String
        Get
            Return String.Format("{0}, Af= {1:N1} {2}", Me.Name, Me.Area, Me.UnitArea)
        End Get
    End Property

    ''' <summary>
    ''' Adds the total surface area from Envelope, labelled with the same project area unit as the
    ''' floor area.
    ''' </summary>
    Public ReadOnly Property NamePlusAreaPlusEnvelope As String
        Get
            Return String.Format("{0}, Af= {1:N1} {2}, ΣAk= {3:N1} {4}", Me.Name, Me.Area, Me.UnitArea, Me.Envelope, UnitArea)
        End Get
    End Property

    ''' <summary>
    ''' Shows the effective RSH and RLH, so each one follows its own mode between the manual and the
    ''' calculated slot.
    ''' </summary>
    Public ReadOnly Property NamePlusAreaAndRSH As String
        Get
            Return String.Format("{0}, Af={1:N1} {2}, RSH={3:N0} {4}, RLH={5:N0} {6}", Me.Name, Me.Area, Me.UnitArea, Me.RSH, Me.UnitP, Me.RLH, Me.UnitP)
        End Get
    End Property

    ''' <summary>
    ''' Floor area as held by the architectural room; the formulas here convert it to unit 2101
    ''' before multiplying.
    ''' </summary>
    Public ReadOnly Property Area As Double
        Get
            Return Me.ArchRoom.Area
        End Get
    End Property
    ''' <summary>
    ''' Display schema for Area: label Af, two decimals, basic data category, marked Computed; the
    ''' Unit field after it holds its unit code.
    ''' </summary>
    Private _AreaSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Af", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_BasicData", SchemaInfo.PropType.Computed, False, "")
    Private _AreaUnit As Integer = 2101

    ''' <summary>
    ''' Reads through ArchRoom.Floor, so the architectural room needs a floor assigned before this
    ''' is used.
    ''' </summary>
    Public ReadOnly Property FloorName As String
        Get
            Return Me.ArchRoom.Floor.Name
        End Get
    End Property

    ''' <summary>
    ''' Adds up the areas of all architectural surfaces with no filtering; with no surfaces the LINQ
    ''' Sum is 0, which DIN4701_D_factor tests before it divides by this value.
    ''' </summary>
    Public ReadOnly Property Envelope As Double
        Get
            Return Aggregate s In Me.ArchRoom.Surfaces Into Sum(s.Area)
        End Get
    End Property
    Private _EnvelopeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΣAi", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_BasicData", SchemaInfo.PropType.Computed, False, "")
    Private _EnvelopeUnit As Integer = 2101

    ''' <summary>
    ''' Leaves out any surface in contact with the ground and any horizontal surface; either
    ''' condition alone drops it. Example: walls 30, a window 4, a ground slab 20 and a ceiling 20
    ''' give 34.
    ''' </summary>
    Public ReadOnly Property Envelope_exFB As Double
        Get
            Return Aggregate s In Me.ArchRoom.Surfaces Where Not s.ContactType = Architectural.Elements.SurfaceContactType.ToGround AndAlso Not s.TiltType = Architectural.Elements.SurfaceTiltType.Horizontal Into Sum(s.Area)
        End Get
    End Property
    ''' <summary>
    ''' Uses the same ΣAi label as Envelope, so in a display the two are told apart only by the
    ''' property they belong to.
    ''' </summary>
    Private _Envelope_exFBSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΣAi", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_BasicData", SchemaInfo.PropType.Computed, False, "")
    Private _Envelope_exFBUnit As Integer = 2101

    ''' <summary>
    ''' Height lives on the architectural room; the legacy per-room value in _Height is only read by
    ''' MigrateHeight.
    ''' </summary>
    Public Property Height As Double
        Get
            Return ArchRoom.Height
        End Get
        Set(value As Double)
            Me.ArchRoom.Height = value
        End Set
    End Property
    Private _HeightSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "H", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_BasicData", SchemaInfo.PropType.Computed, False, "")
    Private _HeightUnit As Integer = 801

    ''' <summary>
    ''' Legacy height holder: MigrateHeight copies it to the architectural room only when that
    ''' room's height is 0, and no other member reads it.
    ''' </summary>
    <Obsolete("Καταργήθηκε. Παραμένει μόνο για λόγους συμβατότητας με παλιά έργα. Χρησιμοποίησε το Architectural.Room.Height")>
    Protected _Height As New TDoubleU(0, 801, "", "N2", 0, Decimal.MaxValue, 0.1, "", "", True, "Cat_BasicData", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Stored factor with default 0.5, limited to 0 to 1 in steps of 0.1; no member of this class
    ''' reads it for a calculation.
    ''' </summary>
    Public Property Bu As Double
        Get
            Return Me._Bu.Value
        End Get
        Set(value As Double)
            Me._Bu.Value = value
        End Set
    End Property
    Private _Bu As New TDouble(0.5, "bu", "N2", 0, 1, 0.1, "", "", True, "Cat_BasicData", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Walks the radiators and fan coil units assigned to this room and, for each, runs SizeModel
    ''' and then UpdateGeometry; other heat emitter types are skipped. Every load setter and
    ''' Set…_Calculated method calls this, so writing a load value also changes building elements.
    ''' </summary>
    Private Sub ResizeRadiatorsAndFCUs()
        For Each rad As Elements.HeatEmitter In Me.GetRadiatorsAndFCUs
            If TypeOf rad Is Elements.Radiator Then
                CType(rad, Elements.Radiator).SizeModel()
                CType(rad, Elements.Radiator).UpdateGeometry()
            ElseIf TypeOf rad Is Elements.FanCoilUnit Then
                CType(rad, Elements.FanCoilUnit).SizeModel()
                CType(rad, Elements.FanCoilUnit).UpdateGeometry()
            End If
        Next
    End Sub

    ''' <summary>
    ''' With Natural, Vsu_i, Vex_i, Vmech_inf_i, thitasu_i and fV_i all read 0 and Vi is based on
    ''' infiltration instead of Vven_i; the stored mechanical values are kept and reappear when the
    ''' mode changes back.
    ''' </summary>
    Public Enum SystemsOfVentilation
        Natural = 1
        Mechanical = 2
    End Enum

    ''' <summary>
    ''' Stored as Object and cast on each read; CType of Nothing gives Nothing, so an unset project
    ''' only fails once a member such as Heating or Units is reached through it.
    ''' </summary>
    Public Property Project As HeatingProject
        Get
            Return CType(_Project, HeatingProject)
        End Get
        Set(value As HeatingProject)
            _Project = value
        End Set
    End Property
    Private _Project As Object


    ''' <summary>
    ''' Shortcut to the project heating settings, the source of THITA_e, the calculation standard,
    ''' the DIN 4701 and EN 12831 settings and the correction factor.
    ''' </summary>
    Public ReadOnly Property Heating As CentralHeating
        Get
            Return Me.Project.HeatingSettings
        End Get
    End Property

    ''' <summary>
    ''' Project units: used to convert stored values into the fixed unit codes the formulas expect
    ''' and to convert results back into the project's display units.
    ''' </summary>
    Public ReadOnly Property Units As Units
        Get
            Return Me.Project.Units
        End Get
    End Property

    ''' <summary>
    ''' Held inside an ObjectReference and cast on read; name, height, volume, design temperature
    ''' and surfaces all go through it.
    ''' </summary>
    Public Property ArchRoom As Architectural.Elements.Room
        Get
            Return CType(_ArchRoom.Obj, Architectural.Elements.Room)
        End Get
        Set(value As Architectural.Elements.Room)
            _ArchRoom.Obj = value
        End Set
    End Property
    Private _ArchRoom As New ObjectReference()

    ''' <summary>
    ''' Minimum air change rate: default 0, range 0 to 10,000,000 in steps of 0.5. DIN_4701_Q_V and
    ''' Vmin_i_m3_per_h both multiply by it, so at the default both are 0.
    ''' </summary>
    Public Property n_min As Double
        Get
            Return _n_min.Value
        End Get
        Set(value As Double)
            _n_min.Value = value
        End Set
    End Property
    Private _n_min As New TDouble(0, "n,min", "N2", 0, 10000000, 0.5, "", "", True, "Cat_Heating", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Constant resource name returned for IHasResources.
    ''' </summary>
    Public ReadOnly Property ResourceFile As String Implements IHasResources.ResourceFile
        Get
            Return "Heating.Room"
        End Get
    End Property

    ''' <summary>
    ''' Returns a new list of the surfaces whose contact type appears in contactTypes; an empty
    ''' contactTypes list gives an empty result.
    ''' </summary>
    Public Function GetSurfaces(contactTypes As List(Of Architectural.Elements.SurfaceContactType)) As List(Of Architectural.Elements.Surface)
        Return Me.ArchRoom.Surfaces.Where(Function(s) contactTypes.Contains(s.ContactType)).ToList
    End Function

    ''' <summary>
    ''' Lazy filter on heating type: the surface list is scanned again each time the result is
    ''' enumerated, so surfaces added later are picked up.
    ''' </summary>
    Public Function GetSurfaces(heatingType As Architectural.Elements.SurfaceHeatingType) As IEnumerable(Of Architectural.Elements.Surface)
        Return Me.ArchRoom.Surfaces.Where(Function(s) s.HeatingType = heatingType)
    End Function

    Public ReadOnly Property Surfaces As ExtendedList(Of Architectural.Elements.Surface)
        Get
            Return Me.ArchRoom.Surfaces
        End Get
    End Property

    Public ReadOnly Property ThermalBridges As ExtendedList(Of Architectural.Elements.ThermalBridge)
        Get
            Return Me.ArchRoom.ThermalBridges
        End Get
    End Property

    ''' <summary>
    ''' True when at least one surface of the architectural room has AddedBy set to Discovery; false
    ''' for a room without surfaces.
    ''' </summary>
    Public Function ContainsDiscoveredSurfaces() As Boolean
        Return Me.Surfaces.Any(Function(s) s.AddedBy = Architectural.Elements.AddedBy.Discovery)
    End Function

    ''' <summary>
    ''' Zeroes QN and the three EN 12831 parts first, so an unheated room ends with all four at 0
    ''' and a DIN 4701 run leaves the parts at 0. These zeroing writes go straight to the fields and
    ''' do not resize emitters; only the final SetQN_Calculated does.
    ''' </summary>
    Public Sub CalculateHeatLoad()
        _QN.Value = 0
        _PhiTI.Value = 0
        _PhiVI.Value = 0
        _PhiRHi.Value = 0
        ' An unheated room returns here with the calculated QN at 0 and without its emitters being
        ' resized.
        If Not Me.ArchRoom.IsHeated Then Return
        Dim designLoad As Double
        ' Only the EN12831 value selects the EN path; any other standard runs the DIN 4701
        ' calculation.
        Select Case Me.Heating.HeatLossStandard
            Case CentralHeating.HeatLoadCalculationStandard.EN12831
                designLoad = Me.CalculateDesignHeatLoad_EN12831()
            Case Else
                designLoad = Me.CalculateDesignHeatLoad_DIN4701()
        End Select
        ' Writes the calculated slot even when QNMode is Manually; QN then keeps returning the
        ' user value and the new result shows only after switching back.
        Me.SetQN_Calculated(designLoad)
    End Sub

    ''' <summary>
    ''' Sums the heat output available in the room: pass-through pipe output, each underfloor
    ''' circuit's Q_OT, each radiator's Pc and each fan coil's Pc_H_max. Example: pipes 120, one
    ''' circuit 800 and one radiator 1500 give 2420.
    ''' </summary>
    Public ReadOnly Property Emitters_Q As Double
        Get
            Dim total As Double = Me.PassThroughPipesHeatOutput
            For Each circuit In Me.GetUFHCircuits()
                total += circuit.Q_OT
            Next
            For Each emitter In Me.GetRadiatorsAndFCUs()
                If TypeOf emitter Is Elements.Radiator Then
                    total += CType(emitter, Elements.Radiator).Pc
                ElseIf TypeOf emitter Is Elements.FanCoilUnit Then
                    total += CType(emitter, Elements.FanCoilUnit).Pc_H_max
                End If
            Next
            Return total
        End Get
    End Property
    Private _Emitters_QSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qemit", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Heating", SchemaInfo.PropType.Computed, False, "")
    Private _Emitters_QUnit As Integer = 101

    ''' <summary>
    ''' Lazy filter on IsOpening over the architectural surfaces; DIN_4701_Q_INF sums the air supply
    ''' of these.
    ''' </summary>
    Public Function GetOpeningSurfaces() As IEnumerable(Of Architectural.Elements.Surface)
        Return Me.Surfaces.Where(Function(s) s.IsOpening)
    End Function

    ''' <summary>
    ''' Default 20, range −400 to 400 in steps of 0.5, in the cooling category; no calculation in
    ''' this class reads it.
    ''' </summary>
    Public Property Thita_U As Double
        Get
            Return Me._THITA_u.Value
        End Get
        Set(value As Double)
            Me._THITA_u.Value = value
        End Set
    End Property
    Private _THITA_u As New TDoubleU(20, 201, "θu", "N1", -400, 400, 0.5, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Room dry-bulb design temperature for cooling: default 26, replaced by the project cooling
    ''' setting in the constructor; WBulb, W and GetWetBulbTemperature read it.
    ''' </summary>
    Public Property DBulb As Double
        Get
            Return Me._DBULB.Value
        End Get
        Set(value As Double)
            Me._DBULB.Value = value
        End Set
    End Property
    Private _DBULB As New TDoubleU(26, 201, "", "N1", -400, 400, 0.1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Calls PsycTWetBulb with the dry bulb, the relative humidity, a humidity-ratio variable and
    ''' the constant 101, and returns the temperature that call gives back.
    ''' </summary>
    Public ReadOnly Property WBulb As Double
        Get
            Dim humidityRatio = 0.0

            Dim Twetbulb = WeatherFiles.WeatherCalculations.PsycTWetBulb(DBulb, RHumidity, humidityRatio, 101)
            Return Twetbulb
        End Get
    End Property
    Private _WBulbSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "WBulb", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Cooling", SchemaInfo.PropType.Computed, False, "")
    Private _WBulbUnit As Integer = 201

    ''' <summary>
    ''' Makes the same PsycTWetBulb call as WBulb but returns the humidityRatio variable handed to
    ''' it rather than the returned temperature; the result is whatever that variable holds after
    ''' the call.
    ''' </summary>
    Public ReadOnly Property W As Double
        Get
            'Δυστυχώς το πραγματικό πρόβλημα είναι ότι πρέπει να εισάγουμε αυτό το μοντέλο και στις μελέτες μας τόσο στις εισόδους των συστημάτων και ανεμιστήρων, όσο και στην παραγωγή του ψυκτικού.
            'Εδώ είναι και ο κόμπος....
            'ΣΤΟ ΤΕΕ αποσιωπάται το W κάθε εννοιολογικής και μεθοδολογικής αναφοράς του και χρησιμοποιούν σαν 19,5WB που είναι τελείως λάθος...

            Dim humidityRatio = 0.0

            Dim Twetbulb = WeatherFiles.WeatherCalculations.PsycTWetBulb(DBulb, RHumidity, humidityRatio, 101)
            Return humidityRatio
        End Get
    End Property
    Private _WSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "W", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")

    ''' <summary>
    ''' Uses Physics.Psychrometry instead of the weather-file routine behind WBulb; it returns the
    ''' wetBulb variable passed in, while the call's own return value goes into rh.
    ''' </summary>
    Public Function GetWetBulbTemperature() As Double
        Dim wetBulb As Double
        Dim rh As Double = Physics.Psychrometry.WetBulbTemperature(Me.DBulb, Me.RHumidity, wetBulb)
        Return wetBulb
    End Function

    ''' <summary>
    ''' Relative humidity from 0 to 100 in steps of 1, default 50, replaced by the project cooling
    ''' setting in the constructor.
    ''' </summary>
    Public Property RHumidity As Double
        Get
            Return _RHUMIDITY.Value
        End Get
        Set(value As Double)
            _RHUMIDITY.Value = value
        End Set
    End Property
    Private _RHUMIDITY As New TDouble(50, "", "N1", 0, 100, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Scans every element of the project building for underfloor circuits whose Room wraps this
    ''' same architectural room; circuits without a Room are skipped before comparing, and the match
    ''' is by reference on ArchRoom, so two Room objects over one architectural room get the same
    ''' circuits.
    ''' </summary>
    Public Function GetUFHCircuits() As List(Of Elements.UnderfloorCircuit)
        Return Project.Building.Elements.OfType(Of Elements.UnderfloorCircuit)().Where(Function(u As Elements.UnderfloorCircuit) u.Room IsNot Nothing).Where(Function(u As Elements.UnderfloorCircuit) u.Room.ArchRoom Is Me.ArchRoom).ToList
    End Function

    Public ReadOnly Property UNDERFLOOR_Ld As Double
        Get
            ' Selects connection pipes on the same floor object as this room whose start or end
            ' element is an underfloor circuit.
            Dim u = From p As Elements.ConnectionPipe In Me.Project.Building.Elements.OfType(Of Elements.ConnectionPipe)() Where (TypeOf p.ToElement Is Elements.UnderfloorCircuit OrElse TypeOf p.FromElement Is Elements.UnderfloorCircuit) And p.Floor Is Me.ArchRoom.Floor
            ' Clips each pipe segment to the room outline and adds the 2D lengths of the parts
            ' inside. Example: a 6 m segment with 2.5 m inside and a 3 m segment wholly inside
            ' give 5.5.
            Dim s = (From uu In u From seg In uu.Polyline.LineSegments From x In seg.GetPartsInside(Me.ArchRoom.Polyline) Select x).ToList.Sum(Function(p) p.Length2D)
            Return s
        End Get
    End Property
    Private _UNDERFLOOR_LdSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Ld", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Heating", SchemaInfo.PropType.Computed, False, "")
    Private _UNDERFLOOR_LdUnit As Integer = 801

    ''' <summary>
    ''' Room-level heat output per metre of pass-through pipe: default 10, range 0 to 100; used only
    ''' for floor heating systems that do not set their own per-metre output.
    ''' </summary>
    Private _UnderfloorPipesThermalOutputPerMeter As New TDoubleU(10, -1, "", "N2", 0, 100, 1, "", "", True, "Cat_Heating", SchemaInfo.PropType.Standard, True, "")

    <Localization.Attributes.LocalizedNames("Thermal performance of passing pipes [W/m]", "Θερμική απόδοση διερχόμενων σωλήνων [W/m]")>
    Public Property UnderfloorPipesThermalOutputPerMeter As Double     '= Q_OT / Ld
        Get
            Return Me._UnderfloorPipesThermalOutputPerMeter.Value
        End Get
        Set(value As Double)
            Me._UnderfloorPipesThermalOutputPerMeter.Value = value
        End Set
    End Property
    Private _UnderfloorPipesThermalOutputPerMeterSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Heating", SchemaInfo.PropType.Computed, False, "")
    Private _UnderfloorPipesThermalOutputPerMeterUnit As Integer = 101

    ''' <summary>
    ''' Heat output of the connection pipes crossing this room, worked out per floor heating system.
    ''' </summary>
    Public ReadOnly Property PassThroughPipesHeatOutput As Double
        Get
            ' Same pipe selection as UNDERFLOOR_Ld: pipes on this floor with an underfloor circuit
            ' at either end.
            Dim u = From p As Elements.ConnectionPipe In Me.Project.Building.Elements.OfType(Of Elements.ConnectionPipe)() Where (TypeOf p.ToElement Is Elements.UnderfloorCircuit OrElse TypeOf p.FromElement Is Elements.UnderfloorCircuit) And p.Floor Is Me.ArchRoom.Floor
            Dim c = (From uu In u).ToList
            ' Groups the pipes by the floor heating system of their circuit so that each system's
            ' own per-metre setting can be applied to its pipes only.
            Dim groups = c.GroupBy(Function(cp) cp.UnderfloorCircuit.FloorHeatingSystem).ToList
            Dim sLd As Double
            Dim Q_OT_total As Double = 0
            For Each group In groups
                sLd = (From uu In group From seg In uu.Polyline.LineSegments From x In seg.GetPartsInside(Me.ArchRoom.Polyline) Select x).ToList.Sum(Function(p) p.Length2D)
                ' A system with SetPipeHeatOutputPerformance uses its own
                ' PassThroughPipeHeatOutput; otherwise the room's
                ' UnderfloorPipesThermalOutputPerMeter applies. Example: system A at 15 per metre
                ' with 2 m inside gives 30, system B without the flag at the room default 10 with
                ' 3 m gives 30, total 60.
                Dim Q_OT = If(group.Key.SetPipeHeatOutputPerformance, group.Key.PassThroughPipeHeatOutput * sLd, Me.UnderfloorPipesThermalOutputPerMeter * sLd)
                Q_OT_total += Q_OT
            Next
            ' In Visual Basic, assigning to the property name inside Get sets the getter's return
            ' value; nothing is stored.
            PassThroughPipesHeatOutput = Q_OT_total
        End Get
    End Property
    Private _PassThroughPipesHeatOutputSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Heating", SchemaInfo.PropType.Computed, False, "")
    Private _PassThroughPipesHeatOutputUnit As Integer = 101

    ''' <summary>
    ''' DIN 4701 design load: transmission, infiltration and ventilation are each computed in unit
    ''' 101, added, converted to the project power unit and multiplied by the project correction
    ''' factor. Example: 1000 + 150 + 350 = 1500, and a factor of 1.1 gives 1650 when the project
    ''' unit is unit 101.
    ''' </summary>
    Private Function CalculateDesignHeatLoad_DIN4701() As Double
        Dim designLoad As Double


        Dim n = Me.Name
        Dim q_t = Me.DIN_4701_Q_T
        Dim q_inf = Me.DIN_4701_Q_INF()
        Dim q_v = Me.DIN_4701_Q_V()

        designLoad = UnitConverter.Convert(q_t + q_inf + q_v, 101, Me.Units.Unit_Power)
        designLoad *= CDec(Me.Project.HeatingSettings.CorrectionFactor)
        Return designLoad
    End Function

    Public ReadOnly Property QN_4701 As Decimal
        Get
            ' Sums transmission, infiltration and ventilation in Decimal without the project
            ' correction factor. The sum in unit 101 is converted to the project power unit.
            Dim q_t = CDec(Me.DIN_4701_Q_T)
            Dim q_inf = CDec(Me.DIN_4701_Q_INF())
            Dim q_v = CDec(Me.DIN_4701_Q_V())
            Dim q = Decimal.Add(Decimal.Add(q_t, q_inf), q_v)
            Return CDec(UnitConverter.Convert(q, 101, Me.Units.Unit_Power))
        End Get
    End Property
    Private _QN_4701Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "QN", "N" & 0, Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _QN_4701Unit As Integer = 101

    ''' <summary>
    ''' Basic transmission loss Q0 converted from unit 101 to the project power unit.
    ''' </summary>
    Public ReadOnly Property DIN4701_Q0 As Double
        Get

            Return UnitConverter.Convert(Me.DIN_4701_Q0(), 101, Me.Units.Unit_Power)
        End Get
    End Property
    Private _DIN4701_Q0Schema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Q0", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_Q0Unit As Integer = 101

    ''' <summary>
    ''' Returns Q0 in unit 101 for DIN_4701_Q_T, DIN4701_Q0 and the D-factor; each surface's
    ''' temperature difference comes from DIN4701.GetSurfaceDT with the project and that surface.
    ''' </summary>
    Private Function DIN_4701_Q0() As Double
        Dim sum As Double = 0
        Dim types = Architectural.Elements.Surface.GetHeatingCalculationsParticipatingTypes()

        Dim participating = Me.ArchRoom.Surfaces.Where(Function(sf) types.Contains(sf.HeatingType)).ToList
        For Each sf In participating
            ' Area, U and Δθ are converted to units 2101, 1301 and 2301 before multiplying, so the
            ' product does not depend on the project's display units. Example: 10 · 0.5 · 25 K
            ' = 125. Only surfaces whose heating type takes part in the calculation are
            ' summed; with none the result is 0.
            Dim AFm2 = Me.Units.Convert(CDbl(sf.Area), 2101)
            Dim U_Wper_m2K = Me.Units.Convert(sf.U, 1301)
            Dim dt As Decimal = DIN4701.GetSurfaceDT(Me.Project, sf)
            sum += AFm2 * U_Wper_m2K * Me.Units.Convert(CDbl(dt), 2301)
        Next
        Return sum


    End Function

    ''' <summary>
    ''' Transmission loss after the ZH and ZD surcharges, converted from unit 101 to the project
    ''' power unit.
    ''' </summary>
    Public ReadOnly Property DIN4701_QT As Double
        Get
            Return UnitConverter.Convert(Me.DIN_4701_Q_T(), 101, Me.Units.Unit_Power)
        End Get
    End Property
    Private _DIN4701_QTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qt", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_QTUnit As Integer = 101


    ''' <summary>
    ''' Surcharge part of the transmission loss; both terms are already in the project power unit.
    ''' Example: Q0 1000, ZH 5 and ZD 7 give QT 1120 and QZ 120.
    ''' </summary>
    Public ReadOnly Property DIN4701_QZ As Double
        Get
            Return Me.DIN4701_QT - Me.DIN4701_Q0
        End Get
    End Property
    Private _DIN4701_QZSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qz", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_QZUnit As Integer = 101

    ''' <summary>
    ''' Infiltration loss converted from unit 101 to the project power unit.
    ''' </summary>
    Public ReadOnly Property DIN4701_QINF As Double
        Get
            Return UnitConverter.Convert(Me.DIN_4701_Q_INF(), 101, Me.Units.Unit_Power)
        End Get
    End Property
    Private _DIN4701_QINFSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qinf", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_QINFUnit As Integer = 101

    ''' <summary>
    ''' Orientation surcharge in percent, read from the architectural room's orientation: +5 for N,
    ''' NNE, NE, NNW and NW, −5 for SSW, SW, SSE and SE. Any orientation not listed in either case
    ''' gives 0.
    ''' </summary>
    Public ReadOnly Property DIN4701_ZH As Double
        Get
            Select Case Me.ArchRoom.Orientation
                Case Coordinates.Orientations.NW, Coordinates.Orientations.N, Coordinates.Orientations.NE, Coordinates.Orientations.NNW, Coordinates.Orientations.NNE
                    Return 5
                Case Coordinates.Orientations.SW, Coordinates.Orientations.SE, Coordinates.Orientations.SSW, Coordinates.Orientations.SSE
                    Return -5
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Manual ZD percentage: default 20, range 0 to 100 in steps of 5; DIN4701_ZD returns it only
    ''' when the project ZD mode is ByUser.
    ''' </summary>
    Public Property DIN4701_ZD_User As Double
        Get
            Return _DIN4701_ZD_USER.Value
        End Get
        Set(value As Double)
            _DIN4701_ZD_USER.Value = value
        End Set
    End Property
    Private _DIN4701_ZD_USER As New TDouble(20, "%", "N2", 0, 100, 5, "ZD_PERCENT", "", True, "", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' DIN 4701 HK coefficient, at least 0; the constructor copies it from project settings and
    ''' DIN_4701_Q_INF multiplies by it, so 0 makes infiltration 0.
    ''' </summary>
    Public Property DIN4701_HK As Double
        Get
            Return _DIN4701_HK.Value
        End Get
        Set(value As Double)
            _DIN4701_HK.Value = value
        End Set
    End Property
    Private _DIN4701_HK As New TDouble(0, "", "N2", 0, Decimal.MaxValue, 0.01, "ROOM_HK", "", True, "", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' DIN 4701 RK coefficient, at least 0; also copied from project settings in the constructor
    ''' and a factor of DIN_4701_Q_INF.
    ''' </summary>
    Public Property DIN4701_RK As Double
        Get
            Return _DIN4701_RK.Value
        End Get
        Set(value As Double)
            _DIN4701_RK.Value = value
        End Set
    End Property
    Private _DIN4701_RK As New TDouble(0, "", "N2", 0, Decimal.MaxValue, 0.01, "ROOM_RK", "", True, "", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Infiltration loss in unit 101: 0.34 × HK × RK × summed opening air supply × (θi − θe).
    ''' Example: HK 0.7, RK 0.9, air supply 10 and 25 K give 53.55. With no openings the sum, and so
    ''' the loss, is 0.
    ''' </summary>
    Private Function DIN_4701_Q_INF() As Double
        ' The air supply of every opening surface is added first and converted once to unit 801.
        Dim sum = Me.Units.Convert(Me.GetOpeningSurfaces.Sum(Function(os) os.GetAirSupply), 801)
        Return 0.34 * Me.DIN4701_HK * Me.DIN4701_RK * sum * Me.Units.Convert(Me.Thita_I - Me.Heating.THITA_e, 2301)
    End Function

    Public ReadOnly Property DIN4701_QV As Double
        Get
            Return UnitConverter.Convert(Me.DIN_4701_Q_V(), 101, Me.Units.Unit_Power)
        End Get
    End Property
    Private _DIN4701_QVSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qv", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_QVUnit As Integer = 101

    ''' <summary>
    ''' Ventilation loss in unit 101: 0.34 × volume in unit 2201 × n_min × (θi − θe) in unit 2301.
    ''' Example: volume 50, n_min 0.5 and 25 K give 212.5; the default n_min of 0 gives 0.
    ''' </summary>
    Private Function DIN_4701_Q_V() As Double
        Return 0.34 * Me.Units.Convert(Me.ArchRoom.Volume, 2201) * Me.n_min * Me.Units.Convert(Me.Thita_I - Me.Heating.THITA_e, 2301)
    End Function

    ''' <summary>
    ''' Applies the ZH and ZD percentages to Q0 additively, not one after the other. Example: Q0
    ''' 1000, ZH −5 and ZD 15 give 1.10 × 1000 = 1100.
    ''' </summary>
    Private Function DIN_4701_Q_T() As Double
        Dim q As Double = Me.DIN_4701_Q0()
        Dim q_t As Double = (1 + Me.DIN4701_ZH / 100 + Me.DIN4701_ZD / 100) * q
        Return q_t
    End Function

    Public ReadOnly Property DIN4701_D_factor As Double
        Get
            'D-Faktor
            Dim Df As Double = 0
            ' Df = Q0 / (ΣA · (θi − θe)). A room with no surfaces keeps Df = 0, which lands in
            ' the lowest ZD band. Example: Q0 = 1000, ΣA = 80 and Δθ = 25 give Df = 0.5. It is
            ' computed in unit 1301 and shown in the project's unit; the ZD bands read it in 1301.
            If Me.Envelope > 0 Then Df = Me.DIN_4701_Q0 / (Me.Units.Convert(Me.Envelope, 2101) * Me.Units.Convert(Me.Thita_I - Me.Heating.THITA_e, 2301))
            Return UnitConverter.Convert(Df, 1301, Me.Units.Unit_ThermalTransmittance)
        End Get
    End Property
    Private _DIN4701_D_factorSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "D", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _DIN4701_D_factorUnit As Integer = 1301

    ''' <summary>
    ''' ZD in percent: the user value when the project mode is ByUser, otherwise the banded value
    ''' derived from the D-factor.
    ''' </summary>
    Public Property DIN4701_ZD As Double
        Get
            Select Case Me.Heating.DIN4701.ZD_CalculationMode
                Case DIN4701Settings.ZDCalculationModes.ByUser
                    Return Me.DIN4701_ZD_User
                Case Else
                    Return Me.DIN4701_ZD_calculated
            End Select
        End Get
        Set(value As Double)
            ' Writes the user value in every mode; in calculated mode it has no effect until the
            ' mode is switched to ByUser.
            DIN4701_ZD_User = value
        End Set
    End Property

    ''' <summary>
    ''' Picks ZD from the D-factor band and the project intermittent-operation setting. Continuous
    ''' operation gives 7 in every band; 9–12 hour operation gives 20 in the lowest band and 15
    ''' above it; any other setting gives 30, 25, 20 and 15 from the lowest band upwards.
    ''' </summary>
    Private ReadOnly Property DIN4701_ZD_calculated As Double
        Get
            Dim zd As Double = 0
            ' DIN4701_D_factor returns a value in the project display unit, so it is converted
            ' back to unit 1301 before the limits 0.29, 0.69 and 1.49 are tested. Example: Df 0.5
            ' with 9–12 hour operation falls in the second band and gives 15.
            Dim Df As Double = Me.Units.Convert(Me.DIN4701_D_factor, 1301)
            If Df <= 0.29 Then
                Select Case Me.Heating.DIN4701.IntermitentOperation
                    Case DIN4701Settings.IntermitentOperations.Continuous
                        zd = 7
                    Case DIN4701Settings.IntermitentOperations.Intermintent9_12Hours
                        zd = 20
                    Case Else
                        zd = 30 'όνόνυμο άγνωστο meaning UNDEFINED!!!
                End Select
            ElseIf Df > 0.29 And Df <= 0.69 Then
                Select Case Me.Heating.DIN4701.IntermitentOperation
                    Case DIN4701Settings.IntermitentOperations.Continuous
                        zd = 7
                    Case DIN4701Settings.IntermitentOperations.Intermintent9_12Hours
                        zd = 15
                    Case Else
                        zd = 25 'όνόνυμο άγνωστο meaning UNDEFINED!!!
                End Select
            ElseIf Df > 0.69 And Df <= 1.49 Then
                Select Case Me.Heating.DIN4701.IntermitentOperation
                    Case DIN4701Settings.IntermitentOperations.Continuous
                        zd = 7
                    Case DIN4701Settings.IntermitentOperations.Intermintent9_12Hours
                        zd = 15
                    Case Else
                        zd = 20 'όνόνυμο άγνωστο meaning UNDEFINED!!!
                End Select
            Else
                Select Case Me.Heating.DIN4701.IntermitentOperation
                    Case DIN4701Settings.IntermitentOperations.Continuous
                        zd = 7
                    Case DIN4701Settings.IntermitentOperations.Intermintent9_12Hours
                        zd = 15
                    Case Else
                        zd = 15 'όνόνυμο άγνωστο meaning UNDEFINED!!!
                End Select
            End If
            Return zd
        End Get
    End Property


    ''' <summary>
    ''' EN 12831 design load: computes the transmission, ventilation and reheat parts, stores each
    ''' in its field, adds them and multiplies by the project correction factor; the stored parts do
    ''' not include the factor. Example: 1200 + 300 + 100 = 1600, and a factor of 1.05 gives 1680.
    ''' </summary>
    Private Function CalculateDesignHeatLoad_EN12831() As Double
        ' Phi_T_I is stored as returned; the ventilation and reheat parts are converted from unit
        ' 101 to the project power unit and rounded to whole numbers before storing.
        Me._PhiTI.Value = Me.Phi_T_I()
        Me._PhiVI.Value = TSystem.Double.Round(VelmeMex.Units.Convert(Me.Phi_V_I(), 101, Me.Units.Unit_Power), 0)
        Me._PhiRHi.Value = TSystem.Double.Round(VelmeMex.Units.Convert(Me.Phi_RHi(), 101, Me.Units.Unit_Power), 0)
        ' Reads back the fields just written, so the sum uses the rounded stored values.
        Dim designLoad As Decimal = Decimal.Add(Decimal.Add(Me.PhiTI, Me.PhiVI), Me.PhiRHi)

        designLoad *= CDec(Me.Project.HeatingSettings.CorrectionFactor)
        Return designLoad
    End Function

    ''' <summary>
    ''' Sum of the three stored EN 12831 parts without the correction factor; it reflects the last
    ''' CalculateHeatLoad, is 0 before one runs and stays 0 after a DIN 4701 run.
    ''' </summary>
    Public ReadOnly Property PhiHLi As Decimal
        Get
            Return Me.PhiTI + Me.PhiVI + Me.PhiRHi
        End Get
    End Property
    Private _PhiHLiSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Φ,HL,i", "N" & 0, Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _PhiHLiUnit As Integer = 101

    ''' <summary>
    ''' Transmission loss: the four H_T coefficients are added in Decimal, rounded to two decimals,
    ''' multiplied by θi − θe as stored and rounded to a whole number. Example: 12.347 rounds to
    ''' 12.35, times 25 K gives 308.75 and then 309.
    ''' </summary>
    Private Function Phi_T_I() As Decimal
        Dim Hie = Me.H_T_ie
        Dim Hiue = Me.H_T_iue
        Dim Hig = Me.H_T_ig
        Dim Hij = Me.H_T_ij

        Dim Hiriginal = System.Convert.ToDouble(Decimal.Add(Decimal.Add(Decimal.Add(Hie, Hiue), Hig), Hij))
        Dim Hi = TSystem.Double.Round(Hiriginal, 2)
        Dim qfm As Double = (Hi * (Me.Thita_I - Me.Heating.THITA_e))
        Return TSystem.Double.Round(qfm, 0)
    End Function

    Public ReadOnly Property PhiTI As Decimal
        Get
            Return CDec(_PhiTI.Value)
        End Get
    End Property

    ''' <summary>
    ''' Sum of the four public transmission coefficients, recomputed on each read; unlike Phi_T_I it
    ''' is not rounded to two decimals.
    ''' </summary>
    Public ReadOnly Property HTi As Decimal
        Get
            Return Decimal.Add(Decimal.Add(Decimal.Add(Me.HTie, Me.HTiue), Me.HTig), Me.HTij)
        End Get
    End Property
    Private _HTiSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,Τ,i", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HTiUnit As Integer = 1801

    ''' <summary>
    ''' Exterior transmission coefficient: surface part plus thermal bridge part, rounded to three
    ''' decimals.
    ''' </summary>
    Private Function H_T_ie() As Decimal

        Dim sumSurfaces = Me.Sk_Ak_Uk_ek
        Dim sumBridges = Me.Sl_Psil_ll_el

        Dim h = TSystem.Double.Round(CDbl(Decimal.Add(sumSurfaces, sumBridges)), 3)

        Return h
    End Function

    Public ReadOnly Property HTie As Decimal
        Get
            Return Me.H_T_ie
        End Get
    End Property
    Private _HTieSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,T,ie", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HTieUnit As Integer = 1801

    ''' <summary>
    ''' Adds EN12831.GetSurfaceSubTotal over surfaces whose heating type is ToExterior and rounds to
    ''' two decimals; with no such surfaces it is 0.
    ''' </summary>
    Public Function Sk_Ak_Uk_ek() As Decimal

        Dim sum_Sk_Ak_Uk_ek = (From s In Me.GetSurfaces(Architectural.Elements.SurfaceHeatingType.ToExterior)
                               Select EN12831.GetSurfaceSubTotal(Me, s)).Sum

        Dim result = TSystem.Double.Round(CDbl(sum_Sk_Ak_Uk_ek), 2)

        Return result
    End Function

    ''' <summary>
    ''' Adds EN12831.GetThermalBridgeSubTotal over thermal bridges whose ContactType is ToExterior
    ''' and rounds to three decimals.
    ''' </summary>
    Public Function Sl_Psil_ll_el() As Decimal
        Dim sum_Sl_Psil_ll_el = TSystem.Double.Round(CDbl((From b In Me.ArchRoom.ThermalBridges Where b.ContactType = Architectural.Elements.SurfaceHeatingType.ToExterior
                                                           Select EN12831.GetThermalBridgeSubTotal(Me.Project, b)).Sum), 3)
        Return sum_Sl_Psil_ll_el
    End Function

    ''' <summary>
    ''' Coefficient towards unheated spaces: surface and bridge parts added without further
    ''' rounding, each part already rounded to two and three decimals.
    ''' </summary>
    Private Function H_T_iue() As Decimal

        Dim surfacesBu = Me.Sk_Ak_Uk_bu
        Dim bridgesBu = Me.Sl_Psil_ll_bu

        Dim h = Decimal.Add(surfacesBu, bridgesBu)

        Return h
    End Function


    Public ReadOnly Property HTiue As Decimal
        Get
            Return Me.H_T_iue
        End Get
    End Property
    Private _HTiueSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,T,iue", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HTiueUnit As Integer = 1801

    ''' <summary>
    ''' EΠΙΦΑΝΕΙΑ ΜΕΛΟΥΣ ΚΕΛΥΦΟΥΣ ΜΕ ΧΩΡΟ ΜΕ ΑΓΝΩΣΤΗ ΘΕΡΜΟΚΡΑΣΙΑ
    ''' </summary>
    Public Enum Bu_Calculation_Modes
        KnownTemperature = 1
        UnknownTemperature = 2
        UserDefined = 3
    End Enum

    ''' <summary>
    ''' Stored as an integer in _Bu_CalculationMode and cast to the enum on read without a range
    ''' check; no member of this class branches on it.
    ''' </summary>
    Public Property Bu_CalculationMode As Bu_Calculation_Modes
        Get
            Return CType(Me._Bu_CalculationMode.Value, Bu_Calculation_Modes)
        End Get
        Set(value As Bu_Calculation_Modes)
            Me._Bu_CalculationMode.Value = CInt(value)
        End Set
    End Property
    ''' <summary>
    ''' Defaults to UserDefined.
    ''' </summary>
    Private _Bu_CalculationMode As New TInteger(CInt(Bu_Calculation_Modes.UserDefined), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "EN12831 7.1.2 p15-16", True, "", SchemaInfo.PropType.Standard, "")

    ''' <summary>
    ''' Adds surface subtotals for heating type ToUnheatedSpace and rounds to two decimals; 0 with
    ''' no such surfaces.
    ''' </summary>
    Private Function Sk_Ak_Uk_bu() As Decimal
        Dim sum = (From s In Me.GetSurfaces(Architectural.Elements.SurfaceHeatingType.ToUnheatedSpace)
                   Select EN12831.GetSurfaceSubTotal(Me, s)).Sum

        Dim result = TSystem.Double.Round(CDbl(sum), 2)         ''2015, page 40

        Return result
    End Function

    ''' <summary>
    ''' Adds thermal bridge subtotals whose ContactType is ToUnheatedSpace and rounds to three
    ''' decimals.
    ''' </summary>
    Private Function Sl_Psil_ll_bu() As Decimal
        Dim sum = (From b In Me.ArchRoom.ThermalBridges Where b.ContactType = Architectural.Elements.SurfaceHeatingType.ToUnheatedSpace Select EN12831.GetThermalBridgeSubTotal(Me.Project, b)).Sum
        ''''Sl_Psil_ll_bu β = 1  by definition 
        Dim Sl_Psi_ll_bu = TSystem.Double.Round(CDbl(sum), 3)
        Return Sl_Psi_ll_bu
    End Function

    ''' <summary>
    ''' Ground transmission: adds the subtotals of ToGround surfaces, multiplies by fg1 × fg2 × gw
    ''' rounded to three decimals and rounds the product to three decimals. Example: fg1 1.45, fg2
    ''' 0.4 and gw 1 give 0.58; a subtotal sum of 20 then gives 11.6.
    ''' </summary>
    Private Function H_T_ig() As Decimal
        Dim igSurfaces = Me.GetSurfaces(Architectural.Elements.SurfaceHeatingType.ToGround)

        Dim adjacent_space_surfaces_sum = igSurfaces.Sum(Function(s) EN12831.GetSurfaceSubTotal(Me, s))

        Dim flow = TSystem.Double.Round(CDbl(Decimal.Multiply(Decimal.Multiply(Me.fg1, Me.fg2), gw)), 3)

        Dim h = Decimal.Multiply(flow, adjacent_space_surfaces_sum)

        Return TSystem.Double.Round(CDbl(h), 3)
    End Function

    Public ReadOnly Property HTig As Decimal
        Get
            Return Me.H_T_ig
        End Get
    End Property
    Private _HTigSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,T,ig", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HTigUnit As Integer = 1801

    Public Function fg1() As Decimal 'The factor fg1 which considers the periodic thermal transmittance of the ceiling (respectively floor) of the upper (respectively lower) floor. 
        'The factor will be prescribed in the national annex. In the absence of national values fg1 = 1 or at official demand according to formula (A.1).
        Return TSystem.Double.Round(Me.Heating.EN12831Settings.fg1, 3)
    End Function

    ''' <summary>
    ''' Ratio (θi − θme) / (θi − θe) to three decimals; returns 1 when θi equals θe so the division
    ''' never has a zero divisor. Example: θi 20, θme 10 and θe −5 give 10 / 25 = 0.4.
    ''' </summary>
    Public Function fg2() As Decimal 'The design temperature difference of the ceiling (respectively floor) of the upper (respectively lower) floor. twin is the mean indoor air conditioned air temperature of the adjacent room in Centigrade or Kelvin. For unconditioned rooms twin can be calculated according to A.2 in the national annex. In the absence of national values the following default value of twin = ti – 5 K should be used.
        Dim a = Me.Thita_I - Me.Heating.THITA_me
        Dim b = Me.Thita_I - Me.Heating.THITA_e
        If b = 0 Then
            Return 1
        Else
            Return TSystem.Double.Round(a / b, 3)
        End If
    End Function

    Public ReadOnly Property gw As Decimal  'The factor Gw which considers the additional heat flow through the ground. This factor may be prescribed in the national annex. In the absence of a national value, it comes from A.1.
        Get
            Return TSystem.Double.Round(Me.Heating.EN12831Settings.Gw, 3)
        End Get
    End Property

    ''' <summary>
    ''' Coefficient towards heated spaces at another temperature: surface subtotals of that heating
    ''' type added and rounded to three decimals; thermal bridges are not included.
    ''' </summary>
    Private Function H_T_ij() As Decimal
        Dim surfs = Me.GetSurfaces(Architectural.Elements.SurfaceHeatingType.ToHeatedSpace_DifferentTemperature)
        Dim sum_surfs = surfs.Sum(Function(s) EN12831.GetSurfaceSubTotal(Me, s))
        Return TSystem.Double.Round(CDbl(sum_surfs), 3)
    End Function

    Public ReadOnly Property HTij As Decimal
        Get
            Return Me.H_T_ij
        End Get
    End Property
    Private _HTijSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,T,ij", "N3", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HTijUnit As Integer = 1801

    ''' <summary>
    ''' Temperature factor (θi − θadj) / (θi − θe) for a given adjacent room, returning 1 when θi
    ''' equals θe. Example: θi 20, adjacent room 15 and θe −5 give 0.2; a warmer neighbour gives a
    ''' negative value.
    ''' </summary>
    Public Function fij(ByVal adjacentSpace As Room) As Double
        'If fij > 1, then enter fij = 1 (population dependent heat increase is heat generation which cannot be credited)
        'ti,n>=18 C dhladh oi andiapoihtes tous thewreitai oti einai panta panw apo 18
        If Me.Thita_I = Me.Heating.THITA_e Then Return 1
        Dim f_ij As Double = (Me.Thita_I - adjacentSpace.Thita_I) / (Me.Thita_I - Me.Heating.THITA_e)
        Return f_ij
    End Function

    ''' <summary>
    ''' Stored as an integer and cast to SystemsOfVentilation on read; default Natural.
    ''' </summary>
    Public Property VentilationSystem As SystemsOfVentilation
        Get
            Return CType(Me._VentilationSystem.Value, SystemsOfVentilation)
        End Get
        Set(value As SystemsOfVentilation)
            Me._VentilationSystem.Value = value
        End Set
    End Property
    Private _VentilationSystem As New TInteger(CInt(SystemsOfVentilation.Natural), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Standard, "")

    ' έχει νόημα μόνο αν ένας χώρος έχει 2 τοίχους με κουφώματα
    Public ReadOnly Property e As Double
        Get
            ' Counts exterior surfaces that are openings, then the shielding class sets the
            ' coefficient: None gives 0.03 for one and 0.05 for more, Moderate 0.02 and 0.03,
            ' Heavy 0.01 for none or one and 0.02 for more. Without openings None and Moderate
            ' give 0, as does any other class. Example: Moderate with two openings gives 0.03.
            Dim sous = Me.GetSurfaces(Architectural.Elements.SurfaceHeatingType.ToExterior).Where(Function(s) s.IsOpening).Count
            Dim ei As Double = 0
            Select Case Me.Heating.EN12831Settings.ShieldingClass

                Case ShieldingClass.None

                    If sous = 1 Then ei = 0.03
                    If sous > 1 Then ei = 0.05

                Case ShieldingClass.Moderate

                    If sous = 1 Then ei = 0.02
                    If sous > 1 Then ei = 0.03

                Case ShieldingClass.Heavy

                    ei = 0.01
                    If sous > 1 Then ei = 0.02

            End Select
            Return ei
        End Get
    End Property
    Private _eSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ei", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")

    Public ReadOnly Property epsilon As Double
        Get
            ' Height of the room's mid-height above ground, floor elevation plus half the room
            ' height, converted to unit 801; up to 10 gives 1, up to 30 gives 1.2, above that 1.5.
            ' Example: height 3 and elevation 12 give 13.5 and so 1.2.
            Dim ZR = Me.Units.Convert((Me.Height / 2 + Me.ArchRoom.Floor.Elevation), 801)
            If ZR <= 10.0 Then Return 1
            If ZR <= 30.0 Then Return 1.2
            Return 1.5
        End Get
    End Property
    Private _epsilonSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ε", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")

    ''' <summary>
    ''' minimum air volume flow rate for a room- values comming from tables depends on the Usage of the room
    ''' </summary>
    Public ReadOnly Property Vmin_i_m3_per_h As Double
        Get
            ' Volume converted to unit 2201 times n_min, giving a flow in unit 301. Example:
            ' volume 50 and n_min 0.5 give 25.
            Dim V_i_meter3 = Me.Units.Convert(Me.ArchRoom.Volume, 2201)
            Dim vmin As Double = Me.n_min * V_i_meter3
            Return vmin
        End Get
    End Property

    ''' <summary>
    ''' Converts the minimum flow from unit 301 into the project air flow unit.
    ''' </summary>
    Public ReadOnly Property Vmin_i As Double
        Get
            Return UnitConverter.Convert(Vmin_i_m3_per_h, 301, Me.Units.Unit_AirFlowRate)
        End Get
    End Property
    Private _Vmin_iSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "qv,min", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _Vmin_iUnit As Integer = 301


    ''' <summary>
    ''' Infiltration flow in unit 301: 2 × volume × n50 × e × ε. Example: volume 50, n50 4, e 0.03
    ''' and ε 1 give 12. With e at 0, as for a room without exterior openings under None or Moderate
    ''' shielding, the flow is 0.
    ''' </summary>
    Public ReadOnly Property Vinf_i_m3_per_h As Double
        Get
            Dim V_i_meter3 = Me.Units.Convert(Me.ArchRoom.Volume, 2201)
            Dim Vinf_i As Double = 2 * V_i_meter3 * Me.Heating.EN12831Settings.n50 * Me.e * Me.epsilon
            Return Vinf_i
        End Get
    End Property

    ''' <summary>
    ''' Converts the infiltration flow from unit 301 into the project air flow unit.
    ''' </summary>
    Public ReadOnly Property Vinf_i As Double
        Get
            Return UnitConverter.Convert(Vinf_i_m3_per_h, 301, Me.Units.Unit_AirFlowRate)
        End Get
    End Property
    Private _Vinf_iSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "qv,inf", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _Vinf_iUnit As Integer = 301

    ''' <summary>
    ''' Stored supply flow in unit 301, default 0, at least 0; kept while the system is Natural.
    ''' </summary>
    Private _Vsu_i As New TDoubleU(0, 301, "qv,su,i", "N1", 0, Decimal.MaxValue, 10, "", "", True, "Cat_Ventilation", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Reads 0 under natural ventilation whatever is stored; the setter stores the value in either
    ''' mode.
    ''' </summary>
    Public Property Vsu_i As Double
        Get
            Return If(Me.VentilationSystem = SystemsOfVentilation.Natural, 0, Me._Vsu_i.Value)
        End Get
        Set(value As Double)
            Me._Vsu_i.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Stored extract flow, default 0, at least 0; reads 0 under natural ventilation, and
    ''' Vven_i_m3_per_h does not include it.
    ''' </summary>
    Private _Vex_i As New TDoubleU(0, 301, "qv,ex,i", "N1", 0, Decimal.MaxValue, 10, "", "", True, "Cat_Ventilation", SchemaInfo.PropType.Standard, False, "")

    Public Property Vex_i As Double
        Get
            Return If(Me.VentilationSystem = SystemsOfVentilation.Natural, 0, Me._Vex_i.Value)
        End Get
        Set(value As Double)
            Me._Vex_i.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Stored mechanical infiltration flow, default 0, at least 0; Vven_i_m3_per_h adds it without
    ''' a temperature factor.
    ''' </summary>
    Private _Vmech_inf_i As New TDoubleU(0, 301, "qv,mech_inf,i", "N1", 0, Decimal.MaxValue, 10, "", "", True, "Cat_Ventilation", SchemaInfo.PropType.Standard, False, "")


    Public Property Vmech_inf_i As Double
        Get
            Return If(Me.VentilationSystem = SystemsOfVentilation.Natural, 0, Me._Vmech_inf_i.Value)
        End Get
        Set(value As Double)
            Me._Vmech_inf_i.Value = value
        End Set
    End Property


    ''' <summary>
    ''' Supply air temperature, default 17, range −400 to 400 in steps of 1; reads 0 under natural
    ''' ventilation.
    ''' </summary>
    Private _thitasu_i As New TDoubleU(17, 201, "θsu,i", "N1", -400, 400, 1D, "", "", True, "Cat_Ventilation", SchemaInfo.PropType.Standard, False, "")


    Public Property thitasu_i As Double
        Get
            Return If(Me.VentilationSystem = SystemsOfVentilation.Natural, 0, Me._thitasu_i.Value)
        End Get
        Set(value As Double)
            Me._thitasu_i.Value = value
        End Set
    End Property

    Public ReadOnly Property fV_i As Double
        Get
            ' Under mechanical ventilation (θi − θsu) / (θi − θe); natural ventilation gives 0.
            ' Example: 20, 17 and −5 give 3 / 25 = 0.12.
            Return If(Me.VentilationSystem = SystemsOfVentilation.Natural, 0, (Me.Thita_I - Me.thitasu_i) / (Me.Thita_I - Me.Heating.THITA_e))
        End Get
    End Property
    Private _fV_iSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "fV,i", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")

    ''' <summary>
    ''' Vinf_i_m3_per_h is already in unit 301, while Vsu_i × fV_i + Vmech_inf_i is taken as being
    ''' in the project air flow unit and converted into 301 before adding. Example with the project
    ''' unit equal to 301: 12 + 100 × 0.12 + 5 = 29.
    ''' </summary>
    Public ReadOnly Property Vven_i_m3_per_h As Double
        Get
            ' Vven_i = Vinf_i + Vsu_i*fV_i + Vmech_inf_i
            Return _
                 Me.Vinf_i_m3_per_h +
                 UnitConverter.Convert(Me.Vsu_i * Me.fV_i + Me.Vmech_inf_i, Me.Units.Unit_AirFlowRate, 301)
        End Get
    End Property

    ''' <summary>
    ''' Converts the ventilation flow from unit 301 into the project air flow unit.
    ''' </summary>
    Public ReadOnly Property Vven_i As Double
        Get
            Return UnitConverter.Convert(Vven_i_m3_per_h, 301, Me.Units.Unit_AirFlowRate)
        End Get
    End Property
    Private _Vven_iSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "qv,ven,i", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _Vven_iUnit As Integer = 301

    ''' <summary>
    ''' Ventilation loss in unit 101: H_v_i × (θi − θe) converted to unit 2301, rounded to a whole
    ''' number. Example: H 10.2 and 25 K give 255.
    ''' </summary>
    Private Function Phi_V_I() As Decimal
        Dim qfm As Decimal = TSystem.Double.Round(CDbl(Me.H_v_i) * Me.Units.Convert(Me.Thita_I - Me.Heating.THITA_e, 2301), 0)
        Return qfm
    End Function

    ''' <summary>
    ''' Value stored by the last EN 12831 run, already in the project power unit; 0 otherwise.
    ''' </summary>
    Public ReadOnly Property PhiVI As Decimal
        Get
            Return CDec(Me._PhiVI.Value)
        End Get
    End Property


    ''' <summary>
    ''' 0.34 × Vi_m3_per_h rounded to one decimal. Example: a flow of 30 gives 10.2.
    ''' </summary>
    Private Function H_v_i() As Decimal
        Dim C_v As Decimal = TSystem.Double.Round(CDbl(Me.Vi_m3_per_h) * 0.34, 1)
        Return C_v
    End Function

    ''' <summary>
    ''' Display form of H_v_i: passed through Single, converted from unit 1801 to the project
    ''' heat-transfer unit and rounded to one decimal.
    ''' </summary>
    Public ReadOnly Property Hvi As Decimal
        Get
            Return TSystem.Double.Round(UnitConverter.Convert(CSng(Me.H_v_i), 1801, Me.Units.Unit_HeatTransfer), 1)
        End Get
    End Property
    Private _HviSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Η,V,i", "N" & 1, Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _HviUnit As Integer = 1801

    ''' <summary>
    ''' Design air flow in unit 301, rounded to two decimals: natural ventilation takes the larger
    ''' of infiltration and minimum flow, mechanical the larger of Vven and minimum flow. Example:
    ''' natural with infiltration 12 and minimum 25 gives 25.
    ''' </summary>
    Public ReadOnly Property Vi_m3_per_h As Decimal
        Get
            If Me.VentilationSystem = SystemsOfVentilation.Natural Then
                Return CDec(TSystem.Double.Round(Math.Max(Vinf_i_m3_per_h, Vmin_i_m3_per_h), 2))
            Else
                Return CDec(TSystem.Double.Round(Math.Max(Vven_i_m3_per_h, Vmin_i_m3_per_h), 2))
            End If
        End Get
    End Property

    ''' <summary>
    ''' Converts the design flow, passed through Single, from unit 301 into the project air flow
    ''' unit.
    ''' </summary>
    Public ReadOnly Property Vi As Double
        Get
            Return UnitConverter.Convert(CSng(Me.Vi_m3_per_h), 301, Me.Units.Unit_AirFlowRate)
        End Get
    End Property
    Private _ViSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "qv,i", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, False, "")
    Private _ViUnit As Integer = 301

    ''' <summary>
    ''' Reheat load in unit 101: floor area converted to unit 2101 times the project ReheatFactor,
    ''' rounded to a whole number. Example: 20 × 11 = 220.
    ''' </summary>
    Private Function Phi_RHi() As Decimal
        Dim a As Double = Me.Units.Convert(Me.Area, 2101)
        Return TSystem.Double.Round(a * Me.Heating.EN12831Settings.ReheatFactor, 0)
    End Function

    ''' <summary>
    ''' Stored EN 12831 result fields, written only by CalculateHeatLoad and the EN path; they are
    ''' not recomputed when inputs change.
    ''' </summary>
    Private _PhiRHi As New TDoubleU(0, 101, "Φ,RH,i", "N" & 0, Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Standard, False, "")

    Public ReadOnly Property PhiRHi As Decimal
        Get
            Return CDec(Me._PhiRHi.Value)
        End Get
    End Property

    Private _PhiVI As New TDoubleU(0, 101, "Φ,V,i", "N" & 0, Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Standard, False, "")
    Private _PhiTI As New TDoubleU(0, 101, "Φ,T,i", "N" & 0, Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Unit description strings for labels, read from the project units on each call.
    ''' </summary>
    Public ReadOnly Property UnitP As String
        Get
            Return UnitConverter.GetUnitDescription(Me.Project.Units.Unit_Power)
        End Get
    End Property
    Public ReadOnly Property UnitArea As String
        Get
            Return UnitConverter.GetUnitDescription(Me.Project.Units.Unit_Area)
        End Get
    End Property

    Public ReadOnly Property UnitAir As String
        Get
            Return UnitConverter.GetUnitDescription(Me.Project.Units.Unit_AirFlowRate)
        End Get
    End Property

    Public ReadOnly Property Unitdeg As String
        Get
            Return UnitConverter.GetUnitDescription(Me.Project.Units.Unit_Temperature)
        End Get
    End Property


    ''' <summary>
    ''' System number of the project flat that is, by reference, this room's flat; "!!!" when none
    ''' matches. SingleOrDefault throws if that flat appears more than once in the project list.
    ''' </summary>
    Public ReadOnly Property FlatSystemNo As String
        Get
            Dim f = Me.Project.Flats.Where(Function(ff) ff Is Me.ArchRoom.Flat).SingleOrDefault
            If f Is Nothing Then Return "!!!"
            Return If(f Is Nothing, Nothing, f.SystemNo.ToString)
        End Get
    End Property

    ''' <summary>
    ''' Total cooling load: RSH + RLH when the flat's system is CircularFan, otherwise the
    ''' outdoor-air OASH and OALH are added too. With no matching flat, flatSystem is Nothing, the
    ''' comparison does not hold and the else branch runs. Example: 2000, 500, 300 and 200 give 2500
    ''' or 3000.
    ''' </summary>
    Public ReadOnly Property QnCT As Double
        Get
            Dim f = Me.Project.Flats.Where(Function(ff) ff Is Me.ArchRoom.Flat).SingleOrDefault
            Dim flatSystem = f?.SystemNo
            If (flatSystem = CInt(CoolingSettings.ZoneSystem.CircularFan)) Then
                Return Me.RSH + Me.RLH
            Else
                Return Me.RSH + Me.RLH + Me.OASH + Me.OALH
            End If
        End Get
    End Property
    Private _QnCTSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "QnCT", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Cooling", SchemaInfo.PropType.Computed, True, "")
    Private _QnCTUnit As Integer = 101

    ''' <summary>
    ''' Sensible cooling load: RSH alone for a CircularFan flat, otherwise RSH + OASH, which is also
    ''' what a room without a flat gets.
    ''' </summary>
    Public ReadOnly Property QnCS As Double
        Get
            Dim f = Me.Project.Flats.Where(Function(ff) ff Is Me.ArchRoom.Flat).SingleOrDefault
            Dim flatSystem = f?.SystemNo
            If (flatSystem = CInt(CoolingSettings.ZoneSystem.CircularFan)) Then
                Return Me.RSH
            Else
                Return Me.RSH + Me.OASH
            End If
        End Get
    End Property
    Private _QnCSSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "QnS", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Cooling", SchemaInfo.PropType.Computed, True, "")
    Private _QnCSUnit As Integer = 101

    ''' <summary>
    ''' Each Q… property from here to QINF_LAT asks GetComponentValueAtSpaceLoadPeakTime for one
    ''' component key in the project power unit; the key passed, not the property name, decides the
    ''' value returned.
    ''' </summary>
    Public ReadOnly Property QROOF As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_ROOFS, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QROOFSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qroof", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QROOFUnit As Integer = 101

    Public ReadOnly Property QSKY_SOL As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_SKYLITE_SOLAR, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QSKY_SOLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qsky,sol", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QSKY_SOLUnit As Integer = 101

    Public ReadOnly Property QSKY_CON As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_SKYLITE_CONVECTIVE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QSKY_CONSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qsky,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QSKY_CONUnit As Integer = 101

    Public ReadOnly Property QWALL As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_WALLS, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QWALLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qwall", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QWALLUnit As Integer = 101

    Public ReadOnly Property QGLASS_SOL As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_GLASS_SOLAR, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QGLASS_SOLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qglass,sol", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QGLASS_SOLUnit As Integer = 101

    Public ReadOnly Property QGLASS_CON As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_GLASS_CONVECTIVE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QGLASS_CONSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qglass,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QGLASS_CONUnit As Integer = 101

    Public ReadOnly Property QFLOOR As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_FLOORS, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QFLOORSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qfloor", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QFLOORUnit As Integer = 101

    Public ReadOnly Property QPARTI As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_PARTITIONS, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QPARTISchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qparti", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QPARTIUnit As Integer = 101

    Public ReadOnly Property QLIGHT_CON As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_LIGHTS_CONVECTIVE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QLIGHT_CONSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qlite,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QLIGHT_CONUnit As Integer = 101

    Public ReadOnly Property QLIGHT_RAD As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_LIGHTS_RADIANT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QLIGHT_RADSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qlite,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QLIGHT_RADUnit As Integer = 101

    Public ReadOnly Property QPEOP_CON As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_PEOPLE_CONVECTIVE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QPEOP_CONSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qpeop,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QPEOP_CONUnit As Integer = 101

    Public ReadOnly Property QPEOP_RAD As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_PEOPLE_RADIANT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QPEOP_RADSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qpeop,rad", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QPEOP_RADUnit As Integer = 101

    ''' <summary>
    ''' Latent components are requested with HG_ keys, while the convective and radiant parts above
    ''' use CL_ keys.
    ''' </summary>
    Public ReadOnly Property QPEOP_LAT As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_PEOPLE_LATENT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QPEOP_LATSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qpeop,lat", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QPEOP_LATUnit As Integer = 101

    Public ReadOnly Property QMISC_CON As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_MISCEL_CONVECTIVE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QMISC_CONSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qmisc,con", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QMISC_CONUnit As Integer = 101

    Public ReadOnly Property QMISC_RAD As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.CL_MISCEL_RADIANT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QMISC_RADSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qmisc,rad", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QMISC_RADUnit As Integer = 101

    Public ReadOnly Property QMISC_LAT As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_MISCEL_LATENT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QMISC_LATSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qmisc,lat", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QMISC_LATUnit As Integer = 101

    ''' <summary>
    ''' Ventilation sensible and latent gains at the space load peak; both also appear as grid
    ''' columns for air-conditioned rooms.
    ''' </summary>
    Public ReadOnly Property QVENT_SEN As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_VENTIL_SENSIBLE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QVENT_SENSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qvent,sen", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QVENT_SENUnit As Integer = 101

    Public ReadOnly Property QVENT_LAT As Double
        Get
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_VENTIL_LATENT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QVENT_LATSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qvent,lat", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QVENT_LATUnit As Integer = 101

    Public ReadOnly Property QINF_SEN As Double
        Get
            'enthalpisi*metaboli*, δηλαδη απο το διαγραµµα µε [bar vrohis]esw-esd
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_INFILT_SENSIBLE, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QINF_SENSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qinfi,sen", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QINF_SENUnit As Integer = 101

    Public ReadOnly Property QINF_LAT As Double
        Get
            'enthalpisi*metaboli*, δηλαδη απο το διαγραµµα µε [bar vrohis]elh
            Return Me.GetComponentValueAtSpaceLoadPeakTime(Cooling.Component.Key.HG_INFILT_LATENT, CType(Project.Units.Unit_Power, Units.Power))
        End Get
    End Property
    Private _QINF_LATSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Qinfi,lat", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Climatisation", SchemaInfo.PropType.Computed, True, "")
    Private _QINF_LATUnit As Integer = 101

    Public Property QNMode As CentralHeating.RoomCalculationMode
        Get
            ' Only the stored FromRoomSurfaces value reads as that mode; any other integer reads
            ' as Manually, whereas the other mode properties cast their stored value directly.
            If Me._QNMode.Value = CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces) Then
                Return CentralHeating.RoomCalculationMode.FromRoomSurfaces
            Else
                Return CentralHeating.RoomCalculationMode.Manually
            End If

        End Get
        Set(value As CentralHeating.RoomCalculationMode)
            Me._QNMode.Value = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' Default mode FromRoomSurfaces, so QN returns the calculated value until the mode is changed.
    ''' </summary>
    Private _QNMode As New TInteger(CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Heating", SchemaInfo.PropType.Enumeration, "")


    ''' <summary>
    ''' HeatLoad and PhiHL both return the effective QN.
    ''' </summary>
    Public ReadOnly Property HeatLoad As Double
        Get
            Return QN
        End Get
    End Property
    Public ReadOnly Property PhiHL As Double
        Get
            Return QN
        End Get
    End Property
    Private _PhiHLSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΦHL", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Heating", SchemaInfo.PropType.Computed, False, "")
    Private _PhiHLUnit As Integer = 101

    ''' <summary>
    ''' User QN, read-only here; it is written through the QN setter while QNMode is Manually.
    ''' </summary>
    Public ReadOnly Property QN_User As Double
        Get
            Return Me._QN_User.Value
        End Get

    End Property
    Private _QN_UserSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "ΦHL,user", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _QN_UserUnit As Integer = 101

    'Favorite
    Public Property QN As Double
        Get
            ' Effective QN: the user slot in manual mode, otherwise the calculated slot; each slot
            ' keeps its value while the other is in use.
            If Me.QNMode = CentralHeating.RoomCalculationMode.Manually Then
                Return Me._QN_User.Value
            Else
                Return Me._QN.Value
            End If
        End Get
        Set(value As Double)
            ' Writes only the slot of the current mode and then resizes the room's emitters.
            ' Example: in manual mode, setting 1500 leaves the calculated value untouched, and
            ' switching back shows it again.
            Select Case Me.QNMode
                Case CentralHeating.RoomCalculationMode.Manually
                    Me._QN_User.Value = value
                Case Else
                    Me._QN.Value = value
            End Select
            Me.ResizeRadiatorsAndFCUs()
        End Set
    End Property

    ''' <summary>
    ''' User and calculated QN are both at least 0, in unit 101, with step 100.
    ''' </summary>
    Private _QN_User As New TDoubleU(0, 101, "QN", "N0", 0, Decimal.MaxValue, 100, "", "", True, "Cat_Heating", SchemaInfo.PropType.Standard, False, "")

    Private _QN As New TDoubleU(0, 101, "QN", "N0", 0, Decimal.MaxValue, 100, "", "", True, "Cat_Heating", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Calculated QN whatever the mode.
    ''' </summary>
    Public ReadOnly Property QN_Calculated As Double
        Get
            Return _QN.Value
        End Get
    End Property
    Private _QN_CalculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _QN_CalculatedUnit As Integer = 101

    ''' <summary>
    ''' Writes the calculated slot whatever the mode and resizes the emitters; CalculateHeatLoad
    ''' finishes here.
    ''' </summary>
    Public Sub SetQN_Calculated(calculated_value As Double)
        _QN.Value = calculated_value
        ResizeRadiatorsAndFCUs()
    End Sub

    ''' <summary>
    ''' Plain stored integer, default 0, reset to 0 by ClearCoolingCalculationResults together with
    ''' HourSpace.
    ''' </summary>
    Public Property MonthSpace As Integer
        Get
            Return Me._MonthSpace.Value
        End Get
        Set(value As Integer)
            Me._MonthSpace.Value = value
        End Set
    End Property
    Private _MonthSpace As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "_MONTH_SPACE", "", True, "", SchemaInfo.PropType.Standard, "")

    Public Property HourSpace As Integer
        Get
            Return Me._HourSpace.Value
        End Get
        Set(value As Integer)
            Me._HourSpace.Value = value
        End Set
    End Property
    Private _HourSpace As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "_HOUR_SPACE", "", True, "", SchemaInfo.PropType.Standard, "")

    ''' <summary>
    ''' Stored integer cast straight to the mode enum; default FromRoomSurfaces.
    ''' </summary>
    Public Property RSHMode As CentralHeating.RoomCalculationMode
        Get
            Return CType(Me._RSHMode.Value, CentralHeating.RoomCalculationMode)
        End Get
        Set(value As CentralHeating.RoomCalculationMode)
            Me._RSHMode.Value = value
        End Set
    End Property
    Private _RSHMode As New TInteger(CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Enumeration, "")

    'Favorite
    Public Property RSH As Double
        Get
            ' Effective RSH: user slot when Manually, otherwise calculated; QnCT, QnCS and the
            ' label properties read this value.
            If Me.RSHMode = CentralHeating.RoomCalculationMode.Manually Then
                Return Me._RSH_User.Value
            Else
                Return Me._RSH.Value
            End If
        End Get
        Set(value As Double)
            ' Writes the slot of the current mode and then resizes the emitters.
            Select Case Me.RSHMode
                Case CentralHeating.RoomCalculationMode.Manually
                    Me._RSH_User.Value = value
                Case Else
                    Me._RSH.Value = value
            End Select
            Me.ResizeRadiatorsAndFCUs()
        End Set
    End Property
    Public ReadOnly Property RSH_Calculated As Double
        Get
            Return _RSH.Value
        End Get
    End Property
    Private _RSH_CalculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _RSH_CalculatedUnit As Integer = 101
    Private _RSH_User As New TDoubleU(0, 101, "RSH", "N0", 0, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")
    Public ReadOnly Property RSH_User As Double
        Get
            Return _RSH_User.Value
        End Get

    End Property
    Private _RSH_UserSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _RSH_UserUnit As Integer = 101
    ''' <summary>
    ''' The calculated RSH may be negative, its minimum being Decimal.MinValue, while the user slot
    ''' has minimum 0.
    ''' </summary>
    Private _RSH As New TDoubleU(0, 101, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, True, "")
    ''' <summary>
    ''' Writes the calculated slot regardless of RSHMode and resizes the emitters.
    ''' </summary>
    Public Sub SetRSH_Calculated(calculated_value As Double)
        _RSH.Value = calculated_value
        ResizeRadiatorsAndFCUs()
    End Sub

    Public Property RLHMode As CentralHeating.RoomCalculationMode
        Get
            Return CType(Me._RLHMode.Value, CentralHeating.RoomCalculationMode)
        End Get
        Set(value As CentralHeating.RoomCalculationMode)
            Me._RLHMode.Value = value
        End Set
    End Property
    Private _RLHMode As New TInteger(CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Enumeration, "")

    'Favorite
    Public Property RLH As Double
        Get
            ' Same mode rule as RSH, applied to the latent load.
            If Me.RLHMode = CentralHeating.RoomCalculationMode.Manually Then
                Return Me._RLH_User.Value
            Else
                Return Me._RLH.Value
            End If
        End Get
        Set(value As Double)
            ' Writes the slot of the current mode and then resizes the emitters.
            Select Case Me.RLHMode
                Case CentralHeating.RoomCalculationMode.Manually
                    Me._RLH_User.Value = value
                Case Else
                    Me._RLH.Value = value
            End Select
            Me.ResizeRadiatorsAndFCUs()
        End Set
    End Property

    Public ReadOnly Property RLH_Calculated As Double
        Get
            Return _RLH.Value
        End Get
    End Property
    Private _RLH_CalculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _RLH_CalculatedUnit As Integer = 101
    Private _RLH_User As New TDoubleU(0, 101, "RLH", "N0", 0, Decimal.MaxValue, 500, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")
    Public ReadOnly Property RLH_User As Double
        Get
            Return _RLH_User.Value
        End Get

    End Property
    Private _RLH_UserSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _RLH_UserUnit As Integer = 101
    ''' <summary>
    ''' Calculated RLH may be negative; the user slot above has minimum 0 and step 500.
    ''' </summary>
    Private _RLH As New TDoubleU(0, 101, "RLH", "N0", Decimal.MinValue, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, True, "")
    ''' <summary>
    ''' Writes the calculated slot regardless of RLHMode and resizes the emitters.
    ''' </summary>
    Public Sub SetRLH_Calculated(calculated_value As Double)
        _RLH.Value = calculated_value
        ResizeRadiatorsAndFCUs()
    End Sub

    Public Property OASHMode As CentralHeating.RoomCalculationMode
        Get
            Return CType(Me._OASHMode.Value, CentralHeating.RoomCalculationMode)
        End Get
        Set(value As CentralHeating.RoomCalculationMode)
            Me._OASHMode.Value = value
        End Set
    End Property
    Private _OASHMode As New TInteger(CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Enumeration, "")

    'Favorite
    Public Property OASH As Double
        Get
            ' Outdoor-air sensible load chosen by OASHMode; QnCT and QnCS add it unless the flat
            ' uses CircularFan.
            If Me.OASHMode = CentralHeating.RoomCalculationMode.Manually Then
                Return Me._OASH_User.Value
            Else
                Return Me._OASH.Value
            End If
        End Get
        Set(value As Double)
            ' Writes the slot of the current mode and then resizes the emitters.
            Select Case Me.OASHMode
                Case CentralHeating.RoomCalculationMode.Manually
                    Me._OASH_User.Value = value
                Case Else
                    Me._OASH.Value = value
            End Select
            Me.ResizeRadiatorsAndFCUs()
        End Set
    End Property
    Private _OASH_User As New TDoubleU(0, 101, "OASH", "N0", 0, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    Public ReadOnly Property OASH_Calculated As Double
        Get
            Return _OASH.Value
        End Get
    End Property
    Private _OASH_CalculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "OASH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _OASH_CalculatedUnit As Integer = 101

    Public ReadOnly Property OASH_User As Double
        Get
            Return Me._OASH_User.Value
        End Get
    End Property
    Private _OASH_UserSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _OASH_UserUnit As Integer = 101
    ''' <summary>
    ''' Calculated OASH may be negative, while the user slot has minimum 0.
    ''' </summary>
    Private _OASH As New TDoubleU(0, 101, "OASH", "N0", Decimal.MinValue, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, True, "")

    Public Sub SetOASH_Calculated(calculated_value As Double)
        _OASH.Value = calculated_value
        ResizeRadiatorsAndFCUs()
    End Sub


    Public Property OALHMode As CentralHeating.RoomCalculationMode
        Get
            Return CType(Me._OALHMode.Value, CentralHeating.RoomCalculationMode)
        End Get
        Set(value As CentralHeating.RoomCalculationMode)
            Me._OALHMode.Value = value
        End Set
    End Property
    Private _OALHMode As New TInteger(CInt(CentralHeating.RoomCalculationMode.FromRoomSurfaces), "", "", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Enumeration, "")

    'Favorite
    Public Property OALH As Double
        Get
            ' Outdoor-air latent load chosen by OALHMode; only QnCT adds it.
            If Me.OALHMode = CentralHeating.RoomCalculationMode.Manually Then
                Return Me._OALH_User.Value
            Else
                Return Me._OALH.Value
            End If
        End Get
        Set(value As Double)
            ' Writes the slot of the current mode and then resizes the emitters.
            Select Case Me.OALHMode
                Case CentralHeating.RoomCalculationMode.Manually
                    Me._OALH_User.Value = value
                Case Else
                    Me._OALH.Value = value
            End Select
            Me.ResizeRadiatorsAndFCUs()
        End Set
    End Property
    Private _OALH_User As New TDoubleU(0, 101, "OALH", "N0", 0, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    Public ReadOnly Property OALH_Calculated As Double
        Get
            Return _OALH.Value
        End Get
    End Property
    Private _OALH_CalculatedSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "OASH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _OALH_CalculatedUnit As Integer = 101
    Public ReadOnly Property OALH_User As Double
        Get
            Return Me._OALH_User.Value
        End Get

    End Property
    Private _OALH_UserSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "RSH", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "", SchemaInfo.PropType.Computed, True, "")
    Private _OALH_UserUnit As Integer = 101
    Private _OALH As New TDoubleU(0, 101, "OALH", "N0", Decimal.MinValue, Decimal.MaxValue, 100, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, True, "")


    ''' <summary>
    ''' Writes the calculated slot regardless of OALHMode and resizes the emitters.
    ''' </summary>
    Public Sub SetOALH_Calculated(calculated_value As Double)
        _OALH.Value = calculated_value
        ResizeRadiatorsAndFCUs()
    End Sub


    ''' <summary>
    ''' Coil load, a plain stored value in unit 101 with no mode switch and no emitter resize.
    ''' </summary>
    Public Property Coil As Double
        Get
            Return _Coil.Value
        End Get
        Set(value As Double)
            _Coil.Value = value
        End Set
    End Property
    Private _Coil As New TDoubleU(0, 101, "COIL", "N0", Decimal.MinValue, Decimal.MaxValue, 1, "", "", True, "Cat_Cooling", SchemaInfo.PropType.Standard, False, "")

    ''' <summary>
    ''' Plain stored integers reset to 0 by ClearCoolingCalculationResults along with Coil.
    ''' </summary>
    Public Property MonthCoil As Integer
        Get
            Return _MonthCoil.Value
        End Get
        Set(value As Integer)
            _MonthCoil.Value = value
        End Set
    End Property
    Private _MonthCoil As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "_MONTH_COIL", "", True, "", SchemaInfo.PropType.Standard, "")

    Public Property HourCoil As Integer
        Get
            Return _HourCoil.Value
        End Get
        Set(value As Integer)
            _HourCoil.Value = value
        End Set
    End Property
    Private _HourCoil As New TInteger(0, "", "", Decimal.MinValue, Decimal.MaxValue, 1, "_HOUR_COIL", "", True, "", SchemaInfo.PropType.Standard, "")

    ''' <summary>
    ''' Fixed at 0; nothing is computed.
    ''' </summary>
    Public ReadOnly Property VOA As Double
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Hourly cooling results; items added get Room set to this room, items removed lose Room and
    ''' Flat.
    ''' </summary>
    Public ReadOnly Property CoolingCalculationResults As TList(Of Cooling.HourlyComponent)
        Get
            Return Me._CoolingCalculationResults
        End Get
    End Property
    Private _CoolingCalculationResults As New TList(Of Cooling.HourlyComponent)

    ''' <summary>
    ''' Plain public field with no add or remove handlers; ClearCoolingCalculationResults leaves it
    ''' unchanged.
    ''' </summary>
    Public CoolingMonthlyResults As IEnumerable(Of Cooling.MonthResultsTable)

    Private Sub _CoolingCalculationResults_AddedItem(sender As IList(Of HourlyComponent), item As HourlyComponent)
        item.Room = Me
    End Sub
    Private Sub _CoolingCalculationResults_RemovedItem(sender As IList(Of HourlyComponent), item As HourlyComponent)
        item.Room = Nothing
        item.Flat = Nothing
    End Sub

    ''' <summary>
    ''' Radiators among the elements of ArchRoom.Building whose Room wraps this architectural room,
    ''' compared by reference; radiators without a Room are skipped.
    ''' </summary>
    Public Function GetRadiators() As List(Of Elements.Radiator)
        Dim _radiators As New List(Of Elements.Radiator)
        For Each e As Architectural.Elements.Element In Me.ArchRoom.Building.Elements
            If TypeOf e Is Elements.Radiator Then
                If CType(e, Elements.Radiator).Room IsNot Nothing AndAlso
                    CType(e, Elements.Radiator).Room.ArchRoom Is Me.ArchRoom Then _radiators.Add(CType(e, Elements.Radiator))
            End If
        Next
        Return _radiators
    End Function

    ''' <summary>
    ''' Returns the Radiators and FCUs that belong to this room
    ''' </summary>
    Public Function GetRadiatorsAndFCUs() As List(Of Elements.HeatEmitter)
        ' Same scan as GetRadiators, also collecting fan coil units; the list follows the
        ' building's element order.
        Dim _heatemitters As New List(Of Elements.HeatEmitter)
        For Each e As Architectural.Elements.Element In Me.ArchRoom.Building.Elements
            If TypeOf e Is Elements.Radiator Then
                If CType(e, Elements.Radiator).Room IsNot Nothing AndAlso
                    CType(e, Elements.Radiator).Room.ArchRoom Is Me.ArchRoom Then _heatemitters.Add(CType(e, Elements.Radiator))
            ElseIf TypeOf e Is Elements.FanCoilUnit Then
                If CType(e, Elements.FanCoilUnit).Room IsNot Nothing AndAlso
                    CType(e, Elements.FanCoilUnit).Room.ArchRoom Is Me.ArchRoom Then _heatemitters.Add(CType(e, Elements.FanCoilUnit))
            End If
        Next
        Return _heatemitters
    End Function

    Public Function GetRadiatorsAndFCUsAndAirConditioners() As List(Of Architectural.Elements.Element)
        ' Adds DX air conditioners to the radiators and fan coils, returning all of them typed as
        ' plain elements.
        Dim _heatemitters As New List(Of Architectural.Elements.Element)
        For Each e As Architectural.Elements.Element In Me.ArchRoom.Building.Elements
            If TypeOf e Is Elements.Radiator Then
                If CType(e, Elements.Radiator).Room IsNot Nothing AndAlso
                    CType(e, Elements.Radiator).Room.ArchRoom Is Me.ArchRoom Then _heatemitters.Add(e)
            ElseIf TypeOf e Is Elements.FanCoilUnit Then
                If CType(e, Elements.FanCoilUnit).Room IsNot Nothing AndAlso
                    CType(e, Elements.FanCoilUnit).Room.ArchRoom Is Me.ArchRoom Then _heatemitters.Add(e)
            ElseIf TypeOf e Is Elements.DXAirConditioner Then
                If CType(e, Elements.DXAirConditioner).Room IsNot Nothing AndAlso
                    CType(e, Elements.DXAirConditioner).Room.ArchRoom Is Me.ArchRoom Then _heatemitters.Add(e)
            End If
        Next
        Return _heatemitters
    End Function

    ''' <summary>
    ''' Adds the ROOM_QN_PERCENT share of each radiator, fan coil and DX unit and returns True when
    ''' the total lies between 99 and 101 inclusive. Example: 60 + 40 = 100 gives True, 60 + 45 =
    ''' 105 gives False, and a room without emitters gives False.
    ''' </summary>
    Public Function IsSumOfHeatEmittersContributionMoreThan100() As Boolean
        Dim sum As Double = 0
        For Each rad In Me.GetRadiatorsAndFCUsAndAirConditioners()
            If TypeOf rad Is Elements.Radiator Then
                sum += CType(rad, Elements.Radiator).ROOM_QN_PERCENT
            ElseIf TypeOf rad Is Elements.FanCoilUnit Then
                sum += CType(rad, Elements.FanCoilUnit).ROOM_QN_PERCENT
            ElseIf TypeOf rad Is Elements.DXAirConditioner Then
                sum += CType(rad, Elements.DXAirConditioner).ROOM_QN_PERCENT
            End If
        Next
        Return sum <= 101 And sum >= 99
    End Function

    ''' <summary>
    ''' Adds only the ROOM_QnCT_PERCENT of fan coils and DX units, radiators excluded, and applies
    ''' the same 99 to 101 range test.
    ''' </summary>
    Public Function IsSumAirConditionersContributionMoreThan100() As Boolean
        Dim sum As Double = 0
        For Each rad In Me.GetRadiatorsAndFCUsAndAirConditioners()
            If TypeOf rad Is Elements.FanCoilUnit Then
                sum += CType(rad, Elements.FanCoilUnit).ROOM_QnCT_PERCENT
            ElseIf TypeOf rad Is Elements.DXAirConditioner Then
                sum += CType(rad, Elements.DXAirConditioner).ROOM_QnCT_PERCENT
            End If
        Next
        Return sum <= 101 And sum >= 99
    End Function

    Public Sub AddSampleCoolingSettings()
        ' Throws outside unit tests; inside them it adds three sample entries each to
        ' miscellaneous, people, lights and ventilation, and none to infiltration.
        If Not UnitTestsUtil.InUnitTests Then Throw New Exception("Only for unit tests")
        Enumerable.Range(1, 3).ToList.ForEach(Sub(i)
                                                  Me.Miscellaneous.Add(RoomMiscellaneous.GetSample(Me))
                                                  Me.People.Add(RoomPeople.GetSample(Me))
                                                  Me.Lights.Add(RoomLighting.GetSample(Me))
                                                  Me.Ventilation.Add(RoomAir.GetSample(Me))
                                              End Sub)
    End Sub

    ''' <summary>
    ''' Opens the project calculation sheet for this one room.
    ''' </summary>
    Public Sub ViewHeatLoadCalculationSheet()
        Me.Project.ViewHeatLoadCalculationSheet({Me})
    End Sub

#Region "UserSurfaces"
    ''' <summary>
    ''' Legacy lists: MigrateSurfaces and MigrateThermalBridges move their user-added items to the
    ''' architectural room and then empty them.
    ''' </summary>
    <Obsolete> Public Property UserSurfaces As New TList(Of UserSurface)
    <Obsolete> Public Property UserThermalBridges As New TList(Of UserThermalBridge)

#End Region

    ''' <summary>
    ''' Volume is stored on the architectural room; the formulas convert it to unit 2201.
    ''' </summary>
    Public Property Volume As Double
        Get
            Return ArchRoom.Volume
        End Get
        Set(value As Double)
            Me.ArchRoom.Volume = value
        End Set
    End Property
    Private _VolumeSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Vi", "N2", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_BasicData", SchemaInfo.PropType.Computed, False, "")
    Private _VolumeUnit As Integer = 2201

    ''' <summary>
    ''' Runs height, surface and thermal bridge migration in that order; a second call adds nothing
    ''' new, because the legacy lists are emptied and the height is copied only over 0.
    ''' </summary>
    Public Sub MigrateObsoleteItems()
        Me.MigrateHeight()
        Me.MigrateSurfaces()
        Me.MigrateThermalBridges()
    End Sub

    Private Sub MigrateHeight()
        ' The legacy value is copied only when the architectural height is 0, so an existing
        ' height is never overwritten.
        If Me.ArchRoom.Height = 0 Then Me.ArchRoom.Height = Me._Height.Value
    End Sub
    Private Sub MigrateSurfaces()
        ' Each legacy surface gets this room before ToSurface runs on it.
        Me.UserSurfaces.ToList.ForEach(Sub(u) u.Room = Me)
        ' Only surfaces added by the user are converted and appended; Select is lazy and runs
        ' inside AddRange, so this must come before Clear, which would otherwise leave nothing to
        ' convert.
        Me.ArchRoom.Surfaces.AddRange(Me.UserSurfaces.Where(Function(s) s.AddedByUser).Select(Function(s) s.ToSurface()))
        Me.UserSurfaces.Clear()
    End Sub

    Private Sub MigrateThermalBridges()
        ' Same sequence as for surfaces: link to this room, convert the user-added bridges inside
        ' AddRange, then empty the legacy list.
        Me.UserThermalBridges.ToList.ForEach(Sub(u) u.Room = Me)
        Me.ArchRoom.ThermalBridges.AddRange(Me.UserThermalBridges.Where(Function(t) t.AddedByUser).Select(Function(t) t.ToThermalBridge()))
        Me.UserThermalBridges.Clear()
    End Sub

    Public Sub ClearCoolingCalculationResults()
        ' Empties the hourly results and zeroes the calculated RSH, RLH, OASH and OALH plus the
        ' month, hour and coil values; user slots and modes are kept. Each Set…_Calculated call
        ' resizes the emitters, so they are resized four times.
        Me.CoolingCalculationResults.Clear()
        Me.SetRSH_Calculated(0)
        Me.SetRLH_Calculated(0)
        Me.SetOASH_Calculated(0)
        Me.SetOALH_Calculated(0)
        Me.MonthSpace = 0
        Me.HourSpace = 0
        Me.Coil = 0
        Me.MonthCoil = 0
        Me.HourCoil = 0
    End Sub
    ''' <summary>
    ''' Summary holding the name, design temperature, area and volume taken directly from the room.
    ''' </summary>
    Public Function GetSummary() As RoomSummary
        Return New RoomSummary With {.Name = Name, .DesignTemperature = Thita_I, .Area = Area, .Volume = ArchRoom.Volume}
    End Function

    Public Shared ReadOnly Property GridHeatedRoomsVisibleColumns As String()
        Get
            ' Column keys are property names written as strings, including the nested
            ' ArchRoom.FlatName; the compiler does not check them against the properties.
            Return {"ArchRoom.FlatName", "FloorName", "Name", "Thita_I", "Area", "Volume", "VentilationSystem", "e", "epsilon", "Vinf_i", "Vmin_i", "Vex_i", "Vsu_i",
            "thitasu_i", "fv_i", "Vmech_inf_i", "Vi", "PhiTI", "PhiVI", "PhiRHi", "QN"}
        End Get
    End Property

    Public Shared ReadOnly Property GridHeatedRoomsSummaryGroupProperties As List(Of Triple(Of String, String(), Color))
        Get
            ' Each group pairs a key with its column names and a colour looked up by that same key
            ' in the grid colour dictionary.
            Dim grid_group_dictionary = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
            Dim groups As New List(Of Triple(Of String, String(), Color))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupRoom", {"ArchRoom.FlatName", "FloorName", "Name", "Thita_I", "Area", "Volume", "VentilationSystem"}, grid_group_dictionary("GridGroupRoom")))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupInfiltration", {"e", "epsilon", "Vinf_i", "Vmin_i"}, grid_group_dictionary("GridGroupInfiltration")))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupVentilation", {"Vex_i", "Vsu_i", "thitasu_i", "fv_i", "Vmech_inf_i", "Vi"}, grid_group_dictionary("GridGroupVentilation")))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupHeatLoad", {"PhiTI", "PhiVI", "PhiRHi", "QN"}, grid_group_dictionary("GridGroupHeatLoad")))
            Return groups
        End Get
    End Property

    Public Shared ReadOnly Property GridAirConditionedRoomsVisibleColumns As String()
        Get
            ' Column keys for air-conditioned rooms, again plain strings not checked by the
            ' compiler.
            Return {"Name", "Area", "Volume", "NoOfPersons", "LightingSum", "MiscSensibleSum", "MiscLatentSum", "VentilationSum", "InfiltrationSum", "RSH", "RLH", "QVENT_LAT", "QVENT_SEN", "MonthSpace", "HourSpace", "Coil", "MonthCoil", "HourCoil"}
        End Get
    End Property
    Public Shared ReadOnly Property GridRoomsSummaryGroupProperties As List(Of Triple(Of String, String(), Color))
        Get
            Dim grid_group_dictionary = WindowsForms.Infragistics.Grids.GetGridGroupColorDictionary
            Dim groups As New List(Of Triple(Of String, String(), Color))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupRoom", {"Name", "Area", "Volume", "NoOfPersons", "LightingSum", "MiscSensibleSum", "MiscLatentSum", "VentilationSum", "InfiltrationSum"}, grid_group_dictionary("GridGroupRoom")))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupSpaceLoad", {"RSH", "RLH", "QVENT_LAT", "QVENT_SEN", "MonthSpace", "HourSpace"}, grid_group_dictionary("GridGroupSpaceLoad")))
            groups.Add(New Triple(Of String, String(), Color)("GridGroupCoilLoad", {"Coil", "MonthCoil", "HourCoil"}, grid_group_dictionary("GridGroupCoilLoad")))
            Return groups
        End Get
    End Property

    ''' <summary>
    ''' The four RTF values pass through to the project cooling settings; no per-room value is kept.
    ''' </summary>
    Public ReadOnly Property RTFAirCirculation As CoolingSettings.RTFAirCirculationIndex
        Get
            Return Project.CoolingSettings.RTFAirCirculation
        End Get
    End Property

    Public ReadOnly Property RTFFloorMass As CoolingSettings.RTFFloorMassIndex
        Get
            Return Project.CoolingSettings.RTFFloorMass
        End Get
    End Property

    Public ReadOnly Property RTFFurnishing As CoolingSettings.RTFFurnishingIndex
        Get
            Return Project.CoolingSettings.RTFFurnishing
        End Get
    End Property

    Public ReadOnly Property RTFRoomEnvelope As CoolingSettings.RTFRoomEnvelopeIndex
        Get
            Return Project.CoolingSettings.RTFRoomEnvelope
        End Get
    End Property

    ''' <summary>
    ''' Exposed as ExtendedList while the backing TList raises the add and remove events wired in
    ''' the parameterless constructor.
    ''' </summary>
    Public ReadOnly Property People As ExtendedList(Of RoomPeople)
        Get
            Return Me._People
        End Get
    End Property
    Private _People As New TList(Of RoomPeople)

    ''' <summary>
    ''' Sum of NoOfPeople over all people entries; 0 when the list is empty.
    ''' </summary>
    Public ReadOnly Property NoOfPersons As Integer
        Get
            Return Me.People.ToList.Sum(Function(p) p.NoOfPeople)
        End Get
    End Property

    ''' <summary>
    ''' Keeps each item pointing back to the room whose list it joined; removal sets it to Nothing.
    ''' </summary>
    Private Sub _RoomPeoples_AddedItem(sender As IList(Of RoomPeople), item As RoomPeople)
        item.Room = Me
    End Sub
    Private Sub _RoomPeoples_RemovedItem(sender As IList(Of RoomPeople), item As RoomPeople)
        item.Room = Nothing
    End Sub

    ''' <summary>
    ''' Sum of Watt over the lighting entries, returned as Integer; 0 when empty.
    ''' </summary>
    Public ReadOnly Property LightingSum As Integer
        Get
            Return Me.Lights.ToList.Sum(Function(p) p.Watt)
        End Get
    End Property

    Public ReadOnly Property Lights As ExtendedList(Of RoomLighting)
        Get
            Return Me._Lights
        End Get
    End Property
    Private _Lights As New TList(Of RoomLighting)

    Private Sub _RoomLightings_AddedItem(sender As IList(Of RoomLighting), item As RoomLighting)
        item.Room = Me
    End Sub
    Private Sub _RoomLightings_RemovedItem(sender As IList(Of RoomLighting), item As RoomLighting)
        item.Room = Nothing
    End Sub

    ''' <summary>
    ''' Sum of SensibleWatt over the miscellaneous entries; 0 when empty, as is MiscLatentSum.
    ''' </summary>
    Public ReadOnly Property MiscSensibleSum As Integer
        Get
            Return Me.Miscellaneous.ToList.Sum(Function(p) p.SensibleWatt)
        End Get
    End Property

    Public ReadOnly Property MiscLatentSum As Integer
        Get
            Return Me.Miscellaneous.ToList.Sum(Function(p) p.LatentWatt)
        End Get
    End Property
    Public ReadOnly Property Miscellaneous As ExtendedList(Of RoomMiscellaneous)
        Get
            Return Me._Miscellaneous
        End Get
    End Property
    Private _Miscellaneous As New TList(Of RoomMiscellaneous)

    Private Sub _RoomMiscellaneous_AddedItem(sender As IList(Of RoomMiscellaneous), item As RoomMiscellaneous)
        item.Room = Me
    End Sub
    Private Sub _RoomMiscellaneous_RemovedItem(sender As IList(Of RoomMiscellaneous), item As RoomMiscellaneous)
        item.Room = Nothing
    End Sub

    ''' <summary>
    ''' Sum of AirFlowRate over the ventilation entries, returned as Integer; its schema uses unit
    ''' 301.
    ''' </summary>
    Public ReadOnly Property VentilationSum As Integer
        Get
            Return Me.Ventilation.ToList.Sum(Function(p) p.AirFlowRate)
        End Get
    End Property
    Private _VentilationSumSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Voa,vent", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Cooling", SchemaInfo.PropType.Computed, False, "")
    Private _VentilationSumUnit As Integer = 301

    Public ReadOnly Property Ventilation As ExtendedList(Of RoomAir)
        Get
            Return Me._Ventilation
        End Get
    End Property
    Private _Ventilation As New TList(Of RoomAir)

    Private Sub _RoomVentilation_AddedItem(sender As IList(Of RoomAir), item As RoomAir)
        item.Room = Me
        ' Stamping the type here means an item moved from the infiltration list to this one
        ' becomes a ventilation entry.
        item.Type = CoolingSettings.AirType.Ventilation
    End Sub
    Private Sub _RoomVentilation_RemovedItem(sender As IList(Of RoomAir), item As RoomAir)
        item.Room = Nothing
    End Sub

    ''' <summary>
    ''' Sum of AirFlowRate over the infiltration entries, returned as Integer; 0 when empty.
    ''' </summary>
    Public ReadOnly Property InfiltrationSum As Integer
        Get
            Return Me.Infiltration.ToList.Sum(Function(p) p.AirFlowRate)
        End Get
    End Property
    Private _InfiltrationSumSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "Voa,inf", "N1", Decimal.MinValue, Decimal.MaxValue, 1, "", "", False, "Cat_Cooling", SchemaInfo.PropType.Computed, False, "")
    Private _InfiltrationSumUnit As Integer = 301

    Public ReadOnly Property Infiltration As ExtendedList(Of RoomAir)
        Get
            Return Me._Infiltration
        End Get
    End Property
    Private _Infiltration As New TList(Of RoomAir)

    Private Sub _RoomInfiltration_AddedItem(sender As IList(Of RoomAir), item As RoomAir)
        item.Room = Me
        ' Stamping the type here means an item moved from the ventilation list to this one becomes
        ' an infiltration entry.
        item.Type = CoolingSettings.AirType.Infiltration
    End Sub
    Private Sub _RoomInfiltration_RemovedItem(sender As IList(Of RoomAir), item As RoomAir)
        item.Room = Nothing
    End Sub

    ''' <summary>
    ''' Design indoor temperature, stored on the architectural room; every θi − θe in the DIN and EN
    ''' formulas reads it through this property.
    ''' </summary>
    Public Property Thita_I As Double
        Get
            Return Me.ArchRoom.Thita_i
        End Get
        Set(value As Double)
            Me.ArchRoom.Thita_i = value
        End Set
    End Property
    Private _Thita_ISchema As SchemaInfo = SchemaInfo.GetSchemaInfo(0, "", "N1", Decimal.MinValue, Decimal.MaxValue, 0.1D, "", "", False, "", SchemaInfo.PropType.Computed, False, "")

End Class
