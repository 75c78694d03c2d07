' Builds the distribution tab's block-diagram panel and keeps its drawing in step with the
' project's settings. The parent pnlDistribution supplies the project, the active node and the
' shared drawing document. An XControlList binds the settings to the controls and supplies the
' panel's localized strings. Calculate and UpdateControls bind, draw, zoom and then set group
' visibility. Control edits, Select all/none, clipboard commands and undo or redo raise
' DataChanged where there is a command, then redraw through the one BlockDiagramWithRecursion that
' the panel creates and keeps.
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VelmeMex.Drawings
Imports VelmeMex.Drawings.Constants
Imports VelmeMex.Undo
Imports VelmeMex.Applications.WindowsForms
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Electrical.Sketches
Imports VelmeMex.FileSystem

Namespace UI
''' <summary>
''' The block diagram view of the distribution tab: the supply tree below the active node drawn
''' as boxes (BlockDiagramWithRecursion) with the quantities chosen by the check boxes, on a page
''' whose size, margins and text heights are the block-diagram settings of the project. For an
''' inverter or MPPT the PV installation diagram is drawn instead, with the inverter-diagram
''' settings. Every edit of a setting redraws the diagram.
''' </summary>
Partial Public Class pnlBlockDiagram

#Region "Construction"
    Sub New(ParentControl As pnlDistribution)
        InitializeComponent()
        _pnlDistribution = ParentControl
        ' Name is set in InitializeComponent, so the key "electrical\pnlBlockDiagram" is right only after it.
        _Controls = New XControlList(Me, $"electrical\{Me.Name}", False)
        _Controls.Localize(Applications.Application.Current.Language)
        Call Fonts.SetFont(Me, True)
        ' This must run after _Controls exists, because the "Custom" item's text comes through the
        ' default property; before that it would read "Custom not found !!!".
        FillComboBoxes()
        SetIcons()
        ' These flags and widths tell the host which areas to show and how wide: controls and
        ' drawing, no pictures area.
        _HasControlsArea = True
        _HasVectorDrawingArea = True
        _HasPicturesArea = False
        ControlAreaWidth = 330
        VectorDrawingAreaWidth = 200
    End Sub

    Private Sub FillComboBoxes()
        ComboFormSize.Items.Clear()
        ' Each item pairs its display text with a PaperSize value; UpdateUnboundControls compares
        ' the bound setting with PaperSize.Custom.
        ComboFormSize.Items.Add(New XComboItem("A4 297 x 210", Global.VelmeMex.Drawings.Constants.PaperSize.A4))
        ComboFormSize.Items.Add(New XComboItem("A3 420 x 297", Global.VelmeMex.Drawings.Constants.PaperSize.A3))
        ComboFormSize.Items.Add(New XComboItem("A2 594 x 420", Global.VelmeMex.Drawings.Constants.PaperSize.A2))
        ComboFormSize.Items.Add(New XComboItem("A1 840 x 594", Global.VelmeMex.Drawings.Constants.PaperSize.A1))
        ComboFormSize.Items.Add(New XComboItem("A0 1188 x 840", Global.VelmeMex.Drawings.Constants.PaperSize.A0))
        ComboFormSize.Items.Add(New XComboItem(Me("Custom"), Global.VelmeMex.Drawings.Constants.PaperSize.Custom))
    End Sub

    Private Sub SetIcons()
        cmnuZoomExtends.Image = Imaging.Utils.GetImage("Common\zoom-extends-32.png")
        cmnuZoomWindow.Image = Imaging.Utils.GetImage("Common\zoom-window-32.png")
        cmnuZoomIn.Image = Imaging.Utils.GetImage("Common\zoom-in-32.png")
        cmnuZoomOut.Image = Imaging.Utils.GetImage("Common\zoom-out-32.png")
        cmnuZoomPrevious.Image = Imaging.Utils.GetImage("Common\zoom-previous-32.png")
        cmnuPan.Image = Imaging.Utils.GetImage("Drawings\pan32.png")
    End Sub

    ''' <summary>
    ''' Me("key", args) gives the localized text for key merged with the parameters; until _Controls
    ''' exists it returns a visible placeholder instead.
    ''' </summary>
    Default Friend ReadOnly Property _strings(p1 As String, ParamArray param() As String) As String
        Get
            If _Controls Is Nothing Then Return String.Format("{0} not found !!!", p1)
            Return _Controls.GetMergedString(p1, param)
        End Get
    End Property

    Private ReadOnly Property ActiveProject As ElectricalProject
        Get
            Return _pnlDistribution.Project
        End Get
    End Property

    ''' <summary>The node the diagram starts from: the active board, or else the active node.</summary>
    Private ReadOnly Property ActiveNode As DistributionNode
        Get
            ' An active board wins over the active node; the result may be Nothing, which
            ' Calculate, UpdateDrawing and DrawingFileName allow for.
            If _pnlDistribution.ActivePinakas IsNot Nothing Then Return _pnlDistribution.ActivePinakas
            Return _pnlDistribution.ActiveNode
        End Get
    End Property
