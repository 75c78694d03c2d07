Imports System.IO

Namespace Global.VelmeMex.FileSystem

    Partial Public Module FileSystem

        ''' <summary>
        ''' The full path of a file deployed with the program: the parts (which may hold "\"
        ''' separators) joined under the folder of the program's entry assembly, or of this
        ''' library when there is none. ("Blocks\Chart", "a.dwg") gives "[program folder]/Blocks/Chart/a.dwg".
        ''' </summary>
        Public Function GetDeployedFile(ByVal ParamArray parts As String()) As String
            Dim entry As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()
            If entry Is Nothing Then entry = System.Reflection.Assembly.GetExecutingAssembly()
            Dim folder As String = Path.GetDirectoryName(entry.Location)
            Return CombinePaths({folder}.Concat(parts).ToArray())
        End Function

    End Module

End Namespace
