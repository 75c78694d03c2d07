' Shows a dialog for choosing a weather location from one of two weather libraries, either just to
' pick a city or, with checkboxes, to choose which kinds of data to copy. The constructor builds
' both libraries, sets the mode, wraps the grid, localizes and then fills a tree of library,
' region and country nodes. Selecting a tree node loads the matching locations into the grid.
' Activating a data row enables OK, and in SelectCity mode a double-click on a data row clicks OK.
' Callers read SelectedLocation and the Copy flags once the dialog closes.
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Infragistics.Grids
Imports VelmeMex.Libraries
Imports VelmeMex.WeatherFiles.Libraries
Imports VelmeMex.Applications
Imports VelmeMex.Models
Imports VelmeMex.Imaging

Namespace UI
Public Class frmSelectLibWeatherFiles
    Implements ILocalizable

#Region "Component Definitions"

    ''' <summary>
    ''' Holds the form's translations and control bindings; Strings and Localize read it, and the
    ''' country node handler binds data through it.
    ''' </summary>
    Dim _Controls As XControlList
    Dim _Language As String
    Dim _Units As Units
    ''' <summary>
    ''' Each root tree node carries one of these two libraries in its Tag, and GetNodeLibrary finds
    ''' it again from any descendant node.
    ''' </summary>
    Dim LibVelmemex As WeatherFiles.Libraries.WeatherFiles
    Dim LibUser As WeatherFiles.Libraries.WeatherFiles

    ''' <summary>
    ''' Valid values: SelectCity, SelectDataToCopy
    ''' </summary>
    Dim _selectMode As SelectMode


    ''' <summary>
    ''' Locations select grid
    ''' </summary>
    Dim _XGridLocations As XGrid

    ''' <summary>
    ''' Looks up a merged localized string. If _Controls has not been created yet, it returns the
    ''' key followed by " not found", so "Title_SelectCity" would give "Title_SelectCity not found".
    ''' </summary>
    Private ReadOnly Property Strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            Return If(_Controls IsNot Nothing, _Controls.GetMergedString(p1, param), p1 & " not found")
        End Get
    End Property
    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property


