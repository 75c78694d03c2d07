' Configures the switchgear materials panel's grids (categories, subcategories, materials, details
' and favourites) and wires their events to the URL list, image, dimensional drawing, property
' grid and tree. Each Initialize method sets band options on the layout it is given and then
' localizes headers through the grid's wrapper control; the VisibleColumns members choose columns
' from CanEdit and the current language. Row activation hands the row's list object to the URL
' list, UpdateMaterialImageAndDimBlock or UpdateVDDimensionalDrawing. Edits from the wrapper
' controls raise UpdateVisualisedToolset first and DataChanged second. URL add, edit, delete and
' cut build undoable Commands bound to the active subcategory row's URL list.
Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Data
Imports VelmeMex.Documents
Imports VelmeMex.Geometry
Imports VelmeMex.Imaging
Imports VelmeMex.Libraries
Imports VelmeMex.Libraries.WindowsForms
Imports VelmeMex.Math
Imports VelmeMex.Models
Imports VelmeMex.Reflection
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Extensions
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.WindowsForms.Toolsets
Imports VDrawBaseControl
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Constants
Imports VectorDraw.Professional.ControlCollection
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render

Namespace Libraries.UI
Partial Public Class pnlLibSwitchgearMaterials
    Inherits UserControl

#Region "Initialization of Grids - Must be called every time"

    ''' <summary>
    ''' Numbers rows by their underlying row index and left-aligns both name columns. The
    ''' SelectionMode value list is created and attached only on the first call, because of the
    ''' Exists check. The AccessoriesCategory list is rebuilt on every call, so it tracks the
    ''' current set of categories.
    ''' </summary>
    Private Sub InitializeGridCategories(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        layout.Bands(0).Columns("NameEnglish").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
        layout.Bands(0).Columns("Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left

        ' vl serves both value lists. The line that fetches AccessoriesCategory by key sets it
        ' whether or not the Add ran, so it is never left unassigned.
        Dim vl As Infragistics.Win.ValueList
        If Not GridCategories.DisplayLayout.ValueLists.Exists("SelectionMode") Then
            vl = GridCategories.DisplayLayout.ValueLists.Add("SelectionMode")
            vl.ValueListItems.Add(MaterialCategory.SelectionModes.DirectlyUsedForCircuits, "DirectlyUsedForCircuits")
            vl.ValueListItems.Add(MaterialCategory.SelectionModes.Accessories, "Accessories")
            vl.ValueListItems.Add(MaterialCategory.SelectionModes.PureMaterial, "PureMaterial")
            ' ValueLists are Alphabetically sorted, no need to sort them
            GridCategories.DisplayLayout.Bands(0).Columns("SelectionMode").ValueList = vl
            GridCategories.DisplayLayout.Bands(0).Columns("SelectionMode").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList
        End If

        ' This single-line If covers only the Add; clearing and refilling the items below happens
        ' on every call, so categories added or renamed since the last call appear in the
        ' dropdown.
        If Not GridCategories.DisplayLayout.ValueLists.Exists("AccessoriesCategory") Then _
            vl = GridCategories.DisplayLayout.ValueLists.Add("AccessoriesCategory")
        vl = GridCategories.DisplayLayout.ValueLists("AccessoriesCategory")
        vl.ValueListItems.Clear()
        ' The first entry stores Nothing and displays "-", so a category can be set back to having
        ' no accessories category.
        vl.ValueListItems.Add(Nothing, "-")
        ' Add all Categories that can have "Accessories"
        For Each c As MaterialCategory In SwitchgearMaterials.SharedLib.GetAccessoriesCategories
            ' The stored value is the MaterialCategory object itself and the displayed text is its
            ' Name, so the cell holds the object, not its name.
            vl.ValueListItems.Add(c, c.Name)
        Next
        GridCategories.DisplayLayout.Bands(0).Columns("AccessoriesCategory").ValueList = vl
        GridCategories.DisplayLayout.Bands(0).Columns("AccessoriesCategory").Style = Infragistics.Win.UltraWinGrid.ColumnStyle.DropDownList

        ' Add themselves to Grid - Set Header Text to fellow Controls - In the Correct Language
        _xGridCategories.Localize(Application.Current.Language(), True)
    end sub

    ''' <summary>
    ''' In edit mode every translation column is shown along with SelectionMode and
    ''' AccessoriesCategory. Otherwise the language is lower-cased before matching, so "Greek" and
    ''' "GREEK" both show only Name, English shows only NameEnglish, and any other language shows
    ''' both.
    ''' </summary>
    private ReadOnly Property GridCategoriesVisibleColumns As String()
        Get
            If CanEdit Then
                Return {"SelectionMode", "AccessoriesCategory", "Name",
                    "NameEnglish", "NameCzech", "NameDanish", "NameDutch", "NameFinnish", "NameFrench", "NameGerman", "NameHungarian", "NameIcelandic",
                    "NameItalian", "NameNorwegian", "NamePolish", "NamePortoguese", "NameRomanian", "NameRussian", "NameSlovak", "NameSlovenian",
                    "NameSpanish", "NameSwedish", "NameTurkish"}
            Else
                Select case Application.Current.Language.ToLowerInvariant()
                    Case "greek"
                        Return {"Name"}
                    Case "english"
                        Return {"NameEnglish"}
                    Case Else
                        Return {"Name", "NameEnglish"}
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' ActiveRow must be set when this fires. A category row shows the URLs of all its
    ''' subcategories together; for example, subcategories holding 2 and 3 URLs give a list of 5. A
    ''' subcategory row shows its own URLs and brings the list to the front. Rows of any other type
    ''' leave the URL list as it was.
    ''' </summary>
    Private Sub GridCategories_AfterRowActivate(sender As Object, e As EventArgs) Handles GridCategories.AfterRowActivate
        If TypeOf GridCategories.ActiveRow.ListObject Is MaterialCategory Then
            ' A new list is built on each activation; the subcategories' own URL lists are only
            ' read here, not changed.
            Dim ULst As New List(Of Url)
            For Each msc As MaterialSubCategory In DirectCast(GridCategories.ActiveRow.ListObject, MaterialCategory).SubCategories
                ULst.AddRange(msc.URLs)
            Next
            _UrlList.SetSource(ULst)
        ElseIf TypeOf GridCategories.ActiveRow.ListObject Is MaterialSubCategory Then
            _UrlList.SetSource(DirectCast(GridCategories.ActiveRow.ListObject, MaterialSubCategory).URLs)
            _UrlList.BringToFront()
        End If
    End Sub

    ''' <summary>
    ''' The sort is cleared before Name is added ascending (False means not descending), so repeated
    ''' calls do not stack sort columns. VisibleIndex numbering follows the sorted, displayed order,
    ''' not the data-source order.
    ''' </summary>
    Private Sub InitializeGridSubCategories(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).ColHeaderLines = 2
        layout.Bands(0).SortedColumns.Clear()
        layout.Bands(0).SortedColumns.Add("Name", False)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.VisibleIndex

        ' Add themselves to Grid - Set Header Text to fellow Controls - In the Correct Language
        _xGridSubCategories.Localize(Application.Current.Language(), True)
    end sub

    ''' <summary>
    ''' Same language rules as the categories grid, except that HelpTopic comes first in every case.
    ''' </summary>
    private ReadOnly Property GridSubCategoriesVisibleColumns As String()
        Get
            If CanEdit Then
                Return {"HelpTopic", "Name", "NameEnglish", "NameCzech", "NameDanish", "NameDutch", "NameFinnish", "NameFrench", "NameGerman", "NameHungarian", "NameIcelandic",
                    "NameItalian", "NameNorwegian", "NamePolish", "NamePortoguese", "NameRomanian", "NameRussian", "NameSlovak", "NameSlovenian",
                    "NameSpanish", "NameSwedish", "NameTurkish"}
            Else
                Select case Application.Current.Language.ToLowerInvariant()
                    Case "greek"
                        Return {"HelpTopic", "Name"}
                    Case "english"
                        Return {"HelpTopic", "NameEnglish"}
                    Case Else
                        Return {"HelpTopic", "Name", "NameEnglish"}
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' This grid can hold subcategories or materials. A subcategory shows its URLs; a material
    ''' brings the image and drawing split to the front and loads its image and dimension block.
    ''' EnableDisableTools runs after either branch, and also for rows of any other type.
    ''' </summary>
    Private Sub GridSubCategories_AfterRowActivate(sender As Object, e As EventArgs) Handles GridSubCategories.AfterRowActivate
        If TypeOf GridSubCategories.ActiveRow.ListObject Is MaterialSubCategory Then
            _UrlList.SetSource(DirectCast(GridSubCategories.ActiveRow.ListObject, MaterialSubCategory).URLs)
        Else
            If TypeOf GridSubCategories.ActiveRow.ListObject Is Material Then
                SplitLowerVDAndImage.BringToFront()
                ' The TypeOf test above guarantees that this implicit conversion from the row's
                ' object succeeds.
                Dim m As Material = GridSubCategories.ActiveRow.ListObject
                UpdateMaterialImageAndDimBlock(m)
            End If
        End If

        EnableDisableTools()
    End Sub

    Private Sub InitializeGridMaterials(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        layout.Bands(0).ColHeaderLines = 2

        ' Add themselves to Grid - Set Header Text to fellow Controls - In the Correct Language
        _xGridMaterials.Localize(Application.Current.Language(), True)
    end sub

    ''' <summary>
    ''' Outside edit mode, Greek adds PhaseAlternativeCode and English shows NameEnglish; both also
    ''' get ApplicationField and the IEC single-line block. Every other language sees only Code,
    ''' Name and NameEnglish.
    ''' </summary>
    private ReadOnly Property GridMaterialsVisibleColumns As String()
        Get
            If CanEdit Then
                Return {"Code", "PhaseAlternativeCode", "SingleLineBlock_IEC", "Name", "NameEnglish", "Poles", "GroupUnit"}
            Else
                Select case Application.Current.Language.ToLowerInvariant()
                    Case "greek"
                        Return {"Code", "PhaseAlternativeCode", "Name", "ApplicationField", "SingleLineBlock_IEC"}
                    Case "english"
                        Return {"Code", "NameEnglish", "ApplicationField", "SingleLineBlock_IEC"}
                    Case Else
                        Return {"Code", "Name", "NameEnglish"}
                End Select
            End If
        End Get
    End Property

    ''' <summary>
    ''' The image and dimension block always follow the activated material. The property grid is
    ''' rebuilt for the new row only when some material is already active, that is, when
    ''' _ActiveMaterial is not Nothing.
    ''' </summary>
    Private Sub GridMaterials_AfterRowActivate(sender As Object, e As EventArgs) Handles GridMaterials.AfterRowActivate
        If TypeOf GridMaterials.ActiveRow.ListObject Is Material Then
            Dim m As Material = GridMaterials.ActiveRow.ListObject
            UpdateMaterialImageAndDimBlock(m)
            If Not _ActiveMaterial Is Nothing Then InitiatePropertyGrid(m)
        ElseIf TypeOf GridMaterials.ActiveRow.ListObject Is MaterialCategory Then
        End If
    End Sub

    Private Sub GridMaterials_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) Handles GridMaterials.DoubleClickRow
        ' Only in read-only mode does a double-click jump the tree to the node tagged with the
        ' row's object; in edit mode a double-click does nothing here.
        If Not CanEdit Then MyTree.SelectedNode = Treeview.GetTreeNodeByTag(e.Row.ListObject, MyTree.Nodes)
    End Sub

    ''' <summary>
    ''' Uses three header lines to leave room for wrapped captions. The dimension block column is
    ''' set up first, then one set of columns per manufacturer. When grouping is enabled, the basic
    ''' columns go under a blank-captioned group and the manufacturer columns under the localized
    ''' "NearestCompanyCodes" text. Units are assigned after localization.
    ''' </summary>
    Private Sub InitializeGridDetails(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        layout.Bands(0).Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
        layout.Bands(0).Override.RowSelectorNumberStyle = Infragistics.Win.UltraWinGrid.RowSelectorNumberStyle.RowIndex
        layout.Bands(0).ColHeaderLines = 3

        InitializeDimensionBlockColumn(layout)

        ' -------------------------------------------------------
        ' Initialise Columns with Manufacturer Names and Details
        Dim mans() As Material.Manufacturers = GetManufacturerNames()
        For Each manufacturer As Material.Manufacturers In mans
            InitializeManufacturerColumns(layout, manufacturer)
        Next

        ' Added Column Groups for Better Appearance
        If BreakDetailsGridColumnsIntoGroups Then
            Grids.AddGroup(layout, "BasicData", " ", {"RatedValue", "MotorkW", "Ith1", "Ith2", "Im", "Size", "IsDINRailMounted",
                                                "DimensionBlock"}, Color.Snow, Nothing)
            Grids.AddGroup(layout, "ManufacturerSpecific", Me("NearestCompanyCodes"),
                     GetManufacturerColumns().ToArray(), Color.Snow, Nothing)
        End If

        ' Add themselves to Grid - Set Header Text to fellow Controls - In the Correct Language
        _xGridDetails.Localize(Application.Current.Language(), True)
        _xGridDetails.CurrentUnits = _units.GetUnitDescriptions(True)
    End sub

    ''' <summary>
    ''' The eight fixed columns always come first, followed by the manufacturer columns in the order
    ''' GetManufacturerColumns returns them.
    ''' </summary>
    Private Function GetGridDetailsVisibleColumns() As String()
        Dim mainVisibleColumns() As String = {"RatedValue", "Size", "MotorkW", "Ith1", "Ith2", "Im",
                                              "IsDINRailMounted", "DimensionBlock"}

        Dim manufacturerColumns() As String = GetManufacturerColumns()

        Return mainVisibleColumns.Concat(manufacturerColumns).ToArray
    End Function

    Private Sub GridDetails_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) _
        Handles GridDetails.InitializeRow

        ' Copies the detail's DimensionBlock into its cell before the early exit below, so every
        ' build shows the block.
        Dim MD As MaterialDetails = e.Row.ListObject
        e.Row.Cells("DimensionBlock").Value = MD.DimensionBlock

        If AlphasmartIntermediateVersion Then Exit Sub

        ' 1h Prosarmogi
        ' ***** for Each manufacturer Show Only Details with Given Color
        Dim actives As List(Of Material.Manufacturers) = GetManufacturerNames().Where _
            (Function(m) Not String.IsNullOrEmpty(e.Row.Cells(GetManufacturerNamesColumn(m)).Value)).ToList
        actives.ForEach(Sub(m) SetManufacturerColumns(e.Row, m))
    End Sub

    ''' <summary>
    ''' The drawing follows the active detail row: the block's full path when a DimensionBlock is
    ''' set, otherwise "-" to clear it.
    ''' </summary>
    Private Sub GridDetaills_AfterRowActivate(sender As Object, e As EventArgs) Handles GridDetails.AfterRowActivate
        Dim dmd As MaterialDetails = GridDetails.ActiveRow.ListObject

        Dim SymuDB As Symbol = dmd.DimensionBlock
        If Not SymuDB Is Nothing Then
            UpdateVDDimensionalDrawing(SymuDB.BlockFullPath)
        Else
            ' Reset Image
            UpdateVDDimensionalDrawing("-")
        End If
    End Sub

#End Region

#Region "     Change Data"

    ''' <summary>
    ''' Fires the ribbon refresh before DataChanged, so the Commit/Undo/Redo buttons are updated
    ''' before listeners receive the command and the control it came from.
    ''' </summary>
    Private Sub xGridDetails_ChangedData(sender As XControl, cmd As Command) Handles _xGridDetails.ChangedData
        ' Must notify Ribbon to Update Commit/Undo/Redo buttons
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
        RaiseEvent DataChanged(cmd, sender)
    End Sub

    ''' <summary>
    ''' Shared by the categories, subcategories and materials grids. Only a command made of exactly
    ''' one property-value change rebuilds the selected tree node's children, so the tree shows the
    ''' edited value, for example a renamed subcategory. Commands with several changes, or of other
    ''' change types, skip the rebuild. MyTree.SelectedNode must be set when that branch runs.
    ''' </summary>
    Private Sub xGridMaterials_ChangedData(sender As XControl, cmd As Command) _
        Handles _xGridCategories.ChangedData, _xGridSubCategories.ChangedData, _xGridMaterials.ChangedData
        ' Must notify Ribbon to Update Commit/Undo/Redo buttons
        RaiseEvent UpdateVisualisedToolset(ToolSet.Ribbon, False)
        RaiseEvent DataChanged(cmd, sender)

        If cmd.Changes.Count = 1 AndAlso cmd.Changes(0).ChangeType = UndoableChange.ChangeTypes.ChangePropertyValue Then
            ' Task 7255
            MyTree.SelectedNode.Nodes.Clear()
            LoadMyTree(MyTree.SelectedNode)
        End If
    End Sub

#End Region

#Region "Control Visibility"

    ''' <summary>
    ''' Shows only the current columns that fit the material's secondary application field. Thermal
    ''' overload relays get Ith1 and Ith2; thermal-and-magnetic starters get Ith1, Ith2 and Im; any
    ''' other field hides all four current and power columns. Size, DimensionBlock and
    ''' IsDINRailMounted are never changed here.
    ''' </summary>
    Private Sub ShowHideMaterialDetailGridColumns(material As Material)
        Dim band As Infragistics.Win.UltraWinGrid.UltraGridBand = GridDetails.DisplayLayout.Bands(0)

        'Size | MotorkW | DimensionBlock | Ith1 | Ith2 | Im | IsDINRailMounted
        Select Case material.SecondaryApplicationField
            Case Material.ApplicationsFieldSecond.ThermalOverloadRelays
                band.Columns("MotorkW").Hidden = True
                band.Columns("Ith1").Hidden = False
                band.Columns("Ith2").Hidden = False
                band.Columns("Im").Hidden = True
            Case Material.ApplicationsFieldSecond.ManualMotorStarterWithThermalAndMagnetic
                band.Columns("MotorkW").Hidden = True
                band.Columns("Ith1").Hidden = False
                band.Columns("Ith2").Hidden = False
                band.Columns("Im").Hidden = False
            ' MotorkW is not set in this case, so it keeps whatever visibility the previously
            ' shown material left it with.
            Case Material.ApplicationsFieldSecond.ManualMotorStarterWithMagneticOnly
                band.Columns("Ith1").Hidden = True
                band.Columns("Ith2").Hidden = True
                band.Columns("Im").Hidden = False
            Case Else
                'the rest
                band.Columns("MotorkW").Hidden = True
                band.Columns("Ith1").Hidden = True
                band.Columns("Ith2").Hidden = True
                band.Columns("Im").Hidden = True
        End Select
    End Sub

    ''' <summary>
    ''' Turns on updating and click-to-edit for the whole details layout, then makes every column
    ''' editable before locking the two product columns.
    ''' </summary>
    Private Sub EnableDisableMaterialDetailGridColumns()
        With GridDetails.DisplayLayout
            .Override.AllowUpdate = Infragistics.Win.DefaultableBoolean.[True]
            .Override.CellClickAction = Infragistics.Win.UltraWinGrid.CellClickAction.Edit

            With .Bands(0)
                Dim colEnum = .Columns.GetEnumerator()
                While colEnum.MoveNext()
                    ' Every column is first made editable. The Bravotix columns below are then set
                    ' to NoEdit, so that step must stay after this loop or the loop overwrites it.
                    colEnum.Current.CellActivation = Infragistics.Win.UltraWinGrid.Activation.AllowEdit
                End While

                ' TEMPORARY UNTIL THE CATEGORIES OF THE MATERIALS ARE FINISHED.
                ' BRAVOTIX ALREADY HAS MATERIAL WE MUST
                ' NOT ALLOW EDITING ON THEM (4924). - CITIS1.DLL IS USED
                'AS WELL ... WE DON'T WHAT MORE CATEGORIES WE ARE GOING
                'TO HAVE
                .Columns("BravotixProductNo").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit
                .Columns("BravotixProductDataSheet").CellActivation = Infragistics.Win.UltraWinGrid.Activation.NoEdit

                ' These captions are fixed English text rather than values looked up through
                ' Me(...), and the product number header loses its image.
                .Columns("BravotixProductNo").Header.Caption = "Product Nr."
                .Columns("BravotixProductNo").Header.Appearance.Image = Nothing
                .Columns("BravotixProductDataSheet").Header.Caption = "Datasheet URL"
            End With
        End With
    End Sub

#End Region

#Region "DBGridFavorites"

    ''' <summary>
    ''' Locks the favourites' visible columns and sets click-to-sort on several columns, extended
    ''' row and column selection, and automatic scrollbars. Column settings are applied only when a
    ''' data source is bound. The unbound image column is added only once, because layout
    ''' initialization can run again.
    ''' </summary>
    Private Sub InitiateDBGridFavorites(layout As Infragistics.Win.UltraWinGrid.UltraGridLayout)
        _xFavorites.LockColumns(DBGridFavoritesVisibleColumns, True)

        With layout
            .EmptyRowSettings.ShowEmptyRows = False
            .Override.HeaderClickAction = Infragistics.Win.UltraWinGrid.HeaderClickAction.SortMulti
            .Override.SelectTypeCol = Infragistics.Win.UltraWinGrid.SelectType.Extended
            .Override.RowSelectors = Infragistics.Win.DefaultableBoolean.[True]
            .Override.SelectTypeRow = Infragistics.Win.UltraWinGrid.SelectType.Extended
            .Scrollbars = Infragistics.Win.UltraWinGrid.Scrollbars.Automatic

            If _xFavorites.Datasource IsNot Nothing Then
                With .Bands(0)
                    ' Add Unbound Column with Symbol Image
                    If Not .Columns.Exists("UNBOUND_Image") Then _
                        .Columns.Add("UNBOUND_Image").DataType = GetType(Image)
                    .Columns("UNBOUND_Image").MaxWidth = 100
                    ' Only the sort indicator is set on Reference.Code; the SortMulti header click
                    ' set above lets the user sort by further columns.
                    .Columns("Reference.Code").SortIndicator = Infragistics.Win.UltraWinGrid.SortIndicator.Ascending
                    .Columns("Reference.Name").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                    .Columns("Reference.Categories").CellAppearance.TextHAlign = Infragistics.Win.HAlign.Left
                End With
            End If
        End With

        ' Now lets finally set the Form Text to the Localized version of the text
        _xFavorites.Control.Text = Me("Favorites")
    End Sub

    ''' <summary>
    ''' The first key is the unbound column added in InitiateDBGridFavorites; the "Reference." keys
    ''' address properties of each favourite's referenced material.
    ''' </summary>
    Private Function DBGridFavoritesVisibleColumns() As String()
        Return {"UNBOUND_Image", "Reference.Code", "Reference.Name", "Reference.Categories"}
    End Function

    ''' <summary>
    ''' Also handles row deletion, so tool enablement follows removals as well as activation.
    ''' </summary>
    Private Sub DBGridFavorites_AfterRowActivate(sender As Object, e As EventArgs) _
        Handles DBGridFavorites.AfterRowActivate, DBGridFavorites.AfterRowsDeleted
        EnableDisableTools()
    End Sub

    Private Sub DBGridFavorites_InitializeRow(sender As Object, e As Infragistics.Win.UltraWinGrid.InitializeRowEventArgs) _
        Handles DBGridFavorites.InitializeRow
        ' The image cell is filled only when the favourite has a reference with a non-empty Image;
        ' otherwise it stays empty. That check also keeps a null Reference from reaching
        ' GetMaterialImage.
        Dim Fav As Favorite(Of Material) = e.Row.ListObject

        If Fav.Reference Is Nothing OrElse Fav.Reference.Image = "" Then
            Exit Sub
        End If
        e.Row.Cells("UNBOUND_Image").Value = GetMaterialImage(Fav)
    End Sub

    ''' <summary>
    ''' The column of a detail row that holds the manufacturer's product number; a detail has a
    ''' product of that manufacturer when it is filled.
    ''' </summary>
    Private Function GetManufacturerNamesColumn(manufacturer As Material.Manufacturers) As String
        ' Uses the enum member's name, so a manufacturer named X gives the column key
        ' "XProductNo".
        Return $"{manufacturer}ProductNo"
    End Function

    ''' <summary>
    ''' Marks the row's cells of a manufacturer that has a product for this detail, so that the
    ''' manufacturers a detail is available from stand out in colour.
    ''' </summary>
    Private Sub SetManufacturerColumns(row As Infragistics.Win.UltraWinGrid.UltraGridRow, manufacturer As Material.Manufacturers)
        ' Matches case-insensitively on the start of each column key, so product number, data
        ' sheet and any other X-prefixed column are coloured together.
        For Each column As Infragistics.Win.UltraWinGrid.UltraGridColumn In row.Band.Columns
            If column.Key.StartsWith(manufacturer.ToString(), StringComparison.OrdinalIgnoreCase) Then
                row.Cells(column.Key).Appearance.BackColor = Color.PaleGreen
            End If
        Next
    End Sub

    Private Function GetMaterialImage(fav As Favorite(Of Material)) As System.Drawing.Image
        ' The Bravotix build loads BravotixImage instead of Image. Both paths are relative to the
        ' SwitchgearMaterials folder.
        If ForBravotix Then
            Return VelmeMex.Imaging.Utils.GetImage($"SwitchgearMaterials\{fav.Reference.BravotixImage}")
        End If

        ' fav.Reference must not be Nothing; the InitializeRow handler checks that before calling.
        Return VelmeMex.Imaging.Utils.GetImage($"SwitchgearMaterials\{fav.Reference.Image}")
    End Function

    ''' <summary>
    ''' Group-by and other non-data rows are ignored. When no tree node carries the favourite's
    ''' material, the current selection is left unchanged. Unlike the materials grid, this works in
    ''' edit mode too.
    ''' </summary>
    Private Sub DBGridFavorites_DoubleClickRow(sender As Object, e As Infragistics.Win.UltraWinGrid.DoubleClickRowEventArgs) _
        Handles DBGridFavorites.DoubleClickRow
        If e.Row.IsDataRow Then
            Dim Fav As Favorite(Of Material) = e.Row.ListObject
            Dim nd As TreeNode = Treeview.GetTreeNodeByTag(Fav.Reference, MyTree.Nodes)
            If nd IsNot Nothing Then
                MyTree.SelectedNode = nd
            End If
        End If
    End Sub

    ''' <summary>
    ''' On a right-click the context menu is hidden, and if the pointer is over a cell, that cell
    ''' becomes active, so the menu acts on the clicked cell. Clicks on headers or empty space leave
    ''' the active cell unchanged. The type check is exact, so subclasses of UltraGridCell do not
    ''' match.
    ''' </summary>
    Private Sub DBGridFavorites_MouseDown(sender As Object, e As MouseEventArgs) Handles DBGridFavorites.MouseDown
        If e.Button = MouseButtons.Right Then

            cmnuGridFavorites.Visible = False
            Dim uie As Infragistics.Win.UIElement = DBGridFavorites.DisplayLayout.UIElement.ElementFromPoint(e.Location)
            If uie Is Nothing Then
                Exit Sub
            End If

            Dim si As Infragistics.Shared.ISelectableItem = uie.SelectableItem
            If si IsNot Nothing Then
                If si.[GetType] Is GetType(Infragistics.Win.UltraWinGrid.UltraGridCell) Then
                    DBGridFavorites.ActiveCell = DirectCast(si, Infragistics.Win.UltraWinGrid.UltraGridCell)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Closes the favourites context menu whenever the grid loses focus, so it does not stay open
    ''' over other controls.
    ''' </summary>
    Private Sub DBGridFavorites_LostFocus(sender As Object, e As EventArgs) Handles DBGridFavorites.LostFocus
        cmnuGridFavorites.Close()
    End Sub

#End Region

#Region "Cut, Copy, Paste Static Url related Items"

    ''' <summary>
    ''' Needs an active category, an active URL, and a MaterialSubCategory in the subcategories
    ''' grid's active row. The removal runs at once through cmd.Execute, DataChanged passes the
    ''' command on, and the URL list is then rebound to the same subcategory's list to show the
    ''' result.
    ''' </summary>
    Private Sub UrlDelete()
        If _ActiveCategory IsNot Nothing Then
            If _UrlList.ActiveURL IsNot Nothing Then
                Dim msc As MaterialSubCategory = GridSubCategories.ActiveRow.ListObject
                Dim cmd As New Command(UndoableChange.RemoveFromList(_UrlList.ActiveURL, msc.URLs), "",
                                       AddressOf LoadTreeAndSelect, _ActiveCategory)
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                _UrlList.SetSource(msc.URLs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the editor on a fresh Url. Cancelling changes nothing; OK builds an add-to-list change
    ''' for the active subcategory's URLs, raises it through DataChanged, and reloads the tree at
    ''' the active category.
    ''' </summary>
    Private Sub AddURL()
        If _ActiveCategory Is Nothing Then Exit Sub

        Using ue As New UrlEditor(Application.Current.Language, New Url)
            If ue.ShowDialog = DialogResult.OK Then
                Dim cmd As Command = Nothing
                Dim url As Url = ue.Url
                Dim msc As MaterialSubCategory = GridSubCategories.ActiveRow.ListObject
                cmd = New Command(UndoableChange.AddToList(url, msc.URLs), Nothing, AddressOf LoadTreeAndSelect, _ActiveCategory)
                RaiseEvent DataChanged(cmd, Me)
                LoadTreeAndSelect(_ActiveCategory)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Each triple from the editor becomes one UndoableChange on the active URL, with A passed
    ''' first and then C before B. All the changes share one Command, so a single undo step covers
    ''' the whole edit. The list display is refreshed before DataChanged is raised.
    ''' </summary>
    Private Sub EditURL()
        If _ActiveCategory Is Nothing Then Exit Sub

        Using ue As New UrlEditor(Application.Current.Language, _UrlList.ActiveURL)
            If ue.ShowDialog = DialogResult.OK Then
                Dim cmd As Command = Nothing
                Dim ucList As New List(Of UndoableChange)
                For Each t As Triple(Of String, Object, Object) In ue.GetPropertyValueChanges
                    ucList.Add(New UndoableChange(_UrlList.ActiveURL, t.A,
                                                  t.C,
                                                  t.B))
                Next
                cmd = New Command(ucList, "", AddressOf LoadTreeAndSelect, _ActiveCategory)

                _UrlList.UpdateSourceData()
                RaiseEvent DataChanged(cmd, Me)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Copies the selected URLs to the clipboard under the "URLs" key and sets _IsClipboard. A cut
    ''' also removes each copied URL from the active subcategory in one "CutItems" command, so one
    ''' undo restores them all. It then reloads the tree at the selected node's tag rather than at
    ''' _ActiveCategory.
    ''' </summary>
    Private Sub UrlClipCopy(lcut As Boolean)
        If _ActiveCategory IsNot Nothing Then
            _IsClipboard = True
            Dim msc As MaterialSubCategory = GridSubCategories.ActiveRow.ListObject
            ' The cut loop removes from msc.URLs while iterating ull, a separate list, so the
            ' removals do not change the collection being iterated.
            Dim ull As New ExtendedList(Of Url)
            For Each u As Url In _UrlList.Selected
                ull.Add(u)
            Next
            _xmlClipboardSer.SendToClipboard(Of Url)("URLs", ull)

            If lcut Then
                Dim ucs As New List(Of UndoableChange)
                For Each x As Url In ull
                    ucs.Add(UndoableChange.RemoveFromList(x, msc.URLs))
                Next
                Dim cmd As New Command(ucs, "CutItems", AddressOf LoadTreeAndSelect, MyTree.SelectedNode.Tag)
                cmd.Execute()
                RaiseEvent DataChanged(cmd, Me)
                LoadTreeAndSelect(MyTree.SelectedNode.Tag)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Requires edit mode, an active category and an active subcategory row; the clipboard's
    ''' contents are not checked here.
    ''' </summary>
    Private Function UrlClipCanPaste() As Boolean
        Return CanEdit AndAlso _ActiveCategory IsNot Nothing AndAlso GridSubCategories.ActiveRow IsNot Nothing
    End Function

#End Region

End Class
End Namespace
