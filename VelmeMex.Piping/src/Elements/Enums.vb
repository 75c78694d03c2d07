Namespace Elements
Public Enum Sizing
   Auto
   ByUser
   ' Underfloor circuit routes keep the tube their floor heating system names: they are neither
   ' sized automatically (Auto) nor picked in the property grid (ByUser).
   QQ_Sizing
   Table
   ID
   Nominal
End Enum
''' <summary>
''' Both starts at 1, so a default value of 0 matches no member.
''' </summary>
Public Enum ManifoldNoOfHeaders
   Both = 1
   OneForColdWater
   OneForHotWater
   ''' <summary>Two headers: one for cold and one for hot water.</summary>
   two = Both
End Enum
End Namespace
