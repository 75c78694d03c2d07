''' <summary>
''' Simple container for a video tutorial's title, description, local and online file references,
''' thumbnail and optional duration, all filled by the constructor; unlike the other models it has
''' no Guid or wrapper fields.
''' </summary>
Public Class VideoTutorial
    Public ID As Integer
    Public Property Title As String
    Public Property Description As String
    Public Property OnlineFile As String
    Public Property LocalFile As String
    Public Property ImageThumb As String
    Public Property Duration As String

    Public Sub New(id As Integer, sTitle As String, sDescription As String, sLocalFile As String, sOnlineFile As String, sImageThumb As String, Optional sDuration As String = "")
        Me.ID = id
        Me.Title = sTitle
        Me.Description = sDescription
        Me.LocalFile = sLocalFile
        Me.OnlineFile = sOnlineFile
        Me.ImageThumb = sImageThumb
        Me.Duration = sDuration
    End Sub

    Public Overrides Function ToString() As String
        Return Title
    End Function
End Class
