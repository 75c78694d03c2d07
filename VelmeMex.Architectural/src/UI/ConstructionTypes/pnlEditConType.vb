' Edits one construction type, a layered building element. A property grid shows the type's own
' properties, a details grid lists its material layers, and two VectorDraw controls show a 3D view
' and a 2D cross section, alongside hatch thumbnails. Layer commands from the ribbon toolset, the
' context menu and grid cell buttons all pass through Action. Each edit becomes an undo Command
' built from UndoableChange records and is reported through DataChanged. After a change,
' UpdateControls reapplies property visibility, redraws the views, reruns the type's error check
' and refreshes the details grid. Only the ActiveConstructionType setter binds the type to both
' grids, so it must be used before the grids show data.
Imports VelmeMex.Undo
Imports VelmeMex.Imaging
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.TSystem
Imports VelmeMex.Units
Imports VelmeMex.Reflection
Imports Infragistics.Win
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.WindowsForms
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Libraries
Imports System.Windows.Forms.Design
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdCommandLine
Imports VectorDraw.Geometry
Imports VelmeMex.Architectural.Sketches
Imports VectorDraw.Professional
Imports VectorDraw.Render
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdFigures
Imports Infragistics.Win.UltraWinGrid.ExcelExport
Imports SimpleLocalization = VelmeMex.Applications.SimpleLocalization

Namespace UI.ConstructionTypes
Public Class pnlEditConType
    Implements VelmeMex.WindowsForms.IReceivesActions
    Implements VelmeMex.WindowsForms.Toolsets.IHasToolSet
    Implements Undo.IDataChanger

    ''' <summary>
    ''' Key of the ribbon tab that the ToolSet getter creates to hold the layer tool group.
    ''' </summary>
    Private _toolsetTab As String
    ''' <summary>
    ''' Backing field for Locked; while True, Action ignores every command and all property grid
    ''' entries are made read-only.
    ''' </summary>
    Private _locked As Boolean = False
    ''' <summary>
    ''' Created on demand in Localize when still Nothing. It is handed to the material picker, the
    ''' prototype picker and both material library loads.
    ''' </summary>
    Private _Units As Units
    ''' <summary>
    ''' Read only when UmaxCategory or U changes, to recompute Umax; while it is Nothing, Umax is
    ''' left as it is.
    ''' </summary>
    Private _project As IProjectWithConstructionTypes
    ''' <summary>
    ''' The type being edited. The layer actions, button handlers and InitializeGridDetails
    ''' dereference it directly, so it must be set before any of them run.
    ''' </summary>
    Private _ActiveConstructionType As ConstructionType
    ''' <summary>
    ''' When True, the property grid also lists the prototype and WALL_* transfer-function
    ''' properties, and UpdatePropertyGrid_PropertiesVisibility makes them read-only.
    ''' </summary>
    Private _hasCoolingLoadsModule As Boolean = False
    ''' <summary>
    ''' Reset to Nothing each time a new active construction type is assigned.
    ''' </summary>
    Private _selectedMaterialPHatch As vdPolyhatch = Nothing

    ''' <summary>
    ''' Both picker dialogs are created on first use and reused afterwards; a new instance is made
    ''' only after the previous one has been disposed.
    ''' </summary>
    Private _frmSelectMaterial As frmSelectLibConstructionMaterials
    Private _frmSelectPrototype As frmSelectLibPrototypeConstructionType

    ' View settings
    Private _TwoDPropertiesVisible As Boolean
    Private _UMaxCategoryVisible As Boolean
    ''' <summary>
    ''' Supplies the binocular button image used on the U, Epsilon and Alpha_sc property editors.
    ''' </summary>
    Private _ImageCache As Cache = New Cache(Cache.CachingModes.CreateImageToClear)
    ''' <summary>
    ''' Splitter position stored as a fraction of the container height, so SetView restores the same
    ''' proportion after a resize. For example, a distance of 200 on a height of 800 saves 0.25,
    ''' which becomes 150 on a height of 600.
    ''' </summary>
    Private _SavedDistPerc As Double

    ''' <summary>
    ''' The lock state is not set here, and _ActiveConstructionType is stored without binding it to
    ''' either grid. The caller must assign ActiveConstructionType afterwards for the property grid
    ''' and the layer list to fill.
    ''' </summary>
    Public Sub New(ByVal conType As ConstructionType, ByVal ToolSetTab As String, ByVal hasCoolingLoadsModule As Boolean, Optional ByVal TwoDPropertiesVisible As Boolean = True, Optional ByVal UMaxCategoryVisible As Boolean = True)
        InitializeComponent()
        _TwoDPropertiesVisible = TwoDPropertiesVisible
        _UMaxCategoryVisible = UMaxCategoryVisible
        ' Needs the designer controls from InitializeComponent. The translations it loads are used
        ' by _strings and by the details grid, so it must exist before both.
        _Controls = New XControlList(Me, String.Format("ConstructionTypes\{0}", Me.Name), False)
        _Controls.Localize(Application.Current.Language)
        Fonts.SetFont(Me, True)
        _toolsetTab = ToolSetTab
        _ActiveConstructionType = conType
        _hasCoolingLoadsModule = hasCoolingLoadsModule
        If _ActiveConstructionType IsNot Nothing Then
            ' Runs the type's error check once, so its error state is current before the first
            ' display.
            _ActiveConstructionType.CheckForErrors()
        End If

        ' The property grid is created in code and docked to fill the right panel of
        ' SplitContainer1.
        Me._xpGrid = New XPropertyGrid(Application.Current.Language, Nothing, False, True)
        SplitContainer1.Panel2.Controls.Add(Me._xpGrid.Control)
        _xpGrid.Control.Dock = DockStyle.Fill
        ' Wraps GridDetails in edit mode, with the control's translations and the seven column
        ' paths from GridDetailsVisibleColumns.
        Me._xGridDetails = New XGrid(GridDetails, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Edit, Application.Current.Language, _Controls.Translations, Me.Name, GridDetailsVisibleColumns(), 1)
        ' InitializeGridDetails reads _ActiveConstructionType.U_mode_Index, so the active type
        ' must be non-null whenever the grid layout is initialized.
        _xGridDetails.SetInitiateGridMethod(AddressOf InitializeGridDetails)
        SetIcons()

        ' Applies the shared VectorDraw settings to both the 3D and the 2D drawing controls before
        ' any document defaults are set.
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd2d)
        VelmeMex.Applications.WindowsForms.VdInit.SetGlobalProperties(vd3d)

        ' Each caption is given to SimpleLocalization.L as an English and a Greek text, from which
        ' the displayed one is chosen.
        tabVisualisations.Tab.Text = VelmeMex.Applications.SimpleLocalization.L("Visualisations", "Απεικονίσεις")
        Label2dCrossSection.Text = VelmeMex.Applications.SimpleLocalization.L("Cross Section 2D", "Τομή 2Δ")
        Label3dCrossSection.Text = VelmeMex.Applications.SimpleLocalization.L("Cross Section 3D", "Τομή 3Δ")
        LabelFloorPlan2d.Text = VelmeMex.Applications.SimpleLocalization.L("Floorplan visualization", "Απεικόνιση στην κάτοψη")
        LabelSkarifimata.Text = VelmeMex.Applications.SimpleLocalization.L("Facade visualization", "Απεικόνιση στα σκαριφήματα")

    End Sub

    ''' <summary>
    ''' Loads menu and tab images by relative path from the imaging library; the context menu items
    ''' share these images with their toolbar counterparts.
    ''' </summary>
    Private Sub SetIcons()
        cmnuDetailsAdd.Image = Imaging.Utils.GetImage("common\add.png")
        cmnuDetailsDelete.Image = Imaging.Utils.GetImage("common\delete.png")
        cmnuDetailsEdit.Image = Imaging.Utils.GetImage("common\edit_16.png")
        cmnuDetailsCopy.Image = Imaging.Utils.GetImage("Common\copy_edit_co.png")
        cmnuDetailsCut.Image = Imaging.Utils.GetImage("Common\Cut_red.png")
        cmnuDetailsPaste.Image = Imaging.Utils.GetImage("Common\paste.png")
        cmnuDetailsInvert.Image = Imaging.Utils.GetImage("ConstructionTypes\construction_type_layer_16_flip.png")
        cmnuDetailsReload.Image = Imaging.Utils.GetImage("Common\refresh_16.png")

        tabVisualisations.Tab.Appearance.Image = Imaging.Utils.GetImage("ConstructionTypes\cross_section_16.png")

    End Sub
    ''' <summary>
    ''' FullView False collapses the layer panel of splitCType and the right panel of
    ''' SplitContainer1, which holds the property grid. True reopens both.
    ''' </summary>
    Public Sub SetView(ByVal FullView As Boolean)
        If Not splitCType.Panel1Collapsed Then
            ' The ratio is captured only while the panel is visible, because a collapsed panel's
            ' splitter distance does not reflect a user layout.
            _SavedDistPerc = splitCType.SplitterDistance / splitCType.Height
        End If
        splitCType.Panel1Collapsed = Not FullView
        If Not splitCType.Panel1Collapsed Then
            ' If the panel was collapsed before any ratio was saved, _SavedDistPerc is still 0,
            ' and the computed distance is 0.
            splitCType.SplitterDistance = CInt(_SavedDistPerc * splitCType.Height)
        End If
        SplitContainer1.Panel2Collapsed = Not FullView
    End Sub

    ''' <summary>
    ''' Drawing defaults and the first render run when the control loads, not in the constructor.
    ''' </summary>
    Private Sub pnlEditConType_Load(sender As Object, e As EventArgs) Handles Me.Load
        InitializeVdraw()
    End Sub

    ''' <summary>
    ''' Shows the visualisation tab, sets the pointer for both views, sets white backgrounds and
    ''' turns off auto grips and the UCS axis on both documents, then renders the active type.
    ''' </summary>
    Public Sub InitializeVdraw()
        tabControlDrawings.SelectedTab = tabVisualisations.Tab

        ' Set mouse courser
        vd3d.SetCustomMousePointer(New Cursor(Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon()))
        vd2d.SetCustomMousePointer(New Cursor(Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap().GetHicon()))

        '////////////////////////////////////////////////////////////////////
        ' SET Visualisation PROPERTIES
        ' Set Document3D defaults
        Document3D.ToolTipDispProps.ToolTipAligment = StringAlignment.Near
        ' An alpha of 180 out of 255 makes the AliceBlue tooltip background partly transparent.
        Dim toolTipColor As Color = Color.FromArgb(180, Color.AliceBlue.R, Color.AliceBlue.G, Color.AliceBlue.B) 'DIAFANO MPLE
        Document3D.ToolTipDispProps.BkColor = toolTipColor
        Document3D.ToolTipDispProps.FrameColor = Color.Blue
        ' Turning off auto grips stops grips from appearing on entities in the preview when they
        ' are clicked.
        Document3D.EnableAutoGripOn = False
        Document3D.ActiveLayOut.BkColorEx = Color.White
        Document3D.ShowUCSAxis = False


        ' Set Document2D defaults
        Document2D.EnableAutoGripOn = False
        Document2D.ActiveLayOut.BkColorEx = Color.White
        Document2D.ShowUCSAxis = False

        ' First render. If no construction type is active yet, this clears the 3D model and stops.
        UpdateVisualizations()
    End Sub

    ''' <summary>
    ''' Creates a default Units object when none was assigned, so unit descriptions are always
    ''' available. It then pushes those descriptions and the language to the details grid headers.
    ''' </summary>
    Public Sub Localize(ByVal Language As String)
        If _Units Is Nothing Then _Units = New Units
        Me._xGridDetails.CurrentUnits = _Units.GetUnitDescriptions(True)
        Me._xGridDetails.Localize(Language, True)
    End Sub

