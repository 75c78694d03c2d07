''' <summary>
''' Contract for turning a Document into a string, with an optional file path.
''' </summary>
Public Interface Converter
    Function Write(document As Document, Optional filePath As String = "") As String
End Interface
