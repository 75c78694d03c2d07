' Declares an integer enum with two modes, valued 1 and 2, that separate picking a city from
' picking data to copy.
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Models
Imports VelmeMex.Localization

Namespace UI

    Public Enum SelectMode As Integer
        SelectCity = 1
        SelectDataToCopy = 2
    End Enum

End Namespace
