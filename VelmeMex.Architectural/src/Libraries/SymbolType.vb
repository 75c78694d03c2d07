' Lists drawing symbol kinds, with each category in its own numeric range; an explicit value opens
' a run and unnamed members count up from the member before them, so Motors = 3 makes JunctionBox
' = 11.
Imports VelmeMex.DataTypes

Namespace Libraries
    Public Enum SymbolType
        Sockets = 0
        ''' <summary>
        ''' Implicitly 1, directly below Appliances_Other = 2, so this slot has no room for another
        ''' member.
        ''' </summary>
        Light_General
        Light_LED = 12
        Light_Fluorescent = 102
        Appliances_Other = 2
        Appliances_Cooking = 201
        Appliances_Cleaning
        Appliances_AirConditioning
        Motors = 3
        ''' <summary>
        ''' This run ends at JunctionBox = 11; one more member after it would take 12, the value of
        ''' Light_LED.
        ''' </summary>
        Wall_Switches
        LowVoltage
        Pinakes
        Earthings
        EnergyMeter
        CableSymbol
        Engine
        JunctionBox
        LuminairesFluorescentGeneral = 101
        sanitaty_toilet_bowl = 301
        sanitaty_washbasin
        sanitaty_bidet
        sanitaty_sink
        sanitaty_bathtub
        sanitaty_shower  ' = 306
        FireExtinguishers = 401
        FireHoses
        Other = 999   ' End of VelmeMex.Electroworks specific symbol list. The rest are Hestim

        Furniture_Beds = 9001
        Furniture_Sofas
        Furniture_Chairs
        Furniture_DinningRooms
        Furniture_Offices  ' = 9005

        Miscellaneous_Cars = 10001
        Miscellaneous_Plants
        Miscellaneous_Staircases  ' = 10003
    End Enum
End Namespace
