Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Heating.Elements
Imports VelmeMex.TSystem.Collections
Imports VelmeMex.TSystem.Text

Public Module BuildingExtensions

#Region " Riser pipes "

    ''' <summary>
    ''' The query is lazy and runs again on each enumeration. A building with no riser pipes gives
    ''' an empty sequence.
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Function GetRiserPipes(building As Building) As IEnumerable(Of ConnectionPipe)
        Return building.Elements.
                OfType(Of ConnectionPipe)().
                Where(Function(pipe) pipe.IsRiser)
    End Function

    <System.Runtime.CompilerServices.Extension>
    Function GetRiserPipesTabulated(building As Building) As String
        Return GetRiserPipes(building).Tabulate({"Name", "HeightSpan"}, Nothing)
    End Function

    ''' <summary>
    ''' The items as a text table, one column per named property (every public property when no
    ''' names are given), laid out with the options (the default ones when Nothing).
    ''' </summary>
    <System.Runtime.CompilerServices.Extension>
    Function Tabulate(Of T)(items As IEnumerable(Of T), propertyNames As String(), options As StringTabulationOptions) As String
        Return New Table(Of T)(items, propertyNames).Stringify(options)
    End Function

    Function DebugStringWithHeightSpans(pipes As IEnumerable(Of ConnectionPipe)) As String
        ' One line per pipe with no trailing newline; no pipes gives an empty string.
        Return String.Join(Environment.NewLine, pipes.Select(Function(pipe) $"{pipe.Name} {pipe.HeightSpan}"))
    End Function

#End Region

End Module
