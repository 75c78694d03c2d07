Imports VelmeMex.Band
Imports VelmeMex.Documents
Imports VelmeMex.Documents.Pages
Imports VelmeMex.Graphics
Imports VelmeMex.Geometry
Imports VelmeMex.Models
Imports VelmeMex.Products
Imports VelmeMex.DataTypes
Imports VelmeMex.Applications
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
''' <summary>
''' SymbolGroup defines a group of different symbols
''' </summary>
''' <remarks></remarks>
Public Class SymbolGroup : Implements ISerializable
Implements IHasResources
'' Resource file name for this class
ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
    Get
        ' The resource key is a fixed string, not built from the type name, so renaming or moving
        ' the class leaves it unchanged.
        Return "Electrical.LibraryObjects.SymbolGroup"
    End Get
End Property

#Region "Members"

    ''' <summary>
    ''' Unique Id for this group
    ''' </summary>
    ''' <remarks></remarks>
    Private _GUID As Guid = Guid.NewGuid

#End Region

    ''' <summary>
    ''' Default constructor for the SymbolGroup class
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ''Handle added and removed symbols, to keep Group property updated
        AddHandler _Symbols.AddedItem, AddressOf Symbols_AddedItem
        ' These two handlers are the only shown code that sets or clears Symbol.Group. A symbol
        ' that enters or leaves _Symbols without raising AddedItem or RemovedItem keeps whatever
        ' Group it had.
        AddHandler _Symbols.RemovedItem, AddressOf Symbols_RemovedItem
    End Sub

    Private Sub Symbols_AddedItem(Sender As IList(Of Symbol), Item As Symbol)
        ' After an add, the symbol points back to this group, replacing any previous Group value.
        Item.Group = Me
    End Sub

    Private Sub Symbols_RemovedItem(Sender As IList(Of Symbol), Item As Symbol)
        ' This assigns Nothing whatever Group currently holds. When moving a symbol to another
        ' group, remove it here before adding it there, or its Group ends up cleared.
        Item.Group = Nothing
    End Sub

