''' <summary>
''' PDF/A conformance choices, with None as an alias of NonPdfA at zero.
''' </summary>
Public Enum PdfAType
    NonPdfA = 0
    None = NonPdfA
    PdfA1B = 1
    PdfA2A = 2
    PdfA2B = 3
    PdfA2U = 4
    PdfA3A = 5
    PdfA3B = 6
    PdfA3U = 7
End Enum
