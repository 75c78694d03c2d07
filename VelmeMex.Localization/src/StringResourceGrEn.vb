''' <summary>
''' Holds one resource key together with its Greek and English texts.
''' </summary>
Public Class StringResourceGrEn
    Public Key As String
    Public Greek As String
    Public English As String
End Class
