''' <summary>
''' Who may see and edit a value: everyone (Public), or only the program itself (Internal), which
''' keeps the value out of the user's property editors.
''' </summary>
Public Enum eAccess
    [Public]
    Internal
End Enum
