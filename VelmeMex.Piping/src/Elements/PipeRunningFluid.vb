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
   All = 102
   Both = 103
   DCW = 106
   DHW = 107
   Exhaust_Air = 108
   Fluid = 109
   Gas = 110
   Hot = 112
   Hot_Gas = 118
   H_IN = 119
   H_OUT = 120
   OutDoor_Air = 121
   Receiving = 123
   RefrigerantGas = 124
   RefrigerantLiquid = 125
   Refrigerant_Gas = 126
   Refrigerant_Liquid = 127
   Return_Air = 129
   SolarBoilerWaterCool = 130
   SolarBoilerWaterWarm = 131
   Steam = 132
   Supply_Air = 134
   Unknown = 135
   Water = 139
   ' The hydronic tree and the ports name the heating network's water Heating, the riser
   ' diagram PressuredHotWater: the supply water the heating routes carry, so that the tree
   ' finds a manifold's route from its heat generator.
   Heating = HeatingWaterSupply
   PressuredHotWater = HeatingWaterSupply
   ' An underfloor circuit names the water it gives back HotOutputReturn and the water it takes
   ' in HotInputSupply: the heating return and supply.
   HotOutputReturn = HeatingWaterReturn
   HotInputSupply = HeatingWaterSupply
   ' The heating tools name the supply (red) and return (blue) water Warm/HotWater/Supply and
   ' Cold/ColdWater/Return: those names stand for HeatingWaterSupply and HeatingWaterReturn.
   ' They come last and in this order, so that a value's name (ToString) stays HeatingWaterSupply
   ' and HeatingWaterReturn.
   Cold = HeatingWaterReturn
   ColdWater = HeatingWaterReturn
   HotWater = HeatingWaterSupply
   HotWaterReturn = HeatingWaterReturn
   HotWaterSupply = HeatingWaterSupply
   Supply = HeatingWaterSupply
   [Return] = HeatingWaterReturn
   Warm = HeatingWaterSupply
   ' A fan coil unit names the air its plenum spigots take in AirReturn and give out AirSupply;
   ' a diffuser names its spigot's air after the port: a supply diffuser's spigot collects the
   ' supply air the duct brings, a return diffuser's spigot supplies the duct with return air.
   AirReturn = ReturnAir
   AirSupply = SupplyAir
   VENTILATION_Collecting_Air = SupplyAir
   VENTILATION_Supply_Air = ReturnAir
End Enum
End Namespace
