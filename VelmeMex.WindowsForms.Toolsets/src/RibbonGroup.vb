' Models a group of tools inside a ribbon tab: a key, caption, dialog-button key, a tool list,
' visibility, enabled state and layout direction. Tools enter through the list-taking constructor,
' the AddTool overloads or AddTools. They are read back by case-insensitive key, by option group
' among OptionButton entries, or as text. Setting Enabled cascades to every tool, while Visible
' and the other properties are plain stored values.
Imports System
Imports System.Collections.Generic
Imports System.Text

Public Class RibbonGroup
    Private _Key As String
    Private _Caption As String
    Private _DialogButtonKey As String
    Private _Tools As New List(Of Tool)
    Private _Visible As Boolean = True
    Private _Enabled As Boolean = True

    Public Sub New(ByVal Key As String)
        _Key = Key
        _Caption = ""
        _DialogButtonKey = ""
    End Sub

    Public Sub New(ByVal Key As String,
                   ByVal Caption As String)
        _Key = Key
        _Caption = Caption
        _DialogButtonKey = ""
    End Sub

    Public Sub New(ByVal Key As String,
                   ByVal Caption As String,
                   ByVal Tools As List(Of Tool))
        ' The passed list becomes the backing list itself, so the caller and the group share later
        ' changes.
        _Tools = Tools
        _Key = Key
        _Caption = Caption
        _DialogButtonKey = ""
    End Sub

    Public ReadOnly Property Tools As List(Of Tool)
        Get
            Return _Tools
        End Get
    End Property

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    ''' <summary>
    ''' The infrastructure (discipline) whose tools the group holds, e.g. "Power" or
    ''' "Communications"; empty for a group of no one discipline.
    ''' </summary>
    Public Property InfraOwner As String = ""

    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(ByVal value As String)
            _Caption = value
        End Set
    End Property

    Public Property DialogButtonKey As String
        Get
            Return _DialogButtonKey
        End Get
        Set(ByVal value As String)
            _DialogButtonKey = value
        End Set
    End Property

    Public Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(ByVal value As Boolean)
            _Visible = value
        End Set
    End Property

    Public Property Enabled As Boolean
        Get
            Return _Enabled
        End Get
        Set(ByVal value As Boolean)
            _Enabled = value
            ' Every tool is overwritten, so a tool disabled on its own earlier becomes enabled
            ' again when the group is set True.
            For Each tool In _Tools
                tool.Enabled = value
            Next
        End Set
    End Property

    Public Enum LayoutDirection
        Vertical
        Horizontal
    End Enum

    ''' <summary>
    ''' Left unset, the field holds 0, which is Vertical.
    ''' </summary>
    Private _ToolsLayoutDirection As LayoutDirection
    Public Property ToolsLayoutDirection As LayoutDirection
        Get
            Return _ToolsLayoutDirection
        End Get
        Set(ByVal value As LayoutDirection)
            _ToolsLayoutDirection = value
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _Caption + " (" + _Key + ", " + CStr(_Tools.Count) + " tools)"
    End Function

    Public ReadOnly Property Contents As String
        Get
            Dim Builder As New StringBuilder
            ' The header is indented nine spaces and each tool line twelve, with each tool's own
            ' Contents requested at indent 0.
            Builder.AppendLine("         " + _Key + " (" + CStr(_Tools.Count) + " tools)" + PropertiesDebug)
            For Each Tool As Tool In _Tools
                Builder.AppendLine("            " + Tool.Contents(0))
            Next
            Return Builder.ToString
        End Get
    End Property

    Public ReadOnly Property PropertiesDebug As String
        Get
            Dim PropertyValueList As New List(Of String)
            PropertyValueList.Add("Caption=" + _Caption)
            PropertyValueList.Add("Visible=" + _Visible.ToString)
            ' The entries are handed to StringFunctions.Concat with ", ", and the result is
            ' wrapped in " (" and ")" to follow the tool count in Contents.
            Dim Result = " (" + StringFunctions.Concat(PropertyValueList, ", ") + ")"
            Return Result
        End Get
    End Property

    Public Function AddTool(ByVal Key As String,
                            ByVal Caption As String,
                            ByVal Tooltip As String,
                            ByVal ToolType As Tool.ToolType,
                            ByVal IconSmall As String,
                            ByVal IconLarge As String,
                            Optional ByVal Size As Tool.ToolSize = Tool.ToolSize.Default_,
                            Optional ByVal Enabled As Boolean = True) As Tool
        Dim t As Tool
        Select Case ToolType
            Case Tool.ToolType.Button
                t = New Button(Key,
                               Caption,
                               Tooltip,
                               IconSmall,
                               IconLarge,
                               Size,
                               "",
                               True,
                               True)
                t.Enabled = Enabled
            Case Else
                ' Any non-Button type gives Nothing. That Nothing is returned but is not
                ' added to Tools.
                t = Nothing
        End Select
        ' Nothing is filtered out here, so this overload never puts a null into Tools.
        If t IsNot Nothing Then _Tools.Add(t)
        Return t
    End Function

    Public Sub AddTool(ByVal t As Tool)
        ' No null or duplicate-key check; the tool is appended as given, with its Enabled left as
        ' is.
        _Tools.Add(t)
    End Sub

    Public Sub AddTools(ByVal ParamArray tools() As Tool)
        tools.ToList.ForEach(Sub(t) _Tools.Add(t))
    End Sub

    Public Function OptionButtons(ByVal OptionGroup As String) As List(Of OptionButton)
        Dim List As New List(Of OptionButton)
        For Each Tool In Tools
            ' Exact type match: an instance of a class derived from OptionButton is skipped, as is
            ' every other tool type.
            If Tool.GetType Is GetType(OptionButton) Then
                Dim optBtn As OptionButton = DirectCast(Tool, OptionButton)
                If OptionGroup = optBtn.OptionGroup Then
                    List.Add(optBtn)
                End If
            End If
        Next
        Return List
    End Function

    Public Function CheckedOptionButton(ByVal OptionGroup As String) As OptionButton
        For Each Tool In Tools
            If Tool.GetType Is GetType(OptionButton) Then
                Dim optBtn As OptionButton = DirectCast(Tool, OptionButton)
                ' Returns the first checked button of the group in list order; later checked ones
                ' are never returned, and with none checked the result is Nothing.
                If OptionGroup = optBtn.OptionGroup AndAlso optBtn.Checked Then
                    Return optBtn
                End If
            End If
        Next
        Return Nothing
    End Function

    Public Function GetTool(ByVal key As String) As Tool
        For Each Tool In Tools
            ' Same case-insensitive first-match rule as the menu lookup; key must not be Nothing.
            If Tool.Key.ToLowerInvariant = key.ToLowerInvariant Then
                Return Tool
            End If
        Next
        Return Nothing
    End Function

    Public Sub Disable()
        For Each Tool In _Tools
            ' Only the tools change; the group's own _Enabled stays as it was, so Enabled can
            ' still read True after Disable.
            Tool.Enabled = False
        Next
    End Sub

#Region "ToString"

    Public ReadOnly Property TextualRepresentation As String
        Get
            ' Hidden tools are dropped before mapping, and the rest are joined with the platform
            ' newline, so an empty or all-hidden group yields an empty string.
            Return String.Join(Environment.NewLine,
                               Me.Tools.
                               Where(Function(t) t.Visible).
                               Select(Function(t) GetToolTextualRepresentation(t)))
        End Get
    End Property

    Private Function GetToolTextualRepresentation(ByVal tool As Tool) As String
        Dim Result = tool.Key
        ' A non-blank caption wins and carries no disabled mark. A disabled tool with Key "Save"
        ' and Caption "" gives "Save [Disabled]"; with Caption "Save file" it gives just "Save
        ' file".
        If Not String.IsNullOrWhiteSpace(tool.Caption) Then
            Return tool.Caption
        Else
            If Not tool.Enabled Then Result &= " [Disabled]"
            Return Result
        End If
    End Function

#End Region

End Class
