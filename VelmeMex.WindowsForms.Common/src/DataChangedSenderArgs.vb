''' <summary>
''' Holds the panel, the control and a text description tied to a data change; every constructor
''' argument is optional, defaulting to Nothing or an empty string.
''' </summary>
Public Class DataChangedSenderArgs

    Public Panel As Control
    Public Control As Control
    Public Description As String

    Public Sub New(Optional ByVal pPanel As Control = Nothing, Optional ByVal cControl As Control = Nothing, _
                   Optional ByVal sDescription As String = "")
        Panel = pPanel
        Control = cControl
        Description = sDescription
    End Sub

End Class
