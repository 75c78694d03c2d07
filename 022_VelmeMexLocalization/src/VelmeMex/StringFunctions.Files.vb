Namespace Global.VelmeMex
    Partial Public Module StringFunctions

        ''' <summary>
        ''' The bytes of a file as one Base64 text, e.g. to keep an image or a compressed library
        ''' inside an xml file.
        ''' </summary>
        Public Function FileContentsBase64(ByVal filePath As String) As String
            Return System.Convert.ToBase64String(System.IO.File.ReadAllBytes(filePath))
        End Function

    End Module
End Namespace