#Region "Static members"

    Public Shared ReadOnly Property ToolName(ByVal coll As Enumerations.SymbolCategory) As String
        Get
            ' The table is rebuilt on every read. Dictionary.Add throws ArgumentException on a
            ' repeated key, so listing a category twice makes every call fail, not just lookups of
            ' that category. Keep the category list in step with ToolImage and TagPrefix; a
            ' category missing here reads "Not found ??".
            Dim s As New Dictionary(Of Enumerations.SymbolCategory, String)
            s.Add(Enumerations.SymbolCategory.Appliances_Other, SimpleLocalization.L("Appliances", "Συσκευές γενικά"))
            s.Add(Enumerations.SymbolCategory.Appliances_Cooking, SimpleLocalization.L("Cooking Appliances", "Συσκευές μαγειρέματος"))
            s.Add(Enumerations.SymbolCategory.Appliances_Cleaning, SimpleLocalization.L("Cleaning Appliances", "Συσκευές καθαρισμού"))
            s.Add(Enumerations.SymbolCategory.Appliances_AirConditioning, SimpleLocalization.L("AirConditioning Appliances", "Συσκευές κλιματισμού"))

            s.Add(Enumerations.SymbolCategory.CableSymbol, SimpleLocalization.L("Cable symbols", "Σύμβολα καλωδιώσεων"))
            s.Add(Enumerations.SymbolCategory.Earthings, SimpleLocalization.L("Earthings", "Γειώσεις"))
            s.Add(Enumerations.SymbolCategory.EIBA_Sensors, SimpleLocalization.L("EIBA/KNX Sensors", "EIBA/KNX Αισθητήρες"))
            s.Add(Enumerations.SymbolCategory.EIBA_Analog, SimpleLocalization.L("EIBA/KNX Analog input-output", "EIBA/KNX Αναλογικές είσοδοι-έξοδοι"))
            s.Add(Enumerations.SymbolCategory.EIBA_Switches, SimpleLocalization.L("EIBA/KNX Switches", "EIBA/KNX Διακόπτες"))
            s.Add(Enumerations.SymbolCategory.EIBA_Various, SimpleLocalization.L("EIBA/KNX Various", "EIBA/KNX Διάφορα"))
            s.Add(Enumerations.SymbolCategory.EIBA_Binary, SimpleLocalization.L("EIBA/KNX Binary input-output", "EIBA/KNX Δυαδικές είσοδοι-έξοδοι"))
            s.Add(Enumerations.SymbolCategory.EIBA_Control, SimpleLocalization.L("EIBA/KNX Control", "EIBA/KNX Έλεγχος"))
            s.Add(Enumerations.SymbolCategory.EIBA_Tranceivers, SimpleLocalization.L("EIBA/KNX Tranceivers", "EIBA/KNX Πομποί-Δέκτες"))
            s.Add(Enumerations.SymbolCategory.EVChargingStation, SimpleLocalization.L("Electric Vehicle Chargers", "Σταθμός Φόρτισης Ηλεκτρικών Οχημάτων"))
            s.Add(Enumerations.SymbolCategory.EnergyMeter, SimpleLocalization.L("Energy Meters", "Μετρητές ενέργειας"))
            s.Add(Enumerations.SymbolCategory.Energy_MeterNetMetering, SimpleLocalization.L("Energy Meters for Net metering", "Μετρητές ενέργειας για Net metering"))
            s.Add(Enumerations.SymbolCategory.Engine, SimpleLocalization.L("Engines", "Μηχανές"))
            s.Add(Enumerations.SymbolCategory.JunctionBox, SimpleLocalization.L("Junction Box", "Κουτιά διακλάδωσης"))
            s.Add(Enumerations.SymbolCategory.Light_Fluorescent, SimpleLocalization.L("Fluorescent Lighting", "Φωτισμός Φθορισμού"))  'Φωτιστικά
            s.Add(Enumerations.SymbolCategory.Light_General, SimpleLocalization.L("General Lighting", "Φωτισμός γενικά"))     'Φωτιστικά
            s.Add(Enumerations.SymbolCategory.Light_LED, SimpleLocalization.L("LED Lighting", "Φωτισμός LED"))

            ' WeakCurrents gets a SimpleLocalization.L call like the other categories, so its
            ' text follows the active language.
            s.Add(Enumerations.SymbolCategory.WeakCurrents, SimpleLocalization.L("Weak Currents", "Ασθενή Ρεύματα"))
            s.Add(Enumerations.SymbolCategory.Weak_AlarmControl, SimpleLocalization.L("Alarm control", "Έλεγχος συναγερμού"))
            s.Add(Enumerations.SymbolCategory.Weak_AntennasAndReceivers, SimpleLocalization.L("Antennas-Receivers", "Κεραίες-Δέκτες"))
            s.Add(Enumerations.SymbolCategory.Weak_Clocks, SimpleLocalization.L("Clocks", "Ρολόγια"))
            s.Add(Enumerations.SymbolCategory.Weak_AccessControl, SimpleLocalization.L("Access control", "Έλεγχος πρόσβασης"))
            s.Add(Enumerations.SymbolCategory.Weak_ClosedCircuitTV, SimpleLocalization.L("Closed circuit TV (CCTV)", "Κλειστό κύκλωμα TV (CCTV)"))
            s.Add(Enumerations.SymbolCategory.Weak_Telephones, SimpleLocalization.L("Telephones", "Τηλέφωνα"))     'ΤΗL
            s.Add(Enumerations.SymbolCategory.Weak_Various, SimpleLocalization.L("Various", "Διάφορα"))   'ΔΙΑΦ
            s.Add(Enumerations.SymbolCategory.Weak_Data, SimpleLocalization.L("Data", "Δεδομένα"))
            s.Add(Enumerations.SymbolCategory.Weak_Intercom, SimpleLocalization.L("Intercom", "Ενδοεπικοινωνία"))

            s.Add(Enumerations.SymbolCategory.Motors, SimpleLocalization.L("Motors", "Κινητήρες"))
            s.Add(Enumerations.SymbolCategory.Other, SimpleLocalization.L("Other", "Αλλα"))  'Αλλα
            s.Add(Enumerations.SymbolCategory.Pinakes, SimpleLocalization.L("Switchboards", "Ηλ.Πίνακες"))
            s.Add(Enumerations.SymbolCategory.NetMeteringACPinakes, SimpleLocalization.L("AC panel for Net metering", "Πίνακες AC για Net metering"))
            s.Add(Enumerations.SymbolCategory.NetMeteringDCPinakes, SimpleLocalization.L("DC panel for Net metering", "Πίνακες DC για Net metering"))

            s.Add(Enumerations.SymbolCategory.PVInverters, SimpleLocalization.L("PV Inverters", "Φ/Β αντιστροφείς")) 'PV Συμβολα
            s.Add(Enumerations.SymbolCategory.Sockets, SimpleLocalization.L("Sockets", "Ρευματοδότες"))  'Σύμβολα Ρευματοδοτών
            s.Add(Enumerations.SymbolCategory.Wall_Switches, SimpleLocalization.L("Wall Switches", "Διακόπτες τοίχου"))  'Σύμβολα Διακοπτών τοίχου


            ' Unknown values, including integers with no SymbolCategory member, return this fixed
            ' text instead of throwing.
            If s.ContainsKey(coll) Then
                Return s(coll)
            Else
                Return "Not found ??"
            End If
        End Get
    End Property

    Public Shared ReadOnly Property ToolImage(coll As Enumerations.SymbolCategory) As String
        Get
            ' The same rebuild-per-call and duplicate-key rule applies as in ToolName. Values are
            ' bare file names; the folder is added on return.
            Dim s As New Dictionary(Of Enumerations.SymbolCategory, String)
            s.Add(Enumerations.SymbolCategory.Weak_AccessControl, "annunciator_16.png") 'COM
            s.Add(Enumerations.SymbolCategory.Weak_AlarmControl, "antenna_16.png") 'COM
            s.Add(Enumerations.SymbolCategory.Weak_AntennasAndReceivers, "antenna_16.png") 'W_ANT
            s.Add(Enumerations.SymbolCategory.Weak_Clocks, "clock_16.png")   'W_CLK
            s.Add(Enumerations.SymbolCategory.Weak_ClosedCircuitTV, "pv_array16.png")
            s.Add(Enumerations.SymbolCategory.Weak_Data, "misc_16.png") 'W_DAT
            s.Add(Enumerations.SymbolCategory.Weak_Intercom, "misc_16.png") 'W_ICM 
            s.Add(Enumerations.SymbolCategory.Weak_Telephones, "phone_16.png") 'W_TEL 
            s.Add(Enumerations.SymbolCategory.Weak_Various, "misc_16.png") 'W_VAR

            s.Add(Enumerations.SymbolCategory.Appliances_AirConditioning, "washing_16.png") 'A7_AirConditioning, Συσκευές κλιματισμού
            s.Add(Enumerations.SymbolCategory.Appliances_Cleaning, "dishwasher_16.png") 'A6_Cleaning, Συσκευές καθαρισμού
            s.Add(Enumerations.SymbolCategory.Appliances_Cooking, "electric_oven_16.png") 'A5_Cooking, Μαγειρικές συσκευές
            s.Add(Enumerations.SymbolCategory.Appliances_Other, "washing_16.png") 'A9_Other, Συσκευές άλλες

            s.Add(Enumerations.SymbolCategory.CableSymbol, "Cable16Black.png") 'B4_CableSymbols, Σύμβολα καλωδιώσεων

            s.Add(Enumerations.SymbolCategory.Earthings, "Earthings16.png")

            s.Add(Enumerations.SymbolCategory.EIBA_Sensors, "eiba_sensors.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Analog, "eiba_analog_io.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Switches, "eiba_switches.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Various, "eiba_misc.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Binary, "eiba_binary_io.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Control, "eiba_control.png")
            s.Add(Enumerations.SymbolCategory.EIBA_Tranceivers, "eiba_transmitter.png")

            s.Add(Enumerations.SymbolCategory.EVChargingStation, "electric-vehicle-charger.png")
            s.Add(Enumerations.SymbolCategory.EnergyMeter, "EnergyMeter16.png")
            s.Add(Enumerations.SymbolCategory.Energy_MeterNetMetering, "EnergyMeter16.png")

            s.Add(Enumerations.SymbolCategory.Engine, "misc_16.png") 'B1_Motors_Engines
            s.Add(Enumerations.SymbolCategory.JunctionBox, "junction_16.png") 'Connector Boxes Κουτιά διακλ. 
            s.Add(Enumerations.SymbolCategory.Light_Fluorescent, "light_16.png")  'B7_Lights,Φωτιστικά
            s.Add(Enumerations.SymbolCategory.Light_General, "light_16.png") 'B7_Lights,Φωτιστικά
            s.Add(Enumerations.SymbolCategory.Light_LED, "light_16.png") 'B7_Lights,Φωτιστικά

            ' An empty file name still counts as mapped. Motors, Other and WeakCurrents therefore
            ' return "electrical\", a folder with no file, rather than the empty string an
            ' unmapped category gets.
            s.Add(Enumerations.SymbolCategory.Motors, "") 'B1_Motors_Engines
            s.Add(Enumerations.SymbolCategory.Other, "") 'Αλλα
            s.Add(Enumerations.SymbolCategory.Pinakes, "panel_16.png")
            s.Add(Enumerations.SymbolCategory.NetMeteringACPinakes, "panel_16.png")
            s.Add(Enumerations.SymbolCategory.NetMeteringDCPinakes, "panel_16.png")
            s.Add(Enumerations.SymbolCategory.PVInverters, "Inverter16.png") 'PV Συμβολα
            s.Add(Enumerations.SymbolCategory.Sockets, "socket_16.png")  'Σύμβολα Ρευματοδοτών
            s.Add(Enumerations.SymbolCategory.Wall_Switches, "switch_16.png") 'Σύμβολα Διακοπτών τοίχου

            s.Add(Enumerations.SymbolCategory.WeakCurrents, "") 'Ασθενή Ρεύματα

            If s.ContainsKey(coll) Then
                ' For example, Sockets gives "electrical\socket_16.png". The path is relative and
                ' its existence is not checked here.
                Return String.Format("electrical\{0}", s(coll))
            Else
                Return ""
            End If
        End Get
    End Property

#End Region

#Region "Public properties"

    ''' <summary>
    ''' Category symbol i.e. AC 
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property TagPrefix As String
        Get
            ' The table is rebuilt on each read with the same duplicate-key rule. Several
            ' categories share one prefix (all EIBA_* give "KNX", all Appliances_* give "APL"), so
            ' a prefix cannot be mapped back to a single category.
            Dim s As New Dictionary(Of Enumerations.SymbolCategory, String)
            s.Add(Enumerations.SymbolCategory.Appliances_Other, "APL")
            s.Add(Enumerations.SymbolCategory.Appliances_Cooking, "APL")
            s.Add(Enumerations.SymbolCategory.Appliances_Cleaning, "APL")
            s.Add(Enumerations.SymbolCategory.Appliances_AirConditioning, "APL")
            s.Add(Enumerations.SymbolCategory.CableSymbol, "CAB")

            s.Add(Enumerations.SymbolCategory.Engine, "ENG")
            s.Add(Enumerations.SymbolCategory.Earthings, "GRN")
            s.Add(Enumerations.SymbolCategory.EIBA_Sensors, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Analog, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Switches, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Various, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Binary, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Control, "KNX")
            s.Add(Enumerations.SymbolCategory.EIBA_Tranceivers, "KNX")

            s.Add(Enumerations.SymbolCategory.EnergyMeter, "KWH")
            s.Add(Enumerations.SymbolCategory.Energy_MeterNetMetering, "NM")
            s.Add(Enumerations.SymbolCategory.EVChargingStation, "EVC")
            s.Add(Enumerations.SymbolCategory.JunctionBox, "JB")
            s.Add(Enumerations.SymbolCategory.Light_Fluorescent, "LFFL")
            s.Add(Enumerations.SymbolCategory.Light_General, "LIF")
            s.Add(Enumerations.SymbolCategory.Light_LED, "LED")
            s.Add(Enumerations.SymbolCategory.WeakCurrents, "COM")

            s.Add(Enumerations.SymbolCategory.Weak_AccessControl, "ACC")
            s.Add(Enumerations.SymbolCategory.Weak_AlarmControl, "ALC")
            s.Add(Enumerations.SymbolCategory.Weak_AntennasAndReceivers, "ANT")
            s.Add(Enumerations.SymbolCategory.Weak_Clocks, "CLK")
            s.Add(Enumerations.SymbolCategory.Weak_ClosedCircuitTV, "CTV")
            s.Add(Enumerations.SymbolCategory.Weak_Telephones, "TEL")
            s.Add(Enumerations.SymbolCategory.Weak_Various, "VAR")
            s.Add(Enumerations.SymbolCategory.Weak_Data, "DAT")
            s.Add(Enumerations.SymbolCategory.Weak_Intercom, "ICM")

            s.Add(Enumerations.SymbolCategory.Motors, "MOT")
            s.Add(Enumerations.SymbolCategory.Other, "ETC")
            s.Add(Enumerations.SymbolCategory.Pinakes, "DBD")
            ' Prefixes are not fixed width. They range from two characters ("JB", "NM") to eight
            ' ("AC.Panel"), and these two contain a dot.
            s.Add(Enumerations.SymbolCategory.NetMeteringACPinakes, "AC.Panel")
            s.Add(Enumerations.SymbolCategory.NetMeteringDCPinakes, "DC.Panel")
            s.Add(Enumerations.SymbolCategory.PVInverters, "INV")
            s.Add(Enumerations.SymbolCategory.Sockets, "SOC")
            s.Add(Enumerations.SymbolCategory.Wall_Switches, "SWI")

            ' The lookup is keyed on this group's Type. A Type not in the table, such as an
            ' integer with no enum member, yields "OTHER", which differs from ToolName's "Not
            ' found ??" and ToolImage's empty string.
            If Not s.ContainsKey(Type) Then
                Return "OTHER"
            Else
                Return s(Type)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Short name for Group based on enuSymbolCategory
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property NeutralShortName As String
        Get
            ' This returns exactly ToolName(Type), including its "Not found ??" fallback, so it
            ' changes whenever ToolName's text for the category changes.
            Return ToolName(Type)
        End Get
    End Property

    ''' <summary>
    ''' Unique Id for this group
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property guid As Guid Implements ISerializable.guid
        Get
            Return _GUID
        End Get
        Set(ByVal Value As Guid)
            ' Each new instance starts with a fresh Guid from the field initializer. This setter
            ' replaces it, so two groups share an Id only when one is assigned explicitly.
            _GUID = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns Category name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property CategoryName As String
        Get
            ' DirectCast needs Category to hold a VelmeMex.Models.Category or a subtype; anything
            ' else throws InvalidCastException. A Nothing Category passes the cast and then throws
            ' NullReferenceException on .Name.
            Return DirectCast(Me.Category, VelmeMex.Models.Category).Name
        End Get
    End Property

    ''' <summary>
    ''' Category material, for example: LT, MV, etc
    ''' </summary>
    Private _Category As New ObjectReference

    ''' <summary>
    ''' Category material, for example: LT, MV, etc
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Category As CategoryMultilingual
        Get
            Return _Category.Obj
        End Get
        Set(value As CategoryMultilingual)
            _Category.Obj = value
        End Set
    End Property

    ''' <summary>
    ''' Symbols for category
    ''' </summary>
    Private _Symbols As New TList(Of Symbol)

    ''' <summary>
    ''' Symbols for category
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Symbols As ExtendedList(Of Symbol)
        Get
            ' Add and remove symbols through this list so its AddedItem and RemovedItem events
            ' keep each symbol's Group set.
            Return _Symbols
        End Get
    End Property

    ''' <summary>
    ''' Symbol type, see enuSymbolCategory
    ''' </summary>
    Private _Type As New TInteger(999, , , , , 1)

    ''' <summary>
    ''' Symbol type, see enuSymbolCategory
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Category of symbols, AC, etc (see enuSymbolCategory) </remarks>
    Public Property Type As Enumerations.SymbolCategory
        Get
            ' Nothing here ties the stored value to a defined SymbolCategory member. A value with
            ' no member passes through and reaches the fallbacks of ToolName, ToolImage and
            ' TagPrefix.
            Return _Type.Value
        End Get
        Set(value As Enumerations.SymbolCategory)
            _Type.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Icon filename
    ''' </summary>
    Private _Icon As New TString

    ''' <summary>
    ''' Icon filename
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Icon As String
        Get
            ' Icon is stored on its own and is never filled from ToolImage, so changing Type
            ' leaves it as it was.
            Return _Icon.Value
        End Get
        Set(value As String)
            _Icon.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the symbol with the given block name
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetSymbol(ByVal BlockName As String) As Symbol
        ' Both sides are lowercased with the invariant culture, so "Lamp01" finds a symbol whose
        ' BlockName is "LAMP01". The scan is linear and returns the first match, so with duplicate
        ' block names the later ones are never returned. A Nothing argument, or a symbol whose
        ' BlockName is Nothing, throws NullReferenceException once the loop reaches a symbol. With
        ' an empty list the loop body never runs.
        For Each s In _Symbols
            If s.BlockName.ToLowerInvariant = BlockName.ToLowerInvariant Then
                Return s
            End If
        Next
        ' Reached when nothing matches, including for an empty group, so callers must check for
        ' Nothing.
        Return Nothing
    End Function

    ''' <summary>
    ''' Short name in different languages
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameGreek As New TString("", , , , "Cat_General")

    ''' <summary>
    ''' Short name in different languages
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameGreek As String
        Get
            Return _NameGreek.Value
        End Get
        Set(value As String)
            _NameGreek.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameCzech As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameCzech As String
        Get
            Return _NameCzech.Value
        End Get
        Set(value As String)
            _NameCzech.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameDanish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameDanish As String
        Get
            Return _NameDanish.Value
        End Get
        Set(value As String)
            _NameDanish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameDutch As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameDutch As String
        Get
            Return _NameDutch.Value
        End Get
        Set(value As String)
            _NameDutch.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameEnglish As New TString("", , , , "Cat_General")

    ''' <summary>
    ''' Short name in different languages
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameEnglish As String
        Get
            Return _NameEnglish.Value
        End Get
        Set(value As String)
            _NameEnglish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameFinnish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameFinnish As String
        Get
            Return _NameFinnish.Value
        End Get
        Set(value As String)
            _NameFinnish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameFrench As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameFrench As String
        Get
            Return _NameFrench.Value
        End Get
        Set(value As String)
            _NameFrench.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameGerman As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameGerman As String
        Get
            Return _NameGerman.Value
        End Get
        Set(value As String)
            _NameGerman.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameHungarian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameHungarian As String
        Get
            Return _NameHungarian.Value
        End Get
        Set(value As String)
            _NameHungarian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameIcelandic As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameIcelandic As String
        Get
            Return _NameIcelandic.Value
        End Get
        Set(value As String)
            _NameIcelandic.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameItalian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameItalian As String
        Get
            Return _NameItalian.Value
        End Get
        Set(value As String)
            _NameItalian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameNorwegian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameNorwegian As String
        Get
            Return _NameNorwegian.Value
        End Get
        Set(value As String)
            _NameNorwegian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NamePolish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NamePolish As String
        Get
            Return _NamePolish.Value
        End Get
        Set(value As String)
            _NamePolish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NamePortuguese As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NamePortuguese As String
        Get
            Return _NamePortuguese.Value
        End Get
        Set(value As String)
            _NamePortuguese.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameRomanian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameRomanian As String
        Get
            Return _NameRomanian.Value
        End Get
        Set(value As String)
            _NameRomanian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameRussian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameRussian As String
        Get
            Return _NameRussian.Value
        End Get
        Set(value As String)
            _NameRussian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameSlovak As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameSlovak As String
        Get
            Return _NameSlovak.Value
        End Get
        Set(value As String)
            _NameSlovak.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameSlovenian As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameSlovenian As String
        Get
            Return _NameSlovenian.Value
        End Get
        Set(value As String)
            _NameSlovenian.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameSpanish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameSpanish As String
        Get
            Return _NameSpanish.Value
        End Get
        Set(value As String)
            _NameSpanish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameSwedish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameSwedish As String
        Get
            Return _NameSwedish.Value
        End Get
        Set(value As String)
            _NameSwedish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <remarks></remarks>
    Private _NameTurkish As New TString("", , , , "Cat_DeveloperOnly")

    ''' <summary>
    ''' Short name in different languages (DeveloperOnly to avoid clutter in UI)
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property NameTurkish As String
        Get
            Return _NameTurkish.Value
        End Get
        Set(value As String)
            _NameTurkish.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Short name in active language
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name As String
        Get
            ' Language is lowercased with the invariant culture, so "Greek" and "GREEK" both
            ' select NameGreek. Any language not listed reads NameEnglish.
            Select Case Application.Current.Language.ToLowerInvariant
                Case "greek"
                    Return NameGreek
                Case "czech"
                    Return NameCzech
                Case "danish"
                    Return NameDanish
                Case "dutch"
                    Return NameDutch
                Case "english"
                    Return NameEnglish
                Case "finnish"
                    Return NameFinnish
                Case "french"
                    Return NameFrench
                Case "german"
                    Return NameGerman
                Case "hungarian"
                    Return NameHungarian
                Case "icelandic"
                    Return NameIcelandic
                Case "italian"
                    Return NameItalian
                Case "norwegian"
                    Return NameNorwegian
                Case "polish"
                    Return NamePolish
                Case "portuguese"
                    Return NamePortuguese
                Case "romanian"
                    Return NameRomanian
                Case "russian"
                    Return NameRussian
                Case "slovak"
                    Return NameSlovak
                Case "slovenian"
                    Return NameSlovenian
                Case "spanish"
                    Return NameSpanish
                Case "swedish"
                    Return NameSwedish
                Case "turkish"
                    Return NameTurkish
                Case Else
                    Return NameEnglish
            End Select
        End Get
        Set(value As String)
            ' Languages not listed fall through to Case Else and set NameEnglish, which the getter
            ' reads.
            ' ToLower(InvariantCulture) gives the same result as ToLowerInvariant in the getter,
            ' so both blocks match the same spellings. Adding a language means adding a Case to
            ' both Select blocks.
            Select Case Application.Current.Language.ToLower(Globalization.CultureInfo.InvariantCulture)
                Case "greek"
                    NameGreek = value
                Case "czech"
                    NameCzech = value
                Case "danish"
                    NameDanish = value
                Case "dutch"
                    NameDutch = value
                Case "english"
                    NameEnglish = value
                Case "finnish"
                    NameFinnish = value
                Case "french"
                    NameFrench = value
                Case "german"
                    NameGerman = value
                Case "hungarian"
                    NameHungarian = value
                Case "icelandic"
                    NameIcelandic = value
                Case "italian"
                    NameItalian = value
                Case "norwegian"
                    NameNorwegian = value
                Case "polish"
                    NamePolish = value
                Case "portuguese"
                    NamePortuguese = value
                Case "romanian"
                    NameRomanian = value
                Case "russian"
                    NameRussian = value
                Case "slovak"
                    NameSlovak = value
                Case "slovenian"
                    NameSlovenian = value
                Case "spanish"
                    NameSpanish = value
                Case "swedish"
                    NameSwedish = value
                Case "turkish"
                    NameTurkish = value
                Case Else
                    NameEnglish = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Instance field initializers run in declaration order before the constructor body. When this
    ''' call receives Me, every field declared above already holds its initial value, but the
    ''' AddedItem and RemovedItem handlers are not yet attached.
    ''' </summary>
    Private _CategoryNameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me)

#End Region

End Class
End Namespace
