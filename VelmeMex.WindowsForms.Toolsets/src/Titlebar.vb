Imports VelmeMex.StringFunctions

''' <summary>
''' A titlebar containing tools. In the code, you can access the individual tools by
''' their key. Caption, tooltip etc. can be changed in the code.
''' </summary>
''' <remarks></remarks>
Public Class TitleBar

    ''' <summary>
    ''' The live list is returned, so callers can add tools directly and skip AddTool. Duplicate
    ''' keys are not rejected here.
    ''' </summary>
    Private _Tools As New List(Of Tool)
    Public ReadOnly Property Tools As List(Of Tool)
        Get
            Return _Tools
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return "Titlebar (" & Tools.Count & " items)"
    End Function

    Public Function AddTool(key As String, Caption As String, Tooltip As String, IconSmall As String, IconLarge As String, Optional Visible As Boolean = True, Optional Enabled As Boolean = True) As Tool
        ' Always creates a Button with size Default_ and an empty ButtonGroup, so tools added this
        ' way belong to no exclusive group.
        Dim newtool As New Button(key, Caption, Tooltip, IconSmall, IconLarge, VelmeMex.WindowsForms.Toolsets.Tool.ToolSize.Default_, "", Enabled, Visible)
        _Tools.Add(newtool)
        Return newtool
    End Function

    Public ReadOnly Property Contents As String
        Get
            Dim sb As New System.Text.StringBuilder

            ' The listing numbers tools from 1 and indents them under this header line.
            sb.AppendLine("   Titlebar (" & _Tools.Count & " tools)")
            Dim i As Integer = 1
            For Each t As Tool In _Tools
                sb.AppendLine("      " & i & ". " & t.Key)
                i += 1
            Next
            Return sb.ToString
        End Get
    End Property

    ''' <summary>
    ''' Returns true if the tilebar contains a button with key ButtonKey
    ''' </summary>
    ''' <param name="ButtonKey">Key of the button</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Contains(ButtonKey As String) As Boolean

        For Each t As Tool In _Tools
            If t.Key = ButtonKey Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns a tool by its key
    ''' </summary>
    ''' <param name="key"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function Tool(key As String) As Tool
        ' Returns the first tool with a matching key, or Nothing if none matches. With duplicate
        ' keys the later ones can never be found.
        For Each t As Tool In _Tools
            If t.Key = key Then Return t
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Disables all tools
    ''' </summary>
    Public Sub Disable()
        ' Changes only Enabled. Visible is left as it is.
        For Each t As Tool In _Tools
            t.Enabled = False
        Next
    End Sub

    ''' <summary>
    ''' Enables all tools
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Enable()
        For Each t As Tool In _Tools
            t.Enabled = True
        Next
    End Sub
End Class
