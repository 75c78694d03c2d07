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
        Return New TSystem.Text.Table(Of ConnectionPipe)(GetRiserPipes(building), "Name", "HeightSpan").Stringify()
    End Function

    Function DebugStringWithHeightSpans(pipes As IEnumerable(Of ConnectionPipe)) As String
        ' One line per pipe with no trailing newline; no pipes gives an empty string.
        Return String.Join(Environment.NewLine, pipes.Select(Function(pipe) $"{pipe.Name} {pipe.HeightSpan}"))
    End Function

#End Region

End Module
