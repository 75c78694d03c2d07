' Two modes for a pipe's elevation; Manual, at 0, is the default.
Namespace Tools
Public Enum PipeElevationType
   Manual
   Auto
End Enum
End Namespace