#End Region
#Region "Properties"


    ''' <summary>
    ''' Every datasource that MyTree_AfterSelect assigns is a list of Location, so the active row's
    ''' ListObject can be cast directly; with no active row the result is Nothing.
    ''' </summary>
    Public ReadOnly Property SelectedLocation As Location
        Get
            If GridLocations.ActiveRow Is Nothing Then Return Nothing
            Return CType(GridLocations.ActiveRow.ListObject, Location)
        End Get
    End Property
    ''' <summary>
    ''' These flags just mirror the checkboxes. SetPanelMode clears them only in SelectDataToCopy
    ''' mode, so in SelectCity mode they keep their designer values.
    ''' </summary>
    Public ReadOnly Property CopySummerDesignConditions As Boolean
        Get
            Return checkSummerDesignConditions.Checked
        End Get
    End Property
    Public ReadOnly Property CopyWinterDesignConditions As Boolean
        Get
            Return checkWinterDesignConditions.Checked
        End Get
    End Property
    Public ReadOnly Property CopyWeatherFile As Boolean
        Get
            Return checkWeatherFile.Checked
        End Get
    End Property
    Public ReadOnly Property CopyMeanMonthlyTemperatures As Boolean
        Get
            Return checkMonthlyMeanThemperatures.Checked
        End Get
    End Property
    Public ReadOnly Property CopyMeanMonthlyRadiations As Boolean
        Get
            Return checkMonthlyMeanRadiations.Checked
        End Get
    End Property
    ''' <summary>
    ''' The steps run in this order for a reason. _Controls must exist before SetPanelMode builds
    ''' the title, and InitializeGrids must run before Localize, which uses _XGridLocations.
    ''' LoadMyTree comes last because selecting the first node fills the grid. When units is
    ''' Nothing, a default Units instance is used.
    ''' </summary>
    Public Sub New(ByVal selectMode As SelectMode, Optional ByVal units As Units = Nothing)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Fonts.SetFont(Me, True)
        _Language = Applications.Application.Current.Language
        If units Is Nothing Then units = New Units
        _Units = units
        LibVelmemex = New Libraries.WeatherFiles(LibraryType.Velmemex, _Units)
        LibUser = New Libraries.WeatherFiles(LibraryType.User, _Units)
        Me.Icon = Utils.GetIcon("Common\weather.png", -1)
        ' OK stays disabled until GridLocations_AfterRowActivate sees an active data row.
        Me.btnOK.Enabled = False
        _Controls = New XControlList(Me, Name, _Language, False)
        SetPanelMode(selectMode)
        InitializeGrids()
        Localize(_Language)
        LoadMyTree()
    End Sub
    ''' <summary>
    ''' The title key is built from the enum member name, so SelectDataToCopy looks up
    ''' "Title_SelectDataToCopy".
    ''' </summary>
    Private Sub SetPanelMode(ByVal Mode As SelectMode)
        _selectMode = Mode
        Me.Text = Strings("Title_" & _selectMode.ToString)
        Select Case Mode
            Case SelectMode.SelectCity
                MyTree.CheckBoxes = False
                ' In city mode the second split panel is hidden, so only the tree and grid are
                ' shown.
                Me.splitSelect.Panel2Collapsed = True

            Case SelectMode.SelectDataToCopy
                MyTree.CheckBoxes = False
                Me.splitSelect.Panel2Collapsed = False
                ' In copy mode every checkbox starts cleared, so each Copy flag stays False until
                ' the user ticks it.
                checkMonthlyMeanRadiations.Checked = False
                checkMonthlyMeanThemperatures.Checked = False
                checkSummerDesignConditions.Checked = False
                checkWeatherFile.Checked = False
                checkWinterDesignConditions.Checked = False
        End Select
    End Sub
    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize
        _Language = Language
        ' Unit labels are switched to project units first. The controls then get one form of the
        ' unit descriptions and the grid gets the other (True).
        Applications.WindowsForms.UnitsFunctions.ChangeUnitLabelsToProjectUnits(_Units, Me)
        _Controls.CurrentUnits = _Units.GetUnitDescriptions(False)
        _Controls.Localize(Language)

        _XGridLocations.CurrentUnits = _Units.GetUnitDescriptions(True)
        _XGridLocations.Localize(Language, True)

    End Sub

    Private Sub InitializeGrids()
        ' Columns are chosen once here, comparing the language to "greek" without regard to case;
        ' any other language gets the English columns. A later Localize call with another language
        ' does not swap them.
        Dim nameColumn As String = If(_Language.ToLowerInvariant() = "greek", "Name", "NameEnglish")
        Dim locationColumn As String = If(_Language.ToLowerInvariant() = "greek", "Location", "LocationEnglish")

        _XGridLocations = New WindowsForms.XGrid(GridLocations, GridMode.ViewSelect, _Language, _Controls.Translations, Name,
                                                    New String() {nameColumn, locationColumn, "Climatezone", "LatitudeString", "LongitudeString", "Altitude",
                                                    "SummerDesignDefined", "WinterDesignDefined", "MonthMeanTemperaturesDefined",
                                                    "WeatherFileDefined", "MonthlyRadiationDefined", "MadeBy", "Source"}, 1)
        _XGridLocations.ShowSymbols = False
        ' InitiateGridLocations is registered as the layout callback for this grid.
        _XGridLocations.SetInitiateGridMethod(New XGrid.InitiateGridLayout(AddressOf InitiateGridLocations))

    End Sub


