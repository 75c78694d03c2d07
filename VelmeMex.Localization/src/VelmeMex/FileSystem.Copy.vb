Imports System.IO

Namespace Global.VelmeMex.FileSystem

    Partial Public Module FileSystem

        ''' <summary>
        ''' Copies source to target, replacing a target that is there already (also a read-only one)
        ''' and creating the target's folder when it is missing.
        ''' </summary>
        Public Sub CopyFile(ByVal source As String, ByVal target As String)
            Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(target))
            If Not String.IsNullOrEmpty(folder) AndAlso Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
            If File.Exists(target) Then File.SetAttributes(target, FileAttributes.Normal)
            File.Copy(source, target, True)
        End Sub

        ''' <summary>
        ''' True when a file can be created in folder: a small temporary file is written there and
        ''' removed again. False for a missing folder or one without write permission.
        ''' </summary>
        Public Function CanWriteToDirectory(ByVal folder As String) As Boolean
            If String.IsNullOrEmpty(folder) OrElse Not Directory.Exists(folder) Then Return False
            Dim probe As String = Path.Combine(folder, "~write_" & Guid.NewGuid().ToString("N") & ".tmp")
            Try
                File.WriteAllText(probe, "")
                File.Delete(probe)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

    End Module

End Namespace
