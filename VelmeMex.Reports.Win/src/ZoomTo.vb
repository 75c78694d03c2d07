''' <summary>
''' Selects how the PDF viewer scales pages: a fixed percentage, the whole page, the width or the
''' height.
''' </summary>
Public Enum ZoomTo
    Number
    Fit
    Width
    Height
End Enum
