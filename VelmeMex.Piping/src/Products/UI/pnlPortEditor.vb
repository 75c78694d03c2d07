' Edits a list of ModelConnection ports in an Infragistics grid and reports each add, remove or
' cell edit upward as an Undo.Command through the DataChanged event. The constructor wires an
' XControlList and an XGrid, and registers InitiateGridPorts as the grid's layout setup. Assigning
' CurrentPorts rebinds the grid. Ports are handled in pairs: the add tool creates two ports and
' the delete tool removes the active port together with its neighbour by index parity. When a size
' cell is activated, its drop-down list is swapped to match that row's unit system.
Option Strict On
Option Explicit On

Imports VDrawBaseControl
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Localization
Imports VelmeMex, VelmeMex.Undo
Imports VelmeMex.Applications, VelmeMex.Applications.WindowsForms
Imports VelmeMex.Units
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Imaging.ImageManagement

Imports Infragistics.Win.UltraWinGrid
Imports System.Text
Imports VelmeMex.Geometry

Namespace Products.UI
Public Class pnlPortEditor
    Implements IDataChanger, VelmeMex.WindowsForms.ILocalizable, IHasToolSet, IReceivesActions

    ''' <summary>
    ''' Carries an undo command built here or by a child control; the sender is this panel for add
    ''' and remove, and the originating XControl for edits forwarded from children.
    ''' </summary>
    Public Event DataChanged(newData As Undo.Command, sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event DeleteRibbonGroupTools As WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event FocusRibbonTab As WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab
    Public Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset

    Private _title As String = ""
    ''' <summary>
    ''' Default ribbon tab key, always replaced by the constructor argument before the toolset is
    ''' built.
    ''' </summary>
    Private _toolsetTab As String = "TabLibProducts"
    Private _toolset As WindowsForms.Toolsets.Toolset

    Private _units As Units

    ''' <summary>
    ''' Bound list of ports, read as consecutive pairs (indices 0 and 1, 2 and 3, and so on) by
    ''' GetPortSibling.
    ''' </summary>
    Private _currentPorts As IList(Of ModelConnection)
    Private WithEvents _xControls As XControlList
    Private WithEvents _xGridPorts As XGrid
    Private toolVD As System.Windows.Forms.ToolStrip

    Private lChangeByCode As Boolean = False

    Public Sub New(title As String, toolsetTab As String, Units As Units)
        InitializeComponent()

        VelmeMex.WindowsForms.Fonts.SetFont(Me, True)

        _title = title
        _toolsetTab = toolsetTab

        _units = Units

        ' The XControlList must exist before the XGrid is created, because the grid takes its
        ' ResourceManager and Strings returns empty text while it is Nothing.
        _xControls = New XControlList(Me, Me.Name, False)
        _xControls.Localize(VelmeMex.Applications.Application.Current.Language)

        'XGrid
        _xGridPorts = New XGrid(Me.GridPorts, WindowsForms.Infragistics.Grids.GridMode.AddRemoveOnly, VelmeMex.Applications.Application.Current.Language, _xControls.ResourceManager, {"Side", "X", "Y", "Z", "DNViewValue", "ThreadType", "DNViewUnits"}, 1)
        ' The XGrid calls back into InitiateGridPorts to apply the value lists and column styles;
        ' the column keys passed above must match the keys used there and in BeforeCellActivate.
        _xGridPorts.SetInitiateGridMethod(AddressOf InitiateGridPorts)
    End Sub

    Public Sub Localize(Language As String) Implements WindowsForms.ILocalizable.Localize
        _xControls.Localize(Language)
        _xGridPorts.Localize(Language, True)
        ' The caption comes from the title given to the constructor, so it is reapplied after the
        ' grid's own localization.
        Me.GridPorts.Text = Title
    End Sub

    ''' <summary>
    ''' Builds every drop-down list once per layout; each Exists check keeps a repeated call on the
    ''' same layout from adding a second list under the same key. Only the enum lists are bound to
    ''' columns here, while the size lists are attached per cell in GridPorts_BeforeCellActivate.
    ''' </summary>
    Private Sub InitiateGridPorts(layout As UltraGridLayout)

        layout.CaptionVisible = Infragistics.Win.DefaultableBoolean.True
        ' Two header lines leave room for column captions that wrap.
        layout.Bands(0).ColHeaderLines = 2

        'Provide idication (from row selector) for currently active row.
        ' This can be used in conjunction with Dynamics.
        layout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        ' Single row selection keeps ActiveRow as the one port the delete tool acts on.
        layout.Override.SelectTypeRow = SelectType.Single

        'Provide different coloring for the rows in the Grid
        'Refer to Show DataGrid Colors for more information about the grids color
        layout.Override.RowAppearance.BackColor = System.Drawing.Color.MistyRose
        layout.Override.RowAlternateAppearance.BackColor = System.Drawing.Color.AliceBlue

        'ValueList pre-defined values
        Dim vList As Infragistics.Win.ValueList
        If Not layout.ValueLists.Exists("DNSides") Then
            vList = layout.ValueLists.Add("DNSides")
            For Each defList In [Enum].GetValues(GetType(ModelConnection.Sides))
                ' Each item stores the enum value as its data value and the enum name as its
                ' display text, so the cell keeps the enum while showing its name.
                vList.ValueListItems.Add(defList, defList.ToString)
            Next
        End If

        'ValueList pre-defined values
        If Not layout.ValueLists.Exists("DNUnits") Then
            vList = layout.ValueLists.Add("DNUnits")
            For Each defList In [Enum].GetValues(GetType(ModelConnection.PipeDNViewUnits))
                vList.ValueListItems.Add(defList, defList.ToString)
            Next
        End If

        'ValueList pre-defined values
        If Not layout.ValueLists.Exists("ThreadTypes") Then
            vList = layout.ValueLists.Add("ThreadTypes")
            For Each defList In [Enum].GetValues(GetType(ModelConnection.TypeOfThread))
                vList.ValueListItems.Add(defList, defList.ToString)
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("DNSizesList") Then
            vList = layout.ValueLists.Add("DNSizesList")
            For Each DNSize As ModelConnection.FlangeDN In [Enum].GetValues(GetType(ModelConnection.FlangeDN))
                ' Size items are added from the converted size alone, so the item's data value and
                ' display text are the same value.
                vList.ValueListItems.Add(ModelConnection.GetFlangeDN_Diam(DNSize))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("BritishDNSizes") Then
            vList = layout.ValueLists.Add("BritishDNSizes")
            For Each DNSize As ModelConnection.ISO_228 In [Enum].GetValues(GetType(ModelConnection.ISO_228))
                vList.ValueListItems.Add(ModelConnection.GetPipeISO_228_DN(DNSize))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("AmericanThreadSizes") Then
            vList = layout.ValueLists.Add("AmericanThreadSizes")
            For Each DNSize As ModelConnection.ANSI_NPT In [Enum].GetValues(GetType(ModelConnection.ANSI_NPT))
                vList.ValueListItems.Add(ModelConnection.GetPipeANSI_NPT_DN(DNSize))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("MetricThreadSizes") Then
            vList = layout.ValueLists.Add("MetricThreadSizes")
            For Each DNSize As ModelConnection.MetricThreads In [Enum].GetValues(GetType(ModelConnection.MetricThreads))
                vList.ValueListItems.Add(ModelConnection.MetricThreadSizesToString(DNSize))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("CopperODList") Then
            vList = layout.ValueLists.Add("CopperODList")
            For Each DNSize As ModelConnection.Cu_OD In [Enum].GetValues(GetType(ModelConnection.Cu_OD))
                vList.ValueListItems.Add(ModelConnection.GetPipeCu_DN(DNSize))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("PlasticODList") Then
            vList = layout.ValueLists.Add("PlasticODList")
            For Each PlasticOD As ModelConnection.PP_R_OD In [Enum].GetValues(GetType(ModelConnection.PP_R_OD))
                vList.ValueListItems.Add(ModelConnection.GetPipePP_R_DN(PlasticOD))
            Next
        End If

        'ValueList for DNSIteSizes
        If Not layout.ValueLists.Exists("FlexibleODList") Then
            vList = layout.ValueLists.Add("FlexibleODList")
            For Each FlexibleOD As ModelConnection.PEX_OD In [Enum].GetValues(GetType(ModelConnection.PEX_OD))
                vList.ValueListItems.Add(ModelConnection.GetPipePEX_DN(FlexibleOD))
            Next
        End If

        With layout.Bands(0)
            ' Only Side, DNViewUnits and ThreadType get a fixed list; DNViewValue has none here
            ' because its valid sizes depend on the row's DNViewUnits.
            .Columns("Side").Style = ColumnStyle.DropDownList
            .Columns("Side").ValueList = layout.ValueLists("DNSides")

            .Columns("DNViewUnits").Style = ColumnStyle.DropDownList
            .Columns("DNViewUnits").ValueList = layout.ValueLists("DNUnits")

            .Columns("ThreadType").Style = ColumnStyle.DropDownList
            .Columns("ThreadType").ValueList = layout.ValueLists("ThreadTypes")

        End With

    End Sub

    Public ReadOnly Property Title As String
        Get
            Return _title
        End Get
    End Property

    ''' <summary>
    ''' My toolset that defines my tools on the tool pane.
    ''' </summary>
    ''' <returns>The toolset to integrate on the tool pane. If nothing is to be integrated on the tool pane, an empty toolset (Toolset.EmptySet) should be returned.</returns>
    Public ReadOnly Property ToolSet As WindowsForms.Toolsets.Toolset Implements WindowsForms.Toolsets.IHasToolSet.ToolSet
        Get
            ' Built lazily on first access and then cached, so the ports group is added to the
            ' ribbon tab only once.
            If _toolset Is Nothing Then
                _toolset = WindowsForms.Toolsets.Toolset.GetToolset(_toolsetTab,
                                                                    _toolsetTab,
                                                                    "")
                Dim grp As New RibbonGroup("GroupProductPorts", _xControls.GetString("GroupProductPorts"))
                ' Tool keys must equal, ignoring case, the cases handled in Action, or the buttons
                ' do nothing.
                grp.AddTool("AddModelPorts", Strings("Tool_AddModelPorts"), Strings("Tooltip_AddModelPorts"), Tool.ToolType.VisibleToggle, "Products\ports_add_16.png", "Products\ports_add_32.png", Tool.ToolSize.Large, True)
                grp.AddTool("DeleteModelPorts", Strings("Tool_DeleteModelPorts"), Strings("ToolTip_DeleteModelPorts"), Tool.ToolType.VisibleToggle, "Products\ports_remove_16.png", "Products\ports_remove_32.png", Tool.ToolSize.Large, True)

                _toolset.Ribbon.Tab(_toolsetTab).Groups.Add(grp)
            End If
            Return _toolset
        End Get
    End Property

    ''' <summary>
    ''' Resx Files used by this control to localise used strings. <para/>
    ''' </summary>
    ''' <returns>Returns a list of required resx file names. Default is the Resourence of the control itself, which should be the Case always!</returns>
    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    Public Property CurrentPorts As IList(Of ModelConnection)
        Get
            Return _currentPorts
        End Get
        Set(value As IList(Of ModelConnection))
            ' Setting the list immediately rebinds the grid through UpdateControls; assigning
            ' Nothing clears the grid's datasource.
            _currentPorts = value
            UpdateControls()
        End Set
    End Property

    Public ReadOnly Property ActivePort As ModelConnection
        Get
            ' Returns Nothing when no row is active or the active row is not a data row, such as a
            ' header or add row.
            If Me.GridPorts.ActiveRow IsNot Nothing AndAlso Me.GridPorts.ActiveRow.IsDataRow Then
                Return DirectCast(Me.GridPorts.ActiveRow.ListObject, ModelConnection)
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private ReadOnly Property Strings(p1 As String, ParamArray param() As String) As String
        Get
            ' Falls back to an empty string when called before the constructor has created the
            ' XControlList.
            If _xControls IsNot Nothing Then
                Return _xControls.GetMergedString(p1, param)
            Else
                Return ""
            End If
        End Get
    End Property

    ''' <summary>
    ''' No tool state is tracked, so ribbon state changes need no reaction here.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
    End Sub

    Public Sub UpdateControls()
        ' Passes the current list straight to the XGrid; edits made in the grid reach this panel
        ' as ChangedData commands.
        _xGridPorts.Datasource = _currentPorts
    End Sub

    ''' <summary>
    ''' Executes a tool command received from the tool pane. <para/>
    ''' </summary>
    ''' <param name="cmd">Key of the command to execute.</param>
    ''' <param name="arg">Optional argument.</param>
    ''' <returns>Returns True.</returns>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Lower-casing the key makes it match the ribbon tool keys regardless of case; unknown
        ' commands fall through and the method still returns True.
        Select Case cmd.ToLowerInvariant
            Case "addmodelports" : AddModelPorts()
            Case "deletemodelports" : RemoveModelPorts()
        End Select
        Return True
    End Function

    ''' <summary>
    ''' Builds two identical default ports (Axis side, origin coordinates, size value 8, ISO_228
    ''' units, female thread) and wraps both list additions in one Command, so a port pair is added
    ''' as a single change and stays paired by index.
    ''' </summary>
    Public Sub AddModelPorts()
        Dim changes As New List(Of UndoableChange)
        Dim newPort1 As ModelConnection
        newPort1 = New ModelConnection(ModelConnection.Sides.Axis, 0, 0, 0, 8, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Female)
        ' The port list is passed as a non-generic IList because UndoableChange.AddToList takes
        ' that type.
        changes.Add(UndoableChange.AddToList(newPort1, DirectCast(CurrentPorts, IList)))
        Dim newPort2 As ModelConnection
        newPort2 = New ModelConnection(ModelConnection.Sides.Axis, 0, 0, 0, 8, ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.TypeOfThread.Female)
        changes.Add(UndoableChange.AddToList(newPort2, DirectCast(CurrentPorts, IList)))

        'Add undo for each change
        Dim cmd As New Undo.Command(changes)
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    Public Sub RemoveModelPorts()

        ' Acts only on an active data row; with no selection the method does nothing and raises no
        ' event.
        If Me.GridPorts.ActiveRow IsNot Nothing AndAlso Me.GridPorts.ActiveRow.IsDataRow Then
            Dim myPort As ModelConnection = DirectCast(Me.GridPorts.ActiveRow.ListObject, ModelConnection)
            Dim mySibling As ModelConnection = GetPortSibling(myPort)
            ' A port without a sibling is not removed, so removal never breaks the pairing of the
            ' remaining ports.
            If mySibling Is Nothing Then Exit Sub

            Dim changes As New List(Of UndoableChange)
            ' Both removals go into one Command, so undoing restores the pair in a single step.
            changes.Add(UndoableChange.RemoveFromList(myPort, DirectCast(CurrentPorts, IList)))
            changes.Add(UndoableChange.RemoveFromList(mySibling, DirectCast(CurrentPorts, IList)))

            'Add undo for each change
            Dim cmd As New Undo.Command(changes)
            RaiseEvent DataChanged(cmd, Me)
        End If

    End Sub

    ''' <summary>
    ''' Finds the other port of the pair by index parity: for idx 2, (2+1) Mod 2 = 1, so it returns
    ''' index 3; for idx 3, (3+1) Mod 2 = 0, so it returns index 2. Returns Nothing when the port is
    ''' not in CurrentPorts.
    ''' </summary>
    Private Function GetPortSibling(port As ModelConnection) As ModelConnection
        Dim idx As Integer = CurrentPorts.IndexOf(port)
        If idx < 0 Then Return Nothing

        'Get Opposite
        If ((idx + 1) Mod 2) = 0 Then
            Return CurrentPorts(idx - 1)
        Else
            Return CurrentPorts(idx + 1)
        End If

    End Function

    Private Sub _xControls_ControlChangedData(sender As XControl, cmd As Undo.Command) Handles _xControls.ControlChangedData
        ' Child control edits are forwarded unchanged, keeping the child as sender.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub _xGridPorts_ChangedData(sender As XControl, cmd As Command) Handles _xGridPorts.ChangedData
        ' Grid edits arrive already packaged as a Command and are passed on with the grid as
        ' sender.
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub GridPorts_BeforeCellActivate(sender As Object, e As CancelableCellEventArgs) Handles GridPorts.BeforeCellActivate
        ' Non-data rows have no ModelConnection behind them, so only data rows get a list.
        If e.Cell.Row.IsDataRow Then
            Dim prt As ModelConnection = DirectCast(e.Cell.Row.ListObject, ModelConnection)

            ' Runs before the size cell becomes active, so the drop-down shows sizes for the row's
            ' current unit system; for example, a row with Flange units gets DNSizesList. Any unit
            ' value not matched below leaves the cell's existing value list in place.
            If e.Cell.Column.Key = "DNViewValue" Then
                'Set unit accordingly
                Select Case prt.DNViewUnits
                    Case ModelConnection.PipeDNViewUnits.ISO_228
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("BritishDNSizes")
                    Case ModelConnection.PipeDNViewUnits.American_Thread
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("AmericanThreadSizes")
                    Case ModelConnection.PipeDNViewUnits.Flange
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("DNSizesList")
                    Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("CopperODList")
                    Case ModelConnection.PipeDNViewUnits.PP_R_OD
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("PlasticODList")
                    Case ModelConnection.PipeDNViewUnits.PEX
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("FlexibleODList")
                    Case ModelConnection.PipeDNViewUnits.Metric_Thread
                        e.Cell.ValueList = e.Cell.Band.Layout.ValueLists("MetricThreadSizes")
                End Select
            End If
        End If
    End Sub

    ''' <summary>
    ''' Key strokes are accepted but not handled by this panel.
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

End Class
End Namespace
