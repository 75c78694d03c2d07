' Loads Infragistics application style (.isl) files from a Themes folder beside the executing
' assembly, either by name or by stepping through the folder's files. NextTheme keeps its position
' in a shared index between calls.
Imports Infragistics.Win.AppStyling

Public Class Theming
    Public Shared Sub SetTheme(islFilename As String)
        ' islFilename should be without path, but it can have trailing ".isl".

        Dim currentDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim themesDir As String = System.IO.Path.Combine(currentDir, "Themes")
        Dim fullname As String = System.IO.Path.Combine(themesDir, islFilename)

        ' The check ignores case, so "Dark" becomes "Dark.isl" while "Dark.ISL" is kept as given.
        If Not fullname.ToLowerInvariant.EndsWith(".isl") Then
            fullname &= ".isl"
        End If

        StyleManager.Load(fullname)
    End Sub

    ''' <summary>
    ''' Starts at -1 so that the first NextTheme call loads the file at position 0.
    ''' </summary>
    Private Shared index As Integer = -1

    Public Shared Function NextTheme() As String
        index += 1

        Dim currentDir As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim themesDir As String = System.IO.Path.Combine(currentDir, "Themes")

        ' Every file in the folder is taken, whatever its extension.
        Dim files() As System.IO.FileInfo = (New System.IO.DirectoryInfo(themesDir)).GetFiles()
        ' Wraps around: with three files, successive calls load positions 0, 1, 2, then 0 again.
        If Not index < files.Length Then
            index = 0
        End If

        Dim filename As String = files(index).Name
        Dim fullname As String = files(index).FullName

        StyleManager.Load(fullname)

        Return filename
    End Function
End Class
