Imports System.IO
Imports System.IO.Compression

Namespace Global.VelmeMex.FileSystem

    ''' <summary>
    ''' File name cleaning and single-file compression, for files the program writes and reads
    ''' back (exported reports, compressed product families).
    ''' </summary>
    Partial Public Module FileSystem

        ''' <summary>
        ''' The name with every character a file name cannot hold (on Windows or here) replaced by
        ''' "_": "A/B: plan?" gives "A_B_ plan_".
        ''' </summary>
        Public Function RemoveBadCharactersFromFileName(ByVal fileName As String) As String
            If fileName Is Nothing Then Return ""
            Dim bad As New HashSet(Of Char)(Path.GetInvalidFileNameChars())
            For Each c As Char In "<>:""/\|?*"
                bad.Add(c)
            Next
            Dim chars As Char() = fileName.ToCharArray()
            For i As Integer = 0 To chars.Length - 1
                If bad.Contains(chars(i)) OrElse Char.IsControl(chars(i)) Then chars(i) = "_"c
            Next
            Return New String(chars)
        End Function

        ''' <summary>
        ''' Compresses sourceFile into targetFile. False, with the reason in result, when the
        ''' source is missing, the target exists and overwrite is False, or the writing fails.
        ''' </summary>
        Public Function ZipFile(ByVal sourceFile As String, ByVal targetFile As String, ByVal overwrite As Boolean, ByRef result As String) As Boolean
            Try
                If Not File.Exists(sourceFile) Then
                    result = "File not found: " & sourceFile
                    Return False
                End If
                If File.Exists(targetFile) AndAlso Not overwrite Then
                    result = "File exists: " & targetFile
                    Return False
                End If
                Using input As FileStream = File.OpenRead(sourceFile),
                      output As FileStream = File.Create(targetFile),
                      zip As New GZipStream(output, CompressionMode.Compress)
                    input.CopyTo(zip)
                End Using
                result = ""
                Return True
            Catch ex As Exception
                result = ex.Message
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Restores into targetFile the file that ZipFile compressed into zipFile. False, with the
        ''' reason in errors, when zipFile is missing or not compressed, or the target exists and
        ''' overwrite is False.
        ''' </summary>
        Public Function UnZipFile(ByVal zipFile As String, ByVal targetFile As String, ByVal overwrite As Boolean, ByRef errors As String) As Boolean
            Try
                If Not File.Exists(zipFile) Then
                    errors = "File not found: " & zipFile
                    Return False
                End If
                If File.Exists(targetFile) AndAlso Not overwrite Then
                    errors = "File exists: " & targetFile
                    Return False
                End If
                Using input As FileStream = File.OpenRead(zipFile),
                      unzip As New GZipStream(input, CompressionMode.Decompress),
                      output As FileStream = File.Create(targetFile)
                    unzip.CopyTo(output)
                End Using
                errors = ""
                Return True
            Catch ex As Exception
                errors = ex.Message
                Return False
            End Try
        End Function

    End Module
End Namespace
