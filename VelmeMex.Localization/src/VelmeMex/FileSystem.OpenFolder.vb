Imports System.IO

Namespace Global.VelmeMex.FileSystem

    Partial Public Module FileSystem

        ''' <summary>
        ''' Opens the folder that holds the file, with the file selected where the platform's file
        ''' manager can do that (Windows Explorer); elsewhere the folder itself is opened. A folder
        ''' that cannot be opened is left alone.
        ''' </summary>
        Public Sub OpenFolderFocusFile(ByVal filePath As String)
            If String.IsNullOrEmpty(filePath) Then Return
            Dim p As String = filePath.Replace("\"c, Path.DirectorySeparatorChar)
            Try
                If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                    Process.Start("explorer.exe", "/select,""" & p & """")
                Else
                    Dim folder As String = Path.GetDirectoryName(Path.GetFullPath(p))
                    If Directory.Exists(folder) Then Process.Start(folder)
                End If
            Catch ex As Exception
                Debug.WriteLine("OpenFolderFocusFile: " & ex.Message)
            End Try
        End Sub

    End Module

End Namespace
