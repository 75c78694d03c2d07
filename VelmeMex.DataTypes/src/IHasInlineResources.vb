''' <summary>
''' Lets an object hand back its resource strings as a string-keyed dictionary.
''' </summary>
Public Interface IHasInlineResources
	Function GetResourceStrings() As Dictionary(Of String, String)
End Interface
