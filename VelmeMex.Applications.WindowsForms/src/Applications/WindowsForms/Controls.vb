' Windows Forms helpers that walk control trees, lock input controls, build name-path keys and
' save or restore control values as "Name: value" lines. A settings class stores form sizes and
' locations and splitter distances in an XML file in the app data folder.
' ControlsSettings.LoadSettings uses Controls.GetControls to find SplitContainers and
' GetControlPathKey to name each one, then reads stored distances through the shared instance
' cached by GetSettings. Changes reach the file only when Save is called on that instance.
Imports System.Windows.Forms
Imports Infragistics.Win.UltraWinGrid
Imports System.Drawing

Namespace Applications.WindowsForms
Public Class Controls
    ''' <summary>
    ''' Each call creates a new ToolTip, with delays in milliseconds, and returns it so the caller
    ''' can keep or dispose it. Active is applied after the caption is set.
    ''' </summary>
    Public Shared Function AddToolTip(c As Control, ToolTipCaption As String, Optional AutoPopDelay As Integer = 5000, _
                    Optional InitialDelay As Integer = 1000, Optional ReshowDelay As Integer = 500, _
                    Optional Active As Boolean = True, Optional ShowAlways As Boolean = True) As ToolTip
        Dim tp As New ToolTip()
        tp.AutoPopDelay = AutoPopDelay
        tp.InitialDelay = InitialDelay
        tp.ReshowDelay = ReshowDelay
        tp.ShowAlways = ShowAlways
        tp.SetToolTip(c, ToolTipCaption)
        tp.Active = Active
        Return tp
    End Function

    ''' <summary>
    ''' The label is docked at the top of container. Bringing mainContainer to the front after the
    ''' label gives the Fill control the space the label leaves, because docking lays out front-most
    ''' controls last.
    ''' </summary>
    Public Shared Function AddCaptionLabel(text As String, container As Control, Optional mainContainer As Control = Nothing) As Label
        Dim l As New Label
        With l
            .AutoSize = False
            .Height = 22
            .Text = text
            .TextAlign = ContentAlignment.MiddleCenter
            ' Keeps the container's font family and size but forces regular style.
            .Font = New Font(container.Font, FontStyle.Regular)
            .BackColor = container.BackColor
        End With
        container.Controls.Add(l)
        l.Dock = DockStyle.Top
        l.BringToFront()
        If mainContainer IsNot Nothing Then
            mainContainer.Dock = DockStyle.Fill
            mainContainer.BringToFront()
        End If
        Return l
    End Function

    ''' <summary>
    ''' Depth-first walk that adds BaseControl before its children. Type must match exactly, so
    ''' subclasses are not collected; a Nothing Type collects every control, BaseControl included.
    ''' ret is ByRef, so a caller passing Nothing gets a new list back.
    ''' </summary>
    Public Shared Sub GetControls(BaseControl As Control, Optional Type As Type = Nothing, _
            Optional ByRef ret As List(Of Control) = Nothing, Optional ExcludeControls As ArrayList = Nothing)
        If ret Is Nothing Then ret = New List(Of Control)
        Dim sName As String = BaseControl.Name
        ' The exclusion check runs before any recursion, so an excluded control's whole subtree is
        ' skipped.
        If ExcludeControls IsNot Nothing AndAlso ExcludeControls.Contains(BaseControl) Then Exit Sub
        If Type Is Nothing Then
            ret.Add(BaseControl)
        Else
            If BaseControl.GetType Is Type Then ret.Add(BaseControl)
        End If
        If BaseControl.Controls.Count > 0 Then
            For Each c As Control In BaseControl.Controls
                GetControls(c, Type, ret, ExcludeControls)
            Next
        End If
    End Sub

    ''' <summary>
    ''' Copies the collection in its own order, then sorts by TabIndex for any SortType other than
    ''' ByOrderOfPlacement.
    ''' </summary>
    Public Shared Function GetControls_Sorted(Controls As Control.ControlCollection, SortType As ControlSortMethod) As List(Of Control)
        Dim al As New List(Of Control)
        Dim tmpCtrl As Control
        For Each tmpCtrl In Controls : al.Add(tmpCtrl) : Next
        Select Case SortType
            Case ControlSortMethod.ByOrderOfPlacement
            Case ControlSortMethod.ByTabIndex
        End Select
        Dim ComparisonMethod As New Comparison(Of Control)(AddressOf CompareTabIndex)
        ' List.Sort is not stable, so controls with equal TabIndex may change relative order.
        If SortType <> ControlSortMethod.ByOrderOfPlacement Then al.Sort(ComparisonMethod)
        Return al
    End Function

    ''' <summary>
    ''' Collects names from c up through its parents, skipping empty names but still climbing past
    ''' those controls. For a splitter "split1" in panel "pnl" on form "MainForm", al holds split1,
    ''' pnl, MainForm before Invert and the "_" join.
    ''' </summary>
    Public Shared Function GetControlPathKey(c As Control, Optional TopContainerType As Type = Nothing) As String
        Dim al As New List(Of String)
        Do Until c Is Nothing
            If c.Name <> "" Then al.Add(c.Name)
            If TopContainerType IsNot Nothing Then
                ' Compares the immediate base type, not c's own type. With GetType(Form), the walk
                ' stops at a form class derived directly from Form, after its name is added.
                If TopContainerType Is c.GetType.BaseType Then
                    c = Nothing
                Else
                    c = c.Parent
                End If
            Else
                c = c.Parent
            End If
        Loop
        Return StringFunctions.Concat(TSystem.Collections.Utils.Invert(al), "_")
    End Function

    Public Enum ControlSortMethod
        ByTabIndex = 1
        ByOrderOfPlacement = 2
    End Enum

    ''' <summary>
    ''' Orders controls by ascending TabIndex.
    ''' </summary>
    Private Shared Function CompareTabIndex(c1 As Control, c2 As Control) As Integer
        Return c1.TabIndex.CompareTo(c2.TabIndex)
    End Function

    ''' <summary>
    ''' Gathers SplitContainers of exact type whose Tag text contains "savesize" in any letter case.
    ''' It recurses into every child, matched splitters included, but never tests container itself.
    ''' </summary>
    Public Shared Sub GetSplitters(container As Control, ByRef ret As List(Of SplitContainer))
        If ret Is Nothing Then ret = New List(Of SplitContainer)
        Dim cName As String = container.Name
        For Each ctrl As Control In container.Controls
            If ctrl.GetType Is GetType(SplitContainer) Then
                If ctrl.Tag IsNot Nothing AndAlso ctrl.Tag.ToString.ToLowerInvariant.Contains("savesize") _
                        Then ret.Add(DirectCast(ctrl, SplitContainer))
            End If
            If ctrl.Controls.Count > 0 Then GetSplitters(ctrl, ret)
        Next
    End Sub

    ''' <summary>
    ''' Input controls of six exact types are collected and locked in type order, not tree order.
    ''' ExcludeControls is copied into an ArrayList because that is what GetControls takes.
    ''' </summary>
    Public Shared Sub LockControls(ParentControl As Control, lLock As Boolean, _
                                   Optional ByVal ignoreGrids As Boolean = False, _
                                   Optional ByVal ExcludeControls As Control() = Nothing)
        Dim ec As ArrayList = Nothing
        If ExcludeControls IsNot Nothing Then ec = New ArrayList(New List(Of Control)(ExcludeControls))
        Dim ctrls As New List(Of Control)

        GetControls(ParentControl, GetType(TextBox), ctrls, ec)
        GetControls(ParentControl, GetType(NumericUpDown), ctrls, ec)
        GetControls(ParentControl, GetType(ComboBox), ctrls, ec)
        GetControls(ParentControl, GetType(CheckBox), ctrls, ec)
        GetControls(ParentControl, GetType(RadioButton), ctrls, ec)
        GetControls(ParentControl, GetType(Button), ctrls, ec)
        For Each c As Control In ctrls : LockControl(c, lLock) : Next

        If Not ignoreGrids Then
            Dim grids As New List(Of Control)
            ' Grids are collected without the exclusion list, so excluded controls and their
            ' subtrees do not shield grids from being enabled or disabled.
            GetControls(ParentControl, GetType(UltraGrid), grids)
            For Each grd As Control In grids : grd.Enabled = Not lLock : Next
        End If
    End Sub

    Public Shared Sub LockControl(Control As Control, lLock As Boolean)
        With Control
            ' Select Case True runs the first Case whose condition is True.
            Select Case CBool(True)
                Case .GetType Is GetType(TextBox), .GetType Is GetType(NumericUpDown)
                    Select Case CBool(True)
                        ' A read-only TextBox stays enabled, so its text can still be selected and
                        ' copied.
                        Case .GetType Is GetType(TextBox) : With DirectCast(Control, TextBox) : .ReadOnly = lLock : End With
                        Case .GetType Is GetType(NumericUpDown) : With DirectCast(Control, NumericUpDown) : .ReadOnly = lLock : .Enabled = Not lLock : End With
                    End Select
                    If lLock Then
                        .ForeColor = Color.Blue
                    Else
                        .ForeColor = Color.Black
                    End If
                    ' An explicit white background keeps read-only boxes from turning gray; the
                    ' blue text marks them as locked.
                    .BackColor = Color.White
                Case Else : Control.Enabled = Not lLock
            End Select
        End With
    End Sub

    Public Shared Sub SetLabelInvalid(Label As Label, Invalid As Boolean)
        If Invalid Then
            Label.BackColor = Color.Yellow
            Label.ForeColor = Color.Red
        Else
            ' Reset requires Label.Parent to be set, since the background is taken from it.
            Label.BackColor = Label.Parent.BackColor
            Label.ForeColor = Color.FromArgb(0, 0, 192)
        End If
    End Sub

    ''' <summary>
    ''' TypeOf also matches subclasses, unlike GetControls. Unsupported controls give an empty
    ''' string. NumericUpDown uses N2 with invariant culture, so 1234.567 becomes "1,234.57" and
    ''' loses its third decimal.
    ''' </summary>
    Public Shared Function GetControlValue(control As Control) As String
        If TypeOf control Is RadioButton Then Return $"{control.Name}: {DirectCast(control, RadioButton).Checked}"
        If TypeOf control Is CheckBox Then Return $"{control.Name}: {DirectCast(control, CheckBox).Checked}"
        If TypeOf control Is NumericUpDown Then Return $"{control.Name}: {DirectCast(control, NumericUpDown).Value.ToString("N2", Globalization.CultureInfo.InvariantCulture)}"
        If TypeOf control Is TextBox Then Return $"{control.Name}: {DirectCast(control, TextBox).Text}"
        If TypeOf control Is ComboBox Then Return $"{control.Name}: {DirectCast(control, ComboBox).Text}"
        If TypeOf control Is UltraCombo Then Return $"{control.Name}: {DirectCast(control, UltraCombo).Text}"
        Return String.Empty
    End Function

    ''' <summary>
    ''' Reads lines in the format GetControlValue writes. The empty lines produced by unsupported
    ''' controls are dropped by RemoveEmptyEntries.
    ''' </summary>
    Public Shared Sub SetControlValues(parent As Control, selectedValues As String)
        Dim controls As List(Of Control) = VelmeMex.WindowsForms.General.GetControls(parent)
        For Each selectedValue As String In selectedValues.Split({Environment.NewLine}, System.StringSplitOptions.RemoveEmptyEntries)
            Dim bs As String = selectedValue.Split(":"c)(0).Trim
            ' Only the first colon separates name from value, so "Start: 12:30" restores "12:30"
            ' intact.
            Dim bs2 As String = String.Join(":", selectedValue.Split(":"c).Skip(1)).Trim()
            ' When names repeat, the first control found wins; unknown names are skipped.
            Dim c As Control = controls.FirstOrDefault(Function(g) g.Name = bs)
            If c Is Nothing Then Continue For
            If TypeOf c Is RadioButton Then
                Dim value As Boolean = Boolean.Parse(bs2)
                ' Only True is applied, because checking one radio button unchecks the others in
                ' its group. Boolean.Parse throws on text other than True or False.
                If value = True Then DirectCast(c, RadioButton).Checked = True
            End If
            If TypeOf c Is CheckBox Then DirectCast(c, CheckBox).Checked = Boolean.Parse(bs2)
            ' NumberStyles.Number accepts the group separators written by the N2 format.
            If TypeOf c Is NumericUpDown Then DirectCast(c, NumericUpDown).Value = Decimal.Parse(bs2, Globalization.NumberStyles.Number, Globalization.CultureInfo.InvariantCulture)
            If TypeOf c Is TextBox Then DirectCast(c, TextBox).Text = bs2
            If TypeOf c Is ComboBox Then DirectCast(c, ComboBox).Text = bs2
            If TypeOf c Is UltraCombo Then DirectCast(c, UltraCombo).Text = bs2
        Next
    End Sub

    ''' <summary>
    ''' Joins one line per control, the text that SetControlValues reads back.
    ''' </summary>
    Public Shared Function GetControlValuesMerged(parent As Control) As String
        Return String.Join(Environment.NewLine, GetControlValues(parent))
    End Function

    ''' <summary>
    ''' Deferred iterator: the controls are gathered only when enumeration starts.
    ''' </summary>
    Public Shared Iterator Function GetControlValues(parent As Control) As IEnumerable(Of String)
        Dim controls As List(Of Control) = VelmeMex.WindowsForms.General.GetControls(parent)
        For Each control As Control In controls
            Yield GetControlValue(control)
        Next
    End Function

    Public Shared Iterator Function GetControlValues(controls As IEnumerable(Of Control)) As IEnumerable(Of String)
        For Each control As Control In controls
            Yield GetControlValue(control)
        Next
    End Function
End Class

#Region "Control settings"

Public Class ControlsSettings
    Implements DataTypes.ISerializable
    Private _guid As Guid = Guid.NewGuid

    ''' <summary>
    ''' Loads on the first call and caches the result in a shared field. Later calls return the same
    ''' instance; calling Load directly gives a separate, uncached one.
    ''' </summary>
    Public Shared Function GetSettings() As ControlsSettings
        If _Settings Is Nothing Then _Settings = Load()
        Return _Settings
    End Function

    Private Shared _Settings As ControlsSettings = Nothing

    ''' <summary>
    ''' Reads from the same path that Save writes.
    ''' </summary>
    Public Shared Function Load() As ControlsSettings
        Dim s As New ControlsSettings
        Dim SettingsFilePath As String = GetSettingsFilePath()
        s = Serialization.XMLDeserializer.LoadSettingsFile(Of ControlsSettings)(SettingsFilePath, "Control sizes")
        Return s
    End Function

    Public Shared Function GetSettingsFilePath() As String
        Return Application.Current.Folders.GetAppDataFolder("controlssettings")
    End Function

    Public Shared Sub LoadSettings(f As Control)
        'Restore form size
        If TypeOf f Is Form Then
            Dim frm As Form = DirectCast(f, Form)
            Dim fs As FormSettings = GetSettings.FormSettings(frm.Name)
            If fs IsNot Nothing Then
                frm.Width = fs.Width
                frm.Height = fs.Height
                Dim location As Point = New Point(CInt(fs.Location.X), CInt(fs.Location.Y))
                ' The saved location is applied only if its top-left point lies in some screen's
                ' working area, so a form saved on a monitor that is no longer attached keeps its
                ' default position.
                If IsInsideScreen(location) Then frm.Location = location
            End If
        End If

        'Restore splitter sizes
        Dim l As New List(Of Control)
        ' Every SplitContainer is restored here, not only those tagged "savesize". Keys come from
        ' GetControlPathKey with no top container.
        Controls.GetControls(f, GetType(SplitContainer), l)
        For Each ctrl As Control In l
            Dim s As SplitContainer = DirectCast(ctrl, SplitContainer)
            Dim key As String = Controls.GetControlPathKey(s)
            ' Goes through the default SplitterDistance property, which returns -1 when no entry
            ' exists, so only stored positive values are applied.
            Dim distance As Integer = GetSettings(key)
            ' The SplitterDistance setter throws when the value does not fit the current size. The
            ' exception is swallowed so the remaining splitters are still restored.
            Try
                If distance > 0 Then s.SplitterDistance = distance
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Shared Function IsInsideScreen(p As Point) As Boolean
        For Each currentScreen As Screen In Screen.AllScreens
            If currentScreen.WorkingArea.Contains(p) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Serializable pair of splitter path key and distance. Distance starts at -1, the same value
    ''' the lookup uses for "not stored".
    ''' </summary>
    Public Class SplitterSettings
        Implements DataTypes.ISerializable
        Private _guid As Guid = Guid.NewGuid
        Private _Key As New DataTypes.TString
        Private _Distance As New DataTypes.TInteger(-1, , , , , 1)

        Public Sub New()

        End Sub

        Public Sub New(Key As String, Distance As Integer)
            Me.Key = Key
            Me.Distance = Distance
        End Sub

        Public Property guid As Guid Implements DataTypes.ISerializable.guid
            Get
                Return _guid
            End Get
            Set(value As Guid)
                _guid = value
            End Set
        End Property

        Public Property Key As String
            Get
                Return _Key.Value
            End Get
            Set(value As String)
                _Key.Value = value
            End Set
        End Property

        Public Property Distance As Integer
            Get
                Return _Distance.Value
            End Get
            Set(value As Integer)
                _Distance.Value = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Serializes this whole instance, splitters and forms, to the settings file.
    ''' </summary>
    Public Sub Save()
        Dim FilePath As String = GetSettingsFilePath()
        Serialization.XMLSerializer.SerializeToXml(Me, FilePath)
    End Sub

    Public Property guid As Guid Implements DataTypes.ISerializable.guid
        Get
        End Get
        Set(value As Guid)
        End Set
    End Property

    Private _Splitters As New DataTypes.TList(Of SplitterSettings)
    Private _Forms As New DataTypes.TList(Of FormSettings)

    Private ReadOnly Property Splitters As TSystem.ComponentModel.ExtendedList(Of SplitterSettings)
        Get
            Return _Splitters
        End Get
    End Property

    Private ReadOnly Property Forms As TSystem.ComponentModel.ExtendedList(Of FormSettings)
        Get
            Return _Forms
        End Get
    End Property

    ''' <summary>
    ''' Case-insensitive lookup by key, so "MainForm_split1" matches "mainform_split1". The getter
    ''' returns -1 when the key is absent; the setter adds a new entry or updates the existing
    ''' distance.
    ''' </summary>
    Default Public Property SplitterDistance(key As String) As Integer
        Get
            Dim s As SplitterSettings = Splitters.GetItem(Function(sp) sp.Key.ToLowerInvariant = key.ToLowerInvariant)
            If s IsNot Nothing Then Return s.Distance Else Return -1
        End Get
        Set(value As Integer)
            Dim s As SplitterSettings = Splitters.GetItem(Function(sp) sp.Key.ToLowerInvariant = key.ToLowerInvariant)
            If s Is Nothing Then
                Splitters.Add(New SplitterSettings(key, value))
            Else
                s.Distance = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns Nothing when no entry matches. The setter removes any matching entry and appends
    ''' value, so a replaced entry moves to the end of the list.
    ''' </summary>
    Public Property FormSettings(key As String) As FormSettings
        Get
            Dim s As FormSettings = Forms.GetItem(Function(sp) sp.Key.ToLowerInvariant = key.ToLowerInvariant)
            Return s
        End Get
        Set(value As FormSettings)
            Dim s As FormSettings = Forms.GetItem(Function(sp) sp.Key.ToLowerInvariant = key.ToLowerInvariant)
            If s Is Nothing Then
                Forms.Add(value)
            Else
                Forms.Remove(s)
                Forms.Add(value)
            End If
        End Set
    End Property

End Class

#End Region

End Namespace
