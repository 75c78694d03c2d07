' Builds the electrical distribution panel and routes its commands. The constructor wires the
' tree, image strip, context menus and collapsible splitters, and prepares the drawing document
' only under unit tests. Action is the single entry point for toolbar and menu commands, and
' ProcessKeyStroke maps keyboard shortcuts onto it. Commands it does not handle go to the active
' child interface. Commands that change the tree or data raise DataChanged and refresh the tree by
' re-selecting the previously selected tag. HelpTopic and ActiveInterface read and set which child
' view is showing.
Imports VelmeMex.Applications
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Applications.WindowsForms.Drawings
Imports VelmeMex.Drawings
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.Electrical.Tools
Imports VelmeMex.Graphs
Imports VelmeMex.Imaging
Imports VelmeMex.Math
Imports VelmeMex.Projects
Imports VelmeMex.Reports
Imports VelmeMex.Serialization
Imports VelmeMex.Serialization.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.Components
Imports VectorDraw.Render

Namespace UI
Partial Public Class pnlDistribution
    Inherits UserControl
    Implements IDataChanger, IHasHelp, IHasToolSet, VelmeMex.WindowsForms.ILocalizable, IRaisesGenericEvent, IReceivesActions, ISetsHistoryCheckPoints, IPanelWithVdraw

    ''' <summary>
    ''' Private fields are reset before InitializeComponent, and Project is assigned before the
    ''' panel loop below, which reads Project.PPCNode.
    ''' </summary>
    Public Sub New(oProject As ElectricalProject)
        _Interfaces = New Dictionary(Of String, IDistributionControl)
        _ClipboardSerializer = New ClipboardSerializer(Nothing)
        _lChangeByCode = False
        _SpitterDistances = New Dictionary(Of Type, Integer)
        _frmLSM = Nothing
        _frmEMP = Nothing

        InitializeComponent()

        Project = oProject
        ' The control list is keyed by "electrical\" plus this control's Name and is localized at
        ' once to the application's current language.
        _Controls = New XControlList(Me, String.Format("electrical\{0}", Me.Name), False)
        _Controls.Localize(VelmeMex.Applications.Application.Current.Language)

        ' Walks every sub-panel under PPCNode recursively. Any incomer circuit load with an empty
        ' name gets the string this control's indexer returns for "IncomerCircuitLoadName".
        For Each oPinakas As Pinakas In Project.PPCNode.GetSubPinakesRecursive()
            If oPinakas.IncomerCircuit.Load.Name = "" Then oPinakas.IncomerCircuit.Load.Name = Me("IncomerCircuitLoadName")
        Next

        ' The image strip fills Panel2 in horizontal layout, and ImageStripPicBoxActivated handles
        ' changes of its active picture box.
        SplitVdrawAndImages.Panel2.ContextMenu = Nothing
        ImageStrip = New ImageStrip(Nothing, SplitVdrawAndImages.Panel2, DockStyle.Fill, VelmeMex.WindowsForms.ImageStrip.LayoutStyles.Horizontal)
        AddHandler ImageStrip.ActivePictureBoxChangled, AddressOf ImageStripPicBoxActivated
        Fonts.SetFont(Me, True)
        ' The first tree panel starts both collapsed and hidden.
        SplitTrees.Panel1Collapsed = True
        SplitTrees.Panel1.Hide()
        SetIcons()
        VelmeMex.WindowsForms.Treeview.SetTreeViewTheme(MyTree)

        ' GetType() Is compares exact types, so only plain ToolStripMenuItem entries get
        ' cmnuItem_Click; separators and subclassed items are skipped. The materials menu below
        ' follows the same rule.
        For Each oItem As ToolStripItem In ContextMenuNodes.Items
            If oItem.GetType() Is GetType(ToolStripMenuItem) Then AddHandler oItem.Click, AddressOf cmnuItem_Click
        Next
        For Each oItem As ToolStripItem In ContextMaterials.Items
            If oItem.GetType() Is GetType(ToolStripMenuItem) Then AddHandler oItem.Click, AddressOf cmnuItem_Click
        Next

        ' miniTree stays local, while the splitter minimizer for the single-line view is kept in
        ' miniVD.
        Dim miniTree As New MinimizeTrees(MyTree, SplitTreeAndView, Me("ToolPanelsViewPanel"), 1, Nothing, Nothing)
        miniVD = New MinimizeTrees(SplitVdrawAndImages, SplitPanelsAndVDraw, Me("SignleLineCaption"), 2, Nothing, Nothing)

        VdInit.SetGlobalProperties(VD)
        ' The drawing component, the Singleline sketcher (split into forms) and ReloadAction run
        ' here only under unit tests; in any other run the constructor skips all of them.
        If UnitTestsUtil.InUnitTests Then
            dc = New vdDocumentComponent()
            InitiateVDraw()
            _Sketcher = New Singleline(New VelmeMex.Drawings.Document(dc.Document), Project.ElectricalSettings, Singleline.FormatModes.SplitInForms)
            ReloadAction()
        End If
    End Sub

    ''' <summary>
    ''' Assigns images from application image paths to the node context menu entries first, then to
    ''' the material context menu entries.
    ''' </summary>
    Private Sub SetIcons()
        Me.cmnuAddPinakas.Image = Imaging.Utils.GetImage("electrical\paneladd16.png")
        Me.cmnuDeleteNode.Image = Imaging.Utils.GetImage("Common\Delete.png")
        Me.cmnuRenameNode.Image = Imaging.Utils.GetImage("Common\rename2.png")
        Me.cmnuMoveNodeUp.Image = Imaging.Utils.GetImage("Common\ArrowUp_16x16.png")
        Me.cmnuMoveNodeDown.Image = Imaging.Utils.GetImage("Common\ArrowDown_16x16.png")
        Me.cmnuCutNode.Image = Imaging.Utils.GetImage("Common\cut_16.png")
        Me.cmnuCopyNode.Image = Imaging.Utils.GetImage("Common\copy_16.png")
        Me.cmnuPasteNode.Image = Imaging.Utils.GetImage("Common\paste.png")
        Me.cmnuCalculateNode.Image = Imaging.Utils.GetImage("Common\calc_16x16.png")

        Me.cmnuMoveMaterialDown.Image = Imaging.Utils.GetImage("Common\ArrowBlueDown16.png")
        Me.cmnuMoveMaterialUp.Image = Imaging.Utils.GetImage("Common\ArrowBlueUp16.png")
        Me.cmnuEditMaterial.Image = Imaging.Utils.GetImage("Common\pencil_16.png")
        Me.cmnuAddMaterial.Image = Imaging.Utils.GetImage("Common\Add.png")
        Me.cmnuDeleteMaterial.Image = Imaging.Utils.GetImage("Common\Delete.png")
        Me.cmnuMCCBSettings.Image = Imaging.Utils.GetImage("Electrical\Curves16.png")
        Me.cmnuMaterialProperties.Image = Imaging.Utils.GetImage("Common\property_hand_16.png")
        Me.cmnuMaterialDataSheet.Image = Imaging.Utils.GetImage("Common\PDF.png")
        Me.cmnuMaterialCategoryTopic.Image = Imaging.Utils.GetImage("Common\book_open.png")
    End Sub

    ''' <summary>
    ''' Resets the drawing to a new document and turns off the UCS axis, snap, grid and auto grips.
    ''' It zooms to extents and then applies ZoomScale 1.2 to that view. It sets a white background,
    ''' disables selection preview and forces a redraw.
    ''' </summary>
    Private Sub InitiateVDraw()
        Document.[New]()
        VD.SetCustomMousePointer(Cursors.Default)
        Document.ShowUCSAxis = False
        Document.SnapMode = False
        Document.GridMode = False
        Document.EnableAutoGripOn = False
        Document.ZoomExtents()
        Document.ZoomScale(1.2)
        Document.ActiveLayOut.BkColorEx = Color.White
        Document.GlobalRenderProperties.SelectionPreview = vdRenderGlobalProperties.SelectionPreviewFlags.None
        Document.Redraw(True)
    End Sub

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            ' This topic is returned when nothing is selected, and also when a criticality node is
            ' selected outside the ElectricalDesign application.
            Dim sTopic As String = "project/distribution"
            If MyTree.SelectedNode Is Nothing Then Return sTopic

            Dim oControl As IDistributionControl = Nothing
            ' The getter has a side effect: for a criticality node it sets
            ' AbsorbedPowerInterface.ActiveSupplyCategory. For example, selecting Essential_Loads
            ' yields "project/absorbedpower/generator-sizing".
            If TypeOf MyTree.SelectedNode.Tag Is LoadCriticality.LoadCriticalities Then
                If VelmeMex.Applications.Application.Current.Id = VelmeMex.Applications.MainForms.AppType.ElectricalDesign Then
                    AbsorbedPowerInterface.ActiveSupplyCategory = CType(MyTree.SelectedNode.Tag, LoadCriticality.LoadCriticalities)
                    oControl = AbsorbedPowerInterface
                    Select Case AbsorbedPowerInterface.ActiveSupplyCategory
                        Case LoadCriticality.LoadCriticalities.Normal_Loads
                            sTopic = "project/absorbedpower/trafo-sizing"
                        Case LoadCriticality.LoadCriticalities.Essential_Loads
                            sTopic = "project/absorbedpower/generator-sizing"
                        Case LoadCriticality.LoadCriticalities.Critical_Loads
                            sTopic = "project/absorbedpower/ups-sizing"
                        Case Else
                            sTopic = "project/absorbedpower"
                    End Select
                End If
            ElseIf MyTree.SelectedNode.Tag.GetType() Is GetType(Pinakas) Then
                Dim oOption As OptionButton = ToolSet.GetCheckedOptionTool("DistributionViewMode")
                ' The checked tool of the DistributionViewMode group picks the view only if its
                ' Tag is set. For example, key "DistributionViewRiser" is lowercased, selects
                ' Riser, and gives "project/distribution/" followed by Riser's own HelpTopic.
                If oOption IsNot Nothing AndAlso DirectCast(oOption, Tool).Tag IsNot Nothing Then
                    Select Case DirectCast(oOption, Tool).Key.ToLowerInvariant()
                        Case "distributionviewgraphic"
                            oControl = GraphicInterface
                        Case "distributionviewpanels"
                            oControl = NodeDataInterface
                        Case "distributionviewcircuits"
                            oControl = CircuitsInterface
                        Case "distributionviewincomer"
                            oControl = IncomerInterface
                        Case "distributionviewblockdiagram"
                            oControl = BlockDiagram
                        Case "distributionviewriser"
                            oControl = Riser
                        Case "distributionviewdimensions"
                            oControl = DimensionsInterface
                        Case "distributionviewshortcircuit"
                            oControl = ShortCircuitInterface
                        Case "distributionviewvoltagedrop"
                            oControl = PinakasVoltageDropInterface
                        Case "distributionviewselectivity"
                            oControl = PinakasSelectivityInterface
                        Case "distributionviewboq"
                            oControl = PinakasBOQInterface
                        Case "distributionviewlom"
                            oControl = PinakasLOMInterface
                    End Select
                End If
                ' An unmatched key or missing option falls back to the node data view.
                If oControl Is Nothing Then oControl = NodeDataInterface
                sTopic = String.Format("project/distribution/{0}", oControl.HelpTopic)
            Else
                oControl = NodeDataInterface
                sTopic = String.Format("project/distribution/{0}", NodeDataInterface.HelpTopic)
            End If
            Return sTopic
        End Get
    End Property

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return VelmeMex.Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    ''' <summary>
    ''' Commands match case-insensitively. Every path ends in EnableDisableTools and returns True,
    ''' except "modificationhistory" with no active panel, which returns False before the tools are
    ''' refreshed.
    ''' </summary>
    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        Select Case cmd.ToLowerInvariant()
            Case "modificationhistory"
                If ActivePinakas Is Nothing Then Return False
                ' The modal dialog edits the active panel's modification history in place.
                ' DataChanged is raised with no command, so no undo step is recorded here.
                Dim frmHistory As Form = New frmEditModificationHistory(ActivePinakas.ModificationHistory, ActivePinakas.Name)
                frmHistory.ShowDialog()
                frmHistory.Dispose()
                RaiseEvent DataChanged(Nothing, Me)
                GraphicInterface.UpdateControls()

            Case "reload"
                ' The recalculation runs in a fixed order: kW and incomer cable first, then
                ' circuits, materials, and finally the low-voltage DU totals that build on them.
                If ActivePinakas IsNot Nothing Then
                    ActivePinakas.CalculatekWAndIncomerCable(True)
                    ActivePinakas.CalculateCircuits(True)
                    ActivePinakas.CalculateMaterials()
                    ActivePinakas.CalculateLowVoltagePinakesDUTotal()
                End If
                ActiveIDistributionControl.UpdateControls()
                ' The selected tag is captured before LoadMyTree rebuilds the nodes, so the same
                ' element can be selected again afterwards.
                Dim oReloadTag As Object = Nothing
                If MyTree.SelectedNode IsNot Nothing Then oReloadTag = MyTree.SelectedNode.Tag
                RaiseEvent DataChanged(Nothing, Me)
                LoadMyTree(oReloadTag)
                _Controls.Update("")

            Case "calculateproject"
                ' Runs the project-wide calculate-and-check dialog on the root node, then
                ' refreshes in the same way as "reload".
                Dim frmCalculate As New frmCalculateAndCheckProject(Project.PPCNode, Project.ElectricalSettings)
                frmCalculate.ShowDialog()
                frmCalculate.Dispose()
                Dim oCalcTag As Object
                RaiseEvent DataChanged(Nothing, Me)
                ActiveIDistributionControl.UpdateControls()
                oCalcTag = Nothing
                If MyTree.SelectedNode IsNot Nothing Then oCalcTag = MyTree.SelectedNode.Tag
                LoadMyTree(oCalcTag)
                _Controls.Update("")

            Case "addpinakaslv", "addpinakashv", "addtransformerhv", "addtransformerlv"
                ' AddNode receives cmd in its original casing, not the lowercased form used for
                ' matching.
                AddNode(cmd)

            Case "addgenerator"
                AddGenerator()

            Case "addmvgenerator"
                AddMVGenerator()

            Case "addups"
                AddUPS()

            Case "addinverter"
                AddInverter()

            Case "addbattery"
                AddBattery()

            Case "showtreediagram"
                ShowTreeDiagram()

            Case "deletenode"
                DeleteNode()

            Case "renamenode"
                ' The label is first set to ShortName, so editing starts from the short name
                ' rather than the longer display text set by UpdateTreeNodeInfo.
                If MyTree.SelectedNode IsNot Nothing AndAlso ActiveNode IsNot Nothing Then
                    MyTree.SelectedNode.Text = ActiveNode.ShortName
                    MyTree.LabelEdit = True
                    MyTree.SelectedNode.BeginEdit()
                End If

            Case "movenodeup"
                ' Up is -1 and down is +1. A returned command gets the active view and
                ' ReloadPanels, is announced through DataChanged, then goes to HandleUndoRedo as
                ' "AfterDo". Nothing returned means no move, event or undo step.
                Dim oUpCmd As ElementCommand = MoveNode(ActiveNode, -1)
                If oUpCmd IsNot Nothing Then
                    oUpCmd.ActiveInterface = ActiveIDistributionControl
                    oUpCmd.ReloadPanels = True
                    RaiseEvent DataChanged(oUpCmd, Me)
                    HandleUndoRedo("AfterDo", oUpCmd)
                End If

            Case "movenodedown"
                Dim oDownCmd As ElementCommand = MoveNode(ActiveNode, 1)
                If oDownCmd IsNot Nothing Then
                    oDownCmd.ActiveInterface = ActiveIDistributionControl
                    oDownCmd.ReloadPanels = True
                    RaiseEvent DataChanged(oDownCmd, Me)
                    HandleUndoRedo("AfterDo", oDownCmd)
                End If

            Case "cutnode"
                ' Cut passes True and is recorded as an undoable command. Copy passes False, and
                ' its result is discarded because the data does not change.
                Dim oCutCmd As ElementCommand = ClipBoardCopyNodeCmd(True)
                If oCutCmd IsNot Nothing Then
                    oCutCmd.ActiveInterface = ActiveIDistributionControl
                    RaiseEvent DataChanged(oCutCmd, Me)
                    HandleUndoRedo("AfterDo", oCutCmd)
                End If

            Case "copynode"
                ClipBoardCopyNodeCmd(False)

            Case "pastenode"
                Dim oPasteCmd As ElementCommand = ClipBoardPasteNodeCmd()
                If oPasteCmd IsNot Nothing Then
                    oPasteCmd.ActiveInterface = ActiveIDistributionControl
                    RaiseEvent DataChanged(oPasteCmd, Me)
                    HandleUndoRedo("AfterDo", oPasteCmd)
                End If

            Case "calculate"
                ActiveIDistributionControl.Calculate()
                _Controls.Update("")

            Case "afterundo", "afterredo"
                ' The interface is captured before forwarding. The command goes to the active
                ' receiver, then to HandleUndoRedo, and again to whatever ActiveIReceivesActions
                ' returns afterwards, but only if an interface was active beforehand.
                Dim oActiveControl As Control = ActiveInterface
                ActiveIReceivesActions.Action(cmd, arg)
                HandleUndoRedo(cmd, arg)
                If oActiveControl IsNot Nothing Then ActiveIReceivesActions.Action(cmd, arg)

            Case Else
                ' Any unrecognised command is forwarded unchanged to the active child view.
                ActiveIReceivesActions.Action(cmd, arg)
        End Select

        EnableDisableTools()
        Return True
    End Function

    Private Sub ShowTreeDiagram()
        Dim frm As New frmSwitchBoardDiagram(Project)
        frm.Show()
    End Sub

    ''' <summary>
    ''' While the circuits view is active it receives every keystroke. Otherwise the keys become
    ''' commands: Delete and F2 skip nodes whose exact type is DistributionNode, Delete also
    ''' requires tree focus and no label editing, Ctrl+N needs only an active node, Ctrl+X and
    ''' Ctrl+C need tree focus, and Ctrl+V additionally needs ClipboardCanPastePanel("").
    ''' </summary>
    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
        Select Case True
            Case TypeOf ActiveInterface Is pnlCircuits
                ActiveIReceivesActions.ProcessKeyStroke(lAlt, lCtrl, lShift, KeyCode)
            Case Else
                If ActiveNode IsNot Nothing AndAlso MyTree.Focused AndAlso Not MyTree.LabelEdit AndAlso ActiveNode.GetType() IsNot GetType(DistributionNode) AndAlso KeyCode = Keys.Delete Then Action("deletenode")
                If ActiveNode IsNot Nothing Then
                    If lCtrl AndAlso KeyCode = Keys.N Then Action("addpinakaslv")
                End If
                If MyTree.Focused AndAlso ActiveNode IsNot Nothing Then
                    If lCtrl AndAlso KeyCode = Keys.X Then Action("cutnode")
                End If
                If MyTree.Focused AndAlso ActiveNode IsNot Nothing Then
                    If lCtrl AndAlso KeyCode = Keys.C Then Action("copynode")
                End If
                If MyTree.Focused AndAlso ActiveNode IsNot Nothing AndAlso ClipboardCanPastePanel("") AndAlso lCtrl AndAlso KeyCode = Keys.V Then Action("pastenode")
                If ActiveNode IsNot Nothing AndAlso ActiveNode.GetType() IsNot GetType(DistributionNode) AndAlso KeyCode = Keys.F2 Then Action("renamenode")
        End Select
    End Sub

    Public Sub UpdateTreeNodeInfo(NodeTag As Object)
        ' Finds the tree node whose Tag matches and refreshes it, together with the selected node.
        UpdateTreeNodeInfo(New List(Of TreeNode) From {VelmeMex.WindowsForms.Treeview.GetTreeNodeByTag(NodeTag, MyTree.Nodes)})
    End Sub

    ''' <summary>
    ''' The selected node is always added, even to a list the caller passed in. Only nodes tagged
    ''' with a DistributionNode get a new icon, matching selected icon and NameWithDataAndCable
    ''' text. BeginUpdate/EndUpdate batch the repaint.
    ''' </summary>
    Public Sub UpdateTreeNodeInfo(Optional nodes As List(Of TreeNode) = Nothing)
        PanelTree.BeginUpdate()
        If nodes Is Nothing Then nodes = New List(Of TreeNode)
        If MyTree.SelectedNode IsNot Nothing AndAlso Not nodes.Contains(MyTree.SelectedNode) Then nodes.Add(MyTree.SelectedNode)
        For Each oNode As TreeNode In nodes
            If oNode.Tag IsNot Nothing AndAlso TypeOf oNode.Tag Is DistributionNode Then
                oNode.ImageKey = Forms.GetPanelNodeImageIndex(DirectCast(oNode.Tag, DistributionNode), Project)
                oNode.SelectedImageKey = oNode.ImageKey
                oNode.Text = DirectCast(oNode.Tag, Base).NameWithDataAndCable
            End If
        Next
        PanelTree.EndUpdate()
    End Sub

    Public ReadOnly Property PanelTree As System.Windows.Forms.TreeView Implements ISetsHistoryCheckPoints.PanelTree
        Get
            Return MyTree
        End Get
    End Property

    Public ReadOnly Property PanelTree_SelectedNodeName As String Implements ISetsHistoryCheckPoints.PanelTree_SelectedNodeName
        Get
            ' Reads the selected node directly, so a node must be selected when this is read.
            Return MyTree.SelectedNode.Name
        End Get
    End Property

    Public Property ActiveInterface As Control
        Get
            Return _ActiveInterface
        End Get
        Set(value As Control)
            ' Only the assigned control stays visible among Panel1's children. Assigning Nothing
            ' hides them all, and a control outside Panel1 is still stored.
            For Each oControl As Control In SplitPanelsAndVDraw.Panel1.Controls
                oControl.Visible = value Is oControl
            Next
            _ActiveInterface = value
        End Set
    End Property

End Class

End Namespace
