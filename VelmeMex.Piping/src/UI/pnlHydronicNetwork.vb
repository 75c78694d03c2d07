' A WinForms panel that shows a project's hydronic tree in three ways: as a drawing on the
' vdHydronic canvas, as a text dump in TextBox1, and through a property grid bound to the
' project's HydronicTreeSettings. _ActiveFluid is shared state that decides which fluid's root
' nodes are drawn and which debug list is printed. Ribbon commands reach the panel through Action,
' which can rebuild the tree and then refresh the grid, drawing and text. Edits in the grid raise
' DataChanged for undo, redraw the tree and update which grid categories are visible. The Load
' event creates _Doc, and UpdateDrawings hands _Doc to DrawTree, so drawing depends on Load having
' run.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Reflection
Imports VelmeMex.WindowsForms

Namespace UI
Public Class pnlHydronicNetwork
    Implements Undo.IDataChanger, VelmeMex.WindowsForms.IHasHelp, VelmeMex.WindowsForms.Toolsets.IHasToolSet, ILocalizable, VelmeMex.WindowsForms.IPanelWithVdraw, IRaisesGenericEvent, IReceivesActions


#Region " WindowsFormsEnd "


    ''' <summary>
    ''' Builds the localized controls and the property grid, then stores the project. _ActiveFluid
    ''' keeps its field default of HeatingWaterSupply unless the current application id is 22.
    ''' </summary>
    Public Sub New(ByVal project As IProjectWithPiping)


        InitializeComponent()
        ' The control list resolves its strings under a path made of "Heating" and this panel's
        ' Name, and it is localized once here, which is why Localize below has no body.
        _Controls = New XControlList(Me, $"Heating\{Name}", False)
        _Controls.Localize(Applications.Application.Current.Language)
        Fonts.SetFont(Me, True)

        ' The grid is created before the project is stored; its property list and Source are set
        ' later, in InitializePropertyGrid.
        _xpGrid = New XPropertyGrid(Applications.Application.Current.Language, Nothing, True, True)
        SplitContainer1.Panel1.Controls.Add(_xpGrid.Control)
        _xpGrid.Control.Dock = DockStyle.Fill
        TextBox1.Dock = DockStyle.Fill

        _Project = project
        ' HeatingDesign (application id 22) builds its tree of heating roots (as the riser draws).
        If Applications.Application.Current.Id = 22 Then _ActiveFluid = Piping.Elements.PipeRunningFluid.Heating

        ' Applies the shared canvas settings before any drawing is made on vdHydronic.
        VdInit.SetGlobalProperties(vdHydronic)

    End Sub

    ''' <summary>
    ''' Declared WithEvents so that _xpGrid_ChangedData is wired to grid edits.
    ''' </summary>
    Private WithEvents _xpGrid As XPropertyGrid

    ''' <summary>
    ''' Οι κοινές ρυθμίσεις με το objects που χρειάζονται στις δίαφορες διαδικασίες
    ''' </summary>
    ''' <remarks></remarks>
    Protected WithEvents _Controls As XControlList

    ''' <summary>
    ''' Wraps vdHydronic; it is created in the Load handler and passed to HydronicTree.DrawTree on
    ''' every redraw.
    ''' </summary>
    Private _Doc As VelmeMex.Drawings.Document
    ''' <summary>
    ''' Built lazily on the first redraw and reused afterwards, so the icon is loaded only once.
    ''' </summary>
    Private _ArrowCursor As Cursor
    ''' <summary>
    ''' Cache behind the ToolSet property, filled on first access.
    ''' </summary>
    Dim _ToolSet As WindowsForms.Toolsets.Toolset

#End Region

#Region " Language "
    Public Sub Localize(ByVal Language As String) Implements ILocalizable.Localize

    End Sub

#End Region

#Region " Event for Data Change "

    ''' <summary>
    ''' Raised with the grid's undo command after each property edit, so the host can record the
    ''' change.
    ''' </summary>
    Public Event DataChanged(ByVal lCmd As Undo.Command, ByVal sender As Object) Implements Undo.IDataChanger.DataChanged

#End Region

#Region " Project "
    Protected _Project As IProjectWithPiping

#End Region


    ''' <summary>
    ''' Ενημλερώνει την καταχώρηση του Textbox με το Δέντρο
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub UpdateTextBox1()

        ' The text shows the cold-water or hot-water debug list for those two fluids; every other
        ' fluid, heating included, falls through to the general DebugPrintList.
        Select Case _ActiveFluid
            Case Piping.Elements.PipeRunningFluid.DomesticColdWater
                TextBox1.Text = String.Join(vbCrLf, _Project.HydronicTree.DCW_DebugPrintList)
            Case Piping.Elements.PipeRunningFluid.DomesticHotWater
                TextBox1.Text = String.Join(vbCrLf, _Project.HydronicTree.DHW_DebugPrintList)

            Case Else
                TextBox1.Text = String.Join(vbCrLf, _Project.HydronicTree.DebugPrintList)
        End Select


    End Sub

#Region " Actions "

    ''' <summary>
    ''' Rebuilds the grid from scratch. It runs each time the panel becomes visible and after a
    ''' refresh, so the flat and manifold combos always list the building's current contents.
    ''' </summary>
    Private Sub InitializePropertyGrid()

        If Applications.Application.Current.Id = 22 Then
            ' When the application id is 22, the grid exposes heat-emitter annotations (flow rate
            ' and pressure drops).
            _xpGrid.Initialize(New String() {
                    "DiagramRange",
                    "ShowFittingTypeStopEnd",
                    "FlatAsRootNode",
                    "ManifoldAsRootNode",
                    "AddHeatEmitterFlowRate",
                    "AddHeatEmitterDpemit",
                    "AddHeatEmitterSumDpTA",
                    "AddHeatEmitterDpTotal",
                    "ElementHeight",
                    "EmitterWidth",
                    "VerticalPadding",
                    "HorizontalPadding",
                    "JunctionVerticalDistance",
                    "NodeTextHeight",
                    "PipeRouteTextHeight",
                    "ManifoldValveTextHeight"
                    }, True, False)
        Else
            ' In every other application, fixture annotations (flow rate, Pmf, Hgeod, pressure
            ' drops) are listed in place of emitter ones.
            _xpGrid.Initialize(New String() {
                    "DiagramRange",
                    "ShowFittingTypeStopEnd",
                    "FlatAsRootNode",
                    "ManifoldAsRootNode",
                    "AddFixtureFlowRate",
                    "AddFixturePmf",
                    "AddFixtureHgeod",
                    "AddFixtureSumDpTA",
                    "AddFixtureDpTotal",
                    "ElementHeight",
                    "EmitterWidth",
                    "VerticalPadding",
                    "HorizontalPadding",
                    "JunctionVerticalDistance",
                    "NodeTextHeight",
                    "PipeRouteTextHeight",
                    "ManifoldValveTextHeight"
                    }, True, False)
        End If

        ' The three range values go into their own categories here; UpdatePropGrid later shows or
        ' hides the flat and manifold categories depending on the selected value.
        With _xpGrid.Properties("DiagramRange")
            .Category = "Cat_Range"
            .EditorType = PropertiesGrid.EditorTypes.ComboBox
            ' The list is cleared first because this method runs many times; without the clear,
            ' each call would append duplicate items.
            .ComboBoxItems.Clear()
            .ComboBoxStyle = ComboBoxStyle.DropDownList
            .ComboBoxItems.Add(New XComboItem(SimpleLocalization.L("Hydronic tree of whole project", "Το δέντρο όλου του Έργου"),
                                       HydronicTreeSettings.HydronicTreeDiagramRange.WholeProject))
            .ComboBoxItems.Add(New XComboItem(SimpleLocalization.L("Hydronic tree of a single flat", "Το δέντρο ενός μόνο διαμερίσματος"),
                                       HydronicTreeSettings.HydronicTreeDiagramRange.OneFlat))
            .ComboBoxItems.Add(New XComboItem(SimpleLocalization.L("Hydronic tree of a single manifold", "Το δέντρο ενός μόνο συλλέκτη"),
                                       HydronicTreeSettings.HydronicTreeDiagramRange.OneManifold))
        End With

        With _xpGrid.Properties("FlatAsRootNode")
            .Category = "Cat_FlatRootNode"
            .EditorType = PropertiesGrid.EditorTypes.ComboBox
            .ComboBoxItems.Clear()
            .ComboBoxStyle = ComboBoxStyle.DropDownList
            ' Each item carries the flat object itself, so choosing one stores that reference in
            ' FlatAsRootNode, and UpdateDrawings later checks it with Flats.Contains.
            .ComboBoxItems.AddRange(_Project.Building.Flats.Select(Function(f) New XComboItem(f.Name, f)))
        End With

        With _xpGrid.Properties("ManifoldAsRootNode")
            .Category = "Cat_ManifoldRootNode"
            .EditorType = PropertiesGrid.EditorTypes.ComboBox
            .ComboBoxItems.Clear()
            .ComboBoxStyle = ComboBoxStyle.DropDownList
            ' Manifolds are collected from the whole building and labelled with the manifold name
            ' and floor name, for example "M1 , Floor 1", which tells apart manifolds that share a
            ' name on different floors.
            .ComboBoxItems.AddRange(_Project.Building.GetElements(GetType(Piping.Elements.Manifold), Nothing).Select(Function(e) New XComboItem($"{e.Name} , {e.Floor.Name}", e)))
        End With

        ' The source is bound only after all combo properties are configured, so the grid displays
        ' the settings with the editors already prepared.
        _xpGrid.Source = _Project.HydronicTreeSettings


    End Sub

    ''' <summary>
    ''' Commands are matched case-insensitively by lowercasing both sides. Every command, handled
    ''' here or not, is then also passed to ExtraAction, and the function always returns True.
    ''' "dimensionsettings" is accepted but does nothing.
    ''' </summary>
    Public Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean _
    Implements IReceivesActions.Action

        Select Case cmd.ToLowerInvariant
            Case "checknodes".ToLowerInvariant
                Dim lCheckNodes As New frmNodesModel(_Project, Nothing)
                lCheckNodes.ShowDialog()
                lCheckNodes.Dispose()


            Case "dimensionsettings".ToLowerInvariant

            Case "refresh".ToLowerInvariant
                ' Order matters: the tree is rebuilt first, so the grid combos, the drawing and
                ' the text all read the new tree.
                _Project.HydronicTree.Construct(False)
                InitializePropertyGrid()
                UpdateDrawings(True)
                UpdateTextBox1()
            Case "vdsave".ToLowerInvariant, "vdsaveas".ToLowerInvariant
                ExportDrawing()
            Case "afterundo".ToLowerInvariant, "afterredo".ToLowerInvariant
                ' After undo or redo the settings object has already changed, so the grid re-reads
                ' it before the redraw and before the category visibility is updated.
                _xpGrid.UpdateProperties(False, False)
                UpdateDrawings(True)
                UpdatePropGrid()
            Case "producepdf".ToLowerInvariant, "producertf".ToLowerInvariant
                GetReport()
            Case Else
                ' Any other command, such as the zoom and utility tools from the ribbon groups, is
                ' forwarded to the canvas tool handler for the active document.
                ToolsHandler.VDrawToolAction(cmd, vdHydronic.ActiveDocument, Nothing)
        End Select

        ExtraAction(cmd)
        Return True
    End Function


    ''' <summary>
    ''' Hook for derived panels; it is called after every command that Action handles.
    ''' </summary>
    Public Overridable Sub ExtraAction(ByVal actionName As String)

    End Sub

    Public Event GenericEvent As IRaisesGenericEvent.GenericEventEventHandler Implements IRaisesGenericEvent.GenericEvent

#End Region

#Region " ToolSet "

    Public Event DeleteRibbonGroupTools As WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupToolsEventHandler Implements WindowsForms.Toolsets.IHasToolSet.DeleteRibbonGroupTools
    Public Event GetTool As WindowsForms.Toolsets.IHasToolSet.GetToolEventHandler Implements WindowsForms.Toolsets.IHasToolSet.GetTool
    Public Event UpdateVisualisedToolset As WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolsetEventHandler Implements WindowsForms.Toolsets.IHasToolSet.UpdateVisualisedToolset
    Public Event FocusRibbonTab As WindowsForms.Toolsets.IHasToolSet.FocusRibbonTabEventHandler Implements WindowsForms.Toolsets.IHasToolSet.FocusRibbonTab

    ''' <summary>
    ''' The toolset is built once, on first access, through the overridable GetToolset.
    ''' </summary>
    Public ReadOnly Property ToolSet() As WindowsForms.Toolsets.Toolset Implements WindowsForms.Toolsets.IHasToolSet.ToolSet
        Get
            If _ToolSet Is Nothing Then
                _ToolSet = GetToolset()
            End If
            Return _ToolSet
        End Get

    End Property

    ''' <summary>
    ''' The tool key "Refresh" arrives in Action as the "refresh" command, because Action compares
    ''' commands in lowercase.
    ''' </summary>
    Public Function GetRefreshGroup() As Toolsets.RibbonGroup
        Dim group As New Toolsets.RibbonGroup("GroupRefresh", SimpleLocalization.L("Ηydronic tree", "Υδρονικό δέντρο"))
        group.AddTool("Refresh", SimpleLocalization.L("Re-build", "Επανα-δημιουργία"), SimpleLocalization.L("Re-builds the project hydronic tree", "Ξανα-δημιουργεί το υδρονικό δέντρο του Εργου"), Toolsets.Tool.ToolType.Button, "Common\refresh_16.png", "Common\refresh_32.png", Toolsets.Tool.ToolSize.Large, True)
        Return group
    End Function

    Protected Overridable Function GetToolset() As WindowsForms.Toolsets.Toolset
        Dim group As New List(Of Toolsets.RibbonGroup) From {GetRefreshGroup(),
            Toolsets.RibbonGroups.GetVDUtilitiesGroup(Applications.Application.Current.Language),
                Toolsets.RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language)
        }
        ' Combines the refresh group with the standard canvas utility and zoom groups into the
        ' "TabHydronicNetwork" tab, whose caption is taken from the control list's "Riser" string.
        Return WindowsForms.Toolsets.Toolset.GetToolset("TabHydronicNetwork", _Controls.GetString("Riser"), "", group.ToArray)
    End Function


    ''' <summary>
    ''' The produce-PDF and produce-RTF commands land here; the base panel produces nothing.
    ''' </summary>
    Protected Overridable Sub GetReport()

    End Sub

    Public Overridable Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements Toolsets.IHasToolSet.UpdateMyToolset

    End Sub


#End Region


    Public ReadOnly Property ResxFiles As List(Of String) Implements ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Name)
        End Get
    End Property

#Region " Actions "


    Public Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As System.Windows.Forms.Keys) Implements IReceivesActions.ProcessKeyStroke

    End Sub

    ''' <summary>
    ''' Cancels any canvas command still running. Setting Capture on and then off drops mouse
    ''' capture, and any exception from the canvas is ignored.
    ''' </summary>
    Public Sub EndVDAction() Implements VelmeMex.WindowsForms.IPanelWithVdraw.EndVDAction
        Try
            vdHydronic.ActiveDocument.CommandAction.Cancel()
            vdHydronic.ActiveDocument.ActionControl.Capture = True
            vdHydronic.ActiveDocument.ActionControl.Capture = False
        Catch ex As Exception

        End Try
    End Sub

#End Region


#Region " Hydronic Network "

    ''' <summary>
    ''' Public field chosen by the constructor; it filters which root nodes UpdateDrawings may use
    ''' and which debug list UpdateTextBox1 prints.
    ''' </summary>
    Public _ActiveFluid As Piping.Elements.PipeRunningFluid =
        Piping.Elements.PipeRunningFluid.HeatingWaterSupply

    Public ReadOnly Property HelpTopic As String = "project/hydronic-tree" Implements VelmeMex.WindowsForms.IHasHelp.HelpTopic


    ''' <summary>
    ''' Only the root-node category that matches the current range is shown; for WholeProject both
    ''' the flat and the manifold categories are hidden.
    ''' </summary>
    Private Sub UpdatePropGrid()
        Select Case _Project.HydronicTreeSettings.DiagramRange
            Case HydronicTreeSettings.HydronicTreeDiagramRange.WholeProject
                _xpGrid.HideCategory("Cat_ManifoldRootNode")
                _xpGrid.HideCategory("Cat_FlatRootNode")
            Case HydronicTreeSettings.HydronicTreeDiagramRange.OneFlat
                _xpGrid.ShowCategory("Cat_FlatRootNode")
                _xpGrid.HideCategory("Cat_ManifoldRootNode")
            Case HydronicTreeSettings.HydronicTreeDiagramRange.OneManifold
                _xpGrid.ShowCategory("Cat_ManifoldRootNode")
                _xpGrid.HideCategory("Cat_FlatRootNode")
        End Select
    End Sub

    ''' <summary>
    ''' Ενημερώνει το σχέδιο του υδρονικού δέντρου ανάλογα με την επιλεγμένη ομάδα Ρευστών
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub UpdateDrawings(Optional lZoomExtents As Boolean = True)

        ' If lRootNode stays Nothing it is still passed to DrawTree; the messages below tell the
        ' user that in this case the whole project's tree is shown.
        Dim lRootNode As Graphs.TreeNode(Of HydronicTree.NodeData) = Nothing
        Select Case _Project.HydronicTreeSettings.DiagramRange
            Case HydronicTreeSettings.HydronicTreeDiagramRange.OneFlat
                Dim lFlat = _Project.HydronicTreeSettings.FlatAsRootNode
                ' With no flat chosen the method exits before clearing the canvas, so the previous
                ' drawing stays on screen.
                If lFlat Is Nothing Then
                    MsgBox("Δεν ορίστηκε διαμέρισμα", vbExclamation, $"{_ActiveFluid} , Υδρονικό δέντρο, Eστίαση σε ένα Διαμέρισμα")
                    Exit Sub
                Else
                    ' The chosen flat must still be in the building. A matching root node also
                    ' needs the active fluid and at least one sub node, so an empty root for that
                    ' flat is skipped.
                    If _Project.Building.Flats.Contains(lFlat) Then
                        lRootNode = _Project.HydronicTree.RootNodes.FirstOrDefault(Function(n) n.Payload.PipeFluid = Me._ActiveFluid AndAlso n.SubNodes.Count > 0 AndAlso n.Payload.Flat.Equals(lFlat))
                    End If

                End If
                If lRootNode Is Nothing Then
                    MsgBox($"Στο υδρονικό δέντρο δεν υπάρχει κόμβος ρίζα (π.χ υδρομετρητής, θερμαντήρας νερού) με αναφορά στο διαμέρισμα : '{lFlat}'{vbCrLf}{vbCrLf} Βλέπουμε το υδρονικό δέντρο όλου του Έργου", vbCritical, $"{_ActiveFluid} , Υδρονικό δέντρο, Eστίαση σε ένα Διαμέρισμα")
                End If
            Case HydronicTreeSettings.HydronicTreeDiagramRange.OneManifold
                Dim lManifold = _Project.HydronicTreeSettings.ManifoldAsRootNode
                If lManifold Is Nothing Then
                    MsgBox("Δεν ορίστηκε συλλέκτης", vbExclamation, $"{_ActiveFluid} , Υδρονικό δέντρο, Eστίαση σε ένα συλλέκτη")
                    Exit Sub
                Else
                    ' The manifold is checked by name lookup in the building, and the root node
                    ' must wrap a Manifold element of the active fluid that equals the chosen one.
                    If _Project.Building.GetElement(Of Piping.Elements.Manifold)(lManifold.Name) IsNot Nothing Then
                        lRootNode = _Project.HydronicTree.RootNodes.FirstOrDefault(Function(n) TypeOf n.Payload.Element Is Piping.Elements.Manifold AndAlso n.Payload.PipeFluid = Me._ActiveFluid AndAlso n.Payload.Element.Equals(lManifold))
                    End If
                End If
                If lRootNode Is Nothing Then
                    MsgBox($"Στο υδρονικό δέντρο δεν υπάρχει κόμβος ρίζα με αναφορά στο συλλέκτη : '{lManifold}'{vbCrLf}{vbCrLf} Βλέπουμε το υδρονικό δέντρο όλου του Έργου", vbCritical, $"{_ActiveFluid} , Υδρονικό δέντρο, Eστίαση σε ένα Συλλέκτη")
                End If
        End Select

        ' The model is emptied first so the new tree does not draw on top of the previous one.
        vdHydronic.ActiveDocument.Model.Entities.RemoveAll()
        vdHydronic.ActiveDocument.EnableAutoGripOn = False
        vdHydronic.ActiveDocument.ActiveLayOut.BkColorEx = Color.White
        vdHydronic.ActiveDocument.ShowUCSAxis = False
        If _ArrowCursor Is Nothing Then
            Using lBitmap = Imaging.Utils.GetIcon("cursors\black_arrow.png", -1).ToBitmap
                _ArrowCursor = New Cursor(lBitmap.GetHicon)
            End Using
        End If
        vdHydronic.SetCustomMousePointer(_ArrowCursor)

        ' Draws with _Doc, which exists only after the Load event, and with the chosen root node
        ' or Nothing.
        _Project.HydronicTree.DrawTree(_Doc, _ActiveFluid, lRootNode)

        If lZoomExtents Then
            vdHydronic.ActiveDocument.ZoomExtents()
            ' After fitting the extents, the view is scaled by 1.01 before it is redrawn.
            vdHydronic.ActiveDocument.ZoomScale(1.01)
            vdHydronic.ActiveDocument.Redraw(True)
        End If

    End Sub

    ''' <summary>
    ''' Offers the canvas for saving as DWG or DXF. The default name is the project code plus "
    ''' Hydronic Tree" with bad characters removed, e.g. code "P12" gives "P12 Hydronic Tree". The
    ''' default file type comes from the project's report settings.
    ''' </summary>
    Private Sub ExportDrawing()
        ' The cast requires the project to be a Projects.Project; any other IProjectWithPiping
        ' raises an InvalidCastException here.
        With DirectCast(_Project, Projects.Project)
            Dim lDefaultFileName = FileSystem.RemoveBadCharactersFromFileName($"{ .Code} Hydronic Tree")

            If vdUtil.Documents.SaveDocumentWithDialog(vdHydronic.ActiveDocument,
                                                       lDefaultFileName,
                                                       .PriorityExportFolder,
                                                       "DWG 2013 (*.dwg)|*.dwg|DWG 2010 (*.dwg)|*.dwg|DWG 2007 (*.dwg)|*.dwg|DWG 2004 (*.dwg)|*.dwg|DWG 2000 (*.dwg)|*.dwg|DWG 12 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf|DXF 2010 (*.dxf)|*.dxf|DXF 2004 (*.dxf)|*.dxf|DXF 2000 (*.dxf)|*.dxf|DXF 12 (*.dxf)|*.dxf",
                                                       .ReportSettings.DrawingsDefaultFileType,
                                                       "") = DialogResult.OK Then
                Process.Start("explorer.exe", $"/select,{lDefaultFileName}")
            End If
        End With
    End Sub


    ''' <summary>
    ''' DataChanged is raised first so the host records the edit, then the tree is redrawn and the
    ''' category visibility is updated, since the edit may have changed DiagramRange.
    ''' </summary>
    Private Sub _xpGrid_ChangedData(sender As WindowsForms.XControl, cmd As Undo.Command, propertyItem As VelmeMex.WindowsForms.PropertiesGrid.PropData, boundObject As Object) Handles _xpGrid.ChangedData
        RaiseEvent DataChanged(cmd, sender)
        UpdateDrawings(True)
        UpdatePropGrid()
    End Sub

    ''' <summary>
    ''' The drawing document is created here, not in the constructor, and every redraw uses it.
    ''' </summary>
    Private Sub pnlHydronicNetwork_Load(sender As Object, e As EventArgs) Handles Me.Load
        _Doc = New Drawings.Document(vdHydronic)
    End Sub

    ''' <summary>
    ''' Each time the panel is shown, the grid is rebuilt and the drawing and text are refreshed
    ''' from the existing tree; only the refresh command reconstructs the tree itself.
    ''' </summary>
    Private Sub pnlHydronicNetwork_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            InitializePropertyGrid()
            UpdatePropGrid()
            UpdateDrawings(True)
            UpdateTextBox1()
        End If
    End Sub

#End Region

End Class
End Namespace
