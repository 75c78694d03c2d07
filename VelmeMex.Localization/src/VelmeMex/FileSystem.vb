Imports System.IO

Namespace Global.VelmeMex.FileSystem

    ''' <summary>
    ''' File and path helpers shared by the whole program. Paths are combined with the
    ''' platform's separator, and a "\" inside a part is read as a separator too.
    ''' </summary>
    Public Module FileSystem

        ''' <summary>
        ''' The file name of a path, with or without its extension: ("C:\a\Texts_Greek.resx",
        ''' False) gives "Texts_Greek".
        ''' </summary>
        Public Function GetFileName(ByVal filePath As String, Optional ByVal withExtension As Boolean = True) As String
            Dim p As String = filePath.Replace("\"c, Path.DirectorySeparatorChar)
            If withExtension Then Return Path.GetFileName(p)
            Return Path.GetFileNameWithoutExtension(p)
        End Function

        ''' <summary>
        ''' Joins the parts into one path. Parts may hold "\" or "/" separators of their own, and a
        ''' part's leading separator does not restart the path: ("lib", "\d.lib") gives "lib/d.lib".
        ''' </summary>
        Public Function CombinePaths(ByVal ParamArray parts As String()) As String
            Dim result As String = ""
            For Each part As String In parts
                If String.IsNullOrEmpty(part) Then Continue For
                Dim p As String = part.Replace("\"c, Path.DirectorySeparatorChar).Replace("/"c, Path.DirectorySeparatorChar)
                If result = "" Then
                    result = p
                Else
                    result = Path.Combine(result, p.TrimStart(Path.DirectorySeparatorChar))
                End If
            Next
            Return result
        End Function

        ''' <summary>
        ''' A size in bytes as people read it: 512 gives "512 bytes", 2048 gives "2 KB", 3.5 MB
        ''' gives "3.5 MB".
        ''' </summary>
        Public Function GetFileSize(ByVal bytes As Long) As String
            Dim units As String() = {"bytes", "KB", "MB", "GB", "TB"}
            Dim size As Double = bytes
            Dim u As Integer = 0
            While System.Math.Abs(size) >= 1024 AndAlso u < units.Length - 1
                size /= 1024
                u += 1
            End While
            If u = 0 Then Return $"{bytes} {units(0)}"
            Return $"{System.Math.Round(size, 1).ToString("0.#", Globalization.CultureInfo.InvariantCulture)} {units(u)}"
        End Function

        ''' <summary>
        ''' The size of the file as GetFileSize(Long) writes it; an empty string when there is no
        ''' such file.
        ''' </summary>
        Public Function GetFileSize(ByVal filename As String) As String
            If Not File.Exists(filename) Then Return ""
            Return GetFileSize(New FileInfo(filename).Length)
        End Function

        ''' <summary>
        ''' Adds every file and every folder below root (root itself not counted) to the lists,
        ''' walking the whole tree. pattern filters the files ("*.lib"); an empty one takes all.
        ''' </summary>
        Public Sub GetFilesAndDirsRecursively(ByVal root As String, ByRef files As List(Of FileInfo), ByRef folders As List(Of DirectoryInfo), Optional ByVal pattern As String = "")
            If files Is Nothing Then files = New List(Of FileInfo)
            If folders Is Nothing Then folders = New List(Of DirectoryInfo)
            Dim dir As New DirectoryInfo(root)
            If Not dir.Exists Then Return
            files.AddRange(dir.GetFiles(If(String.IsNullOrEmpty(pattern), "*", pattern), SearchOption.AllDirectories))
            folders.AddRange(dir.GetDirectories("*", SearchOption.AllDirectories))
        End Sub

        ''' <summary>
        ''' The files (Item1) and folders (Item2) below root, as GetFilesAndDirsRecursively finds
        ''' them.
        ''' </summary>
        Public Function GetFilesAndDirsRecursively_(ByVal root As String, Optional ByVal pattern As String = "") As Tuple(Of List(Of FileInfo), List(Of DirectoryInfo))
            Dim files As New List(Of FileInfo)
            Dim folders As New List(Of DirectoryInfo)
            GetFilesAndDirsRecursively(root, files, folders, pattern)
            Return Tuple.Create(files, folders)
        End Function

    End Module

    ''' <summary>
    ''' Orders files by their last write time, newest first.
    ''' </summary>
    Public Class FileInfoDateComparerDesc
        Implements IComparer(Of FileInfo)

        Public Function Compare(x As FileInfo, y As FileInfo) As Integer Implements IComparer(Of FileInfo).Compare
            Return y.LastWriteTime.CompareTo(x.LastWriteTime)
        End Function
    End Class

End Namespace
