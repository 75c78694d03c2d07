''' <summary>
''' Форма запроса апдейта имени вкладки
''' </summary>
Public Class UpdateTabCaptionArgs
    Public TabKey As String
    Public TabCaption As String
    ''' <summary>
    ''' Both fields stay public and writable, so handlers can change them.
    ''' </summary>
    Public Sub New(tabKey As String, tabCaption As String)
        Me.TabKey = tabKey
        Me.TabCaption = tabCaption
    End Sub
End Class
