' Holds one ribbon tab's key, caption, visibility, panel key and sort number, along with an
' ordered list of groups. The constructor hooks the list's AddingNew event so that a group whose
' key is already present raises an exception. Group lookups scan the list linearly by key.
' Disable, Enable and the text dumps pass work down to each group in list order.
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.StringFunctions
Imports VelmeMex.WindowsForms.Toolsets.NCFUtilities

Public Class RibbonTab

    ''' <summary>
    ''' Tab contains Tool. The tool (button) as actual value is stored in the Tool object Property
    ''' of the tool (button).... value of button is only a refletion of that
    ''' </summary>
    ''' <remarks></remarks>

    Private _Key As String
    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    Private _Caption As String
    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property

    Private _Groups As New ExtendedList(Of RibbonGroup)
    ''' <summary>
    ''' Handler for the list's AddingNew event, attached in New. It throws when an existing group
    ''' has the new group's key. The CType also throws if the new object is not a RibbonGroup.
    ''' </summary>
    Private Sub AddingGroup(sender As Object, e As System.ComponentModel.AddingNewEventArgs)
        If _Groups.Count > 0 Then
            For Each g As RibbonGroup In _Groups
                If g.Key = CType(e.NewObject, RibbonGroup).Key Then Throw New Exception("Group " & g.Key & " already exists!")
            Next
        End If
    End Sub
    Public ReadOnly Property Groups As ExtendedList(Of RibbonGroup)
        Get
            Return _Groups
        End Get
    End Property

    ''' <summary>
    ''' Returns the first group whose key matches, or Nothing when none does, so callers must check
    ''' the result before using it.
    ''' </summary>
    Public Function Group(ByVal key As String) As RibbonGroup
        For Each o As RibbonGroup In _Groups
            If o.Key = key Then Return o
        Next
        Return Nothing
    End Function

    Private _Visible As Boolean
    Public Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(value As Boolean)
            _Visible = value
        End Set
    End Property

    ''' <summary>
    ''' panelKey defaults to an empty string. The duplicate-key handler is attached here, before any
    ''' group can be added through AddGroups.
    ''' </summary>
    Public Sub New(key As String, caption As String, Optional panelKey As String = "", Optional Visible As Boolean = True)
        _Key = key
        _Caption = caption
        _Visible = Visible
        _PanelKey = panelKey
        AddHandler _Groups.AddingNew, AddressOf AddingGroup
    End Sub

    ''' <summary>
    ''' Performs the same linear scan as Group, so its result equals Group(GroupKey) IsNot Nothing.
    ''' </summary>
    Public Function ContainsGroup(ByVal GroupKey As String) As Boolean
        For Each t As RibbonGroup In _Groups
            If t.Key = GroupKey Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' For example, caption "Home", key "tabHome" and two groups give "Home (tabHome, 2 groups)".
    ''' </summary>
    Public Overrides Function ToString() As String
        Return _Caption & " (" & _Key & ", " & _Groups.Count & " groups)"
    End Function

    Public ReadOnly Property Contents As String
        Get
            Dim sb As New Text.StringBuilder
            ' Header line indented by six spaces, with the key, the group count and the debug
            ' properties; each group's own Contents follows on its own line.
            sb.AppendLine("      " & _Key & " (" & _Groups.Count & " groups)" & PropertiesDebug)

            For Each t As RibbonGroup In _Groups
                sb.AppendLine(t.Contents)
            Next
            Return sb.ToString
        End Get
    End Property

    Private _PanelKey As String
    Public ReadOnly Property PanelKey As String
        Get
            Return _PanelKey
        End Get
    End Property

    Public ReadOnly Property PropertiesDebug As String
        Get
            Dim l As New List(Of String)
            l.Add("Caption=" & _Caption)
            l.Add("Visible=" & _Visible.ToString)
            Dim t = " (" & Concat(l, ", ") & ")"
            Return t
        End Get
    End Property

    ''' <summary>
    ''' Adds the groups in argument order; if adding one throws, the groups before it stay added and
    ''' the rest are skipped.
    ''' </summary>
    Public Sub AddGroups(ParamArray Groups As RibbonGroup())
        For Each g As RibbonGroup In Groups
            _Groups.Add(g)
        Next
    End Sub

    ''' <summary>
    ''' RibbonTabComparer orders tabs by this number, ascending.
    ''' </summary>
    Private _SortNr As Integer
    Public Property SortNr As Integer
        Get
            Return _SortNr
        End Get
        Set(value As Integer)
            _SortNr = value
        End Set
    End Property

    ''' <summary>
    ''' Disables the tab and all behind
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Disable()

        ' Calls each group's Disable method, whereas Enable below only sets each group's Enabled
        ' flag; neither one changes the tab's Visible value.
        For Each t As RibbonGroup In _Groups
            t.Disable()
        Next
    End Sub

    Public Sub Enable()
        For Each t As RibbonGroup In _Groups
            t.Enabled = True
        Next
    End Sub

    ''' <summary>
    ''' Joins each group's text with new lines and adds no header for the tab itself; a tab with no
    ''' groups yields an empty string.
    ''' </summary>
    Public ReadOnly Property TextualRepresentation As String
        Get
            Dim res = Groups.Select(Function(g) g.TextualRepresentation)
            Return String.Join(Environment.NewLine, res)
        End Get
    End Property
End Class