#End Region
#Region "Navigation Tree functions"
    ''' <summary>
    ''' Builds the tree recursively. With no node, it creates the image list and the two library
    ''' roots. With a node, it clears that node's children and adds them according to its Tag: a
    ''' library gets regions, and a region gets countries. A country Tag matches no case, so
    ''' recursion stops there.
    ''' </summary>
    Private Sub LoadMyTree(Optional ByVal mNode As Object = Nothing)
        Dim tnode As TreeNode = CType(mNode, TreeNode)
        If tnode Is Nothing Then

            Dim MyImageList As New ImageList
            MyImageList.ColorDepth = ColorDepth.Depth32Bit

            'Use high Resolution Images:
            With MyImageList
                .Images.Add("World", Utils.GetImage("Common\Globe1_16x16.png"))
                .Images.Add("WorldLocked", Utils.GetImage("Common\GlobeLocked16.png"))
                .Images.Add("City", Utils.GetImage("Common\company_16x16.png"))
                .Images.Add("CityLocked", Utils.GetImage("Common\company_locked_16x16.png"))
                .Images.Add("Weather", Utils.GetImage("Common\weather.png"))
                .Images.Add("NewCountry", Utils.GetImage("Flags\Countries\generic_flag.png"))
                ' Adds image keys Month1 through Month12.
                For m = 1 To 12
                    .Images.Add($"Month{m}", Utils.GetImage($"WeatherFiles\day{m}.png"))
                Next
            End With
            MyTree.Nodes.Clear()
            MyTree.ImageList = MyImageList
            'Lock Velmemex items
            Dim velmeMexNode As TreeNode = MyTree.Nodes.Add("R:" & CInt(LibraryType.Velmemex), "VelmeMex", "WorldLocked", "WorldLocked")
            velmeMexNode.Tag = LibVelmemex
            LoadMyTree(velmeMexNode)
            velmeMexNode.Expand()
            ' Setting SelectedNode raises AfterSelect at once, so the grid opens showing every
            ' VelmeMex location, before the user library node exists.
            MyTree.SelectedNode = velmeMexNode

            ' The user root is added after the VelmeMex root has already been selected, so it
            ' starts with no selection.
            Dim UserNode As TreeNode = MyTree.Nodes.Add("R:" & CInt(LibraryType.User), Strings("MyTree_User"), "World", "World")
            UserNode.Tag = LibUser
            LoadMyTree(UserNode)
            UserNode.Expand()

            Exit Sub
        End If
        ' Clearing first means reloading a node replaces its children instead of duplicating them.
        tnode.Nodes.Clear()
        Select Case True
            Case TypeOf tnode.Tag Is WeatherFiles.Libraries.WeatherFiles
                Dim SelectedLibrary As Libraries.WeatherFiles = GetNodeLibrary(tnode)
                Dim iconName As String = If(SelectedLibrary.Type = LibraryType.Velmemex, "WorldLocked", "World")
                For Each regionItem As Models.Category In SelectedLibrary.Regions
                    Dim nodeText As String = If(_Language.ToLowerInvariant() = "greek", regionItem.Name, regionItem.Name_English)
                    Dim NewNode As TreeNode = tnode.Nodes.Add(regionItem.guid.ToString(), nodeText, iconName, iconName)
                    NewNode.Tag = regionItem
                    LoadMyTree(NewNode)
                    NewNode.Expand()

                Next

            Case TypeOf tnode.Tag Is Models.Category
                Dim SelectedLibrary As Libraries.WeatherFiles = GetNodeLibrary(tnode)
                Dim selectedRegion As Models.Category = CType(tnode.Tag, Models.Category)
                For Each countryItem As Country In SelectedLibrary(selectedRegion)
                    Dim nodeText As String = If(_Language.ToLowerInvariant() = "greek", countryItem.Name, countryItem.NameEnglish)
                    ' The icon key comes from the country's Name. If two countries share a Name,
                    ' they share whichever bitmap was added first.
                    Dim iconName As String = $"icon_{countryItem.Name}"
                    If countryItem.IconBitmap IsNot Nothing Then
                        If (Not MyTree.ImageList.Images.ContainsKey(iconName)) AndAlso countryItem.IconBitmap IsNot Nothing Then
                            MyTree.ImageList.Images.Add(iconName, countryItem.IconBitmap)
                        End If
                    Else
                        ' Countries without a bitmap fall back to the generic flag image.
                        iconName = "NewCountry"
                    End If

                    Dim NewNode As TreeNode = tnode.Nodes.Add(countryItem.guid.ToString, nodeText, iconName, iconName)
                    NewNode.Tag = countryItem
                    ' Unlike region nodes, country nodes are not expanded. This call clears the
                    ' node's children and adds nothing.
                    LoadMyTree(NewNode)
                Next
        End Select

    End Sub

    ''' <summary>
    ''' Walks up the parents until a node whose Tag is a library is found. A node with no library
    ''' ancestor returns LibUser.
    ''' </summary>
    Public Function GetNodeLibrary(ByVal node As TreeNode) As Libraries.WeatherFiles
        If TypeOf node.Tag Is Libraries.WeatherFiles Then
            Return CType(node.Tag, Libraries.WeatherFiles)
        ElseIf node.Parent IsNot Nothing Then
            Return GetNodeLibrary(node.Parent)
        Else
            Return LibUser
        End If
    End Function

