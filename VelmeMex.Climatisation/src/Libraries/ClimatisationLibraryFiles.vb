Imports VelmeMex.Applications

Namespace Libraries
    ''' <summary>
    ''' Where the climatisation libraries lie: csv files (";" separated, a header line first, the
    ''' columns in the order of the item's properties) in the program's libraries folder.
    ''' </summary>
    Friend Module ClimatisationLibraryFiles
        ''' <summary>
        ''' The items of the library file, or none when the program has no such file.
        ''' </summary>
        Public Function Load(Of T As New)(fileName As String) As List(Of T)
            Dim path = Application.Current.Folders.StartupPath("libraries", fileName)
            If Not IO.File.Exists(path) Then Return New List(Of T)
            Dim params = VelmeMex.Libraries.ImportParameters.GetDefault()
            ' The files are written with a point as the decimal separator.
            params.NumberFormat = Globalization.CultureInfo.InvariantCulture
            Return New VelmeMex.Libraries.Importer(params).Import(Of T)(path).ToList
        End Function
    End Module
End Namespace