#Region "Toolset"
    Private Event DeleteRibbonGroup As WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event DataChanged(ByVal changes As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged
    Public Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab As WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab

    Private WithEvents _Controls As WindowsForms.XControlList
    Private WithEvents _Toolset As Toolsets.Toolset
    Private WithEvents _xpGrid As WindowsForms.XPropertyGrid
    Private WithEvents _xGridDetails As WindowsForms.XGrid

    ''' <summary>
    ''' The toolset is built lazily on first read: one toolset named after this control, with one
    ''' ribbon tab keyed by _toolsetTab holding the construction type layer group.
    ''' </summary>
    Public ReadOnly Property ToolSet() As WindowsForms.Toolsets.Toolset Implements WindowsForms.Toolsets.IHasToolSet.ToolSet
        Get
            If _Toolset Is Nothing Then
                _Toolset = New Toolsets.Toolset(Me.Name)

                ' Define the toolset in this control...
                Dim Tab As Toolsets.RibbonTab = New Toolsets.RibbonTab(_toolsetTab, "", "", True)
                Tab.Groups.Add(Toolsets.RibbonGroups.GetConstructionTypeLayersGroup(Application.Current.Language))

                _Toolset.Ribbon.AddTabs(Tab)
            End If
            Return _Toolset
        End Get
    End Property
    ''' <summary>
    ''' _Toolset is set only inside the ToolSet getter, so the host must read ToolSet before it
    ''' calls this method.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements WindowsForms.Toolsets.IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub

    ''' <summary>
    ''' Enables each move tool only when a move in that direction is possible. With the first layer
    ''' active, MoveUpLayer is disabled; with no active layer, both are disabled. Raising
    ''' UpdateVisualisedToolset lets the host redraw the ribbon with these states.
    ''' </summary>
    Private Sub EnableDisableTools()
        ToolSet.GetTool("MoveUpLayer").Enabled = Not IsActivelayerFirstLayer()
        ToolSet.GetTool("MoveDownLayer").Enabled = Not IsActivelayerLastLayer()
        RaiseEvent UpdateVisualisedToolset(Me._Toolset, False)
    End Sub

#End Region

    ''' <summary>
    ''' Looks up a localized string by key and merges the extra arguments into it. Before _Controls
    ''' exists, it returns "&lt;key&gt; not found" instead.
    ''' </summary>
    Private ReadOnly Property _strings(ByVal p1 As String, ByVal ParamArray param() As String) As String
        Get
            If _Controls IsNot Nothing Then
                Return _Controls.GetMergedString(p1, param)
            Else
                Return String.Format("{0} not found", p1)
            End If
        End Get
    End Property
    ''' <summary>
    ''' No active layer counts as first, so moving up is disabled. With a single layer, both this
    ''' check and the last-layer check are True.
    ''' </summary>
    Private Function IsActivelayerFirstLayer() As Boolean
        If ActiveLayer Is Nothing Then Return True
        If _ActiveConstructionType.Details.FirstItem Is ActiveLayer Then Return True
        Return False
    End Function
    ''' <summary>
    ''' No active layer counts as last, so moving down is disabled. Items are compared by reference
    ''' with Details.LastItem.
    ''' </summary>
    Private Function IsActivelayerLastLayer() As Boolean
        If ActiveLayer Is Nothing Then Return True
        If _ActiveConstructionType.Details.LastItem Is ActiveLayer Then Return True
        Return False
    End Function

    Public Property Project() As IProjectWithConstructionTypes
        Get
            Return _project
        End Get
        Set(ByVal value As IProjectWithConstructionTypes)
            _project = value
        End Set
    End Property
    ''' <summary>
    ''' Assigning Units immediately relocalizes the details grid, so column unit captions follow the
    ''' new unit set.
    ''' </summary>
    Public Property Units() As Units
        Get
            Return _Units
        End Get
        Set(ByVal value As Units)
            _Units = value
            Localize(Application.Current.Language)
        End Set
    End Property

    ''' <summary>
    ''' Not stored; it is read from the grid's active row each time. A non-data row, such as a
    ''' group-by row, or no active row gives Nothing.
    ''' </summary>
    Public ReadOnly Property ActiveLayer() As ConstructionTypeDetail
        Get
            If GridDetails.ActiveRow IsNot Nothing AndAlso GridDetails.ActiveRow.IsDataRow Then
                Return CType(GridDetails.ActiveRow.ListObject, ConstructionTypeDetail)
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The optional lock argument matters only in the setter, where it disables the layer context
    ''' menu. It does not change Locked or the grid modes.
    ''' </summary>
    Public Property ActiveConstructionType(Optional ByVal lock As Boolean = False) As ConstructionType
        Get
            Return _ActiveConstructionType
        End Get
        Set(ByVal Value As ConstructionType)
            _ActiveConstructionType = Value
            InitializePropertyGrid()
            If _ActiveConstructionType IsNot Nothing Then
                ' Binds the layer list directly, so grid edits and list changes made by undo
                ' commands apply to the same Details collection.
                _xGridDetails.Datasource = _ActiveConstructionType.Details
                ' The three categories listed get the first grid caption, and every other category
                ' gets the second. The caption is recomputed on each assignment.
                Select Case _ActiveConstructionType.UmaxCategory
                    Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max, ConstructionType.UMaxRestrictionsCategory.CeilingExterior_UR_max
                        GridDetails.Text = _strings("GridDetails_Text1")
                    Case Else
                        GridDetails.Text = _strings("GridDetails_Text2")
                End Select
                cmnuDetails.Enabled = (Not lock)
            End If
            _selectedMaterialPHatch = Nothing

            ' Applies visibility and editability, redraws, checks errors and refreshes the grid
            ' for the new type. With Nothing, UpdateControls exits at once, and
            ' UpdateVisualizations only clears the 3D model.
            UpdateControls()
            UpdateVisualizations()
        End Set
    End Property
    ''' <summary>
    ''' Locking switches the details grid to read-only editable mode, and
    ''' UpdatePropertyGrid_PropertiesVisibility then turns off editing for every property. Unlocking
    ''' restores Edit mode and the normal editability rules.
    ''' </summary>
    Public Property Locked() As Boolean
        Get
            Return _locked
        End Get
        Set(ByVal value As Boolean)
            _locked = value
            _xGridDetails.Mode = If(_locked, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.ReadOnlyEditable, VelmeMex.WindowsForms.Infragistics.Grids.GridMode.Edit)
            UpdatePropertyGrid_PropertiesVisibility()
        End Set
    End Property
    ''' <summary>
    ''' The 3D preview document is read from the control each time, so it reflects whatever document
    ''' the control currently holds.
    ''' </summary>
    Private ReadOnly Property Document3D() As vdDocument
        Get
            Return vd3d.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Document that receives the 2D cross section.
    ''' </summary>
    Private ReadOnly Property Document2D() As vdDocument
        Get
            Return vd2d.ActiveDocument
        End Get
    End Property

    ''' <summary>
    ''' Keystrokes are not handled here; the interface requires the member.
    ''' </summary>
    Public Overloads Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub

    ''' <summary>
    ''' Commands are matched in lowercase. Menu item names are lowercased too, so a context menu
    ''' click, which passes the item's Name, reaches the same case as the ribbon command. The
    ''' function returns True for every input, including locked, unknown and ignored commands.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        If Locked Then Return True
        Select Case cmd.ToLowerInvariant
            Case "undo", "redo"
                'No actions related to Undo or redo
                RaiseEvent DataChanged(Nothing, Me)
            Case "cut", cmnuDetailsCut.Name.ToLowerInvariant
                ClipboardCopy(True)
            Case "copy", cmnuDetailsCopy.Name.ToLowerInvariant
                ClipboardCopy(False)
            Case "paste", cmnuDetailsPaste.Name.ToLowerInvariant
                ClipboardPaste()
            Case "moveuplayer"
                ' An offset of -1 moves the active layer one place towards the start of the list,
                ' and +1 moves it towards the end.
                MoveLayerUpOrDown(-1)
            Case "movedownlayer"
                MoveLayerUpOrDown(+1)
            Case "addlayer", cmnuDetailsAdd.Name.ToLowerInvariant
                AddOrInsertLayer(False)
            Case "insertlayer"
                AddOrInsertLayer(True)
            Case "editlayer", cmnuDetailsEdit.Name.ToLowerInvariant
                EditLayer()
            Case "selectalllayers"
                SelectAllLayers()
            Case "invertlayers", cmnuDetailsInvert.Name.ToLowerInvariant
                InvertLayers()
            Case "refreshlayers", cmnuDetailsReload.Name.ToLowerInvariant
                UpdateConTypeLayerFromLibrary()
            Case "deletelayer", cmnuDetailsDelete.Name.ToLowerInvariant
                DeleteLayer()
            Case "printpreview"
                PrintReport()
            Case "columnautofit"
                ' Resizes columns to fit only the rows currently visible.
                GridDetails.DisplayLayout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)
            Case "exportexcel"
                VelmeMex.WindowsForms.Infragistics.Grids.ExportDBGridToExcel(GridDetails, "")
        End Select
        Return True
    End Function

    ''' <summary>
    ''' The optional GUID is passed to the dialog along with the call. The result is Nothing
    ''' whenever the dialog does not end with OK, and callers treat Nothing as a cancel.
    ''' </summary>
    Public Function SelectMaterial(Optional ByVal originalMaterialGuid As String = "") As ConstructionMaterial
        If _frmSelectMaterial Is Nothing OrElse _frmSelectMaterial.IsDisposed Then
            _frmSelectMaterial = New frmSelectLibConstructionMaterials(_Units)
        End If

        If _frmSelectMaterial.ShowDialog(originalMaterialGuid) = DialogResult.OK Then
            Return _frmSelectMaterial.SelectedMaterial
        Else
            Return Nothing
        End If
    End Function
    ''' <summary>
    ''' Same reuse-and-cancel pattern as SelectMaterial, using the prototype picker. Nothing means
    ''' the user cancelled.
    ''' </summary>
    Public Function SelectNearestPrototype(ByVal originalNearestGuid As String) As ConstructionType
        'Ask the user to select the prototype construcionType 
        If _frmSelectPrototype Is Nothing OrElse _frmSelectPrototype.IsDisposed Then
            _frmSelectPrototype = New frmSelectLibPrototypeConstructionType(Me.Units, True, True)
        End If
        If _frmSelectPrototype.ShowDialog(originalNearestGuid) = DialogResult.OK Then
            Return _frmSelectPrototype.SelectedPrototype
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' A cancelled pick adds nothing. The layer's material is the result of CopyUtil.GetCopy, not
    ''' the library object itself, and LibraryGuid is set to the library material's Guid so
    ''' EditLayer can later preselect it.
    ''' </summary>
    Private Sub AddOrInsertLayer(ByVal insertflag As Boolean)
        Dim mat As ConstructionMaterial = SelectMaterial("")
        If mat IsNot Nothing Then
            Dim layer As ConstructionTypeDetail = New ConstructionTypeDetail
            layer.Material = CopyUtil.GetCopy(Of ConstructionMaterial)(mat)
            layer.Material.LibraryGuid = mat.Guid
            ' A library default thickness of zero or less is ignored, and the layer keeps the
            ' thickness it was constructed with.
            If mat.Default_Thickness > 0 Then
                layer.Thickness = mat.Default_Thickness
            End If
            ' Position: appending uses index Count. Inserting uses the active layer's index, so
            ' the new layer goes before it. For example, with three layers and the second active,
            ' insertion at 1 makes the new layer second and shifts the old one to 2. Inserting
            ' with no active row appends.
            Dim lindex As Integer = _ActiveConstructionType.Details.Count
            If insertflag AndAlso ActiveLayer IsNot Nothing Then
                lindex = _ActiveConstructionType.Details.IndexOf(ActiveLayer)
            End If
            ' Passing UpdateControls as the command's callback lets later undo and redo of this
            ' step refresh this panel too.
            Dim cmd As Command = New Command(UndoableChange.AddToList(layer, _ActiveConstructionType.Details, Nothing, "", lindex), "Insert Layer", AddressOf UpdateControls, Nothing)
            ' The change is applied here, and the executed command is then handed to the host
            ' through DataChanged for its undo history.
            cmd.Execute(False)
            UpdateControls()
            RaiseEvent DataChanged(cmd, Me)
        End If
    End Sub
    ''' <summary>
    ''' Needs an active row even when other rows are selected. All selected data rows are removed as
    ''' one command, and when the selection is empty the active row is removed alone.
    ''' </summary>
    Private Sub DeleteLayer()
        'Get the entity to delete
        If ActiveLayer Is Nothing Then Return
        Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)
        Dim rowEnumerator As UltraWinGrid.RowEnumerator = GridDetails.Selected.Rows.GetEnumerator()
        Dim row As UltraWinGrid.UltraGridRow
        Dim layer As ConstructionTypeDetail

        While rowEnumerator.MoveNext()
            row = rowEnumerator.Current
            layer = CType(row.ListObject, ConstructionTypeDetail)
            If layer IsNot Nothing Then
                changes.Add(UndoableChange.RemoveFromList(layer, _ActiveConstructionType.Details, Nothing, "", -1))
            End If
        End While
        ' A selection with no bound layers yields no changes, so the active layer is used instead.
        If changes.Count = 0 Then
            changes.Add(UndoableChange.RemoveFromList(ActiveLayer, _ActiveConstructionType.Details, Nothing, "", -1))
        End If

        Dim cmd As Command = New Command(changes, "Delete Layer", AddressOf UpdateControls, Nothing)
        cmd.RemoveDuplicateChanges()
        cmd.Execute(False)
        UpdateControls()
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' The material picker opens with the current layer's LibraryGuid. The chosen material goes
    ''' through CopyUtil.GetCopy, is relinked to its library Guid and replaces Material in one
    ''' undoable change that holds both the new and the old material.
    ''' </summary>
    Private Sub EditLayer()
        If ActiveLayer Is Nothing Then Return
        Dim newMaterial As ConstructionMaterial = SelectMaterial(ActiveLayer.Material.LibraryGuid.ToString)
        If newMaterial IsNot Nothing Then
            Dim MaterialCopy As ConstructionMaterial = CopyUtil.GetCopy(Of ConstructionMaterial)(newMaterial)
            MaterialCopy.LibraryGuid = newMaterial.Guid
            Dim cmd As Command = New Command(New UndoableChange(ActiveLayer, "Material", MaterialCopy, ActiveLayer.Material, Nothing, ""), "Change of construction material", AddressOf UpdateControls, Nothing)
            cmd.Execute(False)
            UpdateControls()
            RaiseEvent DataChanged(cmd, Me)
        End If
    End Sub

    ''' <summary>
    ''' Selects every row between BeginUpdate and EndUpdate, so the grid repaints once instead of
    ''' once per row.
    ''' </summary>
    Private Sub SelectAllLayers()
        GridDetails.BeginUpdate()
        Dim rowEnumerator As UltraWinGrid.RowEnumerator = GridDetails.Rows.GetEnumerator()
        Dim row As UltraWinGrid.UltraGridRow
        While rowEnumerator.MoveNext()
            row = rowEnumerator.Current
            row.Selected = True
        End While
        GridDetails.EndUpdate()
    End Sub
    ''' <summary>
    ''' The layer object is captured first because executing the move reorders the list, and the
    ''' grid's active row may then point at another layer.
    ''' </summary>
    Private Sub MoveLayerUpOrDown(ByVal offset As Integer)
        If ActiveLayer Is Nothing Then Return
        Dim activeObject As ConstructionTypeDetail = ActiveLayer

        Dim UndoChangeList As List(Of UndoableChange) = UndoableChange.MoveListObject(_ActiveConstructionType.Details, ActiveLayer, offset, "")
        ' An empty change list means there is nothing to move, so no command is recorded and no
        ' event is raised.
        If UndoChangeList.Count = 0 Then Return

        Dim cmd As Command = New Command(UndoChangeList, "MoveLayer", AddressOf UpdateControls, Nothing)
        cmd.Execute(False)
        UpdateControls()
        RaiseEvent DataChanged(cmd, Me)

        'Re-select the activeObject:
        Dim rowEnumerator As UltraWinGrid.RowEnumerator = GridDetails.Rows.GetEnumerator()
        Dim row As UltraWinGrid.UltraGridRow
        While rowEnumerator.MoveNext()
            row = rowEnumerator.Current
            If CType(row.ListObject, ConstructionTypeDetail) Is activeObject Then
                GridDetails.ActiveRow = row
                Exit While
            End If
        End While
    End Sub
    ''' <summary>
    ''' Refreshes each layer's material from the libraries, matched by material Code. The general
    ''' library is searched first and the project-local library second. Layers whose code is found
    ''' in neither are left unchanged.
    ''' </summary>
    Private Sub UpdateConTypeLayerFromLibrary()
        ' A Static local in an instance method keeps one value per panel instance. The general
        ' library is loaded on the first refresh and reused later, while the project-local library
        ' is reloaded on every call.
        Static libraryMaterials As Libraries.ConstructionMaterials
        'Update the layers from libraries of construction Materials 
        Dim msgCategory As String = SimpleLocalization.L(String.Format("{0} , Refresh layers", _ActiveConstructionType.Code), String.Format("{0} , Ενημέρωση των στρώσεων", _ActiveConstructionType.Code))
        Dim msgtext As String = SimpleLocalization.L("Refresh all layers from Construction materials library ?", "Να ενημερώσω όλες τις στρώσεις από τη Βιβλιοθήκη των Δομικών Υλικών ?")

        ' Answering No leaves the layers untouched and records nothing.
        If MsgBox(msgtext, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, msgCategory) = MsgBoxResult.No Then Exit Sub
        Me.UseWaitCursor = True

        Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)

        If libraryMaterials Is Nothing Then libraryMaterials = New Libraries.ConstructionMaterials(VelmeMex.Libraries.LibraryType.NotDefined, _Units)
        Dim pc As Libraries.ConstructionMaterials = New Libraries.ConstructionMaterials(VelmeMex.Libraries.LibraryType.ProjectLocal, _Units)
        For Each layer As ConstructionTypeDetail In _ActiveConstructionType.Details
            Dim cm As Elements.ConstructionMaterial = libraryMaterials.GetMaterialByCode(layer.Material.Code)
            If cm Is Nothing Then cm = pc.GetMaterialByCode(layer.Material.Code)

            If cm IsNot Nothing Then
                ' CopyPropertiesFrom changes the layer material in place and returns the changed
                ' property names with their old values. The new value is read back from the
                ' material afterwards, so each UndoableChange holds both the new and the old
                ' value.
                For Each change As KeyValuePair(Of String, Object) In layer.Material.CopyPropertiesFrom(cm)
                    Dim newValue As Object = PropertiesUtil.GetPropertyValue(change.Key, layer.Material, True)
                    changes.Add(New UndoableChange(layer.Material, change.Key, newValue, change.Value, Nothing, ""))
                Next
            End If
        Next

        ' The changes are already applied, so the command is marked Executed instead of being run.
        ' It carries no UpdateControls callback, so undoing it does not refresh this panel through
        ' a callback.
        Dim cmd As Command = New Command(changes, "UpdatedFromLibrary", Nothing, Nothing)
        cmd.Executed = True
        ' Only the grid and the drawings are refreshed here. The full UpdateControls pass, with
        ' its error check, is not run.
        _xGridDetails.Update(Nothing)
        UpdateVisualizations()
        Me.UseWaitCursor = False
        RaiseEvent DataChanged(cmd, Me)
    End Sub
    ''' <summary>
    ''' After confirmation, one command built from ReverseListChanges reverses the order of the
    ''' whole layer list: A, B, C becomes C, B, A. A second inversion restores the order.
    ''' </summary>
    Private Sub InvertLayers()
        Dim msgCategory As String = String.Format("{0} , {1}", _ActiveConstructionType.Code, SimpleLocalization.L("Layers reverse", "Αντιστροφή των στρώσεων"))
        Dim msgtext As String = SimpleLocalization.L("Reverse the layers Of construction type ?", "Να αντιστραφούν οι στρώσεις του δομικού στοιχείου ")
        If MsgBox(msgtext, MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, msgCategory) = MsgBoxResult.No Then Exit Sub
        Dim cmd As Command = New Command(UndoableChange.ReverseListChanges(_ActiveConstructionType.Details, ""), "Invert Layers", AddressOf UpdateControls, Nothing)
        cmd.Execute(False)
        UpdateControls()
        RaiseEvent DataChanged(cmd, Me)
    End Sub

    ''' <summary>
    ''' Serializes each selected data row to XML under the "ProjectConstructionTypeDetails"
    ''' clipboard key; with no selection, the active data row is used. A cut also removes those
    ''' layers in one undoable command, while a plain copy records nothing.
    ''' </summary>
    Private Sub ClipboardCopy(ByVal lcut As Boolean)
        Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)
        Dim ClipboardText As List(Of String) = New List(Of String)
        If GridDetails.Selected.Rows.Count > 0 Then
            Dim rowEnumerator As UltraWinGrid.RowEnumerator = GridDetails.Selected.Rows.GetEnumerator()
            Dim row As UltraWinGrid.UltraGridRow
            While rowEnumerator.MoveNext()
                row = rowEnumerator.Current
                If row.IsDataRow Then
                    ClipboardText.Add(Serialization.XMLSerializer.Serialize(CType(row.ListObject, DataTypes.ISerializable)))
                    If lcut Then
                        changes.Add(UndoableChange.RemoveFromList(row.ListObject, ActiveConstructionType.Details, Nothing, "", -1))
                    End If
                End If
            End While
        Else
            If GridDetails.ActiveRow IsNot Nothing AndAlso GridDetails.ActiveRow.IsDataRow Then
                ClipboardText.Add(Serialization.XMLSerializer.Serialize(CType(GridDetails.ActiveRow.ListObject, DataTypes.ISerializable)))
                If lcut Then
                    changes.Add(UndoableChange.RemoveFromList(GridDetails.ActiveRow.ListObject, ActiveConstructionType.Details, Nothing, "", -1))
                End If
            End If
        End If
        ' The removal list is reversed before execution, so removals run in the reverse order of
        ' the selection enumeration.
        changes.Reverse()
        If ClipboardText.Count > 0 Then
            WindowsForms.Util.ClipboardSetData("ProjectConstructionTypeDetails", ClipboardText.ToArray)
        End If
        If changes.Count > 0 Then
            ' The command caption is a localized string with the number of removed layers merged
            ' in.
            Dim cmd As Command = New Command(changes, _strings("CutConstructionTypesDetails", changes.Count.ToString), AddressOf UpdateControls, Nothing)
            cmd.Execute(False)
            UpdateControls()
            RaiseEvent DataChanged(cmd, Me)
        End If
    End Sub
    ''' <summary>
    ''' Reads the XML strings that ClipboardCopy stored under the same key. Any other clipboard
    ''' content gives Nothing, and the method does nothing.
    ''' </summary>
    Private Sub ClipboardPaste()
        Dim objects As String() = TryCast(WindowsForms.Util.ClipboardGetData("ProjectConstructionTypeDetails"), String())
        If objects IsNot Nothing Then
            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)
            ' Without an active data row, pasted layers go to the top of the list.
            Dim startPosition As Integer = 0
            If GridDetails.ActiveRow IsNot Nothing AndAlso GridDetails.ActiveRow.IsDataRow Then
                startPosition = _ActiveConstructionType.Details.IndexOf(CType(GridDetails.ActiveRow.ListObject, ConstructionTypeDetail))
            End If
            Dim DeserializerUtility As Serialization.XMLDeserializer = New Serialization.XMLDeserializer(Nothing, True)
            For i As Integer = 0 To objects.Length - 1
                ' Each deserialized layer is passed through CopyUtil.GetCopy before insertion, and
                ' results that are Nothing are skipped.
                Dim obj As ConstructionTypeDetail = CType(DeserializerUtility.Deserialize(objects(i), Nothing), ConstructionTypeDetail)
                obj = CopyUtil.GetCopy(Of ConstructionTypeDetail)(obj)
                If obj IsNot Nothing Then
                    ' Adding changes.Count to the start index keeps the pasted layers in clipboard
                    ' order. With the active row at index 2 and three layers pasted, they land at
                    ' 2, 3 and 4, ahead of the previously active layer.
                    changes.Add(UndoableChange.AddToList(obj, ActiveConstructionType.Details, Nothing, "", startPosition + changes.Count))
                End If
            Next
            If changes.Count > 0 Then
                Dim cmd As Command = New Command(changes, _strings("PasteConstructionTypesDetails", changes.Count.ToString), AddressOf UpdateControls, Nothing)
                cmd.Execute(False)
                UpdateControls()
                RaiseEvent DataChanged(cmd, Me)
            End If
        End If
    End Sub

    ''' <summary>
    ''' No report is built here; a message box points the user to the project output instead.
    ''' </summary>
    Private Sub PrintReport()
        Dim msgCategory As String = SimpleLocalization.L("Construction type data calculation sheet", "Φύλλο υπολογισμού δομικού στοιχείου")
        Dim msgtextE As String = SimpleLocalization.L("See 'Project output'", "Βλέπε 'Τεύχη Μελέτης'")
        MsgBox(msgtextE, MsgBoxStyle.Exclamation, msgCategory)
    End Sub

    ''' <summary>
    ''' Defines which properties the property grid shows. With no active type, the grid gets an
    ''' empty property list.
    ''' </summary>
    Private Sub InitializePropertyGrid()
        If _ActiveConstructionType Is Nothing Then
            Me._xpGrid.Initialize(New String() {}, True, False)
        Else
            Me._xpGrid.Categorized = True
            Dim image_object_16 As System.Drawing.Image = _ImageCache.GetCachedImage("Common\binoculars_16.png")

            Dim properties As New List(Of String)(New String() {"Code", "Name", _
                                                                "ElementType", _
                                                              "U_mode_Index", _
                                                              "UMaxCategory", _
                                                              "U", _
                                                              "Umax", _
                                                              "Ra",
                                                              "Ra_iso",
                                                              "Ri",
                                                              "Ri_iso",
                                                              "Cm",
                                                              "Thickness", _
                                                              "Weight", _
                                                              "Alpha_sc",
                                                              "Epsilon", _
                                                              "Rse", _
                                                              "HatchPattern", _
                                                              "HatchScale", _
                                                              "FillBkColor",
                                                              "FillColor",
                                                              "TextColor"})
            ' The cooling-loads module adds the prototype link and the WALL_* coefficients.
            ' UpdatePropertyGrid_PropertiesVisibility indexes these properties only when the same
            ' flag is set, because otherwise they are absent.
            If _hasCoolingLoadsModule Then
                properties.AddRange(New String() {"PrototypeDataSource", _
                                                 "PrototypeNearestName", _
                                                  "PrototypeNearestU", _
                                                  "RatioU", _
                                                  "WALL_B0", _
                                                  "WALL_B1", _
                                                  "WALL_B2", _
                                                  "WALL_B3", _
                                                  "WALL_B4", _
                                                  "WALL_B5", _
                                                  "WALL_B6", _
                                                  "WALL_CN", _
                                                  "WALL_D0", _
                                                  "WALL_D1", _
                                                  "WALL_D2", _
                                                  "WALL_D3", _
                                                  "WALL_D4", _
                                                  "WALL_D5", _
                                                  "WALL_D6"})
            End If

            ' For application id 27, UMaxCategory and Umax are removed and the facade fill and
            ' hatch properties are added. This is why later code checks ContainsKey before
            ' touching Umax or FacadeHatchPattern.
            If Application.Current.Id = 27 Then
                properties.Remove("UMaxCategory")
                properties.Remove("Umax")
                properties.AddRange(New String() {"FacadeFillBkColor", _
                                                  "FacadeFillColor", _
                                                  "FacadeHatchScale", _
                                                  "FacadeHatchPattern"})
            End If
            Me._xpGrid.Initialize(properties.ToArray, True, True)

            ' Properties that may be missing are checked with ContainsKey first. Epsilon and
            ' Alpha_sc are indexed directly because every list includes them.
            If Me._xpGrid.Properties.ContainsKey("PrototypeNearestName") Then _
                Me._xpGrid.Properties("PrototypeNearestName").EditorType = EditorTypes.EditorButton

            If Me._xpGrid.Properties.ContainsKey("PrototypeDataSource") Then _
               Me._xpGrid.Properties("PrototypeDataSource").EditorType = EditorTypes.EditorButton

            Me._xpGrid.Properties("Epsilon").ButtonImage = image_object_16
            Me._xpGrid.Properties("Alpha_sc").ButtonImage = image_object_16

            ' HatchPattern is always in the list, but its picker button is offered only when 2D
            ' properties are visible.
            If _TwoDPropertiesVisible Then _
                Me._xpGrid.Properties("HatchPattern").EditorType = EditorTypes.EditorButton

            If Me._xpGrid.Properties.ContainsKey("FacadeHatchPattern") Then _
                Me._xpGrid.Properties("FacadeHatchPattern").EditorType = EditorTypes.EditorButton

            ' The source is assigned last, after every property and editor type is defined, so the
            ' grid binds against the final property set.
            Me._xpGrid.Source = _ActiveConstructionType
        End If
    End Sub
    ''' <summary>
    ''' The grid's command is forwarded to the host first; the panel then reacts to the edited
    ''' property path. Every path ends with UpdateVisualizations, so a change to a drawing property
    ''' redraws twice.
    ''' </summary>
    Private Sub _xCTypePropGrid_ChangedData(ByVal sender As XControl, ByVal cmd As Command, ByVal propertyItem As PropData, ByVal boundObject As Object) Handles _xpGrid.ChangedData
        RaiseEvent DataChanged(cmd, Me)
        Select Case propertyItem.Path.ToLowerInvariant
            Case "isprototype"
            Case "textcolor", "fillcolor", "fillbkcolor", "hatchscale", "hatchpattern", "elementtype"
                UpdateVisualizations()
            ' A change to UmaxCategory or U changes which categories apply and the upper limit.
            ' Umax is recomputed from the project when one is set, then errors are rechecked and
            ' the layer grid is refreshed.
            Case "umaxcategory", "u"
                UpdatePropertyGrid_PropertiesVisibility()
                ' Umax is assigned directly, not through an UndoableChange, so it is not part of
                ' the command just raised.
                If _project IsNot Nothing Then _ActiveConstructionType.Umax = _project.GetUmax(_ActiveConstructionType)
                If _ActiveConstructionType IsNot Nothing Then _ActiveConstructionType.CheckForErrors()
                _xGridDetails.Update(Nothing)
            ' In user-defined U mode, the same four material columns that InitializeGridDetails
            ' hides are hidden; in any other mode they are shown again.
            Case "u_mode_index"
                With GridDetails.DisplayLayout.Bands(0)
                    .Columns("Material.CP").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
                    .Columns("Material.Density").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
                    .Columns("Material.Lamda").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
                    .Columns("Layer_R").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
                End With
                UpdatePropertyGrid_PropertiesVisibility()
            Case Else
                UpdatePropertyGrid_PropertiesVisibility()
        End Select
        UpdateVisualizations()
    End Sub


    ''' <summary>
    ''' Sets which categories are shown and which properties are editable for the current
    ''' UmaxCategory, U mode, lock state and module flag. It then pushes the result to the grid with
    ''' UpdateProperties.
    ''' </summary>
    Private Sub UpdatePropertyGrid_PropertiesVisibility()
        If _ActiveConstructionType Is Nothing Then Exit Sub

        'Αφαίρεση της ιδιαιτερότητας για διφορούμενα Εξωτερικοί τοίχοι
        If Application.Current.Id <> 22 Then
            Select Case _ActiveConstructionType.UmaxCategory
                Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ConstructionType.UMaxRestrictionsCategory.CeilingExterior_UR_max
                    _xpGrid.ShowCategory("Cat_SolarRadiation")
                Case ConstructionType.UMaxRestrictionsCategory.WallToUnHeatedSpace_UTU_max, ConstructionType.UMaxRestrictionsCategory.ExposedFloor_UFA_max
                    _xpGrid.HideCategory("Cat_SolarRadiation")
                Case ConstructionType.UMaxRestrictionsCategory.FloorAboveBasement_UFU_max
                    _xpGrid.HideCategory("Cat_SolarRadiation")
            End Select
        Else
            ' For id 22, the three transfer-function categories follow the solar radiation
            ' category. They are shown only for external walls and exterior ceilings and hidden
            ' for every other category.
            Select Case _ActiveConstructionType.UmaxCategory
                Case ConstructionType.UMaxRestrictionsCategory.ExternalWall_UT_max, ConstructionType.UMaxRestrictionsCategory.CeilingExterior_UR_max
                    _xpGrid.ShowCategory("Cat_SolarRadiation")
                    _xpGrid.ShowCategory("Cat_TransferFunction")
                    _xpGrid.ShowCategory("Cat_TransferFunctionCoefficients_b")
                    _xpGrid.ShowCategory("Cat_TransferFunctionCoefficients_d")
                Case Else
                    _xpGrid.HideCategory("Cat_SolarRadiation")
                    _xpGrid.HideCategory("Cat_TransferFunction")
                    _xpGrid.HideCategory("Cat_TransferFunctionCoefficients_b")
                    _xpGrid.HideCategory("Cat_TransferFunctionCoefficients_d")
            End Select
        End If


        ' In any U mode other than UserDefined, U has the binocular button and is editable, Cm,
        ' Thickness and Weight are editable, and Ra, Ra_iso, Ri and Ri_iso are hidden. UserDefined
        ' mode reverses each of these settings.
        If _ActiveConstructionType.U_mode_Index <> Elements.ConstructionType.UmodeIndex.UserDefined Then
            Me._xpGrid.Properties("U").ButtonImage = _ImageCache.GetCachedImage("Common\binoculars_16.png")
            Me._xpGrid.Properties("U").AllowEdit = True
            ' Umax is read-only in both branches. It is checked with ContainsKey because id 27
            ' removes it from the list.
            If _xpGrid.Properties.ContainsKey("Umax") Then Me._xpGrid.Properties("Umax").AllowEdit = False
            Me._xpGrid.Properties("Cm").AllowEdit = True
            Me._xpGrid.Properties("Thickness").AllowEdit = True
            Me._xpGrid.Properties("Weight").AllowEdit = True
            Me._xpGrid.Properties("Ra").Visible = False
            Me._xpGrid.Properties("Ra_iso").Visible = False
            Me._xpGrid.Properties("Ri").Visible = False
            Me._xpGrid.Properties("Ri_iso").Visible = False
        Else
            Me._xpGrid.Properties("U").ButtonImage = Nothing
            Me._xpGrid.Properties("U").AllowEdit = False
            If _xpGrid.Properties.ContainsKey("Umax") Then Me._xpGrid.Properties("Umax").AllowEdit = False
            Me._xpGrid.Properties("Cm").AllowEdit = False
            Me._xpGrid.Properties("Thickness").AllowEdit = False
            Me._xpGrid.Properties("Weight").AllowEdit = False
            Me._xpGrid.Properties("Ra").Visible = True
            Me._xpGrid.Properties("Ra_iso").Visible = True
            Me._xpGrid.Properties("Ri").Visible = True
            Me._xpGrid.Properties("Ri_iso").Visible = True
        End If

        ' Locking overrides the rules above by turning off editing for every property. Unlocking
        ' works because this method rebuilds each AllowEdit flag on every call.
        If Me.Locked Then
            For Each propData As PropData In Me._xpGrid.Properties
                propData.AllowEdit = False
            Next
        End If

        ' The prototype U, the ratio and every WALL_* coefficient are always read-only.
        ' PrototypeButtonClicked sets them from the chosen prototype.
        If _hasCoolingLoadsModule Then
            Me._xpGrid.Properties("PrototypeNearestU").AllowEdit = False
            Me._xpGrid.Properties("RatioU").AllowEdit = False
            Me._xpGrid.Properties("WALL_CN").AllowEdit = False
            Me._xpGrid.Properties("WALL_B0").AllowEdit = False
            Me._xpGrid.Properties("WALL_B1").AllowEdit = False
            Me._xpGrid.Properties("WALL_B2").AllowEdit = False
            Me._xpGrid.Properties("WALL_B3").AllowEdit = False
            Me._xpGrid.Properties("WALL_B4").AllowEdit = False
            Me._xpGrid.Properties("WALL_B5").AllowEdit = False
            Me._xpGrid.Properties("WALL_B6").AllowEdit = False
            Me._xpGrid.Properties("WALL_D0").AllowEdit = False
            Me._xpGrid.Properties("WALL_D1").AllowEdit = False
            Me._xpGrid.Properties("WALL_D2").AllowEdit = False
            Me._xpGrid.Properties("WALL_D3").AllowEdit = False
            Me._xpGrid.Properties("WALL_D4").AllowEdit = False
            Me._xpGrid.Properties("WALL_D5").AllowEdit = False
            Me._xpGrid.Properties("WALL_D6").AllowEdit = False
        End If
        Me._xpGrid.UpdateProperties(False, False)
    End Sub

    ''' <summary>
    ''' Maps each property's lowercased full path to its button handler. Paths without an entry do
    ''' nothing, including PrototypeDataSource, which has an editor button.
    ''' </summary>
    Private Sub _xCTypePropGrid_PropertyButtonClicked(ByVal sender As XPropertyGrid, ByVal Propdata As PropData) Handles _xpGrid.PropertyButtonClicked
        Dim actions As Dictionary(Of String, System.Action) = New Dictionary(Of String, System.Action)()
        actions.Add("u", AddressOf UValueButtonClicked)
        actions.Add("hatchpattern", AddressOf HatchPatternButtonClicked)
        actions.Add("facadehatchpattern", AddressOf FacadeHatchPatternButtonClicked)
        actions.Add("alpha_sc", AddressOf AlphaScButtonClicked)
        actions.Add("epsilon", AddressOf EpsilonButtonClicked)
        actions.Add("prototypenearestname", AddressOf PrototypeButtonClicked)

        Dim actionName As String = Propdata.FullPath.ToLowerInvariant
        If actions.ContainsKey(actionName) Then actions(actionName).Invoke
    End Sub

    ''' <summary>
    ''' EndEdit closes the grid's pending edit before the picked values arrive. Pattern name and
    ''' default scale go into one command, so undo restores both together. This handler raises the
    ''' command without executing it.
    ''' </summary>
    Private Sub HatchPatternButtonClicked()
        Dim frm As frmSelectLibHatch = New frmSelectLibHatch(False, False)
        If frm.ShowDialog() = DialogResult.OK Then

            _xpGrid.EndEdit()
            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)

            changes.Add(New UndoableChange(_ActiveConstructionType, "HatchPattern", frm.SelectedHatch.Name, _ActiveConstructionType.HatchPattern, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "HatchScale", frm.SelectedHatch.DefaultScale, _ActiveConstructionType.HatchScale, Nothing, ""))
            Dim cmd As Command = New Command(changes, String.Format("ChangedFillStyle : {0}", _ActiveConstructionType.Code), Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)

            _xpGrid.Update()
            UpdateVisualizations()

        End If
    End Sub
    ''' <summary>
    ''' Same flow as HatchPatternButtonClicked, applied to the facade pattern and facade scale. The
    ''' facade fill colours are not changed.
    ''' </summary>
    Private Sub FacadeHatchPatternButtonClicked()
        Dim frm As frmSelectLibHatch = New frmSelectLibHatch(False, False)
        If frm.ShowDialog() = DialogResult.OK Then

            _xpGrid.EndEdit()
            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)

            changes.Add(New UndoableChange(_ActiveConstructionType, "FacadeHatchPattern", frm.SelectedHatch.Name, _ActiveConstructionType.FacadeHatchPattern, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "FacadeHatchScale", frm.SelectedHatch.DefaultScale, _ActiveConstructionType.FacadeHatchScale, Nothing, ""))
            Dim cmd As Command = New Command(changes, String.Format("ChangedFillStyle : {0}", _ActiveConstructionType.Code), Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)

            _xpGrid.Update()
            UpdateVisualizations()

        End If

    End Sub
    ''' <summary>
    ''' A single change for the absorption value picked in the dialog. The command is raised
    ''' unexecuted and the grid is refreshed; the drawings are not redrawn.
    ''' </summary>
    Private Sub AlphaScButtonClicked()
        Dim frm As frmSelect_asc = New frmSelect_asc
        If frm.ShowDialog() = DialogResult.OK Then
            _xpGrid.EndEdit()
            Dim changeAsc As UndoableChange = New UndoableChange(_ActiveConstructionType, "alpha_sc", frm.SelectedValue, _ActiveConstructionType.Alpha_sc, Nothing, "")
            Dim cmd As Command = New Command(changeAsc, String.Format("as,c : {0}", _ActiveConstructionType.Code), Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)
            _xpGrid.Update()
        End If
    End Sub
    ''' <summary>
    ''' Same single-change flow as AlphaScButtonClicked, for the Epsilon value from its picker
    ''' dialog.
    ''' </summary>
    Private Sub EpsilonButtonClicked()
        Dim frm As frmSelect_epsilon = New frmSelect_epsilon
        If frm.ShowDialog() = DialogResult.OK Then
            _xpGrid.EndEdit()
            Dim changeEpsilon As UndoableChange = New UndoableChange(_ActiveConstructionType, "Epsilon", frm.SelectedValue, _ActiveConstructionType.Epsilon, Nothing, "")
            Dim cmd As Command = New Command(changeEpsilon, String.Format("epsilon :{0}", _ActiveConstructionType.Code), Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)
            _xpGrid.Update()
        End If
    End Sub
    ''' <summary>
    ''' Links the type to a chosen prototype. Twenty changes in one command copy the prototype's
    ''' Guid, name, data source, U, CN and the B0 to B6 and D0 to D6 coefficients, and clear
    ''' IsPrototype, so undo reverts the whole link at once.
    ''' </summary>
    Private Sub PrototypeButtonClicked()
        Dim selectedConstruction As ConstructionType = SelectNearestPrototype(_ActiveConstructionType.PrototypeNearestGuid.ToString)
        If selectedConstruction IsNot Nothing Then
            _xpGrid.EndEdit()

            ' The display name is built as "Code, Name" of the chosen prototype.
            Dim strProtoName As String = String.Format("{0}, {1}", selectedConstruction.Code, selectedConstruction.Name)
            Dim unit As Integer = _Units.Unit_ThermalTransmittance
            ' The prototype's U is passed through UnitConverter.Convert with the panel's thermal
            ' transmittance unit and watt_per_m2_K before being stored as PrototypeNearestU.
            Dim X_NearestU As Double = UnitConverter.Convert(selectedConstruction.U, unit, Global.VelmeMex.Units.ThermalTransmittance.watt_per_m2_K)

            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)
            changes.Add(New UndoableChange(_ActiveConstructionType, "PrototypeNearestGuid", selectedConstruction.Guid.ToString, _ActiveConstructionType.PrototypeNearestGuid, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "PrototypeNearestName", strProtoName, _ActiveConstructionType.PrototypeNearestName, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "PrototypeDataSource", selectedConstruction.PrototypeDataSource, _ActiveConstructionType.PrototypeDataSource, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "PrototypeNearestU", X_NearestU, _ActiveConstructionType.PrototypeNearestU, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "IsPrototype", False, _ActiveConstructionType.IsPrototype, Nothing, ""))

            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_CN", selectedConstruction.WALL_CN, _ActiveConstructionType.WALL_CN, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B0", selectedConstruction.WALL_B0, _ActiveConstructionType.WALL_B0, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B1", selectedConstruction.WALL_B1, _ActiveConstructionType.WALL_B1, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B2", selectedConstruction.WALL_B2, _ActiveConstructionType.WALL_B2, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B3", selectedConstruction.WALL_B3, _ActiveConstructionType.WALL_B3, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B4", selectedConstruction.WALL_B4, _ActiveConstructionType.WALL_B4, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B5", selectedConstruction.WALL_B5, _ActiveConstructionType.WALL_B5, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_B6", selectedConstruction.WALL_B6, _ActiveConstructionType.WALL_B6, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D0", selectedConstruction.WALL_D0, _ActiveConstructionType.WALL_D0, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D1", selectedConstruction.WALL_D1, _ActiveConstructionType.WALL_D1, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D2", selectedConstruction.WALL_D2, _ActiveConstructionType.WALL_D2, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D3", selectedConstruction.WALL_D3, _ActiveConstructionType.WALL_D3, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D4", selectedConstruction.WALL_D4, _ActiveConstructionType.WALL_D4, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D5", selectedConstruction.WALL_D5, _ActiveConstructionType.WALL_D5, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "WALL_D6", selectedConstruction.WALL_D6, _ActiveConstructionType.WALL_D6, Nothing, ""))
            Dim cmd As Command = New Command(changes, "Select Prototype constructionType", Nothing, Nothing)
            RaiseEvent DataChanged(cmd, Me)
            _xpGrid.Update()
        End If
    End Sub

    ''' <summary>
    ''' First asks the application for a "SelectUValue" action. Any non-null result must be a
    ''' Command; it is forwarded unchanged. Only when that returns Nothing does the table dialog
    ''' open.
    ''' </summary>
    Private Sub UValueButtonClicked()
        Dim cmd As Object = Application.Current.Action("SelectUValue", _ActiveConstructionType)
        If cmd IsNot Nothing Then
            Dim Table34cmd As Command = CType(cmd, Command)
            _xpGrid.EndEdit()
            RaiseEvent DataChanged(Table34cmd, Me)
            _xpGrid.Update()
        Else
            Dim frm As TOTEE.UI.frmSelectUValueFromTOTEE_Table34 = New TOTEE.UI.frmSelectUValueFromTOTEE_Table34
            Dim ret As TOTEE.UI.frmSelectUValueFromTOTEE_Table34.TOTEESelectedValue
            ' The table dialog is filtered by the type's UmaxCategory. Any result other than OK
            ' exits without changes.
            ret = frm.SelectUValue(_ActiveConstructionType.UmaxCategory)
            If frm.DialogResult <> DialogResult.OK Then Exit Sub

            _xpGrid.EndEdit()
            Dim changes As List(Of UndoableChange) = New List(Of UndoableChange)

            ' U and Name are set together from the table row, so one undo restores both the value
            ' and its description.
            changes.Add(New UndoableChange(_ActiveConstructionType, "U", ret.nUValue, _ActiveConstructionType.U, Nothing, ""))
            changes.Add(New UndoableChange(_ActiveConstructionType, "Name", ret.sDescription, _ActiveConstructionType.Name, Nothing, ""))
            Dim cmdU As Command = New Command(changes, "Select U-value from table", Nothing, Nothing)
            RaiseEvent DataChanged(cmdU, Me)

            _xpGrid.Update()

        End If
    End Sub

    ''' <summary>
    ''' Only Code is checked: Nothing, empty or whitespace-only text is rejected with a message.
    ''' IsValid is left as received for every other property.
    ''' </summary>
    Private Sub _xpGrid_Validating(sender As Object, Propdata As PropData, NewValue As Object, ByRef IsValid As Boolean) Handles _xpGrid.Validating
        Dim path As String = Propdata.Path.ToLowerInvariant
        Select Case path
            Case "code"
                If NewValue Is Nothing OrElse NewValue.ToString().Trim() = "" Then
                    MsgBox(_strings("Message_NullCode"), MsgBoxStyle.Exclamation, _strings("Message_NullCode"))
                    IsValid = False
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Column keys shared with the layout handlers below; each name must match a bound property
    ''' path of ConstructionTypeDetail.
    ''' </summary>
    Private Function GridDetailsVisibleColumns() As String()
        Return {"Material.Code", "Material.Name", "Thickness", "Material.CP", "Material.Density", "Material.Lamda", "Layer_R"}
    End Function
    ''' <summary>
    ''' Material.Code gets an always-visible edit button that opens the material picker through
    ''' ClickCellButton. Of the visible columns, only Thickness stays editable in the grid.
    ''' </summary>
    Private Sub GridDetails_InitializeLayout(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.InitializeLayoutEventArgs) Handles GridDetails.InitializeLayout
        With e.Layout.Bands(0)
            .ColHeaderLines = 3
            .Override.RowSelectors = DefaultableBoolean.True
            .Override.HeaderClickAction = UltraWinGrid.HeaderClickAction.Select

            ' Clicking a header does not select the column, because column selection is turned off
            ' for this band.
            .Override.SelectTypeCol = SelectType.None
            .Columns("Material.Code").Style = UltraWinGrid.ColumnStyle.EditButton
            .Columns("Material.Code").ButtonDisplayStyle = UltraWinGrid.ButtonDisplayStyle.Always
            .Columns("Material.Code").CellButtonAppearance.Image = Imaging.Utils.GetImage("common\edit_16.png")
            .Columns("Material.Code").Width = 100
            .Columns("Material.Code").CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns("Material.Name").CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns("Material.CP").CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns("Material.Density").CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns("Material.Lamda").CellActivation = UltraWinGrid.Activation.NoEdit
            .Columns("Layer_R").CellActivation = UltraWinGrid.Activation.NoEdit

            .Columns("Material.Name").Width = 400
            ' Display precision: three decimals for CP, one for density, four for thickness,
            ' lambda and layer R.
            .Columns("Material.CP").Format = "N3"
            .Columns("Material.Density").Format = "N1"
            .Columns("Thickness").Format = "N4"
            .Columns("Material.Lamda").Format = "N4"
            .Columns("Layer_R").Format = "N4"

        End With
    End Sub
    ''' <summary>
    ''' Layout callback registered with the XGrid. Row selectors show list index numbers, numeric
    ''' columns get a NumberFormatProvider, and the four material columns are hidden in user-defined
    ''' U mode before columns are autosized.
    ''' </summary>
    Private Sub InitializeGridDetails(ByVal layout As UltraGridLayout)
        layout.Override.RowSelectors = DefaultableBoolean.True
        layout.Override.RowSelectorNumberStyle = RowSelectorNumberStyle.ListIndex
        With layout.Bands(0)
            .Columns("Thickness").FormatInfo = New NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None)
            .Columns("Material.CP").FormatInfo = New NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None)
            .Columns("Material.Density").FormatInfo = New NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None)
            .Columns("Material.Lamda").FormatInfo = New NumberFormatProvider("", NumberFormatProvider.ReplaceOptions.None)
            .Columns("Material.CP").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
            .Columns("Material.Density").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
            .Columns("Material.Lamda").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
            .Columns("Layer_R").Hidden = _ActiveConstructionType.U_mode_Index = ConstructionType.UmodeIndex.UserDefined
        End With
        layout.PerformAutoResizeColumns(False, PerformAutoSizeType.VisibleRows, True)

    End Sub

    ''' <summary>
    ''' On a right click, the cell under the pointer is activated before the context menu appears,
    ''' so ActiveLayer and the layer commands act on the clicked row. The type check is exact, so
    ''' only UltraGridCell items are activated.
    ''' </summary>
    Private Sub GridDetails_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridDetails.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Right Then
            Me.cmnuDetails.Visible = False
            Dim uielem As Infragistics.Win.UIElement = CType(GridDetails.DisplayLayout.UIElement, Infragistics.Win.UIElement).ElementFromPoint(e.Location)
            If uielem Is Nothing Then Exit Sub
            Dim isi As Infragistics.Shared.ISelectableItem = uielem.SelectableItem
            If isi IsNot Nothing AndAlso isi.GetType Is GetType(UltraGridCell) Then
                GridDetails.ActiveCell = CType(isi, UltraGridCell)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Closes the layer context menu when the grid loses focus.
    ''' </summary>
    Private Sub GridDetails_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridDetails.LostFocus
        Me.cmnuDetails.Close()
    End Sub

    ''' <summary>
    ''' Rows deleted by the grid itself still go through the full refresh in UpdateControls.
    ''' </summary>
    Private Sub GridDetails_AfterRowsDeleted(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridDetails.AfterRowsDeleted
        UpdateControls()
    End Sub

    ''' <summary>
    ''' Commits the row's pending cell edit before the picker opens, then takes the same route as
    ''' the edit command. That route includes the Locked check in Action.
    ''' </summary>
    Private Sub GridDetails_ClickCellButton(ByVal sender As Object, ByVal e As Infragistics.Win.UltraWinGrid.CellEventArgs) Handles GridDetails.ClickCellButton
        e.Cell.Row.Update()
        Me.Action("Editlayer", Nothing)
    End Sub
    ''' <summary>
    ''' Move-tool states are updated only while unlocked; a locked panel leaves the toolset as it
    ''' was.
    ''' </summary>
    Private Sub GridDetails_AfterRowActivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridDetails.AfterRowActivate
        If Me.Locked Then Return
        EnableDisableTools()
    End Sub
    ''' <summary>
    ''' Edits made in the layer grid are forwarded as commands, and the panel is then fully
    ''' refreshed.
    ''' </summary>
    Private Sub _xGridDetails_ChangedData(ByVal sender As XControl, ByVal cmd As Undo.Command) Handles _xGridDetails.ChangedData
        RaiseEvent DataChanged(cmd, Me)
        UpdateControls()
    End Sub
    ''' <summary>
    ''' The ignored optional parameter gives this method the callback signature that the undo
    ''' Commands built above are given. Order: property rules, drawings, error check, grid refresh.
    ''' Nothing happens without an active type.
    ''' </summary>
    Public Sub UpdateControls(Optional ByVal parameter As Object = Nothing)
        If _ActiveConstructionType Is Nothing Then Exit Sub

        UpdatePropertyGrid_PropertiesVisibility()
        UpdateVisualizations()
        _ActiveConstructionType.CheckForErrors()
        _xGridDetails.Update(Nothing)
    End Sub

    ''' <summary>
    ''' Rebuilds the 3D model and 2D cross section, fits both views, then renders the two hatch
    ''' thumbnails. It returns early when there is no 3D document.
    ''' </summary>
    Private Sub UpdateVisualizations()
        If Me.Document3D Is Nothing Then Return

        '#################################
        ' UPDATE THE VECTORDRAW 
        ' Remove all entities
        Document3D.Model.Entities.RemoveAll()
        If _ActiveConstructionType Is Nothing Then Return
        If picFloorplan2DHatch.Visible Then
            picFloorplan2DHatch.Image = VelmeMex.Libraries.HatchPattern.Thumbnail(_ActiveConstructionType.HatchPattern, _
                                                                         _ActiveConstructionType.HatchScale, _
                                                                         _ActiveConstructionType.FillColor, _
                                                                         _ActiveConstructionType.FillBkColor, _
                                                                         _ActiveConstructionType.Thickness, _
                                                                         _ActiveConstructionType.Thickness, _
                                                                         True, Color.Empty, 100, 100, Nothing)
        End If

        '3D LAYER VISUALISATION add
        ConstructionTypeSketcher.AddConstructionType3D(Document3D, _ActiveConstructionType, False)
        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Render(Document3D)
        ' Fixed camera: the eye at (1.5, -1.5, 1.5) looks toward (-0.5, 0, 0.4), and ZoomExtents
        ' then fits the model.
        Document3D.CommandAction.LookAt(New gPoint(1.5, -1.5, 1.5), New gPoint(-0.5, 0, 0.4))
        Document3D.ZoomExtents()

        'Update The Cross Cuts (Cross Sections)
        ConstructionTypeSketcher.AddConstructionTypeCrossSection(Document2D, Me.Units, _ActiveConstructionType, True, 0.1)
        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document2D)
        Global.VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Wire2d(Document2D)
        Document2D.ZoomExtents()
        ' After ZoomExtents fits the section tightly, a scale of 1.1 is applied to it.
        Document2D.ZoomScale(1.1)

        Document3D.Redraw(True)
        Document2D.Redraw(True)

        ' The floor plan thumbnail is rendered here at half the HatchScale, whatever the
        ' visibility check above did. The facade thumbnail uses fixed 0.5 extents instead of the
        ' type's thickness.
        picFloorplan2DHatch.Image = VelmeMex.Libraries.HatchPattern.Thumbnail(_ActiveConstructionType.HatchPattern, _ActiveConstructionType.HatchScale * 0.5, _ActiveConstructionType.FillColor, _ActiveConstructionType.FillBkColor, _ActiveConstructionType.Thickness, _ActiveConstructionType.Thickness, True, Color.Empty, 100, 100, Nothing)
        picSkarifimata.Image = VelmeMex.Libraries.HatchPattern.Thumbnail(_ActiveConstructionType.FacadeHatchPattern, _ActiveConstructionType.FacadeHatchScale * 0.5, _ActiveConstructionType.FacadeFillColor, _ActiveConstructionType.FacadeFillBkColor, 0.5, 0.5, True, Color.Empty, 100, 100, Nothing)

    End Sub
    ''' <summary>
    ''' Each menu item passes its own Name to Action, which matches it case-insensitively against
    ''' the same-named case.
    ''' </summary>
    Private Sub ContextMenuItem_Click(sender As Object, e As EventArgs) Handles cmnuDetailsAdd.Click, cmnuDetailsEdit.Click, cmnuDetailsDelete.Click, cmnuDetailsCut.Click, cmnuDetailsCopy.Click, cmnuDetailsPaste.Click, cmnuDetailsInvert.Click, cmnuDetailsReload.Click
        Action(CType(sender, ToolStripMenuItem).Name, Nothing)
    End Sub

    Private Sub GridDetails_InitializeLogicalPrintPage(sender As Object, e As CancelableLogicalPrintPageEventArgs) Handles GridDetails.InitializeLogicalPrintPage

    End Sub
End Class
End Namespace
