Namespace Global.VelmeMex
    Partial Public Module StringFunctions

        ''' <summary>
        ''' The bytes of a file as one Base64 text, e.g. to keep an image or a compressed library
        ''' inside an xml file.
        ''' </summary>
        Public Function FileContentsBase64(ByVal filePath As String) As String
            Return System.Convert.ToBase64String(System.IO.File.ReadAllBytes(filePath))
        End Function

        ''' <summary>
        ''' The text without the characters a file name may not hold (\ / : * ? " &lt; &gt; | and
        ''' control characters), e.g. to offer a project or floor name as a file name. Nothing gives "".
        ''' </summary>
        Public Function KeepOnlyValidCharacters(ByVal text As String) As String
            If text Is Nothing Then Return ""
            Dim invalid = System.IO.Path.GetInvalidFileNameChars().Concat("\/:*?""<>|".ToCharArray())
            Return New String(text.Where(Function(c) Not invalid.Contains(c) AndAlso Not Char.IsControl(c)).ToArray())
        End Function

    End Module
End Namespace
