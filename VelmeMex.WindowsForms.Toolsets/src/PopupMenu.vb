' Models a drop-down menu tool that owns a list of child tools, a checked flag and a drop-down
' style. The child list is an ExtendedList whose AddedItem event sets each added tool's Parent to
' this menu, which links children back to it. AddSubTool builds Buttons into that list, and Tool
' finds a child by case-insensitive key. Contents prints the menu and its children as an indented
' tree.
Imports System
Imports System.Collections.Generic
Imports System.Text
Imports VelmeMex.TSystem.ComponentModel

Public Class PopupMenu
    Inherits Tool

    Private _Tools As ExtendedList(Of Tool)
    Private _Checked As Boolean
    Private _Style As DropDownStyle = PopupMenu.DropDownStyle.Standard

    Public Sub New(ByVal Key As String,
                   ByVal Caption As String,
                   Optional ByVal Tooltip As String = "",
                   Optional ByVal IconSmall As String = "",
                   Optional ByVal IconLarge As String = "",
                   Optional ByVal Size As ToolSize = ToolSize.Default_)
        MyBase.New(Key, Caption, Tooltip, IconSmall, IconLarge)
        ' Size goes straight into the inherited field; the base constructor receives only key,
        ' caption, tooltip and icons.
        _Size = Size
        _Tools = New ExtendedList(Of Tool)
        ' The handler is attached right after the list is created, before any tool can be added to
        ' it.
        AddHandler _Tools.AddedItem, AddressOf ItemAdded_Handler
    End Sub

    Private Sub ItemAdded_Handler(ByVal sender As IList(Of Tool), ByVal item As Tool)
        item.Parent = Me
    End Sub

    Public ReadOnly Property Tools As IList(Of Tool)
        Get
            Return _Tools
        End Get
    End Property

    Public Function Tool(ByVal key As String) As Tool
        For Each T In _Tools
            ' The first match wins, and keys are lowered with the invariant culture, so of two
            ' keys differing only in case, the later one is never returned.
            If T.Key.ToLowerInvariant = key.ToLowerInvariant Then
                Return T
            End If
        Next
        Return Nothing
    End Function

    Public Overrides ReadOnly Property Contents(Optional ByVal Indent As Integer = 0) As String
        Get
            Dim Builder As New StringBuilder
            ' With Indent 0, a menu "File" holding two tools prints "File (2 tools)". Each child
            ' is asked for its Contents at Indent 3, so a nested menu's own children land at 6.
            Builder.AppendLine(StringFunctions.Space(Indent) + _Key + " (" + CStr(_Tools.Count) + " tools)")
            For Each Tool As Tool In _Tools
                Builder.AppendLine(Tool.Contents(Indent + 3))
            Next
            Return Builder.ToString
        End Get
    End Property

    Public Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(ByVal value As Boolean)
            _Checked = value
        End Set
    End Property

    Public Property Style As DropDownStyle
        Get
            Return _Style
        End Get
        Set(ByVal value As DropDownStyle)
            _Style = value
        End Set
    End Property

    Public Function AddSubTool(ByVal key As String,
                               ByVal Caption As String,
                               ByVal Tooltip As String,
                               ByVal Type As ToolType,
                               ByVal IconSmall As String,
                               ByVal IconLarge As String) As Tool
        ' Only ToolType.Button builds a tool; any other type adds nothing and returns Nothing.
        Select Case Type
            Case ToolType.Button
                Dim b As New Button(key,
                                   Caption,
                                   Tooltip,
                                   IconSmall,
                                   IconLarge,
                                   ToolSize.Default_,
                                   "",
                                   True,
                                   True)
                _Tools.Add(b)
                Return b
            Case Else
                Return Nothing
        End Select
    End Function

    ''' <summary>
    ''' ButtonsOnly and PopupMenuStyle hold the same value, 2, as Standard, so they compare equal to
    ''' it, and a stored Style cannot tell which of these names was set.
    ''' </summary>
    Public Enum DropDownStyle As Integer
        Standard = 2
        Segmented = 3
        SegmentedStateButton = 4
        ''' <summary>Other names: a drop-down of buttons only, or shown as a popup menu, opens as Standard.</summary>
        ButtonsOnly = Standard
        PopupMenuStyle = Standard
    End Enum
End Class
