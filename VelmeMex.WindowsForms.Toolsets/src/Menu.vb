Imports VelmeMex.StringFunctions

''' <summary>
''' The application (file) menu of the ribbon: its tools on the left, the footer tools at the
''' bottom, and the recent projects listed on the right.
''' </summary>
Public Class Menu

    ''' <summary>
    ''' The live list is returned, so callers add tools directly. Duplicate keys are not rejected.
    ''' </summary>
    Private _Tools As New List(Of Tool)
    Public ReadOnly Property Tools As List(Of Tool)
        Get
            Return _Tools
        End Get
    End Property

    Private _FooterTools As New List(Of Tool)
    Public ReadOnly Property FooterTools As List(Of Tool)
        Get
            Return _FooterTools
        End Get
    End Property

    Private _RecentProjects As New List(Of String)
    ''' <summary>
    ''' Full paths of the recently used project files, newest first.
    ''' </summary>
    Public Property RecentProjects As List(Of String)
        Get
            Return _RecentProjects
        End Get
        Set(value As List(Of String))
            _RecentProjects = value
        End Set
    End Property

    Public Function Contains(key As String) As Boolean
        For Each t As Tool In _Tools
            If t.Key = key Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first tool with a matching key, or Nothing.
    ''' </summary>
    Public Function Tool(key As String) As Tool
        For Each t As Tool In _Tools
            If t.Key = key Then Return t
        Next
        Return Nothing
    End Function

    Public Sub Enable()
        For Each t As Tool In _Tools
            t.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Changes only Enabled; footer tools (such as Exit) stay as they are.
    ''' </summary>
    Public Sub Disable()
        For Each t As Tool In _Tools
            t.Enabled = False
        Next
    End Sub

    Public Overrides Function ToString() As String
        Return "Menu (" & _Tools.Count & " items)"
    End Function

    Public ReadOnly Property Contents As String
        Get
            Dim sb As New System.Text.StringBuilder
            sb.AppendLine("   Menu (" & _Tools.Count & " tools)")
            For Each t As Tool In _Tools
                sb.AppendLine(t.Contents(6))
            Next
            sb.AppendLine("   Menu footer (" & _FooterTools.Count & " tools)")
            For Each t As Tool In _FooterTools
                sb.AppendLine(t.Contents(6))
            Next
            Return sb.ToString
        End Get
    End Property
End Class
