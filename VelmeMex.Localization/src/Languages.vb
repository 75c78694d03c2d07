''' <summary>
''' Enumerates languages by name. _Independent is -1, Greek is 0, and each later member counts up by
''' one, so inserting a member shifts all values after it.
''' </summary>
Public Enum Languages
	_Independent = -1
	Greek = 0
	English
	German
	French
	Italian
	Czech
	Slovenian
	Russian
	Rumanian
	Chinese_Simplified
	Spanish
	Turkish
	Afrikaans
	Albanian
	Arabic
	Belarusian
	Bulgarian
	Catalan
	Chinese_Traditional
	Croatian
	Danish
	Dutch
	Estonian
	Filipino
	Finnish
	Galician
	Hebrew
	Hindi
	Hungarian
	Icelandic
	Indonesian
	Irish
	Japanese
	Korean
	Latvian
	Lithuanian
	Macedonian
	Malay
	Maltese
	Norwegian
	Persian
	Polish
	Portuguese
	Romanian
	Serbian
	Slovak
	Swahili
	Swedish
	Thai
	Ukrainian
	Vietnamese
	Welsh
End Enum
