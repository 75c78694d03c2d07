''' <summary>
''' Undefined is member zero, so an unset variable of this type holds Undefined rather than Csv.
''' </summary>
Public Enum ImportFileType
    Undefined
    Csv
End Enum
