''' <summary>
''' Exposes a read-only resource file name for an implementing object.
''' </summary>
Public Interface IHasResources

	ReadOnly Property ResourceFile As String

End Interface
