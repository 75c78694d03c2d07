Partial Public Class Project

    ''' <summary>
    ''' True when the running application (appId) may open a project made by the application
    ''' projectAppId: only the same application can. A project without an ID (-1) is refused.
    ''' </summary>
    Protected Shared Function ApplicationCanOpenProject(appId As Integer, projectAppId As Integer) As Boolean
        Return projectAppId >= 0 AndAlso appId = projectAppId
    End Function

End Class
