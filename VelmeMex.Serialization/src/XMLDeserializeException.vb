''' <summary>
''' Reading an XML file into objects failed; the message tells where.
''' </summary>
Public Class XMLDeserializeException
    Inherits Exception

    Public Sub New(message As String)
        MyBase.New(message)
    End Sub
End Class
