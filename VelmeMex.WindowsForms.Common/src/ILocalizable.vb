''' <summary>
''' Localizes an implementer to a named language and lists its resx files.
''' </summary>
Public Interface ILocalizable
    Sub Localize(Language As String)
    ReadOnly Property ResxFiles As List(Of String)
End Interface
