' Adds piping-project text to the building snapshot. Pipe route and connection pipe debug strings
' are fixed when the snapshot is built, while ToStringTabulated reads the project again each time
' it is called. ToString lays the fixed strings out as titled sections framed by dashes.
' ToStringTabulated gives counted tables of elements, routes and connection pipes.
Imports System.Text
Imports VelmeMex.Architectural.Tests
Imports VelmeMex.Piping.Elements


Namespace Tests

Public Class ProjectSnapshot
    Inherits Snapshot

    ''' <summary>
    ''' Kept so the tabulated methods read the project's current routes and pipes, unlike the string
    ''' fields filled in the constructor.
    ''' </summary>
    Private project As IProjectWithPiping
    Public ReadOnly PipeRoutesString As String
    Public ReadOnly ConnectionPipesString As String
    Public ProjectTreeTextualRepresentation As String

    Public Sub New(project As IProjectWithPiping)
        MyBase.New(project.Building)
        Me.project = project
        Const EOL As String = vbCrLf
        ' One route per line; a project without routes gives an empty string.
        PipeRoutesString = String.Join(EOL, project.PipeRoutes.Select(Function(r) r.DebugString))
        Dim allconnpipes = project.Building.Elements.OfType(Of ConnectionPipe).ToList
        ConnectionPipesString = String.Join(EOL, allconnpipes.Select(Function(p) p.DebugStringN3))
    End Sub

    Private Function GetElementsTabulated() As String
        ' With no elements, only the count header line appears for this section.
        If Not Elements.Any Then Return String.Empty
        Dim tbl = New TSystem.Text.Table(Of Architectural.Elements.Element)(Elements, "Name", "TypeName", "Floor")
        Return tbl.Stringify()
    End Function

    Private Function GetPipeRoutesTabulated() As String
        If Not project.PipeRoutes.Any Then Return String.Empty
        ' Four column headers are renamed for output: TwinName becomes Twin, FromElement becomes
        ' From, ToElement becomes To, and G_loop becomes G [l/h].
        Dim tbl = New TSystem.Text.Table(Of PipeRoute)(project.PipeRoutes, "Name", "PipeFluid", "FromElement", "ToElement", "PipeNames", "TwinName", "G_loop") _
            .WithNewColumnHeader("TwinName", "Twin") _
            .WithNewColumnHeader("FromElement", "From") _
            .WithNewColumnHeader("ToElement", "To") _
            .WithNewColumnHeader("G_loop", "G [l/h]")
        Return tbl.Stringify()
    End Function

    Private Function GetPipesTabulated() As String
        Dim allconnpipes = project.Building.Elements.OfType(Of ConnectionPipe).ToList
        Return ConnectionPipe.Tabulate(allconnpipes)
    End Function

    Function ToStringTabulated() As String
        Dim sb As New StringBuilder
        Dim sep As String = New String("-"c, 50)
        sb.AppendLine($"Building elements ({Elements.Count})")
        sb.Append(GetElementsTabulated())
        ' Two line breaks separate each section from the next.
        sb.AppendLine : sb.AppendLine
        sb.AppendLine($"Pipe routes ({project.PipeRoutes.Count})")
        sb.Append(GetPipeRoutesTabulated())
        sb.AppendLine : sb.AppendLine

        sb.AppendLine($"Connection pipes ({project.Building.Elements.OfType(Of ConnectionPipe).Count})")
        sb.Append(GetPipesTabulated())
        sb.AppendLine : sb.AppendLine

        ' Trim drops the blank lines left after the last section.
        Return sb.ToString.Trim
    End Function

    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder
        Dim sep As String = New String("-"c, 50)
        Dim add_component = Sub(title As String, contents As String)
                                ' vbCrLf, not AppendLine: the text's line breaks (and the two characters dropped below)
                                ' are CR LF on every platform.
                                sb.Append(sep & vbCrLf)
                                sb.Append(title & vbCrLf)
                                sb.Append(sep & vbCrLf)
                                sb.Append(contents & vbCrLf)
                                sb.Append(vbCrLf)
                            End Sub
        add_component("Element names", ElementNames)
        add_component("Pipe routes", PipeRoutesString)
        add_component("Connection pipes", ConnectionPipesString)
        Dim result As String = sb.ToString
        ' The built text ends with two CR LF pairs; dropping two characters leaves the last
        ' section's contents followed by a single CR LF.
        Return result.Substring(0, result.Length - 2)
    End Function

End Class
End Namespace
