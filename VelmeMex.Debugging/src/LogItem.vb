''' <summary>
''' Records a message and category with the local time it was created, plus the gap since an
''' optional previous item. The text properties format these values for display, rounding the gap to
''' whole milliseconds.
''' </summary>
Public Class LogItem
    Public TimeStamp As DateTime
    Public Difference As TimeSpan

    Sub New(message As String, logCategory As String, Optional previousItem As LogItem = Nothing)
        TimeStamp = DateTime.Now
        ' With no previous item, Difference stays zero, so the first entry shows "0".
        If previousItem IsNot Nothing Then Difference = TimeStamp - previousItem.TimeStamp

        Me.Message = message
        Me.Category = logCategory
    End Sub

    Public ReadOnly Property TimeStampAsText As String
        Get
            Return TimeStamp.ToString("HH:mm:ss.fff")
        End Get
    End Property

    Public ReadOnly Property DifferenceAsText As String
        Get
            Return CInt(Difference.TotalMilliseconds).ToString()
        End Get
    End Property

    Public Property Category As String
    Public Property Message As String

    Public Function GetPaddedDescription() As String
        Return $"{TimeStampAsText.PadRight(30)} {DifferenceAsText.PadRight(10)} {Message}"
    End Function

    Public Function GetTimeDiffAsText(previous As LogItem) As String
        ' Works for any two items, not just neighbours; the result is negative when previous is
        ' the later item.
        Return CInt((Me.TimeStamp - previous.TimeStamp).TotalMilliseconds).ToString() & "ms"
    End Function
End Class
