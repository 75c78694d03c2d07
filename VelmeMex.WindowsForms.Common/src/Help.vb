''' <summary>
''' Opens a help page by starting a process on the base URL with the topic appended. Controls that
''' implement IHasHelp supply their HelpTopic, and other controls open the base URL alone.
''' </summary>
Public Class Help


    Public Shared Sub Show(ByVal ProductHelpBaseUrl As String, control As Control)

        If TypeOf control Is IHasHelp Then
            Show(ProductHelpBaseUrl, DirectCast(control, IHasHelp).HelpTopic)

        Else
            Show(ProductHelpBaseUrl, "")
        End If

    End Sub

    Public Shared Sub Show(ByVal ProductHelpBaseUrl As String, ByVal topic As String)

        Dim topicCheck = topic

        Process.Start(ProductHelpBaseUrl & topicCheck)

    End Sub

End Class
