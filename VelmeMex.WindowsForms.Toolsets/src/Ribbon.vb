' Holds the tab model of a ribbon: an ordered list of RibbonTab objects, contextual tab
' definitions, tools placed on the right, and the key of the focused tab. Tabs live in an
' ExtendedList whose AddingNew event is handled to reject a tab whose key already exists. Lookups
' scan the lists and return the first key match or Nothing. The visible-tab properties filter on
' each tab's Visible flag, and Enable, Disable and Contents delegate to each tab.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports VelmeMex.TSystem.ComponentModel

Public Class Ribbon

    Private _Tabs As New ExtendedList(Of RibbonTab)
    Private _ContextualTabls As New List(Of ContextualTab)

    Public Sub New()
        AddHandler _Tabs.AddingNew, AddressOf AddingTab
    End Sub

    ''' <summary>
    ''' When the list raises AddingNew, the new object is cast to RibbonTab and its Key is compared
    ''' with each existing tab's Key; a match throws an Exception naming that key.
    ''' </summary>
    Private Sub AddingTab(ByVal sender As Object, ByVal e As System.ComponentModel.AddingNewEventArgs)
        If _Tabs.Count > 0 Then
            For Each Tab As RibbonTab In _Tabs
                If Tab.Key = DirectCast(e.NewObject, RibbonTab).Key Then
                    Throw New Exception("Tab " + Tab.Key + " already exists!")
                End If
            Next
        End If
    End Sub

    Public ReadOnly Property Tabs As IList(Of RibbonTab)
        Get
            Return _Tabs
        End Get
    End Property

    Public ReadOnly Property ContextualTabs As List(Of ContextualTab)
        Get
            Return _ContextualTabls
        End Get
    End Property

    Private _ToolsRight As New List(Of Tool)

    Public ReadOnly Property ToolsRight As List(Of Tool)
        Get
            Return _ToolsRight
        End Get
    End Property

    Public Function ToolRight(ByVal key As String) As Tool
        For Each T As Tool In _ToolsRight
            ' A plain = comparison is used here and in Contains and Tab, unlike the
            ' ToLowerInvariant lookups in the menu and group classes, so under the default binary
            ' Option Compare "Help" does not match "help".
            If T.Key = key Then
                Return T
            End If
        Next
        Return Nothing
    End Function

    Public Function Contains(ByVal TabKey As String) As Boolean
        For Each T As RibbonTab In _Tabs
            If T.Key = TabKey Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function Tab(ByVal tabKey As String) As RibbonTab
        For Each T As RibbonTab In _Tabs
            If T.Key = tabKey Then
                Return T
            End If
        Next
        Return Nothing
    End Function

    Public Function GetTab(ByVal tabKey As String) As RibbonTab
        Return Tab(tabKey)
    End Function

#Region "Focused group / tab"

    ''' <summary>
    ''' Only a tab key string; setting it does not check that such a tab exists.
    ''' </summary>
    Private _FocusedTab As String

    Public Property FocusedTab As String
        Get
            Return _FocusedTab
        End Get
        Set(ByVal value As String)
            _FocusedTab = value
        End Set
    End Property

#End Region

    Public Overrides Function ToString() As String
        ' Counts every tab, visible or not.
        Return "Ribbon (" + CStr(Tabs.Count) + " tabs)"
    End Function

    Public ReadOnly Property Contents As String
        Get
            Dim Builder As New StringBuilder
            ' The header is indented three spaces, and right-side tools are asked for their
            ' Contents at indent 6 so they sit under it.
            Builder.AppendLine("   Ribbon (" + CStr(_Tabs.Count) + " tabs)")
            For Each Tab As RibbonTab In _Tabs
                Builder.AppendLine(Tab.Contents)
            Next
            Builder.AppendLine("   Ribbon tools on the right (" + CStr(_ToolsRight.Count) + " tools)")
            For Each Tool As Tool In _ToolsRight
                Builder.AppendLine(Tool.Contents(6))
            Next
            Return Builder.ToString
        End Get
    End Property

    Public Sub AddContextualTab(ByVal ConTabkey As String,
                                ByVal ConTabCaption As String,
                                ByVal ParamArray TabKeys As String())
        ' The contextual tab and its TabKeys are stored as given, with no check of either against
        ' Tabs or earlier contextual tabs.
        _ContextualTabls.Add(New ContextualTab(ConTabkey, ConTabCaption, TabKeys))
    End Sub

    Public Sub AddTabs(ByVal ParamArray Tabs As RibbonTab())
        For Each Tab As RibbonTab In Tabs
            _Tabs.Add(Tab)
        Next
    End Sub

    Public ReadOnly Property FirstVisibleTab As RibbonTab
        Get
            ' Scans in insertion order, while VisibleTabs sorts with RibbonTabComparer, so this
            ' tab need not be the first entry of VisibleTabs.
            For Each Tab As RibbonTab In _Tabs
                If Tab.Visible Then
                    Return Tab
                End If
            Next
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property VisibleTabs As List(Of RibbonTab)
        Get
            ' A new list is built on every read, so sorting or changing it leaves the ribbon's own
            ' tab order untouched.
            Dim Lst As New List(Of RibbonTab)
            For Each Tab As RibbonTab In _Tabs
                If Tab.Visible Then Lst.Add(Tab)
            Next
            Lst.Sort(New VelmeMex.WindowsForms.Toolsets.RibbonTabComparer)
            Return Lst
        End Get
    End Property

    Public Sub Disable()
        For Each tab As RibbonTab In _Tabs
            tab.Disable()
        Next
    End Sub

    Public Sub Enable()
        For Each tab As RibbonTab In _Tabs
            tab.Enable()
        Next
    End Sub
End Class
