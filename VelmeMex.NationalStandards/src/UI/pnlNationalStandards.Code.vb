Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Localization
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets

Namespace UI
''' <summary>
''' The editor of a national standard: its climate zones (with their locations, maximum U-values,
''' monthly fractions and cold water temperatures), building usages, shading factors and
''' U-equivalent tables. The tree on the left picks a climate zone or a usage; the tabs on the
''' right show it. In Library mode the panel edits the program's library of standards; in Normal
''' mode it shows the standard it is given.
''' </summary>
Partial Public Class pnlNationalStandards

    Public Enum Mode
        Normal
        Library
    End Enum

    ''' <summary>
    ''' standard, location and usage pick what the panel starts on; with Nothing the first standard
    ''' of the program's library is shown, with no zone or usage selected.
    ''' </summary>
    Public Sub New(ByVal units As Units, ByVal mode As Mode, ByVal standard As NationalStandard, ByVal location As WeatherFiles.Location, ByVal usage As BuildingUsage)
        InitializeComponent()

        _Units = units
        _mode = mode
        _prevLocation = location
        _prevUsage = usage
        _HelpTopic = "libraries/national-standards"

        _Controls = New WindowsForms.XControlList(Me, Name, Application.Current.Language, False)

        LibVelmeMex = New NationalStandards.Libraries.NationalStandards(LibraryType.Program, units)
        _std = If(standard, LibVelmeMex.Standards.FirstOrDefault)

        InitializeGrids()
        Localize(Application.Current.Language)
        LoadStandard()
    End Sub

#Region " Data "

    ''' <summary>
    ''' The standard shown by the panel.
    ''' </summary>
    Public ReadOnly Property Standard As NationalStandard
        Get
            Return _std
        End Get
    End Property

    ''' <summary>
    ''' The climate zone selected in the tree, Nothing while none is.
    ''' </summary>
    Public ReadOnly Property SelectedClimateZone As ClimateZone
        Get
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            Return TryCast(MyTree.SelectedNode.Tag, ClimateZone)
        End Get
    End Property

    ''' <summary>
    ''' The building usage selected in the tree, Nothing while none is.
    ''' </summary>
    Public ReadOnly Property SelectedUsage As BuildingUsage
        Get
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            Return TryCast(MyTree.SelectedNode.Tag, BuildingUsage)
        End Get
    End Property

    Private Sub InitializeGrids()
        _XGridLocations = New XGrid(GridLocations, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Name, New String() {"Name", "NameEnglish", "CountryName", "Altitude", "Latitude", "Longitude"}, 1)
        _xGridShading = New XGrid(DBGridShadingFactors, Grids.GridMode.EditOnly, Application.Current.Language, _Controls.Translations, Name, New String() {"Angle", "F_sh_N", "F_sh_NE", "F_sh_E", "F_sh_SE", "F_sh_S", "F_sh_SW", "F_sh_W", "F_sh_NW"}, 1)
        _xUsages = New XGrid(DBGridBuildingUsages, Grids.GridMode.ReadOnly, Application.Current.Language, _Controls.Translations, Name, New String() {"Name", "HoursPerDay", "DaysPerWeek", "MonthsPerYear", "Thita_i_h", "Thita_i_c"}, 1)
        _xUequiv = New XGrid(DBGridUequivTOTEE, Grids.GridMode.EditOnly, Application.Current.Language, _Controls.Translations, Name, New String() {"UFB", "DepthZ", "Dim2", "Dim4", "Dim6", "Dim8", "Dim10", "Dim14", "Dim18", "Dim22", "Dim26", "Dim30"}, 1)
        AddHandler _xGridShading.ChangedData, AddressOf Grid_ChangedData
        AddHandler _xUequiv.ChangedData, AddressOf Grid_ChangedData
    End Sub

    ''' <summary>
    ''' Binds the standard and fills the tree: the climate zones, then the usage categories with
    ''' their usages. The usage or the zone of the location the panel was given is selected.
    ''' </summary>
    Private Sub LoadStandard()
        MyTree.Nodes.Clear()
        cbBuildingUsageCategories.Items.Clear()
        If _std Is Nothing Then Exit Sub

        _Controls.SetDatasource(_std, "Standard")
        picClimateZonesImage.Image = _std.ClimateZonesImage
        _xGridShading.Datasource = _std.ShadingFactors
        _xUequiv.Datasource = _std.UEquivBasementFloorTOTEE

        Dim zonesNode As TreeNode = MyTree.Nodes.Add("ClimateZones", L("Climate zones", "Κλιματικές ζώνες"))
        For Each zone As ClimateZone In _std.ClimateZones.OrderBy(Function(z) z.SortNo)
            Dim n As TreeNode = zonesNode.Nodes.Add(zone.guid.ToString, zone.Name)
            n.Tag = zone
        Next
        Dim usagesNode As TreeNode = MyTree.Nodes.Add("BuildingUsages", L("Building usages", "Χρήσεις κτιρίων"))
        For Each cat As BuildingUsageCategory In _std.BuildingUsageCategories
            cbBuildingUsageCategories.Items.Add(cat)
            Dim catNode As TreeNode = usagesNode.Nodes.Add(cat.guid.ToString, cat.Name)
            catNode.Tag = cat
            For Each usage As BuildingUsage In cat.Usages
                Dim n As TreeNode = catNode.Nodes.Add(usage.guid.ToString, usage.Name)
                n.Tag = usage
            Next
        Next
        MyTree.ExpandAll()

        Dim startTag As Object = _prevUsage
        If startTag Is Nothing AndAlso _prevLocation IsNot Nothing Then startTag = _std.EffectiveClimateZoneOfLocation(_prevLocation)
        If startTag IsNot Nothing Then MyTree.SelectedNode = FindNode(MyTree.Nodes, startTag)
        If cbBuildingUsageCategories.Items.Count > 0 Then cbBuildingUsageCategories.SelectedIndex = 0
    End Sub

    Private Shared Function FindNode(nodes As TreeNodeCollection, tag As Object) As TreeNode
        For Each n As TreeNode In nodes
            If n.Tag Is tag Then Return n
            Dim found As TreeNode = FindNode(n.Nodes, tag)
            If found IsNot Nothing Then Return found
        Next
        Return Nothing
    End Function

    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Select Case True
            Case TypeOf e.Node.Tag Is ClimateZone
                Dim zone As ClimateZone = CType(e.Node.Tag, ClimateZone)
                _Controls.SetDatasource(zone, "ClimateZone")
                _XGridLocations.Datasource = zone.Locations
                tbcClimateZones.BringToFront()
            Case TypeOf e.Node.Tag Is BuildingUsage
                Dim usage As BuildingUsage = CType(e.Node.Tag, BuildingUsage)
                _Controls.SetDatasource(usage, "Usage")
                _Controls.SetDatasource(usage.DHW, "UsageDHW")
                tbcUsages.BringToFront()
            Case TypeOf e.Node.Tag Is BuildingUsageCategory
                cbBuildingUsageCategories.SelectedItem = e.Node.Tag
        End Select
    End Sub

    Private Sub cbBuildingUsageCategories_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbBuildingUsageCategories.SelectedIndexChanged
        Dim cat As BuildingUsageCategory = TryCast(cbBuildingUsageCategories.SelectedItem, BuildingUsageCategory)
        _xUsages.Datasource = If(cat Is Nothing, Nothing, cat.Usages)
    End Sub

    ''' <summary>
    ''' Takes a picture file as the climate zones map of the standard, as one undoable change
    ''' handed to the host.
    ''' </summary>
    Private Sub btnSelectClimateZoneImg_Click(sender As Object, e As EventArgs) Handles btnSelectClimateZoneImg.Click
        If _std Is Nothing OrElse Locked Then Exit Sub
        Using dlg As New OpenFileDialog With {.Filter = "Images|*.png;*.jpg;*.jpeg;*.bmp;*.gif"}
            If dlg.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim img As Image = Image.FromFile(dlg.FileName)
            Dim cmd As New Command(New UndoableChange(_std, "ClimateZonesImage", img, _std.ClimateZonesImage, Nothing, ""), "", Nothing, Nothing)
            ' The host carries the change out through its undo list.
            RaiseEvent DataChanged(cmd, Me)
            picClimateZonesImage.Image = img
        End Using
    End Sub

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    Private Sub Grid_ChangedData(sender As Object, cmd As Command)
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' Outside Library mode the standard is only shown. In Library mode the host decides through
    ''' GenericEvent "CanEditLibraries"; with no reply the library stays read-only.
    ''' </summary>
    Private ReadOnly Property CanEdit As Boolean
        Get
            If _mode <> Mode.Library Then Return False
            Dim arg As Object = Nothing
            RaiseEvent GenericEvent(Me, "CanEditLibraries", arg)
            Return arg IsNot Nothing AndAlso CBool(arg)
        End Get
    End Property

    Private ReadOnly Property Locked As Boolean
        Get
            Return Not CanEdit
        End Get
    End Property

    ''' <summary>
    ''' Saves the library when it may be changed.
    ''' </summary>
    Private Sub SaveChanges()
        If CanEdit Then LibVelmeMex.Save()
    End Sub

#End Region

#Region " Interfaces "

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            Return _HelpTopic
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
        _Controls.Localize(Language)
        For Each grid As XGrid In {_XGridLocations, _xGridShading, _xUsages, _xUequiv}
            grid.CurrentUnits = _Units.GetUnitDescriptions(True)
            grid.Localize(Language, True)
        Next
    End Sub

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolset(Me.Name)
                Dim tab As New RibbonTab("TabLibNationalStandards", "", "", True)
                tab.AddGroups(RibbonGroups.GetLibraryExportGroup(Application.Current.Language, Nothing, False, False, False))
                _Toolset.Ribbon.AddTabs(tab)
            End If
            Return _Toolset
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ToolSet.UpdateToolState(ToolKey, e)
    End Sub

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        If lCtrl AndAlso KeyCode = Keys.S Then SaveChanges()
    End Sub

    ''' <summary>
    ''' "save" saves the library; "columnautofit" fits the columns of the grids. Other commands
    ''' do nothing. Always True.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant
            Case "save"
                SaveChanges()
            Case "columnautofit"
                For Each grid As Infragistics.Win.UltraWinGrid.UltraGrid In {GridLocations, DBGridShadingFactors, DBGridBuildingUsages, DBGridUequivTOTEE}
                    grid.DisplayLayout.PerformAutoResizeColumns(False, Infragistics.Win.UltraWinGrid.PerformAutoSizeType.None, True)
                Next
        End Select
        Return True
    End Function

#End Region

End Class
End Namespace
