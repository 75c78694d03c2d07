' Categories for symbols, from sockets and lights through appliances, weak currents, bus devices
' and PV to fire equipment. The values are sparse: groups take small numbers, many sub-categories
' build on their group's number, Other is 999 and None is -1.
Namespace Enumerations
    Public Enum SymbolCategory
        Sockets = 0
        Light_General = 1
        Light_LED = 12
        Light_Fluorescent = 102
        Appliances_Other = 2
        ''' <summary>
        ''' The appliance kinds use Appliances_Other's 2 as a leading digit, giving 201 to 203.
        ''' </summary>
        Appliances_Cooking = 201
        Appliances_Cleaning = 202
        Appliances_AirConditioning = 203
        Motors = 3
        Wall_Switches = 4
        WeakCurrents = 5
        ''' <summary>
        ''' Weak-current kinds run from 51 but skip 57 and end at 60, so not every one is 5 followed
        ''' by one digit.
        ''' </summary>
        Weak_ClosedCircuitTV = 51
        Weak_AccessControl = 52
        Weak_AlarmControl = 53
        Weak_AntennasAndReceivers = 54
        Weak_Clocks = 55
        Weak_Telephones = 56
        Weak_Various = 58
        Weak_Data = 59
        Weak_Intercom = 60
        Pinakes = 6
        NetMeteringACPinakes = 61
        NetMeteringDCPinakes = 62
        Earthings = 7
        EnergyMeter = 8
        Energy_MeterNetMetering = 81
        CableSymbol = 9
        Engine = 10
        JunctionBox = 11
        EVChargingStation = 13
        PVInverters = 19
        EIBA_Sensors = 21
        EIBA_Switches = 22
        EIBA_Control = 23
        EIBA_Analog = 24
        EIBA_Binary = 25
        EIBA_Tranceivers = 26
        EIBA_Various = 27
        LuminairesFluorescentGeneral = 101
        PVModules = 20
        FireExtinguishers = 401
        FireHoses = 402
        Other = 999
        ''' <summary>No category (a symbol whose library entry is missing).</summary>
        [None] = -1
    End Enum
End Namespace