#End Region

#Region "IDistributionControl"
    Public ReadOnly Property HelpTopic As String = "block_diagram" Implements IDistributionControl.HelpTopic

    Public Property ControlAreaWidth As Integer Implements IDistributionControl.ControlAreaWidth
        Get
            Return _ControlAreaWidth
        End Get
        Set(value As Integer)
            _ControlAreaWidth = value
        End Set
    End Property
    Public Property VectorDrawingAreaWidth As Integer Implements IDistributionControl.VectorDrawingAreaWidth
        Get
            Return _VectorDrawingAreaWidth
        End Get
        Set(value As Integer)
            _VectorDrawingAreaWidth = value
        End Set
    End Property
    Public Property PicturesAreaWidth As Integer Implements IDistributionControl.PicturesAreaWidth
        Get
            Return _PicturesAreaWidth
        End Get
        Set(value As Integer)
            _PicturesAreaWidth = value
        End Set
    End Property
    Public ReadOnly Property HasControlsArea As Boolean Implements IDistributionControl.HasControlsArea
        Get
            Return _HasControlsArea
        End Get
    End Property
    Public ReadOnly Property HasVectorDrawingArea As Boolean Implements IDistributionControl.HasVectorDrawingArea
        Get
            Return _HasVectorDrawingArea
        End Get
    End Property
    Public ReadOnly Property HasPicturesArea As Boolean Implements IDistributionControl.HasPicturesArea
        Get
            Return _HasPicturesArea
        End Get
    End Property
    Public ReadOnly Property IsControlActive As Boolean Implements IDistributionControl.IsControlActive
        Get
            ' The cached field is refreshed from Visible on every read, so it never lags the
            ' panel's real state.
            _IsControlActive = Visible
            Return _IsControlActive
        End Get
    End Property

    Public Function CanCut() As Boolean Implements IDistributionControl.CanCut
        ' Cut is allowed in exactly the cases where copy is.
        Return CanCopy()
    End Function
    Public Function CanCopy() As Boolean Implements IDistributionControl.CanCopy
        Return _pnlDistribution.ActivePinakas IsNot Nothing OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
    End Function
    Public Function CanPaste() As Boolean Implements IDistributionControl.CanPaste
        Try
            ' Paste needs node data on the clipboard together with an active board, but an active
            ' transformer alone is enough; any exception from the clipboard check counts as
            ' "cannot paste".
            Return (ClipboardContainsData("DistributionNodeData") AndAlso _pnlDistribution.ActivePinakas IsNot Nothing) OrElse _pnlDistribution.ActiveTransformer IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function
    Public Function CanPrint() As Boolean Implements IDistributionControl.CanPrint
        Return True
    End Function
    Public Function CanProducePDF() As Boolean Implements IDistributionControl.CanProducePDF
        Return True
    End Function
    Public Function CanProduceDWG() As Boolean Implements IDistributionControl.CanProduceDWG
        Return True
    End Function

    Public Sub Calculate() Implements IDistributionControl.Calculate
        ' Without a node there is nothing to draw; otherwise calculating here only rebinds and
        ' redraws.
        If ActiveNode Is Nothing Then Exit Sub
        UpdateControls()
    End Sub

    ''' <summary>Binds the settings to the controls, then draws the diagram and zooms to it.</summary>
    Public Sub UpdateControls() Implements IDistributionControl.UpdateControls
        ' Without the shared drawing document nothing is bound or drawn. Otherwise settings are
        ' bound, the diagram drawn, the view zoomed to its extents and repainted, and only then
        ' are the groups shown or hidden.
        If _pnlDistribution.VdDocument Is Nothing Then Exit Sub
        _Controls.SetDatasource(ActiveProject.ElectricalSettings, "Settings")
        UpdateDrawing()
        _pnlDistribution.VdDocument.ZoomExtents()
        _pnlDistribution.VdDocument.Redraw(True)
        UpdateUnboundControls()
    End Sub

    ''' <summary>The width and height fields are shown only for a custom page size.</summary>
    Public Sub UpdateUnboundControls()
        GroupCustomSize.Visible = ActiveProject.ElectricalSettings.BlockDiagramSettings.PageSize = Global.VelmeMex.Drawings.Constants.PaperSize.Custom
        ' The inverter-diagram settings are shown only when an inverter or MPPT diagram is the one
        ' being drawn.
        GroupInverterDiagram.Visible = TypeOf ActiveNode Is Inverter OrElse TypeOf ActiveNode Is MPPT
    End Sub

    Public ReadOnly Property DrawingFileName As String
        Get
            ' The name is project code, node short name and "_blockdiagram", with bad characters
            ' removed; with no node the middle is empty, e.g. code "P1" gives "P1__blockdiagram".
            Return RemoveBadCharactersFromFileName($"{ActiveProject.Code}_{ActiveNode?.ShortName}_blockdiagram")
        End Get
    End Property

    Private Sub UpdateDrawing()
        If ActiveNode Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Try
            ' The sketcher is created on the first draw with the document and project of that
            ' moment and reused for every later draw.
            If _Sketcher Is Nothing Then _Sketcher = New BlockDiagramWithRecursion(New Document(_pnlDistribution.VdDocument), ActiveProject)
            ' The first matching case wins, so an Inverter gets the PV diagram; every other
            ' non-MPPT node gets the block diagram with a .dwg name.
            Select Case True
                Case TypeOf ActiveNode Is Inverter
                    _Sketcher.DrawPVInstallationDiagramAroundAnInverter(CType(ActiveNode, Inverter))
                Case TypeOf ActiveNode Is MPPT
                    _Sketcher.DrawMPPTDiagram(CType(ActiveNode, MPPT))
                Case Else
                    _Sketcher.DrawBlockDiagram(ActiveNode, $"{DrawingFileName}.dwg")
            End Select
            ' These view settings are applied again after every draw: no UCS axis, white
            ' background, no automatic grips.
            _pnlDistribution.VdDocument.ShowUCSAxis = False
            _pnlDistribution.VdDocument.ActiveLayOut.BkColorEx = Color.White
            _pnlDistribution.VdDocument.EnableAutoGripOn = False
        Finally
            ' The cursor is restored even when drawing throws.
            Me.Cursor = Cursors.Default
        End Try
    End Sub
