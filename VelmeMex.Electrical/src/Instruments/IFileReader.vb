' A reader loads a file by name through ReadFile, which reports OK or Failed, and offers the
' result as Measurements.
Namespace Instruments
    Public Enum ReadFileResult
        OK = 1
        Failed = 2
    End Enum
    Interface IFileReader
        Function ReadFile(ByVal filename As String) As ReadFileResult
        ReadOnly Property Measurements As MeasurementFile
    End Interface
End Namespace
