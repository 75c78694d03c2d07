''' <summary>
''' One video of the programs' tutorials, as the company's videos service lists it (JSON); the
''' start page shows them in a grid and plays one in the browser.
''' </summary>
Public Class VideoTutorial
    Public Property Id As Integer
    Public Property Title As String
    Public Property Description As String
    ''' <summary>Length as shown, e.g. "04:35".</summary>
    Public Property Duration As String
    Public Property Filename As String
    Public Property Language As String
    Public Property Product As String
    Public Property PublishDate As Date
    Public Property ThumbnailUrl As String
    Public Property YoutubeID As String

    ''' <summary>
    ''' The video's page, e.g. https://www.youtube.com/watch?v=gqVSiqeV-K8.
    ''' </summary>
    Public ReadOnly Property Url As String
        Get
            Return $"https://www.youtube.com/watch?v={YoutubeID}"
        End Get
    End Property

    ''' <summary>
    ''' Opens the video in the default browser.
    ''' </summary>
    Public Sub Play()
        If String.IsNullOrWhiteSpace(YoutubeID) Then Return
        Process.Start(Url)
    End Sub

    Public Overrides Function ToString() As String
        Return Title
    End Function
End Class
