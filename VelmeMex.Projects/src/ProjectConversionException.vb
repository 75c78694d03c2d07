''' <summary>
''' Exception for a failed project conversion. One constructor records a conversion error code; the
''' other records the new project ID and code, and fields it does not set keep their defaults.
''' </summary>
Public Class ProjectConversionException
    Inherits Exception
    '
    Public projectID As Long
    Public projectCode As String
    Public errorCode As Projects.ProjectConversionError
    '
    Sub New(Message As String, ErrorCode As Projects.ProjectConversionError)
        MyBase.New(Message)
        Me.errorCode = ErrorCode
    End Sub
    Sub New(newProjectID As Long, ProjectCode As String, Message As String)
        MyBase.New(Message)
        Me.projectID = newProjectID
        Me.projectCode = ProjectCode
    End Sub
End Class
