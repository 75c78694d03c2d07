Namespace Elements
''' <summary>
''' Undefined through SolarSystemMedium are 0 to 8. The later members have explicit, non-sequential
''' numbers.
''' </summary>
Public Enum PipeRunningFluid
   Undefined
   HeatingWaterMix
   HeatingWaterSupply
   HeatingWaterReturn
   DomesticHotWater
   DomesticColdWater
   WasteWater
   RainWater
   SolarSystemMedium
   FireFightingWater = 11
   FreonLiquid = 31
   FreonGas = 32
   SupplyAir = 21
   ReturnAir = 22
   OutSideAir = 23
   ExhaustAir = 24
   ' Fluids named by the product models of other domains (boilers, tanks, heat pumps, units).
   AirReturn = 100
   AirSupply = 101
   All = 102
   Both = 103
   Cold = 104
   ColdWater = 105
   DCW = 106
   DHW = 107
   Exhaust_Air = 108
   Fluid = 109
   Gas = 110
   Heating = 111
   Hot = 112
   HotInputSupply = 113
   HotOutputReturn = 114
   HotWater = 115
   HotWaterReturn = 116
   HotWaterSupply = 117
   Hot_Gas = 118
   H_IN = 119
   H_OUT = 120
   OutDoor_Air = 121
   PressuredHotWater = 122
   Receiving = 123
   RefrigerantGas = 124
   RefrigerantLiquid = 125
   Refrigerant_Gas = 126
   Refrigerant_Liquid = 127
   [Return] = 128
   Return_Air = 129
   SolarBoilerWaterCool = 130
   SolarBoilerWaterWarm = 131
   Steam = 132
   Supply = 133
   Supply_Air = 134
   Unknown = 135
   VENTILATION_Collecting_Air = 136
   VENTILATION_Supply_Air = 137
   Warm = 138
   Water = 139
End Enum
End Namespace
