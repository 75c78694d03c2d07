' Result codes for a conversion, with NoError as member zero.
Imports VelmeMex.Data
Imports VelmeMex.Libraries.Conversion
Imports VelmeMex.TSystem

Namespace Conversion
Public Enum ConversionError
    NoError
    NoVersionTable
    NoAppVersionRow
    NotSupportedVersion
End Enum
End Namespace