#End Region



#Region "Locations Grid functions "
    ''' <summary>
    ''' Shows row selectors numbered by row index, allows single cell selection and gives column
    ''' headers two lines.
    ''' </summary>
    Private Sub InitiateGridLocations(ByVal gridLayout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        gridLayout.Override.RowSelectors = Infragistics.Win.DefaultableBoolean.True
        gridLayout.Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        gridLayout.Override.SelectTypeCell = Infragistics.Win.UltraWinGrid.SelectType.Single
        gridLayout.Bands(0).ColHeaderLines = 2
    End Sub
#End Region
    Private Sub MyTree_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles MyTree.NodeMouseClick
        ' Any mouse button on a node, including right-click, makes it the selected node.
        ' AfterSelect is raised only when the selection actually changes.
        MyTree.SelectedNode = e.Node
    End Sub

    ''' <summary>
    ''' Flattens the selection into a location list. A library lists every location of all its
    ''' countries, a region lists those of the region's countries, and a country uses its own
    ''' Locations collection.
    ''' </summary>
    Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
        Select Case True
            Case TypeOf e.Node.Tag Is Libraries.WeatherFiles
                Dim SelectedLibrary As Libraries.WeatherFiles = CType(e.Node.Tag, Libraries.WeatherFiles)
                ' For example, a library with two countries holding 3 and 4 locations yields a
                ' list of 7 rows.
                Dim locations = (From countryItem As Country In SelectedLibrary.Countries
                                 From locationItem As Location In countryItem.Locations
                                       Select locationItem).ToList
                _XGridLocations.Datasource = locations
                GridLocations.Text = e.Node.Text
                GridLocations.BringToFront()

            Case TypeOf e.Node.Tag Is Models.Category
                Dim SelectedLibrary As Libraries.WeatherFiles = GetNodeLibrary(e.Node)
                Dim selectedRegion As Models.Category = CType(e.Node.Tag, Models.Category)
                Dim locations = (From countryItem As Country In SelectedLibrary(selectedRegion)
                                 From locationItem As Location In countryItem.Locations
                                       Select locationItem).ToList
                _XGridLocations.Datasource = locations
                GridLocations.Text = e.Node.Text
                GridLocations.BringToFront()

            Case TypeOf e.Node.Tag Is Country
                Dim SelectedLibrary As Libraries.WeatherFiles = GetNodeLibrary(e.Node)

                Dim selectedCountry As Country = CType(e.Node.Tag, Country)
                ' Only a country selection binds the country to the form's controls, under the
                ' name "Country".
                _Controls.SetDatasource(selectedCountry, "Country")

                _XGridLocations.Datasource = selectedCountry.Locations
                GridLocations.Text = e.Node.Text
                GridLocations.BringToFront()
        End Select

    End Sub
    Private Sub GridLocations_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridLocations.DoubleClickRow
        ' Group rows are ignored. In SelectDataToCopy mode a double-click does nothing, so the
        ' user must press OK.
        If e.Row.IsDataRow AndAlso _selectMode = SelectMode.SelectCity Then btnOK.PerformClick()
    End Sub
    Private Sub GridLocations_AfterRowActivate(sender As Object, e As EventArgs) Handles GridLocations.AfterRowActivate
        ' Only data rows enable OK. Nothing in this form disables it again after another row or
        ' node is chosen.
        If GridLocations.ActiveRow IsNot Nothing AndAlso GridLocations.ActiveRow.IsDataRow Then btnOK.Enabled = True
    End Sub
End Class
End Namespace
