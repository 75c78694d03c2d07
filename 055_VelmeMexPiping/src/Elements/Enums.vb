Namespace Elements
Public Enum Sizing
   Auto
   ByUser
End Enum
''' <summary>
''' Both starts at 1, so a default value of 0 matches no member.
''' </summary>
Public Enum ManifoldNoOfHeaders
   Both = 1
   OneForColdWater
   OneForHotWater
End Enum
End Namespace
