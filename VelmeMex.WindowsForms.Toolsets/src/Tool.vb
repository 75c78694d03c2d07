Imports Infragistics.Win.UltraWinToolbars
Imports VelmeMex.StringFunctions

''' <summary>
''' Base for all tool descriptions. It holds display state only and shows nothing itself.
''' </summary>
Public MustInherit Class Tool

    ''' <summary>
    ''' Key has no public setter. Only derived classes can change _Key after construction.
    ''' </summary>
    Protected _Key As String
    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property

    Protected _Caption As String
    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
        End Set
    End Property

    Protected _Visible As Boolean = True
    Public Property Visible As Boolean
        Get
            Return _Visible
        End Get
        Set(value As Boolean)
            _Visible = value
        End Set
    End Property

    Protected _Enabled As Boolean = True
    Public Property Enabled As Boolean
        Get
            Return _Enabled
        End Get
        Set(value As Boolean)
            _Enabled = value
        End Set
    End Property

    Protected _Tooltip As String
    Public Property Tooltip As String
        Get
            Return _Tooltip
        End Get
        Set(value As String)
            _Tooltip = value
        End Set
    End Property

    Protected _Tag As Object
    Public Property Tag As Object
        Get
            Return _Tag
        End Get
        Set(value As Object)
            _Tag = value
        End Set
    End Property

    Protected _IconSmall As Image
    Public Property IconSmall As Image
        Get
            Return _IconSmall
        End Get
        Set(value As Image)
            _IconSmall = value
        End Set
    End Property

    Protected _IconLarge As Image
    Public Property IconLarge As Image
        Get
            Return _IconLarge
        End Get
        Set(value As Image)
            _IconLarge = value
        End Set
    End Property

    Public Enum ToolType
        Button = 1
        PopupMenu = 2
        ''' <summary>A button that shows or hides something each time it is clicked.</summary>
        VisibleToggle = Button
        ''' <summary>A button shown with its large image: a Button, its size given apart.</summary>
        LargeButtonTool = Button
    End Enum

    Public Enum ToolSize
        ''' <summary>
        ''' Default_ is 0, so a Size field that was never assigned reads as Default_.
        ''' </summary>
        Default_ = 0
        ImageOnly = 1
        Normal = 2
        Large = 3
        ''' <summary>
        ''' Medium in a narrow ribbon group and large where there is room: drawn large.
        ''' </summary>
        MediumAndLarge = Large
        ''' <summary>
        ''' The names callers also use: Default is Default_; Small, Regular and Medium are a
        ''' 16-pixel image with its caption, which the ribbon draws as Normal.
        ''' </summary>
        [Default] = Default_
        Small = Normal
        Regular = Normal
        Medium = Normal
        Small_16 = Normal
        ButtonWithText = Normal
        ''' <summary>A 32-pixel image with its caption below: drawn Large.</summary>
        LargeWithText = Large
        Big32 = Large
        ''' <summary>
        ''' More names the electrical tools use: the ribbon's largest size is Large, so XLarge is Large;
        ''' medium items, with or without their small image, are Normal.
        ''' </summary>
        XLarge = Large
        ExtraLarge = Large
        ''' <summary>A wide button, its image with the caption beside it: drawn Large.</summary>
        Wide = Large
        MediumItem = Normal
        MediumItemSmallImage = Normal
        SmallMedium = Normal
    End Enum

    Protected _Size As ToolSize
    Public Property Size As ToolSize
        Get
            Return _Size
        End Get
        Set(value As ToolSize)
            _Size = value
        End Set
    End Property

    ''' <summary>
    ''' buttons having the same ButtonGroup value are mutually exclusive
    ''' call the tool handler to avoid that two or more are on at the same time!
    ''' </summary>
    ''' <remarks></remarks>
    Protected _ButtonGroup As String = "" 'key

    ''' <summary>
    ''' An empty string means no group. This class does not enforce the exclusivity described above.
    ''' </summary>
    Public Property ButtonGroup As String
        Get
            Return _ButtonGroup
        End Get
        Set(value As String)
            _ButtonGroup = value
        End Set
    End Property

    Protected _IsFirstInGroup As Boolean = False
    Public Property IsFirstInGroup As Boolean
        Get
            Return _IsFirstInGroup
        End Get
        Set(value As Boolean)
            _IsFirstInGroup = value
        End Set
    End Property

    ''' <summary>
    ''' translates to infragistic datamember or
    ''' to datasource
    ''' </summary>
    ''' <remarks></remarks>
    Protected _BindingProperty As String = "" 'e.g. checked -> bindindobject must have a property Checked

    Public Property BindingProperty As String
        Get
            Return _BindingProperty
        End Get
        Set(value As String)
            _BindingProperty = value
        End Set
    End Property

    Protected _BindingObjectName As String = "" 'Name of the bindingobject

    Public Property BindingObjectName As String
        Get
            Return _BindingObjectName
        End Get
        Set(value As String)
            _BindingObjectName = value
        End Set
    End Property

    ''' <summary>
    ''' An empty icon path leaves that image as Nothing. VB string comparison treats Nothing like
    ''' "", so a Nothing path is skipped too.
    ''' </summary>
    Public Sub New(Key As String, Caption As String, Optional Tooltip As String = "",
               Optional IconSmall As String = "", Optional IconLarge As String = "")
        _Key = Key
        _Caption = Caption
        _Tooltip = Tooltip
        If (IconSmall <> "") Then
            _IconSmall = VelmeMex.Imaging.Utils.GetImage(IconSmall)
        End If
        If (IconLarge <> "") Then
            _IconLarge = VelmeMex.Imaging.Utils.GetImage(IconLarge)
        End If
    End Sub

    ''' <summary>
    ''' Copies every field except Parent, which stays Nothing. Icons and Tag are shared references,
    ''' not copies.
    ''' </summary>
    Public Sub New(tool As Tool)
        _Key = tool.Key
        _Caption = tool.Caption
        _Visible = tool.Visible

        _Enabled = tool.Enabled
        _Tooltip = tool.Tooltip
        _Tag = tool.Tag

        _IconSmall = tool.IconSmall
        _IconLarge = tool.IconLarge

        _Size = tool.Size
        _ButtonGroup = tool.ButtonGroup
        _IsFirstInGroup = tool.IsFirstInGroup
        _BindingObjectName = tool.BindingObjectName
        _BindingProperty = tool.BindingProperty
    End Sub

    Public Overrides Function ToString() As String
        Return _Caption & " (" & _Key & ")"
    End Function

    Public ReadOnly Property PropertiesDebug As String
        Get
            Dim l As New List(Of String)
            l.Add("Visible=" & _Visible.ToString)
            l.Add("Enabled=" & _Enabled.ToString)
            l.Add("Caption=" & _Caption)
            l.Add("Tooltip=" & _Tooltip)
            Dim t As String = "Nothing"
            ' The guard prints "Nothing" instead of throwing when no tag is set.
            If Not _Tag Is Nothing Then t = _Tag.ToString
            l.Add("Tag=" & t)
            l.Add("Size=" & _Size.ToString)
            l.Add("ButtonGroup=" & _ButtonGroup)
            l.Add("IsFirstInGroup=" & _IsFirstInGroup.ToString)

            'Special stuff for statebuttons
            If TypeOf Me Is StateButton Then l.Add("Checked = " & CType(Me, StateButton).Checked)
            ' The result is wrapped in " (" and ")" so that Contents can append it directly after
            ' the key.
            Return " (" & Concat(l, ", ") & ")"
        End Get
    End Property

    Public Overridable ReadOnly Property Contents(Optional Indent As Integer = 0) As String
        Get
            Dim res As String = ""
            ' The loop is inclusive, so it writes Indent + 1 spaces. Indent 0 gives one space, and
            ' Indent 3 gives four.
            For i = 0 To Indent
                res &= " "
            Next
            res &= _Key & PropertiesDebug
            Return res
        End Get
    End Property

    ''' <summary>
    ''' No constructor sets Parent, and the copy constructor does not copy it.
    ''' </summary>
    Public Parent As Tool
End Class
