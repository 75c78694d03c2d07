' Carries a conversion failure's message along with a ConversionError code that callers can branch
' on.
Namespace Conversion
Public Class ConversionException
    Inherits Exception

    Public errorCode As ConversionError

    Public Sub New(ByVal Message As String, ByVal ErrorCode As ConversionError)
        MyBase.New(Message)
        Me.errorCode = ErrorCode
    End Sub
End Class
End Namespace