#End Region

#Region "ILocalizable, IHasToolSet, IReceivesActions"
    Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
        _Controls.Localize(Language)
    End Sub

    Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
        Get
            Return Localization.ResourceFiles.GetResxFiles(Me.Name)
        End Get
    End Property

    Public ReadOnly Property ToolSet As Toolset Implements IHasToolSet.ToolSet
        Get
            ' The toolset is built once, on first request, in the language current then: one
            ' distribution ribbon tab holding the zoom group.
            If _toolSet Is Nothing Then
                _toolSet = New Toolset
                _toolSet.Ribbon.AddTabs(New RibbonTab("TabElectricalDistribution", "", "", True))
                _toolSet.Ribbon.Tab("TabElectricalDistribution").AddGroups(RibbonGroups.GetVDZoomGroup(Applications.Application.Current.Language))
            End If
            Return _toolSet
        End Get
    End Property

    Public Sub UpdateMyToolset(ToolKey As String, e As ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        ' Any tool state change re-raises the whole toolset rather than the one tool named.
        RaiseEvent UpdateVisualisedToolset(ToolSet, False)
    End Sub

    Public Function Action(cmd As String, Optional arg As Object = Nothing) As Boolean Implements IReceivesActions.Action
        ' Commands are matched in lower case, so "Print" and "print" are the same.
        Select Case cmd.ToLowerInvariant
            Case "distribution-print", "print", "preview"
                _pnlDistribution.VdPrint()

            Case "distribution-pdf", "distribution-dwg"
                Dim FileName As String = DrawingFileName
                ' The command alone picks the filter: DWG/DXF for "distribution-dwg", PDF
                ' otherwise; the default type comes from the report settings.
                Dim FileTypes = If(cmd.ToLowerInvariant = "distribution-dwg", "DWG 2013 (*.dwg)|*.dwg|DXF 2013 (*.dxf)|*.dxf", "PDF Files (*.pdf)|*.pdf")
                vdUtil.Documents.SaveDocumentWithDialog(_pnlDistribution.VdDocument, FileName, ActiveProject.PriorityExportFolder, FileTypes, ActiveProject.ReportSettings.DrawingsDefaultFileType, FileName)

            Case "cut", "copy"
                ' True is passed for cut; a Nothing command means nothing was cut or copied, so
                ' nothing is raised or redrawn.
                Dim copyCmd As Command = _pnlDistribution.ClipBoardCopyNodeCmd(cmd.ToLowerInvariant = "cut")
                If copyCmd IsNot Nothing Then
                    RaiseEvent DataChanged(copyCmd, Me)
                    UpdateDrawing()
                End If

            Case "paste"
                Dim pasteCmd As Command = _pnlDistribution.ClipBoardPasteNodeCmd()
                If pasteCmd IsNot Nothing Then
                    RaiseEvent DataChanged(pasteCmd, Me)
                    UpdateDrawing()
                End If

            Case "afterundo", "afterredo", "afterdo"
                ' After undo or redo the data has changed outside the controls, so both the
                ' drawing and the bound controls are refreshed.
                UpdateDrawing()
                _Controls.Update("")

            Case Else
                ' Any other command is treated as a drawing tool on the shared document; Action
                ' reports True for every command.
                Applications.WindowsForms.ToolsHandler.VDrawToolAction(cmd, _pnlDistribution.VdDocument)
        End Select
        Return True
    End Function

    Public Sub ProcessKeyStroke(lAlt As Boolean, lCtrl As Boolean, lShift As Boolean, KeyCode As Keys) Implements IReceivesActions.ProcessKeyStroke
    End Sub
#End Region

#Region "Events"
    Private Sub pnlBlockDiagram_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' On becoming visible the panel renames the mini view's tab to its own localized text.
        If Visible Then _pnlDistribution.miniVD.TabText = Me("MiniVDTabText")
    End Sub

    Private Sub _Controls_ControlChangedData(sender As XControl, cmd As Command) Handles _Controls.ControlChangedData
        ' The host gets the edit first; the redraw and the visibility update follow, since a
        ' page-size edit can show or hide the custom-size group.
        RaiseEvent DataChanged(cmd, sender)
        UpdateDrawing()
        UpdateUnboundControls()
    End Sub

    ''' <summary>Checks every quantity shown on the diagram (Select all) as one undoable command.</summary>
    Private Sub ButtonSelectAll_Click(sender As Object, e As EventArgs) Handles ButtonSelectAll.Click
        SetAllQuantities(True)
    End Sub

    ''' <summary>Clears every quantity shown on the diagram (Select none) as one undoable command.</summary>
    Private Sub ButtonSelectNone_Click(sender As Object, e As EventArgs) Handles ButtonSelectNone.Click
        SetAllQuantities(False)
    End Sub

    Private Sub SetAllQuantities(value As Boolean)
        ' Only flags that differ from value become changes. With 7 of the 9 checked, "Select all"
        ' builds a command of 2 changes, and when none differ no empty command is raised.
        Dim bds = ActiveProject.ElectricalSettings.BlockDiagramSettings
        Dim names As String() = {NameOf(bds.ShowProtectiveDevices), NameOf(bds.ShowCableLength), NameOf(bds.ShowCableIb), NameOf(bds.ShowCableIr),
                                 NameOf(bds.ShowCableIz), NameOf(bds.ShowCableDU), NameOf(bds.ShowPower), NameOf(bds.ShowIkmax), NameOf(bds.ShowIncomerProtectiveDevices)}
        Dim changes As New List(Of UndoableChange)
        For Each n In names
            Dim old As Object = CallByName(bds, n, CallType.Get)
            If CBool(old) <> value Then changes.Add(New UndoableChange(bds, n, value, old))
        Next
        If changes.Count = 0 Then Exit Sub
        Dim cmd As New Command(changes, If(value, "Select all", "Select none"))
        ' The command is executed here, before it is raised. The controls are then updated because
        ' the bound flags changed outside them.
        cmd.Execute()
        RaiseEvent DataChanged(cmd, Me)
        _Controls.Update("")
        UpdateDrawing()
    End Sub

    Private Sub cmnuZoom_Click(sender As Object, e As EventArgs) Handles cmnuPan.Click, cmnuZoomWindow.Click, cmnuZoomOut.Click, cmnuZoomPrevious.Click, cmnuZoomIn.Click, cmnuZoomExtends.Click
        ' The tool key is the menu item's name without "cmnu", e.g. "ZoomIn".
        Dim ToolKey = DirectCast(sender, ToolStripMenuItem).Name.Replace("cmnu", "")
        ' The shared drawing document carries out the zoom or pan, exactly as the ribbon's zoom
        ' group does.
        Applications.WindowsForms.ToolsHandler.VDrawToolAction(ToolKey, _pnlDistribution.VdDocument)
    End Sub
#End Region

End Class
End Namespace
