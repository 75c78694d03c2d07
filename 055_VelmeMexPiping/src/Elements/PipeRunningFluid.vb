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
End Enum
End Namespace
